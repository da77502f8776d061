' Loads a finished race's result page, reads the finishing order, popularity and payouts, then
' shows them in the main form's grids, draws a result image with post text, or builds short
' clipboard text. pReadKextuka fills the module payout fields and the shared U_cyaku and U_ninki
' tables, and the output routines read them. The module array cyaku maps finishing place to horse
' number. pYouTubeOut and subKyousouKextuka rebuild cyaku from U_cyaku, but pTwitterOut uses it as
' it finds it, so subKyousouKextuka has to run before pTwitterOut.
Namespace NarTipsterGOLD
Module Module43
    ''' <summary>
    ''' Payouts in yen for the current race. pReadKextuka resets them to zero and then sets them
    ''' from the page. subKyousouKextuka replaces the five straight-bet values from the database
    ''' when tansyo is still zero.
    ''' </summary>
    Private tansyo As Integer
    Private umahuku As Integer
    Private umatan As Integer
    Private sanrenhuku As Integer
    Private sanrentan As Integer
    Private wakuren As Integer
    Private wakurentan As Integer

    ''' <summary>
    ''' Created when the module is first used, with the size of a picture box on the main form, so
    ''' that form must already exist by then; g02 draws onto this bitmap.
    ''' </summary>
    Private canvas02 As Bitmap = New Bitmap(frm00Main.picInstaHyoudai02.Width, frm00Main.picInstaHyoudai02.Height)
    Private g02 As Graphics = Graphics.FromImage(canvas02)

    ''' <summary>
    ''' The order matters here: parse first, then build the grids (False keeps the verification grid
    ''' visible and also refills cyaku), then draw the image and post text, which read cyaku.
    ''' </summary>
    Sub subKextukaSokuhou()
        Call pReadKextuka()
        Call subKyousouKextuka(False)
        Call pTwitterOut()

    End Sub

    ''' <summary>
    ''' Builds only the short clipboard summary; pYouTubeOut rebuilds cyaku itself, so no grid step
    ''' is needed first.
    ''' </summary>
    Sub subYouTubeKextuka()
        Call pReadKextuka()
        Call pYouTubeOut()
    End Sub

    ''' <summary>
    ''' Indexed by finishing place, holding the horse number; 19 slots cover places 1 to 18, and
    ''' slot 0 stays unused.
    ''' </summary>
    Private cyaku() As Integer = New Integer(18) {}

    Private Sub pYouTubeOut()
        Dim i As Integer
        Dim j As Integer
        Dim intCyaku As Integer
        Dim strMeigara As String


        '新搬送・出馬反映 
        For i = 1 To R_tousuu
            ' Inverts U_cyaku (horse number to place) into place to horse number: if horse 7
            ' finished first, U_cyaku(7,0)=1, so cyaku(1)=7.
            cyaku(U_cyaku(i, 0)) = i
        Next i

        ' Produces a heading, three lines such as "1着 ◎7番", a blank line, then the win, quinella
        ' and trio payouts.
        Dim strClipBord = "《結果》" + vbCrLf

        For i = 1 To 3
            Dim strCyaku = ""
            ' userSirusi is indexed by horse number; a horse with no mark is written as 無印.
            If userSirusi(cyaku(i)) = "" Then
                strCyaku = "無印"
            Else
                strCyaku = userSirusi(cyaku(i))
            End If
            strClipBord = strClipBord & i & "着 " & strCyaku & cyaku(i) & "番" & vbCrLf
        Next

        strClipBord = strClipBord + vbCrLf
        strClipBord = strClipBord & "単勝  :" & tansyo & "円" & vbCrLf
        strClipBord = strClipBord & "馬連  :" & umahuku & "円" & vbCrLf
        strClipBord = strClipBord & "三連複:" & sanrenhuku & "円" & vbCrLf

        ' Replaces whatever the clipboard held before.
        Clipboard.SetText(strClipBord)

    End Sub
    Private Sub pReadKextuka()


        Dim wkYmd As String
        Dim wkBabaCode As String
        Dim adrhospital As String
        Dim strWK As String
        Dim intPosi As Integer
        Dim intPosiO As Integer
        Dim intPosiG As Integer
        Dim intPosiG2 As Integer
        Dim wktousuu As Integer
        Dim str1 As String = ""
        Dim str2 As String = ""
        Dim wkRno As String
        Dim strWaku1 As String
        Dim strWaku2 As String
        Dim strUma1 As String
        Dim strUma2 As String
        Dim strUma3 As String
        Dim intUma1 As Integer


        '競争名
        Dim strMeigara As String

        '競争条件        
        Dim strJyoken As String

        '距離
        Dim strKyori As String

        '馬場状態
        Dim strBabaJyoutai As String

        '行番号
        Dim line0 As Integer = 0

        ' These are cleared first so that an early exit leaves zeros, and subKyousouKextuka takes
        ' a zero tansyo as its cue to load stored payouts.
        tansyo = 0
        umahuku = 0
        umatan = 0
        sanrenhuku = 0
        sanrentan = 0
        wakuren = 0
        wakurentan = 0

        '成績サイトからdownload用アドレスを設定する
        adrhospital = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
        ' The date goes into the query as year, month and day joined by %2f, the URL-encoded
        ' slash; Format(R_no, "##") writes the race number without a leading zero.
        adrhospital = adrhospital + "/RaceMarkTable?k_raceDate=" + Format(R_date, "yyyy")
        adrhospital = adrhospital + "%2f" + Format(R_date, "MM")
        adrhospital = adrhospital + "%2f" + Format(R_date, "dd")
        adrhospital = adrhospital + "&k_raceNo=" + Format(R_no, "##")
        adrhospital = adrhospital + "&k_babaCode=" + F_Convert_zyocode(R_zyo)

        frm00Main.StatusLabel1.Text = "成績読込中・・・"
        ' All parsing below works on strHtml, which must hold this page once the call returns.
        Call FunWebReadHtml(adrhospital, 10)

        'データ取得
        Dim adrpos As Integer
        Dim Kind As String
        Dim i As Integer
        Dim iip As Integer
        Dim intWk1 As Integer
        Dim intWk2 As Integer
        Dim intUmaBan As Integer
        Dim strPatern As String

        ' adrpos is one forward cursor (a 1-based InStr position) shared by every section below.
        ' Each search starts where the previous one ended, so the sections are found only in page
        ' order: win, bracket quinella, quinella, bracket exacta, exacta, trio, trifecta.
        adrpos = 1

        '出走馬の順位と人気を取得
        For i = 1 To R_tousuu
            strPatern = "<tr bgcolor=""#FFFFFF"" align=""center"">"
            ' When fewer result rows exist than runners, control jumps to the exit and the payouts
            ' stay at zero.
            adrpos = InStr(adrpos, strHtml, strPatern)
            If adrpos = 0 Then
                intUmaBan = 0
                GoTo Read_kekka_Exit
            Else
                adrpos = InStr(adrpos, strHtml, "<span class=""bold"">")
                intPosi = InStr(adrpos, strHtml, "</span>")
                ' 19 is the length of the bold span opening tag, so the cut text is the place
                ' shown in that row. Non-numeric text becomes 0, which never equals a loop counter
                ' of 1 or more.
                If IsNumeric(Mid(strHtml, adrpos + 19, intPosi - adrpos - 19)) = True Then
                    intUmaBan = CInt(Mid(strHtml, adrpos + 19, intPosi - adrpos - 19))
                Else
                    'n/Aの処理
                    intUmaBan = 0
                End If
                ' A row is used only when its place equals the loop counter, so places must appear
                ' in ascending order for each runner to be found.
                If intUmaBan = i Then  '勝者表の行のとき
                    ' The horse number sits in the second nowrap cell after the place. The first
                    ' search skips 10 characters to get past the first cell, and 11 is the length
                    ' of the cell tag.
                    adrpos = InStr(intPosi, strHtml, "<td nowrap>")
                    adrpos = InStr(adrpos + 10, strHtml, "<td nowrap>")
                    intPosi = InStr(adrpos + 10, strHtml, "</td>")
                    wktousuu = CInt(Mid(strHtml, adrpos + 11, intPosi - adrpos - 11))
                    U_cyaku(wktousuu, 0) = intUmaBan

                    '最初の小さい数字
                    adrpos = InStr(adrpos, strHtml, "</tr>")
                    ' The popularity is the last cell of the row. Stepping 10 characters back from
                    ' the row end finds that cell's closing tag, and the nearest > after the point
                    ' 5 characters before that tag opens its text.
                    intPosi = InStr(adrpos - 10, strHtml, "</td>")
                    adrpos = InStr(intPosi - 5, strHtml, ">")
                    U_ninki(wktousuu, 0) = CInt(Mid(strHtml, adrpos + 1, intPosi - adrpos - 1))
                End If
            End If
        Next i

        '出走馬の順位と人気を取得 新馬体反映
        Dim moto(18) As Integer
        ' moto(place) = horse number, rebuilt here from the freshly parsed U_cyaku; for example,
        ' moto(1)=7 means horse 7 won.
        For i = 1 To R_tousuu
            moto(U_cyaku(i, 0)) = i
        Next i

        '単勝明細取得 
        adrpos = InStr(adrpos, strHtml, "dbdata7"">")
        intPosi = InStr(adrpos + 10, strHtml, "</td>")
        strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
        If CInt(strWK) = moto(1) Then
            adrpos = InStr(adrpos, strHtml, "dbdata2"">")
            ' The amount is the text between the payout cell marker and the yen sign.
            intPosi = InStr(adrpos + 10, strHtml, "円")
            strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
            tansyo = CInt(strWK)
        End If

        '枠連複取得
        intWk1 = InStr(100, strHtml, "枠連複")
        If intWk1 > 0 Then
            ' The bracket quinella key puts the lower bracket number first, using the brackets of
            ' the first two horses in U_waku.
            If moto(1) < moto(2) Then
                strWaku1 = U_waku(moto(1), 0) & "-" & U_waku(moto(2), 0)
            Else
                strWaku1 = U_waku(moto(2), 0) & "-" & U_waku(moto(1), 0)
            End If

            'データ取得
            adrpos = InStr(adrpos, strHtml, strWaku1)
            adrpos = InStr(adrpos, strHtml, "dbdata2"">")
            intPosi = InStr(adrpos + 10, strHtml, "円")
            strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
            wakuren = CInt(strWK)
        End If

        'str1 - str2 馬連複取得
        If moto(1) < moto(2) Then
            ' The quinella key is unordered, so the smaller horse number comes first: winners 7
            ' and 3 give "3-7".
            strUma1 = moto(1) & "-" & moto(2)
        Else
            strUma1 = moto(2) & "-" & moto(1)
        End If

        'データ取得
        adrpos = InStr(adrpos, strHtml, strUma1)
        adrpos = InStr(adrpos, strHtml, "dbdata2"">")
        intPosi = InStr(adrpos + 10, strHtml, "円")
        strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
        umahuku = CInt(strWK)

        '枠連単取得
        intWk2 = InStr(100, strHtml, "枠連単")
        If intWk2 > 0 Then

            ' The bracket exacta key keeps finishing order (winner's bracket first) instead of
            ' sorting.
            strWaku1 = U_waku(moto(1), 0) & "-" & U_waku(moto(2), 0)
            adrpos = InStr(adrpos, strHtml, strWaku1)
            adrpos = InStr(adrpos, strHtml, "dbdata2"">")
            intPosi = InStr(adrpos + 10, strHtml, "円")
            strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
            wakuren = CInt(strWK)
        End If

        'str1 - str2 馬連単取得
        strUma1 = moto(1) & "-" & moto(2)
        adrpos = InStr(adrpos, strHtml, strUma1)
        adrpos = InStr(adrpos, strHtml, "dbdata2"">")
        intPosi = InStr(adrpos + 10, strHtml, "円")
        strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
        umatan = CInt(strWK)

        'str1 - str2 - str3 3連複取得
        If moto(1) < moto(2) And moto(2) < moto(3) Then
            strUma1 = moto(1) & "-" & moto(2) & "-" & moto(3)
        Else
            If moto(1) < moto(3) And moto(3) < moto(2) Then
                strUma1 = moto(1) & "-" & moto(3) & "-" & moto(2)
            Else
                If moto(2) < moto(1) And moto(1) < moto(3) Then
                    strUma1 = moto(2) & "-" & moto(1) & "-" & moto(3)
                Else
                    If moto(2) < moto(3) And moto(3) < moto(1) Then
                        strUma1 = moto(2) & "-" & moto(3) & "-" & moto(1)
                    Else
                        If moto(3) < moto(1) And moto(1) < moto(2) Then
                            strUma1 = moto(3) & "-" & moto(1) & "-" & moto(2)
                        Else
                            strUma1 = moto(3) & "-" & moto(2) & "-" & moto(1)
                        End If
                    End If
                End If
            End If
        End If

        'データ取得
        adrpos = InStr(adrpos, strHtml, strUma1)
        adrpos = InStr(adrpos, strHtml, "dbdata2"">")
        intPosi = InStr(adrpos + 10, strHtml, "円")
        strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
        sanrenhuku = CInt(strWK)

        ''1,2,3
        strUma1 = moto(1) & "-" & moto(2) & "-" & moto(3)
        adrpos = InStr(adrpos, strHtml, strUma1)
        adrpos = InStr(adrpos, strHtml, "dbdata2"">")
        intPosi = InStr(adrpos + 10, strHtml, "円")
        strWK = Mid(strHtml, adrpos + 9, intPosi - adrpos - 9)
        sanrentan = CInt(strWK)


' Reached when a place row is missing, skipping every payout search.
Read_kekka_Exit:


    End Sub
    Private Sub pTwitterOut()
        ' The output folder is cleared before the new image is saved into it.
        F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        Dim bmp = New Bitmap("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\アイコン元船橋ナイター.jpeg")
        frm09Debug.PictureBox1.Image = bmp
        ' Drawing is done on a new Bitmap copied from the loaded template, not on the bitmap read
        ' from the file.
        frm09Debug.PictureBox1.Image = New Bitmap(bmp)
        Dim g As Graphics = Graphics.FromImage(frm09Debug.PictureBox1.Image)
        Dim fnt = New Font("HG創英角ｺﾞｼｯｸUB", 30)
        ' The heading shows the venue name, the date with a culture-formatted weekday, and the
        ' race number.
        Dim str As String = "《 " + F_nagoyaName(R_zyo) + "競馬 " + Format(R_date, "M月d日(ddd)")
        str = str & " " & R_no & "R 結果》"
        g.DrawString(str, fnt, Brushes.Navy, 5, 1)

        '予想買い目
        Dim voteLeft As Single
        Dim voteTop As Single
        Dim boxWidth() As Single
        Dim boxHeight As Single
        Dim aPen As Pen

        '３連複ネーム取得
        Dim strMeigara As String

        Dim price As Integer
        Dim intWork As Integer
        Dim i As Integer

        ' Blank marks become a dash so that every mark box shows something. This writes into the
        ' shared sirusi array, so later readers see the dashes too.
        For i = 1 To R_tousuu
            If sirusi(i) = "" Then
                sirusi(i) = "ー"
            End If
        Next i

        Dim str2Left As Single
        Dim str2Top As Single
        Dim bmp2 As Bitmap
        Dim mesu As Integer
        Dim gyoNo As Integer

        '出走表 
        str = "             偏差値" + vbCrLf
        For i = 1 To R_tousuu
            str = str + String.Format("{0, 2}", i) + "着 "
            If Not sirusi(cyaku(i)) = "" Then
                str = str + sirusi(cyaku(i)) + " "
            Else
                str = str + "　 "
            End If
            str = str + String.Format("{0, 2}", cyaku(i)) + "番 "
            str = str + Format(anaHensaChi(cyaku(i)), "##0.0") + " " + hensaChiRank(cyaku(i))
            str = str + vbCrLf
        Next
        ' A smaller font is used from 17 runners up so the taller table still fits the image.
        If (R_tousuu < 17) Then
            fnt = New Font("HG創英角ｺﾞｼｯｸUB", 25)
        Else
            fnt = New Font("HG創英角ｺﾞｼｯｸUB", 21)
        End If
        str2Left = 80
        str2Top = 50
        g.DrawString(str, fnt, Brushes.Navy, str2Left, str2Top)

        '買い目出力
        fnt = New Font("HG創英角ｺﾞｼｯｸUB", 25)

        ' The payout table has five rows, each 40 pixels high, from y=80. Its columns start at
        ' x=650, 800 and 950, with widths 150, 150 and 200.
        boxHeight = 40
        ReDim boxWidth(5)

        aPen = New Pen(Color.Black, 2)

        boxWidth(1) = 150
        voteLeft = 650
        voteTop = 80
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(1), boxHeight)
        str = "単勝"
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        boxWidth(2) = 150
        voteLeft = 650 + boxWidth(1)
        voteTop = 80
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(2), boxHeight)
        str = sirusi(cyaku(1))
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        boxWidth(3) = 200
        voteLeft = 650 + boxWidth(1) + boxWidth(2)
        voteTop = 80
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(3), boxHeight)
        str = Format(tansyo, "#,##0円")
        ' Pads the amount toward 9 characters so the amounts line up on the right. "1,230円" is 6
        ' long, giving 3 spaces; a gap of exactly 1 gets no padding because the test is >1.
        Dim moji As Integer = 9 - Len(str)
        If moji > 1 Then
            For intWork = 1 To moji
                str = " " + str
            Next
        End If
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        '馬連複
        voteLeft = 650
        voteTop = 80 + boxHeight * 1
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(1), boxHeight)
        str = "馬連複"
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(2), boxHeight)
        ' The middle box joins the marks of the horses that make up the bet, in finishing order.
        str = sirusi(cyaku(1)) + sirusi(cyaku(2))
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1) + boxWidth(2)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(3), boxHeight)
        str = Format(umahuku, "#,##0円")
        moji = 9 - Len(str)
        If moji > 1 Then
            For intWork = 1 To moji
                str = " " + str
            Next
        End If
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        '馬連単
        voteLeft = 650
        voteTop = 80 + boxHeight * 2
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(1), boxHeight)
        str = "馬連単"
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(2), boxHeight)
        str = sirusi(cyaku(1)) + sirusi(cyaku(2))
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1) + boxWidth(2)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(3), boxHeight)
        str = Format(umatan, "#,##0円")
        moji = 9 - Len(str)
        If moji > 1 Then
            For intWork = 1 To moji
                str = " " + str
            Next
        End If
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)


        '3連複
        voteLeft = 650
        voteTop = 80 + boxHeight * 3
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(1), boxHeight)
        str = "3連複"
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(2), boxHeight)
        str = sirusi(cyaku(1)) + sirusi(cyaku(2)) + sirusi(cyaku(3))
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1) + boxWidth(2)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(3), boxHeight)
        str = Format(sanrenhuku, "#,##0円")
        moji = 9 - Len(str)
        If moji > 1 Then
            For intWork = 1 To moji
                str = " " + str
            Next
        End If
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        '３連単
        voteLeft = 650
        voteTop = 80 + boxHeight * 4
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(1), boxHeight)
        str = "3連単"
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(2), boxHeight)
        str = sirusi(cyaku(1)) + sirusi(cyaku(2)) + sirusi(cyaku(3))
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        voteLeft = 650 + boxWidth(1) + boxWidth(2)
        g.DrawRectangle(aPen, voteLeft, voteTop, boxWidth(3), boxHeight)
        str = Format(sanrentan, "#,##0円")
        moji = 9 - Len(str)
        If moji > 1 Then
            For intWork = 1 To moji
                str = " " + str
            Next
        End If
        g.DrawString(str, fnt, Brushes.Navy, voteLeft + 5, voteTop + 5)

        frm09Debug.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        ' Saves the drawn image as a JPEG into the folder cleared above; the debug form then shows
        ' it.
        frm09Debug.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\レース結果Icon.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)

        frm09Debug.Show()

        Dim strClipBord = ""

        ' Each line is added with a line break in front of it, so the text starts with an empty
        ' line.
        Using sr As System.IO.StreamReader = New System.IO.StreamReader("C:\VB\Shop\motoTxt\Twittre投稿NarTipster\当日投稿-競争結果.txt", System.Text.Encoding.UTF8)
            While Not sr.EndOfStream
                Dim line As String = sr.ReadLine()
                strClipBord = strClipBord + vbCrLf + line
            End While
        End Using

        ' The template carries fixed venue and race text plus the markers kextuka and NoteURL, and
        ' each is swapped for the current race's values.
        strClipBord = Replace(strClipBord, "金沢競馬", F_nagoyaName(R_zyo) + "競馬")
        strClipBord = Replace(strClipBord, "11R", R_no & "R")

        'Note記事から偏差値順に並べた本文に書き換え  上位3件
        str = ""
        ' Builds the same lines as the image table, but only for the top three places.
        For i = 1 To 3
            str = str + String.Format("{0, 2}", i) + "着 "
            If Not sirusi(cyaku(i)) = "" Then
                str = str + sirusi(cyaku(i)) + " "
            Else
                str = str + "　 "
            End If
            str = str + String.Format("{0, 2}", cyaku(i)) + "番 "
            str = str + Format(anaHensaChi(cyaku(i)), "##0.0") + " " + hensaChiRank(cyaku(i))
            str = str + vbCrLf
        Next
        strClipBord = Replace(strClipBord, "kextuka", str)

        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        ' The # delimiters form a date literal in the query; AddDays(0) leaves the race date
        ' unchanged.
        Dim strSelect = "SELECT * FROM T_NoteAdress"
        strSelect = strSelect + " WHERE  R_date = #" + Format(R_date.AddDays(0), "yyyy/MM/dd") + "#"
        strSelect = strSelect + " AND  R_zyo = '全場'"
        'レコードセット
        Dim rs As New ADODB.Recordset
        'レコードセットオープン
        rs.Open(strSelect, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' With no row for the date, the user is prompted and a fixed placeholder is put in its
        ' place.
        If rs.RecordCount = 0 Then
            MsgBox("NoteURLを登録してください")
            strClipBord = Replace(strClipBord, "NoteURL", "https://note.com/sample_tipster")
        Else
            strClipBord = Replace(strClipBord, "NoteURL", CStr(rs("NoteURL").Value))
        End If

        rs.Close()
        ' dbCon01 is the shared connection opened by ADO_dbOpen, closed here once the lookup is
        ' done.
        dbCon01.Close()

        My.Computer.Clipboard.SetText(strClipBord)

        frm00Main.StatusLabel1.Text = "完了！クリップボードへ出力済み"

    End Sub
    ''' <summary>
    ''' With booOut True, the verification tab is removed and its grid stays hidden. With False, the
    ''' grid is shown again and booInsta, set True during the build, is reset to False.
    ''' </summary>
    Public Sub subKyousouKextuka(booOut As Boolean)
        frm00Main.butKanri.Visible = False
        frm00Main.Button5.Visible = False

        If booOut Then
            frm00Main.TabMain.TabPages.Remove(frm00Main.TabPage10)
            frm00Main.gridKensyou.Visible = False
        End If

        booInsta = True

        '新馬体反映
        For hh = 1 To R_tousuu
            ' Same place-to-horse inversion as in pYouTubeOut; it also prepares cyaku for
            ' pTwitterOut.
            cyaku(U_cyaku(hh, 0)) = hh
        Next

        Dim dg As DataGridView = frm00Main.gridKyoSeiseki
        Dim hh0 As Integer
        Dim iip As Integer

        With dg
            .ColumnCount = 9
            ' Row 0 is the heading row and rows 1 to R_tousuu hold one place each.
            .RowCount = R_tousuu + 1
            For hh0 = 0 To .ColumnCount - 1
                .Columns(hh0).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Next
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 13)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .DefaultCellStyle.SelectionBackColor = Color.White
            .ReadOnly = True
        End With

        ' Shades the first row of a different grid, DataGridView1, rather than the results grid.
        For hh0 = 0 To frm00Main.DataGridView1.ColumnCount - 1
            frm00Main.DataGridView1.Item(hh0, 0).Style.BackColor = Color.LightGray
        Next

        ' Columns are place, mark, horse number, name, deviation, 連対率 and popularity; the heading
        ' cells in row 0 are rewritten on every pass.
        For hh = 1 To R_tousuu
            frm00Main.gridKyoSeiseki.Item(0, hh).Value = hh & "着"
            frm00Main.gridKyoSeiseki.Item(1, hh).Value = sirusi(cyaku(hh))
            frm00Main.gridKyoSeiseki.Item(2, hh).Value = cyaku(hh) & "番"
            frm00Main.gridKyoSeiseki.Item(3, hh).Value = U_name(cyaku(hh))
            frm00Main.gridKyoSeiseki.Item(4, hh).Value = Format(anaHensaChi(cyaku(hh)), "##0.0")
            frm00Main.gridKyoSeiseki.Item(4, 0).Value = "偏差値"
            frm00Main.gridKyoSeiseki.Item(6, hh).Value = U_ninki(cyaku(hh), 0)
            frm00Main.gridKyoSeiseki.Item(5, 0).Value = "連対率"
            ' The % format multiplies by 100, so 0.25 is shown as "25%".
            frm00Main.gridKyoSeiseki.Item(5, hh).Value = Format(anaRentaiRitu(cyaku(hh)), "##0%")
            frm00Main.gridKyoSeiseki.Item(6, 0).Value = "人気"
        Next
        Call subFitGrid(frm00Main.gridKyoSeiseki)

        ' When the page gave no win payout, the stored race record is read instead. The drive
        ' letter comes from the first character of F_myPath, and single quotes in R_code are
        ' doubled for the SQL literal.
        If tansyo = 0 Then
            Dim strRecord52 As String
            Dim rs1 As New ADODB.Recordset
            Dim rs2 As New ADODB.Recordset

            ADO_dbOpen(1, Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "YOUR_DB_PASSWORD")
            'データシェイプ　
            strRecord52 = "SELECT * FROM T_Rdata WHERE R_code = '" + Replace(R_code, "'", "''") + "'"


            'データシェイプをオープン（成績の追加読み込み 騎手・道中）
            rs1.Open(strRecord52, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            'リクエストするレコードがある場合は成績を読み込む
            If rs1.RecordCount > 0 Then
                ' Only the five straight-bet payouts are restored; the bracket values are left at
                ' zero.
                tansyo = CInt(rs1("R_tansyo").Value)
                umahuku = CInt(rs1("R_umahuku").Value)
                umatan = CInt(rs1("R_umatan").Value)
                sanrenhuku = CInt(rs1("R_3huku").Value)
                sanrentan = CInt(rs1("R_3tan").Value)
            End If

            rs1.Close()
            dbCon01.Close()

        End If

        Dim dg3 As DataGridView = frm00Main.gridKextukaOdds

        With dg3
            .ColumnCount = 2
            .RowCount = 5
            For iip = 0 To .ColumnCount - 1
                .Columns(iip).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Next
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .DefaultCellStyle.Font = New Font("MSゴシック", 13)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .ReadOnly = True
        End With

        frm00Main.gridKextukaOdds.Item(0, 0).Value = "単勝"
        ' The "#,###" format turns zero into an empty string, so a missing payout is shown as just
        ' "円".
        frm00Main.gridKextukaOdds.Item(1, 0).Value = Format(tansyo, "#,###") + "円"
        frm00Main.gridKextukaOdds.Item(0, 1).Value = "馬複"
        frm00Main.gridKextukaOdds.Item(1, 1).Value = Format(umahuku, "#,###") + "円"
        frm00Main.gridKextukaOdds.Item(0, 2).Value = "馬単"
        frm00Main.gridKextukaOdds.Item(1, 2).Value = Format(umatan, "#,###") + "円"
        frm00Main.gridKextukaOdds.Item(0, 3).Value = "三連複"
        frm00Main.gridKextukaOdds.Item(1, 3).Value = Format(sanrenhuku, "#,###") + "円"
        frm00Main.gridKextukaOdds.Item(0, 4).Value = "三連単"
        frm00Main.gridKextukaOdds.Item(1, 4).Value = Format(sanrentan, "#,###") + "円"
        Call subFitGrid(frm00Main.gridKextukaOdds)

        If Not booOut Then
            frm00Main.butKanri.Visible = True
            frm00Main.gridKensyou.Visible = True
            frm00Main.Button5.Visible = True
            booInsta = False
        Else
            frm00Main.butKanri.Visible = True
            frm00Main.Button5.Visible = True
        End If


    End Sub
    ''' <summary>
    ''' Mono sizes AllCells columns only when the mode is set, keeps rows 20 high whatever the font,
    ''' and draws no text that does not fit: the grid is fitted to its values here.
    ''' </summary>
    Private Sub subFitGrid(dg As DataGridView)
        dg.AutoResizeColumns()
        For Each row As DataGridViewRow In dg.Rows
            ' Sets every row to the font height plus 6 pixels, overriding the AllCells row sizing
            ' set earlier.
            row.Height = dg.DefaultCellStyle.Font.Height + 6
        Next
    End Sub
    ''' <summary>
    ''' Captures the main form at its current size into a bitmap and saves it as a JPEG, adding
    ''' ".jpg" to the given name; the bitmap is disposed after saving.
    ''' </summary>
    Private Sub outForm01MainToJpeg(strFileName As String)
        Dim bmp = New Bitmap(frm00Main.Width, frm00Main.Height)
        frm00Main.DrawToBitmap(bmp, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))
        bmp.Save(strFileName + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        bmp.Dispose()
    End Sub
End Module
End Namespace
