' Builds the smartphone HTML pages for one race day, and the per-runner graph images they show.
' Page text comes from templates in a fixed template folder, and results go to a dated output
' folder; both page methods set the two shared folder fields before using them. WebOutMoble writes
' a single race page from module-level race and runner data. WebIndexOutMoble reads the day's
' local and JRA venues from two databases and writes an index page. For local venues, the index
' links only race pages that already exist, so the race pages must be written first.
' drawKobetuGraph draws each runner's graph on the main form's picture box and saves it as a
' numbered JPEG.
Namespace NarTipsterGOLD
Module Module44

    ''' <summary>
    ''' Output folder for the generated pages:
    ''' "&lt;drive&gt;:\VB\NarTipsterGOLD\認証\&lt;yyMMdd&gt;\SP\", where the drive letter is the
    ''' first character of F_myPath(). Each page method sets it again before use.
    ''' </summary>
    Dim tarDirectori As String
    ''' <summary>
    ''' Template folder holding the MobileIndex/MobileRace text templates and graph.jpg, on the same
    ''' drive as the output folder.
    ''' </summary>
    Dim motoDirectori As String

    ''' <summary>
    ''' Runs once per runner, 1 to R_tousuu. drawGraph(kk) must render into frm00Main.Picture1
    ''' before the save. The file name is writeFileName plus the two-digit runner number plus
    ''' ".jpg", so a prefix "C:\out\g" and runner 3 give "C:\out\g03.jpg".
    ''' </summary>
    Public Sub drawKobetuGraph(ByVal writeFileName As String)
        Dim kk As Integer

        For kk = 1 To R_tousuu
            Call drawGraph(kk)

            With frm00Main.Picture1
                ' When drawGraph leaves no image, that runner's file is skipped without any error.
                If .Image IsNot Nothing Then
                    .Image.Save(writeFileName &
                                Format(kk, "00") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                End If
            End With

        Next kk

    End Sub


    ''' <summary>
    ''' Collects the day's venues into H_zyo, writes an index with a jump list and one section per
    ''' venue, then copies graph.jpg into the output folder. Local race links depend on the race
    ''' HTML files WebOutMoble has already written.
    ''' </summary>
    Public Sub WebIndexOutMoble()

        ' The local venue database sits on the same drive letter as F_myPath(), in a fixed folder.
        Call ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD")

        ' Slot 0 is never used; venues occupy 1..max, and the array is regrown row by row, so more
        ' than 10 venues still fit.
        Dim H_zyo(10) As String

        Dim sql As String
        Dim rs As New ADODB.Recordset
        sql = "SELECT * FROM T_KaisaiChi"
        ' The date goes into the query as an Access-style #yyyy/MM/dd# literal.
        sql = sql & " WHERE K_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        rs.Open(sql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' max keeps counting through both queries, so JRA venues are appended after the local
        ' ones.
        Dim max As Integer = 0
        Do Until rs.EOF

            max = max + 1
            ReDim Preserve H_zyo(max)
            H_zyo(max) = rs.Fields("K_zyo").Value

            rs.MoveNext()
        Loop

        rs.Close()
        dbCon01.Close()


        ' Second source: JRA meetings in narbase.dat, matched on text columns Year ("yyyy") and
        ' MonthDay ("MMdd").
        Call ADO_dbOpen(1, F_appPath() & "\narbase.dat", "DB_PASSWORD")

        sql = "SELECT * FROM T_kaisai "
        sql = sql & "WHERE Year = '" & Format(R_date, "yyyy") & "' "
        sql = sql & "AND MonthDay = '" & Format(R_date, "MMdd") & "'"
        rs.Open(sql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.RecordCount > 0 Then
            Do Until rs.EOF

                max = max + 1
                ReDim Preserve H_zyo(max)
                ' The full-width "Ｊ" prefix marks a JRA venue. Later code tests this first
                ' character to choose the code conversion, the link naming and the PDF date
                ' format.
                H_zyo(max) = "Ｊ" & F_convertJraCodeToName(rs.Fields("JyoCD").Value)

                rs.MoveNext()
            Loop
        End If

        rs.Close()
        dbCon01.Close()


        ' Output folder is dated with yyMMdd, with an SP subfolder for the smartphone pages.
        tarDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\認証\" & Format(R_date, "yyMMdd") & "\SP\"
        motoDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\認証\WebMoto\"

        Dim str01, tmp01 As String
        tmp01 = ""

        ' Every line is prefixed with CRLF, so the loaded text starts with an empty line. str01
        ' starts unset, which concatenation treats as empty.
        Using sr01 As New IO.StreamReader(motoDirectori & "MobileIndex01.txt", System.Text.Encoding.UTF8)
            Do While sr01.EndOfStream = False
                Dim stBuff As String = sr01.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using

        tmp01 = str01
        ' The TarDate placeholder becomes the month/day in "M月d日" form.
        tmp01 = Replace(tmp01, "TarDate", Format(R_date, "M月d日"))

        Dim zz1 As Integer
        Dim kk As Integer
        ' Jump list: one item per venue, linking to the in-page anchor named by that venue's code.
        For zz1 = 1 To max

            str01 = "<li><a href=""#zyoCode01"">zyo01競馬</a></li>"
            str01 = Replace(str01, "zyo01", H_zyo(zz1))
            ' Local venues use F_Convert_zyocode and JRA venues use F_convertZyoJRA, so anchors
            ' differ by source.
            If Mid(H_zyo(zz1), 1, 1) <> "Ｊ" Then
                str01 = Replace(str01, "zyoCode01", F_Convert_zyocode(H_zyo(zz1)))
            Else
                str01 = Replace(str01, "zyoCode01", F_convertZyoJRA(H_zyo(zz1)))
            End If

            tmp01 = tmp01 & str01 & vbCrLf
        Next zz1

        ' Closes the list and nav that the MobileIndex01 template leaves open.
        tmp01 = tmp01 & "  </ul>" & vbCrLf
        tmp01 = tmp01 & "</nav>" & vbCrLf

        ' One nav section per venue, in the same order as the jump list; its heading carries the
        ' anchor that the jump list targets.
        For zz1 = 1 To max
            tmp01 = tmp01 & "<nav>" & vbCrLf

            str01 = "<h2><a name=""zyoCode02"">TarDate　zyo02競馬</a></h2>"
            str01 = Replace(str01, "TarDate", Format(R_date, "M月d日"))
            str01 = Replace(str01, "zyo02", H_zyo(zz1))

            If Mid(H_zyo(zz1), 1, 1) <> "Ｊ" Then
                str01 = Replace(str01, "zyoCode02", F_Convert_zyocode(H_zyo(zz1)))
            Else
                str01 = Replace(str01, "zyoCode02", F_convertZyoJRA(H_zyo(zz1)))
            End If

            tmp01 = tmp01 & str01 & vbCrLf
            tmp01 = tmp01 & "  <ul>" & vbCrLf

            ' Race numbers 1 to 12 are tried for every venue.
            For kk = 1 To 12

                Dim str02 As String

                If Mid(H_zyo(zz1), 1, 1) <> "Ｊ" Then
                    str02 = tarDirectori & F_Convert_zyocode(H_zyo(zz1)) & "_" & Format(R_date, "MMdd") & "-" & Format(kk, "00") & "R.html"
                    ' A local race is listed only when its page already exists in the output
                    ' folder, so missing or not-yet-generated races simply have no link.
                    If System.IO.File.Exists(str02) = True Then
                        str01 = "   <li><a href=""fileName"">Rno</a></li>"
                        str01 = Replace(str01, "Rno", kk & "R")
                        str01 = Replace(str01, "fileName", F_Convert_zyocode(H_zyo(zz1)) & "_" & Format(R_date, "MMdd") & "-" & Format(kk, "00") & "R.html")
                        tmp01 = tmp01 & str01 & vbCrLf
                    End If

                Else
                    ' JRA races get links for all 12 numbers without checking for a file. The name
                    ' is "J" + code + "_" + MMdd + "-" + two-digit race + "R.html", so race 5 ends
                    ' in "-05R.html".
                    str01 = "   <li><a href=""fileName"">Rno</a></li>"
                    str01 = Replace(str01, "Rno", kk & "R")
                    str01 = Replace(str01, "fileName", "J" & F_convertZyoJRA(H_zyo(zz1)) & "_" & Format(R_date, "MMdd") & "-" & Format(kk, "00") & "R.html")
                    tmp01 = tmp01 & str01 & vbCrLf
                End If

            Next kk

            ' Last item in each venue list: the PDF download link one folder up.
            str01 = "   <li><a href=""fileName"">Rno</a></li>"
            str01 = Replace(str01, "Rno", "PDF Download")

            Dim str03 As String

            ' Maps the venue name to a romanized PDF file prefix. Any name not listed gives an
            ' empty prefix, so the link becomes "../" followed by only the date and ".pdf".
            Select Case H_zyo(zz1)
                Case "金沢"
                    str03 = "Kanazawa"
                Case "名古"
                    str03 = "Nagoya"
                Case "笠松"
                    str03 = "Kasamatu"
                Case "大井"
                    str03 = "Ooi"
                Case "川崎"
                    str03 = "Kawawsaki"
                Case "船橋"
                    str03 = "Hunabasi"
                Case "浦和"
                    str03 = "Urawa"
                Case "園田"
                    str03 = "Sonoda"
                Case "姫路"
                    str03 = "Himezi"
                Case "高知"
                    str03 = "Kochi"
                Case "盛岡"
                    str03 = "Morioka"
                Case "水沢"
                    str03 = "Mizusawa"
                Case "旭川"
                    str03 = "Asahikawa"
                Case "札幌"
                    str03 = "Saxtu"
                Case "門別"
                    str03 = "Monbetu"
                Case "佐賀"
                    str03 = "Saga"
                Case "荒尾"
                    str03 = "Arao"
                Case "福山"
                    str03 = "Hukuyama"
                Case "Ｊ札幌"
                    str03 = "Jsaxtuporo"
                Case "Ｊ函館"
                    str03 = "Jhakodate"
                Case "Ｊ福島"
                    str03 = "Jhukusima"
                Case "Ｊ新潟"
                    str03 = "Jniigata"
                Case "Ｊ東京"
                    str03 = "Jtokyo"
                Case "Ｊ中山"
                    str03 = "Jnakayama"
                Case "Ｊ中京"
                    str03 = "Jcyuukyou"
                Case "Ｊ京都"
                    str03 = "Jkyoto"
                Case "Ｊ阪神"
                    str03 = "Jhansin"
                Case "Ｊ小倉"
                    str03 = "Jkokura"
                Case Else
                    str03 = ""
            End Select

            ' Local PDFs are dated MMdd and JRA PDFs yyMMdd, so "大井" gives "../Ooi" + MMdd +
            ' ".pdf".
            If Mid(H_zyo(zz1), 1, 1) <> "Ｊ" Then
                str01 = Replace(str01, "fileName", "../" & str03 & Format(R_date, "MMdd") & ".pdf")
            Else
                str01 = Replace(str01, "fileName", "../" & str03 & Format(R_date, "yyMMdd") & ".pdf")
            End If

            tmp01 = tmp01 & str01 & vbCrLf

            tmp01 = tmp01 & "  </ul>" & vbCrLf
            tmp01 = tmp01 & "</nav>" & vbCrLf

        Next zz1

        ' Footer template; its PCFileName placeholder becomes a link to the PC index one folder
        ' up.
        Using sr01 As New IO.StreamReader(motoDirectori & "MobileIndex02.txt", System.Text.Encoding.UTF8)
            str01 = ""
            Do While sr01.EndOfStream = False
                Dim stBuff As String = sr01.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using
        str01 = Replace(str01, "PCFileName", "../index.html")

        tmp01 = tmp01 & str01 & vbCrLf

        ' Append is False, so any existing index.html is replaced; the file is written as UTF-8.
        Dim sw As New System.IO.StreamWriter(tarDirectori & "index.html", False, System.Text.Encoding.GetEncoding("UTF-8"))

        sw.WriteLine(tmp01)
        sw.WriteLine()

        sw.Close()

        Dim strOrg_file, strNew_file As String

        strOrg_file = motoDirectori & "graph.jpg"
        strNew_file = tarDirectori & "graph.jpg"
        ' graph.jpg from the template folder is copied next to the index. With OnlyErrorDialogs, a
        ' dialog appears only when the copy fails.
        My.Computer.FileSystem.CopyFile(strOrg_file, strNew_file, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

    End Sub


    ''' <summary>
    ''' Writes the page for the current race (R_zyo, R_no) from four template parts: header, one
    ''' entry row per runner, graph blocks, and running-style rows. The file name uses the same
    ''' "&lt;code&gt;_MMdd-NNR.html" pattern that WebIndexOutMoble checks for.
    ''' </summary>
    Public Sub WebOutMoble()


        tarDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\認証\" & Format(R_date, "yyMMdd") & "\SP\"
        motoDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\認証\WebMoto\"

        Dim str01 As String
        Using sr01 As New IO.StreamReader(motoDirectori & "MobileRace01.txt", System.Text.Encoding.UTF8)
            Do While sr01.EndOfStream = False
                Dim stBuff As String = sr01.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using

        Dim tmp01 As String
        tmp01 = str01

        ' Header placeholders: venue name via F_nagoyaName, date as "M月d日", race number without a
        ' leading zero ("##" turns 7 into "7"), and race name.
        tmp01 = Replace(tmp01, "zyo01", F_nagoyaName(R_zyo))
        tmp01 = Replace(tmp01, "Rdate", Format(R_date, "M月d日"))
        tmp01 = Replace(tmp01, "Rno", Format(R_no, "##"))
        tmp01 = Replace(tmp01, "Rinfo", R_name)


        Using sr01 As New IO.StreamReader(motoDirectori & "MobileRace02.txt", System.Text.Encoding.UTF8)
            str01 = ""
            Do While sr01.EndOfStream = False
                Dim stBuff As String = sr01.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using

        Dim kk As Integer
        Dim ii As Integer
        ' str02 holds one row per runner, indexed by horse number kk.
        Dim str02(20), str03 As String

        ' Each runner's row starts as a fresh copy of the MobileRace02 template.
        For kk = 1 To R_tousuu

            str02(kk) = str01

            str02(kk) = Replace(str02(kk), "Uwaku", U_waku(kk, 0))
            str02(kk) = Replace(str02(kk), "Uno", kk)
            ' Gates 1 to 8 set the cell background and text colour. Any other gate value leaves
            ' the colorNoUma and fontColor placeholders as they are.
            Select Case U_waku(kk, 0)
                Case 1
                    ' 白
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#ffffff")
                    str02(kk) = Replace(str02(kk), "fontColor", "#000000")
                Case 2
                    ' 黒
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#a9a9a9")
                    str02(kk) = Replace(str02(kk), "fontColor", "#ffffff")
                Case 3
                    ' 赤
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#ff0000")
                    str02(kk) = Replace(str02(kk), "fontColor", "#ffffff")
                Case 4
                    ' 青
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#0000ff")
                    str02(kk) = Replace(str02(kk), "fontColor", "#ffffff")
                Case 5
                    ' 黄色
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#ffff00")
                    str02(kk) = Replace(str02(kk), "fontColor", "#000000")
                Case 6
                    ' 緑
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#3cb371")
                    str02(kk) = Replace(str02(kk), "fontColor", "#ffffff")
                Case 7
                    ' オレンジ
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#ff8c00")
                    str02(kk) = Replace(str02(kk), "fontColor", "#000000")
                Case 8
                    ' ピンク
                    str02(kk) = Replace(str02(kk), "colorNoUma", "#ffc0cb")
                    str02(kk) = Replace(str02(kk), "fontColor", "#000000")
            End Select


            ' A value of 0 means no data and is shown as "-". Otherwise "##0.0" turns 52.345 into
            ' "52.3", followed by a line break and the rank.
            If anaHensaChi(kk) <> 0 Then
                str02(kk) = Replace(str02(kk), "anaHensaChi", Format(anaHensaChi(kk), "##0.0") & "<BR>" & hensaChiRank(kk))
            Else
                str02(kk) = Replace(str02(kk), "anaHensaChi", "-")
            End If

            If anaSisuuLast(kk) <> 0 Then
                str02(kk) = Replace(str02(kk), "anaSisuu", Format(anaSisuuLast(kk), "##0"))
            Else
                str02(kk) = Replace(str02(kk), "anaSisuu", "-")
            End If

            If spAve(kk, 0) <> 0 Then
                str02(kk) = Replace(str02(kk), "aveSisuu", Format(spAve(kk, 0), "##0"))
            Else
                str02(kk) = Replace(str02(kk), "aveSisuu", "-")
            End If

            str02(kk) = Replace(str02(kk), "sirusi", sirusi(kk))
            str02(kk) = str02(kk) & vbCrLf

            str03 = "<td class=""table_line""><B><FONT COLOR=""colorNo01"">sisuuHon</FONT><BR><small>sisuu3f</small></B></td>"

            ' Up to five past-race cells. A slot is skipped entirely when its venue is empty, so
            ' runners can have fewer cells.
            For ii = 1 To 5

                If U_zyo(kk, ii) <> "" Then

                    Dim str04 As String
                    If U_sisuu(kk, ii) <> 0 Then
                        str04 = Replace(str03, "sisuuHon", Format(U_sisuu(kk, ii), "##0"))

                        ' Only values strictly above baseSisuu are shown in blue; a value equal to
                        ' it stays black.
                        If U_sisuu(kk, ii) > baseSisuu Then
                            str04 = Replace(str04, "colorNo01", "#0000cd")
                        Else
                            str04 = Replace(str04, "colorNo01", "#000000")
                        End If

                        str04 = Replace(str04, "sisuu3f", Format(U_sisuu3f(kk, ii), "##0"))
                    Else
                        str04 = Replace(str03, "sisuuHon", "-")
                        str04 = Replace(str04, "colorNo01", "#000000")
                        str04 = Replace(str04, "sisuu3f", "-")
                    End If

                    str02(kk) = str02(kk) & str04 & vbCrLf
                End If
            Next ii

            str02(kk) = str02(kk) & "</TR>" & vbCrLf

            ' Rows are added in horse-number order, each after a line break.
            tmp01 = tmp01 & vbCrLf & str02(kk)

        Next kk

        tmp01 = tmp01 & "</table>" & vbCrLf

        Using sr01 As New IO.StreamReader(motoDirectori & "MobileRace03.txt", System.Text.Encoding.UTF8)
            str01 = ""
            Do While sr01.EndOfStream = False
                Dim stBuff As String = sr01.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using

        tmp01 = tmp01 & str01 & vbCrLf

        ' Graph block template; each runner's block gets an anchor named "graph" plus the horse
        ' number.
        str01 = "<p>wakuBanumaBan umaName<BR>" & vbCrLf
        str01 = str01 & "<a href=""Javascript:tempWin.focus()"" onClick=""tempWin=window.open('fileNameGraph.jpg','sample')"" border=""0"" name=""graphUno""><img src=""fileNameGraph.jpg""></a>" & vbCrLf
        str01 = str01 & "<a href=""#syutu"">▲出馬表に戻る</a></p>" & vbCrLf

        For kk = 1 To R_tousuu
            ' The image name is "graph" + venue code + two-digit race + two-digit horse, so race
            ' 7, horse 3 gives "graph<code>0703.jpg".
            tmp01 = tmp01 & Replace(str01, "fileNameGraph", "graph" & F_Convert_zyocode(R_zyo) & Format(R_no, "00") & Format(kk, "00")) & vbCrLf
            ' These replacements run over the whole page right after each block is appended. Each
            ' block's placeholders are therefore filled with its own kk before the next block
            ' arrives.
            tmp01 = Replace(tmp01, "Uno", kk)
            tmp01 = Replace(tmp01, "wakuBan", U_waku(kk, 0) & "枠")
            tmp01 = Replace(tmp01, "umaBan", kk & "番")
            tmp01 = Replace(tmp01, "umaName", U_name(kk))
        Next kk

        Using sr02 As New IO.StreamReader(motoDirectori & "MobileRace03Tenkai01.txt", System.Text.Encoding.UTF8)
            str01 = ""
            Do While sr02.EndOfStream = False
                Dim stBuff As String = sr02.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using

        tmp01 = tmp01 & str01 & vbCrLf

        Dim strTenkai As String
        strTenkai = ""
        ' Running-style row template, filled again for each runner below.
        Using sr03 As New IO.StreamReader(motoDirectori & "MobileRace03Tenkai02.txt", System.Text.Encoding.UTF8)
            str01 = ""
            Do While sr03.EndOfStream = False
                Dim stBuff As String = sr03.ReadLine()
                strTenkai = strTenkai & vbCrLf & stBuff

            Loop
        End Using

        For kk = 1 To R_tousuu

            ' Gate 2, horse 3 gives "2枠3番".
            str01 = Replace(strTenkai, "WakuUmaban", U_waku(kk, 0) & "枠" & kk & "番")

            Select Case U_waku(kk, 0)
                Case 1
                    ' 白
                    str01 = Replace(str01, "colorNoUma", "#ffffff")
                    str01 = Replace(str01, "fontColor", "#000000")
                Case 2
                    ' 黒
                    str01 = Replace(str01, "colorNoUma", "#a9a9a9")
                    str01 = Replace(str01, "fontColor", "#ffffff")
                Case 3
                    ' 赤
                    str01 = Replace(str01, "colorNoUma", "#ff0000")
                    str01 = Replace(str01, "fontColor", "#ffffff")
                Case 4
                    ' 青
                    str01 = Replace(str01, "colorNoUma", "#0000ff")
                    str01 = Replace(str01, "fontColor", "White")
                Case 5
                    ' 黄色
                    str01 = Replace(str01, "colorNoUma", "#ffff00")
                    str01 = Replace(str01, "fontColor", "#000000")
                Case 6
                    ' 緑
                    str01 = Replace(str01, "colorNoUma", "#3cb371")
                    str01 = Replace(str01, "fontColor", "#ffffff")
                Case 7
                    ' オレンジ
                    str01 = Replace(str01, "colorNoUma", "#ff8c00")
                    str01 = Replace(str01, "fontColor", "#000000")
                Case 8
                    ' ピンク
                    str01 = Replace(str01, "colorNoUma", "#ffc0cb")
                    str01 = Replace(str01, "fontColor", "#000000")
            End Select

            ' Points the row's link at the runner's graph block; horse 3 links to "#graph3", the
            ' anchor written by the graph loop.
            str01 = Replace(str01, "#graphTar", "#graph" & kk)

            str01 = Replace(str01, "sirusi", sirusi(kk))

            str01 = Replace(str01, "kyakusitu", U_kyakusitu(kk, 0))

            ' All four running-style values are filled only when the average closing value is
            ' nonzero; otherwise all four are blank. "###" rounds to a whole number, so 35.6 shows
            ' as "36".
            If tenkaiAgariAve(kk) <> 0 Then
                str01 = Replace(str01, "tenkaiAgari", Format(tenkaiAgariAve(kk), "###"))
                str01 = Replace(str01, "tenkaiSenkou", Format(tenkaiSenkouAve(kk), "###"))
                str01 = Replace(str01, "AgariZyuni", tenkaiAgariZyuni(kk) & "位")
                str01 = Replace(str01, "SenkouZyuni", tenkaiSenkouZyuni(kk) & "位")
            Else
                str01 = Replace(str01, "tenkaiAgari", "")
                str01 = Replace(str01, "tenkaiSenkou", "")
                str01 = Replace(str01, "AgariZyuni", "")
                str01 = Replace(str01, "SenkouZyuni", "")
            End If
            tmp01 = tmp01 & str01 & vbCrLf

        Next kk

        tmp01 = tmp01 & "</table>"

        str01 = ""
        Using sr04 As New IO.StreamReader(motoDirectori & "MobileRace04.txt", System.Text.Encoding.UTF8)
            Do While sr04.EndOfStream = False
                Dim stBuff As String = sr04.ReadLine()
                str01 = str01 & vbCrLf & stBuff

            Loop
        End Using

        ' The footer's PCFileName becomes the PC version of this race page one folder up, with the
        ' same file name.
        tmp01 = tmp01 & Replace(str01, "PCFileName", "../" & F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html")

        ' Replaces any existing page. Race 9 gives "<code>_MMdd-09R.html", the name
        ' WebIndexOutMoble looks for before linking a local race.
        Dim sw As New System.IO.StreamWriter(tarDirectori & F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html", False, System.Text.Encoding.GetEncoding("UTF-8"))

        sw.WriteLine(tmp01)
        sw.WriteLine()

        sw.Close()

    End Sub

End Module
End Namespace
