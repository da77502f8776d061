' Fills the main form's gridSenko with one row per entry and draws a matching chart into
' PicCorner. DrawSenko writes each entry's frame colour, number, mark, name, current style label
' and senkoSisuu value, then counts its past runs by style label. It then calls drawCorner, which
' reads the same shared arrays (U_waku, U_kyakusitu, senkoSisuu, R_tousuu) and places each entry
' in one of four bands by style. Text comparison is in effect, so the string tests on style labels
' use Option Compare Text rules.
Option Compare Text
Option Explicit On
Imports Microsoft.VisualBasic
Namespace WindowsApplication1
Module Module33
    Public Sub DrawSenko()
        ' The handler is installed only when booKanri is False; otherwise a runtime error
        ' propagates to the caller instead of showing the message box.
        If booKanri = False Then On Error GoTo ErrorHandler

        Dim i, j, K, m, N, P, q, r, S, wd_Rank, wd_Code As Integer

        With frm00Main.gridSenko
            .ColumnCount = 14
            ' One row more than there are entries; the loop below fills rows 0 to R_tousuu - 1
            ' only.
            .RowCount = R_tousuu + 1

            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue

            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            .ReadOnly = True

            ' Columns 0 to 3 keep empty headers; they hold frame, number, mark and name.
            .Columns(4).HeaderText = "脚質"
            .Columns(5).HeaderText = "先行力" + vbNewLine + "指標"
            .Columns(6).HeaderText = "逃" + vbNewLine + "回数"
            .Columns(7).HeaderText = "先" + vbNewLine + "回数"
            .Columns(8).HeaderText = "差" + vbNewLine + "回数"
            .Columns(9).HeaderText = "追" + vbNewLine + "回数"
            .Columns(10).HeaderText = "逃" + vbNewLine + "連対時"
            .Columns(11).HeaderText = "先" + vbNewLine + "連対時"
            .Columns(12).HeaderText = "差" + vbNewLine + "連対時"
            .Columns(13).HeaderText = "追" + vbNewLine + "連対時"
        End With

        'race[0-7,1-18]
        For j = 1 To R_tousuu
            frm00Main.gridSenko(0, j - 1).Value = U_waku(j, 0)
            frm00Main.gridSenko(0, j - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' Values 1 to 8 each get a fixed colour; any other value keeps the grid's default
            ' style.
            Select Case U_waku(j, 0)
                Case 1
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.Empty
                    frm00Main.gridSenko(0, j - 1).Style.ForeColor = Color.Empty
                Case 2
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.Black
                    frm00Main.gridSenko(0, j - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridSenko(0, j - 1).Style.BackColor = Color.Pink
            End Select

            frm00Main.gridSenko(1, j - 1).Value = j
            frm00Main.gridSenko(1, j - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridSenko(2, j - 1).Value = sirusi(j)
            frm00Main.gridSenko(2, j - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridSenko(3, j - 1).Value = U_name(j)
            frm00Main.gridSenko(3, j - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridSenko(3, j - 1).Style.WrapMode = DataGridViewTriState.False

            frm00Main.gridSenko(4, j - 1).Value = U_kyakusitu(j, 0)

            ' The "#0" format rounds to a whole number, so 12.6 shows as "13".
            frm00Main.gridSenko(5, j - 1).Value = Format(senkoSisuu(j), "#0")

            K = 0   '14 左上 今回既出逃げ回数 13ｶ月
            m = 0   '15 左上 今回既出先行回数 13ｶ月
            N = 0   '16 左上 今回既出差し回数 13ｶ月
            P = 0   '17 左上 今回既出追い回数 13ｶ月


            q = 0   '18 右上 今回既出逃げ回数
            r = 0   '19 右上 今回既出先行回数
            S = 0   '20 右上 今回既出差し回数
            wd_Rank = 0   '21 右上 今回既出追い回数

            ' A past entry counts only if U_zyo is non-empty and its date is strictly later than
            ' R_date minus 13 months.
            For wd_Code = 1 To lngMaxRireki
                If U_zyo(j, wd_Code) <> "" And U_date(j, wd_Code) > R_date.AddMonths(-13) Then

                    ' Labels other than the four listed are counted in no column.
                    Select Case U_kyakusitu(j, wd_Code)
                        Case "逃"
                            K = K + 1
                        Case "先"
                            m = m + 1
                        Case "差"
                            N = N + 1
                        Case "追"
                            P = P + 1
                    End Select

                    ' Only finishes below 3 (first or second) add to the right-hand counts, so
                    ' each of q, r, S and wd_Rank is at most its matching K, m, N or P.
                    If U_cyaku(j, wd_Code) < 3 Then
                        Select Case U_kyakusitu(j, wd_Code)
                            Case "逃"
                                q = q + 1
                            Case "先"
                                r = r + 1
                            Case "差"
                                S = S + 1
                            Case "追"
                                wd_Rank = wd_Rank + 1
                        End Select
                    End If
                End If

            Next wd_Code

            frm00Main.gridSenko(6, j - 1).Value = K
            frm00Main.gridSenko(7, j - 1).Value = m
            frm00Main.gridSenko(8, j - 1).Value = N
            frm00Main.gridSenko(9, j - 1).Value = P

            frm00Main.gridSenko(10, j - 1).Value = q
            frm00Main.gridSenko(11, j - 1).Value = r
            frm00Main.gridSenko(12, j - 1).Value = S
            frm00Main.gridSenko(13, j - 1).Value = wd_Rank

        Next j

        ' Sizing runs after every cell is filled, so columns fit the longest name and the two-line
        ' headers.
        frm00Main.gridSenko.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridSenko.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.Refresh()

        ' Called last because drawCorner aligns PicCorner with the grid's final position and reads
        ' the same arrays.
        drawCorner()

        Exit Sub
ErrorHandler:
        On Error GoTo 0
        MsgBox("Error-DrawSenko")
    End Sub

    ''' <summary>
    ''' Draws into an off-screen bitmap and swaps it into PicCorner, so the control never shows a
    ''' half-drawn chart.
    ''' </summary>
    Private Sub drawCorner()
        If booKanri = False Then On Error GoTo ErrorHandler


        Dim gs_Kyaku As String
        Dim wd_Int, wd_Kyakusitu As Integer
        Dim idou_X, idou_Y As Single
        With frm00Main

            Dim picBuf As New Bitmap(.PicCorner.Width, .PicCorner.Height)
            Dim g As Graphics = Graphics.FromImage(picBuf)

            ' Circled-number glyphs for 1 to 16, indexed by the same entry number shown in grid
            ' column 1.
            Dim wd_str(20) As String
            wd_str(1) = "①"
            wd_str(2) = "②"
            wd_str(3) = "③"
            wd_str(4) = "④"
            wd_str(5) = "⑤"
            wd_str(6) = "⑥"
            wd_str(7) = "⑦"
            wd_str(8) = "⑧"
            wd_str(9) = "⑨"
            wd_str(10) = "⑩"
            wd_str(11) = "⑪"
            wd_str(12) = "⑫"
            wd_str(13) = "⑬"
            wd_str(14) = "⑭"
            wd_str(15) = "⑮"
            wd_str(16) = "⑯"

            Dim xmin, xmax, ymin, ymax As Single
            Dim fnt As Font

            ' Plot area is 10% to 80% of the width and 10% to 90% of the height; e.g. width 300
            ' gives x 30 to 240.
            xmin = CSng(.PicCorner.Width * 0.1)
            xmax = CSng(.PicCorner.Width * 0.8)
            ymin = CSng(.PicCorner.Height * 0.1)
            ymax = CSng(.PicCorner.Height * 0.9)

            Dim dbyGyousei As Single
            ' Four equal bands, one per style label in the order of the loop below; height 400
            ' gives ymin 40 and band height 80.
            dbyGyousei = (ymax - ymin) / 4

            fnt = New Font("MS UI Gothic", 16)
            For wd_Kyakusitu = 0 To 3

                Select Case wd_Kyakusitu
                    Case 0
                        gs_Kyaku = "逃"
                    Case 1
                        gs_Kyaku = "先"
                    Case 2
                        gs_Kyaku = "差"
                    Case 3
                        gs_Kyaku = "追"
                End Select
                Dim max, min As Single

                ' Starts max and min at opposite extremes so the first matching value replaces
                ' both.
                max = -1000
                min = 1000
                For wd_Int = 1 To R_tousuu
                    If gs_Kyaku = U_kyakusitu(wd_Int, 0) Then
                        If senkoSisuu(wd_Int) > max Then
                            max = senkoSisuu(wd_Int)
                        End If
                        If senkoSisuu(wd_Int) < min Then
                            min = senkoSisuu(wd_Int)
                        End If

                    End If
                Next wd_Int
                Dim dblRatio(R_tousuu + 1) As Single

                For wd_Int = 1 To R_tousuu
                    dblRatio(R_tousuu + 1) = 0
                Next wd_Int

                For wd_Int = 1 To R_tousuu
                    If gs_Kyaku = U_kyakusitu(wd_Int, 0) Then

                        ' If all matching values are equal, or only one entry has this label, the
                        ' ratio is 0 and every glyph sits at the top of the band.
                        If max = min Then
                            dblRatio(wd_Int) = 0
                        Else
                            ' The highest value maps to 0 (top of the band) and the lowest to 1
                            ' (bottom); with max 80 and min 40, a value of 60 gives 0.5.
                            dblRatio(wd_Int) = (max - senkoSisuu(wd_Int)) / (max - min)
                        End If

                    End If

                Next wd_Int

                Dim lngCounter As Integer
                lngCounter = 0
                For wd_Int = 1 To R_tousuu
                    If gs_Kyaku = U_kyakusitu(wd_Int, 0) Then

                        lngCounter = lngCounter + 1

                        ' Entries step 25 pixels to the right in row order; once past xmax they
                        ' all stack at xmax, e.g. the 10th at 30 + 225 = 255 is clamped to 240.
                        idou_X = xmin + (lngCounter - 1) * (25)
                        If idou_X > xmax Then
                            idou_X = xmax
                        End If
                        ' The band is shrunk by 30 pixels so a glyph at ratio 1 stays inside its
                        ' band. With band 80, label "差" (index 2) and ratio 0.5, the result is 40
                        ' + 160 + 25 = 225.
                        idou_Y = ((dbyGyousei - 30) * dblRatio(wd_Int)) + ymin + dbyGyousei * wd_Kyakusitu

                        ' Same frame values as the grid colours, but with darker brushes where the
                        ' grid backgrounds are pale; entries with other values are not drawn.
                        Select Case U_waku(wd_Int, 0)
                            Case 1
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.Gray, idou_X, idou_Y)
                            Case 2
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.Black, idou_X, idou_Y)
                            Case 3
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.Red, idou_X, idou_Y)
                            Case 4
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.Blue, idou_X, idou_Y)
                            Case 5
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.Gold, idou_X, idou_Y)
                            Case 6
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.DarkGreen, idou_X, idou_Y)
                            Case 7
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.Orange, idou_X, idou_Y)
                            Case 8
                                g.DrawString(wd_str(wd_Int), fnt, Brushes.DeepPink, idou_X, idou_Y)
                        End Select

                    End If
                Next wd_Int
            Next wd_Kyakusitu

            ' The Graphics is released before the bitmap is handed to the control. The old image
            ' is disposed only after it has been replaced, so the PictureBox never holds a
            ' disposed image.
            g.Dispose()
            Dim oldImage As Image = .PicCorner.Image
            .PicCorner.Image = picBuf
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ' Keeps the chart's top edge level with the grid.
            .PicCorner.Top = .gridSenko.Top

        End With
        Exit Sub
ErrorHandler:
        On Error GoTo 0
        MsgBox("Error-drawCorner")
    End Sub

End Module
End Namespace
