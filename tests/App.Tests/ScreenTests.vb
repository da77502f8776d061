''' <summary>
''' Choosing the admin menu opens frm02Kanri. Its CheckBox4 is read when a race is read: with the
''' box ticked, reading 大井 race 1 sets booGraphTouzitu, and with it unticked the next read clears
''' it. The Twitter test opens frm08TwitterNew once from the menu and once from Button11, closing it
''' in between so that each path has to show it anew.
''' </summary>
Public Class ScreenTests
    <Fact>
    Public Sub TheAdminScreenOpensAndItsGraphSwitchIsRead()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   main.管理メニューToolStripMenuItem.PerformClick()
                   Dim kanri = My.MyProject.Forms.frm02Kanri
                   Assert.True(kanri.Visible)
                   kanri.CheckBox4.Checked = True
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   Assert.True(booGraphTouzitu)
                   kanri.CheckBox4.Checked = False
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   Assert.False(booGraphTouzitu)
                   kanri.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheTwitterScreensOpenFromTheMenuAndTheButton()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   main.TwitterToolStripMenuItem.PerformClick()
                   Assert.True(My.MyProject.Forms.frm08TwitterNew.Visible)
                   My.MyProject.Forms.frm08TwitterNew.Close()
                   main.Button11.PerformClick()
                   Assert.True(My.MyProject.Forms.frm08TwitterNew.Visible)
                   My.MyProject.Forms.frm08TwitterNew.Close()
               End Sub)
    End Sub
End Class
