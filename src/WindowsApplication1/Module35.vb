' Reads one month's race-meeting schedule from a web page and records each venue and day found on
' it in T_KaisaiChi of motofile.mdb, adding a row only where none exists. The month comes from a
' form text box, the schedule grid is read from strMotoTxt after FunWebReadHtml, and the venue
' names come from strZyoName.
Option Compare Text

Namespace WindowsApplication1
Module Module35
    Dim dbRs As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim strSQL As String

    Public Sub WriteKaisaiToMotofile()
        Dim k As Integer
        ' The text is read as year/month: the first four characters are the year and characters 6
        ' to 7 the month, which is reformatted without a leading zero, so 05 becomes 5.
        Dim c_year As String = Mid(frm02Kanri.TextBox_kasiazyouhou_taituki.Text, 1, 4)
        Dim c_month As String = Format(CInt(Mid(frm02Kanri.TextBox_kasiazyouhou_taituki.Text, 6, 2)), "#0")
        ' Opened before the Try block, so a failed open never reaches the Finally block.
        Call ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD")

        Try
        Dim WebAdd As String = "http://www2.keiba.go.jp/KeibaWeb/MonthlyConveneInfo/MonthlyConveneInfoTop?k_year=" & c_year & "&k_month=" & c_month
        Call FunWebReadHtml(WebAdd, 2)

        For jj As Integer = 0 To UBound(strZyoName)

            k = 0
            ' Picks the first of schedule rows 1 to 25 whose first two characters equal the venue
            ' name; k stays 0 when none matches, and the venue is then skipped.
            For ii As Integer = 1 To 25
                If Mid(strMotoTxt(ii, 1), 1, 2) = strZyoName(jj) Then
                    k = ii
                    Exit For
                End If
            Next

            ' Columns 2 to 33 hold days: a non-empty cell in column ii means a meeting on day ii −
            ' 1.
            For ii As Integer = 2 To 33
                If k > 0 AndAlso strMotoTxt(k, ii) <> "" Then
                    Dim dDate As Date = c_year & "/" & c_month & "/" & ii - 1
                    strSQL = "SELECT * FROM T_KaisaiChi"
                    strSQL &= " WHERE K_date = #" & Format(dDate, "yyyy/MM/dd") & "#"
                    strSQL &= " AND K_zyo = '" & Replace(strZyoName(jj), "'", "''") & "'"
                    dbRs.Open(strSQL, dbCon01, 1, 3)
                    ' Adding only when no row matches keeps repeated runs from duplicating a venue
                    ' and day.
                    If dbRs.RecordCount = 0 Then
                        '開催地が無ければ作成
                        dbRs.AddNew()
                        dbRs.Fields("K_date").Value = dDate
                        dbRs.Fields("K_zyo").Value = strZyoName(jj)
                        dbRs.Update()
                    End If
                    dbRs.Update()
                    dbRs.Close()
                End If
            Next
        Next

        Finally
            If dbRs.State <> 0 Then dbRs.Close()
            dbCon01.Close()
        End Try
        frm02Kanri.StatusLabel1.Text = "読込完了"
    End Sub

End Module
End Namespace
