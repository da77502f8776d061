' Computes prediction figures for each runner in the current race and then gives the top scorers
' marks. subYosouNew takes each runner in turn and fills shared arrays indexed by runner and
' past-race slot: a blended figure per past race, average and best figures, optionally a
' running-style summary, a score built from where recent races were run, and head-to-head counts
' against the other runners. calAnaSisuuNew reads the blended figures, so calSisuu02 must run
' first for the same runner. After all runners are done, calSirusiNew sorts the venue scores and
' sets the marks. Option Compare Text makes every string equality here, venue names included,
' ignore case, width and kana type.
Option Compare Text

Namespace WindowsApplication1
Module Module36

    Private tarNo As Integer
    ''' <summary>
    ''' Look-back window in days: a past race counts only when it is fewer than 390 days before
    ''' R_date (in cal_anaTaisen, strictly after R_date minus 390 days).
    ''' </summary>
    Private tarKikan As Integer = 390
    ''' <summary>
    ''' Shorter look-back window in days, used only by calKinSpAve.
    ''' </summary>
    Private tarSortKikan As Integer = 90
    Private tarMidleKikan As Integer = 120
    Dim miniSisuu As Single = 30
    Dim miniSisuuRitu As Single = 0.2
    Dim tekiseiOmomi(5) As Single
    Dim wakuRitu(3) As Single

    Public Sub subYosouNew()

        ' tarNo here is the module field; each called procedure shadows it with its own parameter
        ' of the same name.
        For tarNo = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・" & tarNo
            ' Refresh repaints the form so the progress text shows while this loop keeps the UI
            ' thread busy.
            frm00Main.Refresh()

            ' Must come before calAnaSisuuNew, which skips any past race whose U_sisuu02 is still
            ' zero.
            Call calSisuu02(tarNo)
            Call calSpAve(tarNo)
            Call calSpMax(tarNo)
            ' Running styles are derived only when booKako is set; otherwise U_kyakusitu and
            ' senkoSisuu keep their current values.
            If booKako Then
                Call calKyakusitu(tarNo)
            End If
            Call calAnaSisuuNew(tarNo)
            Call cal_anaTaisen(tarNo)
        Next

        ' Ranking needs anaSisuu for every runner, so it runs once after the loop.
        Call calSirusiNew()

    End Sub

    Private Sub calAnaSisuuNew(ByVal tarNo As Integer)


        Dim tarJyokenMemo As String
        Dim i As Integer
        Dim rirekiSisuu As Single

        ' Puts the current venue in a group: one of these four gives L, anything else gives R. The
        ' letter later sets how much a race at a different non-Ｊ venue is worth.
        If R_zyo = "盛岡" Or _
        R_zyo = "浦和" Or _
        R_zyo = "船橋" Or _
        R_zyo = "川崎" Then
            tarJyokenMemo = "L"
        Else
            tarJyokenMemo = "R"
        End If

        rirekiSisuu = 0
        ' Starts at slot 0, unlike the other procedures, so slot 0 is scored too whenever its
        ' U_sisuu02 is nonzero.
        For i = 0 To lngMaxRireki
            If U_sisuu02(tarNo, i) = 0 Then Continue For
            If U_date(tarNo, i) >= R_date Then Continue For
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) >= tarKikan Then Continue For

            ' Each qualifying past race adds points: 10 at the same venue, 3 or 1 at a venue
            ' starting with Ｊ for U_siba 0 or 1 (other U_siba values add nothing), and otherwise 6
            ' or 3.
            If U_zyo(tarNo, i) = R_zyo Then
                rirekiSisuu = rirekiSisuu + 10
            Else
                If Mid(U_zyo(tarNo, i), 1, 1) = "Ｊ" Then
                    Select Case U_siba(tarNo, i)
                        Case 0
                            rirekiSisuu = rirekiSisuu + 3
                        Case 1
                            rirekiSisuu = rirekiSisuu + 1
                    End Select
                Else
                    ' Both branches give the same amount for a given current venue, so a race at
                    ' another non-Ｊ venue adds 6 when the current venue is in the L group and 3
                    ' when it is not. Example: current 浦和 with past races at 浦和, 船橋 and a Ｊ venue
                    ' with U_siba 0 gives 10+6+3 = 19.
                    Select Case U_zyo(tarNo, i)
                        Case "盛岡", "浦和", "船橋", "川崎"
                            If tarJyokenMemo = "L" Then
                                rirekiSisuu = rirekiSisuu + 6
                            Else
                                rirekiSisuu = rirekiSisuu + 3
                            End If
                        Case Else
                            If tarJyokenMemo = "R" Then
                                rirekiSisuu = rirekiSisuu + 3
                            Else
                                rirekiSisuu = rirekiSisuu + 6
                            End If
                    End Select
                End If
            End If
        Next i

        ' The score is overwritten, not accumulated, so rerunning for the same runner gives the
        ' same result.
        anaSisuu(tarNo) = rirekiSisuu

    End Sub


    Private Sub calKyakusitu(ByVal tarNo As Integer)

        Dim i As Integer
        Dim tmpAve As Single
        Dim tmpTuka As Integer
        Dim tmpTukaGunsuu As Integer
        Dim noboriSisuu As Integer
        Dim sasiSisuu As Integer
        Dim ouiSisuu As Integer
        Dim oibasyoSisuu As Integer
        Dim nigeyobi1 As Integer
        Dim noboriyobi1 As Integer
        Dim sasiyobi1 As Integer
        Dim oibasyoyobi1 As Integer
        Dim j As Integer
        Dim k As Integer

        ' In booKanri mode no handler is installed, so runtime errors propagate instead of showing
        ' the message box.
        If Not booKanri Then
            On Error GoTo err_calKyakusitu
        End If

        For i = 1 To lngMaxRireki
            If U_zyo(tarNo, i) = "" Then Continue For

            tmpTukaGunsuu = 0
            tmpTuka = 0

            ' Averages the positive corner positions in U_tuka slots 1 and 2 and reclassifies
            ' after each slot, so the result after k = 2 uses both when both are positive. If
            ' neither is positive, the existing style is kept.
            For k = 1 To 2
                If U_tuka(tarNo, k, i) > 0 Then
                    tmpTuka = tmpTuka + U_tuka(tarNo, k, i)
                    tmpTukaGunsuu = tmpTukaGunsuu + 1
                End If
                If tmpTukaGunsuu > 0 Then
                    tmpAve = tmpTuka / tmpTukaGunsuu
                    ' Thresholds scale with field size. With R_tousuu = 12, (12-2)/4 = 2.5, so an
                    ' average under 2 is 逃, under 5.5 is 先, under 9.25 is 差, and anything else is
                    ' 追; an average of 4 gives 先.
                    Select Case tmpAve
                        Case Is < 2
                            U_kyakusitu(tarNo, i) = "逃"
                        Case Is < (R_tousuu - 2) / 4 * 2.2
                            U_kyakusitu(tarNo, i) = "先"
                        Case Is < (R_tousuu - 2) / 4 * 3.7
                            U_kyakusitu(tarNo, i) = "差"
                        Case Else
                            U_kyakusitu(tarNo, i) = "追"
                    End Select
                End If
            Next k
        Next i

        For i = 1 To lngMaxRireki
            ' Only past races within 13 months before R_date are tallied: once over all runs, and
            ' once over runs with U_cyaku under 3.
            If U_zyo(tarNo, i) <> "" And R_date.AddMonths(-13) < U_date(tarNo, i) Then
                Select Case U_kyakusitu(tarNo, i)
                    Case "逃"
                        noboriSisuu = noboriSisuu + 1
                    Case "先"
                        ouiSisuu = ouiSisuu + 1
                    Case "差"
                        sasiSisuu = sasiSisuu + 1
                    Case "追"
                        oibasyoSisuu = oibasyoSisuu + 1
                End Select

                If U_cyaku(tarNo, i) < 3 Then
                    Select Case U_kyakusitu(tarNo, i)
                        Case "逃"
                            nigeyobi1 = nigeyobi1 + 1
                        Case "先"
                            noboriyobi1 = noboriyobi1 + 1
                        Case "差"
                            sasiyobi1 = sasiyobi1 + 1
                        Case "追"
                            oibasyoyobi1 = oibasyoyobi1 + 1
                    End Select
                End If
            End If
        Next i

        ' With three or more finishes under 3, the style with the most such finishes goes into
        ' slot 0; otherwise the overall counts decide. Ties go to the first style in the order 逃,
        ' 先, 差, 追, and when all counts are zero 逃 is chosen.
        If nigeyobi1 + noboriyobi1 + sasiyobi1 + oibasyoyobi1 > 2 Then
            If nigeyobi1 >= noboriyobi1 And _
            nigeyobi1 >= sasiyobi1 And _
            nigeyobi1 >= oibasyoyobi1 Then
                U_kyakusitu(tarNo, 0) = "逃"
            ElseIf noboriyobi1 >= nigeyobi1 And _
            noboriyobi1 >= sasiyobi1 And _
            noboriyobi1 >= oibasyoyobi1 Then
                U_kyakusitu(tarNo, 0) = "先"
            ElseIf sasiyobi1 >= nigeyobi1 And _
            sasiyobi1 >= noboriyobi1 And _
            sasiyobi1 >= oibasyoyobi1 Then
                U_kyakusitu(tarNo, 0) = "差"
            ElseIf oibasyoyobi1 >= nigeyobi1 And _
            oibasyoyobi1 >= noboriyobi1 And _
            oibasyoyobi1 >= sasiyobi1 Then
                U_kyakusitu(tarNo, 0) = "追"
            End If
        Else
            If noboriSisuu >= ouiSisuu And _
            noboriSisuu >= sasiSisuu And _
            noboriSisuu >= oibasyoSisuu Then
                U_kyakusitu(tarNo, 0) = "逃"
            ElseIf ouiSisuu >= noboriSisuu And _
            ouiSisuu >= sasiSisuu And _
            ouiSisuu >= oibasyoSisuu Then
                U_kyakusitu(tarNo, 0) = "先"
            ElseIf sasiSisuu >= noboriSisuu And _
            sasiSisuu >= ouiSisuu And _
            sasiSisuu >= oibasyoSisuu Then
                U_kyakusitu(tarNo, 0) = "差"
            ElseIf oibasyoSisuu >= noboriSisuu And _
            oibasyoSisuu >= ouiSisuu And _
            oibasyoSisuu >= sasiSisuu Then
                U_kyakusitu(tarNo, 0) = "追"
            End If
        End If

        ' j counts styled races in the same 13-month window, and each adds U_sisuu weighted 4/4,
        ' 3/4, 2/4 or 1/4 by style onto whatever senkoSisuu(tarNo) already holds. Example from
        ' zero: 80 as 先 (60) and 60 as 差 (30) give (60+30)/2 = 45.
        j = 0
        For i = 1 To lngMaxRireki
            If U_kyakusitu(tarNo, i) <> "" And R_date.AddMonths(-13) < U_date(tarNo, i) Then
                j = j + 1
                Select Case U_kyakusitu(tarNo, i)
                    Case "逃"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 4
                    Case "先"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 3
                    Case "差"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 2
                    Case "追"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 1
                End Select
            End If
        Next i

        If j > 0 Then
            senkoSisuu(tarNo) = senkoSisuu(tarNo) / j
        Else
            ' If no styled race falls in the window, both the figure and the slot-0 summary are
            ' cleared.
            senkoSisuu(tarNo) = 0
            U_kyakusitu(tarNo, 0) = ""
        End If

        Exit Sub

' Any runtime error stops the rest of the procedure after one message and leaves partial results
' in the arrays.
err_calKyakusitu:
        On Error GoTo 0
        MsgBox("Error-calKyakusitu")
    End Sub

    Private Sub calSisuu02(ByVal tarNo As Integer)

        Dim rirekiNo As Integer
        For rirekiNo = 1 To lngMaxRireki
            ' Slots with a zero figure, zero U_sisuu3f, zero U_babasa, or a date on or after the
            ' race keep whatever U_sisuu02 they already had.
            If U_sisuu(tarNo, rirekiNo) = 0 Then Continue For
            If U_sisuu3f(tarNo, rirekiNo) = 0 Then Continue For
            If U_date(tarNo, rirekiNo) >= R_date Then Continue For   '次走日は対象にしない
            If U_babasa(tarNo, rirekiNo) = 0 Then Continue For  'ば場差なしは対象にしない

            ' The blend can only raise the figure: 70 with U_sisuu3f 80 becomes 75, while 80 with
            ' U_sisuu3f 70 stays 80.
            If U_sisuu3f(tarNo, rirekiNo) > U_sisuu(tarNo, rirekiNo) Then
                U_sisuu02(tarNo, rirekiNo) = U_sisuu(tarNo, rirekiNo) * 0.5 + U_sisuu3f(tarNo, rirekiNo) * 0.5
            Else
                U_sisuu02(tarNo, rirekiNo) = U_sisuu(tarNo, rirekiNo)
            End If
        Next rirekiNo

    End Sub

    Private Sub calSpAve(ByVal tarNo As Integer)

        Dim rirekiNo As Integer
        Dim tmpSisuu As Single
        Dim tmpGunsuu As Integer

        For rirekiNo = 1 To lngMaxRireki
            ' Keeps past races under 390 days old with a nonzero figure; the mean goes to column 0
            ' and the race count to column 1. With no qualifying race, spAve is left unchanged.
            If DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) >= tarKikan Then Continue For
            If U_sisuu(tarNo, rirekiNo) = 0 Then Continue For          '指数０は対象外
            If U_date(tarNo, rirekiNo) >= R_date Then Continue For   '次走日は対象にしない
            tmpGunsuu = tmpGunsuu + 1
            tmpSisuu = tmpSisuu + U_sisuu(tarNo, rirekiNo)
        Next rirekiNo

        If tmpGunsuu > 0 Then
            spAve(tarNo, 0) = tmpSisuu / tmpGunsuu
            spAve(tarNo, 1) = tmpGunsuu
        End If

    End Sub

    ''' <summary>
    ''' Same calculation as calSpAve, but over the 90-day window and writing to kinSpAve.
    ''' </summary>
    Private Sub calKinSpAve(ByVal tarNo As Integer)

        Dim rirekiNo As Integer
        Dim tmpSisuu As Single
        Dim tmpGunsuu As Integer

        For rirekiNo = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) >= tarSortKikan Then Continue For
            If U_sisuu(tarNo, rirekiNo) = 0 Then Continue For          '指数０は対象外
            If U_date(tarNo, rirekiNo) >= R_date Then Continue For   '次走日は対象にしない
            tmpGunsuu = tmpGunsuu + 1
            tmpSisuu = tmpSisuu + U_sisuu(tarNo, rirekiNo)
        Next rirekiNo

        If tmpGunsuu > 0 Then
            kinSpAve(tarNo, 0) = tmpSisuu / tmpGunsuu
            kinSpAve(tarNo, 1) = tmpGunsuu
        End If

    End Sub


    Private Sub calSpMax(ByVal tarNo As Integer)

        Dim rirekiNo As Integer
        Dim tmpSisuu As Single
        Dim tmpGunsuu As Integer

        For rirekiNo = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) >= tarKikan Then Continue For
            If U_sisuu(tarNo, rirekiNo) = 0 Then Continue For          '指数０は対象外
            If U_date(tarNo, rirekiNo) >= R_date Then Continue For   '次走日は対象にしない
            ' Only strictly higher figures pass, so tmpGunsuu counts how many times the maximum
            ' rose, not how many races qualified. Figures 60, 70, 65 in slot order give spMax 70
            ' with count 2.
            If U_sisuu(tarNo, rirekiNo) <= tmpSisuu Then Continue For
            tmpGunsuu = tmpGunsuu + 1
            tmpSisuu = U_sisuu(tarNo, rirekiNo)
        Next rirekiNo

        If tmpGunsuu > 0 Then
            spMax(tarNo, 0) = tmpSisuu
            spMax(tarNo, 1) = tmpGunsuu
        End If

    End Sub

    Public Sub cal_anaTaisen(ByVal tarNo As Integer)

        Dim day1 As Date
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        If Not booKanri Then
            On Error GoTo err_cal_anaTaisen
        End If

        ' A race counts when it is dated strictly after this cutoff; races on or after R_date are
        ' not excluded here.
        day1 = R_date.AddDays(tarKikan * -1)

        For i = 1 To lngMaxRireki

            If U_sisuu(tarNo, i) = 0 Then Continue For
            If U_date(tarNo, i) <= day1 Then Continue For

            For j = 1 To R_tousuu

                If tarNo = j Then Continue For

                For k = 1 To lngMaxRireki
                    ' A shared race is matched by venue, date and race number, and both finishing
                    ' positions must be positive.
                    If U_zyo(tarNo, i) = U_zyo(j, k) And _
                    U_date(tarNo, i) = U_date(j, k) And _
                    U_rno(tarNo, i) = U_rno(j, k) And _
                    U_cyaku(tarNo, i) > 0 And _
                    U_cyaku(j, k) > 0 Then

                        ' Column 0 counts races where this runner finished ahead of runner j,
                        ' column 1 races where it finished behind; dead heats add nothing.
                        Select Case U_cyaku(tarNo, i)
                            Case Is < U_cyaku(j, k)
                                anaTaisen(tarNo, j, 0) = anaTaisen(tarNo, j, 0) + 1
                            Case Is = U_cyaku(j, k)
                            Case Is > U_cyaku(j, k)
                                anaTaisen(tarNo, j, 1) = anaTaisen(tarNo, j, 1) + 1
                        End Select

                        ' Only the first matching slot of runner j is used for this past race.
                        Exit For
                    End If
                Next k

            Next j

        Next i

        ' Row 0 gathers totals over all opponents and is added to rather than reset, so earlier
        ' contents of anaTaisen carry into it.
        For l = 1 To R_tousuu
            anaTaisen(tarNo, 0, 0) = anaTaisen(tarNo, l, 0) + anaTaisen(tarNo, 0, 0)
            anaTaisen(tarNo, 0, 1) = anaTaisen(tarNo, l, 1) + anaTaisen(tarNo, 0, 1)
        Next l

        On Error GoTo 0
        Exit Sub

