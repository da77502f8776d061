' Builds the race-meeting selection form for local horse racing, plus a grid of central (JRA)
' meetings, from an Access database opened through both ADODB and Jet OLE DB. subKaisaiRead02
' checks the database's version row. Then, for each of two days, it calls subDbRead to load that
' day's venues into the shared Kaisai array and at once calls the matching writer, which turns
' those slots into a grid of clickable race cells. subKaisaiZenzitu and subKaisaiYokuzitu repeat
' the same pair of reads shifted one day back or forward from the date shown in Label1. Because
' subDbRead re-dimensions Kaisai on every call, each read must be followed by its writer before
' the next read.
Imports System.Data
Imports System.Data.OleDb

Namespace NarTipsterGOLD
Module Module27
    'レース開催情報/ 地方競馬

    '============================================================================
    '   01   レース開催情報読込み　ルーチン
    '============================================================================
    Sub subKaisaiRead02()

        ' Refresh makes the status text paint before the database work below, since the UI thread
        ' stays busy until the routine ends.
        frm00Main.StatusLabel1.Text = "開催情報の読込中・・・"
        frm00Main.Refresh()

        ' Every control on the selection form is hidden while the grids are rebuilt and shown
        ' again at the end; on the early version-failure exit the form is closed instead.
        frm01Kaisai.Show()
        frm01Kaisai.TopMost = True
        For Each ctl As Control In frm01Kaisai.Controls
            ctl.Visible = False
        Next
        ' The checkbox is shown and ticked only in the booKanri mode; otherwise it is hidden,
        ' disabled and cleared so no earlier tick carries over.
        If booKanri = True Then
            frm01Kaisai.CheckBox1.Visible = True
            frm01Kaisai.CheckBox1.Checked = True
        Else
            frm01Kaisai.CheckBox1.Visible = False
            frm01Kaisai.CheckBox1.Enabled = False
            frm01Kaisai.CheckBox1.Checked = False
        End If

        Dim tarDate As Date
        Dim yokuzitu As Integer

        'version確認========================================================
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' The connection opened here is the global dbCon01, so it is closed on both the failure
        ' and success paths before pWriteJraKaisai opens it again.
        Call ADO_dbOpen(1, strNarBaseFileName, "<DB_PASSWORD>")
        Dim s1 As String = ""
        s1 = "SELECT * FROM version"

        rs.Open(s1, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, _
        ADODB.LockTypeEnum.adLockOptimistic)
        ' The newDate field of the version table's current row is compared with a fixed cutoff; an
        ' older database is rejected, the user is told to load a newer file, and no venue data is
        ' read.
        If CDate("2017/12/20") > CDate(rs.Fields("newDate").Value) Then
            MsgBox("最新のGOLD情報ファイルを読み込んで下さい。対象場の直接指定より開始して下さい")
            frm01Kaisai.Close()
            rs.Close()
            dbCon01.Close()
            Exit Sub
        End If
        rs.Close()
        dbCon01.Close()
        'version確認========================================================

        If booKanri = True And booZyunkai = True Then
            ' In this mode only the single date typed into frm02Kanri is read, into slot range 0,
            ' and neither a writer nor the central grid is called here.
            tarDate = CDate(frm02Kanri.TextBox1.Text)
            '一日分ずつ読み込む
            subDbRead(Format(tarDate, "yyyy/MM/dd"), 0)
        Else
            '開催情報を一日ずつに分けて読む
            For yokuzitu = 0 To 1
                ' Pass 0 reads today into slots 0–9 and fills gridHonzitu; pass 1 reads tomorrow
                ' into slots 10–19 and fills gridYokuzitu. Each writer runs right after its read
                ' because the next read clears Kaisai.
                Select Case yokuzitu
                    Case 0
                        subDbRead(Format(Today.AddDays(yokuzitu), "yyyy/MM/dd"), yokuzitu)
                        WriteFormKaisaiHonzitu()
                    Case 1
                        subDbRead(Format(Today.AddDays(yokuzitu), "yyyy/MM/dd"), yokuzitu)                        '本日と翌日分の開催情報を取得
                        WriteFormKaisaiYokuzitu()
                End Select
            Next
            '当日のJRA分
            pWriteJraKaisai(Today)
        End If

        ' Controls become visible again only after both days and the central grid have been
        ' written.
        For Each ctl As Control In frm01Kaisai.Controls
            ctl.Visible = True
        Next
        frm00Main.StatusLabel1.Text = "開催情報の読込完了、対象レースをクリックしてください"

    End Sub

    Sub subKaisaiZenzitu()
        Dim yokuzitu As Integer
        '前日
        Dim tarDate As Date = CDate(Mid(frm01Kaisai.Label1.Text, 1, 10))
        ' The central-grid refresh for D-1 sits inside this loop and therefore runs after each of
        ' the two passes.
        For yokuzitu = 0 To 1
            Select Case yokuzitu
                Case 0
                    ' yokuzitu - 1 shifts the pair back one day: pass 0 loads D-1 into the first
                    ' grid and pass 1 loads D into the second, so the view moves back by one day.
                    subDbRead(Format(tarDate.AddDays(yokuzitu - 1), "yyyy/MM/dd"), yokuzitu)
                    WriteFormKaisaiHonzitu()
                Case 1
                    subDbRead(Format(tarDate.AddDays(yokuzitu - 1), "yyyy/MM/dd"), yokuzitu)
                    WriteFormKaisaiYokuzitu()
            End Select

            'JRAのレース名取得
            pWriteJraKaisai(tarDate.AddDays(-1))

        Next
    End Sub
    Sub subKaisaiYokuzitu()
        Dim yokuzitu As Integer
        '翌日
        Dim tarDate As Date = CDate(Mid(frm01Kaisai.Label1.Text, 1, 10))
        For yokuzitu = 0 To 1
            Select Case yokuzitu
                Case 0
                    ' yokuzitu + 1 shifts the pair forward: pass 0 loads D+1 and pass 1 loads D+2,
                    ' and the central grid is then written once for D+1.
                    subDbRead(Format(tarDate.AddDays(yokuzitu + 1), "yyyy/MM/dd"), yokuzitu)
                    WriteFormKaisaiHonzitu()

                Case 1
                    subDbRead(Format(tarDate.AddDays(yokuzitu + 1), "yyyy/MM/dd"), yokuzitu)
                    WriteFormKaisaiYokuzitu()
            End Select
        Next

        'JRAのレース名取得
        pWriteJraKaisai(tarDate.AddDays(+1))
    End Sub

    '中央競馬の開催場を取得する。
    Private Sub pWriteJraKaisai(ByVal tarDate As Date)
        ' Lists central meetings for one date as rows of DataGridView1. The date is split into a
        ' four-digit Year string and an MMdd MonthDay string to match T_kaisai, and records whose
        ' DataKubun is '0' are excluded. Each matching record becomes one row, so RecordCount both
        ' sizes the grid and bounds the loop.
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        rs1 = New ADODB.Recordset
        Call ADO_dbOpen(1, strNarBaseFileName, "<DB_PASSWORD>")

        Dim s As String

        s = "SELECT * FROM T_kaisai WHERE Year = '" & Format(tarDate, "yyyy") & "' AND "
        s = s & "MonthDay =  '" & Format(tarDate, "MMdd") & "'"
        s = s + " AND DataKubun <> '0'"
        rs.Open(s, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, _
        ADODB.LockTypeEnum.adLockOptimistic)
        If rs.RecordCount > 0 Then
            Dim intKyoCnt As Integer

            With frm01Kaisai.DataGridView1
                .Columns.Clear()
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .RowCount = rs.RecordCount
                ' Thirteen columns give one venue-name column (width 55) plus race cells 1R to 12R
                ' (width 40) at indices 1–12.
                .ColumnCount = 13
                For R As Integer = 0 To .ColumnCount - 1
                    .Columns(R).Width = 40
                Next
                .Columns(0).Width = 55
            End With

            ' With booKigen set, all twelve race cells are filled; otherwise only 1R is filled and
            ' columns 2–12 stay blank.
            If booKigen = True Then
                intKyoCnt = 12
            Else
                intKyoCnt = 1
            End If

            For rsCnt As Integer = 1 To rs.RecordCount
                ' Column 0 holds the venue name from F_convertJraCodeToName, prefixed with a
                ' full-width J marker and styled bold on light blue so it reads as a heading
                ' rather than a race link.
                frm01Kaisai.DataGridView1(0, rsCnt - 1).Value = "Ｊ" & F_convertJraCodeToName(rs.Fields("JyoCD").Value)
                frm01Kaisai.DataGridView1(0, rsCnt - 1).Style.BackColor = Color.LightBlue
                frm01Kaisai.DataGridView1(0, rsCnt - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Bold)
                For rCnt As Integer = 1 To intKyoCnt
                    ' Race cells are labelled like "3R" in blue underline, the same style the
                    ' local grids use for clickable races.
                    frm01Kaisai.DataGridView1(rCnt, rsCnt - 1).Value = CStr(rCnt) & "R"
                    frm01Kaisai.DataGridView1(rCnt, rsCnt - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Underline)
                    frm01Kaisai.DataGridView1(rCnt, rsCnt - 1).Style.ForeColor = Color.Blue
                Next
                rs.MoveNext()
            Next

            ' Label4 copies Label1, which the local writer has already set to the first day's date
            ' and weekday before this runs.
            frm01Kaisai.Label4.Text = frm01Kaisai.Label1.Text
            frm01Kaisai.DataGridView1.Visible = True
        Else
            frm01Kaisai.Label4.Text = "中央競馬 未開催"
            frm01Kaisai.DataGridView1.Visible = False
        End If
        rs.Close()
        dbCon01.Close()
    End Sub


    '============================================================================
    '   02   地方データベースから対象データを取得する
    '============================================================================
    Sub subDbRead(ByVal tardate As String, ByVal yokuzitu As Integer)

        ' Kaisai is re-dimensioned to 3 by 21 on every call, which discards both days' slots. Row
        ' 0 holds the date and row 1 the venue value, and day yokuzitu owns columns yokuzitu*10 to
        ' yokuzitu*10+9.
        ReDim Kaisai(2, 20)

        '-------------------------------------------------------------
        '　名古屋DB読込み

        Dim ds As DataSet
        Dim da As OleDb.OleDbDataAdapter
        Dim dv As DataView
        Dim dr As DataRow
        Dim strSQL As String
        Dim cn As OleDb.OleDbConnection
        Dim i As Integer


        Try
            'OleDbConnectionオブジェクトの作成

            cn = New OleDb.OleDbConnection(
                          "Provider=Microsoft.Jet.OLEDB.4.0; " &
                          "Data Source=" & strNarBaseFileName & ";Persist Security Info=True;" &
                          "Jet OLEDB:Database Password=<DB_PASSWORD>"
                           )

            'OleDbDataAdapterオブジェクトを作成
            strSQL = "SELECT * FROM T_KaisaiChi"
            da = New OleDb.OleDbDataAdapter(strSQL, cn)

            '開催場所マスターの読込み
            ds = New DataSet("dsBaba")

            '読み込み方①#######################################
            da.Fill(ds, "dsBaba")

            ' The whole T_KaisaiChi table was filled into the DataSet and is narrowed in memory
            ' here. The row filter compares the K_date text column with tardate, so tardate must
            ' use the same yyyy/MM/dd text form as the stored values.
            strSQL = "K_date = '" & tardate & "'"

            dv = New DataView(ds.Tables("dsBaba"), strSQL, "", DataViewRowState.CurrentRows)
            If dv.Count > 0 Then
                For i = 0 To dv.Count - 1
                    ' Venue i of day yokuzitu goes to column i + yokuzitu*10. For example, the
                    ' third venue of tomorrow (i = 2, yokuzitu = 1) lands in column 12, and the
                    ' writers scan exactly 0–9 or 10–19.
                    Kaisai(0, i + yokuzitu * 10) = tardate
                    Kaisai(1, i + yokuzitu * 10) = dv(i)("K_zyo")
                Next
            Else
                ' With no venues, only the bare date is put on Label1 or Label2 and the routine
                ' returns. The day's first slot then stays Nothing, which the writer takes as an
                ' empty day and clears its grid.
                Select Case yokuzitu
                    Case 0
                        frm01Kaisai.Label1.Text = tardate
                    Case 1
                        frm01Kaisai.Label2.Text = tardate
                End Select
                Exit Sub
            End If
            cn.Close()
        Catch ex As Exception
            ' Any failure while opening, filling or filtering is reported as an out-of-date
            ' information file, and Kaisai keeps whatever was stored before the failure.
            MsgBox("開催情報を読込めません、最新のGOLD情報ファイルに更新してください。")
        End Try
    End Sub

    '============================================================================
    '   03   フォーム転記　開催場情報
    '============================================================================
    Private Sub WriteFormKaisaiHonzitu()

        ' The error handler is armed only when booKanri is False. In that mode a runtime error
        ' shows a short message; with booKanri True the error goes to the caller.
        If booKanri = False Then On Error GoTo errPorc

        Dim nCnt As Integer
        Dim atodori As Integer
        ' A day with no venues returns here, and the grid is emptied.
        If IsNothing(Kaisai(0, 0)) Then
            frm01Kaisai.gridHonzitu.Rows.Clear()
            Exit Sub
        End If

        '中央のグリッド作成省略
        '-------------------------------------------------------------
        With frm01Kaisai

            With .gridHonzitu
                .Columns.Clear()
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False

                .RowCount = 1
                .ColumnCount = 13
                For R As Integer = 0 To .ColumnCount - 1
                    .Columns(R).Width = 40
                Next
                .Columns(0).Width = 55
            End With
            ' Label1 gets the date plus the weekday text from F_chengeYoubi; the day-shift
            ' routines later re-read its first ten characters.
            .Label1.Text = Kaisai(0, 0) & F_chengeYoubi(Kaisai(0, 0))

            '開催のある競馬場命名
            'その後、全て未開催なら見出しを削除
            nCnt = 0
            ' The first pass counts non-empty venue slots 0–9, leaving out the value 帯広ば, so the
            ' grid gets one row per shown venue. For example, slots holding two venues plus 帯広ば
            ' give RowCount 2.
            For atodori = 0 To 9
                If Kaisai(1, atodori) <> "" And Kaisai(1, atodori) <> "帯広ば" Then
                    nCnt = nCnt + 1
                End If
            Next

            ' If every slot is empty or excluded, the grid keeps the single blank row set above.
            If nCnt > 0 Then
                .gridHonzitu.RowCount = nCnt
                nCnt = 0
                Dim R As Integer
                Dim intKyoCnt As Integer
                If booKigen = True Then
                    intKyoCnt = 12
                Else
                    intKyoCnt = 1
                End If

                ' The second pass repeats the same test, so nCnt - 1 walks rows 0 to RowCount-1 in
                ' slot order, and F_nagoyaName turns each stored venue value into its display
                ' name.
                For atodori = 0 To 9
                    If Kaisai(1, atodori) <> "" And Kaisai(1, atodori) <> "帯広ば" Then
                        nCnt = nCnt + 1
                        .gridHonzitu(0, nCnt - 1).Value = F_nagoyaName(Kaisai(1, atodori))
                        .gridHonzitu(0, nCnt - 1).Style.BackColor = Color.LightBlue
                        .gridHonzitu(0, nCnt - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Bold)

                        For R = 1 To intKyoCnt
                            .gridHonzitu(R, nCnt - 1).Value = R & "R"
                            .gridHonzitu(R, nCnt - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Underline)
                            .gridHonzitu(R, nCnt - 1).Style.ForeColor = Color.Blue
                        Next
                    End If
                Next
            End If
        End With

        On Error GoTo 0
        Exit Sub

