Public Class RaceTests
    <Fact>
    Public Sub RaceOneIsReadRatedAndShownForEachHorse()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Ui.Messages.Clear()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   Assert.Empty(Ui.Messages)
                   Assert.Equal("大井261210" & "01", R_code)
                   Assert.Equal(5, R_tousuu)
                   Assert.Equal(6, main.DataGridView1.RowCount)
                   Assert.Equal(5, main.gridPrintBacyu.RowCount)
                   Assert.StartsWith("サンプルシロ", CStr(main.gridPrintBacyu(3, 4).Value))
                   For i = 1 To R_tousuu
                       Assert.NotEqual(0.0!, anaSisuuLast(i))
                       Assert.NotEqual(0.0!, U_sisuu(i, 1))
                       ' The recency-weighted mean of the recent runs lies within their range.
                       Assert.InRange(kin5Ave(i, 0), 1.0!, kin5Max(i, 0))
                   Next
                   Assert.Equal("読込完了！", main.StatusLabel1.Text)
                   Assert.NotNull(main.Picture1.Image)
                   ' サンプルアカ carries 470 against 467 last time, and its one earlier gain came
                   ' with a better figure: the gain column is above 1, and it is the one used.
                   Assert.True(tekiseiTaizyuAll(1, 1) > 1)
                   Assert.Equal(tekiseiTaizyuAll(1, 1), tekiseiTaizyu(1))
                   ' At 1300 m, a distance none of them ran, the wider bands still give a yearly ability.
                   R_kyori = 1300
                   subYosouNew03()
                   For i = 1 To R_tousuu
                       Assert.NotEqual(0.0!, nenNouryoku(i, 0))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub NextAndPreviousHorseWrapAround()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("園田", #12/10/2026#, 1))
                   Assert.Equal(4, R_tousuu)
                   main.ToolStripButton4.PerformClick()
                   Assert.Equal(4, nowUno)
                   Assert.Equal(Color.LightBlue, main.DataGridView1(1, 4).Style.BackColor)
                   main.ToolStripButton5.PerformClick()
                   Assert.Equal(1, nowUno)
                   Assert.Equal(Color.White, main.DataGridView1(1, 4).Style.BackColor)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnExpiredGoldInfoFileReadsRaceOneOnly()
        Ui.Run(Sub()
                   My.MyProject.Forms.frm00Main.Show()
                   Ui.Messages.Clear()
                   Assert.False(funRaceRead("大井", #12/10/2026#, 2))
                   Assert.Equal({"Gold情報ファイルを更新してください。"}, Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub PastRunTimesAndFiguresFollowThePage()
        Ui.Run(Sub()
                   My.MyProject.Forms.frm00Main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   ' サンプルアカ's latest run: 大井 2026/11/20, ダ1200, stands in the page as 1:14.x.
                   Assert.Equal(#11/20/2026#, U_date(1, 1))
                   Assert.Equal("大井", U_zyo(1, 1))
                   Assert.Equal(1200, U_kyori(1, 1))
                   Assert.InRange(U_time(1, 1), 73.5!, 76.5!)
                   ' A figure is 50 plus 10 a second faster than the standard time per 1600 m, with
                   ' the track offset of that day (and the going and winner corrections after it).
                   Dim plain = ((75.0! - U_time(1, 1)) / 1200 * 1600 + U_babasa(1, 1)) * 10 + 50
                   Assert.InRange(U_sisuu(1, 1), plain - 15, plain + 15)
                   Assert.Equal(75.0!, U_AveTime(1, 1))
               End Sub)
    End Sub
End Class

Public Class CsvTests
    <Fact>
    Public Sub TheRatingsCsvHasARowForEachHorseInShiftJis()
        Dim file = Path.Combine(Ui.DataFolder, "ratings.csv")
        IO.File.Delete(file)
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   Ui.FileName = file
                   main.指数のCSV出力ToolStripMenuItem.PerformClick()
               End Sub)
        Dim lines = IO.File.ReadAllLines(file, Text.Encoding.GetEncoding("shift_jis")).Where(Function(l) l <> "").ToArray()
        Assert.Equal("枠番,馬番,馬名", lines(0))
        Assert.Equal(6, lines.Length)
        Assert.StartsWith("1,1,サンプルアカ,", lines(1))
        Assert.StartsWith("5,5,サンプルシロ,", lines(5))
        ' Each of the 50 indices has its own column, empty where the horse has no index.
        Assert.All(lines.Skip(1), Sub(l) Assert.Equal(3 + 50, l.Split(","c).Length))
        Assert.Equal("", lines(1).Split(","c)(3 + 3))
    End Sub
End Class