err_cal_anaTaisen:
        On Error GoTo 0
        MsgBox("指数の分析エラー(err-AC13)")
    End Sub
    Sub calSirusiNew()

        Dim i As Long
        Dim c As Long

        If Not booKanri Then
            On Error GoTo err_calSirusiNew
        End If

        '全馬の指数を配列Zyuniに格納（指数の降順）
        For i = 0 To 7
            ' Rows start as runner 0 with score -100, so any nonzero score from calAnaSisuuNew
            ' beats an empty row; rows 1 to 7 hold the top seven.
            Zyuni(i, 0) = 0
            Zyuni(i, 1) = -100
        Next i

        ' Scans fixed slots 1 to 16 rather than R_tousuu, skipping unnamed runners and zero
        ' scores. U_no is not declared in this procedure, so the loop changes that shared
        ' variable.
        For U_no = 1 To 16
            If U_name(U_no) = "" Then GoTo Next_U_no
            If anaSisuu(U_no) = 0 Then GoTo Next_U_no

            ' Descending insertion: the first row the score beats takes the runner, and lower rows
            ' shift down one, dropping row 7. The strict comparison keeps the earlier runner ahead
            ' on ties. Example: scores 20, 30, 25 in that order end as 30, 25, 20.
            If anaSisuu(U_no) > Zyuni(1, 1) Then
                For c = 6 To 1 Step -1
                    Zyuni(c + 1, 0) = Zyuni(c, 0)
                    Zyuni(c + 1, 1) = Zyuni(c, 1)
                Next c
                Zyuni(1, 0) = U_no
                Zyuni(1, 1) = anaSisuu(U_no)
            ElseIf anaSisuu(U_no) > Zyuni(2, 1) Then
                For c = 6 To 2 Step -1
                    Zyuni(c + 1, 0) = Zyuni(c, 0)
                    Zyuni(c + 1, 1) = Zyuni(c, 1)
                Next c
                Zyuni(2, 0) = U_no
                Zyuni(2, 1) = anaSisuu(U_no)
            ElseIf anaSisuu(U_no) > Zyuni(3, 1) Then
                For c = 6 To 3 Step -1
                    Zyuni(c + 1, 0) = Zyuni(c, 0)
                    Zyuni(c + 1, 1) = Zyuni(c, 1)
                Next c
                Zyuni(3, 0) = U_no
                Zyuni(3, 1) = anaSisuu(U_no)
            ElseIf anaSisuu(U_no) > Zyuni(4, 1) Then
                For c = 6 To 4 Step -1
                    Zyuni(c + 1, 0) = Zyuni(c, 0)
                    Zyuni(c + 1, 1) = Zyuni(c, 1)
                Next c
                Zyuni(4, 0) = U_no
                Zyuni(4, 1) = anaSisuu(U_no)
            ElseIf anaSisuu(U_no) > Zyuni(5, 1) Then
                For c = 6 To 5 Step -1
                    Zyuni(c + 1, 0) = Zyuni(c, 0)
                    Zyuni(c + 1, 1) = Zyuni(c, 1)
                Next c
                Zyuni(5, 0) = U_no
                Zyuni(5, 1) = anaSisuu(U_no)
            ElseIf anaSisuu(U_no) > Zyuni(6, 1) Then
                For c = 6 To 6 Step -1
                    Zyuni(c + 1, 0) = Zyuni(c, 0)
                    Zyuni(c + 1, 1) = Zyuni(c, 1)
                Next c
                Zyuni(6, 0) = U_no
                Zyuni(6, 1) = anaSisuu(U_no)
            ElseIf anaSisuu(U_no) > Zyuni(7, 1) Then
                Zyuni(7, 0) = U_no
                Zyuni(7, 1) = anaSisuu(U_no)
            End If

Next_U_no:
        Next U_no

        '印をセット
        For i = 1 To 5
            ' Rows still holding runner 0 get no mark, so fewer than five scored runners means
            ' fewer marks.
            If Not Zyuni(i, 0) > 0 Then Continue For
            Select Case i
                Case 1
                    sirusi(Zyuni(i, 0)) = "◎"
                Case 2
                    sirusi(Zyuni(i, 0)) = "○"
                Case 3
                    sirusi(Zyuni(i, 0)) = "▲"
                Case 4
                    sirusi(Zyuni(i, 0)) = "△"
                Case 5
                    ' The fifth mark is given only when slot 11 has a name.
                    If U_name(11) <> "" Then
                        sirusi(Zyuni(i, 0)) = "×"
                    End If
                Case Else
            End Select
        Next i

        On Error GoTo 0
        Exit Sub

err_calSirusiNew:
        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB09)")

    End Sub

End Module
End Namespace
