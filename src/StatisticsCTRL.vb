''' <summary>
''' A Windows Forms user control that collects measurement samples and shows their minimum, maximum,
''' mean, standard deviation, peak-to-peak percentage and RMS percentage. Samples arrive through the
''' StatLastSample setter, which normalizes each one and adds it to running sums; min, max, sum and
''' sum of squares are the only state, and UpdateDisplay derives the rest from them. In POWER mode
''' two timers drive the display and the time label, while in ENERGY and FIT modes every sample
''' refreshes the display directly. Save opens a tab-separated file and sets SaveFlag, after which
''' each UpdateDisplay appends a row until StopSaving closes it. Set MeasureMode before
''' StatisticMode, because the StatisticMode setter only starts or stops timers when MeasureMode is
''' already POWER.
''' </summary>
Public Class StatisticsCTRL


#Region "DECLARATIONS"
    Private Delegate Sub InvokeWithNoArguments()
    ''' <summary>
    ''' Measurement kinds, compared against the Integer MeasureMode property.
    ''' </summary>
    Private Enum MEASUMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum
    ''' <summary>
    ''' Statistic modes: OFF stops collection, CONTINUOS accumulates without end, REPEATED restarts
    ''' every StatisticDuration seconds, and SINGOLO stops after one duration.
    ''' </summary>
    Public Enum STATMODE
        OFF = 0
        CONTINUOS = 1
        REPEATED = 2
        SINGOLO = 3
    End Enum


    ''' <summary>
    ''' Raised by Save with the folder of the chosen file, so the host can store it and pass it back
    ''' through SaveFileStatDirectory.
    ''' </summary>
    Public Event SaveStatDirectory(ByVal Directory As String)

    Public Property Area As Double
        Get
            Return _area
        End Get
        Set(ByVal value As Double)
            _area = value
        End Set
    End Property
    Private _area As Double = 0

    Public Property Offset As Double
        Get
            Return _offset
        End Get
        Set(ByVal value As Double)
            _offset = value
        End Set
    End Property
    Private _offset As Double = 0

    Public Property SampleMultiplyFactor As Double
        Get
            Return _samplemultiplyfactor
        End Get
        Set(ByVal value As Double)
            _samplemultiplyfactor = value
        End Set
    End Property
    Private _samplemultiplyfactor As Double = 1

    ''' <summary>
    ''' The value must be non-empty, because its last character is read. A unit ending in "2" loses
    ''' its last four characters and gets "/cm2" on a new line, so "W/cm2" is shown as "W" over
    ''' "/cm2".
    ''' </summary>
    Public WriteOnly Property MeasureUnit As String
        Set(ByVal Value As String)
            _measureunit = Value
            If _measureunit.Chars(_measureunit.Length - 1) = "2" Then
                Dim str As String = _measureunit.Substring(0, _measureunit.Length - 4)
                _measureunit = str & vbCrLf & "/cm2"
            End If
            Measure1LBL.Text = _measureunit
            Measure2LBL.Text = _measureunit
            Measure3LBL.Text = _measureunit
            Measure4LBL.Text = _measureunit
        End Set
    End Property
    Private _measureunit As String = String.Empty


    ''' <summary>
    ''' A .NET numeric format string used for min, max and offset; average and sigma get one more
    ''' digit.
    ''' </summary>
    Public WriteOnly Property Precision As String
        Set(ByVal Value As String)
            _precision = Value
        End Set
    End Property
    Private _precision As String = String.Empty

    Private _samplevalue As Double = 0


    Private _statisticmode As Integer = 0
    Dim _statisticduration As Integer = 0

    Public Property SaveFileStatDirectory As String
        Get
            Return _savefilestatdirectory
        End Get
        Set(ByVal value As String)
            _savefilestatdirectory = value
        End Set
    End Property
    Private _savefilestatdirectory As String = String.Empty


    ''' <summary>
    ''' Codes 1, 10 and 100 map to "x1", "x10" and "x100", and 2 maps to "Auto". Any other code
    ''' keeps the previous text. Values are redrawn only when the gain actually changes while
    ''' statistics are on, and errors from Invoke are ignored.
    ''' </summary>
    Public WriteOnly Property Gain As Integer
        Set(ByVal Value As Integer)
            _gain = Value
            '---- UPDATE THE GAIN STRING
            Select Case _gain
                Case 1
                    _gainstring = "x1"
                Case 10
                    _gainstring = "x10"
                Case 100
                    _gainstring = "x100"
                Case 2
                    _gainstring = "Auto"
            End Select
            If oldgain <> _gain And StatisticMode <> 0 Then
                Try
                    Me.Invoke(New InvokeWithNoArguments(Sub() UpdateDisplyOnGainChange()))
                Catch ex As Exception

                End Try
            End If
            oldgain = _gain
        End Set
    End Property
    Private _gain As Integer = 0
    Private oldgain As Integer = 0
    Private _gainstring As String = String.Empty
    '################# ADDED IN VERSION 1.2.0 #########################
    Public WriteOnly Property Temperature As Double
        Set(ByVal Value As Double)
            _temperature = Value
            If _temperature = -999 Then
                _temperaturestring = "N.A."
            Else
                _temperaturestring = _temperature.ToString("#0.0")
            End If

        End Set
    End Property
    Private _temperature As Double = 0
    Private _temperaturestring As String = String.Empty




    Public Property StatisticMode As Integer
        Get
            Return _statisticmode
        End Get
        Set(ByVal value As Integer)
            ' Nothing below runs unless MeasureMode is POWER, so in ENERGY and FIT only the stored
            ' mode changes. For REPEATED and SINGOLO, the duration timer is switched off and then
            ' on so its full interval restarts from now, and the countdown is reloaded.
            _statisticmode = value
            If MeasureMode = MEASUMODE.POWER Then
                If StatisticMode = STATMODE.OFF Then   '############ ENABLED AND WORKING
                    TimerSamples.Enabled = False
                    TimerDuration.Enabled = False
                    Label20.Text = "Remaining" & vbCr & "Time [s]"
                    ResetDisplay()
                    ResetValues()
                ElseIf StatisticMode = STATMODE.CONTINUOS Then   '############ ENABLED AND WORKING
                    Label20.Text = "Elapsed" & vbCr & "Time [s]"
                    TimerSamples.Enabled = True
                    TimerDuration.Enabled = False
                    ResetDisplay()
                    ResetValues()
                Else
                    Label20.Text = "Remaining" & vbCr & "Time [s]"
                    ResetDisplay()
                    ResetValues()
                    TimerDuration.Enabled = False
                    TimerDuration.Enabled = True
                    TimerSamples.Enabled = True
                    durationcounter = _statisticduration
                End If
            End If
        End Set
    End Property
    Public Property StatisticDuration As Integer
        Get
            Return _statisticduration
        End Get
        Set(ByVal value As Integer)
            ' The duration is in seconds and the timer needs milliseconds, so 10 becomes 10000.
            ' Zero or negative values are ignored and keep the old duration.
            If value > 0 Then
                _statisticduration = value
                TimerDuration.Interval = _statisticduration * 1000
                durationcounter = _statisticduration
            End If
        End Set
    End Property

    Public Property MeasureMode As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal value As Integer)
            _measuremode = value
            ' When a file is already being saved, a new column header row is written, so a mode
            ' change during saving starts a new table in the same file.
            If Not (SaveFile Is Nothing) Then
                If MeasureMode = MEASUMODE.POWER Or MeasureMode = MEASUMODE.FIT Then
                    SaveFile.WriteLine("Date" & vbTab & "Time" & vbTab & "Pmax (" & _measureunit & ")" & vbTab & "Pmin (" & _measureunit & ")" & vbTab & "Pavg (" & _measureunit & ")" & vbTab & "STD (" & _measureunit & ")" & vbTab & "PTP (%)" & vbTab & "RMS (%)" & vbTab & "Offset (" & _measureunit & ")" & vbTab & "Temp (°C)" & vbTab & "Stat.Time (s)" & vbTab & "Gain")
                Else
                    SaveFile.WriteLine("Date" & vbTab & "Time" & vbTab & "Emax (" & _measureunit & ")" & vbTab & "Emin (" & _measureunit & ")" & vbTab & "Eavg (" & _measureunit & ")" & vbTab & "STD (" & _measureunit & ")" & vbTab & "PTP (%)" & vbTab & "RMS (%)" & vbTab & "Offset (" & _measureunit & ")" & vbTab & "Temp (°C)" & vbTab & "Stat.Time (s)" & vbTab & "Gain")
                End If
            End If
        End Set
    End Property
    Private _measuremode As Integer = 0


    Private SaveFlag As Boolean = False
    Private SaveFile As IO.StreamWriter
    Private _statlastsample As Double = 0
    ''' <summary>
    ''' -999 in both maxtemp and mintemp means no sample has arrived since the last reset;
    ''' StatLastSample uses this to set both to its first value.
    ''' </summary>
    Private maxtemp As Double = -999
    Private mintemp As Double = -999
    Private average As Double = 0
    Private sigma As Double = 0
    Private ptp As Double = 0
    Private rms As Double = 0
    ''' <summary>
    ''' Running sum and sum of squares, from which UpdateDisplay derives the mean and standard
    ''' deviation without keeping each sample.
    ''' </summary>
    Private sumofsamples As Double = 0
    Private squaresumofsamplesa As Double = 0
    Private _statsamplescount As Integer = 0
    ''' <summary>
    ''' Starts at 1 because it holds the number shown for the next sample.
    ''' </summary>
    Private displayedsamplescounter As Integer = 1
    Private displayedtimecounter As Integer = 0
    Private durationcounter As Integer = 0

#End Region

#Region "SAVING_TIMERTICK_FORMCLOSE"
    Private Sub StatisticsCTRL_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Closes the save file if one is still open when the control is disposed.
        If Not (SaveFile Is Nothing) Then SaveFile.Close()
    End Sub

    Private Sub TimerSamples_Tick(sender As Object, e As System.EventArgs) Handles TimerSamples.Tick
        ' The label shows the current count before it is increased. The time label moves every
        ' fourth tick: after the counter goes from 3 to 4, the elapsed count becomes 1, or the
        ' countdown drops by one.
        Me.Invoke(New InvokeWithNoArguments(Sub() RefreshSampleLabel(displayedsamplescounter)))
        displayedsamplescounter += 1
        If displayedsamplescounter Mod 4 = 0 And StatisticMode = STATMODE.CONTINUOS Then
            displayedtimecounter += 1
            Me.Invoke(New InvokeWithNoArguments(Sub() RefreshTimeLabel(displayedtimecounter.ToString("#0"))))
        End If

        If displayedsamplescounter Mod 4 = 0 And (StatisticMode = STATMODE.SINGOLO Or StatisticMode = STATMODE.REPEATED) Then
            durationcounter -= 1
            Me.Invoke(New InvokeWithNoArguments(Sub() RefreshTimeLabel(durationcounter.ToString("#0"))))
        End If

        If StatisticMode = STATMODE.CONTINUOS Then
            Try
                Me.Invoke(New InvokeWithNoArguments(Sub() UpdateDisplay()))
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub TimerDuration_Tick(sender As Object, e As System.EventArgs) Handles TimerDuration.Tick
        ' SINGOLO stops both timers before its final update, so the values stay frozen after one
        ' duration.
        If StatisticMode = STATMODE.SINGOLO Then
            TimerDuration.Enabled = False
            TimerSamples.Enabled = False
        End If
        ' The display is updated before REPEATED resets the values, so the finished window stays
        ' on screen and goes to the file, and the next window starts from empty sums.
        Me.Invoke(New InvokeWithNoArguments(Sub() UpdateDisplay()))

        If StatisticMode = STATMODE.REPEATED Then
            ResetValues()
            durationcounter = _statisticduration
        End If
    End Sub

    Private Sub RefreshTimeLabel(ByVal value As String)
        TimeLBL.Text = value
    End Sub

    Private Sub RefreshSampleLabel(ByVal value As String)
        SamplesLBL.Text = value
    End Sub


    Public WriteOnly Property StatLastSample As Double
        Set(ByVal value As Double)
            _statlastsample = value
            '---- HAVING THE TEMPERATURE, COMPUTES POWER OFFSET AND SENSITIVITY
            _statlastsample = (_statlastsample - Offset) / Area
            ' The first sample after a reset becomes both min and max. In POWER mode it stops here
            ' and is not added to the sums or the count; in ENERGY and FIT it is also counted.
            If maxtemp = -999 And mintemp = -999 Then
                maxtemp = _statlastsample
                mintemp = _statlastsample
                If MeasureMode = MEASUMODE.POWER Then Exit Property
            End If
            If _statlastsample > maxtemp Then maxtemp = _statlastsample
            If _statlastsample < mintemp Then mintemp = _statlastsample
            sumofsamples += _statlastsample
            squaresumofsamplesa += _statlastsample * _statlastsample
            _statsamplescount += 1
            ' Without a sample timer in ENERGY and FIT mode, each new sample advances the sample
            ' label and recomputes the statistics itself.
            If (MeasureMode = MEASUMODE.ENERGY Or MeasureMode = MEASUMODE.FIT) And StatisticMode <> STATMODE.OFF Then
                Me.Invoke(New InvokeWithNoArguments(Sub() RefreshSampleLabel(displayedsamplescounter)))
                displayedsamplescounter += 1
                Me.Invoke(New InvokeWithNoArguments(Sub() UpdateDisplay()))
            End If
        End Set
    End Property
#End Region

#Region "UPDATER"
    Private Sub UpdateDisplay()
        MinLBL.Text = (mintemp * SampleMultiplyFactor).ToString(_precision)
        MaxLBL.Text = (maxtemp * SampleMultiplyFactor).ToString(_precision)

        ' With no counted samples, both divisions are 0/0 and give NaN. Sigma is the population
        ' standard deviation, sqrt(n*Σx² − (Σx)²)/n. For samples 2 and 4: sqrt(2*20 − 36)/2 = 1
        ' and the mean is 3. Math.Max keeps a small negative rounding result from reaching Sqrt.
        average = sumofsamples / _statsamplescount
        sigma = Math.Sqrt(Math.Max(0, _statsamplescount * squaresumofsamplesa - sumofsamples * sumofsamples)) / _statsamplescount
        '############ ADDED in 1.2.1 #############################################
        If String.Compare(_precision, "#0") = 0 Then
            AverageLBL.Text = (average * SampleMultiplyFactor).ToString("#0.0")
            SigmaLBL.Text = (sigma * SampleMultiplyFactor).ToString("#0.0")
        Else
            AverageLBL.Text = (average * SampleMultiplyFactor).ToString(_precision & "0")
            SigmaLBL.Text = (sigma * SampleMultiplyFactor).ToString(_precision & "0")
        End If

        ' Peak-to-peak as a percentage of the maximum: max 10 and min 9 give 10.000. A zero
        ' maximum gives 0 instead of dividing by zero.
        If maxtemp <> 0 Then
            ptp = ((maxtemp - mintemp) / maxtemp) * 100
        Else
            ptp = 0
        End If

        PTPLBL.Text = ptp.ToString("#0.000")

        ' Sigma as a percentage of the mean: sigma 1 and mean 3 give 33.333. This is not guarded,
        ' so a zero mean gives infinity or NaN.
        rms = (sigma / average) * 100
        RMSLBL.Text = rms.ToString("#0.000")


        ' The row reuses the label texts, so the file holds exactly what is displayed, with the
        ' same scaling and rounding.
        If SaveFlag = True Then
            If MeasureMode = MEASUMODE.POWER Then
                SaveFile.WriteLine(Date.Now.ToString("D") & vbTab & Date.Now.ToString("T") & vbTab &
                                      MaxLBL.Text & vbTab &
                                     MinLBL.Text & vbTab &
                                     _AverageLBL.Text & vbTab &
                                     SigmaLBL.Text & vbTab &
                                     PTPLBL.Text & vbTab &
                                     (RMSLBL.Text) & vbTab &
                                     Offset.ToString(_precision) & vbTab &
                                    _temperaturestring & vbTab &
                                     _statisticduration & vbTab &
                                     _gainstring)
            Else
                ' Outside POWER mode there is no fixed statistics window, so the duration column
                ' is written as "N.A.".
                SaveFile.WriteLine(Date.Now.ToString("D") & vbTab & Date.Now.ToString("T") & vbTab &
                                     MaxLBL.Text & vbTab &
                                     MinLBL.Text & vbTab &
                                     _AverageLBL.Text & vbTab &
                                     SigmaLBL.Text & vbTab &
                                     PTPLBL.Text & vbTab &
                                     (RMSLBL.Text) & vbTab &
                                     Offset.ToString(_precision) & vbTab &
                                     _temperaturestring &
                                    vbTab & "N.A." & vbTab &
                                     _gainstring)
            End If
            

        End If
    End Sub

    Private Sub UpdateDisplyOnGainChange()
        ' Redraws from stored values, scaled by the current SampleMultiplyFactor, only after at
        ' least one sample. Average and sigma are not recomputed, so they keep their values from
        ' the last UpdateDisplay.
        If mintemp <> -999 And maxtemp <> -999 Then
            MinLBL.Text = (mintemp * SampleMultiplyFactor).ToString(_precision)
            MaxLBL.Text = (maxtemp * SampleMultiplyFactor).ToString(_precision)
            AverageLBL.Text = (average * SampleMultiplyFactor).ToString(If(String.Compare(_precision, "#0") = 0, "#0.0", _precision & "0"))
            SigmaLBL.Text = (sigma * SampleMultiplyFactor).ToString(If(String.Compare(_precision, "#0") = 0, "#0.0", _precision & "0"))
        End If
    End Sub
#End Region

#Region "RESETTER"
    Public Sub ResetDisplay()
        MinLBL.Text = "-----"
        MaxLBL.Text = "-----"
        AverageLBL.Text = "-----"
        SigmaLBL.Text = "-----"
        RMSLBL.Text = "-----"
        PTPLBL.Text = "-----"
        SamplesLBL.Text = "-----"
        TimeLBL.Text = "-----"
    End Sub

    ''' <summary>
    ''' Putting -999 back into min and max makes the next sample start them again. In POWER SINGOLO
    ''' and REPEATED, both timers are switched off and on to restart their intervals together. In
    ''' ENERGY and FIT, both timers are stopped, because samples drive the display there.
    ''' </summary>
    Public Sub ResetValues()
        maxtemp = -999
        mintemp = -999
        sumofsamples = 0
        squaresumofsamplesa = 0
        _statsamplescount = 0
        displayedsamplescounter = 1
        displayedtimecounter = 0
        If MeasureMode = MEASUMODE.POWER Then
            If StatisticMode = STATMODE.SINGOLO Or StatisticMode = STATMODE.REPEATED Then
                TimerSamples.Enabled = False
                TimerSamples.Enabled = True
                TimerDuration.Enabled = False
                TimerDuration.Enabled = True

            End If
        End If

        If MeasureMode = MEASUMODE.ENERGY Or MeasureMode = MEASUMODE.FIT Then
            TimerSamples.Enabled = False
            TimerDuration.Enabled = False
        End If
    End Sub
