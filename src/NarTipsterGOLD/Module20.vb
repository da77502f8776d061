' Prints one picture filling the page margins. printBacyu checks that frm00Main.Picture1 has an
' image, calls drawPrintBacyuPicture, selects A4 landscape when the printer lists A4, and prints
' after the page setup dialog returns OK. pd_PrintPage draws frm00Main.Picture3, so that picture
' box must hold the image by then.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Namespace NarTipsterGOLD
Module Module20
    Dim printingText As String
    Dim printingPosition As Integer
    Dim printFont As Font

    Public Sub printBacyu()
        Dim pd As Printing.PrintDocument
        pd = New Printing.PrintDocument

        If frm00Main.Picture1.Image Is Nothing Then
            MessageBox.Show(
                "レースが読込まれていません。",
                "エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error
            )
            Exit Sub
        End If

        ' This runs before the dialog because the print handler reads frm00Main.Picture3.Image.
        Call drawPrintBacyuPicture()

        'A4用紙サイズを選択する
        Dim s As PaperSize
        Dim pk As PaperKind = PaperKind.A4

        Dim err_flg As Boolean = False
        For Each s In pd.PrinterSettings.PaperSizes
            If s.Kind = pk Then
                pd.DefaultPageSettings.PaperSize = s
                err_flg = True
            End If
        Next s

        pd.DefaultPageSettings.Landscape = True

        'PrintPageイベントハンドラを追加する
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        '内容を印刷する
        Dim psd As New PageSetupDialog()
        psd.Document = pd
        If psd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pd.Print()
        End If

        ' Picture3 is hidden whether the user printed or cancelled the dialog.
        frm00Main.Picture3.Visible = False

        Exit Sub
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object,
        ByVal e As Printing.PrintPageEventArgs)

        Dim printing_left As Integer = e.MarginBounds.Left
        Dim printing_top As Integer = e.MarginBounds.Top
        Dim taPict As Image

        taPict = frm00Main.Picture3.Image
        ' Drawing into MarginBounds stretches the image to the margin rectangle without keeping
        ' its aspect ratio.
        e.Graphics.DrawImage(taPict, e.MarginBounds)

        'PrintDocumentに次ページはないことを通知する
        e.HasMorePages = False

        Exit Sub
    End Sub

End Module
End Namespace
