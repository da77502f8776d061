' Exports race material as PDFs with iTextSharp. outJpegBacyu and outJpegGraph each run a drawing
' routine that fills a form picture box, save its image as a JPEG, then release it. pdfZyoCreat
' builds a landscape A4 document from three parts: a cover table, a legend image, and two image
' pages for each index from 1 to tarRno, read from numbered JPEG files. pdfBacyu and pdfGraph each
' wrap one image into a one-page PDF. Every PDF routine closes the document before the stream it
' writes to.
Option Compare Text

Imports System.Data.OleDb

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Drawing.Printing

Imports System.IO

Namespace WindowsApplication1

Module Module22

    '#################################### PDF作成 #######################################
    Public Sub pdfZyoCreat(tarDate As DateTime, tarZyo As String, tarRno As Integer, zyunkaiNo As Integer)
        ' The JPEG pair bacyuNN/graphNN must already exist for every index 1..tarRno. The result
        ' has 1 + 2 × tarRno pages, so tarRno 12 gives 25 pages and tarRno 0 gives only the cover
        ' page.
        Dim doc As New Document(PageSize.A4.Rotate) '回転
        Dim i As Integer, pdfPath As String, laName As String
        Dim fs As FileStream
        Dim tate As String
        Dim jpegfilepath As String
        Dim image As iTextSharp.text.Image
        Dim list As ArrayList
        Dim row As String()
        Dim cell As Cell
        Dim font As iTextSharp.text.Font, fontg As iTextSharp.text.Font
        Dim table1 As Table

        ' The first character of F_myPath() is used as the drive letter. The trailing backslash
        ' lets file names be appended directly.
        pdfPath = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\"

        'PDFファイル作成
        Select Case tarZyo
            ' Maps the venue name to the short code used in the file name. An unrecognised venue
            ' gets an empty code, so the name ends right after the date.
            Case "金沢"
                laName = "Kana"
            Case "名古"
                laName = "Nago"
            Case "笠松"
                laName = "Kasa"
            Case "大井"
                laName = "Ooi"
            Case "川崎"
                laName = "Kawa"
            Case "船橋"
                laName = "Huna"
            Case "浦和"
                laName = "Ura"
            Case "園田"
                laName = "Sono"
            Case "姫路"
                laName = "Hime"
            Case "高知"
                laName = "Kochi"
            Case "盛岡"
                laName = "Mori"
            Case "水沢"
                laName = "Mizu"
            Case "旭川"
                laName = "Asa"
            Case "札幌"
                laName = "Saxtu"
            Case "門別"
                laName = "Mon"
            Case "佐賀"
                laName = "Saga"
            Case "荒尾"
                laName = "Ara"
            Case "福山"
                laName = "Huku"
            Case Else
                laName = ""
        End Select
        ' zyunkaiNo 3 becomes "03-", followed by the yyMMdd date and the code, e.g. "Kana" for 金沢.
        ' The file goes inside a subfolder named by the same yyMMdd date.
        tate = pdfPath & Format(tarDate, "yyMMdd") & "\" & Format(zyunkaiNo, "00") & "-" & Format(tarDate, "yyMMdd") & laName & ".pdf"


        ' FileMode.Create overwrites an existing file but does not create the date folder, so that
        ' folder must already exist.
        fs = New FileStream(tate, FileMode.Create, FileAccess.Write)
        Try


        'Document オブジェクトと FileStream オブジェクトの関連付けの設定
        PdfWriter.GetInstance(doc, fs)

        'Document オブジェクトのプロパティ設定（詳細情報）
        doc.AddTitle(Format(tarDate, "yy/MM/dd") & tarZyo)
        doc.AddAuthor("SampleAuthor/地方競馬予想屋君")


        'Document オブジェクトのオープン
        doc.Open()

        '日本語フォントの設定（ＭＳ ゴシック、サイズ１８）
        font = New iTextSharp.text.Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", BaseFont.IDENTITY_H, True), 18)

        '0ページ目
        doc.NewPage()


        '第１章テーブルの作成
        '項目数を指定した Table オブジェクトの作成
        table1 = New Table(2)
        '枠線の幅を指定
        table1.Width = 100
        '列幅の設定
        table1.Widths = New Single() {0.25F, 0.75F}
        'セルデータの左寄せ(0)、中央揃え(1)、右寄せ(2)の指定
        table1.DefaultHorizontalAlignment = 1
        '上寄せ(4)、中央揃え(5)、下寄せ(6)の指定
        table1.DefaultVerticalAlignment = 5
        '枠線とデータの間の余白設定
        table1.Padding = 3
        'セルとセルの間の余白設定
        table1.Spacing = 0
        '枠線の色を指定
        table1.BorderColor = New iTextSharp.text.Color(0, 0, 0)
        'セルの作成（タイトル）
        Dim tate2 As String

        cell = New Cell(New Phrase("title", font))
        '背景の色を指定
        cell.GrayFill = 0.8F
        table1.AddCell(cell)
        ' Only the heading spells out 名古屋. The file name keeps the short code.
        If tarZyo = "名古" Then
            tate2 = "名古屋"
        Else
            tate2 = tarZyo
        End If
        ' The venue text becomes part of the Format pattern, so it is copied literally as long as
        ' it contains no date-format letters.
        cell = New Cell(New Phrase(Format(tarDate, "yyyy年M月d日 " & tate2 & "競馬の指数"), font))
        '背景の色を指定
        cell.GrayFill = 0.6F
        table1.AddCell(cell)
        '配列リストの作成
        list = New ArrayList
        '１番目のデータ
        list.Add(New String() {"作成者", "SampleAuthor/地方競馬予想屋君"})
        '２番目のデータ
        list.Add(New String() {"提供日", Format(Now, "yyyy年M月d日")})
        '3番目のデータ
        list.Add(New String() {"URL", "http://www.racing-tips.example/"})
        'データを表にするためのループ
        For Each row In list
            'セルを作成する
            cell = New Cell(New Phrase(row(0), font))
            table1.AddCell(cell)
            ' The value column is right-aligned cell by cell, overriding the table's centred
            ' default. The issue date comes from Now, not from tarDate.
            cell = New Cell(New Phrase(row(1), font))
            '右寄せに設定
            cell.HorizontalAlignment = 2
            table1.AddCell(cell)
        Next


        doc.Add(table1)

        '改行の追加
        fontg = New iTextSharp.text.Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", BaseFont.IDENTITY_H, True), 14)
        doc.Add(New Paragraph("", fontg))   '①
        doc.Add(New Paragraph("□グラフ凡例", fontg))   '②

        jpegfilepath = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\" & "graphMoto.jpg" '凡例画像のファイルパスを指定
        'ファイルパスから Image オブジェクトを生成
        image = iTextSharp.text.Image.GetInstance(jpegfilepath)
        image.ScalePercent(70) '画像を縮小
        doc.Add(image) 'Document オブジェクトに画像を追加


        '1～末尾のページ
        For i = 1 To tarRno
            'ページの作成
            doc.NewPage()

            'ファイルパスから Image オブジェクトを生成
            image = iTextSharp.text.Image.GetInstance(pdfPath & "\" & "出力" & "\" & "bacyu" & Format(i, "00") & ".jpg")
            ' Each index i adds two pages, both read from the 出力 subfolder with i padded to two
            ' digits: bacyu05.jpg at 27%, then graph05.jpg at 26%. A missing file makes
            ' GetInstance throw and ends the export.
            image.ScalePercent(27) '画像を縮小
            doc.Add(image) 'Document オブジェクトに画像を追加

            'ページの作成
            doc.NewPage()

            'ファイルパスから Image オブジェクトを生成
            image = iTextSharp.text.Image.GetInstance(pdfPath & "\" & "出力" & "\" & "graph" & Format(i, "00") & ".jpg")
            image.ScalePercent(26) '画像を縮小
            doc.Add(image) 'Document オブジェクトに画像を追加

        Next

        Finally
        'Document オブジェクトのクローズ
        If doc.IsOpen() Then doc.Close()
        ' The document is closed first because closing it flushes the remaining PDF content
        ' through the writer into fs. IsOpen covers failures that happen before doc.Open.
        fs.Close()
        End Try

    End Sub

    '---------------------------------------------------------
    'jpeg 印用枠作成
    '---------------------------------------------------------
    Public Sub outJpegBacyu(jpegFileName As String)

        '中央競馬東西別画像表示調整用
        Call drawPrintBacyuPicture()

        ' Saves whatever drawPrintBacyuPicture left in Picture3; if the box holds no image, no
        ' file is written. Disposing and clearing the image frees the bitmap, so the next call
        ' starts empty.
        With frm00Main.Picture3
            '画像を JPEG で保存
            If .Image IsNot Nothing Then .Image.Save(jpegFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
            '画像の解放（必要な場合）
            If .Image IsNot Nothing Then .Image.Dispose() : .Image = Nothing
        End With

    End Sub
    '---------------------------------------------------------
    'jpeg グラフ作成
    '---------------------------------------------------------
    Public Sub outJpegGraph(jpegFileName As String)

        '中央競馬東西別グラフ用画像表示調整
        Call drawAllGraph()

        ' Same save-then-release steps for the combined graph that drawAllGraph places in
        ' PictureGraphAll.
        With frm00Main.PictureGraphAll
            '画像を JPEG で保存
            If .Image IsNot Nothing Then .Image.Save(jpegFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
            '画像の解放（必要な場合）
            If .Image IsNot Nothing Then .Image.Dispose() : .Image = Nothing
        End With

    End Sub
    '---------------------------------------------------------
    'PDF データ保存
    '---------------------------------------------------------
    Public Sub pdfBacyu(tarFileName As String)

        ' test.jpg is resolved against the current working directory. The 27% scale matches the
        ' bacyu pages of pdfZyoCreat.
        Dim doc As Document = New Document(PageSize.A4.Rotate) '回転
        Dim fs As FileStream = New System.IO.FileStream(tarFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Try
        Dim image As iTextSharp.text.Image
        Call PdfWriter.GetInstance(doc, fs)
        Call doc.Open()
        Call doc.NewPage()

        '画像の保存
        image = iTextSharp.text.Image.GetInstance("test.jpg")
        image.ScalePercent(27)
        Call doc.Add(image)

        Finally
        If doc.IsOpen() Then doc.Close()
        fs.Close()
        End Try

    End Sub

    Public Sub pdfGraph(tarFileName As String)

        ' Counterpart of pdfBacyu that uses the graph pages' 26% scale and reads the same
        ' test.jpg.
        Dim doc As Document = New Document(PageSize.A4.Rotate) '回転
        Dim fs As FileStream = New System.IO.FileStream(tarFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Try
        Dim image As iTextSharp.text.Image
        Call PdfWriter.GetInstance(doc, fs)
        Call doc.Open()
        Call doc.NewPage()

        '画像の保存
        image = iTextSharp.text.Image.GetInstance("test.jpg")
        image.ScalePercent(26)
        Call doc.Add(image)

        Finally
        If doc.IsOpen() Then doc.Close()
        fs.Close()
        End Try

    End Sub


End Module
End Namespace
