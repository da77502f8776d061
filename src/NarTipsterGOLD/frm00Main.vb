' Main window. On load it exits if another copy is already running, runs its setup routines and
' reports the data-file state in lblVersion. It also resizes the window and, when booKanri is set,
' takes a venue, date and race from the first command-line argument and passes them to
' funRaceRead. The remaining handlers route toolbar and menu clicks to shared routines, and
' several pairs call the same one. The selected horse is held in nowUno. Grid clicks, the
' previous/next buttons and the scroll bar set or read it and then call drawGraph.
Namespace NarTipsterGOLD
Partial Public Class frm00Main
    Inherits System.Windows.Forms.Form

    Private Sub frm00Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The process list includes this process, so a count above 1 means another process with
        ' the same name is running. Exit Sub is needed because Application.Exit does not stop the
        ' rest of this handler.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Application.Exit()
            Exit Sub
        End If

        Call appFolderCheck()

        ' This flag is set only after appFolderCheck has returned.
        booAppPath = True

        Call subSetConst()

        ' The print grid stays hidden on screen. PrintDocument1_PrintPage still paints it onto the
        ' printed page.
        gridPrintBacyu.Visible = False
        '表示モードタブ
        ToolStripButton4.Enabled = False
        ToolStripButton5.Enabled = False
        DataGridView2.Visible = False
        gridTekiseiMoto.Visible = False
        Chart1.Visible = False

        MinimumSize = New Size(1000, 700)

        Me.Text = "地方競馬予想屋君GOLD Ver" + Mid(My.Application.Info.Version.ToString, 1, 5)

        Call subSetKigen()                                  '期限の設定
        Call setCmb()                                       '初期値の設定
        Call subKanri()
        Call subKakoFile()                                   '過去データの有無

        strTarSite = "NAR"

        Call setIni()                                         '環境ファイルを設定
        Call subIniJraHosei()
        ' The message depends on booKigen and booKako, so those flags must be set before this
        ' point. When booKigen is false, the text turns red and frm03Kigen is shown on top.
        If booKigen = True Then
            If booKako = True Then
                lblVersion.Text = "Gold情報ファイルは最新です。バージョン " + Format(datVersion, "yyyy/MM/dd") + "版" + vbCrLf + "過去レース結果ファイルは、" + Format(datKakoVersion, "yyyy/MM/dd") + "版"
                lblVersion.ForeColor = Color.Black
            Else
                lblVersion.Text = "Gold情報ファイルは最新です。バージョン " + Format(datVersion, "yyyy/MM/dd") + "版" + vbCrLf + "過去レース結果ファイルを読込むことで、" + vbCrLf + "全通過順位と脚質が表示されます"
                lblVersion.ForeColor = Color.Black

            End If
        Else
            lblVersion.Text = "Gold情報ファイルを更新してください。各場1Rのみ読込可能です。" + vbCrLf + "バージョン " + Format(datVersion, "yyyy/MM/dd") + "版"
            lblVersion.ForeColor = Color.Red
            My.Forms.frm03Kigen.Show()
            My.Forms.frm03Kigen.TopMost = True
        End If

        Call checkVersion()

        ' The designer size is saved before the size from the ini settings replaces it.
        ' subChengeSize is called only after both sizes are known.
        intFrmWidth = Me.Width
        intFrmHeight = Me.Height

        Me.Width = iniFrmWidth
        Me.Height = iniFrmHeight
        Call subChengeSize()
        Refresh()

        ' The window is moved to the corner and the command line is read only in this mode.
        If booKanri = True Then
            Location = New System.Drawing.Point(10, 10)
            Dim strComLine As String
            Dim intIns As Integer
            Dim strKaisai As String
            Dim strTarZyo As String
            Dim datTarDate As Date
            Dim intRace As Integer

            strComLine = Environment.CommandLine
            ' The first argument after the program path is taken, however the path itself is
            ' written.
            Dim strArgs() As String = Environment.GetCommandLineArgs()
            intIns = strArgs.Length

            strKaisai = If(intIns > 1, Mid(strArgs(1), 1, 30), "")
            ' With no argument strKaisai is empty, so nothing is loaded.
            If strKaisai <> "" Then
                Activate()
                ' The argument is read by fixed positions. Characters 1-2 are the venue, 3-4 are
                ' the year after 20, 5-6 the month, 7-8 the day and 9-10 the race. For example,
                ' xx24051703 gives venue xx, date 2024/05/17 and race 3.
                strTarZyo = Mid(strKaisai, 1, 2)
                ' The string is assigned straight to a Date, and the race on the next line to an
                ' Integer, through implicit conversion. An argument that is too short or not
                ' numeric throws here.
                datTarDate = "20" + Mid(strKaisai, 3, 2) + "/" + Mid(strKaisai, 5, 2) + "/" + Mid(strKaisai, 7, 2)
                intRace = Mid(strKaisai, 9, 2)
                cmbTarZyo.Text = strTarZyo
                ' The date text uses the yyyy/MM/dd(ddd) form because Button1_Click later reads
                ' its first 10 characters back as the date.
                ComboBox3.Text = Format(datTarDate, "yyyy/MM/dd(ddd)")
                ' Format with "0" adds no padding, so race 3 shows as 3R, matching the text
                ' Button1_Click splits at R.
                cmbTarRaceNo.Text = Format(intRace, "0") + "R"
                Call funRaceRead(strTarZyo, datTarDate, intRace)
            End If


        End If

    End Sub


    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Call subKaisaiRead02()
    End Sub

    Private Sub 開催情報読込ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 開催情報読込ToolStripMenuItem.Click
        Call subKaisaiRead02()
    End Sub

    Private Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' 閉じる(Esc)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKanri.Click
        My.Forms.frm02Kanri.Show()
        My.Forms.frm02Kanri.Activate()
    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs)

    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        ' Row 0 is used as the header row. A click on it selects horse 1 and moves the current
        ' cell to (1, 1). The grid therefore needs at least two rows and six columns, or the
        ' indexing below fails.
        nowUno = DataGridView1.CurrentCell.RowIndex
        If nowUno = 0 Then
            DataGridView1.CurrentCell = DataGridView1(1, 1)
            nowUno = 1
        End If

        '色の初期化（白色に変える）
        For i As Integer = 1 To DataGridView1.RowCount - 1
            For j As Integer = 1 To DataGridView1.ColumnCount - 1
                ' Column 0 is left out of the reset, so its colours stay as they were.
                DataGridView1(j, i).Style.BackColor = Color.White
                DataGridView1(j, i).Style.ForeColor = Color.Black
            Next
        Next
        'ヘッダーの着色
        For i As Integer = 0 To DataGridView1.ColumnCount - 1
            DataGridView1(i, 0).Style.BackColor = Color.LightGray
            DataGridView1(i, 0).Style.ForeColor = Color.Black
        Next

        '馬番ナンバー行を水色に
        For j As Integer = 1 To 5
            ' Only columns 1 to 5 of the chosen row are highlighted, not the whole row.
            DataGridView1(j, nowUno).Style.BackColor = Color.LightBlue
            DataGridView1(j, nowUno).Style.ForeColor = Color.Blue
        Next

        ' nowUno is also the starting point for the previous/next buttons and the scroll-bar
        ' redraw.
        Call drawGraph(nowUno)

    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        ' The previous button wraps around. With R_tousuu = 12, horse 1 goes to 12 and horse 5
        ' goes to 4.
        If nowUno - 1 = 0 Then
            nowUno = R_tousuu
        Else
            nowUno = nowUno - 1
        End If
        ' Unlike the click handler, this one does not recolour header row 0.
        DataGridView1.CurrentCell = DataGridView1(2, nowUno)
        '色の初期化
        For i As Integer = 1 To DataGridView1.RowCount - 1
            For j As Integer = 1 To DataGridView1.ColumnCount - 1
                DataGridView1(j, i).Style.BackColor = Color.White
                DataGridView1(j, i).Style.ForeColor = Color.Black
            Next
        Next
        '馬番ナンバー行を水色に
        For j As Integer = 1 To 5
            DataGridView1(j, nowUno).Style.BackColor = Color.LightBlue
            DataGridView1(j, nowUno).Style.ForeColor = Color.Blue
        Next

        Call drawGraph(nowUno)

    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click

        ' The next button wraps around. With R_tousuu = 12, horse 12 goes to 1.
        If nowUno + 1 > R_tousuu Then
            nowUno = 1
        Else
            nowUno = nowUno + 1
        End If

        DataGridView1.CurrentCell = DataGridView1(2, nowUno)
        '色の初期化
        For i As Integer = 1 To DataGridView1.RowCount - 1
            For j As Integer = 1 To DataGridView1.ColumnCount - 1
                DataGridView1(j, i).Style.BackColor = Color.White
                DataGridView1(j, i).Style.ForeColor = Color.Black
            Next
        Next

        '馬番ナンバー行を水色に
        For j As Integer = 1 To 5
            DataGridView1(j, nowUno).Style.BackColor = Color.LightBlue
            DataGridView1(j, nowUno).Style.ForeColor = Color.Blue
        Next

        Call drawGraph(nowUno)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strTarZyo As String
        Dim datKaisaiDate As Date
        Dim intKaisaiRace As Integer

        strTarZyo = cmbTarZyo.Text
        ' The date is the first 10 characters of the yyyy/MM/dd(ddd) text, converted implicitly to
        ' a Date.
        datKaisaiDate = Mid(ComboBox3.Text, 1, 10)
        ' The race number is the text before the first R, so 11R gives 11. If there is no R, InStr
        ' returns 0 and Mid gets a length of -1, which throws.
        intKaisaiRace = Mid(cmbTarRaceNo.Text, 1, InStr(cmbTarRaceNo.Text, "R") - 1)

        ' A venue starting with the full-width Ｊ is passed whole to subJraRaceReadStart. Any other
        ' venue is cut to two characters, the same code the command-line path passes to
        ' funRaceRead.
        If Mid(strTarZyo, 1, 1) = "Ｊ" Then
            Call subJraRaceReadStart(strTarZyo, datKaisaiDate, intKaisaiRace)
        Else
            strTarZyo = Mid(strTarZyo, 1, 2)
            Call funRaceRead(strTarZyo, datKaisaiDate, intKaisaiRace)
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Call anaSisuuTekisei()

    End Sub

    Private Sub cmbKikan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKikan.SelectedIndexChanged
        ' Each filter combo turns pink when its selection changes, and nothing in this file sets
        ' the colour back.
        cmbKikan.BackColor = Color.LightPink
    End Sub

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
        LinkLabel1.LinkVisited = True
        ' This opens the address with the system's default handler.
        System.Diagnostics.Process.Start("http://www.racing-info.example/")
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' The menu item 馬場情報ファイルの更新 calls the same routine, so behaviour changed in subBabaFile
        ' affects both.
        Call subBabaFile()
    End Sub


    Private Sub HScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged

        ' Values above -9 leave the graph unchanged. From -9 down the offset is (value + 9) * 30:
        ' -9 gives 0 and -12 gives -90. Mono already moves the value to -9 while the form is
        ' built, before there is a graph to draw.
        If HScrollBar1.Value > -9 Or Not Created Then
        Else
            GraphShift = (HScrollBar1.Value + 9) * 30
            Call drawGraph(nowUno)
        End If

    End Sub


    Private Sub 馬場情報ファイルの更新ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 馬場情報ファイルの更新ToolStripMenuItem.Click
        Call subBabaFile()
    End Sub



    ''' <summary>
    ''' These T combos are marked the same way as the non-T set above.
    ''' </summary>
    Private Sub cmbKikanT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKikanT.SelectedIndexChanged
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
        ' Button3 runs anaSisuuTekisei and this button runs anaTimeTekisei. Neither handler reads
        ' the combos here.
        Call anaTimeTekisei()
    End Sub

    Private Sub グラフToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles グラフToolStripMenuItem.Click

        ' グラフ印刷 calls printGraph too, so both menu entries print the same thing.
        Call printGraph()

    End Sub

    Private Sub 馬柱ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 馬柱ToolStripMenuItem.Click
        Call printBacyu()
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The clip rectangle is the size of the whole form, not the grid. The grid's Paint handler
        ' draws onto the printer's Graphics. HasMorePages is never set, so each print job ends
        ' after this one page.
        Dim args As New PaintEventArgs(e.Graphics, New Rectangle(New Point(0, 0), Me.Size))
        Me.InvokePaint(gridPrintBacyu, args)
    End Sub

    Private Sub グラフ印刷ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles グラフ印刷ToolStripMenuItem.Click
        Call printGraph()
    End Sub

    Private Sub 馬柱印刷ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 馬柱印刷ToolStripMenuItem.Click
        ' 馬柱 calls printBacyu too, so both entries print the same thing.
        Call printBacyu()

    End Sub

End Class
End Namespace
