' Builds posting material for one race from templates and shared race data (venue R_zyo, date
' R_date, race number R_no, marks, rankings, scores, odds, horse names) and renders chart images
' into fixed folders. Text methods read a template file, swap its sample values for this race's
' values and the note URL typed on frm08TwitterNew, trim the leading line breaks and copy the
' result to the clipboard. subKoumokuSextutei fills ComboBox1 and sets the mode in strKoumoku, and
' subTxtToClipBord later maps the selected index to one text method, so the list order and the
' Select Case indexes must stay in step. The batch routines subTwitterSozai and subInstaDrive run
' drawGraph, form captures and 1080×1080 composites in a fixed order, because each composite
' reloads a file saved earlier in the same run. Note URLs are stored per date and venue in
' T_NoteAdress by subPdfNoteURLToDB and read back by subIniReadNoteURL.
Imports System.Drawing.Imaging

Namespace NarTipsterGOLD
Module Module68
    ''' <summary>
    ''' strKoumoku holds the mode ("last", "main" or "tousi") that subKoumokuSextutei sets and
    ''' subTxtToClipBord reads. strRname is set by subTxtToClipBord before it dispatches, and it
    ''' fills the race-name placeholder in pHensaChi, pSyousaiGraph, pSenkou and pSimpleGraph.
    ''' strSQL is reused by the database methods, except subPdfNoteURLToDB, which declares its own
    ''' local.
    ''' </summary>
    Dim strSQL, strKoumoku, strRname As String
    ''' <summary>
    ''' The database methods here all use this one recordset on dbCon01, and each closes it before
    ''' returning. An ADO Recordset that is still open cannot be opened again, so a new query on it
    ''' needs a Close first.
    ''' </summary>
    Dim dbRs01 As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim dbRs03 As New ADODB.Recordset

    ''' <summary>
    ''' Builds the pre-race post. It empties and recreates the TwitterZenba folder, saves the
    ''' picture currently shown in frm09Debug as its first image and reads the win odds. It then
    ''' fills the template with venue, date, race number and each marked horse's number and odds,
    ''' inserts the note URL and copies the text to the clipboard.
    ''' </summary>
    Public Sub subTwitterCyokuzen()

        'フォルダのクリア
        Call F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        'フォルダ作成
        Call System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")

        'フォームのスクリーンショット
        Call frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\01-最終予想.jpg", Imaging.ImageFormat.Jpeg)

        'オッズ読込
        frm00Main.StatusLabel1.Text = "単勝オッズ読込中・・・"
        ' Refresh repaints the main form at once, so the status text is visible before
        ' subOddsReadTan keeps the UI thread busy.
        frm00Main.Refresh()
        ' subOddsReadTan fills OddsTan, which the mark loop below reads for each marked horse's
        ' win odds.
        subOddsReadTan()

        frm00Main.StatusLabel1.Text = "読込完了"
        frm00Main.Refresh()


        '投稿文読み込み
        Dim strText As String = ""

        ' The template is read as UTF-8. Each line is appended after a vbCrLf, so the joined text
        ' always starts with a line break, and the trim loop at the end removes it.
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\当日投稿-適性込み直前予想.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        ' Each placeholder is a literal sample value in the template. Replace changes every
        ' occurrence in the whole text, so the same characters anywhere else in the template
        ' change as well.
        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "10/13", Format(R_date, "M/d(ddd)"))
        strText = Replace(strText, "11R", R_no & "R")

        ' intSirusi is indexed by mark, 1 for ◎ through 5 for ×, and holds that mark's horse
        ' number. A mark that no horse carries keeps 0, and its placeholders stay as the template
        ' has them.
        Dim intSirusi(R_tousuu) As Integer

        For i As Integer = 1 To R_tousuu
            ' Marks come from userSirusi. Each mark's horse number and win odds replace that
            ' mark's pair of placeholders, 11 for ◎ up to 15 for ×. With ◎ on horse 3 at odds 5,
            ' "11番" becomes "3番" and "11倍" becomes "5.0倍".
            Select Case userSirusi(i)
                Case "◎"
                    intSirusi(1) = i
                    strText = Replace(strText, "11番", intSirusi(1) & "番")
                    strText = Replace(strText, "11倍", Format(OddsTan(intSirusi(1)), "##0.0") & "倍")

                Case "○"
                    intSirusi(2) = i
                    strText = Replace(strText, "12番", intSirusi(2) & "番")
                    strText = Replace(strText, "12倍", Format(OddsTan(intSirusi(2)), "##0.0") & "倍")

                Case "▲"
                    intSirusi(3) = i
                    strText = Replace(strText, "13番", intSirusi(3) & "番")
                    strText = Replace(strText, "13倍", Format(OddsTan(intSirusi(3)), "##0.0") & "倍")

                Case "△"
                    intSirusi(4) = i
                    strText = Replace(strText, "14番", intSirusi(4) & "番")
                    strText = Replace(strText, "14倍", Format(OddsTan(intSirusi(4)), "##0.0") & "倍")

                Case "×"
                    intSirusi(5) = i
                    strText = Replace(strText, "15番", intSirusi(5) & "番")
                    strText = Replace(strText, "15倍", Format(OddsTan(intSirusi(5)), "##0.0") & "倍")

            End Select
        Next


        ' R_zyoJRA is set by subTxtToClipBord, and here it is read as that call left it. TextBox5
        ' holds the URL for JRA venues and TextBox1 the URL for all other venues.
        If R_zyoJRA = True Then
            '■note　JRA投稿URL反映

            If frm08TwitterNew.TextBox5.Text = "" Then
                ' An empty URL box brings up a message, and the placeholder then gets a fixed
                ' default address, so the text is still complete.
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            '■note　地方投稿URL反映

            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox1.Text))
            End If

        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            ' Up to four leading CR or LF characters are removed, one per pass. The vbCrLf put
            ' before the first line takes two passes, and a blank first line in the template takes
            ' the other two. Mid from position 2 keeps at most 100000 characters.
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        ''クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Writes the square images and the caption into the GoogleDrive folder: the score table, the
    ''' simple graph, detailed graphs for the ◎, ○ and ▲ horses, and the leading-power image. It
    ''' then saves the caption to Instagram.txt, copies it to the clipboard and copies a video file.
    ''' The TwitterZenba folder is not created here, but captures and temporary files are saved to
    ''' it.
    ''' </summary>
    Public Sub subInstaDrive()

        '偏差値グラフ
        Call pHensaChiInsta("C:\VB\Shop\GoogleDrive\01-偏差値予想.jpeg")

        'シンプルグラフ(無し）
        Call subSimpleGraph()
        ' The simple-graph picture is saved into TwitterZenba first, because pInstaSimpleGraph on
        ' the next line loads it from exactly that path.
        frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\01-シンプルグラフ.jpg", Imaging.ImageFormat.Jpeg)
        Call pInstaSimpleGraph("C:\VB\Shop\GoogleDrive\02-シンプルグラフ.jpeg")

        frm00Main.TabMain.SelectedIndex = 1
        booTwitter = True
        '詳細グラフ
        For i As Integer = 1 To R_tousuu
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Call drawGraph(i)

            ' Only the ◎, ○ and ▲ horses get a composite. The 03-01 to 03-03 prefixes keep the
            ' files in mark order.
            Select Case sirusi(i)
                Case "◎"
                    Call pInstaGraph("C:\VB\Shop\GoogleDrive\03-01-◎詳細グラフ.jpg", i)
                Case "○"
                    Call pInstaGraph("C:\VB\Shop\GoogleDrive\03-02-○詳細グラフ.jpg", i)
                Case "▲"
                    Call pInstaGraph("C:\VB\Shop\GoogleDrive\03-03-▲詳細グラフ.jpg", i)

            End Select
        Next

        '先行分析
        frm00Main.TabMain.SelectedIndex = 8
        ' outForm01MainToJpeg appends ".jpg", which gives exactly the file that pInstaSenkou loads
        ' on the next line. The capture must therefore come first.
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\03-先行力分析")
        Call pInstaSenkou("C:\VB\Shop\GoogleDrive\04-先行力.jpeg")


        Threading.Thread.Sleep(100)

        '投稿文読み込み
        Dim strText As String = ""

        'Google Drive
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Instagram\drive投稿用.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        Dim strZyo As String
        ' A venue name that starts with a full-width Ｊ uses its next two characters. Any other
        ' venue name goes through F_nagoyaName.
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            strZyo = Mid(R_zyo, 2, 2)
        Else
            strZyo = F_nagoyaName(R_zyo)
        End If

        ' This template uses different sample values from the pre-race templates, so each template
        ' needs its own set of Replace calls.
        strText = Replace(strText, "高知競馬", strZyo & "競馬")
        strText = Replace(strText, "7R", R_no & "R")
        strText = Replace(strText, "8月25日", Format(R_date, "M月d日(ddd)"))
        '■note　投稿URL反映
        If frm08TwitterNew.TextBox1.Text = "" Then
            MsgBox("NoteURLを登録してください")
            strText = Replace(strText, "noteURL", "https://note.example/tipster")
        Else
            strText = Replace(strText, "noteURL", (frm08TwitterNew.TextBox1.Text))
        End If

        'レース重賞会
        If (frm08TwitterNew.TextBox4.Text) <> "" Then
            ' The first Replace also turns " #…予想" into " #<title>予想", because it contains " #…",
            ' so the second line finds nothing left to change. The result is the same either way.
            strText = Replace(strText, " #マイルチャンピオンシップ", " #" & frm08TwitterNew.TextBox4.Text)
            strText = Replace(strText, " #マイルチャンピオンシップ予想", " #" & frm08TwitterNew.TextBox4.Text & "予想")
            strText = Replace(strText, "マイルチャンピオンシップ", frm08TwitterNew.TextBox4.Text)

        Else
            ' Here the longer tag is removed first. If the shorter one went first, " #…予想" would
            ' leave a bare "予想" behind.
            strText = Replace(strText, " #マイルチャンピオンシップ予想", "")
            strText = Replace(strText, " #マイルチャンピオンシップ", "")
            ' With no title in TextBox4, any remaining title text becomes 最終レース.
            strText = Replace(strText, "マイルチャンピオンシップ", "最終レース")
        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        ''テキストへ書き込み
        Dim objSw1 As System.IO.StreamWriter = New System.IO.StreamWriter("C:\VB\Shop\GoogleDrive\Instagram.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))

        'テキストの書き込み
        objSw1.Write(strText)

        'ファイルを閉じる
        objSw1.Close()

        ''クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

        ' The True argument overwrites any copy of the video already in the destination folder.
        System.IO.File.Copy("C:\VB\Shop\動画\予想公開\03予想公開Instagram.mp4", "C:\VB\Shop\GoogleDrive\03予想公開Instagram.mp4", True)


    End Sub

    ''' <summary>
    ''' Copies the text for the item selected in ComboBox1 to the clipboard, according to the mode
    ''' set by subKoumokuSextutei. For most items it then moves the stored posting time forward by
    ''' the interval. It also sets R_zyoJRA, which the template methods read to choose the URL box.
    ''' </summary>
    Public Sub subTxtToClipBord()
        'JRA判定
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            R_zyoJRA = True
        Else
            R_zyoJRA = False
        End If

        ' strKoumoku stays empty until subKoumokuSextutei has run. Then neither case matches and
        ' nothing is copied, but the time update below can still run.
        Select Case strKoumoku

            Case "last", "main"
                If strKoumoku = "last" Then
                    strRname = "最終レース"
                Else
                    ' In "main" mode, the race-name placeholder becomes a hashtag of the title in
                    ' TextBox4 with グラフ appended.
                    strRname = "#" & frm08TwitterNew.TextBox4.Text & "グラフ"
                End If

                ' These indexes follow the order in which subKoumokuSextutei adds the items. A
                ' change to that list needs the same change here.
                Select Case frm08TwitterNew.ComboBox1.SelectedIndex

                    Case 0 '即投稿リンク
                        pNoteLink()

                    Case 1 'シンプルグラフ
                        pSimpleGraph()

                    Case 2 '◎詳細グラフ
                        ' ZyuniNew(n, 0) holds the number of the horse ranked n. Cases 2 to 5 pass
                        ' the horses ranked 1st to 4th.
                        pSyousaiGraph(ZyuniNew(1, 0))

                    Case 3 '○詳細グラフ
                        pSyousaiGraph(ZyuniNew(2, 0))


                    Case 4 '▲詳細グラフ
                        pSyousaiGraph(ZyuniNew(3, 0))


                    Case 5 '△詳細グラフ
                        pSyousaiGraph(ZyuniNew(4, 0))


                    Case 6 '先行力分析
                        pSenkou()
                        frm00Main.TabMain.SelectedIndex = 8

                    Case 7 '偏差値グラフ
                        pHensaChi()
                        frm00Main.TabMain.SelectedIndex = 9

                    Case 8 '偏差値グラフInstagram
                        pHensaChiInsta()

                    Case 9 '◎詳細グラフInstagram
                        pGraphInsta(ZyuniNew(1, 0))

                    Case 10 '○詳細グラフInstagram
                        pGraphInsta(ZyuniNew(2, 0))

                    ' The per-horse items start at index 11 with horse 1, so subtracting 10 gives
                    ' the horse number. Index 13, for example, passes horse 3.
                    Case Is >= 11 '全頭詳細グラフ
                        pSyousaiGraph(frm08TwitterNew.ComboBox1.SelectedIndex - 10)

                End Select

            Case "tousi" '投資推奨馬

                ' This list has an empty item at index 5, and no case matches it, so choosing it
                ' copies nothing.
                Select Case frm08TwitterNew.ComboBox1.SelectedIndex

                    Case 0 '0本命・推奨馬＋シンプルグラフ
                        pTozituTansyoBank()

                    Case 1 '1予想印＋シンプルグラフ
                        pTozituYosouSirusi()

                    Case 2 '偏差値

                        pTozituHensaChi()

                    Case 3, 4 '◎○詳細グラフ
                        ' Index 3 gives 1 (the ◎ horse) and index 4 gives 2 (the ○ horse).
                        ' pTozituDetailGraph expects one of these two values.
                        pTozituDetailGraph(frm08TwitterNew.ComboBox1.SelectedIndex - 2)


                    Case 6 '偏差値Instagram
                        pHensaChiInsta()

                    Case 7 '◎詳細グラフInstagram
                        pGraphInsta(ZyuniNew(1, 0))

                    Case 8 '○詳細グラフInstagram
                        pGraphInsta(ZyuniNew(2, 0))

                End Select

        End Select

        '若草用UPDATE
        If frm08TwitterNew.ComboBox1.SelectedIndex <> 0 And
            frm08TwitterNew.ComboBox1.SelectedIndex <> 8 And
            frm08TwitterNew.ComboBox1.SelectedIndex <> 9 And
            frm08TwitterNew.ComboBox1.SelectedIndex <> 10 Then

            ' CInt throws on an empty or non-numeric TextBox7. The skipped indexes 0, 8, 9 and 10
            ' are tested whatever strKoumoku is; under "tousi", index 8 is ○詳細グラフInstagram and 9
            ' and 10 do not exist. The new time uses HH, the 24-hour clock, so 12:50 plus 20
            ' minutes is stored as 13:10.
            Dim intInterval As Integer = CInt(frm08TwitterNew.TextBox7.Text)

            'T_ToukouTime 時間更新
            frm08TwitterNew.TextBox6.Text = Format(CDate(frm08TwitterNew.TextBox6.Text).AddMinutes(intInterval), "HH:mm")


            'OPEN
            ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

            'SQL
            strSQL = "SELECT * FROM T_ToukouTime"

            'Recordsetオブジェクト作成、レコードセットを開く
            dbRs01.Open(strSQL, dbCon01, 1, 3)

            ''Update
            dbRs01.Fields("ToukouTime").Value = CDate(frm08TwitterNew.TextBox6.Text)
            ' After Open with cursor type 1 (keyset) and lock type 3 (optimistic), the recordset
            ' can be updated. The query has no WHERE clause, so the values go into the first row
            ' it returns. Update writes them to the table.
            dbRs01.Fields("interval").Value = CInt(frm08TwitterNew.TextBox7.Text)
            dbRs01.Update()

            'クローズ
            dbRs01.Close()

            'CLOSE
            dbCon01.Close()


        End If

    End Sub

    ''' <summary>
    ''' Sets the mode in strKoumoku and the heading, then appends the list items that
    ''' subTxtToClipBord maps by index. In "last" and "main" modes it also draws the graph of the
    ''' top-ranked horse and writes the marks of the top four ranked horses into TextBox2.
    ''' </summary>
    Public Sub subKoumokuSextutei(ByVal tempKoumoku As String)
        '項目　重賞と投資推奨馬

        '初期化 noteリンクとシンプルグラフ

        Select Case tempKoumoku

            Case "last", "main"
                If tempKoumoku = "last" Then
                    strKoumoku = "last"
                    frm08TwitterNew.Label3.Text = "最終レース"

                Else
                    strKoumoku = "main"
                    frm08TwitterNew.Label3.Text = "重賞"
                End If

                'コンボボックス設定

                frm08TwitterNew.ComboBox1.Items.Add("即投稿-noteリンク")
                ' This order fixes the indexes 0 to 10 that subTxtToClipBord tests.
                frm08TwitterNew.ComboBox1.Items.Add("シンプルグラフ")
                frm08TwitterNew.ComboBox1.Items.Add("◎詳細グラフ")
                frm08TwitterNew.ComboBox1.Items.Add("○詳細グラフ")
                frm08TwitterNew.ComboBox1.Items.Add("▲詳細グラフ")
                frm08TwitterNew.ComboBox1.Items.Add("△詳細グラフ")
                frm08TwitterNew.ComboBox1.Items.Add("先行力分析")
                frm08TwitterNew.ComboBox1.Items.Add("偏差値")
                frm08TwitterNew.ComboBox1.Items.Add("偏差値Instagram")
                frm08TwitterNew.ComboBox1.Items.Add("◎詳細グラフInstagram")
                frm08TwitterNew.ComboBox1.Items.Add("○詳細グラフInstagram")

                ' One item per horse, each showing its mark and number. The Select Case matches
                ' only horse numbers 1 to 18, and all four cases add the same kind of item.
                For i As Integer = 1 To R_tousuu
                    Select Case i
                        Case 1, 5, 9, 13, 17
                            'コンボボックスセット
                            frm08TwitterNew.ComboBox1.Items.Add("全頭" & sirusi(i) & i & "番詳細グラフ")

                        Case 2, 6, 10, 14, 18
                            'コンボボックスセット
                            frm08TwitterNew.ComboBox1.Items.Add("全頭" & sirusi(i) & i & "番詳細グラフ")

                        Case 3, 7, 11, 15
                            'コンボボックスセット
                            frm08TwitterNew.ComboBox1.Items.Add("全頭" & sirusi(i) & i & "番詳細グラフ")

                        Case 4, 8, 12, 16
                            'コンボボックスセット
                            frm08TwitterNew.ComboBox1.Items.Add("全頭" & sirusi(i) & i & "番詳細グラフ")

                    End Select

                Next

                ' The default entry is chosen by its text, so the text must match an item added
                ' above.
                frm08TwitterNew.ComboBox1.Text = "シンプルグラフ"

                frm00Main.TabMain.SelectedIndex = 1
                ' Zoom mode scales the debug picture to fit its box. The graph is then drawn for
                ' the top-ranked horse in ZyuniNew(1, 0).
                frm09Debug.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom

                'シンプルグラフ グラフ描写
                Call drawGraph(ZyuniNew(1, 0))

                '印記入
                frm08TwitterNew.TextBox2.Text = "◎" & ZyuniNew(1, 0) & "○" & ZyuniNew(2, 0) & "▲" & ZyuniNew(3, 0) & "△" & ZyuniNew(4, 0)

            Case "tousi" '投資推奨馬
                strKoumoku = "tousi"
                frm08TwitterNew.Label3.Text = "投資推奨馬"

                'コンボボックス設定

                frm08TwitterNew.ComboBox1.Items.Add("本命・推奨馬＋シンプルグラフ")
                frm08TwitterNew.ComboBox1.Items.Add("予想印＋シンプルグラフ")
                frm08TwitterNew.ComboBox1.Items.Add("偏差値")
                frm08TwitterNew.ComboBox1.Items.Add("◎詳細グラフ")
                frm08TwitterNew.ComboBox1.Items.Add("○詳細グラフ")
                ' The empty item keeps 偏差値Instagram at index 6, 7 and 8 in step with the cases 6
                ' to 8 in subTxtToClipBord.
                frm08TwitterNew.ComboBox1.Items.Add("")
                frm08TwitterNew.ComboBox1.Items.Add("偏差値Instagram")
                frm08TwitterNew.ComboBox1.Items.Add("◎詳細グラフInstagram")
                frm08TwitterNew.ComboBox1.Items.Add("○詳細グラフInstagram")

                frm08TwitterNew.ComboBox1.Text = "本命・推奨馬＋シンプルグラフ"


        End Select


    End Sub

    ''' <summary>
    ''' Composites the leading-power capture onto the square background. The capture is scaled by
    ''' 1.04, placed at x = 20 and centred vertically, then framed, and the date, venue, race and
    ''' title are drawn at the top before the result is saved as JPEG.
    ''' </summary>
    Private Sub pInstaSenkou(ByVal strFileName As String)

        '背景画像
        Dim imBack As New Bitmap("C:\VB\Shop\motoTxt\Instagram\insta用背景画像01.jpeg")

        ''描画先とするImageオブジェクトを作成する
        frm02Kanri.PictureBox1.Size = New Size(1080, 1080)
        frm02Kanri.PictureBox1.Image = New Bitmap(imBack)
        frm02Kanri.PictureBox1.BackColor = Color.White

        'ImageオブジェクトのGraphicsオブジェクトを作成する
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)

        '画像貼り付け
        Dim cgraph As Image = Image.FromFile("C:\VB\Shop\TwitterZenba\03-先行力分析.jpg")

        '貼り付け画像 拡大率
        Dim ImageZoom As Single = 1.04

        '貼り付け画像 拡大後高さ
        Dim ImageY As Single

        '高さ計算
        ImageY = (1080 - cgraph.Height * ImageZoom) / 2

        ' Example: a capture 600 pixels tall scales to 624, so ImageY = (1080 − 624) / 2 = 228.
        g.DrawImage(cgraph, 20, ImageY, cgraph.Width * ImageZoom, cgraph.Height * ImageZoom)

        '拡大後の幅
        Dim ImageSizeXeZoom As Single

        ImageSizeXeZoom = cgraph.Width * ImageZoom

        '縁取り
        Dim pn3 As New Pen(Color.DarkBlue, 5)  'Pen3を作成する

        ' The frame sits 2 pixels outside the pasted image on every side: it starts at x 18 and
        ' ImageY − 2, and is 4 pixels larger in both directions.
        g.DrawRectangle(pn3, 18, ImageY - 2, ImageSizeXeZoom + 4, cgraph.Height * ImageZoom + 4)

        'フォントオブジェクトの作成
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 38)

        '文字列描画
        Dim strTemp As String

        '日付　開催　レース数　重賞　レース名
        strTemp = Format(R_date, "M月d日(ddd)") & " " & R_zyo & "競馬 " & R_no & "R "
        ' TextBox4 holds the race title. When it is empty the heading says 最終レース.
        If frm08TwitterNew.TextBox4.Text <> "" Then
            strTemp = strTemp & frm08TwitterNew.TextBox4.Text & vbCrLf
        Else
            strTemp = strTemp & "最終レース" & vbCrLf
        End If
        strTemp = strTemp & "《先行力分析》" & vbCrLf

        g.DrawString(strTemp, fnt, Brushes.DarkBlue, 10, 20)
        ' Image.FromFile keeps its file locked until Dispose, so disposing here frees the capture
        ' file to be deleted or overwritten in a later run.
        cgraph.Dispose()

        ''上書き保存する
        frm02Kanri.PictureBox1.Image.Save(strFileName, ImageFormat.Jpeg)
        ' The picture box image is the bitmap g drew on, so it is saved before g is disposed.
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Composites the simple-graph file saved by the caller, using the same layout as pInstaSenkou
    ''' but a scale of 0.8125.
    ''' </summary>
    Private Sub pInstaSimpleGraph(ByVal strFileName As String)

        '背景画像
        Dim imBack As New Bitmap("C:\VB\Shop\motoTxt\Instagram\insta用背景画像01.jpeg")

        ''描画先とするImageオブジェクトを作成する
        frm02Kanri.PictureBox1.Size = New Size(1080, 1080)
        frm02Kanri.PictureBox1.Image = New Bitmap(imBack)
        frm02Kanri.PictureBox1.BackColor = Color.White

        'ImageオブジェクトのGraphicsオブジェクトを作成する
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)

        '画像貼り付け
        Dim cgraph As Image = Image.FromFile("C:\VB\Shop\TwitterZenba\01-シンプルグラフ.jpg")

        '貼り付け画像 拡大率
        Dim ImageZoom As Single = 0.8125

        '貼り付け画像 拡大後高さ
        Dim ImageY As Single

        '高さ計算
        ImageY = (1080 - cgraph.Height * ImageZoom) / 2

        ' Example: a 1280-pixel-wide picture scales to 1040 pixels, which starting at x 20 ends at
        ' 1060, inside the 1080 canvas.
        g.DrawImage(cgraph, 20, ImageY, cgraph.Width * ImageZoom, cgraph.Height * ImageZoom)

        '拡大後の幅
        Dim ImageSizeXeZoom As Single

        ImageSizeXeZoom = cgraph.Width * ImageZoom

        '縁取り
        Dim pn3 As New Pen(Color.DarkBlue, 5)  'Pen3を作成する

        g.DrawRectangle(pn3, 18, ImageY - 2, ImageSizeXeZoom + 4, cgraph.Height * ImageZoom + 4)

        'フォントオブジェクトの作成
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 38)

        '文字列描画
        Dim strTemp As String

        '日付　開催　レース数　重賞　レース名
        strTemp = Format(R_date, "M月d日(ddd)") & " " & R_zyo & "競馬 " & R_no & "R "
        If frm08TwitterNew.TextBox4.Text <> "" Then
            strTemp = strTemp & frm08TwitterNew.TextBox4.Text & vbCrLf
        Else
            strTemp = strTemp & "最終レース" & vbCrLf
        End If
        strTemp = strTemp & "《シンプルグラフ》" & vbCrLf

        g.DrawString(strTemp, fnt, Brushes.DarkBlue, 10, 20)
        cgraph.Dispose()

        ''上書き保存する
        frm02Kanri.PictureBox1.Image.Save(strFileName, ImageFormat.Jpeg)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Ranks the horses by score, groups them by rank letter and writes a betting suggestion into
    ''' TextBox2. The number of S horses, and failing those the number of A and B horses, decides
    ''' the form of the sentence.
    ''' </summary>
    Public Sub subKaimeTxt()

        Dim str買い目 As String

        Dim intRate() As Integer  '馬番号

        Dim intCntS, intCntA, intCntB, intCntC, intCntD As Integer
        Dim strS, strA, strB, strC, strD As String

        ' intRate holds horse numbers by rank at indexes 1 to 18. Ranks left at 0 have no horse.
        ReDim intRate(18) '馬番格納配列

        '降順ソートのためにintRate(R_tousuu)をhenskei()に移す。なにもいない場合は(-100)
        Dim henSakei(R_tousuu - 1) As Single

        ' A horse whose anaSisuuLast is 0 gets −100 so that it sorts below every real score. Its
        ' anaHensaChi value is not used.
        For i As Integer = 1 To R_tousuu
            If anaSisuuLast(i) <> 0 Then
                henSakei(i - 1) = anaHensaChi(i)
            Else

                henSakei(i - 1) = -100
            End If
        Next

        '順位決定 Sortで必要な幅だけ配列を設定する
        Array.Sort(henSakei)

        '降順 用意したhensei()から各馬をいれる
        For i As Integer = 1 To R_tousuu
            ' After the ascending sort, i = 1 reads the highest value at R_tousuu − 1, and rank i
            ' stores that value's horse number in intRate(i).
            If henSakei(R_tousuu - i) > -100 Then
                ' IndexOf returns the first match, so a value equal to the one above is searched
                ' from just after that horse, and each tied horse is listed once. Ranks for -100
                ' entries stay 0.
                If i > 1 AndAlso henSakei(R_tousuu - i) = henSakei(R_tousuu - i + 1) Then
                    intRate(i) = Array.IndexOf(anaHensaChi, henSakei(R_tousuu - i), intRate(i - 1) + 1)
                Else
                    intRate(i) = Array.IndexOf(anaHensaChi, henSakei(R_tousuu - i))
                End If
            End If
        Next

        For i As Integer = 1 To R_tousuu
            ' The horses are taken in rank order, so each group's list runs from the highest score
            ' down.
            Select Case hensaChiRank(intRate(i))
                Case "S"

                    intCntS = intCntS + 1
                    strS = strS & F_MaruNum(intRate(i)) & ","

                Case "A"
                    intCntA = intCntA + 1
                    strA = strA & F_MaruNum(intRate(i)) & ","

                Case "B"
                    intCntB = intCntB + 1
                    strB = strB & F_MaruNum(intRate(i)) & ","

                Case "C"
                    intCntC = intCntC + 1
                    strC = strC & F_MaruNum(intRate(i)) & ","

                Case "D"
                    intCntD = intCntD + 1
                    strD = strD & F_MaruNum(intRate(i)) & ","

            End Select


        Next

        '末尾の余分なカンマ削除
        If strS <> "" Then strS = Mid(strS, 1, Len(strS) - 1)
        If strA <> "" Then strA = Mid(strA, 1, Len(strA) - 1)
        If strB <> "" Then strB = Mid(strB, 1, Len(strB) - 1)
        If strC <> "" Then strC = Mid(strC, 1, Len(strC) - 1)
        If strD <> "" Then strD = Mid(strD, 1, Len(strD) - 1)


        ' With one S horse, one A horse and two C horses, the text is S + "を頭に2着に" + A + "三連系なら" +
        ' the C list. Two S horses use the two-horse-axis wording and three or more use BOX. D
        ' horses are counted and listed, but no sentence includes them.
        If intCntS > 0 Then

            Select Case intCntS
                Case 1

                    If intCntA + intCntB > 0 Then
                        If intCntB = 0 Then
                            str買い目 = strS & "を頭に2着に" & strA & "三連系なら" & strC
                        ElseIf intCntA = 0 Then
                            str買い目 = strS & "を頭に2着に" & strB & "三連系なら" & strC
                        Else
                            str買い目 = strS & "を頭に2着に" & strA & "," & strB & "三連系なら" & strC
                        End If
                    Else
                        str買い目 = strS & "を頭に相手は" & strC
                    End If

                Case 2
                    If intCntA + intCntB > 0 Then
                        If intCntB = 0 Then
                            str買い目 = strS & "の二頭軸に2着付けで" & strA & "三連系なら" & strC
                        ElseIf intCntA = 0 Then
                            str買い目 = strS & "の二頭軸に2着付けで" & strB & "三連系なら" & strC
                        Else
                            str買い目 = strS & "の二頭軸に2着付けで" & strA & "," & strB & "三連系なら" & strC
                        End If
                    Else
                        str買い目 = strS & "の二頭軸に相手は" & strC
                    End If


                Case Is > 2
                    If intCntA + intCntB > 0 Then
                        If intCntB = 0 Then
                            str買い目 = strS & "のBOXに三連系なら" & strA
                        ElseIf intCntA = 0 Then
                            str買い目 = strS & "のBOXに三連系なら" & strB
                        Else
                            str買い目 = strS & "のBOXに三連系なら" & strA & "," & strB
                        End If
                    Else
                        str買い目 = strS & "のBOX"
                    End If
                Case Else

            End Select

        Else 'Sなし

            ' With no S horse, the A and B horses are pooled. One gives a single-horse axis, two
            ' give a two-horse axis and three or more give a BOX, each with the C horses as
            ' partners. With no A or B horse, only the C list is used.
            If intCntA + intCntB > 0 Then
                Select Case intCntA + intCntB
                    Case 1
                        If intCntA + intCntB > 0 Then
                            If intCntB = 0 Then
                                str買い目 = strA & "の一頭軸相手は" & strC
                            ElseIf intCntA = 0 Then
                                str買い目 = strB & "の一頭軸相手は" & strC
                            Else
                                str買い目 = strA & "," & strB & "の一頭軸相手は" & strC
                            End If

                        Else
                        End If

                    Case 2
                        If intCntA + intCntB > 0 Then
                            If intCntB = 0 Then
                                str買い目 = strA & "の2頭軸相手は" & strC
                            ElseIf intCntA = 0 Then
                                str買い目 = strB & "の2頭軸相手は" & strC
                            Else
                                str買い目 = strA & "," & strB & "の2頭軸相手は" & strC
                            End If

                        Else
                        End If

                    Case Is > 2
                        If intCntA + intCntB > 0 Then
                            If intCntB = 0 Then
                                str買い目 = strA & "のBOXに三連系なら" & strC
                            ElseIf intCntA = 0 Then
                                str買い目 = strB & "のBOXに三連系なら" & strC
                            Else
                                str買い目 = strA & "," & strB & "のBOXに三連系なら" & strC
                            End If

                        Else
                        End If
                    Case Else

                End Select
            Else 'Aなし
                str買い目 = strC & "横一線で広めに"
            End If
        End If

        '■出力
        str買い目 = str買い目
        ' The template methods put TextBox2 inside the 「」 placeholder, so this sentence becomes
        ' part of their text.
        frm08TwitterNew.TextBox2.Text = str買い目


    End Sub

    ''' <summary>
    ''' Builds the caption for a detailed-graph square image from its own template, using the same
    ''' venue, race, date, URL and hashtag substitutions as subInstaDrive, and copies it to the
    ''' clipboard.
    ''' </summary>
    Private Sub pGraphInsta(ByVal tarNo As Integer)

        Dim str全文 As String = ""

        'Google Drive
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Instagram\詳細グラフJEPRG投稿用.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                str全文 = str全文 & vbCrLf & strIn
            Loop
        End Using

        Dim strZyo As String
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            strZyo = Mid(R_zyo, 2, 2)
        Else
            strZyo = F_nagoyaName(R_zyo)
        End If

        str全文 = Replace(str全文, "高知競馬", strZyo & "競馬")
        str全文 = Replace(str全文, "7R", R_no & "R")
        str全文 = Replace(str全文, "8月25日", Format(R_date, "M月d日(ddd)"))
        '■note　投稿URL反映
        If frm08TwitterNew.TextBox1.Text = "" Then
            MsgBox("NoteURLを登録してください")
            str全文 = Replace(str全文, "noteURL", "https://note.example/tipster")
        Else
            str全文 = Replace(str全文, "noteURL", (frm08TwitterNew.TextBox1.Text))
        End If

        'レース重賞会
        If (frm08TwitterNew.TextBox4.Text) <> "" Then
            str全文 = Replace(str全文, " #マイルチャンピオンシップ", " #" & frm08TwitterNew.TextBox4.Text)
            str全文 = Replace(str全文, " #マイルチャンピオンシップ予想", " #" & frm08TwitterNew.TextBox4.Text & "予想")

        Else
            str全文 = Replace(str全文, " #マイルチャンピオンシップ予想", "")
            str全文 = Replace(str全文, " #マイルチャンピオンシップ", "")
        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(str全文, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                str全文 = Mid(str全文, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(str全文)
    End Sub

    ''' <summary>
    ''' This overload has no argument and builds the caption text. The overload that takes a file
    ''' name draws the score-table image.
    ''' </summary>
    Private Sub pHensaChiInsta()

        'Google Drive
        '当日投稿を実行してもOK
        '投稿文読み込み
        Dim str全文 As String = ""

        'Google Drive
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Instagram\偏差値JEPRG投稿用.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                str全文 = str全文 & vbCrLf & strIn
            Loop
        End Using

        Dim strZyo As String
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            strZyo = Mid(R_zyo, 2, 2)
        Else
            strZyo = F_nagoyaName(R_zyo)
        End If

        str全文 = Replace(str全文, "高知競馬", strZyo & "競馬")
        str全文 = Replace(str全文, "7R", R_no & "R")
        str全文 = Replace(str全文, "8月25日", Format(R_date, "M月d日(ddd)"))


        'レース重賞会
        If (frm08TwitterNew.TextBox4.Text) <> "" Then
            str全文 = Replace(str全文, " #マイルチャンピオンシップ", " #" & frm08TwitterNew.TextBox4.Text)
            str全文 = Replace(str全文, " #マイルチャンピオンシップ予想", " #" & frm08TwitterNew.TextBox4.Text & "予想")
        Else
            str全文 = Replace(str全文, " #マイルチャンピオンシップ", "")
            str全文 = Replace(str全文, " #マイルチャンピオンシップ予想", "")
        End If

        '■note　投稿URL反映
        If frm08TwitterNew.TextBox1.Text = "" Then
            MsgBox("NoteURLを登録してください")
            str全文 = Replace(str全文, "noteURL", "https://note.example/tipster")
        Else
            str全文 = Replace(str全文, "noteURL", (frm08TwitterNew.TextBox1.Text))
        End If


        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(str全文, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                str全文 = Mid(str全文, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(str全文)

    End Sub

    ''' <summary>
    ''' Fills the score template and puts TextBox2 inside 「」. This template is read with
    ''' Encoding.Default, the system default encoding, not UTF-8, so the file must be saved in that
    ''' encoding.
    ''' </summary>
    Public Sub pTozituHensaChi()

        '投稿文読み込み
        Dim strText As String = ""
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\当日投稿-偏差値.txt", System.Text.Encoding.Default)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "11R", R_no & "R")

        'note　地方投稿URL反映
        If frm08TwitterNew.TextBox1.Text = "" Then
            MsgBox("NoteURLを登録してください")
            strText = Replace(strText, "NoteURL", "https://note.example/tipster")
        Else
            strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox1.Text))
        End If


        '「」で展開後のテキストに置き換える
        strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)
    End Sub

    ''' <summary>
    ''' Fills the detailed-graph template for the ◎ horse (tarZyuni 1) or the ○ horse (tarZyuni 2).
    ''' Any other value leaves the horse placeholders unchanged and intName at 0.
    ''' </summary>
    Public Sub pTozituDetailGraph(ByVal tarZyuni As Integer)
        '投資推奨馬　詳細グラフ
        '投稿文読み込み
        Dim strText As String = ""
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\当日投稿-詳細グラフ.txt", System.Text.Encoding.Default)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        Dim intName As Integer
        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "11R", R_no & "R")

        Select Case tarZyuni
            Case 1
                strText = Replace(strText, "◎", "◎")
                strText = Replace(strText, "11番", ZyuniNew(1, 0) & "番")
                strText = Replace(strText, "ナンヨーオボロヅキ", U_name(ZyuniNew(1, 0)))
                intName = ZyuniNew(1, 0)
            Case 2
                ' For the ○ horse, the ◎ in the template is changed to ○ before the number and
                ' name are filled in.
                strText = Replace(strText, "◎", "○")
                strText = Replace(strText, "11番", ZyuniNew(2, 0) & "番")
                strText = Replace(strText, "ナンヨーオボロヅキ", U_name(ZyuniNew(2, 0)))
                intName = ZyuniNew(2, 0)

        End Select

        '■note　投稿URL反映
        If frm08TwitterNew.TextBox1.Text = "" Then
            MsgBox("NoteURLを登録してください")
            strText = Replace(strText, "NoteURL", "https://note.example/tipster")
        Else
            strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox1.Text))
        End If

        Dim str結果 As String
        '「」で展開後のテキストに置き換える
        If frm08TwitterNew.TextBox2.Text <> "" Then
            strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")
        Else
            ' Without text in TextBox2, the quoted part shows the horse's rank on the five-race
            ' average and on the best figure, from kin5ZyuniAve and kin5ZyuniMax.
            str結果 = "近5走平均指数" & kin5ZyuniAve(intName) & "位 最高指数" & kin5ZyuniMax(intName) & "位"
            strText = Replace(strText, "「」", "「" & str結果 & "」")
        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)
    End Sub

    ''' <summary>
    ''' Fills the number placeholders for ranks 1 to 5 from ZyuniNew, then the note URL and the
    ''' TextBox2 text, and copies the result.
    ''' </summary>
    Public Sub pTozituYosouSirusi()
        '投資推奨馬　予想印＋シンプルグラフ
        '投稿文読み込み
        Dim strText As String = ""
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\当日投稿-予想印＋シンプルグラフ.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "11R", R_no & "R")
        '指数一位〜５位
        ' The placeholders are first turned into marked tokens, so a number inserted below is
        ' never taken for a later placeholder.
        strText = Replace(strText, "11番", vbNullChar & "1番")
        strText = Replace(strText, "12番", vbNullChar & "2番")
        strText = Replace(strText, "13番", vbNullChar & "3番")
        strText = Replace(strText, "14番", vbNullChar & "4番")
        strText = Replace(strText, "15番", vbNullChar & "5番")
        strText = Replace(strText, vbNullChar & "1番", ZyuniNew(1, 0) & "番")
        strText = Replace(strText, vbNullChar & "2番", ZyuniNew(2, 0) & "番")
        strText = Replace(strText, vbNullChar & "3番", ZyuniNew(3, 0) & "番")
        strText = Replace(strText, vbNullChar & "4番", ZyuniNew(4, 0) & "番")
        strText = Replace(strText, vbNullChar & "5番", ZyuniNew(5, 0) & "番")


        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("NoteURLを登録してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox1.Text))
            End If
        End If

        '「」で展開後のテキストに置き換える
        strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Reads all the odds, works out a rank letter for the ◎ horse and fills the template with its
    ''' number, name, odds, score gap and rank. A status flag read from T_RanaNew sets the star
    ''' line, and the text is copied to the clipboard.
    ''' </summary>
    Public Sub pTozituTansyoBank()

        My.Computer.Clipboard.SetText("投稿")

        frm00Main.StatusLabel1.Text = "単勝オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsReadTan()
        frm00Main.StatusLabel1.Text = "馬連オッズ読込中・・・"
        frm00Main.Refresh()
        ' Each odds read is preceded by a status update and a Refresh, so the label shows which
        ' read is running.
        subOddsReadUmahuku()
        frm00Main.StatusLabel1.Text = "馬単オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsReadUmaTan()
        frm00Main.StatusLabel1.Text = "3連単オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsRead3Tan()
        frm00Main.StatusLabel1.Text = "推定単勝オッズ読込中・・・"
        frm00Main.Refresh()
        subOddsTanSuitei()

        Dim intSirusi(3) As Integer

        For i As Integer = 1 To R_tousuu
            ' Marks come from sirusi. If several horses carry the same mark, the highest-numbered
            ' one is kept.
            If sirusi(i) = "◎" Then intSirusi(1) = i
            If sirusi(i) = "○" Then intSirusi(2) = i
            If sirusi(i) = "▲" Then intSirusi(3) = i
        Next

        Dim sngKoumokuTemp As Single = 0
        ' The gap is the ◎ horse's anaSisuuLast minus the ○ horse's.
        sngKoumokuTemp = anaSisuuLast(intSirusi(1)) - anaSisuuLast(intSirusi(2))

        Dim strRank, strGyougai, strMaruBatu As String

        ' Example: a gap of 7.5 (over 6) with estimated odds of 2.4 (over 2) gives A, and with
        ' odds of 1.8 gives C. A gap of 4 gives B with odds of 3.5 and D with odds of 2.8.
        Select Case sngKoumokuTemp
            Case Is > 6
                Select Case OddsTanSuitei(intSirusi(1))
                    Case Is > 2
                        strRank = "A"
                    Case Else
                        strRank = "C"
                End Select

            Case Else
                Select Case OddsTanSuitei(intSirusi(1))
                    Case Is > 3
                        strRank = "B"
                    Case Else
                        strRank = "D"
                End Select
        End Select


        '投稿文読み込み
        Dim strText As String = ""
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\当日投稿-投資対象馬＋シンプルグラフ.txt", System.Text.Encoding.Default)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using
        ' When no win odds were read (0), the whole estimated-odds phrase is removed before the
        ' other placeholders are filled.
        If OddsTan(intSirusi(1)) = 0 Then strText = Replace(strText, "推定オッズ 2.1倍", "")

        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "11R", R_no & "R")
        strText = Replace(strText, "12番", intSirusi(1) & "番")
        strText = Replace(strText, "ナンヨーオボロヅキ", U_name(intSirusi(1)))
        strText = Replace(strText, "2.1倍", vbNullChar & "倍")
        strText = Replace(strText, "1.1倍", Format(OddsTan(intSirusi(1)), "###.0") & "倍")
        ' The 2.1倍 placeholder is marked before the win odds go in, so a win-odds text ending
        ' in 2.1倍, such as 12.1倍, is left as it is.
        strText = Replace(strText, vbNullChar & "倍", Format(OddsTanSuitei(intSirusi(1)), "###.0") & "倍")
        ' The gap is rounded to a whole number by "##0", so 8.2 is written as "+8".
        strText = Replace(strText, "+12", "+" & Format(sngKoumokuTemp, "##0"))
        ' Only the letter replaces "Aランク", so ランク is dropped from the text.
        strText = Replace(strText, "Aランク", strRank & "")
        strMaruBatu = frm02Kanri.txtInstHyoudai.Text

        strText = Replace(strText, "読売レディース杯", R_name)

        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("NoteURLを登録してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox1.Text))
            End If
        End If


        '#カウント
        'OPEN
        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        'SQL
        strSQL = "SELECT * FROM T_RanaNew"
        ' Doubling any single quote keeps R_code inside one SQL string literal.
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code, "'", "''") & "'"
        'Recordsetオブジェクト作成、レコードセットを開く
        dbRs01.Open(strSQL, dbCon01, 1, 3)

        ' "Tar", "Semi" and "No" each set the star line. Any other value leaves ☆☆☆ as it stands.
        Select Case dbRs01.Fields("BankTwitter").Value
            Case "Tar" '対象
                strText = Replace(strText, "☆☆☆", "☆☆☆")

            Case "Semi" '準推奨
                strText = Replace(strText, "☆☆☆", "☆☆ 準推奨")

            Case "No" '推奨外
                strText = Replace(strText, "☆☆☆", "☆ 推奨外")
        End Select


        'クローズ
        dbRs01.Close()
        'CLOSE
        dbCon01.Close()

        '「」で展開後のテキストに置き換える
        If frm08TwitterNew.TextBox2.Text <> "" Then
            strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")
        Else
            Dim str結果 As String
            ' Example: a score of 62.5 in rank A gives "能力偏差値62.5Aランク".
            str結果 = "能力偏差値" & Format(anaHensaChi(intSirusi(1)), "#0.0") & hensaChiRank(intSirusi(1)) & "ランク"
            strText = Replace(strText, "「」", "「" & str結果 & "」")
        End If


        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        ''クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)


        ' The status line shows the race code and the ◎ horse's estimated odds, so the result can
        ' be checked without opening the clipboard.
        frm00Main.StatusLabel1.Text = "完了!クリップボードへ出力済み " & R_code & "  " & Format(OddsTanSuitei(intSirusi(1)), "##0.0") & "倍"

    End Sub

    ''' <summary>
    ''' Fills the score template with venue, date, race number, strRname and the TextBox2 text, then
    ''' inserts the note URL.
    ''' </summary>
    Private Sub pHensaChi() '偏差値　グラフ

        '投稿文読み込み
        Dim strText As String = ""

        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\前日投稿-偏差値.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "10/13", Format(R_date, "M/d(ddd)"))
        strText = Replace(strText, "12R", R_no & "R")
        strText = Replace(strText, "大月特別", strRname)
        strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")

        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "NoteURL", "https://note.example/tipster")
            Else
                strText = Replace(strText, "NoteURL", (frm08TwitterNew.TextBox1.Text))
            End If

        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Fills the detailed-graph template for horse tarNo with its mark, number and name. Without
    ''' text in TextBox2, the quoted part shows its score and rank letter.
    ''' </summary>
    Private Sub pSyousaiGraph(ByVal tarNo As Integer)
        '詳細指数 グラフ

        '投稿文読み込み
        Dim strText As String = ""
        ' Indexes below 5 are the fixed rank entries, which use one template. The per-horse
        ' entries from index 11 use the all-horses template.
        If frm08TwitterNew.ComboBox1.SelectedIndex < 5 Then
            Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\前日投稿-詳細グラフ.txt", System.Text.Encoding.UTF8)
                Dim strIn As String
                Do Until cReader.EndOfStream
                    strIn = cReader.ReadLine
                    strText = strText & vbCrLf & strIn
                Loop
            End Using
        Else
            Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\前日投稿-詳細グラフ-全頭.txt", System.Text.Encoding.UTF8)
                Dim strIn As String
                Do Until cReader.EndOfStream
                    strIn = cReader.ReadLine
                    strText = strText & vbCrLf & strIn
                Loop
            End Using
        End If


        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "10/13", Format(R_date, "M/d(ddd)"))
        strText = Replace(strText, "12R", R_no & "R")
        strText = Replace(strText, "大月特別", strRname)
        strText = Replace(strText, "12番", tarNo & "番")


        ' A horse without a mark is shown as 無印.
        If sirusi(tarNo) <> "" Then
            strText = Replace(strText, "◎", sirusi(tarNo))
        Else
            strText = Replace(strText, "◎", "無印")
        End If

        strText = Replace(strText, "シュウエイキンポ", U_name(tarNo))

        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                ' In these templates the URL placeholder is a full sample address, not the word
                ' NoteURL.
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox1.Text))
            End If

        End If

        If frm08TwitterNew.TextBox2.Text <> "" Then
            '「」で展開後のテキストに置き換える
            strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")
        Else
            '偏差値記入
            Dim str結果 As String
            ' Example: a score of 55.3 in rank B gives "能力偏差値55.3Bランク".
            str結果 = "能力偏差値" & Format(anaHensaChi(tarNo), "#0.0") & hensaChiRank(tarNo) & "ランク"
            strText = Replace(strText, "「」", "「" & str結果 & "」")

        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Fills the leading-power template with venue, date, race number, strRname, the TextBox2 text
    ''' and the note URL.
    ''' </summary>
    Private Sub pSenkou()

        '投稿文読み込み
        Dim strText As String = ""
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\前日投稿-先行力分析.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "10/13", Format(R_date, "M/d(ddd)"))
        strText = Replace(strText, "12R", R_no & "R")
        strText = Replace(strText, "大月特別", strRname)

        strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")

        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox1.Text))
            End If

        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Fills the simple-graph template: the "12番" placeholder takes the top-ranked horse and "11番"
    ''' takes the second-ranked horse.
    ''' </summary>
    Private Sub pSimpleGraph()
        'シンプルグラフ

        '投稿文読み込み
        Dim strText As String = ""
        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\前日投稿-シンプルグラフ.txt", System.Text.Encoding.UTF8)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo) & "競馬")
        strText = Replace(strText, "10/13", Format(R_date, "M/d(ddd)"))
        strText = Replace(strText, "12R", R_no & "R")
        strText = Replace(strText, "大月特別", strRname)
        strText = Replace(strText, "12番", vbNullChar & "2番")
        ' The "12番" placeholder is marked first, so if ZyuniNew(1, 0) is 11, the "11番" it
        ' inserts is not replaced by ZyuniNew(2, 0).
        strText = Replace(strText, "11番", ZyuniNew(2, 0) & "番")
        strText = Replace(strText, vbNullChar & "2番", ZyuniNew(1, 0) & "番")

        strText = Replace(strText, "「」", "「" & frm08TwitterNew.TextBox2.Text & "」")

        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox1.Text))
            End If

        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Builds the all-venues note post. The venue placeholder becomes the JRA-wide or the
    ''' local-wide wording, depending on R_zyoJRA.
    ''' </summary>
    Private Sub pNoteLink()
        '投稿文読み込み
        Dim strText As String = ""

        Using cReader As New IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\前日投稿-noteリンク.txt", System.Text.Encoding.Default)
            Dim strIn As String
            Do Until cReader.EndOfStream
                strIn = cReader.ReadLine
                strText = strText & vbCrLf & strIn
            Loop
        End Using

        If R_zyoJRA = True Then
            strText = Replace(strText, "金沢競馬", "中央競馬全場")
        Else
            strText = Replace(strText, "金沢競馬", "地方競馬全場")
        End If


        strText = Replace(strText, "10/13", Format(R_date, "M/d(ddd)"))

        '■note　JRA投稿URL反映
        If R_zyoJRA = True Then

            If frm08TwitterNew.TextBox5.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox5.Text))
            End If

        Else
            If frm08TwitterNew.TextBox1.Text = "" Then
                MsgBox("note投稿URLを入力してください")
                strText = Replace(strText, "https://note.example/tipster/n/sample", "https://note.example/tipster")
            Else
                strText = Replace(strText, "https://note.example/tipster/n/sample", (frm08TwitterNew.TextBox1.Text))
            End If

        End If

        '先頭の改行を削除
        For i As Integer = 1 To 4
            Dim firstStr As String = Mid(strText, 1, 1)
            If firstStr = vbCr Or firstStr = vbLf Then
                strText = Mid(strText, 2, 100000)
            End If
        Next

        'クリップボードにコピー
        My.Computer.Clipboard.SetText(strText)
    End Sub

    ''' <summary>
    ''' Saves the note URL for R_date and venue tarZyo, adding the row when none exists.
    ''' </summary>
    Public Sub subPdfNoteURLToDB(ByVal tarZyo As String)

        '開催場のURLをDBに登録
        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        'SQL
        Dim strSQL As String = "SELECT * FROM T_NoteAdress"
        ' The date is written as a #yyyy/MM/dd# literal, the date form the Access query expects.
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '" & Replace(tarZyo, "'", "''") & "'"

        'Recordsetオブジェクト作成、レコードセットを開く
        dbRs01.Open(strSQL, dbCon01, 1, 3)

        '該当 場＋　日 の　レコードがない場合・・・新規作成
        If dbRs01.RecordCount = 0 Then
            ' If no row matches, AddNew starts a new one. Otherwise the first matching row is
            ' edited in place, so each date and venue keeps one row.
            dbRs01.AddNew()
        End If
        dbRs01.Fields("R_date").Value = R_date
        ' For tarZyo "JRA" the value stored is TextBox5. For any other value it is TextBox1.
        If tarZyo <> "JRA" Then
            dbRs01.Fields("NoteURL").Value = frm08TwitterNew.TextBox1.Text
        Else
            dbRs01.Fields("NoteURL").Value = frm08TwitterNew.TextBox5.Text
        End If

        dbRs01.Fields("R_zyo").Value = tarZyo
        dbRs01.Update()

        'クローズ
        dbRs01.Close()
        'CLOSE
        dbCon01.Close()


    End Sub

    ''' <summary>
    ''' Loads the note URLs for R_date from three rows, 'PDF', 'JRA' and '全場', into TextBox1,
    ''' TextBox5 and TextBox3.
    ''' </summary>
    Public Sub subIniReadNoteURL()
        'note　地方投稿URL反映
        'OPEN
        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        'SQL
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = 'PDF'"

        'Recordsetオブジェクト作成、レコードセットを開く
        dbRs01.Open(strSQL, dbCon01, 1, 3)

        '該当 場＋　日 の　レコードがない場合・・・空欄
        If dbRs01.RecordCount = 0 Then
            ' An empty box when no row exists clears any URL left from an earlier date.
            frm08TwitterNew.TextBox1.Text = ""
        Else
            frm08TwitterNew.TextBox1.Text = dbRs01.Fields("NoteURL").Value
        End If

        dbRs01.Close()

        'JRA
        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = 'JRA'"

        'Recordsetオブジェクト作成、レコードセットを開く
        dbRs01.Open(strSQL, dbCon01, 1, 3)

        '該当 場＋　日 の　レコードがない場合・・・空欄
        If dbRs01.RecordCount = 0 Then
            frm08TwitterNew.TextBox5.Text = ""
        Else
            frm08TwitterNew.TextBox5.Text = dbRs01.Fields("NoteURL").Value
        End If

        dbRs01.Close()

        strSQL = "SELECT * FROM T_NoteAdress"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND  R_zyo = '全場'"

        'Recordsetオブジェクト作成、レコードセットを開く
        dbRs01.Open(strSQL, dbCon01, 1, 3)

        '該当 場＋　日 の　レコードがない場合・・・空欄
        If dbRs01.RecordCount = 0 Then
            frm08TwitterNew.TextBox3.Text = ""
        Else
            frm08TwitterNew.TextBox3.Text = dbRs01.Fields("NoteURL").Value
        End If

        dbRs01.Close()

        'CLOSE
        dbCon01.Close()
    End Sub

    ''' <summary>
    ''' Makes all the chart images for a race into a freshly emptied TwitterZenba folder. booInsta
    ''' stays True and two main-form buttons stay hidden from start to end.
    ''' </summary>
    Public Sub subTwitterSozai(ByVal booZenba As Boolean)

        booInsta = True

        '操作不能
        frm00Main.butKanri.Visible = False
        frm00Main.Button11.Visible = False

        'フォルダのクリア
        Call F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        'フォルダ作成
        Call System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")


        'シンプルグラフ(無し）
        Call subSimpleGraph()
        frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\01-シンプルグラフ.jpg", Imaging.ImageFormat.Jpeg)


        frm00Main.TabMain.SelectedIndex = 1
        booTwitter = True
        '詳細グラフ
        For i As Integer = 1 To R_tousuu
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Call drawGraph(i)

            Select Case sirusi(i)
                Case "◎"
                    ' ◎ and ○ horses get both a form capture and a square composite. ▲ and △
                    ' horses get a capture only.
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-01-◎詳細グラフ-" & i & "番")
                    Call pInstaGraph("C:\VB\Shop\TwitterZenba\06-01-Insta◎詳細グラフ-" & i & "番.jpeg", i)
                Case "○"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-02-○詳細グラフ" & i & "番")
                    Call pInstaGraph("C:\VB\Shop\TwitterZenba\06-02-Insta○詳細グラフ-" & i & "番.jpeg", i)

                Case "▲"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-03-▲詳細グラフ-" & i & "番")

                Case "△"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-04-△詳細グラフ-" & i & "番")

            End Select
        Next

        '先行分析
        frm00Main.TabMain.SelectedIndex = 8
        ' subDrawTenkai draws the leading-power chart on tab 8 before the form is captured.
        Call subDrawTenkai()
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\03-先行力分析")


        Threading.Thread.Sleep(100)


        '偏差値グラフ　Twitter

        Call pHensaChi("C:\VB\Shop\TwitterZenba\04-偏差値予想.jpeg")
        '偏差値グラフ　Instagram
        Call pHensaChiInsta("C:\VB\Shop\TwitterZenba\05-Insata偏差値予想.jpeg")

        '操作可能
        frm00Main.butKanri.Visible = True
        frm00Main.Button11.Visible = True

        frm00Main.TabMain.SelectedIndex = 1
        ' Afterwards tab 1 is shown again and the top-ranked horse's graph is redrawn.
        Call drawGraph(ZyuniNew(1, 0))

        booInsta = False

    End Sub

    ''' <summary>
    ''' Saves a form capture of every horse's detailed graph. The file names contain the horse
    ''' number and mark.
    ''' </summary>
    Public Sub subZenbaGraph()
        For i As Integer = 1 To R_tousuu
            Call drawGraph(i)
            Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-全頭-" & i & "番" & sirusi(i) & "-詳細グラフ")
        Next
    End Sub

    '★関数　Form01_Mainをjpegで保存
    Private Sub outForm01MainToJpeg(ByVal strFileName As String)

        ''描画先とするImageオブジェクトを作成する
        Dim canvas As New Bitmap(frm00Main.Width, frm00Main.Height)

        'フォームをcanvasに描画する
        Call frm00Main.DrawToBitmap(canvas, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))

        ''上書き保存する
        canvas.Save(strFileName & ".jpg", ImageFormat.Jpeg)
        ' The canvas is sized to the whole main form, so the capture includes the window frame
        ' that DrawToBitmap draws.
        canvas.Dispose()


    End Sub

    ''' <summary>
    ''' Saves the two chart images of horse i, as drawGraph left them in Picture1 and Picture2, to
    ''' temporary files. It then reloads them side by side, scaled, onto the square background, with
    ''' a frame, a title and the horse's mark, number and name.
    ''' </summary>
    Private Sub pInstaGraph(ByVal strFileName As String, ByVal i As Integer)

        '一時保存
        frm00Main.Picture1.Image.Save("C:\VB\Shop\TwitterZenba\zz-graph01-" & i & ".jpeg", Imaging.ImageFormat.Jpeg)
        frm00Main.Picture2.Image.Save("C:\VB\Shop\TwitterZenba\zz-graph02-" & i & ".jpeg", Imaging.ImageFormat.Jpeg)

        Dim imBack As New Bitmap("C:\VB\Shop\motoTxt\Instagram\insta用背景画像01.jpeg")

        ''描画先とするImageオブジェクトを作成する
        frm02Kanri.PictureBox1.Size = New Size(1080, 1080)
        frm02Kanri.PictureBox1.Image = New Bitmap(imBack)
        frm02Kanri.PictureBox1.BackColor = Color.White

        'ImageオブジェクトのGraphicsオブジェクトを作成する
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)

        '画像貼り付け
        Dim cgraph As Image = Image.FromFile("C:\VB\Shop\TwitterZenba\zz-graph01-" & i & ".jpeg")

        '貼り付け画像 拡大率
        Dim ImageZoom As Single = 1.3488976

        '貼り付け画像 拡大後高さ
        Dim ImageY As Single

        '高さ計算
        ImageY = (1080 - cgraph.Height * ImageZoom) / 2

        g.DrawImage(cgraph, 20, ImageY, cgraph.Width * ImageZoom, cgraph.Height * ImageZoom)

        '拡大後の幅
        Dim ImageSizeXeZoom As Single

        ImageSizeXeZoom = cgraph.Width * ImageZoom

        '画像貼り付け2
        cgraph.Dispose()
        cgraph = Image.FromFile("C:\VB\Shop\TwitterZenba\zz-graph02-" & i & ".jpeg")

        ' The second chart starts right after the first one's scaled width. Two charts 380 pixels
        ' wide each scale to about 512.6, ending near x 1045.
        g.DrawImage(cgraph, ImageSizeXeZoom + 20, ImageY, cgraph.Width * ImageZoom, cgraph.Height * ImageZoom)

        ImageSizeXeZoom = ImageSizeXeZoom + cgraph.Width * ImageZoom

        '縁取り
        Dim pn3 As New Pen(Color.DarkBlue, 5)  'Pen3を作成する

        ' The frame spans both charts, and its height is taken from the second chart.
        g.DrawRectangle(pn3, 18, ImageY - 2, ImageSizeXeZoom + 4, cgraph.Height * ImageZoom + 4)

        'フォントオブジェクトの作成
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 38)

        '文字列描画
        Dim strTemp As String

        '日付　開催　レース数　重賞　レース名
        strTemp = Format(R_date, "M月d日(ddd)") & " " & R_zyo & "競馬 " & R_no & "R "
        If frm08TwitterNew.TextBox4.Text <> "" Then
            strTemp = strTemp & frm08TwitterNew.TextBox4.Text & vbCrLf
        Else
            strTemp = strTemp & "最終レース" & vbCrLf
        End If
        strTemp = strTemp & "《詳細指数グラフ》" & vbCrLf
        '番号指数印　馬名
        strTemp = strTemp & sirusiNew(i) & " " & i & "番 " & U_name(i)
        g.DrawString(strTemp, fnt, Brushes.DarkBlue, 10, 20)
        cgraph.Dispose()

        ''上書き保存する
        frm02Kanri.PictureBox1.Image.Save(strFileName, ImageFormat.Jpeg)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the score table on the square background. Rows run in descending score, with columns
    ''' for frame number, horse number, name, mark, score and rank letter. It returns without
    ''' disposing g.
    ''' </summary>
    Private Sub pHensaChiInsta(ByVal strFileName As Object)
        Dim intHensaChi(R_tousuu - 1) As Single
        Dim intRate(R_tousuu) As Integer  '馬番号を格納
        Dim sngHensei(R_tousuu) As Single

        For i As Integer = 1 To R_tousuu
            ' A horse with a score of 0 gets −100, so it sorts last and is skipped when ranks are
            ' assigned.
            If anaHensaChi(i) <> 0 Then
                intHensaChi(i - 1) = anaHensaChi(i)
                sngHensei(i) = anaHensaChi(i)
            Else
                intHensaChi(i - 1) = -100
                sngHensei(i) = -100
            End If
        Next

        '同値の場合　0.01だけ高くする

        'EX1,EX2 を比較
        For i As Integer = 1 To R_tousuu - 1
            ' For each equal pair with a value, the lower-numbered horse is raised by 0.01 in both
            ' arrays alike. IndexOf can then tell two tied horses apart, and the lower number ranks
            ' first: 50.0 and 50.0 for horses 2 and 7 become 50.01 and 50.0.
            Dim sngOrg As Single = sngHensei(i)
            ' With three equal scores, the first horse is raised twice and the second once. Horses
            ' 1, 3 and 5 at 50.0 become 50.02, 50.01 and 50.0.
            For kk As Integer = i + 1 To R_tousuu
                If sngOrg <> -100 And sngOrg = sngHensei(kk) Then
                    sngHensei(i) = sngHensei(i) + 0.01
                    intHensaChi(i - 1) = intHensaChi(i - 1) + 0.01
                End If
            Next
        Next

        '順位決定 Sortで必要な幅だけ配列を設定する
        Array.Sort(intHensaChi)

        '降順 用意したhensei()から各馬をいれる
        For i As Integer = R_tousuu - 1 To 0 Step -1
            If intHensaChi(i) <> -100 Then
                Dim sngHensaTemp As Single = intHensaChi(i)
                ' sngHensei is indexed by horse number and element 0 stays 0, so IndexOf returns
                ' the horse number. The horse at sorted index i gets rank R_tousuu − i.
                intRate(R_tousuu - i) = Array.IndexOf(sngHensei, sngHensaTemp)
            End If
        Next

        '偏差値グラフ描画
        Dim tarHensaChi As New Bitmap("C:\VB\Shop\motoTxt\Instagram\insta用背景画像01.jpeg")

        '描画先とするImageオブジェクトを作成する
        frm02Kanri.PictureBox1.Size = New Size(1080, 1080)
        frm02Kanri.PictureBox1.Image = New Bitmap(tarHensaChi)
        frm02Kanri.PictureBox1.BackColor = Color.White
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)

        'フォントオブジェクトの作成
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 40)

        Dim strTemp As String = Format(R_date, "M月d日(ddd)") & " " & R_zyo & "競馬 " & R_no & "R "
        If frm08TwitterNew.TextBox4.Text <> "" Then
            strTemp = strTemp & frm08TwitterNew.TextBox4.Text & vbCrLf
        Else
            strTemp = strTemp & "最終レース" & vbCrLf
        End If
        strTemp = strTemp & "《能力偏差値》" & vbCrLf

        g.DrawString(strTemp, fnt, Brushes.DarkBlue, 10, 5)

        'グラフ作成
        Dim boxWidth As Single = 48.94737
        Dim gap As Single = 15

        Dim startX As Single = 140

        Dim x1 As Single
        Dim y1 As Single

        Dim pn3 As New Pen(Color.Black, 3)    'Pen3を作成する

        fnt = New Font("HG創英角ｺﾞｼｯｸUB", 20)


        '文字列描画

        For i As Integer = 1 To R_tousuu

            '枠描画

            x1 = 100 '起点位置
            ' Row i sits at y = 140 + 48.94737 × i. Row 18 starts near 1021.
            y1 = 50

            '枠塗り
            Select Case U_waku(intRate(i), 0)
                Case 1
                    g.FillRectangle(Brushes.White, x1, startX + boxWidth * i, y1, boxWidth)
                Case 2
                    g.FillRectangle(Brushes.Black, x1, startX + boxWidth * i, y1, boxWidth)
                Case 3
                    g.FillRectangle(Brushes.Red, x1, startX + boxWidth * i, y1, boxWidth)
                Case 4
                    g.FillRectangle(Brushes.LightBlue, x1, startX + boxWidth * i, y1, boxWidth)
                Case 5
                    g.FillRectangle(Brushes.LightYellow, x1, startX + boxWidth * i, y1, boxWidth)
                Case 6
                    g.FillRectangle(Brushes.LightGreen, x1, startX + boxWidth * i, y1, boxWidth)
                Case 7
                    g.FillRectangle(Brushes.Orange, x1, startX + boxWidth * i, y1, boxWidth)
                Case 8
                    g.FillRectangle(Brushes.Pink, x1, startX + boxWidth * i, y1, boxWidth)
            End Select

            '枠番記入
            Select Case intRate(i)
                ' A rank without a horse (0) gets no frame number.
                Case 0
                Case Else
                    If U_waku(intRate(i), 0) = 2 Then
                        g.DrawString(String.Format("{0, 2}", U_waku(intRate(i), 0)), fnt, Brushes.White, x1 + 0, startX + boxWidth * i + gap)
                    Else
                        g.DrawString(String.Format("{0, 2}", U_waku(intRate(i), 0)), fnt, Brushes.DarkBlue, x1 + 0, startX + boxWidth * i + gap)
                    End If
            End Select

            ' Columns from x 100: frame 50, number 50, name 300, mark 50, score 100 and rank 50,
            ' ending at x 700.
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            '馬番
            x1 = x1 + y1
            y1 = 50
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            g.DrawString(String.Format("{0, 2}", intRate(i)), fnt, Brushes.DarkBlue, x1 + 5, startX + boxWidth * i + gap)

            '馬名
            x1 = x1 + y1
            y1 = 300
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            g.DrawString(U_name(intRate(i)), fnt, Brushes.DarkBlue, x1 + 5, startX + boxWidth * i + gap)

            '印
            x1 = x1 + y1
            y1 = 50
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            g.DrawString(sirusiNew(intRate(i)), fnt, Brushes.DarkBlue, x1 + 5, startX + boxWidth * i + gap)

            Dim tempStr As String

            '偏差値
            x1 = x1 + y1
            y1 = 100
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            ' A score of 0 is left blank.
            If anaHensaChi(intRate(i)) = 0 Then
                tempStr = ""
            Else
                tempStr = Format(anaHensaChi(intRate(i)), "0.0")
            End If
            g.DrawString(tempStr, fnt, Brushes.DarkBlue, x1 + 5, startX + boxWidth * i + gap)

            'ランク
            x1 = x1 + y1
            y1 = 50

            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            g.DrawString(hensaChiRank(intRate(i)), fnt, Brushes.DarkBlue, x1 + 15, startX + boxWidth * i + gap)
        Next


        'ヘッダー記入

        For i As Integer = 0 To 0
            ' Only i = 0 runs, which draws the header row at y 140, above row 1.
            x1 = 100 '起点位置
            y1 = 50

            '枠取り
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            '馬番
            x1 = x1 + y1
            y1 = 50
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            '馬名
            x1 = x1 + y1
            y1 = 300
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            '印
            x1 = x1 + y1
            y1 = 50
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            '偏差値
            x1 = x1 + y1
            y1 = 100
            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定
            g.DrawString("偏差値", fnt, Brushes.DarkBlue, x1 + 5, startX + boxWidth * i + gap)

            'ランク
            x1 = x1 + y1
            y1 = 50

            g.DrawRectangle(pn3, x1, startX + boxWidth * i, y1, boxWidth) '先頭の数字で位置を左右に,幅を指定するともうひとつで幅を設定

            fnt = New Font("HG創英角ｺﾞｼｯｸUB", 15)
            g.DrawString("Rank", fnt, Brushes.DarkBlue, x1 + 1, startX + boxWidth * i + gap + 5)

        Next

        strTemp = "偏差値ランク　S：連対確率70％以上　A：50％以上　B:30％以上　C:10％以上　D:10％以下"
        fnt = New Font("HG創英角ｺﾞｼｯｸUB", 17)
        g.DrawString(strTemp, fnt, Brushes.DarkBlue, 50, 1050)


        ''上書き保存する
        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize

        ' The image is saved to strFileName, then removed from the picture box.
        frm02Kanri.PictureBox1.Image.Save(strFileName, Imaging.ImageFormat.Jpeg)

        frm02Kanri.PictureBox1.Image = Nothing


    End Sub

    ''' <summary>
    ''' Draws the score table on the background file: the title, the rank legend, then one row per
    ''' horse. Scored horses come in descending order and are followed by the horses without a
    ''' score, in horse-number order.
    ''' </summary>
    Private Sub pHensaChi(ByVal strFileName As String)

        Dim tarHensaChi As New Bitmap("C:\VB\SisuuCal\Bank\Twitter投稿全結果背景02.jpeg")

        frm02Kanri.PictureBox1.Image = tarHensaChi
        ' The loaded bitmap is replaced by a copy, and all drawing goes onto that copy.
        frm02Kanri.PictureBox1.Image = New Bitmap(tarHensaChi)
        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)


        '文字列描画
        Dim fnt As New Font("HG創英角ｺﾞｼｯｸUB", 40)

        Dim tempstr As String

        '日付　開催　レース数　重賞　レース名
        tempstr = "《 " & F_nagoyaName(R_zyo) & "競馬 " & Format(R_date, "M月d日(ddd)")
        tempstr = tempstr & " " & R_no & "R 能力偏差値》"
        g.DrawString(tempstr, fnt, Brushes.DarkBlue, 5, 1)


        tempstr = "偏差値ランク　S：連対確率70％以上　A：50％以上　B:30％以上　C:10％以上　D:10％以下"
        fnt = New Font("HG創英角ｺﾞｼｯｸUB", 11)
        g.DrawString(tempstr, fnt, Brushes.DarkBlue, 650, 650)

        'タイトル
        'タイトル３の開始位置と文字列干渉しないようにする
        '枠　馬番　印　馬名　指数　偏差値ランク
        If R_tousuu < 17 Then
            ' With 17 or more horses, the font shrinks from 25 to 21 so that a row fits its width.
            fnt = New Font("HG創英角ｺﾞｼｯｸUB", 25)
        Else
            fnt = New Font("HG創英角ｺﾞｼｯｸUB", 21)
        End If

        Dim intHensaChi(R_tousuu - 1) As Single
        Dim intRate(R_tousuu) As Integer
        Dim sngHensei(R_tousuu) As Single

        Dim tempStr1 As String

        For i As Integer = 1 To R_tousuu
            If anaHensaChi(i) <> 0 Then
                intHensaChi(i - 1) = anaHensaChi(i)
                sngHensei(i) = anaHensaChi(i)
            Else
                intHensaChi(i - 1) = -100
                sngHensei(i) = -100
            End If
        Next
        '同値の場合　0.01だけ高くする

        'EX1,EX2 を比較
        For i As Integer = 1 To R_tousuu - 1
            Dim sngOrg As Single = sngHensei(i)
            For kk As Integer = i + 1 To R_tousuu
                If sngOrg <> -100 And sngOrg = sngHensei(kk) Then
                    sngHensei(i) = sngHensei(i) + 0.01
                    intHensaChi(i - 1) = intHensaChi(i - 1) + 0.01
                End If
            Next
        Next

        '順位決定 Sortで必要な幅だけ配列を設定する
        Array.Sort(intHensaChi)

        tempStr1 = ""

        '降順 用意したhensei()から各馬をいれる
        For i As Integer = R_tousuu - 1 To 0 Step -1
            If intHensaChi(i) <> -100 Then
                Dim sngHensaTemp As Single = intHensaChi(i)
                intRate(R_tousuu - i) = Array.IndexOf(sngHensei, sngHensaTemp)
            End If
            tempStr1 = tempStr1 & Format(intHensaChi(i), "0.0") & ", "
        Next

        Dim intPoint As Integer = 0

        '格納のためのポイント設定
        For k As Integer = 1 To R_tousuu
            ' intPoint is the first rank without a horse. The unscored horses are appended from
            ' there. Example: 12 horses, 2 without a score, gives ranks 1 to 10 and intPoint 11.
            If intRate(k) = 0 Then
                intPoint = k
                Exit For
            End If
        Next

        '指数持たずを配列に追加
        For k As Integer = 1 To R_tousuu
            If sngHensei(k) = -100 Then
                intRate(intPoint) = k
                intPoint = intPoint + 1
            End If
        Next

        '対象馬番の表示
        tempstr = ""

        For kk As Integer = 1 To R_tousuu

            Dim tarUmaBan As Integer = intRate(kk)

            Dim bufX As Single = 120
            ' Rows are 32 pixels apart from y 80, so row 18 is at y 624, above the legend at 650.
            Dim bufY As Single = 80 + (kk - 1) * 32
            '枠色　馬番
            Select Case U_waku(tarUmaBan, 0)
                Case 1
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.DimGray, bufX, bufY)
                Case 2
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Black, bufX, bufY)
                Case 3
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Red, bufX, bufY)
                Case 4
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Blue, bufX, bufY)
                Case 5
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Olive, bufX, bufY)
                Case 6
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Green, bufX, bufY)
                Case 7
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Orange, bufX, bufY)
                Case 8
                    g.DrawString(String.Format("{0, 2}", tarUmaBan) & "番", fnt, Brushes.Pink, bufX, bufY)
            End Select

            tempstr = ""

            If sirusi(tarUmaBan) = "" Then

                ' A full-width space is drawn when the horse has no mark.
                tempstr = "　"
            Else
                tempstr = sirusi(tarUmaBan)
            End If

            bufX = 200
            '印　ここは何を持っても黒字
            g.DrawString(tempstr, fnt, Brushes.DarkBlue, bufX, bufY)

            ' A horse without a score shows only a dash, with no rank or name.
            If sngHensei(tarUmaBan) <> -100 Then

                ' The colour follows the rank: S goldenrod, A blue, B green, C orange, anything
                ' else dark blue.
                Select Case hensaChiRank(tarUmaBan)
                    Case "S"
                        bufX = 250
                        g.DrawString(Format(anaHensaChi(tarUmaBan), "###.0"), fnt, Brushes.Goldenrod, bufX, bufY)
                        bufX = 350
                        g.DrawString(hensaChiRank(tarUmaBan), fnt, Brushes.Goldenrod, bufX, bufY)
                        bufX = 400
                        g.DrawString(U_name(tarUmaBan), fnt, Brushes.Goldenrod, bufX, bufY)
                    Case "A"
                        bufX = 250
                        g.DrawString(Format(anaHensaChi(tarUmaBan), "###.0"), fnt, Brushes.Blue, bufX, bufY)
                        bufX = 350
                        g.DrawString(hensaChiRank(tarUmaBan), fnt, Brushes.Blue, bufX, bufY)
                        bufX = 400
                        g.DrawString(U_name(tarUmaBan), fnt, Brushes.Blue, bufX, bufY)
                    Case "B"
                        bufX = 250
                        g.DrawString(Format(anaHensaChi(tarUmaBan), "###.0"), fnt, Brushes.Green, bufX, bufY)
                        bufX = 350
                        g.DrawString(hensaChiRank(tarUmaBan), fnt, Brushes.Green, bufX, bufY)
                        bufX = 400
                        g.DrawString(U_name(tarUmaBan), fnt, Brushes.Green, bufX, bufY)
                    Case "C"
                        bufX = 250
                        g.DrawString(Format(anaHensaChi(tarUmaBan), "###.0"), fnt, Brushes.Orange, bufX, bufY)
                        bufX = 350
                        g.DrawString(hensaChiRank(tarUmaBan), fnt, Brushes.Orange, bufX, bufY)
                        bufX = 400
                        g.DrawString(U_name(tarUmaBan), fnt, Brushes.Orange, bufX, bufY)
                    Case Else
                        bufX = 250
                        g.DrawString(Format(anaHensaChi(tarUmaBan), "###.0"), fnt, Brushes.DarkBlue, bufX, bufY)
                        bufX = 350
                        g.DrawString(hensaChiRank(tarUmaBan), fnt, Brushes.DarkBlue, bufX, bufY)
                        bufX = 400
                        g.DrawString(U_name(tarUmaBan), fnt, Brushes.DarkBlue, bufX, bufY)
                End Select
            Else

                bufX = 250
                g.DrawString(" ー ", fnt, Brushes.DarkBlue, bufX, bufY)

            End If

        Next

        ''上書き保存する
        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize

        ' AutoSize makes the picture box take the image's size, and the image is then saved to
        ' strFileName as JPEG.
        frm02Kanri.PictureBox1.Image.Save(strFileName, Imaging.ImageFormat.Jpeg)
    End Sub

End Module
End Namespace
