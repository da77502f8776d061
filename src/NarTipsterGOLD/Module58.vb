' Produces per-race composite chart images. pToJpegNew saves one chart JPEG per entry into a temp
' folder. pAllChartJpegNew then tiles up to twelve of those into a 4 by 3 sheet with a title line
' and per-cell captions, and writes it as a numbered JPEG that the PDF builder in Module59 looks
' for. workDir is module state set by subTekiseiChartToJpeg and read by every other method here,
' so that call has to run first. pAllChartJpeg and pToJpeg are a 3 by 3 variant and a
' screen-capture variant of the same steps.
Option Strict Off
Imports System.IO
Imports System.Drawing.Imaging

Namespace NarTipsterGOLD
Module Module58

    ''' <summary>
    ''' Base output folder: per-entry charts go into its temp subfolder, and composite sheets go
    ''' into the folder itself.
    ''' </summary>
    Dim workDir As String

    Public Sub subTekiseiChartToJpeg()
        workDir = "C:\VB\NarTipsterGOLD\PDF\chart"

        ' Button7 stays hidden while the export runs and is shown again at the end.
        frm00Main.Button7.Visible = False

        ' Deleting and recreating temp means the sheets below read only charts written in this
        ' run, not files left by an earlier race with more entries.
        Call F_DeleteFolder(workDir & "\temp")

        IO.Directory.CreateDirectory(workDir & "\temp")

        ' Layout is suspended on the chart and both grids while every chart is regenerated, then
        ' resumed in reverse order.
        frm00Main.Chart1.SuspendLayout()
        frm00Main.DataGridView2.SuspendLayout()
        frm00Main.gridTekiseiMoto.SuspendLayout()
        Call pToJpegNew()
        frm00Main.gridTekiseiMoto.ResumeLayout()
        frm00Main.DataGridView2.ResumeLayout()
        frm00Main.Chart1.ResumeLayout()


        ' Page 1 holds entries 1 to 12. Page 2 is built only when there are more than 12 entries,
        ' and it starts at entry 13.
        Call pAllChartJpegNew(1)
        If R_tousuu > 12 Then
            Call pAllChartJpegNew(2)
        End If

        frm00Main.Button7.Visible = True

    End Sub

    ''' <summary>
    ''' Draws a 2000 by 1400 sheet with cells of 500 by 425 pixels (a quarter of the width, times
    ''' 0.85). Rows sit at y = 30, 455 and 880. The 30-pixel top strip holds Label1's text with its
    ''' line breaks removed so it draws as one line.
    ''' </summary>
    Private Sub pAllChartJpegNew(pageNo As Integer)
        frm00Main.PictureGraphAll.Width = 2000
        frm00Main.PictureGraphAll.Height = CInt(frm00Main.PictureGraphAll.Width * 0.7)

        Dim bm As New Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)
        Dim g As Graphics = Graphics.FromImage(bm)
        g.Clear(Color.White)
        Dim gX As Integer
        Dim gY As Integer
        Dim gW As Integer
        Dim gH As Integer
        Dim topS As Integer = 30

        gX = 0
        gY = 0
        gW = CInt(frm00Main.PictureGraphAll.Width / 4)
        gH = CInt(gW * 0.85)

        Dim f As New Font("MS UI Gothic", 12)
        Dim s As String


        s = frm00Main.Label1.Text
        s = s.Replace(vbCr, "").Replace(vbLf, "")
        g.DrawString(s, f, Brushes.Black, 0, 0)

        Dim st As Integer
        ' st is how many cells this page fills: R_tousuu 15 gives 12 on page 1 and 3 on page 2.
        Select Case pageNo
            Case 1
                If R_tousuu < 13 Then
                    st = R_tousuu
                Else
                    st = 12
                End If
            Case 2
                st = R_tousuu - 12
        End Select


        For i = 1 To st
            Select Case i
                Case 1, 2, 3, 4
                    gX = gW * (i - 1)
                    gY = topS
                Case 5, 6, 7, 8
                    gX = gW * (i - 5)
                    gY = gH * 1 + topS
                Case 9, 10, 11, 12
                    gX = gW * (i - 9)
                    gY = gH * 2 + topS
            End Select
            Dim workNo As Integer
            ' Maps the cell to an entry number, so page 2, cell 1 reads 13-chart.jpg.
            workNo = i + (pageNo - 1) * 12
            Dim img As Image = Image.FromFile( _
              workDir & "\temp\" & workNo & "-chart.jpg")
            g.DrawImage(img, gX, gY, gW, gH)
            ' Disposing right after drawing releases the file, since Image.FromFile keeps it open
            ' while the image lives.
            img.Dispose()
            ' The caption is drawn over the cell's top-left corner: mark, entry number, the 番
            ' suffix and name.
            s = sirusi(workNo) & workNo & "番" & U_name(workNo)
            g.DrawString(s, f, Brushes.Black, gX, gY)
        Next
        f.Dispose()
        g.Dispose()


        frm00Main.PictureGraphAll.Image = bm
        frm00Main.PictureGraphAll.Visible = False

        With frm00Main.PictureGraphAll
            If Not .Image Is Nothing Then
                ' The file name is the two-digit race number plus the page: R_no 5, page 2 gives
                ' 05all-chart2.jpg, the pattern Module59 looks for.
                .Image.Save(workDir & "\" & Format(R_no, "00") & "all-chart" & pageNo & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            If Not .Image Is Nothing Then
                ' The bitmap is disposed and detached after saving, so the picture box holds no
                ' image between runs.
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
    End Sub


    ''' <summary>
    ''' 3 by 3 layout with nine cells per page. Each cell is CInt(2000 / 3) = 667 wide and CInt(667
    ''' * 0.55) = 367 tall.
    ''' </summary>
    Private Sub pAllChartJpeg(pageNo As Integer)
        frm00Main.PictureGraphAll.Width = 2000
        frm00Main.PictureGraphAll.Height = CInt(frm00Main.PictureGraphAll.Width * 0.7)

        Dim bm As New Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)
        Dim g As Graphics = Graphics.FromImage(bm)
        g.Clear(Color.White)
        Dim gX As Integer
        Dim gY As Integer
        Dim gW As Integer
        Dim gH As Integer
        Dim topS As Integer = 30

        gX = 0
        gY = 0
        gW = CInt(frm00Main.PictureGraphAll.Width / 3)
        gH = CInt(gW * 0.55)

        Dim f As New Font("MS UI Gothic", 12)
        Dim s As String


        s = frm00Main.Label1.Text
        s = s.Replace(vbCr, "").Replace(vbLf, "")
        g.DrawString(s, f, Brushes.Black, 0, 0)

        Dim st As Integer
        Select Case pageNo
            Case 1
                If R_tousuu < 9 Then
                    st = R_tousuu
                Else
                    st = 9
                End If
            Case 2
                st = R_tousuu - 9
        End Select


        For i = 1 To st
            Select Case i
                Case 1, 2, 3
                    gX = gW * (i - 1)
                    gY = topS
                Case 4, 5, 6
                    gX = gW * (i - 4)
                    gY = gH * 1 + topS
                Case 7, 8, 9
                    gX = gW * (i - 7)
                    gY = gH * 2 + topS
            End Select
            Dim img As Image = Image.FromFile( _
              workDir & "\temp\" & i & "-chart.jpg")
            g.DrawImage(img, gX, gY, gW, gH)
        Next


        frm00Main.PictureGraphAll.Image = bm
        frm00Main.PictureGraphAll.Visible = False

        With frm00Main.PictureGraphAll
            If Not .Image Is Nothing Then
                .Image.Save(workDir & "\" & Format(R_no, "00") & "all-chart" & pageNo & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Regenerates the chart for each entry and saves it as temp\N-chart.jpg, the names
    ''' pAllChartJpegNew reads. booTwitter and booGraph are set before each subTekiseiChart call.
    ''' </summary>
    Private Sub pToJpegNew()
        booTwitter = True
        frm00Main.ComboBox2.Visible = True

        For i = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "Chart・・・" & i & "/" & R_tousuu
            booGraph = True
            Call subTekiseiChart(i)
            frm00Main.Chart1.SaveImage(workDir & "\temp\" & i & "-chart.jpg", ImageFormat.Jpeg)
        Next

    End Sub

    ''' <summary>
    ''' Captures the whole form instead of saving the chart control. It then crops the 875 by 465
    ''' region at (10, 175) and writes it back under the same name.
    ''' </summary>
    Private Sub pToJpeg()
        frm00Main.TabMain.SelectedIndex = 11
        booTwitter = True
        frm00Main.ComboBox2.Visible = True

        For i = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "Chart・・・" & i & "/" & R_tousuu
            ' Refreshing before and after the chart call makes the captured form show the updated
            ' status text and chart.
            frm00Main.Refresh()
            booGraph = True
            Call subTekiseiChart(i)
            frm00Main.Refresh()
            Call outForm01MainToJpeg(workDir & "\temp\" & i & "-chart")
            Dim gf1 As System.Drawing.Bitmap = _
                New System.Drawing.Bitmap(workDir & "\temp\" & i & "-chart.jpg")
            Dim cloneRect As Rectangle
            cloneRect = New Rectangle(10, 175, 875, 465)
            ' 画像を切り抜く
            Dim trim As Bitmap = gf1.Clone(cloneRect, gf1.PixelFormat)
            ' The source bitmap is disposed before saving to the same path, because a Bitmap
            ' loaded from a file keeps that file locked.
            gf1.Dispose()
            ' 保存
            trim.Save(workDir & "\temp\" & i & "-chart.jpg", ImageFormat.Jpeg)

            trim.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Renders the form at its full current size and saves it with .jpg appended to the given name.
    ''' </summary>
    Private Sub outForm01MainToJpeg(strFileName As String)
        Dim bmp As New Bitmap(frm00Main.Width, frm00Main.Height)

        frm00Main.DrawToBitmap(bmp, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))
        bmp.Save(strFileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        bmp.Dispose()

    End Sub

End Module
End Namespace
