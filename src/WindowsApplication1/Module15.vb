' Computes per-entry summaries from each entry's history records (RirekiNo) and writes them into
' two grids on frm00Main. anaTimeTekisei builds nine distances around R_kyori and, for each one,
' finds every entry's lowest recorded time among records that pass the filters chosen in the
' combos ending in T. anaSisuuTekisei filters records with the other set of combos and gathers
' index averages, maxima and finishing-place counts. Both paths send each record through the same
' chain of sel functions, each returning True when the record fits one combo's choice. Results sit
' in module arrays sized by R_tousuu, which the grid writers read straight afterwards. Option
' Compare Text makes the string matches in those Select Case blocks text-based, so they ignore
' case.
Option Compare Text

Namespace WindowsApplication1
Module Module15
    ''' <summary>
    ''' Holds the nine target distances in slots 1 to 9, with slot 5 the race distance R_kyori; slot
    ''' 0 is not used.
    ''' </summary>
    Dim anaKyori(9) As Integer
    ''' <summary>
    ''' Holds the best time per entry for the slot being processed. It is refilled with 1000 for
    ''' every slot, and a value of 1000 or more means no record passed.
    ''' </summary>
    Dim tempTime() As Single
    ''' <summary>
    ''' Holds the result of the latest filter call; the chain moves to the next record at the first
    ''' False.
    ''' </summary>
    Dim booRt As Boolean

    ''' <summary>
    ''' Per entry, column 0 holds the running sum of passing index values and column 1 their count;
    ''' after the record loop, column 0 becomes the average.
    ''' </summary>
    Dim tempAnaSisuu(,) As Single
    Dim tempAnaSisuu3f(,) As Single
    ''' <summary>
    ''' Holds the highest passing index per entry. It starts at -100, so any value above -100
    ''' replaces it, and it is set to 0 when nothing passed.
    ''' </summary>
    Dim tempMaxSisuu() As Single
    Dim tempMaxSisuu3f() As Single
    ''' <summary>
    ''' Counts first places per entry; tempRentai counts places 1 to 3 among passing records.
    ''' </summary>
    Dim tempKachi() As Long
    Dim tempRentai() As Long
    ''' <summary>
    ''' Counts finishes 1, 2, 3 and 4-or-worse in columns 1 to 4; column 5 receives their total in
    ''' WriteGridBunseki.
    ''' </summary>
    Dim tempCyaku(,) As Integer

    ''' <summary>
    ''' These loop counters are module fields shared by both analyses; the sel functions take their
    ''' own parameters of the same names.
    ''' </summary>
    Dim tarNo As Long
    Dim RirekiNo As Long
    Dim tarPic As PictureBox

    ''' <summary>
    ''' Fills anaKyori with the nine distances and then runs the best-time pass once per slot.
    ''' tempTime is sized once and reused, because each pass rewrites every entry before writing its
    ''' column.
    ''' </summary>
    Public Sub anaTimeTekisei()
        Dim i As Integer
        ReDim tempTime(R_tousuu)

        For i = 1 To 9
            If i = 5 Then
                anaKyori(i) = R_kyori
            Else
                ' Slots below 5 round up and slots above 5 round down, so a distance that is not
                ' a multiple of 100 gets its nearest neighbours. For 1200 the slots run from 800
                ' to 1600 in steps of 100. For 1150, slot 4 gives 1100 and slot 6 gives 1200.
                If i < 5 Then
                    anaKyori(i) = Math.Ceiling(R_kyori / 100 + (i - 5)) * 100 '800 900 1000 1100
                Else
                    anaKyori(i) = Math.Floor(R_kyori / 100 + (i - 5)) * 100 '1300 1400 1500 1600
                End If
            End If
        Next

        For i = 1 To 9
            anaTimeTekiseiPart(i)
        Next
    End Sub

    ''' <summary>
    ''' For one distance slot, finds each entry's lowest nonzero U_time among history records that
    ''' pass every filter, with the distance required to equal the slot exactly, and then writes
    ''' that slot's column. When booKanri is False, an error jumps to errCatch, shows a message and
    ''' skips the write for this slot; otherwise the error goes to the caller.
    ''' </summary>
    Private Sub anaTimeTekiseiPart(ByVal kyoriNo As Integer)
        If booKanri = False Then On Error GoTo errCatch

        For tarNo = 1 To R_tousuu
            ' 1000 marks that no record has matched yet; any recorded time below it replaces it.
            tempTime(tarNo) = 1000
            For RirekiNo = 1 To lngMaxRireki
                ' A zero time marks an empty record, so it is never a candidate.
                If U_time(tarNo, RirekiNo) = 0 Then GoTo nextRireki

                'kikan
                booRt = selKikan(tarNo, RirekiNo, frm00Main.cmbKikanT.Text)
                If booRt = False Then GoTo nextRireki

                'sibaDart
                booRt = selSibaDart(tarNo, RirekiNo, frm00Main.cmbSibaT.Text)
                If booRt = False Then GoTo nextRireki

                'kyori
                booRt = selKyoriT(tarNo, RirekiNo, anaKyori(kyoriNo))
                If booRt = False Then GoTo nextRireki

                'baba
                booRt = selBaba(tarNo, RirekiNo, frm00Main.cmbBabaT.Text)
                If booRt = False Then GoTo nextRireki

                'waku
                booRt = selWaku(tarNo, RirekiNo, frm00Main.cmbWakuT.Text)
                If booRt = False Then GoTo nextRireki

                'zyo
                booRt = selZyo(tarNo, RirekiNo, frm00Main.cmbZyoT.Text)
                If booRt = False Then GoTo nextRireki

                ' Keeps the minimum; for example, passing times 72.4 and 71.9 leave 71.9.
                If tempTime(tarNo) > U_time(tarNo, RirekiNo) Then tempTime(tarNo) = U_time(tarNo, RirekiNo)
