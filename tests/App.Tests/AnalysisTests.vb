''' <summary>
''' UI tests that load one race with funRaceRead, then press the main window's analysis, odds and
''' results buttons and check grids, labels, globals and Ui.Messages. Click selects the tab holding
''' a button before pressing it, and ResultTests uses the same Click. Every body runs through
''' Ui.Run. The result tests run through InThePostFolder, which makes a post folder current, copies
''' the post templates into it and afterwards makes Ui.DataFolder current again. The tests share the
''' default frm00Main while it lives, and TheFigureAnalysisFollowsItsFilters ends by setting cmbZyo
''' back to 全場.
''' </summary>
Public Class AnalysisTests
    ''' <summary>Clicks a button as a user does: on its own tab.</summary>
    Friend Shared Sub Click(button As Button)
        Dim page As Control = button
        ' Page climbs Parent from the button to the nearest TabPage; a button outside any tab
        ' would climb past the form to Nothing and throw.
        Do Until TypeOf page Is TabPage
            page = page.Parent
        Loop
        ' The tab is selected first because PerformClick does nothing for a button that cannot be
        ' selected, as one on a hidden tab page is.
        CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
        button.PerformClick()
    End Sub

    <Fact>
    Public Sub TheFigureAnalysisFollowsItsFilters()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   main.cmbZyo.Text = "全場"
                   Click(main.Button3)
                   ' サンプルアカ ran three times: 大井, 川崎 and 船橋.
                   Dim all = CStr(main.gridBunseki(13, 0).Value)
                   ' The cell's dash-separated counts sum to the runs counted, so a value such as
                   ' 0-1-2 gives the three.
                   Assert.Equal(3, all.Split("-"c).Sum(Function(n) CInt(n)))
                   main.cmbZyo.Text = "大井"
                   ' Choosing one course turns the combo pink before Button3 runs and white after
                   ' it, while the count drops to the one run there.
                   Assert.Equal(Color.LightPink, main.cmbZyo.BackColor)
                   Click(main.Button3)
                   Assert.Equal(1, CStr(main.gridBunseki(13, 0).Value).Split("-"c).Sum(Function(n) CInt(n)))
                   Assert.Equal(Color.White, main.cmbZyo.BackColor)
                   main.cmbZyo.Text = "全場"
               End Sub)
    End Sub

    <Fact>
    Public Sub TheOtherAnalysesFillTheirGridsAndChart()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   ' Cleared so that the Assert.Empty at the end judges only the clicks that
                   ' follow.
                   Ui.Messages.Clear()
                   Click(main.Button2)
                   Click(main.Button4)
                   Assert.True(main.gridUmaBunseki.RowCount > 1)
                   Click(main.Button10)
                   Assert.Equal(R_tousuu + 1, main.gridSenko.RowCount)
                   Click(main.Button7)
                   Assert.Equal(1, main.ComboBox2.SelectedIndex)
                   Click(main.Button8)
                   Click(main.Button8)
                   ' With R_tousuu at 5, as BankTests finds for this race, ComboBox2 must end at
                   ' index 4 and gridTekiseiMoto must hold 6 rows.
                   Assert.Equal(R_tousuu - 1, main.ComboBox2.SelectedIndex)
                   Assert.Equal(R_tousuu, main.gridTekiseiMoto.RowCount - 1)
                   Click(main.Button9)
                   ' Kensyou is read after the first click. The two grids must then differ, and
                   ' the second click must flip gridKensyou, so the test holds whichever grid
                   ' showed at the start.
                   Dim kensyou = main.gridKensyou.Visible
                   Assert.NotEqual(kensyou, main.gridKensyou02.Visible)
                   Click(main.Button9)
                   Assert.NotEqual(kensyou, main.gridKensyou.Visible)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub OddsAreReadIntoTheOddsGrids()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   Assert.Equal("単勝＋馬連", main.cmbOddsSel.Text)
                   Click(main.butOdds)
                   Assert.Equal("オッズ読込完了！", main.StatusLabel1.Text)
                   Assert.Equal(2.6!, OddsTan(4))
                   Assert.Equal(40.0!, OddsUmaRen(2, 1))
                   Assert.Equal(40.0!, OddsUmaTan(1, 2))
                   Assert.Equal(96.0!, Odds3renTan(1, 2, 3))
                   Assert.Equal(R_tousuu + 1, main.gridOdds.RowCount)
                   Assert.True(OddsTanSuitei(4) > 0)
               End Sub)
    End Sub
End Class

