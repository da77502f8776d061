' Assembles a landscape A4 PDF for the date in frm02Kanri.TextBox1 from the JPEGs that picAll
' writes to the Out folder. pdfZyoCreatJra rereads the same CSV into this module's own arrays. It
' writes a cover page with a two-column table and a legend image, then adds one page per filled
' slot. The document and its file stream are closed in nested Finally blocks whether or not
' building succeeds.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace NarTipsterGOLD
Module Module24
    ''' <summary>
    ''' These module-level arrays are separate from Module23's, even though they share names;
    ''' readKaisai below fills them from the same CSV.
    ''' </summary>
    Dim strJarFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\jraSpGraphDataLab\Picture\"
    Dim strPdfFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF_JRA\"

    Dim strKaiZyo(50) As String
    Dim intRno(50) As Integer
    Dim intRtousuu(50) As Integer
    Dim strInfo(50) As String

    Public Sub pdfZyoCreatJra()
        Call readKaisai()

        Dim targetDate As Date
        ' Under Option Strict Off the box text is converted to Date implicitly, and unparseable
        ' text throws before any file is created.
        targetDate = frm02Kanri.TextBox1.Text

        '----------Start makePdf----------
        'PDFドキュメント
        Dim pdfDoc As New Document(PageSize.A4.Rotate()) 'LANDSCAPE
        ' The output file is "JRA" plus an eight-digit year-month-day, and FileMode.Create
        ' overwrites any earlier file of that name.
        Dim strPdfName As String = strPdfFolder & "JRA" & Format(targetDate, "yyyyMMdd") & ".pdf"
        Dim FS As New FileStream(strPdfName, FileMode.Create, FileAccess.Write)
        Try
        ' GetInstance binds the writer to FS, and Open must come before any NewPage or Add.
        Dim writer As PdfWriter = PdfWriter.GetInstance(pdfDoc, FS)
        'PDFオブジェクトヘッダー情報の設定
        pdfDoc.AddTitle(Format(targetDate, "yy/MM/dd") & "JRA")
        pdfDoc.AddAuthor("Oakhill/地方競馬予想屋君")
        '文書を開く
        pdfDoc.Open()
        'デフォルトフォントfont
        Dim fontTitle As New Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", _
                        BaseFont.IDENTITY_H, BaseFont.EMBEDDED), 18)
        '改ページ
        pdfDoc.NewPage()
        '２カラムの表を作成
        Dim table3 As New Table(2)
        ' Width is a percentage of the page width, and Widths splits it 25/75 between the label
        ' and value columns.
        table3.Width = 100
        table3.Widths = New Single() {0.25F, 0.75F} '1つめと2つめのセルの幅をしめす
        table3.DefaultHorizontalAlignment = Element.ALIGN_CENTER
        table3.DefaultVerticalAlignment = Element.ALIGN_MIDDLE 'テキスト垂直方向中央揃え
        table3.Padding = 3 'セル内余白
        table3.Spacing = 0 'セル間隔
        table3.BorderColor = New BaseColor(0, 0, 0) '枠線の色
        'セルを作成
        Dim cell3 As New Cell(New Phrase("title", fontTitle))
        cell3.GrayFill = 0.8F ' セルの背景色（グレースケール指定）
        table3.AddCell(cell3)
        'セルを作成
        cell3 = New Cell(New Phrase(Format(targetDate, "yyyy年M月d日 中央競馬の指数"), fontTitle))
        cell3.GrayFill = 0.6F '背景色の濃いグレー指定
        table3.AddCell(cell3)
        'テーブルに２列でデータを追加
        Dim data As New ArrayList
        data.Add(New String() {"作成者", "Oakhill/地方競馬予想屋君"})
        data.Add(New String() {"提供日", Format(Now, "yyyy年M月d日")})
        data.Add(New String() {"URL", "http://www.tipster.example/"})
        ' Each row array holds a label then a value; values are right-aligned, while labels keep
        ' the table's centered default.
        For Each row As String() In data
            '項目列
            cell3 = New Cell(New Phrase(row(0), fontTitle))
            table3.AddCell(cell3)
            '内容列
            cell3 = New Cell(New Phrase(row(1), fontTitle))
            cell3.HorizontalAlignment = Element.ALIGN_RIGHT
            table3.AddCell(cell3)
        Next
        pdfDoc.Add(table3)

        'まず基本フォントのfont
        Dim fontBody As New Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", _
                        BaseFont.IDENTITY_H, BaseFont.EMBEDDED), 14)
        pdfDoc.Add(New Paragraph("", fontBody))
        pdfDoc.Add(New Paragraph("□グラフ凡例", fontBody))

        Dim strKeyFilePath As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\graphMoto.jpg"
        ' The legend picture comes from the sibling PDF folder and is shrunk to 70 percent; a
        ' missing file throws, but the Finally still closes the document.
        Dim img1 As Image = Image.GetInstance(strKeyFilePath)
        img1.ScalePercent(70)
        pdfDoc.Add(img1)

        'make pdf
        For i As Integer = 1 To 50
            ' The loop starts at 1 because readKaisai leaves slot 0 empty. Each filled slot gets
            ' its own page holding the JPEG named venue code plus two-digit race number, scaled to
            ' 26 percent.
            If strKaiZyo(i) <> "" Then
                '改ページ
                pdfDoc.NewPage()
                img1 = Image.GetInstance(strPdfFolder & "Out\" & strKaiZyo(i) & Format(intRno(i), "00") & ".jpg")
                img1.ScalePercent(26)
                pdfDoc.Add(img1)

            End If
        Next

        Finally
            'PDFドキュメントを閉じる（※必ず閉じること）
            Try
                ' IsOpen skips closing a document that failed before Open, and the inner Finally
                ' closes FS even if Close throws.
                If pdfDoc.IsOpen() Then pdfDoc.Close()
            Finally
                FS.Close()
            End Try
        End Try
    End Sub
    Private Sub readKaisai()
        Array.Clear(strKaiZyo, 0, strKaiZyo.Length)
        Dim sr As New StreamReader(strJarFolder & "00.csv", System.Text.Encoding.GetEncoding("shift_jis"))

        Dim strKaisai As String = sr.ReadLine()
        Dim i As Integer
        Dim stArr() As String
        ' This uses the same end condition as Module23's reader: Nothing at end of file equals "",
        ' so reading stops at the end or at a blank line.
        Do Until strKaisai = ""
            i += 1
            stArr = Split(strKaisai, ",")

            strKaiZyo(i) = stArr(0)
            intRno(i) = stArr(1)
            intRtousuu(i) = stArr(2)
            strInfo(i) = stArr(3)

            'read 00
            strKaisai = sr.ReadLine()
        Loop
        sr.Close()

    End Sub
End Module
End Namespace