errPorc:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")

    End Sub

    ''' <summary>
    ''' Uses the same two-pass layout as WriteFormKaisaiHonzitu for the second day, reading slots
    ''' 10–19 and writing gridYokuzitu and Label2. Unlike that method, it does not clear the grid's
    ''' columns before setting ColumnCount.
    ''' </summary>
    Private Sub WriteFormKaisaiYokuzitu()

        If booKanri = False Then On Error GoTo errPorc

        Dim nCnt As Integer
        Dim atodori As Integer
        If IsNothing(Kaisai(0, 10)) Then
            frm01Kaisai.gridYokuzitu.Rows.Clear()
            Exit Sub
        End If

        '中央のグリッド作成省略
        '-------------------------------------------------------------
        With frm01Kaisai
            With .gridYokuzitu
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False

                .RowCount = 1
                .ColumnCount = 13
                For R As Integer = 0 To .ColumnCount - 1
                    .Columns(R).Width = 40
                Next
                .Columns(0).Width = 55
            End With
            .Label2.Text = Kaisai(0, 10) & F_chengeYoubi(Kaisai(0, 10))
            '開催のある競馬場命名
            'その後、全て未開催なら見出しを削除
            nCnt = 0
            ' Counting over 10–19 matches the second-day range that subDbRead sets through
            ' yokuzitu*10.
            For atodori = 10 To 19
                If Kaisai(1, atodori) <> "" And Kaisai(1, atodori) <> "帯広ば" Then
                    nCnt = nCnt + 1
                End If
            Next

            If nCnt > 0 Then
                .gridYokuzitu.RowCount = nCnt

                nCnt = 0
                Dim R As Integer
                Dim intKyoCnt As Integer
                If booKigen = True Then
                    intKyoCnt = 12
                Else
                    intKyoCnt = 1
                End If

                For atodori = 10 To 19
                    If Kaisai(1, atodori) <> "" And Kaisai(1, atodori) <> "帯広ば" Then
                        nCnt = nCnt + 1
                        .gridYokuzitu(0, nCnt - 1).Value = F_nagoyaName(Kaisai(1, atodori))
                        .gridYokuzitu(0, nCnt - 1).Style.BackColor = Color.LightBlue
                        .gridYokuzitu(0, nCnt - 1).Style.Font = New Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Bold)

                        For R = 1 To intKyoCnt
                            .gridYokuzitu(R, nCnt - 1).Value = R & "R"
                            .gridYokuzitu(R, nCnt - 1).Style.Font = New Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Underline)
                            .gridYokuzitu(R, nCnt - 1).Style.ForeColor = Color.Blue
                        Next
                    End If
                Next
            End If
        End With
        On Error GoTo 0
        Exit Sub
errPorc:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")

    End Sub

End Module
End Namespace
