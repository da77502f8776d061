Option Explicit On
Option Strict On
Option Compare Text
Namespace WindowsApplication1
''' <summary>
''' Reads race dates and venues from narbase.dat and shows them on frm01Kaisai as two clickable
''' grids, one for today and one for tomorrow. subKaisaiRead02 drives the process. It first checks
''' the file's newDate against a fixed cutoff, then calls subDbRead to fill the shared Kaisai array
''' for each day, and finally has the two Write methods build grids from that array. Kaisai(0, n)
''' holds the date and Kaisai(1, n) the venue, with slots 0 to 9 for today and 10 to 19 for
''' tomorrow. booKigen limits each grid row to race 1, or allows races 1 to 12.
''' </summary>
Module Module27
    Public Sub subKaisaiRead02()
        Dim wk As Control
        Dim wkDate As Date
        Dim j As Integer
        Dim wk02 As Control
        frm00Main.StatusLabel1.Text = "開催情報の読込中・・・"
        frm00Main.Refresh()
        frm01Kaisai.Show()
        frm01Kaisai.TopMost = True
        ' All controls stay hidden while loading and are shown again only at the end. An early
        ' exit closes the form instead.
        For Each wk In frm01Kaisai.Controls
            wk.Visible = False
        Next
        Dim rs As New ADODB.Recordset
        Dim strSql As String
        ADO_dbOpen(1, F_appPath() & "\narbase.dat", "YOUR_DB_PASSWORD")
        strSql = "SELECT * FROM version"
        rs.Open(strSql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' A file older than the fixed cutoff stops here, after the form, the recordset and dbCon01
        ' are closed.
        If CDate("2017/12/20") > CDate(rs.Fields("newDate").Value) Then
            MsgBox("最新のGOLD情報ファイルを読み込んで下さい。対象場の直接指定より開始して下さい")
            frm01Kaisai.Close()
            rs.Close()
            dbCon01.Close()
            Exit Sub
        End If
        rs.Close()
        dbCon01.Close()


        ' When both booKanri and booZyunkai are set, only the date typed into frm02Kanri is loaded
        ' into the today slots, and neither grid is built here.
        If booKanri = True And booZyunkai = True Then
            wkDate = CDate(frm02Kanri.TextBox1.Text)
            subDbRead(Format(wkDate, "yyyy/MM/dd"), 0)
        Else

            ' j = 0 loads today into slots 0 to 9 and builds gridHonzitu. j = 1 loads tomorrow
            ' into slots 10 to 19 and builds gridYokuzitu.
            For j = 0 To 1
                Select Case j
                    Case 0
                        subDbRead(Format(Today.AddDays(j), "yyyy/MM/dd"), j)
                        WriteFormKaisaiHonzitu()

                    Case 1
                        subDbRead(Format(Today.AddDays(j), "yyyy/MM/dd"), j)
                        WriteFormKaisaiYokuzitu()
                End Select
            Next
        End If
        For Each wk02 In frm01Kaisai.Controls
            wk02.Visible = True
        Next
        frm00Main.StatusLabel1.Text = "開催情報の読込完了、対象レースをクリックしてください"
    End Sub
    ''' <summary>
    ''' Reads the whole T_KaisaiChi table and keeps the rows whose K_date matches tardate. Each
    ''' match stores its date and K_zyo in Kaisai, starting at slot yokuzitu * 10.
    ''' </summary>
    Public Sub subDbRead(ByVal tardate As String, ByVal yokuzitu As Integer)

        Dim j As Integer
        Dim Mydb As OleDb.OleDbConnection
        Dim strAdoSql As String
        Dim da As OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim dv As DataView
        Dim strFilter As String
        Try
            Mydb = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
            strAdoSql = "SELECT * FROM T_KaisaiChi"
            da = New OleDb.OleDbDataAdapter(strAdoSql, Mydb)
            ds = New DataSet("dsBaba")
            da.Fill(ds, "dsBaba")

            strFilter = "K_date = " & tardate
            strFilter = "K_date = '" & tardate & "'"
            dv = New DataView(ds.Tables("dsBaba"), strFilter, "", DataViewRowState.CurrentRows)
            If dv.Count > 0 Then
                For j = 0 To dv.Count - 1
                    ' Example: yokuzitu = 1 with three matching rows writes slots 10, 11 and 12. A
                    ' day with more than ten rows runs into the next block, and no match leaves
                    ' the slots holding whatever they had before.
                    Kaisai(0, j + yokuzitu * 10) = tardate
                    Kaisai(1, j + yokuzitu * 10) = CStr(CStr(dv(j).Item("K_zyo")))                 '開催場
                Next
            Else
                Exit Sub
            End If
            Mydb.Close()
        Catch ex As Exception
            ' Any failure while reading, such as a missing table, only shows this message.
            MsgBox("開催情報を読込めません、最新のGOLD情報ファイルに更新してください。")
            Exit Sub
        End Try
    End Sub
    Private Sub WriteFormKaisaiHonzitu()
        Dim i As Integer
        Dim j As Integer
        Dim KaisaiCount As Integer
        Dim wkMax As Integer
        Dim wkGrid As DataGridView
        ' The error trap is set only outside booKanri mode; in that mode, errors reach the caller
        ' instead of this message.
        If booKanri = False Then
            On Error GoTo err01
        End If
        ' If slot 0 holds no date (Nothing), the label is cleared and the grid is left as it was.
        If IsNothing(Kaisai(0, 0)) Then
            frm01Kaisai.Label1.Text = ""
            Exit Sub
        End If

        With frm01Kaisai
            wkGrid = .gridHonzitu
            With wkGrid
                .ReadOnly = True

                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .RowCount = 1
                ' Column 0 holds the venue name and columns 1 to 12 hold the race links.
                .ColumnCount = 13
                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = 40
                Next
                .Columns(0).Width = 55
            End With
            .Label1.Text = CStr(Kaisai(0, 0)) & F_chengeYoubi(CDate(Kaisai(0, 0)))
            ' Rows are counted first so that RowCount can be set once. Entries that are empty or
            ' equal to 帯広ば get no row. Example: 大井, 帯広ば and 川崎 plus seven empty slots give 2 rows.
            For i = 0 To 9
                If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                    KaisaiCount = KaisaiCount + 1
                End If
            Next
            If KaisaiCount > 0 Then
                .gridHonzitu.RowCount = KaisaiCount
                KaisaiCount = 0
                If booKigen = True Then
                    wkMax = 12
                Else
                    wkMax = 1
                End If
                For i = 0 To 9
                    If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                        KaisaiCount = KaisaiCount + 1
                        .gridHonzitu(0, KaisaiCount - 1).Value = CStr(Kaisai(1, i))
                        .gridHonzitu(0, KaisaiCount - 1).Style.BackColor = Color.LightBlue
                        .gridHonzitu(0, KaisaiCount - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Bold)
                        ' When booKigen is False, only the 1R column is filled and the others stay
                        ' blank.
                        For j = 1 To wkMax
                            .gridHonzitu(j, KaisaiCount - 1).Value = CStr(j) & "R"
                            .gridHonzitu(j, KaisaiCount - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Underline)
                            .gridHonzitu(j, KaisaiCount - 1).Style.ForeColor = Color.Blue
                        Next
                    End If
                Next
            End If
        End With
        On Error GoTo 0
        Exit Sub
err01:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub

    ''' <summary>
    ''' Uses the same layout as WriteFormKaisaiHonzitu, but builds it from slots 10 to 19 into
    ''' gridYokuzitu and Label2.
    ''' </summary>
    Private Sub WriteFormKaisaiYokuzitu()
        Dim i As Integer
        Dim j As Integer
        Dim KaisaiCount As Integer
        Dim wkGrid As DataGridView
        Dim wkMax As Integer
        If booKanri = False Then
            On Error GoTo err01
        End If
        ' Slot 10 holds tomorrow's date only if subDbRead has stored one there.
        If IsNothing(Kaisai(0, 10)) Then
            frm01Kaisai.Label2.Text = ""
            Exit Sub
        End If
        With frm01Kaisai
            wkGrid = .gridYokuzitu
            With wkGrid
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .RowCount = 1
                .ColumnCount = 13
                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = 40
                Next
                .Columns(0).Width = 55
            End With
            .Label2.Text = CStr(Kaisai(0, 10)) & F_chengeYoubi(CDate(Kaisai(0, 10)))

            For i = 10 To 19
                If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                    KaisaiCount = KaisaiCount + 1
                End If
            Next
            If KaisaiCount > 0 Then
                .gridYokuzitu.RowCount = KaisaiCount
                KaisaiCount = 0
                If booKigen = True Then
                    wkMax = 12
                Else
                    wkMax = 1
                End If
                ' KaisaiCount restarts at 0, so grid rows are numbered from 0 while the Kaisai
                ' slots run from 10.
                For i = 10 To 19
                    If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                        KaisaiCount = KaisaiCount + 1
                        .gridYokuzitu(0, KaisaiCount - 1).Value = CStr(Kaisai(1, i))
                        .gridYokuzitu(0, KaisaiCount - 1).Style.BackColor = Color.LightBlue
                        .gridYokuzitu(0, KaisaiCount - 1).Style.Font = New Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Bold)
                        For j = 1 To wkMax
                            .gridYokuzitu(j, KaisaiCount - 1).Value = CStr(j) & "R"
                            .gridYokuzitu(j, KaisaiCount - 1).Style.Font = New Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Underline)
                            .gridYokuzitu(j, KaisaiCount - 1).Style.ForeColor = Color.Blue
                        Next
                    End If
                Next
            End If
        End With
        On Error GoTo 0
        Exit Sub
err01:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub
End Module
End Namespace
