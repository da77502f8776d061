' Builds one combined picture per race listed in a Shift_JIS CSV, then hands off to pdfZyoCreatJra
' to make the PDF. modPdfJra checks the date and calls readKaisai. readKaisai fills four parallel
' arrays (venue code, race number, runner count, header text) starting at index 1. modPdfJra then
' empties the Out folder and calls picAll for each filled slot. picAll tiles each runner's bitmap
' into a grid on a 3000-pixel-wide canvas and saves the result as a JPEG under Out, where the PDF
' builder loads it by the same name pattern.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Namespace NarTipsterGOLD
Module Module23
    Dim tarDate As Date
    ''' <summary>
    ''' Both folders sit on the drive letter taken from the first character of F_myPath(), so the
    ''' folder tree follows the drive the program runs from.
    ''' </summary>
    Dim strJarFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\jraSpGraphDataLab\Picture\"
    Dim strPdfFolder As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF_JRA\"

    ''' <summary>
    ''' These are parallel arrays filled by readKaisai: slot i holds one CSV row, and slot 0 stays
    ''' empty.
    ''' </summary>
    Dim strKaiZyo(50) As String
    Dim intRno(50) As Integer
    Dim intRtousuu(50) As Integer
    Dim strInfo(50) As String

    Public Sub modPdfJra()
        ' An empty date box stops the run before any file is touched, and CDate below throws if
        ' the text is not a date.
        If frm02Kanri.TextBox1.Text = "" Then
            MsgBox("select date!!")
            Exit Sub
        End If
        tarDate = CDate(frm02Kanri.TextBox1.Text)
        Call readKaisai()

        ' Dir returns an empty string when nothing matches, and Kill raises an error for a
        ' wildcard that matches no file, so the delete is guarded by this check.
        Dim strKeyFileName As String = Dir(strPdfFolder & "Out\*.*")
        If Len(strKeyFileName) > 1 Then
            Kill(strPdfFolder & "Out\*.*")
        End If

        'make graph
        Dim i As Integer
        ' Slot 0 and unused slots hold empty strings and are skipped.
        For i = 0 To 50
            If strKaiZyo(i) <> "" Then
                Call picAll(i)
            End If
        Next
        ' This runs only after every picture is saved, because the PDF pages load the JPEGs
        ' written by picAll.
        Call pdfZyoCreatJra()

        MsgBox("complet!!")
    End Sub
    Private Sub picAll(ByVal i As Integer)
        ' The canvas is 3000 by 2100 pixels; the top 30 pixels (hInfo) hold the header text and
        ' the rest is split into grid cells.
        frm00Main.PictureGraphAll.Width = 3000
        frm00Main.PictureGraphAll.Height = frm00Main.PictureGraphAll.Width * 0.7
        Dim bmp As New Bitmap(frm00Main.PictureGraphAll.Width, frm00Main.PictureGraphAll.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Try
        g.Clear(Color.White)

        Dim hInfo As Integer = 30
        Dim defX As Integer = 0
        Dim defY As Integer = 0
        ' Up to 16 runners use a 4 by 4 grid: sx = 3000/4 = 750 and sy = CInt(2070/4) = 518,
        ' because 517.5 rounds to even. Runner 7 lands in the second row at x = 750*2 = 1500, y =
        ' 518+30 = 548.
        If intRtousuu(i) <= 16 Then
            Dim sx As Integer = CInt(frm00Main.PictureGraphAll.Width / 4)
            Dim sy As Integer = CInt((frm00Main.PictureGraphAll.Height - hInfo) / 4)
            '14font
            Dim f As New Font("MS UI Gothic", 14)
            g.DrawString(strInfo(i), f, Brushes.Black, 0, 0)
            f.Dispose()

            For j As Integer = 1 To intRtousuu(i)
                Select Case j
                    Case 1, 2, 3, 4
                        defX = sx * (j - 1)
                        defY = hInfo
                    Case 5, 6, 7, 8
                        defX = sx * (j - 5)
                        defY = sy * 1 + hInfo
                    Case 9, 10, 11, 12
                        defX = sx * (j - 9)
                        defY = sy * 2 + hInfo
                    Case 13, 14, 15, 16
                        defX = sx * (j - 13)
                        defY = sy * 3 + hInfo
                End Select
                ' Each runner image is named venue code + two-digit race number + two-digit runner
                ' number, so race 3, runner 7 ends in "0307.bmp"; a missing file throws and goes
                ' to the Catch.
                Using src As Image = Bitmap.FromFile(strJarFolder & strKaiZyo(i) & Format(intRno(i), "00") & Format(j, "00") & ".bmp")
                    g.DrawImage(src, defX, defY, sx, sy)
                End Using
            Next
        Else
            ' More than 16 runners use rows of five: sx = 600 and sy = CInt(2070/5) = 414, and the
            ' four rows cover runners 1 to 20.
            Dim sx As Integer = CInt(frm00Main.PictureGraphAll.Width / 5)
            Dim sy As Integer = CInt((frm00Main.PictureGraphAll.Height - hInfo) / 5)
            '14font
            Dim f As New Font("MS UI Gothic", 14)
            g.DrawString(strInfo(i), f, Brushes.Black, 0, 0)
            f.Dispose()

            For j As Integer = 1 To intRtousuu(i)
                Select Case j
                    Case 1, 2, 3, 4, 5
                        defX = sx * (j - 1)
                        defY = hInfo
                    Case 6, 7, 8, 9, 10
                        defX = sx * (j - 6)
                        defY = sy * 1 + hInfo
                    Case 11, 12, 13, 14, 15
                        defX = sx * (j - 11)
                        defY = sy * 2 + hInfo
                    Case 16, 17, 18, 19, 20
                        defX = sx * (j - 16)
                        defY = sy * 3 + hInfo
                End Select
                Using src As Image = Bitmap.FromFile(strJarFolder & strKaiZyo(i) & Format(intRno(i), "00") & Format(j, "00") & ".bmp")
                    g.DrawImage(src, defX, defY, sx, sy)
                End Using
            Next
        End If
        Catch
            ' On any failure the unfinished bitmap is released and the error is passed up; Finally
            ' releases the Graphics in both paths.
            bmp.Dispose()
            Throw
        Finally
            g.Dispose()
        End Try

        frm00Main.PictureGraphAll.Image = bmp
        frm00Main.PictureGraphAll.Visible = False

        ' The saved name is venue code + two-digit race number, which is the pattern
        ' pdfZyoCreatJra loads from Out.
        Dim strSavePic As String = strPdfFolder & "Out\" & strKaiZyo(i) & Format(intRno(i), "00") & ".jpg"
        With frm00Main.PictureGraphAll
            ' The picture box image is bmp itself, so disposing it releases the bitmap, and
            ' clearing Image stops the control from holding a disposed object.
            If Not .Image Is Nothing Then
                'save
                .Image.Save(strSavePic, System.Drawing.Imaging.ImageFormat.Jpeg)
                'release
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        bmp.Dispose()
    End Sub
    Private Sub readKaisai()
        Array.Clear(strKaiZyo, 0, strKaiZyo.Length)
        Array.Clear(intRno, 0, intRno.Length)
        Array.Clear(intRtousuu, 0, intRtousuu.Length)
        Array.Clear(strInfo, 0, strInfo.Length)
        ' Each CSV line is venue code, race number, runner count and header text, and the numeric
        ' columns are converted implicitly under Option Strict Off.
        Dim sr As New StreamReader(strJarFolder & "00.csv", System.Text.Encoding.GetEncoding("shift_jis"))

        Dim strKaisai As String = sr.ReadLine()
        Dim i As Integer
        Dim stArr() As String
        ' ReadLine returns Nothing at end of file, which equals "" in VB, so the loop ends at the
        ' end of the file or at the first blank line.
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
