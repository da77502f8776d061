' Builds one large bitmap of all per-horse graphs for PictureGraphAll. For each horse it calls
' drawGraph, then scales whatever Picture1 holds into that horse's grid slot below a title band.
' The finished bitmap replaces the box's image and the box is hidden.
Imports System.Data.OleDb

Namespace WindowsApplication1

Module Module3

    '--------------------------------------------
    '全馬ニックスデータの描画
    Public Sub drawAllGraph()
        Dim U As Integer
        Dim font As Font

        ' The fixed 3000 x 2100 canvas is split into a 4 x 4 grid, or 4 x 5 for more than 16
        ' horses, so every horse gets its own slot.
        frm00Main.PictureGraphAll.Width = 3000
        frm00Main.PictureGraphAll.Height = frm00Main.PictureGraphAll.Width * 0.7

        '基準値の位置設定
        Dim bmp As New Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)

        '作成したイメージ上の図形を描画するための Graphics の作成
        Dim g As Graphics = Graphics.FromImage(bmp)

        '背景色の設定
        g.Clear(Color.White)

        Dim sizeY As Integer = 30 'オープニング文字スペース
        Dim gdx As Integer = 0
        Dim gdy As Integer = 0

        Dim graphWidth As Integer   'グラフ１個の幅
        Dim graphHeight As Integer  'グラフ１個の高さ
        '第一四半分幅の設定
        graphWidth = frm00Main.PictureGraphAll.Width / 4
        ' Each slot is 3000 / 4 = 750 wide. The height is (2100 − 30) / 4 = 517.5, which the
        ' Integer assignment rounds to 518; above 16 horses it is 2070 / 5 = 414.
        graphHeight = (frm00Main.PictureGraphAll.Height - sizeY) / If(R_tousuu > 16, 5, 4)

        font = New Font("MS UI Gothic", 14)
        '全馬データの描画
        Dim taiouStr As String
        taiouStr = frm00Main.Label1.Text
        g.DrawString(frm00Main.Label1.Text, font, Brushes.Black, 0, 0)
        '単馬データの描画
        For U = 1 To R_tousuu
            '個馬のデータを作成(frm00main.picture1の大きさに基づいて算定)
            Call drawGraph(U)
            'ずらす幅の設定
            Select Case U
                ' Horse 6, for example, lands at x = 750 × 1 = 750, y = 518 + 30 = 548. Numbers
                ' above 20 match no case and reuse the previous slot.
                Case 1, 2, 3, 4
                    gdx = graphWidth * (U - 1)
                    gdy = sizeY
                Case 5, 6, 7, 8
                    gdx = graphWidth * (U - 5)
                    gdy = graphHeight * 1 + sizeY
                Case 9, 10, 11, 12
                    gdx = graphWidth * (U - 9)
                    gdy = graphHeight * 2 + sizeY
                Case 13, 14, 15, 16
                    gdx = graphWidth * (U - 13)
                    gdy = graphHeight * 3 + sizeY
                Case 17, 18, 19, 20
                    gdx = graphWidth * (U - 17)
                    gdy = graphHeight * 4 + sizeY
            End Select
            g.DrawImage(frm00Main.Picture1.Image, gdx, gdy, graphWidth, graphHeight)
        Next

        g.Dispose()
        font.Dispose()

        ' The old image is disposed only after the new bitmap is assigned, so the box never shows
        ' a disposed image.
        Dim oldImage As Image = frm00Main.PictureGraphAll.Image
        frm00Main.PictureGraphAll.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()

        frm00Main.PictureGraphAll.Visible = False
    End Sub


End Module
End Namespace
