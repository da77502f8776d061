' Builds one composite JPEG per race listed in the day's CSV, then hands off to the PDF builder.
' modPdfJra first reads and parses the date from the management form. It then loads the race list
' into the module arrays through readKaisai, empties the Out folder, and calls picAll for each
' filled slot. picAll tiles the per-runner bitmaps into an off-screen bitmap and saves it to Out,
' named by race code plus two-digit race number. pdfZyoCreatJra has to run after those JPEGs
' exist, because it embeds them by the same names.
Option Compare Text
Option Strict Off
Option Explicit On

Namespace WindowsApplication1
Module Module23
    ''' <summary>
    ''' Both folders sit on the drive whose letter is the first character of the application path.
    ''' </summary>
    Private strJarFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\jraSpGraphDataLab\Picture\"
    Private strPdfFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF_JRA\"

    ''' <summary>
    ''' Parallel arrays indexed by CSV line number; readKaisai fills them from slot 1, so slot 0 is
    ''' never written by it.
    ''' </summary>
    Private strKaiZyo(50) As String
    Private intRno(50) As Integer
    Private intRtousuu(50) As Integer
    Private strInfo(50) As String
    Private tarDate As Date

    Public Sub modPdfJra()
        If frm02Kanri.TextBox1.Text = "" Then
            MsgBox("select date!!")
            Exit Sub
        End If
        tarDate = CDate(frm02Kanri.TextBox1.Text)
        readKaisai()

        Dim strBuff As String
        ' Dir returns the first matching file name or an empty string, so a non-empty result means
        ' Out still holds files from an earlier run, and those are deleted before new JPEGs are
        ' written.
        strBuff = Dir(strPdfFolder & "Out\*.*", vbNormal)
        If Len(strBuff) > 1 Then
            Call Kill(strPdfFolder & "Out\*.*")
        End If

        Dim i As Integer
        For i = 0 To 50
            If strKaiZyo(i) <> "" Then
                Call picAll(i)
            End If
        Next

        ' Runs only after every composite JPEG has been saved, because it loads them back by file
        ' name.
        pdfZyoCreatJra()

        MsgBox("complet!!")
    End Sub

    Private Sub picAll(ByVal i As Integer)
        'PictureGraphAll
        frm00Main.PictureGraphAll.Width = 3000
        ' The canvas is 3000 x 2100 pixels, and the top 30 pixels (yMoto) are kept for the
        ' caption.
        frm00Main.PictureGraphAll.Height = frm00Main.PictureGraphAll.Width * 0.7

        Dim bmp As Bitmap = New Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Color.White)

        Dim yMoto As Integer = 30

        '倍率設定
        Dim w0 As Integer
        Dim h0 As Integer
        Dim xx As Integer = 0
        Dim yy As Integer = 0

        ' Up to 16 runners use a 4x4 grid: w0 = 3000/4 = 750 and h0 = (2100-30)/4 = 517.5, rounded
        ' to 518 when stored in an Integer. More runners use five columns, with w0 = 600 and h0 =
        ' 2070/5 = 414.
        If intRtousuu(i) <= 16 Then
            w0 = frm00Main.PictureGraphAll.Width / 4
            h0 = (frm00Main.PictureGraphAll.Height - yMoto) / 4

            Dim fnt As Font = New Font("MS UI Gothic", 14)
            g.DrawString(strInfo(i), fnt, Brushes.Black, 0, 0)

            For j As Integer = 1 To intRtousuu(i)
                ' Each case maps runner j to a column and row. For example, j = 6 gives column 1,
                ' row 1, so xx = 750 and yy = 518 + 30 = 548.
                Select Case j
                    Case 1, 2, 3, 4
                        xx = w0 * (j - 1)
                        yy = yMoto
                    Case 5, 6, 7, 8
                        xx = w0 * (j - 5)
                        yy = h0 * 1 + yMoto
                    Case 9, 10, 11, 12
                        xx = w0 * (j - 9)
                        yy = h0 * 2 + yMoto
                    Case 13, 14, 15, 16
                        xx = w0 * (j - 13)
                        yy = h0 * 3 + yMoto
                End Select

                ' The tile name is race code + two-digit race number + two-digit runner number, so
                ' code AB, race 5, runner 3 reads AB0503.bmp. Using releases the file after each
                ' draw.
                Using img As Image = Image.FromFile(strJarFolder & strKaiZyo(i) & Format(intRno(i), "00") & Format(j, "00") & ".bmp")
                    g.DrawImage(img, xx, yy, w0, h0)
                End Using
            Next
        Else
            w0 = frm00Main.PictureGraphAll.Width / 5
            h0 = (frm00Main.PictureGraphAll.Height - yMoto) / 5

            Dim fnt As Font = New Font("MS UI Gothic", 14)
            g.DrawString(strInfo(i), fnt, Brushes.Black, 0, 0)

            For j As Integer = 1 To intRtousuu(i)
                ' Five tiles per row here. For example, j = 12 gives column 1, row 2, so xx = 600
                ' and yy = 828 + 30 = 858.
                Select Case j
                    Case 1, 2, 3, 4, 5
                        xx = w0 * (j - 1)
                        yy = yMoto
                    Case 6, 7, 8, 9, 10
                        xx = w0 * (j - 6)
                        yy = h0 * 1 + yMoto
                    Case 11, 12, 13, 14, 15
                        xx = w0 * (j - 11)
                        yy = h0 * 2 + yMoto
                    Case 16, 17, 18, 19, 20
                        xx = w0 * (j - 16)
                        yy = h0 * 3 + yMoto
                End Select

                Using img As Image = Image.FromFile(strJarFolder & strKaiZyo(i) & Format(intRno(i), "00") & Format(j, "00") & ".bmp")
                    g.DrawImage(img, xx, yy, w0, h0)
                End Using
            Next
        End If

        frm00Main.PictureGraphAll.Image = bmp
        frm00Main.PictureGraphAll.Visible = False

        ' This name must match the one pdfZyoCreatJra builds; race code AB, race 5 gives AB05.jpg.
        Dim myPicPathName As String = strPdfFolder & "Out\" & strKaiZyo(i) & Format(intRno(i), "00") & ".jpg"
        With frm00Main.PictureGraphAll
            If (Not .Image Is Nothing) Then
                .Image.Save(myPicPathName, System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            If (Not .Image Is Nothing) Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        g.Dispose()
        bmp.Dispose()
    End Sub

    Private Sub readKaisai()
        Dim i As Integer
        ' Clearing first keeps races from an earlier date out of the arrays when the new CSV has
        ' fewer lines.
        Array.Clear(strKaiZyo, 0, strKaiZyo.Length)
        Array.Clear(intRno, 0, intRno.Length)
        Array.Clear(intRtousuu, 0, intRtousuu.Length)
        Array.Clear(strInfo, 0, strInfo.Length)

        'ファイル読込
        Dim sr As New System.IO.StreamReader(strJarFolder & "00.csv", _
          System.Text.Encoding.GetEncoding("shift_jis"))

        'ファイルの末尾まで読み込む
        Try
        Dim line As String = sr.ReadLine()
        ' Stops at the first blank line as well as at end of file, because the Nothing that
        ' ReadLine returns compares equal to an empty string.
        Do While line <> ""
            i = i + 1
            'ここでlineを処理する
            Dim buf() As String
            ' Each line is expected as code, race number, runner count, caption. A line with fewer
            ' than four fields throws, and Finally still closes the reader.
            buf = Split(line, ",")
            strKaiZyo(i) = buf(0)
            intRno(i) = CInt(buf(1))
            intRtousuu(i) = CInt(buf(2))
            strInfo(i) = buf(3)

            '次の行を読み込む
            line = sr.ReadLine()
        Loop

        '閉じる
        Finally
        sr.Close()
        End Try
    End Sub

End Module
End Namespace
