' Loads one race's entry table from a web page and then drives the analysis and drawing routines
' that depend on it. funRaceRead is the entry point: it checks the expiry flag, hides the result
' grids, picks the fetch and parse routines by strTarSite, runs the calculation routines in a
' fixed order, then redraws and re-shows the grids. funSyutuRead builds the request URL and hands
' the page in strHtml to convertSyutuba. convertSyutuba walks that HTML with successive InStr
' searches, each starting where the last one ended. It fills the module-wide R_ race fields and
' the U_ per-horse arrays, with history index 0 holding the race being read. F_kyakusitu turns one
' horse's corner positions into a running-style label.
Option Explicit On

Namespace NarTipsterGOLD
Module Module7

    '''''レースデータの解析とread

    Public Function funRaceRead(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean

        Dim intArr As Integer

        Call setRedim(LEVEL_01_MAX, lngMaxRireki + 100)
        '配列には過去100日ぶん追加しておく

        intArr = DateDiff(DateInterval.Day, datVersion, tarDate)
        '万馬券分のArr

        '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
        If ((booKigen = False) And (tarRace <> 1)) Then
            ' With booKigen False, only race 1 can still be read; any other race ends here with
            ' the default False before any grid is touched.
            MessageBox.Show("Gold情報ファイルを更新してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If

        '今日の時点で使用期限を過ぎており、レースが１Rでない場合

        With frm00Main
            '出走表の表示
            .gridPrintBacyu.Visible = False
            ' The grids stay hidden while data is rebuilt and are only shown again at the end, so
            ' every early False return below leaves them hidden.
            .Picture1.Visible = False
            .Picture2.Visible = False
            .DataGridView1.Visible = False
            .Label1.Text = Format(tarDate, "yyyy/MM/dd") & " " & F_nagoyaName(tarZyo) & " " & tarRace & "Rの読込中・・・"
            .gridBunseki.Visible = False
            .gridSenko.Visible = False
            .gridKensyou02.Visible = False
            .gridTaisenUma.Visible = False
            .gridKyoSeiseki.Visible = False
            .gridKextukaOdds.Visible = False
        End With

        '新規に出馬表を取り込む
        Select Case strTarSite
            ' Two loads follow for each site, the entry table first and then readWebUma*; a
            ' strTarSite matching neither case skips both and goes straight on to the
            ' calculations.
            Case "NAR"
                If funSyutuRead(tarZyo, tarDate, tarRace) = False Then
                    ' When booZyunkai is set the failure is silent and only the False result
                    ' reports it.
                    If booZyunkai = False Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    funRaceRead = False
                    Exit Function
                End If

            Case "Rakuten"
                If funSyutuReadRakuten(tarZyo, tarDate, tarRace) = False Then
                    If booZyunkai = False Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    funRaceRead = False
                    Exit Function
                End If
        End Select


        Select Case strTarSite
            Case "NAR"
                ' Runs only after the entry table load succeeded, since it follows that Select and
                ' each failure exits early.
                If readWebUmaNew() = False Then
                    If booZyunkai = False Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。02", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    funRaceRead = False
                    Exit Function
                End If
            Case "Rakuten"
                If readWebUmaRakuten() = False Then
                    If booZyunkai = False Then
                        MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。02", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    funRaceRead = False
                    Exit Function
                End If
        End Select

        '過去のレースも読み込む
        If booKako = True Then
            ' Past-race data is loaded only when booKako is set, and DrawSenko further down is
            ' gated by the same flag.
            Call kakoFileRead()
            '過去レース情報取り込み NEW
        End If

        '競走特化数値の計算
        Call funCalSpSisuu()

        '予想の計算
        Call subYosouNew04()
        '予想の計算 NEW
        Call subYosouNew05()

        '各レースの出走時のタイムと全体の平均騰貴率を求める
        Call cal_lngOriginNew()

        '各レースの平均距離を全体級に合わせて求める
        Call cal_lngOriginKyori()

        '基本指数を計算する
        Call calBaseSisuu()

        ' booGraphTouzitu is taken from the checkbox after all calculations have run and before
        ' any drawing.
        If frm02Kanri.CheckBox4.Checked = True Then
            booGraphTouzitu = True
        Else
            booGraphTouzitu = False
        End If

        ' With booKikanZyunkai set, all drawing is skipped, but the grids are still re-shown and
        ' True is returned.
        If booKikanZyunkai = False Then

            'グラフ表示
            With frm00Main
                .StatusLabel1.Text = "指数書込み中・・・"
                ' Refresh paints the status text before the slower drawing work starts.
                .Refresh()
                '指数一覧表示初期化

                Call drawPrintBacyu()
                .gridPrintBacyu.Visible = True
                .Label1.Text = R_info

                Call writeGraphGrid()
                ' The scrollbar and GraphShift are reset together so drawGraph(1) starts from the
                ' unshifted position.
                .HScrollBar1.Value = -9
                GraphShift = 0
                Call drawGraph(1)

                .ToolStripButton4.Enabled = True
                .ToolStripButton5.Enabled = True

                '分析タブの指数一覧の初期化
                Call iniBunseki()
                Call iniUmaBunseki()
                Call iniTekiseiChart()
                Call subTekiseiChart(1)
                '分析テーブルの初期化

                If ((booKanri = True) And (booZyunkai = True)) Then
                Else
                    ' Reached unless booKanri and booZyunkai are both set; in that case the
                    ' match-up and pace drawing, the completion message and the tab selection are
                    ' all skipped.
                    Call drawTaisen()
                    Call drawTaisenUma()

                    If booKako = True Then
                        Call DrawSenko()
                    End If

                    .StatusLabel1.Text = "読込完了！"

                    ' iniTabNo is 1-based, so 2 selects index 1, and 0 or less leaves the current
                    ' tab.
                    If iniTabNo > 0 Then
                        .TabMain.SelectedIndex = iniTabNo - 1
                    End If
                    .Refresh()
                End If

            End With

        End If

        With frm00Main
            .gridPrintBacyu.Visible = True
            .Picture1.Visible = True
            .Picture2.Visible = True
            .DataGridView1.Visible = True
            .gridBunseki.Visible = True
            .gridTaisenUma.Visible = True
            .gridSenko.Visible = True
            .gridKensyou02.Visible = True
            .gridTaisenUma.Visible = True
            .gridKyoSeiseki.Visible = True
            .gridKextukaOdds.Visible = True
        End With
        ' Reached only after both loads succeeded.
        funRaceRead = True

    End Function

    Private Function funSyutuRead(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean

        ' False is the default, so any early exit reports failure.
        funSyutuRead = False
        '出馬表の取り込み

        setRedim(LEVEL_01_MAX, lngMaxRireki + 100)
        '配列には過去100日ぶん追加しておく
        'URLをセット
        Dim Syutuba_url As String

        ' The date goes in as yyyy%2fMM%2fdd, %2f being the URL-encoded slash; "##" adds no zero
        ' padding, so race 7 is sent as "7"; the venue code comes from F_Convert_zyocode.
        Syutuba_url = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        Syutuba_url &= "DebaTable?k_raceDate="

        '年
        Syutuba_url &= Format(tarDate, "yyyy")
        '月
        Syutuba_url &= "%2f"
        Syutuba_url &= Format(tarDate, "MM")
        '日
        Syutuba_url &= "%2f"
        Syutuba_url &= Format(tarDate, "dd")

        '名古屋:51
        '新場:1
        '園田:45
        Syutuba_url &= "&k_raceNo="
        Syutuba_url &= Format(tarRace, "##")

        Syutuba_url &= "&k_babaCode="

        Syutuba_url &= F_Convert_zyocode(tarZyo.Trim)

        ' These R_code and R_zyo values are overwritten by convertSyutuba when parsing succeeds.
        R_code = tarZyo & Format(tarDate, "yyyyMMdd") & tarRace

        R_zyo = tarZyo

        frm00Main.StatusLabel1.Text = "出走表読込中・・・"

        'レースデータのURL連結
        GetHttpSSL(Syutuba_url)

        ' convertSyutuba reads the page from strHtml, so the fetch above must leave it there.
        If convertSyutuba() = False Then
            Exit Function
        End If
        frm00Main.StatusLabel1.Text = "出走表読込完了"
        funSyutuRead = True


    End Function

    Private Function convertSyutuba() As Boolean

        '出馬表の発走時刻とレース特別クラス取得
        Dim i As Integer
        Dim j As String
        Dim k As Integer
        Dim l As Integer

        Dim tarStr As String
        Dim tarStr02 As String

        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intStartBac As Integer
        Dim intEndBac As Integer

        ' The handler is armed only when booKanri is False; otherwise a runtime error leaves this
        ' function without the message box.
        If booKanri = False Then
            On Error GoTo err1
        End If

        convertSyutuba = False
        '変換失敗時にFalseを返すために、デフォルト値をFalseにしておく

        intStart = 1

        ' Without the "raceCard" marker the page holds no entry table, so the result stays False.
        intStartBac = InStr(intStart, strHtml, "raceCard")
        If intStartBac = 0 Then
            Exit Function
        End If
        intStart = intStartBac

        intStartBac = InStr(intStart, strHtml, "年")

        ' Backing up 4 characters from "年" takes in the four-digit year, and the header text runs
        ' to the next "</h".
        intStartBac = intStartBac - 4
        intEndBac = InStr(intStartBac, strHtml, "</h")
        tarStr = Mid(strHtml, intStartBac, intEndBac - intStartBac)

        intStart = intEndBac

        intStartBac = InStr(1, tarStr, "）")
        intEndBac = InStr(1, tarStr, "第")

        ' The venue is the text between the full-width "）" and "第", blanks removed and cut to two
        ' characters.
        R_zyo = Mid(tarStr, intStartBac + 1, intEndBac - intStartBac - 1)

        R_zyo = F_KillBlank(R_zyo)
        R_zyo = Left(R_zyo, 2)

        R_zyo02 = F_Convert_chiiki(R_zyo)

        R_code = R_zyo

        '発走時間じゃなくてInfoのタイトル
        R_info = tarStr

        intStartBac = InStr(1, R_info, "発走")

        ' The start time is the five characters just before "発走", in hh:mm form.
        R_stime = Mid(R_info, intStartBac - 5, 5)

        intEndBac = InStr(1, tarStr, "年")
        ' The year, month and day are cut at "年", "月" and "日" and joined with "/" so DateValue can
        ' parse them.
        tarStr02 = Mid(tarStr, 1, intEndBac - 1) & "/"
        intStartBac = intEndBac + 1

        intEndBac = InStr(1, tarStr, "月")
        tarStr02 = tarStr02 & Mid(tarStr, intStartBac, intEndBac - intStartBac) & "/"
        intStartBac = intEndBac + 1

        intEndBac = InStr(1, tarStr, "日")
        tarStr02 = tarStr02 & Mid(tarStr, intStartBac, intEndBac - intStartBac)

        R_date = DateValue(tarStr02)
        R_code = R_code & Format(R_date, "yyMMdd")

        intStartBac = InStr(1, tarStr, "第")
        intEndBac = InStr(1, tarStr, "競")
        tarStr02 = Mid(tarStr, intStartBac + 1, intEndBac - intStartBac - 1)

        R_no = tarStr02
        ' R_code ends up as venue, then yyMMdd, then the race number in "00" form, so "第9競走"
        ' yields R_no "9" and appends "09".
        R_code = R_code & Format(R_no, "00")

        intStartBac = InStr(intStart, strHtml, "subTitle")

        intStart = intStartBac
        '変換した部分を次の検索の起点としながら進む

        intStartBac = InStr(intStart, strHtml, "<h3>")
        intStartBac = intStartBac + 4
        intEndBac = InStr(intStartBac, strHtml, "</h3>")
        tarStr = Mid(strHtml, intStartBac, intEndBac - intStartBac)

        intStart = intEndBac

        R_name = tarStr
        ' Full-width Ａ to Ｆ are tried in that order and the first one present wins, taking it and
        ' the next character; if none appears, R_class keeps its previous value.
        For i = 0 To 5
            Select Case i
                Case 0
                    j = "Ａ"
                Case 1
                    j = "Ｂ"
                Case 2
                    j = "Ｃ"
                Case 3
                    j = "Ｄ"
                Case 4
                    j = "Ｅ"
                Case 5
                    j = "Ｆ"
            End Select
            intStartBac = InStr(1, R_name, j)
            If intStartBac > 0 Then
                R_class = Mid(R_name, intStartBac, 2)
                Exit For
            End If
        Next i

        R_info &= " " & R_name

        intStartBac = InStr(intStart, strHtml, "dataArea")

        intStart = intStartBac

        intStartBac = InStr(intStart, strHtml, "<li>")
        intStartBac = intStartBac + 4
        intEndBac = InStr(intStartBac, strHtml, "</li>")
        tarStr = Mid(strHtml, intStartBac, intEndBac - intStartBac)

        intStart = intEndBac
        '変換した部分を次の検索の起点としながら進む

        tarStr02 = Mid(tarStr, 1, 1)
        ' Only a leading "芝" marks the surface as 1; anything else gives 0.
        If tarStr02 = "芝" Then
            R_siba = 1
        Else
            R_siba = 0
        End If

        ' Takes exactly the four characters before the full-width "ｍ", so "1400ｍ" gives "1400".
        intEndBac = InStr(1, tarStr, "ｍ")
        tarStr02 = Mid(tarStr, intEndBac - 4, 4)
        R_kyori = tarStr02


        intStartBac = InStr(1, tarStr, "馬場：")
        ' Only the single character after "馬場：" is read for the track condition.
        tarStr02 = Mid(tarStr, intStartBac + 3, 1)
        tarStr02 = F_KillBlank(tarStr02)

        R_baba = F_Convert_baba(tarStr02)

        intStartBac = InStr(1, tarStr, "サラ")
        ' The text up to three characters before "サラ" is appended to the title line.
        R_info &= " " & Mid(tarStr, 1, intStartBac - 3)

        ' Each hit moves the search 100 characters on, so once InStr returns 0 the position is 100
        ' and the loop stops; with 13 "horseNum" hits the 14th pass fails and R_tousuu becomes 12.
        ' If every pass finds a hit, R_tousuu is left unchanged.
        For k = 1 To LEVEL_01_MAX
            intStartBac = InStr(intStartBac, strHtml, "horseNum")
            intStartBac = intStartBac + 100
            '115くらい進むとなぜかエラー・・・取りあえず100で
            If intStartBac < 101 Then
                R_tousuu = k - 2
                Exit For
            End If
        Next k

        '18だと最後のVisibleを探すときにEOF判定にひっかかる
        '最後の行の名前を取得
        'すなわち、最後から2頭目をつかまえる
        'k は 馬数+2の数値

        intStartBac = intStart

        ' Horse fields are read in page order, each search starting after the previous one, so the
        ' order of the searches below must match the row layout.
        For k = 1 To R_tousuu

            U_no02(k, 0) = k
            intStartBac = InStr(intStartBac, strHtml, "horseNum")
            '文字列で検索

            intStartBac = InStr(intStartBac + 8, strHtml, CStr(k))

            ' A position of 100 or less means the horse number was not found, and that horse's
            ' fields are left as they were.
            If intStartBac > 100 Then

                ' The horse link runs from after "=" to two characters before ">", so the
                ' character just before ">" is dropped.
                intStartBac = InStr(intStartBac + 8, strHtml, "LoginCode")
                '最初のLogincodeを起点として検索
                '文字列検索endは、最後のElement位置


                intStartBac = InStr(intStartBac + 1, strHtml, "=")
                '見つかった文字列も含めて改めて開始位置をおいておく

                intEndBac = InStr(intStartBac + 1, strHtml, ">")
                '次の閉じられる位置を探す


                tarStr02 = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 2)
                '開き位置から変換
                'MID(値,指定位置,文字数)
                U_url(k) = tarStr02

                intStartBac = InStr(intStartBac + 1, strHtml, ">")
                intEndBac = InStr(intStartBac + 1, strHtml, "<")
                tarStr02 = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 1)

                U_name(k) = tarStr02
                'Labelテキストの配列へ代入

                intStartBac = InStr(intStartBac + 1, strHtml, "riderLicenseNo")
                intStartBac = InStr(intStartBac + 1, strHtml, ">")
                intEndBac = InStr(intStartBac + 1, strHtml, "<")
                tarStr02 = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 1)
                '開き位置から変換
                'MID(値,指定位置,文字数)
                U_kisyu(k, 0) = tarStr02
                U_kisyu(k, 0) = F_KillBlank(U_kisyu(k, 0))

                intStartBac = InStr(intStartBac + 1, strHtml, "noBorder")
                '名前探索は最後のtr位置まで
                intStartBac = InStr(intStartBac + 1, strHtml, "noBorder")
                '血統の最初の開き位置に移動

                intEnd = InStr(intStartBac + 1, strHtml, "牝")
                ' A "牝" within 200 characters counts as part of this horse's sex and age text,
                ' read up to the next "<"; otherwise the next element's text is used.
                If intEnd < intStartBac + 200 And intEnd <> 0 = True Then
                    intEndBac = InStr(intEnd + 1, strHtml, "<")
                    '値にセット

                    tarStr02 = Mid(strHtml, intEnd, intEndBac - intEnd)
                    '開き位置から変換

                Else
                    intStartBac = InStr(intStartBac + 1, strHtml, ">")
                    intEndBac = InStr(intStartBac + 1, strHtml, "<")
                    tarStr02 = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 1)
                    '値にセット
                End If

                U_seirei(k) = tarStr02
                '配列へセット

                U_seirei(k) = F_KillBlank(U_seirei(k))

                intStartBac = InStr(intStartBac + 1, strHtml, "<td")
                '通算成績まで

                intStartBac = InStr(intStartBac + 1, strHtml, ">")
                ' The whole text of the next cell is stored, blanks removed.
                intEndBac = InStr(intStartBac + 1, strHtml, "</td>")
                tarStr02 = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 1)
                tarStr02 = F_KillBlank(tarStr02)
                '値にセット

                U_hada(k) = tarStr02
                '配列へセット

                intStartBac = InStr(intStartBac + 1, strHtml, "<td>")
                ' The weight carried is read as the four characters starting two before the next
                ' ".", for example "56.0".
                intStartBac = InStr(intStartBac + 1, strHtml, "<td>")
                '斤量はホースナンバーから8番目のTD内
                intEndBac = InStr(intStartBac + 1, strHtml, ".")
                '小数点１桁の値が入っている
                tarStr02 = Mid(strHtml, intEndBac - 2, 4)

                ' When those four characters are not numeric, the first is dropped and the
                ' remaining three are used.
                If IsNumeric(tarStr02) = True Then
                    U_hutan(k, 0) = tarStr02
                Else
                    tarStr02 = Mid(tarStr02, 2, 3)
                    U_hutan(k, 0) = tarStr02
                End If

                '体重の入っている一つ目のオッヅセル
                'まず「odds_weight」の開始位置をしらべる
                intStartBac = InStr(intStartBac + 1, strHtml, "odds_weight")
                ' Skipping 13 characters from "odds_weight" passes the marker and the two
                ' characters after it, then reads up to the next "<".
                intEndBac = InStr(intStartBac + 1, strHtml, "<")
                '最後の方の開きのシンボル
                tarStr02 = Mid(strHtml, intStartBac + 13, intEndBac - intStartBac - 13)
                '値を取り出す
                tarStr02 = F_KillBlank(tarStr02)


                ' A non-numeric body weight leaves the previous value in slot 0.
                If IsNumeric(tarStr02) = True Then
                    U_taizyu(k, 0) = tarStr02
                End If

                ' Race-wide values are copied into history slot 0 so each horse's current race
                ' sits beside its past runs.
                U_date(k, 0) = R_date
                U_kyori(k, 0) = R_kyori
                U_zyo(k, 0) = R_zyo
                U_rno(k, 0) = R_no
                U_baba(k, 0) = R_baba

            End If
        Next k

        ' A separate pass reads the bracket numbers, restarting from the position after the race
        ' data area.
        intStartBac = intStart
        '馬数までカーソルを戻す
        For k = 1 To R_tousuu
            intStartBac = InStr(intStartBac + 1, strHtml, "horseNum")
            l = intStartBac
            If intStartBac > 100 Then
                ' "courseNum" is searched from 200 characters before this row's "horseNum" so the
                ' cell just before the number is found.
                intStartBac = InStr(intStartBac - 200, strHtml, "courseNum")
                '対戦結果の部分に移動

                intStartBac = InStr(intStartBac + 1, strHtml, ">")
                intEndBac = InStr(intStartBac + 1, strHtml, "<")
                ' When the cell text closes after this row's "horseNum", the row has no bracket
                ' cell of its own and takes the previous horse's value; for the first horse that
                ' is slot 0.
                If intEndBac < l Then
                    '枠の記載がないデータは下へ
                    tarStr02 = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 1)
                    U_waku(k, 0) = Mid(strHtml, intStartBac + 1, intEndBac - intStartBac - 1)
                Else
                    U_waku(k, 0) = U_waku(k - 1, 0)
                    '一段下ならその上
                End If
                '最後の方の開きのシンボル

            End If
            intStartBac = l
        Next k

        ' True is set only after all three loops finish.
        convertSyutuba = True


        '下はエラールーチン
        On Error GoTo 0
' Exits before the handler so a successful parse never shows the error message.
Exit Function
err1:
        ' After an error the result stays False and the message is shown.
        On Error GoTo 0
        'エラーの場合
        MsgBox("Rdata読込みエラー(err-AA04)")

    End Function


    ''' <summary>
    ''' Labels one past run of a horse from U_tuka, its positions at up to four corners, using
    ''' R_tousuu as the field size.
    ''' </summary>
    Private Sub F_kyakusitu(ByVal tarNo As Integer, ByVal tarCount As Integer)

        Dim i As Integer
        Dim k As Integer

        If booKanri = False Then
            On Error GoTo err1
        End If

        '脚質値の取得
        For i = 1 To 4
            ' k counts the leading non-zero corners; a zero at corner 1 gives 0, and four non-zero
            ' corners give 4.
            If U_tuka(tarNo, i, tarCount) = 0 Then
                k = i - 1
                Exit For
            Else
                If i = 4 Then
                    k = 4
                End If
            End If
        Next i

        ' With one recorded corner or none, the label is cleared.
        If k > 1 Then
            For i = 1 To k - 1
                ' Leading at any corner before the last recorded one marks a front-runner.
                If U_tuka(tarNo, i, tarCount) = 1 Then
                    U_kyakusitu(tarNo, tarCount) = "逃"
                    Exit Sub
                End If
            Next i
            ' The last recorded corner decides: 4th or better is "先", within two thirds of the
            ' field is "差", otherwise "追" when six or more run. With 12 runners and corners 5, 6,
            ' 7, 8, the 8 is within 8 and gives "差"; corners 3, 5, 9 give "追".
            If U_kyakusitu(tarNo, tarCount) = "" And U_tuka(tarNo, k, tarCount) <= 4 Then
                U_kyakusitu(tarNo, tarCount) = "先"
            ElseIf U_kyakusitu(tarNo, tarCount) = "" And U_tuka(tarNo, k, tarCount) <= (2 / 3 * R_tousuu) Then
                U_kyakusitu(tarNo, tarCount) = "差"
            ElseIf U_kyakusitu(tarNo, tarCount) = "" And R_tousuu >= 6 Then
                U_kyakusitu(tarNo, tarCount) = "追"
            Else
                ' Also reached when the label already held a value, since each branch above
                ' requires it to be empty, so any earlier label is replaced by "差".
                U_kyakusitu(tarNo, tarCount) = "差"
            End If
        Else
            U_kyakusitu(tarNo, tarCount) = ""
        End If

        '下はエラールーチン
        On Error GoTo 0
Exit Sub
err1:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-7")

    End Sub


End Module
End Namespace
