' Builds social-post texts and image sets for the current race. Each public posting routine reads
' a template text file, replaces the sample values in it with the race's venue, race number, horse
' numbers and names, looks up a link in the Access database through ADO, and puts the finished
' text on the clipboard. Several routines also render graphs with drawGraph and subSimpleGraph and
' save captures of frm00Main as JPEGs under C:\VB\Shop\TwitterZenba, which F_DeleteFolder empties
' first. Race state (R_zyo, R_no, R_date, R_code, sirusi, U_name, ZyuniNew) comes from globals
' defined elsewhere. subTwitterNew sets UnoRank, strLast and motoFileName, which the private pHp
' routines read, so it has to run before any of them.
Imports System.Drawing.Imaging
Imports System.IO

Namespace NarTipsterGOLD
Module Module62


    ''' <summary>
    ''' Horse numbers indexed by mark rank, 1 to 5 for ◎ ○ ▲ △ ×. subTwitterNew fills it, and
    ''' pHpHtml and pHpJepeg read it. The array is never cleared, so a mark missing from the current
    ''' race keeps the horse number from an earlier call.
    ''' </summary>
    Dim UnoRank(10) As Integer
    ''' <summary>
    ''' Set to "last" when CheckBox2 is unchecked and to "" otherwise. Appending it to "free"
    ''' chooses the site folder (free or freelast), and pHpIndexHtml uses it to decide where the new
    ''' index entry goes.
    ''' </summary>
    Private strLast$
    ''' <summary>
    ''' Shared text buffer. Each routine resets it before filling it from a template. pHensaChi
    ''' declares a local with the same name, which hides this field.
    ''' </summary>
    Private strWeb$
    ''' <summary>
    ''' Base file name for the site outputs: the date as yyMMdd followed by the venue code from
    ''' F_Convert_zyocode. pHpPdf, pHpIndexHtml, pHpHtml and pHpJepeg build their html, pdf and jpg
    ''' names from it.
    ''' </summary>
    Private motoFileName$

    ''' <summary>
    ''' Builds the reply text for the ◎ horse from the deviation-value reply template and copies it
    ''' to the clipboard. Only the ◎ slot of intUmaBan is read here.
    ''' </summary>
    Public Sub subTwitterTansyoBankHensaChiHensin()
        Dim intUmaBan(3) As Integer
        Dim R As ADODB.Recordset
        Dim strSQL As String
        ' When several horses carry the same mark, the highest horse number wins because later
        ' matches overwrite earlier ones. When a mark is absent, its slot stays 0.
        For j = 1 To R_tousuu
            If sirusi(j) = "◎" Then
                intUmaBan(1) = j
            End If
            If sirusi(j) = "○" Then
                intUmaBan(2) = j
            End If
            If sirusi(j) = "▲" Then
                intUmaBan(3) = j
            End If
        Next j
        strWeb = ""
        ' This template is read with the system default ANSI code page, while the Yosou templates
        ' use UTF8. Every line is prefixed with CRLF, so the buffer always starts with a line
        ' break, and the loop at the end removes it.
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\Bank\Twitter投稿-推奨馬-偏差値返信用.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using
        ' With no win odds loaded for the ◎ horse, the whole sample phrase for estimated odds is
        ' removed from the text.
        If OddsTan(intUmaBan(1)) = 0 Then
            strWeb = Replace(strWeb, "推定オッズ 2.1倍", "")
        End If
        ' The template holds sample literal values, and Replace swaps every occurrence of each
        ' one. Any other text in the template that happens to equal a sample value is replaced as
        ' well.
        strWeb = Replace(strWeb, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strWeb = Replace(strWeb, "11R", R_no & "R")
        strWeb = Replace(strWeb, "12番", intUmaBan(1) & "番")
        strWeb = Replace(strWeb, "ナンヨーオボロヅキ", U_name(intUmaBan(1)))
        ' Opens the shared connection dbCon01 with an empty password. The connection is closed
        ' again once the link and any rating have been read.
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        R = New ADODB.Recordset
        strSQL = "SELECT * FROM T_NoteAdress"
        ' Access date literal in #yyyy/MM/dd# form. Single quotes in R_zyo are doubled so the
        ' string literal stays closed.
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
        ' Cursor type 1 (keyset) and lock type 3 (optimistic). A keyset cursor reports a real
        ' RecordCount, which the next check depends on.
        R.Open(strSQL, dbCon01, 1, 3)
        ' With no link row for this date and venue, the user is warned and a fixed fallback link
        ' is put in instead.
        If R.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strWeb = Replace(strWeb, "NoteURL", "https://note.example/keiba-yosou")
        Else
            strWeb = Replace(strWeb, "NoteURL", R.Fields("NoteURL").Value)
        End If
        R.Close()
        dbCon01.Close()
        ' Fills the empty 「」 brackets with the text the user typed in Frm08Twitter.TextBox3.
        strWeb = Replace(strWeb, "「」", "「" & Frm08Twitter.TextBox3.Text & "」")
        ' Removes up to four leading CR or LF characters; Mid from position 2 keeps the rest, up
        ' to 100000 characters. For example, "\r\n\r\nABC" becomes "ABC". A fifth leading break
        ' would stay in the text.
        For i = 1 To 4
            Dim strTemp$
            strTemp = Mid(strWeb, 1, 1)
            If strTemp = vbCr Or strTemp = vbLf Then
                strWeb = Mid(strWeb, 2, 100000)
            End If
        Next i
        My.Computer.Clipboard.SetText(strWeb)
    End Sub
    ''' <summary>
    ''' Fills the betting-pick reply template with the top three horses of ZyuniNew instead of the
    ''' marks, copies the text, then switches to tab 1 and reports completion in the status bar.
    ''' </summary>
    Public Sub subTwitterYosouHensinHensaChi()
        strWeb = ""
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\Bank\Twitter投稿-買い目予想-返信偏差値.txt", System.Text.Encoding.UTF8)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using

        strWeb = Replace(strWeb, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strWeb = Replace(strWeb, "11R", R_no & "R")
        ' The placeholders 11番, 12番 and 13番 take the horse numbers ranked first to third. The
        ' three dummy names in the template take the matching horse names.
        strWeb = Replace(strWeb, "11番", ZyuniNew(1, 0) & "番")
        strWeb = Replace(strWeb, "12番", ZyuniNew(2, 0) & "番")
        strWeb = Replace(strWeb, "13番", ZyuniNew(3, 0) & "番")
        strWeb = Replace(strWeb, "ナンヨーオボロヅキ", U_name(ZyuniNew(1, 0)))
        strWeb = Replace(strWeb, "アアアアアアアアア", U_name(ZyuniNew(2, 0)))
        strWeb = Replace(strWeb, "イイイイイイイイイ", U_name(ZyuniNew(3, 0)))

        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Dim R As ADODB.Recordset
        R = New ADODB.Recordset
        Dim strSQL$
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
        R.Open(strSQL, dbCon01, 1, 3)
        If R.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strWeb = Replace(strWeb, "NoteURL", "https://note.example/keiba-yosou")
        Else
            strWeb = Replace(strWeb, "NoteURL", R.Fields("NoteURL").Value)
        End If
        R.Close()
        dbCon01.Close()

        strWeb = Replace(strWeb, "「」", "「" & Frm08Twitter.TextBox3.Text & "」")
        For i = 1 To 4
            Dim strTemp$
            strTemp = Mid(strWeb, 1, 1)
            If strTemp = vbCr Or strTemp = vbLf Then
                strWeb = Mid(strWeb, 2, 100000)
            End If
        Next i
        My.Computer.Clipboard.SetText(strWeb)

        ' Clears the posting flag and shows tab 1 once the text is on the clipboard.
        booTwitter = False
        frm00Main.TabMain.SelectedIndex = 1

        frm00Main.StatusLabel1.Text = "完了!クリップボードへ出力済み " & R_code & "  "

    End Sub
    ''' <summary>
    ''' Same flow as subTwitterYosouHensinHensaChi but with the detailed-graph reply template. This
    ''' version does not fill the 「」 brackets.
    ''' </summary>
    Public Sub subTwitterYosouHensin()
        strWeb = ""
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\Bank\Twitter投稿-買い目予想-返信詳細グラフ.txt", System.Text.Encoding.UTF8)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using

        strWeb = Replace(strWeb, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strWeb = Replace(strWeb, "11R", R_no & "R")
        strWeb = Replace(strWeb, "11番", ZyuniNew(1, 0) & "番")
        strWeb = Replace(strWeb, "12番", ZyuniNew(2, 0) & "番")
        strWeb = Replace(strWeb, "13番", ZyuniNew(3, 0) & "番")
        strWeb = Replace(strWeb, "ナンヨーオボロヅキ", U_name(ZyuniNew(1, 0)))
        strWeb = Replace(strWeb, "アアアアアアアアア", U_name(ZyuniNew(2, 0)))
        strWeb = Replace(strWeb, "イイイイイイイイイ", U_name(ZyuniNew(3, 0)))

        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Dim R As ADODB.Recordset
        R = New ADODB.Recordset
        Dim strSQL$
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
        R.Open(strSQL, dbCon01, 1, 3)
        If R.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strWeb = Replace(strWeb, "NoteURL", "https://note.example/keiba-yosou")
        Else
            strWeb = Replace(strWeb, "NoteURL", R.Fields("NoteURL").Value)
        End If
        R.Close()
        dbCon01.Close()

        For i = 1 To 4
            Dim strTemp$
            strTemp = Mid(strWeb, 1, 1)
            If strTemp = vbCr Or strTemp = vbLf Then
                strWeb = Mid(strWeb, 2, 100000)
            End If
        Next i
        My.Computer.Clipboard.SetText(strWeb)

        booTwitter = False
        frm00Main.TabMain.SelectedIndex = 1

        frm00Main.StatusLabel1.Text = "完了!クリップボードへ出力済み " & R_code & "  "

    End Sub
    ''' <summary>
    ''' Builds the main betting-pick post for the top five ranked horses, then writes the simple
    ''' graph, detailed graphs for the top three horses, and the deviation table image into the
    ''' output folder.
    ''' </summary>
    Public Sub subTwitterYosou()
        ' The folder is emptied before any image is saved, so images from a previous race do not
        ' stay next to the new ones.
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        strWeb = ""
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\Bank\Twitter投稿-買い目予想.txt", System.Text.Encoding.UTF8)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using

        strWeb = Replace(strWeb, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strWeb = Replace(strWeb, "11R", R_no & "R")
        strWeb = Replace(strWeb, "11番", ZyuniNew(1, 0) & "番")
        strWeb = Replace(strWeb, "12番", ZyuniNew(2, 0) & "番")
        strWeb = Replace(strWeb, "13番", ZyuniNew(3, 0) & "番")
        strWeb = Replace(strWeb, "14番", ZyuniNew(4, 0) & "番")
        strWeb = Replace(strWeb, "15番", ZyuniNew(5, 0) & "番")

        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Dim R As ADODB.Recordset
        R = New ADODB.Recordset
        Dim strSQL$
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        ' Looks up the link row stored under the literal venue 全場. This gives one shared link per
        ' date, not one per venue.
        strSQL = strSQL & " AND  R_zyo = '全場'"
        R.Open(strSQL, dbCon01, 1, 3)
        If R.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strWeb = Replace(strWeb, "NoteURL", "https://note.example/keiba-yosou")
        Else
            strWeb = Replace(strWeb, "NoteURL", R.Fields("NoteURL").Value)
        End If
        R.Close()
        dbCon01.Close()

        strWeb = Replace(strWeb, "「」", "「" & Frm08Twitter.TextBox3.Text & "」")
        Dim strTemp$
        For i = 1 To 4
            strTemp = Mid(strWeb, 1, 1)
            If strTemp = vbCr Or strTemp = vbLf Then
                strWeb = Mid(strWeb, 2, 100000)
            End If
        Next i
        My.Computer.Clipboard.SetText(strWeb)


        ' subSimpleGraph draws into frm09Debug.PictureBox1, and that image is saved as
        ' 00-シンプルグラフ.jpg.
        Call subSimpleGraph()
        frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\00-シンプルグラフ.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        frm00Main.TabMain.SelectedIndex = 1
        ' booTwitter stays True for the whole graph loop. booGraph and the title combo are set
        ' again on every pass before drawGraph runs.
        booTwitter = True
        For j = 1 To 3
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Call drawGraph(ZyuniNew(j, 0))
            ' The capture helper adds ".jpg", so for j = 2 the file is
            ' C:\VB\Shop\TwitterZenba\01-2-01詳細グラフ.jpg.
            Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\01-" & j & "-01詳細グラフ")
        Next j

        ' Redraws the top-ranked horse after the loop so the main form shows its graph, then
        ' pHensaChi writes 04-偏差値予想.jpeg.
        Call drawGraph(ZyuniNew(1, 0))
        Call pHensaChi()

        booTwitter = False
        frm00Main.TabMain.SelectedIndex = 1

        frm00Main.StatusLabel1.Text = "完了!クリップボードへ出力済み " & R_code & "  "

    End Sub
    ''' <summary>
    ''' Builds the detailed-graph reply for the ◎ horse like subTwitterTansyoBankHensaChiHensin. It
    ''' also rewrites the ☆☆☆ rating from the BankTwitter field of T_RanaNew.
    ''' </summary>
    Public Sub subTwitterTansyoBankGraphHensin()
        Dim intUmaBan(3) As Integer
        Dim R As ADODB.Recordset
        Dim strSQL As String
        For j = 1 To R_tousuu
            If sirusi(j) = "◎" Then
                intUmaBan(1) = j
            End If
            If sirusi(j) = "○" Then
                intUmaBan(2) = j
            End If
            If sirusi(j) = "▲" Then
                intUmaBan(3) = j
            End If
        Next j
        strWeb = ""
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\Bank\Twitter投稿-推奨馬詳細グラフ返信用.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using
        If OddsTan(intUmaBan(1)) = 0 Then
            strWeb = Replace(strWeb, "推定オッズ 2.1倍", "")
        End If
        strWeb = Replace(strWeb, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strWeb = Replace(strWeb, "11R", R_no & "R")
        strWeb = Replace(strWeb, "12番", intUmaBan(1) & "番")
        strWeb = Replace(strWeb, "ナンヨーオボロヅキ", U_name(intUmaBan(1)))
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        R = New ADODB.Recordset
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
        R.Open(strSQL, dbCon01, 1, 3)
        If R.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strWeb = Replace(strWeb, "NoteURL", "https://note.example/keiba-yosou")
        Else
            strWeb = Replace(strWeb, "NoteURL", R.Fields("NoteURL").Value)
        End If
        R.Close()
        ' The same Recordset object is reopened after Close for a second query, this time by race
        ' code.
        strSQL = "SELECT * FROM T_RanaNew"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code, "'", "''") & "'"
        R.Open(strSQL, dbCon01, 1, 3)
        ' Tar keeps three stars, Semi becomes two stars plus 準推奨, and No becomes one star plus
        ' 推奨外. Any other value leaves ☆☆☆ unchanged.
        Select Case R.Fields("BankTwitter").Value
            Case "Tar"
                strWeb = Replace(strWeb, "☆☆☆", "☆☆☆")
            Case "Semi"
                strWeb = Replace(strWeb, "☆☆☆", "☆☆ 準推奨")
            Case "No"
                strWeb = Replace(strWeb, "☆☆☆", "☆ 推奨外")
        End Select
        R.Close()
        dbCon01.Close()

        For i = 1 To 4
            Dim strTemp$
            strTemp = Mid(strWeb, 1, 1)
            If strTemp = vbCr Or strTemp = vbLf Then
                strWeb = Mid(strWeb, 2, 100000)
            End If
        Next i
        My.Computer.Clipboard.SetText(strWeb)
    End Sub
    ''' <summary>
    ''' Reloads all odds, rates the ◎ pick, fills the short race-comment template, copies it, and
    ''' regenerates the images for the ◎ horse.
    ''' </summary>
    Public Sub subTwitterTansyoBank()
        ' Each status change is followed by Refresh so the label repaints before the blocking odds
        ' read starts.
        frm00Main.StatusLabel1.Text = "単勝オッズ読込中・・・"
        frm00Main.Refresh()
        Call subOddsReadTan()
        frm00Main.StatusLabel1.Text = "馬連オッズ読込中・・・"
        frm00Main.Refresh()
        Call subOddsReadUmahuku()

        frm00Main.StatusLabel1.Text = "馬単オッズ読込中・・・"
        frm00Main.Refresh()
        Call subOddsReadUmaTan()
        frm00Main.StatusLabel1.Text = "3連単オッズ読込中・・・"
        frm00Main.Refresh()
        Call subOddsRead3Tan()

        frm00Main.StatusLabel1.Text = "推定単勝オッズ読込中・・・"
        frm00Main.Refresh()
        ' Estimated win odds are computed after the four odds tables have been read.
        ' OddsTanSuitei, used for the rank below, comes from this step.
        Call subOddsTanSuitei()


        Dim intUmaBan(3) As Integer
        For j = 1 To R_tousuu
            If sirusi(j) = "◎" Then
                intUmaBan(1) = j
            End If
            If sirusi(j) = "○" Then
                intUmaBan(2) = j
            End If
            If sirusi(j) = "▲" Then
                intUmaBan(3) = j
            End If
        Next j
        ' The rating gap is the ◎ horse's anaSisuuLast minus the ○ horse's. With no ○ mark, slot 0
        ' is read for the second horse.
        Dim sa! = 0
        sa = anaSisuuLast(intUmaBan(1)) - anaSisuuLast(intUmaBan(2))
        Dim strRank$
        ' A gap above 6 gives A when the ◎ estimated odds exceed 2 and C otherwise. Any smaller
        ' gap gives B when the odds exceed 3 and D otherwise. For example, a gap of 8 at 2.5 gives
        ' A, and a gap of 4 at 2.5 gives D.
        Select Case sa
            Case Is > 6
                If OddsTanSuitei(intUmaBan(1)) > 2 Then
                    strRank = "A"
                Else
                    strRank = "C"
                End If
            Case Else
                If OddsTanSuitei(intUmaBan(1)) > 3 Then
                    strRank = "B"
                Else
                    strRank = "D"
                End If
        End Select
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        strWeb = ""
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\Bank\Twitter投稿-推奨馬レース短評.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using

        ' This has to run before the 1.1倍 and 2.1倍 replacements. Once those run, the sample phrase
        ' would hold the estimated value and would no longer match.
        If OddsTan(intUmaBan(1)) = 0 Then
            strWeb = Replace(strWeb, "推定オッズ 2.1倍", "")
        End If

        strWeb = Replace(strWeb, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strWeb = Replace(strWeb, "11R", R_no & "R")
        strWeb = Replace(strWeb, "12番", intUmaBan(1) & "番")
        strWeb = Replace(strWeb, "ナンヨーオボロヅキ", U_name(intUmaBan(1)))
        ' "###.0" prints one decimal with no leading zero: 12 becomes "12.0" and 0.8 becomes ".8".
        strWeb = Replace(strWeb, "1.1倍", Format(OddsTan(intUmaBan(1)), "###.0") & "倍")
        strWeb = Replace(strWeb, "2.1倍", Format(OddsTanSuitei(intUmaBan(1)), "###.0") & "倍")

        ' The gap is rounded to a whole number, so 7.6 becomes "+8".
        strWeb = Replace(strWeb, "+12", "+" & Format(sa, "##0"))
        ' Replaces the whole word Aランク with the bare letter, for example "B".
        strWeb = Replace(strWeb, "Aランク", strRank & "")

        Dim strLeading$
        ' The race title typed in frm02Kanri replaces the sample race name in the template.
        strLeading = frm02Kanri.txtInstHyoudai.Text

        strWeb = Replace(strWeb, "読売レディース杯", strLeading)

        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Dim R As ADODB.Recordset
        R = New ADODB.Recordset
        Dim strSQL$
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '全場'"
        R.Open(strSQL, dbCon01, 1, 3)
        If R.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strWeb = Replace(strWeb, "NoteURL", "https://note.example/keiba-yosou")
        Else
            strWeb = Replace(strWeb, "NoteURL", R.Fields("NoteURL").Value)
        End If
        R.Close()

        strSQL = "SELECT * FROM T_RanaNew"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code, "'", "''") & "'"
        R.Open(strSQL, dbCon01, 1, 3)
        Select Case R.Fields("BankTwitter").Value
            Case "Tar"
                strWeb = Replace(strWeb, "☆☆☆", "☆☆☆")
            Case "Semi"
                strWeb = Replace(strWeb, "☆☆☆", "☆☆ 準推奨")
            Case "No"
                strWeb = Replace(strWeb, "☆☆☆", "☆ 推奨外")
        End Select
        R.Close()
        dbCon01.Close()

        strWeb = Replace(strWeb, "「」", "「" & Frm08Twitter.TextBox3.Text & "」")
        Dim strTemp$
        For i = 1 To 4
            strTemp = Mid(strWeb, 1, 1)
            If strTemp = vbCr Or strTemp = vbLf Then
                strWeb = Mid(strWeb, 2, 100000)
            End If
        Next i
        My.Computer.Clipboard.SetText(strWeb)
        frm00Main.TabMain.SelectedIndex = 1
        booTwitter = True
        ' The loop runs only once, for the ◎ horse, and saves 1-01詳細グラフ.jpg.
        For j = 1 To 1
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Call drawGraph(intUmaBan(j))
            Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\" & j & "-01詳細グラフ")
        Next j

        ' Redraws the ◎ graph before the simple graph is taken. This file name, 00シンプルグラフ.jpg, has
        ' no hyphen, unlike the one in subTwitterYosou.
        Call drawGraph(intUmaBan(1))
        Call subSimpleGraph()
        frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\00シンプルグラフ.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        Call pHensaChi()

        booTwitter = False
        frm00Main.TabMain.SelectedIndex = 1

        ' The status line also shows the ◎ estimated odds, formatted with a leading digit, for
        ' example "0.8倍".
        frm00Main.StatusLabel1.Text = "完了!クリップボードへ出力済み " & R_code & "  " & Format(OddsTanSuitei(intUmaBan(1)), "##0.0") & "倍"

    End Sub

    ''' <summary>
    ''' Prepares the full image set for a new post. It hides butKanri during the work, records the
    ''' marks and output names in the module fields, renders the images, and then shows
    ''' Frm08Twitter.
    ''' </summary>
    Public Sub subTwitterNew()
        frm00Main.butKanri.Visible = False
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        ' Each mark's slot receives the horse number carrying it. If several horses share a mark,
        ' the highest number wins.
        For j As Integer = 1 To R_tousuu
            Select Case sirusi(j)
                Case "◎"
                    UnoRank(1) = j
                Case "○"
                    UnoRank(2) = j
                Case "▲"
                    UnoRank(3) = j
                Case "△"
                    UnoRank(4) = j
                Case "×"
                    UnoRank(5) = j
            End Select
        Next

        motoFileName = Format(R_date, "yyMMdd") & F_Convert_zyocode(R_zyo)
        ' An unchecked CheckBox2 sends output to the freelast folders. A checked one sends it to
        ' free.
        If frm02Kanri.CheckBox2.Checked = False Then
            strLast = "last"
        Else
            strLast = ""
        End If

        Call pTwitterJpeg()
        Call pHensaChi()
        frm00Main.butKanri.Visible = True
        Frm08Twitter.Show()

    End Sub
    ''' <summary>
    ''' Draws the deviation-value table on a background image in frm02Kanri.PictureBox1 and saves it
    ''' as 04-偏差値予想.jpeg in the output folder.
    ''' </summary>
    Private Sub pHensaChi()
        Dim bmp01 As New Bitmap("C:\VB\SisuuCal\Bank\Twitter投稿全結果背景02.jpeg")
        frm02Kanri.PictureBox1.Image = bmp01
        '画像と同じ縮尺ImageオブジェクトをPictureBox1にセット
        frm02Kanri.PictureBox1.Image = New Bitmap(frm02Kanri.PictureBox1.Image)
        ' The PictureBox now holds a separate copy, so disposing the bitmap loaded from file
        ' releases the background JPEG's file lock.
        bmp01.Dispose()
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)

        Dim oFont As New Font("HG創英角ｺﾞｼｯｸUB", 40)
        ' Title uses the month, day and abbreviated weekday from the current culture.
        Dim strWeb = "《 " & F_nagoyaName(R_zyo) & "競馬 " & Format(R_date, "M月d日(ddd)")
        strWeb += " " & R_no & "R 能力偏差値》"
        g.DrawString(strWeb, oFont, Brushes.DarkBlue, 5, 1)

        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        oFont.Dispose()
        ' The title font is replaced by a smaller one for the table rows.
        oFont = New Font("HG創英角ｺﾞｼｯｸUB", 25)
        Dim R As ADODB.Recordset
        R = New ADODB.Recordset
        Dim P As ADODB.Recordset
        P = New ADODB.Recordset
        Dim strSQL$
        strSQL = "SELECT * FROM T_RanaUmaNew"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code, "'", "''") & "'"
        ' Rows come out in horse-number order, one line per horse.
        strSQL = strSQL & " ORDER BY U_no ,R_code ASC"
        R.Open(strSQL, dbCon01, 1, 3)
        If R.EOF = False Then
            strWeb = R_no & "R       偏差値"
            While R.EOF = False
                Dim sirusi$
                strWeb += vbCrLf
                ' "{0, 2}" right-aligns the horse number to two characters, so 3 becomes " 3" and
                ' the columns line up.
                strWeb = strWeb & String.Format("{0, 2}", R.Fields("U_no").Value) & "番"
                ' An empty mark is replaced by a full-width space so every row keeps the same
                ' column widths.
                If R.Fields("sirusiNew").Value = "" Then
                    sirusi = "　"
                Else
                    sirusi = R.Fields("sirusiNew").Value
                End If
                strWeb = strWeb & "　" & sirusi & "　"
                ' The deviation value always shows one decimal, so 55 becomes "55.0".
                strWeb += Format(R.Fields("anaHensaChi").Value, "###.0")
                strWeb = strWeb & "　　" & U_name(R.Fields("U_no").Value) & " "
                R.MoveNext()
            End While
            ' The whole table is drawn as one multi-line string at (120, 80). With no rows nothing
            ' is drawn here, but the image is still saved with the title only.
            Dim X!, Y!
            X = 120 : Y = 80
            g.DrawString(strWeb, oFont, Brushes.DarkBlue, X, Y)
        End If
        R.Close()
        dbCon01.Close()

        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\04-偏差値予想.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)
        g.Dispose()
        oFont.Dispose()
    End Sub

    ''' <summary>
    ''' Creates or updates the T_Twitter row for the current date and venue, recording the race
    ''' title and the write time.
    ''' </summary>
    Private Sub pFixTweetDB()
        Dim R As ADODB.Recordset
        R = New ADODB.Recordset
        ' This call passes a password argument, unlike the other ADO_dbOpen calls in this module.
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "DB_PASSWORD")
        Dim strSQL$ = "SELECT * FROM T_Twitter WHERE R_date = #" & R_date & "# AND "
        strSQL = strSQL & "R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
        R.Open(strSQL, dbCon01, 1, 3)
        ' Updates the existing row, or adds a new one when none matches.
        If R.EOF = True Then
            R.AddNew()
        End If
        R.Fields("R_date").Value = R_date
        R.Fields("R_zyo").Value = R_zyo
        ' The title is stored only when CheckBox2 is checked. That is the same case in which
        ' strLast is "".
        If frm02Kanri.CheckBox2.Checked = True Then
            R.Fields("R_name").Value = frm02Kanri.txtInstHyoudai.Text
        Else
            R.Fields("R_name").Value = ""
        End If
        R.Fields("WriteTime").Value = Now
        R.Update()
        R.Close()
        dbCon01.Close()
    End Sub


    ''' <summary>
    ''' Renders the race sheet and graph images into the PDF work folder, calls pdfZyoCreat, and
    ''' copies the resulting PDF to the site folder under motoFileName.
    ''' </summary>
    Private Sub pHpPdf()

        Directory.CreateDirectory("C:\VB\NarTipsterGOLD\PDF")
        Directory.CreateDirectory("C:\VB\NarTipsterGOLD\PDF\出力")
        ' Dir returns the first matching file name, or an empty string when none exists. Kill runs
        ' only when at least one file is present.
        Dim strTemp As String = Dir("C:\VB\NarTipsterGOLD\PDF\出力\*.*", FileAttribute.Normal)
        If Len(strTemp) > 1 Then
            Kill("C:\VB\NarTipsterGOLD\PDF\出力\*.*")
        End If

        Directory.CreateDirectory("C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd"))
        strTemp = Dir("C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\*.*", FileAttribute.Normal)
        If Len(strTemp) > 1 Then
            Kill("C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\*.*")
        End If

        Call outJpegBacyu("C:\VB\NarTipsterGOLD\PDF\出力\bacyu" & Format(R_no, "00") & ".jpg")
        Call drawAllGraph02("C:\VB\NarTipsterGOLD\PDF\出力\graph" & Format(R_no, "00") & ".jpg", 1)
        ' Races with more than nine runners get a second graph page, passed as page 2.
        If R_tousuu > 9 Then
            Call drawAllGraph02("C:\VB\NarTipsterGOLD\PDF\出力\graph" & Format(R_no, "00") & "-2.jpg", 2)
        End If
        Call subSimpleGraph()
        frm09Debug.PictureBox1.Image.Save("C:\VB\NarTipsterGOLD\PDF\出力\simple" & Format(R_no, "00") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        Call pdfZyoCreat(R_date, R_zyo, R_no, R_no, R_no)

        ' Turns the venue code into the romanized fragment used in the PDF name. An unlisted venue
        ' gives "". The source path below is built from this fragment, so it has to match the name
        ' the PDF was written under.
        Select Case R_zyo
            Case "金沢"
                strTemp = "Kanazawa"
            Case "名古"
                strTemp = "Nagoya"
            Case "笠松"
                strTemp = "Kasamatu"
            Case "大井"
                strTemp = "Ooi"
            Case "川崎"
                strTemp = "Kawawsaki"
            Case "船橋"
                strTemp = "Hunabasi"
            Case "浦和"
                strTemp = "Urawa"
            Case "園田"
                strTemp = "Sonoda"
            Case "姫路"
                strTemp = "Himezi"
            Case "高知"
                strTemp = "Kochi"
            Case "盛岡"
                strTemp = "Morioka"
            Case "水沢"
                strTemp = "Mizusawa"
            Case "旭川"
                strTemp = "Asahikawa"
            Case "札幌"
                strTemp = "Saxtu"
            Case "門別"
                strTemp = "Monbetu"
            Case "佐賀"
                strTemp = "Saga"
            Case "荒尾"
                strTemp = "Arao"
            Case "福山"
                strTemp = "Hukuyama"

            Case Else

                strTemp = ""

        End Select
        Dim strFrom$, strTo$
        ' For race 11 at 浦和 the source is PDF\<yyMMdd>\11-<yyMMdd>Urawa-LastR.pdf, and the target
        ' is free<strLast>\<motoFileName>.pdf.
        strFrom = "C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\" & Format(R_no, "00") & "-" & Format(R_date, "yyMMdd") & strTemp & "-LastR.pdf"
        strTo = "C:\VB\NewHP\free" & strLast & "\" & motoFileName & ".pdf"
        My.Computer.FileSystem.CopyFile(strFrom, strTo, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

    End Sub
    ''' <summary>
    ''' Rebuilds free.html from four template parts and inserts a link entry for this race. It then
    ''' prepends the entry to part 2 or part 3 on disk so later runs keep it.
    ''' </summary>
    Private Sub pHpIndexHtml()
        strWeb = ""
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿index01.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using
        Dim strTemp$
        ' A sample entry whose file-name token, venue, date and race name are replaced below. The
        ' result links free<strLast>/<motoFileName>.html and the matching PDF.
        strTemp = "<p><a href='free" & strLast & "/19091218.html'><u>浦和競馬予想：9/12 オーバルスプリントJpn3</u></a>  " & vbCrLf & "<a href='free" & strLast & "/19091218.pdf'><img src='images/pdfdown.jpg' border='0' alt='PDF' width=30>PDF出走表・指数グラフ</a></p>"
        strTemp = Replace(strTemp, "19091218", motoFileName)
        strTemp = Replace(strTemp, "浦和", F_nagoyaName(R_zyo))
        strTemp = Replace(strTemp, "9/12", Format(R_date, "M/d"))
        strTemp = Replace(strTemp, "オーバルスプリントJpn3", frm02Kanri.txtInstHyoudai.Text)
        ' With strLast empty, the entry goes after part 1 and before part 2. Otherwise it goes
        ' after part 2.
        If strLast = "" Then
            strWeb += vbCrLf + strTemp
        End If
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿Index02.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using
        If strLast <> "" Then
            strWeb += vbCrLf + strTemp
        End If
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿Index03.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using
        Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿Index04.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using
        ' Overwrites free.html as UTF-8.
        Dim sw As New StreamWriter("C:\VB\NewHP\free.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        sw.WriteLine(strWeb)
        sw.WriteLine()
        sw.Close()

        ' The entry is stored at the top of the part file so the newest race comes first. That
        ' file is rewritten as UTF-16 with a byte-order mark, which StreamReader detects when it
        ' reads the file again.
        strWeb = ""
        If strLast = "" Then
            Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿Index02.txt", System.Text.Encoding.Default)
                While (sr.EndOfStream = False)
                    Dim str01$
                    str01 = sr.ReadLine()
                    strWeb += vbCrLf & str01
                End While
            End Using
            strWeb = strTemp + vbCrLf + strWeb
            sw = New StreamWriter("C:\VB\Shop\motoTxt\HP無料予想投稿Index02.txt", False, System.Text.Encoding.GetEncoding("Unicode"))
            sw.WriteLine(strWeb)
            sw.WriteLine()
            sw.Close()
        Else
            Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿Index03.txt", System.Text.Encoding.Default)
                While (sr.EndOfStream = False)
                    Dim str01$
                    str01 = sr.ReadLine()
                    strWeb += vbCrLf & str01
                End While
            End Using
            strWeb = strTemp + vbCrLf + strWeb
            sw = New StreamWriter("C:\VB\Shop\motoTxt\HP無料予想投稿Index03.txt", False, System.Text.Encoding.GetEncoding("Unicode"))
            sw.WriteLine(strWeb)
            sw.WriteLine()
            sw.Close()
        End If

    End Sub


    ''' <summary>
    ''' Fills the per-race page template with marks, distance, top analysis rows, venue, title, date
    ''' and the leading early-speed horses, then writes it as
    ''' free&lt;strLast&gt;\&lt;motoFileName&gt;.html.
    ''' </summary>
    Private Sub pHpHtml()

        strWeb = ""

        Using sr As New StreamReader("C:\VB\Shop\motoTxt\HP無料予想投稿HTML.txt", System.Text.Encoding.Default)
            While (sr.EndOfStream = False)
                Dim str01$
                str01 = sr.ReadLine()
                strWeb += vbCrLf & str01
            End While
        End Using


        strWeb = strWeb

        ' Points links at freelast/ when the output goes to the last folder.
        If strLast <> "" Then
            strWeb = Replace(strWeb, "free/", "free" & strLast & "/")
        End If
        strWeb = Replace(strWeb, "kkkkkk", motoFileName)

        ' zyoUma1 to zyoUma4 become mark, horse number, 番, name and <BR>. "zyoUmaBan" does not
        ' match these tokens, because a digit must follow "zyoUma".
        For i As Integer = 1 To 4
            strWeb = Replace(strWeb, "zyoUma" & i, sirusi(UnoRank(i)) & UnoRank(i) & "番" & U_name(UnoRank(i)) & "<BR>")
        Next

        Dim strKyori$ = frm00Main.cmbKyori.Text
        strWeb = Replace(strWeb, "kyoriSibori", strKyori)

        Dim Ybacyu As String, strUma(5) As String
        Ybacyu = ""
        ' Reads the first four rows of gridBunseki: column 1 holds the horse number, which is used
        ' as an index into sirusi and U_name, and column 8 holds the value shown after the name.
        ' Their order depends on whether pHpJepeg has already sorted the grid.
        For i As Integer = 0 To 3
            strUma(i) = frm00Main.gridBunseki(1, i).Value
            Ybacyu = Ybacyu & " " & sirusi(strUma(i)) & strUma(i) & "番" & U_name(strUma(i)) & frm00Main.gridBunseki(8, i).Value & "<BR>"
        Next i

        strWeb = Replace(strWeb, "maxZyoi", Ybacyu)

        For i As Integer = 1 To 4
            strWeb = Replace(strWeb, "zyoUmaBan" & i, sirusi(UnoRank(i)) & UnoRank(i) & "番")
        Next

        ' The code 名古 is written out as 名古屋. Every other venue code just gets 競馬場 appended.
        If R_zyo = "名古" Then
            strWeb = Replace(strWeb, "keibazyo", "名古屋競馬場")
        Else
            strWeb = Replace(strWeb, "keibazyo", R_zyo & "競馬場")
        End If
        strWeb = Replace(strWeb, "raceName", R_name)
        strWeb = Replace(strWeb, "tardate", Format(R_date, "M月d日"))

        If R_zyo = "名古" Then
            strWeb = Replace(strWeb, "PageLink", Format(R_date, "M/d") & ":" & "名古屋競馬場「" & R_name & "」")
        Else
            strWeb = Replace(strWeb, "PageLink", Format(R_date, "M/d") & ":" & R_zyo & "競馬場「" & R_name & "」")
        End If

        ' Slots 1 to 7 hold a horse number in column 0 and its senkoSisuu in column 1, starting at
        ' 0 and -100. Slot 0 is not used by the ranking.
        Dim senkou(7, 1) As Single, tempSenkouWeb$
        For j = 0 To 7
            senkou(j, 0) = 0
            senkou(j, 1) = -100
        Next
        ' Keeps a top-seven list sorted in descending order. Each branch shifts the lower slots
        ' down by one and inserts the horse. For values 50, then 70, then 60, the list becomes 50;
        ' then 70, 50; then 70, 60, 50. A tie goes below the existing entry, and horses with no
        ' name or a zero value are skipped.
        For U_no = 1 To 16
            If U_name(U_no) <> "" And senkoSisuu(U_no) <> 0 Then
                If senkoSisuu(U_no) > senkou(1, 1) Then
                    For j = 6 To 1 Step -1
                        senkou(j + 1, 0) = senkou(j, 0)
                        senkou(j + 1, 1) = senkou(j, 1)
                    Next
                    senkou(1, 0) = U_no
                    senkou(1, 1) = senkoSisuu(U_no)
                ElseIf senkoSisuu(U_no) > senkou(2, 1) Then
                    For j = 6 To 2 Step -1
                        senkou(j + 1, 0) = senkou(j, 0)
                        senkou(j + 1, 1) = senkou(j, 1)
                    Next
                    senkou(2, 0) = U_no
                    senkou(2, 1) = senkoSisuu(U_no)
                ElseIf senkoSisuu(U_no) > senkou(3, 1) Then
                    For j = 6 To 3 Step -1
                        senkou(j + 1, 0) = senkou(j, 0)
                        senkou(j + 1, 1) = senkou(j, 1)
                    Next
                    senkou(3, 0) = U_no
                    senkou(3, 1) = senkoSisuu(U_no)
                ElseIf senkoSisuu(U_no) > senkou(4, 1) Then
                    For j = 6 To 4 Step -1
                        senkou(j + 1, 0) = senkou(j, 0)
                        senkou(j + 1, 1) = senkou(j, 1)
                    Next
                    senkou(4, 0) = U_no
                    senkou(4, 1) = senkoSisuu(U_no)
                ElseIf senkoSisuu(U_no) > senkou(5, 1) Then
                    For j = 6 To 5 Step -1
                        senkou(j + 1, 0) = senkou(j, 0)
                        senkou(j + 1, 1) = senkou(j, 1)
                    Next
                    senkou(5, 0) = U_no
                    senkou(5, 1) = senkoSisuu(U_no)
                ElseIf senkoSisuu(U_no) > senkou(6, 1) Then
                    For j = 6 To 6 Step -1
                        senkou(j + 1, 0) = senkou(j, 0)
                        senkou(j + 1, 1) = senkou(j, 1)
                    Next
                    senkou(6, 0) = U_no
                    senkou(6, 1) = senkoSisuu(U_no)
                ElseIf senkoSisuu(U_no) > senkou(7, 1) Then
                    senkou(7, 0) = U_no
                    senkou(7, 1) = senkoSisuu(U_no)
                End If
            End If
        Next

        ' Lists the top four slots. With fewer than four qualifying horses, a slot keeps horse 0
        ' and the value -100.
        For k As Integer = 1 To 4

            Dim moji$
            ' A horse without a mark is shown with ー.
            If sirusi(senkou(k, 0)) = "" Then
                moji = "ー"
            Else
                moji = sirusi(senkou(k, 0))
            End If
            ' "#,##0" rounds and groups digits, so 1234.6 becomes "1,235".
            tempSenkouWeb = tempSenkouWeb & " " & senkou(k, 0) & "番" & moji & " " & Format(senkou(k, 1), "#,##0") & "<BR>"
        Next k
        strWeb = Replace(strWeb, "tempSenkouWeb", tempSenkouWeb)

        Dim sw As New StreamWriter("C:\VB\NewHP\free" & strLast & "\" & motoFileName & ".html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        sw.WriteLine(strWeb)
        sw.WriteLine()
        sw.Close()
    End Sub
    ''' <summary>
    ''' Captures frm00Main on several tabs for the site images, pausing 100 ms after each capture.
    ''' </summary>
    Private Sub pHpJepeg()
        frm00Main.TabMain.SelectedIndex = 0
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & motoFileName & "syutu")
        Threading.Thread.Sleep(100)
        frm00Main.TabMain.SelectedIndex = 1
        For i As Integer = 1 To 4
            Call drawGraph(UnoRank(i))
            Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & motoFileName & "graph" & i)
            Threading.Thread.Sleep(100)
        Next i
        frm00Main.TabMain.SelectedIndex = 1
        ' The ◎ graph is drawn once with booGraph off and saved as "hikaku". The flag is set back
        ' on before the capture.
        booGraph = False
        Call drawGraph(UnoRank(1))
        booGraph = True
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & motoFileName & "hikaku")
        Threading.Thread.Sleep(100)
        frm00Main.TabMain.SelectedIndex = 2
        ' Selects distance entry 3, recomputes anaSisuuTekisei, and sorts column 8 in descending
        ' order before the "sisuu" capture. pHpHtml later reads the top four rows of this same
        ' grid.
        frm00Main.cmbKyori.SelectedIndex = 3
        Call anaSisuuTekisei()
        frm00Main.gridBunseki.Sort(frm00Main.gridBunseki.Columns(8), System.ComponentModel.ListSortDirection.Descending)
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & motoFileName & "sisuu")
        Threading.Thread.Sleep(100)
        frm00Main.TabMain.SelectedIndex = 8
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & motoFileName & "senkou")
        Threading.Thread.Sleep(100)
        frm00Main.TabMain.SelectedIndex = 5
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & motoFileName & "taisen")
        Threading.Thread.Sleep(100)
    End Sub
    ''' <summary>
    ''' Copies the package icon, captures the early-speed tab, then draws and saves a detailed graph
    ''' for every runner, and finally saves the simple graph as 01-シンプルグラフ.jpg.
    ''' </summary>
    Private Sub pTwitterJpeg()
        Dim strFrom$ = "C:\VB\NewHP\images\soft.jpg", strTo$ = "C:\VB\Shop\TwitterZenba\00-ソフトパッケージアイコン.jpg"
        My.Computer.FileSystem.CopyFile(strFrom, strTo, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        frm00Main.TabMain.SelectedIndex = 8
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-先行力分析")
        Threading.Thread.Sleep(100)
        frm00Main.TabMain.SelectedIndex = 1
        booTwitter = True
        For j = 1 To R_tousuu
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Call drawGraph(j)
            ' The ◎ and ○ horses are also saved under a 03- prefix. The ◎ name has a hyphen before
            ' the horse number and the ○ name does not.
            Select Case sirusi(j)
                Case "◎"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\03-01-◎詳細グラフ-" & j & "番")
                Case "○"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\03-02-○詳細グラフ" & j & "番")
            End Select
            ' Every runner, including ◎ and ○, is saved as 10-全頭-<number>番-詳細グラフ.jpg.
            Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-全頭-" & j & "番-詳細グラフ")
            Threading.Thread.Sleep(100)
        Next j
        Call subSimpleGraph()
        frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\01-シンプルグラフ.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

        booTwitter = False
    End Sub

    ''' <summary>
    ''' Renders the whole form, border included, into a bitmap of the form's size. It saves the
    ''' bitmap as JPEG under the given path with ".jpg" appended, then disposes it.
    ''' </summary>
    Private Sub outForm01MainToJpeg(strFileName As String)

        Dim bmp As New Bitmap(frm00Main.Width, frm00Main.Height)
        frm00Main.DrawToBitmap(bmp, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))
        bmp.Save(strFileName & ".jpg", ImageFormat.Jpeg)
        bmp.Dispose()

    End Sub


End Module
End Namespace
