' Three maintenance routines open password-protected data files through ADO_dbOpen, which sets the
' shared connections dbCon01 and dbCon02 that each routine reads with keyset recordsets and closes
' itself. ADODB_TEST03 only checks that table T_U can be opened. ADODB_test_bak2 copies T_Useiseki
' rows dated after 2014/12/31 from the first file into the second, skipping codes starting with
' "Ｊ" and race code and U_name pairs already present. ADODB_test rewrites R_date and R_zyo of each
' row in place from its race code, showing progress on frm02Kanri.
Option Strict Off
Option Explicit On

Namespace NarTipsterGOLD
Module Module29
    Public Sub ADODB_TEST03()
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim strSQL As String
        ' Any failure in opening the file or the table jumps to ExitSUB, which shows the message
        ' and closes the connection if it is still open.
        On Error GoTo ExitSUB
        '---------------------------
        'ADO
        '---------------------------
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")

        strSQL = "SELECT * FROM T_U"
        ' Opening and closing at once serves only as an existence check; no rows are read.
        rs1.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        rs1.Close()
        dbCon01.Close()

        Exit Sub
ExitSUB:
        MsgBox("NoExist")
        If dbCon01 IsNot Nothing AndAlso dbCon01.State = ADODB.ObjectStateEnum.adStateOpen Then dbCon01.Close()
    End Sub
    Public Sub ADODB_test_bak2()
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim strSQL As String
        Dim R_code As String
        Dim wRec As Integer
        Dim i As Integer
        Dim dir1 As String
        Dim NAR_DirName As String
        Dim いい馬 As Integer
        Dim いい馬速度 As Double
        Dim いい馬条件 As Integer
        Dim txt1 As String
        Dim 騎手 As String
        '-------------------------
        NAR_DirName = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD"

        ' The drive letter is the first character of F_myPath, so "D:\..." gives
        ' "D:\VB\NarTipsterGOLD\DB\NAR_data.dat"; connection 1 is the source, connection 2 the
        ' destination in the application folder.
        Call ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")
        Call ADO_dbOpen(2, F_appPath() & "\RaceResultNew.dat", "DB_PASSWORD")

        strSQL = "SELECT * FROM T_Useiseki ORDER BY R_code"
        rs1.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        wRec = rs1.RecordCount
        i = 0

        ' The transaction is on dbCon01; every 100th row commits it, begins a new one and repaints
        ' the form.
        dbCon01.BeginTrans()
        Do Until rs1.EOF
            i = i + 1
            frm02Kanri.StatusLabel1.Text = "ファイル作成 " & Format(i, "#,##0") & "/" & Format(wRec, "#,##0")
            If i Mod 100 = 0 Then
                dbCon01.CommitTrans()
                dbCon01.BeginTrans()
                frm02Kanri.Refresh()
            Else
            End If
            R_code = rs1.Fields("R_code").Value
            R_code = R_code.Trim()
            ' Codes starting with full-width "Ｊ" are skipped; their date part sits one character
            ' later, as ADODB_test shows.
            If Mid(R_code, 1, 1) = "Ｊ" Then
                GoTo NextRecord
            End If
            ' Characters 3 to 8 are read as yymmdd, so a code "XX150304..." gives "2015/03/04".
            txt1 = "20" & Mid(R_code, 3, 2) & "/" & Mid(R_code, 5, 2) & "/" & Mid(R_code, 7, 2)
            If IsDate(txt1) = True Then
                R_date = txt1
                ' Only race dates after 2014/12/31 go on to the copy; unreadable dates were
                ' already skipped above.
                If "2014/12/31" < R_date Then
                Else
                    GoTo NextRecord
                End If
            Else
                GoTo NextRecord
            End If
            '同レース・同馬　があったらスキップ

            '--------------------------
            'レースコード、馬名で１件Read
            '--------------------------
            騎手 = rs1.Fields("U_name").Value

            ' Single quotes are doubled so values containing an apostrophe stay inside the SQL
            ' literal.
            strSQL = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(R_code, "'", "''") & "' AND "
            strSQL = strSQL & "U_name = '" & Replace(騎手, "'", "''") & "'"
            rs2.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' A row is added only when the destination has none for this race code and U_name, so
            ' existing rows stay unchanged and reruns add no duplicates.
            If rs2.RecordCount = 0 Then
                'AddNew 
                rs2.AddNew()
                rs2.Fields("R_code").Value = R_code
                rs2.Fields("R_date").Value = R_date
                rs2.Fields("R_zyo").Value = Mid(R_code, 1, 2)
                rs2.Fields("U_no").Value = rs1.Fields("U_no").Value
                rs2.Fields("U_waku").Value = rs1.Fields("U_waku").Value
                rs2.Fields("U_name").Value = rs1.Fields("U_name").Value
                rs2.Fields("U_cyaku").Value = rs1.Fields("U_cyaku").Value
                rs2.Fields("U_time").Value = rs1.Fields("U_time").Value
                rs2.Fields("U_taizyu").Value = rs1.Fields("U_taizyu").Value
                rs2.Fields("U_cyakusa").Value = rs1.Fields("U_cyakusa").Value
                rs2.Fields("U_kisyu").Value = rs1.Fields("U_kisyu").Value
                rs2.Fields("U_hutan").Value = rs1.Fields("U_hutan").Value
                rs2.Fields("U_tuka01").Value = rs1.Fields("U_tuka01").Value
                rs2.Fields("U_tuka02").Value = rs1.Fields("U_tuka02").Value
                rs2.Fields("U_tuka03").Value = rs1.Fields("U_tuka03").Value
                rs2.Fields("U_tuka04").Value = rs1.Fields("U_tuka04").Value
                rs2.Fields("U_cyoukyou").Value = rs1.Fields("U_cyoukyou").Value
                rs2.Fields("U_syozoku").Value = rs1.Fields("U_syozoku").Value
                rs2.Fields("U_ninki").Value = rs1.Fields("U_ninki").Value
                rs2.Fields("U_3f").Value = rs1.Fields("U_3f").Value
                rs2.Fields("U_kyakusitu").Value = rs1.Fields("U_kyakusitu").Value
                rs2.Fields("U_sisuu").Value = rs1.Fields("U_sisuu").Value    '2016/08/20
                rs2.Fields("U_sisuu3f").Value = rs1.Fields("U_sisuu3f").Value   '2016/08/20
                rs2.Update()
            Else
            End If
            ' rs2 is reopened for every copied row, so it must be closed here; skipped rows jump
            ' past this because rs2 was not opened for them.
            rs2.Close()
