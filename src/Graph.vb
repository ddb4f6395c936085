' Plots a live stream of measurement samples against a synthetic clock on a chart whose X values
' are OLE Automation dates counted from OriginTime. Each write to Sample decimates by a rate
' derived from the visible time span, then rounds and offsets the value and appends it at
' GraphTimeCont. It then moves the X axis according to one of three modes (autosizing, scrolling
' or fixed), which mutually exclusive checkboxes select. The Y axis keeps a "real" range in chart
' units and a "visual" range scaled by MulFactor, from which SetLabels builds the custom label
' text. Reset, interval selection and SetGraphForTimedLog share the state that Sample relies on:
' GraphTimeCont, samplecounter and StartScrolling. An optional temperature series is drawn on the
' secondary Y axis, toggled through the EEPROM_PW event.
Imports System.Windows.Forms.DataVisualization.Charting


Public Class Graph

    ''' <summary>
    ''' Reference instant for every X position: with a midnight origin, "mm:ss" and "H:mm" labels
    ''' read as elapsed time. The interval selector swaps it for DateTime.Now when the window is
    ''' longer than one day.
    ''' </summary>
    Dim OriginTime As DateTime = New DateTime(2013, 1, 1, 0, 0, 0)
    ''' <summary>
    ''' Time stamp given to the next kept sample; Sample advances it by samplerate + 5 ms, and
    ''' resets put it back to OriginTime.
    ''' </summary>
    Dim GraphTimeCont As DateTime = OriginTime

    ''' <summary>
    ''' newseries holds the plotted samples and tempseries the temperature values; both are added to
    ''' Chart1 in the constructor.
    ''' </summary>
    Dim newseries As New Series("SerieDati")
    Dim tempseries As New Series("TempSerie")
    Dim newseriesminusone As New Series("SerieDatiMenoUno")

    ''' <summary>
    ''' Horizontal limit lines, each drawn as pairs of points at the axis minimum and maximum with
    ''' the limit as Y.
    ''' </summary>
    Dim LimitsSeriesMax As New Series("LimitsMax")
    Dim LimitsSeriesMin As New Series("LimitsMin")

    Dim OutOfLimits As New Series("OutOfLimits")

    ''' <summary>
    ''' X bounds in seconds; X_Max is measured from the current axis minimum, X_Min from OriginTime.
    ''' </summary>
    Dim _xmax As Integer = 0
    Dim _xmin As Integer = 0
    ''' <summary>
    ''' Real values are the Y axis bounds in chart units; visual values are the same bounds
    ''' multiplied by MulFactor and only drive the label precision in SetLabels.
    ''' </summary>
    Dim _ymaxRealD As Double = 0.0
    Dim _ymaxVisualD As Double = 0.0
    Dim _yminRealD As Double = 0.0
    Dim _yminVisualD As Double = 0.0
    Dim _ytitle As String = String.Empty
    Dim _sample As Double = 0.0
    Dim XmaxIncrement As Integer = 0
    Dim _offsetval As Double = 0.0 'Serve per addizionare o sottrarre un offset numerico ad un sample in memoria in modo che possa combiare il loo valore real time visualizzato sul grafico
    Dim charok As Boolean = True
    Dim originCase As Integer = 0
    Dim originCaseOld As Integer = 0
    ''' <summary>
    ''' Decimation step: a sample is kept when samplecounter Mod samplerate is 0; when advancing the
    ''' clock it is treated as milliseconds.
    ''' </summary>
    Dim samplerate As Integer = 0
    Dim samplecounter As Integer = 0
    Dim Numberokflag As Boolean = False
    Dim Number2okflag As Boolean = False
    Dim zoomflag As Boolean = False
    ''' <summary>
    ''' Scale between chart Y units and the numbers shown on Y labels and typed in the min/max
    ''' boxes; it is set through the index of the default property YMaxVisualD.
    ''' </summary>
    Dim MulFactor As Double = 1.0
    Dim _processlimitmax As Double
    Dim _processliminmin As Double
    Dim _processlimitsactive As Boolean = False
    Dim _limitschanged As Boolean = False
    Dim _precision As String = "#0.00"
    ''' <summary>
    ''' Number of decimals that Sample passes to Math.Round, derived from the Precision format
    ''' string.
    ''' </summary>
    Dim prec As Integer = 0
    ''' <summary>
    ''' While true, Sample ignores every write, so no point is added and no axis moves.
    ''' </summary>
    Dim Freeze As Boolean = False
    Dim _acquisitionrate As Integer = 0
    ''' <summary>
    ''' X axis state saved when zoom is turned on and restored when it is turned off.
    ''' </summary>
    Dim previousinterval As Double = 0.0
    Dim previouslabelformat As String = String.Empty
    Dim previoustitle As String = String.Empty
    Dim previousXmin As Double = 0.0
    Dim previousXmax As Double = 0.0
    ''' <summary>
    ''' While true, Sample leaves the X axis alone in the autosizing and scrolling modes.
    ''' </summary>
    Dim IsZoomed As Boolean = False
    Dim IsZoomedOld As Boolean = False
    ''' <summary>
    ''' Window length in seconds taken from the interval combo box.
    ''' </summary>
    Dim XInterval As Integer = 0
    Dim GraphNew As Boolean = False
    ''' <summary>
    ''' Format for the X custom labels; an empty string gives DateTime's default general format.
    ''' </summary>
    Dim XlabelsFormat As String = String.Empty
    ''' <summary>
    ''' 1 = date labels (over one day), 2 = hours:minutes, 3 = minutes:seconds; the Old copy detects
    ''' a change of mode so the graph is reset only then.
    ''' </summary>
    Dim RapresentationMode As Integer = 0
    Dim RapresentationModeOld As Integer = 0
    Dim _isplus2 As Boolean = False
    Dim _averageFlag As Boolean = False
    ''' <summary>
    ''' Scrolling mode does not move the window until this is set; reset, interval change,
    ''' autosizing selection and timed log clear it.
    ''' </summary>
    Dim StartScrolling As Boolean = False
    Dim lockobject As New Object()
    ''' <summary>
    ''' Latest temperature; it is plotted with each kept sample while the secondary axis is enabled.
    ''' </summary>
    Dim _temp As Double = 0.0
    Dim YAxis2Enabled As Boolean = False


    WriteOnly Property Temp() As Double

        Set(ByVal value As Double)
            _temp = value
        End Set

    End Property

    WriteOnly Property IsPLUS2() As Boolean

        Set(ByVal value As Boolean)
            _isplus2 = value
        End Set

    End Property

    ''' <summary>
    ''' Clearing samplecounter makes the next Sample write always kept, because of the samplecounter
    ''' = 0 test, and restarts decimation from there.
    ''' </summary>
    WriteOnly Property Average() As Boolean

        Set(ByVal value As Boolean)
            _averageFlag = value
            If _averageFlag Then
                samplecounter = 0
            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter ignores values not above _xmin. The maximum is placed Value seconds after the
    ''' current axis minimum, not after OriginTime: with the minimum at OriginTime and Value 120 the
    ''' window becomes 120 s, and the X labels are rebuilt.
    ''' </summary>
    Property X_Max() As Integer
        Get
            Return _xmax
        End Get

        Set(ByVal Value As Integer)

            If (Value > _xmin) Then

                _xmax = Value

                Dim parsedate1 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
                Dim AxisXmaxDate1 As DateTime = parsedate1.AddSeconds(_xmax)

                Chart1.ChartAreas(0).AxisX.Maximum = AxisXmaxDate1.ToOADate

                XmaxIncrement = CInt(_xmax / 2)
                SetLabelsX()

            End If

        End Set

    End Property

    ''' <summary>
    ''' Values equal to _xmax are accepted; the axis minimum is set relative to OriginTime.
    ''' </summary>
    Property X_Min() As Integer
        Get
            Return _xmin
        End Get


        Set(ByVal Value As Integer)

            If (Value <= _xmax) Then

                _xmin = Value


                Chart1.ChartAreas(0).AxisX.Minimum = OriginTime.AddSeconds(_xmin).ToOADate

            End If
        End Set

    End Property

    ''' <summary>
    ''' A maximum not above the current real minimum is ignored, so a range lying wholly below the
    ''' current one must have its minimum set first.
    ''' </summary>
    Property YMaxRealD() As Double
        Get
            Return _ymaxRealD
        End Get

        Set(ByVal Value As Double)

            If (Value > _yminRealD) Then

                _ymaxRealD = Value
                Chart1.ChartAreas(0).AxisY.Maximum = _ymaxRealD
            End If
        End Set

    End Property

    ''' <summary>
    ''' Default indexed property: the index is stored into MulFactor even when the value is
    ''' rejected, and the getter ignores it. The labels are rebuilt only when the value is accepted.
    ''' </summary>
    Default Property YMaxVisualD(ByVal multiplyfactor As Double) As Double
        Get
            Return _ymaxVisualD
        End Get
        Set(ByVal Value As Double)

            MulFactor = multiplyfactor

            If (Value > _yminVisualD) Then

                _ymaxVisualD = Value
                SetLabels()

            End If
        End Set

    End Property

    ''' <summary>
    ''' A minimum not below the current real maximum is ignored, so a range lying wholly above the
    ''' current one must have its maximum set first.
    ''' </summary>
    Property YMinRealD() As Double
        Get
            Return _yminRealD
        End Get
        Set(ByVal Value As Double)

            If (Value < _ymaxRealD) Then

                _yminRealD = Value
                Chart1.ChartAreas(0).AxisY.Minimum = _yminRealD
            End If
        End Set

    End Property

    Property YMinVisualD() As Double
        Get
            Return _yminVisualD
        End Get
        Set(ByVal Value As Double)

            If (Value < _ymaxVisualD) Then

                _yminVisualD = Value
                SetLabels()
            End If
        End Set

    End Property

    ''' <summary>
    ''' Base step added to samplecounter on each write and multiplied into samplerate; at 0 the Mod
    ''' in Sample divides by zero, the exception is caught, and every sample is kept.
    ''' </summary>
    WriteOnly Property AcquisitionRate() As Integer
        Set(ByVal Value As Integer)
            _acquisitionrate = Value
        End Set

    End Property

    ''' <summary>
    ''' Splits the visible X span into 12 equal steps and places 13 custom labels at them, each
    ''' showing the step time in XlabelsFormat. For a 120 s window, Interval is 10 and the labels
    ''' run 0, 10 … 120 s from the minimum.
    ''' </summary>
    Private Sub SetLabelsX()

        Dim parsedate1 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
        Dim parsedate2 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum)
        Dim totaltimespan As TimeSpan = parsedate2.Subtract(parsedate1)

        Dim xmin_ As Double = Chart1.ChartAreas(0).AxisX.Minimum
        Dim xmax_ As Double = Chart1.ChartAreas(0).AxisX.Maximum

        ' Step size in OA-date units (days); each label covers the step position ± 0.5 in those
        ' same units.
        Dim XCursor As Double = (xmax_ - xmin_) / 12

        Chart1.ChartAreas(0).AxisX.CustomLabels.Clear()

        ' In seconds, because the constructor sets the X IntervalType to Seconds.
        Chart1.ChartAreas(0).AxisX.Interval = totaltimespan.TotalSeconds / 12
        Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = totaltimespan.TotalSeconds / 12


        For i As Integer = 0 To 12

            Dim CL1 As New CustomLabel
            CL1.ForeColor = Color.Black
            CL1.GridTicks = DataVisualization.Charting.GridTickTypes.TickMark

            Dim timelabel As DateTime = parsedate1.AddSeconds(i * (totaltimespan.TotalSeconds / 12))
            CL1.Text = timelabel.ToString(XlabelsFormat)

            CL1.FromPosition = XCursor * i - 0.5 + xmin_
            CL1.ToPosition = XCursor * i + 0.5 + xmin_


            Chart1.ChartAreas(0).AxisX.CustomLabels.Add(CL1)

        Next
    End Sub

    ''' <summary>
    ''' Builds 6 Y labels at 5 equal steps between the actual axis bounds, showing each position
    ''' times MulFactor. The decimals come from the visual step: ≥1 gives "#0", ≥0.1 "#0.0", ≥0.01
    ''' "#0.00", smaller "#0.000".
    ''' </summary>
    Private Sub SetLabels()

        Dim ymin_ As Double = _yminVisualD
        Dim ymax_ As Double = _ymaxVisualD
        Dim Ycursor As Double = (ymax_ - ymin_) / 5
        Dim precisionstring As String


        Dim ymin_cursor As Double = Chart1.ChartAreas(0).AxisY.Minimum
        Dim ymax_cursor As Double = Chart1.ChartAreas(0).AxisY.Maximum

        Dim YCursor_cursor As Double = (ymax_cursor - ymin_cursor) / 5

        If Ycursor >= 1 Then
            precisionstring = "#0"
        ElseIf Ycursor < 1 And Ycursor >= 0.1 Then
            precisionstring = "#0.0"
        ElseIf Ycursor < 0.1 And Ycursor >= 0.01 Then
            precisionstring = "#0.00"
        ElseIf Ycursor < 0.01 Then
            precisionstring = "#0.000"
        End If


        ' 0 lets the chart choose the interval itself; the custom labels supply the visible text.
        Chart1.ChartAreas(0).AxisY.Interval = 0
        Chart1.ChartAreas(0).AxisY.MajorGrid.Interval = 0

        ' Rounded to a whole number, so axis steps below 0.5 give a cursor interval of 0.
        Chart1.ChartAreas(0).CursorY.Interval = Math.Round(YCursor_cursor)

        Chart1.ChartAreas(0).AxisY.CustomLabels.Clear()

        For i As Integer = 0 To 5

            Dim CL1 As New CustomLabel

            CL1.ForeColor = Color.Black    ' Set label's font colour
            CL1.GridTicks = DataVisualization.Charting.GridTickTypes.TickMark

            ' Example: axis 0..100 with MulFactor 0.001 gives a visual step of 0.02, so "#0.00"
            ' applies and the label at i = 1 reads 0.02.
            CL1.Text = ((YCursor_cursor * i * MulFactor) + (ymin_cursor * MulFactor)).ToString(precisionstring)            ' Set shown text

            CL1.FromPosition = YCursor_cursor * i - 0.5 + ymin_cursor
            CL1.ToPosition = YCursor_cursor * i + 0.5 + ymin_cursor

            Chart1.ChartAreas(0).AxisY.CustomLabels.Add(CL1)
        Next

    End Sub

    Property Y_Title() As String
        Get
            Return _ytitle
        End Get

        Set(ByVal VALUe As String)
            _ytitle = VALUe
            Chart1.ChartAreas(0).AxisY.Title = _ytitle

        End Set
    End Property

    ''' <summary>
    ''' The unit is appended to the stored title without being kept: "Level" with "m" shows "Level
    ''' [m]", and a later Y_Title write drops the unit.
    ''' </summary>
    WriteOnly Property MeasureUnit() As String

        Set(ByVal Value As String)
            Chart1.ChartAreas(0).AxisY.Title = _ytitle + " [" + Value + "]"
        End Set

    End Property


    WriteOnly Property ProcessLimitMax() As Double
        Set(ByVal Value As Double)
            _processlimitmax = Value
        End Set
    End Property

    WriteOnly Property ProcessLimitMin() As Double
        Set(ByVal Value As Double)
            _processliminmin = Value

        End Set
    End Property

    WriteOnly Property ProcessLimitsActive() As Boolean
        Set(ByVal Value As Boolean)
            _processlimitsactive = Value
        End Set
    End Property

    ''' <summary>
    ''' When set, the next Sample write empties both limit series before drawing the new limit
    ''' lines.
    ''' </summary>
    WriteOnly Property LimitsChanged() As Boolean
        Set(ByVal Value As Boolean)
            _limitschanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Unrecognised format strings leave prec at its previous value; "#0." counts as 0 decimals.
    ''' </summary>
    WriteOnly Property Precision() As String
        Set(ByVal Value As String)

            _precision = Value
            Select Case _precision
                Case "#0"
                    prec = 0
                Case "#0."
                    prec = 0
                Case "#0.0"
                    prec = 1
                Case "#0.00"
                    prec = 2
                Case "#0.000"
                    prec = 3
                Case "#0.0000"
                    prec = 4
            End Select
        End Set
    End Property


    Property OffsetVal() As Double
        Get
            Return _offsetval
        End Get

        Set(ByVal Value As Double)
            _offsetval = Value
        End Set
    End Property

    ''' <summary>
    ''' Each write updates samplerate, optionally auto-ranges Y, adds the point if it survives
    ''' decimation, moves the X axis for the active mode, redraws the limit lines and asks for a
    ''' repaint.
    ''' </summary>
    WriteOnly Property Sample() As Double
        Set(ByVal Value As Double)
            If Not Freeze = True Then


                'AGGIORNAMENTO SAMPLE RATE

                Dim parsedate1 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
                ' If reading the axis maximum throws, the span stays zero and the up-to-one-hour
                ' tier applies.
                Dim totaltimespan As TimeSpan
                Try
                    totaltimespan = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum).Subtract(parsedate1)
                Catch ex As Exception

                End Try


                ' Wider windows keep fewer samples: a 2 h span (7200 s) gives 5 × rate, so every
                ' 5th write is kept. Spans above 2073600 s match no branch and keep the previous
                ' samplerate.
                If totaltimespan.TotalSeconds <= 3600 Then
                    samplerate = _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 3600 And totaltimespan.TotalSeconds <= 21600 Then
                    samplerate = 5 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 21600 And totaltimespan.TotalSeconds <= 43200 Then
                    samplerate = 11 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 43200 And totaltimespan.TotalSeconds <= 86400 Then
                    samplerate = 21 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 86400 And totaltimespan.TotalSeconds <= 172800 Then
                    samplerate = 43 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 172800 And totaltimespan.TotalSeconds <= 259200 Then
                    samplerate = 64 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 259200 And totaltimespan.TotalSeconds <= 518400 Then
                    samplerate = 128 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 518400 And totaltimespan.TotalSeconds <= 1036800 Then
                    samplerate = 256 * _acquisitionrate
                ElseIf totaltimespan.TotalSeconds > 1036800 And totaltimespan.TotalSeconds <= 2073600 Then
                    samplerate = 512 * _acquisitionrate
                End If
                'FINE AGGIORNAMENTO SAMPLE RATE


                If AutosizeCHBX.CheckState = CheckState.Checked Then
                    If newseries.Points.Count > 2 Then

                        'Calculates MAX and/or MIN values of Y axis
                        Dim tmaxarray As DataPoint = newseries.Points.FindMaxByValue("Y1", 1)
                        Dim tmaxarray2 As DataPoint = newseries.Points.FindMinByValue("Y1", 1)
                        ' The plotted points stay as they are: the range is worked out on copies.
                        Dim ymaxvalue As Double = tmaxarray.YValues(0)
                        Dim yminvalue As Double = tmaxarray2.YValues(0)

                        'Sets the minimum range
                        If ymaxvalue < 0.1 Then
                            ymaxvalue = 0.5
                            yminvalue = -0.5

                        End If

                        YMaxRealD = ymaxvalue + ymaxvalue * 0.1
                        YMinRealD = yminvalue - Math.Abs(yminvalue * 0.1)


                        YMaxVisualD(MulFactor) = YMaxRealD * MulFactor
                        YMinVisualD = YMinRealD * MulFactor

                    End If

                End If
                'Add new sample

                Dim modulo As Integer = 0

                Try
                    ' samplerate 0 makes Mod throw DivideByZeroException; the catch leaves modulo
                    ' at 0, so the sample is kept.
                    modulo = samplecounter Mod samplerate
                Catch ex As Exception

                End Try


                ' The samplecounter = 0 test guarantees the first write after a reset or Average
                ' is always plotted.
                If modulo = 0 Or samplecounter = 0 Then

                    ' In the _isplus2 case the rounding follows the scale: MulFactor 1 uses prec
                    ' decimals, 0.001 rounds to whole units, and any other factor uses prec + 3
                    ' decimals (prec 2 gives 5).
                    If _isplus2 Then
                        If MulFactor = 1 Then
                            _sample = Math.Round(Value, prec) - _offsetval
                        ElseIf MulFactor = 0.001 Then
                            _sample = Math.Round(Value, 0) - _offsetval
                        Else
                            _sample = Math.Round(Value, prec + 3) - _offsetval

                        End If
                    Else
                        _sample = Math.Round(Value, prec) - _offsetval
                    End If


                    ' Plotted at the current clock, which is then advanced by samplerate + 5 ms so
                    ' the next kept point lands after it.
                    newseries.Points.AddXY(GraphTimeCont.ToOADate, _sample)

                    If YAxis2Enabled Then tempseries.Points.AddXY(GraphTimeCont.ToOADate, _temp)

                    ' The colour applies to the whole series, so every drawn point turns red when
                    ' the latest sample is outside the limits.
                    If _processlimitsactive = True Then
                        If _sample > _processlimitmax Or _sample < _processliminmin Then
                            newseries.Color = Color.Red
                        Else

                            newseries.Color = Color.Blue
                        End If
                    Else

                        newseries.Color = Color.Blue
                    End If

                    'Modificato 22/7/2013
                    GraphTimeCont = GraphTimeCont.AddMilliseconds(samplerate + 5)

                End If

                ' The counter grows on every write, kept or not, which is what spaces the kept
                ' samples samplerate apart.
                samplecounter += _acquisitionrate

                ' Autosizing pins the minimum to OriginTime and, when the latest time plus 8% of
                ' the span passes the maximum, extends the maximum by half the span. Example: span
                ' 120 s and clock at 112 s give 121.6 s > 120 s, so the maximum becomes 180 s.
                If AUTOSIZING_CHBX.CheckState = CheckState.Checked And IsZoomed = False Then

                    Chart1.ChartAreas(0).AxisX.Minimum = OriginTime.ToOADate


                    SetLabelsX()  ' rimesso 17/02/2013


                    Dim parsedate As DateTime
                    ' compresult stays 0 if reading the axis throws, so the axis is not extended
                    ' on that write.
                    Dim compresult As Integer
                    Dim axistimespan As TimeSpan

                    Try
                        parsedate = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum)
                        Dim parsedate2 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum)
                        Dim parsedate3 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
                        axistimespan = parsedate2.Subtract(parsedate3)
                        Dim openparsedate As DateTime = GraphTimeCont.AddSeconds(axistimespan.TotalSeconds * 0.08)

                        compresult = DateTime.Compare(parsedate, openparsedate)
                    Catch ex As Exception

                    End Try


                    ' The label format below is chosen from the span before the extension, not
                    ' after it.
                    If compresult < 0 Then

                        Chart1.ChartAreas(0).AxisX.Maximum = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum).AddSeconds(axistimespan.TotalSeconds * 0.5).ToOADate

                        ' Windows longer than one day switch to date labels and move the minimum
                        ' to one day before the latest sample.
                        If axistimespan.TotalSeconds > 86400 Then
                            XlabelsFormat = "d"
                            Chart1.ChartAreas(0).AxisX.Title = "Time [date]"

                            Chart1.ChartAreas(0).AxisX.Minimum = GraphTimeCont.AddDays(-1).ToOADate
                        ElseIf axistimespan.TotalSeconds <= 86400 And axistimespan.TotalSeconds >= 3600 Then

                            XlabelsFormat = "H:mm"
                            Chart1.ChartAreas(0).AxisX.Title = "Time [hrs:min]"
                        ElseIf axistimespan.TotalSeconds < 3600 Then

                            XlabelsFormat = "mm:ss"
                            Chart1.ChartAreas(0).AxisX.Title = "Time [min:sec]"

                        End If


                        SetLabelsX()


                    End If
                End If


                ' Scrolling starts only once the axis maximum falls behind the latest time plus
                ' 20% of XInterval. After that, both ends move with each kept point by the
                ' samplerate + 5 ms that the point's time moves.
                If SCROLLING_CHBX.CheckState = CheckState.Checked And IsZoomed = False Then
                    ' The write that sets StartScrolling does not move the window; only later
                    ' writes with modulo 0 do.
                    If StartScrolling = False Then
                        Dim starttime As DateTime = GraphTimeCont.AddSeconds(XInterval * 0.2) 'Modificato 22/7/2013
                        Dim XMaxTime As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum)
                        If XMaxTime < starttime Then
                            StartScrolling = True
                        End If

                    ElseIf modulo = 0 Then
                        ' Both ends move by the same samplerate + 5 ms, so the window width stays
                        ' constant: with samplerate 100 each kept point shifts it by 105 ms.
                        Chart1.ChartAreas(0).AxisX.Maximum = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum).AddMilliseconds(samplerate + 5).ToOADate

                        Chart1.ChartAreas(0).AxisX.Minimum = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum).AddMilliseconds(samplerate + 5).ToOADate
                        SetLabelsX()

                    End If
                End If

                'Add the Limits series to the graph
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
                    LimitsSeriesMax.Points.Clear()
                    LimitsSeriesMin.Points.Clear()
                End If

                Chart1.Invalidate()
            End If

        End Set

    End Property

    ''' <summary>
    ''' Removes the chart's first series before adding five series in a fixed order (data 0,
    ''' OutOfLimits 1, LimitsMax 2, LimitsMin 3, temperature 4); reset and timed log clear series by
    ''' these indices.
    ''' </summary>
    Public Sub New()

        SyncLock lockobject

            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Chart1.Series.RemoveAt(0)
            With Chart1.ChartAreas(0).AxisX
                .IntervalType = DataVisualization.Charting.DateTimeIntervalType.Seconds
                .Interval = 10
                .Crossing = 0
                .MajorGrid.Interval = 10
                .MajorGrid.LineWidth = 1
                .MajorGrid.LineColor = Color.LightGray
                .IsMarksNextToAxis = False
                .LabelStyle.Format = "mm:ss"
                .Title = "Time [min:sec]"
                ' Initial window of 120 s from OriginTime, with the minimum set further down.
                .Maximum = OriginTime.AddSeconds(120).ToOADate

            End With

            With Chart1.ChartAreas(0).AxisY
                .Crossing = 0
                .IntervalType = DataVisualization.Charting.DateTimeIntervalType.Number
                .MajorGrid.LineWidth = 1
                .MajorGrid.LineColor = Color.LightGray
                .LabelStyle.Format = "#0"

            End With

            With Chart1.ChartAreas(0).AxisY2
                .Crossing = 0
                .IntervalType = DataVisualization.Charting.DateTimeIntervalType.Number
                .MajorGrid.LineWidth = 1
                .MajorGrid.LineColor = Color.Transparent
                .LabelStyle.Format = "#0"

            End With


            Chart1.ChartAreas(0).CursorX.IsUserEnabled = True
            Chart1.ChartAreas(0).CursorX.IsUserSelectionEnabled = True

            With Chart1.ChartAreas(0).CursorX
                .LineWidth = 1
                .LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
                .LineColor = Color.Red
                .SelectionColor = Color.Yellow
            End With

            With newseries
                .ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Color = Color.Empty
                .BorderWidth = 1
                .XValueType = DataVisualization.Charting.ChartValueType.DateTime

            End With

            With OutOfLimits
                .ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Color = Color.Red
                .BorderWidth = 1
                .XValueType = DataVisualization.Charting.ChartValueType.DateTime
            End With

            With LimitsSeriesMax
                .ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Color = Color.LightCoral
                .BorderWidth = 2
                .XValueType = DataVisualization.Charting.ChartValueType.DateTime
            End With

            With LimitsSeriesMin
                .ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Color = Color.LightCoral
                .BorderWidth = 2
                .XValueType = DataVisualization.Charting.ChartValueType.DateTime
            End With

            tempseries.ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            tempseries.Color = Color.Green
            tempseries.BorderWidth = 1

            tempseries.XValueType = DataVisualization.Charting.ChartValueType.DateTime


            Chart1.ChartAreas(0).AxisY.Minimum = 0
            YMinRealD = 0

            Chart1.ChartAreas(0).AxisY2.Minimum = 5
            Chart1.ChartAreas(0).AxisY2.Maximum = 90

            Chart1.Series.Add(newseries)
            Chart1.Series.Add(OutOfLimits)
            Chart1.Series.Add(LimitsSeriesMax)
            Chart1.Series.Add(LimitsSeriesMin)
            Chart1.Series.Add(tempseries)
            Chart1.Series.Item("TempSerie").YAxisType = DataVisualization.Charting.AxisType.Secondary


            GraphNew = True

            ' 0 in OA-date units; a reset, mode change or timed log later places the minimum at a
            ' time based on OriginTime.
            Chart1.ChartAreas(0).AxisX.Minimum = 0

            ' The secondary axis starts in the state of the EEPROM_PW checkbox. When enabled, its
            ' bounds are parsed from TmaxTXT and TminTXT with Double.Parse in the current culture,
            ' which throws on non-numeric text.
            If EEPROM_PW.EnableTempGraphCHBX.CheckState = CheckState.Unchecked Then
                DisableYAxis2()
            Else
                EnableYAxis2()

                Chart1.ChartAreas(0).InnerPlotPosition.Width = 90.0
                Chart1.ChartAreas(0).AxisY2.Maximum = Double.Parse(TmaxTXT.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)

                Chart1.ChartAreas(0).AxisY2.Minimum = Double.Parse(TminTXT.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)

            End If
            ' Later changes of that checkbox arrive through this event and call EnableYAxis2 or
            ' DisableYAxis2.
            AddHandler EEPROM_PW.EnableTempGraph, AddressOf EnableTempGraph

        End SyncLock

    End Sub

    ''' <summary>
    ''' Restarts the plot: clears points and the decimation counter, sets the window to [OriginTime,
    ''' OriginTime + selected seconds], rewinds the clock and seeds both series with a 0 at the
    ''' origin.
    ''' </summary>
    Private Sub ResetGraphBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetGraphBTN.Click

        StartScrolling = False

        Chart1.Series.Item(0).Points.Clear()
        Chart1.Series.Item(1).Points.Clear()
        Chart1.Series.Item(2).Points.Clear()
        Chart1.Series.Item("TempSerie").Points.Clear()
        samplecounter = 0


        Chart1.ChartAreas(0).AxisX.Minimum = OriginTime.ToOADate
        ' An unknown index, such as no selection, gives 0 seconds, so the maximum equals the
        ' minimum.
        Dim seconds As Integer = GetTotalSecondsAxisX(XXIntervalCMBOX.SelectedIndex)

        Chart1.ChartAreas(0).AxisX.Maximum = OriginTime.AddSeconds(seconds).ToOADate

        GraphTimeCont = OriginTime
        newseries.Points.AddXY(GraphTimeCont, 0)
        tempseries.Points.AddXY(GraphTimeCont, 0)

        SetLabelsX()
    End Sub

    ''' <summary>
    ''' Chooses the label mode from the selected window length and sets OriginTime before any reset,
    ''' so the reset it triggers builds the window on the new origin. Date mode uses the current
    ''' time so labels show real dates.
    ''' </summary>
    Private Sub XXIntervalCMBOX_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles XXIntervalCMBOX.SelectedIndexChanged


        StartScrolling = False

        XInterval = GetTotalSecondsAxisX(sender.selectedindex)

        If XInterval > 86400 Then

            OriginTime = DateTime.Now
            XlabelsFormat = "d"
            Chart1.ChartAreas(0).AxisX.Title = "Time [date]"
            RapresentationMode = 1
            If RapresentationMode <> RapresentationModeOld Then

                ResetGraphBTN.PerformClick()
                RapresentationModeOld = 1
            End If

        ElseIf XInterval <= 86400 And XInterval >= 3600 Then
            OriginTime = New DateTime(2013, 1, 1, 0, 0, 0)
            XlabelsFormat = "H:mm"
            Chart1.ChartAreas(0).AxisX.Title = "Time [hrs:min]"
            RapresentationMode = 2
            If RapresentationMode <> RapresentationModeOld Then
                ResetGraphBTN.PerformClick()
                RapresentationModeOld = 2
            End If
            ' In hour mode the reset runs on every selection, not only when the mode changes.
            ResetGraphBTN.PerformClick()
        ElseIf XInterval < 3600 Then

            OriginTime = New DateTime(2013, 1, 1, 0, 0, 0)
            XlabelsFormat = "mm:ss"
            Chart1.ChartAreas(0).AxisX.Title = "Time [min:sec]"
            RapresentationMode = 3

            If RapresentationMode <> RapresentationModeOld Then
                ResetGraphBTN.PerformClick()
                RapresentationModeOld = 3
            End If
        End If


        ' The X window is then resized for whichever axis mode checkbox is active, unless a zoom
        ' is in effect.
        If AUTOSIZING_CHBX.CheckState = CheckState.Checked And IsZoomed = False Then
            X_Max = XInterval
        End If

        If SCROLLING_CHBX.CheckState = CheckState.Checked And IsZoomed = False Then
            SetForScrollingAndFixed()
        End If

        If FIXED_CHBX.CheckState = CheckState.Checked And IsZoomed = False Then
            SetForScrollingAndFixed()
        End If

        SetLabelsX()

    End Sub

    ''' <summary>
    ''' Makes the three mode boxes act as a radio group: all are unchecked and the clicked one is
    ''' checked, read late-bound through sender. Scrolling and fixed both restart the window at the
    ''' current clock time.
    ''' </summary>
    Private Sub FIXED_CHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FIXED_CHBX.Click, SCROLLING_CHBX.Click, AUTOSIZING_CHBX.Click

        FIXED_CHBX.CheckState = CheckState.Unchecked
        SCROLLING_CHBX.CheckState = CheckState.Unchecked
        AUTOSIZING_CHBX.CheckState = CheckState.Unchecked
        sender.CheckState = CheckState.Checked

        XInterval = GetTotalSecondsAxisX(XXIntervalCMBOX.SelectedIndex)
        Select Case sender.name

            Case "SCROLLING_CHBX"
                SetForScrollingAndFixed()
            Case "FIXED_CHBX"
                SetForScrollingAndFixed()

            Case "AUTOSIZING_CHBX"
                StartScrolling = False

        End Select

    End Sub


    ''' <summary>
    ''' Window becomes [GraphTimeCont, GraphTimeCont + selected seconds]: with the clock at 300 s
    ''' and 60 s selected, it shows 300 to 360 s.
    ''' </summary>
    Private Sub SetForScrollingAndFixed()
        Chart1.ChartAreas(0).AxisX.Minimum = GraphTimeCont.ToOADate
        Dim seconds As Integer = GetTotalSecondsAxisX(XXIntervalCMBOX.SelectedIndex)

        Dim parsedate As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
        Chart1.ChartAreas(0).AxisX.Maximum = parsedate.AddSeconds(seconds).ToOADate
        SetLabelsX()
    End Sub

    ''' <summary>
    ''' Maps the interval combo index to a window length in seconds (for example 11 → 3600, 20 →
    ''' 360000); any other index returns 0.
    ''' </summary>
    Private Function GetTotalSecondsAxisX(ByVal Index As Integer)

        Select Case Index

            Case 0
                Return 10

            Case 1
                Return 20

            Case 2
                Return 30

            Case 3
                Return 60

            Case 4
                Return 120

            Case 5
                Return 300

            Case 6
                Return 600

            Case 7
                Return 900

            Case 8
                Return 1200

            Case 9
                Return 1800

            Case 10
                Return 2700

            Case 11
                Return 3600

            Case 12
                Return 7200

            Case 13
                Return 10800

            Case 14
                Return 18000

            Case 15
                Return 28800

            Case 16
                Return 43200

            Case 17
                Return 86400

            Case 18
                Return 172800

            Case 19
                Return 259200

            Case 20
                Return 360000

            Case 21
                Return 720000

            Case 22
                Return 1440000

            Case 23
                Return 2160000

            Case Else
                Return 0

        End Select

    End Function

    ''' <summary>
    ''' onlyNumbers returns True for characters to reject, so setting Handled suppresses them. Enter
    ''' applies both boxes as the new Y range.
    ''' </summary>
    Private Sub YMax_TXTBX_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles YMin_TXTBX.KeyPress, YMax_TXTBX.KeyPress

        e.Handled = onlyNumbers(e.KeyChar)
        If (e.Handled = True) Then

            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Numberokflag = False

        ElseIf (Asc(e.KeyChar) = 13) Then

            If Not String.IsNullOrEmpty(YMax_TXTBX.Text) And Not String.IsNullOrEmpty(YMin_TXTBX.Text) Then

                Dim tempymax As Double = 0
                Dim tempymin As Double = 0

                Double.TryParse(YMax_TXTBX.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, tempymax)

                Double.TryParse(YMin_TXTBX.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, tempymin)

                ' The real limits are set before the visual ones because SetLabels reads
                ' AxisY.Minimum and Maximum to build the label text. A box that fails TryParse
                ' counts as 0. A range wholly below the current one takes its minimum first, as the
                ' setters ask.
                If tempymax <= YMinVisualD Then
                    YMinRealD = tempymin / MulFactor
                    YMinVisualD = tempymin
                End If
                ' Dividing by MulFactor turns typed label numbers into chart units: with MulFactor
                ' 0.001, typing 0.1 sets the real maximum to 100.
                YMaxRealD = tempymax / MulFactor
                YMinRealD = tempymin / MulFactor

                YMaxVisualD(MulFactor) = tempymax
                YMinVisualD = tempymin
                Numberokflag = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Zoom can be enabled only for a non-empty selection whose start is not 0.
    ''' </summary>
    Private Sub Chart1_CursorPositionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.CursorEventArgs) Handles Chart1.CursorPositionChanged

        Dim selectionstart As Double = Chart1.ChartAreas(0).CursorX.SelectionStart
        Dim selectionEnd As Double = Chart1.ChartAreas(0).CursorX.SelectionEnd

        If (selectionstart <> selectionEnd) And (selectionstart <> 0) Then
            ZoomXCHBX.Enabled = True

        Else
            ZoomXCHBX.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Zooming saves the axis state, shows the selection in ascending order and picks a label
    ''' format from the span's hour, minute and second components. Example: a 90 s selection has
    ''' Minutes = 1 and gets "mm:ss"; a span under one second changes no format.
    ''' </summary>
    Private Sub ZoomXCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomXCHBX.CheckedChanged

        If ZoomXCHBX.CheckState = CheckState.Checked Then
            IsZoomed = True

            previousinterval = Chart1.ChartAreas(0).AxisX.Interval
            previouslabelformat = Chart1.ChartAreas(0).AxisX.LabelStyle.Format
            previoustitle = Chart1.ChartAreas(0).AxisX.Title

            previousXmax = Chart1.ChartAreas(0).AxisX.Maximum
            previousXmin = Chart1.ChartAreas(0).AxisX.Minimum

            Dim tempstart As Double = Chart1.ChartAreas(0).CursorX.SelectionStart
            Dim tempEnd As Double = Chart1.ChartAreas(0).CursorX.SelectionEnd

            If tempstart < tempEnd Then
                Chart1.ChartAreas(0).AxisX.Maximum = tempEnd
                Chart1.ChartAreas(0).AxisX.Minimum = tempstart
            Else
                Chart1.ChartAreas(0).AxisX.Maximum = tempstart
                Chart1.ChartAreas(0).AxisX.Minimum = tempEnd

            End If
            Dim parsedate1 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
            Dim parsedate2 As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum)
            Dim totaltimespan As TimeSpan = parsedate2.Subtract(parsedate1)

            Chart1.ChartAreas(0).CursorX.SelectionColor = Color.Transparent

            If totaltimespan.Hours <> 0 Then

                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "H:mm"
                Chart1.ChartAreas(0).AxisX.Title = "Time [hrs:min]"
            ElseIf totaltimespan.Hours = 0 And totaltimespan.Minutes <> 0 Then
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "mm:ss"
                Chart1.ChartAreas(0).AxisX.Title = "Time [min:sec]"
            ElseIf totaltimespan.Hours = 0 And totaltimespan.Minutes = 0 And totaltimespan.Seconds <> 0 Then

                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "ss:ff"
                Chart1.ChartAreas(0).AxisX.Title = "Time [sec:millisec]"

            End If

        Else
            IsZoomed = False
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = previouslabelformat
            Chart1.ChartAreas(0).AxisX.Title = previoustitle
            Chart1.ChartAreas(0).CursorX.SelectionColor = Color.Yellow
            Chart1.ChartAreas(0).AxisX.Maximum = previousXmax
            Chart1.ChartAreas(0).AxisX.Minimum = previousXmin



        End If

        SetLabelsX()


    End Sub

    Private Sub AutosizeCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutosizeCHBX.CheckedChanged

        ' With Y auto-range on, the manual boxes are disabled and Sample computes the range;
        ' turning it off applies the boxes' values.
        If AutosizeCHBX.Checked = True Then

            YMax_TXTBX.Enabled = False
            YMin_TXTBX.Enabled = False

        Else

            YMax_TXTBX.Enabled = True
            YMin_TXTBX.Enabled = True

            ' A box that is empty or not a number in the current culture leaves the range as it is.
            Try
                YMinRealD = Double.Parse(YMin_TXTBX.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture) / MulFactor
                YMaxRealD = Double.Parse(YMax_TXTBX.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture) / MulFactor

                YMaxVisualD(MulFactor) = Double.Parse(YMax_TXTBX.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
                YMinVisualD = Double.Parse(YMin_TXTBX.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
            Catch ex As FormatException
            End Try

        End If

    End Sub

    Private Sub Freeze_CHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Freeze_CHBX.CheckedChanged

        If Freeze_CHBX.CheckState = CheckState.Checked Then
            Freeze = True
        Else
            Freeze = False
        End If

    End Sub

    ''' <summary>
    ''' Like the reset button, but the window is the given duration in seconds and the label format
    ''' follows that duration; OriginTime is left unchanged.
    ''' </summary>
    Sub SetGraphForTimedLog(ByVal Timedduration As Integer)

        StartScrolling = False

        Chart1.Series.Item(0).Points.Clear()
        Chart1.Series.Item(1).Points.Clear()
        Chart1.Series.Item(2).Points.Clear()
        Chart1.Series.Item("TempSerie").Points.Clear()

        samplecounter = 0

        Chart1.ChartAreas(0).AxisX.Minimum = OriginTime.ToOADate
        Chart1.ChartAreas(0).AxisX.Maximum = OriginTime.AddSeconds(Timedduration).ToOADate

        GraphTimeCont = OriginTime
        newseries.Points.AddXY(GraphTimeCont, 0)
        tempseries.Points.AddXY(GraphTimeCont, 0)

        If Timedduration > 86400 Then
            XlabelsFormat = "d"
            Chart1.ChartAreas(0).AxisX.Title = "Time [date]"


        ElseIf Timedduration <= 86400 And Timedduration >= 3600 Then

            XlabelsFormat = "H:mm"
            Chart1.ChartAreas(0).AxisX.Title = "Time [hrs:min]"

        ElseIf Timedduration < 3600 Then
            XlabelsFormat = "mm:ss"
            Chart1.ChartAreas(0).AxisX.Title = "Time [min:sec]"

        End If

        SetLabelsX()

    End Sub

    ''' <summary>
    ''' Returns True for characters to reject; digits, '-', '.', ',', backspace (8) and Enter (13)
    ''' pass.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean


        Dim allowed As String = "0123456789-.,"
        If allowed.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            'False, se no numeri e "Enter" e "backspace
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Digits, backspace and Enter only, so temperature bounds cannot be typed negative or with
    ''' decimals.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean


        Dim allowed As String = "0123456789"
        If allowed.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            'False, se no numeri e "Enter" e "backspace
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Copies the screen area under the parent form's bounds, including anything drawn over it, and
    ''' saves it as a BMP file chosen by the user.
    ''' </summary>
    Private Sub ScreenShotBTN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScreenShotBTN.Click

        Dim rct As Rectangle = Me.ParentForm.Bounds
        Dim bmp As New Bitmap(rct.Width, rct.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.CopyFromScreen(New Point(rct.Left, rct.Top), New Point(0, 0), rct.Size)
        g.Flush()

        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "BMP Files (*.bmp*)|*.bmp"
        saveFileDialog1.ValidateNames = True
        saveFileDialog1.CreatePrompt = False
        saveFileDialog1.OverwritePrompt = True

        saveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If saveFileDialog1.ShowDialog = DialogResult.OK Then
            If Not saveFileDialog1.FileName = "" Then
                bmp.Save(saveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Hides the secondary axis and its inputs, widens the plot to 95%, discards the temperature
    ''' points and stops Sample from adding new ones.
    ''' </summary>
    Private Sub DisableYAxis2()

        Chart1.ChartAreas(0).AxisY2.MajorTickMark.Enabled = False
        Chart1.ChartAreas(0).AxisY2.LabelStyle.Enabled = False
        Chart1.ChartAreas(0).AxisY2.Title = ""
        Chart1.ChartAreas(0).InnerPlotPosition.Width = 95.0
        Chart1.Series.Item("TempSerie").Points.Clear()
        TminTXT.Visible = False
        TmaxTXT.Visible = False
        Label3.Visible = False
        Label4.Visible = False

        YAxis2Enabled = False

    End Sub

    ''' <summary>
    ''' Narrows the plot to 90% to leave room for the secondary axis labels; temperature points
    ''' resume with the next kept sample.
    ''' </summary>
    Private Sub EnableYAxis2()
        Chart1.ChartAreas(0).InnerPlotPosition.Width = 90.0
        Chart1.ChartAreas(0).AxisY2.MajorTickMark.Enabled = True
        Chart1.ChartAreas(0).AxisY2.LabelStyle.Enabled = True
        Chart1.ChartAreas(0).AxisY2.Title = "Temperature [°C]"
        TminTXT.Visible = True
        TmaxTXT.Visible = True
        Label3.Visible = True
        Label4.Visible = True

        YAxis2Enabled = True

    End Sub

    Private Sub EnableTempGraph(ByVal Flag As Boolean)

        If Flag Then
            EnableYAxis2()
        Else
            DisableYAxis2()
        End If

    End Sub

    ''' <summary>
    ''' Enter applies both boxes directly to the secondary axis bounds; Double.Parse throws if the
    ''' text does not parse in the current culture.
    ''' </summary>
    Private Sub TmaxTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TminTXT.KeyPress, TmaxTXT.KeyPress

        e.Handled = onlyNumbers2(e.KeyChar)
        If (e.Handled = True) Then

            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf (Asc(e.KeyChar) = 13) Then

            If Not String.IsNullOrEmpty(TmaxTXT.Text) And Not String.IsNullOrEmpty(TminTXT.Text) Then

                Dim tempYAxis2max As Double = Double.Parse(TmaxTXT.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
                Dim tempYAxis2min As Double = Double.Parse(TminTXT.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)

                Chart1.ChartAreas(0).AxisY2.Maximum = tempYAxis2max
                Chart1.ChartAreas(0).AxisY2.Minimum = tempYAxis2min


            End If

        End If

    End Sub

End Class
