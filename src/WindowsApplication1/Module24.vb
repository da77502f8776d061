' Assembles the day's PDF: a landscape A4 title page with a summary table and a legend image,
' followed by one page per race holding the composite JPEG written earlier into the Out folder.
' pdfZyoCreatJra reloads the race list through this module's own readKaisai and takes the file
' name and title from the date in the management form. The document is built inside Try, so the
' document and then the stream are closed even when building fails.
Option Compare Text
Option Strict Off
Option Explicit On

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html

Namespace WindowsApplication1
Module Module24
    ''' <summary>
    ''' These are the same folders Module23 uses, and the race pages are read from the Out subfolder
    ''' of strPdfFolder.
    ''' </summary>
    Private strJarFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\jraSpGraphDataLab\Picture\"
    Private strPdfFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF_JRA\"
    ''' <summary>
    ''' These are separate copies of the race arrays, filled here from the same CSV and not shared
    ''' with Module23.
    ''' </summary>
    Private strKaiZyo(50) As String
    Private intRno(50) As Integer
    Private intRtousuu(50) As Integer
    Private strInfo(50) As String

    Public Sub pdfZyoCreatJra()
        readKaisai()
        Dim tarDate As Date
        tarDate = CDate(frm02Kanri.TextBox1.Text)

        '文書を作成
        Dim doc As New Document(PageSize.A4.Rotate())
        'ファイルのパス
        Dim filePath As String = strPdfFolder & "JRA" & Format(tarDate, "yyyyMMdd") & ".pdf"
        'ファイルストリームを開く
        Dim fs As New System.IO.FileStream(filePath, System.IO.FileMode.Create, _
            System.IO.FileAccess.Write)
        '関連付けをする
        Dim writer As PdfWriter = PdfWriter.GetInstance(doc, fs)
        'ドキュメントに情報を追加
        doc.AddTitle(Format(tarDate, "yy/MM/dd") & "JRA")

        doc.AddAuthor("Caldaria/地方競馬予想屋君")
        ''文書を開く
        doc.Open()
        Try

        '日本語のフォント
        Dim fontGothic As Font
        ' IDENTITY_H with embedding enabled lets Japanese text render, and the ",0" suffix selects
        ' the first face in the font collection file.
        fontGothic = New Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", BaseFont.IDENTITY_H, True), 18)

        'すべて日本語のフォント指定
        doc.NewPage()
        ' Two columns that take 25% and 75% of the table width, which is set to the full page
        ' width.
        Dim tbl As New Table(2)
        tbl.Width = 100
        tbl.Widths = New Single(1) {0.25, 0.75}
        tbl.DefaultHorizontalAlignment = Element.ALIGN_CENTER
        tbl.DefaultVerticalAlignment = Element.ALIGN_MIDDLE
        tbl.Padding = 3
        tbl.Spacing = 0
        tbl.BorderColor = New Color(0, 0, 0)

        Dim acell As New Cell(New Phrase("title", fontGothic))
        acell.GrayFill = 0.8
        tbl.AddCell(acell)
        acell = New Cell(New Phrase(Format(tarDate, "yyyy年M月d日 中央競馬の指数"), fontGothic))
        acell.GrayFill = 0.6
        tbl.AddCell(acell)

        ' Each two-string array becomes a label cell followed by a right-aligned value cell.
        Dim cell As New ArrayList
        cell.Add(New String() {"作成者", "Caldaria/地方競馬予想屋君"})
        cell.Add(New String() {"提供日", Format(Now, "yyyy年M月d日")})
        cell.Add(New String() {"URL", "http://www.tipster.example/"})
        Dim elem As String()
        For Each elem In cell
            acell = New Cell(New Phrase(elem(0), fontGothic))
            tbl.AddCell(acell)
            acell = New Cell(New Phrase(elem(1), fontGothic))
            acell.HorizontalAlignment = Element.ALIGN_RIGHT
            tbl.AddCell(acell)
        Next
        doc.Add(tbl)

        Dim fontGothic2 As Font
        fontGothic2 = New Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", BaseFont.IDENTITY_H, True), 14)
        doc.Add(New Paragraph("", fontGothic2))
        doc.Add(New Paragraph("□グラフ凡例", fontGothic2))

        Dim img0 As Image
        Dim myPicPathName0 As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\graphMoto.jpg"
        img0 = Image.GetInstance(myPicPathName0)
        ' The legend image is placed at 70% of its natural size.
        img0.ScalePercent(70)
        doc.Add(img0)

        ' Starts at 1 because readKaisai fills from slot 1. Empty slots are skipped, so each
        ' listed race gets exactly one page.
        For i As Integer = 1 To 50
            If strKaiZyo(i) <> "" Then
                doc.NewPage()

                Dim img As Image
                Dim myPicPathName As String = strPdfFolder & "Out\" & strKaiZyo(i) & Format(intRno(i), "00") & ".jpg"

                img = Image.GetInstance(myPicPathName)
                ' Scaling to 26% shrinks the 3000 x 2100 composite so it fits on one page.
                img.ScalePercent(26)
                doc.Add(img)
            End If
        Next

        Finally
            Try
                ' doc.Close finishes the PDF, and the inner Finally still closes the stream if it
                ' throws.
                doc.Close()
            Finally
                fs.Close()
            End Try
        End Try
    End Sub

    Private Sub readKaisai()
        Dim i As Integer

        'ファイル読込
        Dim sr As New System.IO.StreamReader(strJarFolder & "00.csv", _
          System.Text.Encoding.GetEncoding("shift_jis"))

        'ファイルの末尾まで読み込む
        Dim line As String = sr.ReadLine()
        Array.Clear(strKaiZyo, 0, strKaiZyo.Length)
        ' Reads until the first blank line or end of file, filling slot i from 1 upward for each
        ' line.
        Do While line <> ""
            i = i + 1
            'ここでlineを処理する
            Dim buf() As String
            buf = Split(line, ",")
            strKaiZyo(i) = buf(0)
            intRno(i) = CInt(buf(1))
            intRtousuu(i) = CInt(buf(2))
            strInfo(i) = buf(3)

            '次の行を読み込む
            line = sr.ReadLine()
        Loop

        '閉じる
        sr.Close()
    End Sub
End Module
End Namespace
