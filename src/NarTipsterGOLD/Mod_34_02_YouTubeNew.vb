' Builds the text files behind a race's prediction video. Per-horse comment files are written from
' the horse-comment and user-analysis forms, a full script splices the top five horses' files into
' a template, and a posting text is filled from a separate template. Each routine but
' subComentOutNarration builds the output folder under C:\VB\Shop\VideoGraph from the race date,
' venue, race number and the race name in frm08TwitterNew.TextBox4; subComentOutNarration reuses
' whatever folder an earlier call left in tarDirectori. subYouToubeNewStart copies the base folder
' and creates its Txt subfolder, so it runs before the comment writers. subComentOut and
' subComentOutNarration write NN_NN.txt and NN_NNNarration.txt files keyed by race and horse
' number, and subEndOut and subEndOutNarration read those same names back.
Namespace NarTipsterGOLD
Module Mod_34_02_YouTubeNew

    ''' <summary>
    ''' Race folder shared by every routine here. subComentOutNarration reads it without setting it,
    ''' so it points at the right race only after another routine in this module has run for the
    ''' same race.
    ''' </summary>
    Dim tarDirectori As String
    ''' <summary>
    ''' Scratch buffer used only by subComentOutNarration to reword a form text before appending it.
    ''' </summary>
    Dim strTemp As String

    ''' <summary>
    ''' Assembles the spoken script. It reads the base template from the race folder, fills in the
    ''' race fields and rank counts, and splices in each top-five horse's Narration file. It then
    ''' runs the analysis recalculation, adds the final marks taken from the clipboard text, and
    ''' appends the result to ナレーション音声合成.txt. StreamReader throws if the template file is absent
    ''' from the folder.
    ''' </summary>
    Public Sub subEndOutNarration()

        ' The folder name joins, with no separators, the date as yyMMdd(ddd), the venue, the race
        ' number, "R" and the race name. It has to match the name subYouToubeNewStart created, so
        ' the race name in TextBox4 must not change between the calls.
        tarDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & R_no & "R" & frm08TwitterNew.TextBox4.Text

        Dim strMessage As String = ""

        '----- YouTube表示(モトタイトル)はじめにまず
        Using sr As New System.IO.StreamReader(tarDirectori & "\Motoナレーション音声合成.txt", System.Text.Encoding.UTF8)
            ' Every line is prefixed with a CRLF, so the buffer starts with an extra line break
            ' before it goes through F_killVbCrLf.
            While sr.EndOfStream = False
                Dim a1 As String = sr.ReadLine()
                strMessage = strMessage & vbCrLf & a1
            End While
        End Using
        strMessage = F_killVbCrLf(strMessage)
        ' The template holds sample race values: a venue, race 6, a sample race name and the token
        ' kyori. Replace overwrites every occurrence of each with the current race's value, so any
        ' other text containing 6R also becomes the current race number.
        strMessage = Replace(strMessage, "名古屋競馬", F_nagoyaName(R_zyo) & "競馬")
        strMessage = Replace(strMessage, "6R", R_no & "R")
        strMessage = Replace(strMessage, "ラスト特別", frm08TwitterNew.TextBox4.Text)
        ' The distance goes in as the bare number here, while subEndOut appends m.
        strMessage = Replace(strMessage, "kyori", R_kyori & "")

        '----YouTube表示(モトタイトル)はじめにA
        '----S~C頭はじめの表示部分
        Dim R_Count As Integer
        ' The same pattern repeats for S, A, B and C. It counts the horses 1 to R_tousuu whose
        ' hensaChiRank equals the letter, then either puts the count into the template phrase or
        ' deletes the phrase. For example, two S horses turn Sランク頭、 into Sランク2頭、, while zero S
        ' horses remove the phrase together with its comma.
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "S" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Sランク頭、", "Sランク" & R_Count & "頭、")
        Else
            strMessage = Replace(strMessage, "Sランク頭、", "")
        End If
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "A" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Aランク頭、", "Aランク" & R_Count & "頭、")
        Else
            strMessage = Replace(strMessage, "Aランク頭、", "")
        End If
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "B" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Bランク頭、", "Bランク" & R_Count & "頭、")
        Else
            strMessage = Replace(strMessage, "Bランク頭、", "")
        End If
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "C" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            ' The C phrase is matched without the trailing comma, unlike S, A and B, so the
            ' template has to carry it in that form for the count to be inserted.
            strMessage = Replace(strMessage, "Cランク頭", "Cランク" & R_Count & "頭")
        Else
            strMessage = Replace(strMessage, "Cランク頭", "")
        End If
        '----YouTube表示(モトタイトル)はじめにA

        strMessage = F_killVbCrLf(strMessage)


        '----YouTube表示(モトタイトル)馬コメントB
        For lp As Integer = 1 To 5
            '----馬コメントB存在チェック
            Dim strTarFile As String
            ' Slot lp, from 1 to 5, takes the horse at position lp of zyuniHensaChi. The file name
            ' pairs the two-digit race and horse numbers: race 7 and horse 3 give
            ' Txt\07_03Narration.txt, which is the name subComentOutNarration writes.
            strTarFile = tarDirectori & "\Txt\" & Format(R_no, "00") & "_" & Format(zyuniHensaChi(lp), "00") & "Narration.txt"
            ' A horse with no comment file written yet simply gets an empty slot instead of an
            ' error.
            If System.IO.File.Exists(strTarFile) = True Then
                Dim strMessageB As String = ""
                Using sr As New System.IO.StreamReader(strTarFile, System.Text.Encoding.UTF8)
                    While sr.EndOfStream = False
                        Dim a1 As String = sr.ReadLine()
                        strMessageB = strMessageB & vbCrLf & a1
                    End While
                End Using
                strMessageB = F_killVbCrLf(strMessageB)

                ' The placeholder is ■暫定A followed by the slot number. Only slots 1 to 5 are
                ' filled, so the template carries at most five such tokens that get replaced.
                strMessage = Replace(strMessage, "■暫定A" & lp, strMessageB)
            Else
                ' When the file is missing, the placeholder is removed, so the finished script
                ' shows no unfilled tokens for that slot.
                strMessage = Replace(strMessage, "■暫定A" & lp, "")
            End If
        Next

        ' The recalculation runs after all slots are filled and before the closing marks are
        ' appended. The marks themselves come from the clipboard, not from this call.
        Mod_32_01_UserAnal.subUserAnalRecal()

        strMessage = F_killVbCrLf(strMessage)
        strMessage = strMessage & vbCrLf & vbCrLf
        strMessage = strMessage & "以上の適性分析を考慮しました、最終の予想印です。" & vbCrLf
        ' The final marks are whatever text is on the clipboard at this moment, passed through
        ' F_YouTubeNarration with False, the same flag subComentOutNarration uses. subEndOut
        ' passes True instead.
        strMessage = strMessage & F_YouTubeNarration(False, My.Computer.Clipboard.GetText)
        strMessage = F_killVbCrLf(strMessage)

        ' Only this spoken variant sends the whole script through F_YouTubeNarrationHenkan before
        ' saving.
        strMessage = F_YouTubeNarrationHenkan(strMessage)

        Dim tarnFilew As String = tarDirectori & "\ナレーション音声合成.txt"
        ' The writer opens in append mode, so running this again adds a second copy of the script
        ' to the end of the same file instead of replacing it.
        Dim gggsw As New System.IO.StreamWriter(tarnFilew, True, System.Text.Encoding.UTF8)
        gggsw.WriteLine(strMessage)
        gggsw.Close()
        ' Opens the saved script with the program the shell associates with .txt, then opens the
        ' race folder. Each returned Process is disposed at once because nothing waits on it.
        Dim gp As System.Diagnostics.Process = System.Diagnostics.Process.Start(tarnFilew)
        If gp IsNot Nothing Then gp.Dispose()

        Dim gpDir As System.Diagnostics.Process = System.Diagnostics.Process.Start(tarDirectori)
        If gpDir IsNot Nothing Then gpDir.Dispose()

    End Sub

    ''' <summary>
    ''' Text counterpart of subEndOutNarration, following the same steps with these differences. It
    ''' reads Motoナレーション.txt, writes the distance with an m suffix and splices the plain NN_NN.txt
    ''' horse files. It also passes True to F_YouTubeNarration, adds no closing sentence and no
    ''' F_YouTubeNarrationHenkan pass, and appends to ナレーション.txt.
    ''' </summary>
    Public Sub subEndOut()

        tarDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & R_no & "R" & frm08TwitterNew.TextBox4.Text


        Dim strMessage As String = ""


        '----YouTube表示(モトタイトル)はじめにまず
        Using sr As New System.IO.StreamReader(tarDirectori & "\Motoナレーション.txt", System.Text.Encoding.UTF8)
            While sr.EndOfStream = False
                Dim a1 As String = sr.ReadLine()
                strMessage = strMessage & vbCrLf & a1
            End While
        End Using
        strMessage = F_killVbCrLf(strMessage)
        strMessage = Replace(strMessage, "名古屋競馬", F_nagoyaName(R_zyo) & "競馬")
        strMessage = Replace(strMessage, "6R", R_no & "R")
        strMessage = Replace(strMessage, "ラスト特別", frm08TwitterNew.TextBox4.Text)
        ' The distance gets a unit; for example R_kyori 1400 becomes 1400m in the text.
        strMessage = Replace(strMessage, "kyori", R_kyori & "m")

        '----YouTube表示(モトタイトル)はじめにA
        '----S~C頭はじめの表示部分
        Dim R_Count As Integer
        ' The rank counting is a copy of the block in subEndOutNarration, so a change to one
        ' should be matched in the other to keep the two outputs in step.
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "S" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Sランク頭、", "Sランク" & R_Count & "頭、")
        Else
            strMessage = Replace(strMessage, "Sランク頭、", "")
        End If
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "A" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Aランク頭、", "Aランク" & R_Count & "頭、")
        Else
            strMessage = Replace(strMessage, "Aランク頭、", "")
        End If
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "B" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Bランク頭、", "Bランク" & R_Count & "頭、")
        Else
            strMessage = Replace(strMessage, "Bランク頭、", "")
        End If
        R_Count = 0
        For lp As Integer = 1 To R_tousuu
            If hensaChiRank(lp) = "C" Then R_Count = R_Count + 1
        Next
        If R_Count > 0 Then
            strMessage = Replace(strMessage, "Cランク頭", "Cランク" & R_Count & "頭")
        Else
            strMessage = Replace(strMessage, "Cランク頭", "")
        End If
        '----YouTube表示(モトタイトル)はじめにA

        strMessage = F_killVbCrLf(strMessage)


        '----YouTube表示(モトタイトル)馬コメントB
        For lp As Integer = 1 To 5
            '----馬コメントB存在チェック
            Dim strTarFile As String
            ' The name matches what subComentOut writes: race 11 and horse 5 give Txt\11_05.txt.
            strTarFile = tarDirectori & "\Txt\" & Format(R_no, "00") & "_" & Format(zyuniHensaChi(lp), "00") & ".txt"
            If System.IO.File.Exists(strTarFile) = True Then
                Dim strMessageB As String = ""
                Using sr As New System.IO.StreamReader(strTarFile, System.Text.Encoding.UTF8)
                    While sr.EndOfStream = False
                        Dim a1 As String = sr.ReadLine()
                        strMessageB = strMessageB & vbCrLf & a1
                    End While
                End Using
                strMessageB = F_killVbCrLf(strMessageB)

                strMessage = Replace(strMessage, "■暫定A" & lp, strMessageB)
            Else
                strMessage = Replace(strMessage, "■暫定A" & lp, "")
            End If
        Next

        Mod_32_01_UserAnal.subUserAnalRecal()

        strMessage = F_killVbCrLf(strMessage)
        strMessage = strMessage & vbCrLf & vbCrLf
        ' The clipboard marks form the last block and go through F_YouTubeNarration in True mode,
        ' the mode subComentOut uses for its text.
        strMessage = strMessage & F_YouTubeNarration(True, My.Computer.Clipboard.GetText)
        strMessage = F_killVbCrLf(strMessage)


        Dim tarnFilew As String = tarDirectori & "\ナレーション.txt"
        ' Append mode, as in the spoken routine, so a rerun adds another copy after the first.
        Dim gggsw As New System.IO.StreamWriter(tarnFilew, True, System.Text.Encoding.UTF8)
        gggsw.WriteLine(strMessage)
        gggsw.Close()
        ' Opens the saved file and then the race folder with the shell's associated programs.
        Dim gp As System.Diagnostics.Process = System.Diagnostics.Process.Start(tarnFilew)
        System.Diagnostics.Process.Start(tarDirectori)

    End Sub

    ''' <summary>
    ''' Prepares a race. It builds the race folder from the base folder, creates its Txt subfolder,
    ''' reloads the posting material on frm08TwitterNew and runs the item and bet-text setup. It
    ''' then fills the shared posting template with this race's values and appends it to
    ''' YouTube素材.txt. It has to run before subComentOut, which writes into Txt without creating it.
    ''' </summary>
    Public Sub subYouToubeNewStart()

        tarDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & R_no & "R" & frm08TwitterNew.TextBox4.Text


        '-------------まず
        'ベースフォルダMake
        F_CopyDirectory("C:\VB\Shop\VideoGraph\00OrignalNew", tarDirectori)
        'Txt作成
        Dim FilePrintPathTxt As String = tarDirectori & "\Txt"
        ' Creates the folder for the per-horse comment files. CreateDirectory does not fail when
        ' the folder already exists, so preparing the same race twice is tolerated here.
        My.Computer.FileSystem.CreateDirectory(FilePrintPathTxt)

        '----バテレン部分
        'Twitter 素材読み込み
        frm08TwitterNew.Text = ""
        frm08TwitterNew.ComboBox1.Items.Clear()
        subTwitterSozai(False)
        '----バテレン部分終わり

        '----YT部分
        subKoumokuSextutei("last")
        '----戦評用表記
        subKaimeTxt()

        Dim strMessage As String = ""
        ' The posting template comes from a fixed path outside the race folder and holds one
        ' sample race's values, which the replacements below overwrite.
        Using sr As New System.IO.StreamReader("C:\VB\Shop\motoTxt\YouTube\YouTube予想公開Moto.txt", System.Text.Encoding.UTF8)
            While sr.EndOfStream = False
                Dim a1 As String = sr.ReadLine()
                strMessage = strMessage & vbCrLf & a1
            End While
        End Using

        '---競馬場
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            strMessage = Replace(strMessage, "高知競馬", Mid(R_zyo, 2, 2) & "競馬")
            strMessage = Replace(strMessage, "#地方競馬", "#中央競馬")
            ' The previous replacement also turns the longer #地方競馬予想屋君GOLD tag into its central
            ' form, so this line switches that one tag back. Swapping the order of these two lines
            ' would change the result.
            strMessage = Replace(strMessage, "#中央競馬予想屋君GOLD", "#地方競馬予想屋君GOLD")
            strMessage = Replace(strMessage, "【地方競馬", "【中央競馬")
        Else
            '地方競馬
            strMessage = Replace(strMessage, "高知競馬", F_nagoyaName(R_zyo) & "競馬")
        End If

        '日程・レース番号
        strMessage = Replace(strMessage, "2/2(火)", Format(R_date, "M/d(ddd)"))
        ' Replace changes every occurrence, so 12R anywhere else in the template also becomes the
        ' current race number.
        strMessage = Replace(strMessage, "12R", R_no & "R")
        '競争名
        strMessage = Replace(strMessage, "ファイナルレース", frm08TwitterNew.TextBox4.Text)


        '相手
        strMessage = Replace(strMessage, "1,7の2頭軸相手は12,5,4", frm08TwitterNew.TextBox2.Text)

        ' The top pick's number comes from ZyuniNew(1, 0).
        strMessage = Replace(strMessage, "◎7番", "◎" & ZyuniNew(1, 0) & "番")
        ' The sample link text in the template is replaced by the TextBox1 contents.
        strMessage = Replace(strMessage, "note.com/sampleuser/n/n9…", frm08TwitterNew.TextBox1.Text)
        '最後に追加変更

        Dim tarwFile As String = tarDirectori & "\YouTube素材.txt"
        ' Append mode, so preparing the same race again adds a second filled template to
        ' YouTube素材.txt.
        Dim ggsw As New System.IO.StreamWriter(tarwFile, True, System.Text.Encoding.UTF8)
        ggsw.WriteLine(strMessage)
        ggsw.Close()

        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(tarDirectori & "\YouTube素材.txt")


    End Sub
    ''' <summary>
    ''' Writes the text version of one horse's comment. It finds the horse's row in the
    ''' user-analysis grid, builds the header and sections from frm13YouTubeUmaComent, and writes
    ''' the distance, pace, interval and venue scores into grid columns 6, 7, 8 and 12,
    ''' recalculating after each. The result is appended to Txt\NN_NN.txt. Each section after the
    ''' ability part appears only when its driving control has text.
    ''' </summary>
    Public Sub subComentOut()

        Dim strMess As String = ""

        tarDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & R_no & "R" & frm08TwitterNew.TextBox4.Text

        '-----馬番の配列位置を取得
        Dim zyuniNo As Integer
        ' Grid row lp+1 holds rank lp, with the horse number in column 1. If U_no is not found,
        ' zyuniNo stays 0, row 1 is used, and the rank-based Select Case blocks below match no
        ' case, so those sections add nothing.
        For lp As Integer = 1 To R_tousuu
            If CInt(frm10UserAnal.DataGridView1.Item(1, lp + 1).Value) = U_no Then
                zyuniNo = lp
                Exit For
            End If
        Next

        '-------↓A
        strMess = strMess & "■暫定" & frm10UserAnal.DataGridView1.Item(2, zyuniNo + 1).Value & U_waku(U_no, 0) & "枠" & U_no & "番 " & U_name(U_no)
        strMess = strMess & " 能力偏差値" & zyuniNo & "位、" & frm10UserAnal.DataGridView1.Item(5, zyuniNo + 1).Value & "ランク" & vbCrLf
        '-------↑A

        '-------↓B
        strMess = strMess & vbCrLf
        '-------能力面
        strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.TextBox1.Text) & vbCrLf
        If frm13YouTubeUmaComent.TextBox4.Text <> "" Then
            strMess = strMess & frm13YouTubeUmaComent.TextBox4.Text & vbCrLf
        End If
        strMess = strMess & "能力的には" & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox1.Text) & vbCrLf
        strMess = strMess & vbCrLf

        ' Only for the top-ranked horse. The colour comes from the frame of zyuniHensaChi(1),
        ' which is this same horse when zyuniNo is 1. Frames 1 to 8 map to eight colour names; any
        ' other value leaves the colour blank.
        If zyuniNo = 1 Then
            Dim strStringW As String = ""
            Select Case U_waku(zyuniHensaChi(1), 0)
                Case 1
                    strStringW = "グレー"
                Case 2
                    strStringW = "黒"
                Case 3
                    strStringW = "赤"
                Case 4
                    strStringW = "青"
                Case 5
                    strStringW = "黃"
                Case 6
                    strStringW = "緑"
                Case 7
                    strStringW = "橙"
                Case 8
                    strStringW = "ピンク"
            End Select

            strMess = strMess & "全馬比較してみると、この馬の" & strStringW & "色は" & vbCrLf

            ' Takes ComboBox1's text up to its first 、. The text must contain one, because InStr
            ' then returns 0 and Mid with length -1 raises an exception.
            Dim a0 As Integer = InStr(frm13YouTubeUmaComent.ComboBox1.Text, "、")
            Dim strW As String = Mid(frm13YouTubeUmaComent.ComboBox1.Text, 1, a0 - 1)
            strMess = strMess & strW & "であることがよくわかる" & vbCrLf

        End If
        '-------↑B


        '-------指数のうねり将来性(C~E)
        If frm13YouTubeUmaComent.ComboBox2.Text <> "" Then
            strMess = strMess & "指数の青線の傾向を見ていくと。"

            ' Mid from character 3 drops the two-character prefix of ComboBox2 and voices the
            ' rest, followed by ComboBox3 in full.
            strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox2.Text, 3)) & vbCrLf
            strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox3.Text) & vbCrLf
            strMess = strMess & vbCrLf
        End If

        '-------距離適性(F~J)
        If frm13YouTubeUmaComent.ComboBox4.Text <> "" Then
            ' The distance wording maps to a score: best 2, suitable 1, within range 0, slightly
            ' short or long -1, short or long and unsuitable -2. Any other text leaves column 6
            ' unchanged, though the recalculation still runs.
            Select Case frm13YouTubeUmaComent.ComboBox4.Text
                Case "は最適距離"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "2"
                Case "は適距離"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "1"
                Case "は守備範囲"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "0"
                Case "は若干短い可能性が高い"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-1"
                Case "は短く合わない"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-2"
                Case "は若干長い可能性が高い"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-1"
                Case "は長く合わない"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-2"
            End Select
            Mod_32_01_UserAnal.subUserAnalRecal()

            ' The wording depends on rank. The top horse gets an introduction with the distance in
            ' metres, ranks 2 to 4 a shorter form, and lower ranks a single line.
            Select Case zyuniNo
                Case 1
                    strMess = strMess & "距離適性を見ていきます" & vbCrLf
                    strMess = strMess & "距離は紫色の◯、今回は" & R_kyori & "mです" & vbCrLf
                    If frm13YouTubeUmaComent.TextBox2.Text <> "" Then
                        strMess = strMess & "指数がピークとなっている"
                        strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.TextBox2.Text) & vbCrLf
                    End If
                    strMess = strMess & R_kyori & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox4.Text) & vbCrLf
                    strMess = strMess & vbCrLf
                Case 2, 3, 4
                    strMess = strMess & "距離適性を見ていきます" & vbCrLf
                    If frm13YouTubeUmaComent.TextBox2.Text <> "" Then
                        strMess = strMess & "指数がピークとなっている"
                        strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.TextBox2.Text) & vbCrLf
                    End If
                    strMess = strMess & R_kyori & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox4.Text) & vbCrLf
                    strMess = strMess & vbCrLf
                Case Is > 4
                    strMess = strMess & "距離適性、" & R_kyori & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox4.Text) & vbCrLf

                    strMess = strMess & vbCrLf
            End Select
        End If


        '-------展開面(K~W)
        If frm13YouTubeUmaComent.ComboBox5.Text <> "" Then
            Dim strTenkai2 As Single

            ' The pace adjustment comes from the first two characters of ComboBox5 and the pace
            ' forecast in Label3. AA, BB and CC get +1 under a slow forecast and -1 under a high
            ' one, EE and FF the reverse, and a middle forecast gives 0. Any pairing not listed
            ' leaves the Single at its initial 0.
            Select Case Mid(frm13YouTubeUmaComent.ComboBox5.Text, 1, 2)
                Case "AA", "BB", "CC"
                    Select Case frm13YouTubeUmaComent.Label3.Text
                        Case "ハイペースを予測"
                            strTenkai2 = -1
                        Case "スローペースを予測"
                            strTenkai2 = 1
                        Case "ミドルペースを予測"
                            strTenkai2 = 0
                    End Select
                Case "DD"
                    Select Case frm13YouTubeUmaComent.Label3.Text
                        Case "ハイペースを予測"
                            strTenkai2 = 0
                        Case "スローペースを予測"
                            strTenkai2 = 0
                        Case "ミドルペースを予測"
                            strTenkai2 = 0
                    End Select
                Case "EE", "FF"
                    Select Case frm13YouTubeUmaComent.Label3.Text
                        Case "ハイペースを予測"
                            strTenkai2 = 1
                        Case "スローペースを予測"
                            strTenkai2 = -1
                        Case "ミドルペースを予測"
                            strTenkai2 = 0
                    End Select
            End Select
            Dim strTenkai As Integer
            ' The base score is the first two characters of ComboBox6 converted to Integer, which
            ' throws if they are not numeric. The adjustment is added and the sum is clamped to
            ' -2..2: a base of 2 with a +1 adjustment gives 3, stored as 2, and -2 with -1 gives
            ' -3, stored as -2.
            strTenkai = Mid(frm13YouTubeUmaComent.ComboBox6.Text, 1, 2)
            strTenkai = strTenkai + strTenkai2
            If strTenkai > 2 Then strTenkai = 2
            If strTenkai < -2 Then strTenkai = -2

            ' Stored as a string so that the verdict Select Case below, which compares against "2"
            ' to "-2", finds a match.
            frm10UserAnal.DataGridView1.Item(7, zyuniNo + 1).Value = strTenkai & ""
            Mod_32_01_UserAnal.subUserAnalRecal()

            Select Case zyuniNo
                Case 1
                    strMess = strMess & "展開面を見ていきます" & vbCrLf
                    strMess = strMess & "先行力分析シートでレース展開予想を解説します" & vbCrLf
                    strMess = strMess & "一角侵入予想図ですが" & vbCrLf

                    Dim nigeNo As Integer = 0
                    Dim senkouNo As Integer = 0
                    ' Counts leaders (逃) and pace-pressers (先) among horses 1 to R_tousuu by
                    ' U_kyakusitu. Any other running style is not counted.
                    For senx As Integer = 1 To R_tousuu
                        Dim kyakusituW As String = U_kyakusitu(senx, 0)
                        Select Case kyakusituW
                            Case "逃"
                                nigeNo = nigeNo + 1
                            Case "先"
                                senkouNo = senkouNo + 1
                        End Select
                    Next
                    If nigeNo > 0 Then
                        strMess = strMess & "逃げ馬" & nigeNo & "頭、"
                    Else
                        strMess = strMess & "逃げ馬不在、"
                    End If

                    If senkouNo > 0 Then
                        strMess = strMess & "先行タイプ" & senkouNo & "頭" & vbCrLf
                    Else
                        strMess = strMess & "先行タイプ不在" & vbCrLf
                    End If

                    '------A言及
                    Select Case anaTenkai
                        Case "差し有利"
                            strMess = strMess & "ハイペースを予測、先行勢の総崩れのリスクを考慮したい" & vbCrLf
                        Case "先行有利"
                            strMess = strMess & "スローペースを予測、先行勢に展開の利がありそう" & vbCrLf
                        Case "有利不利無し"
                            strMess = strMess & "ミドルペースを予測、脚質による有利不利は少なそう" & vbCrLf
                    End Select

                    If frm13YouTubeUmaComent.TextBox3.Text <> "" Then
                        strMess = strMess & vbCrLf
                        strMess = strMess & "この馬の脚質を見ていきます" & vbCrLf
                        strMess = strMess & "一角通過順位はオレンジ色の■です" & vbCrLf
                        strMess = strMess & "指数がピークとなっている"
                        strMess = strMess & frm13YouTubeUmaComent.TextBox3.Text & vbCrLf
                    End If

                    '---脚質
                    strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox5.Text, 3)) & vbCrLf

                    strMess = strMess & "展開分析シートをみていくと"
                    strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.Label2.Text) & vbCrLf
                    strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox6.Text, 3)) & vbCrLf

                    ' A 0 adjustment adds nothing, while 1 or -1 names the forecast pace. Any
                    ' label other than high is voiced as slow here, which matches the table above
                    ' because a middle forecast always gives 0.
                    Select Case strTenkai2
                        Case 0
                        Case 1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースも味方し" & vbCrLf
                            Else
                                strMess = strMess & "スローペースも味方し" & vbCrLf
                            End If
                        Case -1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースは大きなリスクになる" & vbCrLf
                            Else
                                strMess = strMess & "スローペースは大きなリスクになる" & vbCrLf
                            End If
                    End Select

                    ' The verdict reads the clamped score just stored in column 7, not the raw
                    ' ComboBox6 value.
                    Select Case frm10UserAnal.DataGridView1.Item(7, zyuniNo + 1).Value
                        Case "2" : strMess = strMess & "展開面はプラス評価していい" & vbCrLf
                        Case "1" : strMess = strMess & "展開面は若干のプラス評価" & vbCrLf
                        Case "0" : strMess = strMess & "展開面のリスクは少ないが大きく評価できない" & vbCrLf
                        Case "-1" : strMess = strMess & "展開面は若干のマイナス評価" & vbCrLf
                        Case "-2" : strMess = strMess & "展開面はマイナス評価したほうがいい" & vbCrLf
                    End Select
                    strMess = strMess & vbCrLf
                ' Ranks 2 to 4 skip the field overview and anaTenkai forecast, but keep the peak,
                ' style, sheet, adjustment and verdict lines.
                Case 2, 3, 4
                    strMess = strMess & "展開面を見ていきます" & vbCrLf
                    If frm13YouTubeUmaComent.TextBox3.Text <> "" Then
                        strMess = strMess & "指数がピークとなっている"
                        strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.TextBox3.Text) & vbCrLf
                    End If

                    '---脚質
                    strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox5.Text, 3)) & vbCrLf

                    strMess = strMess & "展開分析シートをみていくと"
                    strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.Label2.Text) & vbCrLf
                    strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox6.Text, 3)) & vbCrLf
                    strMess = strMess & vbCrLf
                    Select Case strTenkai2
                        Case 0
                        Case 1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースも味方し" & vbCrLf
                            Else
                                strMess = strMess & "スローペースも味方し" & vbCrLf
                            End If
                        Case -1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースは大きなリスクになる" & vbCrLf
                            Else
                                strMess = strMess & "スローペースは大きなリスクになる" & vbCrLf
                            End If
                    End Select
                    Select Case frm10UserAnal.DataGridView1.Item(7, zyuniNo + 1).Value
                        Case "2" : strMess = strMess & "展開面はプラス評価していい" & vbCrLf
                        Case "1" : strMess = strMess & "展開面は若干のプラス評価" & vbCrLf
                        Case "0" : strMess = strMess & "展開面のリスクは少ないが大きく評価できない" & vbCrLf
                        Case "-1" : strMess = strMess & "展開面は若干のマイナス評価" & vbCrLf
                        Case "-2" : strMess = strMess & "展開面はマイナス評価したほうがいい" & vbCrLf
                    End Select
                ' Ranks below 4 get only the style and sheet lines, with no adjustment sentence
                ' and no verdict.
                Case Is > 4
                    strMess = strMess & "展開面は、"
                    '---脚質
                    strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox5.Text, 3)) & "だが" & vbCrLf
                    strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.Label2.Text) & vbCrLf
                    strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox6.Text, 3)) & vbCrLf
            End Select
        End If

        '-------馬場状態(T)
        If frm13YouTubeUmaComent.ComboBox8.Text <> "" Then
            strMess = strMess & vbCrLf
            strMess = strMess & "馬場状態を見ていくと、馬場状態はグレーの●" & vbCrLf
            strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox8.Text) & vbCrLf
            ' Only these four track-condition phrases get a follow-up recommendation. Any other
            ' text is only echoed.
            Select Case frm13YouTubeUmaComent.ComboBox8.Text
                Case "良馬場では指数を上げている" : strMess = strMess & "明日も良馬場ならプラス評価したほうがいい" & vbCrLf
                Case "良馬場では指数を落としている" : strMess = strMess & "明日も良馬場ならマイナス評価したほうがいい" & vbCrLf
                Case "馬場が渋ると指数を上げている" : strMess = strMess & "明日も馬場が渋ればプラス評価したほうがいい" & vbCrLf
                Case "馬場が渋ると指数を落としている" : strMess = strMess & "明日も馬場が渋ればマイナス評価したほうがいい" & vbCrLf
            End Select
        End If

        '-------馬体重(U)
        If frm13YouTubeUmaComent.ComboBox7.Text <> "" Then
            strMess = strMess & vbCrLf
            strMess = strMess & "馬体重を見ていくと、馬体重は黒色の折れ線" & vbCrLf
            strMess = strMess & F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox7.Text) & vbCrLf
            ' Only the two weight-trend phrases get a recommendation line.
            Select Case frm13YouTubeUmaComent.ComboBox7.Text
                Case "馬体重の黒線と指数の青線が正比例している" : strMess = strMess & "明日も馬体増ならプラス評価したほうがいい" & vbCrLf
                Case "馬体重の黒線と指数の青線が反比例している" : strMess = strMess & "明日も馬体が絞れていればプラス評価したほうがいい" & vbCrLf
                    '---馬体重は付け足し
            End Select

        End If

        '-------レース間隔(V)
        If frm13YouTubeUmaComent.ComboBox10.Text <> "" Then
            ' The section depends on ComboBox10 having text, but the score comes from the first
            ' two characters of ComboBox9. Scores 2 and 1 share one sentence, and so do -1 and -2.
            Dim keikaY As Integer = Mid(frm13YouTubeUmaComent.ComboBox9.Text, 1, 2)
            frm10UserAnal.DataGridView1.Item(8, zyuniNo + 1).Value = keikaY & ""
            Mod_32_01_UserAnal.subUserAnalRecal()

            strMess = strMess & vbCrLf
            strMess = strMess & "レース間隔を見ていくと、横軸1目盛りが2週間の一開催" & vbCrLf
            strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox10.Text, 3)) & vbCrLf
            strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox9.Text, 3)) & vbCrLf
            Select Case frm10UserAnal.DataGridView1.Item(8, zyuniNo + 1).Value
                Case "2" : strMess = strMess & "レース間隔はプラス評価していい" & vbCrLf
                Case "1" : strMess = strMess & "レース間隔はプラス評価していい" & vbCrLf
                Case "0" : strMess = strMess & "レース間隔のリスクは少ない" & vbCrLf
                Case "-1" : strMess = strMess & "レース間隔はマイナス評価したほうがいい" & vbCrLf
                Case "-2" : strMess = strMess & "レース間隔はマイナス評価したほうがいい" & vbCrLf
            End Select
        End If

        '-------場適性(X)
        If frm13YouTubeUmaComent.ComboBox11.Text <> "" Then
            Dim basenX As String = Mid(frm13YouTubeUmaComent.ComboBox11.Text, 1, 2)
            ' The string-to-Integer-to-string round trip normalises the prefix, so a value such as
            ' +1 is stored as 1 and matches Case "1". Non-numeric text throws, and a score of 0
            ' adds no sentence.
            Dim basenY As Integer = basenX
            frm10UserAnal.DataGridView1.Item(12, zyuniNo + 1).Value = basenY & ""
            Mod_32_01_UserAnal.subUserAnalRecal()

            strMess = strMess & vbCrLf
            strMess = strMess & "場適性を見ていくと、指数の上の漢字が開催場、ここが数字だと当地" & R_zyo & vbCrLf
            strMess = strMess & F_YouTubeNarration(True, Mid(frm13YouTubeUmaComent.ComboBox11.Text, 3)) & vbCrLf
            Select Case frm10UserAnal.DataGridView1.Item(12, zyuniNo + 1).Value
                Case "2" : strMess = strMess & "場適性はプラス評価していい" & vbCrLf
                Case "1" : strMess = strMess & "場適性はプラス評価していい" & vbCrLf
                Case "0"
                    '---場適性は付け足し
                Case "-1" : strMess = strMess & "場適性はマイナス評価したほうがいい" & vbCrLf
                Case "-2" : strMess = strMess & "場適性はマイナス評価したほうがいい" & vbCrLf
            End Select
        End If
        '-------↓B
        strMess = F_killVbCrLf(strMess)

        ' For example, R_no 11 and U_no 5 give Txt\11_05.txt. subEndOut splices this file when
        ' horse 5 is among the first five entries of zyuniHensaChi.
        Dim twFile As String = tarDirectori & "\Txt\" & Format(R_no, "00") & "_" & Format(U_no, "00") & ".txt"
        ' Append mode, so writing the same horse's comment again adds a second block to this file,
        ' and subEndOut splices the whole file, both blocks included.
        Dim gAsw As New System.IO.StreamWriter(twFile, True, System.Text.Encoding.UTF8)
        gAsw.WriteLine(strMess)
        gAsw.Close()

        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(twFile)

    End Sub

    ''' <summary>
    ''' Spoken version of subComentOut with the same grid writes and the same section gates. It does
    ''' not set tarDirectori, so it depends on an earlier routine having set it. It adds a
    ''' transition for horses after the first, uses F_YouTubeNarration in False mode, rewords some
    ''' form texts through strTemp, and appends to Txt\NN_NNNarration.txt.
    ''' </summary>
    Public Sub subComentOutNarration()

        Dim strMess As String = ""

        '----馬番の配列位置を取得
        Dim zyuniNo As Integer
        ' The same row lookup as subComentOut, with grid row lp+1 for rank lp. An unmatched U_no
        ' leaves zyuniNo at 0.
        For lp As Integer = 1 To R_tousuu
            If CInt(frm10UserAnal.DataGridView1.Item(1, lp + 1).Value) = U_no Then
                zyuniNo = lp
                Exit For
            End If
        Next

        '-------↓A
        If zyuniNo = 1 Then
            strMess = strMess & ""
        Else
            strMess = strMess & "次の馬を解説していきます。" & vbCrLf
        End If
        strMess = strMess & "■暫定" & frm10UserAnal.DataGridView1.Item(2, zyuniNo + 1).Value & "を打っています、" & U_waku(U_no, 0) & "枠" & U_no & "番、" & U_name(U_no) & "です。" & vbCrLf
        ' The top horse is called トップ instead of being given its rank number.
        If zyuniNo = 1 Then
            strMess = strMess & " 能力偏差値は、トップで、偏差値ランクは、" & frm10UserAnal.DataGridView1.Item(5, zyuniNo + 1).Value & "ランクとなります。" & vbCrLf
        Else
            strMess = strMess & " 能力偏差値は、" & zyuniNo & "位で、偏差値ランクは、" & frm10UserAnal.DataGridView1.Item(5, zyuniNo + 1).Value & "ランクとなります。" & vbCrLf
        End If
        '-------↑A


        '-------↓B
        strMess = strMess & vbCrLf
        '-------能力面
        strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.TextBox1.Text) & vbCrLf
        If frm13YouTubeUmaComent.TextBox4.Text <> "" Then
            strMess = strMess & frm13YouTubeUmaComent.TextBox4.Text & vbCrLf
        End If
        strMess = strMess & "能力的には、" & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox1.Text) & vbCrLf
        strMess = strMess & vbCrLf

        If zyuniNo = 1 Then
            Dim strStringW As String = ""
            ' The colour table is the same as in subComentOut: frames 1 to 8 only, with any other
            ' value giving a blank colour name.
            Select Case U_waku(zyuniHensaChi(1), 0)
                Case 1
                    strStringW = "グレー"
                Case 2
                    strStringW = "黒"
                Case 3
                    strStringW = "赤"
                Case 4
                    strStringW = "青"
                Case 5
                    strStringW = "黃"
                Case 6
                    strStringW = "緑"
                Case 7
                    strStringW = "橙"
                Case 8
                    strStringW = "ピンク"
            End Select

            strMess = strMess & "全馬比較のグラフへ切り替えます、この馬の" & strStringW & "色は" & vbCrLf

            ' Needs a 、 in ComboBox1, as in subComentOut, or Mid receives length -1 and throws.
            Dim a0 As Integer = InStr(frm13YouTubeUmaComent.ComboBox1.Text, "、")
            Dim strW As String = Mid(frm13YouTubeUmaComent.ComboBox1.Text, 1, a0 - 1)
            strMess = strMess & strW & "であることが、よくわかります。" & vbCrLf

        End If
        '-------↑B


        '-------指数のうねり将来性(C~E)
        If frm13YouTubeUmaComent.ComboBox2.Text <> "" Then
            strMess = strMess & "指数の青線の傾向を見ていきます。"

            strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox2.Text, 3)) & vbCrLf
            strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox3.Text) & vbCrLf
            strMess = strMess & vbCrLf
        End If

        '-------距離適性(F~J)
        If frm13YouTubeUmaComent.ComboBox4.Text <> "" Then
            Select Case frm13YouTubeUmaComent.ComboBox4.Text
                Case "は最適距離"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "2"
                Case "は適距離"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "1"
                Case "は守備範囲"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "0"
                Case "は若干短い可能性が高い"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-1"
                Case "は短く合わない"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-2"
                Case "は若干長い可能性が高い"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-1"
                Case "は長く合わない"
                    frm10UserAnal.DataGridView1.Item(6, zyuniNo + 1).Value = "-2"
            End Select
            Mod_32_01_UserAnal.subUserAnalRecal()

            Select Case zyuniNo
                Case 1
                    strMess = strMess & "距離適性を見ていきます" & vbCrLf
                    strMess = strMess & "距離は紫色の丸です、今回は" & R_kyori & "mとなります。" & vbCrLf
                    If frm13YouTubeUmaComent.TextBox2.Text <> "" Then
                        strMess = strMess & "指数がピークとなっている"
                        ' For the top horse, 紫の丸が is inserted after every 着で so that the spoken
                        ' line points at the purple marker on the chart.
                        strTemp = F_YouTubeNarration(False, frm13YouTubeUmaComent.TextBox2.Text)
                        strTemp = Replace(strTemp, "着で", "着で、紫の丸が")
                        strMess = strMess & strTemp & vbCrLf
                    End If
                    strMess = strMess & R_kyori & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox4.Text) & vbCrLf
                    strMess = strMess & vbCrLf
                Case 2, 3, 4
                    strMess = strMess & "距離適性を見ていきます、" & vbCrLf
                    If frm13YouTubeUmaComent.TextBox2.Text <> "" Then
                        strMess = strMess & "指数がピークとなっている"
                        strTemp = F_YouTubeNarration(False, frm13YouTubeUmaComent.TextBox2.Text)
                        ' Ranks 2 to 4 insert the same marker phrase after 走前は instead.
                        strTemp = Replace(strTemp, "走前は", "走前は、紫の丸が")
                        strMess = strMess & strTemp & vbCrLf
                    End If
                    strMess = strMess & R_kyori & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox4.Text) & vbCrLf
                    strMess = strMess & vbCrLf
                Case Is > 4
                    strMess = strMess & "距離適性を見ていきます、" & vbCrLf
                    ' Lower ranks use the TextBox5 text as typed instead of the reworded TextBox2
                    ' peak text.
                    If frm13YouTubeUmaComent.TextBox5.Text <> "" Then
                        strMess = strMess & frm13YouTubeUmaComent.TextBox5.Text & vbCrLf

                    End If
                    strMess = strMess & R_kyori & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox4.Text) & vbCrLf
                    strMess = strMess & vbCrLf
            End Select
        End If


        '-------展開面(K~W)
        If frm13YouTubeUmaComent.ComboBox5.Text <> "" Then
            Dim strTenkai2 As Single

            ' The pace table is meant to mirror subComentOut's. Any prefix not matched leaves the
            ' adjustment at 0.
            Select Case Mid(frm13YouTubeUmaComent.ComboBox5.Text, 1, 2)
                Case "AA", "CC", "BB"
                    Select Case frm13YouTubeUmaComent.Label3.Text
                        Case "ハイペースを予測"
                            strTenkai2 = -1
                        Case "スローペースを予測"
                            strTenkai2 = 1
                        Case "ミドルペースを予測"
                            strTenkai2 = 0
                    End Select
                Case "中DD"
                    Select Case frm13YouTubeUmaComent.Label3.Text
                        Case "ハイペースを予測"
                            strTenkai2 = 0
                        Case "スローペースを予測"
                            strTenkai2 = 0
                        Case "ミドルペースを予測"
                            strTenkai2 = 0
                    End Select
                Case "EE", "FF"
                    Select Case frm13YouTubeUmaComent.Label3.Text
                        Case "ハイペースを予測"
                            strTenkai2 = 1
                        Case "スローペースを予測"
                            strTenkai2 = -1
                        Case "ミドルペースを予測"
                            strTenkai2 = 0
                    End Select
            End Select
            Dim strTenkai As Integer
            ' Same base-plus-adjustment calculation and -2..2 clamp as in subComentOut, written to
            ' column 7.
            strTenkai = Mid(frm13YouTubeUmaComent.ComboBox6.Text, 1, 2)
            strTenkai = strTenkai + strTenkai2
            If strTenkai > 2 Then strTenkai = 2
            If strTenkai < -2 Then strTenkai = -2

            frm10UserAnal.DataGridView1.Item(7, zyuniNo + 1).Value = strTenkai & ""
            Mod_32_01_UserAnal.subUserAnalRecal()

            Select Case zyuniNo
                Case 1
                    strMess = strMess & "展開面を見ていきます。" & vbCrLf
                    strMess = strMess & "先行力分析シートで、レース展開予想を解説します。" & vbCrLf
                    strMess = strMess & "一角侵入予想図ですが" & vbCrLf

                    Dim nigeNo As Integer = 0
                    Dim senkouNo As Integer = 0
                    For senx As Integer = 1 To R_tousuu
                        Dim kyakusituW As String = U_kyakusitu(senx, 0)
                        Select Case kyakusituW
                            Case "逃"
                                nigeNo = nigeNo + 1
                            Case "先"
                                senkouNo = senkouNo + 1
                        End Select
                    Next
                    If nigeNo > 0 Then
                        strMess = strMess & "逃げ馬が、" & nigeNo & "頭います。"
                    Else
                        strMess = strMess & "逃げ馬は、不在です、"
                    End If

                    If senkouNo > 0 Then
                        strMess = strMess & "先行タイプが、" & senkouNo & "頭います。" & vbCrLf
                    Else
                        strMess = strMess & "先行タイプは、不在です。" & vbCrLf
                    End If

                    ' The anaTenkai forecast sentence follows this lead-in. If anaTenkai holds
                    ' none of the three values, the lead-in stands alone.
                    strMess = strMess & "この一角侵入予想図の状況からは、" & vbCrLf

                    '------A言及
                    Select Case anaTenkai
                        Case "差し有利"
                            strMess = strMess & "ハイペースが予測できます、先行勢の総崩れのリスクを考慮したほうがいいです。" & vbCrLf
                        Case "先行有利"
                            strMess = strMess & "スローペースが予測できます、先行勢に展開の利がありそうです。" & vbCrLf
                        Case "有利不利無し"
                            strMess = strMess & "ミドルペースが予測できます、脚質による有利不利は少なそうです。" & vbCrLf
                    End Select

                    If frm13YouTubeUmaComent.TextBox3.Text <> "" Then
                        strMess = strMess & vbCrLf
                        strMess = strMess & "指数グラフに戻って、この馬の脚質を見ていきます。" & vbCrLf
                        strMess = strMess & "一角通過順位は、オレンジ色の四角で表されます。" & vbCrLf
                        strMess = strMess & "指数がピークとなっているところは、"
                        ' TextBox3 is reworded by adding a sentence ending after 番手から and after
                        ' ハナを切って. The result is appended as is, without F_YouTubeNarration.
                        strTemp = frm13YouTubeUmaComent.TextBox3.Text
                        strTemp = Replace(strTemp, "番手から", "番手からの競馬です、")
                        strTemp = Replace(strTemp, "ハナを切って", "ハナを切っての競馬です、")
                        strMess = strMess & strTemp & vbCrLf
                    End If

                    '---脚質
                    strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox5.Text, 3)) & vbCrLf

                    strMess = strMess & "展開分析シートを見ていきます。"
                    strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.Label2.Text) & vbCrLf
                    strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox6.Text, 3)) & vbCrLf

                    Select Case strTenkai2
                        Case 0
                        Case 1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースも味方しそうで、" & vbCrLf
                            Else
                                strMess = strMess & "スローペースも味方しそうで、" & vbCrLf
                            End If
                        Case -1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースは大きなリスクになりそうで、" & vbCrLf
                            Else
                                strMess = strMess & "スローペースは大きなリスクになりそうで、" & vbCrLf
                            End If
                    End Select

                    Select Case frm10UserAnal.DataGridView1.Item(7, zyuniNo + 1).Value
                        Case "2" : strMess = strMess & "展開面は、プラス評価していいです。" & vbCrLf
                        Case "1" : strMess = strMess & "展開面は、若干のプラス評価していいです。" & vbCrLf
                        Case "0" : strMess = strMess & "展開面のリスクは少ないですが、大きくは評価できないです。" & vbCrLf
                        Case "-1" : strMess = strMess & "展開面は、若干のマイナス評価していいです。" & vbCrLf
                        Case "-2" : strMess = strMess & "展開面は、マイナス評価したほうがいいです。" & vbCrLf
                    End Select
                    strMess = strMess & vbCrLf
                Case 2, 3, 4
                    strMess = strMess & "展開面を見ていきます。" & vbCrLf
                    If frm13YouTubeUmaComent.TextBox3.Text <> "" Then
                        strMess = strMess & "指数がピークとなっている"
                        strTemp = frm13YouTubeUmaComent.TextBox3.Text
                        strTemp = Replace(strTemp, "番手から", "番手からの競馬です、")
                        strTemp = Replace(strTemp, "ハナを切って", "ハナを切っての競馬です、")
                        strMess = strMess & strTemp & vbCrLf
                    End If

                    '---脚質
                    strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox5.Text, 3)) & vbCrLf

                    ' Ranks 2 to 4 announce a switch to the pace sheet before reading Label2 and
                    ' the ComboBox6 text.
                    strMess = strMess & "展開分析シートに切替えます。"
                    strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.Label2.Text) & vbCrLf
                    strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox6.Text, 3)) & vbCrLf
                    strMess = strMess & vbCrLf
                    Select Case strTenkai2
                        Case 0
                        Case 1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースも味方しそうで、" & vbCrLf
                            Else
                                strMess = strMess & "スローペースも味方しそうで、" & vbCrLf
                            End If
                        Case -1
                            If frm13YouTubeUmaComent.Label3.Text = "ハイペースを予測" Then
                                strMess = strMess & "ハイペースは大きなリスクになりそうで、" & vbCrLf
                            Else
                                strMess = strMess & "スローペースは大きなリスクになりそうで、" & vbCrLf
                            End If
                    End Select
                    Select Case frm10UserAnal.DataGridView1.Item(7, zyuniNo + 1).Value
                        Case "2" : strMess = strMess & "展開面は、プラス評価していいです。" & vbCrLf
                        Case "1" : strMess = strMess & "展開面は、若干のプラス評価していいです。" & vbCrLf
                        Case "0" : strMess = strMess & "展開面のリスクは少ないですが、大きくは評価できないです。" & vbCrLf
                        Case "-1" : strMess = strMess & "展開面は、若干のマイナス評価したほうがいいです。" & vbCrLf
                        Case "-2" : strMess = strMess & "展開面は、マイナス評価したほうがいいです。" & vbCrLf
                    End Select
                ' Lower ranks get the style line and the sheet lines, with no adjustment sentence
                ' and no verdict.
                Case Is > 4
                    strMess = strMess & "展開面は、"
                    '---脚質
                    strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox5.Text, 3)) & vbCrLf
                    strMess = strMess & "展開分析シートに切替えます。"
                    strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.Label2.Text) & vbCrLf
                    strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox6.Text, 3)) & vbCrLf
            End Select
        End If

        '-------馬場状態(T)
        If frm13YouTubeUmaComent.ComboBox8.Text <> "" Then
            strMess = strMess & vbCrLf
            strMess = strMess & "馬場状態を見ていきます。、馬場状態はグレーの丸で表されます。" & vbCrLf
            strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox8.Text) & vbCrLf
            ' The recommendation is chosen by comparing F_YouTubeNarration's True-mode output for
            ' ComboBox8, not the raw text, against the four phrases.
            Select Case F_YouTubeNarration(True, frm13YouTubeUmaComent.ComboBox8.Text)
                Case "良馬場では指数を上げている" : strMess = strMess & "明日も良馬場なら、プラス評価したほうがいいです。" & vbCrLf
                Case "良馬場では指数を落としている" : strMess = strMess & "明日も良馬場なら、マイナス評価したほうがいいです。" & vbCrLf
                Case "馬場が渋ると指数を上げている" : strMess = strMess & "明日も馬場が渋れば、プラス評価したほうがいいです。" & vbCrLf
                Case "馬場が渋ると指数を落としている" : strMess = strMess & "明日も馬場が渋れば、マイナス評価したほうがいいです。" & vbCrLf
            End Select
        End If

        '-------馬体重(U)
        If frm13YouTubeUmaComent.ComboBox7.Text <> "" Then
            strMess = strMess & vbCrLf
            strMess = strMess & "馬体重を見ていきます。馬体重は黒色の折れ線" & vbCrLf
            strMess = strMess & F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox7.Text) & vbCrLf
            ' The weight recommendation is chosen from the False-mode output of ComboBox7, the
            ' same text that was just spoken.
            Select Case F_YouTubeNarration(False, frm13YouTubeUmaComent.ComboBox7.Text)
                Case "馬体重の黒線と指数の青線が正比例している" : strMess = strMess & "明日も、馬体増なら、プラス評価したほうがいいです。" & vbCrLf
                Case "馬体重の黒線と指数の青線が反比例している" : strMess = strMess & "明日も、馬体が絞れていれば、プラス評価したほうがいいです。" & vbCrLf
                    '---馬体重は付け足し
            End Select
        End If

        '-------レース間隔(V)
        If frm13YouTubeUmaComent.ComboBox10.Text <> "" Then
            ' As in subComentOut, ComboBox10 gates the section while ComboBox9's first two
            ' characters supply the score for column 8.
            Dim keikaY As Integer = Mid(frm13YouTubeUmaComent.ComboBox9.Text, 1, 2)
            frm10UserAnal.DataGridView1.Item(8, zyuniNo + 1).Value = keikaY & ""
            Mod_32_01_UserAnal.subUserAnalRecal()

            strMess = strMess & vbCrLf
            strMess = strMess & "レース間隔を見ていきます、横軸1目盛りが2週間の一開催を表します。" & vbCrLf
            strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox10.Text, 3)) & vbCrLf
            strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox9.Text, 3)) & vbCrLf
            Select Case frm10UserAnal.DataGridView1.Item(8, zyuniNo + 1).Value
                Case "2" : strMess = strMess & "レース間隔はプラス評価していいです。" & vbCrLf
                Case "1" : strMess = strMess & "レース間隔はプラス評価していいです。" & vbCrLf
                Case "0" : strMess = strMess & "レース間隔のリスクは少ないです。" & vbCrLf
                Case "-1" : strMess = strMess & "レース間隔はマイナス評価していいです。" & vbCrLf
                Case "-2" : strMess = strMess & "レース間隔はマイナス評価していいです。" & vbCrLf
            End Select
        End If

        '-------場適性(X)
        If frm13YouTubeUmaComent.ComboBox11.Text <> "" Then
            Dim basenX As String = Mid(frm13YouTubeUmaComent.ComboBox11.Text, 1, 2)
            ' The round trip normalises the stored venue score so that it matches the string cases
            ' below; a score of 0 adds no sentence.
            Dim basenY As Integer = basenX
            frm10UserAnal.DataGridView1.Item(12, zyuniNo + 1).Value = basenY & ""
            Mod_32_01_UserAnal.subUserAnalRecal()

            strMess = strMess & vbCrLf
            strMess = strMess & "場適性を見ていきます。指数の上の漢字が開催場を表します、ここが数字だと当地" & R_zyo & "での出走です。" & vbCrLf
            strMess = strMess & F_YouTubeNarration(False, Mid(frm13YouTubeUmaComent.ComboBox11.Text, 3)) & vbCrLf
            Select Case frm10UserAnal.DataGridView1.Item(12, zyuniNo + 1).Value
                Case "2" : strMess = strMess & "場適性はプラス評価していいです。" & vbCrLf
                Case "1" : strMess = strMess & "場適性はプラス評価していいです。" & vbCrLf
                Case "0"
                    '---場適性は付け足し
                Case "-1" : strMess = strMess & "場適性はマイナス評価したほうがいいです。" & vbCrLf
                Case "-2" : strMess = strMess & "場適性はマイナス評価したほうがいいです。" & vbCrLf
            End Select
        End If
        '-------↓B
        strMess = F_killVbCrLf(strMess)

        ' For example, R_no 11 and U_no 5 give Txt\11_05Narration.txt. subEndOutNarration splices
        ' this file for top-five horses.
        Dim twFile As String = tarDirectori & "\Txt\" & Format(R_no, "00") & "_" & Format(U_no, "00") & "Narration.txt"
        ' Append mode, so repeated runs for one horse stack blocks, and all of them end up in the
        ' spoken script.
        Dim gAsw As New System.IO.StreamWriter(twFile, True, System.Text.Encoding.UTF8)
        gAsw.WriteLine(strMess)
        gAsw.Close()

        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(twFile)

    End Sub

End Module
End Namespace
