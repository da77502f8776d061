' Builds publishing material for the current race from shared race state (marks in sirusi, names
' in U_name, index values, finishing order, venue, date and race number). It does this by
' switching frm00Main's tabs, capturing the whole form to JPEG files, and filling placeholder
' words in template text files. modTwitterZemba builds the all-runner prediction set,
' outKextukaTeiterr builds a result post, and modFreeItem builds the free web page, index lists
' and PDF copy before calling modTwitterZemba and merging its text. Each screenshot goes through
' outForm01MainToJpeg, so whichever tab and flags (booGraph, booTwitter, booInsta) are set just
' before the call decide what is captured.
Imports ADODB
Namespace NarTipsterGOLD
Module Module41
    ''' <summary>
    ''' Slots 1 to 5 hold the horse number for ◎ ○ ▲ △ × in that order; slot 0 is unused. Each
    ''' routine clears the slots it fills, so a mark nobody carries in this race gives 0.
    ''' </summary>
    Dim UnoRank(5) As Integer
    ''' <summary>
    ''' Created once, when the module is first used, at the size picInstaHyoudai01 has at that
    ''' moment; resizing the picture box later does not resize this bitmap. The title routines clear
    ''' g and draw on it again each time rather than allocating a new image.
    ''' </summary>
    Dim canvas As New Bitmap(frm00Main.picInstaHyoudai01.Width, frm00Main.picInstaHyoudai01.Height)
    Dim g As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Sized from picInstaHyoudai02, but outKextukaTeiterrOLD draws on it through g02 and shows it
    ''' in picKextukaHyoudai.
    ''' </summary>
    Dim canvas02 As New Bitmap(frm00Main.picInstaHyoudai02.Width, frm00Main.picInstaHyoudai02.Height)
    Dim g02 As Graphics = Graphics.FromImage(canvas02)

    ''' <summary>
    ''' Produces the prediction image set and post text in C:\VB\Shop\TwitterZenba. It captures a
    ''' graph and an aptitude chart per runner, a titled index table, a comparison graph and the
    ''' senkou and taisen tabs. It then fills TwitterMotoZen.txt with marks, index values, a
    ''' per-runner list, the top-four senkou ranking and the taisen percentages, and writes the
    ''' result to ZenbaOut.txt. The file-name prefixes (01-, 02-, 03-, 04-, 05- to 08-, 10-, 20-,
    ''' 30-) order the images by name.
    ''' </summary>
    Public Sub modTwitterZemba()
        Dim dblSisuu02 As Double
        Dim kaisiKaiti As Integer
        Dim sisuu As Integer
        Dim kaitiKaisi As Integer
        Dim dblSisuu01 As Double
        Dim txtInstaSpecial As String
        Dim taikouDif As Integer
        Dim i As Integer
        Dim sum As Integer
        Dim strU_name As String
        Dim maxSisuu01 As Double
        Dim maxSisuu02 As Double
        Dim st01 As String
        Dim strWrite As String
        Dim strSigRank As String
        Dim strHyoudai As String
        Dim txtKyori As String
        Dim txtST As String
        Dim txtUmaBan() As String
        Dim sisuuString As String
        Dim temp As String
        Dim t As Integer
        Dim ressur As String
        Dim senkou(,) As Single
        Dim rankNo As Integer
        Dim strHosoku As String
        Dim strTaisen As String
        Dim UnoTozyoNo As Integer
        Dim u As System.IO.StreamWriter
        ' 全場ツイッター記事生成 
        booInsta = True
        ' Hides these controls so they do not appear in the screenshots; they are shown again only
        ' on the normal exit near the end, so an exception part-way leaves them hidden.
        frm00Main.butKanri.Visible = False : frm00Main.gridKensyou.Visible = False
        Dim strkanriFileNo01 As String = Format(R_date, "yyMMdd") & R_zyo & Format(R_no, "00")

        ' Starts from an empty output folder so images from a previous race with more runners
        ' cannot be mixed into this set.
        Call F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")

        ' 予想印・番号のランクを求める
        Array.Clear(UnoRank, 1, 5)
        ' Scans horses in number order; if two horses carry the same mark, the higher-numbered one
        ' ends up in the slot.
        For UnoTozyoNo = 1 To R_tousuu
            Select Case sirusi(UnoTozyoNo)
                Case "◎" : UnoRank(1) = UnoTozyoNo
                Case "○" : UnoRank(2) = UnoTozyoNo
                Case "▲" : UnoRank(3) = UnoTozyoNo
                Case "△" : UnoRank(4) = UnoTozyoNo
                Case "×" : UnoRank(5) = UnoTozyoNo
            End Select
        Next UnoTozyoNo

        ' Selecting tab 0 first means tab 1 is actually changed to, even when it was already the
        ' current tab.
        frm00Main.TabMain.SelectedIndex = 0 : frm00Main.TabMain.SelectedIndex = 1
        ' グラフ生成
        booTwitter = True
        ' Each runner's graph is drawn and captured once under a mark-based name when it carries ◎
        ' ○ ▲ or △, and again under a number-based name. For example, horse 8 marked ○ gives
        ' 06-15graph8.jpg and 10-8-10graph8.jpg. × has no mark-based file here, and horses
        ' numbered above 18 match no Case, so they get no number-based file.
        For UnoTozyoNo = 1 To R_tousuu
            booGraph = True
            frm02Kanri.cmbInstaHyodai.Text = "表題無し"
            Call drawGraph(UnoTozyoNo)
            Select Case sirusi(UnoTozyoNo)
                Case "◎"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\05-00graph" & UnoTozyoNo)
                Case "○"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\06-15graph" & UnoTozyoNo)
                Case "▲"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\07-30graph" & UnoTozyoNo)
                Case "△"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\08-45graph" & UnoTozyoNo)
            End Select
            ' The second part of the number-based name cycles every six horses: 1, 7 and 13 get
            ' -00; 2, 8 and 14 get -10; up to 6, 12 and 18, which get -50. For example, horse 13
            ' gives 10-13-00graph13.jpg.
            Select Case UnoTozyoNo
                Case 1, 7, 13
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & UnoTozyoNo & "-00graph" & UnoTozyoNo)
                Case 2, 8, 14
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & UnoTozyoNo & "-10graph" & UnoTozyoNo)
                Case 3, 9, 15
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & UnoTozyoNo & "-20graph" & UnoTozyoNo)
                Case 4, 10, 16
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & UnoTozyoNo & "-30graph" & UnoTozyoNo)
                Case 5, 11, 17
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & UnoTozyoNo & "-40graph" & UnoTozyoNo)
                Case 6, 12, 18
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\10-" & UnoTozyoNo & "-50graph" & UnoTozyoNo)
            End Select
        Next UnoTozyoNo
        ' Tab 11 holds the aptitude chart; booTwitter stays True through both loops and is cleared
        ' only after the chart loop.
        frm00Main.TabMain.SelectedIndex = 11 : booTwitter = True : frm00Main.ComboBox2.Visible = True
        ' Same naming scheme as the graph loop with chart prefixes 20- (by mark) and 30- (by horse
        ' number); the status label shows progress such as "Chart・・・3/12".
        For UnoTozyoNo = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "Chart・・・" & UnoTozyoNo & "/" & R_tousuu
            booGraph = True
            Call subTekiseiChart(UnoTozyoNo)
            Select Case sirusi(UnoTozyoNo)
                Case "◎"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\20-00chart" & UnoTozyoNo)
                Case "○"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\20-15chart" & UnoTozyoNo)
                Case "▲"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\20-30chart" & UnoTozyoNo)
                Case "△"
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\20-45chart" & UnoTozyoNo)
            End Select
            Select Case UnoTozyoNo
                Case 1, 7, 13
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\30-" & UnoTozyoNo & "-00chart" & UnoTozyoNo)
                Case 2, 8, 14
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\30-" & UnoTozyoNo & "-10chart" & UnoTozyoNo)
                Case 3, 9, 15
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\30-" & UnoTozyoNo & "-20chart" & UnoTozyoNo)
                Case 4, 10, 16
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\30-" & UnoTozyoNo & "-30chart" & UnoTozyoNo)
                Case 5, 11, 17
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\30-" & UnoTozyoNo & "-40chart" & UnoTozyoNo)
                Case 6, 12, 18
                    Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\30-" & UnoTozyoNo & "-50chart" & UnoTozyoNo)
            End Select
        Next UnoTozyoNo
        ' Cleared here so later drawing outside these two loops does not run in the Twitter mode.
        booTwitter = False

        frm00Main.TabMain.SelectedIndex = 2
        ' 指数表基本
        Dim font As New Font("MS UI Gothic", 35, FontStyle.Bold)
        Dim strTitol As String = "" : If R_zyo = "名古" Then
            strTitol = "名古屋" & Format(R_date, "M月d日") & CStr(R_no) & "R" & frm02Kanri.txtInstHyoudai.Text
        Else
            strTitol = R_zyo & Format(R_date, "M月d日") & CStr(R_no) & "R" & frm02Kanri.txtInstHyoudai.Text
        End If
        ' Clearing is required because the same module-level bitmap is reused; without it a
        ' shorter title would leave parts of the previous one visible.
        g.Clear(frm00Main.picInstaHyoudai01.BackColor)
        g.DrawString(strTitol, font, Brushes.Blue, 0, 0)
        frm00Main.picInstaHyoudai01.Image = canvas : frm00Main.picInstaHyoudai01.Visible = True
        ' Captures tab 2, the index table, with the title picture now showing; prefix 01-00 makes
        ' it first by name.
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\01-00sisuu")

        ' 指数表の上位４頭と距離を得る
        sisuuString = ""
        ' Takes the top four rows of gridBunseki in its current order: column 1 is the horse
        ' number and column 8 the value shown after the name. The grid must have at least four
        ' rows. The horse number comes back as text and is used directly as the index into sirusi
        ' and U_name.
        ReDim txtUmaBan(5)
        For t = 0 To 3
            txtUmaBan(t) = frm00Main.gridBunseki.Item(1, t).Value
            sisuuString = sisuuString & " " & sirusi(txtUmaBan(t)) & txtUmaBan(t) & "番" & U_name(txtUmaBan(t)) & frm00Main.gridBunseki.Item(8, t).Value
        Next t
        txtKyori = frm00Main.cmbKyori.Text
        ' booGraph is False only while the ◎ horse's graph is drawn, which yields the comparison
        ' view captured next; it is set back to True straight away. With no ◎ in the race,
        ' UnoRank(1) is 0 and drawGraph gets 0.
        frm00Main.TabMain.SelectedIndex = 1 : booGraph = False : Call drawGraph(UnoRank(1)) : booGraph = True
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\04-45hkakuguraph")

        '先行指数グラフ生成
        frm00Main.TabMain.SelectedIndex = 8
        ' Tab 8 shows the senkou index graph; it is captured as it currently stands, with no
        ' redraw here.
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02-15senkou")

        ' 対戦表のグラフ 
        frm00Main.TabMain.SelectedIndex = 6
        ' Tab 6 is captured as the taisen table image.
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\03-30taisen")

        Dim txtZen As String
        Dim strLine As String
        '   読込対象ファイル名取り出し
        Using reader As New System.IO.StreamReader( _
            "C:\VB\Shop\motoTxt\TwitterMotoZen.txt", System.Text.Encoding.Default)
            ' Each line is prefixed with a CrLf, so the assembled text begins with a line break;
            ' txtZen starts as Nothing, which VB concatenation treats as an empty string.
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                txtZen = txtZen & vbCrLf & strLine
            Loop
        End Using
        '  一旦解析用を閉じる
        txtZen = txtZen

        ' 前半の置き換え作業
        txtZen = Replace(txtZen, "kextuka", "")
        txtZen = Replace(txtZen, "hyoudai", "")

        For i = 1 To 5
            ' If no horse carries mark i, UnoRank(i) is 0, and slot 0 of sirusi and
            ' anaSisuuLast is read. "##" rounds the index to a whole number and shows 0 as empty
            ' text.
            txtZen = Replace(txtZen, "zyoUma" & i, sirusi(UnoRank(i)) & UnoRank(i) & "番")
            txtZen = Replace(txtZen, "ave" & i, Format(anaSisuuLast(UnoRank(i)), "##"))
        Next i

        ' The same venue text is used for both tokens; only "名古" is widened, so any other code
        ' appears as stored, for example "大井競馬".
        If R_zyo = "名古" Then
            txtZen = Replace(txtZen, "keibazyo", "名古屋競馬")
        Else
            txtZen = Replace(txtZen, "keibazyo", R_zyo & "競馬")
        End If
        If R_zyo = "名古" Then
            txtZen = Replace(txtZen, "HasuZyo", "名古屋競馬")
        Else
            txtZen = Replace(txtZen, "HasuZyo", R_zyo & "競馬")
        End If
        ' Date as "M/d" without zero padding, and race number such as "11R".
        txtZen = Replace(txtZen, "Tardate", Format(R_date, "M/d"))
        txtZen = Replace(txtZen, "Rno", CStr(R_no) & "R")
        txtZen = Replace(txtZen, "raceName", frm02Kanri.txtInstHyoudai.Text)
        ' 頭数分だけ返信を作る
        For UmaNo As Integer = 1 To R_tousuu
            If sirusi(UmaNo) <> "" Then
                strSigRank = sirusi(UmaNo)
            Else
                strSigRank = "‐"
            End If
            ' Each tarUma01 to tarUma05 token is filled by the runner carrying ◎ ○ ▲ △ ×
            ' respectively, using the first five characters of the name. With "###", index 78.4
            ' prints as "78" and 0 prints as empty text.
            Select Case sirusi(UmaNo)
                Case "◎"
                    txtZen = Replace(txtZen, "tarUma01", "■" & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 5) & " 予想印" & strSigRank & " 予想指数" & Format(anaSisuuLast(UmaNo), "###"))
                Case "○"
                    txtZen = Replace(txtZen, "tarUma02", "■" & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 5) & " 予想印" & strSigRank & " 予想指数" & Format(anaSisuuLast(UmaNo), "###"))
                Case "▲"
                    txtZen = Replace(txtZen, "tarUma03", "■" & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 5) & " 予想印" & strSigRank & " 予想指数" & Format(anaSisuuLast(UmaNo), "###"))
                Case "△"
                    txtZen = Replace(txtZen, "tarUma04", "■" & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 5) & " 予想印" & strSigRank & " 予想指数" & Format(anaSisuuLast(UmaNo), "###"))
                Case "×"
                    txtZen = Replace(txtZen, "tarUma05", "■" & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 5) & " 予想印" & strSigRank & " 予想指数" & Format(anaSisuuLast(UmaNo), "###"))
            End Select
            ' Appends a line after the template for every runner, e.g. "◎3番" + up to 10 name
            ' characters + " 予想指数78", so the post ends with the full field list.
            txtZen = txtZen & vbCrLf & strSigRank & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 10) & " 予想指数" & Format(anaSisuuLast(UmaNo), "###")
            ' The token is zero-padded, so horse 3 fills "tarUmaNo03"; a template without that
            ' token is left unchanged.
            txtZen = Replace(txtZen, "tarUmaNo" & Format(UmaNo, "00"), "■" & CStr(UmaNo) & "番" & Mid(U_name(UmaNo), 1, 5) & " 予想印" & strSigRank & " 予想指数" & Format(anaSisuuLast(UmaNo), "###"))
        Next

        ' 先行指数の処理
        ReDim senkou(7, 1)
        For rankNo = 0 To 7
            senkou(rankNo, 0) = 0 : senkou(rankNo, 1) = -100
        Next rankNo
        ' Horses 1 to 16 are checked regardless of R_tousuu, but a horse with an empty name or an
        ' index of exactly 0 is skipped.
        For U_no = 1 To 16
            If U_name(U_no) <> "" And senkoSisuu(U_no) <> 0 Then
                ' The first Case whose row value is beaten picks the insert position, and the rows
                ' below it shift down one, dropping row 7. Because the test is strict, a tie is
                ' placed after the existing entry. For example, values 50, 70 and 60 in that order
                ' give rows 70, 60, 50.
                Select Case senkoSisuu(U_no)
                    Case Is > senkou(1, 1) ' 第１位より大きい
                        For rankNo = 6 To 1 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(1, 0) = U_no : senkou(1, 1) = senkoSisuu(U_no)
                    Case Is > senkou(2, 1) ' 第２位より大きい
                        For rankNo = 6 To 2 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(2, 0) = U_no : senkou(2, 1) = senkoSisuu(U_no)
                    Case Is > senkou(3, 1) ' 第３位より大きい
                        For rankNo = 6 To 3 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(3, 0) = U_no : senkou(3, 1) = senkoSisuu(U_no)
                    Case Is > senkou(4, 1) ' 第４位より大きい
                        For rankNo = 6 To 4 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(4, 0) = U_no : senkou(4, 1) = senkoSisuu(U_no)
                    Case Is > senkou(5, 1) ' 第５位より大きい
                        For rankNo = 6 To 5 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(5, 0) = U_no : senkou(5, 1) = senkoSisuu(U_no)
                    Case Is > senkou(6, 1) ' 第６位より大きい
                        For rankNo = 6 To 6 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(6, 0) = U_no : senkou(6, 1) = senkoSisuu(U_no)
                    Case Is > senkou(7, 1) ' 第７位より大きい
                        senkou(7, 0) = U_no : senkou(7, 1) = senkoSisuu(U_no)
                End Select
            End If
        Next
        ' Writes the top four as "<horse>番<mark> <value>" lines, using "ー" for unmarked horses and
        ' "#,##0" for the value. If fewer than four horses qualified, the remaining rows print as
        ' horse 0 with -100. temp starts as Nothing, so the first line is not preceded by
        ' anything.
        For rankNo = 1 To 4
            If sirusi(senkou(rankNo, 0)) = "" Then : strSigRank = "ー"
            Else
                strSigRank = sirusi(senkou(rankNo, 0))
            End If : temp = temp & senkou(rankNo, 0) & "番" & strSigRank & " " & Format(senkou(rankNo, 1), "#,##0") & vbCrLf
        Next rankNo
        txtZen = Replace(txtZen, "tempSenkouWeb", temp)

        ' 対戦グループの処理
        temp = ""
        For rankNo = 1 To 5
            If sirusi(Zyuni(rankNo, 0)) = "" Then : strSigRank = "ー"
            Else
                strSigRank = sirusi(Zyuni(rankNo, 0))
            End If

            ' 先着率(vs単)を求める
            If anaTaisen(Zyuni(rankNo, 0), 0, 0) + anaTaisen(Zyuni(rankNo, 0), 0, 1) > 0 Then
                Dim dblSakityaku As Single
                dblSakityaku = anaTaisen(Zyuni(rankNo, 0), 0, 0) / (anaTaisen(Zyuni(rankNo, 0), 0, 0) + anaTaisen(Zyuni(rankNo, 0), 0, 1))
                temp = temp & strSigRank & Zyuni(rankNo, 0) & "番" & " 先着率" & Format(dblSakityaku, "#0%") & vbCrLf
            Else
                temp = temp & strSigRank & Zyuni(rankNo, 0) & "番" & " 先着率" & Format(0, "#0%") & vbCrLf
            End If
        Next rankNo
        txtZen = Replace(txtZen, "strTaisen", temp)
        ' Overwrites ZenbaOut.txt in UTF-8 with a byte-order mark; modFreeItem later reads it back
        ' with Encoding.Default, and the mark lets the reader detect UTF-8 anyway.
        u = New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\ZenbaOut.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & txtZen) : u.WriteLine("") : u.Close()
        ' Restores the controls hidden at the start and leaves the main form on tab 1.
        frm00Main.butKanri.Visible = True : frm00Main.gridKensyou.Visible = True : booInsta = False
        frm00Main.TabMain.SelectedIndex = 1 : Exit Sub
    End Sub
    ''' <summary>
    ''' Builds the result post for the finished race: graphs of the first three finishers, a titled
    ''' index capture, and KextukaSokuhouMoto.txt filled with venue, date, the finishers' marks and
    ''' the payouts from T_Rdata. The text goes to ZenbaOut.txt and, with leading breaks stripped,
    ''' to the clipboard.
    ''' </summary>
    Sub outKextukaTeiterr()
        Dim a(18) As Integer
        Dim temp As String
        Dim u As System.IO.StreamWriter
        Dim t As Integer
        Dim strRakuhi As String
        Dim strStempText As String
        '20160622NEW kettei.txtの為
        Dim strSisusi As String
        Dim rs01 As New Recordset
        Dim rs02 As New Recordset
        Dim strInstaTozyo As String
        frm00Main.butKanri.Visible = False
        frm00Main.Button5.Visible = False
        ' Removing this page shifts the index of every later tab down by one, so the SelectedIndex
        ' values used below refer to positions after the removal.
        frm00Main.TabMain.TabPages.Remove(frm00Main.TabPage10)
        frm00Main.gridKensyou.Visible = False
        Call F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")
        ' 各Rankに頭数番号を置く
        For a01 = 1 To R_tousuu
            a(U_cyaku(a01, 0)) = a01
        Next
        '20170220 上位３当てられないレースあり。でまずは昔のままに対応 
        If a(1) = 0 Then
            Call ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "YOUR_DB_PASSWORD")
            ' The race code is quoted with any single quote doubled, so it cannot end the SQL
            ' string literal early.
            temp = "SELECT * FROM T_Rdata WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
            rs01.Open(temp, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, -1)
            If rs01.RecordCount > 0 Then
                a(1) = rs01.Fields("R_cyaku1").Value : a(2) = rs01.Fields("R_cyaku2").Value : a(3) = rs01.Fields("R_cyaku3").Value
            End If
            rs01.Close()
            dbCon01.Close()
        End If

        ' 上位３頭のグラフ生成
        frm00Main.TabMain.SelectedIndex = 1
        ' Draws and captures 02guraph1 to 02guraph3 for the 1st, 2nd and 3rd finishers, in that
        ' order.
        For t = 1 To 3
            booGraph = True : drawGraph(a(t)) : Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\02guraph" & t)
        Next t

        frm00Main.TabMain.SelectedIndex = 2
        Dim font As New Font("MS UI Gothic", 35, FontStyle.Bold)

        ' 指数表基本
        Dim strTitol As String = "" : If R_zyo = "名古" Then
            strTitol = "名古屋" & Format(R_date, "M月d日") & CStr(R_no) & "R" & frm02Kanri.txtInstHyoudai.Text
        Else
            strTitol = R_zyo & Format(R_date, "M月d日") & CStr(R_no) & "R" & frm02Kanri.txtInstHyoudai.Text
        End If
        g.Clear(frm00Main.picInstaHyoudai01.BackColor)
        g.DrawString(strTitol, font, Brushes.Blue, 0, 0)
        frm00Main.picInstaHyoudai01.Image = canvas : frm00Main.picInstaHyoudai01.Visible = True
        ' Captures tab 2 with the same venue/date/race title used by modTwitterZemba, here named
        ' 01sisuu.
        Call outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\01sisuu")

        ' 表題処理 
        Dim strLine As String
        Dim txtZen As String
        '   読込対象ファイル名取り出し
        Using reader As New System.IO.StreamReader( _
            "C:\VB\Shop\motoTxt\KextukaSokuhouMoto.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                txtZen = txtZen & vbCrLf & strLine
            Loop
        End Using
        '  一旦解析用を閉じる
        txtZen = txtZen
        ' 会場置換 / 対戦表の基本文の置換
        txtZen = Replace(txtZen, "tarZyo", F_nagoyaName(R_zyo))
        txtZen = Replace(txtZen, "tarDate", Format(R_date, "M/d"))
        txtZen = Replace(txtZen, "tarRno", CStr(R_no) & "R")
        '20171225 払い戻し関連追加
        For t = 1 To 3
            If sirusi(a(t)) <> "" Then
                strRakuhi = strRakuhi & sirusi(a(t)) & "－"
            Else
                strRakuhi = strRakuhi & "無印" & "－"
            End If
        Next t
        ' Drops the trailing separator; there are always three non-empty segments, so the length
        ' is never too short for Mid.
        strRakuhi = Mid(strRakuhi, 1, Len(strRakuhi) - 1)
        txtZen = Replace(txtZen, "kextukaSisusi", strRakuhi)
        ' DBより払戻を得る
        Call ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "YOUR_DB_PASSWORD")
        temp = "SELECT * FROM T_Rdata WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
        rs01.Open(temp, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, -1)
        ' Payout tokens are filled only when the race row exists. Amounts use "#,##0" plus "円",
        ' e.g. 12340 becomes "12,340円". Without a row, the tokens and "速報" stay as in the
        ' template.
        If rs01.RecordCount > 0 Then
            txtZen = Replace(txtZen, "tansyoHaitou", Format(rs01.Fields("R_tansyo").Value, "#,##0") & "円")
            txtZen = Replace(txtZen, "umahukuHaitou", Format(rs01.Fields("R_umahuku").Value, "#,##0") & "円")
            txtZen = Replace(txtZen, "umatanHaitou", Format(rs01.Fields("R_umatan").Value, "#,##0") & "円")
            txtZen = Replace(txtZen, "sanhukuHaitou", Format(rs01.Fields("R_3huku").Value, "#,##0") & "円")
            txtZen = Replace(txtZen, "santanHaitou", Format(rs01.Fields("R_3tan").Value, "#,##0") & "円")
            ' For a race dated other than today, the "速報" wording is replaced so the post reads as
            ' a previous-day high-payout note.
            If R_date.Date <> Now.Date Then : txtZen = Replace(txtZen, "速報", "前日高配当！")
            End If
        End If
        rs01.Close() : dbCon01.Close()
        '  結果出力
        u = New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\ZenbaOut.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & txtZen) : u.WriteLine("") : u.Close()

        ' Removes up to four leading CR or LF characters, one per pass, so the line break added by
        ' the template reader does not start the clipboard text. Mid from position 2 keeps up to
        ' 100000 characters after the first. ZenbaOut.txt was already written with the breaks.
        For a01 = 1 To 4
            strStempText = Mid(txtZen, 1, 1)
            ' 消す場合
            If strStempText = vbCr Or strStempText = vbLf Then : txtZen = Mid(txtZen, 2, 100000)
            End If
        Next
        ' クリップボードにコピーする
        My.Computer.Clipboard.SetText(txtZen)
        ' Leaves the main form on tab 9, which is counted after TabPage10 was removed, and closes
        ' frm02Kanri.
        frm00Main.TabMain.SelectedIndex = 9
        frm00Main.butKanri.Visible = True : frm00Main.gridKensyou.Visible = True
        frm00Main.Button5.Visible = True : booInsta = False : frm02Kanri.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Result output to C:\VB\NewHP\Twitter. It captures graphs of the first three finishers and a
    ''' title image drawn on canvas02, then fills two templates with finishers 1 to 4:
    ''' InstagramMoto.txt becomes outInstagram.txt and TwitterMoto.txt becomes out.txt. The folder
    ''' is not cleared first.
    ''' </summary>
    Sub outKextukaTeiterrOLD()

        Dim temp As String
        Dim u As System.IO.StreamWriter
        Dim v As System.IO.StreamWriter

        Dim t As Integer
        Dim strRakuhi As String
        Dim strStempText As String
        '20160622NEW kettei.txtの為
        Dim strSisusi As String
        Dim a(18) As Integer

        frm00Main.butKanri.Visible = False
        frm00Main.Button5.Visible = False
        frm00Main.TabMain.TabPages.Remove(frm00Main.TabPage10)
        frm00Main.gridKensyou.Visible = False

        ' Same inversion as in outKextukaTeiterr (a(position) = horse number), but with no
        ' database fallback when position 1 is missing.
        For a01 = 1 To R_tousuu
            a(U_cyaku(a01, 0)) = a01
        Next

        ' 上位３頭のグラフ生成
        frm00Main.TabMain.SelectedIndex = 1
        For t = 1 To 3
            booGraph = True : drawGraph(a(t)) : Call outForm01MainToJpeg("C:\VB\NewHP\Twitter\guraph" & t)
        Next t

        ' Tab 9 here is the index the result picture (picKextukaHyoudai) is captured from, after
        ' TabPage10 has been removed.
        frm00Main.TabMain.SelectedIndex = 9
        Dim font As New Font("MS UI Gothic", 35, FontStyle.Bold)

        ' 指数表基本
        Dim strTitol As String = "" : If R_zyo = "名古" Then
            strTitol = "名古屋" & Format(R_date, "M月d日") & CStr(R_no) & "R" & frm02Kanri.txtInstHyoudai.Text
        Else
            strTitol = R_zyo & Format(R_date, "M月d日") & CStr(R_no) & "R" & frm02Kanri.txtInstHyoudai.Text
        End If
        ' Uses the second module-level bitmap in dark blue; as with canvas, clearing first avoids
        ' leftovers from an earlier title.
        g02.Clear(frm00Main.picKextukaHyoudai.BackColor)
        g02.DrawString(strTitol, font, Brushes.DarkBlue, 0, 0)
        frm00Main.picKextukaHyoudai.Image = canvas02 : frm00Main.picKextukaHyoudai.Visible = True
        Call outForm01MainToJpeg("C:\VB\NewHP\Twitter\kextuka")
        ' テキストに出力
        u = New System.IO.StreamWriter("C:\VB\NewHP\Twitter\out.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & temp) : u.WriteLine("") : u.Close()

        ' 表題処理 
        Dim strLine As String
        Dim txtZen As String
        '   読込対象ファイル名取り出し
        txtZen = ""
        Using reader As New System.IO.StreamReader( _
            "C:\VB\NewHP\InstagramMoto.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                txtZen = txtZen & vbCrLf & strLine
            Loop
        End Using
        '  一旦解析用を閉じる
        txtZen = txtZen

        ' 前半の置き換え作業
        txtZen = Replace(txtZen, "kextuka", "【競争結果】")
        ' Fills zyoUma1 to zyoUma4 with position, mark (or "－"), horse number and name; for
        ' example, 2nd place horse 5 marked ○ gives "2着○5番" + name. The ave tokens get the same
        ' horse's index, rounded with "##".
        For t = 1 To 4
            If sirusi(a(t)) <> "" Then
                strStempText = sirusi(a(t))
            Else
                strStempText = "－"
            End If
            txtZen = Replace(txtZen, "zyoUma" & t, t & "着" & strStempText & a(t) & "番" & U_name(a(t)))
            txtZen = Replace(txtZen, "ave" & t, Format(anaSisuuLast(a(t)), "##"))
        Next t
        ' This template uses the "競馬場" form for keibazyo and the shorter "競馬" for hasyuzyo, with
        ' only "名古" widened.
        If R_zyo = "名古" Then
            txtZen = Replace(txtZen, "keibazyo", "名古屋競馬場")
        Else
            txtZen = Replace(txtZen, "keibazyo", R_zyo & "競馬場")
        End If
        If R_zyo = "名古" Then
            txtZen = Replace(txtZen, "hasyuzyo", "名古屋競馬")
        Else
            txtZen = Replace(txtZen, "hasyuzyo", R_zyo & "競馬")
        End If
        txtZen = Replace(txtZen, "Tardate", Format(R_date, "M月d日"))
        txtZen = Replace(txtZen, "Rno", CStr(R_no) & "R")
        txtZen = Replace(txtZen, "raceName", R_name)
        '  結果出力
        v = New System.IO.StreamWriter("C:\VB\NewHP\Twitter\outInstagram.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        v.WriteLine("" & txtZen) : v.WriteLine("") : v.Close()


        ' 表題処理 
        '   読込対象ファイル名取り出し
        txtZen = ""
        Using reader As New System.IO.StreamReader( _
            "C:\VB\NewHP\TwitterMoto.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                txtZen = txtZen & vbCrLf & strLine
            Loop
        End Using
        '  一旦解析用を閉じる
        txtZen = txtZen

        ' 前半の置き換え作業
        txtZen = Replace(txtZen, "kextuka", "【結果】")
        txtZen = Replace(txtZen, "hyoudai", "！！的中！！")
        ' 先頭三頭を置き換える
        For t = 1 To 4
            If sirusi(a(t)) <> "" Then
                strStempText = sirusi(a(t))
            Else
                strStempText = "－"
            End If
            txtZen = Replace(txtZen, "zyoUma" & t, t & "着" & strStempText & a(t) & "番")
            txtZen = Replace(txtZen, "ave" & t, Format(anaSisuuLast(a(t)), "##"))
        Next t
        If R_zyo = "名古" Then
            txtZen = Replace(txtZen, "keibazyo", "名古屋競馬場")
        Else
            txtZen = Replace(txtZen, "keibazyo", R_zyo & "競馬場")
        End If
        If R_zyo = "名古" Then
            txtZen = Replace(txtZen, "hasyuzyo", "名古屋競馬")
        Else
            txtZen = Replace(txtZen, "hasyuzyo", R_zyo & "競馬")
        End If
        txtZen = Replace(txtZen, "Tardate", Format(R_date, "M月d日"))
        txtZen = Replace(txtZen, "Rno", CStr(R_no) & "R")
        txtZen = Replace(txtZen, "raceName", R_name)
        '  結果出力
        u = New System.IO.StreamWriter("C:\VB\NewHP\Twitter\out.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & txtZen) : u.WriteLine("") : u.Close()

        frm00Main.TabMain.SelectedIndex = 9
        frm00Main.butKanri.Visible = True
        frm00Main.gridKensyou.Visible = True
        frm00Main.Button5.Visible = True
        booInsta = False
        frm02Kanri.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' １ファイル全部系書き出しメソッド 
    ''' </summary>
    Sub outputScreen()
        ' Captures the main form, whatever tab is showing, to
        ' C:\VB\Shop\Temp\00_outoput_screen.jpg.
        Call outForm01MainToJpeg("C:\VB\Shop\Temp\00_outoput_screen")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Publishes the free prediction page. A non-empty strLast switches every path to "free" &amp;
    ''' strLast, e.g. "2" gives C:\VB\NewHP\free2\ and rewrites "free/" links to "free2/". An empty
    ''' FreeHtml also rebuilds free.html and stores the new index link. Afterwards it builds the
    ''' PDF, merges a header text with modTwitterZemba's output, and records the post in T_Twitter.
    ''' </summary>
    Sub modFreeItem(ByVal strLast As String, ByVal FreeHtml As String)
        Dim maxZyoi As String
        Dim u As System.IO.StreamWriter
        frm00Main.butKanri.Visible = False : frm00Main.gridKensyou.Visible = False
        '20160623 ファイル保存用の名称

        Dim strkanriFileNo01 As String = Format(R_date, "yyMMdd") & F_Convert_zyocode(R_zyo)
        Call F_DeleteFolder("C:\VB\NewHP\Twitter")
        ' 予想印・番号のランクを求める
        Dim UnoTozyoNo As Integer
        Array.Clear(UnoRank, 1, 4)
        For UnoTozyoNo = 1 To R_tousuu
            Select Case sirusi(UnoTozyoNo)
                Case "◎" : UnoRank(1) = UnoTozyoNo
                Case "○" : UnoRank(2) = UnoTozyoNo
                Case "▲" : UnoRank(3) = UnoTozyoNo
                Case "△" : UnoRank(4) = UnoTozyoNo
            End Select
        Next UnoTozyoNo

        frm00Main.TabMain.SelectedIndex = 0
        ' Tab 0 is captured as the entries image "<stem>syutu.jpg".
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & "syutu")

        ' グラフ４位まで
        frm00Main.TabMain.SelectedIndex = 1
        ' Graphs for the ◎ ○ ▲ △ horses are saved as graph1 to graph4; for a mark nobody carries,
        ' drawGraph receives 0.
        For UnoTozyoNo = 1 To 4
            Call drawGraph(UnoRank(UnoTozyoNo))
            Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & "graph" & UnoTozyoNo)
        Next UnoTozyoNo
        frm00Main.TabMain.SelectedIndex = 1 : booGraph = False : Call drawGraph(UnoRank(1)) : booGraph = True
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & "hikaku")

        ' 指数グラフを出力する
        frm00Main.TabMain.SelectedIndex = 2
        '指数作成
        frm00Main.cmbKyori.SelectedIndex = 3
        Module15.anaSisuuTekisei()
        frm00Main.gridBunseki.Sort(frm00Main.gridBunseki.Columns(8), System.ComponentModel.ListSortDirection.Descending)
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & "sisuu")

        Dim temp As String = ""
        Dim strUmaBanString(5) As String

        ' Same top-four read as in modTwitterZemba, but each entry ends with "<BR>" for the HTML
        ' page.
        For t = 0 To 3
            strUmaBanString(t) = frm00Main.gridBunseki.Item(1, t).Value
            temp = temp & " " & sirusi(strUmaBanString(t)) & strUmaBanString(t) & "番" & U_name(strUmaBanString(t)) & frm00Main.gridBunseki.Item(8, t).Value & "<BR>"
        Next t
        Dim kyori As String
        kyori = frm00Main.cmbKyori.Text

        ' 対戦表
        frm00Main.TabMain.SelectedIndex = 8
        ' Tab 8 gives the senkou image and tab 5 the taisen image for the page.
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & "senkou")
        frm00Main.TabMain.SelectedIndex = 5
        Call outForm01MainToJpeg("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & "taisen")

        ' HTML書き換え
        Dim strTxt As String
        Dim strLine As String
        '   読込対象ファイル名取り出し
        Using reader As New System.IO.StreamReader( _
        "C:\VB\Shop\motoTxt\HP無料予想投稿HTML.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                strTxt = strTxt & vbCrLf & strLine
            Loop
        End Using
        '  一旦解析用を閉じる
        strTxt = strTxt
        ' 20160102　フリーの場合のみフリ？を付け並びを修正
        If strLast <> "" Then
            strTxt = Replace(strTxt, "free/", "free" & strLast & "/")
        Else
            ' なにもしない
        End If
        '最終的に下記の順
        strTxt = Replace(strTxt, "kkkkkk", strkanriFileNo01)
        ' zyoUma1 to zyoUma4 receive mark, number, name and "<BR>"; the later zyoUmaBan tokens
        ' receive mark and number only. The two token forms do not overlap, so the order of the
        ' two loops does not matter.
        For t = 1 To 4
            strTxt = Replace(strTxt, "zyoUma" & t, sirusi(UnoRank(t)) & UnoRank(t) & "番" & U_name(UnoRank(t)) & "<BR>")
        Next t
        strTxt = Replace(strTxt, "kyoriSibori", kyori)
        strTxt = Replace(strTxt, "maxZyoi", temp)
        For t = 1 To 4
            strTxt = Replace(strTxt, "zyoUmaBan" & t, sirusi(UnoRank(t)) & UnoRank(t) & "番")
        Next t
        If R_zyo = "名古" Then
            strTxt = Replace(strTxt, "keibazyo", "名古屋競馬場")
        Else
            strTxt = Replace(strTxt, "keibazyo", R_zyo & "競馬場")
        End If
        strTxt = Replace(strTxt, "raceName", R_name)
        strTxt = Replace(strTxt, "tardate", Format(R_date, "M月d日"))
        ' The page link text is "M/d:" followed by venue plus "競馬場" and the race name in 「」
        ' brackets, with "名古" widened.
        If R_zyo = "名古" Then
            strTxt = Replace(strTxt, "PageLink", Format(R_date, "M/d") & ":名古屋競馬場「" & R_name & "」")
        Else
            strTxt = Replace(strTxt, "PageLink", Format(R_date, "M/d") & ":" & R_zyo & "競馬場「" & R_name & "」")
        End If
        ' 先行指数の上位を求める

        Dim senkou(,) As Single
        Dim rankNo As Integer
        Dim strSigRank As String
        Dim tempSenkou As String
        ' Same top-seven senkou insertion ranking as in modTwitterZemba: rows start at horse 0
        ' with -100, horses 1 to 16 with a name and a non-zero index are inserted, and ties go
        ' after existing entries. Only the first four rows are written out below.
        ReDim senkou(7, 1)
        For rankNo = 0 To 7
            senkou(rankNo, 0) = 0 : senkou(rankNo, 1) = -100
        Next rankNo
        For U_no = 1 To 16
            If U_name(U_no) <> "" And senkoSisuu(U_no) <> 0 Then
                Select Case senkoSisuu(U_no)
                    Case Is > senkou(1, 1) ' 第１位より大きい
                        For rankNo = 6 To 1 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(1, 0) = U_no : senkou(1, 1) = senkoSisuu(U_no)
                    Case Is > senkou(2, 1) ' 第２位より大きい
                        For rankNo = 6 To 2 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(2, 0) = U_no : senkou(2, 1) = senkoSisuu(U_no)
                    Case Is > senkou(3, 1) ' 第３位より大きい
                        For rankNo = 6 To 3 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(3, 0) = U_no : senkou(3, 1) = senkoSisuu(U_no)
                    Case Is > senkou(4, 1) ' 第４位より大きい
                        For rankNo = 6 To 4 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(4, 0) = U_no : senkou(4, 1) = senkoSisuu(U_no)
                    Case Is > senkou(5, 1) ' 第５位より大きい
                        For rankNo = 6 To 5 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(5, 0) = U_no : senkou(5, 1) = senkoSisuu(U_no)
                    Case Is > senkou(6, 1) ' 第６位より大きい
                        For rankNo = 6 To 6 Step -1
                            senkou(rankNo + 1, 0) = senkou(rankNo, 0) : senkou(rankNo + 1, 1) = senkou(rankNo, 1)
                        Next rankNo
                        senkou(6, 0) = U_no : senkou(6, 1) = senkoSisuu(U_no)
                    Case Is > senkou(7, 1) ' 第７位より大きい
                        senkou(7, 0) = U_no : senkou(7, 1) = senkoSisuu(U_no)
                End Select
            End If
        Next
        ' 順位表に書き置き換え
        For rankNo = 1 To 4
            If sirusi(senkou(rankNo, 0)) = "" Then
                strSigRank = "ー"
            Else
                strSigRank = sirusi(senkou(rankNo, 0))
            End If
            ' Each entry is " <horse>番<mark> <value><BR>"; with fewer than four qualifying horses
            ' the remaining entries show horse 0 and -100.
            tempSenkou = tempSenkou & " " & senkou(rankNo, 0) & "番" & strSigRank & " " & Format(senkou(rankNo, 1), "#,##0") & "<BR>"
        Next rankNo

        strTxt = Replace(strTxt, "tempSenkouWeb", tempSenkou)
        u = New System.IO.StreamWriter("C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & ".html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()
        ' HTML freeの場合のみhtmlをセット
        If FreeHtml = "" Then
            ' 一覧情報 
            strTxt = ""
            Using reader As New System.IO.StreamReader( _
                "C:\VB\Shop\motoTxt\freeMotoIndex01.txt", System.Text.Encoding.Default)
                Do While reader.EndOfStream = False
                    strLine = reader.ReadLine()
                    strTxt = strTxt & vbCrLf & strLine
                Loop
            End Using
            Dim strIndexLink As String
            ' A sample link is used as a template: its file stem, venue, "9/12" and race title are
            ' each replaced by this race's values. None of these sample pieces contains another,
            ' so the order of the replacements does not matter.
            strIndexLink = "<p><a href='free" & strLast & "/19091218.html'><u>浦和競馬予想：9/12 オーバルスプリントJpn3</u></a>  " & vbCrLf & _
            "<a href='free" & strLast & "/19091218.pdf'><img src='images/pdfdown.jpg' border='0' alt='PDF' width=30" & ">PDF出走表・指数グラフ</a></p>"
            '  置き換え作業
            strIndexLink = Replace(strIndexLink, "19091218", strkanriFileNo01)
            strIndexLink = Replace(strIndexLink, "浦和", F_nagoyaName(R_zyo))
            strIndexLink = Replace(strIndexLink, "9/12", Format(R_date, "M/d"))
            strIndexLink = Replace(strIndexLink, "オーバルスプリントJpn3", frm02Kanri.txtInstHyoudai.Text)
            ' リンクを低い順　(Ver.P31以降は後方が先方)
            If strLast = "" Then
                strTxt = strTxt & vbCrLf & strIndexLink
            End If
            Using reader As New System.IO.StreamReader( _
                     "C:\VB\Shop\motoTxt\freeMotoIndex02.txt", System.Text.Encoding.Default)
                Do While reader.EndOfStream = False
                    strLine = reader.ReadLine()
                    strTxt = strTxt & vbCrLf & strLine
                Loop
            End Using
            If strLast <> "" Then
                strTxt = strTxt & vbCrLf & strIndexLink
            End If

            Using reader As New System.IO.StreamReader( _
                     "C:\VB\Shop\motoTxt\freeMotoIndex03.txt", System.Text.Encoding.Default)
                Do While reader.EndOfStream = False
                    strLine = reader.ReadLine()
                    strTxt = strTxt & vbCrLf & strLine
                Loop
            End Using

            Using reader As New System.IO.StreamReader( _
                     "C:\VB\Shop\motoTxt\freeMotoIndex04.txt", System.Text.Encoding.Default)
                Do While reader.EndOfStream = False
                    strLine = reader.ReadLine()
                    strTxt = strTxt & vbCrLf & strLine
                Loop
            End Using

            ' HTML出力　
            u = New System.IO.StreamWriter("C:\VB\NewHP\free.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
            u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()
            strTxt = ""
            ' indexも同じファイルにすることもできる
            If strLast = "" Then
                Using reader As New System.IO.StreamReader( _
                         "C:\VB\Shop\motoTxt\freeMotoIndex02.txt", System.Text.Encoding.Default)
                    Do While reader.EndOfStream = False
                        strLine = reader.ReadLine()
                        strTxt = strTxt & vbCrLf & strLine
                    Loop
                End Using
                strTxt = strIndexLink & vbCrLf & strTxt
                u = New System.IO.StreamWriter("C:\VB\Shop\motoTxt\freeMotoIndex02.txt", False, System.Text.Encoding.GetEncoding("Unicode"))
                u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()
            Else
                Using reader As New System.IO.StreamReader( _
                         "C:\VB\Shop\motoTxt\freeMotoIndex03.txt", System.Text.Encoding.Default)
                    Do While reader.EndOfStream = False
                        strLine = reader.ReadLine()
                        strTxt = strTxt & vbCrLf & strLine
                    Loop
                End Using
                strTxt = strIndexLink & vbCrLf & strTxt
                u = New System.IO.StreamWriter("C:\VB\Shop\motoTxt\freeMotoIndex03.txt", False, System.Text.Encoding.GetEncoding("Unicode"))
                u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()
            End If
        End If
        '20170220 PDF作成 無料とはいえPDF無しのものは無し
        System.IO.Directory.CreateDirectory("C:\VB\NarTipsterGOLD\PDF")
        System.IO.Directory.CreateDirectory("C:\VB\NarTipsterGOLD\PDF\出力")

        ' 出力用フォルダのクリア

        Dim strDir As String
        ' Dir returns the first normal file's name or an empty string; Kill is called only when
        ' something is present, because Kill on a pattern with no matches raises an error.
        strDir = Dir("C:\VB\NarTipsterGOLD\PDF\出力\*.*", FileAttribute.Normal)
        If Len(strDir) > 1 Then
            Kill("C:\VB\NarTipsterGOLD\PDF\出力\*.*")
        End If

        ' The per-date folder is emptied too, so pdfZyoCreat writes into a folder with no older
        ' output in it.
        System.IO.Directory.CreateDirectory("C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd"))
        strDir = Dir("C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\*.*", FileAttribute.Normal)
        If Len(strDir) > 1 Then
            Kill("C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\*.*")
        End If

        '20170220 番組表は無料の場合も作る
        Call outJpegBacyu("C:\VB\NarTipsterGOLD\PDF\出力\bacyu" & Format(R_no, "00") & ".jpg")
        ' グラフ入り対戦表生成 
        Call drawAllGraph02("C:\VB\NarTipsterGOLD\PDF\出力\graph" & Format(R_no, "00") & ".jpg", 1)
        ' Runners beyond nine go on a second graph page, "graphNN-2.jpg".
        If R_tousuu > 9 Then
            Call drawAllGraph02("C:\VB\NarTipsterGOLD\PDF\出力\graph" & Format(R_no, "00") & "-2.jpg", 2)
        End If
        ' PDF生成
        Call pdfZyoCreat(R_date, R_zyo, R_no, R_no, R_no)

        ' PDFコピー
        Dim strZyoName As String
        ' Romanized venue name used in the PDF file name; an unlisted venue gives an empty part,
        ' and the source path would then lack a venue.
        Select Case R_zyo
            Case "金沢" : strZyoName = "Kanazawa"
            Case "名古" : strZyoName = "Nagoya"
            Case "笠松" : strZyoName = "Kasamatu"
            Case "大井" : strZyoName = "Ooi"
            Case "川崎" : strZyoName = "Kawawsaki"
            Case "船橋" : strZyoName = "Hunabasi"
            Case "浦和" : strZyoName = "Urawa"
            Case "園田" : strZyoName = "Sonoda"
            Case "姫路" : strZyoName = "Himezi"
            Case "高知" : strZyoName = "Kochi"
            Case "盛岡" : strZyoName = "Morioka"
            Case "水沢" : strZyoName = "Mizusawa"
            Case "旭川" : strZyoName = "Asahikawa"
            Case "札幌" : strZyoName = "Saxtu"
            Case "門別" : strZyoName = "Monbetu"
            Case "佐賀" : strZyoName = "Saga"
            Case "荒尾" : strZyoName = "Arao"
            Case "福山" : strZyoName = "Hukuyama"
            Case Else : strZyoName = ""
        End Select

        Dim pdfCopySource As String, pdfCopyDistination As String
        ' For example, race 11 at 大井 looks for "<yyMMdd>\11-<yyMMdd>Ooi-LastR.pdf" and copies it
        ' as "<stem>.pdf" in the free folder.
        pdfCopySource = "C:\VB\NarTipsterGOLD\PDF\" & Format(R_date, "yyMMdd") & "\" & Format(R_no, "00") & "-" & Format(R_date, "yyMMdd") & strZyoName & "-LastR.pdf"
        pdfCopyDistination = "C:\VB\NewHP\free" & strLast & "\" & strkanriFileNo01 & ".pdf"
        My.Computer.FileSystem.CopyFile(pdfCopySource, pdfCopyDistination, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

        ' ツイッター用テキスト
        Call F_DeleteFolder("C:\VB\Shop\TwitterZenba")
        System.IO.Directory.CreateDirectory("C:\VB\Shop\TwitterZenba")
        strTxt = ""
        Using reader As New System.IO.StreamReader( _
             "C:\VB\Shop\motoTxt\zyuusyouTwitterMoto.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                strTxt = strTxt & vbCrLf & strLine
            Loop
        End Using
        strTxt = strTxt
        ' 表題変更
        strTxt = Replace(strTxt, "keibazyo", F_nagoyaName(R_zyo))
        strTxt = Replace(strTxt, "Racename", frm02Kanri.txtInstHyoudai.Text)
        strTxt = Replace(strTxt, "R_date", Format(R_date, "M/d"))
        strTxt = Replace(strTxt, "R_no", CStr(R_no) & "R")
        u = New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\ZenbaOut.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()

        u = New System.IO.StreamWriter("C:\VB\Shop\Temp\TempFreePDF.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()

        '20170113 追加 
        pdfCopySource = "C:\VB\NewHP\images\soft.jpg"
        pdfCopyDistination = "C:\VB\Shop\TwitterZenba\00-soft.jpg"
        My.Computer.FileSystem.CopyFile(pdfCopySource, pdfCopyDistination, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        ' Regenerates TwitterZenba with the full image set and overwrites ZenbaOut.txt with the
        ' prediction text.
        Call modTwitterZemba()
        Dim temp02 As String, temp03 As String
        ' 結びつけ
        temp02 = ""
        Using reader As New System.IO.StreamReader( _
                "C:\VB\Shop\Temp\TempFreePDF.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                temp02 = temp02 & vbCrLf & strLine
            Loop
        End Using
        temp03 = ""
        Using reader As New System.IO.StreamReader( _
               "C:\VB\Shop\TwitterZenba\ZenbaOut.txt", System.Text.Encoding.Default)
            Do While reader.EndOfStream = False
                strLine = reader.ReadLine()
                temp03 = temp03 & vbCrLf & strLine
            Loop
        End Using
        strTxt = ""
        ' The final post is the header from TempFreePDF.txt followed by modTwitterZemba's text;
        ' both were written as UTF-8 with a byte-order mark, which the readers detect.
        strTxt = temp02 & vbCrLf & temp03

        u = New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\ZenbaOut.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        u.WriteLine("" & strTxt) : u.WriteLine("") : u.Close()
        ' soft.jpg is copied again because modTwitterZemba cleared the folder after the first
        ' copy.
        pdfCopySource = "C:\VB\NewHP\images\soft.jpg"
        pdfCopyDistination = "C:\VB\Shop\TwitterZenba\00-soft.jpg"
        My.Computer.FileSystem.CopyFile(pdfCopySource, pdfCopyDistination, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)

        Dim rs01 As New Recordset
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "YOUR_DB_PASSWORD")
        Dim temp04 As String
        ' One T_Twitter row per date and venue. The date goes inside # delimiters using R_date's
        ' default string form, and the venue quote is escaped by doubling.
        temp04 = "SELECT * FROM T_Twitter WHERE R_date = #" & R_date & "# AND "
        temp04 = temp04 & "R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
        rs01.Open(temp04, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, -1)
        ' Updates the existing row when found, otherwise adds one. The race name is stored only
        ' when CheckBox2 is ticked, and WriteTime records when the post was prepared.
        If rs01.EOF = True Then rs01.AddNew()
        rs01.Fields("R_date").Value = R_date : rs01.Fields("R_zyo").Value = R_zyo
        If frm02Kanri.CheckBox2.Checked = True Then
            rs01.Fields("R_name").Value = frm02Kanri.txtInstHyoudai.Text
        Else
            rs01.Fields("R_name").Value = ""
        End If
        rs01.Fields("WriteTime").Value = Now : rs01.Update() : rs01.Close() : dbCon01.Close()
        ' Opens the Twitter form and then runs modAoutoTwitter; butKanri is shown again only after
        ' that call returns.
        Frm08Twitter.Show()
        modAoutoTwitter()

        frm00Main.butKanri.Visible = True
    End Sub

    ''' <summary>
    ''' Renders the entire frm00Main window, not only the current tab, into a bitmap of the form's
    ''' size and saves it as JPEG with ".jpg" appended. Callers pass paths without an extension.
    ''' Disposing releases the bitmap right away, which matters because this runs many times per
    ''' race.
    ''' </summary>
    Private Sub outForm01MainToJpeg(ByVal strFileName As String)
        Dim saveImg01 As New Bitmap(frm00Main.Width, frm00Main.Height)
        frm00Main.DrawToBitmap(saveImg01, New Rectangle(0, 0, frm00Main.Width, frm00Main.Height))
        saveImg01.Save(strFileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        saveImg01.Dispose()
    End Sub
End Module
End Namespace
