' Reads horse-racing odds from web pages and writes them into prediction tables in a local
' database. tansyoOddsZyunkai walks the races between two dates entered on a form, optionally
' limited to one venue. For each race it calls OddsReadUmaHukuRakuten, which downloads the race's
' odds page and fills the shared OddsTan and OddsUmaRen arrays by scanning the HTML text for tag
' markers. The caller then copies those values into the T_Rana and T_RanaUmaNew rows for that
' race. The race globals R_date, R_zyo, R_no and R_tousuu must be set before any reader runs,
' because every reader builds its URL and loop bounds from them; the other readers parse other
' pages or layouts into the same arrays.
Namespace NarTipsterGOLD
Module Module46
    ''' <summary>
    ''' Module-level recordsets shared by the subs. dbRs holds the race list for the whole loop,
    ''' while dbRs02 is reused for two tables in turn and so must be closed before each reopen.
    ''' </summary>
    Dim dbRs As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim strSQL As String


    '------------------------------------------------------------------
    '   tansyoオッズをすべて読込む
    '------------------------------------------------------------------
    Public Sub tansyoOddsZyunkai()
        Dim sDate As Date
        Dim eDate As Date

        ' The text boxes are converted implicitly to Date, so text that is not a valid date throws
        ' here, before any database is opened.
        sDate = frm02Kanri.TextBox_sDate.Text                'いつからのTARGETデータ'
        eDate = frm02Kanri.TextBox_Edate.Text            'いつまでのTARGETデータ'

        ' The first number picks which connection is opened; the dbCon01 and dbCon02 connections
        ' used below are closed together in the Finally block.
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")   'OPEN DB-CONNECT'
        Call ADO_dbOpen(2, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")   'OPEN DB-CONNECT'

        ' Dates are written in yyyy/MM/dd between # delimiters as date literals, and both ends of
        ' the range are inclusive.
        strSQL = "SELECT * FROM T_Rdata WHERE R_date >= #" & Format(sDate, "yyyy/MM/dd") & "# AND "
        strSQL = strSQL & "R_date <= #" & Format(eDate, "yyyy/MM/dd") & "#"

        If frm02Kanri.TextBox8.Text <> "" Then             '開催場指定ONのとき'
            ' Single quotes in the venue text are doubled so the value stays inside the SQL string
            ' literal.
            strSQL = strSQL & " AND R_zyo = '" & Replace(frm02Kanri.TextBox8.Text, "'", "''") & "'"
        End If

        ' Sorting by date, then venue, then race number processes the races in running order, so
        ' R_code left after the loop is the last race read.
        strSQL = strSQL & " ORDER BY R_date ASC,R_zyo,R_no ASC"

        ' There is only a Finally block, so an error still closes the recordsets and connections
        ' and then propagates, and the completion status lines after End Try are skipped.
        Try
        Call dbRs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Do Until dbRs.EOF

            ' Called once per race before any odds are read for it.
            Call setRedim(18, lngMaxRireki)

            R_code = dbRs.Fields("R_code").Value    'R_code'
            R_date = dbRs.Fields("R_date").Value    'R_date'
            R_no = dbRs.Fields("R_no").Value    'R_no'
            R_zyo = dbRs.Fields("R_zyo").Value    'R_zyo'
            ' Races whose venue value is numeric are skipped without reading odds.
            If IsNumeric(R_zyo) = True Then
                GoTo NextProcess
            End If
            R_tousuu = dbRs.Fields("R_tousuu").Value    'R_tousuu'

            frm02Kanri.StatusLabel1.Text = R_code & " Odds読込中・・・"
            frm02Kanri.Refresh()
            frm00Main.StatusLabel1.Text = R_code & " Odds読込中・・・"
            frm00Main.Refresh()

            ' The reader takes the race from the globals assigned just above, which is why they
            ' must be set first.
            Call OddsReadUmaHukuRakuten()

            strSQL = "SELECT * FROM T_Rana WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
            Call dbRs02.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' With no T_Rana row for the race, the odds that were just read are not stored in that
            ' table.
            If dbRs02.EOF = False Then
                For i As Integer = 1 To 5
                    ' Each R_ana field holds a horse number used as an index into OddsTan; a zero
                    ' or negative value leaves its R_odds field unchanged.
                    If dbRs02.Fields("R_ana" & i).Value > 0 Then
                        dbRs02.Fields("R_odds" & i).Value = OddsTan(dbRs02.Fields("R_ana" & i).Value)
                    End If
                    Call dbRs02.Update()
                Next
                For i As Integer = 2 To 5
                    ' Pair odds are always taken between pick 1 and picks 2 to 5; for example,
                    ' with R_ana1 = 3 and R_ana4 = 7, R_oddsUma4 is set to OddsUmaRen(3, 7).
                    If dbRs02.Fields("R_ana" & 1).Value > 0 Then
                        dbRs02.Fields("R_oddsUma" & i).Value = OddsUmaRen(dbRs02.Fields("R_ana" & 1).Value, dbRs02.Fields("R_ana" & i).Value)
                    End If
                    Call dbRs02.Update()
                Next
            End If
            dbRs02.Close()

            strSQL = "SELECT * FROM T_RanaUmaNew WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
            Call dbRs02.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            If dbRs02.EOF = False Then
                Dim U_no As Integer
                Do Until dbRs02.EOF
                    U_no = dbRs02.Fields("U_no").Value
                    ' No explicit Update is needed here, because ADO's MoveNext saves the pending
                    ' edit on the current row before it moves.
                    dbRs02.Fields("oddsTansyo").Value = OddsTan(U_no)
                    dbRs02.MoveNext()
                Loop
            End If
            dbRs02.Close()

NextProcess:
            dbRs.MoveNext()
        Loop

        Finally
        ' ADO raises an error if Close is called while an edit is pending, so any pending edit on
        ' a current record is cancelled first.
        If dbRs02.State <> ADODB.ObjectStateEnum.adStateClosed Then
            If Not dbRs02.EOF AndAlso Not dbRs02.BOF AndAlso dbRs02.EditMode <> ADODB.EditModeEnum.adEditNone Then
                dbRs02.CancelUpdate()
            End If
            dbRs02.Close()
        End If
        If dbRs.State <> ADODB.ObjectStateEnum.adStateClosed Then
            Call dbRs.Close()
        End If

        ' Both connections are closed on success and on failure alike.
        Call dbCon02.Close()
        Call dbCon01.Close()
        End Try

        frm00Main.StatusLabel1.Text = "読込完了！"
        frm00Main.Refresh()
        frm02Kanri.StatusLabel1.Text = R_code & "読込完了！"
        frm02Kanri.Refresh()

    End Sub

    '------------------------------------------------------------------
    '   OddsUmaRenをリアルタイムで読込む：楽天から
    '------------------------------------------------------------------
    Private Sub OddsReadUmaHukuRakuten()
        Dim strHttp As String
        Dim strTmp As String
        Dim strWkTmp As String
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intTableEnd As Integer
        Dim uma1 As Integer
        Dim uma2 As Integer

        'ネットに接続して、リアルタイムオッズを読込む（ＶＤ→ネットにつながらない可能性あり）'
        strHttp = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        ' The race-card list for the day is fetched first, only to find the extra race-ID
        ' characters used in the odds URL.
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & "0000000000" & "?l-id=top_headernavi_2nd_race_card"

        Dim retry As Integer
        ' Up to six attempts are made. Exit For leaves retry at 0 to 5, but if every attempt fails
        ' the loop ends with retry = 6, so the sub returns and the odds arrays keep whatever they
        ' held.
        For retry = 0 To 5
            If GetHttpSSL(strHttp) Then
                Exit For
            End If
        Next
        If retry > 5 Then
            Exit Sub
        End If

        'ＨＴＭＬの中味を読む'
        strTmp = Format(R_date, "yyyyMMdd") & F_Convert_zyocode(R_zyo.Trim)
        intStart = InStr(strHtml, strTmp)
        strTmp = Mid(strHtml, intStart + Len(strTmp), 6)

        strHttp = "https://keiba.rakuten.co.jp/odds/umafuku/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & F_Convert_zyocode(R_zyo.Trim)
        strHttp = strHttp & strTmp
        ' The race number is zero-padded to two digits, so race 7 becomes "07".
        strHttp = strHttp & Format(R_no, "00")

        strHtml = ""

        For retry = 0 To 5
            If GetHttpSSL(strHttp) Then
                Exit For
            End If
        Next
        If retry > 5 Then
            Exit Sub
        End If

        '単勝ｵｯｽﾞ
        Dim strTanpuku As String = ""
        strTanpuku = strHtml
        ' Win odds are read per horse by position. Each pass skips to the second <td, then past
        ' two '>' characters, and takes the text up to the next '<'. For example, with <td
        ' class="o"><span>5.2</span>, this yields "5.2". Values that are not numeric are skipped.
        intStart = InStr(1, strHtml, "<table")

        For i As Integer = 1 To R_tousuu
            intStart = InStr(intStart, strHtml, "<td")
            intStart = InStr(intStart + 4, strHtml, "<td")
            intStart = InStr(intStart + 1, strHtml, ">")
            intStart = InStr(intStart + 1, strHtml, ">")
            intEnd = InStr(intStart, strHtml, "<")
            strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
            If IsNumeric(strWkTmp) Then
                '単勝ｵｯｽﾞ'
                OddsTan(i) = strWkTmp
            End If
        Next i

        '連複ｵｯｽﾞ'
        intStart = InStr(intStart + 1, strHtml, "人気順（")
        intStart = InStr(intStart + 1, strHtml, "<table")
        intStart = InStr(intStart + 1, strHtml, "<tr")
        intTableEnd = InStr(intStart + 1, strHtml, "高配当順（")

        Dim now As Integer = 1
        ' At most 20 rows are read, and the loop stops earlier when the next <tr lies past the
        ' second marker.
        Do Until now = 21
            intStart = InStr(intStart + 1, strHtml, "<tr")
            If intStart > intTableEnd Then
                Exit Do
            End If
            intStart = InStr(intStart + 1, strHtml, "<td")
            intStart = InStr(intStart + 1, strHtml, "<td")
            intStart = InStr(intStart + 1, strHtml, ">")
            intEnd = InStr(intStart + 1, strHtml, "</td")

            strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
            Dim i As Integer
            ' The second cell holds a pair such as "3-11": the dash is at 2, uma1 = 3, and uma2 is
            ' taken from the two characters after the dash, which gives 11.
            i = InStr(1, strWkTmp, "-")
            If IsNumeric(Mid(strWkTmp, 1, i - 1)) Then
                uma1 = Mid(strWkTmp, 1, i - 1)
                uma2 = Mid(strWkTmp, i + 1, 2)
            End If

            intStart = InStr(intStart + 1, strHtml, "<td")
            intStart = InStr(intStart + 1, strHtml, ">")
            intStart = InStr(intStart + 1, strHtml, ">")
            intEnd = InStr(intStart + 1, strHtml, "</")

            strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)

            If IsNumeric(strWkTmp) Then
                ' Stored in both orders so that a lookup by either horse first finds the same
                ' value.
                OddsUmaRen(uma1, uma2) = strWkTmp
                OddsUmaRen(uma2, uma1) = strWkTmp
            End If
            now += 1
        Loop

        ' Any pair on the 16 x 16 grid still at zero, where both horses have a win odds value, is
        ' given 100. For example, with 12 runners, pair 4-9 missing from the 20 rows read gets
        ' 100.
        For i As Integer = 1 To 16
            For j As Integer = 1 To 16
                If OddsUmaRen(i, j) = 0 Then
                    If OddsTan(i) <> Nothing And OddsTan(j) <> Nothing Then
                        OddsUmaRen(i, j) = 100
                    End If
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Reads the same two odds pages as OddsReadUmaHukuRakuten, but makes a single fetch attempt
    ''' with no retry check and parses the pair odds from a grid layout. Each row's &lt;th cell
    ''' gives the first horse, and up to eight cells per row are read. When the next &lt;th lies
    ''' past the row's &lt;/tr, the position is restored, so the remaining j passes find the same
    ''' cell and change nothing, which ends the row.
    ''' </summary>
    Private Sub OddsReadUmaHukuRakutenZen()
        Dim strHttp As String
        Dim strTmp As String
        Dim strWkTmp As String
        Dim intStart As Integer
        Dim intEnd As Integer

        'ネットに接続して、リアルタイムオッズを読込む（ＶＤ→ネットにつながらない可能性あり）'
        strHttp = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & "0000000000" & "?l-id=top_headernavi_2nd_race_card"

        Call GetHttpSSL(strHttp)

        'ＨＴＭＬの中味を読む'
        strTmp = Format(R_date, "yyyyMMdd") & F_Convert_zyocode(R_zyo.Trim)
        intStart = InStr(strHtml, strTmp)
        strTmp = Mid(strHtml, intStart + Len(strTmp), 6)

        strHttp = "https://keiba.rakuten.co.jp/odds/umafuku/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & F_Convert_zyocode(R_zyo.Trim)
        strHttp = strHttp & strTmp
        strHttp = strHttp & Format(R_no, "00")

        strHtml = ""

        Call GetHttpSSL(strHttp)

        '単勝ｵｯｽﾞ
        Dim strTanpuku As String = ""
        strTanpuku = strHtml
        intStart = InStr(1, strHtml, "<table")
        For i As Integer = 1 To R_tousuu
            intStart = InStr(intStart, strHtml, "<td")
            intStart = InStr(intStart + 4, strHtml, "<td")
            intStart = InStr(intStart + 1, strHtml, ">")
            intStart = InStr(intStart + 1, strHtml, ">")
            intEnd = InStr(intStart, strHtml, "<")
            strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
            If IsNumeric(strWkTmp) Then
                '単勝ｵｯｽﾞ'
                OddsTan(i) = strWkTmp
            End If

        Next i

        '連複ｵｯｽﾞ'
        Dim uma1 As Integer
        Dim uma2 As Integer
        intStart = InStr(intStart + 2, strHtml, "<table")
        For i As Integer = 1 To R_tousuu - 1
            intStart = InStr(intStart, strHtml, "<tr")
            Dim intRowEnd As Integer = InStr(intStart, strHtml, "</tr")
            For j As Integer = 1 To 8
                Dim intPrev As Integer = intStart
                intStart = InStr(intStart + 1, strHtml, "<th")
                If intStart > intRowEnd Then
                    intStart = intPrev
                    GoTo NextProcess
                End If

                intStart = InStr(intStart + 1, strHtml, ">")
                intEnd = InStr(intStart + 1, strHtml, "</th")
                strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
                If IsNumeric(strWkTmp) Then
                    uma1 = strWkTmp
                Else
                    uma1 = 0
                    GoTo NextProcess
                End If

                ' The second horse number is read from just after the g=' match, with quote
                ' characters removed; a value that is not numeric becomes 0.
                intStart = InStr(intStart + 1, strHtml, "g='")
                strWkTmp = Mid(strHtml, intStart + 1, 2)
                strWkTmp = Replace(strWkTmp, "'", "")

                If IsNumeric(strWkTmp) Then
                    uma2 = strWkTmp
                Else
                    uma2 = 0
                End If

                intStart = InStr(intStart + 10, strHtml, "'>")
                intStart = InStr(intStart + 11, strHtml, ">")
                intEnd = InStr(intStart + 1, strHtml, "<")

                strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)

                If IsNumeric(strWkTmp) Then
                    ' Stored in both orders, like the other readers, so the grid stays symmetric.
                    OddsUmaRen(uma1, uma2) = strWkTmp
                    OddsUmaRen(uma2, uma1) = strWkTmp
                End If
NextProcess:
            Next j

        Next i

    End Sub

    '古いバージョン
    Private Sub OddsReadUmaHukuRakutenOld()
        Dim strHttp As String
        Dim strTmp As String
        Dim strWkTmp As String
        Dim intStart As Integer
        Dim intEnd As Integer

        'ネットに接続して、リアルタイムオッズを読込む（ＶＤ→ネットにつながらない可能性あり）'
        strHttp = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & "0000000000" & "?l-id=top_headernavi_2nd_race_card"

        Call GetHttpSSL(strHttp)

        'ＨＴＭＬの中味を読む'
        strTmp = Format(R_date, "yyyyMMdd") & F_Convert_zyocode(R_zyo.Trim)
        intStart = InStr(strHtml, strTmp)
        strTmp = Mid(strHtml, intStart + Len(strTmp), 6)

        strHttp = "https://keiba.rakuten.co.jp/odds/umafuku/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & F_Convert_zyocode(R_zyo.Trim)
        strHttp = strHttp & strTmp
        strHttp = strHttp & Format(R_no, "00")

        strHtml = ""

        Call GetHttpSSL(strHttp)

        '単勝ｵｯｽﾞ
        Dim strTanpuku As String = ""
        strTanpuku = strHtml
        ' The win odds are parsed the same way as in OddsReadUmaHukuRakuten.
        intStart = InStr(1, strHtml, "<table")
        For i As Integer = 1 To R_tousuu
            intStart = InStr(intStart, strHtml, "<td")
            intStart = InStr(intStart + 4, strHtml, "<td")
            intStart = InStr(intStart + 1, strHtml, ">")
            intStart = InStr(intStart + 1, strHtml, ">")
            intEnd = InStr(intStart, strHtml, "<")
            strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
            If IsNumeric(strWkTmp) Then
                '単勝ｵｯｽﾞ'
                OddsTan(i) = strWkTmp
            End If
        Next i

        intStart = InStr(intStart + 2, strHtml, "<table")

        ' Reads a triangular table in which row i holds the pairs whose horse numbers differ by i.
        ' For example, i = 1, j = 2 stores (2,1) and (1,2), while i = 2, j = 5 stores (5,3) and
        ' (3,5).
        For i As Integer = 1 To R_tousuu - 1
            intStart = InStr(intStart, strHtml, "<tr")
            For j As Integer = i + 1 To R_tousuu
                intStart = InStr(intStart + 4, strHtml, "<td")
                intStart = InStr(intStart + 1, strHtml, ">")
                intStart = InStr(intStart + 1, strHtml, ">")
                intEnd = InStr(intStart, strHtml, "<")
                strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
                If IsNumeric(strWkTmp) Then
                    OddsUmaRen(j, j - i) = strWkTmp
                    OddsUmaRen(j - i, j) = strWkTmp
                End If
            Next j

        Next i


    End Sub

    '単勝オッズを読み込む'
    Private Sub OddsReadTanRakuten()
        Dim strHttp As String
        Dim strTmp As String
        Dim strWkTmp As String
        Dim intStart As Integer
        Dim intEnd As Integer

        'ネットに接続して、リアルタイムオッズを読込む（ＶＤ→ネットにつながらない可能性あり）'
        strHttp = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & "0000000000" & "?l-id=top_headernavi_2nd_race_card"

        Call GetHttpSSL(strHttp)

        'ＨＴＭＬの中味を読む'
        strTmp = Format(R_date, "yyyyMMdd") & F_Convert_zyocode(R_zyo.Trim)
        intStart = InStr(strHtml, strTmp)
        strTmp = Mid(strHtml, intStart + Len(strTmp), 6)

        ' Uses the win/place odds page rather than the pair-odds page, with the same race ID built
        ' from the list page.
        strHttp = "https://keiba.rakuten.co.jp/odds/tanfuku/RACEID/"
        strHttp = strHttp & Format(R_date, "yyyyMMdd")
        strHttp = strHttp & F_Convert_zyocode(R_zyo.Trim)
        strHttp = strHttp & strTmp
        strHttp = strHttp & Format(R_no, "00")

        strHtml = ""

        Call GetHttpSSL(strHttp)

        '単勝ｵｯｽﾞ
        Dim strTanpuku As String = ""
        strTanpuku = strHtml
        ' The scan starts at the "single selectWrap" marker. For each horse it moves to the next
        ' "number" and then "oddsWin" marker, past two '>' characters, and takes the text up to
        ' the next '<'.
        intStart = InStr(1, strHtml, "single selectWrap")
        For i As Integer = 1 To R_tousuu
            intStart = InStr(intStart, strHtml, "number")
            intStart = InStr(intStart, strHtml, "oddsWin")
            intStart = InStr(intStart + 1, strHtml, ">")
            intStart = InStr(intStart + 1, strHtml, ">")
            intEnd = InStr(intStart, strHtml, "<")
            strWkTmp = Mid(strHtml, intStart + 1, intEnd - intStart - 1)
            If IsNumeric(strWkTmp) Then
                '単勝ｵｯｽﾞ'
                OddsTan(i) = strWkTmp
            End If
        Next i


    End Sub

    '単勝オッズを読み込む'
    Private Sub OddsReadTan()
        Dim strHttp As String
        Dim i As Long
        Dim j As Long
        'ネットに接続して、リアルタイムオッズを読込む（ＶＤ→ネットにつながらない可能性あり）'
        strHttp = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strHttp = strHttp & "OddsTanFuku?k_raceDate="
        strHttp = strHttp & Format(R_date, "yyyy")
        strHttp = strHttp & "%2f" & Format(R_date, "MM")
        strHttp = strHttp & "%2f" & Format(R_date, "dd")
        strHttp = strHttp & "&k_raceNo=" & Format(R_no, "##")
        strHttp = strHttp & "&k_babaCode=" & F_Convert_zyocode(R_zyo)

        '◎netに接続してHTMLを配列strMotoTxt(i,j)へ'
        If FunWebReadHtml(strHttp, 3) = False Then
            MessageBox.Show("オッズを読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm00Main.StatusLabel1.Text = "読込完了"
            frm00Main.Refresh()
            Exit Sub
        End If

        ' Looks for the header row whose first cell is "枠". If none is found in rows 1 to 30, the
        ' sub gives up, and a match on row 30 is treated the same way.
        For i = 1 To 30
            If strMotoTxt(i, 1) = "枠" Then
                Exit For
            End If
        Next
        If i >= 30 Then
            MsgBox("単勝Oddsが読込めません")
            Exit Sub
        End If

        For j = 1 To R_tousuu
            ' Each horse's row follows the header row. When cell 10 is not numeric, the win and
            ' place odds are taken one cell to the right, from cells 11 and 12; if neither cell is
            ' numeric, the horse is left unchanged.
            If IsNumeric(strMotoTxt(i + j, 10)) Then
                OddsTan(j) = strMotoTxt(i + j, 10)
                OddsHuku(j) = strMotoTxt(i + j, 11)
            Else
                If IsNumeric(strMotoTxt(i + j, 11)) Then
                    OddsTan(j) = strMotoTxt(i + j, 11)
                    OddsHuku(j) = strMotoTxt(i + j, 12)
                End If
            End If
        Next j

    End Sub

End Module
End Namespace
