' Sets up the analysis screen by filling paired filter combo boxes (a plain box and a "T" box)
' from fixed space-separated lists, some of which embed the current R_zyo or R_kyori, and
' selecting each pair's default. It then builds two grids with one row per entry and runs
' anaSisuuTekisei and anaTimeTekisei. gridBunseki receives the entry columns plus rounded
' anaSisuu, spAve and spMax values. gridBunsekiT receives the same entry columns under nine
' distance headers centred on R_kyori. Every combo box is cleared and every grid resized first, so
' the routine can be run again when the current data changes.
Option Compare Text

Namespace WindowsApplication1
Module Module14
    Public Sub iniBunseki()
        frm00Main.cmbKikan.Items.Clear()
        frm00Main.cmbKikanT.Items.Clear()
        Dim buf As String
        Dim buf2() As String

        ' Each list is one space-separated string split into items, so no item text may contain a
        ' space.
        buf = "全期間 3ヶ月以内 6ヶ月以内 1年以内 1.5年以内 2年以内"
        buf2 = Split(buf, " ")
        For i As Long = 0 To UBound(buf2)
            frm00Main.cmbKikan.Items.Add(buf2(i))
            frm00Main.cmbKikanT.Items.Add(buf2(i))
        Next
        ' The default text matches one of the items just added, for both boxes of the pair.
        frm00Main.cmbKikan.Text = "1.5年以内"
        frm00Main.cmbKikanT.Text = "1.5年以内"

        frm00Main.cmbZyo.Items.Clear()
        frm00Main.cmbZyoT.Items.Clear()
        Dim buf1 As String
        ' R_zyo becomes the second item, right after "全場"; a value containing a space would be
        ' split into several items.
        buf1 = R_zyo
        buf = "全場 " & buf1
        buf = buf & " 右回り 左回り 大回り 小回り 右大回り 右小回り 左大回り 左小回り 門別 札幌 旭川 盛岡 水沢 浦和 船橋 大井 川崎 金沢 笠松 名古 園田 姫路" _
            & " 福山 高知 佐賀 荒尾"
        buf2 = Split(buf, " ")
        For i As Long = 0 To UBound(buf2)
            frm00Main.cmbZyo.Items.Add(buf2(i))
            frm00Main.cmbZyoT.Items.Add(buf2(i))
        Next
        frm00Main.cmbZyo.Text = "全場"
        frm00Main.cmbZyoT.Text = "全場"

        frm00Main.cmbSiba.Items.Clear()
        frm00Main.cmbSibaT.Items.Clear()
        buf = "芝+D 芝 D"
        buf2 = Split(buf, " ")
        For i As Long = 0 To UBound(buf2)
            frm00Main.cmbSiba.Items.Add(buf2(i))
            frm00Main.cmbSibaT.Items.Add(buf2(i))
        Next
        frm00Main.cmbSiba.Text = "D"
        frm00Main.cmbSibaT.Text = "D"

        ' Distance has a single box, while each other filter fills both a plain box and a "T" box.
        frm00Main.cmbKyori.Items.Clear()
        ' Items are derived from R_kyori: with 1400 the split yields "1400m", "1300m～1500m",
        ' "1200m～1600m", "～1200m" and "1600m～", then the fixed ranges "～1100m", "1200m" through
        ' "2900m" and "3000m～". The trailing space in the "#m " pattern is what separates "～1200m"
        ' from "1600m～".
        buf = "全距離 " & Format(R_kyori, "#m") & " " & Format(R_kyori - 100, "#m") & "～" & Format(R_kyori + 100, "#m") _
            & " " & Format(R_kyori - 200, "#m") & "～" & Format(R_kyori + 200, "#m") & " ～" & Format(R_kyori - 200, "#m ") & Format(R_kyori + 200, "#m") _
            & "～ ～1100m 1200m 1300m 1400m 1500m 1600m 1700m 1800m 1900m 2000m" _
            & " 2100m 2200m 2300m 2400m 2500m 2600m 2700m 2800m 2900m 3000m～"
        buf2 = Split(buf, " ")
        For i As Long = 0 To UBound(buf2)
            frm00Main.cmbKyori.Items.Add(buf2(i))
        Next
        frm00Main.cmbKyori.Text = "全距離"

        frm00Main.cmbBaba.Items.Clear()
        frm00Main.cmbBabaT.Items.Clear()
        buf = "全馬場 良 稍重 重 不良 良+稍重 重+不良"
        buf2 = Split(buf, " ")
        For i As Long = 0 To UBound(buf2)
            frm00Main.cmbBaba.Items.Add(buf2(i))
            frm00Main.cmbBabaT.Items.Add(buf2(i))
        Next
        frm00Main.cmbBaba.Text = "全馬場"
        frm00Main.cmbBabaT.Text = "全馬場"

        frm00Main.cmbWaku.Items.Clear()
        frm00Main.cmbWakuT.Items.Clear()
        buf = "全枠 内枠 中枠 外枠"
        buf2 = Split(buf, " ")
        For i As Long = 0 To UBound(buf2)
            frm00Main.cmbWaku.Items.Add(buf2(i))
            frm00Main.cmbWakuT.Items.Add(buf2(i))
        Next
        frm00Main.cmbWaku.Text = "全枠"
        frm00Main.cmbWakuT.Text = "全枠"


        ' The grids are built before the two analysis routines run, so their rows and fixed
        ' columns already exist when those routines are called.
        iniGridBunseki()
        iniGridBunsekiTime()
        anaSisuuTekisei()
        anaTimeTekisei()

    End Sub

    ''' <summary>
    ''' Lays out gridBunseki with 14 columns. Columns 0 to 3 identify the entry, and columns 4 to 6
    ''' show rounded anaSisuu, spAve and spMax on a yellow background. Columns 7 to 13 get only
    ''' headers and styles here. Unlike DataGridView1, column headers stay visible, and entry i goes
    ''' to row i - 1.
    ''' </summary>
    Private Sub iniGridBunseki()
        Dim i As Integer
        Dim j As Integer
        With frm00Main.gridBunseki
            '列数、行数設定
            .ColumnCount = 14

            ' Entries fill rows 0 to R_tousuu - 1; this method puts no values in the last row.
            .RowCount = R_tousuu + 1

            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next


            'ヘッダーを表示しない
            .RowHeadersVisible = False

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '塗りつぶしと文字色を変更
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            'セルを編集不可能にする
            .ReadOnly = True

            ' Each header is two lines joined by vbCrLf, for example "基本" above "予想".
            .Columns(4).HeaderText = "基本" & vbCrLf & _
                                    "予想"
            .Columns(4).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(5).HeaderText = "基本" & vbCrLf & _
                                    "平均"
            .Columns(5).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(6).HeaderText = "基本" & vbCrLf & _
                                    "最高"
            .Columns(6).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(7).HeaderText = "対象" & vbCrLf & _
                                    "平均"
            .Columns(7).DefaultCellStyle.BackColor = Color.LightBlue
            .Columns(7).DefaultCellStyle.Font = New Font("MSゴシック", 9, FontStyle.Bold)
            .Columns(8).HeaderText = "対象" & vbCrLf & _
                                    "最高"
            .Columns(8).DefaultCellStyle.BackColor = Color.LightBlue
            .Columns(8).DefaultCellStyle.Font = New Font("MSゴシック", 9, FontStyle.Bold)

            .Columns(9).HeaderText = "上り" & vbCrLf & _
                                    "平均"
            .Columns(10).HeaderText = "上り" & vbCrLf & _
                                    "最高"
            .Columns(11).HeaderText = "着度数"
            .Columns(12).HeaderText = "勝率"
            .Columns(13).HeaderText = "連対率"


        End With

        For i = 1 To R_tousuu
            frm00Main.gridBunseki.Item(0, i - 1).Value = U_waku(i, 0)
            frm00Main.gridBunseki.Item(0, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Colours are reset to Empty before the Select, so a rerun cannot leave an earlier
            ' badge colour on a row whose U_waku value changed, for example from 2 to 1, which
            ' sets no colour itself.
            frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.Empty
            frm00Main.gridBunseki.Item(0, i - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(i, 0)
                Case 1
                Case 2
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.Black
                    frm00Main.gridBunseki.Item(0, i - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridBunseki.Item(0, i - 1).Style.BackColor = Color.Pink
            End Select
            frm00Main.gridBunseki.Item(1, i - 1).Value = i
            frm00Main.gridBunseki.Item(1, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunseki.Item(2, i - 1).Value = sirusi(i)
            frm00Main.gridBunseki.Item(2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunseki.Item(3, i - 1).Value = U_name(i)
            frm00Main.gridBunseki.Item(3, i - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridBunseki.Item(3, i - 1).Style.WrapMode = DataGridViewTriState.False
            ' Math.Round with no mode rounds halves to the nearest even number, so 72.5 shows as
            ' 72 and 73.5 as 74.
            frm00Main.gridBunseki.Item(4, i - 1).Value = Math.Round(anaSisuu(i))
            frm00Main.gridBunseki.Item(5, i - 1).Value = Math.Round(spAve(i, 0))
            frm00Main.gridBunseki.Item(6, i - 1).Value = Math.Round(spMax(i, 0))

        Next

        ' Resizing after filling makes widths and heights fit all cells, including the two-line
        ' headers.
        frm00Main.gridBunseki.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridBunseki.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

    End Sub
    ''' <summary>
    ''' Lays out gridBunsekiT with the same four entry columns as gridBunseki, followed by nine
    ''' columns headed by distances around R_kyori. The distance columns get headers but no values
    ''' here.
    ''' </summary>
    Private Sub iniGridBunsekiTime()
        Dim i As Integer
        Dim j As Integer

        ' Indexes 1 to 9 supply the headers for columns 4 to 12.
        Dim kyoriBase(9) As Integer
        For i = 1 To 9
            If i = 5 Then
                kyoriBase(i) = R_kyori
            Else
                ' Slot 5 keeps R_kyori exactly. The others are R_kyori in hundreds shifted by (i -
                ' 5), rounded, then scaled back, so R_kyori = 1400 gives 1000, 1100, …, 1800.
                kyoriBase(i) = Math.Round(R_kyori / 100 + (i - 5)) * 100
            End If
        Next

        With frm00Main.gridBunsekiT
            '列数、行数設定
            .ColumnCount = 13

            .RowCount = R_tousuu + 1

            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next


            'ヘッダーを表示しない
            .RowHeadersVisible = False

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '塗りつぶしと文字色を変更
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            'セルを編集不可能にする
            .ReadOnly = True

            For i = 1 To 9
                ' kyoriBase(i) goes in column i + 3, so i = 1 lands in column 4 and i = 9 in
                ' column 12, with "m" on a second header line.
                .Columns(i + 3).HeaderText = kyoriBase(i) & vbCrLf & "m"
            Next
            ' Column 8 carries kyoriBase(5), the exact R_kyori, so it is the one highlighted.
            .Columns(8).DefaultCellStyle.BackColor = Color.LightYellow
        End With

        For i = 1 To R_tousuu
            frm00Main.gridBunsekiT.Item(0, i - 1).Value = U_waku(i, 0)
            frm00Main.gridBunsekiT.Item(0, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' As in gridBunseki, colours are cleared first so a rerun cannot keep a stale badge
            ' colour.
            frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.Empty
            frm00Main.gridBunsekiT.Item(0, i - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(i, 0)
                Case 1
                Case 2
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.Black
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridBunsekiT.Item(0, i - 1).Style.BackColor = Color.Pink
            End Select
            frm00Main.gridBunsekiT.Item(1, i - 1).Value = i
            frm00Main.gridBunsekiT.Item(1, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunsekiT.Item(2, i - 1).Value = sirusi(i)
            frm00Main.gridBunsekiT.Item(2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunsekiT.Item(3, i - 1).Value = U_name(i)
            frm00Main.gridBunsekiT.Item(3, i - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridBunsekiT.Item(3, i - 1).Style.WrapMode = DataGridViewTriState.False

        Next

        ' Resizing happens once all rows are filled, so widths match the distance headers and
        ' entry names.
        frm00Main.gridBunsekiT.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridBunsekiT.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub

End Module
End Namespace
