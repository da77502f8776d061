' Drives the main window. Load stops at once if another process with the same name is already
' running; otherwise it prepares folders, constants, combos, the management menu and past-result
' state, then shows a status label chosen by booKigen and booKako. Toolbar, menu and button
' handlers mostly pass work to shared routines such as funRaceRead, drawGraph and the analysis and
' print routines, which share module-level state like nowUno, R_tousuu, U_name and U_sisuu.
' Resizing grows the grids by the change from a stored baseline size. The SortCompare handlers
' sort numeric text, ranking blank cells as -1000. Option Compare Text makes the string
' comparisons here case-insensitive.
Option Compare Text

Namespace WindowsApplication1
Public Class frm00Main

    'アプリケーションの起動処理
    Private Sub frm00Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'すでにプロセスの実行を確認
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' A count above one means another process already has this name. Application.Exit
            ' returns to this handler, so Exit Sub is what keeps the rest of the setup from
            ' running in the duplicate instance.
            Application.Exit()
            Exit Sub
        End If
        ' The order of the calls below matters: booKigen and booKako are tested further down,
        ' after subSetKigen and subKakoFile have run.
        appFolderCheck()
        '定数セット
        subSetConst()
        'gridPrintBacyuの初期化
        gridPrintBacyu.Visible = False
        MonthCalendar1.Visible = False
        ' The previous-horse and next-horse buttons start disabled.
        ToolStripButton4.Enabled = False
        ToolStripButton5.Enabled = False
        '最小画面サイズ
        Me.MinimumSize = New Size(1000, 700)
        'フォームのタイトル設定
        Me.Text = "地方競馬予想屋君GOLD Ver" & (Mid(My.Application.Info.Version.ToString, 1, 5))
        '起動時点の有効期限をセット
        subSetKigen()
        'Combo等へセット
        setCmb()
        '管理メニューの初期化
        subKanri()
        '前走情報初期化
        subKakoFile()
        'NAR優先
        strTarSite = "NAR"
        '有効期限メッセージ表示
        If booKigen = True Then
            If booKako = True Then
                ' Both flags are set, so the label shows the info file date and the past-results
                ' file date on two lines.
                lblVersion.Text = "Gold情報ファイルは最新です。バージョン " & Format(datVersion, "yyyy/MM/dd") & "版" + Chr(13) & Chr(10) & _
                                  "過去レース結果ファイルは、" & Format(datKakoVersion, "yyyy/MM/dd") & "版"
                lblVersion.ForeColor = Color.Black
            Else
                ' Without the past-results file, the label asks the user to load it so that
                ' passing orders and running style can be shown.
                lblVersion.Text = "Gold情報ファイルは最新です。バージョン " & Format(datVersion, "yyyy/MM/dd") & "版" + Chr(13) & Chr(10) & _
                                  "過去レース結果ファイルを読込むことで、" + Chr(13) & Chr(10) & _
                                  "全通過順位と脚質が表示されます"
                lblVersion.ForeColor = Color.Black
            End If
        Else
            ' When the expiry check fails, the label turns red and frm03Kigen is shown above other
            ' windows.
            lblVersion.Text = "Gold情報ファイルを更新してください。各場1Rのみ読込可能です。" + Chr(13) & Chr(10) & _
                              "バージョン " & Format(datVersion, "yyyy/MM/dd") & "版"
            lblVersion.ForeColor = Color.Red
            frm03Kigen.Show()
            frm03Kigen.TopMost = True
        End If
        'バージョン情報取得
        checkVersion()
        'フォームの位置
        intFrmWidth = Me.Width
        ' The size at startup is the baseline. subChengeSize applies only the difference from this
        ' baseline and then stores the new size.
        intFrmHeight = Me.Height
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        'ComboBox記憶初期化
        subKaisaiRead02()
    End Sub

    Private Sub 開催情報読込ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 開催情報読込ToolStripMenuItem.Click

        subKaisaiRead()

    End Sub

    Private Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Me.Close()
    End Sub

    Private Sub txtTarDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTarDate.Click
        MonthCalendar1.Visible = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKanri.Click
        '管理メニュー表示
        frm02Kanri.Show()
    End Sub

    Private Sub txtTarDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTarDate.TextChanged
    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged
        Dim datYmd As DateTime

        datYmd = MonthCalendar1.SelectionStart
        ' A weekday suffix from F_chengeYoubi follows the ten-character date. Button1_Click reads
        ' only the first ten characters, so it drops the suffix before calling CDate.
        txtTarDate.Text = Format(datYmd, "yyyy/MM/dd") & F_chengeYoubi(datYmd)

        MonthCalendar1.Visible = False

    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' The clicked row index is stored in nowUno, which the previous-horse and next-horse
        ' buttons then step from.
        nowUno = DataGridView1.CurrentCell.RowIndex
        drawGraph(nowUno)
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        '前の馬
        If nowUno - 1 = 0 Then
            ' Wraps to the last horse: with R_tousuu = 12, stepping back from horse 1 gives 12.
            nowUno = R_tousuu
        Else
            nowUno = nowUno - 1
        End If
        drawGraph(nowUno)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        '次の馬
        If nowUno + 1 > R_tousuu Then
            ' Wraps to the first horse: with R_tousuu = 12, stepping forward from horse 12 gives
            ' 1.
            nowUno = 1
        Else
            nowUno = nowUno + 1
        End If
        drawGraph(nowUno)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strTarZyo As String
        Dim datTarDate As Date
        Dim intTarRaceNo As Integer

        ' The first two characters of the venue combo text are the venue key passed to
        ' funRaceRead.
        strTarZyo = Mid(cmbTarZyo.Text, 1, 2)

        ' Keeps only "yyyy/MM/dd", dropping the weekday suffix added when a date is picked.
        datTarDate = CDate(Mid(txtTarDate.Text, 1, 10))
        ' Takes the text before "R": for "11R", InStr gives 3, so Mid keeps "11" and it converts
        ' to 11. Text without "R" gives a length of -1, which Mid rejects with an exception.
        intTarRaceNo = Mid(cmbTarRaceNo.Text, 1, InStr(cmbTarRaceNo.Text, "R") - 1)
        'レース情報データを呼出し
        funRaceRead(strTarZyo, datTarDate, intTarRaceNo)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '各指数値の表形式での表示。設定値にて絞り込み可。適正チェック
        anaSisuuTekisei()
    End Sub


    Private Sub cmbKikan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKikan.SelectedIndexChanged
        '期間コンボにて選択した時に色を変えてコンボが選択されていること見えるようにする
        cmbKikan.BackColor = Color.LightPink
    End Sub

    ''' <summary>
    ''' Each filter combo on these tabs turns pink once a value is picked. Nothing in this form sets
    ''' the color back.
    ''' </summary>
    Private Sub cmbZyo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZyo.SelectedIndexChanged
        cmbZyo.BackColor = Color.LightPink
    End Sub
    Private Sub cmbSiba_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSiba.SelectedIndexChanged
        cmbSiba.BackColor = Color.LightPink
    End Sub
    Private Sub cmbKyori_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKyori.SelectedIndexChanged
        cmbKyori.BackColor = Color.LightPink
    End Sub
    Private Sub cmbBaba_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBaba.SelectedIndexChanged
        cmbBaba.BackColor = Color.LightPink
    End Sub
    Private Sub cmbWaku_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWaku.SelectedIndexChanged
        cmbWaku.BackColor = Color.LightPink
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        'LinkLabelをクリックしたときの処理
        LinkLabel1.LinkVisited = True
        ' Process.Start with a web address opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.racing-tips.example/")
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        subBabaFile()
    End Sub


    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        ' Only values of -9 and below move the graph, in steps of 30: -9 gives a shift of 0 and
        ' -12 gives -90. Values above -9 leave GraphShift unchanged.
        If HScrollBar1.Value <= -9 Then
            GraphShift = (HScrollBar1.Value + 9) * 30
            drawGraph(nowUno)
        End If
    End Sub

    Private Sub 馬場情報ファイルの更新ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 馬場情報ファイルの更新ToolStripMenuItem.Click
        subBabaFile()
    End Sub

    Private Sub cmbKikanT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKikanT.SelectedIndexChanged
        '期間コンボにて選択した時に色を変えてコンボが選択されていること見えるようにする
        cmbKikanT.BackColor = Color.LightPink
    End Sub
    Private Sub cmbZyoT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZyoT.SelectedIndexChanged
        cmbZyoT.BackColor = Color.LightPink
    End Sub
    Private Sub cmbSibaT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSibaT.SelectedIndexChanged
        cmbSibaT.BackColor = Color.LightPink
    End Sub
    Private Sub cmbBabaT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBabaT.SelectedIndexChanged
        cmbBabaT.BackColor = Color.LightPink
    End Sub
    Private Sub cmbWakuT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWakuT.SelectedIndexChanged
        cmbWakuT.BackColor = Color.LightPink
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        anaTimeTekisei()
    End Sub

    Private Sub グラフToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles グラフToolStripMenuItem.Click
        printGraph()
    End Sub

    Private Sub 馬柱ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 馬柱ToolStripMenuItem.Click
        printBacyu()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' InvokePaint has the grid paint itself onto the printer's Graphics, clipped to a
        ' rectangle the size of this form. HasMorePages is left at its default of False, so
        ' printing ends after one page.
        Me.InvokePaint(gridPrintBacyu, New PaintEventArgs(e.Graphics, New Rectangle(New Point(0, 0), Size)))
    End Sub

    Private Sub グラフ印刷ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles グラフ印刷ToolStripMenuItem.Click
        printGraph()
    End Sub

    Private Sub 馬柱印刷ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 馬柱印刷ToolStripMenuItem.Click
        printBacyu()
    End Sub

    Private Sub Picture1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.Click
        'Picture1のマウス座標を示す
        Dim p As Point
        ' The cursor position is in screen coordinates, so it is converted to Picture1's client
        ' coordinates before drawDetail hit-tests it.
        p = Picture1.PointToClient(Cursor.Position)

        drawDetail(p.X, p.Y)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strTarZyo As String
        Dim datTarDate As Date
        Dim intTarRaceNo As Integer

        strTarZyo = Mid(cmbTarZyo.Text, 1, 2)

        datTarDate = CDate(Mid(txtTarDate.Text, 1, 10))
        intTarRaceNo = Mid(cmbTarRaceNo.Text, 1, InStr(cmbTarRaceNo.Text, "R") - 1)
        '1Rアップ
        If intTarRaceNo < 12 Then
            ' Steps to the next race and wraps from 12R back to 1R. The combo text is updated
            ' before the race is read.
            intTarRaceNo = intTarRaceNo + 1
        Else
            intTarRaceNo = 1
        End If
        cmbTarRaceNo.Text = CStr(intTarRaceNo) & "R"

        'レース情報データを呼出し
        funRaceRead(strTarZyo, datTarDate, intTarRaceNo)

    End Sub

    Private Sub frm00Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

    Private Sub frm00Main_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        '画面サイズ調整
        subChengeSize()

    End Sub

    Private Sub frm00Main_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        '最大化の時、サイズ調正
        If Me.WindowState = FormWindowState.Maximized Then
            '画面サイズ調整
            subChengeSize()
            ' Set after subChengeSize because that routine resets intFrmState to 0. The 2 marks
            ' the window as maximized so that restoring can be detected.
            intFrmState = 2
        Else
            ' Restoring from maximized recalculates the sizes. Minimizing is skipped, so the
            ' minimized size never becomes the baseline.
            If intFrmState = 2 And Me.WindowState <> FormWindowState.Minimized Then
                intFrmState = 0
                '画面サイズ調整
                subChengeSize()
            End If
        End If
    End Sub

    Private Sub subChengeSize()

        Dim sngMainHeightP As Single
        Dim intMainWidthP As Integer
        Dim sngMainHeight As Integer
        Dim sngMainWidth As Integer

        intMainWidthP = Me.Width
        sngMainHeightP = Me.Height
        ' Works from deltas. With a baseline of 1000x700 and a current size of 1200x750, each grid
        ' below grows 200 wide and 50 high. gridOdds2 only gets the width change.
        sngMainWidth = intMainWidthP - intFrmWidth
        sngMainHeight = sngMainHeightP - intFrmHeight

        TabMain.Width = TabMain.Width + sngMainWidth
        TabMain.Height = TabMain.Height + sngMainHeight
        '馬柱のサイズ
        gridPrintBacyu.Width = gridPrintBacyu.Width + sngMainWidth
        gridPrintBacyu.Height = gridPrintBacyu.Height + sngMainHeight
        '対戦表タブのサイズ
        gridTaisen.Width = gridTaisen.Width + sngMainWidth
        gridTaisen.Height = gridTaisen.Height + sngMainHeight
        '対戦表（馬）タブのサイズ
        gridTaisenUma.Width = gridTaisenUma.Width + sngMainWidth
        gridTaisenUma.Height = gridTaisenUma.Height + sngMainHeight
        'オッズタブ
        gridOdds2.Width = gridOdds2.Width + sngMainWidth
        '再描写
        Me.Refresh()

        ' Storing the new baseline makes the next call apply only further changes, so no growth is
        ' counted twice.
        intFrmWidth = intMainWidthP
        intFrmHeight = CInt(sngMainHeightP)
        intFrmState = 0

    End Sub
    Private Sub 指数のCSV出力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 指数のCSV出力ToolStripMenuItem.Click
        ' Writes the frame number, horse number, name and per-index values for each named horse to
        ' a CSV file the user picks.
        Dim dlg As New SaveFileDialog()

        'はじめのファイル名を指定する
        'はじめに「ファイル名」で表示される文字列を指定する
        dlg.FileName = "新しいファイル.CSV"
        '[ファイルの種類]に表示される選択肢を指定する
        dlg.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        '[ファイルの種類]ではじめに選択されるものを指定する
        '2番目の「すべてのファイル」が選択されているようにする
        dlg.FilterIndex = 2
        'タイトルを設定する
        dlg.Title = "保存先のファイルを選択してください"
        'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        dlg.RestoreDirectory = True
        '既に存在するファイル名を指定したとき警告する
        'デフォルトでTrueなので指定する必要はない
        dlg.OverwritePrompt = True
        '存在しないパスが指定されたとき警告を表示する
        'デフォルトでTrueなので指定する必要はない
        dlg.CheckPathExists = True

        Dim strcsv As String
        Dim lngLoopU As Integer
        Dim intLoopV As Long

        'ダイアログを表示する
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたファイル名を表示する
            Console.WriteLine(dlg.FileName)

            '見出しタイトル作成
            strcsv += "枠番"
            ' strcsv starts as Nothing. VB string concatenation treats Nothing as an empty string,
            ' so the first += works.
            strcsv += ",馬番"
            strcsv += ",馬名"
            strcsv += vbCrLf
            ' Exports horses 1 to 16, and slots with an empty name are skipped. The header names
            ' only three columns. After the name, indices 1 to 50 each have their own column, left
            ' empty for a zero index.
            For lngLoopU = 1 To 16
                If U_name(lngLoopU) <> "" Then
                    ' Column 0 of U_waku is written as the frame number.
                    strcsv &= U_waku(lngLoopU, 0)
                    strcsv += "," & lngLoopU

                    strcsv += "," & U_name(lngLoopU)

                    For intLoopV = 1 To 50
                        strcsv += ","
                        If U_sisuu(lngLoopU, intLoopV) <> 0 Then
                            ' Rounds half away from zero: 52.5 is written as 53 and -2.5 as -3.
                            strcsv &= Math.Round(U_sisuu(lngLoopU, intLoopV), 0, MidpointRounding.AwayFromZero)
                        End If
                    Next

                    strcsv += vbCrLf
                End If
            Next
            ' Encoded as Shift_JIS so Japanese names keep their characters. Passing False
            ' overwrites an existing file instead of appending to it.
            Dim fi = New System.IO.StreamWriter(dlg.FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            fi.WriteLine(strcsv)
            ' strcsv already ends with vbCrLf, so these two WriteLine calls leave two extra line
            ' breaks after the last row.
            fi.WriteLine()
            fi.Close()
            MsgBox(dlg.FileName & "へ出力しました")
        End If
    End Sub

    Private Sub オンラインマニュアルToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オンラインマニュアルToolStripMenuItem.Click
        System.Diagnostics.Process.Start("http://www.racing-tips.example/goldmanual.html")
    End Sub

    Private Sub butOdds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOdds.Click
        StartOdds()
    End Sub

    Private Sub butt_graph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_graph.Click
        ' Flips booGraph and redraws either way. The redraw uses U_no, not the nowUno stepped by
        ' the toolbar.
        If booGraph = False Then
            booGraph = True
            drawGraph(U_no)
        ElseIf booGraph = True Then
            booGraph = False
            drawGraph(U_no)
        End If
    End Sub

    Private Sub ToolStripButton6_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        frm04Seiseki.Show()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        '実体は過去レース結果ファイル読込
        RaseResultFile()
    End Sub

    Private Sub 過去レース結果ファイル読込ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 過去レース結果ファイル読込ToolStripMenuItem.Click
        RaseResultFile()
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    '先行指数ソート
    Private Sub gridSenko_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridSenko.SortCompare
        ' Columns after index 4 are compared as integers, and blanks count as -1000. "12" against
        ' a blank gives 1012, so in ascending order blanks come first. Only the sign of SortResult
        ' matters.
        If e.Column.Index > 4 Then
            Dim str1 As String
            Dim str2 As String

            If e.CellValue1 Is Nothing Or e.CellValue1 = "" Then
                str1 = "-1000"
            Else
                str1 = e.CellValue1.ToString()
            End If

            If e.CellValue2 Is Nothing Or e.CellValue2 = "" Then
                str2 = "-1000"
            Else
                str2 = e.CellValue2.ToString()
            End If

            ' CInt rounds decimal text to the nearest even integer, so "2.5" compares as 2.
            e.SortResult = CInt(str1) - CInt(str2)
            e.Handled = True

        End If
    End Sub

    '指数対戦にてプラス指数項目をソート
    Private Sub gridTaisen_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridTaisen.SortCompare
        ' Columns 4 to 6 hold percentages: the "%" is stripped, so "35%" against "8%" gives 35 - 8
        ' = 27. Other columns keep the grid's default comparison.
        If e.Column.Index >= 4 And e.Column.Index <= 6 Then
            Dim str1 As String
            Dim str2 As String

            If e.CellValue1 Is Nothing Then
                str1 = ""
            Else
                str1 = e.CellValue1.ToString()
                str1 = Replace(str1, "%", "")
            End If

            If e.CellValue2 Is Nothing Then
                str2 = ""
            Else
                str2 = e.CellValue2.ToString()
                str2 = Replace(str2, "%", "")
            End If

            If str1 = "" Then str1 = "-1000"
            If str2 = "" Then str2 = "-1000"
            e.SortResult = CInt(str1) - CInt(str2)
            e.Handled = True

        End If
    End Sub
    '指数対戦にてプラス指数項目をソート
    Private Sub gridTaisenUma_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridTaisenUma.SortCompare
        ' Same rule as gridTaisen: columns 4 to 6, "%" removed, and blank or missing cells treated
        ' as -1000.
        If e.Column.Index >= 4 And e.Column.Index <= 6 Then
            Dim str1 As String
            Dim str2 As String

            If e.CellValue1 Is Nothing Then
                str1 = ""
            Else
                str1 = e.CellValue1.ToString()
                str1 = Replace(str1, "%", "")
            End If

            If e.CellValue2 Is Nothing Then
                str2 = ""
            Else
                str2 = e.CellValue2.ToString()
                str2 = Replace(str2, "%", "")
            End If

            If str1 = "" Then str1 = "-1000"
            If str2 = "" Then str2 = "-1000"
            e.SortResult = CInt(str1) - CInt(str2)
            e.Handled = True

        End If
    End Sub
    Private Sub gridBunseki_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridBunseki.SortCompare
        ' Covers columns 4 to 13 except 11. Column 11 is left to the default text comparison.
        If e.Column.Index >= 4 And e.Column.Index <= 13 And e.Column.Index <> 11 Then
            Dim str1 As String
            Dim str2 As String
            If e.CellValue1 Is Nothing Then
                str1 = ""
            Else
                str1 = e.CellValue1.ToString()
                str1 = Replace(str1, "%", "")
            End If

            If e.CellValue2 Is Nothing Then
                str2 = ""
            Else
                str2 = e.CellValue2.ToString()
                str2 = Replace(str2, "%", "")
            End If

            If str1 = "" Then str1 = "-1000"
            If str2 = "" Then str2 = "-1000"
            e.SortResult = CInt(str1) - CInt(str2)
            e.Handled = True

        End If
    End Sub


    Private Sub 読込ファイルの初期化ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 読込ファイルの初期化ToolStripMenuItem.Click
        'narbaseとRaceResultを消去
        Dim dr As DialogResult
        ' Button2 (No) is the default button, so pressing Enter does not delete anything.
        dr = MessageBox.Show("読込済みGOLD情報ファイルと過去レース結果ファイルを消去し初期化しますか？", "読込済みファイルの初期化", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, _
                                 MessageBoxDefaultButton.Button2)
        '何が選択されたか調べます
        If dr = System.Windows.Forms.DialogResult.Yes Then
            Dim FilePath As String

            FilePath = F_appPath() & "\narbase.dat"
            ' The Exists check lets a missing file be skipped without error, so a second reset
            ' still succeeds.
            If System.IO.File.Exists(FilePath) Then
                Dim oFileInfo As New System.IO.FileInfo(FilePath)
                oFileInfo.Delete()
            End If

            FilePath = F_appPath() & "\RaceResult.dat"
            If System.IO.File.Exists(FilePath) Then
                Dim oFileInfo As New System.IO.FileInfo(FilePath)
                oFileInfo.Delete()
            End If

            ' After deletion, both data files must be loaded again before their data is available.
            MessageBox.Show("初期化を完了しました。GOLD情報ファイルと過去レース結果ファイルを再度読み込んでください")
        ElseIf dr = System.Windows.Forms.DialogResult.No Then
            Return
        End If

    End Sub

    Private Sub 予備読込サイトへの切替ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 予備読込サイトへの切替ToolStripMenuItem.Click
        Select Case MsgBox("予備読込サイトへ切替えますか？NARサイトからの読込がエラーとなるときだけ使用してください。再起動後はNARサイトに戻ります", MsgBoxStyle.YesNo, "サイト切替")
            Case vbYes
                ' Switches strTarSite to the alternate site key for this session only. Form Load
                ' sets it back on the next start.
                strTarSite = "Rakuten"
                MsgBox("予備読込サイトへ切り替えました。プログラムを終了すると元の読込サイトへ戻ります。")
            Case vbNo
                MsgBox("変更しません")
        End Select

    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'マニュアルの馬別指数分析
        anaUmaBunseki()
    End Sub

    Private Sub TabPage9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage9.Click

    End Sub


    Private Sub cmbKikanUma_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKikanUma.SelectedIndexChanged
        cmbKikanUma.BackColor = Color.LightPink
    End Sub

    Private Sub cmbUma_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUma.SelectedIndexChanged
        cmbUma.BackColor = Color.LightPink
    End Sub

    Private Sub cmbTateZyouken_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTateZyouken.SelectedIndexChanged
        cmbTateZyouken.BackColor = Color.LightPink
    End Sub

    Private Sub cmbYokoZyouken_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYokoZyouken.SelectedIndexChanged
        cmbYokoZyouken.BackColor = Color.LightPink
    End Sub

    Private Sub cmbKoumoku_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKoumoku.SelectedIndexChanged
        cmbKoumoku.BackColor = Color.LightPink
    End Sub
End Class

End Namespace
