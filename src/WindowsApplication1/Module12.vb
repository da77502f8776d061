' Draws a chart of one entry's history onto two off-screen bitmaps: the plot goes to
' frm00Main.Picture1 and the legend to Picture2. Clicking the plot shows a popup with the details
' of one history column. drawGraph is the entry point: it clears both canvases, stores the chosen
' index in U_no and recomputes the plot size, then draws in one of two ways. It either draws the
' comparison index series for every entry, or draws the grid, a header line and each series for
' U_no alone. Every series routine walks history columns 0..lngMaxRireki and maps each row's date
' to x on a shared 420-day scale and a value to y on a 0–100 scale. The routines share the
' module-level X1/Y1/X2/Y2, retu and gyo as scratch state. Kyori stores each column's x in graphX,
' which drawDetail reads later, so a click only finds columns after drawGraph has run with
' booGraph set to True.
Option Compare Text
Imports WindowsApplication1.Module2
Imports WindowsApplication1.Module5
Imports WindowsApplication1.Module8
Imports WindowsApplication1.Module6
Imports ADODB
Imports System.Math
Namespace WindowsApplication1
Module Module12

    Dim tarPic As PictureBox
    Dim tarForm As Form

    Dim Pw As Single    'pictureboxの幅
    Dim Ph As Single    'pictureboxの高さ
    ''' <summary>
    ''' Gw and Gh are the plot area inside the margins and are recomputed by drawGraph from the
    ''' current picture box size before any routine draws.
    ''' </summary>
    Dim Gw As Single    'グラフの幅
    Dim Gh As Single    'グラフの高さ
    ''' <summary>
    ''' Shared scratch coordinates; the routines that join points treat X2 &gt; 0 as "a previous
    ''' point exists", so setting X2 to 0 breaks the line at that row.
    ''' </summary>
    Dim X1 As Single, Y1 As Single, X2 As Single, Y2 As Single
    ''' <summary>
    ''' Margins in pixels: for a 600×400 box, Gw = 600 - 25 - 10 = 565 and Gh = 400 - 15 - 25 = 360,
    ''' with the plot's top-left corner at (25, 15).
    ''' </summary>
    Dim Sx As Single = 25   'グラフエリアの左側
    Dim Sy As Single = 15   'グラフエリアの上端
    Dim Sx02 As Single = 10 'グラフエリアの右側
    Dim Sy02 As Single = 25 'グラフエリアの下端
    Dim zoom As Single
    ''' <summary>
    ''' gyo and retu are loop counters shared by every routine, and each routine resets them before
    ''' looping, so no routine may call another from inside its own loop without corrupting the
    ''' outer count.
    ''' </summary>
    Dim gyo As Integer
    Dim gyo02 As Integer
    Dim retu As Integer
    Dim retu02 As Integer
    Dim strHantei As String
    Dim booGraphStress() As Boolean

    ''' <summary>
    ''' Both bitmaps are created once, when the module first initialises, at the picture box sizes
    ''' of that moment; drawGraph clears and reuses them, while Gw and Gh follow the box's current
    ''' size.
    ''' </summary>
    Dim canvas As New Bitmap(frm00Main.Picture1.Width, frm00Main.Picture1.Height)
    ''' <summary>
    ''' g and g2 draw into canvas and canvas2 for the lifetime of the module; every draw routine
    ''' paints on top of what is already there.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(canvas)

    Dim canvas2 As New Bitmap(frm00Main.Picture2.Width, frm00Main.Picture2.Height)
    Dim g2 As Graphics = Graphics.FromImage(canvas2)


    ''' <summary>
    ''' Scans columns in order and takes the first non-empty one whose graphX lies strictly within 6
    ''' px of the click X. For example, graphX(2) = 300 matches any X from 295 to 305 exclusive. It
    ''' renders the column's text into a new bitmap, swaps it into PictureDetail and moves the popup
    ''' to the click point. With no match, retu ends past lngMaxRireki and the sub returns early.
    ''' </summary>
    Public Sub drawDetail(ByVal X As Integer, ByVal Y As Integer)
        ' Only indices 1 to 3 receive values below; index 0 is left unassigned and adds nothing
        ' but its surrounding spaces to the first line.
        Dim strZenhanArray(3) As String

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                'クリックされた過去情報をpicture1から判別する。
                If graphX(retu) - 6 < X And graphX(retu) + 6 > X Then

                    '情報を表示
                    Dim grCanvas As New Bitmap(frm00Main.PictureDetail.Width, frm00Main.PictureDetail.Height)
                    Dim grDetail As Graphics = Graphics.FromImage(grCanvas)
                    grDetail.Clear(frm00Main.PictureDetail.BackColor)
                    Dim fontMM As New Font("MS UI Gothic", 9)
                    '前半情報の更新された時間を表示

                    If U_time(U_no, retu) = 0 Then
                        strZenhanArray(1) = "-"
                    Else
                        strZenhanArray(1) = F_time(U_time(U_no, retu))
                    End If
                    ' Joins up to four positive U_tuka values with "-" and stops at the first one
                    ' that is not positive; 3, 3, 2, 0 gives "3-3-2", and a non-positive first
                    ' value gives an empty string.
                    If U_tuka(U_no, 1, retu) > 0 Then
                        strZenhanArray(2) = U_tuka(U_no, 1, retu)
                        If U_tuka(U_no, 2, retu) > 0 Then
                            strZenhanArray(2) = strZenhanArray(2) & "-" & U_tuka(U_no, 2, retu)
                            If U_tuka(U_no, 3, retu) > 0 Then
                                strZenhanArray(2) = strZenhanArray(2) & "-" & U_tuka(U_no, 3, retu)
                                If U_tuka(U_no, 4, retu) > 0 Then
                                    strZenhanArray(2) = strZenhanArray(2) & "-" & U_tuka(U_no, 4, retu)
                                End If
                            End If
                        End If
                    Else
                        strZenhanArray(2) = ""
                    End If
                    ' The marker is set only when U_siba is 1; otherwise the element stays empty
                    ' and the distance prints alone.
                    If U_siba(U_no, retu) = 1 Then strZenhanArray(3) = "芝"
                    ' Builds three lines. The first holds U_zyo, the date as MM/dd, the marker and
                    ' U_kyori. The second is at most the first 10 characters of U_rname, followed
                    ' by U_cyaku/U_tousuu, U_ninki, U_kisyu and U_hutan. The third holds the time
                    ' text, U_cyakusa in parentheses and the joined U_tuka values.
                    Dim strAns As String = U_zyo(U_no, retu) & " " & Format(U_date(U_no, retu), "MM/dd") & " " & strZenhanArray(0) & " " & strZenhanArray(3) & U_kyori(U_no, retu) & vbCrLf _
                    & Left(U_rname(U_no, retu), 10) & vbCrLf & U_cyaku(U_no, retu) & "/" & U_tousuu(U_no, retu) & " " & U_ninki(U_no, retu) & "人 " & U_kisyu(U_no, retu) & " " & Format(U_hutan(U_no, retu), "00.0") & vbCrLf _
                    & strZenhanArray(1) & "(" & U_cyakusa(U_no, retu) & ")  " & strZenhanArray(2)
                    grDetail.DrawString(strAns, fontMM, Brushes.Black, 1, 1)
                    grDetail.Dispose()
                    fontMM.Dispose()
                    ' The old image is kept until the new one has replaced it, so the box never
                    ' points at a disposed bitmap; after the swap it is disposed.
                    Dim oldDetailImage As Image = frm00Main.PictureDetail.Image
                    frm00Main.PictureDetail.Image = grCanvas
                    If oldDetailImage IsNot Nothing Then oldDetailImage.Dispose()
                    ' Leaving the loop here keeps retu at the matching column, which is no greater
                    ' than lngMaxRireki, so the check after the loop lets the popup be shown.
                    Exit Do
                Else
                    ' Each non-empty column that does not match hides the popup; a later match
                    ' makes it visible again at the end of the sub.
                    frm00Main.PictureDetail.Visible = False
                End If
            End If
            retu += 1
        Loop

        If retu > lngMaxRireki Then Exit Sub

        ' X and Y are relative to Picture1, so adding Picture1's location places the popup's
        ' corner at the click point in the coordinates that Picture1's location uses.
        frm00Main.PictureDetail.Location = New Point(X + frm00Main.Picture1.Location.X, Y + frm00Main.Picture1.Location.Y)
        frm00Main.PictureDetail.Visible = True
    End Sub

    Public Sub drawGraph(ByVal tarNo As Integer)

        '初期設定
        Dim boo試合情報を一覧に表示 As Boolean = True

        ' Hides any popup left from before, because the new drawing may place the columns
        ' differently.
        frm00Main.PictureDetail.Visible = False

        ' Picture2 sits 1 px to the right of Picture1 at the same top, and the scroll bar takes
        ' Picture1's width and sits 1 px below it.
        frm00Main.Picture2.Location = New Point(frm00Main.Picture1.Left + frm00Main.Picture1.Width + 1, frm00Main.Picture1.Top)
        frm00Main.HScrollBar1.Width = frm00Main.Picture1.Width
        frm00Main.HScrollBar1.Top = frm00Main.Picture1.Top + frm00Main.Picture1.Height + 1

        '描画領域をクリア
        g.Clear(frm00Main.Picture1.BackColor)
        g2.Clear(frm00Main.Picture2.BackColor)
        zoom = 0.9
        ' U_no must be set before the draw routines run, since they all read it to pick the entry.
        U_no = tarNo

        Pw = frm00Main.Picture1.Width
        Ph = frm00Main.Picture1.Height

        '計算
        Gw = Pw - Sx - Sx02
        Gh = Ph - Sy - Sy02

        ' Call order sets the stacking: 罫線 goes first so the grid lies under the data, and
        ' drawSPsisuu and draw3fsisuu come last so they are on top. Only the True branch runs
        ' Kyori, which refreshes graphX for drawDetail; the False branch leaves graphX as it was.
        Select Case booGraph
            Case False
                罫線()
                U_label()
                hikaku_sisuu()
            Case True
                罫線()
                U_label()
                Call Taizyu()
                Call Tuka()
                Call Baba()
                Call Cyaku()
                Call Waku()
                Call Kyori()
                Call drawSPsisuu()
                Call draw3fsisuu()
        End Select
        ' The same bitmap objects are assigned on every call, so each box shows whatever was just
        ' drawn into them.
        frm00Main.Picture1.Image = canvas
        frm00Main.Picture2.Image = canvas2

        '選択されている列を着色する
        gyo = 1
        ' Resets columns 2 and 3 of rows 1..R_tousuu to white and then highlights row tarNo; this
        ' assumes that the grid row index equals the entry number.
        Do Until gyo > R_tousuu
            frm00Main.DataGridView1(2, gyo).Style.BackColor = Color.White
            frm00Main.DataGridView1(3, gyo).Style.BackColor = Color.White
            gyo += 1
        Loop
        frm00Main.DataGridView1(2, tarNo).Style.BackColor = Color.LightBlue
        frm00Main.DataGridView1(3, tarNo).Style.BackColor = Color.LightBlue

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Draws the index series of every entry from 1 to R_tousuu on one plot. Each entry's points
    ''' are joined by a line in a colour chosen from U_waku(umaNo, 0), and its points are blue or
    ''' green. The entry equal to U_no gets wider pens and 10 px points instead of 6 px, so it
    ''' stands out. The legend is redrawn on each pass at the same spot, so the last entry's point
    ''' size is the one that shows.
    ''' </summary>
    Private Sub hikaku_sisuu()
        Dim shift As Single
        Dim 跳ね上がり指数 As Single
        Dim penLBlu As Pen
        Dim penLGr As Pen
        Dim penWaku As Pen
        Dim umaNo As Integer

        ' New pens are made for each entry so the widths for U_no do not carry over to the next
        ' entry; they are disposed at the end of each pass.
        For umaNo = 1 To R_tousuu
            penLBlu = New Pen(Color.Blue, 2) 'ペンを作成
            penLBlu.DashStyle = Drawing2D.DashStyle.Solid

            penLGr = New Pen(Color.Green, 2) 'ペンを作成
            penLGr.DashStyle = Drawing2D.DashStyle.Solid

            penWaku = New Pen(Color.LightGray, 2)
            penWaku.DashStyle = Drawing2D.DashStyle.Solid
            shift = 6
            If umaNo = U_no Then
                penLBlu.Width = 3 'ペンを作成
                penLGr.Width = 3 'ペンを作成
                penWaku.Width = 7 'ペンを作成
                shift = 10
            End If


            ' Values 1 to 8 pick a colour; any other value keeps the LightGray set above.
            Select Case U_waku(umaNo, 0)
                Case 1
                    penWaku.Color = Color.Gray
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 2
                    penWaku.Color = Color.Black
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 3
                    penWaku.Color = Color.Red
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 4
                    penWaku.Color = Color.Blue
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 5
                    penWaku.Color = Color.Yellow
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 6
                    penWaku.Color = Color.Green
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 7
                    penWaku.Color = Color.Orange
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
                Case 8
                    penWaku.Color = Color.Pink
                    penWaku.DashStyle = Drawing2D.DashStyle.Solid
            End Select

            Dim fnt As New Font("MS UI Gothic", 10)

            '近走情報の表示
            X2 = 0
            Y2 = 0
            retu = 0
            Do Until retu > lngMaxRireki
                If U_zyo(umaNo, retu) = "" Then
                    '情報なしのため処理しない
                Else
                    ' A zero value breaks the line: the next non-zero row starts a new segment
                    ' instead of joining across the gap.
                    If U_sisuu(umaNo, retu) = 0 Then
                        X2 = 0
                        Y2 = 0
                    Else
                        ' x = Sx + Gw × (1 + (days from R_date to the row date − GraphShift) /
                        ' 420). With Gw = 565 and GraphShift = 0, a row 210 days before R_date
                        ' gives 25 + 565 × 0.5 = 307.5. R_date maps to the right edge and 420 days
                        ' earlier to the left edge; older rows fall left of Sx.
                        X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(umaNo, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)

                        '上限が100、下隈が0を適用
                        Dim calcSisuu As Single = U_sisuu(umaNo, retu) - lngOrigin
                        If calcSisuu > 100 Then
                            跳ね上がり指数 = 100
                        ElseIf calcSisuu < 0 Then
                            跳ね上がり指数 = 0
                        Else
                            跳ね上がり指数 = U_sisuu(umaNo, retu) - lngOrigin
                        End If

                        ' y puts 100 at the top (Sy) and 0 at the bottom (Sy + Gh); with Gh = 360,
                        ' a value of 55 gives 15 + 360 × 0.45 = 177.
                        Y1 = Sy + Gh * ((100 - 跳ね上がり指数) / 100)

                        If X2 > 0 Then g.DrawLine(penWaku, X1, Y1, X2, Y2)

                        ' The point is drawn as an outline only when booKanri is True, U_babasa is
                        ' 0 and booZyunkai is False; otherwise it is filled. In both cases it is
                        ' blue when U_siba is 0 and green otherwise.
                        If booKanri And U_babasa(umaNo, retu) = 0 And booZyunkai = False Then
                            If U_siba(umaNo, retu) = 0 Then
                                g.DrawEllipse(penLBlu, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                            Else
                                g.DrawEllipse(penLGr, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                            End If
                        Else
                            If U_siba(umaNo, retu) = 0 Then
                                g.FillEllipse(Brushes.Blue, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                            Else
                                g.FillEllipse(Brushes.Green, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                            End If
                        End If

                        ' The current point becomes the start of the next segment.
                        X2 = X1
                        Y2 = Y1
                    End If
                End If
                retu += 1
            Loop

            '凡例
            X1 = 40
            Y1 = Sy + Gh * 17 / 20
            g2.FillEllipse(Brushes.Blue, X1 - shift / 2 + 3, Y1 - shift / 2, shift, shift)
            g2.DrawString("SP指数:ダート", fnt, Brushes.Blue, X1 + shift + 2, Y1 - 5)

            X1 = 40
            Y1 = Sy + Gh * 18 / 20
            g2.FillEllipse(Brushes.Green, X1 - shift / 2 + 3, Y1 - shift / 2, shift, shift)
            g2.DrawString("SP指数:芝", fnt, Brushes.Green, X1 + shift + 2, Y1 - 5)

            penLBlu.Dispose()
            penLGr.Dispose()
            penWaku.Dispose()
            fnt.Dispose()
        Next

        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' Places a gray dot for each row that has a non-zero U_sisuu, with y taken from U_baba: 1 maps
    ''' to 100 (top), 2 to 95, 3 to 90 and 4 to 85. The four legend entries use the same mapping, so
    ''' each label lines up with its dots.
    ''' </summary>
    Private Sub Baba()
        Dim strBaba As String
        ' Any runtime error jumps to L0 and shows a message; the drawing and the disposal of the
        ' pen and font after the failing statement are skipped.
        On Error GoTo L0

        Dim pen1 As Pen = New Pen(Color.Crimson, 3) 'ペンを作成
        pen1.DashStyle = Drawing2D.DashStyle.Solid

        Dim shift As Single = 7

        Dim fnt As New Font("MS UI Gothic", 9)

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_sisuu(U_no, retu) = 0 Then
                    'siusuがない場合を示す
                    '情報なしのため処理しない
                Else
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)

                    Dim tmpBaba As Single = (100 - ((U_baba(U_no, retu) - 1) * 5))
                    Y1 = Sy + Gh * ((100 - tmpBaba) / 100)

                    ' This local zoom hides the module field; it makes the dot 7 × 1.4 = 9.8 px
                    ' across.
                    Dim zoom As Single = 1.4
                    g.FillEllipse(Brushes.Gray, X1 - shift * zoom / 2, Y1 - shift * zoom / 2, shift * zoom, shift * zoom)
                End If
            End If
            retu += 1
        Loop

        '凡例
        gyo = 1
        Do Until gyo > 4

            Select Case gyo
                Case 1
                    strBaba = "良"
                Case 2
                    strBaba = "稍"
                Case 3
                    strBaba = "重"
                Case 4
                    strBaba = "不"
            End Select
            X1 = 40
            Dim tmpBaba As Single = (100 - ((gyo - 1) * 5))
            Y1 = Sy + Gh * ((100 - tmpBaba) / 100)
            g2.FillEllipse(Brushes.Gray, X1, Y1 - shift / 2, shift, shift)
            g2.DrawString(strBaba, fnt, Brushes.Gray, X1 + shift + 2, Y1 - 5)

            gyo += 1
        Loop
        pen1.Dispose()
        fnt.Dispose()

        On Error GoTo 0
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")

    End Sub

    ''' <summary>
    ''' Draws a square outline for each row with a non-zero U_sisuu, with y taken from the first
    ''' U_tuka value. Values 1 to 9 map to 100 − (v − 1) × 5, so 1 is at the top and 9 at 60. Values
    ''' of 10 or more are pinned at 50, and 0 is not drawn. The legend lists 1 to 9 down the left
    ''' edge of Picture2 under a title at its top-left corner.
    ''' </summary>
    Private Sub Tuka()

        On Error GoTo L0

        Dim pen1 As Pen = New Pen(Color.Crimson, 3) 'ペンを作成
        pen1.DashStyle = Drawing2D.DashStyle.Solid

        Dim fnt As New Font("MS UI Gothic", 9)
        Dim font02 As New Font("MS UI Gothic", 8)
        Dim shift As Single = 7

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_sisuu(U_no, retu) = 0 Then
                    'siusuがない場合を示す
                    '情報なしのため処理しない
                Else
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)
                    Dim tmpTuka As Single
                    ' A value of 0 would give 105, above the plot, but the check before drawing
                    ' skips it.
                    If U_tuka(U_no, 1, retu) < 10 Then
                        tmpTuka = 100 - ((U_tuka(U_no, 1, retu) - 1) * 5)
                    Else
                        tmpTuka = 50
                    End If
                    Y1 = Sy + Gh * ((100 - tmpTuka) / 100)

                    If U_tuka(U_no, 1, retu) > 0 Then g.DrawRectangle(pen1, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                End If
            End If
            retu += 1
        Loop

        '凡例
        Dim tmpTuka1 As Single
        gyo = 1
        Do Until gyo > 9
            X1 = 2
            tmpTuka1 = 100 - ((gyo - 1) * 5)
            Y1 = Sy + Gh * ((100 - tmpTuka1) / 100)
            g2.DrawRectangle(pen1, X1, Y1 - shift / 2, shift, shift)
            g2.DrawString(gyo, fnt, Brushes.Crimson, X1 + shift + 2, Y1 - 5)
            gyo += 1
        Loop

        g2.DrawString("一角通過", font02, Brushes.Crimson, 0, 0)
        pen1.Dispose()
        fnt.Dispose()
        font02.Dispose()


        On Error GoTo 0
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub

    ''' <summary>
    ''' Draws a filled square for each row with a non-zero U_sisuu, with y = 40 − (U_waku − 1) × 5,
    ''' so 1 maps to 40 and 8 to 5, which keeps these marks in the lower part of the plot. The
    ''' legend shows the eight values at the same heights.
    ''' </summary>
    Private Sub Waku()

        On Error GoTo L0

        Dim pen1 As Pen = New Pen(Color.DarkViolet, 3) 'ペンを作成
        pen1.DashStyle = Drawing2D.DashStyle.Solid

        Dim shift As Single = 7

        Dim fnt As New Font("MS UI Gothic", 9)

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_sisuu(U_no, retu) = 0 Then
                    'siusuがない場合を示す
                    '情報なしのため処理しない
                Else
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)

                    Dim tmpWaku As Single = 40 - ((U_waku(U_no, retu) - 1) * 5)
                    Y1 = Sy + Gh * ((100 - tmpWaku) / 100)
                    g.FillRectangle(Brushes.LightSeaGreen, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                End If
            End If
            retu += 1
        Loop

        '凡例
        Dim tmpWaku1 As Single
        gyo = 1
        Do Until gyo > 8
            X1 = 2
            tmpWaku1 = 40 - ((gyo - 1) * 5)
            Y1 = Sy + Gh * ((100 - tmpWaku1) / 100)
            g2.FillRectangle(Brushes.LightSeaGreen, X1, Y1 - shift / 2, shift, shift)
            g2.DrawString(gyo & "枠", fnt, Brushes.LightSeaGreen, X1 + shift + 2, Y1 - 5)
            gyo += 1
        Loop
        pen1.Dispose()
        fnt.Dispose()


        On Error GoTo 0
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub

    ''' <summary>
    ''' Draws U_taizyu as squares joined by thin lines. The first non-zero value in column order is
    ''' the reference and is placed at 50, the middle height. Every other value is offset by its
    ''' difference, 1 unit per 1% of Gh; with reference 480, a later 490 plots at 60 and 470 at 40.
    ''' The legend marks offsets from −15 to +15 in steps of 5.
    ''' </summary>
    Private Sub Taizyu()

        On Error GoTo L0

        Dim fnt As New Font("MS UI Gothic", 9)
        Dim pen3 As Pen = New Pen(Color.Black, 1) 'ペンを作成
        pen3.DashStyle = Drawing2D.DashStyle.Solid
        Dim 基準体重 As Integer = 0
        Dim shift As Single = 5

        X2 = 0
        Y2 = 0
        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_taizyu(U_no, retu) = 0 Then
                    X2 = 0
                    Y2 = 0
                    '体重がない場合を示す
                    '情報なしのため処理しない
                Else
                    ' The reference is a local starting at 0, so it is set once per call, from the
                    ' first column that has a value.
                    If 基準体重 = 0 Then
                        基準体重 = U_taizyu(U_no, retu)
                    End If
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)
                    Dim tmpTaizyu As Single = U_taizyu(U_no, retu) - 基準体重 + 50
                    Y1 = Sy + Gh * ((100 - tmpTaizyu) / 100)

                    If X2 > 0 Then g.DrawLine(pen3, X1, Y1, X2, Y2)
                    g.FillRectangle(Brushes.Black, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                    X2 = X1
                    Y2 = Y1
                End If
            End If
            retu += 1
        Loop

        '凡例
        Dim tmpTaizyu1 As Single
        gyo = -15
        Do Until gyo > 15

            X1 = 90
            tmpTaizyu1 = gyo + 50
            Y1 = Sy + Gh * ((100 - tmpTaizyu1) / 100)
            g2.FillRectangle(Brushes.Black, X1, Y1 - shift / 2, shift, shift)
            g2.DrawString(gyo & "㎏", fnt, Brushes.Black, X1 + shift + 2, Y1 - 5)

            gyo += 5
        Loop
        pen3.Dispose()
        fnt.Dispose()

        On Error GoTo 0
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub

    ''' <summary>
    ''' Draws a circle for every non-empty row, whether or not it has an index value, with y = 50 +
    ''' (U_kyori − 1500) / 100 × 5. So 1500 maps to 50, 2000 to 75 and 1200 to 35. The legend runs
    ''' from 900 (20) to 2100 (80) in steps of 100, which makes 13 labels.
    ''' </summary>
    Private Sub Kyori()

        On Error GoTo L0

        Dim pen1 As Pen = New Pen(Color.DarkViolet, 3) 'ペンを作成
        pen1.DashStyle = Drawing2D.DashStyle.Solid

        Dim shift As Single = 7

        Dim fnt As New Font("MS UI Gothic", 8)

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)
                ' This is the only place graphX is written; drawDetail hit-tests against these x
                ' values, and it skips empty columns, whose entries are not refreshed here.
                graphX(retu) = X1
                Dim tmpKyori As Single = 50 + (((U_kyori(U_no, retu) - 1500) / 100) * 5)
                Y1 = Sy + Gh * ((100 - tmpKyori) / 100)
                g.DrawEllipse(pen1, X1 - shift / 2, Y1 - shift / 2, shift, shift)
            End If
            retu += 1
        Loop

        '凡例
        Dim tmpKyori1 As Single
        gyo = 900
        Do Until gyo > 2100
            X1 = 40
            tmpKyori1 = 50 + (((gyo - 1500) / 100) * 5)
            Y1 = Sy + Gh * ((100 - tmpKyori1) / 100)
            g2.DrawEllipse(pen1, X1, Y1 - shift / 2, shift, shift)
            g2.DrawString(gyo & "m", fnt, Brushes.DarkViolet, X1 + shift + 2, Y1 - 5)
            gyo += 100
        Loop
        pen1.Dispose()
        fnt.Dispose()


        On Error GoTo 0
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub

    ''' <summary>
    ''' Draws U_cyaku as pink squares joined by lines, with 1 at the top (100) and 6 at 75, 5 points
    ''' lower per step; a value of 0 breaks the line. The legend lists 1 to 6 at x 90.
    ''' </summary>
    Private Sub Cyaku()

        On Error GoTo L0

        Dim pen2 As Pen = New Pen(Color.Pink, 1) 'ペンを作成
        pen2.DashStyle = Drawing2D.DashStyle.Solid
        Dim fnt As New Font("MS UI Gothic", 9)
        Dim shift As Single = 5

        X2 = 0
        Y2 = 0
        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_cyaku(U_no, retu) = 0 Then
                    X2 = 0
                    Y2 = 0
                    'cyakuがない場合を示す
                    '情報なしのため処理しない
                Else
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)
                    Dim tmpCyaku As Single = 100 - ((U_cyaku(U_no, retu) - 1) * 5)
                    Y1 = Sy + Gh * ((100 - tmpCyaku) / 100)

                    If X2 > 0 Then g.DrawLine(pen2, X1, Y1, X2, Y2)
                    g.FillRectangle(Brushes.Pink, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                    X2 = X1
                    Y2 = Y1
                End If
            End If
            retu += 1
        Loop

        '凡例
        Dim tmpCyaku1 As Single
        gyo = 1
        Do Until gyo > 6
            X1 = 90
            tmpCyaku1 = 100 - ((gyo - 1) * 5)
            Y1 = Sy + Gh * ((100 - tmpCyaku1) / 100)
            g2.FillRectangle(Brushes.Pink, X1, Y1 - shift / 2, shift, shift)
            g2.DrawString(gyo & "着", fnt, Brushes.Pink, X1 + shift + 2, Y1 - 5)
            gyo += 1
        Loop
        pen2.Dispose()
        fnt.Dispose()


        On Error GoTo 0
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub




    ''' <summary>
    ''' Writes a single header line above the plot at y 0, starting at the plot's left margin.
    ''' </summary>
    Private Sub U_label()
        Dim fnt As New Font("MS UI Gothic", 10)

        Dim strSenkou As String, strChoben As String

        ' The thresholds pick a mark: 0 gives none, below 2 gives 逃, below 3 gives 先, below 6
        ' gives 差, and anything higher gives 追; for example, 4 gives 差.
        If anaSenkou(U_no, 0) = 0 Then
            strSenkou = ""
        ElseIf anaSenkou(U_no, 0) < 2 Then
            strSenkou = "逃"
        ElseIf anaSenkou(U_no, 0) < 3 Then
            strSenkou = "先"
        ElseIf anaSenkou(U_no, 0) < 6 Then
            strSenkou = "差"
        Else
            strSenkou = "追"
        End If

        strChoben = sirusi(U_no) & U_waku(U_no, 0) & "枠" & U_no & "番 " & U_name(U_no) & " " & U_seirei(U_no) & " " & _
            U_taizyu(U_no, 0) & " " & U_kisyu(U_no, 0) & "(" & U_hutan(U_no, 0) & ") " & _
            "平均指数" & Format(spAve(U_no, 0), "##") & " 最高指数" & Format(spMax(U_no, 0), "##") & " " & _
            U_kyakusitu(U_no, 0)

        g.DrawString(strChoben, fnt, Brushes.Black, Sx, 0)
        fnt.Dispose()

        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' For each row with a non-zero U_sisuu3f, draws a dashed blue circle at its clamped position.
    ''' When U_sisuu is also non-zero, it draws a dashed vertical line from that circle to the
    ''' clamped U_sisuu position in the same column. Successive rows are never joined.
    ''' </summary>
    Private Sub draw3fsisuu()

        Dim pen3 As Pen = New Pen(Color.Blue, 1.5) 'ペンを作成
        pen3.DashStyle = Drawing2D.DashStyle.Dash
        Dim pen5 As Pen = New Pen(Color.Blue, 2) 'ペンを作成
        pen5.DashStyle = Drawing2D.DashStyle.Dash
        Dim 跳ね上がり指数 As Single

        Dim fnt As New Font("MS UI Gothic", 10)

        X2 = 0
        Y2 = 0
        Dim shift As Single = 7

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_sisuu3f(U_no, retu) = 0 Then
                    X2 = 0
                    Y2 = 0
                    'siusuがない場合を示す
                    '情報なしのため処理しない
                Else
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)
                    '上限が100、下隈が0を適用
                    Dim calcSisuu As Single = U_sisuu3f(U_no, retu) - lngOrigin
                    If calcSisuu > 100 Then
                        跳ね上がり指数 = 100
                    ElseIf calcSisuu < 0 Then
                        跳ね上がり指数 = 0
                    Else
                        跳ね上がり指数 = U_sisuu3f(U_no, retu) - lngOrigin
                    End If

                    Y1 = Sy + Gh * ((100 - 跳ね上がり指数) / 100)

                    g.DrawEllipse(pen5, X1 - shift / 2, Y1 - shift / 2, shift, shift)

                    If U_sisuu(U_no, retu) <> 0 Then
                        Dim tmpSisuu As Single = U_sisuu(U_no, retu) - lngOrigin
                        If tmpSisuu > 100 Then
                            跳ね上がり指数 = 100
                        ElseIf tmpSisuu < 0 Then
                            跳ね上がり指数 = 0
                        Else
                            跳ね上がり指数 = U_sisuu(U_no, retu) - lngOrigin
                        End If
                        ' Y2 is used here only as the other end of the vertical line; this routine
                        ' never uses X2 to join points.
                        Y2 = Sy + Gh * ((100 - 跳ね上がり指数) / 100)

                        g.DrawLine(pen3, X1, Y1, X1, Y2)

                    End If

                End If
            End If
            retu += 1
        Loop

        '凡例
        X1 = 40
        Y1 = Sy + Gh * 19 / 20
        g2.DrawEllipse(pen5, X1 - shift / 2 + 3, Y1 - shift / 2, shift, shift)
        g2.DrawString("上り指数", fnt, Brushes.Blue, X1 + shift + 2, Y1 - 5)
        pen3.Dispose()
        pen5.Dispose()
        fnt.Dispose()


        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Draws the main index series with a 4 px line and 13 px points, blue or green by U_siba, in
    ''' outline or filled form. Each point gets a text label. The legend uses the same spots as
    ''' hikaku_sisuu.
    ''' </summary>
    Private Sub drawSPsisuu()

        Dim pen1 As Pen = New Pen(Color.Blue, 4) 'ペンを作成
        pen1.DashStyle = Drawing2D.DashStyle.Solid
        Dim pen5 As Pen = New Pen(Color.Green, 4) 'ペンを作成
        pen5.DashStyle = Drawing2D.DashStyle.Solid

        Dim 跳ね上がり指数 As Single

        Dim fnt As New Font("MS UI Gothic", 10)

        X2 = 0
        Y2 = 0
        Dim shift As Single = 13

        retu = 0
        Do Until retu > lngMaxRireki
            If U_zyo(U_no, retu) = "" Then
                '情報なしのため処理しない
            Else
                If U_sisuu(U_no, retu) = 0 Then
                    X2 = 0
                    Y2 = 0
                    'siusuがない場合を示す
                    '情報なしのため処理しない
                Else
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - GraphShift) / 420)
                    '上限が100、下隈が0を適用
                    Dim calcSisuu As Single = U_sisuu(U_no, retu) - lngOrigin
                    If calcSisuu > 100 Then
                        跳ね上がり指数 = 100
                    ElseIf calcSisuu < 0 Then
                        跳ね上がり指数 = 0
                    Else
                        跳ね上がり指数 = U_sisuu(U_no, retu) - lngOrigin
                    End If

                    Y1 = Sy + Gh * ((100 - 跳ね上がり指数) / 100)

                    If X2 > 0 Then g.DrawLine(pen1, X1, Y1, X2, Y2)

                    ' The outline form is used only when booKanri is True, U_babasaHan is False
                    ' and booZyunkai is False; otherwise the point is filled.
                    If booKanri And U_babasaHan(U_no, retu) = False And booZyunkai = False Then
                        If U_siba(U_no, retu) = 0 Then
                            g.DrawEllipse(pen1, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                        Else
                            g.DrawEllipse(pen5, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                        End If
                    Else
                        If U_siba(U_no, retu) = 0 Then
                            g.FillEllipse(Brushes.Blue, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                        Else
                            g.FillEllipse(Brushes.Green, X1 - shift / 2, Y1 - shift / 2, shift, shift)
                        End If
                    End If

                    Dim gakijyou As String
                    ' The short label is the first two characters when U_zyo starts with a
                    ' full-width "Ｊ", and the first character otherwise.
                    If Mid(U_zyo(U_no, retu), 1, 1) = "Ｊ" Then
                        gakijyou = Mid(U_zyo(U_no, retu), 1, 2)
                    Else
                        gakijyou = Mid(U_zyo(U_no, retu), 1, 1)
                    End If

                    ' The test uses the unclamped value. Above 98 the label is the short text plus
                    ' the value, drawn below the point so it stays clear of the top edge.
                    ' Otherwise a U_zyo that differs from R_zyo shows the short text above the
                    ' point, and a matching one shows the value above it.
                    If (U_sisuu(U_no, retu) - lngOrigin) > 98 Then
                        g.DrawString(gakijyou & Format(U_sisuu(U_no, retu), "#00"), fnt, Brushes.Black, X1 - 8, Y1 + 10)
                    ElseIf R_zyo <> U_zyo(U_no, retu) Then
                        g.DrawString(gakijyou, fnt, Brushes.Black, X1 - 8, Y1 - 25)
                    Else
                        g.DrawString(Format(U_sisuu(U_no, retu), "#00"), fnt, Brushes.Black, X1 - 8, Y1 - 25)
                    End If

                    X2 = X1
                    Y2 = Y1
                End If
            End If
            retu += 1
        Loop

        '凡例
        X1 = 40
        Y1 = Sy + Gh * 17 / 20
        g2.FillEllipse(Brushes.Blue, X1 - shift / 2 + 3, Y1 - shift / 2, shift, shift)
        g2.DrawString("SP指数:ダート", fnt, Brushes.Blue, X1 + shift + 2, Y1 - 5)

        X1 = 40
        Y1 = Sy + Gh * 18 / 20
        g2.FillEllipse(Brushes.Green, X1 - shift / 2 + 3, Y1 - shift / 2, shift, shift)
        g2.DrawString("SP指数:芝", fnt, Brushes.Green, X1 + shift + 2, Y1 - 5)
        pen1.Dispose()
        pen5.Dispose()
        fnt.Dispose()

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Draws the plot frame, nine dotted horizontal lines at each tenth of the height with a solid
    ''' one at the middle, and the value scale. It then draws 30 dotted vertical lines, each 14 days
    ''' apart since 420 / 30 = 14, the seven date labels, and a yellow reference line for baseSisuu.
    ''' </summary>
    Private Sub 罫線()

        Dim fnt As Font
        Dim pen1 As Pen = New Pen(Color.Black, 2) 'ペンを作成
        X1 = Sx
        Y1 = Sy
        X2 = Sx + Gw
        Y2 = Sy + Gh
        g.DrawRectangle(pen1, X1, Y1, X2 - X1, Y2 - Y1)

        'ペンを作成
        Dim pen2 As Pen = New Pen(Color.Black, 0.5)
        pen2.DashStyle = Drawing2D.DashStyle.Dot

        '横方向の点線
        gyo = 1
        Do Until gyo > 9
            X1 = Sx
            X2 = Sx + Gw
            Y1 = Sy + Gh / 10 * gyo
            Y2 = Y1
            g.DrawLine(pen2, X1, Y1, X2, Y2)
            gyo += 1
        Loop

        '横方向の実線
        pen2.DashStyle = Drawing2D.DashStyle.Solid
        ' This loop runs once, for gyo = 5, and redraws the middle line solid over its dotted
        ' version.
        gyo = 5
        Do Until gyo > 5
            X1 = Sx
            X2 = Sx + Gw
            Y1 = Sy + Gh / 10 * gyo
            Y2 = Y1
            g.DrawLine(pen2, X1, Y1, X2, Y2)
            gyo += 1
        Loop

        '横方向の目盛り線
        fnt = New Font("MS UI Gothic", 10)
        gyo = 0
        Do Until gyo > 9
            X1 = 0
            Y1 = Sy + Gh / 10 * gyo - 5
            ' Labels read (10 − gyo) × 10 + lngOrigin, from the top down; with lngOrigin 40 they
            ' run from 140 down to 50, and the bottom edge, which stands for lngOrigin itself,
            ' gets no label.
            g.DrawString(((10 - gyo) * 10) + lngOrigin, fnt, Brushes.Black, X1, Y1)
            gyo += 1
        Loop

        '縦方向の点線
        retu = 30
        pen2.DashStyle = Drawing2D.DashStyle.Dot
        gyo = 1
        Do Until gyo > retu
            X1 = Sx + Gw / retu * gyo
            X2 = X1
            Y1 = Sy
            Y2 = Y1 + Gh
            g.DrawLine(pen2, X1, Y1, X2, Y2)
            gyo += 1
        Loop


        '縦方向の目盛り
        retu = 6
        gyo = 0
        ' There are seven date labels, 70 days apart, matching the x mapping: gyo 0 is R_date -
        ' 420 + GraphShift and gyo 6 is R_date + GraphShift. The last label moves 10 px further
        ' left when GraphShift is 0, and 10 px right otherwise.
        Do Until gyo > retu
            Dim tmpGraphShift As Long
            If gyo = retu Then
                If GraphShift = 0 Then
                    tmpGraphShift = 10
                Else
                    tmpGraphShift = -10
                End If
            Else
                tmpGraphShift = 0
            End If
            X1 = Sx + Gw / retu * gyo - 10 - tmpGraphShift
            Y1 = Sy + Gh + 5
            g.DrawString(Format(R_date.AddDays(-420 + 70 * gyo + GraphShift), "M/d"), fnt, Brushes.Black, X1, Y1)
            gyo += 1
        Loop

        'もう一本基準の横直線
        Dim 平常値位置 As Single = baseSisuu - lngOrigin
        Y1 = Sy + Gh * ((100 - 平常値位置) / 100)
        X1 = Sx
        X2 = Sx + Gw
        Dim pen3 As Pen = New Pen(Color.Yellow, 3) 'ペンを作成
        pen2.DashStyle = Drawing2D.DashStyle.Dot
        g.DrawLine(pen3, X1, Y1, X2, Y1)
        pen1.Dispose()
        pen2.Dispose()
        pen3.Dispose()
        fnt.Dispose()

    End Sub

End Module
End Namespace
