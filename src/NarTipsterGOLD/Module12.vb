' Draws one runner's race-history charts onto two bitmaps, a plot for frm00Main.Picture1 and a
' legend for Picture2, and builds a hover popup for a single past race. drawGraph is the entry
' point. It rebuilds both canvases and derives the margins and plot size from the form width. It
' then either overlays every runner's speed-index line (comparison mode) or paints the selected
' runner's layers one after another, and finally restyles the grid rows. The helpers share the
' module-level margins Sx/Sy, the plot size Gw/Gh, the scratch points X1/Y1/X2/Y2 and the counters
' gyo/retu, and all of them map dates to X and values on a 0–100 scale to Y. drawDetail finds
' races through graphX, which in this module is filled by Kyori during the layered drawGraph
' branch.
Namespace NarTipsterGOLD
Module Module12
    ''' <summary>
    ''' Plot bitmap and its Graphics. They are first sized from Picture1 when the module is loaded
    ''' and rebuilt on every drawGraph call, so a resized picture box is picked up.
    ''' </summary>
    Dim canvas As New Bitmap(frm00Main.Picture1.Width, frm00Main.Picture1.Height)
    Dim g As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Legend bitmap and its Graphics for Picture2, rebuilt together with canvas.
    ''' </summary>
    Dim canvas2 As New Bitmap(frm00Main.Picture2.Width, frm00Main.Picture2.Height)
    Dim g2 As Graphics = Graphics.FromImage(canvas2)
    Dim tarPic As PictureBox, tarForm As Form
    ''' <summary>
    ''' Plot margins in pixels: Sx is left, Sy is top, Sx02 is right and Sy02 is bottom. drawGraph
    ''' rescales them and never lets any of them fall below its unscaled base.
    ''' </summary>
    Dim Sx As Single = 25, Sy As Single = 15, Sx02 As Single = 10, Sy02 As Single = 25
    ''' <summary>
    ''' Pw/Ph hold the picture size. Gw/Gh are the plot area left after the margins, and every date
    ''' span and 0–100 value is stretched across it.
    ''' </summary>
    Dim Pw As Single, Ph As Single, Gw As Single, Gh As Single
    ''' <summary>
    ''' Shared point coordinates. Layers that draw lines keep the previous point in X2/Y2. X2 &gt; 0
    ''' means a segment is drawn back to it, and setting X2 to 0 breaks the line at a race without a
    ''' value.
    ''' </summary>
    Dim X1 As Single, Y1 As Single, X2 As Single, Y2 As Single
    Dim zoom As Single
    ''' <summary>
    ''' gyo and retu are loop counters shared by every routine here. drawDetail reads retu after its
    ''' loop to tell whether Exit For stopped it.
    ''' </summary>
    Dim gyo As Integer, gyo02 As Integer, retu As Integer, retu02 As Integer, strHantei As String
    Dim booGraphStress() As Boolean
    ''' <summary>
    ''' SizeScale is form width / 1000 and scales pens, fonts and markers. sizeKakeritu (1.3)
    ''' further enlarges whichever layer is picked in frm00Main.ComboBox1.
    ''' </summary>
    Dim sizeKakeritu As Single, SizeScale As Single

    ''' <summary>
    ''' Redraws both charts for runner tarNo, which becomes U_no for every helper. It first clears
    ''' the three click strings and the passing-position sum and count, and sets
    ''' frm10UserAnal.ComboBox1 to a fixed entry.
    ''' </summary>
    Public Sub drawGraph(tarNo As Integer)
        Dim degug As Boolean = True
        ' This local retu hides the module field, so the grid loops at the end use it while the
        ' helpers keep using the shared one.
        Dim retu As Integer
        For ix = 0 To 2
            strGraphClick(ix) = ""
        Next
        tukaSum = 0 : tukaCount = 0
        frm10UserAnal.ComboBox1.Text = "通常"

        ' The Graphics objects are released first. Both picture boxes then drop their images
        ' before the bitmaps are disposed, so neither box holds a disposed bitmap when it
        ' repaints.
        g.Dispose() : g2.Dispose()
        frm00Main.Picture1.Image = Nothing : frm00Main.Picture2.Image = Nothing
        canvas.Dispose() : canvas2.Dispose()
        ' The new bitmaps take the picture boxes' current size.
        canvas = New Bitmap(frm00Main.Picture1.Width, frm00Main.Picture1.Height)
        g = Graphics.FromImage(canvas)
        canvas2 = New Bitmap(frm00Main.Picture2.Width, frm00Main.Picture2.Height)
        g2 = Graphics.FromImage(canvas2)

        ' Example: form width 1400 gives SizeScale 1.4, so Sx = 25*1.4*0.9 = 31.5, Sx02 = 21, Sy =
        ' 21.84 and Sy02 = 25.2. On narrow forms a scaled margin under its base (25, 15, 13, 15)
        ' is raised back to that base.
        SizeScale = frm00Main.Width / 1000
        Sx = 25 * SizeScale * 0.9
        If Sx < 25 Then Sx = 25
        Sx02 = 15 * SizeScale * 1
        If Sx02 < 15 Then Sx02 = 15
        Sy = 13 * SizeScale * 1.2
        If Sy < 13 Then Sy = 13
        Sy02 = 15 * SizeScale * 1.2
        If Sy02 < 15 Then Sy02 = 15

        sizeKakeritu = 1.3
        frm00Main.PictureDetail.Visible = False

        ' Picture1 sits one pixel right of the grid and Picture2 one pixel right of Picture1 at
        ' the same top. The scroll bar spans Picture1's width just below it.
        frm00Main.Picture1.Location = New Point(frm00Main.DataGridView1.Left + frm00Main.DataGridView1.Width + 1, 0)
        frm00Main.Picture2.Location = New Point(frm00Main.Picture1.Left + frm00Main.Picture1.Width + 1, frm00Main.Picture1.Top)
        frm00Main.HScrollBar1.Width = frm00Main.Picture1.Width
        frm00Main.HScrollBar1.Top = frm00Main.Picture1.Top + frm00Main.Picture1.Height + 1

        g.Clear(frm00Main.Picture1.BackColor)
        g2.Clear(frm00Main.Picture2.BackColor)
        zoom = 0.9


        ' Every helper below reads U_no, so it has to be set before any of them runs.
        U_no = tarNo
        Pw = frm00Main.Picture1.Width : Ph = frm00Main.Picture1.Height
        ' Example: an 800x450 Picture1 with the margins above gives Gw = 800 - 31.5 - 21 = 747.5
        ' and Gh = 450 - 21.84 - 25.2 = 402.96.
        Gw = Pw - Sx - Sx02 : Gh = Ph - Sy - Sy02

        ' In comparison mode the routine draws the grid, the header and every runner's speed-index
        ' line. Otherwise the selected runner's layers are stacked, each painted over the ones
        ' before it: track condition comes first as a backdrop and the race labels come last so
        ' they stay on top. Kyori also records graphX for drawDetail.
        If booGraph = False Then
            罫線()
            U_label()
            hikaku_sisuu()

            ' A title is added only while frm02Kanri is shown. It goes at y 30 or y 370 depending
            ' on the chosen title position, and the first case draws none.
            If frm02Kanri.Visible = True Then
                Select Case frm02Kanri.cmbInstaHyodai.Text
                    Case "表題無し"

                    Case "表題上"
                        insta_label(30, tarNo)
                    Case "表題下"
                        insta_label(370, tarNo)
                End Select
            End If
        Else
            If degug = True Then
                罫線()
                U_label()
                Baba()
                drawSPsisuu()
                draw3fsisuu()
                Taizyu()
                Cyaku()
                Kyori()
                Tuka()
                Waku()
                drawZyo()
                ' In layered mode the title additionally requires booTwitter.
                If frm02Kanri.Visible = True And booTwitter = True Then
                    Select Case frm02Kanri.cmbInstaHyodai.Text
                        Case "表題無し"

                        Case "表題上"
                            insta_label(30, tarNo)
                        Case "表題下"
                            insta_label(370, tarNo)
                    End Select
                End If
            End If
        End If


        ' The bitmaps are attached only after all drawing is finished.
        frm00Main.Picture1.Image = canvas
        frm00Main.Picture2.Image = canvas2

        ' Data rows 1..R_tousuu are reset to black on white starting at column 1, so column 0
        ' keeps its own style. The header row 0 then turns gray across all columns, and columns
        ' 1–5 of row tarNo are highlighted, so tarNo has to be an existing grid row.
        For gyo = 1 To R_tousuu
            For retu = 1 To frm00Main.DataGridView1.ColumnCount - 1
                frm00Main.DataGridView1.Item(retu, gyo).Style.BackColor = Color.White
                frm00Main.DataGridView1.Item(retu, gyo).Style.ForeColor = Color.Black
            Next
        Next
        For retu = 0 To frm00Main.DataGridView1.ColumnCount - 1
            frm00Main.DataGridView1.Item(retu, 0).Style.BackColor = Color.LightGray
            frm00Main.DataGridView1.Item(retu, 0).Style.ForeColor = Color.Black
        Next

        For retu = 1 To 5
            frm00Main.DataGridView1.Item(retu, tarNo).Style.BackColor = Color.LightBlue
            frm00Main.DataGridView1.Item(retu, tarNo).Style.ForeColor = Color.Blue
        Next
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Shows a 160x50 popup for the first past race whose recorded graphX lies less than 6 px from
    ''' X. X and Y are Picture1 coordinates, and Picture1's location is added to place the box. The
    ''' routine uses U_no from the last drawGraph call.
    ''' </summary>
    Public Sub drawDetail(X As Integer, Y As Integer)
        ' pname(1) holds the time text, pname(2) the passing positions and pname(3) the surface
        ' mark. The array is new on each call, so pname(3) stays Nothing, and therefore empty when
        ' joined, for non-turf races.
        Dim pname(3) As String
        With frm00Main.PictureDetail : .Width = 160 : .Height = 50
            For retu = 0 To lngMaxRireki
                If U_zyo(U_no, retu) <> "" Then
                    If graphX(retu) - 6 < X And graphX(retu) + 6 > X Then
                        Dim bmp As New Bitmap(.Width, .Height)
                        Dim g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(.BackColor)
                        Dim fontS As New Font("MS UI Gothic", 9)
                        ' A stored time of 0 is shown as "-". It also switches the last text line
                        ' to U_ziko instead of time, margin and positions.
                        If U_time(U_no, retu) = 0 Then
                            pname(1) = "-"
                        Else
                            pname(1) = F_time(U_time(U_no, retu))
                        End If
                        ' Corner positions are joined with "-" and stop at the first one that is
                        ' not positive. For example 5, 4, 0, 3 gives "5-4", and a missing
                        ' first-corner value leaves the field empty.
                        If U_tuka(U_no, 1, retu) > 0 Then
                            pname(2) = U_tuka(U_no, 1, retu)
                            If U_tuka(U_no, 2, retu) > 0 Then
                                pname(2) = pname(2) & "-" & U_tuka(U_no, 2, retu)
                                If U_tuka(U_no, 3, retu) > 0 Then
                                    pname(2) = pname(2) & "-" & U_tuka(U_no, 3, retu)
                                    If U_tuka(U_no, 4, retu) > 0 Then
                                        pname(2) = pname(2) & "-" & U_tuka(U_no, 4, retu)
                                    End If
                                End If
                            End If
                        Else
                            pname(2) = ""
                        End If
                        If U_siba(U_no, retu) = 1 Then
                            pname(3) = "芝"
                        End If
                        Dim detail As String
                        ' The right column starts at x 32. It shows venue, date as yy/M/d, surface
                        ' and distance; then the race name cut to 10 characters; then finish/field
                        ' size, popularity, rider and carried weight with one decimal. The last
                        ' line is either time, margin and positions or U_ziko.
                        If pname(1) <> "-" Then
                            detail = U_zyo(U_no, retu) & " " & Format(U_date(U_no, retu), "yy/M/d") & " " & pname(0) & " " & pname(3) & U_kyori(U_no, retu) & vbCrLf & Left(U_rname(U_no, retu), 10) & vbCrLf & U_cyaku(U_no, retu) & "/" & U_tousuu(U_no, retu) & " " & U_ninki(U_no, retu) & "人 " & U_kisyu(U_no, retu) & " " & Format(U_hutan(U_no, retu), "00.0") & vbCrLf & pname(1) & "(" & U_cyakusa(U_no, retu) & ")  " & pname(2)
                        Else
                            detail = U_zyo(U_no, retu) & " " & Format(U_date(U_no, retu), "yy/M/d") & " " & pname(0) & " " & pname(3) & U_kyori(U_no, retu) & vbCrLf & Left(U_rname(U_no, retu), 10) & vbCrLf & U_cyaku(U_no, retu) & "/" & U_tousuu(U_no, retu) & " " & U_ninki(U_no, retu) & "人 " & U_kisyu(U_no, retu) & " " & Format(U_hutan(U_no, retu), "00.0") & vbCrLf & U_ziko(U_no, retu)
                        End If
                        g.DrawString(detail, fontS, Brushes.Black, 32, 1)
                        detail = ""
                        ' The left column holds the speed index, a blank line, a label and the
                        ' last-3f index, each without decimals.
                        detail = Format(U_sisuu(U_no, retu), "##0") & vbCrLf & vbCrLf
                        detail = detail & "上り" & vbCrLf
                        detail = detail & Format(U_sisuu3f(U_no, retu), "##0")
                        g.DrawString(detail, fontS, Brushes.Black, 1, 1)
                        g.Dispose() : fontS.Dispose()
                        ' The new bitmap is attached before the old one is disposed, so the box
                        ' never shows a disposed image.
                        Dim oldImage As Image = .Image
                        .Image = bmp
                        If oldImage IsNot Nothing Then oldImage.Dispose()
                        Exit For
                    End If
                    ' This is reached for each race with data that is not near X, and it hides the
                    ' box until a later race matches.
                    .Visible = False
                End If
            Next
            ' retu is the module field shared with the loop above. When nothing matches, it ends
            ' at lngMaxRireki + 1, so the box is moved and shown only after Exit For.
            If retu <= lngMaxRireki Then
                .Location = New Point(X + frm00Main.Picture1.Location.X, Y + frm00Main.Picture1.Location.Y)
                .Visible = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes a text label beside each past race's speed-index point and draws the speed-index
    ''' legend. Points are placed exactly as in drawSPsisuu, so the labels sit next to those
    ''' markers. Races with an index of 0 get no label.
    ''' </summary>
    Private Sub drawZyo()
        Dim X As Single, Y As Single, sizeKakeritu2 As Single
        Dim Ppen As New Pen(Color.Blue, 4 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Dim Ppen2 As New Pen(Color.Green, 4 * SizeScale)
        Ppen2.DashStyle = Drawing2D.DashStyle.Solid
        ' sizeKakeritu2 is the legend marker size. It grows when the speed-index layer is selected
        ' and is never under 16.
        Dim f As New Font("MS UI Gothic", 11 * SizeScale, FontStyle.Bold)
        X2 = 0 : Y2 = 0
        If frm00Main.ComboBox1.Text = "スピード指数" Then
            sizeKakeritu2 = 16 * sizeKakeritu * 1.2 * SizeScale
            Ppen = New Pen(Color.Blue, 4 * SizeScale * sizeKakeritu * 1.3)
        Else
            sizeKakeritu2 = 16 * SizeScale * 0.9
        End If
        If sizeKakeritu2 < 16 Then sizeKakeritu2 = 16
        ' Index 0, the race being analysed, is included only when booKanri is on, booInsta is off
        ' and booGraphTouzitu is on. Otherwise labelling starts at the first past race.
        Dim mStart As Integer
        If booKanri = True And booInsta = False And booGraphTouzitu = True Then
            mStart = 0
        Else
            mStart = 1
        End If
        For retu = mStart To lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                If U_sisuu(U_no, retu) <> 0 Then
                    ' Example: with tarKikan 350 and GraphShift 0, a race 175 days before R_date
                    ' gives DateDiff -175, so X1 = Sx + Gw*0.5, the midpoint. A race on R_date
                    ' lands on the right edge Sx + Gw, and a positive GraphShift moves every point
                    ' left by GraphShift/tarKikan of the width.
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    ' The value is measured from lngOrigin and clamped to 0..100, so out-of-range
                    ' indexes sit on the frame instead of leaving the plot.
                    Dim suuti02 As Single = U_sisuu(U_no, retu) - lngOrigin
                    If suuti02 > 100 Then
                        Y = 100
                    Else
                        If suuti02 < 0 Then
                            Y = 0
                        Else
                            Y = U_sisuu(U_no, retu) - lngOrigin
                        End If
                    End If
                    ' Example: Y 75 with Sy 15 and Gh 400 gives Y1 = 15 + 400*0.25 = 115. Y 100
                    ' maps to the top edge Sy and Y 0 to the bottom edge.
                    Y1 = Sy + Gh * ((100 - Y) / 100)

                    If X2 > 0 Then
                    End If

                    If booKanri = True And U_babasaHan(U_no, retu) = False And booZyunkai = False And booInsta = False Then
                        If U_siba(U_no, retu) = 0 Then
                        Else
                        End If
                    Else
                        If U_siba(U_no, retu) = 0 Then
                        Else
                        End If
                    End If
                    Dim zyotext As String
                    ' The venue text is two characters when it starts with a full-width "Ｊ" and
                    ' the first character otherwise.
                    If Mid(U_zyo(U_no, retu), 1, 1) = "Ｊ" Then
                        zyotext = Mid(U_zyo(U_no, retu), 1, 2)
                    Else
                        zyotext = Mid(U_zyo(U_no, retu), 1, 1)
                    End If
                    suuti02 = U_sisuu(U_no, retu) - lngOrigin
                    ' Above 98 over the origin, the label goes 10 px below the point and shows
                    ' venue and index together, since a label above would cross the frame.
                    ' Otherwise it goes 25 px above: the venue when it differs from R_zyo, or the
                    ' index when it matches.
                    If suuti02 > 98 Then
                        g.DrawString(zyotext & Format(U_sisuu(U_no, retu), "#00"), f, Brushes.Black, X1 - 15 * SizeScale, Y1 + 10 * SizeScale)
                    Else
                        If R_zyo <> U_zyo(U_no, retu) Then
                            g.DrawString(zyotext, f, Brushes.Black, X1 - 15 * SizeScale, Y1 - 25 * SizeScale)
                        Else
                            g.DrawString(Format(U_sisuu(U_no, retu), "#00"), f, Brushes.Black, X1 - 15 * SizeScale, Y1 - 25 * SizeScale)
                        End If
                    End If
                    X2 = X1 : Y2 = Y1
                Else
                    X2 = 0 : Y2 = 0
                End If
            End If
        Next
        ' Legend entries sit at 17/20 and 18/20 of the plot height on the legend canvas. Blue
        ' matches U_siba 0 and green matches non-zero, as in the point markers.
        X1 = 40 * SizeScale : Y1 = Sy + Gh * 17 / 20
        g2.FillEllipse(Brushes.Blue, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
        g2.DrawString("SP指数:ダート", f, Brushes.Blue, X1 + sizeKakeritu2 + 2, Y1 - 5)


        X1 = 40 * SizeScale : Y1 = Sy + Gh * 18 / 20
        g2.FillEllipse(Brushes.Green, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
        g2.DrawString("SP指数:芝", f, Brushes.Green, X1 + sizeKakeritu2 + 2, Y1 - 5)
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Draws a 32-point blue title at x Sx, y ichi. Without booTwitter it shows venue, race date as
    ''' month/day, race number and the free text from frm02Kanri. With booTwitter it shows venue,
    ''' free text, runner number and tarNo's name. The venue code 名古 is printed as 名古屋.
    ''' </summary>
    Private Sub insta_label(ichi As Single, tarNo As Integer)
        Dim degug As Boolean = True
        Dim prtT As String
        Dim f As New Font("MS UI Gothic", 32, FontStyle.Bold)
        If booTwitter = False Then
            If R_zyo = "名古" Then
                prtT = "名古屋" & Format(R_date, "M月d日") & R_no & "R" & frm02Kanri.txtInstHyoudai.Text
            Else
                prtT = R_zyo & Format(R_date, "M月d日") & R_no & "R" & frm02Kanri.txtInstHyoudai.Text
            End If
        Else
            If degug = True Then
                If R_zyo = "名古" Then
                    prtT = "名古屋" & frm02Kanri.txtInstHyoudai.Text & U_no & "番" & U_name(tarNo)
                Else
                    prtT = R_zyo & frm02Kanri.txtInstHyoudai.Text & U_no & "番" & U_name(tarNo)
                End If
            End If

        End If


        g.DrawString(prtT, f, Brushes.Blue, Sx, ichi)
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Draws every runner's speed-index history on one plot. Each runner gets a line coloured by
    ''' its frame U_waku(gyo,0) from 1 to 8, or light gray for any other value, with blue or green
    ''' markers by U_siba. Runner U_no is emphasised with a 7 px line and 10 px markers against 2 px
    ''' and 6 px for the rest. Runners are drawn in order, so later ones paint over earlier ones.
    ''' </summary>
    Private Sub hikaku_sisuu()
        Dim gyo As Integer
        For gyo = 1 To R_tousuu
            Dim Ppen As New Pen(Color.Blue, 2)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
            Dim Ppen2 As New Pen(Color.Green, 2)
            Ppen2.DashStyle = Drawing2D.DashStyle.Solid
            Dim Ppen3 As New Pen(Color.LightGray, 2)
            Ppen3.DashStyle = Drawing2D.DashStyle.Solid
            Dim X As Single, Y As Single, sizeKakeritu2 As Single
            sizeKakeritu2 = 6
            If gyo = U_no Then
                Ppen.Width = 3 : Ppen2.Width = 3
                Ppen3.Width = 7
                sizeKakeritu2 = 10
            End If

            Select Case U_waku(gyo, 0)
                Case 1
                    Ppen3.Color = Color.Gray : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 2
                    Ppen3.Color = Color.Black : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 3
                    Ppen3.Color = Color.Red : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 4
                    Ppen3.Color = Color.Blue : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 5
                    Ppen3.Color = Color.Yellow : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 6
                    Ppen3.Color = Color.Green : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 7
                    Ppen3.Color = Color.Orange : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
                Case 8
                    Ppen3.Color = Color.Pink : Ppen3.DashStyle = Drawing2D.DashStyle.Solid
            End Select

            ' FontSize is an Integer, so the scaled size is rounded: SizeScale 1.4 gives 13.3,
            ' which becomes 13. It is never under 10.
            Dim FontSize As Integer = 10 * SizeScale * 0.95
            If FontSize < 10 Then FontSize = 10
            Dim f As New Font("MS UI Gothic", FontSize)
            ' X2 is reset for each runner so no line joins one runner's last race to the next
            ' runner's first.
            X2 = 0 : Y2 = 0
            For retu = 0 To lngMaxRireki
                If U_zyo(gyo, retu) <> "" Then

                    If U_sisuu(gyo, retu) <> 0 Then
                        X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(gyo, retu)) - GraphShift) / tarKikan)
                        Dim suuti02 As Single = U_sisuu(gyo, retu) - lngOrigin
                        If suuti02 > 100 Then
                            Y = 100
                        Else
                            If suuti02 < 0 Then
                                Y = 0
                            Else
                                Y = U_sisuu(gyo, retu) - lngOrigin
                            End If
                        End If
                        Y1 = Sy + Gh * ((100 - Y) / 100)

                        If X2 > 0 Then
                            g.DrawLine(Ppen3, X1, Y1, X2, Y2)
                        End If

                        ' Markers are hollow when booKanri is on, U_babasa is 0 and booZyunkai is
                        ' off, and filled otherwise.
                        If booKanri = True And U_babasa(gyo, retu) = 0 And booZyunkai = False Then
                            If U_siba(gyo, retu) = 0 Then
                                g.DrawEllipse(Ppen, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                            Else
                                g.DrawEllipse(Ppen2, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                            End If
                        Else
                            If U_siba(gyo, retu) = 0 Then
                                g.FillEllipse(Brushes.Blue, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                            Else
                                g.FillEllipse(Brushes.Green, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                            End If
                        End If


                        X2 = X1 : Y2 = Y1
                    Else
                        X2 = 0 : Y2 = 0
                    End If
                End If
            Next

            ' The legend is redrawn for every runner at the same spot with that runner's marker
            ' size, so the last runner's drawing ends up on top. X1 here is a fixed 40, not
            ' scaled.
            X1 = 40 : Y1 = Sy + Gh * 17 / 20
            g2.FillEllipse(Brushes.Blue, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString("SP指数:ダート", f, Brushes.Blue, X1 + sizeKakeritu2 + 2, Y1 - 5)


            X1 = 40 : Y1 = Sy + Gh * 18 / 20
            g2.FillEllipse(Brushes.Green, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString("SP指数:芝", f, Brushes.Green, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Plots track condition codes as gray dots in the top band at Y = 100 - (code-1)*5, so codes
    ''' 1, 2, 3, 4 sit at 100, 95, 90, 85. Example: code 3 with Sy 15 and Gh 400 gives Y1 = 15 +
    ''' 400*0.1 = 55. Codes of 0 or below are skipped. A runtime error stops drawing, keeps what was
    ''' drawn and shows a message box.
    ''' </summary>
    Private Sub Baba()
        Dim strHantei As String
        On Error GoTo Err_Renamed
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.Crimson, 3 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid

        ' When this layer is selected in frm00Main.ComboBox1, markers grow to 16*1.3*SizeScale.
        ' The other layer routines follow the same pattern.
        If frm00Main.ComboBox1.Text = "馬場状態" Then
            sizeKakeritu2 = 16 * sizeKakeritu * 1 * SizeScale
            Ppen = New Pen(Color.Crimson, 3 * SizeScale * sizeKakeritu * 1.1)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 16 * SizeScale
        End If
        If sizeKakeritu2 < 16 Then sizeKakeritu2 = 16
        Dim f As New Font("MS UI Gothic", 9 * SizeScale)
        For retu = 0 To lngMaxRireki
            If U_zyo(U_no, retu) <> "" And U_baba(U_no, retu) > 0 Then
                X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                Dim suuti As Single = 100 - (U_baba(U_no, retu) - 1) * 5
                Y1 = Sy + Gh * ((100 - suuti) / 100)
                Dim rate As Single = 1
                g.FillEllipse(Brushes.DarkGray, X1 - sizeKakeritu2 * rate / 2, Y1 - sizeKakeritu2 * rate / 2, sizeKakeritu2 * rate, sizeKakeritu2 * rate)

            End If
        Next
        ' The legend labels each of the four codes at the same heights used on the plot.
        For gyo = 1 To 4
            Select Case gyo
                Case 1
                    strHantei = "良"
                Case 2
                    strHantei = "稍"
                Case 3
                    strHantei = "重"
                Case 4
                    strHantei = "不"
            End Select
            X1 = 40 * SizeScale : Y = 100 - (gyo - 1) * 5 : Y1 = Sy + Gh * ((100 - Y) / 100)
            g2.FillEllipse(Brushes.DarkGray, X1, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString(strHantei, f, Brushes.Gray, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next
        On Error GoTo 0
        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub
    ''' <summary>
    ''' Draws first-corner positions as crimson squares. A position p below 10 sits at Y = 100 -
    ''' (p-1)*5, so 1 → 100, 4 → 85 and 9 → 60. Position 10 or worse is pinned at 50.
    ''' </summary>
    Private Sub Tuka()
        On Error GoTo Err_Renamed
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.Crimson, 3 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid

        Dim f As New Font("MS UI Gothic", 9 * SizeScale)
        Dim f2 As New Font("MS UI Gothic", 8 * SizeScale)
        If frm00Main.ComboBox1.Text = "一角通過" Then
            sizeKakeritu2 = 10 * sizeKakeritu * 1.2 * SizeScale
            Ppen = New Pen(Color.Crimson, 3 * SizeScale * sizeKakeritu * 1.1)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 10 * SizeScale
        End If
        If sizeKakeritu2 < 10 Then sizeKakeritu2 = 10
        For retu = 0 To lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                ' Only races with a speed rating and a first-corner position get a position marker.
                If U_sisuu(U_no, retu) <> 0 And U_tuka(U_no, 1, retu) > 0 Then
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    If U_tuka(U_no, 1, retu) < 10 Then
                        Y = 100 - (U_tuka(U_no, 1, retu) - 1) * 5
                    Else
                        Y = 50
                    End If

                    Y1 = Sy + Gh * ((100 - Y) / 100)
                    g.FillRectangle(Brushes.Crimson, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                End If
            End If
        Next
        ' Legend squares for positions 1–9 sit at x 2*SizeScale, with a caption at the top-left of
        ' the legend canvas.
        For gyo = 1 To 9
            X1 = 2 * SizeScale : Y = 100 - (gyo - 1) * 5 : Y1 = Sy + Gh * ((100 - Y) / 100)
            g2.FillRectangle(Brushes.Crimson, X1, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString(gyo, f, Brushes.Crimson, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next
        g2.DrawString("一角通過", f2, Brushes.Crimson, 0, 0)
        On Error GoTo 0
        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub
    ''' <summary>
    ''' Draws frame numbers as squares in a lower band at Y = 40 - (w-1)*5, so frame 1 sits at 40
    ''' and frame 8 at 5. Only races dated on or before R_date are drawn, which includes the current
    ''' race at index 0.
    ''' </summary>
    Private Sub Waku()
        On Error GoTo Err_Renamed
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.DarkViolet, 3 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid

        If frm00Main.ComboBox1.Text = "枠順" Then
            sizeKakeritu2 = 9 * sizeKakeritu * 1.3 * SizeScale
            Ppen = New Pen(Color.DarkViolet, 3 * SizeScale * sizeKakeritu * 1.1)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 9 * SizeScale
        End If
        Dim f As New Font("MS UI Gothic", 9 * SizeScale)
        For retu = 0 To lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                If DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) <= 0 Then
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    Y = 40 - (U_waku(U_no, retu) - 1) * 5
                    Y1 = Sy + Gh * ((100 - Y) / 100)
                    g.FillRectangle(Brushes.LightSeaGreen, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                End If
            End If
        Next
        For gyo = 1 To 8
            X1 = 2 * SizeScale : Y = 40 - (gyo - 1) * 5 : Y1 = Sy + Gh * ((100 - Y) / 100)
            g2.FillRectangle(Brushes.LightSeaGreen, X1, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString(gyo & "枠", f, Brushes.LightSeaGreen, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next
        On Error GoTo 0
        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub
    ''' <summary>
    ''' Draws a body-weight line relative to the first non-zero weight found in index order, which
    ''' is centred at 50, with one unit per kg. Example: a first weight of 480 puts 492 at Y 62 and
    ''' 470 at Y 40. A zero weight breaks the line. The legend covers -15 to +15 kg in steps of 5 at
    ''' x 90*SizeScale.
    ''' </summary>
    Private Sub Taizyu()
        On Error GoTo Err_Renamed
        Dim sizeKakeritu2 As Single, X As Single, Y As Single, buftaizyu As Integer
        Dim Ppen As New Pen(Color.Black, 1.2 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Dim f As New Font("MS UI Gothic", 9 * SizeScale)
        X2 = 0 : Y2 = 0
        If frm00Main.ComboBox1.Text = "馬体重" Then
            sizeKakeritu2 = 6 * sizeKakeritu * 1.7 * SizeScale
            Ppen = New Pen(Color.Black, 1 * SizeScale * sizeKakeritu * 1.7)
        Else
            sizeKakeritu2 = 6 * SizeScale
        End If
        If sizeKakeritu2 < 6 Then sizeKakeritu2 = 6

        buftaizyu = 0
        For retu = 0 To lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                If U_taizyu(U_no, retu) <> 0 Then
                    If buftaizyu = 0 Then
                        buftaizyu = U_taizyu(U_no, retu)
                    End If
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    Y = U_taizyu(U_no, retu) - buftaizyu + 50
                    Y1 = Sy + Gh * ((100 - Y) / 100)
                    If X2 > 0 Then
                        g.DrawLine(Ppen, X1, Y1, X2, Y2)
                    End If
                    g.FillRectangle(Brushes.Black, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                    X2 = X1 : Y2 = Y1
                Else
                    X2 = 0 : Y2 = 0
                End If
            End If
        Next
        For gyo = -15 To 15 Step 5
            X1 = 90 * SizeScale : Y = gyo + 50 : Y1 = Sy + Gh * ((100 - Y) / 100)
            g2.FillRectangle(Brushes.Black, X1, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString(gyo & "㎏", f, Brushes.Black, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next
        On Error GoTo 0
        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub
    ''' <summary>
    ''' Draws distance circles at Y = 50 + ((d - 1500) - lngOriginKyori)/100*5, so 1500 m plus the
    ''' origin sits at the middle and each 100 m moves 5 units. Example with origin 0: 1800 m → 65
    ''' and 1200 m → 35. It also stores every race's X in graphX, which drawDetail uses for hit
    ''' testing.
    ''' </summary>
    Private Sub Kyori()
        On Error GoTo Err_Renamed
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.DarkViolet, 2.5 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        If frm00Main.ComboBox1.Text = "距離" Then
            sizeKakeritu2 = 16 * sizeKakeritu * 1.2 * SizeScale
            Ppen = New Pen(Color.DarkViolet, 2.5 * SizeScale * sizeKakeritu * 1.3)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 16 * SizeScale
        End If
        If sizeKakeritu2 < 16 Then sizeKakeritu2 = 16
        Dim f As New Font("MS UI Gothic", 8 * SizeScale)
        For retu = 0 To lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                graphX(retu) = X1
                Y = 50 + ((U_kyori(U_no, retu) - 1500) - lngOriginKyori) / 100 * 5
                Y1 = Sy + Gh * ((100 - Y) / 100)
                g.DrawEllipse(Ppen, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            End If
        Next

        ' The legend has 13 distances from 900+origin to 2100+origin, which land at Y 20 through
        ' 80.
        For gyo = (900 + lngOriginKyori) To (2100 + lngOriginKyori) Step 100
            X1 = 40 * SizeScale : Y = 50 + ((gyo - 1500) - lngOriginKyori) / 100 * 5 : Y1 = Sy + Gh * ((100 - Y) / 100)
            g2.DrawEllipse(Ppen, X1, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString(gyo & "m", f, Brushes.DarkViolet, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next

        On Error GoTo 0
        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub
    ''' <summary>
    ''' Draws a finish-position line with 1st at 100 and each place 5 lower, so 5th sits at 80. A
    ''' position of 0 is skipped and breaks the line. The current race at index 0 is included only
    ''' when booKanri and booGraphTouzitu are both on. The legend shows places 1–6.
    ''' </summary>
    Private Sub Cyaku()
        On Error GoTo Err_Renamed
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.HotPink, 1.2 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Dim f As New Font("MS UI Gothic", 9 * SizeScale)
        X2 = 0 : Y2 = 0
        If frm00Main.ComboBox1.Text = "着順" Then
            sizeKakeritu2 = 6 * sizeKakeritu * 2 * SizeScale
            Ppen = New Pen(Color.Pink, 1 * SizeScale * sizeKakeritu * 1.7)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 6 * SizeScale
        End If
        Dim mStart As Integer
        If booKanri = True And booGraphTouzitu = True Then
            mStart = 0
        Else
            mStart = 1
        End If
        For retu = mStart To lngMaxRireki
            If U_zyo(U_no, retu) <> "" Then
                If U_cyaku(U_no, retu) <> 0 Then
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    Y = 100 - (U_cyaku(U_no, retu) - 1) * 5
                    Y1 = Sy + Gh * ((100 - Y) / 100)
                    If X2 > 0 Then
                        g.DrawLine(Ppen, X1, Y1, X2, Y2)
                    End If
                    g.FillRectangle(Brushes.Pink, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                    X2 = X1 : Y2 = Y1
                Else
                    X2 = 0 : Y2 = 0
                End If
            End If
        Next
        For gyo = 1 To 6
            X1 = 90 * SizeScale : Y = 100 - (gyo - 1) * 5 : Y1 = Sy + Gh * ((100 - Y) / 100)
            g2.FillRectangle(Brushes.Pink, X1, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
            g2.DrawString(gyo & "着", f, Brushes.HotPink, X1 + sizeKakeritu2 + 2, Y1 - 5)
        Next
        On Error GoTo 0
        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("cyakuエラー(err-AD09)")
    End Sub
    ''' <summary>
    ''' Writes the header line at x Sx, y 0 of the plot from the runner's mark, frame, number, name,
    ''' U_seirei, weight, rider, carried weight, average and best index, deviation and U_kyakusitu.
    ''' The running-style character comes from anaSenkou(U_no,0): 0 gives none, and the ranges below
    ''' 2, below 3, below 6 and everything else each get their own character; for example 2.5 falls
    ''' in the below-3 case.
    ''' </summary>
    Private Sub U_label()
        Dim s As String, FontSize As Single, pName As String
        FontSize = 10 * SizeScale * 1
        If FontSize < 10 Then FontSize = 10
        Dim f As New Font("MS UI Gothic", FontSize)
        Select Case anaSenkou(U_no, 0)
            Case 0
                pName = ""
            Case Is < 2
                pName = "逃"
            Case Is < 3
                pName = "先"
            Case Is < 6
                pName = "差"
            Case Else
                pName = "追"
        End Select
        s = sirusi(U_no) & U_waku(U_no, 0) & "枠" & U_no & "番 " & U_name(U_no) & " " & U_seirei(U_no) & " " & U_taizyu(U_no, 0) & " " & U_kisyu(U_no, 0) & "(" & U_hutan(U_no, 0) & ") 平均指数" & Format(spAve(U_no, 0), "##") & " 最高指数" & Format(spMax(U_no, 0), "##") & ""
        ' A deviation of 0 prints a dash instead of the value and its rank.
        If anaHensaChi(U_no) = 0 Then
            s = s & " 偏差値 ー " & U_kyakusitu(U_no, 0)
        Else
            s = s & " 偏差値" & Format(anaHensaChi(U_no), "###.0") & "-" & hensaChiRank(U_no) & " " & U_kyakusitu(U_no, 0)
        End If
        g.DrawString(s, f, Brushes.Black, Sx, 0)
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' For each race with a last-3f index, draws a hollow blue circle at that index. When the race
    ''' also has a speed index, it adds a vertical line from the circle to the speed-index height,
    ''' showing the gap. Both values are clamped to 0..100 above lngOrigin, and the legend sits at
    ''' 19/20 of the height.
    ''' </summary>
    Private Sub draw3fsisuu()
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.Blue, 1.2 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Dim Ppen2 As New Pen(Color.Blue, 1.7 * SizeScale)
        Ppen2.DashStyle = Drawing2D.DashStyle.Solid
        Dim f As New Font("MS UI Gothic", 10 * SizeScale)
        X2 = 0 : Y2 = 0
        If frm00Main.ComboBox1.Text = "上り指数" Then
            sizeKakeritu2 = 11 * sizeKakeritu * 1.3 * SizeScale
            Ppen = New Pen(Color.Blue, 1.2 * SizeScale * sizeKakeritu * 1.4)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
            Ppen2 = New Pen(Color.Blue, 1.7 * SizeScale * sizeKakeritu * 1.4)
            Ppen2.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 11 * SizeScale * 0.9
        End If
        If sizeKakeritu2 < 11 Then sizeKakeritu2 = 11
        Dim mStart As Integer
        If booKanri = True And booGraphTouzitu = True Then
            mStart = 0
        Else
            mStart = 1
        End If
        ' Races dated R_date are skipped unless booKanri is on, booInsta is off and
        ' booGraphTouzitu is on. This date check runs before the venue check.
        For retu = mStart To lngMaxRireki
            If (booKanri = True And booInsta = False And booGraphTouzitu = True) = False Then
                If U_date(U_no, retu) = R_date Then Continue For
            End If
            If U_zyo(U_no, retu) <> "" Then

                If U_sisuu3f(U_no, retu) <> 0 Then
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    Dim suuti02 As Single = U_sisuu3f(U_no, retu) - lngOrigin
                    If suuti02 > 100 Then
                        Y = 100
                    Else
                        If suuti02 < 0 Then
                            Y = 0
                        Else
                            Y = U_sisuu3f(U_no, retu) - lngOrigin
                        End If
                    End If
                    Y1 = Sy + Gh * ((100 - Y) / 100)
                    g.DrawEllipse(Ppen2, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                    If U_sisuu(U_no, retu) <> 0 Then
                        Dim suuti03 As Single = U_sisuu(U_no, retu) - lngOrigin
                        If suuti03 > 100 Then
                            Y = 100
                        Else
                            If suuti03 < 0 Then
                                Y = 0
                            Else
                                Y = U_sisuu(U_no, retu) - lngOrigin
                            End If
                        End If
                        ' Y2 here is the same race's speed-index height, not a previous point, so
                        ' this layer never joins races to one another.
                        Y2 = Sy + Gh * ((100 - Y) / 100)
                        g.DrawLine(Ppen, X1, Y1, X1, Y2)
                    End If

                Else
                    X2 = 0 : Y2 = 0
                End If
            End If

        Next
        X1 = 40 * SizeScale : Y1 = Sy + Gh * 19 / 20
        g2.DrawEllipse(Ppen2, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
        g2.DrawString("上り指数", f, Brushes.Blue, X1 + sizeKakeritu2 + 2, Y1 - 5)

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Draws the main speed-index line for U_no: clamped points joined in date order, blue for
    ''' U_siba 0 and green otherwise. Markers are hollow when booKanri is on, U_babasaHan is False,
    ''' booZyunkai is off and booInsta is off, and filled otherwise. An index of 0 breaks the line.
    ''' Races dated R_date are skipped under the same rule as draw3fsisuu, even though the loop
    ''' starts at index 0.
    ''' </summary>
    Private Sub drawSPsisuu()
        Dim sizeKakeritu2 As Single, X As Single, Y As Single
        Dim Ppen As New Pen(Color.Blue, 4 * SizeScale)
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Dim Ppen2 As New Pen(Color.Green, 4 * SizeScale)
        Ppen2.DashStyle = Drawing2D.DashStyle.Solid
        Dim f As New Font("MS UI Gothic", 10 * SizeScale)
        X2 = 0 : Y2 = 0
        If frm00Main.ComboBox1.Text = "スピード指数" Then
            sizeKakeritu2 = 16 * sizeKakeritu * 1.2 * SizeScale
            Ppen = New Pen(Color.Blue, 4 * SizeScale * sizeKakeritu * 1.3)
            Ppen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            sizeKakeritu2 = 16 * SizeScale * 0.9
        End If
        If sizeKakeritu2 < 16 Then sizeKakeritu2 = 16
        Dim mStart As Integer = 0
        For retu = mStart To lngMaxRireki
            If (booKanri = True And booInsta = False And booGraphTouzitu = True) = False Then
                If U_date(U_no, retu) = R_date Then Continue For
            End If
            If U_zyo(U_no, retu) <> "" Then
                If U_sisuu(U_no, retu) <> 0 Then
                    X1 = Sx + Gw * (1 + (DateDiff(DateInterval.Day, R_date, U_date(U_no, retu)) - GraphShift) / tarKikan)
                    Dim suuti02 As Single = U_sisuu(U_no, retu) - lngOrigin
                    If suuti02 > 100 Then
                        Y = 100
                    Else
                        If suuti02 < 0 Then
                            Y = 0
                        Else
                            Y = U_sisuu(U_no, retu) - lngOrigin
                        End If
                    End If
                    Y1 = Sy + Gh * ((100 - Y) / 100)

                    If X2 > 0 Then
                        g.DrawLine(Ppen, X1, Y1, X2, Y2)
                    End If

                    If booKanri = True And U_babasaHan(U_no, retu) = False And booZyunkai = False And booInsta = False Then
                        If U_siba(U_no, retu) = 0 Then
                            g.DrawEllipse(Ppen, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                        Else
                            g.DrawEllipse(Ppen2, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                        End If
                    Else
                        If U_siba(U_no, retu) = 0 Then
                            g.FillEllipse(Brushes.Blue, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                        Else
                            g.FillEllipse(Brushes.Green, X1 - sizeKakeritu2 / 2, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
                        End If
                    End If
                    Dim zyotext As String
                    If Mid(U_zyo(U_no, retu), 1, 1) = "Ｊ" Then
                        zyotext = Mid(U_zyo(U_no, retu), 1, 2)
                    Else
                        zyotext = Mid(U_zyo(U_no, retu), 1, 1)
                    End If
                    suuti02 = U_sisuu(U_no, retu) - lngOrigin
                    If suuti02 > 98 Then
                    Else
                        If R_zyo <> U_zyo(U_no, retu) Then
                        Else
                        End If
                    End If

                    X2 = X1 : Y2 = Y1
                Else
                    X2 = 0 : Y2 = 0
                End If
            End If
        Next
        X1 = 40 * SizeScale : Y1 = Sy + Gh * 17 / 20
        g2.FillEllipse(Brushes.Blue, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
        g2.DrawString("SP指数:ダート", f, Brushes.Blue, X1 + sizeKakeritu2 + 2, Y1 - 5)


        X1 = 40 * SizeScale : Y1 = Sy + Gh * 18 / 20
        g2.FillEllipse(Brushes.Green, X1 - sizeKakeritu2 / 2 + 3, Y1 - sizeKakeritu2 / 2, sizeKakeritu2, sizeKakeritu2)
        g2.DrawString("SP指数:芝", f, Brushes.Green, X1 + sizeKakeritu2 + 2, Y1 - 5)

        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Draws the plot grid: the outer frame, dotted horizontals at each tenth with a solid middle
    ''' line, value labels, dotted verticals every 14 days, date labels every 70 days and a
    ''' baseline. It needs Sx, Sy, Gw and Gh set first, and it overwrites X1..Y2 and retu.
    ''' </summary>
    Private Sub 罫線()
        '最外枠---------------------
        Dim Ppen As New Pen(Color.Black, 2 * SizeScale) : X1 = Sx : Y1 = Sy : X2 = Sx + Gw : Y2 = Sy + Gh
        g.DrawRectangle(Ppen, X1, Y1, X2 - X1, Y2 - Y1)
        '10--------------------
        Ppen = New Pen(Color.Black, 0.5 * SizeScale) : Ppen.DashStyle = Drawing2D.DashStyle.Dot
        For gyo = 1 To 9
            X1 = Sx : X2 = Sx + Gw : Y1 = Sy + Gh / 10 * gyo : Y2 = Y1
            g.DrawLine(Ppen, X1, Y1, X2, Y2)
        Next
        Ppen.DashStyle = Drawing2D.DashStyle.Solid
        For gyo = 10 \ 2 To 10 \ 2
            X1 = Sx : X2 = Sx + Gw : Y1 = Sy + Gh / 10 * gyo : Y2 = Y1
            g.DrawLine(Ppen, X1, Y1, X2, Y2)
        Next

        'Y軸コメント-------------------
        Dim f As New Font("MS UI Gothic", 10 * SizeScale)
        ' For gyo 0..9 the labels run from 100+lngOrigin at the top down to 10+lngOrigin at 9/10
        ' height, with none at the bottom edge. X1 0 puts them in the left margin, 5 px above each
        ' line.
        For gyo = 0 To 9
            X1 = 0 : Y1 = Sy + Gh / 10 * gyo - 5
            g.DrawString((10 - gyo) * 10 + lngOrigin, f, Brushes.Black, X1, Y1)
        Next

        'X軸---------------------
        retu = tarKikan / 14
        Ppen.DashStyle = Drawing2D.DashStyle.Dot
        For gyo = 1 To retu
            X1 = Sx + Gw / retu * gyo : X2 = X1 : Y1 = Sy : Y2 = Y1 + Gh
            g.DrawLine(Ppen, X1, Y1, X2, Y2)
        Next

        'X軸目盛り
        retu = tarKikan / 70
        For gyo = 0 To retu
            Dim growth As Object
            If gyo = retu Then
                If GraphShift = 0 Then
                    growth = 10
                Else
                    growth = -10
                End If
            Else
                growth = 0
            End If
            X1 = Sx + Gw / retu * gyo - 10 - growth : Y1 = Sy + Gh + 5
            ' Label dates start at R_date - tarKikan + GraphShift + 15 and step by 70 days.
            g.DrawString(Format(R_date.AddDays(-1 * tarKikan + 70 * gyo + GraphShift + 15), "M/d"), f, Brushes.Black, X1, Y1)
        Next

        '基本指数線
        Dim suuti As Single
        ' The baseline uses the same scale as the index points but is not clamped. Example:
        ' baseSisuu 60 with lngOrigin 20 gives 40, so Y1 = Sy + Gh*0.6.
        suuti = baseSisuu - lngOrigin
        Y1 = Sy + Gh * ((100 - suuti) / 100)
        X1 = Sx : X2 = Sx + Gw
        Dim kisyuP As New Pen(Color.Yellow, 5)
        Ppen.DashStyle = Drawing2D.DashStyle.Dot
        g.DrawLine(kisyuP, X1, Y1, X2, Y1)

        Exit Sub
    End Sub


End Module
End Namespace
