' Builds a per-horse cross-table of past race results. iniUmaBunseki fills the form's combo boxes
' and the fixed label lists for each condition, so it must run before anaUmaBunseki, which reads
' those lists. anaUmaBunseki takes the chosen horse and two axis conditions, builds weight bands
' around that horse's weight and copies each axis's labels into zyoukenKoumoku. For every pair of
' row and column labels it then scans the horse's history through hanteiZyouen and accumulates
' sums, maxima and counts in umaBunseki. WriteGridUmaBunseki02 renders the chosen statistic and
' the race count as column pairs, and the sel* functions decide whether one history entry falls
' under one label.
Option Compare Text
Imports System.Math

Namespace WindowsApplication1
Module Module40
    ''' <summary>
    ''' Indexed by row label, column label and statistic. Slot 0 holds the sum, then the rounded
    ''' average of U_sisuu; slot 1 the maximum; slot 2 the number of matching entries; slot 3 the
    ''' count of entries with U_cyaku below 3, then its ratio to slot 2.
    ''' </summary>
    Private umaBunseki(,,) As Single   '●Main用
    ''' <summary>
    ''' The eight axis names; a name's position here is the code hanteiZyouen dispatches on, so the
    ''' order must match its Select Case.
    ''' </summary>
    Private motoKoumoku() As String
    ''' <summary>
    ''' Label lists, one per axis, with index 0 as the "all" label; zyouken3 is rebuilt for each
    ''' horse in anaUmaBunseki, and the others are filled by iniUmaBunseki.
    ''' </summary>
    Private zyouken0() As String
    Private zyouken1() As String
    Private zyouken2() As String
    Private zyouken3() As String
    Private zyouken4() As String
    Private zyouken5() As String
    Private zyouken6() As String
    Private zyouken7() As String
    ''' <summary>
    ''' Row 1 holds the vertical axis labels and row 2 the horizontal ones, up to 31 each; unfilled
    ''' slots stay Nothing, which VB compares equal to String.Empty, so the analysis loop skips
    ''' them.
    ''' </summary>
    Private zyoukenKoumoku(,) As String

    Sub iniUmaBunseki()
        Dim motoKoumokuCount As Integer
        Dim i As Integer

        Dim kikanKoumoku As String()
        Dim kikanKoumokuCount As Integer

        motoKoumoku = Split("開催場 距離 馬場状態 馬体重 馬体重増減 レース間隔 枠順 展開", " ")
        With frm00Main
            .cmbUma.Items.Clear()
            For i = 1 To R_tousuu
                ' anaUmaBunseki parses the two-digit prefix back into the horse number, so the
                ' "00" format must stay at the start of each item.
                .cmbUma.Items.Add(Format(i, "00") & "番" & sirusi(i) & U_name(i))
            Next i
            .cmbUma.Text = "01番" & sirusi(1) & U_name(1)

            .cmbTateZyouken.Items.Clear()
            .cmbYokoZyouken.Items.Clear()
            For motoKoumokuCount = 0 To UBound(motoKoumoku)
                .cmbTateZyouken.Items.Add(motoKoumoku(motoKoumokuCount))
                .cmbYokoZyouken.Items.Add(motoKoumoku(motoKoumokuCount))
            Next motoKoumokuCount
            .cmbTateZyouken.Text = "開催場"
            .cmbYokoZyouken.Text = "距離"

            .cmbKoumoku.Items.Clear()
            kikanKoumoku = Split("平均指数 最高指数 連対率", " ")
            For kikanKoumokuCount = 0 To UBound(kikanKoumoku)
                .cmbKoumoku.Items.Add(kikanKoumoku(kikanKoumokuCount))
            Next kikanKoumokuCount
            .cmbKoumoku.Text = "平均指数"

            .cmbKikanUma.Items.Clear()
            kikanKoumoku = Split("全期間 3ヶ月以内 6ヶ月以内 1年以内 1.5年以内 2年以内", " ")
            For kikanKoumokuCount = 0 To UBound(kikanKoumoku)
                .cmbKikanUma.Items.Add(kikanKoumoku(kikanKoumokuCount))
            Next kikanKoumokuCount
            .cmbKikanUma.Text = "1.5年以内"
        End With
        ' The value of R_zyo is inserted as the second label, right after the "all venues" entry.
        zyouken0 = Split("全場 " & R_zyo & " 地方D 地方D右 地方D左 中央D 中央芝 門別 札幌 旭川 盛岡 " & _
                        "水沢 浦和 船橋 大井 川崎 金沢 笠松 名古 園田 姫路 福山 高知 佐賀 荒尾", " ")
        ' With R_kyori 1600 the split yields "全距離", "1600m", "～15", "15～17", "17～", then the fixed
        ' bands "～1100m" through "3000m～"; selKyori interprets these tokens.
        zyouken1 = Split("全距離 " & Format(R_kyori, "#m") & " ～" & _
                        Format((R_kyori - 100) / 100, "# ") & Format((R_kyori - 100) / 100, "#") & "～" & _
                        Format((R_kyori + 100) / 100, "#") & " " & Format((R_kyori + 100) / 100, "#") & "～ " & _
                        "～1100m 1200m 1300m 1400m 1500m 1600m 1700m 1800m 1900m 2000m 2100m 2200m 2300m " & _
                        "2400m 2500m 2600m 2700m 2800m 2900m 3000m～", " ")
        zyouken2 = Split("全馬場 良 稍重 重 不良 良+稍重 重+不良", " ")

        zyouken4 = Split("全増減 -20kg -15kg -10kg -5kg ±0kg +5kg +10kg +15kg +20kg", " ")

        zyouken5 = Split("全間隔 9日以内 16日以内 35日以内 95日以内 180日以内 181日以上", " ")

        zyouken6 = Split("全枠 内枠 中枠 外枠", " ")

        zyouken7 = Split("全展開 逃 先 差 追", " ")
    End Sub

    Sub anaUmaBunseki()
        Dim udeKazu As Integer
        Dim tateKazu() As Integer
        Dim tate As Long
        Dim yokoKazu() As Integer
        Dim yoko As Long
        Dim rirekiCount As Integer

        Dim taizyuTarget As Integer
        Dim doukoumoku As Integer
        Dim i As Integer
        Dim cntTateCount As Integer
        Dim cntYokoCount As Integer
        Dim cntTate As Integer
        Dim cntYoko As Integer

        '=== 分析大項目の取込 ===
        frm00Main.StatusLabel1.Text = "分析表を更新中です・・・"
        frm00Main.Refresh()
        frm06Notice.Show()

        ' Reads the horse number from the first two characters of the selected item, so "05番..."
        ' gives 5.
        udeKazu = CInt(Mid(frm00Main.cmbUma.Text, 1, 2))
        ReDim tateKazu(0 To 7)
        ' IndexOf yields the axis code 0–7 used by hanteiZyouen; text not in the list gives -1,
        ' which matches no Case below and leaves that axis's labels empty. tateKazu(3) stays 0.
        tateKazu(1) = Array.IndexOf(motoKoumoku, frm00Main.cmbTateZyouken.Text)
        tateKazu(2) = Array.IndexOf(motoKoumoku, frm00Main.cmbYokoZyouken.Text)

        '=== 体重条件の設定 ===
        If U_taizyu(udeKazu, 1) > 0 Then
            taizyuTarget = U_taizyu(udeKazu, 1)
        ElseIf U_taizyu(udeKazu, 2) > 0 Then
            taizyuTarget = U_taizyu(udeKazu, 2)
        Else
            taizyuTarget = 0
        End If

        ' Builds 5kg-wide weight labels around the target: with 480, they run from "～440kg" (i=1)
        ' to "～520kg" (i=17), and since i is 18 after the loop, the last label is "525kg～".
        ReDim zyouken3(18)
        For i = 1 To 17
            zyouken3(i) = "～" & CStr(taizyuTarget - 45 + i * 5) & "kg"
        Next i
        zyouken3(18) = CStr(taizyuTarget - 45 + i * 5) & "kg～"
        zyouken3(0) = "全体重"

        '=== 分析に使う項目の組立 ===
        ReDim zyoukenKoumoku(0 To 3, 0 To 30)
        ReDim yokoKazu(0 To 7)
        ' Copies each axis's label list into zyoukenKoumoku and records its upper index in
        ' yokoKazu; that index becomes the grid's last row or column index.
        For doukoumoku = 1 To 3
            Select Case tateKazu(doukoumoku)
                Case 0  'zyouken0:競馬場所
                    yokoKazu(doukoumoku) = UBound(zyouken0)
                    For i = 0 To UBound(zyouken0)
                        zyoukenKoumoku(doukoumoku, i) = zyouken0(i)
                    Next i
                Case 1  'zyouken1:距離
                    yokoKazu(doukoumoku) = UBound(zyouken1)
                    For i = 0 To UBound(zyouken1)
                        zyoukenKoumoku(doukoumoku, i) = zyouken1(i)
                    Next i
                Case 2  'zyouken2:馬場状況
                    yokoKazu(doukoumoku) = UBound(zyouken2)
                    For i = 0 To UBound(zyouken2)
                        zyoukenKoumoku(doukoumoku, i) = zyouken2(i)
                    Next i
                Case 3  'zyouken3:体重
                    yokoKazu(doukoumoku) = UBound(zyouken3)
                    For i = 0 To UBound(zyouken3)
                        zyoukenKoumoku(doukoumoku, i) = zyouken3(i)
                    Next i
                Case 4  'zyouken4:馬体重増減
                    yokoKazu(doukoumoku) = UBound(zyouken4)
                    For i = 0 To UBound(zyouken4)
                        zyoukenKoumoku(doukoumoku, i) = zyouken4(i)
                    Next i
                Case 5  'zyouken5:レース間隔
                    yokoKazu(doukoumoku) = UBound(zyouken5)
                    For i = 0 To UBound(zyouken5)
                        zyoukenKoumoku(doukoumoku, i) = zyouken5(i)
                    Next i
                Case 6  'zyouken6:枠番
                    yokoKazu(doukoumoku) = UBound(zyouken6)
                    For i = 0 To UBound(zyouken6)
                        zyoukenKoumoku(doukoumoku, i) = zyouken6(i)
                    Next i
                Case 7  'zyouken7:脚質
                    yokoKazu(doukoumoku) = UBound(zyouken7)
                    For i = 0 To UBound(zyouken7)
                        zyoukenKoumoku(doukoumoku, i) = zyouken7(i)
                    Next i
            End Select
        Next doukoumoku

        '=== 分析実行 ===
        ReDim umaBunseki(0 To 30, 0 To 30, 0 To 4)
        '0:指数平均 1:指数最大 2:レース数 3:１－３着内数 4:一着数
        For cntTateCount = 0 To 30
            For cntYokoCount = 0 To 30
                ' Only pairs where both labels exist are computed; other cells keep a zero count
                ' and show blank.
                If zyoukenKoumoku(1, cntTateCount) <> String.Empty And zyoukenKoumoku(2, cntYokoCount) <> String.Empty Then
                    umaBunseki(cntTateCount, cntYokoCount, 0) = 0
                    ' The maximum starts at -100, so that any real index, even a negative one,
                    ' replaces it on the first match.
                    umaBunseki(cntTateCount, cntYokoCount, 1) = -100
                    umaBunseki(cntTateCount, cntYokoCount, 2) = 0
                    umaBunseki(cntTateCount, cntYokoCount, 3) = 0
                    umaBunseki(cntTateCount, cntYokoCount, 4) = 0
                    For rirekiCount = 1 To lngMaxRireki
                        ' An entry counts for the cell only when it satisfies both the row label
                        ' on the vertical axis and the column label on the horizontal axis.
                        If hanteiZyouen(udeKazu, rirekiCount, tateKazu(1), zyoukenKoumoku(1, cntTateCount)) And _
                            hanteiZyouen(udeKazu, rirekiCount, tateKazu(2), zyoukenKoumoku(2, cntYokoCount)) Then
                            umaBunseki(cntTateCount, cntYokoCount, 2) = umaBunseki(cntTateCount, cntYokoCount, 2) + 1
                            umaBunseki(cntTateCount, cntYokoCount, 0) = umaBunseki(cntTateCount, cntYokoCount, 0) + U_sisuu(udeKazu, rirekiCount)
                            If umaBunseki(cntTateCount, cntYokoCount, 1) < U_sisuu(udeKazu, rirekiCount) Then
                                umaBunseki(cntTateCount, cntYokoCount, 1) = U_sisuu(udeKazu, rirekiCount)
                            End If
                            ' Counts entries with U_cyaku below 3; after the loop this count
                            ' becomes a ratio of the race count.
                            If U_cyaku(udeKazu, rirekiCount) < 3 Then
                                umaBunseki(cntTateCount, cntYokoCount, 3) = umaBunseki(cntTateCount, cntYokoCount, 3) + 1
                            End If
                        End If
                    Next rirekiCount
                    ' Zero-count cells are skipped to avoid division by zero. Math.Round rounds
                    ' halves to even, so an average of 152.5 becomes 152.
                    If umaBunseki(cntTateCount, cntYokoCount, 2) > 0 Then
                        umaBunseki(cntTateCount, cntYokoCount, 0) = Round(umaBunseki(cntTateCount, cntYokoCount, 0) / umaBunseki(cntTateCount, cntYokoCount, 2))
                        umaBunseki(cntTateCount, cntYokoCount, 1) = Round(umaBunseki(cntTateCount, cntYokoCount, 1))
                        ' For example, 2 qualifying entries out of 5 races stores 0.4.
                        umaBunseki(cntTateCount, cntYokoCount, 3) = umaBunseki(cntTateCount, cntYokoCount, 3) / umaBunseki(cntTateCount, cntYokoCount, 2)
                    End If
                End If
            Next cntYokoCount
        Next cntTateCount

        '=== グリッドへの書き込み ===
        Call WriteGridUmaBunseki02(yokoKazu(1), yokoKazu(2))

        frm00Main.StatusLabel1.Text = "分析完了！"
        frm00Main.Refresh()

        frm06Notice.Close()
    End Sub

    '=== 該当しない場合はFalse(0)を返す ===
    Private Function hanteiZyouen(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal taiKoumoku As Integer, ByVal tarWord As String) As Boolean
        ' Entries with a zero index are rejected before any label test, as are entries outside the
        ' period chosen in cmbKikanUma.
        If U_sisuu(tarNo, RirekiNo) = 0 Then Return False
        If Not selKikan(tarNo, RirekiNo, frm00Main.cmbKikanUma.Text) Then Return False
        ' taiKoumoku is the position in motoKoumoku, so each Case here must follow that list's
        ' order.
        Select Case taiKoumoku
            Case 0  '開催場所
                Return selZyo(tarNo, RirekiNo, tarWord)
            Case 1 '距離
                Return selKyori(tarNo, RirekiNo, tarWord)
            Case 2 '馬場状態
                Return selBaba(tarNo, RirekiNo, tarWord)
            Case 3 '体重
                Return selTaizyu(tarNo, RirekiNo, tarWord)
            Case 4  '馬体重増減
                Return selTaizyuZougen(tarNo, RirekiNo, tarWord)
            Case 5  'レース間隔
                Return selKankaku(tarNo, RirekiNo, tarWord)
            Case 6  '枠順
                Return selWaku(tarNo, RirekiNo, tarWord)
            Case 7  '脚質
                Return selKyaku(tarNo, RirekiNo, tarWord)
            Case Else
                Return False
        End Select
    End Function

    '*** 馬一覧表　テーブルコントロールに書き込む ***
    Private Sub WriteGridUmaBunseki02(ByVal tateCount As Integer, ByVal yokoCount As Integer)
        Dim i As Integer, tate As Integer, yoko As Integer, kazu As Integer

        Dim udeKazu As Long, tateKazu() As Integer        '縦軸項目
        Dim MinTaizyuTarget As Single
        Dim ListZyoukenTarget As String
        Dim cntZyoukenTarget As Integer
        Dim rirekiCount As Long
        Dim cntTate As Integer, cntYoko As Integer
        Dim exceptTaizyuTarget As Integer   '除外する項目
        Dim doukoumoku As Integer
        Dim selView As Integer
        Dim selKoumoku As String

        ' Layout is suspended and the grid hidden while cells are rewritten; both are restored at
        ' the end of this method.
        frm00Main.gridUmaBunseki.SuspendLayout()
        frm00Main.gridUmaBunseki.Visible = False

        ' "回数" is not offered by iniUmaBunseki but is still mapped; any other text leaves selView
        ' at 0, the average.
        Select Case frm00Main.cmbKoumoku.Text
            Case "平均指数"
                selView = 0
            Case "最高指数"
                selView = 1
            Case "回数"
                selView = 2
            Case "連対率"
                selView = 3
        End Select

        With frm00Main.gridUmaBunseki
            '=== 全てのCOLUMNS/ROWST の取消 ===
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            ' Each horizontal label takes two columns, the statistic at an even index and the race
            ' count at the next odd one, so labels 0..yokoCount need yokoCount*2+2 columns.
            .ColumnCount = yokoCount * 2 + 2
            .RowCount = tateCount + 2

            For i = 0 To yokoCount
                ' Only the statistic column gets a header; the count column beside it has none.
                .Columns(i * 2).HeaderText = zyoukenKoumoku(2, i)
            Next i
            For i = 0 To tateCount
                .Rows(i).HeaderCell.Value = zyoukenKoumoku(1, i)
            Next i
        End With

        For cntTate = 0 To tateCount
            For cntYoko = 0 To yokoCount
                ' Cells with no matching races are cleared, so values from a previous analysis do
                ' not remain.
                If umaBunseki(cntTate, cntYoko, 2) <> 0 Then
                    If selView = 3 Then
                        ' Round(rate × count) recovers the hit count before the percentage is
                        ' recomputed and rounded up: 1 hit in 3 races gives Round(0.333×3)=1, then
                        ' 100/3=33.3, then Ceiling gives "34%".
                        frm00Main.gridUmaBunseki.Item(cntYoko * 2, cntTate).Value = CStr(Ceiling(Round(umaBunseki(cntTate, cntYoko, selView) * umaBunseki(cntTate, cntYoko, 2)) * 100 / umaBunseki(cntTate, cntYoko, 2))) & "%"
                        frm00Main.gridUmaBunseki.Item(cntYoko * 2 + 1, cntTate).Value = umaBunseki(cntTate, cntYoko, 2)
                    Else
                        frm00Main.gridUmaBunseki.Item(cntYoko * 2, cntTate).Value = umaBunseki(cntTate, cntYoko, selView)
                        frm00Main.gridUmaBunseki.Item(cntYoko * 2 + 1, cntTate).Value = umaBunseki(cntTate, cntYoko, 2)
                    End If
                Else
                    frm00Main.gridUmaBunseki.Item(cntYoko * 2, cntTate).Value = ""
                    frm00Main.gridUmaBunseki.Item(cntYoko * 2 + 1, cntTate).Value = ""
                End If
            Next cntYoko
        Next cntTate


        With frm00Main.gridUmaBunseki
            With .ColumnHeadersDefaultCellStyle
                .Alignment = DataGridViewContentAlignment.BottomRight
            End With
            With .DefaultCellStyle
                .Font = New Font("MSゴシック", 9)
            End With
            ' Row headers are auto-sized first, then fixed at 120 pixels.
            .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
            .RowHeadersWidth = 120
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        End With


        ' Statistic columns are drawn bold and blue and count columns smaller, so the two columns
        ' of each pair are easy to tell apart.
        For yoko = 0 To yokoCount
            frm00Main.gridUmaBunseki.Columns(yoko * 2).DefaultCellStyle.Font = New Font("メイリオ", 9, FontStyle.Bold)
            frm00Main.gridUmaBunseki.Columns(yoko * 2 + 1).DefaultCellStyle.Font = New Font("メイリオ", 8)
            frm00Main.gridUmaBunseki.Columns(yoko * 2).DefaultCellStyle.ForeColor = Color.Blue
        Next yoko

        ' Resets the background of the selection controls to white once the grid is written.
        frm00Main.cmbKikanUma.BackColor = Color.White
        frm00Main.cmbUma.BackColor = Color.White
        frm00Main.cmbTateZyouken.BackColor = Color.White
        frm00Main.cmbYokoZyouken.BackColor = Color.White
        frm00Main.cmbKoumoku.BackColor = Color.White

        frm00Main.gridUmaBunseki.ResumeLayout()
        frm00Main.gridUmaBunseki.Visible = True
    End Sub

    Public Function selTaizyu(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        ' Errors are trapped only when booKanri is False; otherwise they propagate to the caller.
        If Not booKanri Then On Error GoTo selErr
        ' Under the "all" label, only weights below 1000 match.
        If tarWord = "全体重" And U_taizyu(tarNo, RirekiNo) < 1000 Then Return True
        ' Takes the three characters before "kg" as the band value, so "～445kg" gives 445 and
        ' "525kg～" gives 525; a label whose number is not three digits fails IsNumeric and returns
        ' False.
        If IsNumeric(Mid(tarWord, InStr(tarWord, "kg") - 3, 3)) = False Then Return False
        Dim taizyu1 As Integer
        taizyu1 = CInt(Mid(tarWord, InStr(tarWord, "kg") - 3, 3))
        ' The open-ended top label matches everything above the band below it, and the lowest
        ' label matches everything up to its value.
        If tarWord.EndsWith("～") Then Return U_taizyu(tarNo, RirekiNo) > taizyu1 - 5 And U_taizyu(tarNo, RirekiNo) < 1000
        If zyouken3 IsNot Nothing AndAlso tarWord = zyouken3(1) Then Return U_taizyu(tarNo, RirekiNo) <= taizyu1
        ' Middle labels match the 5kg band ending at their value, so "～445kg" accepts 441 to 445;
        ' weights outside the band fall through, and the function returns its default False.
        If U_taizyu(tarNo, RirekiNo) > taizyu1 - 5 And U_taizyu(tarNo, RirekiNo) <= taizyu1 Then Return True
        Exit Function
selErr:
        On Error GoTo 0
        MsgBox("Error-anaFunction-04")
    End Function

    Public Function selTaizyuZougen(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        If Not booKanri Then On Error GoTo selErr

        ' Weight changes of 100 or more are excluded even from the "all" label.
        If tarWord = "全増減" And U_zougen(tarNo, RirekiNo) < 100 Then Return True
        Dim tarTaizyu As Integer
        ' Strips the unit and the sign symbol so the label parses as an integer: "+5kg" gives 5,
        ' "±0kg" gives 0, "-20kg" gives -20.
        tarWord = Replace(tarWord, "kg", "")
        tarWord = Replace(tarWord, "±", "")
        If IsNumeric(tarWord) = False Then Return False
        tarTaizyu = CInt(tarWord)
        ' Each label matches the 5kg span ending at its value, so "-10kg" accepts -14 to -10 and
        ' "+5kg" accepts 1 to 5.
        If U_zougen(tarNo, RirekiNo) > tarTaizyu - 5 And U_zougen(tarNo, RirekiNo) <= tarTaizyu Then Return True
        Exit Function
selErr:
        On Error GoTo 0
        MsgBox("Error-anaFunction-04")
    End Function

    Public Function selKankaku(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        If Not booKanri Then On Error GoTo selErr

        ' Bands do not overlap: each accepts intervals above the previous limit up to its own, so
        ' 20 days matches only "35日以内". A value outside the chosen band falls through to a False
        ' result.
        Select Case tarWord
            Case "全間隔"
                If U_kankaku(tarNo, RirekiNo) < 1000 Then Return True
            Case "9日以内"
                If U_kankaku(tarNo, RirekiNo) <= 9 Then Return True
            Case "16日以内"
                If U_kankaku(tarNo, RirekiNo) <= 16 And U_kankaku(tarNo, RirekiNo) > 9 Then Return True
            Case "35日以内"
                If U_kankaku(tarNo, RirekiNo) <= 35 And U_kankaku(tarNo, RirekiNo) > 16 Then Return True
            Case "95日以内"
                If U_kankaku(tarNo, RirekiNo) <= 95 And U_kankaku(tarNo, RirekiNo) > 35 Then Return True
            Case "180日以内"
                If U_kankaku(tarNo, RirekiNo) <= 180 And U_kankaku(tarNo, RirekiNo) > 95 Then Return True
            Case "181日以上"
                If U_kankaku(tarNo, RirekiNo) < 1000 And U_kankaku(tarNo, RirekiNo) > 180 Then Return True
            Case Else
                Return False
        End Select

        Exit Function
selErr:
        On Error GoTo 0
        MsgBox("Error-anaFunction-04")
    End Function

    Public Function selKyaku(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        If Not booKanri Then On Error GoTo selErr

        ' The label must equal the entry's running-style value under text comparison; "全展開"
        ' accepts every entry.
        If tarWord = U_kyakusitu(tarNo, RirekiNo) Then Return True
        If tarWord = "全展開" Then Return True
        ' The explicit return keeps execution from running into the error handler below.
        Return False
selErr:
        On Error GoTo 0
        MsgBox("Error-anaFunction-04")
    End Function

End Module
End Namespace
