' Runs race-data patrols for local horse racing. For a date or a date range it reads the venues
' held from T_KaisaiChi and has funRaceRead load races 1 to 12 of each venue into shared race
' globals (R_zyo, R_no, R_code, R_tousuu, U_name and the analysis arrays). It then turns that
' state into database rows, HTML pages, JPEG images, PDFs and post texts built from template
' files. Each step after a successful funRaceRead reads those globals, so one race's steps must
' finish before the next race loads. pWriteDbRana stores per-horse values that pHensaChiIcon reads
' back by R_code, and WebOut appends link entries that WebOutIndex turns into the day's index
' page.
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace NarTipsterGOLD
Module Module18
    ''' <summary>
    ''' Native archiver entry point. VBByRefStr marshalling passes the VB strings by reference, so
    ''' the library can write into the command and output buffers, and the Int32 result is the
    ''' library's return code. Within this module only LhaPress calls it.
    ''' </summary>
    <DllImport("Unlha32.dll", _
    EntryPoint:="Unlha", _
    CharSet:=CharSet.Ansi, _
    ExactSpelling:=True, _
    SetLastError:=True)> _
    Private Function Unlha(ByVal hWnd As Int32, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szCmdLine As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef szOutput As String, _
    ByVal dwSize As Int32) As Int32

    End Function
    Private booRT As Boolean
    Private strSQL As String
    Private motoFile As String
    ''' <summary>
    ''' Number of index entries WebOut has stored in strIndex and strIndex02 for the current date.
    ''' yosouZyunkai resets it to 0 and WebOut increments it before writing, so the first entry
    ''' lands in row 1 and row 0 stays empty.
    ''' </summary>
    Private inCount As Long
    ''' <summary>
    ''' strYoubi holds the weekday text that F_chengeYoubi returns for tarDate, and it is used in
    ''' the index post text.
    ''' </summary>
    Private strKakiDate, strYoubi As String
    ''' <summary>
    ''' Recommended-bets text appended by suisyo. pKikanZyunkaiAll clears it before each date and
    ''' WebOutIndex embeds it in the index page.
    ''' </summary>
    Private strSuisyo As String
    ''' <summary>
    ''' Date being processed, shared by the patrol routines and the page writers. The range loops
    ''' overwrite it once per day.
    ''' </summary>
    Private tarDate As Date
    ''' <summary>
    ''' Runner count per race number, filled in yosouZyunkai for each race read. Index 0 is never
    ''' written, and indices 1 to 12 are reset to 0 at the start of every venue.
    ''' </summary>
    Public zyunkaiTousuu(12) As Integer
    ''' <summary>
    ''' Index entries for the day. Column 0 holds the link line to the race page and column 1 the
    ''' venue display name used to group links. Rows 0 to 200 exist, and pKikanZyunkaiAll clears
    ''' them all per date.
    ''' </summary>
    Private strIndex(200, 1) As String
    ''' <summary>
    ''' Same layout as strIndex, but the link points to the code-named page file and shows a
    ''' readable race title. It feeds the index page text.
    ''' </summary>
    Private strIndex02(200, 1) As String
    ''' <summary>
    ''' Venue display name: the code '名古' is widened to '名古屋', and every other code is used as it
    ''' is.
    ''' </summary>
    Private tempZyo As String
    Private ratingHtml As String
    Private strDigital, strDigital2ch As String
    ''' <summary>
    ''' Both base folders are set to the drive letter of F_myPath() followed by a fixed folder, so a
    ''' program path on another drive moves all output under that same base on that drive.
    ''' </summary>
    Private tarDirectori As String
    Private pdfDirectori As String


    ''' <summary>
    ''' Date-range DB refresh. For each day from TextBox3 to TextBox4 it lists that day's venues,
    ''' tries races 1 to 12 at each, and stores every race that funRaceRead loads through
    ''' pWriteDbRana. No pages, images or PDFs are made. booZyunkai stays True for the whole run.
    ''' </summary>
    Public Sub subZyunkaiKikanNew()
        booZyunkai = True
        Dim myADORecordset As New ADODB.Recordset
        Dim tmpStartDate, tmpEndDate As Date
        Dim dateSabun As Long
        tmpStartDate = frm02Kanri.TextBox3.Text
        tmpEndDate = frm02Kanri.TextBox4.Text
        ' DateDiff counts whole days, and the loop runs 0 to dateSabun inclusive. A start and end
        ' on the same day give 0 and one pass, a three-day span gives 2 and three passes, and an
        ' end before the start gives a negative count and no pass.
        dateSabun = DateDiff(DateInterval.Day, tmpStartDate, tmpEndDate)
        Dim cnt01, cnt02 As Long
        For cnt02 = 0 To dateSabun Step 1
            tarDate = tmpStartDate.AddDays(cnt02)
            ' Room for at most 11 venues per day (indices 0 to 10). Slots are reset to empty each
            ' day and the race loop skips empty ones, so fewer venues simply leave trailing
            ' blanks.
            Dim tarZyoAry(10) As String
            Dim i As Integer
            For i = 0 To 10
                tarZyoAry(i) = ""
            Next
            ' dbCon01 is a shared connection, so it is opened here only for the venue query and
            ' closed before the race loop. Inside that loop pWriteDbRana opens and closes it again
            ' on another database.
            ADO_dbOpen(1, strNarBaseFileName, "DB_PASSWORD")
            strSQL = "SELECT * FROM T_KaisaiChi"
            ' Jet SQL needs date literals between '#' signs, and the yyyy/MM/dd form keeps the
            ' month-day order unambiguous.
            strSQL &= " WHERE K_date = #" & Format(tarDate, "yyyy/MM/dd") & "#"
            myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            i = 0
            While myADORecordset.EOF = False
                tarZyoAry(i) = myADORecordset.Fields("K_zyo").Value
                i += 1
                myADORecordset.MoveNext()
            End While
            myADORecordset.Close()
            dbCon01.Close()
            For cnt01 = 0 To 10
                If tarZyoAry(cnt01) <> "" Then
                    For cntRno = 1 To 12
                        frm00Main.TabMain.SelectedIndex = 10
                        ' pWriteDbRana writes from the globals that funRaceRead fills, so it runs
                        ' only when the read returns True. A race number the venue does not have
                        ' is just skipped.
                        If funRaceRead(tarZyoAry(cnt01), tarDate, cntRno) = True Then
                            pWriteDbRana()
                        End If
                    Next
                End If
            Next
        Next
        booZyunkai = False
        frm00Main.StatusLabel1.Text = "巡回完了！！"
    End Sub
    ''' <summary>
    ''' Builds the sale material for the one race already loaded in the R_ globals. It makes images
    ''' and graphs for that race and the rating image, copies the race PDF into the staging folder,
    ''' draws a captioned icon, puts one posting text on the clipboard and writes a second posting
    ''' text to a file. The race name comes from frm08TwitterNew.TextBox4, so that box must be
    ''' filled before calling.
    ''' </summary>
    Public Sub subOneRacePDF()
        ' Dir returns the first file name matching the pattern, or an empty string. Kill with a
        ' wildcard raises an error when nothing matches, so it runs only when Dir found a name.
        Dim strDir As String = Dir(pdfDirectori & "\PDF\出力\*.*")
        If Len(strDir) > 1 Then
            Kill(pdfDirectori & "\PDF\出力\*.*")
        End If
        ' Deleting and recreating the staging folder leaves only the files from this call in it.
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")
        '-------　メイン画像作成
        outJpegBacyu("C:\VB\NarTipsterGOLD\PDF\出力\bacyu" & Format(R_no, "00") & ".jpg")
        ' Race files carry the race number as two digits, e.g. R_no 3 gives bacyu03.jpg and
        ' graph03.jpg.
        drawAllGraph02("C:\VB\NarTipsterGOLD\PDF\出力\graph" & Format(R_no, "00") & ".jpg", 1)
        ' Races with more than 9 runners get a second graph page, with 2 as the page selector. For
        ' example, 12 runners in race 3 also produce graph03-2.jpg.
        If R_tousuu > 9 Then
            drawAllGraph02("C:\VB\NarTipsterGOLD\PDF\出力\graph" & Format(R_no, "00") & "-2.jpg", 2)
        End If
        subSimpleGraph()
        ' subSimpleGraph leaves its drawing in frm09Debug.PictureBox1, which is saved here as the
        ' simple graph file.
        frm09Debug.PictureBox1.Image.Save("C:\VB\NarTipsterGOLD\PDF\出力\simple" & Format(R_no, "00") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        '-------　PDFメイン作成　偏差値一覧画像作成
        pHensaChiIcon(R_date, R_zyo, R_no, R_no)
        ' The rating image call above passes R_no as both start and end, so only this race gets a
        ' full table. When R_no is above 1, the earlier races appear as labels only and the image
        ' is saved under the '-Last' names; R_no 1 saves under the normal names.
        pdfZyoCreat(R_date, R_zyo, R_no, 0, R_no)
        Dim a As String
        Dim copy01 As String
        ' The copy reads the date folder's MainRace PDF, so pdfZyoCreat must already have written
        ' it. The destination name starts with the venue display name from F_nagoyaName.
        a = "C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\" & Format(R_date, "yyMMdd") & "-MainRace.pdf"
        copy01 = "C:\VB\Shop\TwitterZenba\" & F_nagoyaName(R_zyo) & Format(R_date, "yyMMdd") & "-MainRace.pdf"
        My.Computer.FileSystem.CopyFile(a, copy01, _
        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
        Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        '--　元画像読み込み
        Dim bm As New System.Drawing.Bitmap("C:\VB\Shop\motoTxt\Bank\Note用PDF販売ICON.jpeg")
        frm02Kanri.PictureBox1.Image = bm
        ' new Bitmap(bm) gives an in-memory copy in a non-indexed format, which Graphics.FromImage
        ' needs. Drawing on the copy leaves the bitmap loaded from the file untouched.
        Dim clone As System.Drawing.Bitmap = _
                New System.Drawing.Bitmap(bm)
        frm02Kanri.PictureBox1.Image = clone
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)
        'フォントを作成
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 70)
        '描画する文字列の設定
        Dim s As String = F_nagoyaName(R_zyo) & "競馬 " & Format(R_date, "M月d日(ddd)") & vbCrLf
        s &= "指数グラフPDF" & vbCrLf
        s &= "【メイン:" & frm08TwitterNew.TextBox4.Text & "】"
        '文字列を表示する
        g.DrawString(s, fnt, Brushes.DarkBlue, 10, 190)
        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(R_zyo) & "-noteIcon.jpeg", ImageFormat.Jpeg)
        Dim strA As String = ""
        Dim strB As String = ""
        ' Each line read is appended after a vbCrLf, so the text starts with a line break. The
        ' loop further down strips it.
        Using sr As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\note投稿-メイン1レースPDF販売.txt", System.Text.Encoding.UTF8)
            While sr.EndOfStream = False
                strB = sr.ReadLine()
                strA = strA & vbCrLf & strB
            End While
        End Using
        ' The template holds sample values for date, venue and race name, and Replace swaps every
        ' occurrence of each sample for the current race's value.
        strA = Replace(strA, "10月19日", Format(R_date, "M月d日(ddd)"))
        strA = Replace(strA, "川崎競馬", F_nagoyaName(R_zyo) & "競馬")
        strA = Replace(strA, "ローレル賞", frm08TwitterNew.TextBox4.Text)
        ' Removes at most four leading CR or LF characters, one per pass; Mid from position 2
        ' keeps the rest, up to 100000 characters. For example, a text starting CR, LF, 'A' loses
        ' the CR and LF in the first two passes and is unchanged by the last two.
        For cnt02 = 1 To 4
            Dim strMoji As String = Mid(strA, 1, 1)
            If strMoji = vbCr Or strMoji = vbLf Then
                strA = Mid(strA, 2, 100000)
            End If
        Next
        My.Computer.Clipboard.SetText(strA)
        '---------　Twitter用１レース
        strA = ""
        Using sr As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\1レース投稿-noteリンク.txt", System.Text.Encoding.UTF8)
            While sr.EndOfStream = False
                strB = sr.ReadLine()
                strA = strA & vbCrLf & strB
            End While
        End Using
        strA = Replace(strA, "川崎競馬", F_nagoyaName(R_zyo) & "競馬")
        strA = Replace(strA, "ローレル賞", frm08TwitterNew.TextBox4.Text)
        ' Overwrites the file each time (append is False) and writes UTF-8. The extra WriteLine
        ' adds a trailing blank line.
        Dim sWriter As New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\Twitter投稿単一レースPDF.txt", _
                                        False, System.Text.Encoding.GetEncoding("UTF-8"))
        sWriter.WriteLine(strA)
        sWriter.WriteLine()
        sWriter.Close()
    End Sub

    ''' <summary>
    ''' Full daily patrol for the date in TextBox1. It prepares the output folders, reads the venues
    ''' held, and for each venue loads races 1 to 12, writing HTML, DB rows, race images and
    ''' per-horse graphs. Each venue with at least one race then gets rating images, two PDFs,
    ''' copies into the dated and staging folders, a description text, icons and a posting text.
    ''' Finally it writes an all-venue posting text to files and the clipboard and writes the index
    ''' pages. In single-day runs it then deletes the dated PDF folder.
    ''' </summary>
    Public Sub yosouZyunkai()
        Dim fileDate As Long
        Dim zyunkaiOK As Integer
        ' Index numbering starts again for this date, and WebOut increments inCount for every race
        ' page it writes.
        inCount = 0
        booZyunkai = True
        ' The drive letter is the first character of F_myPath(), so the base folder follows the
        ' drive the program runs from.
        tarDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        pdfDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        Dim Director As String = "C:\VB\Shop"
        ' The text of TextBox1 is converted to Date on assignment. pKikanZyunkaiAll writes each
        ' day of a range into TextBox1 before calling here.
        tarDate = frm02Kanri.TextBox1.Text
        strYoubi = F_chengeYoubi(tarDate)
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")
        System.IO.Directory.CreateDirectory(pdfDirectori & "\PDF")
        System.IO.Directory.CreateDirectory(pdfDirectori & "\PDF\出力")
        Dim strDir As String = Dir(pdfDirectori & "\PDF\出力\*.*")
        If Len(strDir) > 1 Then
            Kill(pdfDirectori & "\PDF\出力\*.*")
        End If
        Dim zyoDir = tarDirectori & "\認証\" & Format(tarDate, "yyMMdd")
        ' In a single-day run an existing dated folder means the date was processed before, so the
        ' user is asked whether to continue; 'No' returns before any database access. Range runs
        ' (booKikanZyunkai True) skip the question. The Else branch then calls CreateDirectory,
        ' which does nothing when the folder already exists.
        If System.IO.Directory.Exists(zyoDir) And booKikanZyunkai = False Then
            Dim dlgResult As DialogResult
            dlgResult = MessageBox.Show _
           ("すでにディレクトリが存在します。継続しますか？", "読込", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' 「No」の場合は中止
            If dlgResult = DialogResult.No Then Return
        Else
            System.IO.Directory.CreateDirectory(tarDirectori & "\認証\" & Format(tarDate, "yyMMdd"))
        End If
        ' Clears files left in the pdfNar staging folder from an earlier run, guarded by Dir in
        ' the same way as the output folder.
        strDir = Dir(Director & "\pdfNar\*.*")
        If Len(strDir) > 1 Then
            Kill(Director & "\pdfNar\*.*")
        End If
        ' The dated PDF folder and the SP folder for per-horse graphs must exist before the race
        ' loop writes into them.
        System.IO.Directory.CreateDirectory(pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd"))
        System.IO.Directory.CreateDirectory(tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\SP")
        fileDate = 0
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD")
        Dim myADORecordset As New ADODB.Recordset
        strSQL = "SELECT * FROM T_KaisaiChi"
        strSQL &= " WHERE K_date = #" & Format(tarDate, "yyyy/MM/dd") & "#"
        myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Dim tarZyoAry() As String
        ' No venue on this date ends the run here after closing the recordset and connection. The
        ' folders prepared above stay as they are.
        If myADORecordset.RecordCount = 0 Then
            myADORecordset.Close()
            dbCon01.Close()
            Exit Sub
        End If
        fileDate = 0
        ' Venue names are stored from index 1, leaving index 0 unused, because the venue loop
        ' below runs from 1 to UBound.
        Do Until myADORecordset.EOF = True
            fileDate += 1
            ReDim Preserve tarZyoAry(fileDate)
            tarZyoAry(fileDate) = myADORecordset.Fields("K_zyo").Value
            myADORecordset.MoveNext()
        Loop
        myADORecordset.Close()
        dbCon01.Close()
        frm02Kanri.Close()
        Dim strAName As String
        Dim cnt01, cnt02, cnt04 As Long
        '----　Twitter投稿用（最終　pdf更新）
        Dim strSp01 As String
        Dim strSp02 As String
        Dim strPdfTitle As String
        strSp01 = ""
        strSp02 = ""
        strPdfTitle = "11月25日【浦和競馬】 スピード指数入出走表＋馬別グラフ"
        strPdfTitle = Replace(strPdfTitle, "11月25日", Format(tarDate, "M月d日") & F_chengeYoubi(tarDate))
        ' cnt01 is the venue's position in the day's list and becomes the two-digit prefix of that
        ' venue's PDF and text file names, e.g. the second venue gives '02-'.
        For cnt01 = 1 To UBound(tarZyoAry)
            For cnt04 = 1 To 12
                zyunkaiTousuu(cnt04) = 0
            Next
            zyunkaiOK = 0
            Dim tarZyo1 As String
            ' Both branches yield a two-character venue code, e.g. '大井' stays '大井'. '名古屋' gives
            ' '名古' either way, and the else branch trims spaces before cutting.
            If tarZyoAry(cnt01) = "名古屋" Then
                tarZyo1 = "名古"
            Else
                tarZyo1 = Mid(tarZyoAry(cnt01).Trim, 1, 2)
            End If
            ' strSp02 collects one line per venue. After the loop it replaces the venue
            ' placeholder in the all-venue posting template.
            strSp01 &= vbCrLf & vbCrLf & Replace(strPdfTitle, "浦和", F_nagoyaName(tarZyo1))
            strSp02 &= F_nagoyaName(tarZyo1) & "競馬" & vbCr & vbLf
            '----　ディレクトリ処理
            strDir = Dir(pdfDirectori & "\PDF\出力\*.*")
            ' Race images in the output folder are named only by race number, so the folder is
            ' emptied for each venue to keep one venue's files apart from the next. The chart
            ' folder is recreated for the same reason.
            If Len(strDir) > 1 Then
                Kill(pdfDirectori & "\PDF\出力\*.*")
            End If
            Dim pdtChart As String = "C:\VB\NarTipsterGOLD\PDF\chart"
            F_DeleteFolder(pdtChart)
            System.IO.Directory.CreateDirectory(pdtChart)
            For cnt02 = 1 To 12
                booZyunkai = True
                If funRaceRead(Mid(tarZyoAry(cnt01).Trim, 1, 2), tarDate, cnt02) = True Then
                    '-------　HTML作成
                    WebOut()
                    WebOutMoble()
                    ' WebOut above writes the race page and records its index entry. pWriteDbRana
                    ' stores the per-horse values that pHensaChiIcon reads back after the race
                    ' loop, so both must run for every race read.
                    pWriteDbRana()
                    ' Writing past-race classes through WriteDBKaku is optional and driven by
                    ' CheckBox1. It runs after pWriteDbRana because WriteDBKaku overwrites R_code.
                    If frm02Kanri.CheckBox1.Checked = True Then
                        WriteDBKaku()
                    End If
                    '-------　PDFメイン作成
                    outJpegBacyu(pdfDirectori & "\PDF\出力\bacyu" & Format(cnt02, "00") & ".jpg")
                    drawAllGraph02(pdfDirectori & "\PDF\出力\graph" & Format(cnt02, "00") & ".jpg", 1)
                    subSimpleGraph()
                    frm09Debug.PictureBox1.Image.Save(pdfDirectori & "\PDF\出力\simple" & Format(cnt02, "00") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                    '----------　個別のグラフ
                    drawKobetuGraph(tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\SP\graph" & F_Convert_zyocode(R_zyo) & Format(R_no, "00"))
                    ' The per-horse graphs above go to the SP subfolder under a prefix of venue
                    ' code and two-digit race number; WebOut links that prefix followed by a
                    ' two-digit horse number and '.jpg'. A second graph page is drawn only for
                    ' fields of more than 9 runners.
                    If R_tousuu > 9 Then
                        drawAllGraph02(pdfDirectori & "\PDF\出力\graph" & Format(cnt02, "00") & "-2.jpg", 2)
                    End If
                    ' Holds the last race number read. It is cleared for each venue.
                    zyunkaiOK = cnt02
                    ' Runner count for this race number, kept per venue in zyunkaiTousuu.
                    zyunkaiTousuu(cnt02) = R_tousuu
                    frm00Main.TabMain.SelectedIndex = 7
                End If
                ' booZyunkai is True only while a race is being loaded and processed. tempZyo
                ' copies R_zyo after every attempt.
                booZyunkai = False
                tempZyo = R_zyo
            Next
            ' A venue where no race loaded leaves zyunkaiOK at 0 and gets no images, PDFs or
            ' texts. Otherwise R_zyo still holds the venue of the last race read, which the steps
            ' below use.
            If zyunkaiOK <> 0 Then
                '-------　偏差値一覧画像作成
                pHensaChiIcon(tarDate, R_zyo, zyunkaiOK, 1)
                ' Two rating images are drawn. The call above with startNo 1 draws full tables for
                ' races 1 to zyunkaiOK. This call draws the last race in full and the earlier
                ' races as labels, and is saved under the '-Last' names.
                pHensaChiIcon(tarDate, R_zyo, zyunkaiOK, zyunkaiOK)
                '-------　PDF作成
                pdfZyoCreat(tarDate, R_zyo, zyunkaiOK, cnt01, 1)
                ' Two PDFs per venue are made in the same way, passing cnt01 for the venue's
                ' ordinal. The copies below expect them under the ordinal-prefixed '.pdf' and
                ' '-LastR.pdf' names.
                pdfZyoCreat(tarDate, R_zyo, zyunkaiOK, cnt01, zyunkaiOK)
                '認証フォルダーへコピー
                Dim a As String
                Dim strExt As String
                ' Maps the two-character venue code to the romanized name used in file names.
                ' WebOutIndex uses the same table, so its PDF links match the copies made here. An
                ' unknown code gives an empty name, and the file names then hold only the date
                ' parts.
                Select Case R_zyo
                    Case "金沢"
                        strAName = "Kanazawa"
                    Case "名古"
                        strAName = "Nagoya"
                    Case "笠松"
                        strAName = "Kasamatu"
                    Case "大井"
                        strAName = "Ooi"
                    Case "川崎"
                        strAName = "Kawawsaki"
                    Case "船橋"
                        strAName = "Hunabasi"
                    Case "浦和"
                        strAName = "Urawa"
                    Case "園田"
                        strAName = "Sonoda"
                    Case "姫路"
                        strAName = "Himezi"
                    Case "高知"
                        strAName = "Kochi"
                    Case "盛岡"
                        strAName = "Morioka"
                    Case "水沢"
                        strAName = "Mizusawa"
                    Case "旭川"
                        strAName = "Asahikawa" '「旭川競馬」で検索
                    Case "札幌"
                        strAName = "Saxtu"
                    Case "門別"
                        strAName = "Monbetu" '「門別競馬」で検索
                    Case "佐賀"
                        strAName = "Saga"
                    Case "荒尾"
                        strAName = "Arao"
                    Case "福山"
                        strAName = "Hukuyama"
                    Case Else
                        strAName = ""
                End Select
                ' The source PDF name is ordinal, date and romanized venue, e.g. the second venue
                ' '大井' gives '02-' + yyMMdd + 'Ooi.pdf'. The copy in the dated folder is 'Ooi' +
                ' MMdd + '.pdf', the name WebOutIndex links to.
                a = pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & Format(tarDate, "yyMMdd") & strAName & ".pdf"
                strExt = tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\" & strAName & Format(tarDate, "MMdd") & ".pdf"
                My.Computer.FileSystem.CopyFile(a, strExt, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                ''←ローカルだから一旦はコピー
                a = pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & Format(tarDate, "yyMMdd") & strAName & "-LastR.pdf"
                ''--------　note投稿　最終Rpdf
                strExt = Director & "\pdfNar\" & F_nagoyaName(R_zyo) & Format(tarDate, "MMdd") & "-最終R.pdf"
                ' The last-race PDF is copied to both staging folders under the venue display name
                ' with a '-最終R' suffix.
                My.Computer.FileSystem.CopyFile(a, strExt, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                '--------　twitter投稿　最終Rpdf
                strExt = Director & "\TwitterZenba\" & F_nagoyaName(R_zyo) & Format(tarDate, "MMdd") & "-最終R.pdf"
                My.Computer.FileSystem.CopyFile(a, strExt, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                '通常　note投稿　PDFコピー
                a = pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & Format(tarDate, "yyMMdd") & strAName & ".pdf"
                ' The full PDF goes to the same two staging folders under the venue display name
                ' and MMdd.
                strExt = Director & "\pdfNar\" & F_nagoyaName(R_zyo) & Format(tarDate, "MMdd") & ".pdf"
                My.Computer.FileSystem.CopyFile(a, strExt, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                strExt = Director & "\TwitterZenba\" & F_nagoyaName(R_zyo) & Format(tarDate, "MMdd") & ".pdf"
                My.Computer.FileSystem.CopyFile(a, strExt, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                If R_zyo = "名古" Then
                    tempZyo = "名古屋"
                Else
                    tempZyo = R_zyo
                End If
                Dim strText01 As String
                Dim Fno As Integer
                '---- ローカル
                strText01 = Format(tarDate, "yyyy/MM/dd") & F_chengeYoubi(tarDate) & "の" & tempZyo & "競馬の指数(出走表と分析グラフ)です。" & vbCrLf & vbCrLf
                ' The venue description for the text file holds the date with weekday, the venue
                ' display name, fixed sales text and a tag line.
                strText01 &= "地方・中央統一スピード指数予想は、8年以上 評価上位4頭の単純ボックス買いでも「回収率90％以上」を維持しています。" & vbCrLf
                strText01 &= "予想の印は指数をベースに、各種適性（場、コース、距離、馬体重変化、レース間隔、騎手等）から統計学に基づく分析を行い印を打っています。" & vbCrLf & vbCrLf
                strText01 &= "オリジナル分析グラフは時系列に競争成績（指数・馬体重、枠等）をプロットしており、画期的で大変強力な予想ツールです。" & vbCrLf & vbCrLf
                strText01 &= "PDFファイルにて1レース毎に通常の馬柱表示とグラフ分析をそれぞれ1ページずつ提供していますので、競馬新聞の代用として閲覧・印刷が可能です。" & vbCrLf & vbCrLf
                ' The four southern Kanto venues get an extra regional tag in the tag line.
                If tempZyo = "大井" Or tempZyo = "川崎" Or tempZyo = "船橋" Or tempZyo = "浦和" Then
                    strText01 &= tempZyo & "競馬,南関東競馬,競馬,地方競馬,スピード指数,予想,指数,的中,馬券,儲かる,儲ける,高回収率"
                Else
                    strText01 &= tempZyo & "競馬,競馬,地方競馬,スピード指数,予想,指数,的中,馬券,儲かる,儲ける,高回収率"
                End If
                Fno = FreeFile()
                ' The description file is named by venue ordinal and venue code inside the dated
                ' PDF folder, and it is overwritten on each run.
                Dim b As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & R_zyo & ".txt"
                Dim txtWriter As New System.IO.StreamWriter _
   (b, False, System.Text.Encoding.GetEncoding("UTF-8"))
                txtWriter.WriteLine(strText01)
                txtWriter.WriteLine()
                txtWriter.Close()
                Dim strOut, strOutDir As String
                ' graph.jpg from the PDF folder is copied into the dated folder as
                ' ordinal-date.jpg, so it must exist before this point.
                strOut = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\graph.jpg"
                strOutDir = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & Format(tarDate, "yyMMdd") & ".jpg"
                My.Computer.FileSystem.CopyFile(strOut, strOutDir, _
                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                '--　note用アイコン作成（場別）
                Dim bm As New System.Drawing.Bitmap("C:\VB\Shop\motoTxt\Bank\Note用PDF販売ICON.jpeg")
                ' pSetKanriImage disposes the box's previous image. The second call replaces bm
                ' with its copy and so disposes bm, releasing the template file while the copy is
                ' drawn on.
                pSetKanriImage(bm)
                pSetKanriImage(New System.Drawing.Bitmap(bm))
                Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)
                Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 70)
                Dim s As String = F_nagoyaName(R_zyo) & "競馬 " & Format(tarDate, "M月d日(ddd)") & vbCrLf
                s &= "【指数グラフ・能力偏差値 PDF】 "
                g.DrawString(s, fnt, Brushes.DarkBlue, 10, 220)
                g.Dispose()
                fnt.Dispose()
                frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
                frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(R_zyo) & "-noteIcon.jpeg", ImageFormat.Jpeg)
                frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\pdfNar\" & F_nagoyaName(R_zyo) & "-noteIcon.jpeg", ImageFormat.Jpeg)
                '--　note用アイコン作成（全場）
                bm = New System.Drawing.Bitmap("C:\VB\Shop\motoTxt\Bank\Note用PDF販売ICON.jpeg")
                pSetKanriImage(bm)
                pSetKanriImage(New System.Drawing.Bitmap(bm))
                g = Graphics.FromImage(frm02Kanri.PictureBox1.Image)
                ' The all-venue icon shows only the date, so redrawing it for every venue writes
                ' the same picture to the same two files each time.
                fnt = New Font("HG創英角ｺﾞｼｯｸUB", 65)
                s = "地方競馬全場 " & Format(tarDate, "M月d日(ddd)") & vbCrLf
                s &= "【指数グラフ・偏差値 PDF】 "
                g.DrawString(s, fnt, Brushes.DarkBlue, 10, 220)
                g.Dispose()
                fnt.Dispose()
                frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
                frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\note全場アイコン.jpeg", ImageFormat.Jpeg)
                frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\pdfNar\note全場アイコン.jpeg", ImageFormat.Jpeg)
                '--　note投稿文（場別）
                Dim strNote As String = ""
                ' Builds the venue posting text from its template: the sample date and venue are
                ' replaced, leading line breaks are stripped, and the result is written to both
                ' staging folders.
                Using sr As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\note投稿-場別PDF販売.txt", System.Text.Encoding.UTF8)
                    While sr.EndOfStream = False
                        Dim strLine As String = sr.ReadLine()
                        strNote = strNote & vbCrLf & strLine
                    End While
                End Using
                strNote = Replace(strNote, "10月19日", Format(tarDate, "M月d日(ddd)"))
                strNote = Replace(strNote, "佐賀競馬", F_nagoyaName(R_zyo) & "競馬")
                For cnt02 = 1 To 4
                    Dim strMoji As String = Mid(strNote, 1, 1)
                    If strMoji = vbCr Or strMoji = vbLf Then
                        strNote = Mid(strNote, 2, 100000)
                    End If
                Next
                Dim noteWriter As New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(R_zyo) & "-noteTxt.txt", _
                                        False, System.Text.Encoding.GetEncoding("UTF-8"))
                noteWriter.WriteLine(strNote)
                noteWriter.WriteLine()
                noteWriter.Close()
                noteWriter = New System.IO.StreamWriter("C:\VB\Shop\pdfNar\" & F_nagoyaName(R_zyo) & "-noteTxt.txt", _
                                        False, System.Text.Encoding.GetEncoding("UTF-8"))
                noteWriter.WriteLine(strNote)
                noteWriter.WriteLine()
                noteWriter.Close()
            End If
        Next
        '----　今日の予想
        Dim Sp04 As String = ""
        ' After all venues, the all-venue template gets the date and the venue list in strSp02.
        ' strAName is reused here as the line buffer.
        Using sr As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\note投稿-全場PDF販売.txt", System.Text.Encoding.UTF8)
            While sr.EndOfStream = False
                strAName = sr.ReadLine()
                Sp04 = Sp04 & vbCrLf & strAName
            End While
        End Using
        Sp04 = Replace(Sp04, "10月19日", Format(tarDate, "M月d日(ddd)"))
        Sp04 = Replace(Sp04, "対象競馬場", strSp02)
        For cnt01 = 1 To 4
            Dim strMoji As String = Mid(Sp04, 1, 1)
            If strMoji = vbCr Or strMoji = vbLf Then
                Sp04 = Mid(Sp04, 2, 100000)
            End If
        Next
        Dim sWriter As New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\note投稿-全場PDF販売.txt", _
                                        False, System.Text.Encoding.GetEncoding("UTF-8"))
        sWriter.WriteLine(Sp04)
        sWriter.WriteLine()
        sWriter.Close()
        sWriter = New System.IO.StreamWriter("C:\VB\Shop\pdfNar\note投稿-全場PDF販売.txt", _
                                       False, System.Text.Encoding.GetEncoding("UTF-8"))
        sWriter.WriteLine(Sp04)
        sWriter.WriteLine()
        sWriter.Close()
        ' The all-venue text is left on the clipboard for pasting.
        My.Computer.Clipboard.SetText(Sp04)
        '-------------　HTML
        WebOutIndex()
        ' Both index writers read the entries WebOut gathered during this run, so they must come
        ' after the venue loop.
        WebIndexOutMoble()
        frm00Main.StatusLabel1.Text = "巡回を完了"
        booZyunkai = False
        ' Single-day runs delete the dated PDF folder once its files are copied out, while range
        ' runs keep it.
        If booKikanZyunkai = False Then
            F_DeleteFolder(pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd"))
        End If
    End Sub

    ''' <summary>
    ''' Draws the rating overview for one venue on a blank template. It adds a title and a rank
    ''' legend, then for each race from startNo to tarRno a column listing horses by rating with
    ''' their mark and rank letter, read back from T_RanaUmaNew. Races before startNo show only
    ''' their number label. The image is saved to both staging folders, under the '-Last' names when
    ''' startNo is not 1.
    ''' </summary>
    Private Sub pHensaChiIcon(ByVal tarDate As Date, ByVal tarZyo As String, _
    ByVal tarRno As Integer, ByVal startNo As Integer)
        Dim myADORecordset, myADORecordset2 As New ADODB.Recordset
        '------元img読み込み
        Dim bm As New System.Drawing.Bitmap("C:\VB\Shop\motoTxt\Bank\白紙.jpeg")
        pSetKanriImage(bm)
        Dim clone As System.Drawing.Bitmap = _
                New System.Drawing.Bitmap(bm)
        pSetKanriImage(clone)
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)
        'フォントを作成
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 17)
        '描画する文字列の設定
        Dim s As String = "◆" & F_nagoyaName(tarZyo) & "競馬 " & Format(tarDate, "M月d日(ddd)")
        s &= "　印・偏差値一覧"
        '文字列を表示する
        g.DrawString(s, fnt, Brushes.DarkBlue, 5, 1)
        ' Legend text for the rank letters, drawn at the top right in a smaller font.
        s = "偏差値ランク　S：連対確率70％以上　A：50％以上　B:30％以上　C:10％以上　D:10％以下"
        fnt.Dispose()
        fnt = New Font("HG創英角ｺﾞｼｯｸUB", 11)
        '文字列を表示する
        g.DrawString(s, fnt, Brushes.DarkBlue, 600, 5)
        ' Reads the Rana database that pWriteDbRana writes to, so the rows for these races must
        ' already be stored.
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        fnt.Dispose()
        fnt = New Font("HG創英角ｺﾞｼｯｸUB", 13.5)
        ' tarRno is reused as the loop variable. The upper bound is evaluated once at the start,
        ' so the loop still ends at the value passed in.
        For tarRno = startNo To tarRno
            ' The R_code layout is venue code, yyMMdd date and two-digit race number, the same key
            ' pWriteDbRana stores. The global R_code is overwritten here.
            R_code = tarZyo & Format(tarDate, "yyMMdd") & Format(tarRno, "00")
            Dim strSQL As String = "SELECT * FROM T_RanaUmaNew"
            strSQL &= " WHERE  R_code = '" & R_code & "'"
            strSQL &= " ORDER BY U_no ,R_code ASC"
            ' If Open throws, the recordset is closed and the open is tried once more. A second
            ' failure propagates to the caller.
            Try
                myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Catch ex As Exception
                myADORecordset.Close()
                myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            End Try
            If myADORecordset.EOF = False Then
                ' R_tousuu is replaced by the number of stored horse rows. The arrays below assume
                ' horse numbers 1 to that count.
                R_tousuu = myADORecordset.RecordCount
                s = tarRno & "R     偏差値"
                Dim sNo As Integer = 0
                Dim anaHensaChiAry(R_tousuu - 1) As Single
                Dim u_noAry(R_tousuu) As Integer
                ReDim anaHensaChi(R_tousuu)
                While myADORecordset.EOF = False
                    sNo = myADORecordset.Fields("U_no").Value
                    sirusi(sNo) = myADORecordset.Fields("sirusiNew").Value
                    ' A rating of 0 counts as no rating and is stored as -100, which sorts first
                    ' and marks the horse as unrated in the listing.
                    If myADORecordset.Fields("anaHensaChi").Value <> 0 Then
                        anaHensaChiAry(sNo - 1) = myADORecordset.Fields("anaHensaChi").Value
                        anaHensaChi(sNo) = myADORecordset.Fields("anaHensaChi").Value
                        anaRentaiRitu(sNo) = myADORecordset.Fields("anaRentaiRitu").Value
                        If IsDBNull(myADORecordset.Fields("hennsaChiRank").Value) = False Then
                            hensaChiRank(sNo) = myADORecordset.Fields("hennsaChiRank").Value
                        End If
                    Else
                        anaHensaChiAry(sNo - 1) = -100
                        anaHensaChi(sNo) = -100
                    End If
                    myADORecordset.MoveNext()
                End While
                ' Sorting ascending and walking from the end gives ranks in descending order, with
                ' rank = R_tousuu - i. For example, horses 1 to 3 rated 52.0, 0 and 60.5 sort to
                ' -100, 52.0, 60.5. Then i = 2 puts horse 3 at rank 1, i = 1 puts horse 1 at rank
                ' 2, and i = 0 is skipped. IndexOf finds the horse number by looking the value up
                ' in anaHensaChi.
                Array.Sort(anaHensaChiAry)
                Dim myStr As String = ""
                '--------　ソート
                For i = R_tousuu - 1 To 0 Step -1
                    If anaHensaChiAry(i) <> -100 Then
                        Dim myValue As Single = anaHensaChiAry(i)
                        u_noAry(R_tousuu - i) = Array.IndexOf(anaHensaChi, myValue)
                    End If
                    myStr &= Format(anaHensaChiAry(i), "0.0") & ", "
                Next
                ' u_noに入ってない数字をさがして順にいれる
                Dim slctNo As Integer = 0
                ' Unfilled ranks stay 0. The first such rank is found, and each unrated horse
                ' (-100) is placed from there on in horse-number order; in the example, horse 2
                ' gets rank 3.
                For a = 1 To myADORecordset.RecordCount
                    If u_noAry(a) = 0 Then
                        slctNo = a
                        Exit For
                    End If
                Next
                For a = 1 To myADORecordset.RecordCount
                    If anaHensaChi(a) = -100 Then
                        u_noAry(slctNo) = a
                        slctNo += 1
                    End If
                Next
                myADORecordset.Close()
                Dim aa As Integer
                ' One line per rank: the right-aligned horse number, then the mark (or a
                ' full-width space when empty, so columns line up), then the rating with one
                ' decimal and its rank letter, or blanks for an unrated horse.
                For cnt01 = 1 To R_tousuu
                    aa = u_noAry(cnt01)
                    s &= vbCrLf
                    s &= String.Format("{0, 2}", aa) & "番"
                    Dim sirusiNew As String
                    If sirusi(aa) = "" Then
                        sirusiNew = "　"
                    Else
                        sirusiNew = sirusi(aa)
                    End If
                    s &= " " & sirusiNew & " "
                    If anaHensaChi(aa) <> -100 Then
                        s &= Format(anaHensaChi(aa), "###.0") & " " & hensaChiRank(aa)
                    Else
                        ' 発走除外
                        s &= "    "
                    End If
                Next
                ' Six columns 210 pixels apart in two rows. Races 1 to 6 sit at y 25 with x =
                ' (race - 1) * 210 + 10, e.g. race 3 at x 430; races 7 to 12 sit at y 335 starting
                ' from x 10.
                Dim tarX, tarY As Single
                Select Case tarRno
                    Case Is < 7
                        tarX = ((tarRno - 1) * 210) + 10
                        tarY = 25
                    Case Else
                        tarX = ((tarRno - 7) * 210) + 10
                        tarY = 335
                End Select
                g.DrawString(s, fnt, Brushes.DarkBlue, tarX, tarY)
            End If
        Next tarRno
        '----　残りのコース番号を前に表示する
        If startNo <> 1 Then
            ' When startNo is above 1, races 1 to startNo - 1 get only their 'nR' label in their
            ' usual slot.
            For tarRno = 1 To startNo - 1
                s = tarRno & "R"
                Dim tarX, tarY As Single
                Select Case tarRno
                    Case Is < 7
                        tarX = ((tarRno - 1) * 210) + 10
                        tarY = 25
                    Case Else
                        tarX = ((tarRno - 7) * 210) + 10
                        tarY = 335
                End Select
                g.DrawString(s, fnt, Brushes.DarkBlue, tarX, tarY)
            Next
        End If

        dbCon01.Close()
        g.Dispose()
        fnt.Dispose()
        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        ' startNo 1 saves the full overview, and any other start saves under the '-Last' names.
        If startNo = 1 Then
            frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(tarZyo) & "偏差値予想.jpeg", ImageFormat.Jpeg)
            frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\pdfNar\" & F_nagoyaName(tarZyo) & "偏差値予想.jpeg", ImageFormat.Jpeg)
        Else
            frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(tarZyo) & "偏差値予想-Last.jpeg", ImageFormat.Jpeg)
            frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\pdfNar\" & F_nagoyaName(tarZyo) & "偏差値予想-Last.jpeg", ImageFormat.Jpeg)
        End If
    End Sub

    ''' <summary>
    ''' Puts img into the management form's picture box and disposes the image it replaced, unless
    ''' it is the same object, so repeated redraws do not keep old bitmaps alive. Passing a copy of
    ''' the current image therefore also disposes the original.
    ''' </summary>
    Private Sub pSetKanriImage(ByVal img As System.Drawing.Image)
        Dim oldImg As System.Drawing.Image = frm02Kanri.PictureBox1.Image
        frm02Kanri.PictureBox1.Image = img
        If oldImg IsNot Nothing AndAlso oldImg IsNot img Then
            oldImg.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Stores the loaded race in the Rana database: one T_RanaNew row keyed by R_code, and one
    ''' T_RanaUmaNew row per horse keyed by R_code and U_no. Existing rows are updated and missing
    ''' ones added, so running a race again overwrites its values.
    ''' </summary>
    Private Sub pWriteDbRana()
        Dim myADORecordset As New ADODB.Recordset
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Dim strSQL As String
        Dim taisyo As String = "OK"
        Dim strCount As Integer
        ' taisyo becomes 'out' when any named horse among numbers 1 to 16 has an anaSisuuLast of
        ' 0, and otherwise stays 'OK'. suisyo leaves 'out' races out of its recommendations.
        For strCount = 1 To 16
            If U_name(strCount) <> "" Then
                If anaSisuuLast(strCount) = 0 Then
                    taisyo = "out"
                    Exit For
                End If
            End If
        Next

        '----------------------------------------------------正順
        strSQL = "SELECT * FROM T_RanaNew WHERE R_code = '" & R_code & "'"
        myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' An empty result means a new race, so AddNew creates the row; otherwise the found row is
        ' edited in place.
        If myADORecordset.EOF = True Then
            myADORecordset.AddNew()
        End If
        myADORecordset.Fields("R_code").Value = R_code
        ' R_ana1 to R_ana7 take ZyuniNew(k, 0) for ranks 1 to 7.
        For cnt02 = 1 To 7
            myADORecordset.Fields("R_ana" & cnt02).Value = ZyuniNew(cnt02, 0)
        Next
        myADORecordset.Fields("R_date").Value = R_date
        myADORecordset.Fields("R_zyo").Value = R_zyo
        myADORecordset.Fields("R_stime").Value = R_stime
        myADORecordset.Fields("R_tousuu").Value = R_tousuu
        myADORecordset.Fields("tankai").Value = anaTenkai
        myADORecordset.Fields("taisyo").Value = taisyo
        myADORecordset.Fields("R_name").Value = R_name
        myADORecordset.Fields("R_kyori").Value = R_kyori
        myADORecordset.Fields("R_siba").Value = R_siba
        myADORecordset.Update()
        myADORecordset.Close()
        Dim cnt01 As Integer
        ' One row per horse number from 1 to R_tousuu; horses beyond that count are not written.
        For cnt01 = 1 To R_tousuu
            strSQL = "SELECT * FROM T_RanaUmaNew WHERE R_code = '" & R_code & "' AND U_no = " & cnt01
            myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If myADORecordset.RecordCount = 0 Then
                myADORecordset.AddNew()
            End If
            myADORecordset.Fields("R_code").Value = R_code
            myADORecordset.Fields("R_date").Value = R_date
            myADORecordset.Fields("U_no").Value = cnt01
            myADORecordset.Fields("waku").Value = U_waku(cnt01, 0)
            myADORecordset.Fields("Kyakusitu").Value = U_kyakusitu(cnt01, 0)
            myADORecordset.Fields("SirusiNew").Value = sirusiNew(cnt01)
            myADORecordset.Fields("U_name").Value = U_name(cnt01)
            myADORecordset.Fields("anaNenSimpleAve").Value = anaNenSimpleAve(cnt01, 0)
            myADORecordset.Fields("anaNenSimpleMax").Value = anaNenSimpleMax(cnt01, 0)
            myADORecordset.Fields("anaNenCorAve").Value = anaNenCorAve(cnt01, 0)
            myADORecordset.Fields("anaNenCorMax").Value = anaNenCorMax(cnt01, 0)
            myADORecordset.Fields("anaNenSum").Value = anaNenSum(cnt01)

            myADORecordset.Fields("anaKin5SimpleAve").Value = anaKin5SimpleAve(cnt01, 0)
            myADORecordset.Fields("anaKin5SimpleMax").Value = anaKin5SimpleMax(cnt01, 0)
            myADORecordset.Fields("anaKin5CorAve").Value = anaKin5CorAve(cnt01, 0)
            myADORecordset.Fields("anaKin5CorMax").Value = anaKin5CorMax(cnt01, 0)
            myADORecordset.Fields("anaKin5Sum").Value = anaKin5Sum(cnt01)

            myADORecordset.Fields("anaAll").Value = anaAll(cnt01)

            myADORecordset.Fields("kinryo").Value = U_hutan(cnt01, 0)
            myADORecordset.Fields("anaAllKinryoCor").Value = anaAllKinryoCor(cnt01)

            myADORecordset.Fields("kankaku").Value = U_kankaku(cnt01, 0)
            myADORecordset.Fields("anaAllYasmiCor").Value = anaAllYasmiCor(cnt01)

            For a = 1 To 5
                myADORecordset.Fields("anaTopShare" & a).Value = anaTopShare(cnt01, a)
                myADORecordset.Fields("anaTopAve" & a).Value = anaTopAve(cnt01, a)
            Next

            myADORecordset.Fields("nenSimpleAve").Value = nenSimpleAve(cnt01, 0)
            myADORecordset.Fields("nenSimpleMax").Value = nenSimpleMax(cnt01, 0)
            ' The Count fields come from column 1 of the Ave arrays, while column 0 holds the
            ' value itself.
            myADORecordset.Fields("nenSimpleCount").Value = nenSimpleAve(cnt01, 1)
            myADORecordset.Fields("nenCondi200Ave").Value = nenCondi200Ave(cnt01, 0)
            myADORecordset.Fields("nenCondi200Max").Value = nenCondi200Max(cnt01, 0)
            myADORecordset.Fields("nenCondi200Count").Value = nenCondi200Ave(cnt01, 1)
            myADORecordset.Fields("nenCondi100Ave").Value = nenCondi100Ave(cnt01, 0)
            myADORecordset.Fields("nenCondi100Max").Value = nenCondi100Max(cnt01, 0)
            myADORecordset.Fields("nenCondi100Count").Value = nenCondi100Ave(cnt01, 1)
            myADORecordset.Fields("nenCondi000Ave").Value = nenCondi000Ave(cnt01, 0)
            myADORecordset.Fields("nenCondi000Max").Value = nenCondi000Max(cnt01, 0)
            myADORecordset.Fields("nenCondi000Count").Value = nenCondi000Ave(cnt01, 1)
            myADORecordset.Fields("nenNouryoku").Value = nenNouryoku(cnt01, 0)
            myADORecordset.Fields("nenNouryokuCount").Value = nenNouryoku(cnt01, 1)

            myADORecordset.Fields("kin5SimpleAve").Value = kin5SimpleAve(cnt01, 0)
            myADORecordset.Fields("kin5SimpleMax").Value = kin5SimpleMax(cnt01, 0)
            myADORecordset.Fields("kin5SimpleCount").Value = kin5SimpleAve(cnt01, 1)
            myADORecordset.Fields("kin5Condi200Ave").Value = kin5Condi200Ave(cnt01, 0)
            myADORecordset.Fields("kin5Condi200Max").Value = kin5Condi200Max(cnt01, 0)
            myADORecordset.Fields("kin5Condi200Count").Value = kin5Condi200Ave(cnt01, 1)
            myADORecordset.Fields("kin5Condi100Ave").Value = kin5Condi100Ave(cnt01, 0)
            myADORecordset.Fields("kin5Condi100Max").Value = kin5Condi100Max(cnt01, 0)
            myADORecordset.Fields("kin5Condi100Count").Value = kin5Condi100Ave(cnt01, 1)
            myADORecordset.Fields("kin5Condi000Ave").Value = kin5Condi000Ave(cnt01, 0)
            myADORecordset.Fields("kin5Condi000Max").Value = kin5Condi000Max(cnt01, 0)
            myADORecordset.Fields("kin5Condi000Count").Value = kin5Condi000Ave(cnt01, 1)
            myADORecordset.Fields("kin5Nouryoku").Value = kin5Nouryoku(cnt01, 0)
            myADORecordset.Fields("kin5NouryokuCount").Value = kin5Nouryoku(cnt01, 1)

            myADORecordset.Fields("allNouryoku").Value = allNouryoku(cnt01)
            myADORecordset.Fields("hutan").Value = U_hutan(cnt01, 0)
            myADORecordset.Fields("kinryoHoseiNouryoku").Value = kinryoHoseiNouryoku(cnt01)
            myADORecordset.Fields("yasumi").Value = U_kankaku(cnt01, 0)
            myADORecordset.Fields("yasumiHoseiNouryoku").Value = yasumiHoseiNouryoku(cnt01)

            myADORecordset.Fields("tekiseiTenkai").Value = tekiseiTenkai(cnt01)
            myADORecordset.Fields("tekiseiKyoriEnTan").Value = tekiseiKyoriEnTan(cnt01)
            myADORecordset.Fields("tekiseiWaku").Value = tekiseiWaku(cnt01)
            myADORecordset.Fields("tekiseiKisyu").Value = tekiseiKisyu(cnt01)
            myADORecordset.Fields("tekiseiZyo").Value = tekiseiZyo(cnt01)
            myADORecordset.Fields("tekiseiBaba").Value = tekiseiBaba(cnt01)
            myADORecordset.Fields("tekiseiTaizyu").Value = tekiseiTaizyu(cnt01)
            myADORecordset.Fields("tekiseiKankaku").Value = tekiseiKankaku(cnt01)

            myADORecordset.Fields("anaSisuuLast").Value = anaSisuuLast(cnt01)
            myADORecordset.Fields("anaWinRitu").Value = anaWinRitu(cnt01)
            myADORecordset.Fields("anaRentaiRitu").Value = anaRentaiRitu(cnt01)
            myADORecordset.Fields("ana3cyakuRitu").Value = ana3cyakuRitu(cnt01)
            myADORecordset.Fields("anaHensaChi").Value = anaHensaChi(cnt01)
            myADORecordset.Fields("hennsaChiRank").Value = hensaChiRank(cnt01)

            myADORecordset.Update()
            myADORecordset.Close()
        Next
        dbCon01.Close()
    End Sub

    ''' <summary>
    ''' CheckBox3 chooses between the DB-only range refresh and the full range run that makes pages
    ''' and PDFs for each day.
    ''' </summary>
    Public Sub yosouKikanZyunkai()
        If frm02Kanri.CheckBox3.Checked = True Then
            pKikanZyunkaiDB()
        Else
            pKikanZyunkaiAll()
        End If
    End Sub

    ''' <summary>
    ''' DB-only range run. For each day from TextBox3 to TextBox4, optionally limited to the venue
    ''' in TextBox7, it loads races 1 to 12 of each venue and stores them with pWriteDbRana. The
    ''' venue list is read through dbCon03, so pWriteDbRana can open and close dbCon01 inside the
    ''' loop without touching the open venue recordset.
    ''' </summary>
    Private Sub pKikanZyunkaiDB()
        Dim tmpStartDate, tmpEndDate As Date
        Dim dateSabun As Long
        Dim DateCnt As Long
        booKikanZyunkai = True
        booZyunkai = True
        tmpStartDate = frm02Kanri.TextBox3.Text
        tmpEndDate = frm02Kanri.TextBox4.Text
        ADO_dbOpen(3, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD")
        dateSabun = DateDiff(DateInterval.Day, tmpStartDate, tmpEndDate)
        For DateCnt = 0 To dateSabun Step 1
            Dim myADORecordset As New ADODB.Recordset
            tarDate = tmpStartDate.AddDays(DateCnt)
            frm02Kanri.TextBox1.Text = Format(tarDate, "yyyy/MM/dd")
            '--------　開催場のリスト作成
            strSQL = "SELECT * FROM T_KaisaiChi"
            strSQL &= " WHERE K_date = #" & Format(tarDate, "yyyy/MM/dd") & "#"
            ' Optional venue filter. Single quotes are doubled so a quote in the text stays inside
            ' the SQL string.
            If frm02Kanri.TextBox7.Text <> "" Then
                strSQL &= " AND K_zyo = '" & Replace(frm02Kanri.TextBox7.Text, "'", "''") & "'"
            End If
            myADORecordset.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If myADORecordset.RecordCount > 0 Then
                Do Until myADORecordset.EOF = True
                    For cntRno = 1 To 12
                        ' The status label and Refresh show progress per venue and race while the
                        ' loop blocks the UI.
                        frm02Kanri.StatusLabel1.Text = Format(tarDate, "yyyy/MM/dd") + myADORecordset.Fields("K_zyo").Value + Format(cntRno, "00")
                        frm02Kanri.Refresh()
                        If funRaceRead(myADORecordset.Fields("K_zyo").Value, tarDate, cntRno) = True Then
                            frm00Main.StatusLabel1.Text = "DB書込み・・・"
                            pWriteDbRana()
                        End If
                    Next
                    myADORecordset.MoveNext()
                Loop
            End If
            myADORecordset.Close()
        Next
        dbCon03.Close()
        booKikanZyunkai = False
        booZyunkai = False
        frm02Kanri.StatusLabel1.Text = "巡回完了！！"
    End Sub
    ''' <summary>
    ''' Full range run. For each day it writes the date into TextBox1, clears strSuisyo and the
    ''' index arrays so no entries carry over from the day before, and calls yosouZyunkai. This
    ''' routine leaves booKikanZyunkai as it is; that flag decides the existing-folder question and
    ''' the final folder deletion in yosouZyunkai.
    ''' </summary>
    Private Sub pKikanZyunkaiAll()
        Dim tmpStartDate, tmpEndDate As Date
        Dim dateSabun As Long
        Dim DateCnt As Long
        tmpStartDate = frm02Kanri.TextBox3.Text
        tmpEndDate = frm02Kanri.TextBox4.Text
        dateSabun = DateDiff(DateInterval.Day, tmpStartDate, tmpEndDate)
        For DateCnt = 0 To dateSabun Step 1
            tarDate = tmpStartDate.AddDays(DateCnt)
            frm02Kanri.TextBox1.Text = Format(tarDate, "yyyy/MM/dd")
            strSuisyo = ""
            For j = 0 To 200
                strIndex(j, 0) = ""
                strIndex(j, 1) = ""
                strIndex02(j, 0) = ""
                strIndex02(j, 1) = ""
            Next
            yosouZyunkai()
        Next
    End Sub


    ''' <summary>
    ''' Single-venue run for the date in TextBox1 and the venue in TextBox6. It loads races 1 to 12,
    ''' writes race pages, stores rows through db書込み and draws race images, then makes the two PDFs
    ''' and copies them into the dated folder under short romanized names.
    ''' </summary>
    Public Sub yosouZyoZyunkai()
        Dim zyunkaiOK As Integer
        tarDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        pdfDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        tarDate = frm02Kanri.TextBox1.Text
        strYoubi = F_chengeYoubi(tarDate)
        Dim tarZyoAry As String
        tarZyoAry = frm02Kanri.TextBox6.Text
        If tarZyoAry = "名古屋" Then
            tarZyoAry = "名古"
        Else
            tarZyoAry = Mid(tarZyoAry.Trim, 1, 2)
        End If
        frm02Kanri.Close()
        Dim strAName As String
        ' cnt01 is not assigned in this routine, so it is 0 below and the PDF names use the '00-'
        ' prefix.
        Dim cnt01, cnt02 As Long
        For cnt02 = 1 To 12
            booZyunkai = True
            If funRaceRead(tarZyoAry, tarDate, cnt02) = True Then
                '-------　HTML作成
                WebOut()
                WebOutMoble()
                db書込み()
                '-------　PDFメイン作成
                outJpegBacyu(pdfDirectori & "\PDF\出力\bacyu" & Format(cnt02, "00") & ".jpg")
                outJpegGraph(pdfDirectori & "\PDF\出力\graph" & Format(cnt02, "00") & ".jpg")
                zyunkaiOK = cnt02
            End If
            booZyunkai = False
            tempZyo = R_zyo
        Next
        '-------　PDF作成
        pdfZyoCreat(tarDate, R_zyo, zyunkaiOK, cnt01, 1)
        pdfZyoCreat(tarDate, R_zyo, zyunkaiOK, cnt01, zyunkaiOK)
        '認証フォルダーへコピー
        Dim a As String
        Dim strExt As String
        ' Short romanized names are used here, e.g. '金沢' gives 'Kana' where yosouZyunkai uses
        ' 'Kanazawa'. An unknown code gives an empty name.
        Select Case R_zyo
            Case "金沢"
                strAName = "Kana"
            Case "名古"
                strAName = "Nago"
            Case "笠松"
                strAName = "Kasa"
            Case "大井"
                strAName = "Ooi"
            Case "川崎"
                strAName = "Kawa"
            Case "船橋"
                strAName = "Huna"
            Case "浦和"
                strAName = "Ura"
            Case "園田"
                strAName = "Sono"
            Case "姫路"
                strAName = "Hime"
            Case "高知"
                strAName = "Kochi"
            Case "盛岡"
                strAName = "Mori"
            Case "水沢"
                strAName = "Mizu"
            Case "旭川"
                strAName = "Asa"
            Case "札幌"
                strAName = "Saxtu"
            Case "門別"
                strAName = "Mon"
            Case "佐賀"
                strAName = "Saga"
            Case "荒尾"
                strAName = "Ara"
            Case "福山"
                strAName = "Huku"
            Case Else
                strAName = ""
        End Select
        a = pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & Format(tarDate, "yyMMdd") & strAName & ".pdf"
        strExt = tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\" & strAName & Format(tarDate, "MMdd") & ".pdf"
        My.Computer.FileSystem.CopyFile(a, strExt, _
        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
        Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        ''----最終R印刷用
        a = pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(cnt01, "00") & "-" & Format(tarDate, "yyMMdd") & strAName & "-LastR.pdf"
        strExt = tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\" & strAName & Format(tarDate, "MMdd") & "-LastR.pdf"
        My.Computer.FileSystem.CopyFile(a, strExt, _
        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
        Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        If R_zyo = "名古" Then
            tempZyo = "名古屋"
        Else
            tempZyo = R_zyo
        End If
        MsgBox("巡回を完了")
    End Sub
    ''' <summary>
    ''' For every horse 1 to 16 and each past run 1 to 50 that has a race name, builds that past
    ''' race's R_code and sets R_class02 in T_Rdata to the horse's U_kaku for that run. Runs with no
    ''' stored race row are skipped. The global R_code ends up holding the last past race built.
    ''' </summary>
    Private Sub WriteDBKaku()
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")
        Dim myADORecordset2 As New ADODB.Recordset
        Dim strSQL As String
        For cnt01 = 1 To 16
            frm00Main.StatusLabel1.Text = "格書込み-" & cnt01
            For cnt02 = 1 To 50
                If U_rname(cnt01, cnt02) <> "" Then
                    R_code = U_zyo(cnt01, cnt02) & Format(U_date(cnt01, cnt02), "yyMMdd") & Format(U_rno(cnt01, cnt02), "00")
                    strSQL = "SELECT * FROM T_Rdata WHERE R_code = '" & R_code & "'"
                    myADORecordset2.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    If myADORecordset2.EOF = False Then
                        myADORecordset2.Fields("R_class02").Value = U_kaku(cnt01, cnt02)
                        myADORecordset2.Update()
                        myADORecordset2.Close()
                    Else
                        myADORecordset2.Close()
                    End If
                End If
            Next
        Next
        dbCon01.Close()
    End Sub
    ''' <summary>
    ''' Older storage of the loaded race into T_Rana and T_RanaUma. For ranks 1 to 6, the race row
    ''' keeps the horse number Zyuni(k, 0) and that horse's win and place rates, index, max speed,
    ''' previous finish and running style. Rows are updated or added as in pWriteDbRana.
    ''' </summary>
    Private Sub db書込み()
        Dim myADORecordset2 As New ADODB.Recordset
        Dim strSQL As String
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Dim taisyo As String = "OK"
        Dim strCount As Integer
        For strCount = 1 To 16
            If U_name(strCount) <> "" Then
                If anaSisuuLast(strCount) = 0 Then
                    taisyo = "out"
                    Exit For
                End If
            End If
        Next
        '--------------------------------正順
        strSQL = "SELECT * FROM T_Rana WHERE R_code = '" & R_code & "'"
        myADORecordset2.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If myADORecordset2.EOF = True Then
            myADORecordset2.AddNew()
        End If
        myADORecordset2.Fields("R_code").Value = R_code
        For cnt02 = 1 To 6
            myADORecordset2.Fields("R_ana" & cnt02).Value = Zyuni(cnt02, 0)
            ' Zyuni(k, 0) is the horse number at rank k, so the rate arrays are indexed by horse
            ' number.
            myADORecordset2.Fields("winRitu" & cnt02).Value = winRitu(Zyuni(cnt02, 0))
            myADORecordset2.Fields("renRitu" & cnt02).Value = renRitu(Zyuni(cnt02, 0))
            myADORecordset2.Fields("sisuu" & cnt02).Value = anaSisuu03(Zyuni(cnt02, 0))

            myADORecordset2.Fields("spMax" & cnt02).Value = spMax02(Zyuni(cnt02, 0), 0)
            myADORecordset2.Fields("zenCyaku" & cnt02).Value = U_cyaku(Zyuni(cnt02, 0), 1)
            myADORecordset2.Fields("R_ana" & cnt02 & "Kyakusitu").Value = U_kyakusitu(Zyuni(cnt02, 0), 0)
        Next
        myADORecordset2.Fields("R_date").Value = R_date
        myADORecordset2.Fields("R_zyo").Value = R_zyo
        myADORecordset2.Fields("R_stime").Value = R_stime
        myADORecordset2.Fields("R_tousuu").Value = R_tousuu
        myADORecordset2.Fields("R_ana1Waku").Value = U_waku(Zyuni(1, 0), 0)
        myADORecordset2.Fields("R_ana1TekiseiTenkai").Value = tekiseiTenkai(Zyuni(1, 0))
        myADORecordset2.Fields("tankai").Value = anaTenkai
        myADORecordset2.Fields("taisyo").Value = taisyo
        myADORecordset2.Update()
        myADORecordset2.Close()
        For cnt01 = 1 To R_tousuu
            strSQL = "SELECT * FROM T_RanaUma WHERE R_code = '" & R_code & "' AND U_no = " & cnt01
            myADORecordset2.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If myADORecordset2.RecordCount = 0 Then
                myADORecordset2.AddNew()
            End If
            myADORecordset2.Fields("R_code").Value = R_code
            myADORecordset2.Fields("U_no").Value = cnt01
            myADORecordset2.Fields("anaSisuu01").Value = anaSisuu01(cnt01)
            myADORecordset2.Fields("spMax02").Value = spMax02(cnt01, 0)
            myADORecordset2.Fields("anaSisuu02").Value = anaSisuu02(cnt01)
            myADORecordset2.Fields("hutan").Value = U_hutan(cnt01, 0)
            myADORecordset2.Fields("anaSisuu03").Value = anaSisuu03(cnt01)
            myADORecordset2.Fields("tenkai").Value = tekiseiTenkai(cnt01)
            myADORecordset2.Fields("kyori").Value = tekiseiKyoriEnTan(cnt01)
            myADORecordset2.Fields("waku").Value = tekiseiWaku(cnt01)
            myADORecordset2.Fields("kisyu").Value = tekiseiKisyu(cnt01)
            myADORecordset2.Fields("zyo").Value = tekiseiZyo(cnt01)
            myADORecordset2.Fields("baba").Value = tekiseiBaba(cnt01)
            myADORecordset2.Fields("taizyu").Value = tekiseiTaizyu(cnt01)
            myADORecordset2.Fields("kankaku").Value = tekiseiKankaku(cnt01)
            myADORecordset2.Update()
            myADORecordset2.Close()
        Next
        dbCon01.Close()

    End Sub
    ''' <summary>
    ''' Builds recommendation text into strSuisyo from Q_date rows for R_date that are not marked
    ''' 'out'. A first pass lists races whose winRitu1 is above 0.97 as win bets on R_ana1. A second
    ''' pass runs the same query again and lists races whose renRitu3 is below 0.35 as quinellas of
    ''' R_ana1 and R_ana2.
    ''' </summary>
    Private Sub suisyo()
        strSuisyo = strSuisyo & "地方競馬「本日の鉄板レース・推奨馬券」" & vbCrLf
        strSuisyo = strSuisyo & vbCrLf
        Dim tarZyo, strRace, R_ban01, r_ban02 As String
        '---　DB接続設定
        Dim connection As New System.Data.OleDb.OleDbConnection()
        Dim command As New System.Data.OleDb.OleDbCommand()
        connection.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb;" & _
            "Persist Security Info=True;Jet OLEDB:Database Password="
        command.Connection = connection
        ' > DB接続を開く
        connection.Open()
        Dim reader As System.Data.OleDb.OleDbDataReader

        ' 抽出
        Dim strSQL = "SELECT * FROM Q_date"
        ' R_date is matched as a yyMMdd string, the same date part stored inside R_code.
        strSQL &= " Where R_date= '" & Format(R_date, "yyMMdd") & "' AND taisyo <> 'out'"
        strSQL &= "ORDER BY R_code ;"
        command.CommandText = strSQL
        reader = command.ExecuteReader()
        Dim allCount, totCount As Integer
        While reader.Read()
            allCount += 1
            ' For example, winRitu1 0.98 qualifies and 0.97 does not.
            If reader("winRitu1") > 0.97 Then
                totCount += 1
                ' R_code characters 1-2 are the venue code and 9-10 the race number, e.g. venue
                ' '大井' with race '05' gives '大井05R'.
                tarZyo = (Mid(reader("R_code"), 1, 2))
                strRace = Mid(reader("R_code"), 9, 2) & "R"
                R_ban01 = reader("R_ana1")
                r_ban02 = reader("R_ana2")
                If tarZyo = "名古" Then
                    strSuisyo = strSuisyo & "名古屋" & strRace
                Else
                    strSuisyo = strSuisyo & tarZyo & strRace
                End If
                strSuisyo = strSuisyo & " 単勝 ◎" & R_ban01 & "号馬" & vbCrLf
            End If
        End While
        reader.Close()
        strSuisyo = strSuisyo & vbCrLf & "■推奨馬券" & vbCrLf
        reader = command.ExecuteReader()
        While reader.Read()
            allCount += 1
            ' The test is strict: renRitu3 0.30 qualifies, while 0.35 does not.
            If reader("renRitu3") < 0.35 Then
                totCount += 1
                tarZyo = (Mid(reader("R_code"), 1, 2))
                strRace = Mid(reader("R_code"), 9, 2) & "R"
                R_ban01 = reader("R_ana1")
                r_ban02 = reader("R_ana2")
                If tarZyo = "名古" Then
                    strSuisyo = strSuisyo & "名古屋競馬" & strRace
                Else
                    strSuisyo = strSuisyo & tarZyo & "競馬" & strRace
                End If
                strSuisyo = strSuisyo & " 馬複 " & R_ban01 & "-" & r_ban02 & vbCrLf
            End If
        End While
        reader.Close()
        connection.Close()
    End Sub

    ''' <summary>
    ''' Writes the HTML page of the loaded race. It has a header with the title, a link to the next
    ''' race and the R_info caption, then one table row per named horse, made from a template with
    ''' placeholder words filled from the horse's globals and its last five runs. The page goes into
    ''' the dated folder as venue-code_MMdd-nnR.html, and an entry is added to strIndex and
    ''' strIndex02 for WebOutIndex.
    ''' </summary>
    Private Sub WebOut()
        Dim strHTMLRecord, txtFile As String
        Dim cnt01, cnt02 As Long
        Dim myText(18), myText02(18) As String
        ' The placeholder words in the row template (umaban, name, zyo1 to zyo5, sisuu1 to sisuu5
        ' and so on) are replaced further down by plain substring Replace calls.
        strHTMLRecord = "<TR><TD>umaban</TD><TD>chichi<BR><B><FONT color='#000099' size='+1'>name</FONT></B>"
        strHTMLRecord &= "<BR><BR><a href='graphURL' target='_blank'>グラフ表示</a></TD>"
        strHTMLRecord &= "<TD>kisyu(hutan)<BR>seibetu<BR>kyakusitu</TD><TD bgcolor='#ffffb9'><B><FONT size='+1' color='#0000a0'>sirusi</FONT></B></TD>"
        strHTMLRecord &= "<TD>yosou<BR>kihon</TD><TD >zyo1 kyori1<BR>date1 rno1R<BR><B><FONT size='+1' color='#7d0000'>sisuu1</FONT></B><FONT color='#7d0000'>3f1</FONT><BR>cyaku1/tousuu1</TD>"
        strHTMLRecord &= "<TD>zyo2 kyori2<BR>date2 rno2R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu2</FONT></FONT></B><FONT color='#7d0000'>3f2</FONT><BR>cyaku2/tousuu2</TD>"
        strHTMLRecord &= "<TD>zyo3 kyori3<BR>date3 rno3R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu3</FONT></FONT></B><FONT color='#7d0000'>3f3</FONT><BR>cyaku3/tousuu3</TD>"
        strHTMLRecord &= "<TD>zyo4 kyori4<BR>date4 rno4R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu4</FONT></FONT></B><FONT color='#7d0000'>3f4</FONT><BR>cyaku4/tousuu4</TD>"
        strHTMLRecord &= "<TD >zyo5 kyori5<BR>date5 rno5R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu5</FONT></FONT></B><FONT color='#7d0000'>3f5</FONT><BR>cyaku5/tousuu5</TD></TR>"
        strHTMLRecord &= vbCrLf
        If R_zyo = "名古" Then
            myText(0) = "<HTML><HEAD><META http-equiv='Content-Type' content='text/html; charset=UTF-8'><META http-equiv='Content-Style-Type' content='text/css'><TITLE>" & "地方競馬予想屋君 | 地方競馬のスピード指数による無料予想　名古屋競馬場" & Format(tarDate, "yyyy/M/d") & "</TITLE></HEAD>"
        Else
            myText(0) = "<HTML><HEAD><META http-equiv='Content-Type' content='text/html; charset=UTF-8'><META http-equiv='Content-Style-Type' content='text/css'><TITLE>" & "地方競馬予想屋君 | 地方競馬のスピード指数による無料予想　" & R_zyo & "競馬場" & Format(tarDate, "yyyy/M/d") & "</TITLE></HEAD>"
        End If
        If R_zyo = "名古" Then
            myText(0) &= "<BODY><h1><small>" & "地方競馬スピード指数予想Web販売:" & "名古屋競馬場" & Format(tarDate, "yyyy/M/d") & "第" & R_no & "レース</small></h1>"
        Else
            myText(0) &= "<BODY><h1><small>" & "地方競馬スピード指数予想Web販売:" & R_zyo & "競馬場" & Format(tarDate, "yyyy/M/d") & "第" & R_no & "レース</small></h1>"
        End If
        myText(0) &= "<P><A href='***.html'>次のレースへ</A></P>" & vbCrLf
        myText(0) &= "<P><a href='SP/graph.jpg' target='_blank'>グラフの見方</a></P>" & vbCrLf
        myText(0) &= "<DIV align ='left'><TABLE border='1' cellspacing='1' width='1000'><CAPTION align='left'><B>" & R_info & "</B></CAPTION><TBODY>" & vbCrLf
        ' The next-race link first uses venue name, MMdd and R_no + 1, so race 5 links to
        ' '-06R.html'. Further down it is rewritten to the code-named form the pages are saved
        ' under.
        myText(0) = Replace(myText(0), "***.html", R_zyo & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html")
        ' Rows 1 to 16 stay empty for horse numbers without a name, and row 0 holds the header.
        For cnt01 = 1 To 16
            myText(cnt01) = ""
            If U_name(cnt01) <> "" Then
                myText(cnt01) = strHTMLRecord
                myText(cnt01) = Replace(myText(cnt01), "kyakusitu", U_kyakusitu(cnt01, 0))
                myText(cnt01) = Replace(myText(cnt01), "umaban", cnt01)
                myText(cnt01) = Replace(myText(cnt01), "chichi", U_chichi(cnt01))
                myText(cnt01) = Replace(myText(cnt01), "name", U_name(cnt01))
                myText(cnt01) = Replace(myText(cnt01), "kisyu", U_kisyu(cnt01, 0))
                myText(cnt01) = Replace(myText(cnt01), "hutan", U_hutan(cnt01, 0))
                myText(cnt01) = Replace(myText(cnt01), "seibetu", U_seirei(cnt01))
                myText(cnt01) = Replace(myText(cnt01), "sirusi", sirusi(cnt01))
                myText(cnt01) = Replace(myText(cnt01), "yosou", Format(anaSisuuLast(cnt01), "###"))
                myText(cnt01) = Replace(myText(cnt01), "kihon", Format(spAve(cnt01, 0), "###"))
                myText(cnt01) = Replace(myText(cnt01), "graphURL", "SP/graph" & F_Convert_zyocode(R_zyo) & Format(R_no, "00") & Format(cnt01, "00") & ".jpg")
                ' For each of the last five runs, a run with a venue fills its tokens. A missing
                ' run removes them, taking the 'R' after rno and the '/' after cyaku with them so
                ' no stray characters remain.
                For cnt02 = 1 To 5
                    If U_zyo(cnt01, cnt02) <> "" Then
                        myText(cnt01) = Replace(myText(cnt01), "zyo" & cnt02, U_zyo(cnt01, cnt02))
                        ' U_siba 0 means dirt ('ダ'), and any other value means turf ('芝').
                        If U_siba(cnt01, cnt02) = 0 Then
                            myText(cnt01) = Replace(myText(cnt01), "kyori" & cnt02, "ダ" & U_kyori(cnt01, cnt02))
                        Else
                            myText(cnt01) = Replace(myText(cnt01), "kyori" & cnt02, "芝" & U_kyori(cnt01, cnt02))
                        End If
                        myText(cnt01) = Replace(myText(cnt01), "date" & cnt02, Format(U_date(cnt01, cnt02), "yy/M/d"))
                        myText(cnt01) = Replace(myText(cnt01), "rno" & cnt02, U_rno(cnt01, cnt02))
                        myText(cnt01) = Replace(myText(cnt01), "sisuu" & cnt02, Format(U_sisuu(cnt01, cnt02), "###"))
                        myText(cnt01) = Replace(myText(cnt01), "3f" & cnt02, " <small>上がり</small>" & Format(U_sisuu3f(cnt01, cnt02), "###"))
                        myText(cnt01) = Replace(myText(cnt01), "sisuu" & cnt02, U_cyaku(cnt01, cnt02))
                        myText(cnt01) = Replace(myText(cnt01), "cyaku" & cnt02, "<B>" & U_cyaku(cnt01, cnt02) & "</B>")
                        myText(cnt01) = Replace(myText(cnt01), "tousuu" & cnt02, U_tousuu(cnt01, cnt02))
                    Else
                        myText(cnt01) = Replace(myText(cnt01), "zyo" & cnt02, "")
                        myText(cnt01) = Replace(myText(cnt01), "kyori" & cnt02, "")
                        myText(cnt01) = Replace(myText(cnt01), "date" & cnt02, "")
                        myText(cnt01) = Replace(myText(cnt01), "rno" & cnt02 & "R", "")
                        myText(cnt01) = Replace(myText(cnt01), "sisuu" & cnt02, "")
                        myText(cnt01) = Replace(myText(cnt01), "3f" & cnt02, "")
                        myText(cnt01) = Replace(myText(cnt01), "sisuu" & cnt02, "")
                        myText(cnt01) = Replace(myText(cnt01), "cyaku" & cnt02 & "/", "")
                        myText(cnt01) = Replace(myText(cnt01), "tousuu" & cnt02, "")
                    End If
                Next
            End If
        Next
        cnt02 = 0
        ' Joins the header and rows 0 to 16; entries 17 and 18 of myText are not part of the page.
        Do Until cnt02 = 17
            txtFile = txtFile & myText(cnt02)
            cnt02 += 1
        Loop
        txtFile &= "</TBODY></TABLE></DIV>"
        ' The warning about horses with no recent run is added once when any named horse has an
        ' anaSisuuLast of 0, the same test pWriteDbRana uses for 'out'.
        For cnt01 = 1 To 16
            If U_name(cnt01) <> "" Then
                If anaSisuuLast(cnt01) = 0 Then
                    txtFile &= "<P>" & "（注意）未出走（15ヶ月以内）の馬がいます、予想印は参考です</P>"
                    Exit For
                End If
            End If
        Next
        txtFile &= "<P><A href='http://www.tipster-site.example'>http://www.tipster-site.example</A></P></BODY></HTML>"
        '----　txtファイルへ書き込み
        Dim fileNo As Long
        Dim strTitle, strTitle02, strTitle03 As String
        fileNo = FreeFile()
        ' strTitle is the venue-name link form used in strIndex, while the page itself is saved
        ' under the venue-code form built below.
        strTitle = R_zyo & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html" '行き先となるページをみる
        ' Rewrites the next-race link from the venue-name form to the venue-code form used for
        ' saved page names, so '...-06R.html' now points at the code-named file.
        txtFile = Replace(txtFile, R_zyo & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html", F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html")
        Dim sWriter As New System.IO.StreamWriter _
        (tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\" & F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        sWriter.WriteLine(txtFile)
        sWriter.WriteLine()
        sWriter.Close()
        strTitle02 = F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html"
        If R_zyo <> "名古" Then
            strTitle03 = R_zyo & "競馬場" & Format(R_date, "yyyy/M/d") & "第" & Format(R_no, "##") & "レース"
        Else
            strTitle03 = "名古屋競馬場" & Format(R_date, "yyyy/M/d") & "第" & Format(R_no, "##") & "レース"
        End If
        '---　Index
        inCount = inCount + 1
        If R_zyo <> "名古" Then
            strIndex(inCount, 1) = R_zyo
        Else
            strIndex(inCount, 1) = "名古屋"
        End If
        strIndex(inCount, 0) = "<A href='" & strTitle & "' target='_blank'>" & strTitle & "</A><BR>" & vbCrLf
        strIndex02(inCount, 0) = "<A href='" & strTitle02 & "' target='_blank'>" & strTitle03 & "</A><BR>" & vbCrLf
    End Sub

    ''' <summary>
    ''' Builds the day's index HTML from the entries WebOut gathered. Links are grouped by venue,
    ''' each group headed by the venue name and a link to its PDF. The main index gets a link to
    ''' jraindex.html when narbase.dat lists a meeting on the date, and the recommendation text in
    ''' strSuisyo is appended. The result is written to index.html in the dated folder.
    ''' </summary>
    Private Sub WebOutIndex()
        Dim ZyoMei As String
        Dim txtFile As String = "<HTML><HEAD><META http-equiv='Content-Type' content='text/html; charset=UTF-8'><META http-equiv='Content-Style-Type' content='text/css'><TITLE></TITLE></HEAD>" &
            "<BODY><DIV><TABLE border='1'><TBODY><TR><TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD>" &
        "<TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>予想能力</B><BR>基本能力</TD>" &
        "<TD>場　距離<BR>年月日　レースNo<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　着順/頭数</TD></TR></TBODY></TABLE></DIV>" & vbCrLf
        Dim txtFile02 As String = "<HTML><HEAD><META http-equiv='Content-Type' content='text/html; charset=UTF-8'><META http-equiv='Content-Style-Type' content='text/css'><TITLE>" &
            "地方競馬予想屋君 | 地方競馬のスピード指数による指数予想。</TITLE></HEAD>"
        txtFile02 = txtFile02 & "<BODY><h1>地方競馬スピード指数予想Web販売:" & Format(tarDate, "yyyy/M/d") & "</h1><DIV><TABLE border='1'><TBODY><TR><TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD>" &
        "<TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>予想能力</B><BR>基本能力</TD>" &
        "<TD>場　距離<BR>年月日　レースNo<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　着順/頭数</TD></TR></TBODY></TABLE></DIV>" & vbCrLf
        Dim txtFile03 As String = "<HTML><HEAD><META http-equiv='Content-Type' content='text/html; charset=UTF-8'><META http-equiv='Content-Style-Type' content='text/css'><TITLE></TITLE></HEAD><BODY><DIV><TABLE border='1'><TBODY><TR><TD>馬番</TD>" &
            "<TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD>" &
        "<TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>統一<BR>レーティング</B></TD>" &
        "<TD>場　距離<BR>年月日　レースNo<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　着順/頭数</TD></TR></TBODY></TABLE></DIV>" & vbCrLf
        txtFile02 &= "<P><A href='SP/index.html'>" &
            "<img src='../smartphone01.gif' border='0' alt='スマートフォン版サイトへ'></A></P>" & vbCrLf
        Dim strSuisyoA, txtFile02Txt As String
        Dim cnt02 As Long
        Dim myADORecordset As New ADODB.Recordset
        Dim myADORecordset02 As New ADODB.Recordset
        ' T_kaisai keys the date as a four-digit Year string and an MMdd MonthDay string. Any
        ' matching row adds the jraindex.html link.
        ADO_dbOpen(1, F_appPath() & "\narbase.dat", "DB_PASSWORD")
        Dim strSQL As String = "SELECT * FROM T_kaisai "
        strSQL &= "WHERE Year = '" & Format(tarDate, "yyyy") & "' "
        strSQL &= "AND MonthDay = '" & Format(tarDate, "MMdd") & "'"
        myADORecordset.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If myADORecordset.RecordCount > 0 Then
            txtFile02 &= "<P><A href='jraindex.html'>" &
                "<img src='../jraicon01.gif' border='0' alt='JRAはこちらです'></A></P>" & vbCrLf
        End If
        myADORecordset.Close()
        dbCon01.Close()
        For cnt02 = 1 To inCount
            Dim zyoEnglish As String
            ' A group starts when the venue differs from the previous row; row 0 is empty, so the
            ' first entry starts one.
            If strIndex(cnt02 - 1, 1) <> strIndex(cnt02, 1) Then
                ' This is the same venue table as in yosouZyunkai, so zyoEnglish + MMdd + '.pdf'
                ' names the copy made there in the dated folder.
                Select Case Mid(strIndex(cnt02, 1), 1, 2)
                    Case "金沢"
                        zyoEnglish = "Kanazawa"
                    Case "名古"
                        zyoEnglish = "Nagoya"
                    Case "笠松"
                        zyoEnglish = "Kasamatu"
                    Case "大井"
                        zyoEnglish = "Ooi"
                    Case "川崎"
                        zyoEnglish = "Kawawsaki"
                    Case "船橋"
                        zyoEnglish = "Hunabasi"
                    Case "浦和"
                        zyoEnglish = "Urawa"
                    Case "園田"
                        zyoEnglish = "Sonoda"
                    Case "姫路"
                        zyoEnglish = "Himezi"
                    Case "高知"
                        zyoEnglish = "Kochi"
                    Case "盛岡"
                        zyoEnglish = "Morioka"
                    Case "水沢"
                        zyoEnglish = "Mizusawa"
                    Case "旭川"
                        zyoEnglish = "Asahikawa" '「旭川競馬」で検索
                    Case "札幌"
                        zyoEnglish = "Saxtu"
                    Case "門別"
                        zyoEnglish = "Monbetu" '「門別競馬」で検索
                    Case "佐賀"
                        zyoEnglish = "Saga"
                    Case "荒尾"
                        zyoEnglish = "Arao"
                    Case "福山"
                        zyoEnglish = "Hukuyama"
                    Case Else
                        zyoEnglish = ""
                End Select
                Dim strTitle As String = ""
                strTitle = zyoEnglish & Format(tarDate, "MMdd") & ".pdf"
                txtFile &= "<P><B>" & strIndex(cnt02, 1) & "競馬場<BR></B>" & vbCrLf
                txtFile &= "<A href='" & strTitle & "' target='_blank'>" &
                    "<img src='../pdfdown.jpg' border='0' alt='出走表・グラフ出力のPDF' width='30' height='30'>" &
                "グラフ付出走表PDFはこちらです</A><BR>" & vbCrLf
                txtFile02 = txtFile02 & "<P><B>" & strIndex(cnt02, 1) & "競馬場<BR></B>" & vbCrLf
                txtFile02 = txtFile02 & "<A href='" & strTitle & "' target='_blank'>" &
                    "<img src='../pdfdown.jpg' border='0' alt='出走表・グラフ出力のPDF' width='30' height='30'>" &
                "グラフ付出走表PDFはこちらです</A><BR>" & vbCrLf
                Dim strTitle02 As String = ""
                strTitle02 = zyoEnglish & Format(tarDate, "MMdd") & "chart.pdf"
                txtFile03 &= "<P><B>" & strIndex(cnt02, 1) & "競馬場<BR></B>" & vbCrLf
                ' ZyoMei collects the venue names, each followed by '・', for the post text.
                ZyoMei &= strIndex(cnt02, 1) & "競馬・"
            End If
            txtFile &= strIndex(cnt02, 0) & vbCrLf
            txtFile02 &= strIndex02(cnt02, 0) & vbCrLf
            txtFile03 &= strIndex02(cnt02, 0) & vbCrLf
            ' A group's paragraph is closed when the next row's venue differs.
            If strIndex(cnt02 + 1, 1) <> strIndex(cnt02, 1) Then
                txtFile &= "</P>" & vbCrLf
                txtFile02 &= "</P>" & vbCrLf
                txtFile03 &= "</P>" & vbCrLf
            End If
        Next cnt02
        txtFile &= "<P><A href='http://www.tipster-site.example'>http://www.tipster-site.example</A></P></BODY></HTML>"
        txtFile02 &= "<P><A href='http://www.tipster-site.example/yosou.html'>Web閲覧http://www.tipster-site.example/yosou.html</A></P></BODY></HTML>"
        txtFile03 &= "<P><A href='http://www.rating-board.example/'>統一レーティングhttp://www.rating-board.example/</A></P></BODY></HTML>"
        ' Drops the trailing "・". With no index entry, ZyoMei is empty and is left as it is.
        If Len(ZyoMei) > 0 Then
            ZyoMei = Left(ZyoMei, Len(ZyoMei) - 1)
        End If
        ' Line breaks are put before the '■鉄' and '■推' headings for HTML, while the plain
        ' strSuisyo is kept for the post text.
        strSuisyoA = Replace(strSuisyo, "■鉄", "<BR>■鉄")
        strSuisyoA = Replace(strSuisyoA, "■推", "<BR>■推")
        Dim sWriter As New System.IO.StreamWriter _
            (tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\index.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        sWriter.WriteLine(txtFile02 & "<BR>" & strSuisyoA)
        sWriter.WriteLine()
        sWriter.Close()
        '----　Twitter投稿（今日の予想）
        txtFile02Txt = "8年以上の実績を持つ中央競馬・地方競馬の「統一スピード指数」をベースに" & vbCrLf
        ' The day's post text has a fixed intro, a line with date and weekday, the venue list, the
        ' recommendations and a tag line.
        txtFile02Txt &= "各種適性（場・コース・距離・馬場・レース間隔・馬体重・騎手・枠順）を加味した" & vbCrLf
        txtFile02Txt &= "予想指数により印を打っています" & vbCrLf & vbCrLf
        txtFile02Txt &= "地方競馬全場 -" & Format(tarDate, "MM/dd") & strYoubi & "スピード指数予想" & vbCrLf
        txtFile02Txt &= Format(tarDate, "MM/dd") & " " & ZyoMei & vbCrLf & vbCrLf
        txtFile02Txt &= strSuisyo & vbCrLf
        txtFile02Txt &= "競馬,指数,予想,地方競馬,スピード指数"
    End Sub

    ''' <summary>
    ''' Archives SourceFileName into TargetFileName through the Unlha entry point. The command is 'a
    ''' -x1 -r2' followed by target and source in double quotes, e.g. a -x1 -r2 "out.lzh" "in.txt".
    ''' Any runtime error, such as the library failing to load, shows a message box instead of
    ''' propagating.
    ''' </summary>
    Sub LhaPress(ByVal SourceFileName As String, ByVal TargetFileName As String, ByVal hWnd As Int32)
        On Error GoTo ErrMsg
        Dim Temp As Int32
        Dim CmdLin As String
        Dim Szmsg As String
        Dim CmpLvl As String
        CmpLvl = "a"
        CmdLin = "-x1 -r2"
        ' The double quotes keep paths that contain spaces as one argument each.
        CmdLin = CmpLvl & " " & CmdLin & " " & """" & TargetFileName & """" & " " & """" & SourceFileName & """"
        Szmsg = ""

        ' Szmsg is empty and its length 0 is passed as the buffer size; the return code goes into
        ' Temp.
        Temp = Unlha(hWnd, CmdLin, Szmsg, Len(Szmsg))
        Exit Sub
ErrMsg:
        MsgBox("圧縮エラー")
    End Sub

End Module
End Namespace
