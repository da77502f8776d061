' Produces the material for a daily video of selected races, using the date in
' frm08TwitterNew.ComboBox2 and the venue in ComboBox3. subYouTubeTextupanSozai must run first for
' a date: it copies a template folder to a dated folder, then writes a description text into it
' built from a template file and that day's venues. subYouTubeTextupanStart then draws a table of
' one venue's races onto frm09Debug's picture box and writes a narration text for that venue into
' the same folder. It also appends that narration to the shared strAllComent and rewrites an
' all-subtitles file, so running it for each venue builds up a combined file. Both routines share
' strSQL and the module recordsets.
Namespace NarTipsterGOLD
Module Mod_34_01_YouTubeTextupan
    '文字列を格納
    Dim strSQL As String

    'ADO 再宣言
    Dim dbRs01 As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim dbRs03 As New ADODB.Recordset

    Public Sub subYouTubeTextupanSozai()
        '1:ディレクトリ作成

        Dim OriginalFolderPath = "C:\VB\Shop\VideoGraph\" & Format(CDate(frm08TwitterNew.ComboBox2.Text), "yyMMdd(ddd)") & "鉄板レース"

        Call F_CopyDirectory("C:\VB\Shop\VideoGraph\00OrignalTeppan", OriginalFolderPath)

        '2:オリジナルテキストファイル作成

        Dim strText As String
        Dim strMoto01 As String

        strMoto01 = ""

        Using srw As New System.IO.StreamReader("C:\VB\Shop\motoTxt\YouTube\YouTube鉄板Moto.txt", System.Text.Encoding.UTF8)
            Do Until srw.EndOfStream
                strText = srw.ReadLine()
                ' Each line is prefixed with CRLF, so the assembled text begins with an empty
                ' line.
                strMoto01 = strMoto01 & vbCrLf & strText
            Loop
        End Using

        ' The template's fixed sample date text is replaced by the selected date in M/d(ddd) form.
        strMoto01 = Replace(strMoto01, "2/2(火)", Format(CDate(frm08TwitterNew.ComboBox2.Text), "M/d(ddd)"))

        'レースキャプチャー用ファイル
        Module5.ADO_dbOpen(1, strNarBaseFileName, "<DB_PASSWORD>")

        strSQL = "SELECT * FROM T_KaisaiChi"
        strSQL = strSQL & " WHERE K_date = #" & Format(CDate(frm08TwitterNew.ComboBox2.Text), "yyyy/MM/dd") & "#"

        dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim strChangeText As String
        Dim strChangeText02 As String
        strChangeText = ""
        strChangeText02 = ""


        ' Each venue held on the date adds two hashtag lines, for its name plus 競馬 and plus 競馬予想,
        ' and adds one entry to a list joined with 、.
        Do Until dbRs01.EOF

            strChangeText = strChangeText & "#" & Module5.F_nagoyaName(dbRs01.Fields("K_zyo").Value) & "競馬" & vbCrLf

            strChangeText = strChangeText & "#" & Module5.F_nagoyaName(dbRs01.Fields("K_zyo").Value) & "競馬予想" & vbCrLf
            strChangeText02 = strChangeText02 & Module5.F_nagoyaName(dbRs01.Fields("K_zyo").Value) & "競馬、"

            dbRs01.MoveNext()
        Loop
        dbRs01.Close()

        dbCon01.Close()

        ' These steps trim the last separator from each result: one character, the trailing 、,
        ' from the list and two characters, the trailing CRLF, from the hashtag block. For venues
        ' X and Y the list goes from X競馬、Y競馬、 to X競馬、Y競馬. At least one venue row is needed,
        ' because with none Mid is given a negative length and raises an error.
        strChangeText02 = Mid(strChangeText02, 1, Len(strChangeText02) - 1)
        strChangeText = Mid(strChangeText, 1, Len(strChangeText) - 2)

        ' Only marker text followed by a zero-width space (U+200B) is replaced, so the same words
        ' elsewhere in the template stay unchanged.
        strMoto01 = Replace(strMoto01, "#高知競馬" & ChrW(&H200B), strChangeText)
        strMoto01 = Replace(strMoto01, "開催場一覧" & ChrW(&H200B), strChangeText02)

        ' 文字列
        Dim str As String = strChangeText02
        ' The venue list is also put on the clipboard and appended at the end of the text.
        Clipboard.SetText(str)

        strMoto01 = strMoto01 & vbCrLf & strChangeText02

        'テキストファイル作成

        Const FILE_NAME01 As String = "YouTube素材.txt"

        Dim strFilePath As String

        strFilePath = OriginalFolderPath & "\"

        ' The second argument True opens the file for appending, so a rerun for the same date adds
        ' another copy below the existing text instead of replacing it.
        Dim sw As New System.IO.StreamWriter(strFilePath & FILE_NAME01, True, System.Text.Encoding.UTF8)
        sw.WriteLine(strMoto01)
        sw.Close()

        ' Process.Start on a file path opens the file in the program registered for .txt files; on
        ' a folder path it opens the folder window.
        Dim p = System.Diagnostics.Process.Start(strFilePath & FILE_NAME01)

        System.Diagnostics.Process.Start(OriginalFolderPath)

    End Sub

    ''' <summary>
    ''' Draws a table of up to 12 races for the selected venue and date, then writes narration text
    ''' about the S-ranked favourites. wrkText(row, column) holds the cell text for rows 1 to 12 and
    ''' columns 1 to 8, and wrkQuarter(column) holds each column's width in pixels.
    ''' </summary>
    Public Sub subYouTubeTextupanStart()
        'Test 鉄板レース
        '画像読込
        Dim bi As Bitmap

        Dim oldImage As Image = frm09Debug.PictureBox1.Image
        bi = New Bitmap("C:\VB\Shop\VideoGraph\ダートコース明.jpg")

        frm09Debug.PictureBox1.Image = bi        '画像ロード
        ' The image is copied into a new Bitmap so the loaded file can be disposed at once and is
        ' not kept open. The previous image is disposed so its memory is released.
        frm09Debug.PictureBox1.Image = _
               New Bitmap(frm09Debug.PictureBox1.Image)
        bi.Dispose()
        If oldImage IsNot Nothing Then oldImage.Dispose()

        Dim gr As Graphics =
               Graphics.FromImage(frm09Debug.PictureBox1.Image)
        Dim font01 As Font   '文字フォント

        Dim strYoubi As String

        font01 = New Font("HG創英角ｺﾞｼｯｸUB", 25)
        Dim Hba As Single
        Dim Wid As Single
        Dim RowHeight As Single
        Dim wrkQuarter(30) As Single
        Dim wrkText(12, 30) As String
        Dim pn1 As New Pen(Color.Black, 2)

        Dim strYouTubeTeppan As String

        frm09Debug.Text = "鉄板レース一覧"
        frm09Debug.Show()

        '変数初期化
        For IntIdx01 = 0 To 30

            wrkQuarter(IntIdx01) = 0

            For IntIdx02 = 0 To 12
                '初期化
                wrkText(IntIdx02, IntIdx01) = ""
            Next IntIdx02
        Next IntIdx01

        RowHeight = 65

        Dim IntGyo As Integer

        Module5.ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "<DB_PASSWORD>")

        strSQL = "SELECT * FROM T_RanaNew"
        strSQL = strSQL & " WHERE R_zyo = '" & Replace(frm08TwitterNew.ComboBox3.Text, "'", "''") & "'"
        strSQL = strSQL & " AND R_date = #" & Format(CDate(frm08TwitterNew.ComboBox2.Text), "yyyy/MM/dd") & "#"

        strSQL = strSQL & " ORDER BY R_code ASC"

        dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        IntGyo = 0

        Dim SngAnaWinRitu As Single
        Dim wrkAnaWinRitsu As String

        ' Races are taken in R_code order into rows 1 onward. The first index of wrkText stops at
        ' 12, so only 12 races fit. The column widths are set inside this loop, so if no races are
        ' found every width stays 0.
        Do Until dbRs01.EOF

            IntGyo = IntGyo + 1

            wrkQuarter(1) = 80
            ' Characters 9 and 10 of R_code are taken as the race number. For example, "05"
            ' becomes 5 and is shown as 5R.
            wrkText(IntGyo, 1) = Format(CInt(Mid(dbRs01.Fields("R_code").Value, 9, 2)), "#0") & "R"

            wrkQuarter(2) = 120
            wrkText(IntGyo, 2) = dbRs01.Fields("R_stime").Value

            wrkQuarter(3) = 800
            wrkText(IntGyo, 3) = Mid(dbRs01.Fields("R_name").Value, 1, 30)

            wrkQuarter(4) = 110
            wrkText(IntGyo, 4) = dbRs01.Fields("R_kyori").Value

            wrkQuarter(5) = 90
            wrkText(IntGyo, 5) = dbRs01.Fields("R_tousuu").Value

            wrkQuarter(6) = 90
            wrkText(IntGyo, 6) = dbRs01.Fields("R_ana1").Value

            ' This second query reads the win rate and deviation rank of the horse whose number is
            ' stored in R_ana1, the horse shown in column 6.
            strSQL = "SELECT * FROM T_RanaUmaNew"
            strSQL = strSQL & " WHERE R_code = '" & dbRs01.Fields("R_code").Value & "'"
            strSQL = strSQL & " AND U_no = " & dbRs01.Fields("R_ana1").Value & ""

            dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            SngAnaWinRitu = dbRs02.Fields("anaWinRitu").Value
            wrkAnaWinRitsu = dbRs02.Fields("hennsaChiRank").Value
            dbRs02.Close()

            wrkQuarter(7) = 75
            ' The #0% format multiplies by 100, so a stored 0.35 is shown as 35%.
            wrkText(IntGyo, 7) = Format(SngAnaWinRitu, "#0%")

            wrkQuarter(8) = 50
            wrkText(IntGyo, 8) = wrkAnaWinRitsu

            dbRs01.MoveNext()
        Loop
        dbRs01.Close()

        dbCon01.Close()

        Wid = 100

        Hba = 40

        'ヘッダー

        Dim H As Single
        H = Wid + 15

        Dim W As Integer
        W = 1

        ' wrkQuarter(0) is 0, so the first column starts at x 40. Each later column starts where
        ' the previous one ends: 40, 120, 240, 1040, 1150, 1240, 1330, 1405 and 1455. The header
        ' row is drawn at y 100 with height 65, and text sits 15 pixels below each cell's top.
        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("競争", font01, Brushes.Black, Hba + 2, H)

        W = 2

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("発走", font01, Brushes.Black, Hba + 15, H)

        W = 3

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("", font01, Brushes.Black, Hba + 15, H)

        W = 4

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("距離", font01, Brushes.Black, Hba + 10, H)

        W = 5

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("頭数", font01, Brushes.Black, Hba + 5, H)

        W = 6

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("本命", font01, Brushes.Black, Hba + 5, H)

        W = 7

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("確率", font01, Brushes.Black, Hba + 0, H)

        W = 8

        Hba = Hba + wrkQuarter(W - 1)
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
        gr.DrawString("", font01, Brushes.Black, Hba + 5, H)

        W = 9

        Hba = Hba + wrkQuarter(W - 1)
        ' Column 9 reuses column 1's width of 80 and, in the body rows, repeats the race label, so
        ' the table ends at x 1535.
        gr.FillRectangle(Brushes.AliceBlue, Hba, Wid, wrkQuarter(1), RowHeight)
        gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(1), RowHeight)
        gr.DrawString("", font01, Brushes.Black, Hba + 5, H)

        For intIdx01 = 1 To 12

            ' Row n's top is 100 + 65 × n, so row 1 starts at y 165 and row 12 ends at y 945. Rows
            ' with no race still draw empty white cells.
            Wid = 100 + RowHeight + (intIdx01 - 1) * RowHeight
            H = Wid + 15

            W = 1

            Hba = 40
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            ' Indentation depends on the row position: rows 1 to 9 get an indent of 25 and rows 10
            ' to 12 an indent of 8, which lines up one-digit and two-digit labels.
            If intIdx01 < 10 Then
                gr.DrawString(wrkText(intIdx01, W), font01, Brushes.Black, Hba + 25, H)
            Else
                gr.DrawString(wrkText(intIdx01, W), font01, Brushes.Black, Hba + 8, H)
            End If

            W = 2

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawString(wrkText(intIdx01, W), font01, Brushes.Black, Hba + 8, H)

            W = 3

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawString(wrkText(intIdx01, W), font01, Brushes.Black, Hba + 8, H)

            W = 4

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            If IsNumeric(wrkText(intIdx01, W)) Then
                ' Distances of up to 3 digits get the wider indent of 25. For example, 800 is
                ' drawn at +25 and 1400 at +8. Non-numeric text leaves the cell blank.
                If CInt(wrkText(intIdx01, W)) <= 999 Then
                    gr.DrawString(wrkText(intIdx01, W) & "m", font01, Brushes.Black, Hba + 25, H)
                Else
                    gr.DrawString(wrkText(intIdx01, W) & "m", font01, Brushes.Black, Hba + 8, H)
                End If
            End If

            W = 5

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            If IsNumeric(wrkText(intIdx01, W)) Then
                If CInt(wrkText(intIdx01, W)) <= 9 Then
                    gr.DrawString(wrkText(intIdx01, W) & "頭", font01, Brushes.Black, Hba + 25, H)
                Else
                    gr.DrawString(wrkText(intIdx01, W) & "頭", font01, Brushes.Black, Hba + 8, H)
                End If
            End If

            W = 6

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            ' The favourite's number is drawn only when CheckBox1 is ticked. Otherwise the cell
            ' stays empty while its outline is still drawn.
            If IsNumeric(wrkText(intIdx01, W)) And frm08TwitterNew.CheckBox1.Checked = True Then
                If CInt(wrkText(intIdx01, W)) <= 9 Then
                    gr.DrawString(wrkText(intIdx01, W) & "番", font01, Brushes.Black, Hba + 25, H)
                Else
                    gr.DrawString(wrkText(intIdx01, W) & "番", font01, Brushes.Black, Hba + 8, H)
                End If
            End If

            W = 7

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawString(wrkText(intIdx01, W), font01, Brushes.Black, Hba + 8, H)

            W = 8

            Hba = Hba + wrkQuarter(W - 1)

            ' Rank S fills the cell with LemonChiffon and rank A with Honeydew. Every other value
            ' gets white.
            Select Case wrkText(intIdx01, W)

                Case "S"

                    gr.FillRectangle(Brushes.LemonChiffon, Hba, Wid, wrkQuarter(W), RowHeight)

                Case "A"

                    gr.FillRectangle(Brushes.Honeydew, Hba, Wid, wrkQuarter(W), RowHeight)

                Case Else

                    gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(W), RowHeight)
            End Select

            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(W), RowHeight)
            gr.DrawString(wrkText(intIdx01, W), font01, Brushes.Black, Hba + 8, H)

            W = 9

            Hba = Hba + wrkQuarter(W - 1)
            gr.FillRectangle(Brushes.White, Hba, Wid, wrkQuarter(1), RowHeight)
            gr.DrawRectangle(pn1, Hba, Wid, wrkQuarter(1), RowHeight)
            If intIdx01 < 10 Then
                gr.DrawString(wrkText(intIdx01, 1), font01, Brushes.Black, Hba + 25, H)
            Else
                gr.DrawString(wrkText(intIdx01, 1), font01, Brushes.Black, Hba + 8, H)
            End If
        Next intIdx01

        Hba = 40
        Wid = 45

        ' The title of date in yyyy/M/d(ddd) form plus the venue name is drawn above the table at
        ' (40, 45) in a 40-point font.
        strYoubi = Format(CDate(frm08TwitterNew.ComboBox2.Text), "yyyy/M/d(ddd)")
        strYoubi = strYoubi & " " & Module5.F_nagoyaName(frm08TwitterNew.ComboBox3.Text) & "競馬"
        font01.Dispose()
        font01 = New Font("HG創英角ｺﾞｼｯｸUB", 40)
        gr.DrawString(strYoubi, font01, Brushes.MidnightBlue, Hba, Wid)
        font01.Dispose()
        pn1.Dispose()
        gr.Dispose()

        strYouTubeTeppan = strYouTubeTeppan & Module5.F_nagoyaName(frm08TwitterNew.ComboBox3.Text) & "競馬です。" & vbCrLf

        '本命馬S判定のAのレースがいくつあるか?
        Dim intForS As Integer
        Dim intForA As Integer

        intForS = 0
        intForA = 0
        ' All 12 rows are scanned, and empty rows match neither S nor A.
        For intIdx = 1 To 12

            Select Case wrkText(intIdx, 8)

                Case "S"
                    intForS = intForS + 1
                Case "A"
                    intForA = intForA + 1
                Case Else

            End Select
        Next intIdx

        If intForS > 0 Then

            strYouTubeTeppan = strYouTubeTeppan & "本命馬の偏差値ランクがSランクのレースは、"
            'レース抜粋
            For intIdx = 1 To 12

                Select Case wrkText(intIdx, 8)

                    Case "S"
                        ' The numbers written are row positions in R_code order, not the parsed
                        ' race numbers.
                        strYouTubeTeppan = strYouTubeTeppan & intIdx & "レースと、"
                    Case "A"

                    Case Else

                End Select
            Next intIdx

            ' Removes the trailing と、 so that S ranks in rows 1 and 3 read 1レースと、3レース, followed by
            ' の、2レースとなります。
            strYouTubeTeppan = Mid(strYouTubeTeppan, 1, Len(strYouTubeTeppan) - 2)
            strYouTubeTeppan = strYouTubeTeppan & "の、" & intForS & "レースとなります。" & vbCrLf

            strYouTubeTeppan = strYouTubeTeppan & "Sランクの本命馬のいるレースから紹介していきます。" & vbCrLf

        Else
            strYouTubeTeppan = strYouTubeTeppan & "本命馬の偏差値ランクがSランクのレースは、本日ありません。" & vbCrLf

            strYouTubeTeppan = strYouTubeTeppan & "Aランクの本命馬のいるレースから紹介していきます。" & vbCrLf
        End If

        'TEST 字幕作成用

        Dim strOriginalFolderPath = "C:\VB\Shop\VideoGraph\" & Format(CDate(frm08TwitterNew.ComboBox2.Text), "yyMMdd(ddd)") & "鉄板レース"
        Dim strFile01 As String

        strFile01 = "\" & frm08TwitterNew.ComboBox3.Text & "一覧表.txt"

        ' The venue's text file is written only once: if it already exists nothing is written or
        ' added to strAllComent, so a rerun does not duplicate the narration. The dated folder
        ' must already exist from subYouTubeTextupanSozai.
        If System.IO.File.Exists(strOriginalFolderPath & strFile01) = False And System.IO.Directory.Exists(strOriginalFolderPath) = True Then

            Dim sw As New System.IO.StreamWriter(strOriginalFolderPath & strFile01, True, System.Text.Encoding.UTF8)
            sw.WriteLine(strYouTubeTeppan)
            sw.Close()
            Dim p = System.Diagnostics.Process.Start(strOriginalFolderPath & strFile01)

            System.Diagnostics.Process.Start(strOriginalFolderPath)

            '全字幕作成
            strAllComent = strAllComent & strYouTubeTeppan

            'テキストファイル作成
            strFile01 = "\全字幕.txt"
            If System.IO.File.Exists(strOriginalFolderPath & strFile01) Then
                System.IO.File.Delete(strOriginalFolderPath & strFile01)
            End If

            Dim sw02 As New System.IO.StreamWriter(strOriginalFolderPath & strFile01, True, System.Text.Encoding.UTF8)
            sw02.WriteLine(strAllComent)
            sw02.Close()

        Else
            If System.IO.Directory.Exists(strOriginalFolderPath) = False Then
                MessageBox.Show("フォルダが作成されていません！")
            End If
        End If

    End Sub

End Module
End Namespace
