' Handles the measurement side of PLUSForm: taking an energy reading each measurement cycle and
' setting up beam area, scale factor, process limits, data logging, offset and ADC zeroing, and
' statistics duration. The beam-area box sets _area and the scale box sets MultiplyFactor, and
' FitCycle and Offset divide readings by _area and multiply by MultiplyFactor, so those values
' shape every displayed number. Each serial command sent here goes between StopReadingData and
' StartReadingData. The logging and statistics save buttons use their own caption as start/stop
' state: "SAVE..." means start, anything else means stop.
Imports System.Data.OleDb
Imports System.Math
Imports System.Globalization


Partial Public Class PLUSForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' State machine in mtfFit that moves at most one step per call, so it must be called
    ''' repeatedly. The states run 0 (wait for zeroing), 1 (wait for a measure to start), 2 (wait
    ''' for it to end, then read the value) and 3 (wait, then zero again before returning to 0).
    ''' </summary>
    Private Sub FitCycle()
        Select Case mtfFit
            Case 0
                ' The LED only turns green once zeroing has finished and the zeroing form is
                ' hidden; until then the cycle stays in state 0.
                If PLUSSamples1.ZeroingDone = True And ZeroingFormhidden = True Then
                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    Number.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
                    Graphnumber.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
                    mtfFit = 1
                End If

            Case 1
                If PLUSSamples1.MeasureRunning = True Then
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark

                    ' While a measure runs, the displays show the current offset alone in a dimmed
                    ' colour, so the old reading is not left on screen.
                    Number.NumericValue = 0 + Number.OffsetVal
                    Graphnumber.NumericValue = 0 + Number.OffsetVal
                    Number.NumericSlideVal = 0 + Number.OffsetVal

                    FitAcquisitionTimer.Enabled = True
                    mtfFit = 2
                End If

            Case 2
                If PLUSSamples1.MeasureRunning = False Then

                    FitAcquisitionTimer.Enabled = False
                    StopReadingData()

                    'READING MEASURE AT CURRENT GAIN
                    Dim Sample As String
                    ' The reading comes back as text, and its last character is dropped before
                    ' parsing.
                    Sample = SendSerialCommand("*OUTPM:")

                    Dim SampleVal As Double = 0
                    Sample = Sample.Substring(0, Sample.Length - 1)
                    ' Only gains 1 and 10 are handled; gain 10 divides the raw value by 10. With
                    ' any other _selectedgain, SampleVal stays 0.
                    Select Case _selectedgain
                        Case 1
                            SampleVal = Double.Parse(Sample, CultureInfo.InvariantCulture)
                        Case 10
                            SampleVal = Double.Parse(Sample, CultureInfo.InvariantCulture) / 10
                    End Select

                    StartReadingData()
                    ' Example: reply "123.4" plus one trailing character, gain 10 gives 12.34;
                    ' with MultiplyFactor 2 and _area 1 (no beam area set), SampleDEF is 24.68.
                    SampleDEF = SampleVal * MultiplyFactor / _area
                    Number.NumericValue = SampleDEF
                    LastEnergyFITValue1.samplevalue = SampleDEF
                    LastEnergyFITValue1.gain = Gain
                    ' The slide scale follows Gain, which is a separate field from _selectedgain
                    ' used above.
                    If Gain = 100 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                    Else
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact
                    End If
                    StatisticsCTRL1.StatLastSample = SampleDEF
                    Graphnumber.NumericValue = SampleDEF
                    EnergyFitChart.Sample = SampleDEF
                    DataLogging1.Sample = SampleDEF

                    Number.EnergyLed1.LedColor = Color.Red
                    Graphnumber.EnergyLed1.LedColor = Color.Red
                    Number.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
                    Graphnumber.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On

                    Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                    ' DoEvents lets the red LED and restored label colours paint before the cycle
                    ' moves to state 3.
                    Application.DoEvents()
                    mtfFit = 3
                End If

            Case 3
                If PLUSSamples1.WaitBeforeNewMeasure = False Then

                    StopReadingData()
                    Dim Zero As String

                    ' The zero reply is not checked. The 1500 ms sleep blocks the UI thread before
                    ' normal reading resumes.
                    Zero = SendSerialCommand("*ZERO:")
                    System.Threading.Thread.Sleep(1500)
                    StartReadingData()

                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen

                    ' Back to state 0, which needs ZeroingDone and a hidden zeroing form again
                    ' before the next measure is accepted.
                    mtfFit = 0
                End If

        End Select


    End Sub

    Private Sub TimerFitLedEnable()
        ' Enables the timer only if it is off, so a running timer is not restarted.
        If FitAcquisitionTimer.Enabled = False Then
            FitAcquisitionTimer.Enabled = True
            Application.DoEvents()
        End If
    End Sub

    Private Sub FitAcquisitionTimer_Tick(sender As System.Object, e As System.EventArgs) Handles FitAcquisitionTimer.Tick

    End Sub

    Private Sub BeamCircularCHBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged
        If BeamCircularCHBX.CheckState = CheckState.Checked Then
            ' Unchecking the rectangle box fires its own CheckedChanged, which disables its
            ' fields, clears the area and calls AreaDensity(False) before this branch adds "/cm2"
            ' again, so the unit keeps a single suffix.
            BeamRectCHBX.CheckState = CheckState.Unchecked
            DiamLBL.Enabled = True
            WidthLBL.Enabled = False
            LengthLBL.Enabled = False
            BeamCircDiamTXT.Enabled = True
            BeamRectWidthTXT.Enabled = False
            BeamRectLengthTXT.Enabled = False
            BeamAreaTXT.Enabled = True
            AreaLBL.Enabled = True
            cm2LBL.Enabled = True
            If Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
                ' The diameter is in mm; half of it is the radius, and dividing by 10 gives cm.
                ' Example: 20 mm gives a radius of 1 cm and an area of π ≈ 3.1416 cm2.
                Dim BeamCircDiamTXTval As Double = Double.Parse(BeamCircDiamTXT.Text, CultureInfo.InvariantCulture) / 2
                Dim BeamAreaTXTval As Double = PI * (BeamCircDiamTXTval / 10) * (BeamCircDiamTXTval / 10)
                BeamAreaTXT.Text = AreaText(BeamAreaTXTval)
            End If
            ' Adds "/cm2" to MeasureUnit; the else branch removes it, so check and uncheck calls
            ' must stay paired.
            AreaDensity(True)
        Else
            DiamLBL.Enabled = False
            BeamCircDiamTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            AreaDensity(False)
        End If
    End Sub

    Private Sub BeamRectCHBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged
        If BeamRectCHBX.CheckState = CheckState.Checked Then
            ' Mirrors the circular handler: unchecking the other box runs its else branch first,
            ' then this one sets the area and suffix.
            BeamCircularCHBX.CheckState = CheckState.Unchecked
            DiamLBL.Enabled = False
            WidthLBL.Enabled = True
            LengthLBL.Enabled = True
            BeamCircDiamTXT.Enabled = False
            BeamRectWidthTXT.Enabled = True
            BeamRectLengthTXT.Enabled = True
            BeamAreaTXT.Enabled = True
            AreaLBL.Enabled = True
            cm2LBL.Enabled = True
            If Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
                Dim BeamRectWidthTXTval As Double = Double.Parse(BeamRectWidthTXT.Text, CultureInfo.InvariantCulture)
                Dim BeamRectLengthTXTval As Double = Double.Parse(BeamRectLengthTXT.Text, CultureInfo.InvariantCulture)
                ' Both sides are in mm and are converted to cm. Example: 20 mm by 5 mm gives 2 ×
                ' 0.5 = 1 cm2. Setting BeamAreaTXT.Text fires its TextChanged, which updates
                ' _area.
                BeamAreaTXT.Text = AreaText((BeamRectWidthTXTval / 10) * (BeamRectLengthTXTval / 10))
            End If
            AreaDensity(True)
        Else
            WidthLBL.Enabled = False
            LengthLBL.Enabled = False
            BeamRectWidthTXT.Enabled = False
            BeamRectLengthTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            AreaDensity(False)
        End If
    End Sub

    Private Sub BeamTXTs_keypress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress
        ' When onlyNumbers returns True, the key is suppressed and the user gets an error message.
        e.Handled = onlyNumbers(e.KeyChar)

        If e.Handled = True Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

    End Sub


    Private Sub BeamCircDiamTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        ' Runs on every keystroke, so unfinished text must be tolerated until it is a full number.
        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            Dim BeamCircDiamTXTval As Double = Double.Parse(BeamCircDiamTXT.Text, CultureInfo.InvariantCulture) / 2
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If BeamCircDiamTXTval = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' The bounds apply to the radius (half the diameter), so 0.01–99 mm of radius is
            ' 0.02–198 mm of diameter.
            If BeamCircDiamTXTval < 0.01 Or BeamCircDiamTXTval > 99 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Writing "2" fires this handler again with a 2 mm diameter, which gives an area
                ' of about 0.0314 cm2.
                BeamCircDiamTXT.Text = "2"
                Return
            End If
            Dim BeamAreaTXTval As Double = PI * (BeamCircDiamTXTval / 10) * (BeamCircDiamTXTval / 10)
            BeamAreaTXT.Text = AreaText(BeamAreaTXTval)
        End If
        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub

    Private Sub BeamRectLengthTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged
        ' Handles both rectangle boxes; the area is computed only when both have text.
        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            Dim BeamRectWidthTXTval As Double = Double.Parse(BeamRectWidthTXT.Text, CultureInfo.InvariantCulture)
            Dim BeamRectLengthTXTval As Double = Double.Parse(BeamRectLengthTXT.Text, CultureInfo.InvariantCulture)
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If BeamRectWidthTXTval = 0 Or BeamRectLengthTXTval = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Both sides have the same 0.01–99 mm range; writing "2" into each box fires this
            ' handler again.
            If BeamRectWidthTXTval < 0.01 Or BeamRectWidthTXTval > 99 Or BeamRectLengthTXTval < 0.01 Or BeamRectLengthTXTval > 99 Then
                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Return
            End If
            ' Example: 10 mm by 3 mm gives 1 × 0.3 = 0.3 cm2.
            Dim BeamAreaTXTval As Double = (BeamRectWidthTXTval / 10) * (BeamRectLengthTXTval / 10)
            BeamAreaTXT.Text = AreaText(BeamAreaTXTval)
        End If
        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            BeamAreaTXT.Clear()
        End If

    End Sub

    Public Sub AreaDensity(ByVal Activate As Boolean)
        ' The suffix is exactly four characters, so Remove(Length - 4) undoes one earlier append.
        If Activate Then
            MeasureUnit = MeasureUnit + "/cm2"
            Exit Sub
        Else
            MeasureUnit = MeasureUnit.Remove(MeasureUnit.Length - 4)
        End If
    End Sub

    Private Sub BeamAreaTXT_TextChanged(sender As Object, e As EventArgs) Handles BeamAreaTXT.TextChanged
        ' _area follows this box; SetCTRLSMaxRanges is rerun so control ranges match the new
        ' divisor.
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then
            _area = Double.Parse(BeamAreaTXT.Text, CultureInfo.InvariantCulture)
            SetCTRLSMaxRanges()
        Else
            ' An empty box sets _area to 1, so dividing by it leaves readings as absolute values
            ' instead of per-area ones.
            _area = 1
            SetCTRLSMaxRanges()
        End If
    End Sub

#Region "Multiply Factor"
    Private Sub MulFactorTXT_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress
        ' onlyNumbers2 decides which keys are suppressed; parsing happens only on Enter.
        e.Handled = onlyNumbers2(e.KeyChar)

        If e.Handled = True Then
        End If

        ' Enter (code 13) first test-parses the whole text, so an invalid entry shows an error and
        ' leaves MultiplyFactor unchanged.
        If Asc(e.KeyChar) = 13 Then
            Try
                Double.Parse(MulFactorTXT.Text, CultureInfo.InvariantCulture)
            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
            ChangeMulFactor(Double.Parse(MulFactorTXT.Text, CultureInfo.InvariantCulture))
        End If
    End Sub

    Public Sub ChangeMulFactor(ByVal MulFactor As Double)
        MultiplyFactor = MulFactor
        ' A factor of exactly 1 shows the plain label; any other factor turns the label orange as
        ' a visible reminder that readings are scaled.
        If MulFactor = 1 Then
            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = 1"
        Else
            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor
        End If

        ' The factor goes to the logger first; then gains and control ranges are recomputed with
        ' it.
        DataLogging1.MultiplyFactor = MultiplyFactor
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()

    End Sub
#End Region

#Region "Limits"
    Private Sub SetLimitsCHBX_CheckedChanged(sender As Object, e As EventArgs) Handles SetLimitsCHBX.CheckedChanged
        If SetLimitsCHBX.Checked Then
            GetProcessLimits()
            ' Both halves check the same thing, that max is above min. Equal or reversed limits
            ' are not applied, and the previous limits stay in the controls.
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                SetProcessLimits(ProcessMax, ProcessMin, False)
            End If
        Else
            ' SetProcessLimits checks the checkbox itself, so on uncheck this call switches limits
            ' off everywhere.
            SetProcessLimits(ProcessMax, ProcessMin, False)
        End If
    End Sub

    Private Sub LimitsMaxTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)

        If e.Handled = True Then
        End If

        If Asc(e.KeyChar) = 13 Then
            GetProcessLimits()
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                ' Limits typed with Enter pass LimitsChanged True; the checkbox path passes False.
                SetProcessLimits(ProcessMax, ProcessMin, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty box counts as 0, so with both empty, max is not above min and nothing is applied.
    ''' </summary>
    Private Sub GetProcessLimits()
        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, CultureInfo.InvariantCulture)
        Else
            ProcessMax = 0
        End If
        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, CultureInfo.InvariantCulture)
        Else
            ProcessMin = 0
        End If
    End Sub

    Public Sub SetProcessLimits(ByVal LimitMax As Double, ByVal LimitMin As Double, ByVal LimitsChanged As Boolean)
        ' The same max/min and active flag are copied to the trend graph, the fit chart, the
        ' logger and the numeric display, which keeps them in step.
        If SetLimitsCHBX.Checked = True Then
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            TrendGraph.LimitsChanged = LimitsChanged
            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged
            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin
            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True
        Else
            TrendGraph.ProcessLimitsActive = False
            EnergyFitChart.ProcessLimitsActive = False
            DataLogging1.ProcessActive = False
            Number.ProcessActive = False
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False
        End If
        ' Called in both branches so the fit chart redraws its limits whether they were just
        ' turned on or off.
        EnergyFitChart.SetLimits()
    End Sub
