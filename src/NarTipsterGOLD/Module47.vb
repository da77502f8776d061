' Builds post texts from template files and puts them on the clipboard. Two public entry points
' choose a builder from the Frm08Twitter combo box index; modAoutoTwitter also looks at the
' display type in TextBox1. modFixTweet instead lists hashtag lines from the T_Twitter table. Each
' builder reads a fixed template file and swaps its sample or placeholder tokens for values from
' shared state (R_zyo, R_date, R_no, sirusi, U_name and others) and the race title in frm02Kanri,
' then calls Clipboard.SetText. That state must be filled before any builder runs, and pNoteLink
' also saves the entered post URL to an Access table.
Namespace NarTipsterGOLD
Module Module47
    '---------------------------------------------------------------------------------------
    ' Procedure : subAutoTwitterNew
    ' DateTime  : 2023/09/30
    ' Purpose   : 自動ツイートのコピー
    '---------------------------------------------------------------------------------------
    '
    Public Sub subAutoTwitterNew()

        ' The index picks the template, and for the detailed graph also the horse. With no
        ' selection the index is -1, so no case matches and the clipboard stays as it was.
        Select Case Frm08Twitter.ComboBox1.SelectedIndex
            Case 0
                Call pNoteLink()
            Case 1
                Call pSimpleGraph()
            Case 2
                Call pSenkou()
            Case 3
                ' Index 3 posts the horse in the first row of ZyuniNew, converted to a horse
                ' number with CInt.
                Call pSyousaiGraph(CInt(ZyuniNew(1, 0)))
            Case 4
                Call pHensaChi()
            Case Is >= 5
                ' Index minus 3 gives the horse number: index 5 gives horse 2 and index 6 gives
                ' horse 3. Horse 1 is reached only through index 3, when it heads ZyuniNew.
                Call pSyousaiGraph(Frm08Twitter.ComboBox1.SelectedIndex - 3)
        End Select

    End Sub
    ''' <summary>
    ''' Fills the 05 template with R_zyo's F_nagoyaName result, the date, the race number and the
    ''' race title, then the post URL, and copies the text; no horse data goes in.
    ''' </summary>
    Private Sub pHensaChi()

        Dim TweetTxt As String
        Dim TweetTmp As String

        ' Each line is appended after a vbCrLf, so the text always begins with a line break: lines
        ' A and B become CRLF A CRLF B. An empty file gives "". A missing file throws from the
        ' StreamReader constructor before the clipboard is touched.
        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAutoNew\05-偏差値.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "金沢競馬", F_nagoyaName(R_zyo) & "競馬", 1, -1)
        '日付文字列置換
        TweetTxt = Replace(TweetTxt, "10/13", Format(R_date, "M/d"), 1, -1)
        'レースNo置換
        TweetTxt = Replace(TweetTxt, "12R", R_no & "R", 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "大月特別", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'noteのリンクURL置換

        If Frm08Twitter.TextBox2.Text = "" Then
            ' The message does not stop the method. Once it is dismissed, the sample link becomes
            ' the account's top page and the text is still copied.
            MsgBox("note投稿URLを入力してください")
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", "https://note.com/exampleuser", 1, -1)
        Else
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", Frm08Twitter.TextBox2.Text, 1, -1)
        End If


        ' The replacements above change every occurrence (count -1) and match case exactly. A
        ' sample missing from the template is simply left alone. The date uses M/d without leading
        ' zeros, so month 3, day 5 becomes 3/5.
        My.Computer.Clipboard.SetText(TweetTxt)


    End Sub

    ''' <summary>
    ''' Fills the 03 template for horse tarNo. On top of the race fields it writes tarNo over the
    ''' sample 12番, the horse's mark or 無印 over ◎, and U_name(tarNo) over the sample name. Example:
    ''' tarNo 7 with no mark turns 12番 into 7番 and ◎ into 無印.
    ''' </summary>
    Private Sub pSyousaiGraph(tarNo As Integer)
        Dim TweetTxt As String
        Dim TweetTmp As String

        ' Same line-joining loop as pHensaChi, so this text also starts with a line break.
        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAutoNew\03-詳細グラフ.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "金沢競馬", F_nagoyaName(R_zyo) & "競馬", 1, -1)
        '日付文字列置換
        TweetTxt = Replace(TweetTxt, "10/13", Format(R_date, "M/d"), 1, -1)
        'レースNo置換
        TweetTxt = Replace(TweetTxt, "12R", R_no & "R", 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "大月特別", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        '馬番置換
        TweetTxt = Replace(TweetTxt, "12番", tarNo & "番", 1, -1)

        '馬印置換
        If sirusi(tarNo) <> "" Then
            ' Every ◎ in the template is replaced, not just one, so any ◎ meant to stay literal
            ' would also change.
            TweetTxt = Replace(TweetTxt, "◎", sirusi(tarNo), 1, -1)
        Else
            TweetTxt = Replace(TweetTxt, "◎", "無印", 1, -1)
        End If

        '馬名置換
        TweetTxt = Replace(TweetTxt, "シュウエイキンポ", U_name(tarNo), 1, -1)

        'noteのリンクURL置換

        If Frm08Twitter.TextBox2.Text = "" Then
            MsgBox("note投稿URLを入力してください")
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", "https://note.com/exampleuser", 1, -1)
        Else
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", Frm08Twitter.TextBox2.Text, 1, -1)
        End If

        ' This runs after the URL step whatever its outcome, so the text is copied even when the
        ' URL box was empty.
        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub
    ''' <summary>
    ''' Same steps as pHensaChi on the 04 template: venue, date, race number, title, then post URL,
    ''' with nothing horse-specific.
    ''' </summary>
    Private Sub pSenkou()

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAutoNew\04-先行力分析.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "金沢競馬", F_nagoyaName(R_zyo) & "競馬", 1, -1)
        '日付文字列置換
        TweetTxt = Replace(TweetTxt, "10/13", Format(R_date, "M/d"), 1, -1)
        'レースNo置換
        TweetTxt = Replace(TweetTxt, "12R", R_no & "R", 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "大月特別", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'noteのリンクURL置換

        If Frm08Twitter.TextBox2.Text = "" Then
            MsgBox("note投稿URLを入力してください")
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", "https://note.com/exampleuser", 1, -1)
        Else
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", Frm08Twitter.TextBox2.Text, 1, -1)
        End If

        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub
    ''' <summary>
    ''' Fills the 02 template with the race fields and puts the first two horses of ZyuniNew in
    ''' place of the sample numbers 12番 and 11番.
    ''' </summary>
    Private Sub pSimpleGraph()

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAutoNew\02-シンプルグラフ.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "金沢競馬", F_nagoyaName(R_zyo) & "競馬", 1, -1)
        '日付文字列置換
        TweetTxt = Replace(TweetTxt, "10/13", Format(R_date, "M/d"), 1, -1)
        'レースNo置換
        TweetTxt = Replace(TweetTxt, "12R", R_no & "R", 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "大月特別", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        '馬番置換
        TweetTxt = Replace(TweetTxt, "12番", vbNullChar, 1, -1)
        ' Order matters. The 12番 sample is held in a marker until 11番 is replaced, so the first
        ' pick's text is never matched by this replacement.
        TweetTxt = Replace(TweetTxt, "11番", ZyuniNew(2, 0) & "番", 1, -1)
        ' Example: ZyuniNew(1, 0)=11 and ZyuniNew(2, 0)=3 give 11番 where 12番 stood and 3番 where
        ' 11番 stood. Without the marker, both would have ended as 3番.
        TweetTxt = Replace(TweetTxt, vbNullChar, ZyuniNew(1, 0) & "番", 1, -1)

        'noteのリンクURL置換

        If Frm08Twitter.TextBox2.Text = "" Then
            MsgBox("note投稿URLを入力してください")
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", "https://note.com/exampleuser", 1, -1)
        Else
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", Frm08Twitter.TextBox2.Text, 1, -1)
        End If

        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub
    ''' <summary>
    ''' Fills the 01 template with venue and date only, with no race number or title. When a post
    ''' URL was entered, it also stores that URL in T_NoteAdress under the current R_date and R_zyo
    ''' before copying.
    ''' </summary>
    Private Sub pNoteLink()

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAutoNew\01-noteリンク.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "金沢競馬", F_nagoyaName(R_zyo) & "競馬", 1, -1)
        '日付文字列置換
        TweetTxt = Replace(TweetTxt, "10/13", Format(R_date, "M/d"), 1, -1)

        'noteのリンクURL置換

        If Frm08Twitter.TextBox2.Text = "" Then
            MsgBox("note投稿URLを入力してください")
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", "https://note.com/exampleuser", 1, -1)
        Else
            TweetTxt = Replace(TweetTxt, "https://note.com/exampleuser/n/n0000000000000", Frm08Twitter.TextBox2.Text, 1, -1)

            ' The database is written only in this branch, so an empty URL box never creates or
            ' changes a stored row.
            ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
            Dim rs1 As New ADODB.Recordset
            Dim strsql As String

            '日付と場のnoteアドレスレコードがあるか調べる
            strsql = "SELECT * FROM T_NoteAdress"
            ' The date is written as yyyy/MM/dd between # signs, the Access date literal form, so
            ' the match does not depend on the PC's regional date format.
            strsql &= " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
            ' Single quotes in R_zyo are doubled so the value stays inside one SQL string literal.
            strsql &= " AND  R_zyo = '" & Replace(R_zyo, "'", "''") & "'"

            ' A keyset cursor makes RecordCount report the real number of rows; a forward-only
            ' cursor reports -1, and the check below would then never add a row.
            rs1.Open(strsql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' This is insert-or-update. No match adds a new row; otherwise the current, first
            ' matching row is overwritten, and if duplicates exist only that one changes.
            If rs1.RecordCount = 0 Then
                rs1.AddNew()
            End If

            ' Date and R_zyo are set even on an existing row, so new and updated rows end up with
            ' the same field values.
            rs1.Fields("R_date").Value = R_date
            rs1.Fields("NoteURL").Value = Frm08Twitter.TextBox2.Text
            rs1.Fields("R_zyo").Value = R_zyo

            ' Update commits the added or edited row; with adLockOptimistic the row is locked only
            ' during this call.
            rs1.Update()
            rs1.Close()

            ' dbCon01 is closed after each save and reopened by ADO_dbOpen on the next call.
            dbCon01.Close()

        End If

        ' Copied whether or not a URL was saved.
        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub

    ''' <summary>
    ''' Builds one fixed post listing a hashtag line for each T_Twitter row on the current R_date,
    ''' then copies it to the clipboard.
    ''' </summary>
    Public Sub modFixTweet()

        Dim txtMaterial As String
        Dim rs1 As New ADODB.Recordset, strSQL As String
        Dim zyoMei As String
        Dim R_zyomei As String
        Dim zyotaka As String


        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "DB_PASSWORD_PLACEHOLDER")

        strSQL = "SELECT * FROM T_Twitter WHERE R_date = #" & R_date & "# "
        ' Rows come back oldest WriteTime first, and this order fixes the order of the hashtag
        ' lines.
        strSQL = strSQL & "ORDER BY WriteTime ASC"

        rs1.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim appendTxt As String

        ' The template is read after the recordset is open, joined the same way as in the other
        ' builders.
        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\FixTweet.txt", System.Text.Encoding.Default)
            txtMaterial = ""
            Do Until FileR.EndOfStream = True
                appendTxt = FileR.ReadLine()
                txtMaterial = txtMaterial & vbCrLf & appendTxt
            Loop
        End Using

        txtMaterial = txtMaterial

        '日付文字列置換
        txtMaterial = Replace(txtMaterial, "1/26", Format(R_date, "M/d"), 1, -1)

        ' Each row adds one entry followed by a blank line. A row whose R_zyo starts with the
        ' full-width Ｊ gives #<R_name>グラフ. Any other row gives #<F_nagoyaName result>競馬グラフ, plus "
        ' /<R_name>" when the name is not empty. Example: a Ｊ row named X, then another row with
        ' an empty name, gives "#Xグラフ", a blank line, "#<name>競馬グラフ", a blank line.
        Do Until rs1.EOF
            ' Only the first character of R_zyo decides the form of the line.
            zyoMei = Mid(rs1.Fields("R_zyo").Value, 1, 1)
            If zyoMei = "Ｊ" Then
                ' zyotaka starts as Nothing, which VB string concatenation treats as empty, so the
                ' first row needs no special case.
                zyotaka = zyotaka & "#" & rs1.Fields("R_name").Value & "グラフ"
                zyotaka = zyotaka & vbCrLf & vbCrLf

                rs1.MoveNext()
            Else
                R_zyomei = F_nagoyaName(rs1.Fields("R_zyo").Value)
                zyotaka = zyotaka & "#" & R_zyomei & "競馬グラフ"
                If rs1.Fields("R_name").Value <> "" Then
                    zyotaka = zyotaka & " /" & rs1.Fields("R_name").Value
                End If
                zyotaka = zyotaka & vbCrLf & vbCrLf

                rs1.MoveNext()
            End If
        Loop

        ' The whole list replaces the marker haxtusyuZyo at once, so the template decides where
        ' the hashtags appear.
        txtMaterial = Replace(txtMaterial, "haxtusyuZyo", zyotaka, 1, -1)

        ' The recordset is closed before its connection.
        rs1.Close()
        dbCon01.Close()


        My.Computer.Clipboard.SetText(txtMaterial)


    End Sub


    ''' <summary>
    ''' Chooses a builder from the display type in TextBox1 and the combo box index. The two display
    ''' types number their combo entries differently.
    ''' </summary>
    Public Sub modAoutoTwitter()


        ' Any text other than the two display types listed does nothing.
        Select Case Frm08Twitter.TextBox1.Text  '表示タイプ
            Case "グラフ＋チャート"

                '番号を設定する
                Select Case Frm08Twitter.ComboBox1.SelectedIndex
                    Case 0
                        Call Free()
                    Case 1
                        Call SyuuyakuSisuu()
                    Case 2
                        ' Indices 2 to 5 pass ranks 1 to 4, which GraphAndChart maps to the ◎, ○,
                        ' ▲ and △ horses.
                        Call GraphAndChart(1)
                    Case 3
                        Call GraphAndChart(2)
                    Case 4
                        Call GraphAndChart(3)
                    Case 5
                        Call GraphAndChart(4)
                    Case Is > 5
                        ' Index 6 gives horse 1 and index 7 gives horse 2. The value is used as a
                        ' horse number, not a rank.
                        Call GraphAndChartZenba(Frm08Twitter.ComboBox1.SelectedIndex - 5)

                End Select

            Case "全頭"
                '番号を設定する
                Select Case Frm08Twitter.ComboBox1.SelectedIndex
                    ' Free builds the file name from the index, so index 0 and index 1 read
                    ' different templates.
                    Case 0, 1

                        Call Free()

                    Case 2, 3, 4, 5

                        Call Sisuu()

                    ' Cases are tested in order, so this one sees only indices 6 and up. With
                    ' R_tousuu 12, indices 6 to 17 go to Graph for horses 1 to 12, and 18 onward
                    ' go to Chart.
                    Case Is < R_tousuu + 6
                        Call Graph("all")
                    Case Else
                        Call Chart("all")
                End Select

        End Select


    End Sub

    ''' <summary>
    ''' Fills NarGraph+chart.txt for horse tarNo. Every "uma" becomes the horse's mark, its number
    ''' with 番, and the first five characters of its name.
    ''' </summary>
    Private Sub GraphAndChartZenba(tarNo As Integer)

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarGraph+chart.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        TweetTxt = TweetTxt

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        '馬名置換
        '置換える部分
        TweetTxt = Replace(TweetTxt, "uma", sirusi(tarNo) & tarNo & "番 " & Mid(U_name(tarNo), 1, 5), 1, -1)

        ' When frm02Kanri's CheckBox2 is checked, every 最終レース becomes 重賞; the same switch appears
        ' in each builder after this one.
        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If

        My.Computer.Clipboard.SetText(TweetTxt)
    End Sub


    ''' <summary>
    ''' Uses the same template as GraphAndChartZenba but chooses the horse by mark: tarZyuni 1 to 4
    ''' means the horse marked ◎, ○, ▲ or △.
    ''' </summary>
    Private Sub GraphAndChart(tarZyuni As Integer)

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarGraph+chart.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        ' minaUma maps mark slots to horse numbers: slots 1 to 5 hold ◎, ○, ▲, △ and ×, and ★ and
        ' ☆ share slot 6. A mark on two horses keeps the higher number, since later horses
        ' overwrite. A mark no horse carries leaves 0, so that slot reads horse 0's entries.
        Dim minaUma(8) As Integer, j As Integer

        For j = 1 To R_tousuu
            '印文字列置換

            Select Case sirusi(j)
                Case "◎"
                    minaUma(1) = j
                Case "○"
                    minaUma(2) = j
                Case "▲"
                    minaUma(3) = j
                Case "△"
                    minaUma(4) = j
                Case "×"
                    minaUma(5) = j
                Case "★"
                    minaUma(6) = j
                Case "☆"
                    minaUma(6) = j
            End Select

        Next

        '馬名置換
        '置換える部分
        TweetTxt = Replace(TweetTxt, "uma", sirusi(minaUma(tarZyuni)) & minaUma(tarZyuni) & "番 " & Mid(U_name(minaUma(tarZyuni)), 1, 5), 1, -1)

        ' The mark, number and name were placed above before this and the length trims run.
        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If

        ' Long race titles drop wording to shorten the post. A title of 9 or more characters loses
        ' 簡単, and 12 or more also loses の強力ツール; a 10-character title loses only 簡単.
        If frm02Kanri.txtInstHyoudai.Text.Length >= 9 Then
            TweetTxt = Replace(TweetTxt, "簡単", "", 1, -1)

            If frm02Kanri.txtInstHyoudai.Text.Length >= 12 Then
                TweetTxt = Replace(TweetTxt, "の強力ツール", "", 1, -1)
            End If

        End If
        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub
    ''' <summary>
    ''' Fills NarChart.txt with the race fields, the numbers and spAve values of the mark slots 1 to
    ''' 5, and one target-horse line chosen from the combo index.
    ''' </summary>
    Private Sub Chart(GraphSyu As String)
        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarChart.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        TweetTxt = TweetTxt
        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        Dim i As Integer, j As Integer

        ' Same mark-to-horse table as in GraphAndChart.
        Dim minaUma(8) As Integer

        For i = 1 To R_tousuu
            '印文字列置換

            Select Case sirusi(i)
                Case "◎"
                    minaUma(1) = i
                Case "○"
                    minaUma(2) = i
                Case "▲"
                    minaUma(3) = i
                Case "△"
                    minaUma(4) = i
                Case "×"
                    minaUma(5) = i
                Case "★"
                    minaUma(6) = i
                Case "☆"
                    minaUma(6) = i

            End Select

        Next

        For j = 1 To 5
            ' Placeholders zyoUma1 to zyoUma5 and ave1 to ave5 are filled per slot. spAve with
            ' format ## is rounded to a whole number, and 0 prints as nothing. An empty slot gives
            ' "0番 ".
            TweetTxt = Replace(TweetTxt, "zyoUma" & j, sirusi(minaUma(j)) & minaUma(j) & "番 ", 1, -1)
            TweetTxt = Replace(TweetTxt, "ave" & j, Format(spAve(minaUma(j), 0), "##"), 1, -1)
        Next

        '番号を設定する
        Dim tarUmaNo As Integer
        ' Chart posts start at index R_tousuu + 6, which gives horse 1.
        tarUmaNo = Frm08Twitter.ComboBox1.SelectedIndex - (R_tousuu + 5)
        ' With an empty argument, tarUmaNo counts mark slots, so 1 means the ◎ horse through
        ' minaUma. With any other argument, as modAoutoTwitter passes, it is the horse number
        ' itself. Example: R_tousuu 12 and index 20 give horse 3.
        If GraphSyu = "" Then
            '上位表示
            TweetTxt = Replace(TweetTxt, "tarUmaNo", "■" & minaUma(tarUmaNo) & "番" & Mid(U_name(minaUma(tarUmaNo)), 1, 7) & " 予想印" & sirusi(minaUma(tarUmaNo)) & " 予想指数" & Format(anaSisuuLast(minaUma(tarUmaNo)), "###"), 1, -1)
        Else
            '全部表示
            Dim tarSirusi As String
            ' An unmarked horse shows "-" after 予想印 instead of nothing.
            If sirusi(tarUmaNo) = "" Then
                tarSirusi = "-"
            Else
                tarSirusi = sirusi(tarUmaNo)
            End If
            TweetTxt = Replace(TweetTxt, "tarUmaNo", "■" & tarUmaNo & "番" & Mid(U_name(tarUmaNo), 1, 7) & " 予想印" & tarSirusi & " 予想指数" & Format(anaSisuuLast(tarUmaNo), "###"), 1, -1)
            ' In the all-horses form, the phrase about the top four is swapped for 全馬のグラフ.
            TweetTxt = Replace(TweetTxt, "評価上位4頭分", "全馬のグラフ", 1, -1)

        End If

        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If
        My.Computer.Clipboard.SetText(TweetTxt)
    End Sub
    ''' <summary>
    ''' Same slot filling as Chart on NarSyuuyaku03.txt, with no target-horse line.
    ''' </summary>
    Private Sub SyuuyakuChart()
        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarSyuuyaku03.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        TweetTxt = TweetTxt
        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        Dim i As Integer, j As Integer

        Dim minaUma(8) As Integer

        For i = 1 To R_tousuu
            '印文字列置換

            Select Case sirusi(i)
                Case "◎"
                    minaUma(1) = i
                Case "○"
                    minaUma(2) = i
                Case "▲"
                    minaUma(3) = i
                Case "△"
                    minaUma(4) = i
                Case "×"
                    minaUma(5) = i
                Case "★"
                    minaUma(6) = i
                Case "☆"
                    minaUma(6) = i

            End Select

        Next

        ' Same five-slot replacement as in Chart, with the same spAve rounding.
        For j = 1 To 5
            TweetTxt = Replace(TweetTxt, "zyoUma" & j, sirusi(minaUma(j)) & minaUma(j) & "番 ", 1, -1)
            TweetTxt = Replace(TweetTxt, "ave" & j, Format(spAve(minaUma(j), 0), "##"), 1, -1)
        Next

        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If
        My.Computer.Clipboard.SetText(TweetTxt)
    End Sub

    ''' <summary>
    ''' Same slot filling as Chart on NarSyuuyaku02.txt, with no target-horse line.
    ''' </summary>
    Private Sub SyuuyakuGraph()
        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarSyuuyaku02.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        TweetTxt = TweetTxt
        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        Dim i As Integer, j As Integer

        Dim minaUma(8) As Integer

        For i = 1 To R_tousuu
            '印文字列置換

            Select Case sirusi(i)
                Case "◎"
                    minaUma(1) = i
                Case "○"
                    minaUma(2) = i
                Case "▲"
                    minaUma(3) = i
                Case "△"
                    minaUma(4) = i
                Case "×"
                    minaUma(5) = i
                Case "★"
                    minaUma(6) = i
                Case "☆"
                    minaUma(6) = i

            End Select

        Next

        For j = 1 To 5
            TweetTxt = Replace(TweetTxt, "zyoUma" & j, sirusi(minaUma(j)) & minaUma(j) & "番 ", 1, -1)
            TweetTxt = Replace(TweetTxt, "ave" & j, Format(spAve(minaUma(j), 0), "##"), 1, -1)
        Next

        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If
        My.Computer.Clipboard.SetText(TweetTxt)
    End Sub


    ''' <summary>
    ''' Fills NarSyuuyaku01.txt. Unlike the graph builders, it writes R_zyo as it is, not through
    ''' F_nagoyaName. Its race-title token is raceName with a lower-case r, and Replace matches case
    ''' exactly, so a Racename token would be left in place.
    ''' </summary>
    Private Sub SyuuyakuSisuu()

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarSyuuyaku01.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", R_zyo, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "raceName", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        ' Removes every full-width Ｊ in the whole text, including any already inserted from R_zyo
        ' or the race title.
        TweetTxt = Replace(TweetTxt, "Ｊ", "", 1, -1)


        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If
        My.Computer.Clipboard.SetText(TweetTxt)
    End Sub

    ''' <summary>
    ''' Fills NarGraph.txt the same way as Chart, but the target horse is the combo index minus 5.
    ''' </summary>
    Private Sub Graph(GraphSyu As String)

        Dim TweetTxt As String
        Dim TweetTmp As String

        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarGraph.txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        TweetTxt = TweetTxt

        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        Dim i As Integer, j As Integer

        Dim minaUma(8) As Integer

        For i = 1 To R_tousuu
            '印文字列置換

            Select Case sirusi(i)
                Case "◎"
                    minaUma(1) = i
                Case "○"
                    minaUma(2) = i
                Case "▲"
                    minaUma(3) = i
                Case "△"
                    minaUma(4) = i
                Case "×"
                    minaUma(5) = i
                Case "★"
                    minaUma(6) = i
                Case "☆"
                    minaUma(6) = i

            End Select

        Next

        For j = 1 To 5
            TweetTxt = Replace(TweetTxt, "zyoUma" & j, sirusi(minaUma(j)) & minaUma(j) & "番 ", 1, -1)
            TweetTxt = Replace(TweetTxt, "ave" & j, Format(spAve(minaUma(j), 0), "##"), 1, -1)
        Next


        '番号を設定する
        Dim tarUmaNo As Integer
        ' Graph entries start at index 6, which gives horse 1; index 9 gives horse 4.
        tarUmaNo = Frm08Twitter.ComboBox1.SelectedIndex - 5
        If GraphSyu = "" Then
            '上位表示
            TweetTxt = Replace(TweetTxt, "tarUmaNo", "■" & minaUma(tarUmaNo) & "番" & Mid(U_name(minaUma(tarUmaNo)), 1, 7) & " 予想印" & sirusi(minaUma(tarUmaNo)) & " 予想指数" & Format(anaSisuuLast(minaUma(tarUmaNo)), "###"), 1, -1)
        Else
            '全部表示
            Dim tarSirusi As String
            ' An unmarked horse shows "-" after 予想印.
            If sirusi(tarUmaNo) = "" Then
                tarSirusi = "-"
            Else
                tarSirusi = sirusi(tarUmaNo)
            End If
            TweetTxt = Replace(TweetTxt, "tarUmaNo", "■" & tarUmaNo & "番" & Mid(U_name(tarUmaNo), 1, 7) & " 予想印" & tarSirusi & " 予想指数" & Format(anaSisuuLast(tarUmaNo), "###"), 1, -1)
            TweetTxt = Replace(TweetTxt, "評価上位4頭分", "全馬のグラフ", 1, -1)

        End If

        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If
        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub

    Private Sub Free()
        Dim TweetTxt As String
        Dim TweetTmp As String

        ' The template number is the index plus one, with two digits: index 0 reads NarFree01.txt
        ' and index 1 reads NarFree02.txt.
        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\NarFree" & Format(Frm08Twitter.ComboBox1.SelectedIndex + 1, "00") & ".txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", F_nagoyaName(R_zyo), 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "Racename", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If
        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub

    ''' <summary>
    ''' Fills a numbered template like SyuuyakuSisuu does. It then adds a four-line table of the
    ''' highest senkoSisuu values and a five-line table of rates for the first five rows of Zyuni.
    ''' </summary>
    Private Sub Sisuu()

        Dim TweetTxt As String
        Dim TweetTmp As String

        ' The file number is the index minus one: index 2 reads Nar01.txt and index 5 reads
        ' Nar04.txt.
        Using FileR As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\Nar" & Format(Frm08Twitter.ComboBox1.SelectedIndex - 1, "00") & ".txt", System.Text.Encoding.Default)
            TweetTxt = ""
            Do Until FileR.EndOfStream = True
                TweetTmp = FileR.ReadLine()
                TweetTxt = TweetTxt & vbCrLf & TweetTmp
            Loop
        End Using

        TweetTxt = TweetTxt
        '場名文字列置換
        TweetTxt = Replace(TweetTxt, "keibazyo", R_zyo, 1, -1)

        'レース情報置換
        TweetTxt = Replace(TweetTxt, "R_date", Format$(R_date, "M/d"), 1, -1)

        'レースNo置換
        TweetTxt = Replace(TweetTxt, "R_no", R_no & "R", 1, -1)

        'レース名置換
        TweetTxt = Replace(TweetTxt, "raceName", frm02Kanri.txtInstHyoudai.Text, 1, -1)

        ' As in SyuuyakuSisuu, every full-width Ｊ is removed after the race fields are inserted.
        TweetTxt = Replace(TweetTxt, "Ｊ", "", 1, -1)


        If frm02Kanri.CheckBox2.Checked Then
            '最終レースチェック対策
            TweetTxt = Replace(TweetTxt, "最終レース", "重賞", 1, -1)
        End If

        Dim j As Integer

        ' Rows 1 to 7 hold a ranking, best first, and row 0 is never read. Column 0 holds the
        ' horse number and column 1 the score. Starting scores of -100 mean only values above -100
        ' can enter.
        Dim senkouSenten(7, 1) As Single

        For j = 0 To 7
            senkouSenten(j, 0) = 0
            senkouSenten(j, 1) = -100
        Next

        ' Scans horses 1 to 16 whatever R_tousuu is. A horse with an empty name or a zero
        ' senkoSisuu is skipped.
        For U_no = 1 To 16

            If U_name(U_no) <> "" And senkoSisuu(U_no) <> 0 Then
                Dim tekiHate As Single
                tekiHate = senkoSisuu(U_no)

                ' Insertion sort: the first rank whose score is lower takes this horse, and the
                ' ranks below move down one. Example: 50 for horse 1, then 80 for horse 2, then 60
                ' for horse 3 gives 2:80, 3:60, 1:50. Ties use a strict >, so the lower horse
                ' number stays ahead.
                If tekiHate > senkouSenten(1, 1) Then

                    ' Shifting from rank 6 downward overwrites rank 7, so the horse that was
                    ' seventh drops out.
                    For k = 6 To 1 Step -1
                        senkouSenten(k + 1, 0) = senkouSenten(k, 0)
                        senkouSenten(k + 1, 1) = senkouSenten(k, 1)
                    Next

                    senkouSenten(1, 0) = U_no
                    senkouSenten(1, 1) = senkoSisuu(U_no)


                ElseIf tekiHate > senkouSenten(2, 1) Then

                    For k = 6 To 2 Step -1
                        senkouSenten(k + 1, 0) = senkouSenten(k, 0)
                        senkouSenten(k + 1, 1) = senkouSenten(k, 1)
                    Next

                    senkouSenten(2, 0) = U_no
                    senkouSenten(2, 1) = senkoSisuu(U_no)


                ElseIf tekiHate > senkouSenten(3, 1) Then

                    For k = 6 To 3 Step -1
                        senkouSenten(k + 1, 0) = senkouSenten(k, 0)
                        senkouSenten(k + 1, 1) = senkouSenten(k, 1)
                    Next

                    senkouSenten(3, 0) = U_no
                    senkouSenten(3, 1) = senkoSisuu(U_no)


                ElseIf tekiHate > senkouSenten(4, 1) Then

                    For k = 6 To 4 Step -1
                        senkouSenten(k + 1, 0) = senkouSenten(k, 0)
                        senkouSenten(k + 1, 1) = senkouSenten(k, 1)
                    Next

                    senkouSenten(4, 0) = U_no
                    senkouSenten(4, 1) = senkoSisuu(U_no)


                ElseIf tekiHate > senkouSenten(5, 1) Then

                    For k = 6 To 5 Step -1
                        senkouSenten(k + 1, 0) = senkouSenten(k, 0)
                        senkouSenten(k + 1, 1) = senkouSenten(k, 1)
                    Next

                    senkouSenten(5, 0) = U_no
                    senkouSenten(5, 1) = senkoSisuu(U_no)


                ElseIf tekiHate > senkouSenten(6, 1) Then

                    For k = 6 To 6 Step -1
                        senkouSenten(k + 1, 0) = senkouSenten(k, 0)
                        senkouSenten(k + 1, 1) = senkouSenten(k, 1)
                    Next

                    senkouSenten(6, 0) = U_no
                    senkouSenten(6, 1) = senkoSisuu(U_no)


                ElseIf tekiHate > senkouSenten(7, 1) Then

                    ' Rank 7 is simply overwritten, since nothing ranks below it.
                    senkouSenten(7, 0) = U_no
                    senkouSenten(7, 1) = senkoSisuu(U_no)

                End If

            End If
        Next

        Dim tempSenkouWeb As String
        Dim strUma As String

        ' Only the top four ranks are printed. A rank never filled shows horse 0 and -100.
        For k = 1 To 4
            If sirusi(senkouSenten(k, 0)) = "" Then
                strUma = "ー"
            Else
                strUma = sirusi(senkouSenten(k, 0))
            End If

            ' #,##0 rounds to a whole number with thousands separators, so 1234.5 prints as 1,235.
            tempSenkouWeb = tempSenkouWeb & senkouSenten(k, 0) & "番" & strUma & " " & Format(senkouSenten(k, 1), "#,##0") & vbCrLf
        Next


        TweetTxt = Replace(TweetTxt, "tempSenkouWeb", tempSenkouWeb, 1, -1)

        Dim strTaisen As String
        strTaisen = ""
        ' Each of the first five Zyuni horses gets one line with its mark, or ー when it has none.
        For k = 1 To 5
            If sirusi(Zyuni(k, 0)) = "" Then
                strUma = "ー"
            Else
                strUma = sirusi(Zyuni(k, 0))
            End If

            ' The rate is the first anaTaisen value over the sum of the first two. For example, 3
            ' and 1 give 0.75, shown as 75%. A zero sum prints 0% instead of dividing by zero.
            If anaTaisen(Zyuni(k, 0), 0, 0) + anaTaisen(Zyuni(k, 0), 0, 1) > 0 Then
                Dim wPer As Single
                wPer = anaTaisen(Zyuni(k, 0), 0, 0) / (anaTaisen(Zyuni(k, 0), 0, 0) + anaTaisen(Zyuni(k, 0), 0, 1))

                strTaisen = strTaisen & strUma & Zyuni(k, 0) & "番 " & "先着率" & Format(wPer, "#0%") & vbCrLf
            Else
                strTaisen = strTaisen & strUma & Zyuni(k, 0) & "番 " & "先着率" & Format(0, "#0%") & vbCrLf
            End If


        Next

        ' tempSenkouWeb and strTaisen each end with a line break, so every table row sits on its
        ' own line in the template.
        TweetTxt = Replace(TweetTxt, "strTaisen", strTaisen, 1, -1)

        ' A line break is added at the end, so this text both starts and ends with one.
        TweetTxt = TweetTxt & vbCrLf

        My.Computer.Clipboard.SetText(TweetTxt)

    End Sub
End Module
End Namespace
