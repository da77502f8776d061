' Turns one entry's row of the suitability grid gridTekiseiMoto on frm00Main into two views: a
' radar chart of nine scores in Chart1 and an 18-row, two-column summary in DataGridView2.
' iniTekiseiChart must run first. It fills ComboBox2 with one item per entry, and subTekiseiChart
' then selects item tarNo - 1 and reads grid row tarNo. subTekiseiChart reads the even grid
' columns 2 to 18 as percentages for the chart. It then walks the same columns in pairs, with text
' in odd columns 1 to 17 and the value in the following even column, to fill the table.
' Module-level values R_baba, U_taizyu, tekiseiBabaAll and tekiseiTaizyuAll switch the
' track-condition and body-weight items to fallback content when the first two hold zero.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting


Namespace NarTipsterGOLD
Module Module56

    ''' <summary>
    ''' Fills Chart1 and DataGridView2 for entry tarNo, which is both the 1-based entry number and
    ''' the row index read from gridTekiseiMoto; row 0 of that grid holds the column captions used
    ''' in the table. tarNo must lie from 1 to the number of ComboBox2 items, or the SelectedIndex
    ''' assignment fails. It ends by hiding the source grid and showing the two built views.
    ''' </summary>
    Public Sub subTekiseiChart(ByVal tarNo As Integer)

        ' Chart source table: column 0 holds each spoke's axis label and column "Uma" its value.
        ' The series setup below depends on this exact layout and on "Uma" being the only value
        ' column.
        Dim tbl As New DataTable
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim drow As DataRow
        ' Holds each spoke's value as a fraction; Val returns Double, so the result is narrowed to
        ' Single here.
        Dim f As Single

        ' iniTekiseiChart adds ComboBox2 items in entry order starting from 1, so entry n sits at
        ' index n - 1. This keeps the selector in step with the entry being charted.
        frm00Main.ComboBox2.SelectedIndex = tarNo - 1

        '-------
        'データ取得
        '-------
        tbl.Columns.Add(" ")
        tbl.Columns.Add("Uma")
        ' i steps by 2 before each read, so the nine rows take gridTekiseiMoto columns 2, 4, ...,
        ' 18. The odd columns in between carry text shown only in the table below.
        i = 0
        f = 0

        drow = tbl.NewRow
        drow.Item(0) = "能力"
        i = i + 2
        ' Val parses the leading number of the cell text and yields 0 for empty or non-numeric
        ' text, so a blank cell plots as 0. Dividing by 100 turns a percentage into the fraction
        ' the Y axis expects: a cell of "85" gives 0.85, which is shown as 85%.
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "展開"
        i = i + 2
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "距離"
        i = i + 2
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "枠順"
        i = i + 2
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "騎手"
        i = i + 2
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "開催場"
        i = i + 2
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "馬場"
        i = i + 2
        ' When R_baba is 0 the grid cell is ignored and 0.6 is plotted. That equals the Y-axis
        ' minimum set below, so the spoke sits on the innermost ring. Any other value, including a
        ' negative one, reads column 14.
        If R_baba = 0 Then
            f = 0.6
        Else
            f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        End If
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "体重"
        i = i + 2
        ' Same fallback for the weight spoke: when U_taizyu(tarNo, 0) equals 0, 0.6 is plotted
        ' instead of column 16.
        If U_taizyu(tarNo, 0) = 0 Then
            f = 0.6
        Else
            f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        End If
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        drow = tbl.NewRow
        drow.Item(0) = "間隔"
        i = i + 2
        ' The last spoke reads column 18. Adding or removing a spoke means keeping this step of 2
        ' in line with the column pairs the table uses below.
        f = Val(frm00Main.gridTekiseiMoto.Item(i, tarNo).Value) / 100
        drow.Item("Uma") = f
        tbl.Rows.Add(drow)

        '----------------------
        '各項目のデータ設定
        '----------------------
        Dim chtr As Chart = frm00Main.Chart1
        Dim seriesName As String

        ' Series are cleared before rebinding so repeated calls do not stack a second "Uma"
        ' series. The Series("Uma") lookups below rely on there being exactly one.
        chtr.Series.Clear()
        ' Points come from this bound table through the XValueMember and YValueMembers names set
        ' in the loop.
        chtr.DataSource = tbl
        ' ２：各系列に対してプロパティを設定
        For k = 1 To tbl.Columns.Count - 1
            ' The loop starts at column 1 to skip the label column, so with the table built above
            ' it runs once, for "Uma". The chart-wide background, border and legend settings
            ' inside it are reapplied on each pass.
            seriesName = tbl.Columns(k).ColumnName
            ' 系列、チャートタイプをセット
            chtr.Series.Add(seriesName)
            chtr.Series(seriesName).ChartType = DataVisualization.Charting.SeriesChartType.Radar
            ' x軸、ｙ軸の項目名をセット
            chtr.Series(seriesName).XValueMember = tbl.Columns(0).ColumnName
            ' Y values come from the column whose name matches the series name, so the two must
            ' stay equal.
            chtr.Series(seriesName).YValueMembers = seriesName
            chtr.BackGradientStyle = DataVisualization.Charting.GradientStyle.None
            chtr.BackColor = Color.White
            chtr.BorderColor = chtr.BackColor
            ' With a single series the legend is switched off; Legends(0) must already exist on
            ' Chart1 or this index fails.
            chtr.Legends(0).Enabled = False
        Next

        ' A transparent fill with a 7-pixel dark-blue border draws the radar as an outline only,
        ' so the grid rings stay visible inside it.
        chtr.Series("Uma").Color = Color.Transparent
        chtr.Series("Uma").BorderColor = Color.DarkBlue
        chtr.Series("Uma").BorderWidth = 7


        '----------------------
        '軸の設定
        '----------------------

        chtr.ChartAreas(0).BackColor = Color.White

        With chtr.ChartAreas(0).AxisY
            ' A range of 0.6 to 1.2 with major lines every 0.2 gives rings at 0.6, 0.8, 1.0 and
            ' 1.2, plus dashed minor rings every 0.1. The 0.6 fallback values above land on the
            ' innermost ring.
            .Maximum = 1.2
            .Minimum = 0.6
            .Interval = 0.2
            .MajorGrid.LineWidth = 4
            .MajorGrid.LineColor = Color.DarkGray
            .MinorGrid.Enabled = True
            .MinorGrid.Interval = 0.1
            .MinorGrid.LineDashStyle = ChartDashStyle.Dash
            .MinorGrid.LineColor = Color.DarkGray
            ' Ring labels use the "#0%" format set just below, so 0.8 is shown as 80% and 1.2 as
            ' 120%.
            .LabelStyle.Font = New Font("ＭＳ ゴシック", 12, FontStyle.Regular)
            ' 値(段階ごとの目盛り文字)にフォーマット指定(例⇒#0%)
            .LabelStyle.Format = "#0%"
        End With

        With chtr.ChartAreas(0).AxisX
            .LabelStyle.Font = New Font("ＭＳ ゴシック", 14, FontStyle.Bold)
        End With


        '----------------

        frm00Main.DataGridView2.RowCount = 18
        ' The table layout is fixed at 18 rows: nine items, each with a header row at an even
        ' index and a detail row directly below it.
        frm00Main.DataGridView2.ColumnCount = 2
        frm00Main.DataGridView2.Columns(0).Width = 140
        frm00Main.DataGridView2.Columns(1).Width = 160
        frm00Main.DataGridView2.BorderStyle = BorderStyle.None
        frm00Main.DataGridView2.RowHeadersVisible = False
        frm00Main.DataGridView2.ColumnHeadersVisible = False
        frm00Main.DataGridView2.DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 12)
        frm00Main.DataGridView2.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        ' Row 0's centred alignment does not show, because each cell's own Style.Alignment set
        ' later takes precedence over row defaults.
        frm00Main.DataGridView2.Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm00Main.DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        frm00Main.DataGridView2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        frm00Main.DataGridView2.DefaultCellStyle.SelectionBackColor = Color.Navy
        frm00Main.DataGridView2.DefaultCellStyle.SelectionForeColor = Color.White

        ' Wrapping in both columns, together with AllCells row autosizing, lets long text make a
        ' row taller instead of being cut off at the fixed widths of 140 and 160.
        For j = 0 To frm00Main.DataGridView2.ColumnCount - 1
            frm00Main.DataGridView2.Columns(j).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Next

        '------------
        i = 0
        ' Every item repeats the header-row pattern. Column 0 gets the item name in bold white on
        ' navy, and column 1 gets a light-blue summary built from gridTekiseiMoto column i + 1 of
        ' row tarNo.
        frm00Main.DataGridView2(0, i).Value = "絶対能力"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' i is 0 here, so the average index comes from column 1.
        frm00Main.DataGridView2(1, i).Value = "平均指数：" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' Detail-row pattern: the caption is the header text stored in gridTekiseiMoto row 0 at
        ' column i + 1. The value is column i + 2 of row tarNo, the same column plotted as the
        ' matching spoke. For i = 0 these are columns 1 and 2.
        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        '------------
        i = i + 2
        frm00Main.DataGridView2(0, i).Value = "展開適性"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim ss1 As String
        ' Single-letter running-style codes are expanded to full words. Any other value, including
        ' an empty cell, leaves ss1 empty, so only the prefix is shown. With Option Strict Off,
        ' the Object cell value is compared with the strings late-bound.
        Select Case frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
            Case "逃"
                ss1 = "逃げ"
            Case "先"
                ss1 = "先行"
            Case "差"
                ss1 = "差し"
            Case "追"
                ss1 = "追込"
            Case Else
                ss1 = ""
        End Select

        frm00Main.DataGridView2(1, i).Value = "脚質：" & ss1
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' From this item on, detail captions use size 11 instead of 12. With i = 2, caption and
        ' value come from columns 3 and 4.
        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        '------------
        i = i + 2
        frm00Main.DataGridView2(0, i).Value = "距離"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' With i = 4, the summary reads column 5 and the detail row reads columns 5 and 6.
        frm00Main.DataGridView2(1, i).Value = "延短：" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        '------------
        i = i + 2
        frm00Main.DataGridView2(0, i).Value = "枠順"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        frm00Main.DataGridView2(1, i).Value = "枠番：" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        '------------
        i = i + 2
        frm00Main.DataGridView2(0, i).Value = "騎手"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Concatenating with an empty string turns the cell value into text before it is stored.
        frm00Main.DataGridView2(1, i).Value = "" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        '------------
        i = i + 2
        frm00Main.DataGridView2(0, i).Value = "開催場"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        frm00Main.DataGridView2(1, i).Value = "" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        '------------
        i = i + 2
        ' With i = 12, a positive R_baba shows the usual summary and detail from columns 13 and
        ' 14. Zero or a negative value takes the else branch, which replaces both with a
        ' not-announced note and a four-way breakdown.
        If R_baba > 0 Then
            frm00Main.DataGridView2(0, i).Value = "馬場状態"
            frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
            frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            frm00Main.DataGridView2(1, i).Value = "" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
            frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
            frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
            frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
            frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
            frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            ' The item name is the same in both branches; only the summary and detail content
            ' differ.
            frm00Main.DataGridView2(0, i).Value = "馬場状態"
            frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
            frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            frm00Main.DataGridView2(1, i).Value = "馬場 未発表"
            frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
            frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
            frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            ' The caption lists four track states in the same order as tekiseiBabaAll indexes 1 to
            ' 4, which are formatted next.
            frm00Main.DataGridView2(0, i + 1).Value = "良：稍：重：不"
            frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Each fraction is formatted as a whole percent and joined with full-width colons:
            ' 0.25, 0.3, 0.1 and 0.05 give "25%：30%：10%：5%". "0%" and "#0%" render alike, since
            ' both keep at least one digit. The 9-point font fits this longer string into the
            ' 160-pixel column.
            frm00Main.DataGridView2(1, i + 1).Value = Format(tekiseiBabaAll(tarNo, 1), "0%") & "：" & Format(tekiseiBabaAll(tarNo, 2), "#0%") & "：" & Format(tekiseiBabaAll(tarNo, 3), "#0%") & "：" & Format(tekiseiBabaAll(tarNo, 4), "#0%")
            frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 9, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        End If

        '------------
        i = i + 2
        ' With i = 14, a positive U_taizyu(tarNo, 0) shows columns 15 and 16. Otherwise a
        ' not-announced note and a three-way breakdown from tekiseiTaizyuAll indexes 1 to 3 take
        ' their place: 0.4, 0.35 and 0.25 give "40%：35%：25%".
        If U_taizyu(tarNo, 0) > 0 Then
            frm00Main.DataGridView2(0, i).Value = "馬体重"
            frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
            frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            frm00Main.DataGridView2(1, i).Value = "" & frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
            frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
            frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
            frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
            frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
            frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            frm00Main.DataGridView2(0, i).Value = "馬体重"
            frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
            frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            frm00Main.DataGridView2(1, i).Value = "馬体重 未発表"
            frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
            frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
            frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            frm00Main.DataGridView2(0, i + 1).Value = "馬体重 増：無：減"
            frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
            frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
            frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.DataGridView2(1, i + 1).Value = Format(tekiseiTaizyuAll(tarNo, 1), "0%") & "：" & Format(tekiseiTaizyuAll(tarNo, 2), "#0%") & "：" & Format(tekiseiTaizyuAll(tarNo, 3), "#0%")
            frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 9, System.Drawing.FontStyle.Regular)
            frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        '------------
        i = i + 2
        frm00Main.DataGridView2(0, i).Value = "レース間隔"
        frm00Main.DataGridView2(0, i).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i).Style.Font = New System.Drawing.Font("MSゴシック", 13, System.Drawing.FontStyle.Bold)
        frm00Main.DataGridView2(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim ss2 As String


        ' With i = 16, column 17 holds an interval code. The five listed codes map to labels, and
        ' anything else leaves ss2 empty, so the cell shows only the prefix.
        Select Case frm00Main.gridTekiseiMoto.Item(i + 1, tarNo).Value
            Case "Rentou"
                ss2 = "連闘"
            Case "1Kaisai"
                ss2 = "中1開催"
            Case "2Kaisai"
                ss2 = "中2開催"
            Case "Yasumi"
                ss2 = "休み明け"
            Case "Tataki2"
                ss2 = "叩き2走"
            Case Else
                ss2 = ""
        End Select

        frm00Main.DataGridView2(1, i).Value = "間隔：" & ss2
        frm00Main.DataGridView2(1, i).Style.BackColor = Color.LightSkyBlue
        frm00Main.DataGridView2(1, i).Style.ForeColor = Color.Black
        frm00Main.DataGridView2(1, i).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        frm00Main.DataGridView2(0, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 1, 0).Value
        frm00Main.DataGridView2(0, i + 1).Style.BackColor = Color.Navy
        frm00Main.DataGridView2(0, i + 1).Style.ForeColor = Color.White
        frm00Main.DataGridView2(0, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 11, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(0, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Column 18 is the same cell the last spoke plotted; here it is shown as raw text rather
        ' than divided by 100.
        frm00Main.DataGridView2(1, i + 1).Value = frm00Main.gridTekiseiMoto.Item(i + 2, tarNo).Value
        frm00Main.DataGridView2(1, i + 1).Style.Font = New System.Drawing.Font("MSゴシック", 12, System.Drawing.FontStyle.Regular)
        frm00Main.DataGridView2(1, i + 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Showing the chart and table and hiding gridTekiseiMoto swaps the source grid out for the
        ' built views.
        frm00Main.DataGridView2.Visible = True
        frm00Main.gridTekiseiMoto.Visible = False
        frm00Main.Chart1.Visible = True

        ' Refresh forces an immediate repaint, so the new chart and table appear before control
        ' returns to the caller.
        frm00Main.Refresh()
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox2 with one item per number from 1 to R_tousuu, in order, so each item's
    ''' index is its number minus 1; subTekiseiChart relies on this. sirusi and U_name are read at
    ''' indexes 1 to R_tousuu and must cover that range.
    ''' </summary>
    Public Sub iniTekiseiChart()
        Dim i As Integer
        Dim t As String

        ' Clearing first keeps the list from growing across repeated calls.
        frm00Main.ComboBox2.Items.Clear()
        For i = 1 To R_tousuu
            ' An empty mark is shown as "-": with sirusi(3) empty, item 3 reads "-3番" followed by
            ' U_name(3).
            If sirusi(i) = "" Then
                t = "-"
            Else
                t = sirusi(i)
            End If
            frm00Main.ComboBox2.Items.Add(t & Format(i, "#0") & "番" & U_name(i))
        Next
        ' Selects the first item. When R_tousuu is below 1 the list is empty, and setting index 0
        ' throws ArgumentOutOfRangeException.
        frm00Main.ComboBox2.SelectedIndex = 0

    End Sub

End Module
End Namespace
