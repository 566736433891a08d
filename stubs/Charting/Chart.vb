' STAND-IN for the framework's System.Windows.Forms.DataVisualization.Charting chart, whose Mono build
' throws NotImplementedException from Chart.BeginInit. It holds only the members that
' ControlRecordsSetViewer uses and draws plainly: column series against the primary Y axis, line
' series against the secondary Y axis, grids, axis titles and a legend, scaled to the points shown.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum AxisType
        Primary
        Secondary
    End Enum

    ''' <summary>
    ''' Only Column and FastLine exist here, while the library's SeriesChartType offers many more
    ''' chart types.
    ''' </summary>
    Public Enum SeriesChartType
        Column
        FastLine
    End Enum

    Public Enum ChartDashStyle
        Solid
        Dot
    End Enum

    Public Class NamedCollection(Of T As {Class})
        Inherits Collection(Of T)
        Private ReadOnly _GetName As Func(Of T, String)

        Friend Sub New(get_name As Func(Of T, String))
            _GetName = get_name
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Dim found As T = Me.FirstOrDefault(Function(x) _GetName(x) = name)
                If found Is Nothing Then Throw New ArgumentException($"'{name}' is not in the collection.")
                Return found
            End Get
        End Property
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class LabelStyle
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class AxisScaleView
        ''' <summary>
        ''' ZoomReset does nothing in this stub, unlike the library, where it restores the axis view
        ''' from before the last zoom.
        ''' </summary>
        Public Sub ZoomReset()
        End Sub
    End Class

    Public Class Axis
        Public Property Title As String = ""
        Public Property TitleFont As Font = Control.DefaultFont
        Public Property TitleForeColor As Color = Color.Black
        Public Property LineColor As Color = Color.Black
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property ScaleView As New AxisScaleView
        Friend Minimum As Double
        Friend Maximum As Double = 1
    End Class

    ''' <summary>
    ''' These settings are only stored here, while in the library they let the user move the cursor
    ''' and select a range on the chart.
    ''' </summary>
    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        Public Property Interval As Double
    End Class

    Public Class ChartArea
        Public Property Name As String = ""
        Public Property BackColor As Color = Color.Transparent
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisX2 As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisY2 As New Axis
        Public ReadOnly Property CursorY As New Cursor
        Friend Chart As Chart

        ''' <summary>Fits the axes to the points of the series drawn in this area, then redraws.</summary>
        Public Sub RecalculateAxesScale()
            If Chart Is Nothing Then Return
            Dim mine = Chart.Series.Where(Function(s) s.ChartArea = "" OrElse s.ChartArea = Name).ToList
            Dim xs = mine.SelectMany(Function(s) s.Points).Select(Function(p) p.XValue).ToList
            AxisX.Minimum = If(xs.Count > 0, xs.Min - 0.5, 0)
            AxisX.Maximum = If(xs.Count > 0, xs.Max + 0.5, 1)
            FitY(AxisY, mine.Where(Function(s) s.YAxisType = AxisType.Primary))
            FitY(AxisY2, mine.Where(Function(s) s.YAxisType = AxisType.Secondary))
            Chart.Invalidate()
        End Sub

        Private Shared Sub FitY(axis As Axis, series As IEnumerable(Of Series))
            Dim ys = series.SelectMany(Function(s) s.Points).Select(Function(p) p.YValue).ToList
            Dim top As Double = If(ys.Count > 0, Math.Max(ys.Max, 0), 1)
            If top <= 0 Then top = 1
            ' Round the top up to 1, 2 or 5 times a power of ten, so the five grid steps are even.
            Dim magnitude As Double = Math.Pow(10, Math.Floor(Math.Log10(top)))
            Dim nice As Double = {1, 2, 5, 10}.Select(Function(m) m * magnitude).First(Function(v) v >= top)
            axis.Minimum = Math.Min(0, If(ys.Count > 0, ys.Min, 0))
            axis.Maximum = nice
        End Sub
    End Class

    Public Class Legend
        Public Property Name As String = ""
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font = Control.DefaultFont
        Public Property IsTextAutoFit As Boolean = True
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Public Sub AddXY(x As Object, y As Object)
            Add(New DataPoint With {.XValue = Convert.ToDouble(x), .YValue = Convert.ToDouble(y)})
        End Sub
    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property Font As Font = Control.DefaultFont
        Public Property YAxisType As AxisType = AxisType.Primary
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property BorderWidth As Integer = 1
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class ChartAreaCollection
        Inherits NamedCollection(Of ChartArea)
        Private ReadOnly _Chart As Chart

        Friend Sub New(chart As Chart)
            MyBase.New(Function(a) a.Name)
            _Chart = chart
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ChartArea)
            item.Chart = _Chart
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.DodgerBlue, Color.Orange, Color.OrangeRed, Color.LimeGreen}
        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Legends As New NamedCollection(Of Legend)(Function(l) l.Name)
        Public ReadOnly Property Series As New NamedCollection(Of Series)(Function(s) s.Name)

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Private Function ColorOf(s As Series) As Color
            Return Palette(Series.IndexOf(s) Mod Palette.Length)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            If ChartAreas.Count = 0 Then Return
            ' Only the first chart area and the first legend are drawn here, while the library's
            ' chart draws every area and legend in its collections.
            Dim area As ChartArea = ChartAreas(0)
            Dim legend As Legend = If(Legends.Count > 0, Legends(0), Nothing)

            ' The legend takes the right edge; the plot keeps margins for labels and titles.
            Dim legend_width As Integer = 0
            If legend IsNot Nothing AndAlso Series.Count > 0 Then
                legend_width = CInt(Series.Max(Function(s) g.MeasureString(s.Name, legend.Font).Width)) + 34
            End If
            Dim plot As New Rectangle(60, 12, Math.Max(10, Width - 120 - legend_width), Math.Max(10, Height - 56))
            Using b As New SolidBrush(area.BackColor)
                g.FillRectangle(b, plot)
            End Using

            Dim has_secondary As Boolean = Series.Any(Function(s) s.YAxisType = AxisType.Secondary)
            ' Axis ranges here change only when RecalculateAxesScale is called, while the library
            ' fits its axes to the data on its own by default.
            Dim x_of = Function(x As Double) plot.Left + CSng((x - area.AxisX.Minimum) / (area.AxisX.Maximum - area.AxisX.Minimum) * plot.Width)
            Dim y_of = Function(axis As Axis, y As Double) plot.Bottom - CSng((y - axis.Minimum) / (axis.Maximum - axis.Minimum) * plot.Height)

            ' Grids and labels: five steps on each Y axis, one line per whole X value.
            For i As Integer = 0 To 5
                DrawYGrid(g, area.AxisY, plot, i, plot.Left - 4, StringAlignment.Far, y_of)
                If has_secondary Then DrawYGrid(g, area.AxisY2, plot, i, plot.Right + 4, StringAlignment.Near, y_of)
            Next
            For x As Double = Math.Ceiling(area.AxisX.Minimum) To area.AxisX.Maximum
                Dim px As Single = x_of(x)
                If area.AxisX.MajorGrid.Enabled Then
                    Using p As Pen = GridPen(area.AxisX.MajorGrid)
                        g.DrawLine(p, px, plot.Top, px, plot.Bottom)
                    End Using
                End If
                DrawText(g, x.ToString, Font, area.AxisX.LabelStyle.ForeColor, px, plot.Bottom + 2, StringAlignment.Center, StringAlignment.Near)
            Next

            ' Columns stand side by side around their X value; lines join their points.
            Dim columns = Series.Where(Function(s) s.ChartType = SeriesChartType.Column).ToList
            Dim slot As Single = CSng(plot.Width / Math.Max(1, area.AxisX.Maximum - area.AxisX.Minimum) * 0.8 / Math.Max(1, columns.Count))
            For Each s As Series In Series
                Dim axis As Axis = If(s.YAxisType = AxisType.Primary, area.AxisY, area.AxisY2)
                Using b As New SolidBrush(ColorOf(s)), p As New Pen(ColorOf(s), Math.Max(1, s.BorderWidth))
                    If s.ChartType = SeriesChartType.Column Then
                        Dim offset As Single = (columns.IndexOf(s) - columns.Count / 2.0F) * slot
                        For Each pt As DataPoint In s.Points
                            Dim top As Single = y_of(axis, Math.Max(pt.YValue, 0))
                            Dim bottom As Single = y_of(axis, Math.Max(axis.Minimum, 0))
                            g.FillRectangle(b, x_of(pt.XValue) + offset, top, slot, Math.Max(0, bottom - top))
                        Next
                    ElseIf s.Points.Count > 1 Then
                        g.DrawLines(p, s.Points.Select(Function(pt) New PointF(x_of(pt.XValue), y_of(axis, pt.YValue))).ToArray)
                    End If
                End Using
            Next

            ' Axis lines and titles.
            Using p As New Pen(area.AxisX.LineColor)
                g.DrawLine(p, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            End Using
            Using p As New Pen(area.AxisY.LineColor)
                g.DrawLine(p, plot.Left, plot.Top, plot.Left, plot.Bottom)
            End Using
            DrawText(g, area.AxisX.Title, area.AxisX.TitleFont, area.AxisX.TitleForeColor, plot.Left + plot.Width / 2.0F, plot.Bottom + 20, StringAlignment.Center, StringAlignment.Near)
            DrawText(g, area.AxisY.Title, area.AxisY.TitleFont, area.AxisY.TitleForeColor, 2, plot.Top - 12, StringAlignment.Near, StringAlignment.Near)
            If has_secondary Then
                Using p As New Pen(area.AxisY2.LineColor)
                    g.DrawLine(p, plot.Right, plot.Top, plot.Right, plot.Bottom)
                End Using
                DrawText(g, area.AxisY2.Title, area.AxisY2.TitleFont, area.AxisY2.TitleForeColor, plot.Right + 4, plot.Top - 12, StringAlignment.Near, StringAlignment.Near)
            End If

            If legend_width > 0 Then
                Dim box As New Rectangle(Width - legend_width - 4, plot.Top, legend_width, Series.Count * 18 + 6)
                Using b As New SolidBrush(legend.BackColor)
                    g.FillRectangle(b, box)
                End Using
                For i As Integer = 0 To Series.Count - 1
                    Using b As New SolidBrush(ColorOf(Series(i)))
                        g.FillRectangle(b, box.Left + 4, box.Top + 6 + i * 18, 20, 10)
                    End Using
                    DrawText(g, Series(i).Name, legend.Font, legend.ForeColor, box.Left + 28, box.Top + 3 + i * 18, StringAlignment.Near, StringAlignment.Near)
                Next
            End If
        End Sub

        Private Sub DrawYGrid(g As Graphics, axis As Axis, plot As Rectangle, step_index As Integer, label_x As Single, align As StringAlignment, y_of As Func(Of Axis, Double, Single))
            Dim value As Double = axis.Minimum + (axis.Maximum - axis.Minimum) * step_index / 5
            Dim py As Single = y_of(axis, value)
            If axis.MajorGrid.Enabled Then
                Using p As Pen = GridPen(axis.MajorGrid)
                    g.DrawLine(p, plot.Left, py, plot.Right, py)
                End Using
            End If
            DrawText(g, value.ToString("0.##"), Font, axis.LabelStyle.ForeColor, label_x, py, align, StringAlignment.Center)
        End Sub

        Private Shared Function GridPen(grid As Grid) As Pen
            Return New Pen(grid.LineColor) With {.DashStyle = If(grid.LineDashStyle = ChartDashStyle.Dot, DashStyle.Dot, DashStyle.Solid)}
        End Function

        Private Shared Sub DrawText(g As Graphics, text As String, font As Font, color As Color, x As Single, y As Single, h As StringAlignment, v As StringAlignment)
            Using b As New SolidBrush(color), f As New StringFormat With {.Alignment = h, .LineAlignment = v}
                g.DrawString(text, font, b, x, y, f)
            End Using
        End Sub
    End Class

End Namespace
