' Runs the daily JRA batch for the date typed into frm02Kanri. It reads from narbase.dat which
' venues hold races that day, then tries race numbers 1 to 12 at each venue. For every race that
' funJraRaceReadStartDB loads, it writes a PC HTML page, a mobile HTML page, database rows and
' several JPEG graphs. After a venue's races, pdfZyoCreatJra binds those JPEGs into two landscape
' PDFs, which are copied into the shop folders. The race routines read the race through shared
' values such as R_zyo, R_no, R_tousuu and the U_ arrays, so they only work right after a
' successful load; subYosouZyunkaiJra must set tarDate and tarDirectori before any other routine
' here runs.
Option Strict Off
Option Explicit On

Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports Microsoft.Win32
Imports System.IO
Imports System.Text

Namespace NarTipsterGOLD
    Module Module70
        ''' <summary>
        ''' Index rows for the web index. Row j (1 to inCount) holds a race page link in column 0
        ''' and its venue string in column 1. Row 0 is left empty so that it acts as the "previous
        ''' venue" of row 1 in WebOutIndexJra.
        ''' </summary>
        Private strIndex(200, 1) As String
        Private strIndex02(200, 1) As String
        Private booRT As Boolean
        Private strSQL As String
        Private motoFile As String
        ''' <summary>
        ''' Number of race pages written in this run. WebOutJra raises it before filling its row, so
        ''' the rows start at 1.
        ''' </summary>
        Private inCount As Long
        Private strKakiDate As String
        Private strYoubi As String
        Private strSuisyo As String
        ''' <summary>
        ''' The date being processed, parsed once by subYosouZyunkaiJra. WebOutJra, WebOutIndexJra
        ''' and the dated folder names all read it.
        ''' </summary>
        Private tarDate As Date
        Private tempZyo As String
        Private ratingHtml As String
        Private strDigital As String
        Private strDigital2ch As String
        ''' <summary>
        ''' Root folder for all generated output. Its drive letter is the first character of
        ''' F_myPath, so the tree follows the drive the program runs from.
        ''' </summary>
        Private tarDirectori As String


        ''' <summary>
        ''' Entry point of the batch. bookikan only decides whether the final "done" message box
        ''' appears; True suppresses it. The sub opens its own database connections and closes them
        ''' again.
        ''' </summary>
        Public Sub subYosouZyunkaiJra(ByVal bookikan As Boolean)
            Dim i As Long
            Dim r As Long
            Dim jj As Long
            Dim buBa As String
            Dim strTarget As String
            Dim lastRno As Integer
            ' Clears both index tables so no rows remain from an earlier run. This matters because
            ' inCount restarts at 0 and WebOutIndexJra compares neighbouring rows.
            ReDim strIndex(200, 1) ' Webアウトプット用
            ReDim strIndex02(200, 1)

            inCount = 0
            ' 巡回中の予想出力、ユーザーのストップを無視
            booZyunkai = True

            ' ディレクトリ
            tarDirectori = Mid(F_myPath, 1, 1) + ":\VB\JraSpAnalyzerGOLD\認証"

            Dim saxuX As Long
            Dim objRet As Object
            Dim fName As String
            Dim targetPath As String = "C:\VB\Shop"
            Dim watashiFile As String
            Dim targetYear As String

            ' CDate throws if the text box does not hold a date, and that happens before any
            ' folder is touched. Every dated name below comes from this value, e.g. 2024-03-09
            ' gives folder "240309" and copy names ending "0309".
            tarDate = CDate(frm02Kanri.TextBox1.Text)
            strYoubi = F_chengeYoubi(tarDate)

            ' アウトプット先ディレクトリの生成
            System.IO.Directory.CreateDirectory(tarDirectori & "\PDF")
            ' CreateDirectory does nothing when the folder already exists, so it is safe to call
            ' on every run.
            System.IO.Directory.CreateDirectory(tarDirectori & "\PDF\出力")
            ' Dir returns the first matching file name, or an empty string, so Len > 1 means the
            ' folder is not empty. Emptying it stops JPEGs from an earlier run reaching a PDF.
            ' pdfZyoCreatJra picks up any graphNN-2.jpg it finds on disk.
            fName = Dir(tarDirectori & "\PDF\出力\*.*")
            If Len(fName) > 1 Then
                ' ファイル削除
                Kill(tarDirectori & "\PDF\出力\*.*")
            End If

            ' 全場
            F_DeleteFolder("C:\VB\Shop\TwitterZenba")
            ' The Twitter folder is recreated after the F_DeleteFolder call, so it holds only
            ' files from this run.
            System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")

            Dim strDir As String
            strDir = tarDirectori & "\" & Format(tarDate, "yyMMdd")
            ' An existing dated folder only produces a warning and the run carries on. The HTML
            ' writers and PDF streams below open with overwrite, so that day's files are replaced.
            If System.IO.Directory.Exists(strDir) Then
                MsgBox("認証ディレクトリが存在します。")
            Else
                System.IO.Directory.CreateDirectory(tarDirectori & "\" & Format(tarDate, "yyMMdd"))
            End If

            fName = Dir(targetPath & "\pdfJra\*.*")

            ' Empties the shop's pdfJra folder so that it ends up holding only this run's PDFs,
            ' icon and list.
            If Len(fName) > 1 Then
                ' ファイル削除
                Kill(targetPath & "\pdfJra\*.*")
            End If

            ' The SP subfolder receives the per-horse graphs and the mobile pages. Both are linked
            ' by relative paths from the pages in the dated folder.
            System.IO.Directory.CreateDirectory(tarDirectori & "\" & Format(tarDate, "yyMMdd") & "\SP")

            '変数に開催日当日のレースデータを格納
            Dim a_R(0) As String

            Dim saxist As Long
            saxist = 0
            Dim rs01 As New ADODB.Recordset
            Dim rs02 As New ADODB.Recordset

            ' The query below runs on dbCon01, so this call has to leave that connection open on
            ' narbase.dat.
            Call ADO_dbOpen(1, F_appPath() & "\narbase.dat", "YOUR_DB_PASSWORD")

            ' MDB読み込み
            Dim strSQL As String
            ' Selects the venue rows for the date, with the year and month-day as separate text
            ' columns. For 2024-03-09 the values are '2024' and '0309'. Both come from Format, so
            ' they contain no quote characters.
            strSQL = "SELECT * FROM T_kaisai "
            strSQL = strSQL & "WHERE Year = '" & Format(tarDate, "yyyy") & "' "
            strSQL = strSQL & "AND MonthDay = '" & Format(tarDate, "MMdd") & "' "
            strSQL = strSQL & "AND DataKubun <> '0' "
            strSQL = strSQL & "ORDER BY JyoCD;"
            rs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' A keyset cursor reports a real RecordCount. a_R is sized to that count and filled
            ' from index 1, leaving slot 0 unused. With no rows, a_R keeps only slot 0, UBound is
            ' 0, and the venue loop below never runs.
            If rs01.RecordCount > 0 Then
                ReDim a_R(rs01.RecordCount)

                While rs01.EOF = False
                    saxist = saxist + 1
                    a_R(saxist) = F_convertJraCodeToName(rs01.Fields("JyoCD").Value)
                    rs01.MoveNext()
                End While
            End If

            rs01.Close()


            ' The connection is closed before the race loop. db書込みJra opens dbCon01 again for each
            ' race on a different database file and closes it itself.
            dbCon01.Close()


            ' 変換入力を終了
            frm02Kanri.Close()

            ' 番組備忘メモのための記載
            Dim buBikou As String
            ' Memo line template. The date and the venue word in it are placeholders, replaced
            ' below for the run date and then once per venue.
            Dim patternBikou As String = "11月25日【JRA浦和競馬】 スピード指数入出走表＋馬別グラフ"
            Dim lastZyo As String
            Dim lastR As String
            buBikou = ""

            ' Swaps the sample date for the run date plus the F_chengeYoubi text. For 2024-03-09
            ' the date part becomes "3月9日".
            patternBikou = Replace(patternBikou, "11月25日", Format(tarDate, "M月d日") & F_chengeYoubi(tarDate))

            ' One pass per venue in JyoCD order. Each pass produces that venue's race files, PDFs
            ' and copies before the next venue starts.
            For i = 1 To UBound(a_R)
                ' Resets the runner counts for races 1 to 12. A race that fails to load then stays
                ' 0, and pdfZyoCreatJra sizes its image by that count.
                For r = 0 To 11
                    zyunkaiTousuu(r + 1) = 0
                Next r
                lastRno = 0
                Dim tmp11 As String
                ' tmp11 is a two-character key, taken from the first two characters of the trimmed
                ' name, with "名古屋" handled by its own branch. The key goes into the memo line
                ' through F_nagoyaName.
                If a_R(i) = "名古屋" Then
                    tmp11 = "名古"
                Else
                    tmp11 = Mid(a_R(i).Trim(), 1, 2)
                End If
                buBikou = buBikou & vbNewLine & vbNewLine & Replace(patternBikou, "浦和", F_nagoyaName(tmp11))

                ' 予想出力用ファイル削除
                fName = Dir(tarDirectori & "\PDF\出力\*.*")

                ' Empties the output folder again for each venue. The JPEG names carry only the
                ' race number, so without this, race 3 at one venue would leave files behind for
                ' race 3 at the next.
                If Len(fName) > 1 Then
                    ' ファイル削除
                    Kill(tarDirectori & "\PDF\出力\*.*")
                End If


                ' サラブレッド読み込み
                For saxuX = 1 To 12

                    ' Declared here but not read inside this loop.
                    Dim tarCount As Long
                    tarCount = 0

                    ' 実行済みのフラグの初期化
                    booZyunkai = True

                    ' Every race number from 1 to 12 is tried; a False result skips that number.
                    ' The calls inside rely on this call having set R_zyo, R_no, R_tousuu and the
                    ' per-horse arrays for that race.
                    If funJraRaceReadStartDB("Ｊ" & Mid(a_R(i).Trim(), 1, 2), tarDate, saxuX) Then

                        ' Web アウト
                        WebOutJra()

                        ' The mobile page links to graphJ images by name only, so it can be
                        ' written before drawKobetuGraph below creates those images.
                        WebOutMobleJra()

                        ' Stores the race and per-horse figures in the database before the image
                        ' files are produced. A failure here stops the batch before this race's
                        ' images exist.
                        db書込みJra()

                        ' グラフ用ジェグ出力
                        outJpegBacyu(tarDirectori & "\PDF\出力\bacyu" & Format(saxuX, "00") & ".jpg")

                        ' 全体グラフ出力
                        drawAllGraph02(tarDirectori & "\PDF\出力\graph" & Format(saxuX, "00") & ".jpg", 1)

                        '馬別グラフ出力
                        drawKobetuGraph(tarDirectori & "\" & Format(tarDate, "yyMMdd") & "\SP\graphJ" & F_convertZyoJRA(R_zyo) & Format(R_no, "00"))

                        ' A second overall graph is drawn only for more than 9 runners. For
                        ' example, 12 runners in race 3 also gives graph03-2.jpg, which
                        ' pdfZyoCreatJra adds because it checks whether the file exists.
                        If R_tousuu > 9 Then
                            drawAllGraph02(tarDirectori & "\PDF\出力\graph" & Format(saxuX, "00") & "-2.jpg", 2)
                        End If

                        ' シンプル
                        subSimpleGraph()
                        ' Saves whatever frm09Debug.PictureBox1 holds after subSimpleGraph, so
                        ' that call must have drawn into that picture box first.
                        frm09Debug.PictureBox1.Image.Save(tarDirectori & "\PDF\出力\simple" & Format(saxuX, "00") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)

                        ' Holds the highest race number loaded so far, not a count. If races 1 to
                        ' 11 load and 12 fails, lastRno is 11 and the "last race" PDF covers race
                        ' 11.
                        lastRno = saxuX

                        ' 頭数を格納
                        zyunkaiTousuu(saxuX) = R_tousuu

                    End If

                    ' booZyunkai is set back to False after every race number, whether or not it
                    ' loaded, and set True again before the next attempt.
                    booZyunkai = False
                    tempZyo = R_zyo

                Next saxuX

                ' 偏差値アイコン
                If lastRno <> 0 Then
                    ' 最初のレース
                    Call pHensaChiIconJra(tarDate, R_zyo, lastRno, 1)
                    ' 最後のレース
                    Call pHensaChiIconJra(tarDate, R_zyo, lastRno, lastRno)

                    ' Builds two PDFs from the JPEGs in the output folder. startNo 1 covers races
                    ' 1 to lastRno; startNo lastRno covers only the last race and is written as
                    ' "-LastR". Both run after the pHensaChiIconJra calls and before the copies
                    ' below, which read the files these calls write. R_zyo is used as the race
                    ' loop left it.
                    Call pdfZyoCreatJra(tarDate, R_zyo, lastRno, i, 1)
                    Call pdfZyoCreatJra(tarDate, R_zyo, lastRno, i, lastRno)

                    ' Maps R_zyo to the ASCII stem used in PDF file names. A value outside the ten
                    ' cases leaves strTarget at whatever it held from an earlier venue.
                    Select Case R_zyo
                        Case "Ｊ札幌"
                            strTarget = "Jsaxtuporo"
                        Case "Ｊ函館"
                            strTarget = "Jhakodate"
                        Case "Ｊ福島"
                            strTarget = "Jhukusima"
                        Case "Ｊ新潟"
                            strTarget = "Jniigata"
                        Case "Ｊ東京"
                            strTarget = "Jtokyo"
                        Case "Ｊ中山"
                            strTarget = "Jnakayama"
                        Case "Ｊ中京"
                            strTarget = "Jcyuukyou"
                        Case "Ｊ京都"
                            strTarget = "Jkyoto"
                        Case "Ｊ阪神"
                            strTarget = "Jhansin"
                        Case "Ｊ小倉"
                            strTarget = "Jkokura"
                    End Select

                    ' The source PDF carries a yyMMdd date and the shop copy carries MMdd. For
                    ' 2024-03-09 at "Ｊ東京", Jtokyo240309.pdf is copied to Jtokyo0309.pdf. With
                    ' UICancelOption.DoNothing, cancelling the copy dialog does not throw.
                    watashiFile = tarDirectori & "\" & Format(tarDate, "yyMMdd") & "\" & strTarget & Format(tarDate, "yyMMdd") & ".pdf"
                    fName = targetPath & "\pdfJra\" & strTarget & Format(tarDate, "MMdd") & ".pdf"
                    My.Computer.FileSystem.CopyFile(watashiFile, fName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)


                    ' Twitter全場用
                    fName = targetPath & "\TwitterZenba\" & strTarget & Format(tarDate, "MMdd") & ".pdf"
                    ' The same PDF goes a second time into the Twitter folder, which was emptied
                    ' at the start of the run.
                    My.Computer.FileSystem.CopyFile(watashiFile, fName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)


                    ' Same pair of copies for the last-race PDF, keeping the "-LastR" suffix on
                    ' both names.
                    watashiFile = tarDirectori & "\" & Format(tarDate, "yyMMdd") & "\" & strTarget & Format(tarDate, "yyMMdd") & "-LastR.pdf"
                    fName = targetPath & "\pdfJra\" & strTarget & Format(tarDate, "MMdd") & "-LastR.pdf"
                    My.Computer.FileSystem.CopyFile(watashiFile, fName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

                    ' Twitter全場用
                    fName = targetPath & "\TwitterZenba\" & strTarget & Format(tarDate, "MMdd") & "-LastR.pdf"
                    My.Computer.FileSystem.CopyFile(watashiFile, fName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                End If

            Next i

            ' Web Index アウトプット
            WebOutIndexJra()

            ' The icon is copied from the output root, not from the dated folder, so it must
            ' already exist there.
            watashiFile = tarDirectori & "\IconJRA.jpeg"
            fName = targetPath & "\pdfJra\IconJRA.jpeg"
            My.Computer.FileSystem.CopyFile(watashiFile, fName, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

            ' The memo text gets two newlines in front of each venue line, and the identical text
            ' goes to both the Twitter folder and pdfJra.
            Dim sw01 As New StreamWriter("C:\VB\Shop\TwitterZenba\ZenbaOut.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
            ' 番組備忘メモを書き込む
            sw01.WriteLine(buBikou)
            sw01.WriteLine()
            '閉じる
            sw01.Close()

            sw01 = New StreamWriter("C:\VB\Shop\pdfJra\ListZyo.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
            ' 番組備忘メモを書き込む
            sw01.WriteLine(buBikou)
            sw01.WriteLine()
            '閉じる
            sw01.Close()


            ' The status label is updated whether or not the message box is shown.
            frm00Main.StatusLabel1.Text = "巡回を完了"

            ' Unattended callers pass True so that no dialog blocks the run.
            If bookikan = False Then
                MsgBox("巡回を完了")
            End If

            ' データコピー orできれば直接書き込み
            Call pIconTxtJra()

            ' 実行済みのフラグを初期化
            booZyunkai = False

        End Sub


        ' To Web site Jra
        Private Sub WebOutJra()
            ' Builds the PC HTML table page for the race most recently loaded and adds its link to
            ' the index tables. It fills a row template by replacing placeholder words, so the
            ' placeholders must not appear inside one another or inside values put in earlier.
            Dim bufRe As Long
            Dim baseString As String
            ' Slot 0 holds the page head and slots 1 to 18 hold one row per horse number. A horse
            ' number with no name leaves its slot empty.
            Dim saxut(18) As String ' 実際に処理する
            Dim saxut02(18) As String ' 1頭分
            Dim strPlus As String
            Dim k As Long
            Dim j As Long
            Dim buBa As String
            Dim a_dena(10, 4) As String
            Dim saxtrong As Long
            Dim strTekisei As String
            Dim strFile As String
            Dim myFreeFIle As Long
            Dim outFile As StreamWriter


            ' The row template. Its lowercase words (umaban, name, kisyu, sisuu1 and so on) are
            ' placeholders. Replace matches case-sensitively by default, so only these exact
            ' spellings are substituted.
            baseString = "<TR>" & "<TD>umaban</TD><TD>chichi<BR>" & "<B><FONT color='#000099' " & "size='+1'>name</FONT></B>"
            baseString = baseString & "<BR><BR>" & "<a href='graphURL' target='_blank'>グラフ表示</a></TD>"
            baseString = baseString & "<TD>kisyu(hutan)<BR>seibetu<BR>kyakusitu</TD>" & "<TD bgcolor='#ffffb9'><B><FONT size='+1' color='#0000a0'>sirusi</FONT></B></TD>"
            baseString = baseString & "<TD>yosou<BR>kihon</TD>" & "<TD >zyo1 kyori1<BR>date1 rno1R<BR>" & "<B><FONT size='+1' color='#7d0000'>sisuu1</FONT></B><FONT color='#7d0000'>3f1</FONT><BR>cyaku1/tousuu1</TD>"
            baseString = baseString & "<TD>zyo2 kyori2<BR>date2 rno2R<BR>" & "<B><FONT size='+1' color='#000099'>" & "<FONT color='#7d0000'>sisuu2</FONT></FONT></B>" & "<FONT color='#7d0000'>3f2</FONT><BR>cyaku2/tousuu2</TD>"
            baseString = baseString & "<TD>zyo3 kyori3<BR>date3 rno3R<BR>" & "<B><FONT size='+1' color='#000099'>" & "<FONT color='#7d0000'>sisuu3</FONT></FONT></B>" & "<FONT color='#7d0000'>3f3</FONT><BR>cyaku3/tousuu3</TD>"
            baseString = baseString & "<TD>zyo4 kyori4<BR>date4 rno4R<BR>" & "<B><FONT size='+1' color='#000099'>" & "<FONT color='#7d0000'>sisuu4</FONT></FONT></B>" & "<FONT color='#7d0000'>3f4</FONT><BR>cyaku4/tousuu4</TD>"
            baseString = baseString & "<TD >zyo5 kyori5<BR>date5 rno5R<BR>" & "<B><FONT size='+1' color='#000099'>" & "<FONT color='#7d0000'>sisuu5</FONT></FONT></B>" & "<FONT color='#7d0000'>3f5</FONT><BR>cyaku5/tousuu5</TD>" & "</TR>"

            ' 組み置き
            saxut(0) = "<HEAD><META http-equiv='Content-Type' " & "content='text/html; charset=Shift_JIS'><BODY>"
            saxut(0) = saxut(0) + "<P><A href='***.html'>次のレースへ</A></P>" + vbNewLine
            saxut(0) = saxut(0) + "<P><a href='SP/graph.jpg' target='_blank'>グラフの見方</a></P>" + vbNewLine
            saxut(0) = saxut(0) & "<DIV align ='left'>" & "<TABLE border='1' cellspacing='1' width='1000'>" & "<CAPTION align='left'><B>" & R_info & "</B></CAPTION>" & "<TBODY>" & vbNewLine
            ' The "next race" link is R_no + 1. For race 5 it points to "...-06R.html", built the
            ' same way as the file name written below.
            saxut(0) = Replace(saxut(0), "***.html", "J" & F_convertZyoJRA(R_zyo) _
                & "-" & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html")


            ' １頭分組み置き
            For j = 1 To 18
                saxut(j) = ""

                ' Horse numbers without a name are skipped, so a 10-runner race outputs 10 rows
                ' and leaves slots 11 to 18 empty.
                If U_name(j) <> "" Then
                    saxut(j) = baseString

                    saxut(j) = Replace(saxut(j), "kyakusitu", U_kyakusitu(j, 0))
                    saxut(j) = Replace(saxut(j), "umaban", j)
                    saxut(j) = Replace(saxut(j), "chichi", U_chichi(j))
                    saxut(j) = Replace(saxut(j), "name", U_name(j))
                    saxut(j) = Replace(saxut(j), "kisyu", Mid(U_kisyu(j, 0), 1, 3))
                    saxut(j) = Replace(saxut(j), "hutan", U_hutan(j, 0))
                    saxut(j) = Replace(saxut(j), "seibetu", U_seirei(j))
                    saxut(j) = Replace(saxut(j), "sirusi", sirusi(j))
                    ' 予想能力は単勝指数
                    saxut(j) = Replace(saxut(j), "yosou", Format(anaSisuuLast(j), "###"))
                    saxut(j) = Replace(saxut(j), "kihon", Format(spAve(j, 0), "###"))
                    saxut(j) = Replace(saxut(j), "graphURL", "SP/graphJ" & F_convertZyoJRA(R_zyo) & Format(R_no, "00") & Format(j, "00") & ".jpg")

                    For k = 1 To 5
                        If U_zyo(j, k) <> "" Then
                            saxut(j) = Replace(saxut(j), "zyo" & CStr(k), U_zyo(j, k))

                            ' A U_siba value of 0 prints the plain distance; any other value
                            ' prefixes 芝. For example, 1600 becomes "芝1600".
                            If U_siba(j, k) = 0 Then
                                ' ダートの場合
                                saxut(j) = Replace(saxut(j), "kyori" & CStr(k), CStr(U_kyori(j, k)))
                            Else
                                ' 芝の場合
                                saxut(j) = Replace(saxut(j), "kyori" & CStr(k), "芝" & CStr(U_kyori(j, k)))
                            End If

                            ' Past-run dates are shown as yy/MM/dd, so 2024-03-09 appears as
                            ' 24/03/09.
                            saxut(j) = Replace(saxut(j), "date" & CStr(k), Format(U_date(j, k), "yy/MM/dd"))
                            saxut(j) = Replace(saxut(j), "rno" & CStr(k), CStr(U_rno(j, k)))
                            saxut(j) = Replace(saxut(j), "sisuu" & CStr(k), Format(U_sisuu(j, k), "###"))

                            ' 上り指数
                            saxut(j) = Replace(saxut(j), "3f" & CStr(k), "上り" & Format(U_sisuu3f(j, k), "###"))

                            saxut(j) = Replace(saxut(j), "sisuu" & CStr(k), CStr(U_cyaku(j, k)))
                            saxut(j) = Replace(saxut(j), "cyaku" & CStr(k), CStr(U_cyaku(j, k)))
                            saxut(j) = Replace(saxut(j), "tousuu" & CStr(k), CStr(U_tousuu(j, k)))
                        Else
                            saxut(j) = Replace(saxut(j), "zyo" & CStr(k), "")
                            saxut(j) = Replace(saxut(j), "kyori" & CStr(k), "")
                            saxut(j) = Replace(saxut(j), "date" & CStr(k), "")
                            saxut(j) = Replace(saxut(j), "rno" & CStr(k) & "R", "")
                            saxut(j) = Replace(saxut(j), "sisuu" & CStr(k), "")
                            saxut(j) = Replace(saxut(j), "3f" & CStr(k), "")
                            saxut(j) = Replace(saxut(j), "sisuu" & CStr(k), "")
                            saxut(j) = Replace(saxut(j), "cyaku" & CStr(k) & "/", "")
                            saxut(j) = Replace(saxut(j), "tousuu" & CStr(k), "")
                        End If
                    Next k

                End If
            Next j

            ' １頭分
            For j = 0 To 18
                strPlus = strPlus + saxut(j)
            Next j

            strPlus = strPlus & "</TBODY></TABLE></DIV>"


            ' 注意
            For j = 1 To 18
                If (U_name(j) <> "") Then
                    If anaSisuuLast(j) = 0 Then
                        strPlus = strPlus & "<P>（注意）未出走（15ヶ月以内）の馬がいます、予想印は参考です</P>"
                        Exit For
                    End If
                End If
            Next j

            strPlus = strPlus & "<P><A href='http://www.racing-tips.example'>http://www.racing-tips.example</A></P>" & "</BODY>"

            myFreeFIle = FreeFile()

            ' Page name is "J", the F_convertZyoJRA code, "-MMdd-", then the two-digit race number
            ' and "R.html". The index and the mobile page's back link use this same pattern.
            strFile = "J" & F_convertZyoJRA(R_zyo) & "-" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html"

            ' <TARGET>直下にWeb
            outFile = New StreamWriter(tarDirectori & "\" & Format(tarDate, "yyMMdd") & "\" & "J" & F_convertZyoJRA(R_zyo) & "-" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html", False,
                System.Text.Encoding.GetEncoding("shift_jis"))

            ' The file is written in Shift_JIS, matching the charset declared in the page head.
            outFile.WriteLine(strPlus)
            outFile.WriteLine()
            outFile.Close()

            Dim strFile02 As String
            strFile02 = "J" & F_convertZyoJRA(R_zyo) & "-" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html"

            ' One index row per written page. The arrays hold rows 0 to 200, and WebOutIndexJra
            ' reads them in this order.
            inCount = inCount + 1
            ' 次の場の準備

            If R_zyo <> "名古" Then
                ' Column 1 holds the venue text, with "名古" widened to "名古屋". WebOutIndexJra groups
                ' links and chooses PDF names by this column.
                strIndex(inCount, 1) = R_zyo
            Else
                strIndex(inCount, 1) = "名古屋"
            End If

            ' INDEX用
            strIndex(inCount, 0) = "<A href='" & strFile & "' target='_blank'>" & strFile & "</A><BR>" & vbNewLine
            ' Both tables point to the same page name. They differ only in which index strings
            ' WebOutIndexJra adds them to.
            strIndex02(inCount, 0) = "<A href='" & strFile02 & "' target='_blank'>" & strFile & "</A><BR>" & vbNewLine

        End Sub


        ''' <summary>
        ''' Builds the mobile page for the loaded race from five template files in WebMoto. It fills
        ''' their placeholders and writes the result as UTF-8 into the dated SP folder. Each
        ''' template is read line by line with a CRLF in front of each line, so every block starts
        ''' on a new line.
        ''' </summary>
        Sub WebOutMobleJra()

            Dim fileSarab As String
            Dim fileIUmaDate As String
            Dim strMobile As String
            Dim strMobilePlus As String
            Dim outFileMb As StreamWriter
            Dim j As Long


            ' 馬場読み込み用
            fileSarab = Mid(F_myPath, 1, 1) & ":\VB\jraSpAnalyzerGOLD\認証\" & Format(R_date, "yyMMdd") & "\SP\"
            fileIUmaDate = Mid(F_myPath, 1, 1) & ":\VB\jraSpAnalyzerGOLD\認証\WebMoto\"

            Dim tmpReadStr As String

            ' ファイル読み込み
            Using objReader As New StreamReader(fileIUmaDate & "MobileRace01.txt", System.Text.Encoding.UTF8)
                ' ファイルの終わりまで読み込み
                While objReader.EndOfStream <> True
                    ' 1行ずつ読み込み
                    tmpReadStr = objReader.ReadLine
                    ' strMobilePlus starts as Nothing, and VB concatenation treats that as an
                    ' empty string.
                    strMobilePlus = strMobilePlus & vbCrLf & tmpReadStr
                End While
            End Using

            strMobile = strMobilePlus

            strMobile = Replace(strMobile, "zyo01", F_nagoyaName(R_zyo))
            strMobile = Replace(strMobile, "Rdate", Format(R_date, "M月d日"))
            ' The "##" format prints race 5 as "5" and race 12 as "12", with no leading zero.
            strMobile = Replace(strMobile, "Rno", Format(R_no, "##"))
            strMobile = Replace(strMobile, "Rinfo", R_name)


            Dim saxMobilePlus As String
            ' ファイル読み込み
            Using objReader As New StreamReader(fileIUmaDate & "MobileRace02.txt", System.Text.Encoding.UTF8)
                saxMobilePlus = ""
                ' ファイルの終わりまで読み込み
                While objReader.EndOfStream <> True
                    tmpReadStr = ""
                    ' 1行ずつ読み込み
                    tmpReadStr = objReader.ReadLine
                    saxMobilePlus = saxMobilePlus & vbCrLf & tmpReadStr
                End While
            End Using

            ' Rows are indexed by horse number, so R_tousuu must not exceed 20.
            Dim saxUma(20) As String


            ' Umaループ
            For j = 1 To R_tousuu

                saxUma(j) = saxMobilePlus

                ' Template MobileRace02 is copied once per horse, for horses 1 to R_tousuu, and
                ' its placeholders are replaced in that copy only.
                saxUma(j) = Replace(saxUma(j), "Uwaku", U_waku(j, 0))
                saxUma(j) = Replace(saxUma(j), "Uno", j)

                ' Frame numbers 1 to 8 set the cell background and text colour; frame 3, for
                ' example, gives #ff0000 with white text. Any other frame value leaves the
                ' colorNoUma and fontColor placeholders in the page.
                Select Case U_waku(j, 0)
                    Case 1
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#ffffff")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#000000")
                    Case 2
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#a9a9a9")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#ffffff")
                    Case 3
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#ff0000")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#ffffff")
                    Case 4
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#0000ff")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#ffffff")
                    Case 5
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#ffff00")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#000000")
                    Case 6
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#3cb371")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#ffffff")
                    Case 7
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#ff8c00")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#000000")
                    Case 8
                        saxUma(j) = Replace(saxUma(j), "colorNoUma", "#ffc0cb")
                        saxUma(j) = Replace(saxUma(j), "fontColor", "#000000")
                End Select

                ' A zero figure is shown as "-" instead of a number. The "##0" format gives "0"
                ' for values below 1 and rounds the rest, e.g. 72.4 shows "72".
                If anaSisuuLast(j) <> 0 Then
                    saxUma(j) = Replace(saxUma(j), "anaSisuu", Format(anaSisuuLast(j), "##0"))
                Else
                    saxUma(j) = Replace(saxUma(j), "anaSisuu", "-")
                End If

                If spAve(j, 0) <> 0 Then
                    saxUma(j) = Replace(saxUma(j), "aveSisuu", Format(spAve(j, 0), "##0"))
                Else
                    saxUma(j) = Replace(saxUma(j), "aveSisuu", "-")
                End If

                saxUma(j) = Replace(saxUma(j), "sirusi", sirusi(j))

                saxUma(j) = saxUma(j) & vbCrLf

                Dim saxSisuuX As String
                ' Cell template for one past run: the main figure on top and the sisuu3f figure
                ' below it.
                saxSisuuX = "<td class=""table_line""><B><FONT COLOR=""colorNo01"">sisuuHon</FONT><BR><small>sisuu3f</small></B></td>"

                Dim saxZyou As Long
                Dim saxWork10 As String
                ' Adds a cell only for past runs whose venue is filled in, so horses with fewer
                ' runs get shorter rows. A figure above baseSisuu is shown in #0000cd; one equal
                ' to it or below stays black. A zero figure shows "-" for both values.
                For saxZyou = 1 To 5
                    If U_zyo(j, saxZyou) <> "" Then
                        If U_sisuu(j, saxZyou) <> 0 Then
                            saxWork10 = Replace(saxSisuuX, "sisuuHon", Format(U_sisuu(j, saxZyou), "##0"))
                            If U_sisuu(j, saxZyou) > baseSisuu Then
                                saxWork10 = Replace(saxWork10, "colorNo01", "#0000cd")
                            Else
                                saxWork10 = Replace(saxWork10, "colorNo01", "#000000")
                            End If
                            saxWork10 = Replace(saxWork10, "sisuu3f", Format(U_sisuu3f(j, saxZyou), "##0"))
                        Else
                            saxWork10 = Replace(saxSisuuX, "sisuuHon", "-")
                            saxWork10 = Replace(saxWork10, "colorNo01", "#000000")
                            saxWork10 = Replace(saxWork10, "sisuu3f", "-")
                        End If
                        saxUma(j) = saxUma(j) & saxWork10 & vbCrLf
                    End If
                Next saxZyou
                saxUma(j) = saxUma(j) & "</TR>" & vbCrLf
                strMobile = strMobile & vbCrLf & saxUma(j)
            Next j

            ' Closes the table that the per-horse rows were added to.
            strMobile = strMobile & "</table>" & vbCrLf

            ' ファイル読み込み
            Using saxObjectReader As New StreamReader(fileIUmaDate & "MobileRace03.txt", System.Text.Encoding.UTF8)
                ' ファイルの終わりまで読み込み
                saxMobilePlus = ""
                While saxObjectReader.EndOfStream <> True
                    tmpReadStr = ""
                    ' 1行ずつ読み込み
                    tmpReadStr = saxObjectReader.ReadLine
                    saxMobilePlus = saxMobilePlus & vbCrLf & tmpReadStr
                End While
            End Using

            ' マスター成型、１行ずつ追加していく
            strMobile = strMobile & saxMobilePlus & vbCrLf

            ' graph行成型
            saxMobilePlus = "<p>wakuBanumaBan umaName<BR>" & vbCrLf
            saxMobilePlus = saxMobilePlus &
                "<a href=""Javascript:tempWin.focus()"" " & "onClick=""tempWin=window.open('fileNameGraph.jpg','sample')"" " & "border=""0"" " & "name=""graphUno""><img src=""fileNameGraph.jpg""></a>" & vbCrLf

            saxMobilePlus = saxMobilePlus & "<a href=""#syutu"">" & "▲出馬表に戻る</a></p>" & vbCrLf

            ' GraphUma作成
            For j = 1 To R_tousuu
                ' Each pass appends a fresh block and then replaces placeholders across the whole
                ' of strMobile. Earlier blocks have already been filled, so only the new block
                ' changes, provided no other text in strMobile contains these words. For horse 5
                ' in frame 3, "wakuBanumaBan" becomes "3枠5番". The image name ends in race and
                ' horse numbers, e.g. race 3 gives "...0305.jpg".
                strMobile = strMobile & Replace(saxMobilePlus, "fileNameGraph", "graphJ" & F_convertZyoJRA(R_zyo) & Format(R_no, "00") & Format(j, "00")) & vbCrLf
                strMobile = Replace(strMobile, "Uno", j)
                strMobile = Replace(strMobile, "wakuBan", U_waku(j, 0) & "枠")
                strMobile = Replace(strMobile, "umaBan", j & "番")
                strMobile = Replace(strMobile, "umaName", U_name(j))
            Next j

            ' ファイル読み込み
            Using saxObjectReader As New StreamReader(fileIUmaDate & "MobileRace03Tenkai01.txt", System.Text.Encoding.UTF8)
                ' ファイルの終わりまで読み込み
                saxMobilePlus = ""
                While saxObjectReader.EndOfStream <> True
                    tmpReadStr = ""
                    ' 1行ずつ読み込み
                    tmpReadStr = saxObjectReader.ReadLine
                    saxMobilePlus = saxMobilePlus & vbCrLf & tmpReadStr
                End While
            End Using
            ' MobileRace03Tenkai01 is appended as it stands, as the heading for the per-horse
            ' section built next.
            strMobile = strMobile & saxMobilePlus & vbCrLf


            Dim lupeUma As Long
            Dim strGraphMobleUmaLoop As String

            ' MobileRace03Tenkai02 is loaded into strGraphMobleUmaLoop, not saxMobilePlus, and is
            ' used below as the per-horse row template.
            strGraphMobleUmaLoop = ""
            ' ファイル読み込み
            Using saxObjectReader As New StreamReader(fileIUmaDate & "MobileRace03Tenkai02.txt", System.Text.Encoding.UTF8)
                ' ファイルの終わりまで読み込み
                saxMobilePlus = ""
                While saxObjectReader.EndOfStream <> True
                    tmpReadStr = ""
                    ' 1行ずつ読み込み
                    tmpReadStr = saxObjectReader.ReadLine
                    strGraphMobleUmaLoop = strGraphMobleUmaLoop & vbCrLf & tmpReadStr
                End While
            End Using

            Dim intCount As Integer = R_tousuu
            For lupeUma = 1 To intCount

                ' "WakuUmaban" becomes frame and horse number, e.g. "2枠4番".
                saxMobilePlus = Replace(strGraphMobleUmaLoop, "WakuUmaban", U_waku(lupeUma, 0) & "枠" & lupeUma & "番")

                ' 場所指定
                Select Case U_waku(lupeUma, 0)
                    Case 1
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#ffffff")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#000000")
                    Case 2
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#a9a9a9")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#ffffff")
                    Case 3
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#ff0000")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#ffffff")
                    Case 4
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#0000ff")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "White")
                    Case 5
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#ffff00")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#000000")
                    Case 6
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#3cb371")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#ffffff")
                    Case 7
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#ff8c00")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#000000")
                    Case 8
                        saxMobilePlus = Replace(saxMobilePlus, "colorNoUma", "#ffc0cb")
                        saxMobilePlus = Replace(saxMobilePlus, "fontColor", "#000000")
                End Select

                ' Links each row to its graph block; horse 4 gets "#graph4", the anchor named
                ' above.
                saxMobilePlus = Replace(saxMobilePlus, "#graphTar", "#graph" & lupeUma)
                saxMobilePlus = Replace(saxMobilePlus, "sirusi", sirusi(lupeUma))
                saxMobilePlus = Replace(saxMobilePlus, "kyakusitu", U_kyakusitu(lupeUma, 0))

                ' With a zero tenkaiAgariAve, all four figure and rank fields are blanked.
                ' Otherwise the averages use "###" and the ranks get 位 appended, e.g. "3位".
                If tenkaiAgariAve(lupeUma) <> 0 Then
                    saxMobilePlus = Replace(saxMobilePlus, "tenkaiAgari", Format(tenkaiAgariAve(lupeUma), "###"))
                    saxMobilePlus = Replace(saxMobilePlus, "tenkaiSenkou", Format(tenkaiSenkouAve(lupeUma), "###"))

                    saxMobilePlus = Replace(saxMobilePlus, "AgariZyuni", tenkaiAgariZyuni(lupeUma) & "位")
                    saxMobilePlus = Replace(saxMobilePlus, "SenkouZyuni", tenkaiSenkouZyuni(lupeUma) & "位")
                Else
                    saxMobilePlus = Replace(saxMobilePlus, "tenkaiAgari", "")
                    saxMobilePlus = Replace(saxMobilePlus, "tenkaiSenkou", "")
                    saxMobilePlus = Replace(saxMobilePlus, "AgariZyuni", "")
                    saxMobilePlus = Replace(saxMobilePlus, "SenkouZyuni", "")
                End If

                strMobile = strMobile & saxMobilePlus & vbCrLf
            Next lupeUma

            strMobile = strMobile & "</table>"

            Dim saxMobile04Tenkai As String

            ' ファイル読み込み
            Using objReader As New StreamReader(fileIUmaDate & "MobileRace04.txt", System.Text.Encoding.UTF8)

                saxMobile04Tenkai = ""


                ' ファイルの終わりまで読み込み
                While objReader.EndOfStream <> True
                    ' 1行ずつ読み込み
                    tmpReadStr = objReader.ReadLine
                    saxMobile04Tenkai = saxMobile04Tenkai & vbCrLf & tmpReadStr
                End While
            End Using

            ' The link back to the PC page goes one folder up ("../"), because this page sits in
            ' SP and the PC page sits in the dated folder. The PC name uses "-" after the code
            ' where the mobile name below uses "_".
            strMobile = strMobile & Replace(saxMobile04Tenkai, "PCFileName", "../J" & F_convertZyoJRA(R_zyo) & "-" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html")

            ' <TARGET>直下にWeb
            outFileMb = New StreamWriter(fileSarab & "J" & F_convertZyoJRA(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
            ' Written as UTF-8 into the SP folder of R_date, while WebOutJra writes into the
            ' folder of tarDate. The two pages only sit side by side when these dates agree.
            outFileMb.WriteLine(strMobile)
            outFileMb.WriteLine()
            outFileMb.Close()

        End Sub

        ' R_code をパラメータとして渡すコマンドを作成
        Private Function fnRCodeCommand(ByVal sql As String) As ADODB.Command
            ' Builds a command on dbCon01 with one input parameter. The parameter is bound to the
            ' current R_code as a wide-character string of up to 255 characters. A query given
            ' here must contain exactly one "?", standing for R_code.
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = dbCon01
            cmd.CommandText = sql
            cmd.Parameters.Append(cmd.CreateParameter("R_code", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, R_code))
            Return cmd
        End Function

        ' DB書込み
        Private Sub db書込みJra()
            ' Stores one T_Rana row for the race and one T_RanaUmaNew row per horse. Each is
            ' updated when it already exists and added when it does not. It opens dbCon01 on
            ' JraRanaNew.mdb and closes it again at the end.
            Dim j As Long
            Dim rsRa As New ADODB.Recordset

            Dim rsRaUma As New ADODB.Recordset
            Dim saxExisit As Long
            Dim strSQL As String


            '================================================================
            Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\JraRanaNew.mdb", "")

            strSQL = "SELECT * FROM T_Rana"
            strSQL = strSQL & " WHERE R_code = ?"
            ' A keyset cursor makes RecordCount reliable, so 0 means no row exists yet for this
            ' R_code.
            rsRa.Open(fnRCodeCommand(strSQL), , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Insert-or-update: a new row is added only when none exists. Otherwise the first
            ' matching row is overwritten field by field.
            If rsRa.RecordCount = 0 Then
                rsRa.AddNew()
            End If

            rsRa.Fields("R_code").Value = R_code
            rsRa.Fields("R_date").Value = R_date
            rsRa.Fields("R_zyo").Value = R_zyo
            rsRa.Fields("R_no").Value = R_no

            ' 消去判定
            For saxExisit = 1 To R_tousuu
                ' 能力無し
                If spAve(saxExisit, 0) = 0 Then
                    rsRa.Fields("taisyo").Value = "out"
                    Exit For
                End If
            Next saxExisit
            ' The loop variable is R_tousuu + 1 only when no horse triggered Exit For, so taisyo
            ' becomes "" only when every horse has a nonzero spAve. With R_tousuu 0 the loop never
            ' runs, saxExisit is 1, and taisyo is "". The check that follows for R_syougai
            ' overrides both results with "syougai".
            If saxExisit > R_tousuu Then
                rsRa.Fields("taisyo").Value = ""
            End If
            If R_syougai = "syougai" Then
                rsRa.Fields("taisyo").Value = "syougai"
            End If

            '2007/02/23 add Start
            For j = 1 To 6
                ' ZyuniNew(j, 0) is used as a horse number to index the other arrays. So columns 1
                ' to 6 store, for each of the first six ranks, that horse's figures.
                rsRa.Fields("R_ana" & j).Value = ZyuniNew(j, 0)
                rsRa.Fields("sisuu" & j).Value = anaSisuuLast(ZyuniNew(j, 0))
                rsRa.Fields("spMax" & j).Value = spMax02(ZyuniNew(j, 0), 0)
                rsRa.Fields("zenCyaku" & j).Value = U_cyaku(ZyuniNew(j, 0), 1)
            Next j
            '2007/02/23 add End

            rsRa.Update()
            ' rsRa is closed and reused for each horse row below; an ADO recordset can be opened
            ' again once closed.
            rsRa.Close()

            Dim saxNews As Long

            For saxNews = 1 To R_tousuu
                ' The horse number is appended as a literal, because fnRCodeCommand supplies only
                ' the single R_code parameter.
                strSQL = "SELECT * FROM T_RanaUmaNew WHERE R_code = ? AND U_no = " & CStr(saxNews)
                rsRa.Open(fnRCodeCommand(strSQL), , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                If rsRa.RecordCount = 0 Then
                    rsRa.AddNew()
                End If

                rsRa.Fields("R_code").Value = R_code
                rsRa.Fields("R_date").Value = R_date
                rsRa.Fields("U_no").Value = CInt(saxNews)
                rsRa.Fields("waku").Value = U_waku(saxNews, 0)

                '脚質
                rsRa.Fields("Kyakusitu").Value = U_kyakusitu(saxNews, 0)

                '印
                rsRa.Fields("SirusiNew").Value = sirusiNew(saxNews)

                ' 基本指数
                ' シンプル
                rsRa.Fields("nenSimpleAve").Value = nenSimpleAve(saxNews, 0)
                rsRa.Fields("nenSimpleMax").Value = nenSimpleMax(saxNews, 0)
                ' Each Count field comes from column 1 of the matching Ave array, and the average
                ' from column 0 of that same array.
                rsRa.Fields("nenSimpleCount").Value = nenSimpleAve(saxNews, 1)
                ' 年200
                rsRa.Fields("nenCondi200Ave").Value = nenCondi200Ave(saxNews, 0)
                rsRa.Fields("nenCondi200Max").Value = nenCondi200Max(saxNews, 0)
                rsRa.Fields("nenCondi200Count").Value = nenCondi200Ave(saxNews, 1)
                ' 年100
                rsRa.Fields("nenCondi100Ave").Value = nenCondi100Ave(saxNews, 0)
                rsRa.Fields("nenCondi100Max").Value = nenCondi100Max(saxNews, 0)
                rsRa.Fields("nenCondi100Count").Value = nenCondi100Ave(saxNews, 1)
                ' 年000
                rsRa.Fields("nenCondi000Ave").Value = nenCondi000Ave(saxNews, 0)
                rsRa.Fields("nenCondi000Max").Value = nenCondi000Max(saxNews, 0)
                rsRa.Fields("nenCondi000Count").Value = nenCondi000Ave(saxNews, 1)

                ' 能力
                rsRa.Fields("nenNouryoku").Value = nenNouryoku(saxNews, 0)
                rsRa.Fields("nenNouryokuCount").Value = nenNouryoku(saxNews, 1)

                ' 直近５走
                ' シンプル
                rsRa.Fields("kin5SimpleAve").Value = kin5SimpleAve(saxNews, 0)
                rsRa.Fields("kin5SimpleMax").Value = kin5SimpleMax(saxNews, 0)
                rsRa.Fields("kin5SimpleCount").Value = kin5SimpleAve(saxNews, 1)

                rsRa.Fields("kin5Condi200Ave").Value = kin5Condi200Ave(saxNews, 0)
                rsRa.Fields("kin5Condi200Max").Value = kin5Condi200Max(saxNews, 0)
                rsRa.Fields("kin5Condi200Count").Value = kin5Condi200Ave(saxNews, 1)
                ' 直近5走100
                rsRa.Fields("kin5Condi100Ave").Value = kin5Condi100Ave(saxNews, 0)
                rsRa.Fields("kin5Condi100Max").Value = kin5Condi100Max(saxNews, 0)
                rsRa.Fields("kin5Condi100Count").Value = kin5Condi100Ave(saxNews, 1)
                ' 直近5走000
                rsRa.Fields("kin5Condi000Ave").Value = kin5Condi000Ave(saxNews, 0)
                rsRa.Fields("kin5Condi000Max").Value = kin5Condi000Max(saxNews, 0)
                rsRa.Fields("kin5Condi000Count").Value = kin5Condi000Ave(saxNews, 1)

                ' 直近5能力
                rsRa.Fields("kin5Nouryoku").Value = kin5Nouryoku(saxNews, 0)
                rsRa.Fields("kin5NouryokuCount").Value = kin5Nouryoku(saxNews, 1)

                ' 総合能力
                rsRa.Fields("allNouryoku").Value = allNouryoku(saxNews)

                ' 斤量
                rsRa.Fields("hutan").Value = U_hutan(saxNews, 0)
                rsRa.Fields("kinryoHoseiNouryoku").Value = kinryoHoseiNouryoku(saxNews)

                ' 間隔
                rsRa.Fields("yasumi").Value = U_kankaku(saxNews, 0)
                rsRa.Fields("yasumiHoseiNouryoku").Value = yasumiHoseiNouryoku(saxNews)

                ' 適性
                rsRa.Fields("tekiseiTenkai").Value = tekiseiTenkai(saxNews)

                ' 適性距離短中長
                rsRa.Fields("tekiseiKyoriEnTan").Value = tekiseiKyoriEnTan(saxNews)

                ' 適性枠
                rsRa.Fields("tekiseiWaku").Value = tekiseiWaku(saxNews)
                ' 適性騎手
                rsRa.Fields("tekiseiKisyu").Value = tekiseiKisyu(saxNews)
                ' 適性会場
                rsRa.Fields("tekiseiZyo").Value = tekiseiZyo(saxNews)
                ' 適性馬場
                rsRa.Fields("tekiseiBaba").Value = tekiseiBaba(saxNews)
                ' 適性体重
                rsRa.Fields("tekiseiTaizyu").Value = tekiseiTaizyu(saxNews)
                ' 適性間隔
                rsRa.Fields("tekiseiKankaku").Value = tekiseiKankaku(saxNews)

                ' 確率統計
                ' 複勝指数
                rsRa.Fields("anaSisuuLast").Value = anaSisuuLast(saxNews)  ' 印の複勝指数（暫定）
                ' １対１確率
                rsRa.Fields("anaWinRitu").Value = anaWinRitu(saxNews)  ' 単勝確率（暫定）
                rsRa.Fields("anaRentaiRitu").Value = anaRentaiRitu(saxNews)  ' 馬連確率（暫定）
                rsRa.Fields("ana3cyakuRitu").Value = ana3cyakuRitu(saxNews)  ' 複勝確率（暫定）
                ' 偏差値
                rsRa.Fields("anaHensaChi").Value = anaHensaChi(saxNews)  ' 偏差値
                rsRa.Fields("hensaChiRank").Value = hensaChiRank(saxNews)

                ' Each horse row is saved and closed before the next horse's query opens on the
                ' same recordset.
                rsRa.Update()
                rsRa.Close()
            Next saxNews

            ' The connection is closed once, after all rows for this race have been saved.
            dbCon01.Close()
        End Sub

        ' WebIndex データベースからのほうが早い気がする

        Private Sub WebOutIndexJra()

            ' Builds the index HTML from strIndex and strIndex02 once all venues are done. Links
            ' are grouped by venue, and each venue heading gets a link to its PDF. Only the
            ' saxTitleCaption version is written, as jraindex.html in the dated folder.
            Dim saxHTMLText As String
            Dim saxTitleCaption As String
            Dim ratingHtml As String
            Dim strDigital As String
            Dim strTarget As String

            Dim j As Long
            Dim outFile As StreamWriter


            saxHTMLText = "<HTML><HEAD><META http-equiv='Content-Type' " & "content='text/html; charset=Shift_JIS'><META " & "http-equiv='Content-Style-Type' content='text/css'><TITLE></TITLE></HEAD>" & "<BODY>" & "<DIV><TABLE border='1'><TBODY><TR>" & "<TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD>" & "<TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>" & "予想能力</B><BR>基本能力</TD>" & "<TD>場　距離<BR>年月日　レースNo" & "<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　" & "着順/頭数</TD></TR></TBODY></TABLE></DIV>" & vbNewLine


            '2012/11/22 add
            saxTitleCaption = "<HTML><HEAD><META http-equiv='Content-Type' " & "content='text/html; charset=Shift_JIS'><META " & "http-equiv='Content-Style-Type' content='text/css'><TITLE></TITLE></HEAD>" & "<BODY>" & "<DIV><TABLE border='1'><TBODY><TR>" & "<TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD>" & "<TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>" & "予想能力</B><BR>基本能力</TD>" & "<TD>場　距離<BR>年月日　レースNo" & "<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　" & "着順/頭数</TD></TR></TBODY></TABLE></DIV>" & vbNewLine

            ratingHtml = "<HTML><HEAD><META http-equiv='Content-Type' " & "content='text/html; charset=Shift_JIS'><META " & "http-equiv='Content-Style-Type' content='text/css'><TITLE></TITLE></HEAD>" & "<BODY>" & "<DIV><TABLE border='1'><TBODY><TR>" & "<TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD>" & "<TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>" & "統一<BR>レーティング</B></TD>" & "<TD>場　距離<BR>年月日　レースNo" & "<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　" & "着順/頭数</TD></TR></TBODY></TABLE></DIV>" & vbNewLine


            ' The extra link is added only when strYoubi matches one of the two listed day
            ' strings.
            If strYoubi = "（土）" Or strYoubi = "（日）" Then
                ratingHtml = ratingHtml & "<P><A href='jraindex.html'>" & "JRAはこちらです</A></P>" & vbNewLine
            End If

            ' A heading opens when a row's venue differs from the row before; row 0 is empty, so
            ' row 1 always opens one. The paragraph closes when the next row differs; the row
            ' after inCount is empty after the ReDim, so the last group closes too. For venues A,
            ' A, B: A opens at row 1 and closes at row 2, and B opens and closes at row 3. This
            ' depends on each venue's rows being contiguous, which the venue-by-venue loop in
            ' subYosouZyunkaiJra provides.
            For j = 1 To inCount
                If strIndex(j - 1, 1) <> strIndex(j, 1) Then
                    Dim strPdfLink02 As String
                    Select Case strIndex(j, 1)
                        Case "Ｊ札幌"
                            strTarget = "Jsaxtuporo"
                        Case "Ｊ函館"
                            strTarget = "Jhakodate"
                        Case "Ｊ福島"
                            strTarget = "Jhukusima"
                        Case "Ｊ新潟"
                            strTarget = "Jniigata"
                        Case "Ｊ東京"
                            strTarget = "Jtokyo"
                        Case "Ｊ中山"
                            strTarget = "Jnakayama"
                        Case "Ｊ中京"
                            strTarget = "Jcyuukyou"
                        Case "Ｊ京都"
                            strTarget = "Jkyoto"
                        Case "Ｊ阪神"
                            strTarget = "Jhansin"
                        Case "Ｊ小倉"
                            strTarget = "Jkokura"
                    End Select
                    ' Uses the yyMMdd PDF name, which is the file that pdfZyoCreatJra writes into
                    ' the same dated folder as this index. The relative link therefore resolves
                    ' beside the page.
                    strPdfLink02 = strTarget & Format(R_date, "yyMMdd") & ".pdf"
                    saxHTMLText = saxHTMLText & "<P><B>" & strIndex(j, 1) & "競馬場<BR></B>" & vbNewLine
                    saxTitleCaption = saxTitleCaption & "<P><B>" & strIndex(j, 1) & "<BR></B>" & vbNewLine
                    saxTitleCaption = saxTitleCaption & "<A href='" & strPdfLink02 & "' " & "target='_blank'><img src='../pdfdown.jpg' border='0' " & "alt='出走表・グラフ出力のPDF' " & "width='30' " & "height='30'>" & "グラフ付出走表PDFはこちらです</A><BR>" & vbNewLine

                    ratingHtml = ratingHtml & "<P><B>" & strIndex(j, 1) & "<BR></B>" & vbNewLine

                    ' Collects each venue name followed by "競馬・". The trailing separator is cut
                    ' off after the loop.
                    strDigital = strDigital & strIndex(j, 1) & "競馬・"
                End If

                saxHTMLText = saxHTMLText & strIndex(j, 0) & vbNewLine
                saxTitleCaption = saxTitleCaption & strIndex02(j, 0) & vbNewLine
                ratingHtml = ratingHtml & strIndex02(j, 0) & vbNewLine

                If strIndex(j + 1, 1) <> strIndex(j, 1) Then
                    saxHTMLText = saxHTMLText & "</P>" & vbNewLine
                    saxTitleCaption = saxTitleCaption & "</P>" & vbNewLine
                    ratingHtml = ratingHtml & "</P>" & vbNewLine
                End If
            Next j

            saxHTMLText = saxHTMLText & "<P><A href='http://www.racing-tips.example'>" & "http://www.racing-tips.example</A></P>" & "</BODY></HTML>"

            saxTitleCaption = saxTitleCaption & "<P><A href='http://www.racing-tips.example/" & "yosou.html'>" & "Web閲覧http://www.racing-tips.example/yosou.html</A></P>" & "</BODY></HTML>"

            ratingHtml = ratingHtml & "<P><A href='http://rating-index.example/'>" & "統一レーティングhttp://rating-index.example/</A></P>" & "</BODY></HTML>"


            ' Twitter用文字列成型
            strDigital = Left(strDigital, Len(strDigital) - 1)

            ' <TARGET>直下にWeb
            outFile = New StreamWriter(tarDirectori & "\" & Format(tarDate, "yyMMdd") &
                "\jraindex.html", False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' The file is written in Shift_JIS, matching the charset in its head.
            outFile.WriteLine(saxTitleCaption)
            outFile.WriteLine()
            outFile.Close()

        End Sub

        ' JRA用PDF
        Private Sub pdfZyoCreatJra(ByVal tarDate As Date,
                                    ByVal tarZyo As String,
                                    ByVal tarRno As Integer,
                                    ByVal zyunkaiNo As Integer,
                                    ByVal startNo As Integer)

            ' Writes one A4 landscape PDF for a venue. It holds a cover table, a legend image, a
            ' ranking image, and then, for each race from startNo to tarRno, the entry image, the
            ' overall graph(s) and the simple graph. The JPEGs are read from the PDF\出力 folder
            ' that subYosouZyunkaiJra filled for this venue.
            Dim srcDir As String
            srcDir = Mid(F_myPath, 1, 1) & ":\VB\JraSpAnalyzerGOLD\認証\"


            Dim targetPath As String
            targetPath = "C:\VB\Shop"


            ' PDF 書式設定
            Dim pdfDoc As New Document(PageSize.A4.Rotate())

            Dim i As Integer

            Dim strTarget As String
            ' Same name mapping as in the caller, here choosing the stem of the output file name.
            Select Case tarZyo
                Case "Ｊ札幌"
                    strTarget = "Jsaxtuporo"
                Case "Ｊ函館"
                    strTarget = "Jhakodate"
                Case "Ｊ福島"
                    strTarget = "Jhukusima"
                Case "Ｊ新潟"
                    strTarget = "Jniigata"
                Case "Ｊ東京"
                    strTarget = "Jtokyo"

                Case "Ｊ中山"
                    strTarget = "Jnakayama"

                Case "Ｊ中京"
                    strTarget = "Jcyuukyou"

                Case "Ｊ京都"
                    strTarget = "Jkyoto"

                Case "Ｊ阪神"
                    strTarget = "Jhansin"

                Case "Ｊ小倉"
                    strTarget = "Jkokura"

            End Select

            ' startNo 1 writes the full-day file; any other startNo writes the "-LastR" file. Both
            ' go in the dated folder from which the caller copies them.
            If startNo = 1 Then
                ' pdf
                strTarget = srcDir & Format(tarDate, "yyMMdd") & "\" & strTarget & Format(tarDate, "yyMMdd") & ".pdf"
            Else
                ' pdf
                strTarget = srcDir & Format(tarDate, "yyMMdd") & "\" & strTarget & Format(tarDate, "yyMMdd") & "-LastR.pdf"
            End If


            ' FileMode.Create replaces a PDF left by an earlier run of the same date.
            Dim fs As New System.IO.FileStream(strTarget, System.IO.FileMode.Create, System.IO.FileAccess.Write)

            ' PDF処理開始
            PdfWriter.GetInstance(pdfDoc, fs)

            pdfDoc.AddTitle(Format(tarDate, "yy/MM/dd") & tarZyo)
            pdfDoc.AddAuthor("Sample Author")

            ' PDF開始
            pdfDoc.Open()

            ' フォント設定
            Dim saxFont As iTextSharp.text.Font = New iTextSharp.text.Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", "Identity-H", True), 18)

            ' 最初のページ
            pdfDoc.NewPage()

            ' 表作成
            Dim pdfTable As Table
            ' Two-column cover table, with the columns taking 25% and 75% of the page width.
            pdfTable = New Table(2)

            ' 幅指定
            pdfTable.Width = 100.0F

            pdfTable.Widths = New Single() {0.25F, 0.75F}

            ' セル狭間
            pdfTable.DefaultHorizontalAlignment = Element.ALIGN_CENTER
            pdfTable.DefaultVerticalAlignment = Element.ALIGN_MIDDLE
            pdfTable.Padding = 3.0F
            pdfTable.Spacing = 0.0F
            pdfTable.BorderColor = New iTextSharp.text.BaseColor(0, 0, 0)

            ' 一段
            Dim tblCell As Cell = New Cell(New Phrase("title", saxFont))
            tblCell.GrayFill = 0.8F
            pdfTable.AddCell(tblCell)
            Dim tarTarget As String
            ' "名古" is widened to "名古屋" for the cover title.
            If tarZyo = "名古" Then
                tarTarget = "名古屋"
            Else
                tarTarget = tarZyo
            End If

            ' The venue and literal text are part of the Format pattern, so they must contain no
            ' characters that Format reads as date codes.
            tblCell = New Cell(New Phrase(Format(tarDate, "yyyy年M月d日 " & tarTarget & "競馬の指数"), saxFont))
            tblCell.GrayFill = 0.6F
            pdfTable.AddCell(tblCell)

            Dim list01 As New ArrayList
            list01.Add(New String() {"作成者", "Sample Author"})
            ' The provision date is today's date, not the race date.
            list01.Add(New String() {"提供日", Format(Now(), "yyyy年M月d日")})
            list01.Add(New String() {"URL", "http://www.racing-tips.example/"})

            For Each saxTar As String() In list01
                ' 二段目
                ' 左側
                tblCell = New Cell(New Phrase(saxTar(0), saxFont))
                pdfTable.AddCell(tblCell)
                ' 右側
                tblCell = New Cell(New Phrase(saxTar(1), saxFont))
                tblCell.HorizontalAlignment = Element.ALIGN_RIGHT
                pdfTable.AddCell(tblCell)
            Next

            ' 表組み込み
            pdfDoc.Add(pdfTable)
            ' フォント設定
            Dim subFont As iTextSharp.text.Font
            ' Uses the same MS Gothic font from the Windows fonts folder as the cover, embedded
            ' with Identity-H so that Japanese text renders, at a smaller size.
            subFont = New iTextSharp.text.Font(BaseFont.CreateFont("c:\windows\fonts\msgothic.ttc,0", "Identity-H", True), 14)

            pdfDoc.Add(New Paragraph("", subFont))

            pdfDoc.Add(New Paragraph("□グラフ凡例", subFont))

            Dim graphFile As String
            ' The legend image is read from the program drive. The whole PDF fails if it is
            ' missing.
            graphFile = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\PDF\グラフ説明.jpg"
            Dim tImg As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(graphFile)
            tImg.ScalePercent(55.0F)
            pdfDoc.Add(tImg)

            ' 偏差値(最初のレース用)
            If startNo = 1 Then
                pdfDoc.NewPage()
                tImg = iTextSharp.text.Image.GetInstance("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(tarZyo) & "偏差値予想.jpeg")
                tImg.ScalePercent(63.0F)
                pdfDoc.Add(tImg)
            Else
                pdfDoc.NewPage()
                tImg = iTextSharp.text.Image.GetInstance("C:\VB\Shop\TwitterZenba\" & F_nagoyaName(tarZyo) & "偏差値予想-Last.jpeg")
                tImg.ScalePercent(63.0F)
                pdfDoc.Add(tImg)
            End If


            ' Every race number in the range is read, so bacyuNN, graphNN and simpleNN must exist
            ' for each one. For the last-race PDF, startNo equals tarRno and only one race is
            ' added.
            For i = startNo To tarRno

                ' 出馬表
                pdfDoc.NewPage()
                ' Scales the entry image by runner count. 0 gives 23%, 1 to 15 give 27%, 16 gives
                ' 25%, and 17 or more give 23%. For example, 14 runners print at 27%. Case 0 is
                ' checked first, so a race left at 0 does not fall into the "<= 15" branch.
                Select Case zyunkaiTousuu(i)
                    Case 0
                        tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\bacyu" & Format(i, "00") & ".jpg")
                        tImg.ScalePercent(23.0F)
                        pdfDoc.Add(tImg)
                    Case Is <= 15
                        tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\bacyu" & Format(i, "00") & ".jpg")
                        tImg.ScalePercent(27.0F)
                        pdfDoc.Add(tImg)
                    Case Is <= 16
                        tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\bacyu" & Format(i, "00") & ".jpg")
                        tImg.ScalePercent(25.0F)
                        pdfDoc.Add(tImg)
                    Case Else
                        tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\bacyu" & Format(i, "00") & ".jpg")
                        tImg.ScalePercent(23.0F)
                        pdfDoc.Add(tImg)

                End Select

                ' graph
                ' グラフ１
                pdfDoc.NewPage()
                tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\graph" & Format(i, "00") & ".jpg")
                tImg.ScalePercent(39.0F)
                pdfDoc.Add(tImg)

                ' 2枚目のグラフが存在する場合
                If System.IO.File.Exists(srcDir & "PDF\出力\graph" & Format(i, "00") & "-2" & ".jpg") Then
                    ' グラフ２
                    pdfDoc.NewPage()
                    tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\graph" & Format(i, "00") & "-2" & ".jpg")
                    tImg.ScalePercent(39.0F)
                    pdfDoc.Add(tImg)


                End If

                ' シンプル
                pdfDoc.NewPage()
                tImg = iTextSharp.text.Image.GetInstance(srcDir & "PDF\出力\simple" & Format(i, "00") & ".jpg")
                tImg.ScalePercent(61.0F)
                pdfDoc.Add(tImg)

            Next i

            ' Closing the document writes out the finished PDF. The caller copies the file only
            ' after this returns.
            pdfDoc.Close()

        End Sub

    End Module
End Namespace
