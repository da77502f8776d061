' Stand-in for the Chart control of System.Windows.Forms.DataVisualization, which Mono ships
' unimplemented (its BeginInit throws): the members the program sets, and a plain radar drawing
' of each series from its DataSource table.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Radar = 25
    End Enum

    Public Enum GradientStyle
        None = 0
    End Enum

    Public Enum ChartDashStyle
        Dash = 1
    End Enum

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property Interval As Double
        Public Property LineWidth As Integer = 1
        Public Property LineColor As Color = Color.Gray
        Public Property LineDashStyle As ChartDashStyle
    End Class

    Public Class LabelStyle
        Public Property Font As Font
        Public Property Format As String = ""
    End Class

    Public Class Axis
        Public Property Maximum As Double = Double.NaN
        ''' <summary>
        ''' Minimum starts at 0 in this stub, while the real Axis starts at NaN and takes its
        ''' minimum from the data.
        ''' </summary>
        Public Property Minimum As Double = 0
        Public Property Interval As Double
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
        Public ReadOnly Property LabelStyle As New LabelStyle
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public Property BackColor As Color = Color.White
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Legend
        Public Property Name As String
        Public Property Enabled As Boolean = True
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        Public Property ChartType As SeriesChartType
        Public Property XValueMember As String
        Public Property YValueMembers As String
        Public Property Color As Color = Color.SteelBlue
        Public Property BorderColor As Color = Color.SteelBlue
        Public Property BorderWidth As Integer = 1
    End Class

    Public Class SeriesCollection
        Inherits List(Of Series)

        ''' <summary>
        ''' A name already in the collection is added again here, while the real collection throws
        ''' ArgumentException for a duplicate name.
        ''' </summary>
        Public Overloads Function Add(name As String) As Series
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function

        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                ' A name not in the collection gives Nothing in this stub, unlike the real
                ' indexer, which throws ArgumentException.
                Return Find(Function(s) s.Name = name)
            End Get
        End Property
    End Class

    Public Class Chart
        Inherits Control
        Implements Global.System.ComponentModel.ISupportInitialize

        Public ReadOnly Property ChartAreas As New List(Of ChartArea)
        Public ReadOnly Property Legends As New List(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection
        Public Property DataSource As Object
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub SaveImage(fileName As String, format As ImageFormat)
            Using bmp As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                bmp.Save(fileName, format)
            End Using
        End Sub

        ''' <summary>Each ring is one interval of AxisY from Minimum to Maximum; each table row is a spoke.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim tbl = TryCast(DataSource, DataTable)
            If tbl Is Nothing OrElse tbl.Rows.Count = 0 OrElse ChartAreas.Count = 0 Then Return
            Dim g = e.Graphics, ax = ChartAreas(0).AxisY
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim n = tbl.Rows.Count, r = Math.Min(Width, Height) / 2.0F - 40, c As New PointF(Width / 2.0F, Height / 2.0F)
            Dim lo = ax.Minimum, hi = If(Double.IsNaN(ax.Maximum), lo + 1, ax.Maximum)
            Dim at = Function(i As Integer, v As Double) As PointF
                         Dim a = -Math.PI / 2 + 2 * Math.PI * i / n, k = CSng(Math.Max(0, Math.Min(1, (v - lo) / (hi - lo))) * r)
                         Return New PointF(c.X + k * CSng(Math.Cos(a)), c.Y + k * CSng(Math.Sin(a)))
                     End Function
            Dim stepY = If(ax.Interval > 0, ax.Interval, (hi - lo) / 4)
            Dim f As Font = If(ChartAreas(0).AxisX.LabelStyle.Font, Font)
            Using gridPen As New Pen(ax.MajorGrid.LineColor, 1)
                For v = lo + stepY To hi + stepY / 2 Step stepY
                    g.DrawPolygon(gridPen, Enumerable.Range(0, n).Select(Function(i) at(i, v)).ToArray())
                Next
                For i = 0 To n - 1
                    g.DrawLine(gridPen, c, at(i, hi))
                    Dim p = at(i, hi + (hi - lo) * 0.12)
                    Dim label = CStr(tbl.Rows(i)(0))
                    Dim sz = g.MeasureString(label, f)
                    g.DrawString(label, f, Brushes.Black, p.X - sz.Width / 2, p.Y - sz.Height / 2)
                Next
            End Using
            ' Every series is drawn as a filled radar polygon whatever its ChartType, and no
            ' legend is drawn, unlike the real control.
            For Each s In Series
                If Not tbl.Columns.Contains(s.YValueMembers) Then Continue For
                Dim pts = Enumerable.Range(0, n).Select(Function(i) at(i, Val(tbl.Rows(i)(s.YValueMembers)))).ToArray()
                Using b As New SolidBrush(s.Color), p As New Pen(s.BorderColor, s.BorderWidth)
                    g.FillPolygon(b, pts)
                    g.DrawPolygon(p, pts)
                End Using
            Next
        End Sub
    End Class
End Namespace
