' Builds one sheet of per-entry rows in two forms. drawPrintBacyuPicture paints the rows onto a
' 3000-pixel-wide bitmap and swaps it into frm00Main.Picture3. drawPrintBacyu fills the 26-column
' frm00Main.gridPrintBacyu. Both loop entries 1 to R_tousuu and read the same module arrays: index
' 0 of the second dimension feeds the fixed left cells, and indices 1 onward feed a repeated block
' per slot (5 in the picture, 10 in the grid). Option Compare Text makes string comparisons such
' as the empty-U_zyo test case-insensitive.
Option Compare Text
Imports System.Drawing.Printing
Imports System.Drawing
Namespace WindowsApplication1
Module Module9
    Dim zoom As Single
    Dim gyo, gyo02 As Integer
    Dim i As Integer

    Sub drawPrintBacyuPicture()
        ' Width of each repeated block. The fixed cells take 30+60+50+300+130+130 = 700, so block
        ' k starts at 700 + 440*(k-1), and the fifth block ends at 2900, inside the 3000 width.
        Dim sisuuX As Single = 440
        ' Top margin that keeps the title string, drawn at y 0, clear of the first row.
        Dim sisuuY As Single = 30

        ' Scratch slots reused for every entry. Slot 0 holds the character chosen from U_baba,
        ' slot 1 holds the weight text and later the formatted time, slot 2 holds the joined
        ' U_tuka values, and slot 3 holds the 芝 marker.
        Dim returnStr(3) As String
        Dim shinyuu As Integer
        'Picturebox上に文字を描画するGraphicsを作成する
        frm00Main.Picture3.Width = 3000
        ' A width of 3000 gives a height of 2100, which the row-height arithmetic below depends
        ' on.
        frm00Main.Picture3.Height = frm00Main.Picture3.Width * 0.7
        Dim img05 As System.Drawing.Bitmap
        ' The bitmap matches the picture box size, so drawing coordinates are pixel positions in
        ' the shown image.
        img05 = New System.Drawing.Bitmap(frm00Main.Picture3.Width, frm00Main.Picture3.Height)
        Dim g As Graphics = Graphics.FromImage(img05)

        '背景をクリアする
        g.Clear(Color.White)

        Dim Genbun05 As Integer
        ' The page has at least 16 row slots, more when R_tousuu is larger: (2100 - 30) / 16 =
        ' 129.375 per row.
        Dim sannkaku05 As Single = frm00Main.Picture3.Height - sisuuY
        ' Above 16 entries the rows shrink to fit, for example 18 entries gives 2070 / 18 = 115
        ' per row.
        Dim gyo05 As Integer = Math.Max(16, R_tousuu)
        Dim zoom05 As Single = sannkaku05 / gyo05

        Dim myPen As New Pen(Color.Black, 1)
        Dim myFont As New Font("MS UI Gothic", 24)
        myPen.DashStyle = Drawing2D.DashStyle.Solid


        ' The title goes in the sisuuY band above row 1.
        g.DrawString(frm00Main.Label1.Text, myFont, Brushes.Black, 1, 0)
        For Genbun05 = 1 To R_tousuu
            Dim x05, y05 As Single
            x05 = 0
            ' Row n starts at sisuuY + zoom05*(n-1), so consecutive rectangles share edges.
            y05 = zoom05 * (Genbun05 - 1) + sisuuY
            '枠
            g.DrawRectangle(myPen, x05, y05, 30, zoom05)
            ' Single-line cells are nudged to about mid-row by placing text 10 pixels above the
            ' row's vertical centre.
            g.DrawString(U_waku(Genbun05, 0), myFont, Brushes.Black, x05 + 1, y05 + zoom05 / 2 - 10)
            '馬番
            x05 = x05 + 30
            g.DrawRectangle(myPen, x05, y05, 60, zoom05)
            ' The integer entry number is converted to text implicitly.
            g.DrawString(Genbun05, myFont, Brushes.Black, x05 + 1, y05 + zoom05 / 2 - 10)
            x05 = x05 + 60
            g.DrawRectangle(myPen, x05, y05, 50, zoom05)
            g.DrawString(sirusi(Genbun05), myFont, Brushes.Black, x05 + 1, y05 + zoom05 / 2 - 10)
            '馬名
            x05 = x05 + 50
            g.DrawRectangle(myPen, x05, y05, 300, zoom05)
            g.DrawString(U_name(Genbun05), myFont, Brushes.Black, x05 + 1, y05 + zoom05 / 2 - 10)
            x05 = x05 + 300
            ' A zero weight is shown as a blank line rather than 0.
            If U_taizyu(Genbun05, 0) = 0 Then
                returnStr(1) = ""
            Else
                returnStr(1) = U_taizyu(Genbun05, 0)
            End If
            ' Four stacked lines fit the 130-wide column: U_kisyu, weight carried as 00.0, body
            ' weight, then U_seirei.
            Dim tenkai02 As String = U_kisyu(Genbun05, 0) & vbCrLf & " " & Format(U_hutan(Genbun05, 0), "00.0") & vbCrLf & " " & returnStr(1) & vbCrLf & U_seirei(Genbun05)
            g.DrawRectangle(myPen, x05, y05, 130, zoom05)
            g.DrawString(tenkai02, myFont, Brushes.Black, x05 + 1, y05 + 1)

            x05 = x05 + 130
            ' With the "###" format a zero value prints as nothing, so missing figures leave gaps
            ' instead of 0.
            Dim tenkai0 = "予想" + Format(anaSisuu(Genbun05), "###") + vbCrLf + vbCrLf + "平均" + Format(spAve(Genbun05, 0), "###") + vbCrLf + "最高" + Format(spMax(Genbun05, 0), "###")
            g.DrawRectangle(myPen, x05, y05, 130, zoom05)
            g.DrawString(tenkai0, myFont, Brushes.Black, x05 + 1, y05 + 1)

            x05 = x05 + 130
            For shinyuu = 1 To 5
                Dim tenkai = "予想" + Format(anaSisuu(Genbun05), "###") + vbCrLf + vbCrLf + "平均" + Format(spAve(Genbun05, 0), "###") + vbCrLf + "最高" + Format(spMax(Genbun05, 0), "###")
                tenkai = Format(U_sisuu(Genbun05, shinyuu), "###") + vbCrLf + vbCrLf + "上り" + vbCrLf + Format(U_sisuu3f(Genbun05, shinyuu), "###")
                ' The index text sits at the block's left edge. The detail text starts 110 pixels
                ' in, and the rectangle drawn after it spans the full 440-pixel block.
                g.DrawString(tenkai, myFont, Brushes.Black, x05 + 1 + sisuuX * (shinyuu - 1), y05 + 1)
                ' A zero time shows as "-" instead of going through F_time.
                If U_time(Genbun05, shinyuu) = 0 Then
                    returnStr(1) = "-"
                Else
                    returnStr(1) = F_time(U_time(Genbun05, shinyuu))
                End If
                ' Values are joined only while each is positive, and the chain stops at the first
                ' non-positive one. For example 3, 4, 0, 5 becomes "3-4", and a non-positive first
                ' value gives an empty string.
                If U_tuka(Genbun05, 1, shinyuu) > 0 Then
                    returnStr(2) = U_tuka(Genbun05, 1, shinyuu)
                    If U_tuka(Genbun05, 2, shinyuu) > 0 Then
                        returnStr(2) = returnStr(2) & "-" & U_tuka(Genbun05, 2, shinyuu)
                        If U_tuka(Genbun05, 3, shinyuu) > 0 Then
                            returnStr(2) = returnStr(2) & "-" & U_tuka(Genbun05, 3, shinyuu)
                            If U_tuka(Genbun05, 4, shinyuu) > 0 Then
                                returnStr(2) = returnStr(2) & "-" & U_tuka(Genbun05, 4, shinyuu)
                            End If
                        End If
                    End If
                Else
                    returnStr(2) = ""
                End If
                ' Only the value 1 adds the 芝 prefix, which is placed directly before U_kyori with
                ' no space.
                If U_siba(Genbun05, shinyuu) = 1 Then
                    returnStr(3) = "芝"
                Else
                    returnStr(3) = ""
                End If
                ' Codes 1 to 4 map to one character each, and any other code, including 0, leaves
                ' the field empty.
                Select Case U_baba(Genbun05, shinyuu)
                    Case 1
                        returnStr(0) = "良"
                    Case 2
                        returnStr(0) = "稍"
                    Case 3
                        returnStr(0) = "重"
                    Case 4
                        returnStr(0) = "不"
                    Case Else
                        returnStr(0) = ""
                End Select
                Dim tenkai2 = ""
                ' The race name is cut to its first 10 characters and the date is shown as MM/dd
                ' to keep each line short enough for the block.
                tenkai2 = U_zyo(Genbun05, shinyuu) & " " _
                        & Format(U_date(Genbun05, shinyuu), "MM/dd") & " " _
                        & returnStr(0) & " " _
                        & returnStr(3) _
                        & U_kyori(Genbun05, shinyuu) & vbCrLf _
                        & Microsoft.VisualBasic.Left(U_rname(Genbun05, shinyuu), 10) & vbCrLf _
                        & U_cyaku(Genbun05, shinyuu) & "/" & U_tousuu(Genbun05, shinyuu) & " " _
                        & U_ninki(Genbun05, shinyuu) & "人 " _
                        & U_kisyu(Genbun05, shinyuu) & " " _
                        & Format(U_hutan(Genbun05, shinyuu), "00.0") & vbCrLf _
                        & returnStr(1) & "(" & U_cyakusa(Genbun05, shinyuu) & ")  " _
                        & returnStr(2)


                g.DrawString(tenkai2, myFont, Brushes.Black, x05 + 110 + sisuuX * (shinyuu - 1), y05 + 1)
                g.DrawRectangle(myPen, x05 + sisuuX * (shinyuu - 1), y05, sisuuX, zoom05)
            Next
        Next

        ' The drawing objects are released once all rows are painted. img05 is not disposed here
        ' because the picture box keeps using it.
        g.Dispose()
        myPen.Dispose()
        myFont.Dispose()
        ' The old image is disposed only after the new one is assigned, so the box never holds a
        ' disposed bitmap.
        Dim oldImg05 As Image = frm00Main.Picture3.Image
        frm00Main.Picture3.Image = img05
        If oldImg05 IsNot Nothing Then oldImg05.Dispose()
    End Sub

    '印刷前段
    Sub drawPrintBacyu()
        With frm00Main.gridPrintBacyu
            ' There are 26 columns: 0 to 5 are the fixed cells and columns 6 to 25 form 10 pairs,
            ' one pair per slot.
            .ColumnCount = 26
            .RowCount = R_tousuu
            Dim p As Integer
            For p = 0 To .ColumnCount - 1
                ' Column-level WrapMode True takes precedence over the grid-wide False set below.
                ' Only cells given their own False style (columns 2 and 3) stay on one line.
                .Columns(p).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            ' Selection colours match normal colours so a selected cell looks the same as the
            ' rest.
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 8)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
        End With

        Dim i As Integer
        Dim tenkai(3) As String
        Dim siba As String
        Dim shinyuu As Integer
        For i = 1 To R_tousuu
            ' 枠番と馬番色分け
            frm00Main.gridPrintBacyu.Item(0, i - 1).Value = U_waku(i, 0)
            frm00Main.gridPrintBacyu.Item(0, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Each U_waku value 2 to 8 gets its own background colour. Value 1 and any other value
            ' keep the default style.
            Select Case U_waku(i, 0)
                Case 1
                Case 2
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.Black
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridPrintBacyu.Item(0, i - 1).Style.BackColor = Color.Pink
            End Select


            '馬番 
            frm00Main.gridPrintBacyu.Item(1, i - 1).Value = i
            frm00Main.gridPrintBacyu.Item(1, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridPrintBacyu.Item(2, i - 1).Value = sirusi(i)
            frm00Main.gridPrintBacyu.Item(2, i - 1).Style.Font = New System.Drawing.Font("MSゴシック", 11)
            frm00Main.gridPrintBacyu.Item(2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridPrintBacyu.Item(2, i - 1).Style.WrapMode = DataGridViewTriState.False
            '馬名
            frm00Main.gridPrintBacyu.Item(3, i - 1).Value = U_name(i) + vbCrLf
            frm00Main.gridPrintBacyu.Item(3, i - 1).Style.Font = New System.Drawing.Font("MSゴシック", 8, FontStyle.Bold)
            frm00Main.gridPrintBacyu.Item(3, i - 1).Style.WrapMode = DataGridViewTriState.False


            '展開
            If U_taizyu(i, 0) = 0 Then
                tenkai(1) = ""
            Else
                tenkai(1) = U_taizyu(i, 0)
            End If
            frm00Main.gridPrintBacyu.Item(5, i - 1).Value = U_kisyu(i, 0) & vbCrLf & " " & Format(U_hutan(i, 0), "00.0") & vbCrLf & " " & tenkai(1) & vbCrLf & U_seirei(i)
            ' Column 4 shows the summary figures plus U_kyakusitu, and column 5 shows the
            ' four-line weight block. Both have "###" blanking zeros as in the picture version.
            frm00Main.gridPrintBacyu.Item(4, i - 1).Value = "予想" + Format(anaSisuu(i), "###") + vbCrLf + "平均" + Format(spAve(i, 0), "###") + vbCrLf + "最高" + Format(spMax(i, 0), "###") + vbCrLf + U_kyakusitu(i, 0)

            '内枠繰り返し
            For shinyuu = 1 To 10
                frm00Main.gridPrintBacyu.Item(6 + (shinyuu - 1) * 2, i - 1).Value = ""
                frm00Main.gridPrintBacyu.Item(7 + (shinyuu - 1) * 2, i - 1).Value = ""
            Next

            For shinyuu = 1 To 10
                ' An empty U_zyo marks an unused slot, and its pair stays blank.
                If U_zyo(i, shinyuu) = "" Then
                Else
                    Select Case U_baba(i, shinyuu)
                        Case 1
                            tenkai(0) = "良"
                        Case 2
                            tenkai(0) = "稍"
                        Case 3
                            tenkai(0) = "重"
                        Case 4
                            tenkai(0) = "不"
                        Case Else
                            tenkai(0) = ""
                    End Select
                    If U_siba(i, shinyuu) = 1 Then
                        siba = "芝"
                    Else
                        siba = ""
                    End If
                    ' Slot k writes its index text to column 6+2(k-1) and its detail text to the
                    ' next column, so slot 3 uses columns 10 and 11.
                    frm00Main.gridPrintBacyu.Item(6 + (shinyuu - 1) * 2, i - 1).Value = Format(U_sisuu(i, shinyuu), "###") & vbCrLf & vbCrLf & "上り" & vbCrLf & Format(U_sisuu3f(i, shinyuu), "###")
                    frm00Main.gridPrintBacyu.Item(6 + (shinyuu - 1) * 2, i - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If U_time(i, shinyuu) = 0 Then
                        tenkai(1) = "-"
                    Else
                        tenkai(1) = F_time(U_time(i, shinyuu))
                    End If
                    ' A zero value shows as "-"; other values are shown with one decimal place.
                    If U_3f(i, shinyuu) = 0 Then
                        tenkai(3) = "-"
                    Else
                        tenkai(3) = Format(U_3f(i, shinyuu), "##.0")
                    End If
                    If U_tuka(i, 1, shinyuu) > 0 Then
                        tenkai(2) = U_tuka(i, 1, shinyuu)
                        If U_tuka(i, 2, shinyuu) > 0 Then
                            tenkai(2) = tenkai(2) & "-" & U_tuka(i, 2, shinyuu)
                            If U_tuka(i, 3, shinyuu) > 0 Then
                                tenkai(2) = tenkai(2) & "-" & U_tuka(i, 3, shinyuu)
                                If U_tuka(i, 4, shinyuu) > 0 Then
                                    tenkai(2) = tenkai(2) & "-" & U_tuka(i, 4, shinyuu)
                                End If
                            End If
                        End If
                    Else
                        tenkai(2) = ""
                    End If
                    frm00Main.gridPrintBacyu.Item(7 + (shinyuu - 1) * 2, i - 1).Value = U_zyo(i, shinyuu) & " " _
                                                 & Format(U_date(i, shinyuu), "MM/dd") & " " _
                                                 & tenkai(0) & " " _
                                                 & siba _
                                                 & U_kyori(i, shinyuu) & vbCrLf _
                                                 & Microsoft.VisualBasic.Left(U_rname(i, shinyuu), 10) & vbCrLf _
                                                 & U_cyaku(i, shinyuu) & "/" & U_tousuu(i, shinyuu) & " " _
                                                 & U_ninki(i, shinyuu) & "人 " _
                                                 & U_kisyu(i, shinyuu) & " " _
                                                 & Format(U_hutan(i, shinyuu), "00.0") & vbCrLf _
                                                 & tenkai(1) & "(" & U_cyakusa(i, shinyuu) & ")" & tenkai(3) & "  " & tenkai(2)

                End If

            Next


        Next
        ' Sizes are recalculated after all cells are filled so columns and rows grow to fit the
        ' multi-line text.
        frm00Main.gridPrintBacyu.AutoResizeColumns(
    DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridPrintBacyu.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)


    End Sub

End Module
End Namespace
