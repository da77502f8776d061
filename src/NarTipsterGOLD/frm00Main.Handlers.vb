'2018/11/03Ver.02.07　指数のcsvファイル出力機能追加(指数のCSV出力ToolStripMenuItem_Click)　
'2018/11/09Ver.02.08  運用タイプ管理機能追加（管理メニューToolStripMenuItem_Click）
Namespace NarTipsterGOLD
Partial Class frm00Main
    Inherits System.Windows.Forms.Form

    Private Sub Picture1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.Click
        Dim p As Point = Me.Picture1.PointToClient(Cursor.Position)

        Dim gx As Integer = p.X
        Dim gy As Integer = p.Y
        If frm13YouTubeUmaComent.Visible And (frm13YouTubeUmaComent.CheckBox1.Checked = True) Then
            Call subGraphClick(gx, gy)
            Return
        End If
        '2020/12/20
        If frm14YouTubeTextupanComent.Visible = True Then
            Call subYouTubeGraphClickTetupan(gx, gy)
            Return
        End If
        Call drawDetail(gx, gy)
    End Sub

    '2018/10/21
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Dim strBa As String
        Dim lngRa As Integer
        Dim dtDate As DateTime
        strBa = Mid$(cmbTarZyo.Text, 1, 2)
        dtDate = CDate(Mid$(ComboBox3.Text, 1, 10))
        lngRa = CInt(Mid$(cmbTarRaceNo.Text, 1, InStr(cmbTarRaceNo.Text, "R") - 1))
        If lngRa < 12 Then
            lngRa = lngRa + 1
        Else
            lngRa = 1
        End If
        cmbTarRaceNo.Text = CStr(lngRa) + "R"
        Call funRaceRead(strBa, dtDate, lngRa)
    End Sub

    'Windowサイズ変更
    Public Sub subChengeSize()
        ' Rescales the main controls after the window size changes. It takes the difference from
        ' the size recorded on the previous call (intFrmWidth/intFrmHeight), so the grids and
        ' TabMain grow or shrink by exactly that amount. Because the new size becomes the baseline
        ' at the end, each call applies only the change since the last one.
        Dim lngW As Integer = Me.Width
        Dim sngH As Single = Me.Height
        ' The deltas must be computed before the baseline is overwritten below. Example: a
        ' baseline of 1000 and a new width of 1200 give lngDW = 200.
        Dim lngDW As Integer = lngW - intFrmWidth
        Dim lngDH As Integer = CInt(sngH - intFrmHeight)

        TabMain.Width = TabMain.Width + lngDW
        TabMain.Height = TabMain.Height + lngDH
        gridPrintBacyu.Width = gridPrintBacyu.Width + lngDW
        gridPrintBacyu.Height = gridPrintBacyu.Height + lngDH
        gridTaisen.Width = gridTaisen.Width + lngDW
        gridTaisen.Height = gridTaisen.Height + lngDH
        gridTaisenUma.Width = gridTaisenUma.Width + lngDW
        gridTaisenUma.Height = gridTaisenUma.Height + lngDH
        gridOdds2.Width = gridOdds2.Width + lngDW
        ' Unlike the grids above, these three widths are scaled in proportion to the form width,
        ' per 1000 px, each with a floor. At width 1200: 199*1200/1000*0.94 = 224.47, which CInt
        ' makes 224. At width 900 the result 168 is below 199, so the floor of 199 is used.
        DataGridView1.Width = CInt(199 * lngW / 1000 * 0.94)
        If DataGridView1.Width < 199 Then DataGridView1.Width = 199
        ' Example: width 1200 gives 632*1.2 = 758.4, so 758. Width 900 gives 569, which is raised
        ' to the floor of 632.
        Picture1.Width = CInt(632 * lngW / 1000 * 1)
        If Picture1.Width < 632 Then Picture1.Width = 632
        Picture2.Width = CInt(132 * lngW / 1000 * 1)
        If Picture2.Width < 132 Then Picture2.Width = 132
        Picture1.Height = Picture1.Height + lngDH
        ' Picture2 always matches Picture1's height, not its own previous height.
        Picture2.Height = Picture1.Height
        ' The graph is redrawn only once a race is loaded (R_tousuu > 0), so the grid and the
        ' current horse U_no are repainted at the new size.
        If R_tousuu > 0 Then
            Call writeGraphGrid()
            Call drawGraph(U_no)
        End If
        Me.Refresh()
        ' Recording the new size is what stops the next call from applying the same delta a second
        ' time.
        intFrmWidth = lngW
        intFrmHeight = CInt(sngH)
        ' Resets intFrmState on every call. A caller that wants to mark the maximized state must
        ' therefore set it after calling this.
        intFrmState = 0
    End Sub

    Private Sub frm00Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' ResizeEnd fires when the user finishes dragging the border, but not on maximize or restore.
    ''' SizeChanged below covers those two cases.
    ''' </summary>
    Private Sub frm00Main_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Call subChengeSize()
    End Sub

    ''' <summary>
    ''' intFrmState = 2 marks a maximized window. It is set after subChengeSize because that method
    ''' resets it to 0. When a window that was maximized is restored, the flag is cleared and the
    ''' controls are rescaled back, once.
    ''' </summary>
    Private Sub frm00Main_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Maximized Then
            Call subChengeSize()
            intFrmState = 2
        Else
            If intFrmState = 2 Then
                intFrmState = 0
                Call subChengeSize()
            End If
        End If
    End Sub
    '2018/11/3
    Private Sub 指数のCSV出力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 指数のCSV出力ToolStripMenuItem.Click
        ' Exports the index values as CSV. There is a three-column header, then one row per
        ' occupied horse slot 1 to 18: frame number, horse number, name, and 50 index columns.
        ' Data rows are therefore wider than the header. Values are rounded to whole numbers away
        ' from zero, so 12.5 becomes 13 and -2.5 becomes -3.
        Dim i As Integer
        Dim l As Long
        Dim strDashisi As String
        'ファイル保存ダイアログを表示する
        Dim sfd As New System.Windows.Forms.SaveFileDialog()
        'はじめのファイル名を指定する
        'はじめに「ファイル名」で表示される文字列を指定する
        sfd.FileName = "新しいファイル.CSV"
        'すべてのファイルが表示されるようにする
        sfd.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        ' FilterIndex is 1-based, so 2 preselects the all-files filter, not the CSV filter.
        sfd.FilterIndex = 2
        'タイトルを設定する
        sfd.Title = "保存先のファイルを選択してください"
        ' Puts the process's current directory back after the dialog closes, so relative paths
        ' used elsewhere are unaffected.
        sfd.RestoreDirectory = True
        '既に存在するファイルの名前が指定されたとき警告を表示する
        'デフォルトでTrueなので指定する必要はない
        sfd.OverwritePrompt = True
        '存在しないパスが指定されたとき警告を表示する
        'デフォルトでTrueなので指定する必要はない
        sfd.CheckPathExists = True

        'ダイアログを表示する
        If sfd.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたファイル名を表示する
            Console.WriteLine(sfd.FileName)

            ' strDashisi starts as Nothing. VB string concatenation treats Nothing as an empty
            ' string, so the first append yields just the header text.
            strDashisi = strDashisi + "枠番"
            strDashisi = strDashisi + ",馬番"
            strDashisi = strDashisi + ",馬名"
            strDashisi = strDashisi + vbCrLf
            For i = 1 To 18
                ' A slot with an empty name is skipped. The horse number written is the slot index
                ' i, so gaps between slots stay visible in the numbering.
                If U_name(i) <> "" Then
                    strDashisi = strDashisi + CStr(U_waku(i, 0))
                    strDashisi = strDashisi + "," + CStr(i)
                    strDashisi = strDashisi + "," + U_name(i)
                    ' Each of indices 1 to 50 has its own column after the name; a zero index
                    ' leaves its column empty, so the columns line up between rows.
                    For l = 1 To 50
                        strDashisi = strDashisi + ","
                        If U_sisuu(i, l) <> 0 Then strDashisi = strDashisi + CStr(Math.Round(U_sisuu(i, l), 0, MidpointRounding.AwayFromZero))
                    Next
                    strDashisi = strDashisi + vbCrLf
                End If
            Next
            ' The False argument overwrites any existing file rather than appending. The text is
            ' written in Shift_JIS encoding.
            Dim objWriter As New System.IO.StreamWriter(sfd.FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
            objWriter.WriteLine(strDashisi)
            ' The content already ends with CRLF, and the two WriteLine calls add two more. The
            ' file therefore ends with two empty lines.
            objWriter.WriteLine()
            objWriter.Close()
            MsgBox(sfd.FileName + "へ出力しました")
        End If
    End Sub

    Private Sub オンラインマニュアルToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オンラインマニュアルToolStripMenuItem.Click
        ' Passes the manual's web address to Process.Start to open the online manual.
        Process.Start("http://www.racing-manual.example/goldmanual.html")
    End Sub


    Private Sub butOdds_Click(sender As Object, e As EventArgs) Handles butOdds.Click
        '2019/05/20
        Call StartOddsNew()
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Flips booGraph and then redraws the current horse U_no. Both branches redraw, so the only
    ''' difference between them is the flag value in effect during the redraw.
    ''' </summary>
    Private Sub butt_graph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_graph.Click
        Select Case booGraph
            Case True
                booGraph = False
                Call drawGraph(U_no)
            Case False
                booGraph = True
                Call drawGraph(U_no)
        End Select
    End Sub

    '2019.07.14- 追加
    Private Sub ToolStripButton6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frm04Seiseki.Show()
    End Sub


    ''' <summary>
    ''' The toolbar button and the menu item below run the same RaseResultFile routine.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Call RaseResultFile()
    End Sub

    Private Sub 過去レース結果ファイル読込ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 過去レース結果ファイル読込ToolStripMenuItem.Click
        Call RaseResultFile()
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    ''' <summary>
    ''' For columns after index 4, the cells are compared as integers instead of text. Empty or
    ''' Nothing cells count as -1000, which places them below real values. Example: "12" against ""
    ''' gives 12 - (-1000) = 1012. Columns 0 to 4 keep the grid's default comparison because Handled
    ''' stays False. A non-numeric cell makes CInt throw.
    ''' </summary>
    Private Sub gridSenko_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridSenko.SortCompare
        Dim stra As String
        Dim strb As String

        If e.Column.Index > 4 Then
            If e.CellValue1 Is Nothing Or e.CellValue1 = "" Then
                stra = "-1000"
            Else
                stra = e.CellValue1.ToString
            End If
            If e.CellValue2 Is Nothing Or e.CellValue2 = "" Then
                strb = "-1000"
            Else
                strb = e.CellValue2.ToString
            End If
            e.SortResult = CInt(stra) - CInt(strb)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Columns 4 to 6 hold percentages. The "%" is stripped and the rest compared as integers.
    ''' Example: "45%" against "8%" gives 37, so 45 sorts after 8, whereas a text sort would put
    ''' "45%" first.
    ''' </summary>
    Private Sub gridTaisen_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridTaisen.SortCompare
        Dim stra As String
        Dim strb As String

        If e.Column.Index >= 4 And e.Column.Index <= 6 Then
            If e.CellValue1 Is Nothing OrElse e.CellValue1.ToString = "" Then
                stra = "-1000"
            Else
                stra = e.CellValue1.ToString
                stra = Replace(stra, "%", "")
            End If
            If e.CellValue2 Is Nothing OrElse e.CellValue2.ToString = "" Then
                strb = "-1000"
            Else
                strb = e.CellValue2.ToString
                strb = Replace(strb, "%", "")
            End If
            e.SortResult = CInt(stra) - CInt(strb)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same numeric rule as gridTaisen_SortCompare, for columns 4 to 6 of this grid.
    ''' </summary>
    Private Sub gridTaisenUma_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridTaisenUma.SortCompare
        Dim stra As String
        Dim strb As String

        If e.Column.Index >= 4 And e.Column.Index <= 6 Then
            If e.CellValue1 Is Nothing OrElse e.CellValue1.ToString = "" Then
                stra = "-1000"
            Else
                stra = e.CellValue1.ToString
                stra = Replace(stra, "%", "")
            End If
            If e.CellValue2 Is Nothing OrElse e.CellValue2.ToString = "" Then
                strb = "-1000"
            Else
                strb = e.CellValue2.ToString
                strb = Replace(strb, "%", "")
            End If
            e.SortResult = CInt(stra) - CInt(strb)
            e.Handled = True
        End If
    End Sub

    Private Sub gridBunseki_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles gridBunseki.SortCompare
        Dim stra As String
        Dim strb As String

        ' Columns 4 to 15 sort numerically, with "%" removed and blanks treated as -1000. Columns
        ' 8 and 13 are excluded and keep the default text comparison.
        If e.Column.Index >= 4 And e.Column.Index <= 15 And e.Column.Index <> 13 And e.Column.Index <> 8 Then
            If e.CellValue1 Is Nothing OrElse e.CellValue1.ToString = "" Then
                stra = "-1000"
            Else
                stra = e.CellValue1.ToString
                stra = Replace(stra, "%", "")
            End If
            If e.CellValue2 Is Nothing OrElse e.CellValue2.ToString = "" Then
                strb = "-1000"
            Else
                strb = e.CellValue2.ToString
                strb = Replace(strb, "%", "")
            End If
            e.SortResult = CInt(stra) - CInt(strb)
            e.Handled = True
        End If

    End Sub

    Private Sub 読込ファイルの初期化ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 読込ファイルの初期化ToolStripMenuItem.Click
        ' Button2 (No) is the default button, so pressing Enter does not delete anything.
        Dim result As DialogResult = MessageBox.Show("読込済みGOLD情報ファイルと過去レース結果ファイルを消去し初期化しますか？",
         "読込済みファイルの初期化",
         MessageBoxButtons.YesNo,
         MessageBoxIcon.Exclamation,
         MessageBoxDefaultButton.Button2)

        If (result = DialogResult.Yes) Then
            ' Each file is deleted only if it exists, so a missing file raises no error. The
            ' completion message appears even when neither file was present.
            If System.IO.File.Exists(strNarBaseFileName) = True Then
                Dim b As New System.IO.FileInfo(strNarBaseFileName)
                b.Delete()
            End If
            If System.IO.File.Exists(strRaceResultFileName) = True Then
                Dim b As New System.IO.FileInfo(strRaceResultFileName)
                b.Delete()
            End If
            MessageBox.Show("初期化を完了しました。GOLD情報ファイルと過去レース結果ファイルを再度読み込んでください")
        ElseIf (result = DialogResult.No) Then

        End If

    End Sub

    Private Sub 予備読込サイトへの切替ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 予備読込サイトへの切替ToolStripMenuItem.Click
        Dim l As Long
        ' Only strTarSite is changed here and nothing is saved. This matches the message's
        ' statement that the original site is used again after the program restarts.
        l = MsgBox("予備読込サイトへ切替えますか？NARサイトからの読込がエラーとなるときだけ使用してください。再起動後はNARサイトに戻ります", vbYesNo, "サイト切替")
        Select Case l
            Case vbYes
                strTarSite = "Rakuten"
                MsgBox("予備読込サイトへ切り替えました。プログラムを終了すると元の読込サイトへ戻ります。")
            Case vbNo
                MsgBox("変更しません")
        End Select
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call anaUmaBunseki()
    End Sub

    Private Sub TabPage9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage9.Click

    End Sub

    Private Sub cmbKikanUma_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKikanUma.SelectedIndexChanged
        ' The pink background marks a combo box whose selection has changed. Nothing in this file
        ' sets the color back.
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

    Private Sub cmbTarZyo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTarZyo.SelectedIndexChanged

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        subKextukaSokuhou()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call drawGraph(U_no)

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim lngUmaAtt As Integer
        lngUmaAtt = ComboBox2.SelectedIndex

        ' SelectedIndex is 0-based while subTekiseiChart takes a 1-based horse number, so index 0
        ' charts horse 1.
        Call subTekiseiChart(lngUmaAtt + 1)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Steps to the next horse and wraps from the last entry (R_tousuu - 1) back to 0. This
        ' assumes ComboBox2 holds exactly R_tousuu entries. Changing SelectedIndex raises
        ' SelectedIndexChanged, which redraws the chart.
        If ComboBox2.SelectedIndex = R_tousuu - 1 Then
            ComboBox2.SelectedIndex = 0
        Else
            ComboBox2.SelectedIndex = ComboBox2.SelectedIndex + 1
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Steps to the previous horse and wraps from index 0 to the last horse, R_tousuu - 1. With
        ' 12 runners that is index 11.
        If ComboBox2.SelectedIndex = 0 Then
            ComboBox2.SelectedIndex = R_tousuu - 1
        Else
            ComboBox2.SelectedIndex = ComboBox2.SelectedIndex - 1
        End If

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

    '2022/01/20
    Private Sub 現在のサイズに設定ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 現在のサイズに設定ToolStripMenuItem.Click
        ' レジストリにサイズを記録する
        My.Computer.Registry.SetValue(strIniRegName, "iniFrmWidth", Me.Width)
        ' Stores the current form size under strIniRegName. Format "##" prints the integer without
        ' padding, for example 1200×800.
        My.Computer.Registry.SetValue(strIniRegName, "iniFrmHeight", Me.Height)
        MsgBox("Windowの表示サイズを" + Format(Me.Width, "##") + "×" + Format(Me.Height, "##") + "に設定しました！")
    End Sub

    'resizing 2023/02/06
    Private Sub 設定サイズのクリアToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 設定サイズのクリアToolStripMenuItem.Click
        Dim result As DialogResult = MessageBox.Show("Windowの表示サイズ設定を初期化しますか？",
                                      "質問",
                                      MessageBoxButtons.YesNoCancel,
                                      MessageBoxIcon.Exclamation,
                                      MessageBoxDefaultButton.Button2)
        If result = DialogResult.Yes Then
            ' レジストリにサイズを記録する
            My.Computer.Registry.SetValue(strIniRegName, "iniFrmWidth", 1000)
            My.Computer.Registry.SetValue(strIniRegName, "iniFrmHeight", 700)
            MessageBox.Show("初期化しました！再起動をお願いします！")
            Me.Close()
            '「いいえ」が選択された時
        ElseIf result = DialogResult.No Then
            Return
            '「キャンセル」が選択された時
        ElseIf result = DialogResult.Cancel Then

        End If
    End Sub

    'resizing 2023/02/06
    Private Sub 現在のタブに設定ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 現在のタブに設定ToolStripMenuItem.Click
        ' レジストリにテブNO.1-11を記録する
        My.Computer.Registry.SetValue(strIniRegName, "iniTabNo", TabMain.SelectedIndex + 1)
        MsgBox("初期表示タブを設定しました！")
        Me.Close()
    End Sub

    'resizing 2023/02/06
    Private Sub 設定タブのクリアToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 設定タブのクリアToolStripMenuItem.Click
        Dim result As DialogResult = MessageBox.Show("初期表示タブの設定を初期化しますか？",
                                 "質問",
                                  MessageBoxButtons.YesNoCancel,
                                  MessageBoxIcon.Exclamation,
                                 MessageBoxDefaultButton.Button2)
        If result = DialogResult.Yes Then
            ' Writes 0, the value that the 1-based numbering in the handler above leaves free to
            ' mean no tab set.
            My.Computer.Registry.SetValue(strIniRegName, "iniTabNo", 0)
            MessageBox.Show("初期化しました！再起動をお願いします！")
            Me.Close()
            '「いいえ」が選択された時
        ElseIf result = DialogResult.No Then
            Return
            '「キャンセル」が選択された時
        ElseIf result = DialogResult.Cancel Then
        End If
    End Sub


    Private Sub 予想スタートToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 予想スタートToolStripMenuItem.Click
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Swaps the two result grids so that exactly one of them is visible after each click.
        If gridKensyou.Visible = True Then
            gridKensyou.Visible = False
            gridKensyou02.Visible = True
        Else
            gridKensyou.Visible = True
            gridKensyou02.Visible = False
        End If

    End Sub

    Private Sub gridKensyou02_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridKensyou02.CellContentClick
        Dim i As Integer
        ' Toggles the highlight of the whole current row. The first cell's color decides the
        ' direction: a light-blue row turns white, and any other row turns light blue. The row
        ' comes from CurrentCell, not from e.RowIndex.
        If gridKensyou02(0, gridKensyou02.CurrentCell.RowIndex).Style.BackColor = Color.LightBlue Then
            For i = 0 To gridKensyou02.Columns.Count - 1
                gridKensyou02(i, gridKensyou02.CurrentCell.RowIndex).Style.BackColor = Color.White
            Next
        Else
            For i = 0 To gridKensyou02.Columns.Count - 1
                gridKensyou02(i, gridKensyou02.CurrentCell.RowIndex).Style.BackColor = Color.LightBlue
            Next

        End If

    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs)
        Frm08Twitter.Show()
        Frm08Twitter.Activate()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Activate brings the form to the front when it is already open behind the main form.
        frm08TwitterNew.Show()
        frm08TwitterNew.Activate()
    End Sub

    Private Sub gridBunseki_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridBunseki.CellContentClick

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim Str As String
        Str = ComboBox1.Text
        ' In VB, comparing a string with Nothing treats Nothing as "", so empty text also skips
        ' the redraw. The graph is redrawn only when a horse is selected (U_no > 0).
        If Str <> Nothing And U_no > 0 Then
            Call drawGraph(U_no)
        End If
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim Str As String
        Str = ComboBox4.Text
        If Str <> Nothing And U_no > 0 Then
            ' lngOrigin is set to the entered value minus 50; for example, "100" gives 50.
            ' Non-numeric text makes CInt throw.
            lngOrigin = CInt(Str) - 50
            Call drawGraph(U_no)
        End If
    End Sub

    Private Sub Button10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' More than 10 columns in gridSenko selects subDrawTenkai; otherwise DrawSenko is used.
        If gridSenko.Columns.Count > 10 Then
            Call subDrawTenkai()
        Else
            Call DrawSenko()
        End If

    End Sub

    Private Sub 管理メニューToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 管理メニューToolStripMenuItem.Click
        frm02Kanri.Show()
        frm02Kanri.Activate()
    End Sub

    Private Sub TwitterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TwitterToolStripMenuItem.Click
        frm08TwitterNew.Show()
        frm08TwitterNew.Activate()
    End Sub

    Private Sub BankToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BankToolStripMenuItem.Click
        frm12BankMenu.Show()
        frm12BankMenu.Activate()
    End Sub

End Class
End Namespace