#End Region

#Region "LOGGING"
    Private Sub Log_CTRLS_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress
        ' Digits pass through; Enter recalculates the sampling rate and is swallowed; other
        ' control keys such as Backspace pass through; any other character is rejected and focus
        ' stays on the box.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Enter) Then
                    CalcSampling()
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub
    Private Sub LogSecondsTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LogSecondsTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)

        If e.Handled = True Then
            Return
        End If

        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                Dim SamplingTime As Double = Double.Parse(LogSecondsTXT.Text, CultureInfo.InvariantCulture)
                ' The 0.25 s minimum is checked only here; CalcSampling does not repeat it.
                If SamplingTime < 0.25 Then
                    MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    LogSecondsTXT.Clear()
                Else
                    CalcSampling()
                End If
            End If
        End If
    End Sub

    Private LogSamplingValid As Boolean

    Private Sub CalcSampling()
        ' Cleared first, so any exit below without a valid rate leaves logging unable to start.
        LogSamplingValid = False
        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then
            Dim SamplingTime As Double = Double.Parse(LogSecondsTXT.Text, CultureInfo.InvariantCulture)
            Dim SamplingTimeSeconds As Integer = Truncate(SamplingTime)
            ' The seconds box may hold a fraction, which is split into whole seconds and
            ' milliseconds. Example: 90.5 gives 90 s and 500 ms.
            Dim SamplingTimeMSeconds As Integer = (SamplingTime - SamplingTimeSeconds) * 1000
            Dim SamplingTimeMinutes As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim SamplingTimeHours As Integer = Convert.ToInt16(LogHoursTXT.Text)

            ' Whole seconds above 60 carry into minutes and the boxes are rewritten. Example: 90 s
            ' becomes 1 min 30 s, shown as "01" and "30.5".
            If SamplingTimeSeconds > 60 Then
                SamplingTimeMinutes = SamplingTimeMinutes + Int(SamplingTimeSeconds / 60)
                SamplingTimeSeconds = SamplingTimeSeconds Mod 60
                LogMinutesTXT.Text = SamplingTimeMinutes.ToString("#00")
                LogSecondsTXT.Text = (SamplingTimeSeconds + SamplingTimeMSeconds / 1000).ToString("#00.###", CultureInfo.InvariantCulture)
            End If

            ' Minutes above 60 carry into hours in the same way, and all three boxes are
            ' rewritten.
            If SamplingTimeMinutes > 60 Then
                SamplingTimeHours = SamplingTimeHours + Int(SamplingTimeMinutes / 60)
                SamplingTimeMinutes = SamplingTimeMinutes Mod 60
                LogHoursTXT.Text = SamplingTimeHours.ToString("#00")
                LogMinutesTXT.Text = SamplingTimeMinutes.ToString("#00")
                LogSecondsTXT.Text = (SamplingTimeSeconds + SamplingTimeMSeconds / 1000).ToString("#00.###", CultureInfo.InvariantCulture)
            End If


            ' If the total exceeds 2 hours, the fields are reset and LogSamplingRate keeps its
            ' previous value. SaveLogBTN_Click then does not start logging.
            If SamplingTimeHours > 2 OrElse ((SamplingTimeHours * 3600) + (SamplingTimeMinutes * 60) + SamplingTimeSeconds) * 1000 + SamplingTimeMSeconds > 7200000 Then
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"
                Exit Sub
            End If

            ' The total is in milliseconds. Example: 0 h, 1 min, 30.5 s gives (60 + 30) × 1000 +
            ' 500 = 90500.
            LogSamplingRate = ((SamplingTimeHours * 3600) + (SamplingTimeMinutes * 60) + SamplingTimeSeconds) * 1000 + SamplingTimeMSeconds
            LogSamplingValid = True

        Else
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    Private Sub SaveLogBTN_Click(sender As Object, e As EventArgs) Handles SaveLogBTN.Click
        ' The button caption is the state: "SAVE..." starts logging, and "STOP" (set by
        ' StartLogging) stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            If LogTimedCHBX.CheckState = Windows.Forms.CheckState.Checked Then
                ' If the timed duration exceeds 600 hours, CalcLogTimedDuration exits without
                ' updating LogTimedDuration, which keeps its earlier value.
                CalcLogTimedDuration()
            Else
                LogTimedDuration = 0
            End If

            CalcSampling()
            ' Logging starts only if CalcSampling produced a rate on this click.
            If Not LogSamplingValid Then Exit Sub
            StartLogging(LogSamplingRate, LogTimedDuration)
        Else
            StopLogging()
        End If
    End Sub

    Private Sub LogTimedCHBX_CheckedChanged(sender As Object, e As EventArgs) Handles LogTimedCHBX.CheckedChanged
        If LogTimedCHBX.CheckState = CheckState.Checked Then
            TDLogHoursTXT.Enabled = True
            TDLogMinutesTXT.Enabled = True
            TDLogSecondsTXT.Enabled = True
        Else
            TDLogHoursTXT.Enabled = False
            TDLogMinutesTXT.Enabled = False
            TDLogSecondsTXT.Enabled = False
        End If
    End Sub

    Private Sub LogTimed_CTRLS_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Enter) Then
                    CalcLogTimedDuration()
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    Private Sub CalcLogTimedDuration()
        ' An empty box counts as 0; Convert.ToInt16 throws on non-numeric text or above 32767.
        Dim TDDurationSeconds As Integer = If(String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text), 0, Convert.ToInt16(TDLogSecondsTXT.Text))
        Dim TDDurationMinutes As Integer = If(String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text), 0, Convert.ToInt16(TDLogMinutesTXT.Text))
        Dim TDDurationHours As Integer = If(String.IsNullOrWhiteSpace(TDLogHoursTXT.Text), 0, Convert.ToInt16(TDLogHoursTXT.Text))

        ' Same carry as the sampling fields, but in whole seconds. Example: 130 s becomes 2 min 10
        ' s.
        If TDDurationSeconds > 60 Then
            TDDurationMinutes = TDDurationMinutes + Int(TDDurationSeconds / 60)
            TDDurationSeconds = TDDurationSeconds Mod 60
            TDLogMinutesTXT.Text = TDDurationMinutes.ToString("#00")
            TDLogSecondsTXT.Text = TDDurationSeconds.ToString("#00")
        End If

        If TDDurationMinutes > 60 Then
            TDDurationHours = TDDurationHours + Int(TDDurationMinutes / 60)
            TDDurationMinutes = TDDurationMinutes Mod 60
            TDLogHoursTXT.Text = TDDurationHours.ToString("#00")
            TDLogMinutesTXT.Text = TDDurationMinutes.ToString("#00")
            TDLogSecondsTXT.Text = TDDurationSeconds.ToString("#00")
        End If

        If TDDurationHours > 600 Then
            MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TDLogHoursTXT.Text = "00"
            TDLogMinutesTXT.Text = "00"
            TDLogSecondsTXT.Text = "10"
            Exit Sub
        End If

        ' The duration is in seconds, while LogSamplingRate is in milliseconds.
        LogTimedDuration = TDDurationHours * 3600 + TDDurationMinutes * 60 + TDDurationSeconds
    End Sub

    Public Sub StartLogging(ByVal LoggingSampleRate As Integer, ByVal TimedLogDuration As Integer)
        ' The rate is always passed, but the timed duration is applied only when the timed box is
        ' checked; otherwise the logger's timed flag is cleared.
        DataLogging1.SampleRate = LoggingSampleRate
        If LogTimedCHBX.CheckState = CheckState.Checked Then
            DataLogging1.TimedDuration = TimedLogDuration
            DataLogging1.TimedLogFlag = True
        Else
            DataLogging1.TimedLogFlag = False
        End If


        Dim CurrentLamda As String = LambdaLBL.Text
        ' Save returns False when logging does not start, and the UI then stays editable with the
        ' "SAVE..." caption.
        Dim StartLoggingFlag As Boolean = DataLogging1.Save(HeadName, HeadSerial, CurrentLamda)
        If StartLoggingFlag = True Then
            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False
            TDLogHoursTXT.Enabled = False
            TDLogMinutesTXT.Enabled = False
            TDLogSecondsTXT.Enabled = False
            SaveLogBTN.Text = "STOP"
            SavingLogBlinkingTimer.Enabled = True
            LogTimedCHBX.Enabled = False
            LogSavingLBL.Visible = True
        End If

    End Sub

    Public Sub StopLogging()
        ' Restores the editable state; the timed-duration boxes follow the timed checkbox instead
        ' of being enabled unconditionally.
        DataLogging1.StopSave(False)
        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True
        TDLogHoursTXT.Enabled = LogTimedCHBX.Checked
        TDLogMinutesTXT.Enabled = LogTimedCHBX.Checked
        TDLogSecondsTXT.Enabled = LogTimedCHBX.Checked
        SaveLogBTN.Text = "SAVE..."
        SavingLogBlinkingTimer.Enabled = False
        LogTimedCHBX.Enabled = True
        LogSavingLBL.BackColor = SystemColors.Control
        LogSavingLBL.Visible = False
    End Sub

    Private Sub SavingLogBlinkingTimer_Tick(sender As Object, e As EventArgs) Handles SavingLogBlinkingTimer.Tick
        ' Each tick swaps the label between two colours, so it blinks at the timer's interval
        ' while logging runs.
        If LogSavingLBL.BackColor = Color.LightSteelBlue Then
            LogSavingLBL.BackColor = SystemColors.Control
        Else
            LogSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    Private Sub TimedLogStopped()

        ' Goes through the button click, so the caption decides the action: while logging it reads
        ' "STOP" and this stops logging.
        SaveLogBTN.PerformClick()

    End Sub

    Private Sub LoadLoggedDataBTN_Click(sender As Object, e As EventArgs) Handles LoadLoggedDataBTN.Click
        If Me.OpenLoggedDataDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            If Not Me.OpenLoggedDataDialog.FileName = "" Then
                ' Each load creates a new form stored in LoggedDataForm, which replaces the
                ' previous reference.
                LoggedDataForm = New LoadDataLogForm()
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()
            End If

        End If
    End Sub
