' Prints the per-horse graphs on landscape A4 pages in a four-by-four grid, sixteen per page.
' printGraph needs an image in Picture1, lets the user confirm page setup, then resets the shared
' printingPosition to 1. pd_PrintPage prints from that position, advances it by 16, and asks for
' another page while horses remain.
Option Compare Text
Option Explicit On
Imports System.Drawing.Printing
Namespace WindowsApplication1
Module Module19
    Dim printingText As String
    Dim printingPosition As Integer
    Dim printFont As Font

    Sub printGraph()
        If frm00Main.Picture1.Image Is Nothing Then
            MessageBox.Show("レースが読込まれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim pd As New PrintDocument()

        Dim ps As PaperSize
        Const targetKind As PaperKind = PaperKind.A4
        Dim foundSize As Boolean = False
        ' The last A4 size the printer lists is kept; with none, the default size stays.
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
            printingPosition = 1
            pd.Print()
        End If

        Exit Sub

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim i As Integer

        Dim offset As Integer = 10
        'フォント設定
        Dim toiki As String


        Dim xPos As Integer = e.MarginBounds.Left
        Dim yPos As Integer = e.MarginBounds.Top
        Dim w As Integer = e.MarginBounds.Width / 4
        Dim h As Integer = e.MarginBounds.Height / 4

        Dim gagb1 As Image
        Dim pFont1 As Font
        pFont1 = New Font("MS UI Gothic", 6)
        toiki = frm00Main.Label1.Text
        e.Graphics.DrawString(toiki, pFont1, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
        pFont1.Dispose()
        ' The row comes from the slot on the page and the column from (i - 1) Mod 4; for i = 22,
        ' slot 6 puts the graph in the second row, second column.
        For i = printingPosition To Math.Min(R_tousuu, printingPosition + 15)
            drawGraph(i)
            Select Case ((i - 1) Mod 16) + 1
                Case 1, 2, 3, 4
                    xPos = e.MarginBounds.Left + (w * ((i - 1) Mod 4))
                    yPos = e.MarginBounds.Top + offset
                Case 5, 6, 7, 8
                    xPos = e.MarginBounds.Left + (w * ((i - 1) Mod 4))
                    yPos = e.MarginBounds.Top + (h * 1) + offset
                Case 9, 10, 11, 12
                    xPos = e.MarginBounds.Left + (w * ((i - 1) Mod 4))
                    yPos = e.MarginBounds.Top + (h * 2) + offset
                Case 13, 14, 15, 16
                    xPos = e.MarginBounds.Left + (w * ((i - 1) Mod 4))
                    yPos = e.MarginBounds.Top + (h * 3) + offset
            End Select


            ' The image is read after drawGraph(i) has run for this horse.
            gagb1 = frm00Main.Picture1.Image

            e.Graphics.DrawImage(gagb1, xPos, yPos, w, h)
        Next
        'ページの描画が終了したとき
        printingPosition += 16
        ' With 18 horses, page one prints 1 to 16 and page two prints 17 and 18; the counter then
        ' reaches 33, which ends the job.
        e.HasMorePages = (printingPosition <= R_tousuu) '残りの馬がいるときは次のページへ
        Exit Sub

    End Sub


End Module
End Namespace
