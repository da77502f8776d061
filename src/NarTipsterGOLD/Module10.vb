' Computes a speed figure for every past run of every runner and then adjusts it, with
' funCalSpSisuu as the single entry point. The steps share the module-wide U_* arrays indexed by
' runner (1 to R_tousuu) and past run (0 to lngMaxRireki). Each step depends on what the earlier
' ones filled in. dbBabasa supplies U_babasa, dbAveTime supplies U_AveTime, babasaKin fills zero
' U_babasa values and sets the U_babasaHan flags, calSpSisuu builds U_sisuu and U_sisuu3f, and the
' three correction passes then rewrite U_sisuu. Each database step opens dbCon01 through
' ADO_dbOpen and closes it before returning.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Namespace NarTipsterGOLD
Module Module10

    Public Sub funCalSpSisuu()

        'DBから馬場差を読み込む(2017.4.19)
        Call dbBabasa()

        'DBから基準タイムを読み込む(2017.4.19)
        Call dbAveTime()

        ' babasaKin must come after both loaders, because it only acts on runs that have a time
        ' and a standard time but whose U_babasa is still zero.
        Call babasaKin()

        '個別指数を計算する(2006.10.14)
        Call calSpSisuu()

        ' The corrections run in a fixed order. subMoriokaSiba averages figures that have not yet
        ' been shifted by subBabaHosei, and the winner bonus is applied last, on top of both.
        Call subMoriokaSiba() '盛岡芝補正(2018.4.4)
        Call subBabaHosei() '馬場状態補正(2019.7.10)
        Call sub1cyakuHosei() '1着馬の指数をあげる(2018.12.6)

        frm00Main.StatusLabel1.Text = "読込完了"

    End Sub

    ''' <summary>
    ''' Raises the figure of a winning run by half of every margin unit above 0.5. For example, a
    ''' winner with a figure of 60 and a margin of 1.3 becomes 60 + (0.8 × 10 / 2) = 64.
    ''' </summary>
    Private Sub sub1cyakuHosei()
        Dim i As Integer
        Dim k As Integer

        'マイナスのものをプラスに(2019.1.31)
        For i = 1 To R_tousuu
            For k = 0 To lngMaxRireki
                If U_cyakusa(i, k) < 0 Then
                    U_cyakusa(i, k) = U_cyakusa(i, k) * -1
                End If
            Next
        Next

        For i = 1 To R_tousuu
            For k = 0 To lngMaxRireki
                ' Runs with a zero figure are skipped, because zero means calSpSisuu produced no
                ' figure for them.
                If U_sisuu(i, k) <> 0 And U_cyaku(i, k) = 1 Then
                    If U_cyakusa(i, k) > 0.5 Then
                        U_sisuu(i, k) = U_sisuu(i, k) + ((U_cyakusa(i, k) - 0.5) * 10 / 2)
                    End If
                End If
            Next k
        Next i

    End Sub

    ''' <summary>
    ''' Shifts each figure by the difference between the good-going entry (baba1) and the entry for
    ''' that run's going in T_baba. The lookup is keyed by venue and surface.
    ''' </summary>
    Private Sub subBabaHosei()
        Dim i As Integer
        Dim k As Integer
        Dim sngBabaHan(4) As Single

        Dim rs As New ADODB.Recordset
        Dim strSQL As String

        '馬場状態用補正(2019.7.10)
        Call ADO_dbOpen(1, strNarBaseFileName, "YOUR_DB_PASSWORD")
        strSQL = "SELECT * FROM version"
        rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Dim c As Date = rs.Fields("newDate").Value
        If c < CDate("2019/7/7") Then
            rs.Close()
            dbCon01.Close()
            Exit Sub
        End If
        rs.Close()

        For i = 1 To R_tousuu
            For k = 0 To lngMaxRireki
                Dim l As Integer
                ' Slot 0 stays zero, so a run whose U_baba is 0 gets baba1 added in full. U_baba
                ' must lie between 0 and 4 to index this array.
                For l = 0 To 4
                    sngBabaHan(l) = 0.0#
                Next
                If U_zyo(i, k) <> "" Then
                    strSQL = "SELECT * FROM T_baba WHERE S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(i, k)), "'", "''") & "'"
                    ' This matches on the past race's surface U_siba.
                    strSQL = strSQL & " AND S_sibaD = " & U_siba(i, k)
                    rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.RecordCount > 0 Then
                        For l = 1 To 4
                            sngBabaHan(l) = rs.Fields("baba" & CStr(l)).Value
                        Next
                        If U_sisuu(i, k) <> 0 Then
                            ' Example: baba1 = 0.0 and baba3 = −0.6 with U_baba = 3 adds 0.6. Runs
                            ' on going 1 are unchanged.
                            U_sisuu(i, k) = U_sisuu(i, k) + (sngBabaHan(1) - sngBabaHan(U_baba(i, k)))

                        End If
                    End If
                    rs.Close()
                End If
            Next k
        Next i

        dbCon01.Close()

    End Sub

    ''' <summary>
    ''' For each runner, first builds the average and the maximum of the eligible figures. It then
    ''' replaces the figure of every turf run (U_siba = 1) at the venue 盛岡 with that average,
    ''' adjusted by the finishing position.
    ''' </summary>
    Private Sub subMoriokaSiba()
        Dim i As Integer
        Dim k As Integer
        Dim c As Integer
        Dim tarwa As Single
        Dim maxva As Single

        c = 0
        tarwa = 0.0#
        maxva = -100.0#
        For i = 1 To R_tousuu
            c = 0
            tarwa = 0.0#
            maxva = -100.0#
            For k = 0 To lngMaxRireki
                ' A run is eligible only if it is strictly before the race date, within tarKikan
                ' days of it, flagged in U_babasaHan and has a nonzero figure.
                If U_date(i, k) < R_date And DateDiff(DateInterval.Day, U_date(i, k), R_date) < tarKikan Then
                    If U_babasaHan(i, k) = True And U_sisuu(i, k) <> 0 Then
                        Dim tmpSisuu As Single
                        ' Both branches take the figure unchanged, so runs on the other surface
                        ' count the same as runs on this race's surface.
                        If U_siba(i, k) = R_siba Then

                            tmpSisuu = U_sisuu(i, k)

                        Else
                            tmpSisuu = U_sisuu(i, k)
                        End If
                        c = c + 1
                        tarwa = tarwa + tmpSisuu
                        If tmpSisuu > maxva Then
                            maxva = tmpSisuu
                        End If
                    End If
                End If
            Next k
            ' Column 1 of both arrays stores the count of runs used. When no run qualifies, the
            ' average and maximum are stored as 0.
            If c > 0 Then
                nenSimpleAve(i, 0) = tarwa / c
                nenSimpleAve(i, 1) = c
                nenSimpleMax(i, 0) = maxva
                nenSimpleMax(i, 1) = c
            Else
                nenSimpleAve(i, 0) = 0.0#
                nenSimpleAve(i, 1) = c
                nenSimpleMax(i, 0) = 0.0#
                nenSimpleMax(i, 1) = c
            End If
        Next i

        ' The average already includes the very runs being replaced here, because it was computed
        ' before this loop.
        For i = 1 To R_tousuu
            For k = 0 To lngMaxRireki
                If U_zyo(i, k) = "盛岡" And U_siba(i, k) = 1 And U_cyaku(i, k) > 0 Then
                    U_babasaHan(i, k) = False
                    ' Example: an average of 50 gives 50 + (3 − 5) + 2 = 50 for a third-place
                    ' finish and 54 for seventh. Clearing the flag keeps the replaced figure out
                    ' of any later flag-based averaging.
                    U_sisuu(i, k) = nenSimpleAve(i, 0) + (U_cyaku(i, k) - 5) + 2
                End If
            Next k
        Next i

    End Sub

    '基準タイムの読込(2017.4.19)
    Private Sub dbAveTime()

        Dim i As Integer
        Dim k As Integer
        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim strSQL As String

        Call ADO_dbOpen(1, strNarBaseFileName, "YOUR_DB_PASSWORD")

        For i = 1 To R_tousuu

            ' The status text changes for every runner, but the form is repainted only on every
            ' fifth runner to keep the loop fast.
            frm00Main.StatusLabel1.Text = "予想中・・・基準タイムの読込(" & i & "/" & R_tousuu & ")"
            If i Mod 5 = 0 Then
                frm00Main.Refresh()
            End If

            For k = 0 To lngMaxRireki
                If U_zyo(i, k) <> "" Then

                    ' Single quotes in the converted venue name are doubled so the name stays a
                    ' valid Access string literal.
                    strSQL = "SELECT * FROM T_avetime WHERE A_class = 'ave' AND A_kyori = " & U_kyori(i, k) & " AND A_zyo = '" & Replace(F_convertZyoJRA(U_zyo(i, k)), "'", "''") & "' AND A_siba = " & U_siba(i, k)
                    rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.RecordCount > 0 Then
                        U_AveTime(i, k) = rs.Fields("A_time").Value
                    End If
                    rs.Close()

                End If
            Next k
        Next i

        dbCon01.Close()

    End Sub

    '馬場差の読込(2017.4.19)
    Private Sub dbBabasa()

        Dim i As Integer
        Dim k As Integer

        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim strSQL As String

        Call ADO_dbOpen(1, strNarBaseFileName, "YOUR_DB_PASSWORD")

        For i = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "予想中・・・馬場差の読込(" & i & "/" & R_tousuu & ")"
            If i Mod 5 = 0 Then
                frm00Main.Refresh()
            End If

            For k = 0 To lngMaxRireki
                If U_zyo(i, k) <> "" Then

                    strSQL = "SELECT * FROM T_sisuu WHERE S_date = #" & U_date(i, k) & "# AND S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(i, k)), "'", "''") & "' AND S_siba = " & U_siba(i, k)

                    rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.RecordCount > 0 Then
                        U_babasa(i, k) = rs.Fields("S_sisuu").Value
                    Else
                        'データがない場合は出馬表に載っている馬場差で計算する(2018.5.17)
                        U_babasaHan(i, k) = False
                    End If
                    rs.Close()
                End If
            Next k
        Next i

        dbCon01.Close()

    End Sub

    ''' <summary>
    ''' For runs that have both a time and a standard time but a zero track-condition figure,
    ''' borrows the most recent earlier figure recorded at the same venue, surface and going.
    ''' </summary>
    Private Sub babasaKin()

        Dim i As Integer
        Dim k As Integer

        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim strSQL As String

        Call ADO_dbOpen(1, strNarBaseFileName, "YOUR_DB_PASSWORD")

        For i = 1 To R_tousuu
            For k = 0 To lngMaxRireki
                ' Every run that does not go through the fallback, including runs without a time,
                ' is flagged True. This overwrites any False set by dbBabasa.
                If U_time(i, k) > 0 And U_AveTime(i, k) > 0 And U_babasa(i, k) = 0 Then
                    U_babasaHan(i, k) = False

                    Dim kijunDate As String
                    kijunDate = Format$(U_date(i, k), "yyyy/MM/dd")

                    ' S_date DESC with a strict "<" makes the first row the latest earlier day. If
                    ' there is no such day, U_babasa stays 0 and the flag stays False.
                    strSQL = "SELECT * FROM T_sisuu WHERE S_baba = " & U_baba(i, k) & " AND S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(i, k)), "'", "''") & "' AND S_siba = " & U_siba(i, k) & " AND S_date < #" & kijunDate & "# ORDER BY S_date DESC"

                    rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.RecordCount > 0 Then
                        U_babasa(i, k) = rs.Fields("S_sisuu").Value
                    End If
                    rs.Close()
                Else
                    '馬場差が存在する場合はフラグをたてる(2018.5.17)
                    U_babasaHan(i, k) = True
                End If
            Next k
        Next i

        dbCon01.Close()

    End Sub

    '個別指数を計算する(2006.10.14)
    Private Sub calSpSisuu()

        Dim i As Integer
        Dim k As Integer
        Dim sngHutanHosei As Single

        Dim lngKyoriHosei As Long
        ' lngKyoriHosei stays 0, so the distance term adds nothing in either formula.
        lngKyoriHosei = 0

        Dim sngJraHosei As Single
        sngJraHosei = 0.0#

        For i = 1 To R_tousuu
            For k = 0 To lngMaxRireki

                ' Venue names starting with a full-width Ｊ get sngJraSisuuHosei added to both
                ' figures.
                If Mid$(U_zyo(i, k), 1, 1) = "Ｊ" Then
                    sngJraHosei = sngJraSisuuHosei
                Else
                    sngJraHosei = 0.0#
                End If

                If U_time(i, k) > 0 And U_AveTime(i, k) > 0 Then

                    sngHutanHosei = ((U_hutan(i, k) - 55) * 0.5)

                    ' Example: standard time 100.0, time 99.0, distance 1600 and U_babasa 0.5 give
                    ' ((1/1600) × 1600 + 0.5) × 10 + 50 = 65. A weight of 57 then adds (57 − 55) ×
                    ' 0.5 × 1600 / 1600 = 1, for 66.
                    U_sisuu(i, k) = (((U_AveTime(i, k) - U_time(i, k)) / U_kyori(i, k)) * 1600 + U_babasa(i, k)) * 10 + 50
                    U_sisuu(i, k) = U_sisuu(i, k) + lngKyoriHosei + sngHutanHosei * U_kyori(i, k) / 1600

                    U_sisuu(i, k) = U_sisuu(i, k) + sngJraHosei

                End If

                '3Fは2/3に換算する(2018.11.1)
                If U_3f(i, k) > 0 And U_AveTime(i, k) > 0 Then
                    sngHutanHosei = ((U_hutan(i, k) - 55) * 0.5)

                    ' The closing-section figure compares U_3f with 600/distance of the standard
                    ' time. Example: standard time 96, distance 1600, U_3f 35.5 and U_babasa 0.5
                    ' give (0.5 / 1600 × 1500 + 0.2) × 10 + 40 = 46.6875. A weight of 57 then adds
                    ' 0.35, giving 47.0375.
                    U_sisuu3f(i, k) = ((((U_AveTime(i, k) * 600 / U_kyori(i, k)) - U_3f(i, k)) / U_kyori(i, k)) * 1500 + U_babasa(i, k) * 0.4) * 10 + 40
                    U_sisuu3f(i, k) = U_sisuu3f(i, k) + lngKyoriHosei * 0.35 + sngHutanHosei * 0.35
                    U_sisuu3f(i, k) = U_sisuu3f(i, k) + sngJraHosei

                End If
            Next k
        Next i

    End Sub

    '馬場差の読込(2017.4.19)
    Private Sub dbBabasa_bak()

        Dim i As Integer
        Dim k As Integer

        Dim oledbConn As OleDb.OleDbConnection
        Dim oDataView As System.Data.DataView
        Dim oRow As System.Data.DataRow
        Dim oAdapter As OleDb.OleDbDataAdapter
        Dim oDataSet As System.Data.DataSet
        Dim strSQL As String

        oledbConn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        strSQL = "SELECT * FROM T_sisuu"
        oAdapter = New OleDb.OleDbDataAdapter(strSQL, oledbConn)
        oDataSet = New System.Data.DataSet("dsBaba")
        oAdapter.Fill(oDataSet, "dsBaba")

        For i = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "予想中・・・馬場差の読込(" & i & "/" & R_tousuu & ")"
            frm00Main.Refresh()

            For k = 0 To lngMaxRireki
                If U_zyo(i, k) <> "" Then

                    strSQL = "S_date = #" & U_date(i, k) & "# AND S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(i, k)), "'", "''") & "' AND S_siba = " & U_siba(i, k)

                    oDataView = New System.Data.DataView(oDataSet.Tables("dsBaba"), _
                    strSQL, "", DataViewRowState.CurrentRows)

                    If oDataView.Count > 0 Then
                        U_babasa(i, k) = oDataView.Item(0).Item(3)
                    End If

                End If
            Next k
        Next i

        oledbConn.Close()

    End Sub

    '基準タイムの読込(2017.4.19)
    Private Sub dbAveTime_bak()

        Dim i As Integer
        Dim k As Integer

        Dim oledbConn As OleDb.OleDbConnection
        Dim oDataView As System.Data.DataView
        Dim oRow As System.Data.DataRow
        Dim oAdapter As OleDb.OleDbDataAdapter
        Dim oDataSet As System.Data.DataSet
        Dim strSQL As String
        Dim sinsiCho As Integer

        oledbConn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        strSQL = "SELECT * FROM T_avetime"
        oAdapter = New OleDb.OleDbDataAdapter(strSQL, oledbConn)
        oDataSet = New System.Data.DataSet("dsAve")
        oAdapter.Fill(oDataSet, "dsAve")
        sinsiCho = 1

        For i = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "予想中・・・基準タイムの読込(" & i & "/" & R_tousuu & ")"
            frm00Main.Refresh()

            For k = 0 To lngMaxRireki
                If U_zyo(i, k) <> "" Then

                    If Left(U_zyo(i, k), 1) = "Ｊ" Then
                        sinsiCho = 0
                    Else
                        sinsiCho = 1
                    End If

                    strSQL = "A_class = 'ave' AND A_kyori = " & U_kyori(i, k) & " AND A_sin_kyu = " & sinsiCho & " AND A_zyo = '" & Replace(F_convertZyoJRA(U_zyo(i, k)), "'", "''") & "' AND A_siba = " & U_siba(i, k)

                    oDataView = New System.Data.DataView(oDataSet.Tables("dsAve"), _
                    strSQL, "", DataViewRowState.CurrentRows)

                    If oDataView.Count > 0 Then
                        U_AveTime(i, k) = oDataView.Item(0).Item(4)

                        ' For distances under 1000, venues outside the listed names get hosei = 1.
                        ' For example, at distance 800 that takes 1000 / 800 = 1.25 off the
                        ' standard time.
                        If U_kyori(i, k) < 1000 Then
                            Dim hosei As Single
                            If Left(U_zyo(i, k), 1) = "Ｊ" Then
                                hosei = 0
                            Else
                                Select Case U_zyo(i, k)
                                    Case "浦和"
                                        hosei = 0
                                    Case "船橋"
                                        hosei = 0
                                    Case "川崎"
                                        hosei = 0
                                    Case "大井"
                                        hosei = 0
                                    Case "金沢"
                                        hosei = 0
                                    Case "笠松"
                                        hosei = 0
                                    Case "名古"
                                        hosei = 0
                                    Case "佐賀"
                                        hosei = 0
                                    Case "高知"
                                        hosei = 0
                                    Case "盛岡"
                                        hosei = 0
                                    Case Else
                                        hosei = 1
                                End Select
                            End If
                            U_AveTime(i, k) = U_AveTime(i, k) - (hosei * 1000 / U_kyori(i, k))
                        End If

                    End If
                End If
            Next k
        Next i

        oledbConn.Close()

    End Sub

End Module
End Namespace
