' Fetches the current odds for one race from the keiba.go.jp TodayRaceInfo pages and shows them in
' two grids on frm00Main. StartOdds picks a reader from the text of cmbOddsSel. The wide, quinella
' and exacta readers each run OddsReadTan first, so gridOdds is refreshed with win and place odds
' before the pair table is built in gridOdds2. Every reader builds its query from the shared
' R_date, R_no and R_zyo and loads the page. It then finds an anchor row in the shared strMotoTxt
' table, copies cells into module-level odds arrays indexed by horse number up to R_tousuu, and
' rebuilds the grid from scratch. Where a reader has an error handler, it is armed only when
' booKanri is True.
Namespace NarTipsterGOLD
Module Module26
    ''' <summary>
    ''' Captions are compared exactly. Any other text, including an empty selection, does nothing,
    ''' so renaming a combo item stops its reader from running.
    ''' </summary>
    Sub StartOdds()
        Select Case frm00Main.cmbOddsSel.Text
            Case "単勝・複勝" : OddsReadTan()
            Case "馬連" : OddsReadUmaRen()
            Case "馬単" : OddsReadUmatan()
            Case "ワイド" : OddsReadWide()
        End Select
    End Sub

    ''' <summary>
    ''' Reads wide odds into OddsWide as a symmetric matrix and lays them out in gridOdds2 as a
    ''' triangle. Cells are copied as raw text, with no IsNumeric check and no number format, but
    ''' otherwise with the same arithmetic and layout as the quinella reader.
    ''' </summary>
    Private Sub OddsReadWide()
        Dim I, j, k As Integer
        Dim strURL As String

        ' With booKanri False no handler is armed, so a runtime error here goes to the caller
        ' instead of to ErrorHandle.
        If booKanri = True Then On Error GoTo ErrorHandle

        ' Must run before the page load below, since both this call and the parsing that follows
        ' read the shared strMotoTxt.
        OddsReadTan()

        strURL = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        ' The date is sent as yyyy%2fMM%2fdd, the URL-encoded form of yyyy/MM/dd. "##" writes the
        ' race number with no leading zero, so race 3 gives k_raceNo=3.
        strURL = strURL & "OddsWide?k_raceDate=" & Format(R_date, "yyyy")
        strURL = strURL & "%2f" & Format(R_date, "MM")
        strURL = strURL & "%2f" & Format(R_date, "dd")
        strURL = strURL & "&k_raceNo=" & Format(R_no, "##")
        strURL = strURL & "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        strURL = strURL & "&odds_flg=0"
        frm00Main.StatusLabel1.Text = "ワイドオッズの読込中・・・"
        ' Refresh repaints the form so the status text is visible before the page load call
        ' returns.
        frm00Main.Refresh()

        ' On a False result the status is reset and gridOdds2 keeps whatever it showed before,
        ' while gridOdds has already been redone by OddsReadTan.
        If FunWebReadHtml(strURL, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        For I = 1 To 30
            If strMotoTxt(I, 1) = "1" Then
                Exit For
            End If
        Next

        If I >= 30 Then
            MsgBox("ワイドOddsが読込めません")
            Exit Sub
        End If

        ' Horses 1 to 8 each own column 2 + (j - 1) * 2, and partner k sits k - j rows below the
        ' anchor. For example, pair (3, 5) comes from row I + 2, column 6. Each value is mirrored
        ' to (k, j) so either index order gives the same odds.
        For j = 1 To 8
            For k = j + 1 To R_tousuu
                OddsWide(j, k) = strMotoTxt(I + k - j, 2 + (j - 1) * 2)
                OddsWide(k, j) = OddsWide(j, k)
            Next
        Next

        '第９列目から

        If R_tousuu > 9 Then
            ' Horses 9 and up come from a second block whose rows start R_tousuu - 6 below the
            ' anchor and whose columns run leftward from 14. With 12 runners, pair (9, 10) is row
            ' I + 7, column 14, and pair (10, 11) is row I + 8, column 12. With exactly 9 runners
            ' the block is skipped, and nothing is lost because horse 9 then has no higher
            ' partner.
            For j = 9 To R_tousuu
                For k = j + 1 To R_tousuu
                    OddsWide(j, k) = strMotoTxt(I + R_tousuu - 6 + k - 9, 14 - (j - 9) * 2)
                    OddsWide(k, j) = OddsWide(j, k)
                Next
            Next
        End If

        With frm00Main.gridOdds2
            ' Column 0 and the last column label the second horse, and row 0 labels the first.
            ' Pair (j, k) with j < k lands at column j, row k - 1. With 10 runners the grid is 11
            ' by 10 and pair (3, 7) sits at column 3, row 6.
            .ColumnCount = R_tousuu + 1
            .RowCount = R_tousuu

            ' In DataGridView style inheritance a column's DefaultCellStyle outranks the grid-wide
            ' one, so the True set here, not the False set below, governs wrapping unless a cell
            ' sets its own.
            For I = 0 To .ColumnCount - 1
                .Columns(I).DefaultCellStyle.WrapMode = DataGridViewTriState.True '折り返して表示する設定
            Next

            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ReadOnly = True

        End With

        ' Every cell is cleared first because the grid is shared by all bet types and races.
        ' Without this, cells outside the new triangle would keep old values and colours.
        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            For k = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2(k, j).Style.BackColor = Color.White
                frm00Main.gridOdds2(k, j).Value = ""
            Next
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(0, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(0, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        For j = 2 To R_tousuu
            frm00Main.gridOdds2(0, j - 1).Value = j
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For j = 2 To R_tousuu
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j - 1).Value = j
        Next
        ' Row 0 is coloured after the label columns, so its two end cells end up light blue rather
        ' than grey.
        For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2(j, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2(j, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        ' Top labels stop at R_tousuu - 1 because the last horse is never the lower-numbered horse
        ' of a pair.
        For j = 1 To R_tousuu - 1
            frm00Main.gridOdds2(j, 0).Value = j
        Next

        ' Only k > j is written, leaving the diagonal and the lower-left half blank. The last
        ' column could only be reached with j = R_tousuu, which has no larger k, so it stays a
        ' pure label column.
        For j = 1 To R_tousuu
            For k = 2 To R_tousuu
                If k > j Then
                    frm00Main.gridOdds2(j, k - 1).Value = OddsWide(j, k)
                    frm00Main.gridOdds2(j, k - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        Next

        ' Resizing runs after all values are set so the widths fit the final text.
        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()


        ' Disarms the handler and leaves before ErrorHandle, so the message below appears only
        ' after a runtime error.
        If booKanri = True Then On Error GoTo 0

        Exit Sub

ErrorHandle:
        If booKanri = True Then On Error GoTo 0
        MsgBox("Error-OddsReadUmaRen")

    End Sub

    ''' <summary>
    ''' Reads exacta odds, where order matters, into OddsUmaTan as a full square and shows every
    ''' ordered pair except the diagonal in gridOdds2. No On Error handler is armed in this reader,
    ''' so runtime errors reach the caller whatever booKanri holds.
    ''' </summary>
    Private Sub OddsReadUmatan()
        Dim I, j, k As Integer
        Dim strURL As String

        OddsReadTan()

        strURL = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strURL = strURL & "OddsUmLenTan?k_raceDate=" & Format(R_date, "yyyy")
        strURL = strURL & "%2f" & Format(R_date, "MM")
        strURL = strURL & "%2f" & Format(R_date, "dd")
        strURL = strURL & "&k_raceNo=" & Format(R_no, "##")
        strURL = strURL & "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        strURL = strURL & "&odds_flg=0"
        frm00Main.StatusLabel1.Text = "馬単オッズの読込中・・・"
        frm00Main.Refresh()

        If FunWebReadHtml(strURL, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        For I = 1 To 30
            If strMotoTxt(I, 1) = "1" Then
                Exit For
            End If
        Next

        If I >= 30 Then
            MsgBox("馬単Oddsが読込めません")
            Exit Sub
        End If

        ' Horse j's column is 2 + (j - 1) * 2, and the second horse k is k rows below the anchor,
        ' so pair (2, 5) comes from row I + 5, column 4. Cells failing IsNumeric are skipped and
        ' leave the earlier contents of OddsUmaTan(j, k) in place.
        For j = 1 To 8
            For k = 1 To R_tousuu
                If IsNumeric(strMotoTxt(I + k, 2 + (j - 1) * 2)) = True Then
                    OddsUmaTan(j, k) = strMotoTxt(I + k, 2 + (j - 1) * 2)
                End If
            Next
        Next

        '第９列目から

        If R_tousuu > 8 Then
            ' Horses 9 and up come from a block starting R_tousuu + 1 rows further down, reusing
            ' columns from 2. With 12 runners, pair (10, 3) is read from row I + 16, column 4.
            ' Unlike the wide and quinella readers, this block also runs at exactly 9 runners,
            ' since horse 9 still pairs with horses 1 to 8.
            For j = 9 To R_tousuu
                For k = 1 To R_tousuu
                    If IsNumeric(strMotoTxt(I + R_tousuu + 1 + k, 2 + (j - 9) * 2)) = True Then
                        OddsUmaTan(j, k) = strMotoTxt(I + R_tousuu + 1 + k, 2 + (j - 9) * 2)
                    End If
                Next
            Next
        End If

        With frm00Main.gridOdds2
            ' One extra row and two extra columns hold labels. Column 0 and the last column name
            ' the second horse, row 0 names the first, and OddsUmaTan(j, k) shows at column j, row
            ' k.
            .ColumnCount = R_tousuu + 2
            .RowCount = R_tousuu + 1

            For I = 0 To .ColumnCount - 1
                .Columns(I).DefaultCellStyle.WrapMode = DataGridViewTriState.True '折り返して表示する設定
            Next

            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ReadOnly = True

        End With


        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            For k = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2(k, j).Style.BackColor = Color.White
                frm00Main.gridOdds2(k, j).Value = ""
            Next
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(0, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(0, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        For j = 1 To R_tousuu
            frm00Main.gridOdds2(0, j).Value = j
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For j = 1 To R_tousuu
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Value = j
        Next
        For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2(j, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2(j, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For j = 1 To R_tousuu
            frm00Main.gridOdds2(j, 0).Value = j
        Next

        For j = 1 To R_tousuu
            For k = 1 To R_tousuu
                ' The diagonal stays blank because a horse cannot be paired with itself.
                If j <> k Then
                    frm00Main.gridOdds2(j, k).Value = Format(OddsUmaTan(j, k), "###.0")
                    frm00Main.gridOdds2(j, k).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        Next

        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        If booKanri = True Then On Error GoTo 0

    End Sub


    ''' <summary>
    ''' Reads quinella odds with the same anchor, row and column arithmetic and grid layout as the
    ''' wide reader. It copies only cells that pass IsNumeric and shows them with the "###.0"
    ''' pattern. Values are mirrored, so OddsUmaRen(j, k) equals OddsUmaRen(k, j) for every pair
    ''' that was read.
    ''' </summary>
    Private Sub OddsReadUmaRen()
        Dim I, j, k As Integer
        Dim strURL As String

        If booKanri = True Then On Error GoTo ErrorHandle

        OddsReadTan()

        strURL = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strURL = strURL & "OddsUmLenFuku?k_raceDate=" & Format(R_date, "yyyy")
        strURL = strURL & "%2f" & Format(R_date, "MM")
        strURL = strURL & "%2f" & Format(R_date, "dd")
        strURL = strURL & "&k_raceNo=" & Format(R_no, "##")
        strURL = strURL & "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        strURL = strURL & "&odds_flg=0"
        frm00Main.StatusLabel1.Text = "馬連オッズの読込中・・・"
        frm00Main.Refresh()

        If FunWebReadHtml(strURL, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        For I = 1 To 30
            If strMotoTxt(I, 1) = "1" Then
                Exit For
            End If
        Next

        If I >= 30 Then
            MsgBox("馬連Oddsが読込めません")
            Exit Sub
        End If

        For j = 1 To 8
            For k = j + 1 To R_tousuu
                ' A skipped cell leaves the earlier entries for both orders of that pair
                ' untouched.
                If IsNumeric(strMotoTxt(I + k - j, 2 + (j - 1) * 2)) = True Then
                    OddsUmaRen(j, k) = strMotoTxt(I + k - j, 2 + (j - 1) * 2)
                    OddsUmaRen(k, j) = OddsUmaRen(j, k)
                End If
            Next
        Next

        '第９列目から

        If R_tousuu > 9 Then
            ' Same second-block arithmetic as the wide reader: with 11 runners, pair (9, 11) is
            ' row I + 7, column 14.
            For j = 9 To R_tousuu
                For k = j + 1 To R_tousuu
                    If IsNumeric(strMotoTxt(I + R_tousuu - 6 + k - 9, 14 - (j - 9) * 2)) = True Then
                        OddsUmaRen(j, k) = strMotoTxt(I + R_tousuu - 6 + k - 9, 14 - (j - 9) * 2)
                        OddsUmaRen(k, j) = OddsUmaRen(j, k)
                    End If
                Next
            Next
        End If

        With frm00Main.gridOdds2
            .ColumnCount = R_tousuu + 1
            .RowCount = R_tousuu

            For I = 0 To .ColumnCount - 1
                .Columns(I).DefaultCellStyle.WrapMode = DataGridViewTriState.True '折り返して表示する設定
            Next

            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ReadOnly = True

        End With

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            For k = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2(k, j).Style.BackColor = Color.White
                frm00Main.gridOdds2(k, j).Value = ""
            Next
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(0, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(0, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        For j = 2 To R_tousuu
            frm00Main.gridOdds2(0, j - 1).Value = j
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For j = 2 To R_tousuu
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j - 1).Value = j
        Next
        For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2(j, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2(j, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For j = 1 To R_tousuu - 1
            frm00Main.gridOdds2(j, 0).Value = j
        Next

        ' Column j, row k - 1 receives pair (j, k) for k > j, matching the labels placed above.
        For j = 1 To R_tousuu
            For k = 2 To R_tousuu
                If k > j Then
                    frm00Main.gridOdds2(j, k - 1).Value = Format(OddsUmaRen(j, k), "###.0")
                    frm00Main.gridOdds2(j, k - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        Next

        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        If booKanri = True Then On Error GoTo 0

        Exit Sub

' Reached only through On Error, which is armed only when booKanri is True.
ErrorHandle:
        If booKanri = True Then On Error GoTo 0
        MsgBox("Error-OddsReadUmaRen")

    End Sub

    ''' <summary>
    ''' Loads the win/place page over HTTPS through GetHttpSSL and subHtmlChange rather than
    ''' FunWebReadHtml. It reads one row per horse and rebuilds gridOdds with frame, number, mark,
    ''' name, win and place columns. Being a Sub, it reports failure only by message box, so the
    ''' pair readers that call it carry on regardless.
    ''' </summary>
    Private Sub OddsReadTan()
        Dim I, j As Integer
        Dim strURL As String

        If booKanri = True Then On Error GoTo ErrorHandle
        Dim url As String
        url = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        url = url & "OddsTanFuku?k_raceDate=" & Format(R_date, "yyyy")
        url = url & "%2f" & Format(R_date, "MM")
        url = url & "%2f" & Format(R_date, "dd")
        url = url & "&k_raceNo=" & Format(R_no, "##")
        url = url & "&k_babaCode=" & F_Convert_zyocode(R_zyo)

        frm00Main.StatusLabel1.Text = "単勝オッズの読込中・・・"
        frm00Main.Refresh()

        ' strMotoTxt is scanned right after these two calls, so both must finish before the anchor
        ' search below.
        GetHttpSSL(url)

        subHtmlChange()


        ' The anchor is the header row whose first cell is "枠", and horse j's data sits j rows
        ' below it.
        For I = 1 To 30
            If strMotoTxt(I, 1) = "枠" Then
                Exit For
            End If
        Next

        If I >= 30 Then
            MsgBox("単勝Oddsが読込めません")
            Exit Sub
        End If


        For j = 1 To R_tousuu
            ' Win odds are normally in column 10 with place in 11. When column 10 is not numeric
            ' the row is taken as shifted one column right and columns 11 and 12 are used. If
            ' neither is numeric, OddsTan(j) and OddsHuku(j) keep their earlier values.
            If IsNumeric(strMotoTxt(I + j, 10)) = True Then
                OddsTan(j) = strMotoTxt(I + j, 10)
                OddsHuku(j) = strMotoTxt(I + j, 11)
            Else
                If IsNumeric(strMotoTxt(I + j, 11)) = True Then
                    OddsTan(j) = strMotoTxt(I + j, 11)
                    OddsHuku(j) = strMotoTxt(I + j, 12)
                End If
            End If
        Next

        With frm00Main.gridOdds
            ' Six columns for frame, horse number, mark, name, win and place, with row 0 as the
            ' header.
            .ColumnCount = 6
            .RowCount = R_tousuu + 1

            For I = 0 To .ColumnCount - 1
                .Columns(I).DefaultCellStyle.WrapMode = DataGridViewTriState.True '折り返して表示する設定
            Next

            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ReadOnly = True

        End With

        For j = 0 To frm00Main.gridOdds.ColumnCount - 1
            frm00Main.gridOdds(j, 0).Style.BackColor = Color.LightGray
        Next

        frm00Main.gridOdds(4, 0).Value = "単勝"
        frm00Main.gridOdds(4, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm00Main.gridOdds(5, 0).Value = "複勝"
        frm00Main.gridOdds(5, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For j = 1 To R_tousuu
            frm00Main.gridOdds(0, j).Value = U_waku(j, 0)
            frm00Main.gridOdds(0, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Colours are reset before the frame switch so a row coloured for a previous race does
            ' not keep it. Frame 1 and any value outside 1 to 8 keep the reset default.
            frm00Main.gridOdds(0, j).Style.BackColor = Color.Empty
            frm00Main.gridOdds(0, j).Style.ForeColor = Color.Empty
            Select Case U_waku(j, 0)
                Case 1

                Case 2
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.Black
                    frm00Main.gridOdds(0, j).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridOdds(0, j).Style.BackColor = Color.Pink
            End Select
            frm00Main.gridOdds(1, j).Value = j
            frm00Main.gridOdds(1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridOdds(2, j).Value = sirusi(j)
            frm00Main.gridOdds(2, j).Style.Font = New System.Drawing.Font("MSゴシック", 7)
            frm00Main.gridOdds(2, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' This cell-level False overrides the per-column True, so the mark and the name stay
            ' on one line.
            frm00Main.gridOdds(2, j).Style.WrapMode = DataGridViewTriState.False
            frm00Main.gridOdds(3, j).Value = U_name(j)
            frm00Main.gridOdds(3, j).Style.Font = New System.Drawing.Font("MSゴシック", 7, FontStyle.Bold Or FontStyle.Underline)
            frm00Main.gridOdds(3, j).Style.ForeColor = Color.Blue
            frm00Main.gridOdds(3, j).Style.WrapMode = DataGridViewTriState.False
            frm00Main.gridOdds(4, j).Value = Format(OddsTan(j), "###.0")
            frm00Main.gridOdds(4, j).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Place odds are shown as stored, without the "###.0" pattern applied to win odds.
            frm00Main.gridOdds(5, j).Value = OddsHuku(j)
            frm00Main.gridOdds(5, j).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

        frm00Main.gridOdds.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()

        If booKanri = True Then On Error GoTo 0

        Exit Sub

' Reached only after a runtime error with booKanri True, and gridOdds may be partly rebuilt at
' that point.
ErrorHandle:
        If booKanri = True Then On Error GoTo 0
        MsgBox("Error-OddsReadTan")
    End Sub

End Module
End Namespace
