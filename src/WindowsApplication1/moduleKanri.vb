' Two maintenance routines walk every T_Useiseki row in NAR_data.dat through an ADO keyset
' recordset, show progress on frm02Kanri, and derive a race date and venue from each row's R_code.
' ADODB_test_bak2 copies rows after a fixed cutoff into the T_Useiseki table reached through
' dbCon02, skipping any whose R_code and U_name already exist there. ADODB_test writes R_date and
' R_zyo back into the source rows in place. Both overwrite the shared global R_zyo, and
' ADODB_test_bak2 also overwrites R_date, so after a run these hold values from a processed row.
Option Compare Text
Option Strict Off
Option Explicit On
Imports ADODB

Namespace WindowsApplication1
Module moduleKanri

    Public Sub ADODB_test_bak2()
        Dim pharm As New ADODB.Recordset
        Dim pharmData As New ADODB.Recordset
        Dim sq As String
        Dim pharmCount As Integer
        Dim PharmRowCount As Integer

        Dim strFolder As String


        strFolder = F_myPath()
        strFolder = Mid(strFolder, 1, 1) & ":\VB\NarTipsterGOLD"
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD_PLACEHOLDER")
        ADO_dbOpen(2, F_appPath() & "\RaceResult.dat", "DB_PASSWORD_PLACEHOLDER")


        ' Source rows are read through dbCon01 and new rows written through dbCon02. The Finally
        ' closes any open recordset and then both connections, even when the loop throws.
        Try
        sq = "SELECT * FROM T_Useiseki ORDER BY R_code"
        pharm.Open(sq, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        ' The keyset cursor makes RecordCount return the actual row count used as the progress
        ' total.
        pharmCount = pharm.RecordCount


        PharmRowCount = 0
        Do Until pharm.EOF
            PharmRowCount = PharmRowCount + 1
            ' The label text changes on every row, e.g. "ファイル作成 1,234/5,000". The form is
            ' refreshed only on every 100th row, so the screen advances in steps of 100.
            frm02Kanri.StatusLabel1.Text = "ファイル作成 " & Format(PharmRowCount, "#,##0") & "/" & Format(pharmCount, "#,##0")
            If PharmRowCount Mod 100 = 0 Then frm02Kanri.Refresh()

            ' A null R_code becomes an empty string: its first character is not "Ｊ", and its date
            ' text "20//" fails IsDate, so the row is skipped.
            Dim strslip As String = If(IsDBNull(pharm.Fields("R_code").Value), "", CStr(pharm.Fields("R_code").Value))
            strslip = Trim(strslip)
            ' Codes starting with the full-width "Ｊ" are skipped. For all others, characters 3 to
            ' 8 are read as yyMMdd: "991301" there gives "2099/13/01", which IsDate rejects.
            If Mid(strslip, 1, 1) = "Ｊ" Then

            Else
                Dim strTarget As String
                strTarget = "20" & Mid(strslip, 3, 2) & "/" & Mid(strslip, 5, 2) & "/" & Mid(strslip, 7, 2)
                If IsDate(strTarget) Then
                    R_date = CDate(strTarget)
                    ' R_date is already set at this point, but rows on or before the fixed cutoff
                    ' are not copied.
                    If CDate("2014/12/31") < R_date Then

                        Dim strU_name As String = CStr(pharm.Fields("U_name").Value)
                        ' Single quotes in both values are doubled, so a name containing ' still
                        ' forms a valid SQL string literal.
                        sq = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(strslip, "'", "''") & "' AND "
                        sq = sq & "U_name = '" & Replace(strU_name, "'", "''") & "'"
                        pharmData.Open(sq, dbCon02, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                        ' A row is added only when the target has no row with this R_code and
                        ' U_name, so rerunning the routine does not add a second copy of rows
                        ' already copied.
                        If pharmData.RecordCount = 0 Then
                            pharmData.AddNew()
                            pharmData.Fields("R_code").Value = strslip
                            pharmData.Fields("R_date").Value = R_date
                            ' R_zyo is set from the first two characters of the current code
                            ' before it is written.
                            R_zyo = Mid(strslip, 1, 2)
                            pharmData.Fields("R_zyo").Value = R_zyo
                            pharmData.Fields("U_no").Value = pharm.Fields("U_no").Value
                            pharmData.Fields("U_waku").Value = pharm.Fields("U_waku").Value
                            pharmData.Fields("U_name").Value = pharm.Fields("U_name").Value
                            pharmData.Fields("U_cyaku").Value = pharm.Fields("U_cyaku").Value
                            pharmData.Fields("U_time").Value = pharm.Fields("U_time").Value
                            pharmData.Fields("U_taizyu").Value = pharm.Fields("U_taizyu").Value
                            pharmData.Fields("U_cyakusa").Value = pharm.Fields("U_cyakusa").Value
                            pharmData.Fields("U_kisyu").Value = pharm.Fields("U_kisyu").Value
                            pharmData.Fields("U_hutan").Value = pharm.Fields("U_hutan").Value
                            pharmData.Fields("U_tuka01").Value = pharm.Fields("U_tuka01").Value
                            pharmData.Fields("U_tuka02").Value = pharm.Fields("U_tuka02").Value
                            pharmData.Fields("U_tuka03").Value = pharm.Fields("U_tuka03").Value
                            pharmData.Fields("U_tuka04").Value = pharm.Fields("U_tuka04").Value
                            pharmData.Fields("U_cyoukyou").Value = pharm.Fields("U_cyoukyou").Value
                            pharmData.Fields("U_syozoku").Value = pharm.Fields("U_syozoku").Value
                            pharmData.Fields("U_ninki").Value = pharm.Fields("U_ninki").Value
                            pharmData.Fields("U_3f").Value = pharm.Fields("U_3f").Value
                            pharmData.Fields("U_kyakusitu").Value = pharm.Fields("U_kyakusitu").Value
                            pharmData.Fields("U_sisuu").Value = pharm.Fields("U_sisuu").Value
                            pharmData.Fields("U_sisuu3f").Value = pharm.Fields("U_sisuu3f").Value
                            pharmData.Update()
                        End If
                        ' pharmData is reopened for every row, so it must be closed before the
                        ' next iteration opens it.
                        pharmData.Close()


                    End If
                End If
            End If


            pharm.MoveNext()
        Loop

        Finally
        ' Each recordset is closed only if its State shows it open, because an exception can leave
        ' either one open or already closed, and closing a closed ADO recordset raises an error.
        If pharmData.State <> ObjectStateEnum.adStateClosed Then pharmData.Close()
        If pharm.State <> ObjectStateEnum.adStateClosed Then pharm.Close()
        dbCon01.Close()
        dbCon02.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites R_date and R_zyo of each source row in place, through the same keyset recordset it
    ''' reads from.
    ''' </summary>
    Public Sub ADODB_test()
        Dim pharm As New ADODB.Recordset
        Dim sq As String
        Dim pharmCount As Integer
        Dim PharmRowCount As Integer

        Dim strFolder As String

        strFolder = F_myPath()
        strFolder = Mid(strFolder, 1, 1) & ":\VB\NarTipsterMax"
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD_PLACEHOLDER")


        sq = "SELECT * FROM T_Useiseki"
        pharm.Open(sq, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        pharmCount = pharm.RecordCount


        PharmRowCount = 0
        Do Until pharm.EOF
            PharmRowCount = PharmRowCount + 1
            frm02Kanri.StatusLabel1.Text = "ファイル作成 " & Format(PharmRowCount, "#,##0") & "/" & Format(pharmCount, "#,##0")
            If PharmRowCount Mod 100 = 0 Then frm02Kanri.Refresh()

            ' Rows with a null R_code get no new values, but the Update below is still called for
            ' them.
            If IsDBNull(pharm.Fields("R_code").Value) Then

            Else
                Dim strslip As String = CStr(pharm.Fields("R_code").Value)
                strslip = Trim(strslip)
                Dim strTarget As String
                ' A full-width "Ｊ" code has its yyMMdd one position later, at characters 4 to 9;
                ' other codes use characters 3 to 8.
                If Mid(strslip, 1, 1) = "Ｊ" Then
                    strTarget = "20" & Mid(strslip, 4, 2) & "/" & Mid(strslip, 6, 2) & "/" & Mid(strslip, 8, 2)
                Else
                    strTarget = "20" & Mid(strslip, 3, 2) & "/" & Mid(strslip, 5, 2) & "/" & Mid(strslip, 7, 2)
                End If

                If IsDate(strTarget) = True Then
                    pharm.Fields("R_date").Value = CDate(strTarget)
                    ' R_zyo takes the first two characters, so for a "Ｊ" code it includes the "Ｊ"
                    ' itself.
                    R_zyo = Mid(strslip, 1, 2)
                    pharm.Fields("R_zyo").Value = R_zyo
                End If
            End If

            ' Update is called for every row, including rows where the date text failed IsDate and
            ' no field was assigned.
            pharm.Update()

            pharm.MoveNext()
        Loop

        pharm.Close()
        dbCon01.Close()
    End Sub

End Module
End Namespace
