' Builds promotional images, a PDF and web-page text for the current race, which is held in shared
' R_ globals such as R_date, R_zyo, R_no, R_tousuu and sirusi. subFreeItemJra records which horse
' carries each mark. It then calls pTwitterJpeg, which switches tabs on frm00Main and saves
' screenshots and per-horse charts as JPEG files in C:\VB\Shop\TwitterZenba before Frm08Twitter is
' shown. Other routines upsert a T_Twitter row in an Access database through ADODB, rebuild
' free.html from four text fragments, and copy a race PDF into the site folder. motoFileName and
' UnoRank are set by subFreeItemJra, so routines that read them rely on it running first.
Namespace NarTipsterGOLD
Module Module61
    Dim strLast As String
    Dim strWeb As String
    ''' <summary>
    ''' Set by subFreeItemJra as six yyMMdd digits of R_date followed by whatever F_convertZyoJRA
    ''' returns for R_zyo. pHpIndexHtml and pHpPdf use it as the published PDF's base name.
    ''' </summary>
    Dim motoFileName As String
    ''' <summary>
    ''' Only slots 1 to 5 are used, one per mark. They are cleared at the start of each call, so a
    ''' mark not given this race stays 0.
    ''' </summary>
    Dim UnoRank(10) As Integer

    ''' <summary>
    ''' Hides butKanri while the images are produced and restores it afterwards. The TwitterZenba
    ''' folder is deleted first so files from an earlier race cannot remain among the new ones.
    ''' </summary>
    Sub subFreeItemJra()
        frm00Main.butKanri.Visible = False

        'twitter用フォルダ
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")

        motoFileName = Format(R_date, "yyMMdd") & F_convertZyoJRA(R_zyo)

        Dim i As Integer
        ' The clear matters because the Select below only writes slots for marks that occur.
        ' Without it, a mark missing this race would keep an earlier race's horse number.
        Array.Clear(UnoRank, 0, UnoRank.Length)
        ' The horse number is stored in the slot for its mark. For example, ◎ on horse 3 and ○ on
        ' horse 7 give UnoRank(1)=3 and UnoRank(2)=7. If two horses share a mark, the later,
        ' higher-numbered horse overwrites the earlier one.
        For i = 1 To R_tousuu
            Select Case sirusi(i)
                Case "◎"
                    UnoRank(1) = i
                Case "○"
                    UnoRank(2) = i
                Case "▲"
                    UnoRank(3) = i
                Case "△"
                    UnoRank(4) = i
                Case "×"
                    UnoRank(5) = i

            End Select
        Next

        'Twiiter用 画像づくり

        'ソフト
        pTwitterJpeg()

        frm00Main.butKanri.Visible = True

        ' Shown only after every image has been written.
        Frm08Twitter.Show()



    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '内容：フリーデータのHP更新 DB書き込み
    ''引数：なし
    '戻値：なし
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub pFixTweetDB()

        'DBオープン
        Dim rs As ADODB.Recordset = New ADODB.Recordset

        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "YOUR_DB_PASSWORD")

        Dim strSQL As String
        ' The date goes inside # delimiters as an Access date literal. R_zyo has its single quotes
        ' doubled so that a quote in the name cannot end the SQL string.
        strSQL = "SELECT * FROM T_Twitter WHERE R_date = #" & R_date & "# AND "

        strSQL = strSQL & "R_zyo = '" & Replace(R_zyo, "'", "''") & "'"

        ' A keyset cursor with optimistic locking allows the record set to be edited and updated
        ' in place.
        rs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' This is an upsert on (R_date, R_zyo). When no row matches, a new one is added; otherwise
        ' the first matching row is overwritten. WriteTime records when the write happened.
        If rs.EOF Then
            rs.AddNew()
        End If
        rs.Fields("R_date").Value = R_date
        rs.Fields("R_zyo").Value = R_zyo
        rs.Fields("R_name").Value = frm02Kanri.txtInstHyoudai.Text
        rs.Fields("WriteTime").Value = Now
        rs.Update()
        rs.Close()

        dbCon01.Close()

    End Sub
    Private Sub pHpIndexHtml()

        ' The sample HTML serves as a template. Its fixed file name, course, M/d date and race
        ' title are replaced below with this race's values.
        Dim strTXT As String = "<p>浦和競馬予想：9/12 オーバルスプリントJpn3</a>  " & vbCrLf
        strTXT &= "<a href='freejra/19091218.pdf'><img src='images/pdfdown.jpg' border='0' alt='PDF' width=30>PDF出走表・指数グラフはこちら</a></p>"

        strTXT = Replace(strTXT, "19091218", motoFileName)
        strTXT = Replace(strTXT, "浦和", R_zyo)
        strTXT = Replace(strTXT, "9/12", Format(R_date, "M/d"))

        strTXT = Replace(strTXT, "オーバルスプリントJpn3", frm02Kanri.txtInstHyoudai.Text)

        '一行テキスト作る

        Dim strLast As String
        'sub01_mt.text読み込み
        Dim stBuffer As String
        ' Each line is appended with a leading CRLF, so the text read back starts with a line
        ' break.
        Using sr As New System.IO.StreamReader("C:\VB\Shop\motoTxt\freeMotoIndex04.txt", System.Text.Encoding.Default)
            '行の取得
            Do Until sr.EndOfStream
                stBuffer = sr.ReadLine()
                strLast = strLast & vbCrLf & stBuffer
            Loop
        End Using

        ' The new entry is placed before the existing text, so freeMotoIndex04.txt lists the
        ' newest race first.
        strLast = strTXT & vbCrLf & strLast

        'TXT一行作成
        Dim sw As New System.IO.StreamWriter("C:\VB\Shop\motoTxt\freeMotoIndex04.txt", False, System.Text.Encoding.GetEncoding("Unicode"))

        sw.WriteLine(strLast)
        sw.WriteLine()
        sw.Close()

        ' Reset so the page is built only from the four fragment files. They are read in order 01,
        ' 02, 03, 04, and 04 now includes the entry just added.
        strLast = ""

        Using srIndex As New System.IO.StreamReader("C:\VB\Shop\motoTxt\freeMotoIndex01.txt", System.Text.Encoding.Default)
            '行の取得
            Do Until srIndex.EndOfStream

                stBuffer = srIndex.ReadLine()
                strLast = strLast & vbCrLf & stBuffer
            Loop
        End Using

        Using srIndex2 As New System.IO.StreamReader("C:\VB\Shop\motoTxt\freeMotoIndex02.txt", System.Text.Encoding.Default)
            '行の取得
            Do Until srIndex2.EndOfStream

                stBuffer = srIndex2.ReadLine()
                strLast = strLast & vbCrLf & stBuffer
            Loop
        End Using

        Using srIndex3 As New System.IO.StreamReader("C:\VB\Shop\motoTxt\freeMotoIndex03.txt", System.Text.Encoding.Default)
            '行の取得
            Do Until srIndex3.EndOfStream

                stBuffer = srIndex3.ReadLine()
                strLast = strLast & vbCrLf & stBuffer
            Loop
        End Using

        Using srIndex4 As New System.IO.StreamReader("C:\VB\Shop\motoTxt\freeMotoIndex04.txt", System.Text.Encoding.Default)
            '行の取得
            Do Until srIndex4.EndOfStream

                stBuffer = srIndex4.ReadLine()
                strLast = strLast & vbCrLf & stBuffer
            Loop
        End Using

        ''TXT一行作成
        Dim swIndex5 As New System.IO.StreamWriter("C:\VB\NewHP\free.html", False, System.Text.Encoding.GetEncoding("UTF-8"))

        ' free.html is fully rewritten in UTF-8 on each run.
        swIndex5.WriteLine(strLast)
        swIndex5.WriteLine()
        swIndex5.Close()

    End Sub

    Private Sub pHpPdf()

        Dim strStadium As String

        '対象となる多くのファイルを作成
        System.IO.Directory.CreateDirectory("C:\VB\JraSpAnalyzerGOLD\認証\PDF")
        System.IO.Directory.CreateDirectory("C:\VB\JraSpAnalyzerGOLD\認証\PDF\出力")

        'フォルダー内のファイルを削除する
        Dim s As String = Dir("C:\VB\JraSpAnalyzerGOLD\認証\PDF\出力\*.*", FileAttribute.Normal)
        ' Dir returns the first matching file name, or an empty string when there is none. Kill is
        ' therefore called only when at least one file exists, because Kill raises an error when
        ' nothing matches.
        If Len(s) > 1 Then
            Kill("C:\VB\JraSpAnalyzerGOLD\認証\PDF\出力\*.*")
        End If


        ' A folder named by race date (yyMMdd) is created and emptied the same way. pdfZyoCreat's
        ' output is later read back from this folder.
        System.IO.Directory.CreateDirectory("C:\VB\JraSpAnalyzerGOLD\認証\PDF\" & Format(R_date, "yyMMdd"))

        s = Dir("C:\VB\JraSpAnalyzerGOLD\認証\PDF\" & Format(R_date, "yyMMdd") & "\*.*", FileAttribute.Normal)
        If Len(s) > 1 Then
            Kill("C:\VB\JraSpAnalyzerGOLD\認証\PDF\" & Format(R_date, "yyMMdd") & "\*.*")
        End If


        ' Both JPEG names carry R_no as two digits. For example, race 11 gives bacyu11.jpg and
        ' graph11.jpg.
        outJpegBacyu("C:\VB\JraSpAnalyzerGOLD\認証\PDF\出力\bacyu" & (Format(R_no, "00")) & ".jpg")
        drawAllGraph02("C:\VB\JraSpAnalyzerGOLD\認証\PDF\出力\graph" & (Format(R_no, "00")) & ".jpg", 1)

        '十頭以上なら
        If R_tousuu > 9 Then
            ' A second graph image, drawn with page 2, is produced for fields of 10 or more
            ' horses. A 9-horse race gets one graph only.
            drawAllGraph02("C:\VB\JraSpAnalyzerGOLD\認証\PDF\出力\graph" & (Format(R_no, "00")) & "-2.jpg", 2)
        End If

        pdfZyoCreat(R_date, R_zyo, R_no, R_no, R_no)

        ' Maps the full-width course name to the romanized text that is part of the PDF name built
        ' below.
        Select Case R_zyo
            Case "Ｊ札幌"
                strStadium = "Jsaxtuporo"
            Case "Ｊ函館"
                strStadium = "Jhakodate"
            Case "Ｊ福島"
                strStadium = "Jhukusima"
            Case "Ｊ新潟"
                strStadium = "Jniigata"
            Case "Ｊ東京"
                strStadium = "Jtokyo"
            Case "Ｊ中山"
                strStadium = "Jnakayama"
            Case "Ｊ中京"
                strStadium = "Jcyuukyou"
            Case "Ｊ京都"
                strStadium = "Jkyoto"
            Case "Ｊ阪神"
                strStadium = "Jhansin"
            Case "Ｊ小倉"
                strStadium = "Jkokura"
        End Select

        ' For race 11 at Ｊ東京 the source name is 11-<yyMMdd>Jtokyo-LastR.pdf inside the date
        ' folder. It is copied to freejra\<motoFileName>.pdf, the same name the pHpIndexHtml link
        ' points at.
        Dim strFromW As String = "C:\VB\JraSpAnalyzerGOLD\認証\PDF\" & Format(R_date, "yyMMdd") & "\" & Format(R_no, "00") & "-" & Format(R_date, "yyMMdd") & strStadium & "-LastR.pdf"
        Dim strToW As String = "C:\VB\NewHP\freejra\" & motoFileName & ".pdf"
        My.Computer.FileSystem.CopyFile(strFromW, _
            strToW, _
            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
            Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

    End Sub
    Private Sub pTwitterJpeg()


        ''ソフトの宣伝
        Dim strFromS As String = "C:\VB\NewHP\images\softjra.jpg"
        Dim strToS As String = "C:\VB\Shop\TwitterZenba\00-soft.jpg"
        My.Computer.FileSystem.CopyFile(strFromS, _
            strToS, _
            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
            Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)


        '出馬表
        frm00Main.TabMain.SelectedIndex = 2
        ' outForm01MainToJpeg captures the whole form, so the tab index must be set before each
        ' call to pick what appears in the image.
        outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\01-20sisuu") ''JPEG書きだす

        frm00Main.TabMain.SelectedIndex = 1
        booGraph = False
        ' UnoRank(1) is nonzero only when some horse received ◎. With no ◎ horse, the graph
        ' capture shows whatever the tab already holds.
        If UnoRank(1) > 0 Then
            drawGraph(UnoRank(1))
        End If
        booGraph = True
        outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\01-20hkakuguraph") ''JPEG書きだす

        frm00Main.TabMain.SelectedIndex = 6
        outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\01-20taisen") ''JPEG書きだす

        '指数グラフ
        frm00Main.TabMain.SelectedIndex = 1
        booTwitter = True

        ' Each horse is drawn and may be saved twice. It is saved once under a 02-0n prefix if it
        ' carries ◎, ○, ▲ or △; × has no case here. It is always saved once under a 10- prefix.
        For i = 1 To R_tousuu
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            drawGraph(i)
            Select Case sirusi(i)
                Case "◎"
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-01-40" & "graph" & i)
                Case "○"
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-02-00" & "graph" & i)
                Case "▲"
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-03-20" & "graph" & i)
                Case "△"
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-04-40" & "graph" & i)
            End Select

            ' The suffix cycles 40, 50, 00, 10, 20, 30 over blocks of six horses. For example,
            ' horse 8 gives 10-8-50graph8.jpg. Horses past 18 match no case and get no 10- file.
            Select Case i
                Case 1, 7, 13
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & i & "-40" & "graph" & i)
                Case 2, 8, 14
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & i & "-50" & "graph" & i)
                Case 3, 9, 15
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & i & "-00" & "graph" & i)
                Case 4, 10, 16
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & i & "-10" & "graph" & i)
                Case 5, 11, 17
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & i & "-20" & "graph" & i)
                Case 6, 12, 18
                    outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & i & "-30" & "graph" & i)
            End Select

        Next

        '偏差値グラフ
        'ラップ　ハイパワー
        frm00Main.TabMain.SelectedIndex = 7
        booTwitter = True
        frm00Main.ComboBox2.Visible = True
        For i = 1 To R_tousuu
            booGraph = True
            ' Chart1 is saved directly with SaveImage instead of through a form capture, so here
            ' the .jpg extension is written into each name.
            subTekiseiChart(i)
            Select Case sirusi(i)
                Case "◎"
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\02-01-40-2chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case "○"
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\02-02-00-2chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case "▲"
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\02-03-20-2chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case "△"
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\02-04-40-2chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
            End Select

            Select Case i
                Case 1, 7, 13
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\10-" & i & "-40" & "chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case 2, 8, 14
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\10-" & i & "-50" & "chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case 3, 9, 15
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\10-" & i & "-00" & "chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case 4, 10, 16
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\10-" & i & "-10" & "chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case 5, 11, 17
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\10-" & i & "-20" & "chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
                Case 6, 12, 18
                    frm00Main.Chart1.SaveImage("C:\VB\Shop\TwitterZenba\10-" & i & "-30" & "chart" & i & ".jpg", Imaging.ImageFormat.Jpeg)
            End Select

        Next


        ' booTwitter is cleared only after both per-horse loops have finished.
        booTwitter = False


    End Sub

    Private Sub outForm01MainToJpeg(ByVal strFileName As String)


        ' The bitmap matches the form's outer size. DrawToBitmap renders the form and its visible
        ' controls, including the selected tab page.
        Dim picB As New Bitmap(frm00Main.Width, frm00Main.Height)
        frm00Main.DrawToBitmap(picB, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))
        ' ".jpg" is appended here, so callers pass names without an extension.
        picB.Save(strFileName & ".jpg", Imaging.ImageFormat.Jpeg)
        picB.Dispose()

    End Sub

End Module
End Namespace
