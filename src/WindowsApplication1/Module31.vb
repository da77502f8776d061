' Rebuilds class codes and meeting lists in Access databases through ADO. Class_koushinn walks
' T_Rdata rows from the first day of a year typed on frm02Kanri onward and fills R_class03 from
' R_class02, or from R_class when R_class02 is null. kakoKaisaConvert reads every T_Rana code,
' derives a venue and date from it, and adds any missing venue/date pair after 2015/01/01 to
' T_KaisaiChi in a second database. Both use the shared connections dbCon01 and dbCon02, which
' ADO_dbOpen opens. Both close those connections when they finish, so a caller must reopen them
' before using them again.
Option Compare Text
Namespace WindowsApplication1
Module Module31
    Public Sub Class_koushinn()
        '********************************************************************************************************

        Dim myRtn As Boolean
        Dim Rs1 As New ADODB.Recordset
        Dim Rs2 As New ADODB.Recordset
        Dim S_path, sSQL, mojiretu As String
        Dim Max_count, i_cnt As Integer
        Dim year_select As String

        '開催場初期化
        S_path = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterMax"
        ' Opens slot 1, which is dbCon01 and is used by Rs1 below, on the drive letter of
        ' F_myPath(). The connection is closed again at the end of this method.
        myRtn = ADO_dbOpen(1, _
            Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\" & "NAR_data.dat", "DB_PASSWORD_PLACEHOLDER")

        year_select = frm02Kanri.TextBox_tarNenClass.Text
        sSQL = "SELECT * FROM T_Rdata"
        ' Val then Int keeps only the leading number, so "2014" gives #2014/1/1#. An empty or
        ' non-numeric box gives year 0, which selects every row.
        sSQL = sSQL & " WHERE R_date >= #" & Int(Val(year_select)) & "/1/1#"

        Rs1.Open(sSQL, dbCon01, _
               ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)


        ' The keyset cursor gives a real RecordCount, so the status label can show progress as
        ' "n/total".
        Max_count = Rs1.RecordCount
        i_cnt = 0
        While Not Rs1.EOF
            i_cnt = i_cnt + 1
            frm02Kanri.StatusLabel1.Text = "格更新 " & CStr(i_cnt) & "/" & CStr(Max_count)
            mojiretu = Mid(Rs1.Fields("R_zyo").Value, 1, 1)
            ' Rows whose venue begins with the full-width letter Ｊ are skipped and keep their
            ' R_class03.
            If mojiretu <> "Ｊ" Then

                If Not IsDBNull(Rs1.Fields("R_class02").Value) Then
                    If Not IsDBNull(Rs1.Fields("R_class02").Value) Then
                        If Rs1.Fields("R_class02").Value <> "" Then
                            Select Case Rs1.Fields("R_zyo").Value
                                Case "名古", "笠松"
                                    'R_class02 が既に三桁の場合 - ただしS1,S2,となっていた所は、
                                    '2桁にする
                                    '2009年から名古屋に数字の格が追加されたため
                                    'R_class03へ書き込む格コードは3桁にする必要がある
                                    If IsNumeric(Mid(Rs1.Fields("R_class02").Value, 3, 1)) Then
                                        ' If the third character is numeric, three characters are
                                        ' copied, so "A12" stays "A12". A two-character code such
                                        ' as "A1" has an empty third character, which IsNumeric
                                        ' rejects, so the branch below copies two characters.
                                        Rs1.Fields("R_class03").Value = Mid(Rs1.Fields("R_class02").Value, 1, 3)
                                        Rs1.Update()
                                    Else
                                        Rs1.Fields("R_class03").Value = Mid(Rs1.Fields("R_class02").Value, 1, 2)
                                        Rs1.Update()
                                    End If
                                Case Else
                                    '他のトラックは、名古屋も笠松以外は二桁である
                                    Rs1.Fields("R_class03").Value = Mid(Rs1.Fields("R_class02").Value, 1, 2)
                                    Rs1.Update()
                            End Select
                        End If
                    End If
                Else
                    'R_class02 がヌル の時はR_class を統合する
                    If Not IsDBNull(Rs1.Fields("R_class").Value) Then
                        ' Both cases copy the first two characters of R_class. An empty string
                        ' leaves R_class03 unchanged.
                        If Rs1.Fields("R_class").Value <> "" Then
                            Select Case R_zyo
                                Case "名古", "笠松"
                                    'R_class02 がヌルは2012以降の名古屋以外のレ-スなので
                                    '2桁をコピー
                                    Rs1.Fields("R_class03").Value = Mid(Rs1.Fields("R_class").Value, 1, 2)
                                    Rs1.Update()
                                Case Else
                                    Rs1.Fields("R_class03").Value = Mid(Rs1.Fields("R_class").Value, 1, 2)
                                    Rs1.Update()
                            End Select

                        End If
                    End If
                End If

            End If
            ' Each row is saved with Update before MoveNext, so every change is written row by
            ' row.
            Rs1.MoveNext()
        End While
        Rs1.Close()

        frm02Kanri.StatusLabel1.Text = "格更新完了 "
        dbCon01.Close()

    End Sub
    '*******************************************************************************************
    Sub kakoKaisaConvert()


        Dim Rs1 As New ADODB.Recordset
        Dim Rs2 As New ADODB.Recordset
        Dim S_path As String
        Dim myRtn As Boolean
        Dim sSQL As String
        Dim Max_cnt, i_cnt As Integer
        Dim stKaisaibi As String
        S_path = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterMax"

        ' Slot 1 reads T_Rana and is opened with an empty password. Slot 2, opened below, holds
        ' T_KaisaiChi.
        myRtn = ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        sSQL = "SELECT * FROM T_Rana"

        Rs1.Open(sSQL, dbCon01, _
                   ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        S_path = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        myRtn = ADO_dbOpen(2, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD_PLACEHOLDER")

        Max_cnt = Rs1.RecordCount
        i_cnt = 0
        While Not Rs1.EOF
            i_cnt = i_cnt + 1
            frm02Kanri.StatusLabel1.Text = "コンバート " & Format(i_cnt, "#,##0") & "/" & Format(Max_cnt, "#,##0")
            If i_cnt Mod 1000 = 0 Then frm02Kanri.Refresh()
            ' R_code, R_zyo and R_date are shared variables, not locals of this method, so their
            ' last values remain after it returns.
            R_code = Rs1.Fields("R_code").Value

            R_zyo = Mid(R_code, 1, 2)
            If R_zyo = "名古" Then R_zyo = "名古屋"
            ' For example, a code starting "名古150312" gives venue "名古屋" and date "2015/03/12". A
            ' code whose characters do not form a date fails IsDate and is skipped.
            stKaisaibi = "20" & Mid(R_code, 3, 2) & "/" & Mid(R_code, 5, 2) & "/" & Mid(R_code, 7, 2)
            If IsDate(stKaisaibi) Then

                R_date = stKaisaibi
                ' The comparison is strict, so meetings on 2015/01/01 itself are not added.
                If CDate("2015/01/01") < R_date Then

                    stKaisaibi = Format(R_date, "yyyy/MM/dd")
                    ' Quotes in the venue are doubled for the SQL literal. K_date is matched as a
                    ' text value in "yyyy/MM/dd" form.
                    sSQL = "SELECT * FROM T_KaisaiChi WHERE K_date = '" & stKaisaibi & "' AND K_zyo = '" & Replace(R_zyo, "'", "''") & "'"

                    Rs2.Open(sSQL, dbCon02, _
                               ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                    ' An insert happens only when no row already exists, so running the method
                    ' again adds no duplicates.
                    If Rs2.RecordCount = 0 Then
                        Rs2.AddNew()
                        Rs2.Fields("K_date").Value = stKaisaibi
                        Rs2.Fields("K_zyo").Value = R_zyo
                        Rs2.Update()

                    End If
                    ' Rs2 is closed on every pass so it can be reopened with the next query.
                    Rs2.Close()
                End If
            End If
            Rs1.MoveNext()
        End While

        Rs1.Close()
        dbCon01.Close()
        dbCon02.Close()

    End Sub

End Module
End Namespace
