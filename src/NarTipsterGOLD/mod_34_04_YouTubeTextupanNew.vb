' Builds the spoken commentary for one race from the entries on frm14YouTubeTextupanComent, and
' fills many of those entries from clicks on the rating graph. subYouTubeGraphClickTetupan works
' through the steps named in ComboBox1. It writes sentences into TextBox1, TextBox2, TextBox7,
' TextBox8, TextBox11 and TextBox12, and stores the peak and lowest values in TextBox3 and
' TextBox4. subYouTubeTetupanTekiseiAll turns four aptitude combos into the strengths-and-risks
' sentence in TextBox13. subYouTubeTetupanRaceComent then joins everything with the race globals,
' writes this race's text file and the cumulative file, and closes the form. The peak and lowest
' steps must run before the ◯ and ▲ steps, and TekiseiAll before RaceComent.
Option Strict Off
Option Explicit On
Namespace NarTipsterGOLD
Module Mod_34_04_YouTubeTextupanNew
    Dim strSQL As String
    Dim dbRs01 As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim dbRs03 As New ADODB.Recordset
    '-------------------------------------------------
    'YouTube用テキスト作成　コメント編
    '-------------------------------------------------
    Private tarDirectori As String = "C:\VB\Shop\VideoGraph\" & Format(CDate(frm08TwitterNew.ComboBox2.Text), "yyMMdd(ddd)") & "鉄板レース"
    ''' <summary>
    ''' Assembles the narration in a fixed order: the favourite, a rating comparison with the ◯ and
    ''' ▲ horses, the aptitude checks and a closing summary. tarDirectori is a module field, so its
    ''' initializer runs once, on first use of this module. The date taken from
    ''' frm08TwitterNew.ComboBox2 is fixed from then on, and later changes to that combo do not move
    ''' the output folder.
    ''' </summary>
    Public Sub subYouTubeTetupanRaceComent()

        Dim strBuf As String = ""

        With frm14YouTubeTextupanComent
            strBuf = strBuf & ""

            strBuf = strBuf & F_nagoyaName(R_zyo) & "競馬、" & R_no & "レースの本命馬から解説していきます。" & vbCrLf
            strBuf = strBuf & "本命馬は、" & U_waku(U_no, 0) & "枠" & U_no & "番、" & U_name(U_no) & "です。" & vbCrLf
            strBuf = strBuf & "この馬の偏差値ランクは、" & hensaChiRank(U_no) & "ランク、"
            ' The % format multiplies by 100, so a win rate of 0.25 reads "25%", and the #0 keeps
            ' one digit, so 0.07 reads "7%". The same figure is repeated in the closing summary.
            strBuf = strBuf & "勝利確率は、" & Format(anaWinRitu(U_no), "#0%") & "を見込んでいます。" & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "まず、本命馬の指数グラフで、本命馬の能力と、他馬との力関係から見ていきます。" & vbCrLf
            strBuf = strBuf & "近走で、今回の競争条件に近いレースでの最高の指数となっているのは、" & vbCrLf
            strBuf = strBuf & .TextBox1.Text & vbCrLf
            strBuf = strBuf & "一方、最低の指数となっているのは、"
            strBuf = strBuf & .TextBox2.Text & vbCrLf
            ' Combo items carry two leading characters before their sentence, and Mid from
            ' position 3 keeps the sentence, up to 100 characters. subYouTubeTetupanTekiseiAll
            ' reads the second of those characters as a rating code.
            strBuf = strBuf & Mid(.ComboBox2.Text, 3, 100) & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "他の有力馬との、能力比較を行います。" & vbCrLf
            strBuf = strBuf & "まずは、対抗◯を打った馬の指数グラフへ切り替えます。" & vbCrLf
            strBuf = strBuf & "この馬の最高指数となっているのは、" & vbCrLf
            ' TextBox8 and TextBox7 are filled by the ◯ and ▲ graph steps, whose sentences compare
            ' a run with the peak in TextBox3 and the lowest value in TextBox4.
            strBuf = strBuf & .TextBox8.Text & vbCrLf
            strBuf = strBuf & Mid(.ComboBox3.Text, 3, 100) & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "次に、▲を打った馬の指数グラフへ切り替えます。" & vbCrLf
            strBuf = strBuf & "この馬の最高指数となっているのは、" & vbCrLf
            strBuf = strBuf & .TextBox7.Text & vbCrLf
            strBuf = strBuf & Mid(.ComboBox4.Text, 3, 100) & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "以上より、" & vbCrLf
            If .TextBox10.Text <> "" Then
                strBuf = strBuf & .TextBox10.Text & vbCrLf
            End If
            ' ComboBox5's sentence closes the ability comparison and is emitted a second time in
            ' the final summary.
            strBuf = strBuf & Mid(.ComboBox5.Text, 3, 100) & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "次に本命馬に適性面のリスクがないか見ていきます。" & vbCrLf
            strBuf = strBuf & vbCrLf

            strBuf = strBuf & "距離適性から見ていきます。" & vbCrLf
            ' TextBox11 and TextBox12 are optional. When the graph steps left them empty, their
            ' lead-in phrase is skipped as well, so no dangling "peak is at" line is written.
            If .TextBox11.Text <> "" Then
                strBuf = strBuf & "指数がピークとなっているところは、"
                strBuf = strBuf & .TextBox11.Text & vbCrLf
            End If
            If .TextBox9.Text <> "" Then
                strBuf = strBuf & .TextBox9.Text & vbCrLf
            End If
            ' R_kyori is joined directly to ComboBox6's sentence with no separator, so that
            ' sentence has to read on from the distance.
            strBuf = strBuf & R_kyori & Mid(.ComboBox6.Text, 3, 100) & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "展開面を見ていきます。" & vbCrLf
            strBuf = strBuf & "レース展開は、"
            strBuf = strBuf & .Label3.Text & "しています。" & vbCrLf
            If .TextBox12.Text <> "" Then
                strBuf = strBuf & "指数がピークとなっているところは、"
                ' The pace step leaves each phrase ending in "、", so trimming lets "の競馬です。"
                ' follow: "1走前は2番手から、" becomes "1走前は2番手からの競馬です。".
                strBuf = strBuf & .TextBox12.Text.TrimEnd("、"c)
                strBuf = strBuf & "の競馬です。" & vbCrLf
            End If
            strBuf = strBuf & Mid(.ComboBox8.Text, 3, 100) & vbCrLf
            strBuf = strBuf & "先行力分析シートへ切り替えます。" & vbCrLf
            strBuf = strBuf & .Label4.Text & vbCrLf
            strBuf = strBuf & Mid(.ComboBox7.Text, 3, 100) & vbCrLf
            ' The race-interval block is written only when ComboBox10 has text, and ComboBox9's
            ' sentence only ever appears inside it.
            If .ComboBox10.Text <> "" Then
                strBuf = strBuf & vbCrLf
                strBuf = strBuf & "レース間隔を見ていきます。" & vbCrLf
                strBuf = strBuf & Mid(.ComboBox10.Text, 3, 100) & vbCrLf
                strBuf = strBuf & Mid(.ComboBox9.Text, 3, 100) & vbCrLf
            End If
            ' Likewise, the venue block appears only when ComboBox11 has text.
            If .ComboBox11.Text <> "" Then
                strBuf = strBuf & vbCrLf
                strBuf = strBuf & "開催場適性を見ていきます。" & vbCrLf
                strBuf = strBuf & Mid(.ComboBox11.Text, 3, 100) & vbCrLf
            End If
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "以上より、本命馬の適性は、" & vbCrLf
            ' TextBox13 holds the sentence built by subYouTubeTetupanTekiseiAll, so it reflects
            ' the combos only if that routine ran after they were chosen.
            strBuf = strBuf & .TextBox13.Text & vbCrLf
            strBuf = strBuf & Mid(.ComboBox12.Text, 3, 100) & vbCrLf
            strBuf = strBuf & vbCrLf
            strBuf = strBuf & "以上の分析をまとめますと、" & vbCrLf

            ' The summary repeats the two conclusions, ComboBox5 for ability and ComboBox12 for
            ' aptitude, before ComboBox13's closing sentence.
            strBuf = strBuf & Mid(.ComboBox5.Text, 3, 100) & vbCrLf
            strBuf = strBuf & Mid(.ComboBox12.Text, 3, 100) & vbCrLf
            strBuf = strBuf & "冒頭、この本命馬の勝利確率は、" & Format(anaWinRitu(U_no), "#0%") & "と申し上げましたが、" & vbCrLf
            strBuf = strBuf & Mid(.ComboBox13.Text, 3, 100) & vbCrLf
        End With
        ' strAllComent collects the unconverted text of each race built here. The conversion below
        ' applies only to this race's own file.
        strAllComent = strAllComent & strBuf

        '誌面を渡して、YouTube用に変換する
        strBuf = F_YouTubeNarrationHenkan(strBuf)

        'ファイルに書き込み
        Dim Fname As String = "\" & R_zyo & Format(R_no, "00") & "R.txt"
        ' The writer overwrites, so running again for the same race replaces the file.
        ' Format(R_no, "00") pads the number, so race 5 gives "05R.txt". The folder must already
        ' exist, because StreamWriter does not create it.
        Dim objWriter As New System.IO.StreamWriter(tarDirectori & Fname, False, System.Text.Encoding.UTF8)

        ' The writer is closed before the file is opened below, so its buffered text is flushed to
        ' disk first.
        objWriter.WriteLine(strBuf)
        objWriter.Close()
        'メモ帳起動
        Dim myProcess1 As System.Diagnostics.Process = System.Diagnostics.Process.Start(tarDirectori & Fname)

        'エクスプローラーを起動    
        Process.Start(tarDirectori)

        '全コメントファイルに書き込み
        Fname = "\全字幕.txt"
        ' Deleting first and then opening in append mode leaves the file holding exactly one copy
        ' of the current strAllComent. That copy covers every race added so far, rather than
        ' stacking repeated copies.
        If System.IO.File.Exists(tarDirectori & Fname) Then
            System.IO.File.Delete(tarDirectori & Fname)
        End If

        Dim objWriter2 As New System.IO.StreamWriter(tarDirectori & Fname, True, System.Text.Encoding.UTF8)
        objWriter2.WriteLine(strAllComent)
        objWriter2.Close()

        ' Closing the form ends this run, and nothing above reads the form after this point.
        frm14YouTubeTextupanComent.Close()

    End Sub
    ''' <summary>
    ''' Sorts four aptitude combos into strengths and risks by the second character of their item
    ''' text. "1" adds the aspect to the strengths, "3" adds it to the risks, and any other code
    ''' leaves it out. Each aspect is added with the two-character joiner "と、", which is trimmed off
    ''' again after the last one.
    ''' </summary>
    Public Sub subYouTubeTetupanTekiseiAll()

        Dim strOsusume As String = ""
        Dim strkike As String = ""

        Select Case Mid(frm14YouTubeTextupanComent.ComboBox6.Text, 2, 1)
            Case "1"
                strOsusume = strOsusume & "距離適性と、"
            Case "3"
                strkike = strkike & "距離適性と、"
        End Select
        Select Case Mid(frm14YouTubeTextupanComent.ComboBox7.Text, 2, 1)
            Case "1"
                strOsusume = strOsusume & "展開面と、"
            Case "3"
                strkike = strkike & "展開面と、"
        End Select
        Select Case Mid(frm14YouTubeTextupanComent.ComboBox9.Text, 2, 1)
            Case "1"
                strOsusume = strOsusume & "レース間隔と、"
            Case "3"
                strkike = strkike & "レース間隔と、"
        End Select
        Select Case Mid(frm14YouTubeTextupanComent.ComboBox11.Text, 2, 1)
            Case "1"
                strOsusume = strOsusume & "開催場適性と、"
            Case "3"
                strkike = strkike & "開催場適性と、"
        End Select
        If strOsusume <> "" Then
            ' Len - 2 cuts the final "と、". With ComboBox6 coded 1 and ComboBox9 coded 3, the
            ' result is "距離適性、が高評価できます。一方、" followed by "レース間隔、がリスクです。".
            strOsusume = Mid(strOsusume, 1, Len(strOsusume) - 2)
            strOsusume = strOsusume & "、が高評価できます。一方、"
        End If
        If strkike <> "" Then
            strkike = Mid(strkike, 1, Len(strkike) - 2)
            strkike = strkike & "、がリスクです。"
        Else
            ' With no risks, the strengths sentence drops its last three characters, the trailing
            ' "一方、", so it ends at "が高評価できます。". With neither list, a fixed no-risk sentence is
            ' used.
            If strOsusume = "" Then
                strOsusume = "大きなリスクは見当たりません。"
            Else
                strOsusume = Mid(strOsusume, 1, Len(strOsusume) - 3)
            End If
        End If
        ' TextBox13 is read by subYouTubeTetupanRaceComent for the aptitude conclusion.
        frm14YouTubeTextupanComent.TextBox13.Text = strOsusume & strkike
    End Sub
    ''' <summary>
    ''' Handles a click on the rating graph for the step shown in ComboBox1. A click hits run i when
    ''' X is strictly within 6 of graphX(i) and U_zyo is not empty, with lngMaxRireki included. The
    ''' first four steps take only the first hit and then move ComboBox1 on by one, even when
    ''' nothing was hit; the peak step moves on only once TextBox3 holds a value.
    ''' </summary>
    Public Sub subYouTubeGraphClickTetupan(ByVal X As Single, ByVal Y As Single)
        Dim i As Integer
        Dim strBuf As Object, ZensouBun As String
        ' i02 and i03 are locals, so they start at 0 on every click. The ◯ and ▲ steps load them
        ' from TextBox3 and TextBox4, and the pace step reuses i02 for the average position.
        Dim i02, i03 As Single

        Select Case frm14YouTubeTextupanComent.ComboBox1.Text
            Case "本命馬ピーク指数"
                ' With graphX(3) = 100, X = 105 hits run 3 but X = 106 does not. Runs with an
                ' empty U_zyo entry are skipped, and Exit For keeps the lowest matching index.
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then

                            If frm14YouTubeTextupanComent.TextBox3.Text = "" Then
                                ' TextBox3 keeps the value of the first run hit, and the ◯ and ▲
                                ' steps parse it back with CInt.
                                frm14YouTubeTextupanComent.TextBox3.Text = Format(U_sisuu(U_no, i), "##")
                            End If

                            ' Runs 0 to 5 are named by how many races back they were, and older
                            ' runs by month. The month comes from the first two digits of "MMdd"
                            ' through CInt, so March reads 3 rather than 03.
                            If i < 6 Then
                                strBuf = i & "走前の指数の" & Format(U_sisuu(U_no, i), "##") & "で、"
                                ' A difference of zero takes the lower branch and reads as "0"
                                ' below the yellow line.
                                If U_sisuu(U_no, i) - baseSisuu > 0 Then
                                    strBuf = strBuf & "黄色線を/" & Format(U_sisuu(U_no, i) - baseSisuu, "##") & "上回っています。"
                                Else
                                    strBuf = strBuf & "黄色線を/" & Format(baseSisuu - U_sisuu(U_no, i), "##0") & "下回っています。"
                                End If
                            Else
                                strBuf = CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月の指数の" & Format(U_sisuu(U_no, i), "##") & "で、"
                                If U_sisuu(U_no, i) - baseSisuu > 0 Then
                                    strBuf = strBuf & "黄色線を/" & Format(U_sisuu(U_no, i) - baseSisuu, "##") & "上回っています。"
                                Else
                                    strBuf = strBuf & "黄色線を/" & Format(baseSisuu - U_sisuu(U_no, i), "##0") & "下回っています。"
                                End If
                            End If

                            ' The textbox starts with the placeholder "ピーク指数". The first sentence
                            ' replaces it, and any later sentence is appended on a new line.
                            If frm14YouTubeTextupanComent.TextBox1.Text = "ピーク指数" Then
                                frm14YouTubeTextupanComent.TextBox1.Text = strBuf
                            Else
                                frm14YouTubeTextupanComent.TextBox1.Text = frm14YouTubeTextupanComent.TextBox1.Text & vbCrLf & strBuf
                            End If
                            Exit For
                        End If
                    End If
                Next
                If frm14YouTubeTextupanComent.TextBox3.Text <> "" Then
                    frm14YouTubeTextupanComent.ComboBox1.SelectedIndex = frm14YouTubeTextupanComent.ComboBox1.SelectedIndex + 1
                End If
            Case "本命馬最低指数"
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then

                            If frm14YouTubeTextupanComent.TextBox4.Text = "" Then
                                ' TextBox4 holds the lowest value for the ◯ and ▲ comparisons, and
                                ' "##0" keeps a zero as "0".
                                frm14YouTubeTextupanComent.TextBox4.Text = Format(U_sisuu(U_no, i), "##0")
                            End If

                            If i < 6 Then
                                strBuf = i & "走前の指数の" & Format(U_sisuu(U_no, i), "##0") & "で、"
                                If U_sisuu(U_no, i) - baseSisuu > 0 Then
                                    strBuf = strBuf & "黄色線を/" & Format(U_sisuu(U_no, i) - baseSisuu, "##0") & "上回っています。"
                                Else
                                    strBuf = strBuf & "黄色線を/" & Format(baseSisuu - U_sisuu(U_no, i), "##0") & "下回っています。"
                                End If
                            Else
                                strBuf = CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月の指数の" & Format(U_sisuu(U_no, i), "##0") & "で、"
                                If U_sisuu(U_no, i) - baseSisuu > 0 Then
                                    strBuf = strBuf & "黄色線を/" & Format(U_sisuu(U_no, i) - baseSisuu, "##0") & "上回っています。"
                                Else
                                    strBuf = strBuf & "黄色線を/" & Format(baseSisuu - U_sisuu(U_no, i), "##0") & "下回っています。"
                                End If
                            End If
                            ' This textbox follows the same placeholder rule, with "最低指数" as its
                            ' placeholder.
                            If frm14YouTubeTextupanComent.TextBox2.Text = "最低指数" Then
                                frm14YouTubeTextupanComent.TextBox2.Text = strBuf
                            Else
                                frm14YouTubeTextupanComent.TextBox2.Text = frm14YouTubeTextupanComent.TextBox2.Text & vbCrLf & strBuf
                            End If
                            Exit For
                        End If
                    End If
                Next
                frm14YouTubeTextupanComent.ComboBox1.SelectedIndex = frm14YouTubeTextupanComent.ComboBox1.SelectedIndex + 1
            Case "◯馬ピーク指数"
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then

                            ' CInt needs TextBox3 and TextBox4 to hold numbers, so empty text
                            ' throws here. The run values compared are read through U_no, as in
                            ' the favourite's steps.
                            i02 = CInt(frm14YouTubeTextupanComent.TextBox3.Text)
                            i03 = CInt(frm14YouTubeTextupanComent.TextBox4.Text)
                            If i < 6 Then
                                strBuf = i & "走前の指数の" & Format(U_sisuu(U_no, i), "##") & "で、"
                            Else
                                strBuf = CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月の指数の" & Format(U_sisuu(U_no, i), "##0") & "で、"
                            End If

                            ' Each comparison picks a direction by sign. A run of 72 against a
                            ' peak of 75 reads "3下回っています", and against a lowest of 60 it reads
                            ' "12上回っています".
                            If U_sisuu(U_no, i) - i02 > 0 Then
                                strBuf = strBuf & "本命馬のピーク指数に対して、" & Format(U_sisuu(U_no, i) - i02, "##0") & "上回っています。" & vbCrLf
                            Else
                                strBuf = strBuf & "本命馬のピーク指数に対して、" & Format(i02 - U_sisuu(U_no, i), "##0") & "下回っています。" & vbCrLf
                            End If

                            If U_sisuu(U_no, i) - i03 > 0 Then
                                strBuf = strBuf & "最低指数に対しては、" & Format(U_sisuu(U_no, i) - i03, "##0") & "上回っています。"
                            Else
                                strBuf = strBuf & "最低指数に対しては、" & Format(i03 - U_sisuu(U_no, i), "##0") & "下回っています。"
                            End If
                            ' TextBox8 uses the same placeholder rule, with "ピーク指数" replaced by
                            ' the first sentence.
                            If frm14YouTubeTextupanComent.TextBox8.Text = "ピーク指数" Then
                                frm14YouTubeTextupanComent.TextBox8.Text = strBuf
                            Else
                                frm14YouTubeTextupanComent.TextBox8.Text = frm14YouTubeTextupanComent.TextBox8.Text & vbCrLf & strBuf
                            End If

                            Exit For
                        End If
                    End If
                Next
                frm14YouTubeTextupanComent.ComboBox1.SelectedIndex = frm14YouTubeTextupanComent.ComboBox1.SelectedIndex + 1
            Case "▲馬ピーク指数"
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then

                            ' This step mirrors the ◯ step but writes to TextBox7.
                            i02 = CInt(frm14YouTubeTextupanComent.TextBox3.Text)
                            i03 = CInt(frm14YouTubeTextupanComent.TextBox4.Text)
                            If i < 6 Then
                                strBuf = i & "走前の指数の" & Format(U_sisuu(U_no, i), "##") & "で、"
                            Else
                                strBuf = CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月の指数の" & Format(U_sisuu(U_no, i), "##") & "で、"
                            End If

                            If U_sisuu(U_no, i) - i02 > 0 Then
                                strBuf = strBuf & "本命馬のピーク指数に対して、" & Format(U_sisuu(U_no, i) - i02, "##") & "上回っています。" & vbCrLf
                            Else
                                strBuf = strBuf & "本命馬のピーク指数に対して、" & Format(i02 - U_sisuu(U_no, i), "##") & "下回っています。" & vbCrLf
                            End If

                            If U_sisuu(U_no, i) - i03 > 0 Then
                                strBuf = strBuf & "最低指数に対しては、" & Format(U_sisuu(U_no, i) - i03, "##") & "上回っています。"
                            Else
                                strBuf = strBuf & "最低指数に対しては、" & Format(i03 - U_sisuu(U_no, i), "##") & "下回っています。"
                            End If
                            If frm14YouTubeTextupanComent.TextBox7.Text = "ピーク指数" Then
                                frm14YouTubeTextupanComent.TextBox7.Text = strBuf
                            Else
                                frm14YouTubeTextupanComent.TextBox7.Text = frm14YouTubeTextupanComent.TextBox7.Text & vbCrLf & strBuf
                            End If
                            Exit For
                        End If
                    End If
                Next
                frm14YouTubeTextupanComent.ComboBox1.SelectedIndex = frm14YouTubeTextupanComent.ComboBox1.SelectedIndex + 1

            Case "距離適性・展開"
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then
                            If i < 6 Then
                                ' Each hit appends one distance phrase to strGraphClick(1) and one
                                ' position phrase to strGraphClick(2). Both lists persist between
                                ' clicks and grow until another step overwrites them.
                                strGraphClick(1) = strGraphClick(1) & CStr(i) & "走前は" & U_kyori(U_no, i) & "、"
                                ' The position value with index 1 is the one the narration calls
                                ' the first-corner position. A value of 1 means leading, values
                                ' under 10 are given as a numbered position, and 10 or more reads
                                ' as from the back.
                                Select Case U_tuka(U_no, 1, i)
                                    Case 1
                                        strGraphClick(2) = strGraphClick(2) & CStr(i) & "走前はハナを切って、"
                                    Case Is < 10
                                        strGraphClick(2) = strGraphClick(2) & CStr(i) & "走前は" & U_tuka(U_no, 1, i) & "番手から、"
                                    Case Is >= 10
                                        strGraphClick(2) = strGraphClick(2) & CStr(i) & "走前は後ろから、"
                                End Select
                            Else
                                strGraphClick(1) = strGraphClick(1) & CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月は" & U_kyori(U_no, i) & "、"
                                Select Case U_tuka(U_no, 1, i)
                                    Case 1
                                        strGraphClick(2) = strGraphClick(2) & CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月はハナを切って、"
                                    Case Is < 10
                                        strGraphClick(2) = strGraphClick(2) & CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月は" & U_tuka(U_no, 1, i) & "番手から、"
                                    Case Is >= 10
                                        strGraphClick(2) = strGraphClick(2) & CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月は後ろから、"
                                End Select
                            End If

                            ' Each run with a position above 0 adds weight 20 - U_cyaku, so better
                            ' finishes count more. Position 2 with a 1st-place finish (weight 19)
                            ' and position 8 with a 10th-place finish (weight 10) give 118 / 29 ≈
                            ' 4.07. That is below 4.5, so it chooses the good-position type.
                            ' tukaCount and tukaSum are not reset here.
                            If U_tuka(U_no, 1, i) > 0 Then
                                tukaCount = tukaCount + (20 - U_cyaku(U_no, i))
                                tukaSum = tukaSum + U_tuka(U_no, 1, i) * (20 - U_cyaku(U_no, i))

                            End If
                            Exit For
                        End If
                    End If
                Next
                ' When no weighted run has been added, i02 stays 0, and the first type, leading
                ' from the front, is chosen.
                If tukaCount > 0 Then
                    i02 = tukaSum / tukaCount
                End If

                Select Case i02
                    Case Is < 1.5
                        ZensouBun = "ハナを切って逃げが良いタイプ"
                    Case Is < 2
                        ZensouBun = "逃げ・先行が良いタイプ"
                    Case Is < 4.5
                        ZensouBun = "好位からの競馬が良いタイプ"
                    Case Is < 6
                        ZensouBun = "中団からの差し・まくりが良いタイプ"
                    Case Is >= 6
                        ZensouBun = "後ろ目からの差しが良いタイプ"
                End Select

                ' Until both lists hold at least one phrase, nothing is built or copied.
                If strGraphClick(1) = "" Or strGraphClick(2) = "" Then Exit Select
                strGraphClick(0) = "指数の青線がピークとなっているところを見ていくと" & vbCrLf
                ' Mid with Len - 1 drops the list's final "、".
                strGraphClick(0) = strGraphClick(0) & Mid(strGraphClick(1), 1, Len(strGraphClick(1)) - 1) & vbCrLf & vbCrLf
                strGraphClick(0) = strGraphClick(0) & "展開面を見ていくと" & vbCrLf
                If sirusiNew(U_no) = "◎" Then
                    strGraphClick(0) = strGraphClick(0) & "一角通過順位はオレンジ色の四角" & vbCrLf
                End If
                strGraphClick(0) = strGraphClick(0) & "指数の青線がピークとなっているところを見ていくと" & vbCrLf
                strGraphClick(0) = strGraphClick(0) & Mid(strGraphClick(2), 1, Len(strGraphClick(2)) - 1) & "の競馬" & vbCrLf
                strGraphClick(0) = strGraphClick(0) & ZensouBun
                ' Only the combined clipboard text gets "1走前" rewritten to "前走". TextBox11 and
                ' TextBox12 receive the raw lists, still with "1走前" and the trailing "、".
                strGraphClick(0) = Replace(strGraphClick(0), "1走前", "前走")
                My.Computer.Clipboard.SetText(strGraphClick(0))
                ' The textboxes are written only while the form is shown, but the clipboard copy
                ' happens either way.
                If frm14YouTubeTextupanComent.Visible Then
                    frm14YouTubeTextupanComent.TextBox11.Text = strGraphClick(1)
                    frm14YouTubeTextupanComent.TextBox12.Text = strGraphClick(2)
                End If
            ' Unlike the steps above, there is no Exit For, and strGraphClick(1) is replaced
            ' rather than appended, so the last hit wins. With no hit, this step adds nothing, while
            ' the 不適 step adds its earlier content again. This also discards the list built by the 距離適性・展開 step, and ComboBox1 is
            ' not moved on.
            Case "距離適性(適)"
                Dim blnHit As Boolean = False
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then
                            If i < 6 Then
                                strGraphClick(1) = CStr(i) & "走前の" & U_kyori(U_no, i) & "では好指数をマークしています。"
                            Else
                                strGraphClick(1) = CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月の" & U_kyori(U_no, i) & "では好指数をマークしています。"
                            End If
                            blnHit = True
                        End If
                    End If
                Next
                If blnHit Then
                    ' Each hit sentence goes on its own line after whatever the pace step left in
                    ' TextBox11.
                    frm14YouTubeTextupanComent.TextBox11.Text = frm14YouTubeTextupanComent.TextBox11.Text & vbCrLf & strGraphClick(1)
                End If
            ' This loop also lacks Exit For, so when two runs lie within 6 of X, the sentence for
            ' the later index is the one kept.
            Case "距離適性(不適)"
                For i = 0 To lngMaxRireki
                    If U_zyo(U_no, i) <> "" Then
                        If graphX(i) - 6 < X And graphX(i) + 6 > X Then
                            If i < 6 Then
                                strGraphClick(1) = CStr(i) & "走前の" & U_kyori(U_no, i) & "では指数を落としています。"
                            Else
                                strGraphClick(1) = CInt(Mid(Format(U_date(U_no, i), "MMdd"), 1, 2)) & "月の" & U_kyori(U_no, i) & "では指数を落としています。"
                            End If
                        End If
                    End If
                Next
                ' The sentence becomes a new line of TextBox11, which the narration emits after
                ' "指数がピークとなっているところは".
                frm14YouTubeTextupanComent.TextBox11.Text = frm14YouTubeTextupanComent.TextBox11.Text & vbCrLf & strGraphClick(1)
        End Select
    End Sub

End Module
End Namespace