#End Region

#Region "Reset ADC & Offset"
    Private Sub OffSetCHKBX_CheckedChanged(sender As Object, e As EventArgs) Handles OffSetCHKBX.CheckedChanged
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            Offset(True)
        Else
            Offset(False)
        End If
    End Sub

    Public Sub Offset(ByVal OffsetActive As Boolean)
        If OffsetActive Then
            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True
            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True
            ' The offset is the current sample scaled like a reading (divided by _area, times both
            ' multiply factors). All four displays get this value, so later readings are shown
            ' relative to it.
            Number.OffsetVal = PLUSSamples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            Graphnumber.OffsetVal = PLUSSamples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            TrendGraph.OffsetVal = PLUSSamples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            StatisticsCTRL1.Offset = PLUSSamples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
        Else
            Graphnumber.OffsetLBL.Visible = False
            Graphnumber.OffSetMeasuLBL.Visible = False
            Graphnumber.OffSetValLBL.Visible = False
            Number.OffsetLBL.Visible = False
            Number.OffSetMeasuLBL.Visible = False
            Number.OffSetValLBL.Visible = False
            ' Turning the offset off sets it to 0 in the same four places, so the displays go back
            ' to absolute values.
            Number.OffsetVal = 0
            Graphnumber.OffsetVal = 0
            TrendGraph.OffsetVal = 0
            StatisticsCTRL1.Offset = 0
        End If

    End Sub

    Private Sub ZeroADCBTN_Click(sender As Object, e As EventArgs) Handles ZeroADCBTN.Click
        Dim Question_ZeroError As Integer
        Question_ZeroError = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If Question_ZeroError = DialogResult.OK Then
            ZeroADC()
        ElseIf Question_ZeroError = DialogResult.Cancel Then
        End If
    End Sub

    Public Sub ZeroADC()

        Dim Ripe As Boolean = False
        ' Reading is paused for the whole zeroing so the zero command is the only serial exchange.
        StopReadingData()

        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        Application.DoEvents()

        Dim temp3 As String
        temp3 = SendSerialCommand("*ZERO:")
        ' Sleeping blocks the UI for 3.5 s; DoEvents just above lets the zeroing form paint first.
        System.Threading.Thread.Sleep(3500)

        ' The offset is cleared after zeroing. Unchecking the box also fires its CheckedChanged,
        ' which calls Offset(False) again if it was checked.
        Offset(False)
        OffSetCHKBX.CheckState = CheckState.Unchecked

        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        ' Shows the second label for one second before closing, so the whole zeroing blocks for
        ' about 4.5 s.
        System.Threading.Thread.Sleep(1000)
        ZeroingForm.Close()

        StartReadingData()

    End Sub
