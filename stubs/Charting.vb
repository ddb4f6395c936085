' Stand-in for the System.Windows.Forms.DataVisualization.Charting library, because Mono's
' System.Windows.Forms.DataVisualization throws NotImplementedException. It holds only what the
' program's code uses: a Control that keeps series of points, axes, custom labels and cursors,
' paints them as lines or columns, and lets the user drag a selection on the X axis.

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Holds series of points grouped into stacked chart areas and paints each area in a fixed
    ''' order: grid, cursor selections, series, axis lines, ticks, labels and titles, then the
    ''' cursor lines. Series, areas, axes and points keep an Owner back-reference that their
    ''' collections set on insert, so a property or collection change reaches Chart.Changed, which
    ''' invalidates the control directly or, from another thread, through a single pending
    ''' BeginInvoke. Each paint copies every axis's Minimum and Maximum into ViewLo and ViewHi, and
    ''' DrawArea records PlotRect. The mouse handlers map pixels to values with those stored views
    ''' and rectangles, so before the first paint a click falls in no area and moves no cursor.
    ''' Automatic axis ends come from the data of the series shown in the area, with Y axes widened
    ''' to take in zero.
    ''' </summary>
    Public Enum SeriesChartType
        Line
        FastLine
        Column
    End Enum

    Public Enum ChartDashStyle
        Dash
        DashDot
        DashDotDot
        Dot
        Solid
    End Enum

    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum

    Public Enum AxisType
        Primary
        Secondary
    End Enum

    Public Enum ChartValueType
        Auto
        [Double]
        Int32
        DateTime
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Number
        Milliseconds
        Seconds
        Minutes
        Hours
        Days
    End Enum

    <Flags>
    Public Enum GridTickTypes
        None = 0
        TickMark = 1
        Gridline = 2
        All = 3
    End Enum

    Public Enum LabelOutsidePlotAreaStyle
        Yes
        No
        [Partial]
    End Enum

    Public Enum TickMarkStyle
        None
        OutsideArea
        InsideArea
        AcrossAxis
    End Enum

    ''' <summary>One X value and its Y values (only the first Y is drawn).</summary>
    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0.0}
        ''' <summary>Empty means the series colour.</summary>
        Public Property Color As Color = Color.Empty

        Public Sub New()
        End Sub

        Public Sub New(xValue As Double, yValue As Double)
            Me.XValue = xValue
            YValues = {yValue}
        End Sub

        Friend ReadOnly Property Y As Double
            Get
                If YValues Is Nothing OrElse YValues.Length = 0 Then Return Double.NaN
                Return YValues(0)
            End Get
        End Property
    End Class

    Public Class DataPointCollection
        Inherits Global.System.Collections.ObjectModel.Collection(Of DataPoint)
        Friend Owner As Series

        ''' <summary>Adds a point; a DateTime X is stored as its OLE Automation date.</summary>
        Public Function AddXY(xValue As Object, ParamArray yValue As Object()) As Integer
            Dim p As New DataPoint With {.XValue = Chart.ToDouble(xValue)}
            If yValue IsNot Nothing AndAlso yValue.Length > 0 Then
                p.YValues = yValue.Select(Function(v) Chart.ToDouble(v)).ToArray()
            End If
            Add(p)
            Return Count - 1
        End Function

        ''' <summary>First point from startIndex with the largest "X", "Y"/"Y1", "Y2"... value.</summary>
        Public Function FindMaxByValue(Optional useValue As String = "Y", Optional startIndex As Integer = 0) As DataPoint
            Return FindBy(useValue, startIndex, 1)
        End Function

        Public Function FindMinByValue(Optional useValue As String = "Y", Optional startIndex As Integer = 0) As DataPoint
            Return FindBy(useValue, startIndex, -1)
        End Function

        Private Function FindBy(useValue As String, startIndex As Integer, sign As Integer) As DataPoint
            Dim key = If(useValue, "Y").Trim().ToUpperInvariant()
            Dim yIndex = 0
            If key.StartsWith("Y") AndAlso key.Length > 1 Then yIndex = Integer.Parse(key.Substring(1)) - 1
            Dim best As DataPoint = Nothing
            Dim bestValue = 0.0
            For i = Math.Max(0, startIndex) To Count - 1
                Dim p = Item(i)
                Dim v As Double
                If key = "X" Then
                    v = p.XValue
                ElseIf p.YValues IsNot Nothing AndAlso yIndex < p.YValues.Length Then
                    v = p.YValues(yIndex)
                Else
                    Continue For
                End If
                If Double.IsNaN(v) Then Continue For
                If best Is Nothing OrElse sign * (v - bestValue) > 0 Then
                    best = p
                    bestValue = v
                End If
            Next
            Return best
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            MyBase.InsertItem(index, item)
            Touch()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Touch()
        End Sub

        Private Sub Touch()
            If Owner IsNot Nothing AndAlso Owner.Owner IsNot Nothing Then Owner.Owner.Changed()
        End Sub
    End Class

    Public Class SmartLabelStyle
        ''' <summary>
        ''' Enabled is stored but never read: value labels are always drawn at their point. The
        ''' library's smart labels move labels that overlap each other or their points.
        ''' </summary>
        Public Property Enabled As Boolean = True
        Public Property AllowOutsidePlotArea As LabelOutsidePlotAreaStyle = LabelOutsidePlotAreaStyle.[Partial]
    End Class

    Public Class Series
        Friend Owner As Chart
        Private ReadOnly _custom As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            Me.New("")
        End Sub

        Public Sub New(name As String)
            Me.Name = name
            Points = New DataPointCollection With {.Owner = Me}
        End Sub

        Public Property Name As String
        ''' <summary>Name of the chart area; empty or unknown means the first area.</summary>
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property Color As Color = Color.Empty
        ''' <summary>Line width in pixels.</summary>
        Public Property BorderWidth As Integer = 1
        Public Property XValueType As ChartValueType = ChartValueType.Auto
        Public Property YAxisType As AxisType = AxisType.Primary
        Public Property IsValueShownAsLabel As Boolean
        Public Property LabelAngle As Integer
        Public Property LabelFormat As String = ""
        Public Property LabelForeColor As Color = Color.Black
        Public Property LabelBackColor As Color = Color.Empty
        Public Property Font As Font = Chart.BaseFont
        Public ReadOnly Property SmartLabelStyle As New SmartLabelStyle
        Public ReadOnly Property Points As DataPointCollection

        ''' <summary>Custom properties by name; "PointWidth" (default 0.8) sets the column width.</summary>
        Default Public Property Item(name As String) As String
            Get
                Dim v As String = Nothing
                Return If(_custom.TryGetValue(name, v), v, "")
            End Get
            Set(value As String)
                _custom(name) = value
                If Owner IsNot Nothing Then Owner.Changed()
            End Set
        End Property
    End Class

    Public Class SeriesCollection
        Inherits Global.System.Collections.ObjectModel.Collection(Of Series)
        Private ReadOnly _chart As Chart

        Friend Sub New(chart As Chart)
            _chart = chart
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                For Each s In Me
                    If s.Name = name Then Return s
                Next
                Throw New ArgumentException("No series named '" & name & "'.")
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Owner = _chart
            MyBase.InsertItem(index, item)
            _chart.Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Item(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _chart.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each s In Me
                s.Owner = Nothing
            Next
            MyBase.ClearItems()
            _chart.Changed()
        End Sub
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        ''' <summary>0 or NaN means the axis interval.</summary>
        Public Property Interval As Double = Double.NaN
        Public Property LineColor As Color = Color.Black
        Public Property LineWidth As Integer = 1
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class TickMark
        Inherits Grid
        Public Property TickMarkStyle As TickMarkStyle = Charting.TickMarkStyle.OutsideArea
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
        ''' <summary>.NET format string; on a DateTime X axis it formats the date.</summary>
        Public Property Format As String = ""
        Public Property Font As Font = Chart.BaseFont
    End Class

    Public Class AxisScaleView
        ''' <summary>
        ''' Zoomable is stored but never read here. A selection drag only sets SelectionStart and
        ''' SelectionEnd and never changes ViewLo or ViewHi. The library zooms a zoomable axis to
        ''' the user's selection.
        ''' </summary>
        Public Property Zoomable As Boolean = True
    End Class

    Public Class CustomLabel
        Public Property Text As String = ""
        Public Property FromPosition As Double
        Public Property ToPosition As Double
        Public Property ForeColor As Color = Color.Black
        Public Property GridTicks As GridTickTypes = GridTickTypes.None
    End Class

    Public Class CustomLabelsCollection
        Inherits Global.System.Collections.ObjectModel.Collection(Of CustomLabel)
        Friend Owner As Axis

        Protected Overrides Sub InsertItem(index As Integer, item As CustomLabel)
            MyBase.InsertItem(index, item)
            Owner.Touch()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Owner.Touch()
        End Sub
    End Class

    ''' <summary>Position in percent of the chart area; used only when Auto is False.</summary>
    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single = 100
        Public Property Height As Single = 100
    End Class

    Public Class Axis
        Friend Area As ChartArea
        Friend Kind As Integer            ' 0 = X, 1 = Y, 2 = Y2
        Friend ViewLo As Double = 0, ViewHi As Double = 1
        Private _min As Double = Double.NaN, _max As Double = Double.NaN, _interval As Double = 0
        Private _title As String = ""

        Friend Sub New(area As ChartArea, kind As Integer)
            Me.Area = area
            Me.Kind = kind
            CustomLabels = New CustomLabelsCollection With {.Owner = Me}
            MinorGrid.Enabled = False
        End Sub

        ''' <summary>NaN (the default) means automatic: read back, it is computed from the data.</summary>
        Public Property Minimum As Double
            Get
                ' An automatic end is computed from the current points on every read, so it is
                ' already known before any paint. The library returns NaN here until the chart has
                ' worked out its scale.
                Return If(Double.IsNaN(_min), AutoEnd(False), _min)
            End Get
            Set(value As Double)
                _min = value : Touch()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return If(Double.IsNaN(_max), AutoEnd(True), _max)
            End Get
            Set(value As Double)
                _max = value : Touch()
            End Set
        End Property

        ''' <summary>0 or NaN means automatic; counted in IntervalType units (Seconds on a date axis).</summary>
        Public Property Interval As Double
            Get
                Return _interval
            End Get
            Set(value As Double)
                _interval = value : Touch()
            End Set
        End Property

        Public Property Title As String
            Get
                Return _title
            End Get
            Set(value As String)
                _title = value : Touch()
            End Set
        End Property

        Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property Enabled As AxisEnabled = AxisEnabled.Auto
        Public Property TitleFont As Font = Chart.BaseFont
        ''' <summary>Kept only: axes are always drawn on the plot edges.</summary>
        Public Property Crossing As Double = Double.NaN
        Public Property IsMarksNextToAxis As Boolean = True
        ''' <summary>
        ''' IsMarksNextToAxis and IsLabelAutoFit are stored but never read. The library's label
        ''' auto-fit can shrink or angle labels to make them fit, but here labels keep their font
        ''' and are skipped when they overlap.
        ''' </summary>
        Public Property IsLabelAutoFit As Boolean = True
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        ''' <summary>
        ''' No code path draws the minor grid, even when its Enabled is set to True, whereas the
        ''' library draws minor grid lines for an enabled minor grid.
        ''' </summary>
        Public ReadOnly Property MinorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property ScaleView As New AxisScaleView
        Public ReadOnly Property CustomLabels As CustomLabelsCollection

        Friend Sub Touch()
            If Area IsNot Nothing AndAlso Area.Owner IsNot Nothing Then Area.Owner.Changed()
        End Sub

        ' The automatic end of the range: the data range (Y axes also take in 0 and are rounded out
        ' to a round step), kept on the right side of a fixed other end.
        Private Function AutoEnd(wantMax As Boolean) As Double
            Dim lo = Double.PositiveInfinity, hi = Double.NegativeInfinity
            If Area IsNot Nothing AndAlso Area.Owner IsNot Nothing Then
                For Each s In Area.Owner.SeriesIn(Area)
                    If Kind > 0 AndAlso (s.YAxisType = AxisType.Secondary) <> (Kind = 2) Then Continue For
                    For i = 0 To s.Points.Count - 1
                        Dim p = s.Points(i)
                        Dim v = If(Kind = 0, p.XValue, p.Y)
                        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Continue For
                        lo = Math.Min(lo, v)
                        hi = Math.Max(hi, v)
                    Next
                Next
            End If
            If lo > hi Then lo = 0 : hi = 1
            If Kind > 0 Then lo = Math.Min(lo, 0) : hi = Math.Max(hi, 0)
            If hi <= lo Then hi = lo + 1
            If Kind > 0 Then
                Dim st = Chart.Nice((hi - lo) / 5)
                lo = Math.Floor(lo / st) * st
                hi = Math.Ceiling(hi / st) * st
            End If
            If wantMax Then
                If Not Double.IsNaN(_min) AndAlso hi <= _min Then hi = _min + (hi - lo)
                Return hi
            End If
            If Not Double.IsNaN(_max) AndAlso lo >= _max Then lo = _max - (hi - lo)
            Return lo
        End Function

        Friend Sub TakeView()
            ViewLo = Minimum
            ViewHi = Maximum
            If Not (ViewHi > ViewLo) Then ViewHi = ViewLo + 1
        End Sub

        Friend Function ToPixel(v As Double, p As RectangleF) As Single
            Dim f = (v - ViewLo) / (ViewHi - ViewLo)
            Dim px = If(Kind = 0, p.Left + f * p.Width, p.Bottom - f * p.Height)
            Return CSng(Math.Max(-4000000.0, Math.Min(4000000.0, px)))
        End Function

        Friend Function FromPixel(pt As Point, p As RectangleF) As Double
            Dim f = If(Kind = 0, (pt.X - p.Left) / p.Width, (p.Bottom - pt.Y) / p.Height)
            Return Math.Max(ViewLo, Math.Min(ViewHi, ViewLo + f * (ViewHi - ViewLo)))
        End Function
    End Class

    Public Class Cursor
        ''' <summary>NaN until the user clicks in the plot.</summary>
        Public Property Position As Double = Double.NaN
        Public Property SelectionStart As Double = Double.NaN
        Public Property SelectionEnd As Double = Double.NaN
        ''' <summary>Snapping step in IntervalType units; 0 turns snapping off.</summary>
        Public Property Interval As Double = 1
        Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property IntervalOffsetType As DateTimeIntervalType = DateTimeIntervalType.Auto
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        Public Property LineColor As Color = Color.Red
        Public Property LineWidth As Integer = 1
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property SelectionColor As Color = Color.LightGray

        Friend Function Snap(v As Double) As Double
            Dim st = Chart.ToUnits(Interval, IntervalType)
            If st > 0 AndAlso Not Double.IsInfinity(st) Then v = Math.Round(v / st) * st
            Return v
        End Function
    End Class

    Public Class CursorEventArgs
        Inherits EventArgs

        Public Sub New(area As ChartArea, ax As Axis)
            ChartArea = area
            Axis = ax
        End Sub

        Public ReadOnly Property ChartArea As ChartArea
        Public ReadOnly Property Axis As Axis
    End Class

    Public Class ChartArea
        Friend Owner As Chart
        Friend PlotRect As RectangleF

        Public Sub New()
            Me.New("")
        End Sub

        Public Sub New(name As String)
            Me.Name = name
            AxisX = New Axis(Me, 0)
            AxisY = New Axis(Me, 1)
            AxisY2 = New Axis(Me, 2)
        End Sub

        Public Property Name As String
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        ''' <summary>Secondary Y axis on the right, for series with YAxisType = Secondary.</summary>
        Public ReadOnly Property AxisY2 As Axis
        Public ReadOnly Property CursorX As New Cursor
        Public ReadOnly Property CursorY As New Cursor
        Public ReadOnly Property InnerPlotPosition As New ElementPosition
    End Class

    Public Class ChartAreaCollection
        Inherits Global.System.Collections.ObjectModel.Collection(Of ChartArea)
        Private ReadOnly _chart As Chart

        Friend Sub New(chart As Chart)
            _chart = chart
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ChartArea)
            item.Owner = _chart
            MyBase.InsertItem(index, item)
            _chart.Changed()
        End Sub
    End Class

    ''' <summary>
    ''' The chart control. Areas are stacked top to bottom. A left-button drag in the plot moves the
    ''' user-enabled cursors and, when IsUserSelectionEnabled, sets SelectionStart/SelectionEnd;
    ''' releasing the button raises CursorPositionChanged once per such cursor (X first).
    ''' </summary>
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Friend Shared ReadOnly BaseFont As New Font("Microsoft Sans Serif", 8.0F)
        ''' <summary>
        ''' A series with an empty Color takes a colour from this list by its index in Series,
        ''' wrapping after six. These colours differ from the library's default palette.
        ''' </summary>
        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.DarkOrange, Color.ForestGreen,
            Color.Crimson, Color.MediumPurple, Color.Teal}
        Private Const TickLen As Single = 5
        Private _initializing As Boolean
        Private _pending As Integer
        Private _dragArea As ChartArea

        ''' <summary>
        ''' This is the only cursor event. Nothing is raised during a drag, and a selection is
        ''' reported through this event on release. The library also raises CursorPositionChanging
        ''' while dragging, and it reports selections through SelectionRangeChanging and
        ''' SelectionRangeChanged.
        ''' </summary>
        Public Event CursorPositionChanged As EventHandler(Of CursorEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw, True)
            Series = New SeriesCollection(Me)
            ChartAreas = New ChartAreaCollection(Me)
        End Sub

        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property ChartAreas As ChartAreaCollection

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Changed()
        End Sub

        ' Repaint after a change; changes may come from a worker thread.
        Friend Sub Changed()
            If _initializing OrElse IsDisposed OrElse Not IsHandleCreated Then Return
            If Not InvokeRequired Then
                Invalidate()
            ElseIf Threading.Interlocked.Exchange(_pending, 1) = 0 Then
                BeginInvoke(New MethodInvoker(Sub()
                                                  _pending = 0
                                                  Invalidate()
                                              End Sub))
            End If
        End Sub

        ' ---- helpers shared by the element classes ----

        Friend Shared Function ToDouble(v As Object) As Double
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Double.NaN
            If TypeOf v Is Date Then Return CDate(v).ToOADate()
            Return Convert.ToDouble(v)
        End Function

        ''' <summary>An interval in the given unit, as axis units (days for date units).</summary>
        Friend Shared Function ToUnits(interval As Double, unit As DateTimeIntervalType) As Double
            Select Case unit
                Case DateTimeIntervalType.Milliseconds : Return interval / 86400000.0
                Case DateTimeIntervalType.Seconds : Return interval / 86400.0
                Case DateTimeIntervalType.Minutes : Return interval / 1440.0
                Case DateTimeIntervalType.Hours : Return interval / 24.0
                Case Else : Return interval
            End Select
        End Function

        ''' <summary>The round step (1, 2 or 5 times a power of ten) at or above x.</summary>
        Friend Shared Function Nice(x As Double) As Double
            If Not (x > 0) OrElse Double.IsInfinity(x) Then Return 1
            Dim mag = Math.Pow(10, Math.Floor(Math.Log10(x)))
            Dim n = x / mag
            Return mag * If(n <= 1, 1, If(n <= 2, 2, If(n <= 5, 5, 10)))
        End Function

        Friend Function SeriesIn(a As ChartArea) As List(Of Charting.Series)
            Dim first = ChartAreas.Count > 0 AndAlso ChartAreas(0) Is a
            Dim result As New List(Of Charting.Series)
            For Each s In Series
                If s.ChartArea = a.Name OrElse (first AndAlso Not ChartAreas.Any(Function(x) x.Name = s.ChartArea)) Then result.Add(s)
            Next
            Return result
        End Function

        Private Shared Function FormatValue(v As Double, fmt As String) As String
            Try
                If String.IsNullOrEmpty(fmt) Then Return Math.Round(v, 9).ToString()
                If fmt.Contains("{") Then Return String.Format(fmt, v)
                Return v.ToString(fmt)
            Catch ex As FormatException
                Return v.ToString()
            End Try
        End Function

        Private Shared Function MakePen(c As Color, width As Integer, style As ChartDashStyle) As Pen
            Dim pen As New Pen(If(width <= 0, Color.Transparent, c), Math.Max(1, width))
            Select Case style
                Case ChartDashStyle.Dash : pen.DashStyle = DashStyle.Dash
                Case ChartDashStyle.DashDot : pen.DashStyle = DashStyle.DashDot
                Case ChartDashStyle.DashDotDot : pen.DashStyle = DashStyle.DashDotDot
                Case ChartDashStyle.Dot : pen.DashStyle = DashStyle.Dot
            End Select
            Return pen
        End Function

        ' Axis values from the view minimum at the given interval (or the axis interval, or a round
        ' automatic one), at most 200 of them.
        Private Shared Function Steps(ax As Axis, interval As Double) As List(Of Double)
            Dim width = ax.ViewHi - ax.ViewLo
            If Double.IsNaN(interval) OrElse interval <= 0 Then interval = ax.Interval
            Dim st = If(Double.IsNaN(interval) OrElse interval <= 0, Nice(width / 5), ToUnits(interval, ax.IntervalType))
            If Not (st > 0) OrElse Double.IsInfinity(st) Then st = width
            If width / st > 200 Then st *= Math.Ceiling(width / st / 200)
            Dim result As New List(Of Double)
            For k = 0 To 200
                Dim v = ax.ViewLo + k * st
                If v > ax.ViewHi + st * 0.000001 Then Exit For
                result.Add(v)
            Next
            Return result
        End Function

        Private Shared Sub AcrossPlot(g As Graphics, pen As Pen, ax As Axis, v As Double, p As RectangleF)
            Dim px = ax.ToPixel(v, p)
            If ax.Kind = 0 Then g.DrawLine(pen, px, p.Top, px, p.Bottom) Else g.DrawLine(pen, p.Left, px, p.Right, px)
        End Sub

        Private Shared Sub Tick(g As Graphics, pen As Pen, kind As Integer, pos As Single, p As RectangleF, outer As Single, inner As Single)
            Select Case kind
                Case 0 : g.DrawLine(pen, pos, p.Bottom - inner, pos, p.Bottom + outer)
                Case 1 : g.DrawLine(pen, p.Left - outer, pos, p.Left + inner, pos)
                Case Else : g.DrawLine(pen, p.Right - inner, pos, p.Right + outer, pos)
            End Select
        End Sub

        ' Text around (x, y) turned by angle degrees; 0 sits centred above, other angles run away
        ' from the point (-90 reads upwards).
        Private Shared Sub DrawTurned(g As Graphics, text As String, font As Font, fore As Color, back As Color,
                                      x As Single, y As Single, angle As Single, centred As Boolean)
            Dim sz = g.MeasureString(text, font)
            Dim state = g.Save()
            g.TranslateTransform(x, y)
            g.RotateTransform(angle)
            Dim rr As RectangleF
            If centred Then
                rr = New RectangleF(-sz.Width / 2, 0, sz.Width, sz.Height)
            ElseIf angle = 0 Then
                rr = New RectangleF(-sz.Width / 2, -sz.Height - 2, sz.Width, sz.Height)
            Else
                rr = New RectangleF(If(angle < 0, 2, -sz.Width - 2), -sz.Height / 2, sz.Width, sz.Height)
            End If
            If Not back.IsEmpty Then
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, rr)
                End Using
            End If
            Using b As New SolidBrush(fore)
                g.DrawString(text, font, b, rr.Location)
            End Using
            g.Restore(state)
        End Sub

        ' ---- painting ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ChartAreas.Count = 0 Then Return
            Try
                Dim h = ClientSize.Height / CSng(ChartAreas.Count)
                For i = 0 To ChartAreas.Count - 1
                    DrawArea(e.Graphics, ChartAreas(i), New RectangleF(0, i * h, ClientSize.Width, h))
                Next
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidOperationException OrElse
                                       TypeOf ex Is Runtime.InteropServices.ExternalException
                ' Points changed on another thread while painting, or GDI+ refused a shape; the
                ' next paint catches up.
            End Try
        End Sub

        Private Sub DrawArea(g As Graphics, a As ChartArea, r As RectangleF)
            Dim list = SeriesIn(a)
            Dim y2On = a.AxisY2.Enabled = AxisEnabled.True OrElse
                (a.AxisY2.Enabled = AxisEnabled.Auto AndAlso list.Any(Function(s) s.YAxisType = AxisType.Secondary))
            Dim ip = a.InnerPlotPosition
            Dim p As RectangleF
            If ip.Auto Then
                ' With Auto, the plot keeps fixed margins of 70 pixels left, 10 top, 50 bottom,
                ' and 70 or 20 right depending on whether the secondary axis is shown. A wide
                ' label or a title can therefore spill outside the area. The library sizes the
                ' plot to fit the labels and titles.
                p = RectangleF.FromLTRB(r.Left + 70, r.Top + 10, r.Right - If(y2On, 70, 20), r.Bottom - 50)
            Else
                p = New RectangleF(r.X + r.Width * ip.X / 100, r.Y + r.Height * ip.Y / 100,
                                   r.Width * ip.Width / 100, r.Height * ip.Height / 100)
            End If
            a.PlotRect = p
            If p.Width < 2 OrElse p.Height < 2 Then Return
            Dim axes = {a.AxisX, a.AxisY, a.AxisY2}
            Dim shown = {a.AxisX.Enabled <> AxisEnabled.False, a.AxisY.Enabled <> AxisEnabled.False, y2On}
            For Each ax In axes
                ax.TakeView()
            Next

            For i = 0 To 2
                Dim grid = axes(i).MajorGrid
                If Not shown(i) OrElse Not grid.Enabled Then Continue For
                Using pen = MakePen(grid.LineColor, grid.LineWidth, grid.LineDashStyle)
                    For Each v In Steps(axes(i), grid.Interval)
                        AcrossPlot(g, pen, axes(i), v, p)
                    Next
                End Using
            Next
            DrawSelection(g, a.CursorX, a.AxisX, p)
            DrawSelection(g, a.CursorY, a.AxisY, p)

            For Each s In list
                DrawSeries(g, s, a, p, r)
            Next

            Using pen As New Pen(Color.Black)
                If shown(0) Then g.DrawLine(pen, p.Left, p.Bottom, p.Right, p.Bottom)
                If shown(1) Then g.DrawLine(pen, p.Left, p.Top, p.Left, p.Bottom)
                If shown(2) Then g.DrawLine(pen, p.Right, p.Top, p.Right, p.Bottom)
            End Using
            Dim isDate = list.Any(Function(s) s.XValueType = ChartValueType.DateTime)
            For i = 0 To 2
                If shown(i) Then DrawAxis(g, axes(i), p, r, i = 0 AndAlso isDate)
            Next
            DrawCursor(g, a.CursorX, a.AxisX, p)
            DrawCursor(g, a.CursorY, a.AxisY, p)
        End Sub

        Private Shared Sub DrawSelection(g As Graphics, c As Cursor, ax As Axis, p As RectangleF)
            If Double.IsNaN(c.SelectionStart) OrElse Double.IsNaN(c.SelectionEnd) OrElse c.SelectionStart = c.SelectionEnd Then Return
            Dim p1 = ax.ToPixel(c.SelectionStart, p), p2 = ax.ToPixel(c.SelectionEnd, p)
            Dim rr = If(ax.Kind = 0, RectangleF.FromLTRB(Math.Min(p1, p2), p.Top, Math.Max(p1, p2), p.Bottom),
                                     RectangleF.FromLTRB(p.Left, Math.Min(p1, p2), p.Right, Math.Max(p1, p2)))
            rr.Intersect(p)
            Using b As New SolidBrush(c.SelectionColor)
                g.FillRectangle(b, rr)
            End Using
        End Sub

        Private Shared Sub DrawCursor(g As Graphics, c As Cursor, ax As Axis, p As RectangleF)
            If Double.IsNaN(c.Position) OrElse c.Position < ax.ViewLo OrElse c.Position > ax.ViewHi OrElse c.LineWidth <= 0 Then Return
            Using pen = MakePen(c.LineColor, c.LineWidth, c.LineDashStyle)
                AcrossPlot(g, pen, ax, c.Position, p)
            End Using
        End Sub

        Private Sub DrawSeries(g As Graphics, s As Charting.Series, a As ChartArea, p As RectangleF, r As RectangleF)
            Dim yAx = If(s.YAxisType = AxisType.Secondary, a.AxisY2, a.AxisY)
            Dim col = If(s.Color.IsEmpty, Palette(Series.IndexOf(s) Mod Palette.Length), s.Color)
            Dim n = s.Points.Count
            Dim xs(n - 1) As Single, ys(n - 1) As Single, vals(n - 1) As Double, cs(n - 1) As Color
            For i = 0 To n - 1
                Dim pt = s.Points(i)
                vals(i) = pt.Y
                xs(i) = If(Double.IsNaN(pt.XValue), Single.NaN, a.AxisX.ToPixel(pt.XValue, p))
                ys(i) = If(Double.IsNaN(vals(i)), Single.NaN, yAx.ToPixel(vals(i), p))
                cs(i) = If(pt.Color.IsEmpty, col, pt.Color)
            Next
            Dim baseY = yAx.ToPixel(Math.Max(yAx.ViewLo, Math.Min(yAx.ViewHi, 0)), p)

            g.SetClip(p)
            Select Case s.ChartType
                Case SeriesChartType.Column
                    ' Width: PointWidth times the smallest X spacing (one X unit for a single point).
                    Dim dx = Double.MaxValue
                    For i = 1 To n - 1
                        Dim d = Math.Abs(s.Points(i).XValue - s.Points(i - 1).XValue)
                        If d > 0 Then dx = Math.Min(dx, d)
                    Next
                    If dx = Double.MaxValue Then dx = 1
                    Dim pw = 0.8
                    Double.TryParse(s("PointWidth"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, pw)
                    Dim w = CSng(Math.Max(1, Math.Min(p.Width, dx / (a.AxisX.ViewHi - a.AxisX.ViewLo) * p.Width * pw)))
                    For i = 0 To n - 1
                        If Single.IsNaN(xs(i)) OrElse Single.IsNaN(ys(i)) Then Continue For
                        Using b As New SolidBrush(cs(i))
                            ' Every column series is centred on its X value, so several column
                            ' series in one area paint over one another in Series order. The
                            ' library places columns from different series side by side.
                            g.FillRectangle(b, xs(i) - w / 2, Math.Min(ys(i), baseY), w, Math.Max(1, Math.Abs(ys(i) - baseY)))
                        End Using
                    Next
                Case Else
                    DrawLines(g, s, xs, ys, cs)
            End Select
            g.ResetClip()

            If s.IsValueShownAsLabel Then
                g.SetClip(If(s.SmartLabelStyle.AllowOutsidePlotArea = LabelOutsidePlotAreaStyle.No, p, r))
                For i = 0 To n - 1
                    If Single.IsNaN(xs(i)) OrElse Single.IsNaN(ys(i)) OrElse xs(i) < p.Left OrElse xs(i) > p.Right Then Continue For
                    Dim y = If(s.ChartType = SeriesChartType.Column, Math.Min(ys(i), baseY), ys(i))
                    DrawTurned(g, FormatValue(vals(i), s.LabelFormat), s.Font, s.LabelForeColor, s.LabelBackColor, xs(i), y, s.LabelAngle, False)
                Next
                g.ResetClip()
            End If
        End Sub

        ' Lines through the points in order; a point's own colour paints the segment reaching it,
        ' and a point without a Y value breaks the line.
        Private Shared Sub DrawLines(g As Graphics, s As Charting.Series, xs As Single(), ys As Single(), cs As Color())
            Dim run As New List(Of PointF)
            Dim runColor = Color.Empty
            For i = 0 To xs.Length - 1
                If Single.IsNaN(xs(i)) OrElse Single.IsNaN(ys(i)) Then
                    Flush(g, s, run, runColor)
                    Continue For
                End If
                If run.Count > 0 AndAlso cs(i) <> runColor Then
                    Dim last = run(run.Count - 1)
                    Flush(g, s, run, runColor)
                    run.Add(last)
                End If
                runColor = cs(i)
                run.Add(New PointF(xs(i), ys(i)))
            Next
            Flush(g, s, run, runColor)
        End Sub

        Private Shared Sub Flush(g As Graphics, s As Charting.Series, run As List(Of PointF), c As Color)
            If run.Count >= 2 Then
                Using pen As New Pen(c, Math.Max(1, s.BorderWidth))
                    g.DrawLines(pen, run.ToArray())
                End Using
            End If
            run.Clear()
        End Sub

        ' Tick marks, labels (custom labels replace the automatic ones) and title of one axis.
        Private Shared Sub DrawAxis(g As Graphics, ax As Axis, p As RectangleF, r As RectangleF, isDate As Boolean)
            Dim tm = ax.MajorTickMark
            If tm.Enabled AndAlso tm.TickMarkStyle <> TickMarkStyle.None Then
                Dim outer = If(tm.TickMarkStyle = TickMarkStyle.InsideArea, 0, TickLen)
                Dim inner = If(tm.TickMarkStyle = TickMarkStyle.OutsideArea, 0, TickLen)
                Using pen = MakePen(tm.LineColor, tm.LineWidth, tm.LineDashStyle)
                    For Each v In Steps(ax, tm.Interval)
                        Tick(g, pen, ax.Kind, ax.ToPixel(v, p), p, outer, inner)
                    Next
                End Using
            End If

            Dim extent As Single = 0
            If ax.LabelStyle.Enabled Then
                Dim font = ax.LabelStyle.Font
                Dim labels = ax.CustomLabels.ToArray()
                If labels.Length > 0 Then
                    Dim eps = (ax.ViewHi - ax.ViewLo) * 0.000001
                    For Each cl In labels
                        Dim c = (cl.FromPosition + cl.ToPosition) / 2
                        If c < ax.ViewLo - eps OrElse c > ax.ViewHi + eps Then Continue For
                        Dim pos = ax.ToPixel(c, p)
                        If (cl.GridTicks And GridTickTypes.TickMark) <> 0 Then Tick(g, Pens.Black, ax.Kind, pos, p, TickLen, 0)
                        If (cl.GridTicks And GridTickTypes.Gridline) <> 0 Then
                            Using pen = MakePen(ax.MajorGrid.LineColor, ax.MajorGrid.LineWidth, ax.MajorGrid.LineDashStyle)
                                AcrossPlot(g, pen, ax, c, p)
                            End Using
                        End If
                        PutLabel(g, ax.Kind, cl.Text, font, cl.ForeColor, pos, p, extent, Single.NaN, False)
                    Next
                Else
                    Dim last = Single.NaN
                    For Each v In Steps(ax, Double.NaN)
                        Dim text As String
                        If isDate Then
                            Try
                                text = DateTime.FromOADate(v).ToString(If(String.IsNullOrEmpty(ax.LabelStyle.Format), "G", ax.LabelStyle.Format))
                            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException
                                text = ""
                            End Try
                        Else
                            text = FormatValue(v, ax.LabelStyle.Format)
                        End If
                        PutLabel(g, ax.Kind, text, font, Color.Black, ax.ToPixel(v, p), p, extent, last, True)
                    Next
                End If
            End If

            If String.IsNullOrEmpty(ax.Title) Then Return
            Dim sz = g.MeasureString(ax.Title, ax.TitleFont)
            Dim mid = p.Top + p.Height / 2
            Select Case ax.Kind
                Case 0
                    Using b As New SolidBrush(Color.Black)
                        g.DrawString(ax.Title, ax.TitleFont, b, p.Left + (p.Width - sz.Width) / 2,
                                     Math.Min(p.Bottom + TickLen + extent + 3, r.Bottom - sz.Height))
                    End Using
                Case 1
                    DrawTurned(g, ax.Title, ax.TitleFont, Color.Black, Color.Empty,
                               Math.Max(r.Left + 1, p.Left - TickLen - extent - 4 - sz.Height), mid, -90, True)
                Case Else
                    DrawTurned(g, ax.Title, ax.TitleFont, Color.Black, Color.Empty,
                               Math.Min(r.Right - 1, p.Right + TickLen + extent + 4 + sz.Height), mid, 90, True)
            End Select
        End Sub

        ' One axis label beside the plot at pixel pos. With check, a label overlapping the previous
        ' one (values rising) is skipped. extent collects the label depth for the title.
        Private Shared Sub PutLabel(g As Graphics, kind As Integer, text As String, font As Font, c As Color, pos As Single,
                                    p As RectangleF, ByRef extent As Single, ByRef last As Single, check As Boolean)
            If String.IsNullOrEmpty(text) Then Return
            Dim sz = g.MeasureString(text, font)
            Dim rr As RectangleF
            Select Case kind
                Case 0 : rr = New RectangleF(pos - sz.Width / 2, p.Bottom + TickLen + 1, sz.Width, sz.Height)
                Case 1 : rr = New RectangleF(p.Left - TickLen - 2 - sz.Width, pos - sz.Height / 2, sz.Width, sz.Height)
                Case Else : rr = New RectangleF(p.Right + TickLen + 2, pos - sz.Height / 2, sz.Width, sz.Height)
            End Select
            If check Then
                If kind = 0 Then
                    If Not Single.IsNaN(last) AndAlso rr.Left < last + 2 Then Return
                    last = rr.Right
                Else
                    If Not Single.IsNaN(last) AndAlso rr.Bottom > last Then Return
                    last = rr.Top
                End If
            End If
            extent = Math.Max(extent, If(kind = 0, sz.Height, sz.Width))
            Using b As New SolidBrush(c)
                g.DrawString(text, font, b, rr.Location)
            End Using
        End Sub

        ' ---- mouse: cursors and selection ----

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            For Each a In ChartAreas
                If a.PlotRect.Contains(e.Location) Then
                    _dragArea = a
                    MoveCursors(a, e.Location, True)
                    Return
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragArea IsNot Nothing Then MoveCursors(_dragArea, e.Location, False)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim a = _dragArea
            If a Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
            _dragArea = Nothing
            MoveCursors(a, e.Location, False)
            For Each pair In {Tuple.Create(a.CursorX, a.AxisX), Tuple.Create(a.CursorY, a.AxisY)}
                Dim c = pair.Item1
                If c.IsUserEnabled OrElse c.IsUserSelectionEnabled Then
                    RaiseEvent CursorPositionChanged(Me, New CursorEventArgs(a, pair.Item2))
                End If
            Next
        End Sub

        Private Sub MoveCursors(a As ChartArea, pt As Point, starting As Boolean)
            For Each pair In {Tuple.Create(a.CursorX, a.AxisX), Tuple.Create(a.CursorY, a.AxisY)}
                Dim c = pair.Item1
                If Not (c.IsUserEnabled OrElse c.IsUserSelectionEnabled) Then Continue For
                Dim v = c.Snap(pair.Item2.FromPixel(pt, a.PlotRect))
                c.Position = v
                If c.IsUserSelectionEnabled Then
                    If starting Then c.SelectionStart = v
                    c.SelectionEnd = v
                End If
            Next
            Invalidate()
        End Sub
    End Class

End Namespace
