' Prepares frm00Main's analysis views by filling two parallel sets of filter combo boxes (plain
' and T-suffixed) with the same period, venue, surface, going and draw choices, with defaults
' picked from the current race's R_ fields. It then lays out gridBunseki and gridBunsekiT with one
' row per horse. iniBunseki is the entry point and runs in a fixed order: combos, then both grids,
' then anaSisuuTekisei and anaTimeTekisei, so those two run after the grids have a row for every
' horse. Horse data comes from shared 1-based arrays indexed 1 to R_tousuu and is written into
' grid rows 0 to R_tousuu - 1.
Namespace NarTipsterGOLD
Module Module14
    Public Sub iniBunseki()

        Dim i As Long
        Dim ss() As String

        '期間設定
        frm00Main.cmbKikan.Items.Clear()
        frm00Main.cmbKikanT.Items.Clear()
        ' Both period combos get identical lists and default to 1.5年以内; setting Text to a listed
        ' item picks it as the default.
        ss = Split("全期間 3ヶ月以内 6ヶ月以内 1年以内 1.5年以内 2年以内", " ")
        For i = 0 To UBound(ss)
            frm00Main.cmbKikan.Items.Add(ss(i))
            frm00Main.cmbKikanT.Items.Add(ss(i))
        Next
        frm00Main.cmbKikan.Text = "1.5年以内"
        frm00Main.cmbKikanT.Text = "1.5年以内"

        '場所設定
        frm00Main.cmbZyo.Items.Clear()
        frm00Main.cmbZyoT.Items.Clear()
        Dim sZyo As String = R_zyo
        ' Split with no delimiter argument splits on spaces, so the current venue R_zyo becomes
        ' the second entry, right after 全場.
        ss = Split("全場 " & sZyo & " 右回り 左回り 大回り 小回り 右大回り 右小回り 左大回り 左小回り 門別 札幌 旭川 盛岡 水沢 浦和 船橋 大井 川崎 金沢 笠松 名古 園田 姫路 福山 高知 佐賀 荒尾")
        For i = 0 To UBound(ss)
            frm00Main.cmbZyo.Items.Add(ss(i))
            frm00Main.cmbZyoT.Items.Add(ss(i))
        Next
        frm00Main.cmbZyo.Text = "全場"
        frm00Main.cmbZyoT.Text = "全場"

        '芝・ダート 地方競馬は芝を　除く = 0
        frm00Main.cmbSiba.Items.Clear()
        frm00Main.cmbSibaT.Items.Clear()
        ss = Split("芝+D 芝 D")
        For i = 0 To UBound(ss)
            frm00Main.cmbSiba.Items.Add(ss(i))
            frm00Main.cmbSibaT.Items.Add(ss(i))
        Next
        ' An R_siba of 0 defaults both surface filters to dirt (D); any other value defaults them
        ' to turf.
        If R_siba = 0 Then
            frm00Main.cmbSiba.Text = "D"
            frm00Main.cmbSibaT.Text = "D"

        Else
            frm00Main.cmbSiba.Text = "芝"
            frm00Main.cmbSibaT.Text = "芝"
        End If

        '距離設定
        frm00Main.cmbKyori.Items.Clear()
        ' Builds the distance choices around R_kyori. For 1400 the items after 全距離 are 1400m,
        ' 1300m～1500m, 1200m～1600m, ～1200m and 1600m～, followed by the fixed ones from ～1100m to
        ' 3000m～. The trailing space in the "#m " pattern is what separates ～1200m from 1600m～
        ' after splitting. Unlike the other filters, only cmbKyori is filled.
        ss = Split("全距離 " & Format(R_kyori, "#m") & " " & Format(R_kyori - 100, "#m") & "～" & Format(R_kyori + 100, "#m") & " " & Format(R_kyori - 200, "#m") & "～" & Format(R_kyori + 200, "#m") & " ～" & Format(R_kyori - 200, "#m ") & Format(R_kyori + 200, "#m") & "～ ～1100m 1200m 1300m 1400m 1500m 1600m 1700m 1800m 1900m 2000m 2100m 2200m 2300m 2400m 2500m 2600m 2700m 2800m 2900m 3000m～")
        For i = 0 To UBound(ss)
            frm00Main.cmbKyori.Items.Add(ss(i))
        Next
        frm00Main.cmbKyori.Text = "全距離"

        '馬場設定
        frm00Main.cmbBaba.Items.Clear()
        frm00Main.cmbBabaT.Items.Clear()
        ss = Split("全馬場 良 稍重 重 不良 良+稍重 重+不良", " ")
        For i = 0 To UBound(ss)
            frm00Main.cmbBaba.Items.Add(ss(i))
            frm00Main.cmbBabaT.Items.Add(ss(i))
        Next
        frm00Main.cmbBaba.Text = "全馬場"
        frm00Main.cmbBabaT.Text = "全馬場"

        '枠設定
        frm00Main.cmbWaku.Items.Clear()
        frm00Main.cmbWakuT.Items.Clear()
        ss = Split("全枠 内枠 中枠 外枠", " ")
        For i = 0 To UBound(ss)
            frm00Main.cmbWaku.Items.Add(ss(i))
            frm00Main.cmbWakuT.Items.Add(ss(i))
        Next
        frm00Main.cmbWaku.Text = "全枠"
        frm00Main.cmbWakuT.Text = "全枠"
        '項目設定
        iniGridBunseki()
        iniGridBunsekiTime()

        anaSisuuTekisei()
        anaTimeTekisei()

    End Sub
    ''' <summary>
    ''' Lays out the index grid with 16 columns: horse data goes in columns 0 to 8, and columns 9 to
    ''' 15 get headers only, which this method leaves empty. RowCount is R_tousuu + 1, but horse i
    ''' goes to row i - 1, so the last row stays blank.
    ''' </summary>
    Private Sub iniGridBunseki()

        Dim i As Integer

        With frm00Main.gridBunseki
            '列数
            .ColumnCount = 16
            '行数
            .RowCount = R_tousuu + 1

            '行ヘッダー見出し
            .RowHeadersVisible = False
            '列ヘッダー見出し
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            '選択時の色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .ColumnHeadersDefaultCellStyle.Font = New Font("MSゴシック", 8)
            '読み取り専用にする
            .ReadOnly = True
            ' Columns 4 to 8 share a light yellow background in both header and cells; columns 0
            ' to 3 and 8 get no header text here.
            .Columns(4).HeaderText = "基本" & vbCrLf & "予想"
            .Columns(4).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(4).HeaderCell.Style.BackColor = Color.LightYellow

            .Columns(5).HeaderText = "基本" & vbCrLf & "平均"
            .Columns(5).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(5).HeaderCell.Style.BackColor = Color.LightYellow

            .Columns(6).HeaderText = "基本" & vbCrLf & "最高"
            .Columns(6).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(6).HeaderCell.Style.BackColor = Color.LightYellow

            .Columns(7).HeaderText = "偏差値"
            .Columns(7).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(7).HeaderCell.Style.BackColor = Color.LightYellow

            .Columns(8).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(8).HeaderCell.Style.BackColor = Color.LightYellow

            .Columns(9).HeaderText = "対象" & vbCrLf & "平均"
            .Columns(9).DefaultCellStyle.Font = New Font("MSゴシック", 9, FontStyle.Bold)

            .Columns(10).HeaderText = "対象" & vbCrLf & "最高"
            .Columns(10).DefaultCellStyle.Font = New Font("MSゴシック", 9, FontStyle.Bold)

            .Columns(11).HeaderText = "上り" & vbCrLf & "平均"
            .Columns(12).HeaderText = "上り" & vbCrLf & "最高"
            .Columns(13).HeaderText = "着度数"
            .Columns(14).HeaderText = "勝率"
            .Columns(15).HeaderText = "連対率"

        End With


        For i = 1 To R_tousuu
            '枠番・馬番
            frm00Main.gridBunseki(0, i - 1).Value = U_waku(i, 0)
            frm00Main.gridBunseki(0, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.Empty
            frm00Main.gridBunseki(0, i - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(i, 0)
                Case 1
                Case 2 '黒
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.Black
                    frm00Main.gridBunseki(0, i - 1).Style.ForeColor = Color.White
                Case 3 '赤
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.Red
                Case 4 '青
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.LightBlue
                Case 5 '黄
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.LightYellow
                Case 6 '緑
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.LightGreen
                Case 7 '橙
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.Orange
                Case 8 'ピンク
                    frm00Main.gridBunseki(0, i - 1).Style.BackColor = Color.Pink
            End Select
            frm00Main.gridBunseki(1, i - 1).Value = i
            frm00Main.gridBunseki(1, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            'シルシ
            frm00Main.gridBunseki(2, i - 1).Value = sirusi(i)
            frm00Main.gridBunseki(2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunseki(3, i - 1).Value = U_name(i)
            frm00Main.gridBunseki(3, i - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridBunseki(3, i - 1).Style.WrapMode = DataGridViewTriState.[False]

            ' Math.Round with 0 digits rounds halves to even, so 72.5 shows 72 and 73.5 shows 74.
            frm00Main.gridBunseki(4, i - 1).Value = Math.Round(yasumiHoseiNouryoku(i), 0)
            frm00Main.gridBunseki(4, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridBunseki(5, i - 1).Value = Math.Round(spAve(i, 0), 0)
            frm00Main.gridBunseki(5, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridBunseki(6, i - 1).Value = Math.Round(spMax(i, 0), 0)
            frm00Main.gridBunseki(6, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            ' The "#0.0" pattern keeps one decimal and a leading zero, so 52.36 shows 52.4 and
            ' 0.04 shows 0.0.
            frm00Main.gridBunseki(7, i - 1).Value = Format(anaHensaChi(i), "#0.0")
            frm00Main.gridBunseki(7, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Column 8 has no header text; it shows hensaChiRank beside the 偏差値 value.
            frm00Main.gridBunseki(8, i - 1).Value = hensaChiRank(i)
            frm00Main.gridBunseki(8, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Next
        'リスト幅オートサイズ
        frm00Main.gridBunseki.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridBunseki.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub
    ''' <summary>
    ''' Lays out the time grid: columns 0 to 3 hold horse data as in iniGridBunseki, and columns 4
    ''' to 12 are headed by nine distances centred on R_kyori; the distance cells are not filled
    ''' here.
    ''' </summary>
    Private Sub iniGridBunsekiTime()
        '距離
        Dim gjLen(9) As Integer
        ' gjLen(5) is R_kyori exactly, and the others step by 100 m around it after rounding
        ' R_kyori to hundreds, so 1400 gives 1000 to 1800. Math.Round rounds halves to even: for
        ' 1450, k = 4 gives 13.5, then 14, then 1400, and k = 6 gives 15.5, then 16, then 1600.
        ' Index 0 is unused.
        For k As Integer = 1 To 9
            If k = 5 Then
                gjLen(k) = R_kyori
            Else
                gjLen(k) = Math.Round(R_kyori / 100 + (k - 5)) * 100
            End If
        Next
        Dim i As Integer
        With frm00Main.gridBunsekiT
            '列数
            .ColumnCount = 13
            '行数
            .RowCount = R_tousuu + 1
            'セル折り返し
            For i = 0 To .ColumnCount - 1
                ' The column-level True outranks the grid-level False set further down, so column
                ' cells still wrap, except in column 3, whose cell style turns wrapping off.
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            '行ヘッダー見出し
            .RowHeadersVisible = False
            '列ヘッダー見出し
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            '選択時の色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue

            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            'セル内容を折り返さない
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            '読み取り専用にする
            .ReadOnly = True
            ' Each header breaks onto a second line before m; column i + 3 maps gjLen(1) to column
            ' 4 and gjLen(5), the race's own distance, to column 8.
            For i = 1 To 9
                .Columns(i + 3).HeaderText = gjLen(i) & vbCrLf & "m"
            Next

            ' Highlights column 8, the exact race distance.
            .Columns(8).DefaultCellStyle.BackColor = Color.LightYellow
        End With

        ' Fills only the horse columns 0 to 3, with the same frame colours, marks and names as
        ' gridBunseki.
        For i = 1 To R_tousuu
            '枠番・馬番
            frm00Main.gridBunsekiT(0, i - 1).Value = U_waku(i, 0)
            frm00Main.gridBunsekiT(0, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.Empty
            frm00Main.gridBunsekiT(0, i - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(i, 0)
                Case 1
                Case 2 '黒
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.Black
                    frm00Main.gridBunsekiT(0, i - 1).Style.ForeColor = Color.White
                Case 3 '赤
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.Red
                Case 4 '青
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.LightBlue
                Case 5 '黄
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.LightYellow
                Case 6 '緑
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.LightGreen
                Case 7 '橙
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.Orange
                Case 8 'ピンク
                    frm00Main.gridBunsekiT(0, i - 1).Style.BackColor = Color.Pink
            End Select
            frm00Main.gridBunsekiT(1, i - 1).Value = i
            frm00Main.gridBunsekiT(1, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            'シルシ
            frm00Main.gridBunsekiT(2, i - 1).Value = sirusi(i)
            frm00Main.gridBunsekiT(2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridBunsekiT(3, i - 1).Value = U_name(i)
            frm00Main.gridBunsekiT(3, i - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridBunsekiT(3, i - 1).Style.WrapMode = DataGridViewTriState.[False]

        Next
        'リスト幅オートサイズ
        frm00Main.gridBunsekiT.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridBunsekiT.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub
End Module
End Namespace
