' Shows measured samples as numbered columns in a chart, with optional horizontal lines for
' process limits. Each write to Sample adds a column at the next X position and colours it against
' the limits. It can also refit the Y range from the data, and it widens the X range when the
' samples reach its end. The Y axis is kept in raw units through the Real properties, while its
' labels show raw values times the factor passed to YMaxVisualD; the Visual values only decide
' whether SetLabels redraws those labels. Text boxes and a checkbox let the user set the X and Y
' ranges by hand or leave the Y range to autosize.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class EnergyFitGraph
    ''' <summary>
    ''' Column series of samples; the constructor adds it to the chart first, so Chart1.Series(0)
    ''' refers to it.
    ''' </summary>
    Private newseries As New Series("SerieDati")
    Private _ymaxRealD As Double = 0
    Private _ymaxVisualD As Double = 0
    Private _yminRealD As Double = 0
    Private _yminVisualD As Double = 0
    Dim _xmax As Integer = 0
    Dim _xmin As Integer = 0
    Dim _ytitle As String = String.Empty
    ''' <summary>
    ''' X value given to the next sample: it starts at 1, goes up by one per sample and returns to 1
    ''' on reset.
    ''' </summary>
    Dim counter As Integer = 1
    ''' <summary>
    ''' Set by the X-box KeyPress handler and read by XMax_TXT_TextChanged to decide whether typed
    ''' bounds reach X_Max and X_Min.
    ''' </summary>
    Dim charok As Boolean = True
    Private _precision As String = String.Empty
    Private LimitsSeriesMax As New Series("LimitsMax")
    Private LimitsSeriesMin As New Series("LimitsMin")
    ''' <summary>
    ''' Bounds used both to colour samples and to draw the limit lines; SetLimits draws no line for
    ''' a bound equal to 0.
    ''' </summary>
    Private _processlimitmax, _processliminmin As Double
    Private _processlimitsactive As Boolean = False
    Private _limitschanged As Boolean = False
    ''' <summary>
    ''' Extreme points found by the last autosize; they stay Nothing until autosize runs with at
    ''' least one point in the series.
    ''' </summary>
    Private maxDataPoint, minDataPoint As DataPoint
    ''' <summary>
    ''' Ratio from raw Y values to label values, replaced on every write to YMaxVisualD.
    ''' </summary>
    Private MulFactor As Double = 1
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Chart1.Series.Clear()
        ' GRAPH PENDENTE
        With Chart1.ChartAreas(0).AxisX
            .Maximum = 50
            .Minimum = 0
            .Interval = 1
            .LabelStyle.Format = "#0"
            .IntervalType = DateTimeIntervalType.Number
            .Crossing = 0
            .MajorGrid.Interval = 1
            .MajorGrid.LineWidth = 1
            .MajorGrid.LineColor = Color.LightGray
            .IsMarksNextToAxis = False
        End With
        With Chart1.ChartAreas(0).AxisY
            .Crossing = 0
            .IntervalType = DateTimeIntervalType.Number
            .MajorGrid.LineWidth = 1
            .MajorGrid.LineColor = Color.LightGray
            .LabelStyle.Format = "#0"
        End With

        'Line Max
        With LimitsSeriesMax
            .ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            .Color = Color.LightCoral
            .BorderWidth = 2
            .XValueType = DataVisualization.Charting.ChartValueType.Int32
        End With
        'Line Min
        With LimitsSeriesMin
            .ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            .Color = Color.LightCoral
            .BorderWidth = 2
            .XValueType = DataVisualization.Charting.ChartValueType.Int32
        End With

        With newseries
            .ChartType = DataVisualization.Charting.SeriesChartType.Column
            .XValueType = DataVisualization.Charting.ChartValueType.Int32
            .IsValueShownAsLabel = True
            .SmartLabelStyle.Enabled = False
            .LabelAngle = -90
            .Font = New Font("Arial", 12, FontStyle.Bold)
            .LabelForeColor = Color.Black
            .LabelBackColor = Color.Snow
        End With
        Chart1.ChartAreas(0).AxisY.Minimum = 0
        YMinRealD = 0
        Chart1.Series.Add(newseries)
        ' PointWidth 0.8 makes each column 80% of its slot, leaving gaps between neighbours.
        Chart1.Series(0)("PointWidth") = "0.8"
        Chart1.Series.Add(LimitsSeriesMax)
        Chart1.Series.Add(LimitsSeriesMin)
        Chart1.ChartAreas(0).AxisX.Title = "Sample"
    End Sub
    Public WriteOnly Property ProcessLimitMax As Double
        Set(ByVal value As Double)
            _processlimitmax = value
        End Set
    End Property
    Public WriteOnly Property ProcessLimitMin As Double
        Set(ByVal value As Double)
            _processliminmin = value
        End Set
    End Property
    Public WriteOnly Property ProcessLimitsActive As Boolean
        Set(ByVal value As Boolean)
            _processlimitsactive = value
        End Set
    End Property
    Public WriteOnly Property LimitsChanged As Boolean
        Set(ByVal value As Boolean)
            _limitschanged = value
        End Set
    End Property
    Public WriteOnly Property Precision As String
        Set(ByVal value As String)
            _precision = value
        End Set
    End Property
    Public Property X_Max() As Integer
        Get
            Return _xmax
        End Get
        Set(ByVal value As Integer)
            ' Accepted only above the current minimum, so raising both bounds needs X_Max set
            ' first; a rejected value leaves the axis and the box unchanged.
            If value > _xmin Then
                _xmax = value
                ' aggiorna il grafico
                Chart1.ChartAreas(0).AxisX.Maximum = _xmax
                XMax_TXT.Text = _xmax.ToString("#0")
                ' Label font shrinks as more columns share the width: below 40 it is 12 bold,
                ' between 40 and 70 it is 10, from 70 up it is 6.
                If _xmax < 40 Then
                    newseries.Font = New Font("Arial", 12, FontStyle.Bold)
                End If
                If _xmax > 40 And _xmax < 70 Then
                    newseries.Font = New Font("Arial", 10, FontStyle.Regular)
                End If
                If _xmax >= 70 Then
                    newseries.Font = New Font("Arial", 6, FontStyle.Regular)
                End If
            End If
        End Set
    End Property
    Public Property X_Min() As Integer
        Get
            Return _xmin
        End Get
        Set(ByVal value As Integer)
            If value < _xmax Then
                _xmin = value
                ' aggiorna il grafico
                Chart1.ChartAreas(0).AxisX.Minimum = _xmin
                XMin_TXT.Text = _xmin.ToString("#0")
            End If
        End Set
    End Property
    Public Property YMaxRealD As Double
        Get
            Return _ymaxRealD
        End Get
        Set(ByVal value As Double)
            ' Accepted only above the current raw minimum; a rejected value leaves the axis
            ' maximum as it was.
            If value > _yminRealD Then
                _ymaxRealD = value
                ' aggiorna il grafico
                Chart1.ChartAreas(0).AxisY.Maximum = _ymaxRealD
            End If
        End Set
    End Property
    Default Public Property YMaxVisualD(ByVal multiplyfactor As Double) As Double
        Get
            Return _ymaxVisualD
        End Get
        Set(ByVal value As Double)
            ' The factor is stored before the range check, so even a rejected value changes the
            ' factor used by later labels and text-box conversions.
            MulFactor = multiplyfactor
            If value > _yminVisualD Then
                _ymaxVisualD = value
                SetLabels()
            End If
        End Set
    End Property
    Public Property YMinRealD As Double
        Get
            Return _yminRealD
        End Get
        Set(ByVal value As Double)
            If value < _ymaxRealD Then
                _yminRealD = value
                ' aggiorna il grafico
                Chart1.ChartAreas(0).AxisY.Minimum = _yminRealD
            End If
        End Set
    End Property
    Public Property YMinVisualD As Double
        Get
            Return _yminVisualD
        End Get
        Set(ByVal value As Double)
            If value < _ymaxVisualD Then
                _yminVisualD = value
                ' aggiorna il grafico
                SetLabels()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replaces the Y labels with six evenly spaced ones from the axis minimum to maximum, in raw
    ''' units, with each label's text scaled by MulFactor. For example, an axis from 0 to 10 with
    ''' MulFactor 1000 gives interval 2 and labels 0, 2000, 4000, 6000, 8000, 10000 at positions 0,
    ''' 2, 4, 6, 8 and 10.
    ''' </summary>
    Private Sub SetLabels()
        Dim lower As Double = Chart1.ChartAreas(0).AxisY.Minimum
        Dim upper As Double = Chart1.ChartAreas(0).AxisY.Maximum
        Dim interval As Double = (upper - lower) / 5
        '
        Dim formatstring As String
        ' The choice uses the raw interval, not the label values: with interval 0.5 and MulFactor
        ' 1000 the labels show one decimal, as in 500.0.
        If interval > 1.0 Then
            formatstring = "#0"
        Else
            formatstring = "#0.0"
        End If
        Chart1.ChartAreas(0).AxisY.Interval = interval
        Chart1.ChartAreas(0).CursorY.Interval = interval
        '
        Chart1.ChartAreas(0).AxisY.CustomLabels.Clear()
        For i As Integer = 0 To 5
            Dim custlab As New CustomLabel
            custlab.ForeColor = Color.Black
            custlab.GridTicks = System.Windows.Forms.DataVisualization.Charting.GridTickTypes.TickMark
            custlab.Text = ((interval * i * MulFactor) + (lower * MulFactor)).ToString(formatstring)
            ' Each label covers a band one raw unit wide centred on its tick.
            custlab.FromPosition = interval * i - 0.5 + lower
            custlab.ToPosition = interval * i + 0.5 + lower
            Chart1.ChartAreas(0).AxisY.CustomLabels.Add(custlab)
        Next
    End Sub
    Public Property Y_Title() As String
        Get
            Return _ytitle
        End Get
        Set(ByVal value As String)
            _ytitle = value
            ' aggiorna il grafico
            Chart1.ChartAreas(0).AxisY.Title = _ytitle
        End Set
    End Property
    Public WriteOnly Property MeasureUnit() As String
        Set(ByVal value As String)
            ' The unit is appended to the stored title, so a later Y_Title write replaces the
            ' whole axis title and drops the unit.
            Chart1.ChartAreas(0).AxisY.Title = _ytitle & " [" & value & "]"
        End Set
    End Property

    Public WriteOnly Property Sample As Double
        Set(ByVal value As Double)
            ' aggiunge dato alla serie Dati
            newseries.LabelFormat = _precision
            ' The point takes the current counter as X; counter goes up only after colouring, so
            ' the last point is the new one.
            newseries.Points.AddXY(counter, value)
            If _processlimitsactive = True Then
                ' The comparisons are strict, so a sample equal to a limit is coloured blue.
                If value > _processlimitmax Or value < _processliminmin Then
                    newseries.Points(newseries.Points.Count - 1).Color = System.Drawing.Color.Red
                Else
                    newseries.Points(newseries.Points.Count - 1).Color = System.Drawing.Color.Blue
                End If
            End If
            counter += 1
            ' Autosize puts 20% of each extreme's value beyond it: a maximum of 50 and a minimum
            ' of 10 give a raw range of 8 to 60. The raw maximum is set first, then the minimum,
            ' then the visual values, which redraw the labels.
            If AutosizeCHBX.CheckState = Windows.Forms.CheckState.Checked Then
                If newseries.Points.Count <> 0 Then
                    maxDataPoint = newseries.Points.FindMaxByValue()
                    minDataPoint = newseries.Points.FindMinByValue()
                End If
                YMaxRealD = maxDataPoint.YValues(0) + (maxDataPoint.YValues(0) * 0.2)
                YMinRealD = minDataPoint.YValues(0) - (minDataPoint.YValues(0) * 0.2)
                YMaxVisualD(MulFactor) = YMaxRealD * MulFactor
                YMinVisualD = YMinRealD * MulFactor
            End If
            ' When the next X value reaches the right edge, the range grows by a quarter: 40
            ' becomes 50.
            If counter = _xmax Then
                X_Max = CInt(_xmax + (_xmax * 0.25))
            End If
            ' aggiorna il grafico
            Chart1.Invalidate()
        End Set
    End Property
    Private Sub ResetGraphBTN_Click(sender As Object, e As EventArgs) Handles ResetGraphBTN.Click
        newseries.Points.Clear()
        Chart1.ChartAreas(0).AxisX.Minimum = _xmin
        Chart1.ChartAreas(0).AxisX.Maximum = _xmax
        counter = 1
        ' After a reset the series holds a single point at (0, 0), and counter starts again at 1;
        ' the limit lines are left as they are.
        newseries.Points.AddXY(0, 0)
        Chart1.Invalidate()
    End Sub
    Private Sub GraphXMaxS_TXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles XMax_TXT.KeyPress, XMin_TXT.KeyPress
        ' The text boxes do not yet hold the pressed key here, so the empty-box test looks at
        ' their text from before this key.
        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled = False And String.IsNullOrWhiteSpace(XMax_TXT.Text) = False And String.IsNullOrWhiteSpace(XMin_TXT.Text) = False Then
            charok = True
        Else
            charok = False
        End If
    End Sub
    Private Sub XMax_TXT_TextChanged(sender As Object, e As EventArgs) Handles XMax_TXT.TextChanged
        If String.IsNullOrWhiteSpace(XMax_TXT.Text) = False And String.IsNullOrWhiteSpace(XMin_TXT.Text) = False Then
            ' A bound beyond Integer's range is not taken.
            Dim xmin As Integer
            Dim xmax As Integer
            If Integer.TryParse(XMin_TXT.Text, xmin) AndAlso Integer.TryParse(XMax_TXT.Text, xmax) AndAlso xmax > xmin Then
                If xmin < xmax Then
                    If charok = True Then
                        X_Max = xmax
                        X_Min = xmin
                    End If
                    ' The grid step is a thirtieth of the span, rounded by CInt: a span of 50
                    ' gives 1.67, which becomes 2.
                    Dim diff As Integer = xmax - xmin
                    Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = CInt(diff / 30)
                    Chart1.ChartAreas(0).AxisX.Interval = CInt(diff / 30)
                End If
            End If
        End If
    End Sub
    Private Sub YMin_TXTBX_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles YMax_TXTBX.KeyPress, YMin_TXTBX.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Enter applies both boxes. An empty box or text like "-" fails to parse and is ignored.
        ' Typed values are display units: 5000 with MulFactor 1000 puts the axis at 5.
        If Asc(e.KeyChar) = 13 Then
            Try
                Dim mymax As Double = (Double.Parse(YMax_TXTBX.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture))
                Dim mymin As Double = (Double.Parse(YMin_TXTBX.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture))
                ' A range wholly below the current one takes its minimum first, as the setters ask.
                If mymax <= YMinVisualD Then
                    YMinRealD = mymin / MulFactor
                    YMinVisualD = mymin
                End If
                YMaxRealD = mymax / MulFactor
                YMinRealD = mymin / MulFactor
                YMaxVisualD(MulFactor) = mymax
                YMinVisualD = mymin
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns True to reject the key: only digits, sign, decimal separators, backspace (8) and
    ''' Enter (13) get through.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim allowedchars As String = "0123456789+-.,"
        If allowedchars.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same rule as onlyNumbers but without sign or separators, so the X boxes take only whole
    ''' non-negative numbers.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim allowedchars As String = "0123456789"
        If allowedchars.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub AutosizeCHBX_CheckedChanged(sender As Object, e As EventArgs) Handles AutosizeCHBX.CheckedChanged
        If AutosizeCHBX.Checked = True Then
            If newseries.Points.Count <> 0 Then
                maxDataPoint = newseries.Points.FindMaxByValue()
                minDataPoint = newseries.Points.FindMinByValue()
            End If
            ' Before the first sample both points are Nothing, so checking the box then only locks
            ' the text boxes.
            If maxDataPoint IsNot Nothing AndAlso minDataPoint IsNot Nothing Then
                YMaxRealD = maxDataPoint.YValues(0) + (maxDataPoint.YValues(0) * 0.2)
                YMinRealD = minDataPoint.YValues(0) - (minDataPoint.YValues(0) * 0.2)
                YMaxVisualD(MulFactor) = YMaxRealD * MulFactor
                YMinVisualD = YMinRealD * MulFactor
            End If
            YMax_TXTBX.Enabled = False
            YMin_TXTBX.Enabled = False
        Else
            YMax_TXTBX.Enabled = True
            YMin_TXTBX.Enabled = True
            ' Leaving autosize re-applies whatever the boxes hold. A box that is empty or not a
            ' number leaves the range as it is.
            Try
                ' Raw minimum first, then raw maximum; the visual maximum comes before the visual
                ' minimum. Only a FormatException is caught here, unlike the Enter handler, which
                ' catches any exception.
                YMinRealD = (Double.Parse(YMin_TXTBX.Text, System.Globalization.CultureInfo.CurrentCulture)) / MulFactor
                YMaxRealD = (Double.Parse(YMax_TXTBX.Text, System.Globalization.CultureInfo.CurrentCulture)) / MulFactor
                YMaxVisualD(MulFactor) = Double.Parse(YMax_TXTBX.Text, System.Globalization.CultureInfo.CurrentCulture)
                YMinVisualD = Double.Parse(YMin_TXTBX.Text, System.Globalization.CultureInfo.CurrentCulture)
            Catch ex As FormatException
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Draws each non-zero limit as a horizontal line across the X range current at this call;
    ''' later growth of X_Max does not stretch it until SetLimits runs again. Old points are cleared
    ''' only when LimitsChanged was set, and that flag resets here; otherwise each call adds two
    ''' more points to each line.
    ''' </summary>
    Public Sub SetLimits()
        If _processlimitsactive = True Then
            If _limitschanged = True Then
                LimitsSeriesMax.Points.Clear()
                LimitsSeriesMin.Points.Clear()
                _limitschanged = False
            End If
            If _processlimitmax <> 0 Then
                LimitsSeriesMax.Points.AddXY(Chart1.ChartAreas(0).AxisX.Minimum, _processlimitmax)
                LimitsSeriesMax.Points.AddXY(Chart1.ChartAreas(0).AxisX.Maximum, _processlimitmax)
            End If
            If _processliminmin <> 0 Then
                LimitsSeriesMin.Points.AddXY(Chart1.ChartAreas(0).AxisX.Minimum, _processliminmin)
                LimitsSeriesMin.Points.AddXY(Chart1.ChartAreas(0).AxisX.Maximum, _processliminmin)
            End If
        Else
            ' With limits off, both lines are emptied whatever LimitsChanged holds.
            LimitsSeriesMax.Points.Clear()
            LimitsSeriesMin.Points.Clear()
        End If
        ' aggiorna il grafico Limits
        Chart1.Invalidate()
    End Sub
End Class