nextRireki:
            Next

        Next

        Call WriteGridBunsekiT(kyoriNo)
        Exit Sub
errCatch:
        MsgBox("Error-anaMain-01")

    End Sub

    Private Sub WriteGridBunsekiT(ByVal kyoriNo As Integer)
        Dim i As Integer

        ' The writes assume that grid row i - 1 belongs to entry i, so the rows are sorted on
        ' column 1 before anything is written.
        frm00Main.gridBunsekiT.Sort(frm00Main.gridBunsekiT.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        ' Slot kyoriNo goes into column kyoriNo + 3, so slots 1 to 9 fill columns 4 to 12.
        For i = 1 To R_tousuu
            ' An entry that kept the 1000 value gets an empty cell instead of a formatted time.
            If tempTime(i) >= 1000 Then
                frm00Main.gridBunsekiT.Item(kyoriNo + 3, i - 1).Value = ""
            Else
                frm00Main.gridBunsekiT.Item(kyoriNo + 3, i - 1).Value = F_time(tempTime(i))
            End If
        Next

        ' Only the combos read by the time analysis are reset here; WriteGridBunseki resets the
        ' other set.
        frm00Main.cmbKikanT.BackColor = Color.White
        frm00Main.cmbBabaT.BackColor = Color.White
        frm00Main.cmbSibaT.BackColor = Color.White
        frm00Main.cmbWakuT.BackColor = Color.White
        frm00Main.cmbZyoT.BackColor = Color.White

    End Sub


    ''' <summary>
    ''' Aggregates index and placing statistics per entry over the history records that pass the
    ''' second set of combo filters, then writes them. The ReDims at the start zero every
    ''' accumulator, and the sums, the counts and the tempCyaku column 5 total all depend on that,
    ''' so each run starts from zero.
    ''' </summary>
    Public Sub anaSisuuTekisei()
        If booKanri = False Then On Error GoTo errCatch

        ReDim tempAnaSisuu(R_tousuu, 1)
        ReDim tempAnaSisuu3f(R_tousuu, 1)
        ReDim tempMaxSisuu(R_tousuu)
        ReDim tempMaxSisuu3f(R_tousuu)
        ReDim tempKachi(R_tousuu)
        ReDim tempRentai(R_tousuu)
        ReDim tempCyaku(R_tousuu, 5)

        For tarNo = 1 To R_tousuu
            tempMaxSisuu(tarNo) = -100
            tempMaxSisuu3f(tarNo) = -100
            For RirekiNo = 1 To lngMaxRireki
                ' Records with a zero index are skipped entirely, so they add nothing to sums,
                ' maxima or placings.
                If U_sisuu(tarNo, RirekiNo) = 0 Then GoTo nextRireki
                booRt = selKikan(tarNo, RirekiNo, frm00Main.cmbKikan.Text)
                If booRt = False Then GoTo nextRireki
                booRt = selSibaDart(tarNo, RirekiNo, frm00Main.cmbSiba.Text)
                If booRt = False Then GoTo nextRireki
                booRt = selKyori(tarNo, RirekiNo, frm00Main.cmbKyori.Text)
                If booRt = False Then GoTo nextRireki
                booRt = selBaba(tarNo, RirekiNo, frm00Main.cmbBaba.Text)
                If booRt = False Then GoTo nextRireki
                booRt = selWaku(tarNo, RirekiNo, frm00Main.cmbWaku.Text)
                If booRt = False Then GoTo nextRireki
                booRt = selZyo(tarNo, RirekiNo, frm00Main.cmbZyo.Text)
                If booRt = False Then GoTo nextRireki

                tempAnaSisuu(tarNo, 0) = tempAnaSisuu(tarNo, 0) + U_sisuu(tarNo, RirekiNo)
                tempAnaSisuu(tarNo, 1) = tempAnaSisuu(tarNo, 1) + 1
                ' A zero 3f value is left out of the 3f average, but it still reaches the max test
                ' below, where 0 beats the -100 starting value.
                If U_sisuu3f(tarNo, RirekiNo) <> 0 Then
                    tempAnaSisuu3f(tarNo, 0) = tempAnaSisuu3f(tarNo, 0) + U_sisuu3f(tarNo, RirekiNo)
                    tempAnaSisuu3f(tarNo, 1) = tempAnaSisuu3f(tarNo, 1) + 1
                End If
                If U_sisuu(tarNo, RirekiNo) > tempMaxSisuu(tarNo) Then tempMaxSisuu(tarNo) = U_sisuu(tarNo, RirekiNo)
                If U_sisuu3f(tarNo, RirekiNo) > tempMaxSisuu3f(tarNo) Then tempMaxSisuu3f(tarNo) = U_sisuu3f(tarNo, RirekiNo)
                If U_cyaku(tarNo, RirekiNo) = 1 Then tempKachi(tarNo) = tempKachi(tarNo) + 1
                ' A finish of 0 is excluded here, so it does not count toward the top-3 tally.
                If U_cyaku(tarNo, RirekiNo) <= 3 And U_cyaku(tarNo, RirekiNo) <> 0 Then tempRentai(tarNo) = tempRentai(tarNo) + 1
                ' A finish of 0 or below matches no case and is not counted in any column.
                Select Case U_cyaku(tarNo, RirekiNo)
                    Case 1
                        tempCyaku(tarNo, 1) = tempCyaku(tarNo, 1) + 1
                    Case 2
                        tempCyaku(tarNo, 2) = tempCyaku(tarNo, 2) + 1
                    Case 3
                        tempCyaku(tarNo, 3) = tempCyaku(tarNo, 3) + 1
                    Case Is >= 4
                        tempCyaku(tarNo, 4) = tempCyaku(tarNo, 4) + 1
                End Select
nextRireki:
            Next
            ' Turns the sum into an average; for example, 80, 90 and 100 give 270 over 3, which is
            ' 90. With no passing record, the average and the max both show 0 instead of -100.
            If tempAnaSisuu(tarNo, 1) > 0 Then
                tempAnaSisuu(tarNo, 0) = tempAnaSisuu(tarNo, 0) / tempAnaSisuu(tarNo, 1)
            Else
                tempAnaSisuu(tarNo, 0) = 0
                tempMaxSisuu(tarNo) = 0
            End If
            If tempAnaSisuu3f(tarNo, 1) > 0 Then
                tempAnaSisuu3f(tarNo, 0) = tempAnaSisuu3f(tarNo, 0) / tempAnaSisuu3f(tarNo, 1)
            Else
                tempAnaSisuu3f(tarNo, 0) = 0
                tempMaxSisuu3f(tarNo) = 0
            End If
        Next

        Call WriteGridBunseki()

        Exit Sub
errCatch:
        MsgBox("Error-anaMain-01")

    End Sub

    Private Sub WriteGridBunseki()
        Dim i, j As Integer

        ' Uses the same row-order rule as WriteGridBunsekiT: after sorting on column 1, row i - 1
        ' takes entry i.
        frm00Main.gridBunseki.Sort(frm00Main.gridBunseki.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        For i = 1 To R_tousuu
            ' Math.Round without a mode rounds halves to even, so an average of 92.5 shows as 92.
            frm00Main.gridBunseki.Item(7, i - 1).Value = Math.Round(CDbl(tempAnaSisuu(i, 0)), 0)
            frm00Main.gridBunseki.Item(8, i - 1).Value = Math.Round(CDbl(tempMaxSisuu(i)), 0)
            frm00Main.gridBunseki.Item(9, i - 1).Value = Math.Round(CDbl(tempAnaSisuu3f(i, 0)), 0)
            frm00Main.gridBunseki.Item(10, i - 1).Value = Math.Round(CDbl(tempMaxSisuu3f(i)), 0)
            frm00Main.gridBunseki.Item(11, i - 1).Value = tempCyaku(i, 1) & "-" & tempCyaku(i, 2) & "-" & tempCyaku(i, 3) & "-" & tempCyaku(i, 4)
            ' Column 5 is added to rather than set, so it relies on the ReDim in anaSisuuTekisei
            ' having zeroed it.
            For j = 1 To 4
                tempCyaku(i, 5) = tempCyaku(i, 5) + tempCyaku(i, j)
            Next
            ' With no counted finishes the rate cells are left blank.
            If tempCyaku(i, 5) > 0 Then
                ' Gives the win rate and the top-3 rate over counted finishes; for example,
                ' 2-1-1-4 gives a total of 8, so 25% and 50%.
                frm00Main.gridBunseki.Item(12, i - 1).Value = Format(tempCyaku(i, 1) / tempCyaku(i, 5), "#0%")
                frm00Main.gridBunseki.Item(13, i - 1).Value = Format((tempCyaku(i, 1) + tempCyaku(i, 2) + tempCyaku(i, 3)) / tempCyaku(i, 5), "#0%")
            Else
                frm00Main.gridBunseki.Item(12, i - 1).Value = ""
                frm00Main.gridBunseki.Item(13, i - 1).Value = ""
            End If
        Next

        frm00Main.cmbKikan.BackColor = Color.White
        frm00Main.cmbBaba.BackColor = Color.White
        frm00Main.cmbKyori.BackColor = Color.White
        frm00Main.cmbSiba.BackColor = Color.White
        frm00Main.cmbWaku.BackColor = Color.White
        frm00Main.cmbZyo.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Returns True when the record's U_waku falls in the group named by tarWord: 1-3, 4-6 or 7-8,
    ''' or any value for 全枠. An unlisted label matches no case and returns the default False, as
    ''' does a caught error, since nothing has been assigned before the read.
    ''' </summary>
    Function selWaku(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        If booKanri = False Then On Error GoTo errCatch

        Select Case tarWord
            Case "全枠"
                selWaku = True
            Case "内枠"
                Select Case U_waku(tarNo, RirekiNo)
                    Case 1, 2, 3
                        selWaku = True
                    Case Else
                        selWaku = False
                End Select
            Case "中枠"
                Select Case U_waku(tarNo, RirekiNo)
                    Case 4, 5, 6
                        selWaku = True
                    Case Else
                        selWaku = False
                End Select
            Case "外枠"
                Select Case U_waku(tarNo, RirekiNo)
                    Case 7, 8
                        selWaku = True
                    Case Else
                        selWaku = False
                End Select
        End Select
        Exit Function
errCatch:
        MsgBox("Error-anaFunction-02")

    End Function

    ''' <summary>
    ''' Matches U_baba codes 1 to 4 singly, or the pairs 1-2 and 3-4 for the combined labels; any
    ''' other code passes only under 全馬場, and an unlisted label returns False.
    ''' </summary>
    Function selBaba(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        If booKanri = False Then On Error GoTo errCatch

        Select Case tarWord
            Case "全馬場"
                selBaba = True
            Case "良"
                If U_baba(tarNo, RirekiNo) = 1 Then
                    selBaba = True
                Else
                    selBaba = False
                End If
            Case "稍重"
                If U_baba(tarNo, RirekiNo) = 2 Then
                    selBaba = True
                Else
                    selBaba = False
                End If
            Case "重"
                If U_baba(tarNo, RirekiNo) = 3 Then
                    selBaba = True
                Else
                    selBaba = False
                End If
            Case "不良"
                If U_baba(tarNo, RirekiNo) = 4 Then
                    selBaba = True
                Else
                    selBaba = False
                End If
            Case "良+稍重"
                If U_baba(tarNo, RirekiNo) = 1 Or U_baba(tarNo, RirekiNo) = 2 Then
                    selBaba = True
                Else
                    selBaba = False
                End If
            Case "重+不良"
                If U_baba(tarNo, RirekiNo) = 3 Or U_baba(tarNo, RirekiNo) = 4 Then
                    selBaba = True
                Else
                    selBaba = False
                End If
        End Select

        Exit Function
errCatch:
        MsgBox("Error-anaFunction-03")

    End Function

    ''' <summary>
    ''' Exact distance test used by the time analysis. Replace drops the m, so either 1200m or a
    ''' bare 1200 converts to the integer 1200; text that is still not a number raises a conversion
    ''' error.
    ''' </summary>
    Function selKyoriT(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        Dim dispKyori As Integer
        If booKanri = False Then On Error GoTo errCatch

        dispKyori = Replace(tarWord, "m", "")
        If U_kyori(tarNo, RirekiNo) = dispKyori Then
            selKyoriT = True
        Else
            selKyoriT = False
        End If

        Exit Function
errCatch:
        MsgBox("Error-anaFunction-04")

    End Function

    ''' <summary>
    ''' Reads a distance label that is either built from R_kyori or fixed. The Case expressions are
    ''' rebuilt from R_kyori on every call and tested in order, so the first match wins: with
    ''' R_kyori 1300, the text ～1100m hits the earlier R_kyori - 200 case and means under 1100
    ''' rather than under 1200.
    ''' </summary>
    Function selKyori(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        Dim conKyori As Long
        If booKanri = False Then On Error GoTo errCatch

        Select Case tarWord
            Case "全距離"
                selKyori = True

            Case Format(R_kyori, "#m")
                If U_kyori(tarNo, RirekiNo) = R_kyori Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            ' The ±100 range is accepted in two spellings, in metres or in hundreds; for 1600,
            ' either 1500m～1700m or 15～17 selects 1500 to 1700 inclusive.
            Case Format(R_kyori - 100, "#m") & "～" & Format(R_kyori + 100, "#m"), _
                Format((R_kyori - 100) / 100, "#") & "～" & Format((R_kyori + 100) / 100, "#")
                If U_kyori(tarNo, RirekiNo) >= R_kyori - 100 And U_kyori(tarNo, RirekiNo) <= R_kyori + 100 Then
                    selKyori = True
                Else
                    selKyori = False
                End If
            Case Format(R_kyori - 200, "#m") & "～" & Format(R_kyori + 200, "#m")
                If U_kyori(tarNo, RirekiNo) >= R_kyori - 200 And U_kyori(tarNo, RirekiNo) <= R_kyori + 200 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            ' The bounds in the open-ended cases are strict; for 1600, ～1400m keeps only distances
            ' under 1400.
            Case "～" & Format(R_kyori - 200, "#m")
                If U_kyori(tarNo, RirekiNo) < R_kyori - 200 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            Case Format(R_kyori + 200, "#m") & "～"
                If U_kyori(tarNo, RirekiNo) > R_kyori + 200 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            Case "～" & Format((R_kyori - 100) / 100, "#")
                If U_kyori(tarNo, RirekiNo) < R_kyori - 100 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            Case Format((R_kyori + 100) / 100, "#") & "～"
                If U_kyori(tarNo, RirekiNo) > R_kyori + 100 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            Case "～1100m"
                If U_kyori(tarNo, RirekiNo) < 1200 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            Case "3000m～"
                If U_kyori(tarNo, RirekiNo) >= 3000 Then
                    selKyori = True
                Else
                    selKyori = False
                End If

            ' Any other label is read as a 100 m band that starts at the digits before the first
            ' m, so a label beginning 1400m matches 1400 through 1499. A label with no m gives Mid
            ' a length of -1, which raises an error.
            Case Else
                conKyori = Mid(tarWord, 1, InStr(1, tarWord, "m") - 1)
                If U_kyori(tarNo, RirekiNo) >= conKyori And U_kyori(tarNo, RirekiNo) < conKyori + 100 Then
                    selKyori = True
                Else
                    selKyori = False
                End If
        End Select

        Exit Function
errCatch:
        MsgBox("Error-anaFunction-04")

    End Function

    ''' <summary>
    ''' U_siba 1 passes for 芝 and 0 passes for D; 芝+D passes every record, and any other label
    ''' returns False.
    ''' </summary>
    Function selSibaDart(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        If booKanri = False Then On Error GoTo errCatch

        Select Case tarWord
            Case "芝+D"
                selSibaDart = True
            Case "芝"
                If U_siba(tarNo, RirekiNo) = 1 Then
                    selSibaDart = True
                Else
                    selSibaDart = False
                End If
            Case "D"
                If U_siba(tarNo, RirekiNo) = 0 Then
                    selSibaDart = True
                Else
                    selSibaDart = False
                End If
        End Select
        Exit Function
errCatch:
        MsgBox("Error-anaFunction-05")

    End Function

    ''' <summary>
    ''' Compares the day count from the record's U_date to R_date with a limit for each period
    ''' label: 90, 180, 366, 550 or 732 days, each a strict less-than, so a record exactly 90 days
    ''' old fails 3ヶ月以内. A record dated after R_date gives a negative count and passes every limit.
    ''' </summary>
    Function selKikan(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        Dim kyakuDate As Integer
        If booKanri = False Then On Error GoTo errCatch

        kyakuDate = DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date)
        Select Case tarWord
            Case "全期間"
                selKikan = True
            Case "3ヶ月以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 90 Then
                    selKikan = True
                Else
                    selKikan = False
                End If
            Case "6ヶ月以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 180 Then
                    selKikan = True
                Else
                    selKikan = False
                End If
            Case "1年以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 366 Then
                    selKikan = True
                Else
                    selKikan = False
                End If
            Case "1.5年以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 550 Then
                    selKikan = True
                Else
                    selKikan = False
                End If
            Case "2年以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 366 * 2 Then
                    selKikan = True
                Else
                    selKikan = False
                End If
        End Select

        Exit Function
errCatch:
        MsgBox("Error-anaFunction-06")

    End Function

    ''' <summary>
    ''' Venue filter. After 全場 and the current venue R_zyo, the direction and turn labels test U_zyo
    ''' against fixed lists of codes and names, and the 地方 and 中央 labels check whether U_zyo starts
    ''' with a full-width Ｊ. Because the R_zyo case comes before the fixed labels, a label equal to
    ''' R_zyo is always treated as the current venue.
    ''' </summary>
    Function selZyo(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean
        Dim disZyo As String
        If booKanri = False Then On Error GoTo errCatch

        disZyo = R_zyo
        Select Case tarWord
            Case "全場"
                selZyo = True
            Case disZyo
                Select Case U_zyo(tarNo, RirekiNo)
                    Case R_zyo
                        selZyo = True
                    Case Else
                        selZyo = False
                End Select
            ' 右回り complements 左回り: it uses the same list with the results swapped, so every record
            ' passes exactly one of the two.
            Case "右回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "04", "05", "07", "盛岡", "浦和", "船橋", "川崎"
                        selZyo = False
                    Case Else
                        selZyo = True
                End Select
            Case "左回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "04", "05", "07", "盛岡", "浦和", "船橋", "川崎"
                        selZyo = True
                    Case Else
                        selZyo = False
                End Select
            Case "大回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "04", "05", "08", "09"
                        selZyo = True
                    Case Else
                        selZyo = False
                End Select
            ' 小回り likewise complements 大回り over the list 04, 05, 08 and 09.
            Case "小回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "04", "05", "08", "09"
                        selZyo = False
                    Case Else
                        selZyo = True
                End Select
            Case "右大回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "08", "09"
                        selZyo = True
                    Case Else
                        selZyo = False
                End Select
            Case "左大回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "04", "05"
                        selZyo = True
                    Case Else
                        selZyo = False
                End Select
            ' Passes only venues that are in neither the left-turn list nor 08 and 09, which is
            ' what remains once 左回り and 右大回り are taken out.
            Case "右小回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "04", "05", "07", "盛岡", "浦和", "船橋", "川崎", "08", "09"
                        selZyo = False
                    Case Else
                        selZyo = True
                End Select
            Case "左小回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case "07", "盛岡", "浦和", "船橋", "川崎"
                        selZyo = True
                    Case Else
                        selZyo = False
                End Select
            ' 地方 and 地方D apply the same test, and neither one checks U_siba.
            Case "地方"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    selZyo = False
                Else
                    selZyo = True
                End If
            Case "地方D"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    selZyo = False
                Else
                    selZyo = True
                End If
            Case "地方D右"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    selZyo = False
                Else
                    Select Case U_zyo(tarNo, RirekiNo)
                        Case "盛岡", "浦和", "船橋", "川崎"
                            selZyo = False
                        Case Else
                            selZyo = True
                    End Select
                End If
            ' A Ｊ venue whose U_siba is not 0 assigns nothing, so the default False is returned;
            ' 中央芝 works the same way with U_siba 1.
            Case "中央D"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    If U_siba(tarNo, RirekiNo) = 0 Then
                        selZyo = True
                    End If
                Else
                    selZyo = False
                End If
            Case "中央芝"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    If U_siba(tarNo, RirekiNo) = 1 Then
                        selZyo = True
                    End If
                Else
                    selZyo = False
                End If
            Case "地方D左"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    selZyo = False
                Else
                    Select Case U_zyo(tarNo, RirekiNo)
                        Case "盛岡", "浦和", "船橋", "川崎"
                            selZyo = True
                        Case Else
                            selZyo = False
                    End Select
                End If
            ' Any other label must equal U_zyo as text, and under Option Compare Text that
            ' comparison ignores case.
            Case Else
                If U_zyo(tarNo, RirekiNo) = tarWord Then
                    selZyo = True
                Else
                    selZyo = False
                End If
        End Select
        Exit Function
errCatch:
        MsgBox("Error-anaFunction-01")

    End Function

End Module
End Namespace
