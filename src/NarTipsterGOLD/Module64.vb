' Downloads the win, quinella, exacta and trifecta odds pages for the race given by the shared
' R_date, R_no and R_zyo, and parses their HTML tables into the shared arrays OddsTan, OddsUmaRen,
' OddsUmaTan and Odds3renTan. It then derives an estimated figure per entry in OddsTanSuitei from
' the three combination arrays and draws the chosen results into frm00Main's gridOdds and
' gridOdds2. StartOddsNew drives the order: the readers run first, then subOddsTanSuitei, which
' only reads their arrays, then the writers. Each reader calls GetHttpSSL and then scans the
' shared strHtml with InStr and Mid, so the pages are parsed one after another.
Namespace NarTipsterGOLD
Module Module64
    ''' <summary>
    ''' Runs the whole refresh synchronously. Each reader is preceded by a status message and a
    ''' Refresh, so the label repaints before the blocking download starts.
    ''' </summary>
    Public Sub StartOddsNew()

        frm00Main.StatusLabel1.Text = "単勝オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsReadTan()

        frm00Main.StatusLabel1.Text = "馬連オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsReadUmahuku()

        frm00Main.StatusLabel1.Text = "馬単オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsReadUmaTan()

        frm00Main.StatusLabel1.Text = "3連単オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsRead3Tan()

        frm00Main.StatusLabel1.Text = "推定単勝オッズ読込中・・・"
        frm00Main.Refresh()
        ' Must stay after subOddsReadUmahuku, subOddsReadUmaTan and subOddsRead3Tan. If it ran
        ' earlier, it would average stale or zeroed arrays.
        subOddsTanSuitei()

        ' The combo box text picks which grids are drawn. Both pWriteOddsUmaRen and
        ' pWriteOddsUmaTan reshape the same gridOdds2, so only one of them runs per selection.
        ' "ワイド" and any unlisted text draw nothing, although every page has still been read.
        Select Case frm00Main.cmbOddsSel.Text
            Case "単勝"
                pWriteOddsTan()

            Case "単勝＋馬連"
                pWriteOddsTan()
                pWriteOddsUmaRen()
            Case "単勝＋馬単"
                pWriteOddsTan()
                pWriteOddsUmaTan()
            Case "ワイド"

        End Select
        ' Each writer sets its own completion text, and this final assignment replaces it.
        frm00Main.StatusLabel1.Text = "オッズ読込完了！"
    End Sub
    ''' <summary>
    ''' For each entry i, turns its quinella, exacta and trifecta odds into three figures and stores
    ''' their plain average in OddsTanSuitei(i). Each figure sums a constant divided by every
    ''' positive odds value with i as the first index, then rescales that sum. Example: quinella
    ''' odds 10.0 and 20.0 give kakuritu 0.0775 + 0.03875 = 0.11625, so kaku_umahuku = 0.8 /
    ''' 0.058125 * 2.2 / 3.2 ≈ 9.46.
    ''' </summary>
    Public Sub subOddsTanSuitei()

        Dim kakuritu As Single
        Dim tansyou As Single
        ' These arrays are fresh locals on every call, so they start at zero. A bet type whose
        ' odds are all missing contributes 0 and still counts in the division by three.
        Dim kaku_umahuku(18) As Single
        Dim kaku_umatan(18) As Single
        Dim kaku_3ren(18) As Single
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer

        For i = 1 To R_tousuu
            tansyou = 0
            kakuritu = 0
            ' k runs from 1 to 16, the upper bound that subOddsReadUmahuku and subOddsReadUmaTan
            ' give their arrays. Zero cells, whether unread, non-numeric or on the diagonal, are
            ' skipped by the > 0 test.
            For k = 1 To 16
                If OddsUmaRen(i, k) > 0 Then
                    kakuritu = kakuritu + (0.775 / OddsUmaRen(i, k))
                    If OddsUmaRen(i, k) < 100 Then
                        tansyou = tansyou + (100 - OddsUmaRen(i, k))
                    Else
                        tansyou = tansyou + 1
                    End If
                End If
            Next
            ' The guard keeps the figure at 0 for an entry with no positive quinella odds, instead
            ' of dividing by zero.
            If kakuritu > 0 Then
                kaku_umahuku(i) = 0.8 / (kakuritu / 2) * 2.2 / 3.2
            End If


            tansyou = 0
            kakuritu = 0
            For k = 1 To 16
                If OddsUmaTan(i, k) > 0 Then
                    kakuritu = kakuritu + (0.75 / OddsUmaTan(i, k))
                    If OddsUmaTan(i, k) < 100 Then
                        tansyou = tansyou + (100 - OddsUmaTan(i, k))
                    Else
                        tansyou = tansyou + 1
                    End If
                End If
            Next
            If kakuritu > 0 Then
                ' Example: exacta odds 5.0 and 15.0 give kakuritu 0.15 + 0.05 = 0.2, so
                ' kaku_umatan = 0.8 / 0.2 * 3 / 3.3 ≈ 3.64.
                kaku_umatan(i) = 0.8 / kakuritu * 3 / 3.3

            End If
            '--------------------------------------------------------
            tansyou = 0
            kakuritu = 0
            ' Sums over every second and third position for first index i, so up to 16 × 16 cells
            ' per entry.
            For k = 1 To 16
                For j = 1 To 16
                    If Odds3renTan(i, k, j) > 0 Then
                        kakuritu = kakuritu + (0.725 / Odds3renTan(i, k, j))
                        If Odds3renTan(i, k, j) < 200 Then
                            tansyou = tansyou + (200 - Odds3renTan(i, k, j))
                        Else
                            tansyou = tansyou + 1
                        End If
                    End If

                Next
            Next
            If kakuritu > 0 Then
                kaku_3ren(i) = 0.8 / kakuritu * 3 / 3.3

            End If

            ' Example: figures 9.46, 3.64 and 0 average to about 4.37.
            OddsTanSuitei(i) = (kaku_3ren(i) + kaku_umahuku(i) + kaku_umatan(i)) / 3
        Next
    End Sub

    ''' <summary>
    ''' Reads the trifecta page into Odds3renTan(first, second, third). Rows arrive in blocks of 25,
    ''' each introduced by a cell whose text starts "&gt;1～", "&gt;26～", "&gt;51～" and so on. Up to
    ''' 201 blocks are scanned, and the method ends at the first missing block header or missing
    ''' "&lt;td".
    ''' </summary>
    Public Sub subOddsRead3Tan()
        Dim form As String
        Dim i As Integer
        Dim k As Integer
        Dim start As Integer
        Dim second As Integer
        Dim strValue As String

        form = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/Odds3LenTan"

        form += "?k_raceDate="
        form += Format(R_date, "yyyy")
        form += "%2f" & Format(R_date, "MM")
        form += "%2f" & Format(R_date, "dd")
        ' The "##" format writes the race number without a leading zero, so 5 becomes "5". The
        ' date's slashes are sent as "%2f".
        form += "&k_raceNo=" & Format(R_no, "##")
        form += "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        form += "&odds_flg" & "=0"

        Dim w1 As Integer, w2 As Integer, w3 As Integer
        ' After these loops, Odds3renTan has bounds 0 to 18 in every dimension and holds only
        ' zeros. ReDim without Preserve discards earlier values, so unread combinations read as 0
        ' downstream.
        For w1 = 0 To 18
            For w2 = 0 To 18
                For w3 = 0 To 18
                    ReDim Odds3renTan(w1, w2, w3)
                Next
            Next
        Next

        GetHttpSSL(form)
        strHtml = strHtml
        ' Removing tabs and line breaks keeps the text that Mid extracts from a cell free of
        ' layout whitespace before IsNumeric and CInt see it.
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")

        start = 0
        second = 0
        i = 0
        For n = 0 To 200
            Dim temp2 As String

            temp2 = ">" & CStr(n * 25 + 1) & "～"

            ' Each block restarts its search from the top of the page at its own header, so it
            ' does not depend on where the previous block stopped.
            second = InStr(1, strHtml, temp2)
            If second = 0 Then
                Exit Sub
            End If

            ' Each pass consumes one row: the combination cell, then the odds cell, then a skip
            ' past the row's closing "</tr".
            For k = n * 25 + 1 To n * 25 + 25
                'ブランクの条件

                second = InStr(second, strHtml, "<td")
                If second = 0 Then
                    Exit Sub
                End If
                second = InStr(second, strHtml, ">")
                start = InStr(second, strHtml, "</td")
                strValue = Mid(strHtml, second + 1, start - second - 1)

                Dim a As Integer, b As Integer

                a = 0
                b = 0

                ' Splits a combination such as "3-10-7": a = 2 and b = 5, so pan = 3, zyo = Mid(s,
                ' 3, 2) = "10" and gou = Mid(s, 6, 2) = "7". The third part is read as at most two
                ' characters.
                a = InStr(1, strValue, "-")
                b = InStr(a + 1, strValue, "-")
                Dim pan As Integer, zyo As Integer, gou As Integer
                pan = CInt(Mid(strValue, 1, a - 1))
                zyo = CInt(Mid(strValue, a + 1, b - a - 1))
                gou = CInt(Mid(strValue, b + 1, 2))
                second = InStr(second, strHtml, "<td")

                second = InStr(second, strHtml, ">")
                start = InStr(second, strHtml, "</td")
                strValue = Mid(strHtml, second + 1, start - second - 1)

                ' Non-numeric odds cells are skipped, leaving that combination at 0, which
                ' subOddsTanSuitei then ignores.
                If IsNumeric(strValue) Then
                    Odds3renTan(pan, zyo, gou) = strValue
                End If
                second = InStr(second + 2, strHtml, "</tr")
            Next

        Next
    End Sub

    ''' <summary>
    ''' Reads the exacta page into OddsUmaTan(first, second) using the same 25-row block layout as
    ''' subOddsRead3Tan, but scans at most 21 blocks. A missing "&lt;td" ends only the current
    ''' block; the next block's missing header then ends the method.
    ''' </summary>
    Public Sub subOddsReadUmaTan()
        Dim form As String
        Dim i As Integer
        Dim k As Integer
        Dim start As Integer
        Dim second As Integer
        Dim strValue As String

        form = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/OddsUmLenTan"

        form += "?k_raceDate="
        form += Format(R_date, "yyyy")
        form += "%2f" & Format(R_date, "MM")
        form += "%2f" & Format(R_date, "dd")
        form += "&k_raceNo=" & Format(R_no, "##")
        form += "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        form += "&odds_flg" & "=0"

        Dim w1 As Integer, w2 As Integer
        ' After these loops the array has bounds 0 to 16 in both dimensions. The following loop
        ' then sets every cell to 0.
        For w1 = 0 To 16
            For w2 = 0 To 16
                ReDim OddsUmaTan(w1, w2)
            Next
        Next

        For d1 = 0 To 16
            For d2 = 0 To 16
                OddsUmaTan(d1, d2) = 0
            Next
        Next

        GetHttpSSL(form)
        strHtml = strHtml
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")

        start = 0
        second = 0
        i = 0
        For n = 0 To 20
            Dim temp2 As String

            temp2 = ">" & CStr(n * 25 + 1) & "～"

            second = InStr(1, strHtml, temp2)
            If second = 0 Then
                Exit Sub
            End If

            For k = n * 25 + 1 To n * 25 + 25
                'ブランクの条件

                second = InStr(second, strHtml, "<td")
                If second = 0 Then
                    Exit For
                End If
                second = InStr(second, strHtml, ">")
                start = InStr(second, strHtml, "</td")
                strValue = Mid(strHtml, second + 1, start - second - 1)

                Dim a As Integer

                a = 0

                ' Example: "12-5" gives a = 3, pan = 12 and zyo = Mid(s, 4, 2) = "5". The ordered
                ' pair is stored once, so OddsUmaTan(12, 5) and OddsUmaTan(5, 12) stay distinct.
                a = InStr(1, strValue, "-")
                Dim pan As Integer, zyo As Integer
                pan = CInt(Mid(strValue, 1, a - 1))
                zyo = CInt(Mid(strValue, a + 1, 2))

                second = InStr(second, strHtml, "<td")

                second = InStr(second, strHtml, ">")
                start = InStr(second, strHtml, "</td")
                strValue = Mid(strHtml, second + 1, start - second - 1)

                If IsNumeric(strValue) Then
                    OddsUmaTan(pan, zyo) = strValue
                End If
                second = InStr(second + 2, strHtml, "</tr")
            Next

        Next
    End Sub
    ''' <summary>
    ''' Lays out gridOdds2 as an exacta matrix. Column i is the first index and row j the second, so
    ''' cell (i, j) shows OddsUmaTan(i, j). Entry numbers label row 0 and both the first and last
    ''' columns, and the diagonal stays blank.
    ''' </summary>
    Private Sub pWriteOddsUmaTan()

        With frm00Main.gridOdds2
            ' R_tousuu + 2 columns leave room for labels on both sides, and R_tousuu + 1 rows add
            ' the header row.
            .ColumnCount = R_tousuu + 2
            .RowCount = R_tousuu + 1
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            Next i
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]

            .ReadOnly = True
        End With

        ' Every cell is reset first because pWriteOddsUmaRen reuses this grid with a different
        ' shape. Without the reset, stale values or colours would remain.
        For i = 0 To frm00Main.gridOdds2.RowCount - 1
            For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2(j, i).Style.BackColor = Color.White
                frm00Main.gridOdds2(j, i).Value = ""
            Next
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(0, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(0, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For i = 1 To R_tousuu
            frm00Main.gridOdds2(0, i).Value = i
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For i = 1 To R_tousuu
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, i).Value = i
        Next

        For i = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2(i, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2(i, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For i = 1 To R_tousuu
            frm00Main.gridOdds2(i, 0).Value = i

        Next
        For i = 1 To R_tousuu
            For j = 1 To R_tousuu
                If Not j = i Then
                    ' "###.0" prints one decimal and drops a leading zero, so 12.34 shows as
                    ' "12.3" and an unread 0 shows as ".0".
                    frm00Main.gridOdds2(i, j).Value = Format(OddsUmaTan(i, j), "###.0")
                    frm00Main.gridOdds2(i, j).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        Next

        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"

        frm00Main.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the quinella page into OddsUmaRen using the same 25-row blocks as subOddsReadUmaTan.
    ''' The page must contain "組合せ"; otherwise the array stays all zero.
    ''' </summary>
    Public Sub subOddsReadUmahuku()
        Dim form As String
        Dim i As Integer
        Dim k As Integer
        Dim start As Integer
        Dim second As Integer
        Dim strValue As String

        form = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"

        form += "OddsUmLenFuku?k_raceDate="
        form += Format(R_date, "yyyy")
        form += "%2f" & Format(R_date, "MM")
        form += "%2f" & Format(R_date, "dd")
        form += "&k_raceNo=" & Format(R_no, "##")
        form += "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        form += "&odds_flg" & "=0"

        Dim w1 As Integer, w2 As Integer
        For w1 = 0 To 16
            For w2 = 0 To 16
                ReDim OddsUmaRen(w1, w2)
            Next
        Next

        For d1 = 0 To 16
            For d2 = 0 To 16
                OddsUmaRen(d1, d2) = 0
            Next
        Next

        GetHttpSSL(form)
        strHtml = strHtml
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")

        start = 0
        second = 0
        i = 0


        ' This is only a presence check: the block search below restarts from position 1, so this
        ' position is not reused.
        second = InStr(1, strHtml, "組合せ")
        If second = 0 Then
            Exit Sub
        End If

        For n = 0 To 20
            Dim temp2 As String

            temp2 = ">" & CStr(n * 25 + 1) & "～"

            second = InStr(1, strHtml, temp2)
            If second = 0 Then
                Exit Sub
            End If

            For k = n * 25 + 1 To n * 25 + 25
                'ブランクの条件

                second = InStr(second, strHtml, "<td")
                If second = 0 Then
                    Exit For
                End If
                second = InStr(second, strHtml, ">")
                start = InStr(second, strHtml, "</td")
                strValue = Mid(strHtml, second + 1, start - second - 1)

                Dim a As Integer

                a = 0


                a = InStr(1, strValue, "-")
                Dim pan As Integer, zyo As Integer
                pan = CInt(Mid(strValue, 1, a - 1))
                zyo = CInt(Mid(strValue, a + 1, 2))

                second = InStr(second, strHtml, "<td")

                second = InStr(second, strHtml, ">")
                start = InStr(second, strHtml, "</td")
                strValue = Mid(strHtml, second + 1, start - second - 1)

                If IsNumeric(strValue) Then
                    ' Both orders are written because each pair appears once on the page, while
                    ' subOddsTanSuitei scans OddsUmaRen(i, k) with i first.
                    OddsUmaRen(pan, zyo) = strValue
                    OddsUmaRen(zyo, pan) = strValue
                End If
                second = InStr(second + 2, strHtml, "</tr")
            Next

        Next
    End Sub
    ''' <summary>
    ''' Draws quinella odds in gridOdds2 as a triangle. Column i is the smaller index and row j - 1
    ''' holds partner j, so only cells with j &gt; i are filled. With R_tousuu = 4, rows 1 to 3 are
    ''' labelled 2, 3 and 4, columns 1 to 3 are labelled 1, 2 and 3, and cell (1, 1) shows
    ''' OddsUmaRen(1, 2).
    ''' </summary>
    Private Sub pWriteOddsUmaRen()

        With frm00Main.gridOdds2
            ' The grid has one column and one row fewer than the exacta layout, because partner 1
            ' never appears as a row and entry R_tousuu never appears as a column.
            .ColumnCount = R_tousuu + 1
            .RowCount = R_tousuu
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            Next i
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]

            .ReadOnly = True
        End With

        For i = 0 To frm00Main.gridOdds2.RowCount - 1
            For j = 0 To frm00Main.gridOdds2.ColumnCount - 1
                frm00Main.gridOdds2(j, i).Style.BackColor = Color.White
                frm00Main.gridOdds2(j, i).Value = ""
            Next
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(0, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(0, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For i = 2 To R_tousuu
            frm00Main.gridOdds2(0, i - 1).Value = i
        Next

        For j = 0 To frm00Main.gridOdds2.RowCount - 1
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.BackColor = Color.LightGray
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For i = 2 To R_tousuu
            frm00Main.gridOdds2(frm00Main.gridOdds2.ColumnCount - 1, i - 1).Value = i
        Next

        For i = 0 To frm00Main.gridOdds2.ColumnCount - 1
            frm00Main.gridOdds2(i, 0).Style.BackColor = Color.LightBlue
            frm00Main.gridOdds2(i, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        For i = 1 To R_tousuu - 1
            frm00Main.gridOdds2(i, 0).Value = i
        Next
        For i = 1 To R_tousuu
            For j = 2 To R_tousuu
                If j > i Then
                    frm00Main.gridOdds2(i, j - 1).Value = Format(OddsUmaRen(i, j), "###.0")
                    frm00Main.gridOdds2(i, j - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        Next

        frm00Main.gridOdds2.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds2.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"

        frm00Main.Refresh()
    End Sub


    ''' <summary>
    ''' Reads win odds into OddsTan. It locates the table from the "&lt;th&gt;枠" header, bounds the
    ''' scan at the next "&lt;/table", and reads at most 16 rows. In each row, the second cell gives
    ''' the index b and the fifth cell gives the odds.
    ''' </summary>
    Sub subOddsReadTan()
        Dim form As String
        Dim i As Integer
        Dim start As Integer
        Dim second As Integer
        Dim strValue As String


        ' Both arrays are recreated with bounds 0 to 18 and zeroed on every call.
        ReDim OddsTan(18)
        ReDim OddsHuku(18)


        form = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        form += "OddsTanFuku?k_raceDate="
        form += Format(R_date, "yyyy")
        form += "%2f" & Format(R_date, "MM")
        form += "%2f" & Format(R_date, "dd")
        form += "&k_raceNo=" & Format(R_no, "##")
        form += "&k_babaCode=" & F_Convert_zyocode(R_zyo)
        form += "&odds_flg" & "=4"

        GetHttpSSL(form)
        strHtml = strHtml
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")


        start = 0
        second = 0
        i = 0

        second = InStr(1, strHtml, "<th>枠")
        If second = 0 Then
            Exit Sub
        End If

        second = InStr(second + 1, strHtml, "<tr>")

        Dim w As Integer
        ' w marks the table's end, so rows of later tables on the page are not read as entries.
        w = InStr(second + 1, strHtml, "</table")


        For i = 1 To 16
            'ブランクの条件

            start = InStr(second, strHtml, "<td")

            ' Stops when no further cell exists or the next cell lies past the table end, so a
            ' table with fewer than 16 rows ends the loop early without error.
            If start = 0 Or start > w Then Exit Sub
            second = InStr(second, strHtml, "<td")
            second = InStr(second, strHtml, ">")
            start = InStr(second, strHtml, "</td")
            strValue = Mid(strHtml, second + 1, start - second - 1)

            '枠

            second = InStr(start, strHtml, "<td")
            second = InStr(second, strHtml, ">")
            start = InStr(second, strHtml, "</td")
            strValue = Mid(strHtml, second + 1, start - second - 1)

            ' If the cell is not numeric, b stays 0 and the odds land in OddsTan(0), which
            ' pWriteOddsTan never shows.
            Dim b As Integer = 0
            If IsNumeric(strValue) Then
                b = CInt(strValue)
            End If


            '番号
            second = InStr(start, strHtml, "<td")
            second = InStr(second, strHtml, ">")
            start = InStr(second, strHtml, "</td")
            strValue = Mid(strHtml, second + 1, start - second - 1)
            '馬名

            second = InStr(start, strHtml, "<td")
            second = InStr(second, strHtml, ">")
            start = InStr(second, strHtml, "</td")
            strValue = Mid(strHtml, second + 1, start - second - 1)
            '人気


            '単オッズ

            second = InStr(start, strHtml, "<td")
            second = InStr(second, strHtml, ">")
            start = InStr(second, strHtml, "</td")
            strValue = Mid(strHtml, second + 1, start - second - 1)

            If IsNumeric(strValue) Then
                OddsTan(b) = CSng(strValue)

            End If

            ' Moves past this row so that the next pass's "<td" search starts on the following
            ' row.
            second = InStr(start, strHtml, "</tr")
        Next


    End Sub



    ''' <summary>
    ''' Fills gridOdds with a header row and one row per entry. Columns 0 to 5 hold U_waku(i, 0),
    ''' the entry number, sirusi(i), U_name(i), the parsed win odds and the estimate from
    ''' subOddsTanSuitei. Row 0 is grey, with captions only over the last two columns.
    ''' </summary>
    Private Sub pWriteOddsTan()

        With frm00Main.gridOdds
            .ColumnCount = 6
            .RowCount = R_tousuu + 1
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            Next i
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]

            .ReadOnly = True
        End With

        For i = 0 To frm00Main.gridOdds.ColumnCount - 1
            frm00Main.gridOdds(i, 0).Style.BackColor = Color.LightGray
        Next
        frm00Main.gridOdds(4, 0).Value = "単勝"
        frm00Main.gridOdds(4, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        frm00Main.gridOdds(5, 0).Value = "推定"
        frm00Main.gridOdds(5, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu
            frm00Main.gridOdds(0, i).Value = U_waku(i, 0)
            frm00Main.gridOdds(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Colours are cleared before the Select Case so that a row reused from an earlier draw
            ' does not keep another value's colour. Value 1, and any value outside 2 to 8, keeps
            ' the default look.
            frm00Main.gridOdds(0, i).Style.BackColor = Color.Empty
            frm00Main.gridOdds(0, i).Style.ForeColor = Color.Empty
            Select Case U_waku(i, 0)
                Case 1
                Case 2
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.Black
                    frm00Main.gridOdds(0, i).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridOdds(0, i).Style.BackColor = Color.Pink
            End Select
            frm00Main.gridOdds(1, i).Value = i
            frm00Main.gridOdds(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridOdds(2, i).Value = sirusi(i)
            frm00Main.gridOdds(2, i).Style.Font = New Font("MSゴシック", 7)
            frm00Main.gridOdds(2, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridOdds(2, i).Style.WrapMode = DataGridViewTriState.[False]

            frm00Main.gridOdds(3, i).Value = U_name(i)
            frm00Main.gridOdds(3, i).Style.Font = New Font("MSゴシック", 7, FontStyle.Bold Or FontStyle.Underline)
            frm00Main.gridOdds(3, i).Style.ForeColor = System.Drawing.Color.Blue
            frm00Main.gridOdds(3, i).Style.WrapMode = DataGridViewTriState.[False]

            ' Shows whatever subOddsReadTan stored under index i, so an entry with no parsed odds
            ' shows ".0".
            frm00Main.gridOdds(4, i).Value = Format(OddsTan(i), "###.0")
            frm00Main.gridOdds(4, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridOdds(5, i).Value = Format(OddsTanSuitei(i), "###.0")
            frm00Main.gridOdds(5, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight


        Next

        ' Sizing runs after all values are set, so the column widths fit the final text.
        frm00Main.gridOdds.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridOdds.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.StatusLabel1.Text = "読込完了"

        frm00Main.Refresh()
    End Sub

End Module
End Namespace
