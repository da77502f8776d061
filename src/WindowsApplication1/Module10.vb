' Option Compare Text makes the "Ｊ" prefix tests and Select Case matches below compare as text
' rather than binary. funCalSpSisuu fills shared per-horse, per-race arrays in a fixed order and
' then turns them into speed and last-600 m indices. The order is dbBabasa (track variant by
' date), then dbAveTime (standard time), then babasaKin (fallback variant), then calSpSisuu (the
' formulas). Each loader opens its own connection through ADO_dbOpen and closes dbCon01 when done.
' The arrays are indexed by horse r from 1 to R_tousuu and by past run i from 0 to lngMaxRireki.
Option Compare Text

Namespace WindowsApplication1

Module Module10


#Region "関数"

    ' ------------------------------------------------------
    '　機能：走破速度　算出
    ' ------------------------------------------------------
    Public Sub funCalSpSisuu()

        ' babasaKin needs both U_babasa and U_AveTime loaded before it runs, and calSpSisuu needs
        ' everything, so the four calls must stay in this order.
        Call dbBabasa()
        Call dbAveTime()
        Call babasaKin()
        Call calSpSisuu()
        frm00Main.StatusLabel1.Text = "読込完了"

    End Sub
    ''' <summary>
    ''' Fills U_AveTime(r, i) with the A_time of the 'ave' row in T_avetime that matches the run's
    ''' distance, class type, venue and surface.
    ''' </summary>
    Private Sub dbAveTime()

        Dim Ske As String
        Dim i As Integer, r As Integer
        Dim tmpType As Integer   '種別
        Dim kin As Single

        Dim dbRs01 As ADODB.Recordset
        Dim dbRs02 As ADODB.Recordset

        dbRs01 = New ADODB.Recordset
        dbRs02 = New ADODB.Recordset

        'ADOデータベースOPEN
        Call ADO_dbOpen(1, F_appPath() & "\narbase.dat", "YOUR_DB_PASSWORD")

        For r = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・基準タイムの読込(" & r & "/" & R_tousuu & ")"
            frm00Main.Refresh()
            For i = 0 To lngMaxRireki
                If U_zyo(r, i) <> "" Then
                    ' Venues starting with a full-width "Ｊ" get A_sin_kyu 0; every other non-empty
                    ' venue gets 1.
                    If Left(U_zyo(r, i), 1) = "Ｊ" Then
                        tmpType = 0
                    Else
                        tmpType = 1
                    End If

                    Ske = "SELECT * FROM T_avetime WHERE A_class = 'ave' AND " &
                        "A_kyori = " & U_kyori(r, i) & " AND A_sin_kyu = " & tmpType & " AND A_zyo = '" & Replace(F_convertZyoJRA(U_zyo(r, i)), "'", "''") & "' AND A_siba = " & U_siba(r, i)
                    ' Cursor type 1 with lock type 3 makes RecordCount a real count; a
                    ' forward-only cursor would report -1, and the test below would never pass.
                    dbRs01.Open(Ske, dbCon01, 1, 3)
                    ' With no matching row the array entry keeps its previous value, which for an
                    ' unset Single is 0. calSpSisuu treats 0 as "no standard time" and skips that
                    ' run.
                    If dbRs01.RecordCount > 0 Then
                        U_AveTime(r, i) = CSng(dbRs01.Fields("A_time").Value)
                    End If
                    dbRs01.Close()
                End If
            Next i
        Next r

        ' dbCon01 is closed here, so each loader depends on ADO_dbOpen to reopen it.
        dbCon01.Close()

    End Sub
    ''' <summary>
    ''' Looks up the track variant (S_sisuu) recorded for the exact race date, venue and surface and
    ''' stores it in U_babasa.
    ''' </summary>
    Private Sub dbBabasa()

        Dim Ske As String
        Dim i As Integer, r As Integer
        Dim dbRs01 As ADODB.Recordset
        Dim dbRs02 As ADODB.Recordset
        dbRs01 = New ADODB.Recordset
        dbRs02 = New ADODB.Recordset
        'ADOデータベースOPEN
        Call ADO_dbOpen(1, F_appPath() & "\narbase.dat", "YOUR_DB_PASSWORD")

        For r = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・馬場差の読込(" & r & "/" & R_tousuu & ")"
            frm00Main.Refresh()
            For i = 0 To lngMaxRireki
                If U_zyo(r, i) <> "" Then
                    ' U_date is spliced into a Jet #...# date literal through default string
                    ' conversion, with no explicit Format as in babasaKin.
                    Ske = "SELECT * FROM T_sisuu WHERE S_date = #" & U_date(r, i) & "# AND S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(r, i)), "'", "''") & "' AND S_siba = " & U_siba(r, i)
                    dbRs01.Open(Ske, dbCon01, 1, 3)
                    If dbRs01.RecordCount > 0 Then
                        U_babasa(r, i) = CSng(dbRs01.Fields("S_sisuu").Value)
                    End If
                    dbRs01.Close()
                End If
            Next i
        Next r

        dbCon01.Close()

    End Sub
    ''' <summary>
    ''' For runs that have a time and a standard time but no same-day variant, this borrows the
    ''' variant from the latest earlier day with the same going (S_baba), venue and surface.
    ''' </summary>
    Private Sub babasaKin()   '前走に馬場差が変則の場合

        Dim Ske As String
        Dim i As Integer, r As Integer

        Dim dbRs02 As ADODB.Recordset
        Dim dbRs01 As ADODB.Recordset
        dbRs01 = New ADODB.Recordset
        dbRs02 = New ADODB.Recordset

        Call ADO_dbOpen(1, F_appPath() & "\narbase.dat", "YOUR_DB_PASSWORD")

        For r = 1 To R_tousuu
            For i = 0 To lngMaxRireki

                ' U_babasa = 0 is read as "not found", so a genuine zero variant also triggers the
                ' fallback query.
                If U_time(r, i) > 0 And U_AveTime(r, i) > 0 And U_babasa(r, i) = 0 Then
                    U_babasaHan(r, i) = False

                    ' S_date < run date with ORDER BY S_date DESC puts the nearest earlier day
                    ' first, and only that first row is read.
                    Ske = "SELECT * FROM T_sisuu WHERE S_baba = " & U_baba(r, i) & " AND S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(r, i)), "'", "''") & "' AND S_siba = " & U_siba(r, i) &
                        " AND S_date < #" & Format(U_date(r, i), "yyyy/MM/dd") & "# ORDER BY S_date DESC"
                    dbRs01.Open(Ske, dbCon01, 1, 3)
                    If dbRs01.RecordCount > 0 Then
                        U_babasa(r, i) = CSng(dbRs01.Fields("S_sisuu").Value)
                    End If
                    dbRs01.Close()
                Else
                    ' True marks runs that need no fallback, either because a variant was found or
                    ' because time data is missing. False marks runs that went through the
                    ' fallback query, even if that query returned no row.
                    U_babasaHan(r, i) = True
                End If
            Next i
        Next r

        dbCon01.Close()

    End Sub
    ''' <summary>
    ''' Computes U_sisuu and U_sisuu3f for every run with a standard time. U_kyori must be nonzero,
    ''' because both formulas divide by it.
    ''' </summary>
    Private Sub calSpSisuu()

        Dim hutan As Single
        Dim i As Integer, r As Integer
        Dim lngKin As Long
        Dim ZyoKin As Single
        Dim tmpType As Integer   '種別

        ' lngKin stays 0, so its terms add nothing to either index.
        lngKin = 0

        For r = 1 To R_tousuu
            For i = 0 To lngMaxRireki

                If U_time(r, i) > 0 And U_AveTime(r, i) > 0 Then
                    ' hutan is the carried weight relative to 55 and is scaled by distance over
                    ' 1500. For example, 57 kg over 1500 m adds 2 points.
                    hutan = U_hutan(r, i) - 55
                    If Left(U_zyo(r, i), 1) = "Ｊ" Then
                        ZyoKin = 15.6
                    Else
                        ZyoKin = 0
                    End If

                    ' Example: standard time 100.0, actual 99.0, distance 1500, variant 0, non-"Ｊ"
                    ' venue. That gives (1/1500*1500 + 0)*10 + 50 = 60, and with 57 kg the next
                    ' line adds 2, giving 62.
                    U_sisuu(r, i) = ((U_AveTime(r, i) - U_time(r, i)) / U_kyori(r, i) * 1500 + U_babasa(r, i)) * 10 + 50 + ZyoKin
                    U_sisuu(r, i) = U_sisuu(r, i) + lngKin + (hutan * U_kyori(r, i)) / 1500
                End If

                If U_3f(r, i) > 0 And U_AveTime(r, i) > 0 Then
                    hutan = U_hutan(r, i) - 55
                    If Left(U_zyo(r, i), 1) = "Ｊ" Then
                        ZyoKin = 15.6
                    Else
                        ZyoKin = 0
                    End If
                    ' AveTime*600/kyori scales the standard time to 600 m. Example: 100.0 over
                    ' 1500 m scales to 40.0, and a last 600 m of 39.0 gives (1 + 0)*10 + 40 = 50.
                    ' With 57 kg, the weight term adds 2*0.35, giving 50.7.
                    U_sisuu3f(r, i) = (((U_AveTime(r, i) * 600 / U_kyori(r, i) - U_3f(r, i)) / U_kyori(r, i) * 1500 + U_babasa(r, i) * 0.4) * 10 + 40 + ZyoKin)
                    U_sisuu3f(r, i) = U_sisuu3f(r, i) + (lngKin * 0.35) + ((hutan * U_kyori(r, i) / 1500) * 0.35)
                End If

            Next i
        Next r

    End Sub
    ''' <summary>
    ''' Same lookup as dbAveTime, except that all of T_avetime is loaded into a DataSet once and
    ''' filtered in memory with a DataView per run.
    ''' </summary>
    Private Sub dbAveTime_bak()

        Dim Ske As String
        Dim i As Integer, r As Integer
        Dim tmpType As Integer   '種別
        Dim kin As Single

        Dim dbCon02 As OleDb.OleDbConnection
        Dim dbAda01 As OleDb.OleDbDataAdapter
        Dim dbSet01 As DataSet
        Dim dvw01 As DataView

        dbCon02 = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=" & "YOUR_DB_PASSWORD")
        Ske = "SELECT * FROM T_avetime"

        dbAda01 = New OleDb.OleDbDataAdapter(Ske, dbCon02)
        dbSet01 = New DataSet("dsAve")
        ' Fill opens the connection itself when needed, so the whole table is read in a single
        ' round trip.
        dbAda01.Fill(dbSet01, "dsAve")

        tmpType = 1

        For r = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・基準タイムの読込(" & r & "/" & R_tousuu & ")"
            frm00Main.Refresh()
            For i = 0 To lngMaxRireki
                If U_zyo(r, i) <> "" Then
                    If Left(U_zyo(r, i), 1) = "Ｊ" Then
                        tmpType = 0
                    Else
                        tmpType = 1
                    End If

                    Ske = "A_class = 'ave' AND " &
                        "A_kyori = " & U_kyori(r, i) & " AND A_sin_kyu = " & tmpType & " AND A_zyo = '" & Replace(F_convertZyoJRA(U_zyo(r, i)), "'", "''") & "' AND A_siba = " & U_siba(r, i)
                    dvw01 = New DataView(dbSet01.Tables("dsAve"), Ske, "", DataViewRowState.CurrentRows)
                    If dvw01.Count > 0 Then
                        ' The time is read by column position 4, so this depends on the column
                        ' order of T_avetime.
                        U_AveTime(r, i) = dvw01.Item(0)(4)

                        ' For races under 1000 m at a non-"Ｊ" venue outside the listed ten, kin =
                        ' 1 cuts the standard time by 1000/distance seconds. At 800 m that is 1.25
                        ' s.
                        If U_kyori(r, i) < 1000 Then
                            If Left(U_zyo(r, i), 1) = "Ｊ" Then
                                kin = 0
                            Else
                                Select Case U_zyo(r, i)
                                    Case "浦和" : kin = 0
                                    Case "船橋" : kin = 0
                                    Case "川崎" : kin = 0
                                    Case "大井" : kin = 0
                                    Case "金沢" : kin = 0
                                    Case "笠松" : kin = 0
                                    Case "名古" : kin = 0
                                    Case "佐賀" : kin = 0
                                    Case "高知" : kin = 0
                                    Case "盛岡" : kin = 0
                                    Case Else : kin = 1
                                End Select

                            End If
                            U_AveTime(r, i) = U_AveTime(r, i) - (kin * 1000 / U_kyori(r, i))
                        End If
                    End If

                End If
            Next i
        Next r

        dbCon02.Close()

    End Sub
    ''' <summary>
    ''' In-memory counterpart of dbBabasa: it loads all of T_sisuu and filters a DataView by date,
    ''' venue and surface for each run.
    ''' </summary>
    Private Sub dbBabasa_bak()

        Dim Ske As String
        Dim i As Integer, r As Integer
        Dim dbCon02 As OleDb.OleDbConnection
        Dim dbAda01 As OleDb.OleDbDataAdapter
        Dim dbSet01 As DataSet
        Dim dvw01 As DataView

        dbCon02 = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=" & "YOUR_DB_PASSWORD")
        Ske = "SELECT * FROM T_sisuu"

        dbAda01 = New OleDb.OleDbDataAdapter(Ske, dbCon02)
        dbSet01 = New DataSet("dsBaba")
        dbAda01.Fill(dbSet01, "dsBaba")

        For r = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・馬場差の読込(" & r & "/" & R_tousuu & ")"
            frm00Main.Refresh()
            For i = 0 To lngMaxRireki
                If U_zyo(r, i) <> "" Then
                    Ske = "S_date = #" & U_date(r, i) & "# AND S_zyo = '" & Replace(F_convertZyoJRA(U_zyo(r, i)), "'", "''") & "' AND S_siba = " & U_siba(r, i)
                    dvw01 = New DataView(dbSet01.Tables("dsBaba"), Ske, "", DataViewRowState.CurrentRows)
                    If dvw01.Count > 0 Then
                        ' The variant is taken from column position 3 of T_sisuu.
                        U_babasa(r, i) = dvw01.Item(0)(3)
                    End If
                End If
            Next i
        Next r

        dbCon02.Close()

    End Sub

#End Region

End Module
End Namespace
