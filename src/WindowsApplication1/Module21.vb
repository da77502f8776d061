' Builds the head-to-head grid, with one column for each race in which at least two horses of the
' current field both ran, newest first. drawTaisen scans every pair of horses' histories in U_zyo,
' U_date and U_rno and turns each shared race into a key string. It removes duplicate keys,
' compacts the rest into TaisenRaceZyun, sorts them by date, and passes the count to
' WriteGridTaisen. WriteGridTaisen decodes each key back into venue, date and race number to fill
' the headers and the U_cyaku and U_sisuu cells.
Option Compare Text
Option Explicit On

Namespace WindowsApplication1
Module Module21

    Dim booRt As Boolean
    Dim tarNo As Long
    Dim RirekiNo As Long
    Dim TaisenRace() As String
    Dim TaisenRaceZyun() As String
    Sub drawTaisen()
        'テーブルのデータを配列に入れる

        Dim i, ou2, sai, taiCount, j, k As Long
        Dim sai2 As String
        Dim datOld, datSai As Date
        Dim jra As Integer

        ' Errors are caught only when booKanri is False. In that case any runtime error here or in
        ' WriteGridTaisen jumps to Lavel1, shows a message and leaves the grid unwritten;
        ' otherwise errors reach the caller.
        If booKanri = False Then
            On Error GoTo Lavel1
        End If
        '絞込み
        ReDim TaisenRace(1)
        taiCount = 1
        For tarNo = 1 To R_tousuu - 1
            For RirekiNo = 1 To lngMaxRireki
                For j = tarNo + 1 To R_tousuu
                    For k = 1 To lngMaxRireki
                        ' A race matches when venue, date and race number agree and the venue is
                        ' not blank; Option Compare Text makes the string comparisons text-based.
                        If U_zyo(tarNo, RirekiNo) = U_zyo(j, k) And U_date(tarNo, RirekiNo) = U_date(j, k) And U_rno(tarNo, RirekiNo) = U_rno(j, k) And _
                           U_zyo(tarNo, RirekiNo) <> "" And _
                           U_zyo(j, k) <> "" Then
                            ' Each key is the venue, a yyMMdd date and a two-digit race number
                            ' joined together. The sort and WriteGridTaisen read the fields back
                            ' by position, taking the venue as two characters, or three when it
                            ' starts with Ｊ.
                            TaisenRace(taiCount) = U_zyo(tarNo, RirekiNo) & Format(U_date(tarNo, RirekiNo), "yyMMdd") & Format(U_rno(tarNo, RirekiNo), "00")

                            taiCount = taiCount + 1
                            ReDim Preserve TaisenRace(taiCount)
                            Exit For
                        End If
                    Next
                    ' After the k loop exits on a match, k holds the matching slot, and a value
                    ' below lngMaxRireki ends the scan of later horses. With no match, or a match
                    ' in the last slot, later horses are still checked.
                    If k < lngMaxRireki Then
                        Exit For
                    End If
                Next
            Next
        Next
        ' Repeats are blanked and the first occurrence is kept, so a race found through several
        ' pairs is listed once.
        For tarNo = 1 To UBound(TaisenRace)
            For j = tarNo + 1 To UBound(TaisenRace)
                If TaisenRace(tarNo) = TaisenRace(j) Then
                    TaisenRace(j) = ""
                End If
            Next
        Next
        ' Non-blank keys are copied in order into TaisenRaceZyun(1 To taiCount); ReDim Preserve
        ' drops any longer contents left from an earlier call.
        taiCount = 0
        For tarNo = 1 To UBound(TaisenRace)
            If TaisenRace(tarNo) <> "" Then
                taiCount = taiCount + 1
                ReDim Preserve TaisenRaceZyun(taiCount)
                TaisenRaceZyun(taiCount) = TaisenRace(tarNo)
            End If
        Next
        If taiCount > 0 Then
            ' Insertion sort, newest first: each key moves in front of the first earlier key that
            ' has an older date, and equal dates keep their order. For keys dated old then new,
            ' the second key finds the first one older and moves ahead of it.
            For tarNo = 2 To UBound(TaisenRaceZyun)
                If Mid(TaisenRaceZyun(tarNo), 1, 1) = "Ｊ" Then
                    jra = 1
                Else
                    jra = 0
                End If
                ' The date digits start at position 3, or 4 after a Ｊ prefix, and are passed to
                ' CDate as yy/MM/dd text.
                datSai = CDate(Mid(TaisenRaceZyun(tarNo), 3 + jra, 2) & "/" & Mid(TaisenRaceZyun(tarNo), 5 + jra, 2) _
                          & "/" & Mid(TaisenRaceZyun(tarNo), 7 + jra, 2))
                For j = 1 To tarNo - 1
                    If Mid(TaisenRaceZyun(j), 1, 1) = "Ｊ" Then
                        jra = 1
                    Else
                        jra = 0
                    End If
                    datOld = CDate(Mid(TaisenRaceZyun(j), 3 + jra, 2) & "/" & Mid(TaisenRaceZyun(j), 5 + jra, 2) _
                                              & "/" & Mid(TaisenRaceZyun(j), 7 + jra, 2))
                    If datOld < datSai Then
                        sai2 = TaisenRaceZyun(tarNo)
                        ' Shifts keys j through tarNo - 1 up one slot; at j = 1 it copies the
                        ' unused slot 0, which is then overwritten.
                        For sai = tarNo To j Step -1

                            TaisenRaceZyun(sai) = TaisenRaceZyun(sai - 1)
                        Next
                        TaisenRaceZyun(j) = sai2
                        Exit For
                    End If
                Next
            Next
        End If

        ' taiCount is 0 when no shared race exists, and WriteGridTaisen then builds only the seven
        ' fixed columns.
        WriteGridTaisen(taiCount)
        Exit Sub
