' Gathers the composite chart sheets from the chart folder into one landscape A4 PDF, one image
' per page. The PDF is saved in a folder named by R_date as yyMMdd. Races 1 to 12 are checked in
' order, and a race's second sheet follows its first.
Option Strict Off
'pdf
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace NarTipsterGOLD
Module Module59

    Public Sub subPdfTekiseiChart()
        Dim docS As New Document(PageSize.A4.Rotate())
        Dim i As Integer
        Dim fol As String = "C:\VB\NarTipsterGOLD\認証\" & Format(R_date, "yyMMdd") & "\"
        Dim workDir As String = "C:\VB\NarTipsterGOLD\PDF\chart"
        Dim zyo As String
        ' Maps the venue in R_zyo to an ASCII prefix for the file name. A venue with no match
        ' gives an empty prefix.
        Select Case R_zyo
            Case "金沢"
                zyo = "Kanazawa"
            Case "名古"
                zyo = "Nagoya"
            Case "笠松"
                zyo = "Kasamatu"
            Case "大井"
                zyo = "Ooi"
            Case "川崎"
                zyo = "Kawawsaki"
            Case "船橋"
                zyo = "Hunabasi"
            Case "浦和"
                zyo = "Urawa"
            Case "園田"
                zyo = "Sonoda"
            Case "姫路"
                zyo = "Himezi"
            Case "高知"
                zyo = "Kochi"
            Case "盛岡"
                zyo = "Morioka"
            Case "水沢"
                zyo = "Mizusawa"
            Case "旭川"
                zyo = "Asahikawa"
            Case "札幌"
                zyo = "Saxtu"
            Case "門別"
                zyo = "Monbetu"
            Case "佐賀"
                zyo = "Saga"
            Case "荒尾"
                zyo = "Arao"
            Case "福山"
                zyo = "Hukuyama"
            Case Else
                zyo = ""
        End Select
        ' The file name is the venue prefix, then month and day as MMdd, then chart.pdf.
        ' FileMode.Create overwrites an existing file of that name.
        Dim pdfFile As String = fol & zyo & Format(R_date, "MMdd") & "chart.pdf"

        Dim fs As New System.IO.FileStream _
            (pdfFile, IO.FileMode.Create, IO.FileAccess.Write)
        'PDF出力の設定をする
        Dim writer As PdfWriter = PdfWriter.GetInstance(docS, fs)
        docS.Open()
        Dim pdfFont As Font = New Font(iTextSharp.text.pdf.BaseFont.CreateFont( _
                                    "c:\windows\fonts\msgothic.ttc,0", _
                                    BaseFont.IDENTITY_H, BaseFont.EMBEDDED), 18)

        ' Races with no sheet are skipped without error. A second sheet is added only when the
        ' first exists.
        For i = 1 To 12
            If System.IO.File.Exists(workDir & "\" & Format(i, "00") & "all-chart1.jpg") Then
                docS.NewPage()
                Dim img As Image = Image.GetInstance(workDir & "\" & Format(i, "00") & "all-chart1.jpg")
                ' At 39 percent, a 2000 by 1400 pixel sheet is placed at 780 by 546 points.
                img.ScalePercent(39.0F)
                docS.Add(img)
                If System.IO.File.Exists(workDir & "\" & Format(i, "00") & "all-chart2.jpg") Then
                    docS.NewPage()
                    Dim img2 As Image = Image.GetInstance(workDir & "\" & Format(i, "00") & "all-chart2.jpg")
                    img2.ScalePercent(39.0F)
                    docS.Add(img2)
                End If

            End If
        Next
        'PDFを閉じる
        docS.Close()

    End Sub


End Module
End Namespace
