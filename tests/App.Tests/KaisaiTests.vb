Imports System.Reflection

Public Class KaisaiTests
    ''' <summary>
    ''' A cell has no PerformClick, so the current cell is set first and the protected
    ''' OnCellContentClick is raised through reflection with the same column and row.
    ''' </summary>
    Private Shared Sub ClickCell(grid As DataGridView, column As Integer, row As Integer)
        grid.CurrentCell = grid(column, row)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    ''' <summary>Opens the meetings list and steps back with 前日 to the sample day, 2026/12/10.</summary>
    Private Shared Function OpenAtTheSampleDay() As frm01Kaisai
        ' This fills frm01Kaisai with today's meetings, so the walk back starts from today.
        subKaisaiRead02()
        Dim kaisai = My.MyProject.Forms.frm01Kaisai
        ' The walk stops after 1000 presses even if the day never appears; the form is returned
        ' anyway, and the caller's checks on Label1 then fail.
        For n = 1 To 1000
            ' StartsWith is used because Label1 also carries the weekday, as in "2026/12/10(木)".
            If kaisai.Label1.Text.StartsWith("2026/12/10") Then Exit For
            kaisai.butZenzitu.PerformClick()
        Next
        Return kaisai
    End Function

    <Fact>
    Public Sub TheMeetingsOfTodayAndTomorrowComeFromTheGoldInfoFile()
        Ui.Run(Sub()
                   My.MyProject.Forms.frm00Main.Show()
                   subKaisaiRead02()
                   Dim kaisai = My.MyProject.Forms.frm01Kaisai
                   ' Label1 is today's date in yyyy/MM/dd followed by the weekday mark from
                   ' F_chengeYoubi.
                   Assert.Equal(Format(Today, "yyyy/MM/dd") & F_chengeYoubi(Today), kaisai.Label1.Text)
                   Assert.Equal("大井", CStr(kaisai.gridHonzitu(0, 0).Value).Trim())
                   Assert.Equal("園田", CStr(kaisai.gridHonzitu(0, 1).Value).Trim())
                   ' gridHonzitu lists the day's venues in column 0 and gridYokuzitu those of the
                   ' next day.
                   Assert.Equal("川崎", CStr(kaisai.gridYokuzitu(0, 0).Value).Trim())
                   ' Behind the expiry check only race 1 is offered.
                   Assert.Equal("1R", CStr(kaisai.gridHonzitu(1, 0).Value))
                   ' Column 2 would hold race 2, so it stays empty.
                   Assert.True(String.IsNullOrEmpty(CStr(kaisai.gridHonzitu(2, 0).Value)))
               End Sub)
    End Sub

    <Fact>
    Public Sub ThePreviousDaysButtonWalksBackToASampleDayAndAClickReadsTheRace()
        Ui.Run(Sub()
                   My.MyProject.Forms.frm00Main.Show()
                   Dim kaisai = OpenAtTheSampleDay()
                   ' After the walk, Label2 shows the day after the one in Label1.
                   Assert.Equal("2026/12/10(木)", kaisai.Label1.Text)
                   Assert.Equal("2026/12/11(金)", kaisai.Label2.Text)
                   Assert.Equal("名古屋", CStr(kaisai.gridYokuzitu(0, 1).Value).Trim())
                   ' The day's JRA venues, race 1 only behind the expiry check.
                   Assert.Equal("Ｊ東京", kaisai.DataGridView1(0, 0).Value)
                   Assert.Equal("Ｊ阪神", kaisai.DataGridView1(0, 1).Value)
                   Assert.Equal("1R", kaisai.DataGridView1(1, 0).Value)
                   ' The venue's own cell reads no race.
                   Dim before = R_code
                   Ui.Messages.Clear()
                   ClickCell(kaisai.gridHonzitu, 0, 1)
                   ' Clicking the venue column leaves R_code as it was and raises no message box.
                   Assert.Equal(before, R_code)
                   Assert.Empty(Ui.Messages)
                   ' Column 1 of row 1 is 園田's 1R; the click reads that race and also sets the
                   ' main form's venue box.
                   ClickCell(kaisai.gridHonzitu, 1, 1)
                   Assert.Equal("園田", R_zyo)
                   Assert.Equal(4, R_tousuu)
                   Assert.Equal("園田", My.MyProject.Forms.frm00Main.cmbTarZyo.Text)
                   ' A day without meetings lists none.
                   kaisai = OpenAtTheSampleDay()
                   ' One more 前日 press goes past the sample day to a day that has no meetings,
                   ' which leaves the grid with no rows.
                   kaisai.butZenzitu.PerformClick()
                   Assert.Equal(0, kaisai.gridHonzitu.RowCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub InAdminModeTheListReadsAJraRaceFromTheDatabase()
        Ui.InAdminMode(Sub()
                           Dim kaisai = OpenAtTheSampleDay()
                           ' Admin mode shows CheckBox1 ticked when the list opens.
                           Assert.True(kaisai.CheckBox1.Checked)
                           Ui.Messages.Clear()
                           ClickCell(kaisai.DataGridView1, 1, 0)
                           Assert.Empty(Ui.Messages)
                           ' R_code joins venue, two-digit year, month, day and two-digit race:
                           ' "Ｊ東京" + "261210" + "01".
                           Assert.Equal("Ｊ東京26121001", R_code)
                           ' Index 0 of U_name is unused, so horses start at 1 and Skip(1) lines
                           ' them up with the four names.
                           Assert.Equal({"ジェイサンプル", "ジェイテスト", "ジェイモデル", "ジェイデータ"}, U_name.Skip(1).Take(R_tousuu))
                           Assert.Equal("牝4", U_seirei(2))
                           Assert.Equal(55.0!, U_hutan(2, 0))
                           ' ジェイサンプル's latest run, Ｊ東京 2026/11/22 race 11, in 1:34.5, last 3F from NAR_data.dat.
                           Assert.Equal(#11/22/2026#, U_date(1, 1))
                           Assert.Equal("Ｊ東京", U_zyo(1, 1))
                           Assert.Equal(94.5!, U_time(1, 1))
                           Assert.Equal(33.1!, U_3f(1, 1))
                           Assert.Equal("Ｊ京都", U_zyo(1, 2))
                           Assert.Equal(1800, U_kyori(1, 2))
                           ' Only the middle index varies here, with horse 1 and run 1 held fixed.
                           Assert.Equal({9, 5, 9, 4}, {U_tuka(1, 1, 1), U_tuka(1, 2, 1), U_tuka(1, 3, 1), U_tuka(1, 4, 1)})
                           For i = 1 To R_tousuu
                               Assert.NotEqual(0.0!, U_sisuu(i, 1))
                               Assert.NotEqual(0.0!, anaSisuuLast(i))
                           Next
                           Assert.Equal("読込完了！", My.MyProject.Forms.frm00Main.StatusLabel1.Text)
                       End Sub)
    End Sub
End Class
