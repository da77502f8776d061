' Loads one race's entry list and each runner's earlier results from two ADO databases into shared
' module-level R_ and U_ variables, then runs the prediction and index routines and redraws the
' main form. funJraRaceReadStartDB is the entry point: it sizes the arrays, hides the result
' controls and calls funSyutuRead. Only when that read succeeds does it run the calculation calls
' in a fixed order and then the drawing calls, before showing the controls again. funSyutuRead
' opens both connections, reads the RACE row, the UMA_RACE entries, each horse's past runs and
' then the RACE row of each past run, and closes both connections on each of its return paths.
' pFunCodeToAtai turns a code category and value into display text through the Code table on
' dbCon01, so it works only while funSyutuRead has that connection open.
Namespace NarTipsterGOLD
Module Module69
    Function funJraRaceReadStartDB(ByVal tarZyo As String, tarDate As Date, ByVal tarRace As Integer) As Boolean
        ' setRedim is called with 18 and lngMaxRireki before anything is filled, because
        ' funSyutuRead indexes the arrays by horse number and by past-run count up to
        ' lngMaxRireki.
        setRedim(18, lngMaxRireki)
        R_zyoJRA = True
        Dim iDiffDay As Integer = DateDiff(DateInterval.Day, datVersion, tarDate)
        ' When booKigen is False, only race 1 may be loaded. Any other race shows an error asking
        ' to update the Gold information file and returns False before any control on the form
        ' changes.
        If booKigen = False And tarRace <> 1 Then
            MessageBox.Show("Gold情報ファイルを更新してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        'メニューを非表示にする
        frm00Main.gridPrintBacyu.Visible = False
        frm00Main.Picture1.Visible = False
        frm00Main.Picture2.Visible = False
        frm00Main.DataGridView1.Visible = False
        ' This loading text is temporary: once drawing starts it is replaced by R_info, which
        ' funSyutuRead builds.
        frm00Main.Label1.Text = Format(tarDate, "yyyy/MM/dd") & " " & F_nagoyaName(tarZyo) & " " & tarRace & "Rの読込中・・・"
        '表示項目を非表示にする
        frm00Main.gridBunseki.Visible = False
        frm00Main.gridSenko.Visible = False
        frm00Main.gridKensyou02.Visible = False
        frm00Main.gridTaisenUma.Visible = False
        frm00Main.gridKyoSeiseki.Visible = False
        frm00Main.gridKextukaOdds.Visible = False
        '出馬表を読込む
        If funSyutuRead(tarZyo, tarDate, tarRace) = False Then
            '読込に失敗した！
            If booZyunkai = False Then
                ' The message is skipped when booZyunkai is True, so a failed read in that mode
                ' returns False without any prompt.
                MessageBox.Show("出馬表を読込めません。対象レースが存在しないか、ネットに未接続です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        End If
        '●●●●●●●●●●●●●●●●●●●●●●
        '-----------------------------------------ここから計算開始-----
        '●●●●●●●●●●●●●●●●●●●●●●
        Call funCalSpSisuu()
        '予想を行う(NEW04)
        Call subYosouNew04()
        ' These calls take no arguments, so all their input comes through the module state that
        ' funSyutuRead has just filled. They run in this order before any drawing.
        Call subYosouNew05()
        Call cal_lngOriginNew()

        Call calBaseSisuu()
        ' With booKikanZyunkai True all drawing is skipped, but the function still returns True
        ' and makes the controls visible again below.
        If booKikanZyunkai = False Then
            'グラフを書く
            frm00Main.StatusLabel1.Text = "指数書込み中・・・"
            frm00Main.Refresh()
            ' The grid is drawn while still hidden and made visible only afterwards. The label
            ' then switches to the full R_info text.
            Call drawPrintBacyu()
            frm00Main.gridPrintBacyu.Visible = True 'ここでグリッドを表示（戻す）
            frm00Main.Label1.Text = R_info
            Call writeGraphGrid()
            '取消馬をセット
            frm00Main.HScrollBar1.Value = -9
            GraphShift = 0
            Call drawGraph(1)
            frm00Main.ToolStripButton4.Enabled = True
            frm00Main.ToolStripButton5.Enabled = True
            '各種表の処理
            Call iniBunseki()
            Call iniUmaBunseki()
            Call iniTekiseiChart()
            Call subTekiseiChart(1)
            'タブの選択
            If booKanri = True And booZyunkai = True Then
                '管理人専用の時は保留
            Else
                ' This branch runs unless booKanri and booZyunkai are both True. Only inside it
                ' are these tables drawn, the status set to complete and the tab changed.
                ' DrawSenko runs only when booKako is True.
                Call drawTaisen()
                Call drawTaisenUma()
                If booKako = True Then
                    Call DrawSenko()
                End If
                frm00Main.StatusLabel1.Text = "読込完了！"
                ' iniTabNo is 1-based: a value of 3 selects tab index 2, and a value of 0 or less
                ' leaves the current tab as it is.
                If iniTabNo > 0 Then
                    frm00Main.TabMain.SelectedIndex() = iniTabNo - 1
                End If
                frm00Main.Refresh()
            End If
        End If
        ' The result is set before the controls are restored; Exit Function then returns it.
        funJraRaceReadStartDB = True
        frm00Main.gridPrintBacyu.Visible = True 'ここでグリッドを表示（戻す）
        frm00Main.Picture1.Visible = True
        frm00Main.Picture2.Visible = True
        frm00Main.DataGridView1.Visible = True
        frm00Main.gridBunseki.Visible = True
        frm00Main.gridTaisenUma.Visible = True
        frm00Main.gridSenko.Visible = True '過去走表示
        frm00Main.gridKensyou02.Visible = True '検証
        frm00Main.gridTaisenUma.Visible = True
        frm00Main.gridKyoSeiseki.Visible = True
        frm00Main.gridKextukaOdds.Visible = True
        Exit Function

    End Function

    ''' <summary>
    ''' Fills the R_ race fields and the U_ per-runner arrays. Index 0 of the run dimension holds
    ''' today's race, and indexes 1 onward hold earlier runs, newest first. Returns False when the
    ''' race row is missing or blocked, or when the entry count does not match.
    ''' </summary>
    Private Function funSyutuRead(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean
        Dim rsRace As New ADODB.Recordset
        Dim rsHana As New ADODB.Recordset 'NEW02から
        Dim strSQL As String
        'データベースオープン
        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\JraVanDbNew.mdb", "")
        ADO_dbOpen(2, "C:\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")

        ' R_zyoCode is the venue code used in the RACE and UMA_RACE queries. R_zyo keeps the
        ' caller's value for display and for R_code.
        R_zyoCode = F_convertZyoJRA(tarZyo)

        R_zyo = tarZyo
        ' R_code is the venue value, then the two-digit year, month and day, then a two-digit race
        ' number, so race 7 ends in 07.
        R_code = R_zyo & Format(tarDate, "yyMMdd") & Format(tarRace, "00")
        R_date = tarDate
        R_no = tarRace

        frm00Main.StatusLabel1.Text = "出走表読込中・・・"
        frm00Main.Refresh()
        strSQL = "SELECT * FROM RACE"
        ' Year and MonthDay are compared as text. The date is split into yyyy and MMdd strings,
        ' and the race number is zero-padded to two digits to match.
        strSQL &= " WHERE Year = '" & Format(R_date, "yyyy") & "' AND "
        strSQL &= "MonthDay = '" & Format(R_date, "MMdd") & "' AND "
        strSQL &= "JyoCD = '" & Replace(R_zyoCode, "'", "''") & "' AND "
        strSQL &= "RaceNum = '" & Format(tarRace, "00") & "'"
        rsRace.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If rsRace.RecordCount > 0 Then
            ' A DataKubun of 1 stops the read for users without booKanri, returning False exactly
            ' as if the race were missing.
            If rsRace.Fields("DataKubun").Value = 1 And booKanri = False Then
                funSyutuRead = False
                rsRace.Close()
                dbCon02.Close()
                dbCon01.Close()
                Exit Function
            End If
            R_tousuu = rsRace.Fields("TorokuTosu").Value
            R_kyori = rsRace.Fields("Kyori").Value
            ' A TrackCD up to 22 sets R_siba to 1, which prints as 芝 below; any higher code prints
            ' as ダート.
            If CInt(rsRace.Fields("TrackCD").Value) <= 22 Then
                R_siba = 1
            Else
                R_siba = 0
            End If

            Dim race6 As String = Trim(rsRace.Fields("Ryakusyo10").Value)
            Dim bo5 As String
            ' The first non-zero code among JyokenCD1 to JyokenCD5 supplies bo5, and later ones
            ' are ignored.
            For i As Integer = 1 To 5
                If rsRace.Fields("JyokenCD" & i).Value <> 0 Then
                    bo5 = pFunCodeToAtai("2007", rsRace.Fields("JyokenCD" & i).Value)
                    Exit For
                End If
            Next
            Dim jyuryo As String = pFunCodeToAtai("2008", rsRace.Fields("JyuryoCD").Value)
            Dim grade As String
            ' Only GradeCD values A to D yield a grade, cut to its first two characters. Other
            ' codes leave grade empty.
            Select Case rsRace.Fields("GradeCD").Value
                Case "A", "B", "C", "D"
                    grade = Mid(pFunCodeToAtai("2003", rsRace.Fields("GradeCD").Value), 1, 2)
                Case Else
                    grade = ""
            End Select
            Dim syubetu As String = pFunCodeToAtai("2005", rsRace.Fields("SyubetuCD").Value)
            Dim kigo As String = pFunCodeToAtai("2006", rsRace.Fields("KigoCD").Value)

            ' With a short name and a grade, R_name reads name, grade, syubetu, separated by
            ' spaces. With a short name but no grade it appends syubetu and bo5. With no short
            ' name it is syubetu plus bo5 alone.
            If race6 <> "" Then
                R_name = race6
                If grade <> "" Then
                    R_name &= " " & grade & " " & syubetu
                Else
                    R_name &= " " & syubetu & bo5
                End If
            Else
                R_name = syubetu & bo5
            End If

            R_name = Replace(R_name, "サラ系", "")

            '地方のサラ系の扱い

            Dim m_date As String = Format(R_date, "yyyy年M月d日") & F_chengeYoubi(R_date)

            R_info = m_date & " " & R_zyo & R_no & "レース"
            ' HassoTime is split after two characters, so 1540 is shown as 15:40.
            R_info = R_info & " " & Mid(rsRace.Fields("HassoTime").Value, 1, 2) & ":" & Mid(rsRace.Fields("HassoTime").Value, 3, 2) & "発走"
            R_info = R_info & " " & R_name

            Select Case R_siba
                Case 0
                    R_info &= " ダート" & CStr(R_kyori) & "m"
                Case 1
                    R_info &= " 芝" & CStr(R_kyori) & "m"
            End Select
            R_info &= " " & kigo & jyuryo

            '障害フラグ
            If rsRace.Fields("TrackCD").Value > 50 Then
                ' A TrackCD above 50 sets R_syougai to a marker string; anything else leaves it
                ' empty.
                R_syougai = "syougai"
            Else
                R_syougai = ""
            End If

        Else
            ' No RACE row was found, so both connections are closed and False is returned.
            funSyutuRead = False
            rsRace.Close()
            dbCon02.Close()
            dbCon01.Close()
            Exit Function
        End If
        rsRace.Close()

        strSQL = "SELECT * FROM UMA_RACE"
        strSQL &= " WHERE Year = '" & Format(R_date, "yyyy") & "' AND "
        strSQL &= "MonthDay = '" & Format(R_date, "MMdd") & "' AND "
        ' Rows with Umaban 00 are excluded from the entry list.
        strSQL &= "Umaban <> '00' AND "
        strSQL &= "JyoCD = '" & Replace(R_zyoCode, "'", "''") & "' AND "
        strSQL &= "RaceNum = '" & Format(tarRace, "00") & "'"
        rsRace.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' The number of entries must equal TorokuTosu. A mismatch is treated as a failed read, so
        ' a partial entry list is never kept.
        If rsRace.RecordCount <> R_tousuu Then
            funSyutuRead = False
            rsRace.Close()
            dbCon02.Close()
            dbCon01.Close()
            Exit Function
        End If
        While Not rsRace.EOF
            ' The horse number becomes the array index: 12 runners fill slots 1 to 12, and the
            ' later loops over 1 to R_tousuu read those same slots.
            U_no = rsRace.Fields("Umaban").Value
            U_KettoNum(U_no) = rsRace.Fields("KettoNum").Value
            U_name(U_no) = rsRace.Fields("Bamei").Value
            U_name(U_no) = Trim(U_name(U_no))
            U_waku(U_no, 0) = rsRace.Fields("Wakuban").Value
            ' The first character of the sex text is joined to the age. The ## format drops
            ' leading zeros, so age 4 gives a single digit.
            U_seirei(U_no) = Mid(pFunCodeToAtai("2202", rsRace.Fields("SexCD").Value), 1, 1) & Format(CInt(rsRace.Fields("Barei").Value), "##")
            U_kisyu(U_no, 0) = rsRace.Fields("KisyuRyakusyo").Value
            ' Futan is stored in tenths, so 550 becomes 55.
            U_hutan(U_no, 0) = rsRace.Fields("Futan").Value / 10
            U_kyori(U_no, 0) = R_kyori
            U_zyo(U_no, 0) = R_zyo
            U_date(U_no, 0) = R_date
            rsRace.MoveNext()
        End While
        rsRace.Close()
        frm00Main.StatusLabel1.Text = "出走表読込完了"
        frm00Main.Refresh()

        'それぞれの馬の成績を獲得
        For i As Integer = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "(" & CStr(i) & "/" & CStr(R_tousuu) & ")" & U_name(i) & "出走履歴の読込中(1/2)"
            frm00Main.Refresh()
            '成績を読込む
            strSQL = "SELECT * FROM UMA_RACE"
            ' Every run of the horse is fetched, newest first, sorted by the text columns Year and
            ' then MonthDay.
            strSQL &= " WHERE KettoNum = '" & Replace(U_KettoNum(i), "'", "''") & "' " & " ORDER BY Year DESC,MonthDay DESC"
            rsRace.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Dim iKaisuu As Integer = 0
            If rsRace.RecordCount > 0 Then
                For ii As Integer = 0 To rsRace.RecordCount - 1
                    ' Rows without a Futan value are skipped entirely and do not use up a slot.
                    If IsDBNull(rsRace.Fields("Futan").Value) = False Then
                        Dim kDate As Date = rsRace.Fields("Year").Value & "/" & Mid(rsRace.Fields("MonthDay").Value, 1, 2) & "/" & Mid(rsRace.Fields("MonthDay").Value, 3, 2)
                        ' Only runs strictly before the target date are counted, so today's entry,
                        ' already in index 0, is not repeated. iKaisuu never passes lngMaxRireki.
                        If R_date > kDate And iKaisuu < lngMaxRireki Then
                            ' Only records with DataKubun 7, A or B are stored; any other value is
                            ' passed over.
                            If rsRace.Fields("DataKubun").Value = "7" Or rsRace.Fields("DataKubun").Value = "A" Or rsRace.Fields("DataKubun").Value = "B" Then
                                iKaisuu += 1
                                U_date(i, iKaisuu) = kDate
                                U_zyoCode(i, iKaisuu) = rsRace.Fields("JyoCD").Value
                                ' A numeric JyoCD above 10 takes the first two characters of the
                                ' venue text. A code of 10 or below gets a full-width Ｊ prefix
                                ' plus the whole text. A non-numeric code is handled like the
                                ' first case.
                                If IsNumeric(rsRace.Fields("JyoCD").Value) = True Then
                                    Select Case CInt(rsRace.Fields("JyoCD").Value)
                                        Case Is > 10
                                            U_zyo(i, iKaisuu) = Mid(pFunCodeToAtai("2001", rsRace.Fields("JyoCD").Value), 1, 2)
                                        Case Else
                                            U_zyo(i, iKaisuu) = "Ｊ" & pFunCodeToAtai("2001", rsRace.Fields("JyoCD").Value)
                                    End Select
                                Else
                                    U_zyo(i, iKaisuu) = Mid(pFunCodeToAtai("2001", rsRace.Fields("JyoCD").Value), 1, 2)
                                End If
                                U_rno(i, iKaisuu) = rsRace.Fields("RaceNum").Value
                                ' U_code has the same shape as R_code and is the key used for the
                                ' T_Useiseki lookup below.
                                U_code(i, iKaisuu) = U_zyo(i, iKaisuu) & Format(U_date(i, iKaisuu), "yyMMdd") & Format(U_rno(i, iKaisuu), "00")
                                U_waku(i, iKaisuu) = rsRace.Fields("Wakuban").Value
                                U_no02(i, iKaisuu) = rsRace.Fields("Umaban").Value
                                If IsDBNull(rsRace.Fields("Futan").Value) = False Then
                                    U_hutan(i, iKaisuu) = rsRace.Fields("Futan").Value / 10
                                End If
                                If IsDBNull(rsRace.Fields("KisyuRyakusyo").Value) = False Then
                                    U_kisyu(i, iKaisuu) = rsRace.Fields("KisyuRyakusyo").Value
                                End If

                                If IsNumeric(rsRace.Fields("BaTaijyu").Value) = True Then
                                    U_taizyu(i, iKaisuu) = rsRace.Fields("BaTaijyu").Value
                                End If
                                '過去走着順-------------
                                If IsNumeric(rsRace.Fields("KakuteiJyuni").Value) = True Then
                                    U_cyaku(i, iKaisuu) = rsRace.Fields("KakuteiJyuni").Value
                                End If

                                '過去走着順-------------
                                If IsNumeric(rsRace.Fields("KakuteiJyuni").Value) = True Then
                                    Dim str As String = rsRace.Fields("Time").Value
                                    ' Time is read as minutes, two-digit seconds and tenths: 1234
                                    ' gives 1*60 + 23 + 4/10 = 83.4 seconds. HaronTimeL3 345
                                    ' likewise gives 34.5.
                                    U_time(i, iKaisuu) = Mid(str, 1, 1) * 60 + Mid(str, 2, 2) + Mid(str, 4, 1) / 10
                                    '上がり３Ｆタイム(U_3f)	
                                    U_3f(i, iKaisuu) = Mid(rsRace.Fields("HaronTimeL3").Value, 1, 2) + Mid(rsRace.Fields("HaronTimeL3").Value, 3, 1) / 10
                                    '人気
                                    U_ninki(i, iKaisuu) = rsRace.Fields("Ninki").Value
                                    '着差(U_cyakusa)-------------
                                    U_cyakusa(i, iKaisuu) = Mid(rsRace.Fields("TimeDiff").Value, 2, 2) + Mid(rsRace.Fields("TimeDiff").Value, 4, 1) / 10
                                    ' After the digits are read, the sign is taken from the first
                                    ' character of TimeDiff: -005 gives 0.5 from the digits, then
                                    ' becomes -0.5.
                                    If Mid(rsRace.Fields("TimeDiff").Value, 1, 1) = "-" Then
                                        U_cyakusa(i, iKaisuu) = U_cyakusa(i, iKaisuu) * -1
                                    End If
                                    ' Corner positions of 00 are skipped and the rest are packed
                                    ' from slot 1. If only corners 3 and 4 are recorded, they land
                                    ' in slots 1 and 2.
                                    Dim i2 As Integer = 0
                                    For i3 As Integer = 1 To 4
                                        If rsRace.Fields("Jyuni" & i3 & "c").Value <> "00" Then
                                            i2 += 1
                                            U_tuka(i, i2, iKaisuu) = rsRace.Fields("Jyuni" & i3 & "c").Value
                                        End If
                                    Next
                                End If
                                ' When the second database has a T_Useiseki row for this past race
                                ' and horse number, its U_3f replaces the value taken from
                                ' HaronTimeL3.
                                strSQL = "SELECT * FROM T_Useiseki"
                                strSQL &= " WHERE R_code = '" & Replace(U_code(i, iKaisuu), "'", "''") & "' AND U_no =" & U_no02(i, iKaisuu)
                                rsHana.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                                If rsHana.RecordCount > 0 Then
                                    U_3f(i, iKaisuu) = rsHana.Fields("U_3f").Value
                                End If
                                rsHana.Close()
                            End If
                        End If
                    End If
                    ' The row advances on every pass, including skipped rows, so the loop visits
                    ' exactly RecordCount rows.
                    rsRace.MoveNext()
                Next
            End If
            rsRace.Close()
        Next

        '-時計OKデータの読込------------
        For i As Integer = 1 To R_tousuu
            ' This second pass needs the venue code, date and race number saved in the first pass
            ' to find each past race's RACE row.
            frm00Main.StatusLabel1.Text = "(" & CStr(i) & "/" & CStr(R_tousuu) & ")" & U_name(i) & "出走履歴の読込中(2/2)"
            frm00Main.Refresh()
            For i2 As Integer = 1 To lngMaxRireki
                ' A slot is looked up only when U_zyo holds text for it.
                If U_zyo(i, i2) <> "" Then
                    strSQL = "SELECT * FROM RACE"
                    strSQL &= " WHERE Year = '" & Format(U_date(i, i2), "yyyy") & "' AND "
                    strSQL &= "MonthDay = '" & Format(U_date(i, i2), "MMdd") & "' AND "
                    strSQL &= "JyoCD = '" & Replace(U_zyoCode(i, i2), "'", "''") & "' AND "
                    strSQL &= "RaceNum = '" & Format(U_rno(i, i2), "00") & "'"
                    rsRace.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Only a single exact match fills the field count, distance, surface and name;
                    ' otherwise the slot is left unchanged.
                    If rsRace.RecordCount = 1 Then
                        U_tousuu(i, i2) = rsRace.Fields("TorokuTosu").Value
                        U_kyori(i, i2) = rsRace.Fields("Kyori").Value
                        If CInt(rsRace.Fields("TrackCD").Value) <= 22 Then
                            U_siba(i, i2) = 1
                        Else
                            U_siba(i, i2) = 0
                        End If

                        Dim race6 As String = Trim(rsRace.Fields("Ryakusyo6").Value)
                        Dim bo5 As String
                        For i5 As Integer = 1 To 5
                            If rsRace.Fields("JyokenCD" & i5).Value <> 0 Then
                                bo5 = pFunCodeToAtai("2007", rsRace.Fields("JyokenCD" & i5).Value)
                                Exit For
                            End If
                        Next
                        Dim jyuryo As String = pFunCodeToAtai("2008", rsRace.Fields("JyuryoCD").Value)
                        Dim grade As String
                        Select Case rsRace.Fields("GradeCD").Value
                            Case "A", "B", "C", "D"
                                grade = Mid(pFunCodeToAtai("2003", rsRace.Fields("GradeCD").Value), 1, 2)
                            Case Else
                                grade = ""
                        End Select
                        Dim syubetu As String = pFunCodeToAtai("2005", rsRace.Fields("SyubetuCD").Value)
                        Dim kigo As String = pFunCodeToAtai("2006", rsRace.Fields("KigoCD").Value)

                        ' Unlike R_name, U_rname joins the short name with the grade or bo5
                        ' without spaces, and is then cut to 10 characters.
                        If race6 <> "" Then
                            U_rname(i, i2) = race6
                            If grade <> "" Then
                                U_rname(i, i2) &= grade
                            Else
                                U_rname(i, i2) &= bo5
                            End If
                        Else
                            U_rname(i, i2) = syubetu & bo5
                        End If

                        U_rname(i, i2) = Mid(U_rname(i, i2), 1, 10)
                        ' A non-zero SibaBabaCD is used; otherwise the value is taken from
                        ' DirtBabaCD.
                        If rsRace.Fields("SibaBabaCD").Value <> 0 Then
                            U_baba(i, i2) = rsRace.Fields("SibaBabaCD").Value
                        Else
                            U_baba(i, i2) = rsRace.Fields("DirtBabaCD").Value
                        End If
                    End If
                    rsRace.Close()
                End If
            Next
        Next

        ' Both connections are closed only after both passes, because pFunCodeToAtai also queries
        ' dbCon01 inside the loops.
        funSyutuRead = True

        dbCon02.Close()
        dbCon01.Close()
        Exit Function

    End Function

    '2010-11-28 いつくかのコードが存在して、それ以外のレコードを読込む（登録馬の名前とか）
    Private Function pFunCodeToAtai(ByVal Code As String, ByVal Atai As String) As String
        ' Code must be numeric text because it passes through CInt. Atai is matched as text with
        ' quotes doubled. The query uses dbCon01, which the caller must already have opened.
        Dim rs As New ADODB.Recordset
        Dim strSQL As String = "SELECT * FROM Code"
        strSQL &= " WHERE Code = " & CInt(Code) & " AND "
        strSQL &= "Atai = '" & Replace(Atai, "'", "''") & "'"
        rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' No matching row and a null Return value both yield an empty string, so the names built
        ' from these lookups simply leave that part out.
        If rs.RecordCount = 0 Then
            pFunCodeToAtai = ""
        Else
            If IsDBNull(rs.Fields("Return").Value) = True Then
                pFunCodeToAtai = ""
            Else
                pFunCodeToAtai = rs.Fields("Return").Value
            End If
        End If
        rs.Close()
    End Function

End Module
End Namespace
