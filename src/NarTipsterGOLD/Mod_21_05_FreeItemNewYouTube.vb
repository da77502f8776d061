' Builds video narration and caption text for one race from shared module-level race data such as
' U_no, R_date, ZyuniNew and zyuniHensaChi. subGraphClick maps a click position on a form graph to
' one past run, adds phrases about it to the strGraphClick buffers, and copies the composed
' sentence to the clipboard and form text boxes. subYouTubeStart copies a template folder into a
' per-race folder, fills two template text files by literal placeholder replacement, appends them
' there and opens them. subYouTubeZimakuIni reads back the narration file that subYouTubeStart
' writes, so it needs that file to exist. subYouTubeNext then pages through its lines using
' tarCount as the shared cursor.
Namespace NarTipsterGOLD
Module Mod_21_05_FreeItemNewYouTube
    ''' <summary>
    ''' Index in zimakuMoto of the line shown in frm11YouTubeZimaku.TextBox1. subYouTubeZimakuIni
    ''' sets it to 0 and subYouTubeNext moves it.
    ''' </summary>
    Dim tarCount As Integer

    ''' <summary>
    ''' The ComboBox12 text picks the wording mode, and only X is read. Results build up in
    ''' strGraphClick(1) and strGraphClick(2), which this routine never clears, so each click adds
    ''' one more run to the sentence.
    ''' </summary>
    Sub subGraphClick(ByVal X As Single, ByVal Y As Single)
        Select Case frm13YouTubeUmaComent.ComboBox12.Text
            Case "通常"
                '------------------------------------
                Dim lngWaku, lngUmaban As Integer
                '------------------------------------
                Dim tukaCountNew, tukaSumNew As Single
                Dim hyouka, hensaTitle As String


                ' Takes the first non-empty run whose graphX lies strictly within 6 of X, then
                ' stops. For example, with graphX(2) = 100, X = 105 selects run 2 and X = 106 does
                ' not.
                For ii = 0 To lngMaxRireki
                    If U_zyo(U_no, ii) <> "" Then
                        If graphX(ii) - 6 < X And graphX(ii) + 6 > X Then
                            ' Runs 0 to 5 are labelled by how many races ago they were. Older runs
                            ' are labelled by month, taken from the first two digits of the "MMdd"
                            ' date; for example, 0315 gives 3.
                            If ii < 6 Then
                                ' Under the ◎ mark the run is described by finish and distance and
                                ' ends with a line break. Any other mark gives only the distance
                                ' and ends with "、".
                                Select Case sirusi(U_no)
                                    Case "◎"
                                        strGraphClick(1) = strGraphClick(1) & ii & "走前はピンク色の着順が" & U_cyaku(U_no, ii) & "着で"
                                        strGraphClick(1) = strGraphClick(1) & U_kyori(U_no, ii) & vbCrLf
                                    Case Else
                                        strGraphClick(1) = strGraphClick(1) & ii & "走前は" & U_kyori(U_no, ii) & "、"
                                End Select
                                ' The wording depends on the first passing position: 1 means it
                                ' led, values below 10 (0 included) give the position, and 10 or
                                ' more reads as from the back.
                                Select Case U_tuka(U_no, 1, ii) '最初の通過順位で判定
                                    Case Is = 1
                                        strGraphClick(2) = strGraphClick(2) & ii & "走前はハナを切って、"
                                    Case Is < 10
                                        strGraphClick(2) = strGraphClick(2) & ii & "走前は" & U_tuka(U_no, 1, ii) & "番手から、"
                                    Case Is >= 10
                                        strGraphClick(2) = strGraphClick(2) & ii & "走前は後ろから、"
                                End Select

                                ' Adds to a weighted sum where each run weighs 20 minus its
                                ' finish. For example, passing 3rd and finishing 2nd adds 18 to
                                ' tukaCount and 54 to tukaSum. Both totals are not cleared here,
                                ' so the average covers every run added so far.
                                If U_tuka(U_no, 1, ii) > 0 Then
                                    tukaCount = tukaCount + (20 - U_cyaku(U_no, ii))
                                    tukaSum = tukaSum + (U_tuka(U_no, 1, ii) * (20 - U_cyaku(U_no, ii)))
                                End If
                            Else
                                Select Case sirusi(U_no)
                                    Case "◎"
                                        strGraphClick(1) = strGraphClick(1) & CInt(Mid(Format(U_date(U_no, ii), "MMdd"), 1, 2)) & "月はピンク色の着順が" & U_cyaku(U_no, ii) & "着で"
                                        strGraphClick(1) = strGraphClick(1) & U_kyori(U_no, ii) & vbCrLf
                                    Case Else
                                        strGraphClick(1) = strGraphClick(1) & CInt(Mid(Format(U_date(U_no, ii), "MMdd"), 1, 2)) & "月は" & U_kyori(U_no, ii) & "、"
                                End Select
                                Select Case U_tuka(U_no, 1, ii) '最初の通過順位で判定
                                    Case Is = 1
                                        strGraphClick(2) = strGraphClick(2) & CInt(Mid(Format(U_date(U_no, ii), "MMdd"), 1, 2)) & "月はハナを切って、"
                                    Case Is < 10
                                        strGraphClick(2) = strGraphClick(2) & CInt(Mid(Format(U_date(U_no, ii), "MMdd"), 1, 2)) & "月は" & U_tuka(U_no, 1, ii) & "番手から、"
                                    Case Is >= 10
                                        strGraphClick(2) = strGraphClick(2) & CInt(Mid(Format(U_date(U_no, ii), "MMdd"), 1, 2)) & "月は後ろから、"
                                End Select
                                If U_tuka(U_no, 1, ii) > 0 Then
                                    tukaCount = tukaCount + (20 - U_cyaku(U_no, ii))
                                    tukaSum = tukaSum + (U_tuka(U_no, 1, ii) * (20 - U_cyaku(U_no, ii)))
                                End If
                            End If

                            Exit For
                        End If
                    End If
                Next
                ' Weighted average first-pass position. With no weight it stays 0, which falls in
                ' the first band below. Worked case: (pass 1, finish 1) gives 19/19 and (pass 5,
                ' finish 10) gives 10/50, so 69/29 ≈ 2.38, which picks the "好位" type.
                If tukaCount > 0 Then
                    tukaCountNew = tukaSum / tukaCount
                End If

                ' Bands are checked top-down, so each case only needs its upper bound: below 1.5,
                ' 2, 4.5 and 6, then everything else.
                Select Case tukaCountNew
                    Case Is < 1.5
                        hyouka = "ハナを切って逃げが良いタイプ"
                    Case Is < 2
                        hyouka = "逃げ・先行が良いタイプ"
                    Case Is < 4.5
                        hyouka = "好位からの競馬が良いタイプ"
                    Case Is < 6
                        hyouka = "中団からの差し・まくりが良いタイプ"
                    Case Is >= 6
                        hyouka = "後ろ目からの差しが良いタイプ"
                End Select
                strGraphClick(0) = "指数の青線がピークとなっているところを見ていくと" & vbCrLf
                ' Mid drops the final character, the separator left by the last appended phrase,
                ' before the pace section is added.
                strGraphClick(0) = strGraphClick(0) & Mid(strGraphClick(1), 1, Len(strGraphClick(1)) - 1) & vbCrLf & vbCrLf
                strGraphClick(0) = strGraphClick(0) & "展開面を見ていくと" & vbCrLf

                ' This note depends on sirusiNew, while the phrases above depend on sirusi.
                If sirusiNew(U_no) = "◎" Then
                    strGraphClick(0) = strGraphClick(0) & "一角通過順位はオレンジ色の四角" & vbCrLf
                End If
                strGraphClick(0) = strGraphClick(0) & "指数の青線がピークとなっているところを見ていくと" & vbCrLf
                ' The passing phrases are trimmed the same way and closed with "の競馬", followed by
                ' the running-style verdict.
                strGraphClick(0) = strGraphClick(0) & Mid(strGraphClick(2), 1, Len(strGraphClick(2)) - 1) & "の競馬" & vbCrLf
                strGraphClick(0) = strGraphClick(0) & hyouka
                '--------------------------------------

                '--------------------------------------
                strGraphClick(0) = Replace(strGraphClick(0), "1走前", "前走")

                ' The clipboard gets the full composed text. The two form boxes get the raw
                ' per-topic buffers, and only while the form is visible.
                My.Computer.Clipboard.SetText(strGraphClick(0))
                If frm13YouTubeUmaComent.Visible = True Then
                    frm13YouTubeUmaComent.TextBox2.Text = strGraphClick(1)
                    frm13YouTubeUmaComent.TextBox3.Text = strGraphClick(2)
                End If

            ' Both distance modes only add the run label and distance to strGraphClick(1). The
            ' weighted passing totals are left untouched here.
            Case "距離不適", "距離適"
                For ii = 0 To lngMaxRireki
                    If U_zyo(U_no, ii) <> "" Then
                        If graphX(ii) - 6 < X And graphX(ii) + 6 > X Then
                            If ii < 6 Then
                                strGraphClick(1) = strGraphClick(1) & ii & "走前の" & U_kyori(U_no, ii) & "、"
                            Else
                                strGraphClick(1) = strGraphClick(1) & CInt(Mid(Format(U_date(U_no, ii), "MMdd"), 1, 2)) & "月の" & U_kyori(U_no, ii) & "、"
                            End If

                            Exit For
                        End If
                    End If
                Next
                '-------------------------------------------------
                strGraphClick(0) = ""
                ' strGraphClick(0) is rebuilt from scratch, but strGraphClick(1) keeps adding runs
                ' across clicks. An empty strGraphClick(1) gives an empty prefix.
                strGraphClick(0) = strGraphClick(0) & Mid(strGraphClick(1), 1, Math.Max(0, Len(strGraphClick(1)) - 1))
                ' Only the closing clause differs: "距離不適" reads as a dropped index and any other
                ' value as a good index.
                If frm13YouTubeUmaComent.ComboBox12.Text = "距離不適" Then
                    strGraphClick(0) = strGraphClick(0) & "では指数を落としており"
                Else
                    strGraphClick(0) = strGraphClick(0) & "では好指数をマークしており"
                End If
                '-------------------------------------------------
                strGraphClick(0) = Replace(strGraphClick(0), "1走前", "前走")

                ' Unlike the normal mode, TextBox2 gets the composed sentence rather than a
                ' buffer.
                My.Computer.Clipboard.SetText(strGraphClick(0))
                If frm13YouTubeUmaComent.Visible = True Then
                    frm13YouTubeUmaComent.TextBox2.Text = strGraphClick(0)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Non-empty narration lines in file order, at indices 0 to 300.
    ''' </summary>
    Dim zimakuMoto(300) As String

    ''' <summary>
    ''' The folder path is built the same way as in subYouTubeStart, so R_date, R_zyo, R_no and
    ''' TextBox4 must match the values used when the file was written.
    ''' </summary>
    Sub subYouTubeZimakuIni()
        For ii = 0 To 300
            zimakuMoto(ii) = ""
        Next

        ' The folder name joins the date as yyMMdd(ddd), the venue, the race number, "R" and the
        ' race name from TextBox4.
        Dim strDirectory = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & R_no & "R" & frm08TwitterNew.TextBox4.Text
        Dim iNum As Integer = 0
        '   Read file data. 
        Using sr As New System.IO.StreamReader(strDirectory & "\コメント_全ナレーション.txt", System.Text.Encoding.UTF8)
            Do While sr.EndOfStream <> True
                Dim str As String = sr.ReadLine()
                '-------------------------------
                If str <> "" Then
                    zimakuMoto(iNum) = str
                    iNum = iNum + 1
                End If
                '-------------------------------
            Loop
        End Using
        '   
        frm11YouTubeZimaku.TextBox1.Text = zimakuMoto(0)
        tarCount = 0

        Dim strTax As String
        ' ■ is removed only from the clipboard copy; the text box keeps it.
        strTax = Replace(frm11YouTubeZimaku.TextBox1.Text, "■", "")
        Clipboard.SetText(strTax)
        frm11YouTubeZimaku.TextBox2.Text = zimakuMoto(1)
    End Sub

    Sub subYouTubeNext(intStep As Integer)

        frm11YouTubeZimaku.TextBox1.Text = zimakuMoto(tarCount + intStep)
        Dim strTax As String
        strTax = Replace(frm11YouTubeZimaku.TextBox1.Text, "■", "")
        ' Clipboard.SetText throws on an empty string, so stepping onto an unused slot leaves the
        ' clipboard unchanged.
        If strTax <> "" Then Clipboard.SetText(strTax)
        frm11YouTubeZimaku.TextBox2.Text = zimakuMoto(tarCount + intStep + 1)
        tarCount = tarCount + intStep
    End Sub
    ''' <summary>
    ''' Needs a race name, because it becomes part of the folder name. The order is: copy the
    ''' template folder, run the helper routines, fill the post template, fill the narration
    ''' template, then open the results.
    ''' </summary>
    Sub subYouTubeStart()
        If frm08TwitterNew.TextBox4.Text = "" Then
            MsgBox("レース名を入力してください")
            Exit Sub
        End If
        Dim strDirectory = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & R_no & "R" & frm08TwitterNew.TextBox4.Text
        F_CopyDirectory("C:\VB\Shop\VideoGraph\00Orignal", strDirectory)
        frm08TwitterNew.Text = ""
        frm08TwitterNew.ComboBox1.Items.Clear()

        subTwitterSozai(False)
        subKoumokuSextutei("last")
        subKaimeTxt()

        Dim i As Integer
        Dim str1 As String = ""
        '-------------------------
        Using sr As New IO.StreamReader("C:\VB\Shop\motoTxt\YouTube\YouTube予想公開Moto.txt", System.Text.Encoding.UTF8)
            Do While sr.EndOfStream <> True
                Dim str As String = sr.ReadLine()
                str1 = str1 & vbCrLf & str
            Loop
        End Using
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            str1 = Replace(str1, "高知競馬", Mid(R_zyo, 2, 2) & "競馬")
            str1 = Replace(str1, "#地方競馬", "#中央競馬")
            str1 = Replace(str1, "#中央競馬予想屋君GOLD", "#地方競馬予想屋君GOLD")
            str1 = Replace(str1, "【地方競馬", "【中央競馬")

        Else

            ' Any other venue takes its display name from F_nagoyaName.
            str1 = Replace(str1, "高知競馬", F_nagoyaName(R_zyo) & "競馬")
        End If
        ' The placeholders are literal sample values, and Replace changes every occurrence. Any
        ' matching text elsewhere in the template changes too.
        str1 = Replace(str1, "2/2(火)", Format(R_date, "M/d(ddd)"))
        str1 = Replace(str1, "12R", R_no & "R")
        str1 = Replace(str1, "ファイナルレース", frm08TwitterNew.TextBox4.Text)
        str1 = Replace(str1, "1,7の2頭軸相手は12,5,4", frm08TwitterNew.TextBox2.Text)
        str1 = Replace(str1, "◎7番", "◎" & ZyuniNew(1, 0) & "番")
        str1 = Replace(str1, "note.com/sampleuser/n/n0…", frm08TwitterNew.TextBox1.Text)

        ' Opened in append mode, so running again adds a second copy to the file instead of
        ' overwriting it.
        Dim sw As New System.IO.StreamWriter(strDirectory & "\YouTube素材.txt", True, System.Text.Encoding.UTF8)
        sw.WriteLine(str1)
        sw.Close()

        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(strDirectory & "\YouTube素材.txt")
        '===============================================================================
        '===============================================================================
        str1 = ""
        ' The narration template is built the same way, with a leading vbCrLf on each line.
        Using sr As New System.IO.StreamReader("C:\VB\Shop\motoTxt\YouTube\コメント_全ナレーション.txt", System.Text.Encoding.UTF8)
            Do While sr.EndOfStream <> True
                Dim str As String = sr.ReadLine()
                str1 = str1 & vbCrLf & str
            Loop
        End Using
        str1 = Replace(str1, "名古屋競馬", F_nagoyaName(R_zyo) & "競馬")

        str1 = Replace(str1, "6R", R_no & "R")

        str1 = Replace(str1, "ラスト特別", frm08TwitterNew.TextBox4.Text)
        str1 = Replace(str1, "kyori", R_kyori & "m")
        ' The ZyuniNew(k, 0) value is used both as the shown horse number and as the index into
        ' U_name.
        str1 = Replace(str1, "◎番", "◎" & ZyuniNew(1, 0) & "番" & U_name(ZyuniNew(1, 0)))
        str1 = Replace(str1, "○番", "○" & ZyuniNew(2, 0) & "番" & U_name(ZyuniNew(2, 0)))
        str1 = Replace(str1, "▲番", "▲" & ZyuniNew(3, 0) & "番" & U_name(ZyuniNew(3, 0)))
        str1 = Replace(str1, "△番", "△" & ZyuniNew(4, 0) & "番" & U_name(ZyuniNew(4, 0)))
        str1 = Replace(str1, "✕番", "✕" & ZyuniNew(5, 0) & "番" & U_name(ZyuniNew(5, 0)))

        ' Slots A1 to A5 take the horses zyuniHensaChi(1) to zyuniHensaChi(5). Each gets its
        ' sirusiNew mark, its hensaChiRank value, and its number with name.
        str1 = Replace(str1, "暫定A1", "暫定" & sirusiNew(zyuniHensaChi(1)))

        str1 = Replace(str1, "A1ランク", hensaChiRank(zyuniHensaChi(1)) & "ランク")
        str1 = Replace(str1, "A1番", zyuniHensaChi(1) & "番" & U_name(zyuniHensaChi(1)))
        '-----------------------------------------------------
        str1 = Replace(str1, "暫定A2", "暫定" & sirusiNew(zyuniHensaChi(2)))
        str1 = Replace(str1, "A2ランク", hensaChiRank(zyuniHensaChi(2)) & "ランク")
        str1 = Replace(str1, "A2番", zyuniHensaChi(2) & "番" & U_name(zyuniHensaChi(2)))
        '-----------------------------------------------------
        str1 = Replace(str1, "暫定A3", "暫定" & sirusiNew(zyuniHensaChi(3)))
        str1 = Replace(str1, "A3ランク", hensaChiRank(zyuniHensaChi(3)) & "ランク")
        str1 = Replace(str1, "A3番", zyuniHensaChi(3) & "番" & U_name(zyuniHensaChi(3)))
        '-----------------------------------------------------
        str1 = Replace(str1, "暫定A4", "暫定" & sirusiNew(zyuniHensaChi(4)))
        str1 = Replace(str1, "A4ランク", hensaChiRank(zyuniHensaChi(4)) & "ランク")
        str1 = Replace(str1, "A4番", zyuniHensaChi(4) & "番" & U_name(zyuniHensaChi(4)))
        '-----------------------------------------------------
        str1 = Replace(str1, "暫定A5", "暫定" & sirusiNew(zyuniHensaChi(5)))
        str1 = Replace(str1, "A5ランク", hensaChiRank(zyuniHensaChi(5)) & "ランク")
        str1 = Replace(str1, "A5番", zyuniHensaChi(5) & "番" & U_name(zyuniHensaChi(5)))
        '-----------------------------------------------------
        str1 = Replace(str1, "先行1位", tenkaiSenkouZyuni(zyuniHensaChi(1)) & "位")
        str1 = Replace(str1, "上がり1位", tenkaiAgariZyuni(zyuniHensaChi(1)) & "位")
        str1 = Replace(str1, "先行2位", tenkaiSenkouZyuni(zyuniHensaChi(2)) & "位")
        str1 = Replace(str1, "上がり2位", tenkaiAgariZyuni(zyuniHensaChi(2)) & "位")
        str1 = Replace(str1, "先行3位", tenkaiSenkouZyuni(zyuniHensaChi(3)) & "位")
        str1 = Replace(str1, "上がり3位", tenkaiAgariZyuni(zyuniHensaChi(3)) & "位")
        str1 = Replace(str1, "先行4位", tenkaiSenkouZyuni(zyuniHensaChi(4)) & "位")
        str1 = Replace(str1, "上がり4位", tenkaiAgariZyuni(zyuniHensaChi(4)) & "位")
        str1 = Replace(str1, "先行5位", tenkaiSenkouZyuni(zyuniHensaChi(5)) & "位")
        str1 = Replace(str1, "上がり5位", tenkaiAgariZyuni(zyuniHensaChi(5)) & "位")
        '-----------------------------------------------------
        '-------------------------------------------
        Dim intCount As Integer = 0
        ' Counts horses 1 to R_tousuu in each rank. A zero count removes the phrase; otherwise the
        ' count is inserted. For example, three S horses give "Sランク3頭、". The C phrase has no
        ' trailing "、".
        For ii = 1 To R_tousuu
            If hensaChiRank(ii) = "S" Then
                intCount = intCount + 1
            End If
        Next
        If intCount > 0 Then
            str1 = Replace(str1, "Sランク頭、", "Sランク" & intCount & "頭、")
        Else
            str1 = Replace(str1, "Sランク頭、", "")
        End If
        '-----------------------------------------------------
        intCount = 0
        For ii = 1 To R_tousuu
            If hensaChiRank(ii) = "A" Then
                intCount = intCount + 1
            End If
        Next
        If intCount > 0 Then
            str1 = Replace(str1, "Aランク頭、", "Aランク" & intCount & "頭、")
        Else
            str1 = Replace(str1, "Aランク頭、", "")
        End If
        '-----------------------------------------------------
        intCount = 0
        For ii = 1 To R_tousuu
            If hensaChiRank(ii) = "B" Then
                intCount = intCount + 1
            End If
        Next
        If intCount > 0 Then
            str1 = Replace(str1, "Bランク頭、", "Bランク" & intCount & "頭、")
        Else
            str1 = Replace(str1, "Bランク頭、", "")
        End If
        '-----------------------------------------------------
        intCount = 0
        For ii = 1 To R_tousuu
            If hensaChiRank(ii) = "C" Then
                intCount = intCount + 1
            End If
        Next
        If intCount > 0 Then
            str1 = Replace(str1, "Cランク頭", "Cランク" & intCount & "頭")
        Else
            str1 = Replace(str1, "Cランク頭", "")
        End If
        '-----------------------------------------------------
        Dim lngWaku As Integer
        Dim i1, strKan1, strKan2 As String
        Dim lngUmaban As Integer
        ' For each of the five horses, compares the last five U_sisuu values with baseSisuu. With
        ' base 50 and runs 60, 70, 40, 51, 45, strKan1 lists runs 1, 2 and 4, and strKan2 lists
        ' only run 2, because its margin of 20 is above 15.
        For ii = 1 To 5
            lngUmaban = zyuniHensaChi(ii)
            strKan1 = ""
            strKan2 = ""
            For i = 1 To 5
                If baseSisuu < U_sisuu(lngUmaban, i) Then
                    strKan1 = strKan1 & i & ","
                    If U_sisuu(lngUmaban, i) - baseSisuu > 15 Then
                        strKan2 = strKan2 & i & "走前は"
                        strKan2 = strKan2 & Format(U_sisuu(lngUmaban, i) - baseSisuu, "##") & ","
                    End If
                End If
            Next
            If strKan1 <> "" Then
                ' Removes the trailing comma. Only the first element can begin with "1走前", so the
                ' later swap to "前走" touches only that run.
                strKan1 = Mid(strKan1, 1, (Len(strKan1) - 1))
                strKan1 = "近5走では、" & strKan1 & "走前に黄色線を上回る"
                If strKan2 <> "" Then
                    '-----------------------------------
                    strKan2 = Mid(strKan2, 1, (Len(strKan2) - 1))
                    strKan2 = "特に" & strKan2 & "黄色線を上回る優秀な指数"
                    strKan1 = strKan1 & vbCrLf & strKan2
                    '-----------------------------------
                End If
            Else
                strKan1 = "近5走では、黄色線を上回ったことがない"
            End If
            '-----------------------------
            strKan1 = Replace(strKan1, "1走前", "前走")
            ' Fills the "A1指数" to "A5指数" slots in order.
            str1 = Replace(str1, "A" & ii & "指数", strKan1)

        Next

        str1 = Replace(str1, "今回はｍです", "今回は" & R_kyori & "ｍです")

        i1 = ""
        ' The frame number of the top horse picks a colour word. A value outside 1 to 8 leaves i1
        ' empty, so the phrase reads as it did before.
        Select Case U_waku(zyuniHensaChi(1), 0)
            Case 1
                i1 = "グレー"
            Case 2
                i1 = "黒"
            Case 3
                i1 = "赤"
            Case 4
                i1 = "青"
            Case 5
                i1 = "黃"
            Case 6
                i1 = "緑"
            Case 7
                i1 = "橙"
            Case 8
                i1 = "ピンク"
        End Select
        str1 = Replace(str1, "この馬の色は", "この馬の" & i1 & "色は")
        ' lngWaku and lngUmaban are reused here as counters for the "逃" and "先" running styles.
        lngWaku = 0
        lngUmaban = 0
        For i = 1 To R_tousuu
            Select Case U_kyakusitu(i, 0)
                Case "逃"
                    lngWaku = lngWaku + 1
                Case "先"
                    lngUmaban = lngUmaban + 1
            End Select
        Next
        If lngWaku > 0 Then
            ' Every "逃げ馬" in the template gets the count or "不在", not only the first one.
            str1 = Replace(str1, "逃げ馬", "逃げ馬" & lngWaku & "頭")
        Else
            str1 = Replace(str1, "逃げ馬", "逃げ馬不在")
        End If
        If lngUmaban > 0 Then
            str1 = Replace(str1, "、先行タイプ", "、先行タイプ" & lngUmaban & "頭")
        Else
            str1 = Replace(str1, "、先行タイプ", "、先行タイプ不在")
        End If

        ' Only these three anaTenkai values are handled. Any other value leaves "展開予想aa" and
        ' "脚質による有利不利" in the text.
        Select Case anaTenkai
            Case "差し有利"
                str1 = Replace(str1, "展開予想aa", "ハイペースを予測")
            Case "先行有利"
                str1 = Replace(str1, "展開予想aa", "スローペースを予測")
            Case "有利不利無し"
                str1 = Replace(str1, "展開予想aa", "ミドルペースを予測")
        End Select

        Select Case anaTenkai
            Case "差し有利"
                str1 = Replace(str1, "脚質による有利不利", "先行勢の総崩れのリスクを考慮したい")
            Case "先行有利"
                str1 = Replace(str1, "脚質による有利不利", "先行勢に展開の利がありそう")
            Case "有利不利無し"
                str1 = Replace(str1, "脚質による有利不利", "脚質による有利不利は少なそう")
        End Select

        ' Appended like the post text. This is the file that subYouTubeZimakuIni later reads back.
        Dim sw1 As New System.IO.StreamWriter(strDirectory & "\コメント_全ナレーション.txt", True, System.Text.Encoding.UTF8)
        sw1.WriteLine(str1)
        sw1.Close()

        ' Opens the filled narration file and a fixed helper file.
        Dim p1 As System.Diagnostics.Process = System.Diagnostics.Process.Start(strDirectory & "\コメント_全ナレーション.txt")
        p1 = System.Diagnostics.Process.Start("C:\VB\Shop\motoTxt\YouTube\コメント補助.txt")
        '===============================================================================

        System.IO.File.Copy("C:\VB\Shop\TwitterZenba\04-偏差値予想.jpeg", strDirectory & "\偏差値.jpg", True)

        ' Opens the race folder itself. The user-analysis form is prepared before it is shown.
        p = System.Diagnostics.Process.Start(strDirectory)

        Mod_32_01_UserAnal.subUserAnalIni()

        frm10UserAnal.Show()

    End Sub

    ''' <summary>
    ''' The folder name has only the date and venue, with no race number. The copy runs before the
    ''' delete so the captures reach the destination before the source folder is removed.
    ''' </summary>
    Sub subYouTubeInitial()
        Dim strDirectory = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo
        F_CopyDirectory("C:\VB\Shop\VideoGraph\Captures", strDirectory)
        F_DeleteFolder("C:\VB\Shop\VideoGraph\Captures")
    End Sub
End Module
End Namespace
