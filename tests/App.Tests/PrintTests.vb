''' <summary>
''' Each test reads 大井 race 1 on the UI thread, clicks a print menu item and expects no message box.
''' Then, off the UI thread, it counts the .pdf files in HOME/PDF every 200 ms for up to 60 seconds
''' and asserts exactly one more than before. A missing folder counts as zero, so a first print that
''' creates the folder still counts.
''' </summary>
Public Class PrintTests
    Private Shared ReadOnly PdfFolder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    Private Shared Function Pdfs() As Integer
        Return If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf").Length, 0)
    End Function

    ''' <summary>Prints through the menu item and waits for the PDF printer's page.</summary>
    Private Shared Sub PrintsAPage(menu As Func(Of frm00Main, ToolStripMenuItem))
        Dim before = Pdfs()
        Ui.Run(Sub()
                   Dim main = My.MyProject.Forms.frm00Main
                   main.Show()
                   Assert.True(funRaceRead("大井", #12/10/2026#, 1))
                   Ui.Messages.Clear()
                   menu(main).PerformClick()
                   Assert.Empty(Ui.Messages)
               End Sub)
        Dim t0 = Now
        Do Until Pdfs() > before OrElse (Now - t0).TotalSeconds > 60
            Threading.Thread.Sleep(200)
        Loop
        Assert.Equal(before + 1, Pdfs())
    End Sub

    <Fact>
    Public Sub TheGraphPrintMakesAPage()
        PrintsAPage(Function(main) main.グラフ印刷ToolStripMenuItem)
    End Sub

    <Fact>
    Public Sub TheRaceCardPrintMakesAPage()
        PrintsAPage(Function(main) main.馬柱印刷ToolStripMenuItem)
    End Sub
End Class
