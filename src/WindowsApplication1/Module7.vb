' Loads one race's entry table and puts it on the main form. funRaceRead chooses the reader from
' strTarSite and, when both reads succeed, runs the calculation and drawing routines in a fixed
' sequence. For the NAR site, funSyutuRead sizes the per-horse arrays, builds the race query and
' requests it, then has convertSyutuba parse the module-level strHtml text. The parsers fill
' shared race fields such as R_name, R_date and R_tousuu, and per-horse arrays indexed from horse
' number 1, with column 0 holding the race being loaded. F_kyakusitu turns passing positions
' parsed by convertSyutuba_OLD from the strMotoTxt table into a running style. Option Compare Text
' makes this module's string comparisons and InStr searches use text comparison rather than binary
' comparison.
Option Compare Text
Imports ADODB
Namespace WindowsApplication1
Module Module7

    ''' <summary>
    ''' Returns True only when both the card read and the horse read succeed for the selected site;
    ''' every failure path returns False.
    ''' </summary>
    Public Function funRaceRead(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean
        Dim datToday As Date = datVersion
        Dim lngDiff As Integer = Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Day, datToday, tarDate)

        ' When booKigen is False, only race 1 can be loaded. Any other race number shows the
        ' error, and Exit Function leaves the default result, False.
        If Not booKigen And tarRace <> 1 Then
            MessageBox.Show("Gold情報ファイルを更新してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If

        ' The result controls stay hidden while the race loads and are shown again only at the end
        ' of a successful load. An early Return False leaves them hidden.
        frm00Main.gridPrintBacyu.Visible = False
        frm00Main.Picture1.Visible = False
        frm00Main.Picture2.Visible = False
        frm00Main.DataGridView1.Visible = False

        ' Shows the date as yyyy/MM/dd, then the venue and the race number followed by "R", as the
        ' loading caption.
        frm00Main.Label1.Text = Format(tarDate, "yyyy/MM/dd") & " " & tarZyo & " " & tarRace & "Rの読込中・・・"
        frm00Main.gridBunseki.Visible = False
        frm00Main.gridSenko.Visible = False

        ' Only "NAR" and "Rakuten" have readers. Any other value matches no Case, so nothing is
        ' read here and processing goes on with whatever the shared arrays already hold.
        Select Case strTarSite
            Case "NAR"
                If Not funSyutuRead(tarZyo, tarDate, tarRace) Then
                    ' When booZyunkai is True the message box is suppressed, but the function
                    ' still returns False.
                    If Not booZyunkai Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                End If
            Case "Rakuten"
                If Not funSyutuReadRakuten(tarZyo, tarDate, tarRace) Then
                    If Not booZyunkai Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                End If
        End Select


        ' This is the second read stage, again chosen by site. Its messages end in "02" so that a
        ' failure here can be told apart from a failure of the card read above.
        Select Case strTarSite
            Case "NAR"
                If Not readWebUma() Then
                    If Not booZyunkai Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。02", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                End If
            Case "Rakuten"
                If Not readWebUmaRakuten() Then
                    If Not booZyunkai Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。02", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return False
                End If
        End Select


        ' With booKako set, kakoFileRead runs before the index calculations, so they can use what
        ' it loads.
        If booKako Then Call kakoFileRead()

        ' These calculation routines run only after both reads have succeeded, so they work on the
        ' race that was just parsed.
        Call funCalSpSisuu()

        Call subYosou()
        Call cal_lngOrigin()
        Call calBaseSisuu()

        Call cal_winRitu()
        Call cal_renRitu()

        ' Refresh repaints the form at once, so the status text appears before the long
        ' synchronous drawing work starts.
        frm00Main.StatusLabel1.Text = "指数書込み中・・・"
        frm00Main.Refresh()

        Call drawPrintBacyu()
        frm00Main.gridPrintBacyu.Visible = True
        frm00Main.Label1.Text = R_name & vbCr & R_info

        Call writeGraphGrid()
        ' The scroll bar and GraphShift are reset before the first drawGraph call, so the previous
        ' race's scroll offset is not reused.
        frm00Main.HScrollBar1.Value = -9
        GraphShift = 0
        Call drawGraph(1)

        frm00Main.ToolStripButton4.Enabled = True
        frm00Main.ToolStripButton5.Enabled = True

        frm00Main.StatusLabel1.Text = "指数書込み中・・・"
        frm00Main.Refresh()
        Call iniBunseki()
        Call iniUmaBunseki()

        ' The Then branch is empty on purpose. When both booKanri and booZyunkai are True, the
        ' match-up drawing and the completion message are skipped; otherwise they run.
        If booKanri And booZyunkai Then
        Else
            Call drawTaisen()
            Call drawTaisenUma()
            If booKako Then DrawSenko()

            frm00Main.StatusLabel1.Text = "読込完了！"
            frm00Main.Refresh()
        End If

        ' All result grids are made visible here, including gridTaisenUma, even when the drawing
        ' step above was skipped.
        frm00Main.gridPrintBacyu.Visible = True
        frm00Main.Picture1.Visible = True
        frm00Main.Picture2.Visible = True
        frm00Main.DataGridView1.Visible = True
        frm00Main.gridBunseki.Visible = True
        frm00Main.gridTaisenUma.Visible = True
        frm00Main.gridSenko.Visible = True

        Return True

    End Function

    ''' <summary>
    ''' Builds the query for one race and requests it, then relies on convertSyutuba to parse
    ''' strHtml. Returns False when that parse fails.
    ''' </summary>
    Private Function funSyutuRead(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean

        ' Called with 18, which is the largest runner count convertSyutuba can produce.
        Call setRedim(18, lngMaxRireki)

        ' Each date part is joined with %2f, the URL-encoded "/". The "##" format writes the race
        ' number without a leading zero, so race 3 becomes "3". The venue name is trimmed before
        ' F_Convert_zyocode maps it to a course code.
        Dim strUrl As String = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        strUrl = strUrl & "DebaTable?k_raceDate=" & Format(tarDate, "yyyy")
        strUrl = strUrl & "%2f" & Format(tarDate, "MM")
        strUrl = strUrl & "%2f" & Format(tarDate, "dd")
        strUrl = strUrl & "&k_raceNo=" & Format(tarRace, "##")
        strUrl = strUrl & "&k_babaCode=" & F_Convert_zyocode(tarZyo.Trim)

        ' These are provisional values. A successful convertSyutuba rebuilds R_code and R_zyo from
        ' the page itself.
        R_code = tarZyo & Format(tarDate, "yyyyMMdd") & CStr(tarRace)
        R_zyo = tarZyo
        frm00Main.StatusLabel1.Text = "出走表読込中・・・"
        ' The return value is not checked here. Success is decided by convertSyutuba, which
        ' returns False when the "raceCard" marker is missing.
        Call FunWebReadHtml(strUrl, 10)

        If Not convertSyutuba() Then
            Return False
        End If

        frm00Main.StatusLabel1.Text = "出走表読込完了"
        Return True

    End Function

    ''' <summary>
    ''' Parses strHtml by walking forward from marker to marker. tmpIdx carries the position reached
    ''' so far, so each section is searched only after the one before it.
    ''' </summary>
    Private Function convertSyutuba() As Boolean

        ' When booKanri is True, no handler is set and runtime errors pass to the caller.
        ' Otherwise they jump to Error_0, which shows a message and returns False because
        ' convertSyutuba is never set.
        If Not booKanri Then
            On Error GoTo Error_0
        End If
        ReDim tass(20)
        Dim tmpS, tmpG, tmpD As String, tmpI As Integer
        Dim tmpIdx As Integer = 1
        Dim tmpS1, tmpS2 As Integer

        '**開催区分見出しを検索・取得**
        tmpS = "raceCard"
        ' A missing "raceCard" marker is the only failure reported by a clean False return.
        tmpI = InStr(tmpIdx, strHtml, tmpS)
        If tmpI = 0 Then
            Return False
        End If
        tmpIdx = tmpI
        ' The header is taken to start four characters before the first "年", which is where a
        ' four-digit year would begin. It runs up to the next closing heading tag.
        tmpI = InStr(tmpIdx, strHtml, "年") - 4
        tmpS1 = InStr(tmpI, strHtml, "</h")
        tmpD = Mid(strHtml, tmpI, tmpS1 - tmpI)
        tmpIdx = tmpS1

        '**場所**
        tmpI = InStr(1, tmpD, "）")
        tmpS1 = InStr(1, tmpD, "第")
        ' The venue is the text between "）" and "第". Blanks are removed and only the first two
        ' characters are kept. R_code is then rebuilt from this venue.
        R_zyo = Mid(tmpD, tmpI + 1, tmpS1 - tmpI - 1)
        R_zyo = F_KillBlank(R_zyo)
        R_zyo = Left(R_zyo, 2)
        R_zyo02 = F_Convert_chiiki(R_zyo)
        R_code = R_zyo
        R_info = tmpD

        '**日時**
        tmpI = InStr(1, tmpD, "年")
        ' The year, month and day are the pieces before "年", between "年" and "月", and between "月"
        ' and "日". They are joined with "/" so that DateValue can parse them.
        tmpS = Mid(tmpD, 1, tmpI - 1) & "/"
        tmpS1 = tmpI + 1
        tmpI = InStr(1, tmpD, "月")
        tmpS = tmpS & Mid(tmpD, tmpS1, tmpI - tmpS1) & "/"
        tmpS1 = tmpI + 1
        tmpI = InStr(1, tmpD, "日")
        tmpS = tmpS & Mid(tmpD, tmpS1, tmpI - tmpS1)
        R_date = DateValue(tmpS)
        R_code = R_code & Format(R_date, "yyMMdd")

        '**レース番号**
        tmpS1 = InStr(1, tmpD, "第")
        tmpI = InStr(1, tmpD, "競")
        ' The race number is the text between "第" and "競". For example, "第11競走" gives 11, and
        ' Format "00" pads 3 to "03". R_code ends up as venue & yyMMdd & a two-digit race number.
        tmpS = Mid(tmpD, tmpS1 + 1, tmpI - tmpS1 - 1)
        R_no = CInt(tmpS)
        R_code = R_code & Format(R_no, "00")

        '**タイトル行を検索・取得**
        tmpS = "subTitle"
        tmpI = InStr(tmpIdx, strHtml, tmpS)
        tmpIdx = tmpI
        tmpI = InStr(tmpIdx, strHtml, "<h3>") + 4
        tmpS1 = InStr(tmpI, strHtml, "</h3>")
        tmpD = Mid(strHtml, tmpI, tmpS1 - tmpI)
        tmpIdx = tmpS1

        '**レース名**
        R_name = tmpD

        '**クラス**
        Dim t As Integer
        ' The letters are tried in order from Ａ to Ｆ, so the first letter found in that order
        ' wins, not the first one that appears in the name. Two characters are kept, so a name
        ' containing "Ｃ２" gives "Ｃ２". If none is found, R_class keeps its earlier value.
        For t = 0 To 5
            Select Case t
                Case 0 : tmpG = "Ａ"
                Case 1 : tmpG = "Ｂ"
                Case 2 : tmpG = "Ｃ"
                Case 3 : tmpG = "Ｄ"
                Case 4 : tmpG = "Ｅ"
                Case 5 : tmpG = "Ｆ"
            End Select
            tmpI = InStr(1, R_name, tmpG)
            If tmpI > 0 Then
                R_class = Mid(R_name, tmpI, 2)
                Exit For
            End If
        Next

        R_info = R_info & " " & R_name

        '**種目見出しを検索・取得**
        tmpS = "dataArea"
        tmpI = InStr(tmpIdx, strHtml, tmpS)
        tmpIdx = tmpI
        tmpI = InStr(tmpIdx, strHtml, "<li>") + 4
        tmpS1 = InStr(tmpI, strHtml, "</li>")
        tmpD = Mid(strHtml, tmpI, tmpS1 - tmpI)
        tmpIdx = tmpS1

        '種目
        tmpS = Mid(tmpD, 1, 1)
        ' Only the first character of the first list item is checked. "芝" sets R_siba to 1, and
        ' anything else sets it to 0.
        If tmpS = "芝" Then
            R_siba = 1
        Else
            R_siba = 0
        End If

        ' The distance is read as the four characters just before the full-width "ｍ". For example,
        ' "1400ｍ" gives 1400.
        tmpI = InStr(1, tmpD, "ｍ")
        tmpS = Mid(tmpD, tmpI - 4, 4)
        R_kyori = CInt(tmpS)

        ' The track condition is the single character after "馬場：", passed through F_Convert_baba.
        tmpI = InStr(1, tmpD, "馬場：")
        tmpS = Mid(tmpD, tmpI + 3, 1)
        tmpS = F_KillBlank(tmpS)
        R_baba = F_Convert_baba(tmpS)

        tmpI = InStr(1, tmpD, "サラ")
        R_info = R_info & " " & Mid(tmpD, 1, tmpI - 3)

        Dim t02 As Integer
        ' Each pass looks for the next "horseNum" past the last hit (+100). When none is found
        ' tmpI becomes 100, and the count is one less than the hits found: 10 hits end on pass 11,
        ' giving 9 runners. If all 19 passes hit, R_tousuu is 18.
        R_tousuu = 18
        For t02 = 1 To 19
            ' The first search starts from tmpI as it was left by the "サラ" lookup. That value is a
            ' position inside the short header text, so the scan starts near the top of strHtml.
            tmpI = InStr(tmpI, strHtml, "horseNum") + 100
            If tmpI < 101 Then
                R_tousuu = t02 - 2
                Exit For
            End If
        Next

        '****ここから各馬データの取得**********
        tmpI = tmpIdx
        Dim tIdx As Integer
        ' The horse number is located as its digits appearing after the next "horseNum" marker. A
        ' result of 100 or less, which includes InStr's 0 for not found, skips that horse and
        ' leaves its array entries unchanged.
        For tIdx = 1 To R_tousuu
            tmpI = InStr(tmpI, strHtml, "horseNum")
            tmpI = InStr(tmpI + 8, strHtml, CStr(tIdx))
            If tmpI > 100 Then
                '**馬URL**
                tmpI = InStr(tmpI + 8, strHtml, "LoginCode")
                tmpI = InStr(tmpI + 1, strHtml, "=")
                tmpS1 = InStr(tmpI + 1, strHtml, ">")
                ' Ending at tmpS1 - tmpI - 2 drops the character just before ">" as well as the
                ' ">" itself, so the stored value is the link code without its closing character.
                tmpD = Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 2)
                U_url(tIdx) = tmpD

                '**馬名**
                tmpI = InStr(tmpI + 1, strHtml, ">")
                tmpS1 = InStr(tmpI + 1, strHtml, "<")
                tmpD = Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 1)
                U_name(tIdx) = tmpD

                '**騎手コード**
                tmpI = InStr(tmpI + 1, strHtml, "riderLicenseNo")
                tmpI = InStr(tmpI + 1, strHtml, ">")
                tmpS1 = InStr(tmpI + 1, strHtml, "<")
                tmpD = Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 1)
                U_kisyu(tIdx, 0) = tmpD
                U_kisyu(tIdx, 0) = F_KillBlank(U_kisyu(tIdx, 0))

                '**馬性齢**
                tmpI = InStr(tmpI + 1, strHtml, "noBorder")
                ' After skipping two "noBorder" markers, a "牝" within 200 characters means the sex
                ' and age text starts at that character. Otherwise the content of the next tag is
                ' used.
                tmpI = InStr(tmpI + 1, strHtml, "noBorder")
                tmpS2 = InStr(tmpI + 1, strHtml, "牝")
                If tmpS2 < tmpI + 200 And tmpS2 <> 0 Then
                    tmpS1 = InStr(tmpS2 + 1, strHtml, "<")
                    tmpD = Mid(strHtml, tmpS2, tmpS1 - tmpS2)
                Else
                    tmpI = InStr(tmpI + 1, strHtml, ">")
                    tmpS1 = InStr(tmpI + 1, strHtml, "<")
                    tmpD = Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 1)
                End If
                U_seirei(tIdx) = tmpD
                U_seirei(tIdx) = F_KillBlank(U_seirei(tIdx))

                '**毛色**
                tmpI = InStr(tmpI + 1, strHtml, "<td")
                tmpI = InStr(tmpI + 1, strHtml, ">")
                tmpS1 = InStr(tmpI + 1, strHtml, "</td>")
                tmpD = Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 1)
                tmpD = F_KillBlank(tmpD)
                U_hada(tIdx) = tmpD

                '**斤量**
                tmpI = InStr(tmpI + 1, strHtml, "<td>")
                tmpI = InStr(tmpI + 1, strHtml, "<td>")
                tmpS1 = InStr(tmpI + 1, strHtml, ".")
                ' The carried weight is the four characters starting two before the next ".", for
                ' example "54.0". If they are not numeric, U_hutan is left unchanged.
                tmpD = Mid(strHtml, tmpS1 - 2, 4)
                If IsNumeric(tmpD) Then
                    U_hutan(tIdx, 0) = CSng(tmpD)
                Else
                    tmpD = Mid(tmpD, 2, 3)
                End If

                '体重
                tmpI = InStr(tmpI + 1, strHtml, "odds_weight")
                tmpS1 = InStr(tmpI + 1, strHtml, "<")
                ' "odds_weight" is 11 characters long, so the +13 offset skips the marker plus two
                ' more characters before the body weight. Only a numeric result is stored.
                tmpD = Mid(strHtml, tmpI + 13, tmpS1 - tmpI - 13)
                tmpD = F_KillBlank(tmpD)
                If IsNumeric(tmpD) Then U_taizyu(tIdx, 0) = CInt(tmpD)

                ' Race-level values are copied into column 0 so that each horse's current race
                ' looks like one of its history rows.
                U_date(tIdx, 0) = R_date
                U_kyori(tIdx, 0) = R_kyori
                U_zyo(tIdx, 0) = R_zyo
                U_rno(tIdx, 0) = R_no

            End If
        Next

        '**ここから各馬データの取得(枠番)**********
        '枠番は馬データとタイミングをずらして取得する必要がある
        tmpI = tmpIdx
        ' Frame numbers are read in a second pass. For each "horseNum", the search looks for
        ' "courseNum" starting 200 characters before it.
        For tIdx = 1 To R_tousuu
            tmpI = InStr(tmpI + 1, strHtml, "horseNum")
            tmpS2 = tmpI

            If tmpI > 100 Then
                '**枠番**
                tmpI = InStr(tmpI - 200, strHtml, "courseNum")
                tmpI = InStr(tmpI + 1, strHtml, ">")
                tmpS1 = InStr(tmpI + 1, strHtml, "<")
                ' If the frame cell's text ends before this horse's marker, the number belongs to
                ' this horse. Otherwise the horse is given the previous horse's frame, because the
                ' cell found belongs further down the page.
                If tmpS1 < tmpS2 Then
                    tmpD = Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 1)
                    U_waku(tIdx, 0) = CInt(Mid(strHtml, tmpI + 1, tmpS1 - tmpI - 1))
                Else
                    U_waku(tIdx, 0) = U_waku(tIdx - 1, 0)
                End If
            End If
            ' The search restarts just after this horse's own marker, not after the frame cell, so
            ' no horse is skipped.
            tmpI = tmpS2

        Next

        convertSyutuba = True
        On Error GoTo 0