NextRecord:
            rs1.MoveNext()
        Loop
        ' Commits the last batch of fewer than 100 rows before the connections close.
        dbCon01.CommitTrans()
        rs1.Close()
        dbCon01.Close()
        dbCon02.Close()


    End Sub
    Public Sub ADODB_test()
        Dim rs1 As New ADODB.Recordset
        Dim strSQL As String
        Dim R_code As String
        Dim wRec As Integer
        Dim i As Integer
        Dim dir1 As String
        Dim NAR_DirName As String
        Dim いい馬 As Integer
        Dim いい馬速度 As Double
        Dim いい馬条件 As Integer
        Dim txt1 As String
        Dim 騎手 As String
        '-------------------------
        NAR_DirName = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterMax"

        Call ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")

        strSQL = "SELECT * FROM T_Useiseki"
        rs1.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        wRec = rs1.RecordCount
        i = 0
        Do Until rs1.EOF
            i = i + 1
            frm02Kanri.StatusLabel1.Text = "ファイル作成 " & Format(i, "#,##0") & "/" & Format(wRec, "#,##0")
            If i Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If

            ' Rows with a null R_code keep their values but still pass through Update below.
            If IsDBNull(rs1.Fields("R_code").Value) Then
            Else
                R_code = rs1.Fields("R_code").Value
                R_code = R_code.Trim()
                ' For "Ｊ" codes the yymmdd part starts at character 4, so "ＪXX150304" gives
                ' "2015/03/04"; other codes start at character 3.
                If Mid(R_code, 1, 1) = "Ｊ" Then
                    txt1 = "20" & Mid(R_code, 4, 2) & "/" & Mid(R_code, 6, 2) & "/" & Mid(R_code, 8, 2)
                Else
                    txt1 = "20" & Mid(R_code, 3, 2) & "/" & Mid(R_code, 5, 2) & "/" & Mid(R_code, 7, 2)
                End If
                ' If the built text is not a valid date, R_date and R_zyo keep their old values.
                If IsDate(txt1) Then
                    rs1.Fields("R_date").Value = CDate(txt1)
                    R_zyo = Mid(R_code, 1, 2)
                    rs1.Fields("R_zyo").Value = R_zyo
                Else
                End If
            End If
            rs1.Update()
            rs1.MoveNext()
        Loop
        rs1.Close()
        dbCon01.Close()
        Exit Sub
    End Sub
End Module
End Namespace
