' Fills GridView_kakuninn on frm04Seiseki with a month of race results, so that missing races can
' be seen. Row 0 holds the headers: date, venue, and 1R to 12R. Each later row stands for one date
' and venue pair in turn. Records from T_Useiseki in RaceResult.dat are read in date and code
' order. A change of date or venue starts a new row, and each race number marks its own column
' with "○".
Option Compare Text
Imports ADODB
Namespace WindowsApplication1
Module Module32

    Public Sub GridKakunin_Write()
        '************************************************************************************************
        Dim s_zyo, Sc_zyo, tyoubunn_date As String
        Dim Rs1 As New ADODB.Recordset
        Dim c_Days As Integer
        Dim sSQL As String
        Dim d_date As String
        Dim R_code, R_zyo As String
        Dim s_tikulabel, s_label, s_zyo2 As String
        Dim W_max, i_cnt As Integer


        With frm04Seiseki

            With .GridView_kakuninn
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False

                .Rows.Clear()
                ' Row 0 is the header, which leaves rows 1 to 199 for date/venue pairs. Columns 0
                ' and 1 hold the date and the venue, and columns 2 to 13 hold races 1 to 12.
                .RowCount = 200
                .ColumnCount = 14
                For c_Days = 0 To .ColumnCount - 1

                    .Columns(c_Days).Width = 40
                Next
                .Columns(0).Width = 70
                .Columns(1).Width = 55

            End With

            '列ヘッダタイトルを設定
            .GridView_kakuninn(0, 0).Value = "開催日"
            .GridView_kakuninn(0, 0).Style.BackColor = Color.LightBlue

            .GridView_kakuninn(0, 0).Style.Font = New Font(frm04Seiseki.GridView_kakuninn.Font, FontStyle.Bold)
            .GridView_kakuninn(1, 0).Value = "開催場"
            .GridView_kakuninn(1, 0).Style.BackColor = Color.LightBlue
            .GridView_kakuninn(1, 0).Style.Font = New Font(frm04Seiseki.GridView_kakuninn.Font, FontStyle.Bold)
            For c_Days = 1 To 12

                .GridView_kakuninn(c_Days + 1, 0).Value = c_Days & "R"
                .GridView_kakuninn(c_Days + 1, 0).Style.BackColor = Color.LightBlue
                .GridView_kakuninn(c_Days + 1, 0).Style.Font = New Font(frm04Seiseki.GridView_kakuninn.Font, FontStyle.Bold)
            Next

        End With

        Dim myRtn As Boolean

        Rs1 = New ADODB.Recordset

        ' For example, with 2016 and 03 chosen, d_date becomes 2016/04/01 and tyoubunn_date
        ' 2016/02/29. The strict bounds in the query therefore cover exactly March.
        tyoubunn_date = Mid(frm04Seiseki.cmbTarNen.Text, 1, 4) & "/" & Mid(frm04Seiseki.cmbTarTuki.Text, 1, 2) & "/01"
        d_date = CStr(CDate(tyoubunn_date).AddMonths(1))
        tyoubunn_date = CStr(CDate(tyoubunn_date).AddDays(-1))

        myRtn = ADO_dbOpen(1, F_appPath() & "\RaceResult.dat", "DB_PASSWORD_PLACEHOLDER")

        sSQL = "SELECT * FROM T_Useiseki WHERE R_date > #" & tyoubunn_date & "#"
        sSQL = sSQL & " AND R_date < #" & d_date & "#"

        ' The ordering matters because rows are started by comparing each record with the one
        ' before it.
        sSQL = sSQL & " ORDER BY R_date , R_code "

        Rs1.Open(sSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        W_max = Rs1.RecordCount
        i_cnt = 0
        Dim i_kaisaiRecord As Integer

        i_kaisaiRecord = 0
        While Not Rs1.EOF
            i_cnt += 1
            frm04Seiseki.StatusLabel1.Text = "読込中 " & Format(i_cnt, "#,##0") & _
                                   "/" & Format(W_max, "#,##0")
            If i_cnt Mod 500 = 0 Then frm04Seiseki.Refresh()
            R_code = Rs1.Fields("R_code").Value
            R_code = R_code.Trim
            ' The venue is the first two characters of the trimmed code, and the race number is
            ' characters 9 to 10.
            R_zyo = Mid(R_code, 1, 2)
            s_tikulabel = Format(Rs1.Fields("R_date").Value, "yyyy/MM/dd")
            s_label = Mid(R_code, 9, 2)

            '!! 重要 !! Rdateが前のレコードと同じで
            'Tラベルが同じで Rタグが違う時には、列を追加しない

            If s_tikulabel <> Sc_zyo Or R_zyo <> s_zyo Then
                ' Sc_zyo and s_zyo start empty, so the first record always starts row 1.
                i_kaisaiRecord = i_kaisaiRecord + 1

            End If

            If s_tikulabel <> Sc_zyo Then 'first time
                frm04Seiseki.GridView_kakuninn(0, i_kaisaiRecord).Value = s_tikulabel
                frm04Seiseki.GridView_kakuninn(1, i_kaisaiRecord).Value = R_zyo
                ' The race number plus one gives the column, so race "01" marks column 2 under
                ' "1R".
                frm04Seiseki.GridView_kakuninn(Val(s_label) + 1, i_kaisaiRecord).Value = "○"
            Else
                '前のレコードが同じtikulabel
                If R_zyo <> s_zyo Then
                    'rcode が前のレコードと違う時は 行を書く
                    frm04Seiseki.GridView_kakuninn(1, i_kaisaiRecord).Value = R_zyo
                    frm04Seiseki.GridView_kakuninn(0, i_kaisaiRecord).Value = s_tikulabel
                    frm04Seiseki.GridView_kakuninn(Val(s_label) + 1, i_kaisaiRecord).Value = "○"
                Else
                    ' When the date, venue and race number all repeat the previous record, the
                    ' write is skipped, and the same cell already holds "○".
                    If s_zyo2 <> s_label Then
                        frm04Seiseki.GridView_kakuninn(Val(s_label) + 1, i_kaisaiRecord).Value = "○"
                    End If

                End If
            End If

            ' These hold the previous record's venue, date and race number for the comparisons
            ' above.
            s_zyo = R_zyo
            Sc_zyo = s_tikulabel
            s_zyo2 = s_label
            Rs1.MoveNext()
        End While

        frm04Seiseki.StatusLabel1.Text = "完了"
        Rs1.Close()

        ' The shared connection dbCon01 is closed here, so a later use must open it again with
        ' ADO_dbOpen.
        dbCon01.Close()

        On Error GoTo 0
    End Sub
End Module
End Namespace