ErrorEnd:
        Exit Function

' Reached only when booKanri was False. The function returns the default False.
Error_0:
        On Error GoTo 0
        MsgBox("Rdata読込みエラー(err-AA04)")
        GoTo ErrorEnd


    End Function

    ''' <summary>
    ''' Parses the same race data from the strMotoTxt text table instead of HTML. Each row is
    ''' addressed by a row index and a column number.
    ''' </summary>
    Private Function convertSyutuba_OLD() As Boolean

        If Not booKanri Then
            On Error GoTo Error_0
        End If
        ReDim tass(20)
        Dim tmpS As String, tmpG, tmpS2 As String, tmpI As Integer
        '**開催区分見出しを検索・取得**
        Dim tmpCode As Integer = 0
        ' Header rows 0 to 10 are scanned for the first row whose column 1 begins with "20". If
        ' none matches, tmpCode ends at 11, and the emptiness check below decides the result.
        Do
            tmpS2 = Mid(strMotoTxt(tmpCode, 1), 1, 2)
            If tmpS2 = "20" Then
                tmpS = strMotoTxt(tmpCode, 1)
                Exit Do
            End If
            tmpCode = tmpCode + 1
        Loop While tmpCode <= 10

        If strMotoTxt(tmpCode, 1) = "" Then
            Return False
        End If

        '場所
        Dim tmpK As Integer = InStr(1, tmpS, "）")
        tmpI = InStr(1, tmpS, "第")
        R_zyo = Mid(tmpS, tmpK + 1, tmpI - tmpK - 1)
        R_zyo = F_KillBlank(R_zyo)
        R_zyo = Left(R_zyo, 2)
        R_zyo02 = F_Convert_chiiki(R_zyo)
        R_code = R_zyo
        R_info = tmpS

        '日時
        tmpI = InStr(1, tmpS, "年")
        tmpG = Mid(tmpS, 1, tmpI - 1) & "/"
        tmpK = tmpI + 1
        tmpI = InStr(1, tmpS, "月")
        tmpG = tmpG & Mid(tmpS, tmpK, tmpI - tmpK) & "/"
        tmpK = tmpI + 1
        tmpI = InStr(1, tmpS, "日")
        tmpG = tmpG & Mid(tmpS, tmpK, tmpI - tmpK)
        R_date = DateValue(tmpG)

        R_code = R_code & Format(R_date, "yyMMdd")

        tmpK = InStr(1, tmpS, "第")
        tmpI = InStr(1, tmpS, "競")
        tmpG = Mid(tmpS, tmpK + 1, tmpI - tmpK - 1)
        R_no = CInt(tmpG)
        R_code = R_code & Format(R_no, "00")

        tmpK = tmpI + 3
        tmpG = Mid(tmpS, tmpK, 1)
        If tmpG = "芝" Then
            R_siba = 1
        Else
            R_siba = 0
        End If
        tmpI = InStr(1, tmpS, "ｍ")
        tmpG = Mid(tmpS, tmpI - 4, 4)
        R_kyori = CInt(tmpG)

        tmpK = InStr(1, tmpS, "馬場：")
        tmpG = Mid(tmpS, tmpK + 3, 1)
        tmpG = F_KillBlank(tmpG)
        R_baba = F_Convert_baba(tmpG)

        tmpS = strMotoTxt(tmpCode + 5, 1)
        ' The race name is the text before the first "（サラ", "（アラ" or "（混合" marker. When none of
        ' these is present, tmpI is set to 10 and the first nine characters are used.
        tmpI = InStr(1, tmpS, "（サラ")
        If tmpI > 0 Then
            R_syurui = 1
        Else
            tmpI = InStr(1, tmpS, "（アラ")
            If tmpI > 0 Then
                R_syurui = 2
            Else
                tmpI = InStr(1, tmpS, "（混合")
                If tmpI > 0 Then
                    R_syurui = 1
                Else
                    tmpI = 10
                End If
            End If
        End If
        R_name = Mid(tmpS, 1, tmpI - 1)
        Dim t As Integer
        For t = 0 To 5
            Select Case t
                Case 0 : tmpG = "Ａ"
                Case 1 : tmpG = "Ｂ"
                Case 2 : tmpG = "Ｃ"
                Case 3 : tmpG = "Ｄ"
                Case 4 : tmpG = "Ｅ"
                Case 5 : tmpG = "Ｆ"
            End Select
            tmpK = InStr(1, R_name, tmpG)
            If tmpK > 0 Then
                R_class = Mid(R_name, tmpK, 2)
                Exit For
            End If
        Next
        '**馬名**
        Dim tIdx As Integer
        For tIdx = 1 To 18
            ' Rows 8 to 15 are searched for the "枠番" heading. Each horse's block starts two rows
            ' below it and is six rows long. For example, with the heading on row 9, horse 3
            ' starts on row 9 + 2 + 12 = 23.
            For tmpCode = 8 To 15
                tmpS2 = Mid(strMotoTxt(tmpCode, 1), 1, 2)
                If tmpS2 = "枠番" Then
                    Exit For
                End If
            Next

            ' If the horse number is in column 2, column 1 of that row holds the frame. If not,
            ' the row has no frame cell, and the frame is taken from column 1 of the previous
            ' horse's block.
            If IsNumeric(strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 2)) Then
                tmpG = strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 2)
            Else
                tmpG = strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 1)
            End If

            If tmpG = CStr(tIdx) Then
                R_tousuu = R_tousuu + 1
                U_date(tIdx, 0) = R_date
                U_kyori(tIdx, 0) = R_kyori
                U_zyo(tIdx, 0) = R_zyo
                U_rno(tIdx, 0) = R_no

                If IsNumeric(strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 2)) Then
                    U_waku(tIdx, 0) = CLng(strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 1))
                Else
                    U_waku(tIdx, 0) = CLng(strMotoTxt(tmpCode + 2 + (tIdx - 2) * 6, 1))
                End If
                U_name(tIdx) = Trim(strMotoTxt(tmpCode + 2 + 1 + (tIdx - 1) * 6, 1))

                tmpG = Mid(strMotoTxt(tmpCode + 2 + 5 + (tIdx - 1) * 6, 4), 1, 3)
                If IsNumeric(tmpG) Then
                    U_taizyu(tIdx, 0) = CLng(tmpG)
                End If

                ' If the first character of that cell is not a digit, two characters are skipped.
                ' The carried weight is the next four characters, and the jockey is the first
                ' three characters of the rest after trimming.
                tmpG = Mid(strMotoTxt(tmpCode + 2 + 5 + (tIdx - 1) * 6, 3), 1, 1)
                If IsNumeric(tmpG) Then
                    tmpI = 0
                Else
                    tmpI = 2
                End If

                tmpG = Mid(strMotoTxt(tmpCode + 2 + 5 + (tIdx - 1) * 6, 3), 1 + tmpI, 4)
                If IsNumeric(tmpG) Then
                    U_hutan(tIdx, 0) = CSng(tmpG)
                End If

                Dim tmpKisyu As String = Mid(strMotoTxt(tmpCode + 2 + 5 + (tIdx - 1) * 6, 3), 1 + tmpI + 4)
                tmpKisyu = tmpKisyu.Trim
                U_kisyu(tIdx, 0) = Mid(tmpKisyu, 1, 3)

                U_cyoukyou(tIdx, 0) = strMotoTxt(tmpCode + 2 + 5 + (tIdx - 1) * 6, 2)
                U_cyoukyou(tIdx, 0) = Left(U_cyoukyou(tIdx, 0), 3)
                U_seirei(tIdx) = strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 4)
                U_chichi(tIdx) = strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 3)
                ' When column 4 is empty, the sex/age and sire values are taken one column to the
                ' left, from columns 3 and 2.
                If U_seirei(tIdx) = "" Then
                    U_seirei(tIdx) = strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 3)
                    U_chichi(tIdx) = strMotoTxt(tmpCode + 2 + (tIdx - 1) * 6, 2)
                End If
                U_seirei(tIdx) = Replace(U_seirei(tIdx), "&nbsp;", "")
                U_hada(tIdx) = strMotoTxt(tmpCode + 4 + (tIdx - 1) * 6, 2)

                ' Columns 7 to 11 of the block's sixth row hold up to five past races. For each
                ' one, only the last 25 characters are examined.
                For tmpI = 1 To 5
                    tmpS = strMotoTxt(tmpCode + 2 + 5 + (tIdx - 1) * 6, tmpI + 7 - 1)
                    If tmpS <> "" Then
                        tmpS = Right(tmpS, 25)
                    End If
                    Dim tmpStart As Integer = InStr(1, tmpS, "）") + 1
                    If tmpStart > 1 Then
                        Dim tmpIdx As Integer
                        ' The passing positions after "）" are split on "-", up to four of them.
                        ' For example, "）3-3-2-1" stores 3, 3, 2 and 1. A final value with no
                        ' hyphen is taken from up to three characters, and only if it is numeric.
                        For tmpIdx = 1 To 4
                            tmpK = InStr(tmpStart, tmpS, "-")
                            If tmpK > 0 Then
                                U_tuka(tIdx, tmpIdx, tmpI) = CLng(Trim(Mid(tmpS, tmpStart, tmpK - tmpStart)))
                                tmpStart = tmpK + 1
                            Else
                                If IsNumeric(Trim(Mid(tmpS, tmpStart, 3))) Then
                                    U_tuka(tIdx, tmpIdx, tmpI) = CLng(Trim(Mid(tmpS, tmpStart, 3)))
                                Else
                                    Exit For
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    Call F_kyakusitu(tIdx, tmpI)
                Next

            End If
        Next

        convertSyutuba_OLD = True
        On Error GoTo 0
