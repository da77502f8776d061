' Prints the graphs of all horses in the loaded race on one landscape page. printGraph stops with
' an error message when frm00Main.Picture1 has no image, picks the printer's A4 size when one is
' listed, and prints only after the page setup dialog returns OK. pd_PrintPage draws the title,
' then calls drawGraph for each horse in turn and draws the resulting Picture1 image into one cell
' of a grid four columns wide.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Namespace NarTipsterGOLD
Module Module19
    Dim printingText As String
    Dim printingPosition As Integer
    Dim printFont As Font

    Public Sub printGraph()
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

        'A4用紙サイズを選択する
        Dim s As PaperSize
        Dim pk As PaperKind = PaperKind.A4

        Dim err_flg As Boolean = False
        ' When several listed sizes are A4, the last one wins; when none is A4, the printer's
        ' default paper size stays in place.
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
        ' Cancelling the dialog prints nothing and leaves the module unchanged.
        If psd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pd.Print()
        End If

        Exit Sub
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object,
        ByVal e As Printing.PrintPageEventArgs)

        Dim strTitle As String
        Dim fnt1 As Font
        ' Row moves every cell 10 units down so that the grid starts below the title line.
        Dim Row As Integer = 10
        Dim printFont As Font
        Dim printing_left As Integer
        Dim printing_top As Integer
        Dim printing_width As Integer
        Dim printing_height As Integer
        Dim i As Integer
        Dim taPict As Image

        'おまじない
        printing_left = e.MarginBounds.Left
        printing_top = e.MarginBounds.Top
        ' Each cell is a quarter of the margin area; a width of 1000 gives 250. More than 16
        ' horses take a fifth row.
        printing_width = e.MarginBounds.Width / 4
        printing_height = e.MarginBounds.Height / If(R_tousuu > 16, 5, 4)

        'フォントの設定
        printFont = New Font("MS UI Gothic", 6)

        strTitle = frm00Main.Label1.Text
        e.Graphics.DrawString(strTitle, printFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
        printFont.Dispose()

        For i = 1 To R_tousuu

            drawGraph(i)
            ' Horse i goes to column (i - 1) Mod 4 and row (i - 1) \ 4; horse 6, for example,
            ' lands at Left + width and Top + height + 10. For more than 20 horses no case
            ' matches, so the cell keeps the previous horse's position.
            Select Case i
                Case 1, 2, 3, 4
                    printing_left = e.MarginBounds.Left + printing_width * (i - 1)
                    printing_top = e.MarginBounds.Top + Row
                Case 5, 6, 7, 8
                    printing_left = e.MarginBounds.Left + printing_width * (i - 5)
                    printing_top = e.MarginBounds.Top + printing_height * 1 + Row
                Case 9, 10, 11, 12
                    printing_left = e.MarginBounds.Left + printing_width * (i - 9)
                    printing_top = e.MarginBounds.Top + printing_height * 2 + Row
                Case 13, 14, 15, 16
                    printing_left = e.MarginBounds.Left + printing_width * (i - 13)
                    printing_top = e.MarginBounds.Top + printing_height * 3 + Row
                Case 17, 18, 19, 20
                    printing_left = e.MarginBounds.Left + printing_width * (i - 17)
                    printing_top = e.MarginBounds.Top + printing_height * 4 + Row
            End Select

            ' Picture1 is read again after each drawGraph call, so each cell shows the image as
            ' drawGraph left it for that horse.
            taPict = frm00Main.Picture1.Image
            e.Graphics.DrawImage(taPict, printing_left, printing_top, printing_width, printing_height)
        Next

        'PrintDocumentに次ページはないことを通知する
        e.HasMorePages = False

        Exit Sub
    End Sub
End Module
End Namespace
