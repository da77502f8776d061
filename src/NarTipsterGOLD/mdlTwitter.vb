' Builds a race-results report for each track listed in frm07Kextuka.cmbTarZyo, on the date in
' txtDate. For every track, subKextukaZyoIhiran reads the twelve races' payouts and top-three
' finishers from NAR_data.dat. It matches those finishers against the ranked picks in Rana.mdb and
' simulates returns for win, quinella-box and trio bets. Results live in module-level arrays and
' rate fields that subKextukaZyunkai reads right after each call, so the track must be selected
' before that call. subKextukaZyunkai then captures the form as a JPEG per track, inserts the
' rates into a text template, and writes the text to a file and the clipboard.
Namespace NarTipsterGOLD
Module mdlTwitter

    ''' <summary>
    ''' Counters shared by the three simulations: eligible races, hits, and summed payouts in yen.
    ''' Each simulation resets them before use.
    ''' </summary>
    Private tarCount As Integer, tekicyuCount As Integer, sumHaitou As Integer
    ''' <summary>
    ''' Return rates as fractions of the stake (1 = 100%). subKextukaZyoIhiran writes them and
    ''' subKextukaZyunkai reads them for the text summary; they stay 0 when no race is eligible.
    ''' </summary>
    Private umarenKaisyu As Single, sanrenKaisyu As Single, tansyoKaisyu As Single
    ''' <summary>
    ''' Hit rates as fractions of eligible races, shown only in DataGridView1.
    ''' </summary>
    Private umarenTekicyu As Single, sanrenTekicyu As Single, tansyoTekicyu As Single
    ''' <summary>
    ''' Indexed by race 1 to 12 (index 0 unused). cyakuNo holds the horse numbers of finishers 1 to
    ''' 3, and sirusi holds the mark each of them carried; column 0 is only ever cleared.
    ''' </summary>
    Private cyakuNo(12, 3) As Integer, sirusi(12, 3) As String
    ''' <summary>
    ''' Payout per race for each bet type, as stored in T_Rdata. A zero tansyo makes the race
    ''' ineligible in all three simulations.
    ''' </summary>
    Private tansyo(12) As Integer, umahuku(12) As Integer, umatan(12) As Integer, sanhuku(12) As Integer, santan(12) As Integer
    ''' <summary>
    ''' booTaisyo says whether T_Rdata had the race and tousuu is its field size. taisyo becomes
    ''' "out" when any horse in T_RanaUmaNew had allNouryoku 0, which excludes the race.
    ''' </summary>
    Private booTaisyo(12) As Boolean, tousuu(12) As Integer, taisyo(12) As String
    Public Sub subKextukaZyunkai()
        Dim strWebZyo As String
        Dim strWork As String
        Dim strTwitHon As String
        Dim c As Integer

        ' The two-argument File.Copy below throws if its target already exists, so Temp is cleared
        ' before the loop.
        Call F_DeleteFolder("C:\VB\Shop\Temp")

        For c = 0 To frm07Kextuka.cmbTarZyo.Items.Count - 1
            ' subKextukaZyoIhiran builds its race codes from the first two characters of this
            ' combo text, so the track is selected by setting Text before the call.
            frm07Kextuka.cmbTarZyo.Text = frm07Kextuka.cmbTarZyo.Items(c)
            Call subKextukaZyoIhiran()
            '各場 回収率成績
            frm07Kextuka.Refresh()
            ' Refresh repaints the newly filled grids before capture. The capture always goes to
            ' the same kextuka-ichiran.jpg, so it is copied to Temp under the loop index
            ' (0ichiranzyo.jpg, 1ichiranzyo.jpg…) before the next track overwrites it.
            Call outfrm07KextukaToJpeg("C:\VB\Shop\TwitterZenba\kextuka-ichiran")
            System.IO.File.Copy("C:\VB\Shop\TwitterZenba\kextuka-ichiran.jpg", "C:\VB\Shop\Temp\" & c & "ichiranzyo.jpg")

            ' Only the first track's block names the exact bets (one-horse win, three-horse
            ' quinella box, trio with one axis and four partners); later blocks use the short bet
            ' names.
            If c = 0 Then
                strWebZyo += "■" & frm07Kextuka.cmbTarZyo.Text & "競馬 回収率実績" & vbCrLf
                strWebZyo += " 単勝1点 　   ：" & Format(tansyoKaisyu, "0%") & vbCrLf
                strWebZyo += " 馬連3頭BOX   ：" & Format(umarenKaisyu, "0%") & vbCrLf
                strWebZyo += " 三連複4頭流し：" & Format(sanrenKaisyu, "0%") & vbCrLf & vbCrLf
            Else
                strWebZyo += "■" & frm07Kextuka.cmbTarZyo.Text & "競馬 回収率実績" & vbCrLf
                strWebZyo += " 単勝　　　   ：" & Format(tansyoKaisyu, "0%") & vbCrLf
                strWebZyo += " 馬連         ：" & Format(umarenKaisyu, "0%") & vbCrLf
                strWebZyo += " 三連複       ：" & Format(sanrenKaisyu, "0%") & vbCrLf & vbCrLf
            End If
        Next c
        ' Moves the numbered images into TwitterZenba beside kextuka-ichiran.jpg, replacing
        ' same-named files from an earlier run.
        My.Computer.FileSystem.CopyDirectory("C:\VB\Shop\Temp", "C:\VB\Shop\TwitterZenba", overwrite:=True)

        strWork = ""
        Using sr2 As New System.IO.StreamReader("C:\VB\Shop\motoTxt\KextukaIchiranZyunkaiMoto.txt", System.Text.Encoding.Default)
            ' Each line is prefixed with a line break, so the assembled text starts with an empty
            ' line.
            Do While sr2.EndOfStream = False
                strWork = strWork & vbCrLf & sr2.ReadLine
            Loop
        End Using
        strTwitHon = strWork

        ' After the loop the combo holds the last track, so tarZyo is replaced with that track's
        ' name, not the first.
        strTwitHon = Replace(strTwitHon, "tarZyo", frm07Kextuka.cmbTarZyo.Text)
        strTwitHon = Replace(strTwitHon, "tarDate", Format(CDate(frm07Kextuka.txtDate.Text), "M/d"))
        ' The template's strWebZyo placeholder receives the per-track blocks built in the loop.
        strTwitHon = Replace(strTwitHon, "strWebZyo", strWebZyo)

        ' False overwrites ZenbaOut.txt on each run; the same text also goes to the clipboard for
        ' pasting.
        Dim sw As New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\ZenbaOut.txt", False, System.Text.Encoding.GetEncoding("UTF-8"))
        sw.WriteLine(strTwitHon)
        sw.WriteLine()
        '閉じる  
        sw.Close()
        My.Computer.Clipboard.SetText(strTwitHon)
    End Sub
    ''' <summary>
    ''' Fills the module arrays for races 1 to 12 of the selected track and date and runs the three
    ''' bet simulations. It then rewrites gridMain with per-race marks and payouts and DataGridView1
    ''' with the rates.
    ''' </summary>
    Public Sub subKextukaZyoIhiran()
        Dim c As Integer, r As Integer, rr As Integer
        Dim strRcode As String
        Dim rs As ADODB.Recordset, rs2 As ADODB.Recordset
        Dim sql As String
        Dim strRananame(12) As String, hyoka() As Integer

        '処理対象のレースコードを作成
        c = 1
        Do
            ' The race code is the first two track characters, the date as yyMMdd and a two-digit
            ' race number, so race 7 ends in "07". T_Rdata, T_RanaNew and T_RanaUmaNew are all
            ' queried by this code.
            strRcode = Mid(frm07Kextuka.cmbTarZyo.Text, 1, 2) & Format(CDate(frm07Kextuka.txtDate.Text), "yyMMdd") & Format(c, "00")
            ' Clears the race's previous values, because the module arrays outlive each call; the
            ' single-index arrays are just reset again on every pass of r.
            For r = 0 To 3
                cyakuNo(c, r) = 0
                sirusi(c, r) = ""
                tansyo(c) = 0
                umahuku(c) = 0
                umatan(c) = 0
                sanhuku(c) = 0
                santan(c) = 0
                tousuu(c) = 0
                taisyo(c) = ""
            Next r

            rs = New ADODB.Recordset
            rs2 = New ADODB.Recordset

            '条件に合ったレースを抽出
            ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")

            ' dbCon01 is opened on NAR_data.dat, on the same drive letter as F_myPath. Cursor type
            ' 1 (keyset) makes RecordCount return a real count.
            sql = "SELECT * FROM T_Rdata WHERE R_code = '" & Replace(strRcode, "'", "''") & "'"
            rs.Open(sql, dbCon01, 1, 3)

            ' Without a results row the race keeps zero payouts and finishers, and gridMain leaves
            ' its row blank.
            If rs.RecordCount > 0 Then
                booTaisyo(c) = True
                tansyo(c) = rs.Fields("R_tansyo").Value
                umahuku(c) = rs.Fields("R_umahuku").Value
                umatan(c) = rs.Fields("R_umatan").Value
                sanhuku(c) = rs.Fields("R_3huku").Value
                santan(c) = rs.Fields("R_3tan").Value
                cyakuNo(c, 1) = rs.Fields("R_cyaku1").Value
                cyakuNo(c, 2) = rs.Fields("R_cyaku2").Value
                cyakuNo(c, 3) = rs.Fields("R_cyaku3").Value
                tousuu(c) = rs.Fields("R_tousuu").Value
            Else
                booTaisyo(c) = False
            End If

            rs.Close()

            ' dbCon01 is reused, so it is closed here before being reopened on Rana.mdb.
            dbCon01.Close()

            ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")

            sql = "SELECT * FROM T_RanaNew WHERE R_code = '" & Replace(strRcode, "'", "''") & "'"
            rs.Open(sql, dbCon01, 1, 3)
            ' hyoka(1..6) holds the horse numbers ranked first to sixth. ReDim zeroes it for each
            ' race, and with no row or a null R_ana6 those slots stay 0.
            ReDim hyoka(6) '評価の行列を再定義
            If rs.EOF = False Then
            hyoka(1) = rs.Fields("R_ana1").Value
            hyoka(2) = rs.Fields("R_ana2").Value
            hyoka(3) = rs.Fields("R_ana3").Value
            hyoka(4) = rs.Fields("R_ana4").Value
            hyoka(5) = rs.Fields("R_ana5").Value
            If IsDBNull(rs.Fields("R_ana6").Value) = False Then
                hyoka(6) = rs.Fields("R_ana6").Value
            End If
            End If

            sql = "SELECT * FROM T_RanaUmaNew WHERE R_code = '" & Replace(strRcode, "'", "''") & "'"
            rs2.Open(sql, dbCon01, 1, 3)

            taisyo(c) = ""
            ' One horse with allNouryoku 0 is enough to mark the whole race "out", so the loop
            ' stops at the first one.
            Do While rs2.EOF = False
                If rs2.Fields("allNouryoku").Value = 0 Then
                    taisyo(c) = "out"
                    Exit Do
                End If
                rs2.MoveNext()
            Loop
            rs2.Close()
            rs.Close()

            dbCon01.Close()
            '--------------------------------------------------------

            For r = 1 To 3
                ' Each finisher is compared with all six ranks, and a later match overwrites an
                ' earlier one. Rank 5 earns × only with 8 or more runners and rank 6 earns ★ only
                ' with 12 or more; otherwise the finisher gets －.
                For rr = 1 To 6
                    'データ取得
                    If cyakuNo(c, r) = hyoka(rr) Then
                        Select Case rr
                            Case 1
                                sirusi(c, r) = "◎"
                            Case 2
                                sirusi(c, r) = "○"
                            Case 3
                                sirusi(c, r) = "▲"
                            Case 4
                                sirusi(c, r) = "△"
                            Case 5
                                If tousuu(c) >= 8 Then
                                    sirusi(c, r) = "×"
                                Else
                                    sirusi(c, r) = "－"
                                End If
                            Case 6
                                If tousuu(c) >= 12 Then
                                    sirusi(c, r) = "★"
                                Else
                                    sirusi(c, r) = "－"
                                End If
                        End Select
                    End If
                Next rr

                ' A finisher matching no rank also gets －, so sirusi is never empty after this
                ' loop. When cyakuNo and hyoka are both 0, rank 6 matches last and, with tousuu 0,
                ' also gives －.
                If sirusi(c, r) = "" Then
                    sirusi(c, r) = "－"
                End If
            Next r
            c += 1
        Loop Until c > 12
        '単勝シミュレーション

        tarCount = 0 : tekicyuCount = 0 : sumHaitou = 0
        ' Win simulation bets 100 yen on the ◎ horse in each eligible race (nonzero win payout,
        ' not "out"). With 10 eligible races and ◎ winning twice at 350 and 450, the return is 800
        ' / 1000 = 0.8 and the hit rate 2 / 10.
        tansyoKaisyu = 0 : tansyoTekicyu = 0
        For c = 1 To 12
            If (tansyo(c) > 0 And taisyo(c) = "") Then
                tarCount += 1
            End If
            If sirusi(c, 1) = "◎" And tansyo(c) > 0 And taisyo(c) = "" Then
                sumHaitou += tansyo(c)
                tekicyuCount += 1
            End If
        Next c
        If tarCount > 0 Then
            tansyoKaisyu = sumHaitou / (tarCount * 100)
            tansyoTekicyu = tekicyuCount / tarCount
        End If

        '馬連BOXシミュレーション

        tarCount = 0 : tekicyuCount = 0 : sumHaitou = 0
        ' A quinella box of ◎, ○ and ▲ is three 100-yen combinations, hence 300 per eligible race.
        ' A hit needs both the first and second finishers marked ◎, ○ or ▲, and it adds umahuku.
        umarenKaisyu = 0 : umarenTekicyu = 0
        For c = 1 To 12
            If (tansyo(c) > 0 And taisyo(c) = "") Then
                tarCount += 1
            End If
            If (sirusi(c, 1) = "◎" Or sirusi(c, 1) = "○" Or sirusi(c, 1) = "▲") Then
                If (sirusi(c, 2) = "◎" Or sirusi(c, 2) = "○" Or sirusi(c, 2) = "▲") Then
                    sumHaitou += umahuku(c)
                    tekicyuCount += 1
                End If
            End If
        Next c
        If tarCount > 0 Then
            umarenKaisyu = sumHaitou / (tarCount * 300)
            umarenTekicyu = tekicyuCount / tarCount
        End If


        '三連複SOLOシミュレーション

        tarCount = 0 : tekicyuCount = 0 : sumHaitou = 0
        ' A trio with ◎ as the axis and four partners is C(4,2) = 6 tickets, hence 600 per
        ' eligible race. A hit needs ◎ in the top three and the other two ranked 2 to 5, expressed
        ' by excluding － (no rank, or rank 5/6 in too small a field) and ★ (rank 6).
        sanrenKaisyu = 0 : sanrenTekicyu = 0
        For c = 1 To 12
            If (tansyo(c) > 0 And taisyo(c) = "") Then
                tarCount += 1
            End If
            If (sirusi(c, 1) = "◎" Or sirusi(c, 2) = "◎" Or sirusi(c, 3) = "◎") Then
                If (sirusi(c, 1) <> "－" And sirusi(c, 2) <> "－" And sirusi(c, 3) <> "－") Then
                    If (sirusi(c, 1) <> "★" And sirusi(c, 2) <> "★" And sirusi(c, 3) <> "★") Then
                        sumHaitou += sanhuku(c)
                        tekicyuCount += 1
                    End If
                End If
            End If
        Next c
        If tarCount > 0 Then
            sanrenKaisyu = sumHaitou / (tarCount * 600)
            sanrenTekicyu = tekicyuCount / tarCount
        End If

        Dim t As DataGridView
        t = frm07Kextuka.gridMain


        With t
            Dim r2 As Integer, c2 As Integer
            ' Row 0 is the header and rows 1 to 12 match race numbers. The columns are the race
            ' label, the three finishers' marks, five payouts and a note.
            .ColumnCount = 10
            .RowCount = 13
            For r2 = 0 To .ColumnCount - 1
                'セルの値が折り返さない
                .Columns(r2).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Next r2

            'ヘッダーが表示されていないようにする
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False

            'セルのサイズを自動調節する
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

            .DefaultCellStyle.Font = New Font("MSゴシック", 12)

            'セルの値が折り返さないようにする確認
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False


            'セルを選択できないようにする
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .DefaultCellStyle.SelectionForeColor = Color.Black

            'セルの文字列は右詰め
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .ReadOnly = True

            ' Every cell is blanked, so races skipped below do not keep values from the previous
            ' track.
            For c2 = 0 To .ColumnCount - 1
                For r2 = 0 To .RowCount - 1
                    frm07Kextuka.gridMain(c2, r2).Value = ""
                Next r2
            Next c2
        End With

        '表タイトル 1行目
        frm07Kextuka.gridMain.Rows.Item(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm07Kextuka.gridMain(1, 0).Value = "1着"
        frm07Kextuka.gridMain(2, 0).Value = "2着"
        frm07Kextuka.gridMain(3, 0).Value = "3着"
        frm07Kextuka.gridMain(4, 0).Value = "単勝"
        frm07Kextuka.gridMain(5, 0).Value = "馬連複"
        frm07Kextuka.gridMain(6, 0).Value = "馬単"
        frm07Kextuka.gridMain(7, 0).Value = "三連複"
        frm07Kextuka.gridMain(8, 0).Value = "三連単"

        For c = 1 To 12
            If booTaisyo(c) = True Then
                '表タイトル、レース番号
                frm07Kextuka.gridMain(0, c).Value = c & "R"
                For r = 1 To 3
                    frm07Kextuka.gridMain(r, c).Value = sirusi(c, r)
                Next r
                ' Format with #,### prints nothing for 0, so a missing payout shows as just 円.
                frm07Kextuka.gridMain(4, c).Value = Format(tansyo(c), "#,###") & "円"
                frm07Kextuka.gridMain(5, c).Value = Format(umahuku(c), "#,###") & "円"
                frm07Kextuka.gridMain(6, c).Value = Format(umatan(c), "#,###") & "円"
                frm07Kextuka.gridMain(7, c).Value = Format(sanhuku(c), "#,###") & "円"
                frm07Kextuka.gridMain(8, c).Value = Format(santan(c), "#,###") & "円"
                ' Column 9 flags races the simulations left out.
                If taisyo(c) <> "" Then
                    frm07Kextuka.gridMain(9, c).Value = "対象外"
                End If
                If Format(Now(), "yyyy/MM/dd") = frm07Kextuka.txtDate.Text Then
                    frm07Kextuka.gridMain(9, c).Value &= strRananame(c)
                End If
            End If
        Next c

        Dim t2 As DataGridView
        t2 = frm07Kextuka.DataGridView1


        With t2
            Dim r2 As Integer, c2 As Integer
            ' Summary grid with a header row and one row per bet type, plus return-rate and
            ' hit-rate columns.
            .ColumnCount = 3
            .RowCount = 4
            For r2 = 0 To .ColumnCount - 1
                'セルの値が折り返さない
                .Columns(r2).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Next r2

            'ヘッダーが表示されていないようにする
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False

            'セルのサイズを自動調節する
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

            .DefaultCellStyle.Font = New Font("MSゴシック", 12)

            'セルの値が折り返さないようにする確認
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False


            'セルを選択できないようにする
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .DefaultCellStyle.SelectionForeColor = Color.Black

            'セルの文字列は右詰め
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .ReadOnly = True

            For c2 = 0 To .ColumnCount - 1
                For r2 = 0 To .RowCount - 1
                    frm07Kextuka.DataGridView1(c2, r2).Value = ""
                Next r2
            Next c2
        End With

        frm07Kextuka.DataGridView1(1, 0).Value = "回収率"
        frm07Kextuka.DataGridView1(2, 0).Value = "的中率"

        frm07Kextuka.DataGridView1(0, 1).Value = "単勝 1点"
        frm07Kextuka.DataGridView1(0, 1).Style.Alignment = DataGridViewContentAlignment.BottomLeft
        ' The % format multiplies by 100, so a return of 0.8 prints as 80%.
        frm07Kextuka.DataGridView1(1, 1).Value = Format(tansyoKaisyu, "##0%")
        frm07Kextuka.DataGridView1(2, 1).Value = Format(tansyoTekicyu, "##0%")


        frm07Kextuka.DataGridView1(0, 2).Value = "馬連 3頭BOX"
        frm07Kextuka.DataGridView1(0, 2).Style.Alignment = DataGridViewContentAlignment.BottomLeft
        frm07Kextuka.DataGridView1(1, 2).Value = Format(umarenKaisyu, "##0%")
        frm07Kextuka.DataGridView1(2, 2).Value = Format(umarenTekicyu, "##0%")

        frm07Kextuka.DataGridView1(0, 3).Value = "三連複 1頭軸4頭流し"
        frm07Kextuka.DataGridView1(0, 3).Style.Alignment = DataGridViewContentAlignment.BottomLeft
        frm07Kextuka.DataGridView1(1, 3).Value = Format(sanrenKaisyu, "##0%")
        frm07Kextuka.DataGridView1(2, 3).Value = Format(sanrenTekicyu, "##0%")

    End Sub
    ''' <summary>
    ''' Renders the whole form at its current size into a bitmap and saves it as JPEG at strFileName
    ''' with .jpg appended.
    ''' </summary>
    Private Sub outfrm07KextukaToJpeg(ByVal strFileName As String)
        'Bitmapオブジェクトの作成
        Dim bmp As New Bitmap( _
            frm07Kextuka.Width, frm07Kextuka.Height)
        'ビットマップに描画する
        frm07Kextuka.DrawToBitmap(bmp, _
            New Rectangle(0, 0, frm07Kextuka.Width, frm07Kextuka.Height))
        'ファイルに保存する
        'ImageFormatオブジェクトを渡すようにする
        bmp.Save(strFileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        '後始末
        bmp.Dispose()
    End Sub
End Module
End Namespace
