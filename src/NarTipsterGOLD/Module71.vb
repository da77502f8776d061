Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Text
Imports System.IO

Namespace NarTipsterGOLD
Module Module71
    Public Sub pIconTxtJra()

        Dim b As New Bitmap("C:\VB\Shop\motoTxt\Bank\Note用PDF販売ICON-JRA.jpeg")
        frm02Kanri.PictureBox1.Image = b
        ' The template is copied into a new Bitmap and the original is disposed, so the JPEG file
        ' is not held open while drawing and saving go onto the copy.
        frm02Kanri.PictureBox1.Image = New Bitmap(b)
        b.Dispose()

        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)
        Dim font_r As New Font("HG創英角ｺﾞｼｯｸUB", 70)

        Dim s As String = "中央競馬全場 " & Format(R_date, "M月d日(ddd)") & vbCrLf
        s = s & "【指数グラフ・偏差値 PDF】 "
        ' The 70pt text is drawn at (10,220) and runs over two lines: the venue heading with the
        ' date, then the PDF title.
        g.DrawString(s, font_r, Brushes.DarkGreen, 10, 220)
        font_r.Dispose()
        g.Dispose()

        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        ' The same image is saved to two folders, replacing any earlier file of that name.
        frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\TwitterZenba\note-Icon.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)
        frm02Kanri.PictureBox1.Image.Save("C:\VB\Shop\pdfJra\note-Icon.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)


        '========================================================================
        '北海道2歳3歳優駿秋　競馬 11月15日(日)
        '16:00 北 10R 
        '    北 札幌競馬場 16R + 16T

        'JRA 東京11R秋華賞、阪神10R武庫川SPを無料PDF中
        '【厳選情報】と【推奨馬】は有料です
        '========================================================================
        Dim wText = ""
        Dim j_name As String
        Using fs As StreamReader = New StreamReader(
                     "C:\VB\Shop\motoTxt\Twittre投稿NarTipster\Note投稿ーJRAPDF販売.txt", System.Text.Encoding.UTF8)
            ' Each line is prefixed with CRLF, so the joined text starts with an extra line break
            ' that the trim loop below removes.
            While fs.EndOfStream = False
                Dim stBuff As String = fs.ReadLine
                wText = wText & vbCrLf & stBuff
            End While
        End Using
        ' The literal "10月19日" in the template acts as the placeholder and is replaced by R_date
        ' in "M月d日(ddd)" form, which adds the weekday.
        wText = Replace(wText, "10月19日", Format(R_date, "M月d日(ddd)"))

        '----------------------------------------------------------------------------------
        '対象競馬場名を作成
        '----------------------------------------------------------------------------------
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim rsW As ADODB.Recordset = New ADODB.Recordset
        ADO_dbOpen(1, strNarBaseFileName, "<DB_PASSWORD>")
        Dim strSQL As String
        ' Selects the meeting rows for R_date's year and MMdd, leaving out rows whose DataKubun is
        ' '0'.
        strSQL = "SELECT * FROM T_kaisai WHERE Year = '" & Format(R_date, "yyyy") & "' AND "
        strSQL = strSQL & "MonthDay =  '" & Format(R_date, "MMdd") & "'"
        strSQL = strSQL & " AND DataKubun <> '0'"
        rs.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        If rs.RecordCount >= 1 Then
            ' Adds one line per row: "Ｊ", the name from F_convertJraCodeToName, "競馬" and a CRLF,
            ' so "対象競馬場" expands into a multi-line list. The keyset cursor makes RecordCount
            ' usable here.
            For k = 1 To rs.RecordCount
                Dim jName = "Ｊ" & F_convertJraCodeToName(rs.Fields("JyoCD").Value)
                j_name = j_name & jName & "競馬" & vbCrLf
                rs.MoveNext()
            Next
        Else
        End If

        wText = Replace(wText, "対象競馬場", j_name)
        rs.Close()
        ' The shared connection is closed here, and pHensaChiIconJra opens it again for its own
        ' database.
        dbCon01.Close()

        '----------------------------------------------------------------------------------
        '行頭の改行をカット
        '----------------------------------------------------------------------------------
        For k = 1 To 4
            ' Each pass removes one leading CR or LF, up to four in all, which covers the CRLF
            ' added before the first line plus one blank template line.
            Dim buff As String = Mid(wText, 1, 1)
            If buff = vbCr Or buff = vbLf Then
                wText = Mid(wText, 2, 100000)
            End If
        Next

        ' Drops the last six characters, so the text must be at least six characters long or Mid
        ' raises an error for the negative length.
        wText = Mid(wText, 1, Len(wText) - 6)

        Dim sw = New System.IO.StreamWriter("C:\VB\Shop\TwitterZenba\noto投稿Txt.txt",
                                        False, System.Text.Encoding.GetEncoding("UTF-8"))
        ' Writes the text and a trailing blank line, replacing the file (append is False), and the
        ' same is repeated for the second folder.
        sw.WriteLine(wText)
        sw.WriteLine()
        sw.Close()


        Dim sw1 = New System.IO.StreamWriter("C:\VB\Shop\pdfJra\noto投稿Txt.txt",
                                        False, System.Text.Encoding.GetEncoding("UTF-8"))
        sw1.WriteLine(wText)
        sw1.WriteLine()
        sw1.Close()
    End Sub

    ''' <summary>
    ''' Draws the sheet for races startNo through tarRno at venue tarZyo. When startNo is above 1,
    ''' the earlier races get only a number label and the file name takes a "-Last" suffix.
    ''' </summary>
    Public Sub pHensaChiIconJra(tarDate As Date, tarZyo As String, tarRno As Integer, startNo As Integer)
        Dim rs1 As ADODB.Recordset = New ADODB.Recordset
        Dim rs4 As ADODB.Recordset = New ADODB.Recordset
        Dim b As New Bitmap("C:\VB\Shop\motoTxt\Bank\白紙縦900.jpeg")
        frm02Kanri.PictureBox1.Image = b
        frm02Kanri.PictureBox1.Image = New Bitmap(b)
        b.Dispose()

        Dim g As Graphics = Graphics.FromImage(frm02Kanri.PictureBox1.Image)
        Dim font_r As New Font("HG創英角ｺﾞｼｯｸUB", 17)
        Dim s As String = "◆" & F_nagoyaName(tarZyo) & "競馬 " & Format(tarDate, "M月d日(ddd)")
        s = s & "　印・偏差値一覧"

        g.DrawString(s, font_r, Brushes.DarkBlue, 5.0F, 1.0F)

        ' Only the legend wording changes with R_zyoJRA, giving different probability thresholds;
        ' it is drawn at (600,5) in 11pt.
        If R_zyoJRA = False Then
            s = "偏差値ランク　S：連対確率70％以上　A：50％以上　B:30％以上　C:10％以上　D:10％以下"
        Else
            s = "偏差値ランク　S：連対確率60％以上　A：40％以上　B:20％以上　C:10％以上　D:10％以下"
        End If

        font_r.Dispose()
        font_r = New Font("HG創英角ｺﾞｼｯｸUB", 11)
        g.DrawString(s, font_r, Brushes.DarkBlue, 600.0F, 5.0F)


        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\JraRanaNew.mdb", "")

        font_r.Dispose()
        font_r = New Font("HG創英角ｺﾞｼｯｸUB", 13.5)


        ' tarRno is reused as the loop variable, and since For evaluates its end bound once at
        ' entry, the value passed in is the last race drawn.
        For tarRno = startNo To tarRno
            ' The key is the venue code, then yyMMdd, then a two-digit race number, so race 3 ends
            ' in "03"; this must match T_RanaUmaNew.R_code.
            R_code = tarZyo & Format(tarDate, "yyMMdd") & Format(tarRno, "00")

            'ﾚｰｽの頭数取得
            Dim strSQL As String
            '-----------------------------------------------------------------------------------
            strSQL = "SELECT * FROM T_RanaUmaNew"
            strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code, "'", "''") & "'"
            strSQL = strSQL & " ORDER BY U_no ,R_code ASC"
            rs1.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            If rs1.EOF = False Then
                R_tousuu = rs1.RecordCount
                s = tarRno & "R     偏差値"

                ' The arrays are sized from the row count while U_no is used directly as an index,
                ' so horse numbers must run from 1 to R_tousuu or indexing goes out of range.
                Dim sortHensaChi(R_tousuu - 1) As Single
                Dim uno As Integer
                Dim tmpHensaChi(R_tousuu) As Integer
                ReDim anaHensaChi(R_tousuu)

                Do Until rs1.EOF = True
                    uno = rs1.Fields("U_no").Value
                    sirusi(uno) = rs1.Fields("sirusiNew").Value

                    ' A zero anaHensaChi means the horse has no value; it is stored as -100 so it
                    ' sorts below every real value and prints blank.
                    If rs1.Fields("anaHensaChi").Value <> 0 Then
                        sortHensaChi(uno - 1) = rs1.Fields("anaHensaChi").Value
                        anaHensaChi(uno) = rs1.Fields("anaHensaChi").Value
                        anaRentaiRitu(uno) = rs1.Fields("anaRentaiRitu").Value
                        hensaChiRank(uno) = rs1.Fields("hensaChiRank").Value
                    Else
                        sortHensaChi(uno - 1) = -100.0
                        anaHensaChi(uno) = -100.0
                        hensaChiRank(uno) = ""
                    End If

                    rs1.MoveNext()
                Loop

                ' Reading the ascending sort from its end gives ranks, and tmpHensaChi(p) gets the
                ' horse at rank p=R_tousuu-i. Ties resume the IndexOf search after the horse
                ' placed one rank higher. Example with horses 1–3 valued 50,60,50: sorted
                ' [50,50,60]; i=2 sets tmp(1)=2, i=1 sets tmp(2)=1, and i=0 ties and searches from
                ' index 2, setting tmp(3)=3.
                Array.Sort(Of Single)(sortHensaChi)
                Dim h1 As String = ""
                For i = R_tousuu - 1 To 0 Step -1
                    If sortHensaChi(i) <> -100.0 Then
                        Dim n As Integer = Array.IndexOf(Of Single)(anaHensaChi, sortHensaChi(i))
                        If i < R_tousuu - 1 AndAlso sortHensaChi(i + 1) = sortHensaChi(i) Then
                            n = Array.IndexOf(Of Single)(anaHensaChi, sortHensaChi(i), tmpHensaChi(R_tousuu - i - 1) + 1)
                        End If

                        tmpHensaChi(R_tousuu - i) = n

                    End If
                    h1 = h1 & Format(sortHensaChi(i), "0.0") & ", "
                Next

                '----------------------------------------------------------------
                '偏差値の大きい順にuno値をセット後、（-100）の開始位置を探索
                '----------------------------------------------------------------
                Dim jusNum As Integer = 0
                ' Finds the first rank slot still 0; 0 is never a horse number, and sentinel
                ' horses rank below all valued ones, so the unfilled slots come last.
                For i = 1 To rs1.RecordCount
                    If tmpHensaChi(i) = 0 Then
                        jusNum = i
                        Exit For
                    End If
                Next

                '----------------------------------------------------------------
                '偏差値 - 100 の馬をセット
                '----------------------------------------------------------------
                For i = 1 To rs1.RecordCount
                    ' Sentinel horses fill the remaining slots in horse-number order. If every
                    ' horse had a value, jusNum stays 0 but nothing is placed.
                    If anaHensaChi(i) = -100 Then
                        tmpHensaChi(jusNum) = i
                        jusNum = jusNum + 1
                    End If
                Next
                rs1.Close()

                For i = 1 To R_tousuu
                    Dim buff As Integer = tmpHensaChi(i)
                    s = s & vbCrLf
                    ' Each row holds the horse number padded to width 2 with "番", the mark or a
                    ' full-width space, then the value as "###.0" with its rank, or four spaces.
                    s = s & String.Format("{0, 2}", buff) & "番"

                    Dim sirName As String
                    If sirusi(buff) = "" Then
                        sirName = "　"
                    Else
                        sirName = sirusi(buff)
                    End If
                    s = s & " " & sirName & " "
                    If anaHensaChi(buff) <> -100 Then
                        s = s & Format(anaHensaChi(buff), "###.0") & " " & hensaChiRank(buff)
                    Else
                        s = s & "    "
                    End If
                Next

                Dim mozi_x As Single, mozi_y As Single
                ' Races 1–6 form the top row at y=25 and race 7 onward the lower row at y=475,
                ' with columns 210 px apart; race 8, for example, lands at x=220, y=475.
                Select Case tarRno
                    Case Is < 7
                        mozi_x = (tarRno - 1) * 210 + 10
                        mozi_y = 25
                    Case Else
                        mozi_x = (tarRno - 7) * 210 + 10
                        mozi_y = 475
                End Select

                g.DrawString(s, font_r, Brushes.DarkBlue, mozi_x, mozi_y)

            Else
                rs1.Close()
            End If
        Next

        If startNo <> 1 Then
            ' The earlier races keep their grid slots but show only their "nR" label.
            For tarRno = 1 To (startNo - 1)
                s = tarRno & "R"

                Dim mozi_x As Single, mozi_y As Single
                Select Case tarRno
                    Case Is < 7
                        mozi_x = (tarRno - 1) * 210 + 10
                        mozi_y = 25
                    Case Else
                        mozi_x = (tarRno - 7) * 210 + 10
                        mozi_y = 475
                End Select

                g.DrawString(s, font_r, Brushes.DarkBlue, mozi_x, mozi_y)
            Next
        End If

        dbCon01.Close()
        font_r.Dispose()
        g.Dispose()

        frm02Kanri.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        ' The file name comes from F_nagoyaName(tarZyo), and the partial sheet is saved under
        ' "-Last" so it does not overwrite the full one.
        If startNo = 1 Then
            frm02Kanri.PictureBox1.Image.Save(
                "C:\VB\Shop\TwitterZenba\" & F_nagoyaName(tarZyo) & "偏差値予想.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)
            frm02Kanri.PictureBox1.Image.Save(
                "C:\VB\Shop\pdfNar\" & F_nagoyaName(tarZyo) & "偏差値予想.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)
        Else
            frm02Kanri.PictureBox1.Image.Save(
                "C:\VB\Shop\TwitterZenba\" & F_nagoyaName(tarZyo) & "偏差値予想-Last.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)
            frm02Kanri.PictureBox1.Image.Save(
                "C:\VB\Shop\pdfNar\" & F_nagoyaName(tarZyo) & "偏差値予想-Last.jpeg", System.Drawing.Imaging.ImageFormat.Jpeg)
        End If
    End Sub
End Module
End Namespace
