' Builds a check table on the results form showing which races of each date and venue in the
' chosen month are stored in T_Useiseki. It first lays out a header row of date, venue and 1R–12R.
' It then reads the month's records in date and R_code order, opens a new grid row whenever the
' date or venue changes and marks each race's column with ○. All reads go through the shared
' dbCon01 connection.
Namespace NarTipsterGOLD
Module Module32
    Public Sub GridKakunin_Write()

        Dim Rs5 As New ADODB.Recordset
        Dim haita As Boolean
        Dim SQL As String, pass As String
        Dim DB_tarTime As String
        Dim start_tarTime As String
        Dim end_tarTime As String
        Dim Candidate, Count As Integer
        Dim Denban_pre As String, tarDate_Pre As String
        Dim Denban As String, tarDate As String
        Dim zyo_pre, zyo As String
        Dim iRace_pre, iRace As String

        With frm04Seiseki.GridView_kakuninn
            .ReadOnly = True
            .ColumnHeadersVisible = False
            .RowHeadersVisible = False

            ' Row 0 holds headers, leaving rows 1–199 for date-venue pairs; columns 2–13 stand for
            ' races 1–12.
            .RowCount = 200
            .ColumnCount = 14
            For i = 0 To .ColumnCount - 1
                .Columns(i).Width = 40
            Next


            .Columns(0).Width = 70
            .Columns(1).Width = 55

        End With

        frm04Seiseki.GridView_kakuninn(0, 0).Value = "開催日"
        frm04Seiseki.GridView_kakuninn(0, 0).Style.BackColor = Color.LightBlue
        frm04Seiseki.GridView_kakuninn(0, 0).Style.Font = New Font(frm04Seiseki.GridView_kakuninn.Font, FontStyle.Bold)

        frm04Seiseki.GridView_kakuninn(1, 0).Value = "開催場"
        frm04Seiseki.GridView_kakuninn(1, 0).Style.BackColor = Color.LightBlue
        frm04Seiseki.GridView_kakuninn(1, 0).Style.Font = New Font(frm04Seiseki.GridView_kakuninn.Font, FontStyle.Bold)

        For i = 1 To 12

            frm04Seiseki.GridView_kakuninn(i + 1, 0).Value = CStr(i) & "R"
            frm04Seiseki.GridView_kakuninn(i + 1, 0).Style.BackColor = Color.LightBlue
            frm04Seiseki.GridView_kakuninn(i + 1, 0).Style.Font = New Font(frm04Seiseki.GridView_kakuninn.Font, FontStyle.Bold)

        Next

        ' ★各月はじめの回数レコード読込
        Rs5 = New ADODB.Recordset
        Dim start_time As String, end_time As String
        Dim tarTime_max As Integer

        ' For year 2005 and month 03 the bounds become the dates 2005/02/28 and 2005/04/01, so the
        ' strict comparisons in the query cover exactly March.
        start_tarTime = frm04Seiseki.cmbTarNen.Text.Substring(0, 4) & "/" & frm04Seiseki.cmbTarTuki.Text.Substring(0, 2) & "/" & "01"
        end_tarTime = CDate(start_tarTime).AddMonths(1)
        start_tarTime = CDate(start_tarTime).AddDays(-1)

        ' 基本レコードセット（H17年）
        haita = ADO_dbOpen(1, F_appPath() & "\" & "RaceResultNew.dat", "YOUR_DB_PASSWORD")

        SQL = "SELECT * FROM T_Useiseki WHERE R_date > #" & start_tarTime & "#"
        SQL = SQL & " AND R_date < #" & end_tarTime & "#"
        ' Venue is the first two characters of R_code, so this order keeps each venue's races of a
        ' day together.
        SQL = SQL & " ORDER BY R_date , R_code "

        ' A static cursor (3) lets RecordCount give the progress total.
        Rs5.Open(SQL, dbCon01, 3, 3)

        tarTime_max = Rs5.RecordCount
        Candidate = 0
        Count = 0


        Do Until Rs5.EOF

            Candidate = Candidate + 1

            frm04Seiseki.StatusLabel1.Text = "読込中 " & Format(Candidate, "#,##0") & "/" & Format(tarTime_max, "#,##0")
            If (Candidate Mod 500) = 0 Then
                frm04Seiseki.Refresh()
            End If

            ' Characters 1–2 of the trimmed code give the venue, and characters 9–10 the race
            ' number.
            DB_tarTime = Rs5.Fields("R_code").Value
            DB_tarTime = DB_tarTime.Trim


            zyo = DB_tarTime.Substring(0, 2)

            tarDate = Format(Rs5.Fields("R_date").Value, "yyyy/MM/dd")

            Denban = DB_tarTime.Substring(8, 2)


            ' The previous values start as Nothing, so the first record always opens row 1.
            If tarDate <> tarDate_Pre Or zyo <> zyo_pre Then
                Count = Count + 1
            End If

            If tarDate <> tarDate_Pre Then
                frm04Seiseki.GridView_kakuninn(0, Count).Value = tarDate
                frm04Seiseki.GridView_kakuninn(1, Count).Value = zyo
                ' Race n goes to column n + 1, so race "07" is marked in column 8 under 7R.
                frm04Seiseki.GridView_kakuninn(CInt(Denban) + 1, Count).Value = "○"

            Else
                If zyo <> zyo_pre Then
                    frm04Seiseki.GridView_kakuninn(1, Count).Value = zyo
                    frm04Seiseki.GridView_kakuninn(0, Count).Value = tarDate
                    frm04Seiseki.GridView_kakuninn(CInt(Denban) + 1, Count).Value = "○"
                Else
                    ' Repeated records of one race leave the existing mark alone.
                    If Denban_Pre <> Denban Then
                        frm04Seiseki.GridView_kakuninn(CInt(Denban) + 1, Count).Value = "○"
                    End If
                End If
            End If

            zyo_pre = zyo

            tarDate_Pre = tarDate
            Denban_Pre = Denban

            Rs5.MoveNext()
        Loop

        frm04Seiseki.StatusLabel1.Text = "完了"

        Rs5.Close()

        ' The connection is closed only when ADO_dbOpen returned True.
        If haita = True Then
            dbCon01.Close()
        End If

        On Error GoTo 0
        Exit Sub

Err_Dsp:


    End Sub


End Module
End Namespace
