' Filters each runner's past entries by the criteria chosen in frm00Main's combo boxes and fills
' two analysis grids from the entries that pass. anaTimeTekisei builds nine distances around
' R_kyori. For each distance it keeps every runner's fastest U_time among the entries that pass
' selKikan, selSibaDart, selKyoriT, selBaba, selWaku and selZyo, then writes that column of
' gridBunsekiT. anaSisuuTekisei runs the same filter chain with selKyori and the combos without
' the T suffix. It averages and maximises U_sisuu and U_sisuu3f, tallies finishing positions,
' ranks runners by their U_sisuu3f average into tenkaiAgariZyuni, and fills gridBunseki. Both
' paths share the module-level counters tarNo and RirekiNo and the booRt flag, and index runners
' from 1.
Namespace NarTipsterGOLD
Module Module15

    ''' <summary>
    ''' Holds each filter's result in turn. Every sel call overwrites it just before the check that
    ''' skips the entry.
    ''' </summary>
    Private booRt As Boolean

    ''' <summary>
    ''' Per runner, indexed 1 to R_tousuu. Column 0 holds the U_sisuu sum, which becomes the average
    ''' after the history loop, and column 1 counts the entries added. tempAnaSisuu3f uses the same
    ''' layout for U_sisuu3f.
    ''' </summary>
    Private tempanaSisuuLast(,) As Single
    Private tempAnaSisuu3f(,) As Single
    Private tempMaxSisuu() As Single
    Private tempMaxSisuu3f() As Single
    Private tempKachi() As Long
    Private tempRentai() As Long
    ''' <summary>
    ''' Columns 1 to 4 count 1st, 2nd, 3rd and 4th-or-worse finishes. WriteGridBunseki later fills
    ''' column 5 with their total.
    ''' </summary>
    Private tempCyaku(,) As Integer
    ''' <summary>
    ''' Best time per runner for the distance slot being processed. A value of 1000 means no entry
    ''' qualified.
    ''' </summary>
    Private tempTime() As Single

    ''' <summary>
    ''' Loop counters shared by both analysis routines. The sel functions take parameters with the
    ''' same names, so they do not change these fields.
    ''' </summary>
    Private tarNo As Long
    Private RirekiNo As Long

    Private tarPic As PictureBox

    ''' <summary>
    ''' Slots 1 to 9 hold the nine analysed distances, with slot 5 holding the race distance itself;
    ''' index 0 is unused.
    ''' </summary>
    Private anaKyori(9) As Integer


    ''' <summary>
    ''' The ReDim must come first: anaTimeTekiseiPart writes into tempTime, and nothing else sizes
    ''' it.
    ''' </summary>
    Public Sub anaTimeTekisei()

        ReDim tempTime(R_tousuu)

        Dim kyoriNo As Integer

        For kyoriNo = 1 To 9

            ' Slot 5 copies R_kyori without rounding, so the centre column matches the exact race
            ' distance even when it is not a multiple of 100.
            If kyoriNo = 5 Then
                anaKyori(kyoriNo) = R_kyori
            Else
                ' Math.Round rounds halves away from zero. For R_kyori 1400 the nine slots run from 1000
                ' to 1800 in steps of 100. For 1450, slot 1 is 10.5, which gives 1100, and slot 2
                ' is 11.5, which gives 1200.
                anaKyori(kyoriNo) = Math.Round(((R_kyori / 100) + (kyoriNo - 5)), MidpointRounding.AwayFromZero) * 100
            End If

        Next kyoriNo

        ' Each slot fills one grid column: slot 1 goes to column 4, and so on up to slot 9 in
        ' column 12.
        For kyoriNo = 1 To 9
            anaTimeTekiseiPart(kyoriNo)
        Next kyoriNo

    End Sub

    ''' <summary>
    ''' For one distance slot, finds each runner's smallest U_time among the entries that pass every
    ''' filter, then hands the results to WriteGridBunsekiT.
    ''' </summary>
    Private Sub anaTimeTekiseiPart(ByVal kyoriNo As Integer)

        ' The handler is armed only when booKanri is False; otherwise errors go to the caller. On
        ' an error it shows a message box and skips the grid write for this slot.
        If booKanri = False Then On Error GoTo catchError


        For tarNo = 1 To R_tousuu

            ' 1000 is a sentinel above any kept time. If no entry passes, it stays in place and
            ' the cell is written blank.
            tempTime(tarNo) = 1000

            For RirekiNo = 1 To lngMaxRireki

                ' A zero time, which is what Nothing means for a number, marks an empty history
                ' slot and is skipped.
                If U_time(tarNo, RirekiNo) = Nothing Then GoTo nextrirekiLast


                ' The filters run in a fixed order, and the first False skips the entry. Only the
                ' distance comes from anaKyori; every other criterion comes from a combo with the
                ' T suffix.
                booRt = selKikan(tarNo, RirekiNo, frm00Main.cmbKikanT.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selSibaDart(tarNo, RirekiNo, frm00Main.cmbSibaT.Text)
                If booRt = False Then GoTo nextrirekiLast

                ' The Integer from anaKyori is converted to the String parameter, so selKyoriT
                ' receives text such as "1400" and tests for exact equality.
                booRt = selKyoriT(tarNo, RirekiNo, anaKyori(kyoriNo))
                If booRt = False Then GoTo nextrirekiLast

                booRt = selBaba(tarNo, RirekiNo, frm00Main.cmbBabaT.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selWaku(tarNo, RirekiNo, frm00Main.cmbWakuT.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selZyo(tarNo, RirekiNo, frm00Main.cmbZyoT.Text)
                If booRt = False Then GoTo nextrirekiLast

                ' Keeps the minimum. For example, passing times of 95.2, 94.8 and 96.0 leave 94.8.
                If tempTime(tarNo) > U_time(tarNo, RirekiNo) Then
                    tempTime(tarNo) = U_time(tarNo, RirekiNo)
                End If

nextrirekiLast:

            Next RirekiNo


        Next tarNo

        WriteGridBunsekiT(kyoriNo)
        Exit Sub

catchError:
        On Error GoTo 0
        MsgBox("Error-anaMain-01")

    End Sub


    Private Sub WriteGridBunsekiT(ByVal kyoriNo As Integer)

        ' Sorting by column 1 ascending puts the rows in the order the writes below assume: row
        ' tarNo - 1 belongs to runner tarNo.
        frm00Main.gridBunsekiT.Sort(frm00Main.gridBunsekiT.Columns(1), System.ComponentModel.ListSortDirection.Ascending)

        For tarNo As Integer = 1 To R_tousuu
            ' Any value still at or above the 1000 sentinel is shown as a blank cell; F_time
            ' formats every other value.
            If tempTime(tarNo) >= 1000 Then
                frm00Main.gridBunsekiT.Item(kyoriNo + 3, tarNo - 1).Value = ""
            Else
                frm00Main.gridBunsekiT.Item(kyoriNo + 3, tarNo - 1).Value = F_time(tempTime(tarNo))
            End If
        Next tarNo

        ' Resets the T combo backgrounds after writing. This runs once per slot, so nine times per
        ' analysis.
        frm00Main.cmbKikanT.BackColor = Color.White
        frm00Main.cmbBabaT.BackColor = Color.White
        frm00Main.cmbSibaT.BackColor = Color.White
        frm00Main.cmbWakuT.BackColor = Color.White
        frm00Main.cmbZyoT.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Aggregates index values and finishing positions over each runner's filtered history, ranks
    ''' the U_sisuu3f averages, then fills gridBunseki.
    ''' </summary>
    Public Sub anaSisuuTekisei()

        If booKanri = False Then On Error GoTo catchError

        ' ReDim zeroes every sum, count and tally, so each run starts fresh. WriteGridBunseki
        ' depends on these being sized here first.
        ReDim tempanaSisuuLast(R_tousuu, 1)
        ReDim tempAnaSisuu3f(R_tousuu, 1)
        ReDim tempMaxSisuu(R_tousuu)
        ReDim tempMaxSisuu3f(R_tousuu)

        ReDim tempKachi(R_tousuu)
        ReDim tempRentai(R_tousuu)
        ReDim tempCyaku(R_tousuu, 5)

        For tarNo = 1 To R_tousuu

            ' The -100 sentinel lets any real value become the maximum. It is replaced with 0
            ' after the loop if no entry passed.
            tempMaxSisuu(tarNo) = -100
            tempMaxSisuu3f(tarNo) = -100

            For RirekiNo = 1 To lngMaxRireki

                If U_sisuu(tarNo, RirekiNo) = Nothing Then GoTo nextrirekiLast

                booRt = selKikan(tarNo, RirekiNo, frm00Main.cmbKikan.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selSibaDart(tarNo, RirekiNo, frm00Main.cmbSiba.Text)
                If booRt = False Then GoTo nextrirekiLast

                ' Distance uses selKyori with the cmbKyori text, not the nine fixed slots used by
                ' the time analysis.
                booRt = selKyori(tarNo, RirekiNo, frm00Main.cmbKyori.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selBaba(tarNo, RirekiNo, frm00Main.cmbBaba.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selWaku(tarNo, RirekiNo, frm00Main.cmbWaku.Text)
                If booRt = False Then GoTo nextrirekiLast

                booRt = selZyo(tarNo, RirekiNo, frm00Main.cmbZyo.Text)
                If booRt = False Then GoTo nextrirekiLast


                'tempanaSisuuLast
                tempanaSisuuLast(tarNo, 0) = tempanaSisuuLast(tarNo, 0) + U_sisuu(tarNo, RirekiNo)
                tempanaSisuuLast(tarNo, 1) = tempanaSisuuLast(tarNo, 1) + 1

                'tempAnaSisuu3f
                If U_sisuu3f(tarNo, RirekiNo) <> Nothing Then
                    tempAnaSisuu3f(tarNo, 0) = tempAnaSisuu3f(tarNo, 0) + U_sisuu3f(tarNo, RirekiNo)
                    tempAnaSisuu3f(tarNo, 1) = tempAnaSisuu3f(tarNo, 1) + 1
                End If


                'tempMaxSisuu
                If U_sisuu(tarNo, RirekiNo) > tempMaxSisuu(tarNo) Then
                    tempMaxSisuu(tarNo) = U_sisuu(tarNo, RirekiNo)
                End If

                'tempMaxSisuu3f
                If U_sisuu3f(tarNo, RirekiNo) > tempMaxSisuu3f(tarNo) Then
                    tempMaxSisuu3f(tarNo) = U_sisuu3f(tarNo, RirekiNo)
                End If

                'tempKachi
                If U_cyaku(tarNo, RirekiNo) = 1 Then
                    tempKachi(tarNo) = tempKachi(tarNo) + 1
                End If

                'tempRentai
                If U_cyaku(tarNo, RirekiNo) <= 3 And U_cyaku(tarNo, RirekiNo) <> 0 Then
                    tempRentai(tarNo) = tempRentai(tarNo) + 1
                End If


                ' A position of 0 or below matches no case, so the column 5 total built later
                ' covers only recorded finishes of 1st or worse.
                Select Case U_cyaku(tarNo, RirekiNo)

                    Case Is = 1
                        tempCyaku(tarNo, 1) = tempCyaku(tarNo, 1) + 1

                    Case Is = 2
                        tempCyaku(tarNo, 2) = tempCyaku(tarNo, 2) + 1

                    Case Is = 3
                        tempCyaku(tarNo, 3) = tempCyaku(tarNo, 3) + 1

                    Case Is >= 4
                        tempCyaku(tarNo, 4) = tempCyaku(tarNo, 4) + 1

                End Select


nextrirekiLast:

            Next RirekiNo

            'なんも表示しない場合の回避
            If tempanaSisuuLast(tarNo, 1) > 0 Then
                tempanaSisuuLast(tarNo, 0) = tempanaSisuuLast(tarNo, 0) / tempanaSisuuLast(tarNo, 1)
            Else
                tempanaSisuuLast(tarNo, 0) = 0
                tempMaxSisuu(tarNo) = 0
            End If

            If tempAnaSisuu3f(tarNo, 1) > 0 Then
                tempAnaSisuu3f(tarNo, 0) = tempAnaSisuu3f(tarNo, 0) / tempAnaSisuu3f(tarNo, 1)
                ' tenkaiAgariAve receives the 3f average for the ranking below, or 0 when nothing
                ' was counted.
                tenkaiAgariAve(tarNo) = tempAnaSisuu3f(tarNo, 0)
            Else
                tempAnaSisuu3f(tarNo, 0) = 0
                tempMaxSisuu3f(tarNo) = 0
                tenkaiAgariAve(tarNo) = 0
            End If


        Next tarNo


        ' tempAveJyouni is zero-based so it can be sorted. tempHurui is indexed by runner, so
        ' IndexOf on it yields a runner number; its index 0 always stays 0.
        Dim tempAveJyouni(R_tousuu - 1) As Single
        Dim tempHurui(R_tousuu) As Single
        Dim tempNumber(R_tousuu) As Integer

        For tarNo = 1 To R_tousuu
            ' A zero average counts as Nothing. It goes into the sort array as -100 and stays 0 in
            ' tempHurui.
            If tenkaiAgariAve(tarNo) <> Nothing Then
                tempAveJyouni(tarNo - 1) = tenkaiAgariAve(tarNo)
                tempHurui(tarNo) = tenkaiAgariAve(tarNo)
            Else
                tempAveJyouni(tarNo - 1) = -100
            End If

        Next tarNo

        System.Array.Sort(tempAveJyouni)

        ' Reading the sorted array from its end gives descending order, so the highest average
        ' gets rank 1. Example: averages 35.0, 36.5 and 0 for runners 1 to 3 sort to [-100, 35.0,
        ' 36.5]. Runner 2 gets rank 1, runner 1 gets rank 2, and no rank is written for runner 3.
        For tarNo As Integer = 1 To R_tousuu
            If tempAveJyouni(R_tousuu - tarNo) > -100 Then
                tempNumber(tarNo) = Array.IndexOf(tempHurui, tempAveJyouni(R_tousuu - tarNo))
                tenkaiAgariZyuni(tempNumber(tarNo)) = tarNo
                ' IndexOf returns the first match. Zeroing the found slot lets a tied average find
                ' the other runner next time. Zero cannot collide, because only non-zero averages
                ' are stored.
                tempHurui(tempNumber(tarNo)) = 0
            End If
        Next tarNo


        WriteGridBunseki()
        Exit Sub

catchError:
        On Error GoTo 0
        MsgBox("Error-anaMain-01")

    End Sub

    Private Sub WriteGridBunseki()

        ' The same sort as in WriteGridBunsekiT, so that row tarNo - 1 belongs to runner tarNo.
        frm00Main.gridBunseki.Sort(frm00Main.gridBunseki.Columns(1), System.ComponentModel.ListSortDirection.Ascending)

        For tarNo As Integer = 1 To R_tousuu

            '期待回数最終
            frm00Main.gridBunseki.Item(9, tarNo - 1).Value = Math.Round(tempanaSisuuLast(tarNo, 0), 0)
            frm00Main.gridBunseki.Item(9, tarNo - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            '期待回数最高
            frm00Main.gridBunseki.Item(10, tarNo - 1).Value = Math.Round(tempMaxSisuu(tarNo), 0)
            frm00Main.gridBunseki.Item(10, tarNo - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            '条件2・3歴　上がり
            frm00Main.gridBunseki.Item(11, tarNo - 1).Value = Math.Round(tempAnaSisuu3f(tarNo, 0), 0)
            frm00Main.gridBunseki.Item(11, tarNo - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            '期待回数最高
            frm00Main.gridBunseki.Item(12, tarNo - 1).Value = Math.Round(tempMaxSisuu3f(tarNo), 0)
            frm00Main.gridBunseki.Item(12, tarNo - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            '着回数
            frm00Main.gridBunseki.Item(13, tarNo - 1).Value = tempCyaku(tarNo, 1) & "-" & tempCyaku(tarNo, 2) & "-" & tempCyaku(tarNo, 3) & "-" & tempCyaku(tarNo, 4)

            ' Column 5 starts at 0 from the ReDim in anaSisuuTekisei, so the total is correct only
            ' for the first write after each ReDim.
            For cyakuBetu As Integer = 1 To 4
                tempCyaku(tarNo, 5) = tempCyaku(tarNo, 5) + tempCyaku(tarNo, cyakuBetu)
            Next cyakuBetu

            ' When the total is 0, columns 14 and 15 are not written and keep their previous
            ' contents. Example: tallies of 2-1-1-4 give a total of 8, so the win rate is 2/8,
            ' shown as "25%", and the top-three rate is 4/8, shown as "50%".
            If tempCyaku(tarNo, 5) > 0 Then
                '勝率
                frm00Main.gridBunseki.Item(14, tarNo - 1).Value = Format(tempCyaku(tarNo, 1) / tempCyaku(tarNo, 5), "#0%")
                frm00Main.gridBunseki.Item(14, tarNo - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                '連対率
                frm00Main.gridBunseki.Item(15, tarNo - 1).Value = Format((tempCyaku(tarNo, 1) + tempCyaku(tarNo, 2) + tempCyaku(tarNo, 3)) / tempCyaku(tarNo, 5), "#0%")
                frm00Main.gridBunseki.Item(15, tarNo - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End If

        Next tarNo

        frm00Main.cmbKikan.BackColor = Color.White
        frm00Main.cmbBaba.BackColor = Color.White
        frm00Main.cmbKyori.BackColor = Color.White
        frm00Main.cmbSiba.BackColor = Color.White
        frm00Main.cmbWaku.BackColor = Color.White
        frm00Main.cmbZyo.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Returns True for 全枠 or when U_waku falls in the named group. A word that matches no case
    ''' reaches Exit Function and returns the default False, as does the error path.
    ''' </summary>
    Public Function selWaku(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Select Case tarWord

            Case Is = "全枠"
                Return True
            Case Is = "内枠"
                Select Case U_waku(tarNo, RirekiNo)
                    Case 1, 2, 3
                        Return True
                    Case Else
                        Return False
                End Select

            Case Is = "中枠"
                Select Case U_waku(tarNo, RirekiNo)
                    Case 4, 5, 6
                        Return True
                    Case Else
                        Return False
                End Select

            Case Is = "外枠"
                Select Case U_waku(tarNo, RirekiNo)
                    Case 7, 8
                        Return True
                    Case Else
                        Return False
                End Select

        End Select

        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-02")

    End Function

    ''' <summary>
    ''' Single words require U_baba values 1 to 4, and the combined words accept pairs. An unknown
    ''' word returns False.
    ''' </summary>
    Public Function selBaba(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Select Case tarWord
            Case Is = "全馬場"
                Return True
            Case Is = "良"
                If U_baba(tarNo, RirekiNo) = 1 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "稍重"
                If U_baba(tarNo, RirekiNo) = 2 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "重"
                If U_baba(tarNo, RirekiNo) = 3 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "不良"
                If U_baba(tarNo, RirekiNo) = 4 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "良+稍重"
                If U_baba(tarNo, RirekiNo) = 1 Or U_baba(tarNo, RirekiNo) = 2 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "重+不良"
                If U_baba(tarNo, RirekiNo) = 3 Or U_baba(tarNo, RirekiNo) = 4 Then
                    Return True
                Else
                    Return False
                End If

        End Select

        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-03")

    End Function

    ''' <summary>
    ''' Strips "m" and converts the rest to an Integer; text that does not convert raises an error.
    ''' Only an exact distance match passes.
    ''' </summary>
    Public Function selKyoriT(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Dim kyori As Integer

        kyori = Replace(tarWord, "m", "")

        If U_kyori(tarNo, RirekiNo) = kyori Then
            Return True
        Else
            Return False
        End If

        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-04")

    End Function

    ''' <summary>
    ''' The case labels are rebuilt from R_kyori on every call, and Select Case takes the first
    ''' match from the top.
    ''' </summary>
    Public Function selKyori(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Select Case tarWord
            Case Is = "全距離"
                Return True

            Case Is = Format(R_kyori, "#m")
                If U_kyori(tarNo, RirekiNo) = R_kyori Then
                    Return True
                Else
                    Return False
                End If

            ' With R_kyori 1600: "1500m～1700m" and "15～17" both pass 1500 to 1700 inclusive,
            ' "1400m～1800m" passes 1400 to 1800, "～1400m" passes below 1400 and "1800m～" passes
            ' above 1800.
            Case Is = Format(R_kyori - 100, "#m") & "～" & Format(R_kyori + 100, "#m")
                If U_kyori(tarNo, RirekiNo) >= R_kyori - 100 And _
                   U_kyori(tarNo, RirekiNo) <= R_kyori + 100 Then
                    Return True
                Else
                    Return False
                End If


            Case Is = Format((R_kyori - 100) / 100, "#") & "～" & Format((R_kyori + 100) / 100, "#")
                If U_kyori(tarNo, RirekiNo) >= R_kyori - 100 And _
                   U_kyori(tarNo, RirekiNo) <= R_kyori + 100 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = Format(R_kyori - 200, "#m") & "～" & Format(R_kyori + 200, "#m")
                If U_kyori(tarNo, RirekiNo) >= R_kyori - 200 And _
                   U_kyori(tarNo, RirekiNo) <= R_kyori + 200 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "～" & Format(R_kyori - 200, "#m")
                If U_kyori(tarNo, RirekiNo) < R_kyori - 200 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = Format(R_kyori + 200, "#m") & "～"
                If U_kyori(tarNo, RirekiNo) > R_kyori + 200 Then
                    Return True
                Else
                    Return False
                End If

            ' With R_kyori 1600, "～15" passes below 1500 and "17～" passes above 1700; both bounds
            ' are exclusive.
            Case Is = "～" & Format((R_kyori - 100) / 100, "#")
                If U_kyori(tarNo, RirekiNo) < R_kyori - 100 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = Format((R_kyori + 100) / 100, "#") & "～"
                If U_kyori(tarNo, RirekiNo) > R_kyori + 100 Then
                    Return True
                Else
                    Return False
                End If


            ' The test is below 1200, so for distances in multiples of 100 this means 1100 or
            ' less.
            Case Is = "～1100m"
                If U_kyori(tarNo, RirekiNo) < 1200 Then
                    Return True
                Else
                    Return False
                End If


            Case Is = "3000m～"
                If U_kyori(tarNo, RirekiNo) < 3000 Then
                    Return False
                Else
                    Return True
                End If


            ' Any other word is read as the lower bound of a 100 m band, so "1200m" passes 1200 to
            ' 1299. The word must contain "m": otherwise InStr gives 0, Mid gets a length of -1,
            ' and an error is raised.
            Case Else
                Dim Baru1 As Long
                Baru1 = Mid(tarWord, 1, InStr(tarWord, "m") - 1)
                If U_kyori(tarNo, RirekiNo) >= Baru1 And _
                   U_kyori(tarNo, RirekiNo) < Baru1 + 100 Then
                    Return True
                Else
                    Return False
                End If


        End Select

        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-04")

    End Function

    ''' <summary>
    ''' "芝" requires U_siba 1, "D" requires 0, and "芝+D" accepts every entry. Any other word returns
    ''' False.
    ''' </summary>
    Public Function selSibaDart(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Select Case tarWord

            Case Is = "芝+D"
                Return True

            Case Is = "芝"
                If U_siba(tarNo, RirekiNo) = 1 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "D"
                If U_siba(tarNo, RirekiNo) = 0 Then
                    Return True
                Else
                    Return False
                End If

        End Select

        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-05")

    End Function

    ''' <summary>
    ''' DateDiff counts whole days from the entry date to R_date, and each limit is strict: 89 days
    ''' passes "3ヶ月以内" but 90 fails. An unknown word returns False.
    ''' </summary>
    Public Function selKikan(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Dim iDay As Integer
        iDay = DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date)

        Select Case tarWord

            Case Is = "全期間"
                Return True

            Case Is = "3ヶ月以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 90 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "6ヶ月以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 180 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "1年以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 366 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "1.5年以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 550 Then
                    Return True
                Else
                    Return False
                End If

            Case Is = "2年以内"
                If DateDiff(DateInterval.Day, U_date(tarNo, RirekiNo), R_date) < 732 Then
                    Return True
                Else
                    Return False
                End If


        End Select


        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-06")

    End Function

    ''' <summary>
    ''' Cases are checked in order: 全場 first, then the race venue R_zyo, then the fixed words. If
    ''' R_zyo equals one of the fixed words, the venue match wins.
    ''' </summary>
    Public Function selZyo(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal tarWord As String) As Boolean

        If booKanri = False Then On Error GoTo catchError

        Dim r_Zyo_Assy As String
        r_Zyo_Assy = R_zyo

        Select Case tarWord

            Case Is = "全場"
                Return True

            Case Is = r_Zyo_Assy
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = R_zyo
                        Return True
                    Case Else
                        Return False
                End Select

            ' 右回り and 左回り test the same list and return opposite results.
            Case Is = "右回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "04", "05", "07", "盛岡", "浦和", "船橋", "川崎"
                        Return False
                    Case Else
                        Return True
                End Select

            Case Is = "左回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "04", "05", "07", "盛岡", "浦和", "船橋", "川崎"
                        Return True
                    Case Else
                        Return False
                End Select

            ' 大回り and 小回り are likewise complements over "04", "05", "08" and "09".
            Case Is = "大回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "04", "05", "08", "09"
                        Return True
                    Case Else
                        Return False
                End Select

            Case Is = "小回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "04", "05", "08", "09"
                        Return False
                    Case Else
                        Return True
                End Select

            Case Is = "右大回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "08", "09"
                        Return True
                    Case Else
                        Return False
                End Select

            Case Is = "左大回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "04", "05"
                        Return True
                    Case Else
                        Return False
                End Select

            ' 右小回り rejects the whole 左回り list and also "08" and "09".
            Case Is = "右小回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "04", "05", "07", "09", "08", "盛岡", "浦和", "船橋", "川崎"
                        Return False
                    Case Else
                        Return True
                End Select

            Case Is = "左小回り"
                Select Case U_zyo(tarNo, RirekiNo)
                    Case Is = "07", "盛岡", "浦和", "船橋", "川崎"
                        Return True
                    Case Else
                        Return False
                End Select

            ' Entries whose U_zyo starts with the full-width "Ｊ" fail. 地方 and 地方D run the same
            ' test, with no surface check.
            Case Is = "地方"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    Return False
                Else
                    Return True
                End If

            Case Is = "地方D"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    Return False
                Else
                    Return True
                End If

            Case Is = "地方D右"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    Return False
                Else
                    Select Case U_zyo(tarNo, RirekiNo)
                        Case Is = "盛岡", "浦和", "船橋", "川崎"
                            Return False
                        Case Else
                            Return True
                    End Select
                End If

            ' A "Ｊ" entry whose U_siba is not 0 reaches no Return. It falls through to Exit
            ' Function and returns False; 中央芝 behaves the same way for U_siba other than 1.
            Case Is = "中央D"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    If U_siba(tarNo, RirekiNo) = 0 Then
                        Return True
                    End If
                Else
                    Return False
                End If

            Case Is = "中央芝"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    If U_siba(tarNo, RirekiNo) = 1 Then
                        Return True
                    End If
                Else
                    Return False
                End If

            Case Is = "地方D左"
                If Mid(U_zyo(tarNo, RirekiNo), 1, 1) = "Ｊ" Then
                    Return False
                Else
                    Select Case U_zyo(tarNo, RirekiNo)
                        Case Is = "盛岡", "浦和", "船橋", "川崎"
                            Return True
                        Case Else
                            Return False
                    End Select
                End If

            ' Any other word is compared directly with U_zyo.
            Case Else
                If U_zyo(tarNo, RirekiNo) = tarWord Then
                    Return True
                Else
                    Return False
                End If

        End Select

        Exit Function

catchError:
        On Error GoTo 0
        MsgBox("Error-anaFunction-01")

    End Function

End Module
End Namespace
