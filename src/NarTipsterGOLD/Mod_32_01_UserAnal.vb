' Builds a per-horse adjustment view for one race: nine small integer ratings per horse are either
' loaded from the database table T_RanaUmaNew or derived from analysis arrays, weighted into a
' corrected score, ranked into prediction marks and shown in the grid of frm10UserAnal.
' subUserAnalIni is the central step and also copies a summary text to the clipboard and saves the
' bet column. subUserAnalRecal reads edited ratings back from that grid, saves them with a flag
' that makes later loads prefer them, then calls subUserAnalIni again. subUserAnalYouTube draws
' the same ratings and marks as a table image on frm09Debug and needs subUserAnalIni to have
' filled the labels and marks first. All methods share the module arrays and the recordset dbRs01.
Option Strict Off
Option Explicit On

Namespace NarTipsterGOLD
Module Mod_32_01_UserAnal
    ''' <summary>
    ''' Column labels for the nine ratings; subUserAnalIni fills indices 1 to 9 only. The grid, the
    ''' drawn table and the summary text all look ratings up by these indices, and the summary also
    ''' matches on the label text, so renaming 対戦, 間隔 or 場 changes its wording.
    ''' </summary>
    Private tekiseiName(10) As String
    ''' <summary>
    ''' Weight per rating, 1-based like tekiseiName; subUserAnalIni sets all nine to 0.015 before
    ''' computing, so a rating of 2 adds 0.03 to hoseiChi.
    ''' </summary>
    Private Omomi(10) As Single
    ''' <summary>
    ''' Weighted sum of a horse's ratings, indexed by horse number; sized from R_tousuu when the
    ''' module loads and re-sized and cleared by ReDim in subUserAnalIni.
    ''' </summary>
    Private hoseiChi(R_tousuu) As Single
    ''' <summary>
    ''' Corrected score per horse number: the base value plus hoseiChi times 50; the marks are
    ''' ranked on it.
    ''' </summary>
    Private hoseiSisuu(R_tousuu) As Single

    ''' <summary>
    ''' One recordset reused for every query in this module; each Open is paired with a Close in the
    ''' same loop pass because an ADO recordset cannot be opened again while it is open.
    ''' </summary>
    Private dbRs01 As New ADODB.Recordset
    ''' <summary>
    ''' Bet role text per horse number, loaded from the userBaken column and shown in grid column
    ''' 19; the summary looks for the values 軸 and 相手 there.
    ''' </summary>
    Private userBaken(R_tousuu) As String
    ''' <summary>
    ''' Draws the rating table onto a copy of a course image in frm09Debug.PictureBox1, one row per
    ''' horse in zyuniHensaChi order. booTekisei decides whether marks and rating colors are
    ''' painted; with False the mark and rating cells are drawn empty.
    ''' </summary>
    Public Sub subUserAnalYouTube(ByVal booTekisei As Boolean)

        ' The background is read from a fixed file path; a missing file makes the Bitmap
        ' constructor throw before anything is drawn.
        Dim imgDirt As New System.Drawing.Bitmap("C:\VB\Shop\VideoGraph\ダートコース明.jpg")
        Dim oldImg As System.Drawing.Image = frm09Debug.PictureBox1.Image
        frm09Debug.PictureBox1.Image = imgDirt
        ' The PictureBox gets a separate copy so imgDirt can be disposed right after, which
        ' releases the lock a file-loaded Bitmap holds on its file; the previous image is disposed
        ' only once it has been replaced.
        frm09Debug.PictureBox1.Image = New System.Drawing.Bitmap(imgDirt)
        If oldImg IsNot Nothing Then oldImg.Dispose()
        imgDirt.Dispose()

        Dim g As Graphics
        ' All drawing below goes into the bitmap itself, not onto the control surface, so it stays
        ' when the control repaints.
        g = Graphics.FromImage(frm09Debug.PictureBox1.Image)
        Dim fntTop As New Font("HG創英角ｺﾞｼｯｸUB", 25)

        ' Title line: venue name from F_nagoyaName(R_zyo), race number, the free text typed into
        ' frm08TwitterNew.TextBox4 and the distance.
        Dim strTop As String = F_nagoyaName(R_zyo) & "競馬 " & R_no & "R "
        strTop = strTop & frm08TwitterNew.TextBox4.Text & " " & R_kyori & "m "
        g.DrawString(strTop, fntTop, Brushes.Black, 5.0F, 1.0F)

        ' Every row, header included, is 52 pixels high and each rating column 120 wide; horse
        ' rows start at y 90, right under the header at y 38 plus 52.
        Dim fntH2 As Single = 52
        Dim fntW As Single = 120
        Dim bPen As New Pen(Color.Black, 2)

        Dim fntX As Single
        Dim fntY As Single

        'また、図形を描くには、Graphicsオブジェクトの
        'DrawImageメソッドかFillRectangleメソッドを使います。
        'DrawImageは画像を表す、ImageかBitmapオブジェクトを引数とし
        'ます。
        'FillRectangleはBrushオブジェクト、矩形の座標を表す数値、矩形
        'の幅と高さを表す数値をを引数とします。

        fntX = 5 '枠番
        fntY = 38
        ' Header row: gray cells, but only the score column and the nine rating columns get a
        ' label; the other header cells stay blank.
        g.FillRectangle(Brushes.DarkGray, fntX, fntY, 70, fntH2) '枠番
        g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
        fntX += 70 '馬番
        g.FillRectangle(Brushes.DarkGray, fntX, fntY, 70, fntH2)
        g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
        fntX += 70 '馬名
        g.FillRectangle(Brushes.DarkGray, fntX, fntY, 380, fntH2)
        g.DrawRectangle(bPen, fntX, fntY, 380, fntH2)
        fntX += 380 '偏差値
        ' The header cell is 220 wide because it spans both the 150-wide score column and the
        ' 70-wide rank column of the body rows.
        g.FillRectangle(Brushes.DarkGray, fntX, fntY, 220, fntH2)
        g.DrawRectangle(bPen, fntX, fntY, 220, fntH2)
        g.DrawString("偏差値", fntTop, Brushes.White, fntX + 60, fntY + 10)
        fntX += 220 '能力ランク
        g.FillRectangle(Brushes.DarkGray, fntX, fntY, 70, fntH2)
        g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)

        ' Rating columns start where the body rows put them: 5 + 70 + 70 + 380 + 220 + 70 = 815,
        ' equal to the body's 5 + 70 + 70 + 380 + 150 + 70 + 70.
        Dim fntXStr As Single = fntX + 70
        For i As Integer = 1 To 9
            fntX = fntXStr + (i - 1) * fntW
            g.FillRectangle(Brushes.DarkGray, fntX, fntY, fntW, fntH2)
            g.DrawRectangle(bPen, fntX, fntY, fntW, fntH2)

            g.DrawString(tekiseiName(i), fntTop, Brushes.White, fntX + 25.0F, fntY + 10)
        Next

        fntX = 5
        fntY = 90
        ' Row iR shows the horse at position iR of zyuniHensaChi, 52 pixels per step, so the third
        ' row sits at y 194.
        For iR As Integer = 1 To R_tousuu
            Dim tarNo As Integer = zyuniHensaChi(iR)
            fntY = 90 + fntH2 * (iR - 1)

            fntX = 5 '枠番
            ' Frame cell color by U_waku value 1 to 8; a value outside that range leaves the cell
            ' unfilled and unlabeled.
            Select Case U_waku(tarNo, 0)
                Case 1
                    g.FillRectangle(Brushes.White, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
                Case 2
                    g.FillRectangle(Brushes.Black, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.White, fntX + 25.0F, fntY + 8)
                Case 3
                    g.FillRectangle(Brushes.Red, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
                Case 4
                    g.FillRectangle(Brushes.LightBlue, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
                Case 5
                    g.FillRectangle(Brushes.LightYellow, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
                Case 6
                    g.FillRectangle(Brushes.LightGreen, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
                Case 7
                    g.FillRectangle(Brushes.Orange, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
                Case 8
                    g.FillRectangle(Brushes.Pink, fntX, fntY, 70, fntH2) '枠番
                    g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
                    g.DrawString(Format(U_waku(tarNo, 0), "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
            End Select
            ' Border drawn again for every frame value, so the cell is outlined even when no case
            ' above matched.
            g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)

            fntX += 70 '馬番
            g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)

            ' Two-digit horse numbers start 10 pixels further left so they sit roughly centered
            ' like single digits.
            If tarNo < 10 Then
                g.DrawString(Format(tarNo, "#0"), fntTop, Brushes.Black, fntX + 25.0F, fntY + 8)
            Else
                g.DrawString(Format(tarNo, "#0"), fntTop, Brushes.Black, fntX + 15.0F, fntY + 8)
            End If

            fntX += 70 '馬名
            g.DrawRectangle(bPen, fntX, fntY, 380, fntH2)

            ' The name is drawn from a point without a bounding rectangle, so a long name can run
            ' past its 380-wide cell.
            g.DrawString(U_name(tarNo), fntTop, Brushes.Black, fntX + 5.0F, fntY + 8)

            fntX += 380 '偏差値
            g.DrawRectangle(bPen, fntX, fntY, 150, fntH2)
            ' Format 00.0 pads to two integer digits, so 7.5 prints as 07.5.
            g.DrawString(Format(anaHensaChi(tarNo), "00.0"), fntTop, Brushes.Black, fntX + 35.0F, fntY + 8)

            fntX += 150 '能力ランク
            g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
            ' Only ranks S to D get a colored letter; any other value leaves the cell blank.
            Select Case hensaChiRank(tarNo)
                Case "S"
                    g.DrawString(hensaChiRank(tarNo), fntTop, Brushes.Gold, fntX + 25.0F, fntY + 8)
                Case "A"
                    g.DrawString(hensaChiRank(tarNo), fntTop, Brushes.DarkBlue, fntX + 25.0F, fntY + 8)
                Case "B"
                    g.DrawString(hensaChiRank(tarNo), fntTop, Brushes.DarkGreen, fntX + 25.0F, fntY + 8)
                Case "C"
                    g.DrawString(hensaChiRank(tarNo), fntTop, Brushes.Magenta, fntX + 25.0F, fntY + 8)
                Case "D"
                    g.DrawString(hensaChiRank(tarNo), fntTop, Brushes.Red, fntX + 25.0F, fntY + 8)
            End Select
            fntX += 70 '能力印
            g.DrawRectangle(bPen, fntX, fntY, 70, fntH2)
            ' Marks and rating colors depend on booTekisei, but the nine cell borders below are
            ' drawn either way.
            If booTekisei = True Then
                g.DrawString(userSirusi(tarNo), fntTop, Brushes.DarkBlue, fntX + 15.0F, fntY + 8)
            End If
            Dim fntXStr2 As Single = fntX + 70

            If booTekisei = True Then
                For i As Integer = 1 To 9
                    fntX = fntXStr2 + (i - 1) * fntW

                    ' Fill color by rating from 2 down to -2; values outside that range, which can
                    ' come from numbers typed into the grid, get no fill.
                    Select Case userTekisei(tarNo, i)
                        Case 2
                            g.FillRectangle(Brushes.Blue, fntX, fntY, fntW, fntH2)
                        Case 1
                            g.FillRectangle(Brushes.PaleTurquoise, fntX, fntY, fntW, fntH2)
                        Case 0
                            g.FillRectangle(Brushes.LightGray, fntX, fntY, fntW, fntH2)
                        Case -1
                            g.FillRectangle(Brushes.LightPink, fntX, fntY, fntW, fntH2)
                        Case -2
                            g.FillRectangle(Brushes.Red, fntX, fntY, fntW, fntH2)
                    End Select
                Next
            End If
            For i As Integer = 1 To 9
                fntX = fntXStr2 + (i - 1) * fntW
                g.DrawRectangle(bPen, fntX, fntY, fntW, fntH2)
            Next

        Next
        ' Graphics, pen and font are released before the form is shown; the bitmap stays owned by
        ' the PictureBox.
        g.Dispose()
        bPen.Dispose()
        fntTop.Dispose()
        ' Show followed by Activate brings the form to the front even when it is already open.
        frm09Debug.Show()
        frm09Debug.Activate()
    End Sub
    ''' <summary>
    ''' Takes the ratings edited in frm10UserAnal, saves them per horse and recomputes everything
    ''' through subUserAnalIni. Horse rows start at grid row 2 because rows 0 and 1 hold labels and
    ''' weights; column 1 holds the horse number and columns 6 to 14 the nine ratings, matching the
    ''' layout built in subUserAnalIni, so that layout cannot move without changing these indices.
    ''' </summary>
    Public Sub subUserAnalRecal()
        For iR As Integer = 1 To R_tousuu
            ' Grid rows are in zyuniHensaChi order, so the horse number is read from the grid
            ' rather than taken from iR.
            Dim tarNo As Integer = frm10UserAnal.DataGridView1(1, iR + 1).Value

            ' Columns 6 to 14 map to ratings 1 to 9, hence the offset of 5; with Option Strict Off
            ' a cell holding non-numeric text makes this conversion throw.
            For i As Integer = 1 To 9
                userTekisei(tarNo, i) = frm10UserAnal.DataGridView1((i + 5), iR + 1).Value
            Next
        Next
        ' ADO_dbOpen opens dbCon01, which every query below uses; it is closed after the loop.
        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        For tarNo As Integer = 1 To R_tousuu


            Dim dbSQL As String
            dbSQL = "SELECT * FROM T_RanaUmaNew"
            ' Single quotes in R_code are doubled so the SQL string literal stays closed.
            dbSQL = dbSQL & " WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
            dbSQL = dbSQL & " AND U_no = " & tarNo & ""

            ' A keyset cursor with optimistic locking gives a real RecordCount and lets the row be
            ' edited or added in place.
            dbRs01.Open(dbSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' A missing row for this race and horse is created with its two key fields before the
            ' ratings are set.
            If dbRs01.RecordCount = 0 Then
                dbRs01.AddNew()
                dbRs01.Fields("R_code").Value = R_code
                dbRs01.Fields("U_no").Value = tarNo
            End If
            For i As Integer = 1 To 9
                dbRs01.Fields("userTekisei" & Format(i, "00")).Value = userTekisei(tarNo, i)
            Next
            ' This flag makes later subUserAnalIni runs load these stored ratings instead of
            ' deriving them with pIniUserTekisei.
            dbRs01.Fields("userTekiseiKakikomi").Value = True
            ' userSirusi still holds the marks from the previous subUserAnalIni run here, since
            ' new marks are computed only in the call below.
            dbRs01.Fields("userSirusi").Value = userSirusi(tarNo)

            ' Update writes the row; Close frees dbRs01 for the next horse's query.
            dbRs01.Update()
            dbRs01.Close()
        Next tarNo
        dbCon01.Close()

        ' Reloads the just-saved ratings from the database and rebuilds marks, grid and summary
        ' text from them.
        subUserAnalIni()

    End Sub
    ''' <summary>
    ''' Loads or derives the ratings, computes corrected scores and marks, refills the grid, copies
    ''' the summary text to the clipboard and saves the bet column. It reads many shared arrays such
    ''' as zyuniHensaChi, U_waku, U_name, hensaChiRank and anaSisuuLast, which must already hold the
    ''' current race.
    ''' </summary>
    Public Sub subUserAnalIni()
        Dim i As Integer = 0
        i += 1
        tekiseiName(i) = "距離"
        i += 1
        tekiseiName(i) = "展開"
        i += 1
        tekiseiName(i) = "間隔"
        i += 1
        tekiseiName(i) = "枠順"
        i += 1
        tekiseiName(i) = "対戦"
        i += 1
        tekiseiName(i) = "調子"
        i += 1
        tekiseiName(i) = "場"
        i += 1
        tekiseiName(i) = "馬場"
        i += 1
        tekiseiName(i) = "体重"

        ' Equal weights of 0.015; with ratings between -2 and 2 the weighted sum stays within
        ' -0.27 and 0.27.
        For i = 1 To 9
            Omomi(i) = 0.015
        Next
        ' ReDim without Preserve clears these arrays and sizes them to the current R_tousuu.
        ReDim hoseiChi(R_tousuu)
        ReDim hoseiSisuu(R_tousuu)
        ReDim userBaken(R_tousuu)

        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        For tarNo As Integer = 1 To R_tousuu
            ' Ratings are reset first, so ratings 6 to 9, which pIniUserTekisei does not write,
            ' start at 0 when derived.
            For i = 1 To 9
                userTekisei(tarNo, i) = 0
            Next
            userBaken(tarNo) = ""
            Dim dbSQL As String
            dbSQL = "SELECT * FROM T_RanaUmaNew"
            dbSQL = dbSQL & " WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
            dbSQL = dbSQL & " AND U_no = " & tarNo & ""

            dbRs01.Open(dbSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If dbRs01.RecordCount > 0 Then
                ' Stored ratings are used only when the flag set by subUserAnalRecal is true;
                ' without the flag, or without a row, they are derived from the analysis arrays.
                If dbRs01.Fields("userTekiseiKakikomi").Value = True Then
                    For j As Integer = 1 To 9

                        ' A null rating column reads as 0.
                        If Not IsDBNull(dbRs01.Fields("userTekisei" & Format(j, "00")).Value) Then
                            userTekisei(tarNo, j) = dbRs01.Fields("userTekisei" & Format(j, "00")).Value
                        Else
                            userTekisei(tarNo, j) = 0
                        End If
                    Next j
                    ' userBaken is loaded only in this branch; otherwise it stays empty from the
                    ' reset above.
                    If Not IsDBNull(dbRs01.Fields("userBaken").Value) Then userBaken(tarNo) = dbRs01.Fields("userBaken").Value

                Else
                    pIniUserTekisei(tarNo)
                End If
            Else
                pIniUserTekisei(tarNo)
            End If

            dbRs01.Close()
        Next tarNo
        dbCon01.Close()


        For tarNo As Integer = 1 To R_tousuu
            hoseiChi(tarNo) = 0
            ' userSirusi is cleared for every horse first, so a horse outside the top seven ends
            ' with no mark.
            userSirusi(tarNo) = ""

            For j As Integer = 1 To 9
                ' Example: ratings 2, 1, 0, 0, -1, 0, 0, 0, 0 give (2 + 1 - 1) x 0.015 = 0.03.
                hoseiChi(tarNo) = hoseiChi(tarNo) + userTekisei(tarNo, j) * Omomi(j)
            Next

            ' The base value depends on whether R_zyo starts with a full-width Ｊ; the adjustment
            ' is hoseiChi x 50, so 0.03 adds 1.5 points.
            If Mid(R_zyo, 1, 1) <> "Ｊ" Then
                hoseiSisuu(tarNo) = anaAllYasmiCor(tarNo) + (hoseiChi(tarNo) * 50)
            Else
                hoseiSisuu(tarNo) = yasumiHoseiNouryoku(tarNo) + (hoseiChi(tarNo) * 50)
            End If
        Next


        ' sirusi(i) will hold the horse number given mark rank i, 1 to 7; index 0 is not given a
        ' horse.
        Dim sirusi(7) As Integer
        Dim sirusiStr(R_tousuu) As String
        Dim sortZyo(R_tousuu - 1) As Single
        Dim sortTar(R_tousuu) As Single
        Dim tarZyo(7) As Integer

        For i = 0 To 7
            sirusi(i) = 0
        Next

        ' sortZyo is a 0-based copy of the scores for sorting, with -100 for horses whose
        ' anaSisuuLast is 0; sortTar is a 1-based lookup by horse number that keeps 0 for those
        ' horses.
        For iRR As Integer = 1 To R_tousuu
            If anaSisuuLast(iRR) <> 0 Then
                sortZyo(iRR - 1) = hoseiSisuu(iRR)
                sortTar(iRR) = hoseiSisuu(iRR)
            Else
                sortZyo(iRR - 1) = -100
            End If
        Next
        ' After the ascending sort, sortZyo(R_tousuu - i) is the i-th highest score.
        Array.Sort(sortZyo)

        ' At most seven ranks, and never more than there are horses.
        For i = 1 To 7
            If i > R_tousuu Then Exit For

            ' A score of -100 belongs to an excluded horse and leaves sirusi(i) at 0, so fewer
            ' marks are placed when few horses qualify.
            If sortZyo(R_tousuu - i) > -100 Then
                tarZyo(i) = Array.IndexOf(sortTar, sortZyo(R_tousuu - i), 1)
                ' The score is mapped back to a horse by searching sortTar from index 1,
                ' continuing past excluded horses, whose 0 could match, and past horses already
                ' picked for a higher rank, which handles ties. Example: scores 60, 55, 60 for
                ' horses 1 to 3 sort to 55, 60, 60; rank 1 finds horse 1, rank 2 finds horse 1
                ' again, skips it and takes horse 3, rank 3 takes horse 2. With no match left the
                ' search gives -1 and no mark follows.
                Do While tarZyo(i) > 0 AndAlso (anaSisuuLast(tarZyo(i)) = 0 OrElse Array.IndexOf(sirusi, tarZyo(i), 1, i - 1) >= 0)
                    tarZyo(i) = Array.IndexOf(sortTar, sortZyo(R_tousuu - i), tarZyo(i) + 1)
                Loop
                sirusi(i) = tarZyo(i)
            End If
        Next i

        For i = 1 To 7
            If i > R_tousuu Then Exit For

            ' A mark is given only when nenSimpleAve(horse, 0) is nonzero; the lower marks also
            ' need enough horses: × from 6, ★ from 8 and ☆ from 11.
            If sirusi(i) > 0 Then
                If nenSimpleAve(sirusi(i), 0) <> 0 Then
                    Select Case i
                        Case 1
                            userSirusi(sirusi(i)) = "◎"
                        Case 2
                            userSirusi(sirusi(i)) = "○"
                        Case 3
                            userSirusi(sirusi(i)) = "▲"
                        Case 4
                            userSirusi(sirusi(i)) = "△"
                        Case 5
                            If R_tousuu >= 6 Then userSirusi(sirusi(i)) = "×"
                        Case 6
                            If R_tousuu >= 8 Then userSirusi(sirusi(i)) = "★"
                        Case 7
                            If R_tousuu >= 11 Then userSirusi(sirusi(i)) = "☆"
                    End Select
                End If
            End If
        Next i


        ' Grid layout by column index: 0 frame, 1 horse number, 2 old mark, 3 name, 4 base value,
        ' 5 rank, 6 to 14 the ratings, 15 hoseiChi, 16 corrected score, 17 new mark, 18 horse
        ' number again, 19 bet role. Row 0 holds labels, row 1 the weights, horse rows start at 2;
        ' subUserAnalRecal and the summary code below read by these indices.
        With frm10UserAnal.DataGridView1
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            '列の数を設定
            .ColumnCount = 20
            '行の数を設定
            .RowCount = R_tousuu + 2
            '行の高さをセルの内容に合わせて自動調節
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            '列ヘッダーの高さをセルの内容に合わせて自動調節
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            'すべての列のテキストを折り返して表示
            For j As Integer = 0 To .ColumnCount - 1
                .Columns(j).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            Next
            '行ヘッダーを非表示にする
            .RowHeadersVisible = False
            '列ヘッダーを非表示にする
            .ColumnHeadersVisible = False
            '選択したセルの書式を指定
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue

            .DefaultCellStyle.Font = New Font("MSゴシック", 9)

            ' Left editable so the ratings can be changed before subUserAnalRecal reads them back.
            .ReadOnly = False
        End With

        Dim pStrMsg As String

        ' The leading space is removed once the text is complete, by Mid from position 2.
        pStrMsg = " 以上の適性分析を考慮した最終予想印です"

        For iR As Integer = 1 To R_tousuu
            ' Grid rows follow zyuniHensaChi order, the same order as the drawn table.
            Dim tarNo As Integer = zyuniHensaChi(iR)
            Dim ii As Integer = 0

            frm10UserAnal.DataGridView1(ii, 0).Value = ""
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            ' Same frame color mapping as in the drawn table; values outside 1 to 8 keep the
            ' default cell style.
            frm10UserAnal.DataGridView1(ii, iR + 1).Value = U_waku(tarNo, 0)
            Select Case U_waku(tarNo, 0)
                Case 1
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.White
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
                Case 2
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.Black
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.White
                Case 3
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.Red
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
                Case 4
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.LightBlue
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
                Case 5
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.LightYellow
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
                Case 6
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.LightGreen
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
                Case 7
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.Orange
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
                Case 8
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.BackColor = Color.Pink
                    frm10UserAnal.DataGridView1(ii, iR + 1).Style.ForeColor = Color.Black
            End Select
            frm10UserAnal.DataGridView1.Columns(ii).Width = 20
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = ""
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            frm10UserAnal.DataGridView1(ii, iR + 1).Value = tarNo
            frm10UserAnal.DataGridView1.Columns(ii).Width = 20
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "Old"
            frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            ' Column 2, labeled Old, shows sirusiNew, next to userSirusi in column 17, labeled
            ' New.
            frm10UserAnal.DataGridView1(ii, iR + 1).Value = sirusiNew(tarNo)
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1.Columns(ii).Width = 25

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = ""
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            frm10UserAnal.DataGridView1(ii, iR + 1).Value = U_name(tarNo)
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1.Columns(ii).Width = 100

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "能力"
            frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1(ii, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            ' Column 4 shows the same base value hoseiSisuu was built on, rounded to a whole
            ' number.
            If Mid(R_zyo, 1, 1) <> "Ｊ" Then
                frm10UserAnal.DataGridView1(ii, iR + 1).Value = Format(anaAllYasmiCor(tarNo), "##0")
            Else
                frm10UserAnal.DataGridView1(ii, iR + 1).Value = Format(yasumiHoseiNouryoku(tarNo), "##0")
            End If


            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Font = New Font("MSゴシック", 10)

            frm10UserAnal.DataGridView1.Columns(ii).Width = 40

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "Rank"
            frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1(ii, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray
            frm10UserAnal.DataGridView1(ii, iR + 1).Value = hensaChiRank(tarNo)
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Font = New Font("MSゴシック", 10)

            frm10UserAnal.DataGridView1.Columns(ii).Width = 30

            For j As Integer = 1 To 9
                ii = ii + 1
                frm10UserAnal.DataGridView1(ii, 0).Value = tekiseiName(j)
                frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
                frm10UserAnal.DataGridView1(ii, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray
                ' Ratings are shown with format #0, so -2 prints as -2 and 0 as 0.
                frm10UserAnal.DataGridView1(ii, iR + 1).Value = Format(userTekisei(tarNo, j), "#0")
                frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                frm10UserAnal.DataGridView1(ii, iR + 1).Style.Font = New Font("MSゴシック", 10)

                frm10UserAnal.DataGridView1.Columns(ii).Width = 40

                ' Row 1 carries each rating's weight as a percentage, so 0.015 shows as 1.5%; its
                ' label sits in column 3 of that row.
                frm10UserAnal.DataGridView1(3, 1).Value = "重み"
                frm10UserAnal.DataGridView1(3, 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                frm10UserAnal.DataGridView1(ii, 1).Value = Format(Omomi(j), "#0.0%")
            Next
            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "補正"
            frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1(ii, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray
            ' Also a percentage, so a hoseiChi of 0.03 shows as 3.0%.
            frm10UserAnal.DataGridView1(ii, iR + 1).Value = Format(hoseiChi(tarNo), "#0.0%")
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Font = New Font("MSゴシック", 9)
            frm10UserAnal.DataGridView1.Columns(ii).Width = 45

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "予想"
            frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1(ii, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray
            ' Column 16 shows hoseiSisuu rounded, the score the marks were ranked on.
            frm10UserAnal.DataGridView1(ii, iR + 1).Value = Format(hoseiSisuu(tarNo), "##0")
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Font = New Font("MSゴシック", 10)
            frm10UserAnal.DataGridView1.Columns(ii).Width = 40

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "New"
            frm10UserAnal.DataGridView1(ii, 0).Style.Font = New Font("MSゴシック", 8)
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            frm10UserAnal.DataGridView1(ii, iR + 1).Value = userSirusi(tarNo)
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm10UserAnal.DataGridView1.Columns(ii).Width = 25

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = ""
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray

            frm10UserAnal.DataGridView1(ii, iR + 1).Value = tarNo
            frm10UserAnal.DataGridView1.Columns(ii).Width = 20
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ii = ii + 1
            frm10UserAnal.DataGridView1(ii, 0).Value = "馬券"
            frm10UserAnal.DataGridView1(ii, 0).Style.BackColor = Color.LightGray
            ' Column 19 shows the stored bet role; the code after the summary reads it back and
            ' saves it.
            frm10UserAnal.DataGridView1(ii, iR + 1).Value = userBaken(tarNo)
            frm10UserAnal.DataGridView1.Columns(ii).Width = 50
            frm10UserAnal.DataGridView1(ii, iR + 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        Next iR

        'ツイッター作成
        Dim tweet As String = ""


        ' Summary for the ◎ horse: its number, its position in zyuniHensaChi, the ratings below 0
        ' as risks and those above 0 as strengths. pStrMsg joins labels with ・ and tweet with と、.
        For tarNo2 As Integer = 1 To R_tousuu
            If userSirusi(tarNo2) = "◎" Then
                pStrMsg = pStrMsg & vbCrLf
                pStrMsg = pStrMsg & userSirusi(tarNo2) & CStr(tarNo2) & "、"

                tweet = tweet & "本命" & userSirusi(tarNo2) & "を打ったのは、" & CStr(tarNo2) & "番です、"

                Dim hTekiseiZyuni As Integer = 0
                ' The last matching position wins; 0 means the horse is not in zyuniHensaChi, and
                ' that 0 is still written into the text.
                For ii1 As Integer = 1 To R_tousuu
                    If zyuniHensaChi(ii1) = tarNo2 Then
                        hTekiseiZyuni = ii1
                    End If
                Next
                pStrMsg = pStrMsg & "能力偏差値" & hTekiseiZyuni & "位、"

                If hTekiseiZyuni = 1 Then
                    tweet = tweet & "能力偏差値は、トップの" & hensaChiRank(tarNo2) & "ランクです、"
                Else
                    tweet = tweet & "能力偏差値は、" & hTekiseiZyuni & "位の" & hensaChiRank(tarNo2) & "ランクです、"
                End If

                Dim tekiseiTekizai As String = ""
                Dim tekiseiTekizai2 As String = ""

                For j As Integer = 1 To 9
                    If userTekisei(tarNo2, j) < 0 Then

                        ' Three labels are replaced by longer phrases, matched on the label
                        ' strings set at the start of this method.
                        Select Case tekiseiName(j)
                            Case "対戦"
                                tekiseiTekizai = tekiseiTekizai & "対戦成績・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "対戦成績と、"
                            Case "間隔"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "レース間隔と、"
                            Case "場"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "場適性と、"

                            Case Else
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & tekiseiName(j) & "と、"
                        End Select
                    End If
                Next
                ' Trailing separator trimmed: ・ is one character and と、 two, hence lengths minus 1
                ' and minus 2; 距離・枠順・ becomes 距離・枠順.
                If tekiseiTekizai <> "" Then
                    tekiseiTekizai = Mid(tekiseiTekizai, 1, tekiseiTekizai.Length - 1)
                    pStrMsg = pStrMsg & tekiseiTekizai & "にリスクはあるが、"
                End If
                If tekiseiTekizai2 <> "" Then
                    tekiseiTekizai2 = Mid(tekiseiTekizai2, 1, tekiseiTekizai2.Length - 2)
                    tweet = tweet & tekiseiTekizai2 & "にリスクはありますが、"
                End If


                ' Reset before collecting strengths, so risks and strengths are listed separately.
                tekiseiTekizai = ""
                tekiseiTekizai2 = ""
                For j As Integer = 1 To 9
                    If userTekisei(tarNo2, j) > 0 Then
                        Select Case tekiseiName(j)
                            Case "対戦"
                                tekiseiTekizai = tekiseiTekizai & "対戦成績・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "対戦成績と、"
                            Case "間隔"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "レース間隔と、"
                            Case "場"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "場適性と、"
                            Case Else
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & tekiseiName(j) & "と、"
                        End Select
                    End If
                Next
                If tekiseiTekizai <> "" Then
                    tekiseiTekizai = Mid(tekiseiTekizai, 1, tekiseiTekizai.Length - 1)
                    pStrMsg = pStrMsg & tekiseiTekizai & "を高評価"
                End If
                If tekiseiTekizai2 <> "" Then
                    tekiseiTekizai2 = Mid(tekiseiTekizai2, 1, tekiseiTekizai2.Length - 2)
                    tweet = tweet & tekiseiTekizai2 & "を高評価しました。" & vbCrLf
                End If
            End If

        Next tarNo2
        ' Same text built for the ○ horse, appended after the ◎ part.
        For tarNo2 As Integer = 1 To R_tousuu
            If userSirusi(tarNo2) = "○" Then
                pStrMsg = pStrMsg & vbCrLf
                pStrMsg = pStrMsg & userSirusi(tarNo2) & CStr(tarNo2) & "、"

                tweet = tweet & "対抗" & userSirusi(tarNo2) & "を打ったのは、" & CStr(tarNo2) & "番です、"

                Dim hTekiseiZyuni As Integer = 0
                For ii1 As Integer = 1 To R_tousuu
                    If zyuniHensaChi(ii1) = tarNo2 Then
                        hTekiseiZyuni = ii1
                    End If
                Next
                pStrMsg = pStrMsg & "能力偏差値" & hTekiseiZyuni & "位、"

                If hTekiseiZyuni = 1 Then
                    tweet = tweet & "能力偏差値は、トップの" & hensaChiRank(tarNo2) & "ランクです、"
                Else
                    tweet = tweet & "能力偏差値は、" & hTekiseiZyuni & "位の" & hensaChiRank(tarNo2) & "ランクです、"
                End If

                Dim tekiseiTekizai As String = ""
                Dim tekiseiTekizai2 As String = ""

                For j As Integer = 1 To 9
                    If userTekisei(tarNo2, j) < 0 Then

                        Select Case tekiseiName(j)
                            Case "対戦"
                                tekiseiTekizai = tekiseiTekizai & "対戦成績・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "対戦成績と、"
                            Case "間隔"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "レース間隔と、"
                            Case "場"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "場適性と、"

                            Case Else
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & tekiseiName(j) & "と、"
                        End Select
                    End If
                Next
                If tekiseiTekizai <> "" Then
                    tekiseiTekizai = Mid(tekiseiTekizai, 1, tekiseiTekizai.Length - 1)
                    pStrMsg = pStrMsg & tekiseiTekizai & "にリスクはあるが、"
                End If
                If tekiseiTekizai2 <> "" Then
                    tekiseiTekizai2 = Mid(tekiseiTekizai2, 1, tekiseiTekizai2.Length - 2)
                    tweet = tweet & tekiseiTekizai2 & "にリスクはありますが、"
                End If


                tekiseiTekizai = ""
                tekiseiTekizai2 = ""
                For j As Integer = 1 To 9
                    If userTekisei(tarNo2, j) > 0 Then
                        Select Case tekiseiName(j)
                            Case "対戦"
                                tekiseiTekizai = tekiseiTekizai & "対戦成績・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "対戦成績と、"
                            Case "間隔"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "レース間隔と、"
                            Case "場"
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & "場適性と、"
                            Case Else
                                tekiseiTekizai = tekiseiTekizai & tekiseiName(j) & "・"
                                tekiseiTekizai2 = tekiseiTekizai2 & tekiseiName(j) & "と、"
                        End Select
                    End If
                Next
                If tekiseiTekizai <> "" Then
                    tekiseiTekizai = Mid(tekiseiTekizai, 1, tekiseiTekizai.Length - 1)
                    pStrMsg = pStrMsg & tekiseiTekizai & "を高評価"
                End If
                If tekiseiTekizai2 <> "" Then
                    tekiseiTekizai2 = Mid(tekiseiTekizai2, 1, tekiseiTekizai2.Length - 2)
                    tweet = tweet & tekiseiTekizai2 & "を高評価しました。" & vbCrLf
                End If
            End If

        Next tarNo2

        ' Drops the first character of the text, the leading space of the opening phrase.
        pStrMsg = Mid(pStrMsg, 2, pStrMsg.Length - 1)
        pStrMsg = pStrMsg & vbCrLf
        pStrMsg = pStrMsg & "馬券は、"

        tweet = tweet & vbCrLf
        tweet = tweet & "馬券ですが、"

        ' Bet lines come from the grid: column 19 is the role, column 17 the new mark and column
        ' 18 the horse number; rows with 軸 are listed first, then rows with 相手.
        For tarNo2 As Integer = 1 To R_tousuu
            If frm10UserAnal.DataGridView1(19, tarNo2 + 1).Value = "軸" Then
                pStrMsg = pStrMsg & frm10UserAnal.DataGridView1(17, tarNo2 + 1).Value & frm10UserAnal.DataGridView1(18, tarNo2 + 1).Value

                tweet = tweet & frm10UserAnal.DataGridView1(17, tarNo2 + 1).Value & "を打った、" & frm10UserAnal.DataGridView1(18, tarNo2 + 1).Value & "番と、"
            End If
        Next tarNo2
        pStrMsg = pStrMsg & "を軸に、相手は"
        tweet = tweet & "を軸に、相手は"
        For tarNo2 As Integer = 1 To R_tousuu
            If frm10UserAnal.DataGridView1(19, tarNo2 + 1).Value = "相手" Then
                pStrMsg = pStrMsg & frm10UserAnal.DataGridView1(17, tarNo2 + 1).Value & frm10UserAnal.DataGridView1(18, tarNo2 + 1).Value

                tweet = tweet & frm10UserAnal.DataGridView1(17, tarNo2 + 1).Value & "を打った、" & frm10UserAnal.DataGridView1(18, tarNo2 + 1).Value & "番と、"
            End If
        Next tarNo2

        tweet = tweet & "、3着はその他印から選んでください。"
        pStrMsg = pStrMsg & "、3着はその他印から"
        ' Both texts go to the clipboard as one string joined by ※.
        Clipboard.SetText(pStrMsg & "※" & tweet)


        ' A new connection is opened for saving the bet column and closed after the loop.
        ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        For tarNo As Integer = 1 To R_tousuu
            ' The horse number comes from column 18 because grid rows are in zyuniHensaChi order,
            ' not horse-number order.
            Dim baUmaban As Integer = frm10UserAnal.DataGridView1((18), tarNo + 1).Value

            Dim dbSQL As String
            dbSQL = "SELECT * FROM T_RanaUmaNew"
            dbSQL = dbSQL & " WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
            dbSQL = dbSQL & " AND U_no = " & baUmaban & ""

            dbRs01.Open(dbSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' As in subUserAnalRecal, a missing row is created with its key fields first.
            If dbRs01.RecordCount = 0 Then
                dbRs01.AddNew()
                dbRs01.Fields("R_code").Value = R_code
                dbRs01.Fields("U_no").Value = baUmaban
            End If

            ' Only the bet column is written here; stored ratings and their flag are left as they
            ' are.
            dbRs01.Fields("userBaken").Value = frm10UserAnal.DataGridView1((19), tarNo + 1).Value
            dbRs01.Update()
            dbRs01.Close()
        Next tarNo
        dbCon01.Close()


    End Sub
    ''' <summary>
    ''' Derives default ratings for one horse from the analysis arrays into userTekisei(tarNo, 1 to
    ''' 5); ratings 6 to 9 are not written here and stay at the 0 set by the caller. Rating 2 is
    ''' first computed from tekiseiTenkai in the loop and may then be replaced according to
    ''' U_kyakusitu.
    ''' </summary>
    Private Sub pIniUserTekisei(ByVal tarNo As Integer)
        Dim hyouka As Single

        ' Four thresholds shared by ratings 1 to 4; ratings 1, 2 and 4 map to -2 to 2, rating 3
        ' uses them differently.
        Dim taiHTeki As Single = 1.07
        Dim taiTeki As Single = 1.02
        Dim taihuTeki As Single = 0.98
        Dim taiFuTeki As Single = 0.93




        ' Ratings 1, 2 and 4 are graded against 1.07, 1.02, 0.98 and 0.93: above 1.07 gives 2, above
        ' 1.02 gives 1, below 0.93 gives -2, below 0.98 gives -1, and anything else gives 0. For example, 1.05 gives 1,
        ' 1.00 gives 0 and 0.95 gives -1.
        For i As Integer = 1 To 9
            ' tekiseiKyoriEnTan, tekiseiTenkai, tekiseiKankaku and tekiseiWaku feed ratings 1 to 4
            ' in that order.
            Select Case i
                Case 1
                    hyouka = tekiseiKyoriEnTan(tarNo)
                    If hyouka > taiHTeki Then
                        userTekisei(tarNo, i) = 2
                    ElseIf hyouka > taiTeki Then
                        userTekisei(tarNo, i) = 1
                    ElseIf hyouka < taiFuTeki Then
                        userTekisei(tarNo, i) = -2
                    ElseIf hyouka < taihuTeki Then
                        userTekisei(tarNo, i) = -1
                    Else
                        userTekisei(tarNo, i) = 0
                    End If
                Case 2
                    hyouka = tekiseiTenkai(tarNo)
                    If hyouka > taiHTeki Then
                        userTekisei(tarNo, i) = 2
                    ElseIf hyouka > taiTeki Then
                        userTekisei(tarNo, i) = 1
                    ElseIf hyouka < taiFuTeki Then
                        userTekisei(tarNo, i) = -2
                    ElseIf hyouka < taihuTeki Then
                        userTekisei(tarNo, i) = -1
                    Else
                        userTekisei(tarNo, i) = 0
                    End If
                Case 3
                    ' For rating 3 only a value above 1.07 gives 1; every other value ends at 0,
                    ' since a value below 0.93 is already caught by the below-0.98 branch.
                    hyouka = tekiseiKankaku(tarNo)
                    If hyouka > taiHTeki Then
                        userTekisei(tarNo, i) = 1
                    ElseIf hyouka > taiTeki Then
                        userTekisei(tarNo, i) = 0
                    ElseIf hyouka < taihuTeki Then
                        userTekisei(tarNo, i) = 0
                    ElseIf hyouka < taiFuTeki Then
                        userTekisei(tarNo, i) = -1
                    Else
                        userTekisei(tarNo, i) = 0
                    End If

                Case 4
                    hyouka = tekiseiWaku(tarNo)
                    If hyouka > taiHTeki Then
                        userTekisei(tarNo, i) = 2
                    ElseIf hyouka > taiTeki Then
                        userTekisei(tarNo, i) = 1
                    ElseIf hyouka < taiFuTeki Then
                        userTekisei(tarNo, i) = -2
                    ElseIf hyouka < taihuTeki Then
                        userTekisei(tarNo, i) = -1
                    Else
                        userTekisei(tarNo, i) = 0
                    End If
                ' This branch writes rating 5 for tarNo only, so rating 5 already loaded from the
                ' database for other runners is kept.
                Case 5 '対戦適性
                    For iR1 As Integer = tarNo To tarNo
                        Dim waruKaisu As Single = 0
                        For iR2 As Integer = 1 To R_tousuu
                            ' The horse itself and zero entries in zyuniHensaChi are skipped.
                            If iR1 <> zyuniHensaChi(iR2) And zyuniHensaChi(iR2) > 0 Then
                                ' Each opponent is weighted by R_tousuu minus its rank position,
                                ' so the opponent ranked 1 counts most and the last-ranked one
                                ' counts 0. A sai above 1 adds the full weight, a sai of 1 adds
                                ' half of it, a sai below -2 subtracts the full weight, and another
                                ' negative sai subtracts half.
                                Dim sai As Integer = anaTaisen(iR1, zyuniHensaChi(iR2), 0) - anaTaisen(iR1, zyuniHensaChi(iR2), 1)
                                If sai > 1 Then
                                    waruKaisu = waruKaisu + (R_tousuu - iR2)
                                ElseIf sai > 0 Then
                                    waruKaisu = waruKaisu + (R_tousuu - iR2) / 2
                                ElseIf sai = 0 Then
                                Else
                                    If sai < -2 Then
                                        waruKaisu = waruKaisu - (R_tousuu - iR2)
                                    ElseIf sai < 0 Then
                                        waruKaisu = waruKaisu - ((R_tousuu - iR2) / 2)
                                    End If
                                End If
                            End If
                        Next iR2
                        ' The weighted total is divided by R_tousuu before grading. Example with 5
                        ' horses: the rank-1 opponent with sai 2 adds 4 and the rank-2 opponent
                        ' with sai 1 adds 1.5, so 5.5 / 5 = 1.1, which gives 2.
                        waruKaisu = waruKaisu / R_tousuu
                        Select Case waruKaisu
                            Case Is > 1
                                userTekisei(iR1, i) = 2
                            Case Is > 0.5
                                userTekisei(iR1, i) = 1
                            Case Is < -1
                                userTekisei(iR1, i) = -2
                            Case Is < -0.5
                                userTekisei(iR1, i) = -1
                            Case Else
                                userTekisei(iR1, i) = 0

                        End Select
                    Next iR1
            End Select
        Next i

        ' Running style overrides rating 2 for 逃 and 先, based on tenkaiSenkouZyuni, and for 差 and
        ' 追, based on tenkaiAgariZyuni; other styles keep the value from the loop.
        Select Case U_kyakusitu(tarNo, 0)
            Case "逃", "先"
                Dim sai As Integer = tenkaiSenkouZyuni(tarNo)


                Select Case sai
                    ' Position 0 gives 0, and Case 1 is tested before the 30% bound, so position 1
                    ' gives 2 before the shift below.
                    Case 0
                        userTekisei(tarNo, 2) = 0
                    Case 1
                        userTekisei(tarNo, 2) = 2
                    ' Example with 12 horses: floor(3.6) = 3 and 12 - 6 = 6, so positions 2 and 3
                    ' give 1, 4 and 5 give 0, and 6 or later give -1.
                    Case Is <= Math.Floor(R_tousuu * 0.3)
                        userTekisei(tarNo, 2) = 1
                    Case Is >= (R_tousuu - Math.Floor(R_tousuu * 0.5))
                        userTekisei(tarNo, 2) = -1

                        ' A late front runner still gets 0 when its tenkaiAgariZyuni is within
                        ' floor(0.3 x R_tousuu).
                        If tenkaiAgariZyuni(tarNo) <= Math.Floor(R_tousuu * 0.3) Then
                            userTekisei(tarNo, 2) = 0
                        End If

                    Case Else
                        userTekisei(tarNo, 2) = 0

                End Select
                ' anaTenkai shifts the rating by one toward the favoured style, then it is clamped
                ' to -2 to 2; position 1 with 先行有利 gives 3, clamped to 2.
                Select Case anaTenkai
                    Case "差し有利"
                        userTekisei(tarNo, 2) = userTekisei(tarNo, 2) - 1
                    Case "先行有利"
                        userTekisei(tarNo, 2) = userTekisei(tarNo, 2) + 1
                    Case "有利不利無し"
                        userTekisei(tarNo, 2) = userTekisei(tarNo, 2)

                End Select

                If userTekisei(tarNo, 2) > 2 Then userTekisei(tarNo, 2) = 2
                If userTekisei(tarNo, 2) < -2 Then userTekisei(tarNo, 2) = -2

            Case "差", "追"

                Dim sai As Integer = tenkaiAgariZyuni(tarNo)

                ' Mirrors the front-runner case with the two positions swapped, and anaTenkai
                ' shifts in the opposite direction.
                Select Case sai
                    Case 0
                        userTekisei(tarNo, 2) = 0
                    Case 1
                        userTekisei(tarNo, 2) = 2
                    Case Is <= Math.Floor(R_tousuu * 0.3)
                        userTekisei(tarNo, 2) = 1
                    Case Is >= (R_tousuu - Math.Floor(R_tousuu * 0.5))
                        userTekisei(tarNo, 2) = -1

                        If tenkaiSenkouZyuni(tarNo) <= Math.Floor(R_tousuu * 0.3) Then
                            userTekisei(tarNo, 2) = 0
                        End If

                    Case Else
                        userTekisei(tarNo, 2) = 0

                End Select
                Select Case anaTenkai
                    Case "差し有利"
                        userTekisei(tarNo, 2) = userTekisei(tarNo, 2) + 1
                    Case "先行有利"
                        userTekisei(tarNo, 2) = userTekisei(tarNo, 2) - 1
                    Case "有利不利無し"
                        userTekisei(tarNo, 2) = userTekisei(tarNo, 2)

                End Select

                If userTekisei(tarNo, 2) > 2 Then userTekisei(tarNo, 2) = 2
                If userTekisei(tarNo, 2) < -2 Then userTekisei(tarNo, 2) = -2
        End Select
    End Sub

End Module
End Namespace
