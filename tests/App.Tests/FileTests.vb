Imports Mono.Data.Sqlite

Public Class FileTests
    <Fact>
    Public Sub AChosenGoldInfoFileBecomesNarbaseAndAnotherFileIsRefused()
        Dim notGold = Path.Combine(Ui.DataFolder, "other.nar")
        Dim gold = Path.Combine(Ui.DataFolder, "sample.nar")
        ' The refused file is rebuilt every run as SQLite holding only a version table; deleting
        ' it first keeps CREATE TABLE from failing on a table an earlier run left.
        If File.Exists(notGold) Then File.Delete(notGold)
        Using db As New SqliteConnection("Data Source=" & notGold), cmd = db.CreateCommand()
            db.Open()
            cmd.CommandText = "CREATE TABLE version (newDate DATETIME); INSERT INTO version VALUES ('2026-12-01');"
            cmd.ExecuteNonQuery()
        End Using
        Ui.MakeDb(gold, "src/Data/narbase.sql", "stubs/data/narbase.sql")
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Ui.Messages.Clear()
                   Ui.FileName = notGold
                   main.ToolStripButton1.PerformClick()
                   ' Comparing all of Ui.Messages with a one-item array checks that the refusal
                   ' was the only message since the Clear.
                   Assert.Equal({"Gold専用の情報ファイルを選択してください"}, Ui.Messages)
                   Ui.FileName = gold
                   main.ToolStripButton1.PerformClick()
                   Assert.Equal("ファイルの更新が完了しました。プログラムを再起動してください。", Ui.Messages.Last())
               End Sub)
        ' Checked after Ui.Run returns: Ui.AppFile's narbase.dat must match the chosen file byte
        ' for byte.
        Assert.Equal(File.ReadAllBytes(gold), File.ReadAllBytes(Ui.AppFile("narbase.dat")))
    End Sub

    <Fact>
    Public Sub ThePastResultsFileIsDownloaded()
        ' Deleted first so the comparison at the end can pass only if the download wrote the file
        ' again.
        File.Delete(Ui.AppFile("RaceResult.dat"))
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Ui.Messages.Clear()
                   main.ToolStripButton6.PerformClick()
                   ' The test pumps until a message arrives rather than checking right after the
                   ' click, as the download's message can come later.
                   Ui.PumpUntil(Function() Ui.Messages.Count > 0)
                   Assert.Equal({"過去レース結果ファイルを更新しました、プログラムを再起動してください。"}, Ui.Messages)
               End Sub)
        ' The downloaded bytes must equal the RaceResult.dat that the site stub serves under
        ' racedata.example/nar.
        Assert.Equal(File.ReadAllBytes(Ui.Repo("stubs/Site/pages/racedata.example/nar/RaceResult.dat")), File.ReadAllBytes(Ui.AppFile("RaceResult.dat")))
    End Sub

    <Fact>
    Public Sub ClearingRemovesBothLoadedFilesAfterTheQuestion()
        Try
            Ui.Run(Sub()
                       Dim main = My.MyProject.Forms.frm00Main
                       main.Show()
                       Ui.Answer = DialogResult.No
                       main.読込ファイルの初期化ToolStripMenuItem.PerformClick()
                       ' With No answered, narbase.dat must still exist; only the Yes press
                       ' removes both files.
                       Assert.True(File.Exists(Ui.AppFile("narbase.dat")))
                       Ui.Answer = DialogResult.Yes
                       main.読込ファイルの初期化ToolStripMenuItem.PerformClick()
                       Ui.Answer = DialogResult.OK
                   End Sub)
            Assert.False(File.Exists(Ui.AppFile("narbase.dat")))
            Assert.False(File.Exists(Ui.AppFile("RaceResult.dat")))
        Finally
            ' The Finally restores the OK answer and rebuilds both files from their SQL, so later
            ' tests find them even when an assertion here failed.
            Ui.Answer = DialogResult.OK
            Ui.MakeDb(Ui.AppFile("narbase.dat"), "src/Data/narbase.sql", "stubs/data/narbase.sql")
            Ui.MakeDb(Ui.AppFile("RaceResult.dat"), "src/Data/RaceResult.sql", "stubs/data/RaceResult.sql")
        End Try
    End Sub

    <Fact>
    Public Sub TheSavedSizeAndTabComeBackAtTheNextStart()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   main.Width = 1200
                   main.Height = 800
                   main.現在のサイズに設定ToolStripMenuItem.PerformClick()
                   main.TabMain.SelectedIndex = 3
                   main.現在のタブに設定ToolStripMenuItem.PerformClick()
                   ' Saving the tab closes the form, and the next My.MyProject.Forms access makes
                   ' a new default instance, which must come up at the saved 1200 by 800.
                   Assert.True(main.IsDisposed)
                   main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.Equal(1200, main.Width)
                   Assert.Equal(800, main.Height)
                   ' IniTabNo holds 4 for SelectedIndex 3, one above the index.
                   Assert.Equal(4, iniTabNo)
                   Ui.Answer = DialogResult.Yes
                   main.設定サイズのクリアToolStripMenuItem.PerformClick()
                   ' Main is taken afresh after the size clear, before the tab clear.
                   main = My.MyProject.Forms.frm00Main
                   main.設定タブのクリアToolStripMenuItem.PerformClick()
                   Ui.Answer = DialogResult.OK
                   setIni()
                   ' After both clears, setIni must read back 1000, 700 and 0.
                   Assert.Equal({1000, 700, 0}, {iniFrmWidth, iniFrmHeight, iniTabNo})
               End Sub)
    End Sub

    <Fact>
    Public Sub AdminModeFollowsTheIdFileBesideTheProgram()
        Ui.InAdminMode(Sub()
                           Assert.True(booKanri)
                           Assert.True(My.MyProject.Forms.frm00Main.butKanri.Visible)
                       End Sub)
        ' Admin mode must not outlast Ui.InAdminMode.
        Assert.False(booKanri)
    End Sub
End Class

Public Class BackupSiteTests
    <Fact>
    Public Sub AfterTheSwitchRaceOneIsReadFromTheBackupSite()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Ui.Answer = DialogResult.Yes
                   main.予備読込サイトへの切替ToolStripMenuItem.PerformClick()
                   Ui.Answer = DialogResult.OK
                   ' The Finally sets strTarSite back to NAR, so tests after this one read from
                   ' the usual site even when an assertion fails.
                   Try
                       Assert.Equal("Rakuten", strTarSite)
                       Ui.Messages.Clear()
                       Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                       Assert.Empty(Ui.Messages)
                       Assert.Equal(5, R_tousuu)
                       Assert.Equal("サンプルキイ", U_name(3))
                       Assert.Equal("https://keiba.rakuten.co.jp/horse_detail/detail/HORSEID/2021100003", U_url(3))
                       Assert.Equal(1200, R_kyori)
                       Assert.Equal(#11/20/2026#, U_date(3, 1))
                       Assert.NotEqual(0.0!, U_sisuu(3, 1))
                   Finally
                       strTarSite = "NAR"
                   End Try
               End Sub)
    End Sub
End Class
