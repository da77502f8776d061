' Renders the race card for the current race in two forms: a bitmap shown in frm00Main.Picture3,
' and the DataGridView gridPrintBacyu. Both read shared arrays that are indexed by runner from 1
' to R_tousuu. The second index 0 holds the runner's current entry (jockey, weight carried, body
' weight), and 1 upward holds past runs. Neither routine fills these arrays, so they must be
' loaded before either is called. The bitmap shows five past runs, the grid shows ten, and both
' shade a past run whose index exceeds baseSisuu.
Namespace NarTipsterGOLD
Module Module9
    'ページの印刷パラメータ
    Private zoom As Single '拡大率


    '座標軸
    Private gyo As Integer
    Private gyo02 As Integer
    Private i As Integer

    ''' <summary>
    ''' Draws the card into a new bitmap 3000 pixels wide: a 30-pixel title strip, one row of height
    ''' zoom per runner, and a footnote line. The finished bitmap then replaces Picture3.Image.
    ''' </summary>
    Public Sub drawPrintBacyuPicture()
        Dim ua As Integer
        Dim u As Integer
        Dim barei(3) As String
        Dim w As Integer
        Dim ub As Integer
        Dim x, y As Single
        Dim gyoHaba As Single
        Dim midasiHaba As Single
        Dim siba As String
        Dim Str As String
        Dim zoom As Single

        gyoHaba = 400
        midasiHaba = 30
        frm00Main.Picture3.Width = 3000
        ' zoom is the row height: (3000*0.7 - 30) / 16 = 2070 / 16 = 129.375, so sixteen rows fill
        ' 70% of the width below the title.
        zoom = (frm00Main.Picture3.Width * 0.7 - midasiHaba) / 16
        frm00Main.Picture3.Height = (frm00Main.Picture3.Width * 0.7) + 10
        ' Over sixteen runners adds 260 pixels. For 18 runners the rows alone need 129.375*18 + 51
        ' = 2379.75 plus the footnote line, more than 2370, so the Max below grows the height
        ' further.
        If R_tousuu > 16 Then
            frm00Main.Picture3.Height = (frm00Main.Picture3.Width * 0.7) + 10 + 260
        End If

        ' The canvas also holds the footnote line below the last row.
        Using noteFont As New Font("MS UI Gothic", 24)
            ' The height has to cover the title, every row, the 20-pixel gap and one footnote
            ' line, or the footnote drawn at the end falls outside the bitmap.
            frm00Main.Picture3.Height = Math.Max(frm00Main.Picture3.Height, CInt(Math.Ceiling(zoom * R_tousuu + midasiHaba + 20 + 1 + noteFont.Height)))
        End Using

        'キャンバスのサイズを決定
        Dim aBitmap As New System.Drawing.Bitmap(frm00Main.Picture3.Width, frm00Main.Picture3.Height)
        'キャンバスのクリエート
        Dim g As Graphics = Graphics.FromImage(aBitmap)
        'キャンバスを白で初期化する
        g.Clear(Color.White)

        '色、太さを決定（Pen)
        Dim aPen As New Pen(Color.Black, 1)
        Dim aFont As New Font("MS UI Gothic", 24)
        Dim aFontB As New Font("MS UI Gothic", 24, FontStyle.Bold)
        '，マージン、背景色、レイアウト、表示文字列、フォント等
        aPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

        'タイトル表示
        Str = frm00Main.Label1.Text
        g.DrawString(Str, aFont, Brushes.Black, 1, 0)

        For u = 1 To R_tousuu

            x = 0
            ' Row u starts at zoom*(u-1)+30; for example, runner 3 starts at 2*129.375+30 =
            ' 288.75.
            y = zoom * (u - 1) + midasiHaba

            '馬番処理
            Select Case U_waku(u, 0)
                ' Frame numbers 1–8 pick the fill of the 30-pixel first cell, and frame 2 is
                ' black, so its number is drawn in white. Any other value gets no fill, only the
                ' border.
                Case 1
                    g.FillRectangle(Brushes.White, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
                Case 2
                    g.FillRectangle(Brushes.Black, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.White, x + 1, y + zoom / 2 - 10)
                Case 3
                    g.FillRectangle(Brushes.Red, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
                Case 4
                    g.FillRectangle(Brushes.LightBlue, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
                Case 5
                    g.FillRectangle(Brushes.LightYellow, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
                Case 6
                    g.FillRectangle(Brushes.LightGreen, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
                Case 7
                    g.FillRectangle(Brushes.Orange, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
                Case 8
                    g.FillRectangle(Brushes.Pink, x, y, 30, zoom)
                    g.DrawString(U_waku(u, 0), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)
            End Select
            ' The border is drawn after the fill so the fill cannot cover it.
            g.DrawRectangle(aPen, x, y, 30, zoom)

            ' x advances by each cell's width (30, 50, 50, 250, then three 130-wide blocks), so
            ' the past-run blocks start at x = 770.
            x = x + 30
            '番号
            g.DrawRectangle(aPen, x, y, 50, zoom)
            g.DrawString(u, aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)

            x = x + 50
            '印
            g.DrawRectangle(aPen, x, y, 50, zoom)
            g.DrawString(sirusi(u), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)

            x = x + 50
            '馬名
            g.DrawRectangle(aPen, x, y, 250, zoom)
            g.DrawString(U_name(u), aFont, Brushes.Black, x + 1, y + zoom / 2 - 10)

            'ユニット
            x = x + 250
            ' A body weight of 0 means no value and prints as a blank line.
            If U_taizyu(u, 0) = 0 Then
                barei(1) = ""
            Else
                barei(1) = U_taizyu(u, 0)
            End If
            ' Builds four lines: jockey, weight carried in 00.0 form (54 gives "54.0"), body
            ' weight and U_seirei.
            Str = U_kisyu(u, 0) & vbCrLf & " " & Format(U_hutan(u, 0), "00.0") & vbCrLf & " " & barei(1) & vbCrLf & U_seirei(u)

            g.DrawRectangle(aPen, x, y, 130, zoom)
            g.DrawString(Str, aFont, Brushes.Black, x + 1, y + 1)

            x = x + 130
            '支持率
            Str = "予想" & Format(anaSisuuLast(u), "###") & vbCrLf & "平均" & Format(spAve(u, 0), "###") & vbCrLf & "最高" & Format(spMax(u, 0), "###")
            ' The "###" format prints nothing for zero, so an unset figure leaves only its label.
            Str = Str & vbCrLf & U_kyakusitu(u, 0)
            g.DrawRectangle(aPen, x, y, 130, zoom)
            g.DrawString(Str, aFont, Brushes.Black, x + 1, y + 1)

            x = x + 130
            '支持率
            Str = "上り平均" & vbCrLf
            ' The last-3F average and its rank appear only when nonzero; otherwise an empty line
            ' keeps 先行指数 on the third line.
            If tenkaiAgariAve(u) <> 0 Then
                Str = Str & Format(tenkaiAgariAve(u), "###") & "/" & tenkaiAgariZyuni(u) & "位" & vbCrLf
            Else
                Str = Str & vbCrLf
            End If
            Str = Str & "先行指数" & vbCrLf
            If tenkaiSenkouAve(u) <> 0 Then
                Str = Str & Format(tenkaiSenkouAve(u), "###") & "/" & tenkaiSenkouZyuni(u) & "位"
            End If

            g.DrawRectangle(aPen, x, y, 130, zoom)
            g.DrawString(Str, aFont, Brushes.Black, x + 1, y + 1)

            x = x + 130
            ' Each of the five past runs gets a 400-wide block. The last one ends at 770 + 5*400 =
            ' 2770, inside the 3000-pixel width.
            For w = 1 To 5

                Str = "予想" & Format(anaSisuuLast(u), "###") & vbCrLf & vbCrLf & "平均" & Format(spAve(u, 0), "###") & vbCrLf & "最高" & Format(spMax(u, 0), "###")

                '支持率
                If U_sisuu(u, w) <> 0 Then
                    Str = Format(U_sisuu(u, w), "##0") & vbCrLf & vbCrLf & "上り" & vbCrLf & Format(U_sisuu3f(u, w), "##0")
                Else
                    Str = "-" & vbCrLf & vbCrLf & "上り" & vbCrLf & "-"
                End If

                ' The shading is filled before any text of the block, so the figures stay on top.
                ' A zero index is never shaded.
                If U_sisuu(u, w) <> 0 And U_sisuu(u, w) > baseSisuu Then
                    g.FillRectangle(Brushes.Cornsilk, x + gyoHaba * (w - 1), y, gyoHaba, zoom)
                End If

                ' The index and last-3F figures sit in the left 60 pixels of the block, and the
                ' race details start at x+60.
                g.DrawString(Str, aFont, Brushes.Black, x + 1 + gyoHaba * (w - 1), y + 1)

                '開催場、頭数、騎手、斤量、
                If U_time(u, w) = 0 Then
                    ' An empty time later switches the third detail line to U_ziko in place of
                    ' time, margin and passing order.
                    barei(1) = ""
                Else
                    barei(1) = F_time(U_time(u, w))
                End If

                '通過順位
                If U_tuka(u, 1, w) > 0 Then
                    ' Passing positions are joined until the first one that is not positive; for
                    ' example, 5, 4, 2, 0 gives "5-4-2".
                    barei(2) = U_tuka(u, 1, w)
                    If U_tuka(u, 2, w) > 0 Then
                        barei(2) = barei(2) & "-" & U_tuka(u, 2, w)
                        If U_tuka(u, 3, w) > 0 Then
                            barei(2) = barei(2) & "-" & U_tuka(u, 3, w)
                            If U_tuka(u, 4, w) > 0 Then
                                barei(2) = barei(2) & "-" & U_tuka(u, 4, w)
                            End If
                        End If
                    End If
                Else
                    barei(2) = ""
                End If
                barei(0) = F_Convert_baba02(U_baba(u, w))
                '芝ダート
                If U_siba(u, w) = 1 Then
                    ' Only U_siba = 1 adds 芝 before the distance; any other value adds nothing.
                    barei(3) = "芝"
                Else
                    barei(3) = ""
                End If

                ' An empty venue means no run in this slot, so the block keeps only its index text
                ' and border.
                If U_zyo(u, w) <> "" Then
                    If barei(1) <> "" Then
                        ' The race name is cut to 10 characters and the jockey to 3 so each line
                        ' fits in the block.
                        Str = U_zyo(u, w) & " " & Format(U_date(u, w), "MM/dd") & " " & barei(0) & " " & barei(3) & U_kyori(u, w) & vbCrLf & Left(U_rname(u, w), 10) & vbCrLf & _
                        U_cyaku(u, w) & "/" & U_tousuu(u, w) & " " & U_ninki(u, w) & "人 " & Mid(U_kisyu(u, w), 1, 3) & " " & Format(U_hutan(u, w), "00.0") & vbCrLf & _
                        barei(1) & "(" & U_cyakusa(u, w) & ")" & "  " & barei(2)
                    Else

                        Str = U_zyo(u, w) & " " & Format(U_date(u, w), "MM/dd") & " " & barei(0) & " " & barei(3) & U_kyori(u, w) & vbCrLf & Left(U_rname(u, w), 10) & vbCrLf & _
                        U_cyaku(u, w) & "/" & U_tousuu(u, w) & " " & U_ninki(u, w) & "人 " & Mid(U_kisyu(u, w), 1, 3) & " " & Format(U_hutan(u, w), "00.0") & vbCrLf & _
                        U_ziko(u, w)
                    End If
                Else
                    Str = ""
                End If
                g.DrawString(Str, aFont, Brushes.Black, x + 60 + gyoHaba * (w - 1), y + 1)


                g.DrawRectangle(aPen, x + gyoHaba * (w - 1), y, gyoHaba, zoom)

                ' A first or second place is overprinted in bold red or green. The two leading
                ' line breaks drop it onto the third line, which also begins with the finish in
                ' the plain text.
                If U_cyaku(u, w) = 1 Then
                    Str = vbCrLf & vbCrLf & U_cyaku(u, w) & "/" & U_tousuu(u, w)
                    g.DrawString(Str, aFontB, Brushes.Red, x + 60 + gyoHaba * (w - 1), y + 1)
                End If
                If U_cyaku(u, w) = 2 Then
                    Str = vbCrLf & vbCrLf & U_cyaku(u, w) & "/" & U_tousuu(u, w)
                    g.DrawString(Str, aFontB, Brushes.Green, x + 60 + gyoHaba * (w - 1), y + 1)
                End If

            Next

        Next

        ' The footnote sits 20 pixels below the last row, in the space reserved when the height
        ' was set.
        y = zoom * R_tousuu + midasiHaba + 20
        Str = "※出走履歴の塗りつぶしは連対目安指数を上回っている。"
        g.DrawString(Str, aFont, Brushes.Black, 10, y + 1)
        g.Dispose()
        aPen.Dispose()
        aFont.Dispose()
        aFontB.Dispose()

        ' The old image is disposed only after the new bitmap is assigned, so the PictureBox never
        ' holds a disposed image.
        Dim oldImage As Image = frm00Main.Picture3.Image
        frm00Main.Picture3.Image = aBitmap
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the grid with one row per runner and 26 columns: frame, number, mark, name, index
    ''' summary and jockey block, then ten pairs for past runs 1–10. Each pair holds the index in
    ''' column 6+2(s-1) and the details in column 7+2(s-1), so run 10 ends in column 25.
    ''' </summary>
    Public Sub drawPrintBacyu()
        Dim r As Integer
        Dim barei(3) As String
        Dim t As Integer
        Dim siba As String

        With frm00Main.gridPrintBacyu
            .ColumnCount = 26
            .RowCount = R_tousuu
            ' Column styles outrank the grid's DefaultCellStyle, so cells wrap despite the
            ' WrapMode False set below, unless a cell's own Style says otherwise, as the mark and
            ' name cells do.
            For c = 0 To .ColumnCount - 1
                .Columns(c).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            Next
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            ' The selection colors match the normal colors, so a selected cell shows no highlight.
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Black
            .DefaultCellStyle.Font = New Font("MSゴシック", 8)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        End With

        ' Grid row r-1 holds runner r, because the data arrays start at 1.
        For r = 1 To R_tousuu
            '馬番処理
            frm00Main.gridPrintBacyu(0, r - 1).Value = U_waku(r, 0)
            frm00Main.gridPrintBacyu(0, r - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The colors are reset before the Select because frame 1 and unlisted values set
            ' nothing and would otherwise keep a color from an earlier fill.
            frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.White
            frm00Main.gridPrintBacyu(0, r - 1).Style.ForeColor = Color.Black
            Select Case U_waku(r, 0)
                Case 1
                Case 2
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.Black
                    frm00Main.gridPrintBacyu(0, r - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridPrintBacyu(0, r - 1).Style.BackColor = Color.Pink
            End Select

            frm00Main.gridPrintBacyu(1, r - 1).Value = r
            frm00Main.gridPrintBacyu(1, r - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            '印
            frm00Main.gridPrintBacyu(2, r - 1).Value = sirusi(r)
            frm00Main.gridPrintBacyu(2, r - 1).Style.Font = New Font("MSゴシック", 11)

            frm00Main.gridPrintBacyu(2, r - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridPrintBacyu(2, r - 1).Style.WrapMode = DataGridViewTriState.False

            '馬名
            frm00Main.gridPrintBacyu(3, r - 1).Value = U_name(r) & vbCrLf
            frm00Main.gridPrintBacyu(3, r - 1).Style.Font = New Font("MSゴシック", 8, FontStyle.Bold)
            frm00Main.gridPrintBacyu(3, r - 1).Style.WrapMode = DataGridViewTriState.[False]

            If U_taizyu(r, 0) = 0 Then
                barei(1) = ""
            Else
                barei(1) = U_taizyu(r, 0)
            End If
            ' Column 5 gets the same four-line jockey block as the bitmap's unit cell.
            frm00Main.gridPrintBacyu(5, r - 1).Value = U_kisyu(r, 0) & vbCrLf & " " & Format(U_hutan(r, 0), "00.0") & vbCrLf & " " & barei(1) & vbCrLf & U_seirei(r)

            '支持率
            frm00Main.gridPrintBacyu(4, r - 1).Value = "予想" & Format(anaSisuuLast(r), "###") & vbCrLf & "平均" & Format(spAve(r, 0), "###") & vbCrLf & "最高" & Format(spMax(r, 0), "###") & vbCrLf & U_kyakusitu(r, 0)

            ' All twenty past-run cells are blanked first, so a slot with no run cannot keep text
            ' from an earlier fill.
            For s = 1 To 10
                frm00Main.gridPrintBacyu(6 + (s - 1) * 2, r - 1).Value = ""
                frm00Main.gridPrintBacyu(7 + (s - 1) * 2, r - 1).Value = ""
            Next

            For s = 1 To 10
                '支持率
                If U_zyo(r, s) <> "" Then

                    ' Track condition codes 1–4 map to one-character labels, and any other code
                    ' gives an empty label.
                    Select Case U_baba(r, s)
                        Case 1
                            barei(0) = "良"
                        Case 2
                            barei(0) = "稍"
                        Case 3
                            barei(0) = "重"
                        Case 4
                            barei(0) = "不"
                        Case Else
                            barei(0) = ""
                    End Select

                    ' Surface code 0 adds nothing, 1 adds 芝 and 2 adds 障 before the distance.
                    Select Case U_siba(r, s)
                        Case 0
                            siba = ""
                        Case 1
                            siba = "芝"
                        Case 2
                            siba = "障"
                    End Select

                    ' "###" prints nothing for zero, so a run without an index shows only the 上り
                    ' label and line breaks.
                    frm00Main.gridPrintBacyu(6 + (s - 1) * 2, r - 1).Value = Format(U_sisuu(r, s), "###") & vbCrLf & vbCrLf & "上り" & vbCrLf & Format(U_sisuu3f(r, s), "###")

                    frm00Main.gridPrintBacyu(6 + (s - 1) * 2, r - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' An index above baseSisuu shades both cells of the pair light yellow;
                    ' otherwise both are reset to white.
                    If U_sisuu(r, s) > baseSisuu Then
                        frm00Main.gridPrintBacyu(6 + (s - 1) * 2, r - 1).Style.BackColor = Color.LightYellow
                    Else
                        frm00Main.gridPrintBacyu(6 + (s - 1) * 2, r - 1).Style.BackColor = Color.White
                    End If


                    If U_time(r, s) = 0 Then
                        ' Here "-" marks a missing time, and the branch that builds the detail
                        ' text tests for that exact string.
                        barei(1) = "-"
                    Else
                        barei(1) = F_time(U_time(r, s))
                    End If

                    If U_3f(r, s) = 0 Then
                        ' In this routine barei(3) holds the last-3F time; for example, 35.4 gives
                        ' "35.4", and zero gives "-".
                        barei(3) = "-"
                    Else
                        barei(3) = Format(U_3f(r, s), "##.0")
                    End If

                    '通過順位
                    If U_tuka(r, 1, s) > 0 Then
                        barei(2) = U_tuka(r, 1, s)
                        If U_tuka(r, 2, s) > 0 Then
                            barei(2) = barei(2) & "-" & U_tuka(r, 2, s)
                            If U_tuka(r, 3, s) > 0 Then
                                barei(2) = barei(2) & "-" & U_tuka(r, 3, s)
                                If U_tuka(r, 4, s) > 0 Then
                                    barei(2) = barei(2) & "-" & U_tuka(r, 4, s)
                                End If
                            End If
                        End If
                    Else
                        barei(2) = ""
                    End If

                    ' With a time, the third line shows time, margin, last 3F and passing order.
                    ' Without one, it shows U_ziko instead.
                    If barei(1) <> "-" Then
                        frm00Main.gridPrintBacyu(7 + (s - 1) * 2, r - 1).Value = U_zyo(r, s) & " " & Format(U_date(r, s), "MM/dd") & " " & barei(0) & " " & siba & U_kyori(r, s) & vbCrLf & Left(U_rname(r, s), 10) & vbCrLf &
                        U_cyaku(r, s) & "/" & U_tousuu(r, s) & " " & U_ninki(r, s) & "人 " & U_kisyu(r, s) & " " & Format(U_hutan(r, s), "00.0") & vbCrLf &
                        barei(1) & "(" & U_cyakusa(r, s) & ")" & barei(3) & "  " & barei(2)
                    Else
                        frm00Main.gridPrintBacyu(7 + (s - 1) * 2, r - 1).Value = U_zyo(r, s) & " " & Format(U_date(r, s), "MM/dd") & " " & barei(0) & " " & siba & U_kyori(r, s) & vbCrLf & Left(U_rname(r, s), 10) & vbCrLf &
                        U_cyaku(r, s) & "/" & U_tousuu(r, s) & " " & U_ninki(r, s) & "人 " & U_kisyu(r, s) & " " & Format(U_hutan(r, s), "00.0") & vbCrLf &
                        U_ziko(r, s)
                    End If

                    If U_sisuu(r, s) > baseSisuu Then
                        frm00Main.gridPrintBacyu(7 + (s - 1) * 2, r - 1).Style.BackColor = Color.LightYellow
                    Else
                        frm00Main.gridPrintBacyu(7 + (s - 1) * 2, r - 1).Style.BackColor = Color.White
                    End If

                Else
                    ' A slot with no run only has its colors reset, since its text was already
                    ' cleared above.
                    frm00Main.gridPrintBacyu(6 + (s - 1) * 2, r - 1).Style.BackColor = Color.White
                    frm00Main.gridPrintBacyu(7 + (s - 1) * 2, r - 1).Style.BackColor = Color.White
                End If
            Next
        Next

        ' Sizing runs after all cells are filled so the widths and heights fit the multi-line
        ' text.
        frm00Main.gridPrintBacyu.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridPrintBacyu.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

    End Sub

End Module
End Namespace
