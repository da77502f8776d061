' Derives the R_class03 column of T_Rdata from a prefix of R_class02, or of R_class when R_class02
' is null, for races dated from January 1 of the year typed in the management form. It works on
' the shared dbCon01 connection opened by ADO_dbOpen, updates rows in place while walking the
' recordset, and commits in batches before closing the connection.
Namespace NarTipsterGOLD
Module Module31

    Public Sub Class_koushinn()

        Dim RaceResult As New ADODB.Recordset
        Dim Rs As New ADODB.Recordset
        Dim haita As Boolean, pass As String
        Dim SQL As String, tarPath As String

        tarPath = Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterMax"

        ' DB読込ファイルオープン
        haita = ADO_dbOpen(1, Mid(F_myPath(), 1, 1) + ":\VB\" & "NarTipsterGOLD\DB\" & "NAR_data.dat", "YOUR_DB_PASSWORD")

        ' 基本レコードセット（H17年）

        Dim tarNen As String
        ' Val reads the leading number, so "2005年" gives "2005" and text with no number gives "0".
        tarNen = CStr(Fix(Val(frm02Kanri.TextBox_tarNenClass.Text)))

        ' 格付けのない京都ジャンプは出力対象外
        SQL = "SELECT * FROM T_Rdata"
        SQL = SQL & " WHERE R_date >= #" & tarNen & "/1/1#"

        ' A keyset cursor (1) with optimistic locking (3) allows in-place updates and a real
        ' RecordCount for the progress label.
        RaceResult.Open(SQL, dbCon01, 1, 3)

        Dim max, Candidate As Integer
        max = RaceResult.RecordCount
        Candidate = 0

        ' Updates run in a transaction that is committed and reopened every 500 rows; the commit
        ' after the loop closes the last partial batch.
        dbCon01.BeginTrans()
        Do Until RaceResult.EOF

            Candidate = Candidate + 1

            frm02Kanri.StatusLabel1.Text = "格更新 " & Candidate & "/" & max
            If (Candidate Mod 500) = 0 Then
                dbCon01.CommitTrans()
                dbCon01.BeginTrans()
                frm02Kanri.Refresh()
            End If

            ' Venues whose code starts with the full-width Ｊ are skipped.
            If Mid(RaceResult.Fields("R_zyo").Value, 1, 1) <> "Ｊ" Then
                If RaceResult.Fields("R_class02").Value Is DBNull.Value = False Then
                    If RaceResult.Fields("R_class").Value Is DBNull.Value = False Then
                        If RaceResult.Fields("R_class").Value Is "" = False Then
                            Select Case RaceResult.Fields("R_zyo").Value
                                Case "名古", "笠松"
                                    ' The third character decides the length: "A10組" keeps "A10",
                                    ' "B3組" keeps "B3", and a two-character value gives an empty
                                    ' third character, which IsNumeric rejects.
                                    If IsNumeric(Mid(RaceResult.Fields("R_class02").Value, 3, 1)) Then
                                        RaceResult.Fields("R_class03").Value = Mid(RaceResult.Fields("R_class02").Value, 1, 3)
                                        RaceResult.Update()
                                    Else
                                        RaceResult.Fields("R_class03").Value = Mid(RaceResult.Fields("R_class02").Value, 1, 2)
                                        RaceResult.Update()
                                    End If
                                Case Else
                                    RaceResult.Fields("R_class03").Value = Mid(RaceResult.Fields("R_class02").Value, 1, 2)
                                    RaceResult.Update()
                            End Select
                        End If
                    End If
                Else
                    ' Without R_class02 the prefix comes from R_class, two characters in both
                    ' branches.
                    If RaceResult.Fields("R_class").Value Is DBNull.Value = False Then
                        If RaceResult.Fields("R_class").Value Is "" = False Then
                            Select Case R_zyo
                                Case "名古", "笠松"
                                    RaceResult.Fields("R_class03").Value = Mid(RaceResult.Fields("R_class").Value, 1, 2)
                                    RaceResult.Update()
                                Case Else
                                    RaceResult.Fields("R_class03").Value = Mid(RaceResult.Fields("R_class").Value, 1, 2)
                                    RaceResult.Update()
                            End Select
                        End If
                    End If
                End If
            End If

            RaceResult.MoveNext()

        Loop
        dbCon01.CommitTrans()

        RaceResult.Close()

        frm02Kanri.StatusLabel1.Text = "格更新完了 "
        dbCon01.Close()

    End Sub
End Module
End Namespace
