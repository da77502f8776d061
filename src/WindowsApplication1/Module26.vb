' Fetches win/place, quinella, exacta or wide odds for the current race from a web odds page and
' shows them in the main form's grids. StartOdds picks one reader from the combo box; every pair
' reader first runs OddsReadTan, so the win/place grid is refreshed before gridOdds2 is rebuilt.
' Each reader builds a query from the shared race globals (R_date, R_no, R_zyo, R_tousuu) and
' calls FunWebReadHtml. It then scans strMotoTxt for an anchor row and copies cells into the
' shared odds arrays before laying out the grid. Option Compare Text makes every string comparison
' here, including the Select Case on the combo text and the anchor checks, use text comparison
' rather than binary.
Option Compare Text

Namespace WindowsApplication1
Module Module26
    ''' <summary>
    ''' Entry point: dispatches on the odds type chosen in cmbOddsSel; text that matches none of the
    ''' four cases does nothing at all.
    ''' </summary>
    Public Sub StartOdds()
        Select Case frm00Main.cmbOddsSel.Text
            Case "単勝・複勝"
                OddsReadTan()
            Case "馬連"
                OddsReadUmaRen()
            Case "馬単"
                OddsReadUmatan()
            Case "ワイド"
                OddsReadWide()

        End Select
    End Sub

    ''' <summary>
    ''' Loads wide odds into OddsWide as a symmetric matrix and draws one triangle of it in
    ''' gridOdds2, with the first horse across the columns and the second horse down the rows.
    ''' </summary>
    Private Sub OddsReadWide()
        ' When booKanri is False, runtime errors jump to ErrHnd and end in a message box;
        ' otherwise they propagate to the caller.
        If booKanri = False Then On Error GoTo ErrHnd

        ' Runs the win/place reader first; if that reader exits early or handles its own error,
        ' this method still goes on to load its own page.
        OddsReadTan()

        Dim w As Long
        Dim i As Long, j As Long
        Dim strAdd As String

        strAdd = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        ' The date is sent as yyyy%2fMM%2fdd, where %2f is a URL-encoded slash, so year, month and
        ' day are separated by "/".
        strAdd = strAdd & "OddsWide?k_raceDate=" & Format(R_date, "yyyy")
        strAdd = strAdd & "%2f" & Format(R_date, "MM")
        strAdd = strAdd & "%2f" & Format(R_date, "dd")
        ' "##" gives no leading zero, so race 5 is sent as "5" and race 12 as "12".
        strAdd = strAdd & "&k_raceNo=" & Format(R_no, "##")
        strAdd = strAdd & "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        strAdd = strAdd & "&odds_flg=0"


        frm00Main.StatusLabel1.Text = "ワイドオッズの読込中・・・"
        frm00Main.Refresh()
        ' On a failed read the status is reset and nothing in OddsWide or gridOdds2 is touched.
        If FunWebReadHtml(strAdd, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        w = 1
        ' Finds the first row, starting at row 1, whose column 1 holds "1"; all later row offsets
        ' count from w. When w reaches 30 the method gives up without filling any odds.
        Do Until strMotoTxt(w, 1) = "1"
            w = w + 1
            If w >= 30 Then
                MsgBox("ワイドOddsが読込めません")

                Exit Sub
            End If
        Loop
        'オッズの読込み
        i = 1
        Do Until i > 8

            For j = i + 1 To R_tousuu
                ' Horses 1 to 8 each own a column pair starting at column 2, going down from row
                ' w+1. For example, pair 3-5 is read from row w+2, column 6.
                OddsWide(i, j) = strMotoTxt(w + j - i, 2 + (i - 1) * 2)
                ' Mirroring keeps OddsWide(i, j) = OddsWide(j, i), so a lookup works in either
                ' horse order.
                OddsWide(j, i) = OddsWide(i, j)
            Next
            i = i + 1
        Loop

        ' Pairs whose first horse is 9 or higher come from a second block whose column falls as i
        ' rises. With R_tousuu = 12, pair 9-10 is at row w+7, column 14, and pair 10-11 is at row
        ' w+8, column 12.
        If R_tousuu > 9 Then
            For i = 9 To R_tousuu
                For j = i + 1 To R_tousuu
                    OddsWide(i, j) = strMotoTxt(w + R_tousuu - 6 + j - 9, 14 - (i - 9) * 2)
                    OddsWide(j, i) = OddsWide(i, j)
                Next
            Next
        End If


        With frm00Main.gridOdds2
            '列数
            .ColumnCount = R_tousuu + 1
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            '行数
            .RowCount = R_tousuu
            '行見出し
            .RowHeadersVisible = False
            '列見出し
            .ColumnHeadersVisible = False
            '選択色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            '標準フォント
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            '読み取りのみ
            .ReadOnly = True

        End With

        ' Every cell is blanked and reset to white so that values and colours from an earlier race
        ' or bet type never stay behind.
        For i = 0 To (frm00Main.gridOdds2.RowCount - 1)
            For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2.Item(j, i).Style.BackColor = Color.White
                frm00Main.gridOdds2.Item(j, i).Value = ""
            Next j
        Next

        '列見出し
        For i = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2.Item(0, i).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2.Item(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next i
        ' Row r is labelled with horse r+1 because the second horse of a pair is never horse 1;
        ' the same labels are repeated in the last column.
        For i = 2 To R_tousuu
            frm00Main.gridOdds2.Item(0, i - 1).Value = i
        Next i
        '行見出し
        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next j
        For j = 2 To R_tousuu
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j - 1).Value = j
        Next j

        '列タイトル
        For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
            ' Row 0 is styled after the label columns, so its light blue replaces the grey in its
            ' two corner cells.
            frm00Main.gridOdds2.Item(j, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2.Item(j, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next j
        For j = 1 To R_tousuu - 1
            frm00Main.gridOdds2.Item(j, 0).Value = j
        Next j

        ' The cell at column i, row j-1 holds pair i-j only when j > i. For example, pair 1-2
        ' lands at column 1, row 1. The values are shown unformatted, unlike the quinella and
        ' exacta grids.
        For i = 1 To R_tousuu
            For j = 2 To R_tousuu
                If j > i Then
                    frm00Main.gridOdds2.Item(i, j - 1).Value = OddsWide(i, j)
                    frm00Main.gridOdds2.Item(i, j - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

            Next j
        Next

        ' Sizing is done only after all cells are filled, so the widths fit the final text.
        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        On Error GoTo 0
        Exit Sub

ErrHnd:
        On Error GoTo 0
        MsgBox("Error-OddsReadUmaRen")

    End Sub
    ''' <summary>
    ''' Loads exacta odds into OddsUmaTan as an ordered matrix, where (i, j) and (j, i) are separate
    ''' bets, and shows the full matrix minus the diagonal.
    ''' </summary>
    Private Sub OddsReadUmatan()
        ' This reader installs no On Error handler, so a runtime error here propagates out through
        ' StartOdds.
        OddsReadTan()

        Dim w As Long
        Dim i As Long, j As Long
        Dim strAdd As String

        strAdd = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strAdd = strAdd & "OddsUmLenTan?k_raceDate=" & Format(R_date, "yyyy")
        strAdd = strAdd & "%2f" & Format(R_date, "MM")
        strAdd = strAdd & "%2f" & Format(R_date, "dd")
        strAdd = strAdd & "&k_raceNo=" & Format(R_no, "##")
        strAdd = strAdd & "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        strAdd = strAdd & "&odds_flg=0"


        frm00Main.StatusLabel1.Text = "馬単オッズの読込中・・・"
        frm00Main.Refresh()
        If FunWebReadHtml(strAdd, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        w = 1
        ' Uses the same anchor search as the other pair readers: the first row with "1" in column
        ' 1, giving up at 30.
        Do Until strMotoTxt(w, 1) = "1"
            w = w + 1
            If w >= 30 Then
                MsgBox("馬単Oddsが読込めません")

                Exit Sub
            End If
        Loop
        'オッズの読込み
        i = 1
        Do Until i > 8
            For j = 1 To R_tousuu
                ' Horse i (1 to 8) uses column 2+(i-1)*2 and second horse j uses row w+j; pair 3-5
                ' is at row w+5, column 6. Non-numeric cells leave whatever OddsUmaTan already
                ' held for that pair.
                If IsNumeric(strMotoTxt(w + j, 2 + (i - 1) * 2)) Then
                    OddsUmaTan(i, j) = strMotoTxt(w + j, 2 + (i - 1) * 2)

                End If

            Next

            i = i + 1
        Loop

        ' The second block starts R_tousuu+1 rows below w and reuses the columns from 2 upward.
        ' With R_tousuu = 10, pair 9-1 is at row w+12, column 2, and pair 10-1 is at row w+12,
        ' column 4.
        If R_tousuu > 8 Then
            For i = 9 To R_tousuu
                For j = 1 To R_tousuu
                    If IsNumeric(strMotoTxt(w + R_tousuu + 1 + j, 2 + (i - 9) * 2)) Then
                        OddsUmaTan(i, j) = strMotoTxt(w + R_tousuu + 1 + j, 2 + (i - 9) * 2)
                    End If
                Next
            Next
        End If


        With frm00Main.gridOdds2
            '列数
            .ColumnCount = R_tousuu + 2
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            '行数
            .RowCount = R_tousuu + 1
            '行見出し
            .RowHeadersVisible = False
            '列見出し
            .ColumnHeadersVisible = False
            '選択色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            '標準フォント
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            '折り返し
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            '読み取りのみ
            .ReadOnly = True


        End With

        For i = 0 To (frm00Main.gridOdds2.RowCount - 1)
            For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2.Item(j, i).Style.BackColor = Color.White
                frm00Main.gridOdds2.Item(j, i).Value = ""
            Next j
        Next

        '列見出し
        For i = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2.Item(0, i).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2.Item(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        Next i
        For i = 1 To R_tousuu
            frm00Main.gridOdds2.Item(0, i).Value = i

        Next i

        '行見出し
        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next j
        For j = 1 To R_tousuu
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Value = j

        Next j

        '列タイトル
        For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2.Item(j, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2.Item(j, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next j
        For j = 1 To R_tousuu
            frm00Main.gridOdds2.Item(j, 0).Value = j

        Next j

        ' Column i is the first horse and row j is the second; the diagonal i = j is left blank.
        For i = 1 To R_tousuu
            For j = 1 To R_tousuu
                If j <> i Then
                    ' "###.0" always shows one decimal place and no forced leading digit, so 5
                    ' displays as "5.0" and 0.5 as ".5".
                    frm00Main.gridOdds2.Item(i, j).Value = Format(OddsUmaTan(i, j), "###.0")
                    frm00Main.gridOdds2.Item(i, j).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next j
        Next

        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        On Error GoTo 0
        Exit Sub

    End Sub
    ''' <summary>
    ''' Loads quinella odds into OddsUmaRen using the same cell layout, mirroring and grid shape as
    ''' the wide reader, but it checks each cell and formats each value.
    ''' </summary>
    Private Sub OddsReadUmaRen()
        If booKanri = False Then On Error GoTo ErrHnd

        OddsReadTan()

        Dim w As Long
        Dim i As Long, j As Long
        Dim strAdd As String

        strAdd = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strAdd = strAdd & "OddsUmLenFuku?k_raceDate=" & Format(R_date, "yyyy")
        strAdd = strAdd & "%2f" & Format(R_date, "MM")
        strAdd = strAdd & "%2f" & Format(R_date, "dd")
        strAdd = strAdd & "&k_raceNo=" & Format(R_no, "##")
        strAdd = strAdd & "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        strAdd = strAdd & "&odds_flg=0"


        frm00Main.StatusLabel1.Text = "馬連オッズの読込中・・・"
        frm00Main.Refresh()
        If FunWebReadHtml(strAdd, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        w = 1
        Do Until strMotoTxt(w, 1) = "1"
            w = w + 1
            If w >= 30 Then
                MsgBox("馬連Oddsが読込めません")

                Exit Sub
            End If
        Loop
        'オッズの読込み
        i = 1
        Do Until i > 8

            For j = i + 1 To R_tousuu
                ' Only numeric cells are copied and mirrored; any other cell leaves both (i, j)
                ' and (j, i) at their previous values.
                If IsNumeric(strMotoTxt(w + j - i, 2 + (i - 1) * 2)) Then
                    OddsUmaRen(i, j) = strMotoTxt(w + j - i, 2 + (i - 1) * 2)
                    OddsUmaRen(j, i) = OddsUmaRen(i, j)
                End If
            Next
            i = i + 1
        Loop

        If R_tousuu > 9 Then
            For i = 9 To R_tousuu
                For j = i + 1 To R_tousuu
                    ' The same second-block offsets as the wide reader apply; with R_tousuu = 10,
                    ' pair 9-10 comes from row w+5, column 14.
                    If IsNumeric(strMotoTxt(w + R_tousuu - 6 + j - 9, 14 - (i - 9) * 2)) Then
                        OddsUmaRen(i, j) = strMotoTxt(w + R_tousuu - 6 + j - 9, 14 - (i - 9) * 2)
                        OddsUmaRen(j, i) = OddsUmaRen(i, j)
                    End If
                Next
            Next
        End If


        With frm00Main.gridOdds2
            '列数
            .ColumnCount = R_tousuu + 1
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            '行数
            .RowCount = R_tousuu
            '行見出し
            .RowHeadersVisible = False
            '列見出し
            .ColumnHeadersVisible = False
            '選択色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            '標準フォント
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            '折り返し
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            '読み取りのみ
            .ReadOnly = True

        End With

        For i = 0 To (frm00Main.gridOdds2.RowCount - 1)
            For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2.Item(j, i).Style.BackColor = Color.White
                frm00Main.gridOdds2.Item(j, i).Value = ""
            Next j
        Next

        '列見出し
        For i = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2.Item(0, i).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2.Item(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        Next i
        For i = 2 To R_tousuu
            frm00Main.gridOdds2.Item(0, i - 1).Value = i

        Next i

        '行見出し
        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next j
        For j = 2 To R_tousuu
            frm00Main.gridOdds2.Item(frm00Main.gridOdds2.ColumnCount - 1, j - 1).Value = j

        Next j

        '列タイトル
        For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2.Item(j, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2.Item(j, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next j
        For j = 1 To R_tousuu - 1
            frm00Main.gridOdds2.Item(j, 0).Value = j

        Next j

        For i = 1 To R_tousuu
            For j = 2 To R_tousuu
                If j > i Then

                    ' As with the exacta grid, values are formatted to one decimal place, and only
                    ' cells below the diagonal of the pair matrix get a value.
                    frm00Main.gridOdds2.Item(i, j - 1).Value = Format(OddsUmaRen(i, j), "###.0")

                    frm00Main.gridOdds2.Item(i, j - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

            Next j
        Next

        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        On Error GoTo 0
        Exit Sub
ErrHnd:
        On Error GoTo 0
        MsgBox("Error-OddsReadUmaRen")

    End Sub
    ''' <summary>
    ''' Loads win and place odds into OddsTan and OddsHuku and rebuilds gridOdds with bracket, horse
    ''' number, sirusi, name and both odds. Every pair reader calls this method first.
    ''' </summary>
    Private Sub OddsReadTan()
        If booKanri = False Then On Error GoTo ErrHnd
        Dim w As Long
        Dim i As Long
        Dim strAdd As String

        strAdd = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strAdd = strAdd & "OddsTanFuku?k_raceDate=" & Format(R_date, "yyyy")
        strAdd = strAdd & "%2f" & Format(R_date, "MM")
        strAdd = strAdd & "%2f" & Format(R_date, "dd")
        ' Unlike the pair pages, this query carries no odds_flg parameter.
        strAdd = strAdd & "&k_raceNo=" & Format(R_no, "##")
        strAdd = strAdd & "&k_babaCode=" & F_Convert_zyocode(R_zyo)

        frm00Main.StatusLabel1.Text = "単勝オッズの読込中・・・"
        frm00Main.Refresh()
        If FunWebReadHtml(strAdd, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        '見出し行（枠 馬 馬名 馬場）を探す
        w = 1
        ' The anchor is the header row whose column 1 is "枠"; horse i is then read from row w+i.
        Do Until strMotoTxt(w, 1) = "枠"
            w = w + 1
            If w >= 30 Then
                MsgBox("単勝Oddsが読込めません")

                Exit Sub
            End If
        Loop

        'オッズの読込み
        For i = 1 To R_tousuu
            ' The win odds are looked for in column 10, and then in column 11; place odds are read
            ' from the next column. If neither column is numeric, both values for that horse keep
            ' their previous contents.
            If IsNumeric(strMotoTxt(w + i, 10)) Then
                OddsTan(i) = strMotoTxt(w + i, 10)
                OddsHuku(i) = strMotoTxt(w + i, 11)
            ElseIf IsNumeric(strMotoTxt(w + i, 11)) Then
                OddsTan(i) = strMotoTxt(w + i, 11)
                OddsHuku(i) = strMotoTxt(w + i, 12)
            End If

        Next


        With frm00Main.gridOdds
            '列数
            .ColumnCount = 6
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            '行数
            .RowCount = R_tousuu + 1
            '行見出し
            .RowHeadersVisible = False
            '列見出し
            .ColumnHeadersVisible = False
            '選択色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            '標準フォント
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            '折り返し
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            '読み取りのみ
            .ReadOnly = True

        End With

        'タイトル
        For i = 0 To frm00Main.gridOdds.ColumnCount - 1
            ' Only the win and place columns of the grey title row get text.
            frm00Main.gridOdds.Item(i, 0).Style.BackColor = Color.LightGray
        Next i
        frm00Main.gridOdds.Item(4, 0).Value = "単勝"
        frm00Main.gridOdds.Item(4, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm00Main.gridOdds.Item(5, 0).Value = "複勝"
        frm00Main.gridOdds.Item(5, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        '枠

        For i = 1 To R_tousuu
            frm00Main.gridOdds.Item(0, i).Value = U_waku(i, 0)
            frm00Main.gridOdds.Item(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The background colour follows the bracket number in U_waku(i, 0). Bracket 1 keeps
            ' the default white, bracket 2 also gets white text on black, and any value outside 1
            ' to 8 is left unstyled.
            Select Case U_waku(i, 0)
                Case 1
                    '白
                Case 2
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.Black
                    frm00Main.gridOdds.Item(0, i).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridOdds.Item(0, i).Style.BackColor = Color.Pink
            End Select


            frm00Main.gridOdds.Item(1, i).Value = i
            frm00Main.gridOdds.Item(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' Columns 2 and 3 are filled from sirusi and U_name, which are indexed by horse number
            ' like the odds arrays.
            frm00Main.gridOdds.Item(2, i).Value = sirusi(i)
            frm00Main.gridOdds.Item(2, i).Style.Font = New Font("MSゴシック", 7)
            frm00Main.gridOdds.Item(2, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridOdds.Item(2, i).Style.WrapMode = DataGridViewTriState.False

            frm00Main.gridOdds.Item(3, i).Value = U_name(i)
            frm00Main.gridOdds.Item(3, i).Style.Font = New Font("MSゴシック", 7, FontStyle.Bold)
            frm00Main.gridOdds.Item(3, i).Style.Font = New Font("MSゴシック", 7, FontStyle.Underline)
            frm00Main.gridOdds.Item(3, i).Style.ForeColor = Color.Blue

            frm00Main.gridOdds.Item(3, i).Style.WrapMode = DataGridViewTriState.False

            ' Win odds use the same "###.0" format as the pair grids, while place odds are shown
            ' as read.
            frm00Main.gridOdds.Item(4, i).Value = Format(OddsTan(i), "###.0")
            frm00Main.gridOdds.Item(4, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.gridOdds.Item(5, i).Value = OddsHuku(i)
            frm00Main.gridOdds.Item(5, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Next

        frm00Main.gridOdds.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        On Error GoTo 0
        Exit Sub
' Reached only when booKanri was False on entry; it reports the error and returns, so a calling
' pair reader carries on.
ErrHnd:
        On Error GoTo 0
        MsgBox("Error-OddsReadTan")

    End Sub


End Module
End Namespace
