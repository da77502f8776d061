''' <summary>
''' Opening the main window against the sample files puts version 1.0.0 in the title and leaves
''' booKigen False. The version label turns red and names the edition held in datKakoVersion,
''' booKako is set, and frm03Kigen is shown.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensAndShowsTheExpiredGoldInfoFile()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.Equal("地方競馬予想屋君GOLD Ver1.0.0", main.Text)
                   Assert.False(booKigen)
                   Assert.Equal(Color.Red, main.lblVersion.ForeColor)
                   Assert.Contains("バージョン 2026/11/30版", main.lblVersion.Text)
                   Assert.True(booKako)
                   Assert.Equal(#11/30/2026#, datKakoVersion)
                   Assert.Equal("", main.ToolStripStatusLabel2.Text)
                   Assert.True(My.MyProject.Forms.frm03Kigen.Visible)
               End Sub)
    End Sub
End Class
