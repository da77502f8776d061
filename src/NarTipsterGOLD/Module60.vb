' Loads one JRA race from the web into the shared race (R_) and runner (U_) variables, then runs
' the prediction and drawing routines on the result. subJraRaceReadStart looks up the meeting's
' round and day in the local T_kaisai table, builds the race-card URL and calls pConvertSyutuba,
' which fills slot 0 of each runner and the umaURL list. It then downloads each runner's history
' page and passes it to pConvertUmaSeiseki, which writes past runs into slots 1 onward. Both
' parsers walk the module-level strHtml, read right after each GetHttpSSL call, with InStr cursors
' from tag to tag, so every field depends on the page keeping the same column order.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace NarTipsterGOLD
Module Module60

	'2019/06/06
	Private strSQL As String
	''' <summary>
	''' Opened and closed inside one call for the meeting lookup; the error handler closes it if a
	''' failure left it open.
	''' </summary>
	Private dbRs01 As New ADODB.Recordset
	Private dbRs02 As New ADODB.Recordset
	Private dbRs03 As New ADODB.Recordset

    ''馬別成績用URL
    Dim umaURL(18) As String
    ''' <summary>
    ''' tarZyo is the venue label passed to F_convertZyoJRA, tarRace the race number; the three
    ''' together identify the race for every step below.
    ''' </summary>
    Public Sub subJraRaceReadStart(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer)
        'ＪＲＡ競馬情報読込(出馬表、馬別成績)

        If booKanri = False Then On Error GoTo ErrorHandler
        '戻り最大数の設定
        Call setRedim(18, lngMaxRireki)

        Dim strJyoCD As String
        Dim strKaiji As String
        Dim strNichiji As String
        Dim tmpURL As String
        Dim i As Integer

        ' Clears links from a previously loaded race so a shorter card cannot leave a stale URL in
        ' a higher slot.
        For i = 1 To 18
            umaURL(i) = ""
        Next i

        R_zyoJRA = True

        ' Without a valid booKigen only race 1 can be loaded; any other race number stops here
        ' before anything is hidden or changed.
        If booKigen = False And tarRace <> 1 Then
            MessageBox.Show("Gold情報ファイルを更新してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The grids stay hidden while the arrays are rewritten and are shown again only on the
        ' success path, so any exit after this point leaves them hidden.
        frm00Main.gridPrintBacyu.Visible = False
        frm00Main.Picture1.Visible = False
        frm00Main.Picture2.Visible = False
        frm00Main.DataGridView1.Visible = False

        frm00Main.Label1.Text = Format(tarDate, "yyyy/MM/dd") & " " & tarZyo & " " & CStr(tarRace) & "Rの読込中・・・"
        frm00Main.gridBunseki.Visible = False
        frm00Main.gridSenko.Visible = False

        ' For example, race 5 on 2019/06/08 gives tarZyo & "190608" & "05".
        R_code = tarZyo & Format(tarDate, "yyMMdd") & Format(tarRace, "00")
        R_zyo = tarZyo
        R_date = tarDate
        R_no = tarRace

        frm00Main.StatusLabel1.Text = "出馬表の読込中"
        frm00Main.Refresh()


        'JRAコードに変換
        strJyoCD = F_convertZyoJRA(tarZyo)

        'JRA開催テーブルより開催回と日次を取得
        Call ADO_dbOpen(1, strNarBaseFileName, "<db-password>")
        ' Expects a matching row; if none exists, reading Kaiji raises an error that reaches
        ' ErrorHandler, which closes the recordset and connection.
        strSQL = "SELECT * FROM T_kaisai WHERE Year = '" & Format(tarDate, "yyyy") & "'"
        strSQL = strSQL & " AND MonthDay = '" & Format(tarDate, "MMdd") & "'"
        strSQL = strSQL & " AND JyoCD = '" & strJyoCD & "'"
        strSQL = strSQL & " AND DataKubun <> '0'"
        dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the first matching row is read.
        strKaiji = dbRs01("Kaiji").Value
        strNichiji = dbRs01("Nichiji").Value
        dbRs01.Close()
        dbCon01.Close()

        ' Path is the two-digit year, the JRA venue code, the round, the day and the two-digit
        ' race number, e.g. race 5 in 2019 gives "19" & code & round & day & "05".
        tmpURL = "https://keiba.yahoo.co.jp/race/denma/" & Format(tarDate, "yy") & strJyoCD & strKaiji & strNichiji & Format(tarRace, "00") & "/"

        If GetHttpSSL(tmpURL) = False Then
            MsgBox("出馬表が読み込めません！ネットに接続されていないか、出走表が発表前です")
            Exit Sub
        Else
            strHtml = strHtml
            ' The parsers search the text as returned by F_KillBlank02, so their tag searches rely
            ' on that form.
            strHtml = F_KillBlank02(strHtml)

            Call pConvertSyutuba()
            ' Zero runners means the card held no rows or its parse failed; stopping here skips
            ' all history downloads and prediction steps.
            If R_tousuu = 0 Then Exit Sub
            ' A failed download for any runner aborts the rest of the loop and everything after
            ' it, so the prediction steps never run on partial history.
            For i = 1 To R_tousuu
                frm00Main.StatusLabel1.Text = "(" & i & "/" & R_tousuu & ")" & U_name(i) & "出走履歴の読込中"
                frm00Main.Refresh()

                'URLからデータを取得
                tmpURL = "https://keiba.yahoo.co.jp" & umaURL(i)
                If GetHttpSSL(tmpURL) = False Then
                    MsgBox("馬別成績が読み込めません！" & i)
                    Exit Sub
                End If

                strHtml = strHtml
                strHtml = F_KillBlank02(strHtml)
                ' Errors inside the history parser are handled there, so a bad row ends only that
                ' runner's parse and the loop moves to the next runner.
                Call pConvertUmaSeiseki(i)
            Next i
            frm00Main.StatusLabel1.Text = "予想処理中・・・"
            frm00Main.Refresh()
            ' These run only after every runner's history has been parsed, in this fixed order.
            Call funCalSpSisuu()
            Call subYosouNew02()
            Call cal_lngOriginNew()
            Call calBaseSisuu()
            Call drawPrintBacyu()
            Call writeGraphGrid()
            ' The scroll position and GraphShift are reset before the first graph draw for the new
            ' race.
            frm00Main.HScrollBar1.Value = -9
            GraphShift = 0
            Call drawGraph(1)

            frm00Main.ToolStripButton4.Enabled = True
            frm00Main.ToolStripButton5.Enabled = True

            Call iniBunseki()
            Call iniUmaBunseki()
            Call iniTekiseiChart()
            Call subTekiseiChart(1)


            ' The empty Then branch means the matchup drawings are skipped only when both booKanri
            ' and booZyunkai are True; DrawSenko additionally needs booKako.
            If booKanri And booZyunkai Then
            Else
                Call drawTaisen()
                Call drawTaisenUma()
                If booKako = True Then Call DrawSenko()
            End If


            frm00Main.gridPrintBacyu.Visible = True
            frm00Main.Picture1.Visible = True
            frm00Main.Picture2.Visible = True
            frm00Main.DataGridView1.Visible = True
            frm00Main.gridBunseki.Visible = True
            frm00Main.gridTaisenUma.Visible = True
            frm00Main.gridSenko.Visible = True
            ' R_info is the summary text assembled by pConvertSyutuba.
            frm00Main.Label1.Text = R_info
            frm00Main.StatusLabel1.Text = "読込完了！"
            frm00Main.Refresh()
        End If
        Exit Sub
' Reached only when booKanri was False; closing the recordset and connection here lets the next
' call open them again.
ErrorHandler:
        On Error GoTo 0
        'エラー処理
        MsgBox("Error-ReadWebJra")              'エラーメッセージ表示
        If dbRs01.State <> ADODB.ObjectStateEnum.adStateClosed Then dbRs01.Close()
        If dbCon01 IsNot Nothing AndAlso dbCon01.State <> ADODB.ObjectStateEnum.adStateClosed Then dbCon01.Close()
        Exit Sub                'プロシージャを終了する
    End Sub
    ''' <summary>
    ''' Fills rows of runner tarNo from its history page. A row dated on R_date goes to slot 0, each
    ''' older row takes the next slot, and rows dated after R_date are skipped. Numbering assumes
    ''' newest-first order: rows 06/08, 05/12, 04/20 with R_date 06/08 get slots 0, 1, 2; without a
    ''' same-day row the first older row gets slot 1.
    ''' </summary>
    Private Sub pConvertUmaSeiseki(ByVal tarNo As Integer)
        If booKanri = False Then On Error GoTo ErrorHandler

        Dim putSI As Integer
        Dim putST As Integer
        Dim putED As Integer
        Dim putER As Integer

        putSI = 0
        putST = 0
        putED = 0

        'Webより取得した馬別情報を変換（出走履歴用)
        putST = InStr(1, strHtml, "通過順位", CompareMethod.Binary)
        ' No passing-order header means no history table, so the runner's slots are left as they
        ' were.
        If putST = 0 Then
            Exit Sub
        End If

        Dim rtn As Date
        Dim tmpStr01 As String
        Dim tmpStr02 As String
        Dim cnt As Integer
        Dim i As Integer
        cnt = 0


        ' Each pass consumes one table row, skipped future rows included, and the loop ends early
        ' once no "<tr" remains after the cursor.
        For i = 1 To lngMaxRireki
            If InStr(putST, strHtml, "<tr", CompareMethod.Binary) = 0 Then
                Exit Sub
            Else
                putST = InStr(putST, strHtml, "<tr", CompareMethod.Binary)
                putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
                putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
                ' The first cell must be a date; other text raises an error that ends this
                ' runner's parse, keeping the rows already stored.
                rtn = CDate(tmpStr01)

                If R_date >= rtn Then
                    If R_date = rtn Then
                        cnt = 0
                    Else
                        cnt = cnt + 1
                    End If

                    '日付
                    U_date(tarNo, cnt) = rtn

                    '出走馬数、レース名
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    ' If the next "<a" is more than 30 characters away, the race cell has no link
                    ' and its plain text ends with the runner count and "頭". For "…12頭" the two
                    ' characters before "頭" are numeric, giving 12 runners and the name minus
                    ' three characters; for "…9頭" one digit is taken and two characters are
                    ' dropped.
                    If InStr(putST, strHtml, "<a", CompareMethod.Binary) - putST > 30 Then
                        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                        putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                        putER = InStr(1, tmpStr01, "頭", CompareMethod.Binary)
                        If IsNumeric(Mid(tmpStr01, putER - 2, 2)) Then
                            U_tousuu(tarNo, cnt) = CInt(Mid(tmpStr01, putER - 2, 2))
                            U_rname(tarNo, cnt) = Mid(tmpStr01, 1, Len(tmpStr01) - 3)
                        Else
                            U_tousuu(tarNo, cnt) = CInt(Mid(tmpStr01, putER - 1, 1))
                            U_rname(tarNo, cnt) = Mid(tmpStr01, 1, Len(tmpStr01) - 2)
                        End If

                    Else
                        ' Linked form: the name is the anchor text and the count is the text
                        ' between "</a>" and "頭", stored only when numeric.
                        putST = InStr(putST, strHtml, "<a", CompareMethod.Binary)
                        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                        putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
                        U_rname(tarNo, cnt) = tmpStr01

                        putST = InStr(putST, strHtml, "</a", CompareMethod.Binary)
                        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                        putED = InStr(putST, strHtml, "頭", CompareMethod.Binary)
                        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                        If IsNumeric(tmpStr01) = True Then
                            U_tousuu(tarNo, cnt) = CInt(tmpStr01)
                        End If
                    End If

                    '芝・ダート状況
                    putST = InStr(putST, strHtml, "<s", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    putSI = InStr(1, tmpStr01, "芝", CompareMethod.Binary)
                    ' Surface codes are 1 for 芝, 0 for ダ and 2 otherwise; if none of the three
                    ' characters occurs, putSI stays 0 and the venue slice below raises an error
                    ' that ends the parse.
                    If putSI > 0 Then
                        U_siba(tarNo, cnt) = 1
                    Else
                        putSI = InStr(1, tmpStr01, "ダ", CompareMethod.Binary)
                        If putSI > 0 Then
                            U_siba(tarNo, cnt) = 0
                        Else
                            putSI = InStr(1, tmpStr01, "障", CompareMethod.Binary)
                            U_siba(tarNo, cnt) = 2
                        End If
                    End If

                    '競馬場名
                    tmpStr02 = Mid$(tmpStr01, 1, putSI - 1)
                    ' A venue that F_convertZyoJRA recognises with the "Ｊ" prefix is stored with
                    ' it; any other venue keeps only its first two characters.
                    If F_convertZyoJRA("Ｊ" & tmpStr02) <> "" Then
                        U_zyo(tarNo, cnt) = "Ｊ" & tmpStr02
                    Else
                        U_zyo(tarNo, cnt) = Mid$(tmpStr02, 1, 2)
                    End If

                    '距離
                    tmpStr02 = Mid$(tmpStr01, putSI + 1, InStr(1, tmpStr01, "m", CompareMethod.Binary) - putSI - 1)
                    U_kyori(tarNo, cnt) = CInt(tmpStr02)

                    '馬場状態
                    tmpStr02 = Mid$(tmpStr01, InStr(1, tmpStr01, "m", CompareMethod.Binary) + 1, 1)
                    U_baba(tarNo, cnt) = F_Convert_baba(tmpStr02)

                    '着順
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    ' Numeric cells are stored; any other text leaves the slot untouched.
                    If IsNumeric(tmpStr01) = True Then
                        U_cyaku(tarNo, cnt) = CInt(tmpStr01)
                    End If

                    '枠番
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    If IsNumeric(tmpStr01) = True Then
                        U_waku(tarNo, cnt) = CInt(tmpStr01)
                    End If

                    '馬番
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    If IsNumeric(tmpStr01) = True Then
                        U_no02(tarNo, cnt) = CInt(tmpStr01)
                    End If

                    '騎手 
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    ' Same 30-character rule as the race cell decides whether the jockey name is
                    ' plain text or inside a link.
                    If InStr(putST, strHtml, "<a", CompareMethod.Binary) - putST > 30 Then
                        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                        putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
                        ' With a period, the three characters after the first period are kept;
                        ' otherwise the first three characters of the blank-stripped text.
                        If InStr(1, tmpStr01, ".", CompareMethod.Binary) > 0 Then
                            U_kisyu(tarNo, cnt) = Mid(tmpStr01, InStr(1, tmpStr01, ".", CompareMethod.Binary) + 1, 3)
                        Else
                            U_kisyu(tarNo, cnt) = Mid(F_KillBlank02(tmpStr01), 1, 3)
                        End If
                    Else
                        putST = InStr(putST, strHtml, "<a", CompareMethod.Binary)
                        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                        putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
                        If InStr(1, tmpStr01, ".", CompareMethod.Binary) > 0 Then
                            U_kisyu(tarNo, cnt) = Mid(tmpStr01, InStr(1, tmpStr01, ".", CompareMethod.Binary) + 1, 3)
                        Else
                            U_kisyu(tarNo, cnt) = Mid(F_KillBlank02(tmpStr01), 1, 3)
                        End If
                    End If

                    '負担重量
                    putST = InStr(putST, strHtml, "<s", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    ' A non-numeric weight has one leading character dropped and the next four
                    ' characters converted, e.g. one mark before "55.0" gives 55.0.
                    If IsNumeric(tmpStr01) = True Then
                        U_hutan(tarNo, cnt) = CSng(tmpStr01)
                    Else
                        tmpStr01 = Mid(tmpStr01, 2, 4)
                        U_hutan(tarNo, cnt) = CSng(tmpStr01)
                    End If

                    '単勝オッズ人気
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    If IsNumeric(tmpStr01) = True Then
                        U_ninki(tarNo, cnt) = CInt(tmpStr01)
                    End If

                    '賞金
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    If IsNumeric(tmpStr01) = True Then
                    End If

                    '馬体重
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    If IsNumeric(tmpStr01) = True Then
                        U_taizyu(tarNo, cnt) = CInt(tmpStr01)
                    End If

                    '持ちタイム
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    ' Times are converted to seconds: "1.34.5" gives 1×60 + 34 + 5/10 = 94.5,
                    ' "58.9" gives 58.9, and text without a period gives 0. Only one digit after
                    ' the last period is read.
                    putER = InStr(1, tmpStr01, ".", CompareMethod.Binary)
                    If putER > 0 Then
                        Dim putER2 As Integer

                        putER2 = InStr(putER + 1, tmpStr01, ".", CompareMethod.Binary)
                        If putER2 > 0 Then
                            U_time(tarNo, cnt) = CSng(Mid(tmpStr01, 1, putER - 1)) * 60 + CSng(Mid(tmpStr01, putER + 1, putER2 - putER - 1)) + CSng(Mid(tmpStr01, putER2 + 1, 1)) / 10
                        Else
                            U_time(tarNo, cnt) = CSng(Mid(tmpStr01, 1, putER - 1)) + CSng(Mid(tmpStr01, putER + 1, 1)) / 10
                        End If
                    Else
                        U_time(tarNo, cnt) = 0
                    End If

                    '着差
                    putST = InStr(putST, strHtml, "<s", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    ' The margin is stored as an absolute value, so a negative figure becomes
                    ' positive.
                    If IsNumeric(tmpStr01) = True Then
                        U_cyakusa(tarNo, cnt) = CSng(tmpStr01)
                        If U_cyakusa(tarNo, cnt) < 0 Then
                            U_cyakusa(tarNo, cnt) = U_cyakusa(tarNo, cnt) * -1
                        End If
                    End If

                    '通過順位
                    putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    Dim j As Integer
                    j = 0
                    ' Positions are read as two-character fields at offsets 1, 4, 7 and 10,
                    ' stopping at the first non-numeric one; "03-03-02-01" gives 3, 3, 2 and 1.
                    If IsNumeric(Mid(tmpStr01, 1, 2)) = True Then
                        U_tuka(tarNo, 1, cnt) = CInt(Mid(tmpStr01, j + 1, 2))
                        If IsNumeric(Mid(tmpStr01, 4, 2)) = True Then
                            U_tuka(tarNo, 2, cnt) = CInt(Mid(tmpStr01, 4, 2))
                            If IsNumeric(Mid(tmpStr01, 7, 2)) = True Then
                                U_tuka(tarNo, 3, cnt) = CInt(Mid(tmpStr01, 7, 2))
                                If IsNumeric(Mid(tmpStr01, 10, 2)) = True Then
                                    U_tuka(tarNo, 4, cnt) = CInt(Mid(tmpStr01, 10, 2))
                                End If
                            End If
                        End If
                    End If

                    '上り3Fタイム
                    putST = InStr(putST, strHtml, "<s", CompareMethod.Binary)
                    putST = InStr(putST, strHtml, ">", CompareMethod.Binary)

                    putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                    tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                    If IsNumeric(tmpStr01) = True Then
                        U_3f(tarNo, cnt) = CSng(tmpStr01)
                    End If

                    ' Moving to the row end makes the next pass's "<tr" search land on the
                    ' following row.
                    putST = InStr(putST, strHtml, "</tr", CompareMethod.Binary)
                End If
            End If
        Next i
        Exit Sub
' Rows stored before the error remain, and R_tousuu is not changed, so the caller continues with
' the next runner.
ErrorHandler:
        On Error GoTo 0
        'エラー処理
        MsgBox("Error-ReadWebJraSyutuba")    'エラーメッセージ表示
        Exit Sub                         'プロシージャを終了する
    End Sub

    ''' <summary>
    ''' Parses the race card in strHtml into the R_ variables and slot 0 of each runner. R_tousuu is
    ''' only incremented here, or reset to zero when parsing fails, so it must be zero before the call.
    ''' </summary>
    Private Sub pConvertSyutuba()
        If booKanri = False Then On Error GoTo ErrorHandler


        Dim putSI As Integer
        Dim putST As Integer
        Dim putED As Integer
        Dim i As Integer
        putSI = 0
        putST = 0
        putED = 0

        'Webより取得した出馬表を変換
        putST = InStr(1, strHtml, "発走", CompareMethod.Binary)
        If putST = 0 Then
            MsgBox("出馬表が読み込めません")
            Exit Sub
        End If
        putST = InStr(putST - 12, strHtml, ">", CompareMethod.Binary)
        putED = InStr(putST, strHtml, "発走", CompareMethod.Binary)
        Dim tmpStr01 As String
        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
        R_stime = CDate(tmpStr01)


        ' The race name is the text of the first h1 after the start time.
        putST = InStr(putED, strHtml, "<h1", CompareMethod.Binary)
        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
        putED = InStr(putST, strHtml, "</h", CompareMethod.Binary)
        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
        R_name = tmpStr01

        ' This text starts with the surface character and ends with a four-digit distance plus one
        ' character: "芝1600m" gives surface 1 and distance 1600. A first character other than the
        ' three listed leaves R_siba unchanged.
        putST = InStr(putST, strHtml, "<p", CompareMethod.Binary)
        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
        putED = InStr(putST, strHtml, "<s", CompareMethod.Binary)
        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
        Dim tmpStr02 As String
        tmpStr02 = Mid$(tmpStr01, 1, 1)

        Select Case tmpStr02
            Case "芝"
                R_siba = 1
            Case "ダ"
                R_siba = 0
            Case "障"
                R_siba = 2
        End Select
        tmpStr02 = Mid$(tmpStr01, Len(tmpStr01) - 4, 4)
        R_kyori = CInt(tmpStr02)

        ' The going comes from the alt attribute of the first image after "馬場"; only the first
        ' character of the extracted text is converted.
        putST = InStr(putED, strHtml, "馬場", CompareMethod.Binary)
        putST = InStr(putST, strHtml, "alt=", CompareMethod.Binary)
        putED = InStr(putST + 4, strHtml, Chr(34), CompareMethod.Binary)
        tmpStr01 = Mid$(strHtml, putST + 5, putED - putST - 2)

        tmpStr02 = Mid(tmpStr01, 1, 1)
        R_baba = F_Convert_baba(tmpStr02)

        '発走条件
        R_info = R_zyo & R_no & "R "
        R_info = R_info & F_siba(R_siba)
        R_info = R_info & R_kyori & "m "
        R_info = R_info & R_name & " 発走：" & Mid(R_stime, 1, 5) & " 馬場：" & F_Convert_baba02(R_baba) & " "
        tmpStr02 = ""

        ' The text after the next closing span is appended; the following segment is read only to
        ' move putED past it before the runner rows.
        putST = InStr(putED, strHtml, "</s", CompareMethod.Binary)
        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
        putED = InStr(putST, strHtml, "<s", CompareMethod.Binary)
        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
        R_info = R_info & tmpStr01 & " "

        putST = InStr(putED, strHtml, "</s", CompareMethod.Binary)
        putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
        putED = InStr(putST, strHtml, "<s", CompareMethod.Binary)
        tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

        '馬名等
        putST = InStr(putED, strHtml, "母馬名", CompareMethod.Binary)
        ' At most 18 rows are read, stopping at the first missing "<tr".
        For i = 1 To 18

            putST = InStr(putST, strHtml, "<tr", CompareMethod.Binary)
            If putST = 0 Then Exit Sub

            ' Counted before the row is parsed, so a scratched or excluded runner still counts
            ' toward R_tousuu.
            R_tousuu = R_tousuu + 1

            '枠番
            putST = InStr(putST, strHtml, "<td", CompareMethod.Binary)
            putST = InStr(putST, strHtml, "<s", CompareMethod.Binary)
            putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
            putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
            tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
            U_waku(i, 0) = CInt(tmpStr01)
            '馬番
            putST = InStr(putED, strHtml, "<td", CompareMethod.Binary)
            putST = InStr(putST, strHtml, "<s", CompareMethod.Binary)
            putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
            putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
            tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
            ' The horse number should equal the row index; a mismatch only shows a warning and
            ' data is still stored under index i.
            If i <> CInt(tmpStr01) Then
                MsgBox("出馬表 馬別読込エラー")
            End If

            'URLの取得
            putST = InStr(putED, strHtml, "<td", CompareMethod.Binary)
            putST = InStr(putST, strHtml, "href=", CompareMethod.Binary)
            putED = InStr(putST, strHtml, ">", CompareMethod.Binary)
            ' Skips the six characters of href=" and drops the closing quote, leaving the path
            ' between the quotes.
            tmpStr01 = Mid$(strHtml, putST + 6, putED - putST - 7)
            umaURL(i) = tmpStr01


            '馬名
            putST = InStr(putED, strHtml, "<s", CompareMethod.Binary)
            putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
            putED = InStr(putST, strHtml, "</", CompareMethod.Binary)
            tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)


            U_name(i) = tmpStr01

            putST = InStr(putED, strHtml, "<s", CompareMethod.Binary)
            putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
            putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
            tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

            ' Scratched and excluded runners keep their name and URL but skip every remaining
            ' field, including slot 0; their history page is still fetched because umaURL is set.
            If tmpStr01 = "出走取消" Or tmpStr01 = "競走除外" Then
            Else
                '性齢
                tmpStr02 = Mid$(tmpStr01, 1, InStr(1, tmpStr01, "/", CompareMethod.Binary) - 1)


                U_seirei(i) = tmpStr02

                '毛色
                tmpStr02 = Mid(tmpStr01, InStr(1, tmpStr01, "/", CompareMethod.Binary) + 1, 5)
                U_hada(i) = tmpStr02

                '馬体重
                putST = InStr(putED, strHtml, "<td", CompareMethod.Binary)
                putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
                putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                If IsNumeric(tmpStr01) = True Then
                    U_taizyu(i, 0) = CInt(tmpStr01)
                End If


                '騎手
                putST = InStr(putED, strHtml, "<td", CompareMethod.Binary)
                putST = InStr(putST, strHtml, "<a", CompareMethod.Binary)
                putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
                putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
                Dim kisyu As String
                kisyu = F_KillBlank02(tmpStr01)
                ' The period is searched in the raw text but the slice is taken from the
                ' blank-stripped copy, three characters after its first period or its first three
                ' characters.
                If InStr(1, tmpStr01, ".", CompareMethod.Binary) > 0 Then
                    U_kisyu(i, 0) = Mid(kisyu, InStr(1, kisyu, ".", CompareMethod.Binary) + 1, 3)
                Else
                    U_kisyu(i, 0) = Mid(kisyu, 1, 3)
                End If

                '負担重量
                putST = InStr(putED, strHtml, "<br", CompareMethod.Binary)
                putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
                putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)

                ' A non-numeric weight keeps only its first four characters, e.g. "55.0" followed
                ' by a mark gives 55.0.
                If IsNumeric(tmpStr01) = True Then
                    U_hutan(i, 0) = CSng(tmpStr01)
                Else
                    tmpStr01 = Mid(tmpStr01, 1, 4)
                    U_hutan(i, 0) = CSng(tmpStr01)
                End If

                '父
                putST = InStr(putED, strHtml, "<td", CompareMethod.Binary)
                putST = InStr(putST, strHtml, ">", CompareMethod.Binary)
                putED = InStr(putST, strHtml, "<", CompareMethod.Binary)
                tmpStr01 = Mid$(strHtml, putST + 1, putED - putST - 1)
                U_chichi(i) = tmpStr01

                'R情報から参照する項目
                U_kyori(i, 0) = R_kyori
                U_siba(i, 0) = R_siba
                U_baba(i, 0) = R_baba
                U_zyo(i, 0) = R_zyo
                U_date(i, 0) = R_date
            End If

        Next i
        Exit Sub
ErrorHandler:
        On Error GoTo 0
        'エラー処理
        MsgBox("Error-ReadWebJraUma")    'エラーメッセージ表示
        ' Resetting the count to zero makes the caller stop before fetching any history pages.
        R_tousuu = 0
        Exit Sub                         'プロシージャを終了する
    End Sub
End Module
End Namespace
