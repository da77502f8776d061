' Produces the image files for each race flagged for Twitter on the date typed into
' frm02Kanri.TextBox1. subZyunkaiTwitterAuto sets the module-level tarDate, prepares the per-date
' output folder, opens that date's bank database and walks the flagged rows in start-time order.
' For each race that funRaceRead loads, pTwitterSozai writes the images under one path prefix: a
' simple graph, the graphs of horses marked ◎ or ○, a form capture of the tab drawn by
' subDrawTenkai, and a deviation-value ranking drawn by pHensaChi onto a background picture.
' pTwitterSozai and pHensaChi read tarDate and the race globals left by funRaceRead, so they only
' give correct output when called from the loop after a successful read.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Namespace NarTipsterGOLD
Module Mod_11_05ZyunkaiTwitterAuto
    Dim tarDate As Date
    Dim bankDB As String
    Dim strSQL As String
    Dim dbRsBank As New ADODB.Recordset

    Public Sub subZyunkaiTwitterAuto()
        ' Option Strict Off lets the text convert implicitly to a Date; text that cannot be read
        ' as a date throws InvalidCastException here, before any folder or database is touched.
        tarDate = frm02Kanri.TextBox1.Text
        ' The database name is built from tarDate formatted as two-digit month and day plus the
        ' abbreviated day name in parentheses, so the day-name part follows the current culture.
        bankDB = "C:\VB\SisuuCal\WebAutoTool\BankFile\BankFile" & Format(tarDate, "MMdd(ddd)") & ".mdb"
        ' The yyMMdd folder is passed to F_DeleteFolder and then created again, so every run for a
        ' date starts writing into that same folder; CreateDirectory does nothing if the folder
        ' already exists.
        F_DeleteFolder("C:\VB\SisuuCal\WebAutoTool\TwitterSozai\" & Format(tarDate, "yyMMdd"))
        System.IO.Directory.CreateDirectory("C:\VB\SisuuCal\WebAutoTool\TwitterSozai\" & Format(tarDate, "yyMMdd"))

        ' The recordset below opens on dbCon04, so this call has to leave that connection open
        ' first.
        ADO_dbOpen(4, bankDB, "YOUR_DB_PASSWORD")
        strSQL = "SELECT * FROM T_Bank"
        strSQL = strSQL & " WHERE TwitterResult = 'Twitter'"
        strSQL = strSQL & " ORDER BY R_stime ASC"
        ' Only rows whose TwitterResult is 'Twitter' are read, earliest R_stime first, which fixes
        ' the order in which the image sets are produced.
        dbRsBank.Open(strSQL, dbCon04, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        While dbRsBank.EOF = False
            ' The tab is switched before every read, even when the previous race's rendering moved
            ' it to another tab.
            frm00Main.TabMain.SelectedIndex = 10
            ' Races for which funRaceRead returns False are skipped without any message, and the
            ' loop moves to the next row.
            If funRaceRead(dbRsBank.Fields("R_zyo").Value, dbRsBank.Fields("R_date").Value, dbRsBank.Fields("R_no").Value) = True Then
                pTwitterSozai(dbRsBank.Fields("R_zyo").Value, dbRsBank.Fields("R_no").Value)
            End If
            dbRsBank.MoveNext()
        End While
        ' dbRsBank is a module-level recordset, so it has to be closed here; ADO raises an error
        ' if Open is called on a recordset that is already open, which would happen on the next
        ' run.
        dbRsBank.Close()
        dbCon04.Close()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Every file for one race shares the prefix folder\ plus tarZyo, the race number and "R-"; for
    ''' race 11 the files are named like "&lt;zyo&gt;11R-simpleGraph.jpg".
    ''' </summary>
    Private Sub pTwitterSozai(tarZyo As String, tarRno As Integer)
        Dim strFullPath As String
        Dim i As Integer
        Dim strFile As String

        strFullPath = "C:\VB\SisuuCal\WebAutoTool\TwitterSozai\" & Format(tarDate, "yyMMdd") & "\"
        strFullPath = strFullPath & tarZyo & CStr(tarRno) & "R-"

        ' booInsta stays True while this race is rendered and is reset at the end; if any call in
        ' between throws, it stays True and the two buttons stay hidden.
        booInsta = True

        ' The two buttons are hidden while the form captures below are taken, and they are shown
        ' again after the last image is written.
        frm00Main.butKanri.Visible = False
        frm00Main.Button11.Visible = False
        subSimpleGraph()
        ' The result of subSimpleGraph is read from frm09Debug.PictureBox1, so that picture box
        ' must hold an image at this point or Save throws NullReferenceException.
        frm09Debug.PictureBox1.Image.Save(strFullPath & "simpleGraph.jpg", ImageFormat.Jpeg)

        frm00Main.TabMain.SelectedIndex = 1
        booTwitter = True
        ' Every horse from 1 to R_tousuu is checked, but only ◎ and ○ produce a file; the names
        ' are fixed, so a second horse with the same mark overwrites Graph01 or Graph02.
        For i = 1 To R_tousuu
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Select Case sirusi(i)
                Case "◎"
                    drawGraph(i)
                    strFile = strFullPath & "Graph01"
                    Call outForm01MainToJpeg(strFile)
                Case "○"
                    drawGraph(i)
                    strFile = strFullPath & "Graph02"
                    Call outForm01MainToJpeg(strFile)
            End Select
        Next i

        ' Tab 8 is selected before subDrawTenkai so that the form capture saved as Senkou shows
        ' that tab.
        frm00Main.TabMain.SelectedIndex = 8
        subDrawTenkai()
        strFile = strFullPath & "Senkou"
        Call outForm01MainToJpeg(strFile)
        System.Threading.Thread.Sleep(100)

        pHensaChi(strFullPath & "HensaChi.jpg")
        frm00Main.butKanri.Visible = True
        frm00Main.Button11.Visible = True
        booInsta = False

    End Sub

    ''' <summary>
    ''' Captures the whole form at its current Width and Height, border included, and adds ".jpg" to
    ''' the given name; whatever tab and controls are visible at the time of the call end up in the
    ''' image.
    ''' </summary>
    Private Sub outForm01MainToJpeg(ByVal strFileName As String)
        ' フォームのスクリーンショットを撮る

        Dim image As New Bitmap(CInt(frm00Main.Width), CInt(frm00Main.Height))

        'フォームのスクリーンショットを撮影する
        frm00Main.DrawToBitmap(image, New Rectangle(0, 0, CInt(frm00Main.Width), CInt(frm00Main.Height)))

        'ファイルに保存する
        image.Save(strFileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        'リソースをすべて解放する
        image.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a deviation-value table onto a copy of the background picture held in
    ''' frm02Kanri.PictureBox1: scored horses from highest to lowest, then horses with no score in
    ''' horse-number order, and saves it as JPEG to strFileName, which already includes the
    ''' extension.
    ''' </summary>
    Private Sub pHensaChi(ByVal strFileName As String)
        Dim memBMP As Bitmap
        Dim img As Image
        Dim titleFont As New Font("HG創英角ｺﾞｼｯｸUB", 40)
        Dim idxFont As New Font("HG創英角ｺﾞｼｯｸUB", 25)
        Dim strTitle As String
        Dim sosuu As Single()
        ' Both arrays have R_tousuu + 1 slots and are indexed by horse number from 1; slot 0 stays
        ' 0.
        Dim srcIdx(R_tousuu) As Integer
        Dim sosuu2(R_tousuu) As Single
        Dim t1, t2, no As Integer
        Dim idxTit As String

        memBMP = New Bitmap("C:\VB\SisuuCal\Bank\Twitter投稿全結果背景02.jpeg")
        Dim oldImg As Image = frm02Kanri.PictureBox1.Image
        frm02Kanri.PictureBox1.Image = memBMP

        ' The background is copied into a new Bitmap and the original is disposed, which releases
        ' the lock GDI+ keeps on a file opened through New Bitmap(path); the picture box's
        ' previous image is disposed only after it has been replaced.
        frm02Kanri.PictureBox1.Image = New Bitmap(memBMP)
        memBMP.Dispose()
        If oldImg IsNot Nothing Then oldImg.Dispose()

        img = frm02Kanri.PictureBox1.Image
        Dim g As Graphics = Graphics.FromImage(img)

        strTitle = "《 " & F_nagoyaName(R_zyo) & "競馬 " & Format(R_date, "M月d日(ddd)")
        strTitle = strTitle & " " & R_no & "R 能力偏差値》"
        g.DrawString(strTitle, titleFont, Brushes.DarkBlue, 5, 1)

        strTitle = "偏差値ランク　S：連対確率70％以上　A：50％以上　B:30％以上　C:10％以上　D:10％以下"
        Dim strTitleFont As New Font("HG創英角ｺﾞｼｯｸUB", 11)
        g.DrawString(strTitle, strTitleFont, Brushes.DarkBlue, 650, 650)

        idxFont.Dispose()
        ' The row font is 25 points for up to 16 horses and 21 points for 17 or more, while the
        ' row spacing stays 32 pixels.
        If R_tousuu < 17 Then
            idxFont = New Font("HG創英角ｺﾞｼｯｸUB", 25)
        Else
            idxFont = New Font("HG創英角ｺﾞｼｯｸUB", 21)
        End If

        ' sosuu is a zero-based copy that gets sorted, while sosuu2 keeps the values in horse
        ' order so that a sorted value can be mapped back to its horse.
        ReDim sosuu(0 To R_tousuu - 1)

        For t1 = 1 To R_tousuu
            ' A score of 0 counts as "no score" and becomes -100, which sorts below every real
            ' value and marks the horse for the unscored block at the end.
            If anaHensaChi(t1) <> 0 Then
                sosuu(t1 - 1) = anaHensaChi(t1)
                sosuu2(t1) = anaHensaChi(t1)
            Else
                sosuu(t1 - 1) = -100
                sosuu2(t1) = -100
            End If
        Next t1

        ' An earlier scored horse gains 0.01 until it equals no other horse, so IndexOf
        ' can tell them apart. Horses 3 and 7 both at 55.0 leave horse 3 at 55.01.
        For t1 = 1 To R_tousuu - 1
            t2 = 1
            ' After each bump the scan restarts from horse 1, so the new value is checked against
            ' every horse again; only the last horse is never adjusted.
            Do While sosuu2(t1) <> -100 AndAlso t2 <= R_tousuu
                If t2 <> t1 AndAlso sosuu2(t1) = sosuu2(t2) Then
                    sosuu2(t1) = sosuu2(t1) + 0.01
                    sosuu(t1 - 1) = sosuu(t1 - 1) + 0.01
                    t2 = 1
                Else
                    t2 = t2 + 1
                End If
            Loop
        Next

        ' Ascending sort, so the -100 entries come first and the highest score is at index
        ' R_tousuu - 1.
        Array.Sort(sosuu)

        idxTit = ""

        ' Reading from the top down gives rank R_tousuu - t1, and IndexOf on sosuu2 returns the
        ' horse number. With 3 horses scored 50, 60 and 0, the sorted array is -100, 50, 60, so
        ' srcIdx(1) = 2, srcIdx(2) = 1 and the -100 is skipped.
        For t1 = R_tousuu - 1 To 0 Step -1
            If sosuu(t1) <> -100 Then
                no = Array.IndexOf(sosuu2, sosuu(t1))
                srcIdx(R_tousuu - t1) = no
            End If
            idxTit = idxTit & Format(sosuu(t1), "0.0") & ", "
        Next t1

        Dim j As Integer
        j = 0

        ' j becomes the first rank slot left empty by the scored horses; in the example above that
        ' is 3.
        For t1 = 1 To R_tousuu
            If srcIdx(t1) = 0 Then
                j = t1
                Exit For
            End If
        Next t1

        ' Unscored horses fill the remaining slots in horse-number order, which in the example
        ' gives srcIdx(3) = 3.
        For t1 = 1 To R_tousuu
            If sosuu2(t1) = -100 Then
                srcIdx(j) = t1
                j = j + 1
            End If
        Next

        strTitle = ""

        Dim uma As Integer
        Dim yLct As Single
        Dim xLct As Single
        Dim strUma As String
        Dim intFont As Integer
        Dim waku As Integer

        For t1 = 1 To R_tousuu
            uma = srcIdx(t1)
            xLct = 120
            ' Rows start at y = 80 and are 32 pixels apart, so the fifth row is drawn at y = 208.
            yLct = 80 + (t1 - 1) * 32
            waku = U_waku(uma, 0)
            ' The horse number is coloured by U_waku values 1 to 8; any other value draws no
            ' number for that row.
            Select Case waku
                Case 1
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.DimGray, xLct, yLct)
                Case 2
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Black, xLct, yLct)
                Case 3
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Red, xLct, yLct)
                Case 4
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Blue, xLct, yLct)
                Case 5
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Olive, xLct, yLct)
                Case 6
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Green, xLct, yLct)
                Case 7
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Orange, xLct, yLct)
                Case 8
                    g.DrawString((String.Format("{0, 2}", uma) & "番"), idxFont, Brushes.Pink, xLct, yLct)
            End Select
            ' An empty mark is replaced by a full-width space.
            If sirusi(uma) = "" Then
                strUma = "　"
            Else
                strUma = sirusi(uma)
            End If
            xLct = 200
            g.DrawString(strUma, idxFont, Brushes.DarkBlue, xLct, yLct)
            ' Unscored horses get only a dash in the value column, with no rank and no name.
            If sosuu2(uma) <> -100 Then
                ' The value, rank and name are drawn in one colour chosen by rank: S, A, B and C
                ' each have their own colour, and every other rank uses dark blue.
                Select Case hensaChiRank(uma)
                    Case "S"
                        xLct = 250
                        g.DrawString(Format(anaHensaChi(uma), "###.0"), idxFont, Brushes.Goldenrod, xLct, yLct)
                        xLct = 350
                        g.DrawString(hensaChiRank(uma), idxFont, Brushes.Goldenrod, xLct, yLct)
                        xLct = 400
                        g.DrawString(U_name(uma), idxFont, Brushes.Goldenrod, xLct, yLct)
                    Case "A"
                        xLct = 250
                        g.DrawString(Format(anaHensaChi(uma), "###.0"), idxFont, Brushes.Blue, xLct, yLct)
                        xLct = 350
                        g.DrawString(hensaChiRank(uma), idxFont, Brushes.Blue, xLct, yLct)
                        xLct = 400
                        g.DrawString(U_name(uma), idxFont, Brushes.Blue, xLct, yLct)
                    Case "B"
                        xLct = 250
                        g.DrawString(Format(anaHensaChi(uma), "###.0"), idxFont, Brushes.Green, xLct, yLct)
                        xLct = 350
                        g.DrawString(hensaChiRank(uma), idxFont, Brushes.Green, xLct, yLct)
                        xLct = 400
                        g.DrawString(U_name(uma), idxFont, Brushes.Green, xLct, yLct)
                    Case "C"
                        xLct = 250
                        g.DrawString(Format(anaHensaChi(uma), "###.0"), idxFont, Brushes.Orange, xLct, yLct)
                        xLct = 350
                        g.DrawString(hensaChiRank(uma), idxFont, Brushes.Orange, xLct, yLct)
                        xLct = 400
                        g.DrawString(U_name(uma), idxFont, Brushes.Orange, xLct, yLct)
                    Case Else
                        xLct = 250
                        g.DrawString(Format(anaHensaChi(uma), "###.0"), idxFont, Brushes.DarkBlue, xLct, yLct)
                        xLct = 350
                        g.DrawString(hensaChiRank(uma), idxFont, Brushes.DarkBlue, xLct, yLct)
                        xLct = 400
                        g.DrawString(U_name(uma), idxFont, Brushes.DarkBlue, xLct, yLct)
                End Select
            Else
                xLct = 250
                g.DrawString(" ー ", idxFont, Brushes.DarkBlue, xLct, yLct)
            End If
        Next

        g.Dispose()
        titleFont.Dispose()
        idxFont.Dispose()
        strTitleFont.Dispose()

        ' AutoSize lets the picture box grow to the size of the new image before the image is
        ' saved.
        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        frm02Kanri.PictureBox1.Image.Save(strFileName, System.Drawing.Imaging.ImageFormat.Jpeg)

    End Sub

End Module
End Namespace
