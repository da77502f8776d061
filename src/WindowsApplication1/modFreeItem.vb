' Renders the main form's tabs to JPEG files and fills text templates for one race so they can be
' published. modFreeItem writes images and an HTML page under the NewHP free folder, and
' modTwitter writes images and a text file under the Twitter folder. Both empty their output
' folder with DeleteFolder and map each horse's mark into UnoRank. They then select a
' frm00Main.TabMain page before each outForm01MainToJpeg capture, because DrawToBitmap draws only
' what the form currently shows. Last, template placeholders are swapped for values built from the
' globals R_date, R_zyo, R_name, sirusi and U_name and from the analysis grid.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace WindowsApplication1
''' <summary>
''' Slots 1 to 4 hold the horse numbers marked ◎, ○, ▲ and △, and slot 0 is never set. They are
''' cleared on each call, so a mark that no horse carries leaves 0.
''' </summary>
Module modFreeItem
    ''' <summary>
    ''' Module-level, so the values persist between calls and are shared by both public subs.
    ''' </summary>
    Private UnoRank(5) As Integer

    Public Sub modFreeItem()
        ' Base name for every file this sub writes: the race date as six digits (yyMMdd) followed
        ' by the code F_Convert_zyocode returns for R_zyo. Each capture appends a suffix such as
        ' "syutu", then ".jpg".
        Dim strTarDateZyo As String = Format(R_date, "yyMMdd") & F_Convert_zyocode(R_zyo)

        ' Removes only the files directly inside the folder, so images from an earlier race do not
        ' remain. The Boolean result is not checked, and a missing folder is not created here.
        DeleteFolder("C:\VB\NewHP\free")

        ' Clears slots 1 to 4 only. The loop scans horses 1 to R_tousuu in ascending order, so
        ' when two horses carry the same mark the higher number wins: ◎ on horses 3 and 7 leaves
        ' UnoRank(1) = 7.
        Array.Clear(UnoRank, 1, 4)
        For ii As Integer = 1 To R_tousuu
            Select Case sirusi(ii)
                Case "◎"
                    UnoRank(1) = ii
                Case "○"
                    UnoRank(2) = ii
                Case "▲"
                    UnoRank(3) = ii
                Case "△"
                    UnoRank(4) = ii
            End Select
        Next

        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 0
        outForm01MainToJpeg("C:\VB\NewHP\free\" & strTarDateZyo & "syutu")

        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 1
        For ii As Integer = 1 To 4
            ' Each marked horse's graph is drawn and captured before the next is drawn, giving
            ' graph1 to graph4 in mark order. A slot still at 0 is passed to drawGraph as 0.
            drawGraph(UnoRank(ii))
            outForm01MainToJpeg("C:\VB\NewHP\free\" & strTarDateZyo & "graph" & CStr(ii))
        Next

        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 1
        ' booGraph is state shared with drawGraph. It is off only for this single drawing of the ◎
        ' horse and is set back to True, so later drawGraph calls see it on again.
        booGraph = False
        drawGraph(UnoRank(1))
        booGraph = True
        outForm01MainToJpeg("C:\VB\NewHP\free\" & strTarDateZyo & "hikaku")

        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 2
        outForm01MainToJpeg("C:\VB\NewHP\free\" & strTarDateZyo & "sisuu")

        Dim strMaxZyoi As String = ""
        Dim stURew(5) As String
        For ii As Integer = 0 To 3
            ' Reads the first four rows of gridBunseki. Column 1 must hold a horse number, because
            ' CInt of it indexes sirusi and U_name; column 8 is appended as is. A row holding 5
            ' for a ◎ horse adds " ◎5番", then the name, then the column 8 value.
            stURew(ii) = CStr(frm00Main.gridBunseki.Item(1, ii).Value)
            strMaxZyoi = strMaxZyoi & " " & sirusi(CInt(stURew(ii))) & stURew(ii) & "番" & U_name(CInt(stURew(ii))) & frm00Main.gridBunseki.Item(8, ii).Value
        Next
        Dim stKyori As String = frm00Main.cmbKyori.Text


        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 8
        outForm01MainToJpeg("C:\VB\NewHP\free\" & strTarDateZyo & "senkou")

        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 5
        outForm01MainToJpeg("C:\VB\NewHP\free\" & strTarDateZyo & "taisen")

        '------------------------------------------------------------------------------------------
        ' Construct the line to be appended
        Dim Motoweb As String
        ' The template is read with the system default code page, while the result is written out
        ' as UTF-8 further down.
        Dim readTextFile = New System.IO.StreamReader("C:\VB\NewHP\motoweb.txt", System.Text.Encoding.Default)
        Using (readTextFile)
            Do Until readTextFile.EndOfStream = True
                Dim A As String
                A = readTextFile.ReadLine
                ' Motoweb starts as Nothing, which concatenates as an empty string, so the result
                ' begins with a line break before the first template line.
                Motoweb = Motoweb & vbCrLf & A
            Loop
        End Using
        Motoweb = Motoweb
        ' Every "kkkkkk" becomes the same base name the image files were saved under.
        Motoweb = Replace(Motoweb, "kkkkkk", strTarDateZyo)

        For ii As Integer = 1 To 4
            ' Each zyoUma1 to zyoUma4 becomes mark, number, 番 and name for the horse in that slot:
            ' UnoRank(2) = 4 with ○ gives "○4番" plus U_name(4). "zyoUmaBan1" does not contain
            ' "zyoUma1", so the zyoUmaBan placeholders survive this pass for the loop below.
            Motoweb = Replace(Motoweb, "zyoUma" & CStr(ii), sirusi(UnoRank(ii)) & CStr(UnoRank(ii)) & "番" & U_name(UnoRank(ii)))
        Next
        Motoweb = Replace(Motoweb, "kyoriSibori", stKyori)
        Motoweb = Replace(Motoweb, "maxZyoi", strMaxZyoi)

        For ii As Integer = 1 To 4
            Motoweb = Replace(Motoweb, "zyoUmaBan" & CStr(ii), sirusi(UnoRank(ii)) & CStr(UnoRank(ii)) & "番")
        Next

        ' The two-character venue code "名古" is expanded to the full venue name; any other code
        ' just gets "競馬場" appended.
        If R_zyo = "名古" Then
            Motoweb = Replace(Motoweb, "keibazyo", "名古屋競馬場")
        Else
            Motoweb = Replace(Motoweb, "keibazyo", R_zyo & "競馬場")
        End If

        Motoweb = Replace(Motoweb, "raceName", R_name)
        Motoweb = Replace(Motoweb, "tardate", Format(R_date, "M月d日"))

        If R_zyo = "名古" Then
            ' Uses the same venue handling as keibazyo, prefixed by the month and day without
            ' leading zeros and followed by the race name in 「」.
            Motoweb = Replace(Motoweb, "PageLink", Format(R_date, "M/d") & ":名古屋競馬場「" & R_name & "」")
        Else
            Motoweb = Replace(Motoweb, "PageLink", Format(R_date, "M/d") & ":" & R_zyo & "競馬場「" & R_name & "」")
        End If

        ' Write the string to the file
        Dim objSW As StreamWriter
        ' Passing False overwrites any earlier page instead of appending to it.
        objSW = New StreamWriter("C:\VB\NewHP\freeMotoweb.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        objSW.WriteLine(Motoweb)
        objSW.WriteLine()
        objSW.Close()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub modTwitter()
        Dim strTarDateZyo As String = Format(R_date, "yyMMdd") & R_zyo & Format(R_no, "00")

        DeleteFolder("C:\VB\NewHP\Twitter")

        ' Unlike modFreeItem, the slots are not cleared first, so a mark no horse carries keeps
        ' the horse number left by the previous call.
        For ii As Integer = 1 To R_tousuu
            Select Case sirusi(ii)
                Case "◎"
                    UnoRank(1) = ii
                Case "○"
                    UnoRank(2) = ii
                Case "▲"
                    UnoRank(3) = ii
                Case "△"
                    UnoRank(4) = ii
            End Select
        Next

        frm00Main.TabMain.SelectedIndex = 0

        frm00Main.TabMain.SelectedIndex = 1
        ' Only marks 1 to 3 get a graph here, saved as guraph1 to guraph3.
        For ii As Integer = 1 To 3
            drawGraph(UnoRank(ii))
            outForm01MainToJpeg("C:\VB\NewHP\Twitter\guraph" & CStr(ii))
        Next

        frm00Main.TabMain.SelectedIndex = 2
        outForm01MainToJpeg("C:\VB\NewHP\Twitter\sisuu")

        Dim strMaxZyoi As String = ""
        Dim stURew(5) As String
        For ii As Integer = 0 To 3
            stURew(ii) = CStr(frm00Main.gridBunseki.Item(1, ii).Value)
            strMaxZyoi = strMaxZyoi & " " & sirusi(CInt(stURew(ii))) & stURew(ii) & "番" & U_name(CInt(stURew(ii))) & frm00Main.gridBunseki.Item(8, ii).Value
        Next
        Dim stKyori As String = frm00Main.cmbKyori.Text


        frm00Main.TabMain.SelectedIndex = 1
        ' Applies the same single-drawing booGraph toggle as in modFreeItem, saved as hkakuguraph.
        booGraph = False
        drawGraph(UnoRank(1))
        booGraph = True
        outForm01MainToJpeg("C:\VB\NewHP\Twitter\hkakuguraph")

        frm00Main.TabMain.SelectedIndex = 8
        outForm01MainToJpeg("C:\VB\NewHP\Twitter\senkou")
        '------------------------------------------------------------------------------------------
        frm00Main.TabMain.SelectedIndex = 5
        ' Construct the line to be appended
        Dim Motoweb As String
        Dim readTextFile = New System.IO.StreamReader("C:\VB\NewHP\TwitterMoto.txt", System.Text.Encoding.Default)
        Using (readTextFile)
            Do Until readTextFile.EndOfStream = True
                Dim A As String
                A = readTextFile.ReadLine
                Motoweb = Motoweb & vbCrLf & A
            Loop
        End Using
        Motoweb = Motoweb
        For ii As Integer = 1 To 4
            Motoweb = Replace(Motoweb, "zyoUma" & CStr(ii), sirusi(UnoRank(ii)) & CStr(UnoRank(ii)) & "番" & U_name(UnoRank(ii)))
            ' Each ave1 to ave4 becomes spAve02 at index 0 for the marked horse, rounded to a
            ' whole number by the "##" format: 72.6 gives "73".
            Motoweb = Replace(Motoweb, "ave" & CStr(ii), Format(spAve02(UnoRank(ii), 0), "##"))
        Next

        If R_zyo = "名古" Then
            Motoweb = Replace(Motoweb, "keibazyo", "名古屋競馬場")
        Else
            Motoweb = Replace(Motoweb, "keibazyo", R_zyo & "競馬場")
        End If

        ' "hasyuzyo" takes the venue name without the trailing 場.
        If R_zyo = "名古" Then
            Motoweb = Replace(Motoweb, "hasyuzyo", "名古屋競馬")
        Else
            Motoweb = Replace(Motoweb, "hasyuzyo", R_zyo & "競馬")
        End If

        Motoweb = Replace(Motoweb, "Tardate", Format(R_date, "M月d日"))
        ' R_no is joined with "R", so race 7 gives "7R".
        Motoweb = Replace(Motoweb, "Rno", R_no & "R")
        Motoweb = Replace(Motoweb, "raceName", R_name)


        ' Write the string to the file
        Dim objSW As StreamWriter
        ' Overwrites the previous output file rather than appending to it.
        objSW = New StreamWriter("C:\VB\NewHP\Twitter\out.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        objSW.WriteLine(Motoweb)
        objSW.WriteLine()
        objSW.Close()
    End Sub

    ''' <summary>
    ''' Captures the form at its current Width and Height and saves it as strFileName plus ".jpg".
    ''' The Finally disposes the bitmap even when drawing or saving throws, but the exception still
    ''' reaches the caller and ends the publishing sub.
    ''' </summary>
    Private Sub outForm01MainToJpeg(strFileName As String)
        Dim varImage As New Bitmap(frm00Main.Width, frm00Main.Height)
        Try
            'フォームをバッファに書く
            frm00Main.DrawToBitmap(varImage, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))

            'JPEGで保存する
            varImage.Save(strFileName & ".jpg", ImageFormat.Jpeg)
        Finally
            'リソースを解放する
            varImage.Dispose()
        End Try
    End Sub
    ''' <summary>指定したフォルダ内のファイルを削除する</summary>
    ''' <param name="astrDesFolderName">削除するファイルがあるフォルダ名</param>
    ''' <returns>成功した場合はTrue、失敗した場合はFalse</returns>
    Public Function DeleteFolder(ByVal astrDesFolderName As String) As Boolean

        ' Starts False and is returned through the function name in Finally, so any exception from
        ' GetFiles or Delete yields False. Files deleted before the failure stay deleted, and
        ' subfolders are never touched.
        Dim fResult As Boolean = False
        Dim strFiles() As String
        Dim strFile As String

        Try
            'フォルダ内の全ファイルを取得する
            strFiles = System.IO.Directory.GetFiles(astrDesFolderName)

            '取得したすべてのファイルに対して処理をする
            For Each strFile In strFiles
                'ファイルを削除する
                System.IO.File.Delete(strFile)
            Next

            fResult = True

        Catch ex As Exception

        Finally
            DeleteFolder = fResult
        End Try
    End Function
End Module
End Namespace