Lavel1:
        On Error GoTo 0
        MsgBox("Error-Taisen-01")

    End Sub
    Private Sub WriteGridTaisen(ByVal taiCount As Integer)

        Dim i, j As Integer

        Dim sDAY As Date
        Dim jra As Integer
        Dim Onrace_yobi As String
        Dim intkyori As Integer
        Dim ScbaHde As String
        Dim jyutaisai As Integer
        Dim f As String
        Dim itaiKensaku As Integer
        Dim itaiKensakuS As Integer
        Dim matihor As Single
        Dim itai, jtai, taikai, jjtai, jjtaisai As Integer
        Dim sirusiKensaku, jjtaisaKensaku As Integer
        Dim iwaku, jwaku As Integer
        With frm00Main.gridTaisen

            ' Seven fixed columns plus one per shared race, starting at column 7.
            If taiCount > 0 Then
                .ColumnCount = 7 + UBound(TaisenRaceZyun)
            Else
                .ColumnCount = 7

            End If

            .RowCount = R_tousuu + 1
            ' Column-level wrapping overrides the grid default set below, so cells wrap except
            ' where a cell style turns it off, as in the name column.
            For iwaku = 0 To .ColumnCount - 1
                .Columns(iwaku).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            .RowHeadersVisible = False     '行ヘッダを非表示
            .ColumnHeadersDefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.MiddleCenter

            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            '選択不能
            .ReadOnly = True

            '勝負間のタイトル
            .Columns(4).HeaderText = "勝"
            .Columns(5).HeaderText = "負"
            .Columns(6).HeaderText = "率"
            'グリッドにデータセット

            For i = 1 To R_tousuu
                '枠
                frm00Main.gridTaisen.Item(0, i - 1).Value = U_waku(i, 0)
                frm00Main.gridTaisen.Item(0, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' Colors are reset first because the grid is reused between calls; frame 1 and any
                ' unlisted value keep the default.
                frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.Empty
                frm00Main.gridTaisen.Item(0, i - 1).Style.ForeColor = Color.Empty
                Select Case U_waku(i, 0)
                    Case 1
                    Case 2
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.Black '黒色
                        frm00Main.gridTaisen.Item(0, i - 1).Style.ForeColor = Color.White '白色
                    Case 3
                        '赤色
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.Red
                    Case 4
                        '水色
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.LightBlue
                    Case 5
                        '黄色
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.LightYellow
                    Case 6
                        '緑色
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.LightGreen
                    Case 7
                        '橙色
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.Orange
                    Case 8
                        'ピンク
                        frm00Main.gridTaisen.Item(0, i - 1).Style.BackColor = Color.Pink
                End Select
                '馬番
                frm00Main.gridTaisen.Item(1, i - 1).Value = i
                frm00Main.gridTaisen.Item(1, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                frm00Main.gridTaisen.Item(2, i - 1).Value = sirusi(i)
                frm00Main.gridTaisen.Item(2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                frm00Main.gridTaisen.Item(3, i - 1).Value = U_name(i)
                frm00Main.gridTaisen.Item(3, i - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
                frm00Main.gridTaisen.Item(3, i - 1).Style.WrapMode = DataGridViewTriState.False
                frm00Main.gridTaisen.Item(4, i - 1).Value = anaTaisen(i, 0, 0)
                frm00Main.gridTaisen.Item(5, i - 1).Value = anaTaisen(i, 0, 1)
                ' The rate is wins over bouts, so 3 wins and 1 loss give 0.75, shown as 75%. With
                ' no bouts it shows 0% instead of dividing by zero.
                If anaTaisen(i, 0, 0) + anaTaisen(i, 0, 1) > 0 Then
                    matihor = anaTaisen(i, 0, 0) / (anaTaisen(i, 0, 0) + anaTaisen(i, 0, 1))
                    frm00Main.gridTaisen.Item(6, i - 1).Value = Format(matihor, "#0%")
                Else
                    frm00Main.gridTaisen.Item(6, i - 1).Value = Format(0, "#0%")
                End If
            Next i
            If taiCount > 0 Then
                For jtai = 1 To UBound(TaisenRaceZyun)
                    For itai = 1 To R_tousuu
                        frm00Main.gridTaisen.Item(jtai + 6, itai - 1).Value = ""
                    Next
                Next

                For jjtai = 1 To UBound(TaisenRaceZyun)

                    If Mid(TaisenRaceZyun(jjtai), 1, 1) = "Ｊ" Then
                        jra = 1
                    Else
                        jra = 0
                    End If
                    jjtaisai = 0
                    Onrace_yobi = Mid(TaisenRaceZyun(jjtai), 1, 2 + jra)
                    sDAY = CDate(Mid(TaisenRaceZyun(jjtai), 3 + jra, 2) & "/" & Mid(TaisenRaceZyun(jjtai), 5 + jra, 2) & "/" & Mid(TaisenRaceZyun(jjtai), 7 + jra, 2))
                    jyutaisai = CInt(Mid(TaisenRaceZyun(jjtai), 9 + jra, 2))
                    ' The first horse whose history holds this race supplies the distance and the
                    ' surface for the header, and jjtaisai > 0 stops the search. Unlike
                    ' drawTaisen, this search also covers history slot 0.
                    For taikai = 1 To R_tousuu
                        If jjtaisai > 0 Then
                            Exit For
                        End If
                        For itaiKensaku = 0 To lngMaxRireki
                            If U_zyo(taikai, itaiKensaku) = Onrace_yobi And U_date(taikai, itaiKensaku) = sDAY And _
                                U_rno(taikai, itaiKensaku) = jyutaisai Then
                                jjtaisai = U_kyori(taikai, itaiKensaku)
                                If U_siba(taikai, itaiKensaku) = 0 Then
                                    ScbaHde = "D"
                                Else
                                    ScbaHde = "芝"
                                End If
                                Exit For

                            End If
                        Next
                    Next
                    ' The header has three lines, split by CR LF: venue, MM/dd, and the surface (D
                    ' for 0, otherwise 芝) followed by the distance.
                    frm00Main.gridTaisen.Columns(jjtai + 6).HeaderText = _
                        Onrace_yobi & Chr(13) & Chr(10) & Format(sDAY, "MM/dd") & Chr(13) & Chr(10) & ScbaHde & CStr(jjtaisai)

                    ' Each horse that ran the race gets its finishing position and U_sisuu rounded
                    ' to a whole number; the others keep the blank set above.
                    For sirusiKensaku = 1 To R_tousuu
                        For jjtaisaKensaku = 0 To lngMaxRireki
                            If U_zyo(sirusiKensaku, jjtaisaKensaku) = Onrace_yobi And U_date(sirusiKensaku, jjtaisaKensaku) = sDAY And _
                                U_rno(sirusiKensaku, jjtaisaKensaku) = jyutaisai Then
                                frm00Main.gridTaisen.Item(jjtai + 6, sirusiKensaku - 1).Value = U_cyaku(sirusiKensaku, jjtaisaKensaku) & "着 " & Format(U_sisuu(sirusiKensaku, jjtaisaKensaku), "#0")
                                Exit For
                            End If
                        Next
                    Next
                Next
            End If
            frm00Main.gridTaisen.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            frm00Main.gridTaisen.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)


        End With

        Exit Sub
    End Sub

End Module
End Namespace