Public Class ResultTests
    <Fact>
    Public Sub TheResultsAreReadShownAndPutOnTheClipboard()
        Const saved = "C:\VB\Shop\TwitterZenba\レース結果Icon.jpeg"
        InThePostFolder(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   ' A blank 10-pixel JPEG goes where the results image is saved, so the later
                   ' 1200-pixel width proves Button5 wrote the image anew.
                   Using blank As New Bitmap(10, 10)
                       blank.Save(saved, Imaging.ImageFormat.Jpeg)
                   End Using
                   Ui.Messages.Clear()
                   AnalysisTests.Click(main.Button5)
                   Assert.Empty(Ui.Messages)
                   ' DataGridView's indexer takes the column first, so (0, 2) is the first column
                   ' of the third row.
                   Assert.Equal("2着", main.gridKyoSeiseki(0, 2).Value)
                   Assert.Equal("2番", main.gridKyoSeiseki(2, 2).Value)
                   Assert.Equal("サンプルアオ", main.gridKyoSeiseki(3, 2).Value)
                   Assert.Equal(1, U_cyaku(4, 0))
                   Assert.Equal("260円", main.gridKextukaOdds(1, 0).Value)
                   Assert.Equal("3,250円", main.gridKextukaOdds(1, 1).Value)
                   ' Wide and high enough for their text, which Mono draws only where it fits.
                   For Each grid In {main.gridKyoSeiseki, main.gridKextukaOdds}
                       Assert.True(grid.Columns(0).Width > 20 AndAlso grid.Rows(1).Height > grid.DefaultCellStyle.Font.Height)
                   Next
                   Using image As New Bitmap(saved)
                       Assert.Equal(1200, image.Width)
                   End Using
                   Assert.True(My.MyProject.Forms.frm09Debug.Visible)
                   Dim text = Clipboard.GetText()
                   Assert.Contains("大井競馬 1R", text)
                   Assert.Contains("https://note.com/sample_tipster/n/n261210", text)
                   Assert.Equal("完了！クリップボードへ出力済み", main.StatusLabel1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PayoutsTheSiteLacksAreReadFromTheRaceDataFile()
        InThePostFolder(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("園田", #12/10/2026#, 1))
                   AnalysisTests.Click(main.Button5)
                   Assert.Equal("480円", main.gridKextukaOdds(1, 0).Value)
                   Assert.Equal("18,450円", main.gridKextukaOdds(1, 4).Value)
                   Assert.Equal("完了！クリップボードへ出力済み", main.StatusLabel1.Text)
                   ' A race the file has no row for goes on with its payouts at 0, and the button comes back.
                   subJraRaceReadStart("Ｊ東京", #12/10/2026#, 1)
                   Assert.Equal("Ｊ東京26121001", R_code)
                   AnalysisTests.Click(main.Button5)
                   ' A zero payout shows as 円 alone, with no figure before it.
                   Assert.Equal("円", main.gridKextukaOdds(1, 0).Value)
                   Assert.True(main.Button5.Visible)
                   Assert.Equal("完了！クリップボードへ出力済み", main.StatusLabel1.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Runs body on the UI thread from a folder of its own, holding the results post's templates as
    ''' the README places them: System.Drawing reads C:\VB\... as one file name, StreamReader as
    ''' folders C:/VB/... Mono's file dialogs, which make thumbnails of the images in their folder
    ''' and can deadlock doing so, open in the data folder and never here.
    ''' </summary>
    Private Sub InThePostFolder(body As Action)
        Ui.Run(Sub()
                   ' The post folder becomes current first, so the template copies below and
                   ' whatever the body saves land inside it.
                   Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(Ui.DataFolder, "post")).FullName)
                   Try
                       Using template As New Bitmap(Repo("src/Data/Twittre投稿NarTipster/アイコン元船橋ナイター.jpeg"))
                           template.Save("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\アイコン元船橋ナイター.jpeg", Imaging.ImageFormat.Jpeg)
                       End Using
                       ' The folders must exist before File.Copy; the bitmap above needed none,
                       ' its name being one file.
                       Directory.CreateDirectory("C:/VB/Shop/motoTxt/Twittre投稿NarTipster")
                       ' Overwrite is True because a copy left in the post folder by an earlier
                       ' call would make File.Copy throw.
                       IO.File.Copy(Repo("src/Data/Twittre投稿NarTipster/当日投稿-競争結果.txt"), "C:/VB/Shop/motoTxt/Twittre投稿NarTipster/当日投稿-競争結果.txt", True)
                       body()
                   Finally
                       ' In Finally so that a failing assertion in body still leaves later tests
                       ' in Ui.DataFolder.
                       Directory.SetCurrentDirectory(Ui.DataFolder)
                   End Try
               End Sub)
    End Sub
End Class
