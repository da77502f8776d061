' Builds landscape A4 PDF reports with iTextSharp from JPEG images that already exist on disk, and
' writes the drawings in the main form's picture boxes out as JPEG files. pdfZyoCreat writes a
' title table, a legend image and a deviation image, then four or five pages for each race in the
' requested range. The per-race images are read from the output folder under the chosen root, so
' they must be written before the PDF is built. The two JPEG routines first call a drawing
' routine, then save the image it leaves in a picture box, then dispose it. The globals R_zyo and
' R_tousuu choose the output root and the fallback runner count.
Imports System.IO
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports System.Data.OleDb

Namespace NarTipsterGOLD
Module Module22
    '------------------------------------------------------
    ' PDFデータの作成（レース毎、競馬場毎）
    '
    '   tarDate         ：对象の日付
    '   tarZyo          ：対象の競馬場
    '   tarRno          ：対象のレース番号
    '   zyunkaiNo       ：レース場の何周目か
    '   startNo         ：開始するレース番号
    '------------------------------------------------------
    Public Sub pdfZyoCreat(ByVal tarDate As Date, ByVal tarZyo As String, ByVal tarRno As Integer, ByVal zyunkaiNo As Integer, ByVal startNo As Integer)

        Dim document As Document = New Document(PageSize.A4.Rotate)
        Dim rno As Integer
        Dim pathString As String

        ' The root is chosen from the first character of the global R_zyo, not from tarZyo. A
        ' full-width "Ｊ" prefix selects the fixed C: folder; any other value uses the drive letter
        ' taken from the first character of F_myPath().
        If Mid(R_zyo, 1, 1) <> "Ｊ" Then
            pathString = Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\PDF\"
        Else
            pathString = "C:\VB\JraSpAnalyzerGOLD\認証\"
        End If

        Dim eigoZyo As String
        ' The romanized venue name becomes part of the file name. A venue not listed here leaves
        ' it empty, so the name ends straight after the date.
        Select Case tarZyo
            Case "金沢"
                eigoZyo = "Kanazawa"
            Case "名古"
                eigoZyo = "Nagoya"
            Case "笠松"
                eigoZyo = "Kasamatu"
            Case "大井"
                eigoZyo = "Ooi"
            Case "川崎"
                eigoZyo = "Kawawsaki"
            Case "船橋"
                eigoZyo = "Hunabasi"
            Case "浦和"
                eigoZyo = "Urawa"
            Case "園田"
                eigoZyo = "Sonoda"
            Case "姫路"
                eigoZyo = "Himezi"
            Case "高知"
                eigoZyo = "Kochi"
            Case "盛岡"
                eigoZyo = "Morioka"
            Case "水沢"
                eigoZyo = "Mizusawa"
            Case "旭川"
                eigoZyo = "Asahikawa"
            Case "札幌"
                eigoZyo = "Saxtu"
            Case "門別"
                eigoZyo = "Monbetu"
            Case "佐賀"
                eigoZyo = "Saga"
            Case "荒尾"
                eigoZyo = "Arao"
            Case "福山"
                eigoZyo = "Hukuyama"
            Case "Ｊ札幌"
                eigoZyo = "Jsaxtuporo"
            Case "Ｊ函館"
                eigoZyo = "Jhakodate"
            Case "Ｊ福島"
                eigoZyo = "Jhukusima"
            Case "Ｊ新潟"
                eigoZyo = "Jniigata"
            Case "Ｊ東京"
                eigoZyo = "Jtokyo"
            Case "Ｊ中山"
                eigoZyo = "Jnakayama"
            Case "Ｊ中京"
                eigoZyo = "Jcyuukyou"
            Case "Ｊ京都"
                eigoZyo = "Jkyoto"
            Case "Ｊ阪神"
                eigoZyo = "Jhansin"
            Case "Ｊ小倉"
                eigoZyo = "Jkokura"
            Case Else
                eigoZyo = ""
        End Select

        Dim fileName As String
        ' Worked example: with startNo 1, zyunkaiNo 3 and venue 大井, the file is
        ' "<root><yyMMdd>\03-<yyMMdd>Ooi.pdf". startNo 0, or any other startNo with zyunkaiNo 0,
        ' gives the shared "-MainRace" name. Any other case adds "-LastR" after the venue.
        Select Case startNo
            Case 1
                fileName = pathString + Format(tarDate, "yyMMdd") + "\" + Format(zyunkaiNo, "00") + "-" + Format(tarDate, "yyMMdd") + eigoZyo + ".pdf"
            Case 0
                fileName = pathString + Format(tarDate, "yyMMdd") + "\" + Format(tarDate, "yyMMdd") + "-MainRace" + ".pdf"
            Case Else
                If zyunkaiNo = 0 Then
                    fileName = pathString + Format(tarDate, "yyMMdd") + "\" + Format(tarDate, "yyMMdd") + "-MainRace.pdf"
                Else
                    fileName = pathString + Format(tarDate, "yyMMdd") + "\" + Format(zyunkaiNo, "00") + "-" + Format(tarDate, "yyMMdd") + eigoZyo + "-LastR.pdf"
                End If
        End Select

        ' FileMode.Create overwrites an existing report. The dated folder must already exist, or
        ' the constructor throws before any PDF work starts.
        Dim fs As FileStream = New FileStream(fileName, FileMode.Create, FileAccess.Write)
        Try
        Dim writer As PdfWriter = PdfWriter.GetInstance(document, fs)

        ' Title and author metadata are set before Open, because iTextSharp writes the document
        ' info when the document opens.
        document.AddTitle(Format(tarDate, "yy/MM/dd") + tarZyo)
        document.AddAuthor("Sample Author/競馬予想サンプル")
        document.Open()

        ' フォントの設定
        Dim bFont As BaseFont = BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0",
                    "Identity-H", True)
        ' The base font above loads the first face of the MS Gothic collection with Identity-H
        ' encoding, embedded in the PDF, so the Japanese cell text renders. This 18-point size is
        ' used for the title table.
        Dim font As Font = New Font(bFont, 18)

        document.NewPage()

        '--------------------------------------------------------
        '   表ページ
        '--------------------------------------------------------

        Dim table As Table = New Table(2)
        table.Width = 100
        ' Relative widths give the label column a quarter of the full-page table and the value
        ' column three quarters.
        table.Widths = New Single() {0.25, 0.75}
        table.DefaultHorizontalAlignment = Element.ALIGN_CENTER
        table.DefaultVerticalAlignment = Element.ALIGN_MIDDLE
        table.Padding = 3
        table.Spacing = 0
        table.BorderColor = New BaseColor(0, 0, 0)

        Dim cell As Cell
        cell = New Cell(New Phrase("title", font)) 'セルの追加
        cell.GrayFill = 0.8F
        table.AddCell(cell)
        Dim tarZyoMei As String
        ' The short key 名古 is expanded only for the heading text; tarZyo itself stays unchanged
        ' for the file-name and image lookups.
        If tarZyo = "名古" Then
            tarZyoMei = "名古屋"
        Else
            tarZyoMei = tarZyo
        End If

        cell = New Cell(New Phrase(Format(tarDate, "yyyy年M月d日 " + tarZyoMei + "競馬の指数"), font)) 'セルの追加
        cell.GrayFill = 0.6F
        table.AddCell(cell)

        ' Each entry is a label/value pair that fills one table row. The label uses the default
        ' centered alignment and the value is right-aligned.
        Dim items As ArrayList = New ArrayList()
        items.Add(New String() {"作成者", "Sample Author/競馬予想サンプル"})
        items.Add(New String() {"提供日", Format(Now, "yyyy年M月d日")})
        items.Add(New String() {"URL", "http://www.tipster.example/"})
        For Each item As String() In items
            cell = New Cell(New Phrase(item(0), font)) 'セルの追加
            table.AddCell(cell)
            cell = New Cell(New Phrase(item(1), font)) 'セルの追加
            cell.HorizontalAlignment = Element.ALIGN_RIGHT
            table.AddCell(cell)
        Next item

        document.Add(table)

        '--------------------------------------------------------
        '   ２ページ　グラフの説明
        '--------------------------------------------------------
        Dim font2 As Font
        font2 = New Font(bFont, 14)
        document.Add(New Paragraph("", font2))
        document.Add(New Paragraph("□グラフ凡例", font2))

        Dim imagePath As String
        ' The legend image is always read from the drive of F_myPath(), even when the PDF root is
        ' the fixed C: folder.
        imagePath = Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\PDF\グラフ説明.jpg"
        Dim image As Image
        image = Image.GetInstance(imagePath)
        image.ScalePercent(55)
        document.Add(image)

        '----------------------------------------------
        '   偏差値情報
        If startNo = 1 Then
            ' startNo 1 uses the full-day deviation image; every other startNo uses the "-Last"
            ' variant. A missing image makes GetInstance throw, which ends the report.
            document.NewPage()
            image = Image.GetInstance("C:\VB\Shop\TwitterZenba\" + F_nagoyaName(tarZyo) + "偏差値予想.jpeg")
            image.ScalePercent(63)
            document.Add(image)

        Else
            document.NewPage()
            image = Image.GetInstance("C:\VB\Shop\TwitterZenba\" + F_nagoyaName(tarZyo) + "偏差値予想-Last.jpeg")
            image.ScalePercent(63)
            document.Add(image)
        End If

        ' Races run from startNo to tarRno inclusive, so startNo 0 also tries a race numbered 0. A
        ' race with no bacyu image is skipped entirely and adds no pages.
        For rno = startNo To tarRno

            '----------------------------------------------------------------------------
            '   バトル指数で見出しをチェック
            '----------------------------------------------------------------------------
            If Not System.IO.File.Exists(pathString + "\出力\bacyu" + Format(rno, "00") + ".jpg") Then
                Continue For
            End If

            '----------------------------------------------------------------------------
            '   バトル指数のデータ
            '----------------------------------------------------------------------------
            document.NewPage()

            Dim realTousuu As Integer
            ' A zero runner count from zyunkaiTousuu falls back to the global R_tousuu.
            realTousuu = zyunkaiTousuu(rno)
            If realTousuu = 0 Then
                realTousuu = R_tousuu
            End If

            ' Larger fields get a smaller scale so the taller image still fits the page. For
            ' example, 12 runners gives 27%, exactly 16 gives 25%, and 18 gives 23%.
            Select Case realTousuu
                Case Is <= 15
                    image = Image.GetInstance(pathString + "\出力\bacyu" + Format(rno, "00") + ".jpg")
                    image.ScalePercent(27)
                    document.Add(image)
                Case Is <= 16
                    image = Image.GetInstance(pathString + "\出力\bacyu" + Format(rno, "00") + ".jpg")
                    image.ScalePercent(25)
                    document.Add(image)
                Case Else
                    image = Image.GetInstance(pathString + "\出力\bacyu" + Format(rno, "00") + ".jpg")
                    image.ScalePercent(23)
                    document.Add(image)
            End Select

            '----------------------------------------------
            '   ３ページ　レースグラフ
            '----------------------------------------------
            document.NewPage()
            ' Unlike the bacyu image, the graph and simple images are not checked first. If either
            ' is missing once the race's bacyu image exists, GetInstance throws and the remaining
            ' races are not written.
            image = Image.GetInstance(pathString + "\出力\graph" + Format(rno, "00") + ".jpg")
            image.ScalePercent(39)
            document.Add(image)

            '　もし２ページめがあるなら出力
            If System.IO.File.Exists(pathString + "\出力\graph" + Format(rno, "00") + "-2.jpg") Then
                document.NewPage()
                image = Image.GetInstance(pathString + "\出力\graph" + Format(rno, "00") + "-2.jpg")
                image.ScalePercent(39)
                document.Add(image)
            End If
            '----------------------------------------------------------------------------
            '   ４ページ目　出馬表
            '----------------------------------------------------------------------------
            document.NewPage()
            image = Image.GetInstance(pathString + "\出力\simple" + Format(rno, "00") + ".jpg")
            image.ScalePercent(61)
            document.Add(image)
        Next rno

        Finally
            ' Closing in Finally ends the document even when an image load fails part-way, so the
            ' pages added so far are flushed.
            document.Close()
        End Try
    End Sub
    '------------------------------------------------------
    ' ジャペンを作成
    '
    '   jpegFileName         :jpegファイル名
    '------------------------------------------------------
    Public Sub outJpegBacyu(ByVal jpegFileName As String)
        ' Saves whatever Picture3 holds after drawPrintBacyuPicture returns; if it holds no image,
        ' no file is written. The image is then disposed and cleared, so each call starts with an
        ' empty picture box.
        Dim localPictureBox As System.Windows.Forms.PictureBox

        '   バックアップ用
        '
        drawPrintBacyuPicture()

        localPictureBox = frm00Main.Picture3

        If Not localPictureBox.Image Is Nothing Then
            localPictureBox.Image.Save(jpegFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        If Not localPictureBox.Image Is Nothing Then
            localPictureBox.Image.Dispose()
            localPictureBox.Image = Nothing
        End If
        localPictureBox = Nothing


    End Sub
    '------------------------------------------------------
    ' グラフジャペンを作成
    '
    '   jpegFileName         :jpegファイル名
    '------------------------------------------------------
    Public Sub outJpegGraph(ByVal jpegFileName As String)

        Dim localPictureBox As System.Windows.Forms.PictureBox

        ' drawAllGraph composes the grid into PictureGraphAll.Image. That bitmap is saved here and
        ' then disposed, so it cannot be reused after this call.
        drawAllGraph()

        localPictureBox = frm00Main.PictureGraphAll

        If Not localPictureBox.Image Is Nothing Then
            localPictureBox.Image.Save(jpegFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
        If Not localPictureBox.Image Is Nothing Then
            localPictureBox.Image.Dispose()
            localPictureBox.Image = Nothing
        End If

        localPictureBox = Nothing

    End Sub

    '------------------------------------------------------
    ' バックアップPDFデータの作成
    '------------------------------------------------------
    Sub pdfBacyu(ByVal tarFileName As String)
        ' Writes a one-page PDF from "test.jpg", resolved against the current working directory,
        ' scaled to 27%. On success the document is closed normally. On failure the document close
        ' is attempted with its own errors swallowed, then the stream is closed and the original
        ' exception is rethrown.
        Dim document As Document

        document = New Document(PageSize.A4.Rotate)

        Dim fs As FileStream = New FileStream(tarFileName, FileMode.Create, FileAccess.Write)
        Try
        Dim writer As PdfWriter = PdfWriter.GetInstance(document, fs)

        document.Open()

        document.NewPage()

        Dim image As Image
        image = Image.GetInstance("test.jpg")
        image.ScalePercent(27)
        document.Add(image)

        document.Close()
        Catch
            Try
                document.Close()
            Catch
            End Try
            fs.Close()
            Throw
        End Try
    End Sub
    '------------------------------------------------------
    ' グラフPDFデータの作成
    '------------------------------------------------------
    Sub pdfGraph(ByVal tarFileName As String)
        ' Same flow as pdfBacyu, using the same "test.jpg" source at a 26% scale.
        Dim document As Document

        document = New Document(PageSize.A4.Rotate)

        Dim fs As FileStream = New FileStream(tarFileName, FileMode.Create, FileAccess.Write)
        Try
        Dim writer As PdfWriter = PdfWriter.GetInstance(document, fs)

        document.Open()

        document.NewPage()

        Dim image As Image
        image = Image.GetInstance("test.jpg")
        image.ScalePercent(26)
        document.Add(image)

        document.Close()
        Catch
            Try
                document.Close()
            Catch
            End Try
            fs.Close()
            Throw
        End Try
    End Sub
End Module
End Namespace
