' Prints one landscape A4 page holding the picture in Picture3. printBacyu needs an image in
' Picture1 and calls drawPrintBacyuPicture before it shows the page setup dialog. pd_PrintPage
' then stretches Picture3's image over the page margins and ends the job.
Option Compare Text
Option Explicit On
Imports System.Drawing.Printing
Namespace WindowsApplication1
Module Module20
    Dim printingText As String
    Dim printingPosition As Integer
    Dim printFont As Font

    Sub printBacyu()

        If frm00Main.Picture1.Image Is Nothing Then
            MessageBox.Show("レースが読込まれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        drawPrintBacyuPicture()

        Dim pd As New PrintDocument()

        Dim ps As PaperSize
        Const targetKind As PaperKind = PaperKind.A4
        Dim foundSize As Boolean = False
        ' The last A4 entry listed is kept.
        For Each ps In pd.PrinterSettings.PaperSizes
            If ps.Kind = targetKind Then
                pd.DefaultPageSettings.PaperSize = ps
                foundSize = True
            End If
        Next
        pd.DefaultPageSettings.Landscape = True
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim vExe As PageSetupDialog
        vExe = New PageSetupDialog
        vExe.Document = pd
        If vExe.ShowDialog() = DialogResult.OK Then
            pd.Print()
        End If
        ' Picture3 is hidden whether the dialog was confirmed or cancelled.
        frm00Main.Picture3.Visible = False
        Exit Sub

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim xPos As Integer = e.MarginBounds.Left
        Dim yPos As Integer = e.MarginBounds.Top
        Dim gagb1 As Image

        gagb1 = frm00Main.Picture3.Image
        ' The image is scaled to the margin rectangle, so its shape follows the page rather than
        ' the image.
        e.Graphics.DrawImage(gagb1, e.MarginBounds)

        'ページの描画が終了したとき
        e.HasMorePages = False 'もう印刷するページがないとき
        Exit Sub

    End Sub


End Module
End Namespace
