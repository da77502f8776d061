' Copies race-meeting schedules into the motofile database. WriteKaisaiToMotofileJra replaces one
' year's T_Kaisai rows with SCHEDULE rows from the JRA-VAN database. WriteKaisaiToMotofile fetches
' a monthly page over HTTP and lets subHtmlChange fill strMotoTxt. It then adds one T_KaisaiChi
' row for each venue and day that is not yet stored. Both routines read the year from the same
' text box on frm02Kanri and open their connections through ADO_dbOpen. The module-level
' recordsets are reopened several times, so each must be closed before its next Open.
Imports ADODB
Namespace NarTipsterGOLD
Module Module35
    Dim strSQL As String
    Dim dbRs As New ADODB.Recordset
    Dim dbRs01 As New ADODB.Recordset, dbRs02 As New ADODB.Recordset
    Public Sub WriteKaisaiToMotofileJra()
        Dim YYYY As String
        ' Takes characters 1 to 4 of the text box as the year and doubles any single quote, so the
        ' value can sit inside the quoted SQL literals below.
        YYYY = Replace(Mid(frm02Kanri.TextBox_kasiazyouhou_taituki.Text, 1, 4), "'", "''")
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\JraVanDbNew.mdb", "")
        Call ADO_dbOpen(2, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "<password>")

        Try
        'KAISAI
        'MOTOFILE
        'T_Kaisai
        '開催
        strSQL = "SELECT * FROM T_Kaisai"
        strSQL = strSQL & " WHERE Year = '" & YYYY & "'"
        ' Deletes every existing row for the year first, so rerunning the copy for the same year
        ' does not leave duplicate meetings.
        dbRs02.Open(strSQL, dbCon02, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        Do Until dbRs02.EOF = True
            dbRs02.Delete()
            dbRs02.Update()
            dbRs02.MoveNext()
        Loop
        dbRs02.Close()

        strSQL = "SELECT * FROM SCHEDULE"
        strSQL = strSQL & " WHERE Year = '" & YYYY & "'"
        dbRs01.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        strSQL = "SELECT * FROM T_Kaisai"
        strSQL = strSQL & " WHERE Year = '" & YYYY & "'"
        dbRs02.Open(strSQL, dbCon02, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        Do Until dbRs01.EOF = True
            ' Rows whose DataKubun is 0 are skipped and never copied.
            If dbRs01.Fields("DataKubun").Value = 0 Then
            Else
                dbRs02.AddNew()
                ' Copies by column name, so each T_Kaisai column needs a SCHEDULE column with the
                ' same name.
                For Each fld As ADODB.Field In dbRs02.Fields
                    Dim name As String = fld.Name
                    dbRs02.Fields(fld.Name).Value = dbRs01.Fields(fld.Name).Value
                Next
                dbRs02.Update()
            End If

            dbRs01.MoveNext()
        Loop
        dbRs02.Close()
        dbRs01.Close()

        dbCon01.Close()
        dbCon02.Close()
        Finally
            ' Closes whatever an exception left open.
            If dbRs02.State <> ObjectStateEnum.adStateClosed Then dbRs02.Close()
            If dbRs01.State <> ObjectStateEnum.adStateClosed Then dbRs01.Close()
            If dbCon01.State <> ObjectStateEnum.adStateClosed Then dbCon01.Close()
            If dbCon02.State <> ObjectStateEnum.adStateClosed Then dbCon02.Close()
        End Try
        MsgBox("完了")
    End Sub
    Public Sub WriteKaisaiToMotofile()
        Dim MyUrl As String
        Dim YYYY, MM As String

        YYYY = Mid(frm02Kanri.TextBox_kasiazyouhou_taituki.Text, 1, 4)
        ' The month comes from characters 6 and 7, and the "#0" format drops a leading zero, so
        ' "05" becomes "5" in the query string.
        MM = Format(CInt(Mid(frm02Kanri.TextBox_kasiazyouhou_taituki.Text, 6, 2)), "#0")

        Call ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "<password>")

        MyUrl = "http://www2.keiba.go.jp/KeibaWeb/MonthlyConveneInfo/MonthlyConveneInfoTop?k_year=" & YYYY & "&k_month=" & MM
        Call GetHttpSSL(MyUrl)

        Call subHtmlChange()

        Dim j, jj As Integer
        ' For each venue, finds the strMotoTxt row among rows 1 to 25 whose first two characters
        ' match its name. If none matches, jj stays 0 and the venue is skipped.
        For i As Integer = 0 To UBound(strZyoName)
            jj = 0
            For j = 1 To 25
                If Mid(strMotoTxt(j, 1), 1, 2) = strZyoName(i) Then
                    jj = j
                    Exit For
                End If
            Next
            If jj = 0 Then Continue For

            ' Column ii holds day ii - 1, so column 2 is day 1. A non-empty cell means there is a
            ' meeting on that day.
            For ii As Integer = 2 To 33
                If strMotoTxt(jj, ii) = "" Then
                Else
                    'MOTOFILE
                    'T_KaisaiChi
                    '開催地
                    Dim k_date As Date = CDate(YYYY & "/" & MM & "/" & (ii - 1))
                    strSQL = "SELECT * FROM T_KaisaiChi"
                    strSQL = strSQL & " WHERE K_date = #" & Format(k_date, "yyyy/MM/dd") & "#"
                    strSQL = strSQL & " AND K_zyo = '" & strZyoName(i) & "'"
                    dbRs.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                    ' Inserts only when no row exists yet for this date and venue, so repeated
                    ' imports add nothing new.
                    If dbRs.RecordCount = 0 Then
                        dbRs.AddNew()
                        dbRs.Fields("K_date").Value = k_date
                        dbRs.Fields("K_zyo").Value = strZyoName(i)
                        dbRs.Update()
                    End If
                    dbRs.Update()
                    dbRs.Close()
                End If
            Next
        Next
        dbCon01.Close()

        frm02Kanri.StatusLabel1.Text = "読込完了"
    End Sub
End Module
End Namespace