#End Region

#Region "SAVER"
    Public Function Save(ByVal HeadName As String, ByVal HeadSerial As String, ByVal HeadLambda As String) As Boolean
        SaveStatisticFileDialog.Filter = "TXT Files (*.txt*)|*.txt"
        SaveStatisticFileDialog.ValidateNames = True
        SaveStatisticFileDialog.CreatePrompt = False
        SaveStatisticFileDialog.OverwritePrompt = True
        ' An empty stored directory falls back to the application's startup folder.
        If SaveFileStatDirectory = "" Then
            SaveStatisticFileDialog.InitialDirectory = Application.StartupPath
        Else
            SaveStatisticFileDialog.InitialDirectory = SaveFileStatDirectory
        End If
        If SaveStatisticFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If SaveStatisticFileDialog.FileName <> "" Then
                ' The stream comes from the dialog's OpenFile. It stays open across calls and is
                ' closed only by StopSaving or Dispose.
                SaveFile = New IO.StreamWriter(SaveStatisticFileDialog.OpenFile)
                Dim DirInfoField = New IO.FileInfo(SaveStatisticFileDialog.FileName)
                RaiseEvent SaveStatDirectory(DirInfoField.DirectoryName)
                'PLEASE NOTE WE ARE SAVING IN ENGLISH FORMAT
                SaveFile.WriteLine("Head Name" & vbTab & "Serial Number" & vbTab & "Wavelength")
                SaveFile.WriteLine(HeadName & vbTab & HeadSerial & vbTab & HeadLambda)
                If MeasureMode = MEASUMODE.POWER Or MeasureMode = MEASUMODE.FIT Then
                    SaveFile.WriteLine("Date" & vbTab & "Time" & vbTab & "Pmax (" & _measureunit & ")" & vbTab & "Pmin (" & _measureunit & ")" & vbTab & "Pavg (" & _measureunit & ")" & vbTab & "STD (" & _measureunit & ")" & vbTab & "PTP (%)" & vbTab & "RMS (%)" & vbTab & "Offset (" & _measureunit & ")" & vbTab & "Temp (°C)" & vbTab & "Stat.Time (s)" & vbTab & "Gain")
                Else
                    SaveFile.WriteLine("Date" & vbTab & "Time" & vbTab & "Emax (" & _measureunit & ")" & vbTab & "Emin (" & _measureunit & ")" & vbTab & "Eavg (" & _measureunit & ")" & vbTab & "STD (" & _measureunit & ")" & vbTab & "PTP (%)" & vbTab & "RMS (%)" & vbTab & "Offset (" & _measureunit & ")" & vbTab & "Temp (°C)" & vbTab & "Stat.Time (s)" & vbTab & "Gain")
                End If
                ' Values are reset before SaveFlag is set, so the first saved row covers only
                ' samples taken after the file was opened.
                ResetDisplay()
                ResetValues()
                SaveFlag = True
                Return True
            End If
        Else
            ' False is returned only when the dialog is cancelled; every other path returns True.
            Return False
        End If
        Return True
    End Function

    Public Sub StopSaving(ByVal MainClassError As Boolean)
        Try
            ' The flag is cleared first so UpdateDisplay writes no more rows. Any exception, such
            ' as when no file is open, is ignored, which makes repeated calls harmless.
            SaveFlag = False
            If MainClassError = True Then
                SaveFile.WriteLine("Communication error fuond. Device may have been disconnected")
            End If
            SaveFile.Close()
            SaveFile = Nothing
        Catch ex As Exception

        End Try
    End Sub

#End Region


    ''' <summary>
    ''' The designer-generated InitializeComponent must run first, because it creates the labels,
    ''' timers and dialog that the other members use.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