ErrorEnd:
        Exit Function

Error_0:
        On Error GoTo 0
        MsgBox("Rdata読込みエラー(err-AA04)")
        GoTo ErrorEnd


    End Function

    ''' <summary>
    ''' Fills U_url for each runner in order. It finds the next lineage link in strHtml, keeps the
    ''' 11 characters after the link prefix, and adds the host and prefix in front.
    ''' </summary>
    Private Sub U_Url読込み()
        On Error GoTo Error_0

        Dim tmpI As Integer
        Dim tmpJ As Integer
        Dim tmpK As Integer
        Dim tmpS As String
        Dim tmpFind As String = "/KeibaWeb/DataRoom/HorseMarkInfo?k_lineageLoginCode="
        Dim tmpR As String

        tmpK = 0
        tmpJ = 0
        tmpS = strHtml
        For tmpI = 1 To R_tousuu
            tmpK = InStr(tmpS, tmpFind)
            tmpR = Mid(tmpS, tmpK + Len(tmpFind), 11)
            U_url(tmpI) = "http://www2.keiba.go.jp" & tmpFind & tmpR
            ' The search text is cut to just after this match, so the next loop pass finds the
            ' following horse's link.
            tmpS = Mid(tmpS, tmpK + Len(tmpFind))

        Next

        On Error GoTo 0
        Exit Sub