#End Region

#Region "STATISTICS"
    Private Sub StatDuration_CTRLS_Array_KeyPress(sender As Object, e As KeyPressEventArgs) Handles StatSecTXT.KeyPress, StatHoursTXT.KeyPress, StatMinTXT.KeyPress
        ' Same key filter as the logging boxes; Enter recalculates the statistics duration and
        ' applies it at once, which also resets the statistics.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Enter) Then
                    CalcStatDuration()
                    ChangeStatDuration(StatDuration)
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same carry as the logging fields but has no upper limit. The result is in seconds.
    ''' An empty box counts as zero.
    ''' </summary>
    Private Sub CalcStatDuration()
        Dim TDDurationSeconds As Integer = If(String.IsNullOrWhiteSpace(StatSecTXT.Text), 0, Convert.ToInt16(StatSecTXT.Text))
        Dim TDDurationMinutes As Integer = If(String.IsNullOrWhiteSpace(StatMinTXT.Text), 0, Convert.ToInt16(StatMinTXT.Text))
        Dim TDDurationHours As Integer = If(String.IsNullOrWhiteSpace(StatHoursTXT.Text), 0, Convert.ToInt16(StatHoursTXT.Text))

        If TDDurationSeconds > 60 Then
            TDDurationMinutes = TDDurationMinutes + Int(TDDurationSeconds / 60)
            TDDurationSeconds = TDDurationSeconds Mod 60
            StatMinTXT.Text = TDDurationMinutes.ToString("#00")
            StatSecTXT.Text = TDDurationSeconds.ToString("#00")
        End If

        If TDDurationMinutes > 60 Then
            TDDurationHours = TDDurationHours + Int(TDDurationMinutes / 60)
            TDDurationMinutes = TDDurationMinutes Mod 60
            StatHoursTXT.Text = TDDurationHours.ToString("#00")
            StatMinTXT.Text = TDDurationMinutes.ToString("#00")
            StatSecTXT.Text = TDDurationSeconds.ToString("#00")
        End If

        StatDuration = TDDurationHours * 3600 + TDDurationMinutes * 60 + TDDurationSeconds
    End Sub

    Private Sub StatModeCMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StatModeCMB.SelectedIndexChanged
        ' The item text must match one of these strings exactly; any other item changes no mode,
        ' but the duration is still reapplied.
        Select Case StatModeCMB.SelectedItem.ToString
            Case "Off"
                ChangeStatMode(StatisticsCTRL.STATMODE.OFF)
            Case "Continuos"
                ChangeStatMode(StatisticsCTRL.STATMODE.CONTINUOS)
            Case "Repeated"
                ChangeStatMode(StatisticsCTRL.STATMODE.REPEATED)
            Case "Single"
                ChangeStatMode(StatisticsCTRL.STATMODE.SINGOLO)
        End Select
        ' Changing the mode also reapplies the duration, so statistics restart under the new mode.
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub

    Private Sub ResetStatBTN_Click(sender As Object, e As EventArgs) Handles ResetStatBTN.Click
        ' Reset reapplies the current duration; ChangeStatDuration clears the display and values
        ' as part of that.
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub

    Private Sub StatSaveBTN_Click(sender As Object, e As EventArgs) Handles StatSaveBTN.Click
        ' The caption is the state here too: "SAVE..." starts saving statistics, and anything else
        ' stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
        Else
            StopSaveStat()
        End If
    End Sub

    Public Sub ChangeStatDuration(ByVal Duration As Integer)
        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration
        ' Any duration change clears both the display and the values, so no statistics carry over
        ' from the old duration.
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
    End Sub
#End Region

End Class
