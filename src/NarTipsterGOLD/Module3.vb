' Composes many small per-runner graphs into one sheet bitmap on the main form's PictureGraphAll
' box. Each cell calls drawGraph for one runner, then scales whatever Picture1.Image then holds
' into a grid slot below a header line taken from Label1. drawAllGraph02 builds a 3 by 3 page of
' up to nine runners, saves it to the given JPEG and frees it. drawAllGraph lays out all R_tousuu
' runners and leaves the bitmap in the picture box for a later save. Both depend on the globals
' R_tousuu, Picture1 and Label1 being set before the call.
Namespace NarTipsterGOLD
Module Module3
    '-----------------------------------------------------------------------------------------------------
    ' 　全レースグラフ
    '-----------------------------------------------------------------------------------------------------
    Public Sub drawAllGraph02(ByVal jpegFileName As String, ByVal pageNo As Integer)


        ' The sheet is 2000 by 1400 pixels. Integer assignment rounds the cell size to 667 wide
        ' and (1400-30)/3 = 457 high.
        frm00Main.PictureGraphAll.Width = 2000
        frm00Main.PictureGraphAll.Height = frm00Main.PictureGraphAll.Width * 0.7

        Dim MYBMP As New System.Drawing.Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)
        Dim myGraphic As Graphics = Graphics.FromImage(MYBMP)
        Dim i As Integer
        Dim r As Integer
        Dim hx As Integer
        Dim hy As Integer
        Dim gh As Integer

        Dim textY As Integer = 30

        myGraphic.Clear(Color.White)
        hx = 0
        hy = 0
        r = frm00Main.PictureGraphAll.Width / 3
        gh = (frm00Main.PictureGraphAll.Height - textY) / 3

        '
        ' 一行目を書く
        '
        Dim font1 As New System.Drawing.Font("MS UI Gothic", 12)
        Dim kaisekiString As String
        kaisekiString = frm00Main.Label1.Text
        ' Line breaks are removed so the header stays on one line inside the 30-pixel band above
        ' the grid.
        kaisekiString = kaisekiString.Replace(vbCr, "").Replace(vbLf, "")
        myGraphic.DrawString(kaisekiString, font1, Brushes.Black, 0, 0)

        '
        ' ループ回数を決める
        '
        Dim toLoop As Integer
        ' Page 1 draws up to nine runners; page 2 draws the rest. For example, with 12 runners
        ' page 2 draws 3 cells for runners 10 to 12. With nine or fewer runners, page 2 loops zero
        ' times; any other pageNo leaves toLoop at 0.
        Select Case pageNo
            Case 1
                If R_tousuu < 9 Then
                    toLoop = R_tousuu
                Else
                    toLoop = 9
                End If
            Case 2
                toLoop = R_tousuu - 9
        End Select

        For i = 1 To toLoop

            ' グラフを描く
            drawGraph(i + (pageNo - 1) * 9)

            '
            ' 貼付け場所を決める
            '
            Select Case i
                ' Slot i goes to column (i-1) mod 3 and row (i-1)\3. For example, i=5 lands at
                ' x=667, y=457+30=487.
                Case 1, 2, 3
                    hx = r * (i - 1)
                    hy = textY
                Case 4, 5, 6
                    hx = r * (i - 4)
                    hy = (gh * 1) + textY
                Case 7, 8, 9
                    hx = r * (i - 7)
                    hy = (gh * 2) + textY
            End Select

            '
            ' 貼付け実行
            '
            myGraphic.DrawImage(frm00Main.Picture1.Image, hx, hy, r, gh)

        Next

        myGraphic.Dispose()
        font1.Dispose()

        ' The finished bitmap is stored in the hidden picture box, saved to jpegFileName, then
        ' disposed and cleared, so nothing stays in memory after the call.
        frm00Main.PictureGraphAll.Image = MYBMP
        frm00Main.PictureGraphAll.Visible = False

        Dim localPictureBox As System.Windows.Forms.PictureBox = frm00Main.PictureGraphAll
        If Not localPictureBox.Image Is Nothing Then
            localPictureBox.Image.Save(jpegFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        If Not localPictureBox.Image Is Nothing Then
            localPictureBox.Image.Dispose()
            localPictureBox.Image = Nothing
        End If


        localPictureBox = Nothing

    End Sub

    '-----------------------------------------------------------------------------------------------------
    ' 　16レースグラフ
    '-----------------------------------------------------------------------------------------------------
    Public Sub drawAllGraph()

        ' The 16-race sheet is 3000 by 2100 pixels, a 4 by 4 grid (4 by 5 for more than 16) under
        ' the 30 pixel header.
        frm00Main.PictureGraphAll.Width = 3000
        frm00Main.PictureGraphAll.Height = frm00Main.PictureGraphAll.Width * 0.7

        Dim MYBMP As New System.Drawing.Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)
        Dim myGraphic As Graphics = Graphics.FromImage(MYBMP)
        Dim i As Integer
        Dim r As Integer
        Dim hx As Integer
        Dim hy As Integer
        Dim gh As Integer

        Dim textY As Integer = 30

        myGraphic.Clear(Color.White)
        hx = 0
        hy = 0
        ' The cells are 750 pixels wide. Their height is (2100-30)/4 = 517.5, rounded to 518, or
        ' 2070/5 = 414 when there are more than 16 runners.
        r = frm00Main.PictureGraphAll.Width / 4
        gh = (frm00Main.PictureGraphAll.Height - textY) / If(R_tousuu > 16, 5, 4)

        '
        ' 一行目を書く
        '
        Dim font1 As New System.Drawing.Font("MS UI Gothic", 14)
        Dim kaisekiString As String
        kaisekiString = frm00Main.Label1.Text
        ' Label1 text is drawn as is, so a multi-line label spills below the 30-pixel header band.
        myGraphic.DrawString(frm00Main.Label1.Text, font1, Brushes.Black, 0, 0)


        For i = 1 To R_tousuu
            ' グラフを描く
            drawGraph(i)

            '
            ' 貼付け場所を決める
            '
            Select Case i
                ' Worked example with 16 runners: i=14 gives x=750*(14-13)=750 and
                ' y=518*3+30=1584.
                Case 1, 2, 3, 4
                    hx = r * (i - 1)
                    hy = textY
                Case 5, 6, 7, 8
                    hx = r * (i - 5)
                    hy = (gh * 1) + textY
                Case 9, 10, 11, 12
                    hx = r * (i - 9)
                    hy = (gh * 2) + textY
                Case 13, 14, 15, 16
                    hx = r * (i - 13)
                    hy = (gh * 3) + textY
                Case 17, 18, 19, 20
                    hx = r * (i - 17)
                    hy = (gh * 4) + textY

            End Select

            '
            ' 貼付け実行
            '
            myGraphic.DrawImage(frm00Main.Picture1.Image, hx, hy, r, gh)

        Next

        myGraphic.Dispose()
        font1.Dispose()

        ' The bitmap is left in the picture box unsaved; outJpegGraph saves it and then disposes
        ' it.
        frm00Main.PictureGraphAll.Image = MYBMP
        frm00Main.PictureGraphAll.Visible = False

    End Sub

End Module
End Namespace
