' For the year typed on frm02Kanri, subJraTukaWrite walks the RACE rows in date order and keeps
' only venue codes 1 to 10. For each such race it builds a race code, reads every horse's four
' Jyuni*c positions from UMA_RACE, and writes them to T_Useiseki on the second connection,
' updating an existing row or adding one. subJraDBSmall opens one database and deletes every row
' of each table in a fixed list, one row per transaction. Both routines call ADO_dbOpen first,
' then work through dbCon01 and dbCon02 and close them at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace NarTipsterGOLD
Module Module65

    ''' <summary>
    ''' These recordsets are shared by both routines and by every loop pass, so each Open has a
    ''' matching Close before the same recordset is opened again.
    ''' </summary>
    Dim strSQL As String
    Dim dbRs As New ADODB.Recordset
    Dim dbRs01 As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim dbRs03 As New ADODB.Recordset

    Public Sub subJraTukaWrite()
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\JraVanDbNew.mdb", "")
        Call ADO_dbOpen(2, "C:\Users\TALROVAN\AppData\Roaming\tipsterGOLD\RaceResultNew.dat", "<DB_PASSWORD>")

        ' Single quotes are doubled so the year can sit inside a quoted SQL literal.
        Dim year As String = Replace(frm02Kanri.TextBox_babafile_nen.Text, "'", "''")

        'RACE読込みSQL
        strSQL = "SELECT * FROM RACE"
        strSQL &= " WHERE Year = '" & year & "'"
        strSQL &= " ORDER BY MonthDay"
        ' A keyset cursor is used so RecordCount holds the total row count shown in the progress
        ' text.
        dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim cnt As Integer = 0
        Dim i As Integer = dbRs01.RecordCount
        Do Until dbRs01.EOF
            cnt += 1
            ' The status label is updated and repainted only on every 50th race, which keeps the
            ' UI from redrawing on each row.
            If cnt Mod 50 = 0 Then
                frm02Kanri.StatusLabel1.Text = CStr(cnt) & "/" & CStr(i)
                frm02Kanri.Refresh()
            End If

            If IsNumeric(dbRs01.Fields("JyoCD").Value) Then
                ' Only venue codes 1 to 10 are handled; other or non-numeric codes fall through to
                ' MoveNext with nothing written.
                If CInt(dbRs01.Fields("JyoCD").Value) > 0 And CInt(dbRs01.Fields("JyoCD").Value) < 11 Then
                    R_zyo = "Ｊ" & F_convertJraCodeToName(CStr(dbRs01.Fields("JyoCD").Value))
                    ' Example: Year "2023" and MonthDay "0415" give R_date "2023/04/15".
                    R_date = dbRs01.Fields("Year").Value + "/" + Mid(CStr(dbRs01.Fields("MonthDay").Value), 1, 2) + _
                             "/" + Mid(CStr(dbRs01.Fields("MonthDay").Value), 3, 2)
                    R_no = dbRs01.Fields("RaceNum").Value
                    ' The race code is R_zyo, then R_date formatted with "yyMMdd", then the race
                    ' number formatted with "00". It is the key used to find the T_Useiseki row.
                    R_code = R_zyo & Format(R_date, "yyMMdd") & Format(R_no, "00")

                    'UMA_RACE読込みSQL
                    strSQL = "SELECT * FROM UMA_RACE"
                    strSQL &= " WHERE Year = '" & year & "'"
                    ' The current RACE row's MonthDay, JyoCD and RaceNum are compared as quoted
                    ' strings, so only this race's horses are returned.
                    strSQL = strSQL + " AND MonthDay = '" + dbRs01.Fields("MonthDay").Value + "'"
                    strSQL = strSQL + " AND JyoCD = '" + dbRs01.Fields("JyoCD").Value + "'"
                    strSQL = strSQL + " AND RaceNum = '" + dbRs01.Fields("RaceNum").Value + "'"
                    strSQL &= " ORDER BY Umaban"
                    dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    Do Until dbRs02.EOF
                        'フィールドの値を取得
                        Dim umaNo As Integer = dbRs02.Fields("Umaban").Value
                        Dim tuka(4) As Integer
                        Dim tukaId As Integer = 0
                        ' Only positive positions are kept, packed to the front. For example,
                        ' 0,0,3,2 gives tuka(1)=3, tuka(2)=2, and tuka(3) and tuka(4) left at 0.
                        For k = 1 To 4
                            If CInt(dbRs02.Fields("Jyuni" & CStr(k) & "c").Value) > 0 Then
                                tukaId += 1
                                tuka(tukaId) = dbRs02.Fields("Jyuni" & CStr(k) & "c").Value
                            End If
                        Next k

                        'SQL文の作成
                        strSQL = "SELECT * FROM T_Useiseki"
                        strSQL &= " WHERE R_code = '" & R_code & "'"
                        strSQL &= " AND U_no = " & CStr(umaNo)

                        '該当レコードの取得
                        dbRs03.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        'レコードが見つからないとき（EOF=True）は追加
                        If dbRs03.EOF Then
                            ' When no row matches the race code and horse number, a new row is
                            ' added. When one exists, the same assignments below overwrite it, so
                            ' running this again for the same races updates rows instead of
                            ' duplicating them.
                            dbRs03.AddNew()
                        End If

                        'フィールドに代入
                        dbRs03.Fields("R_code").Value = R_code
                        dbRs03.Fields("R_date").Value = R_date
                        dbRs03.Fields("U_no").Value = umaNo
                        For k = 1 To 4
                            ' This writes fields U_tuka01 to U_tuka04 from tuka(1) to tuka(4).
                            dbRs03.Fields("U_tuka0" & CStr(k)).Value = tuka(k)
                        Next k

                        dbRs03.Update()
                        dbRs03.Close()
                        dbRs02.MoveNext()
                    Loop
                    dbRs02.Close()
                End If
            End If
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()


        ' Both connections are closed here, so a later routine must call ADO_dbOpen again before
        ' using them.
        dbCon02.Close()
        dbCon01.Close()

        frm02Kanri.StatusLabel1.Text = "完了！"
    End Sub

    ''' <summary>
    ''' The space-separated list is split into table names. Each named table is emptied row by row,
    ''' and progress is shown every 5000 rows.
    ''' </summary>
    Public Sub subJraDBSmall()

        Dim table As String = "ODDS_SANREN ODDS_SANREN_HEAD ODDS_SANRENTAN ODDS_SANRENTAN_HEAD ODDS_TANPUKU"
        table &= " ODDS_UMAREN ODDS_UMAREN_HEAD"
        table &= " ODDS_UMATAN ODDS_UMATAN_HEAD"
        table &= " ODDS_UMAREN ODDS_UMAREN_HEAD"
        table &= " ODDS_WIDE ODDS_WIDE_HEAD"
        table &= " ODDS_WAKU"

        Dim mastarArray() As String = table.Split(New Char() {" "c})


        Call ADO_dbOpen(1, "C:\Users\TALROVAN\AppData\Roaming\tipsterGOLD\JraVanDB.mdb", "")
        Dim max As Integer = UBound(mastarArray)
        For i As Integer = 0 To max

            strSQL = "SELECT * FROM " & mastarArray(i)
            '(3)SQL文の実行
            dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            Dim cnt As Integer = 0
            Dim j As Integer = dbRs01.RecordCount
            Do Until dbRs01.EOF
                cnt += 1
                If cnt Mod 5000 = 0 Then
                    frm02Kanri.StatusLabel1.Text = mastarArray(i) & CStr(cnt) & "/" & CStr(j)
                    frm02Kanri.Refresh()
                End If

                ' Each row is deleted and committed in its own transaction before the cursor moves
                ' on.
                dbCon01.BeginTrans()
                dbRs01.Delete()
                dbRs01.Update()
                dbCon01.CommitTrans()
                dbRs01.MoveNext()
            Loop
            dbRs01.Close()


        Next i

        dbCon01.Close()
        MsgBox("完了")
    End Sub

End Module
End Namespace