Error_0:
        On Error GoTo 0
        MsgBox("U_Url読込みエラー(err-AA05)")
    End Sub


    ''' <summary>
    ''' Classifies one past race of horse tarNo from its stored passing positions and writes the
    ''' result to U_kyakusitu. It leaves the value empty when fewer than two positions are known.
    ''' </summary>
    Private Sub F_kyakusitu(ByVal tarNo As Integer, ByVal tarCount As Integer)

        If Not booKanri Then
            On Error GoTo Error_0
        End If
        Dim tmpIdx As Integer
        Dim tmpKC As Integer
        ' tmpKC counts the positions recorded before the first zero, or is 4 if all four are
        ' non-zero. For example, 3, 3, 2, 0 gives 3.
        For tmpIdx = 1 To 4
            If U_tuka(tarNo, tmpIdx, tarCount) = 0 Then
                tmpKC = tmpIdx - 1
                Exit For
            ElseIf tmpIdx = 4 Then
                tmpKC = 4
            End If
        Next

        ' Leading at any point except the last recorded position gives "逃". For example, with 2,
        ' 1, 0, only position 2 is checked, so the horse falls through to "先" because its last
        ' position, 1, is 4 or less.
        If tmpKC > 1 Then
            Dim tmpI As Integer
            For tmpI = 1 To tmpKC - 1
                If U_tuka(tarNo, tmpI, tarCount) = 1 Then
                    U_kyakusitu(tarNo, tarCount) = "逃"
                    Exit Sub
                End If
            Next

            '***逃げて無かった場合***
            If U_kyakusitu(tarNo, tarCount) = "" And U_tuka(tarNo, tmpKC, tarCount) <= 4 Then
                U_kyakusitu(tarNo, tarCount) = "先"
            ElseIf U_kyakusitu(tarNo, tarCount) = "" And U_tuka(tarNo, tmpKC, tarCount) <= (R_tousuu * 2) / 3 Then
                U_kyakusitu(tarNo, tarCount) = "差"
            ElseIf U_kyakusitu(tarNo, tarCount) = "" And R_tousuu >= 6 Then
                U_kyakusitu(tarNo, tarCount) = "追"
            Else
                U_kyakusitu(tarNo, tarCount) = "差"
            End If
        Else
            U_kyakusitu(tarNo, tarCount) = ""
        End If

        On Error GoTo 0
        Exit Sub
Error_0:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-7")
    End Sub

End Module
End Namespace
