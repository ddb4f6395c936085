' Turns raw samples from the measuring head into displayed readings and switches the instrument
' between power, fit and energy measurement. UpdateDisplay scales each sample by the beam area and
' two multiply factors and routes it to the numeric, trend or needle control, or shows the
' overflow or cool-head warning instead. SetMeasurementMode picks the visible mode checkboxes and
' the starting MeasureMode from an EEPROM code; the shared Click handler then runs SetPowerMode,
' SetFitMode or SetEnergyMode, which stop reading, reconfigure controls, unit and statistics mode,
' send a serial command and restart reading. Energy and fit results reach the display through the
' LED callbacks rather than through UpdateDisplay. The beam geometry handlers turn millimetre
' entries into an area in cm2, which sets the shared _area field and the "/cm2" unit suffix.
Imports System.IO.Path
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Globalization
Imports ProPrint = System.Drawing.Printing.PrintDocument
Imports LBSoft.IndustrialCtrls

Partial Public Class Plus2FORM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes every display control from the latest sample. The checks run in a fixed
    ''' precedence: an ADC overflow wins over a cool-head condition, which wins over a normal
    ''' reading, so only one of the three branches runs per call.
    ''' </summary>
    Private Sub UpdateDisplay()
        DataLogging1.Area = _area
        StatisticsCTRL1.Area = _area

        If Not Plus2Samples1.Overflow = True Then
            If Not Plus2Samples1.Cool = True Then
                ' Overload only recolours the readout and raises the logging alarm; the value is
                ' still computed and shown below.
                If Plus2Samples1.Overload = True Then
                    Number.NumericValueLBL.ForeColor = Color.Red
                    Graphnumber.NumValueLBL.ForeColor = Color.Red
                    DataLogging1.OverloadAlarm = True
                Else
                    ' In energy (2) and fit (3) modes the readout colour is not reset here,
                    ' because SetLedColorEnergy and SetLedColorFIT set it to follow the
                    ' acquisition state.
                    If Not MeasureMode = 3 And Not MeasureMode = 2 Then
                        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                        Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                        DataLogging1.OverloadAlarm = False
                    End If
                End If
                ' A normal reading clears the cool and overflow indicators that the other two
                ' branches may have left on.
                PanelCOOL.Visible = False
                DataLogging1.CoolAlarm = False
                DataLogging1.OverFlowAlarm = False
                StatisticsCTRL1.OverflowLBL.Visible = False


                ' Worked example: Sample 0.5, _area 0.25, MultiplyFactor 2 and
                ' SampleMultiplyFactor 1000 give 0.5 / 0.25 = 2, times 2 = 4, times 1000 = 4000.
                ' With no beam area set, _area is 1 and the division has no effect.
                SampleDEF = ((Plus2Samples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor)


                ' Values are pushed to the readouts here only in power mode; in energy and fit
                ' modes the LED callbacks write the captured value instead.
                If DisplayMode = 1 And MeasureMode = 1 Then 'NUMERIC MODE
                    Number.NumericValue = SampleDEF
                    ' Gains 1 and 10 share one slide factor and gain 100 uses its own; any other
                    ' gain value leaves the slide value as it was.
                    If Gain = 1 Or Gain = 10 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact
                    End If
                    If Gain = 100 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                    End If
                ElseIf DisplayMode = 2 And MeasureMode = 1 Then 'TREND MODE
                    ' The trend graph gets the value with SampleMultiplyFactor divided back out,
                    ' so it is scaled by area and MultiplyFactor only.
                    TrendGraph.Sample = (SampleDEF / (SampleMultiplyFactor))
                    Graphnumber.NumericValue = SampleDEF
                    Number.NumericValue = SampleDEF
                ElseIf DisplayMode = 3 And MeasureMode = 1 Then 'NEEDLE MODE
                    ' CInt rounds SampleMultiplyFactor to the Integer argument the needle control
                    ' takes.
                    NeedleGraph1(CInt(SampleMultiplyFactor)) = SampleDEF
                End If

                ' When Termi is False, -999 is passed as the temperature instead of a reading.
                If Not StatisticsCTRL1 Is Nothing And MeasureMode = 1 Then
                    StatisticsCTRL1.Precision = Decimals
                    If Termi = True Then
                        StatisticsCTRL1.Temperature = Plus2Samples1.Temperature
                    Else
                        StatisticsCTRL1.Temperature = -999
                    End If
                End If
                ' Precision is pushed to every control on each update, so a change to Decimals
                ' shows on the next sample.
                If Not Number Is Nothing Then
                    Number.Precision = Decimals
                End If
                If Not Graphnumber Is Nothing Then
                    Graphnumber.Precision = Decimals
                End If
                If Not NeedleGraph1 Is Nothing Then
                    NeedleGraph1.Precision = Decimals
                End If
                If Not TrendGraph Is Nothing Then
                    TrendGraph.Precision = Decimals
                End If
                If Not DataLogging1 Is Nothing Then
                    DataLogging1.Precision = Decimals
                    If Termi = True Then
                        DataLogging1.Temperature = Plus2Samples1.Temperature
                    Else
                        DataLogging1.Temperature = -999
                    End If
                    DataLogging1.Gain = Gain
                End If

            Else 'Cool
                ' Cool branch: the numeric and slide values are forced to 9999999.0 while the
                ' graph readout shows dashes, and the cool panel is brought in front of the other
                ' controls.
                Number.NumericValue = 9999999.0
                Graphnumber.NumValueLBL.Text = "-----"
                Number.NumericSlideVal = 9999999.0
                StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"
                StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red
                StatisticsCTRL1.OverflowLBL.Visible = True
                StatisticsCTRL1.OverflowLBL.BringToFront()
                PanelCOOL.Visible = True
                PanelCOOL.BringToFront()
                DataLogging1.CoolAlarm = True
                ' Lets pending paint messages run so the warning is drawn before the method
                ' returns.
                Application.DoEvents()
            End If
        Else
            ' Overflow branch: same placeholder values as the cool branch, but the label stays in
            ' the normal text colour and the cool panel is not shown.
            Number.NumericValue = 9999999.0
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999.0
            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
            StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            DataLogging1.OverFlowAlarm = True
            Application.DoEvents()
        End If
        ' Temperature is refreshed after whichever branch ran, so it stays current even during an
        ' overflow or cool warning.
        If Termi = True Then
            Thermo2.Value = Plus2Samples1.Temperature
            TrendGraph.Temp = Plus2Samples1.Temperature
        End If

        CheckDecimals()

    End Sub

    ''' <summary>
    ''' Maps the EEPROM function code to the mode checkboxes that are offered and the starting
    ''' MeasureMode. Codes not listed change nothing. Setting CheckState in code does not raise the
    ''' Click event, so the mode routines are not run from here; only MeasureMode and the check
    ''' marks are set.
    ''' </summary>
    Public Sub SetMeasurementMode()

        Select Case Plus2EEPROM1.KEFUN
            Case 0, 5, 9, 11
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = False
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            Case 1, 7
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = False
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

            Case 2
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = True
                FitCHBX.Visible = False
                MeasureMode = 2
                EnergyCHBX.CheckState = CheckState.Checked

            Case 3, 6
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = True
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            Case 4, 8
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = True
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

        End Select


    End Sub

    ''' <summary>
    ''' One handler for all three mode checkboxes: they are first all cleared and then the clicked
    ''' one is checked, so they behave like a radio group. sender is used late-bound and the mode
    ''' routine is chosen by the control's Name.
    ''' </summary>
    Private Sub PowerCHBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FitCHBX.Click, EnergyCHBX.Click, PowerCHBX.Click

        PowerCHBX.CheckState = CheckState.Unchecked
        EnergyCHBX.CheckState = CheckState.Unchecked
        FitCHBX.CheckState = CheckState.Unchecked
        sender.checkstate = CheckState.Checked

        Select Case sender.name

            Case Is = "PowerCHBX"
                SetPowerMode()
            Case Is = "FitCHBX"
                SetFitMode()
            Case Is = "EnergyCHBX"
                SetEnergyMode()

        End Select

    End Sub

    Public Sub SetPowerMode()

        ' Captured before MeasureMode is overwritten, so the energy statistics index can still be
        ' saved further down.
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 1
        AccAccCHBX.Enabled = True
        AccNaturalCHBX.Enabled = True

        ' Power mode restores the acceleration setting the user last chose; energy and fit modes
        ' force mode 1 and lock both checkboxes.
        If PowerAccelerationStatus = True Then
            SetAccelerationMode(1)
            AccAccCHBX.Checked = True
            AccNaturalCHBX.Checked = False
        Else
            SetAccelerationMode(0)
            AccAccCHBX.Checked = False
            AccNaturalCHBX.Checked = True
        End If
        ' Reading is stopped before the unit, statistics and serial mode change, and restarted at
        ' the end with StartReadingData.
        StopReadingData()


        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"

        ' An _area of 1 stands for no beam area, so the "/cm2" suffix is added only when an area
        ' is set.
        If Not _area = 1 Then
            MeasureUnit = MeasureUnit + "/cm2"
        End If

        ' Fit and energy modes remove these two items, so they are added back here; the Contains
        ' check keeps a second switch into power mode from adding duplicates.
        If Not StatModeCMB.Items.Contains("Repeated") Then
            StatModeCMB.Items.Add("Repeated")
            StatModeCMB.Items.Add("Single")
        End If
        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        ' Leaving energy mode, the index is saved as the energy setting before the power/fit one
        ' is loaded. Reversing these two lines would overwrite one setting with the other.
        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex

        ' Loads the statistics index saved for power and fit, which SetEnergyMode stores before it
        ' loads the energy one.
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
        ' The energy chart's autosize flag and X limits are saved as text before the chart is
        ' hidden; SetEnergyMode reads them back with Convert.ToInt16.
        plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
        plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
        plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        EnergyFitChart.Visible = False
        SendSerialCommand("*POWER:")
        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = False
        NeedleCHKBX.Enabled = True
        SetDisplayVisible()
        Application.DoEvents()
        StartReadingData(False)

    End Sub

    ''' <summary>
    ''' Switches to fit mode: acceleration mode 1 is forced and locked, time-based statistics and
    ''' logging intervals are disabled, and the fit LEDs are shown.
    ''' </summary>
    Public Sub SetFitMode()

        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 3
        SetAccelerationMode(1)
        AccAccCHBX.Checked = True
        AccAccCHBX.Enabled = False
        AccNaturalCHBX.Enabled = False

        StopReadingData()

        EnergyFitChart.Y_Title = "Power"
        MeasureUnit = "W"
        If Not _area = 1 Then
            MeasureUnit = MeasureUnit + "/cm2"
        End If
        ' ComboBox item removal does nothing when the item is absent, so these lines are harmless
        ' when coming from energy mode.
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")
        StatHoursTXT.Enabled = False
        StatMinTXT.Enabled = False
        StatSecTXT.Enabled = False
        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False
        ' Same order as in power mode: the energy index is saved before the shared power/fit index
        ' is loaded into the combo box.
        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
        ' The energy/fit chart replaces the trend graph only when the trend display is selected.
        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If
        SendSerialCommand("*FIT:")
        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = True

        ' Readouts start at zero until SetLedColorFIT delivers the first captured value.
        Number.NumericValue = 0.0
        Graphnumber.NumericValue = 0.0
        Graphnumber.EnergyLed1.Visible = True

        NeedleCHKBX.Enabled = False
        Application.DoEvents()
        StartReadingData(False)

    End Sub

    ''' <summary>
    ''' Switches to energy mode, but only when the present reading is near zero; otherwise the user
    ''' is told to zero first and the previous mode is kept.
    ''' </summary>
    Public Sub SetEnergyMode()

        Dim SampletoCheck As Double = 0

        ' The value checked depends on the mode being left: power mode uses the scaled sample, fit
        ' mode the last fit sample. Already in energy mode it stays 0, so the check passes.
        If MeasureMode = 1 Then
            SampletoCheck = Plus2Samples1.Sample * SampleMultiplyFactor
        ElseIf MeasureMode = 3 Then
            SampletoCheck = Plus2Samples1.FITActualSample
        End If


        ' The value is rounded to three decimals before comparing its absolute value. With STHEJ
        ' 0.01, a reading of 0.0126 rounds to 0.013 and blocks the switch; 0.0004 rounds to 0 and
        ' passes.
        If Math.Abs(Math.Round(SampletoCheck, 3)) > Plus2EEPROM1.STHEJ Then
            MessageBox.Show("ZEROING necessary before switching to energy mode", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The Click handler has already checked Energy, so the check marks are put back to
            ' match the mode still in force.
            EnergyCHBX.CheckState = CheckState.Unchecked
            PowerCHBX.CheckState = If(MeasureMode = 1, CheckState.Checked, CheckState.Unchecked)
            FitCHBX.CheckState = If(MeasureMode = 3, CheckState.Checked, CheckState.Unchecked)
            Application.DoEvents()
            Exit Sub
        End If

        MeasureMode = 2
        ' The power/fit statistics index is saved before the energy index is loaded into the same
        ' combo box; swapping these would store the energy value under the power/fit setting.
        plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex

        StatModeCMB.SelectedIndex = plus2formSettings.EnergyStatMode
        SetAccelerationMode(1)
        AccAccCHBX.Checked = True
        AccAccCHBX.Enabled = False
        AccNaturalCHBX.Enabled = False
        Number.NumericValue = 0.0
        Graphnumber.NumericValue = 0.0
        Number.NumericSlideVal = 0.0
        ' Clears the last captured value so a result from power or fit mode is not carried into
        ' energy mode.
        LastEnergyFITValue1.samplevalue = 0.0
        NeedleCHKBX.Enabled = False
        Application.DoEvents()
        EnergyFitChart.Y_Title = "Energy"
        MeasureUnit = "J"
        If Not _area = 1 Then
            MeasureUnit = MeasureUnit + "/cm2"
        End If
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")
        StatHoursTXT.Enabled = False
        StatMinTXT.Enabled = False
        StatSecTXT.Enabled = False
        ' Any non-zero StatMode forces index 1, overriding the energy index loaded above.
        If Not StatMode = 0 Then
            StatModeCMB.SelectedIndex = 1
        End If

        Number.EnergyLed1.Visible = True
        Graphnumber.EnergyLed1.Visible = True

        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False
        ' Unlike the other two modes, reading is stopped only after the display controls have been
        ' reset, just before the serial command.
        StopReadingData()
        SendSerialCommand("*ENERGY:")

        ' Gains 1, 2 and 10 are all moved to range 10, with the range checkboxes, Samples gain and
        ' instrument setting kept in step. Gain 100 keeps its range but still recalculates units,
        ' decimals and control ranges; any other value skips both blocks.
        If SelectedGain = 2 Or SelectedGain = 1 Or SelectedGain = 10 Then
            Range1.CheckState = CheckState.Unchecked
            Range10.CheckState = CheckState.Checked
            Range100.CheckState = CheckState.Unchecked
            RangeAuto.CheckState = CheckState.Unchecked
            Gain = 10
            SelectedGain = 10
            Plus2Samples1.SelectedGain = 10
            DefineMeasurementUnit()
            DefineDecimals()
            SetCTRLSMaxRanges()
            Application.DoEvents()
            SendSerialCommand("*SETX1 1:")

        End If
        If SelectedGain = 100 Then
            DefineMeasurementUnit()
            DefineDecimals()
            SetCTRLSMaxRanges()
            Application.DoEvents()
        End If

        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

        EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
        ' Convert.ToInt16 throws if the saved text is not a whole number within the Int16 range.
        EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
        EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If

        StartReadingData(False)
    End Sub

    ''' <summary>
    ''' Shows the energy acquisition state on both LED readouts. Ledcolor 1 means ready: green LED
    ''' and normal text. Any other value turns the LED red, dims the text and resets the readout to
    ''' its offset. Ledcolor 2 with LedState False also captures the result: it is scaled like in
    ''' UpdateDisplay and sent to the readouts, the chart, the logger and LastEnergyFITValue1. Since
    ''' BeginInvoke does not wait, Sample is read when the queued call runs, not when the callback
    ''' was raised.
    ''' </summary>
    Public Sub SetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Boolean)

        ' Raised on the sampler's read and timer threads: the work is queued on the form's thread.
        If InvokeRequired Then
            Me.BeginInvoke(Sub() SetLedColorEnergy(Ledcolor, LedState))
            Exit Sub
        End If
        If Ledcolor = 1 Then
            Number.EnergyLed1.LedColor = Color.LimeGreen
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
        Else
            Number.EnergyLed1.LedColor = Color.Red
            Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
            Number.NumericValue = 0.0 + Number.OffsetVal
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
            Graphnumber.EnergyLed1.LedColor = Color.Red
            Graphnumber.NumericValue = 0.0 + Graphnumber.OffsetVal
        End If
        If LedState = False Then
            Number.EnergyLed1.State = Leds.LBLed.LedState.OFF
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.OFF
        Else
            Number.EnergyLed1.State = Leds.LBLed.LedState.ON
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.ON
        End If
        ' This is the only point where an energy result is stored and logged.
        If Ledcolor = 2 And LedState = False Then
            SampleDEF = ((Plus2Samples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor)
            Number.NumericValue = SampleDEF
            LastEnergyFITValue1.samplevalue = SampleDEF
            LastEnergyFITValue1.gain = Gain
            If Gain = 100 Then
                Number.NumericSlideVal = SampleDEF * _SlideMultFact100
            Else
                Number.NumericSlideVal = SampleDEF * _SlideMultFact
            End If

            Graphnumber.NumericValue = SampleDEF
            EnergyFitChart.Sample = SampleDEF
            DataLogging1.Sample = SampleDEF
        End If

    End Sub

    ''' <summary>
    ''' Shows the fit acquisition state. Ledcolor 1 arms a measurement and clears
    ''' FitMeasureDoneFlag. Ledcolor 2 captures the scaled result once: the flag blocks further
    ''' captures until 1 or 3 clears it, and the blink timer is stopped so the LED stays red.
    ''' Ledcolor 3 dims the readouts, resets them to the offset and restarts blinking. LedState does
    ''' not affect the outcome here.
    ''' </summary>
    Public Sub SetLedColorFIT(ByVal Ledcolor As Integer, ByVal LedState As Boolean)

        ' Raised on the sampler's read thread, which waits while the form's thread does the work.
        If InvokeRequired Then
            Me.Invoke(Sub() SetLedColorFIT(Ledcolor, LedState))
            Exit Sub
        End If
        If Ledcolor = 1 Then
            Number.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = Leds.LBLed.LedState.ON
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.ON
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
            FitMeasureDoneFlag = False
            Application.DoEvents()
        End If
        If Ledcolor = 2 And FitMeasureDoneFlag = False Then
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
            SampleDEF = ((Plus2Samples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor)
            Number.NumericValue = SampleDEF
            LastEnergyFITValue1.samplevalue = SampleDEF
            LastEnergyFITValue1.gain = Gain
            If Gain = 100 Then
                Number.NumericSlideVal = SampleDEF * _SlideMultFact100
            Else
                Number.NumericSlideVal = SampleDEF * _SlideMultFact
            End If
            Graphnumber.NumericValue = SampleDEF
            EnergyFitChart.Sample = SampleDEF
            Number.EnergyLed1.State = Leds.LBLed.LedState.ON
            Number.EnergyLed1.LedColor = Color.Red
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.ON
            Graphnumber.EnergyLed1.LedColor = Color.Red
            FitAcquisitionTimer.Enabled = False

            FitMeasureDoneFlag = True

        End If

        If Ledcolor = 3 Then
            ' Queued with BeginInvoke even though this code is already on the form's thread, so
            ' the timer is enabled only after this call returns to the waiting read thread.
            Me.BeginInvoke(Sub() TimerFitLedEnable())
            Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
            Number.NumericValue = 0.0 + Number.OffsetVal
            Number.NumericSlideVal = 0.0 + Number.OffsetVal
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
            Graphnumber.NumericValue = 0.0 + Number.OffsetVal
            Application.DoEvents()
            FitMeasureDoneFlag = False
        End If

    End Sub

    ''' <summary>
    ''' Enables the blink timer only if it is stopped, so repeated state-3 callbacks do not restart
    ''' it.
    ''' </summary>
    Private Sub TimerFitLedEnable()
        If FitAcquisitionTimer.Enabled = False Then
            FitAcquisitionTimer.Enabled = True
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Toggles both LEDs on each tick. Turning them back on also resets the colour to lime, so a
    ''' red capture colour is replaced at the next blink.
    ''' </summary>
    Private Sub FitAcquisitionTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles FitAcquisitionTimer.Tick

        If Number.EnergyLed1.State = Leds.LBLed.LedState.ON Then
            Number.EnergyLed1.State = Leds.LBLed.LedState.OFF
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.OFF
            Application.DoEvents()
        Else
            Number.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = Leds.LBLed.LedState.ON
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.ON
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Checking the circular option unchecks the rectangular one. Its handler then strips the
    ''' "/cm2" suffix and clears the area, before AreaDensity(True) adds the suffix back, so the
    ''' unit ends with exactly one suffix. The local _area hides the form field: the field changes
    ''' only when BeamAreaTXT.Text is set, through BeamAreaTXT_TextChanged.
    ''' </summary>
    Private Sub BeamCircularCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged
        Dim _radius As Double
        Dim _area As Double

        If BeamCircularCHBX.CheckState = CheckState.Checked Then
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
                ' The diameter in mm is halved and divided by 10 to get a radius in cm. Example: a
                ' 10 mm diameter gives a 5 mm radius, 0.5 cm, and an area of pi times 0.25, about
                ' 0.785 cm2.
                _radius = Double.Parse(CStr(CDbl(BeamCircDiamTXT.Text) / 2), NumberStyles.Any, CultureInfo.CurrentCulture)
                _area = Math.PI * (_radius / 10) * (_radius / 10)
                BeamAreaTXT.Text = AreaText(_area)
            End If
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

    ''' <summary>
    ''' Mirror of the circular handler for a rectangular beam: checking it unchecks the circular
    ''' option, and unchecking it clears the area and strips the unit suffix.
    ''' </summary>
    Private Sub BeamRectCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged
        Dim _width As Double
        Dim _length As Double
        Dim _area As Double

        If BeamRectCHBX.CheckState = CheckState.Checked Then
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
                _width = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                _length = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                ' Both sides are converted from mm to cm. Example: 20 mm by 5 mm gives 2 cm times
                ' 0.5 cm, 1 cm2.
                _area = (_width / 10) * (_length / 10)
                BeamAreaTXT.Text = AreaText(_area)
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

    Private Sub BeamTXTs_keypress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress
        ' onlyNumbers returns True for a character to reject; setting Handled to True stops it
        ' from reaching the text box.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else

        End If
    End Sub

    ''' <summary>
    ''' Recomputes the area as the diameter is typed. Empty, incomplete or zero entries clear the
    ''' area text, which resets the form's _area to 1.
    ''' </summary>
    Private Sub BeamCircDiamTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        Dim _radius As Double
        Dim _area As Double

        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            _radius = Double.Parse(CStr(CDbl(BeamCircDiamTXT.Text) / 2), NumberStyles.Any, CultureInfo.CurrentCulture)
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If _radius = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' The radius limits of 0.01 to 99 mm match the 0.02 to 198 mm diameter range in the
            ' message. Setting the text to "2" raises TextChanged again, which gives a 0.1 cm
            ' radius and an area of about 0.0314 cm2.
            If _radius < 0.01 Or _radius > 99 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamCircDiamTXT.Text = "2"
                Exit Sub
            End If
            _area = Math.PI * (_radius / 10) * (_radius / 10)
            BeamAreaTXT.Text = AreaText(_area)
        End If
        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Same logic as the diameter handler, for width and length. Both must be present, numeric and
    ''' non-zero before the area is computed.
    ''' </summary>
    Private Sub BeamRectLengthTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged
        Dim _width As Double
        Dim _length As Double
        Dim _area As Double

        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            _width = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            _length = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If _width = 0 Or _length = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Each side must lie between 0.01 and 99 mm. Resetting both to "2" raises TextChanged
            ' again and ends with an area of 0.2 times 0.2, or 0.04 cm2.
            If _width < 0.01 Or _width > 99 Or _length < 0.01 Or _length > 99 Then
                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Exit Sub
            Else
                _area = (_width / 10) * (_length / 10)
                BeamAreaTXT.Text = AreaText(_area)
            End If
        End If
        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Adds the four-character "/cm2" suffix to the unit, or removes the last four characters.
    ''' Deactivating therefore expects the suffix to be present.
    ''' </summary>
    Public Sub AreaDensity(ByVal Activate As Boolean)
        Dim n As Integer
        If Activate = True Then
            MeasureUnit = MeasureUnit + "/cm2"
        Else
            n = MeasureUnit.Length
            MeasureUnit = MeasureUnit.Remove(n - 4)
        End If
    End Sub

    ''' <summary>
    ''' Only place in this code where the form-level _area is set. An empty area text gives 1, so
    ''' UpdateDisplay divides by 1 and readings are not scaled. Control ranges and gains are then
    ''' recalculated for the new area.
    ''' </summary>
    Private Sub BeamAreaTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamAreaTXT.TextChanged
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then
            _area = Double.Parse(BeamAreaTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            SetCTRLSMaxRanges()
            SetGainsOnMeasureMode()
        Else
            _area = 1
            SetCTRLSMaxRanges()
            SetGainsOnMeasureMode()
        End If

    End Sub

    ''' <summary>
    ''' Filters keys with onlyNumbers2, and on Enter accepts the text as the new scale factor only
    ''' if it parses and is greater than 0; otherwise an error is shown and the factor is unchanged.
    ''' </summary>
    Private Sub MulFactorTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress
        Dim tmpval As Double
        e.Handled = onlyNumbers2(e.KeyChar)
        If Asc(e.KeyChar) = Keys.Enter Then
            Try
                Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            tmpval = Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            If tmpval > 0 Then
                ChangeMulFactor(Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture))
            Else
                MessageBox.Show("Multiply factor must be greater than 0", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Stores the scale factor that UpdateDisplay and the LED callbacks multiply into every
    ''' reading. The label is highlighted in orange for any factor other than 1. The factor is
    ''' passed to the logger, and gains and control ranges are recalculated.
    ''' </summary>
    Public Sub ChangeMulFactor(ByVal MulFactor As Double)
        MultiplyFactor = MulFactor
        If Not MulFactor = 1 Then
            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor
        Else
            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = 1"
        End If


        DataLogging1.MultiplyFactor = MultiplyFactor
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()
    End Sub

    ''' <summary>
    ''' When checked, the limits are read back and applied only if the maximum exceeds the minimum;
    ''' unchecking passes the stored limits on without that check.
    ''' </summary>
    Private Sub SetLimitsCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged
        If SetLimitsCHBX.Checked = True Then
            GetProcessLimits()
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                SetProcessLimits(ProcessMax, ProcessMin, False)
            End If
        Else
            SetProcessLimits(ProcessMax, ProcessMin, False)

        End If
    End Sub

    ''' <summary>
    ''' Filters the typed characters, and on Enter re-reads both limits and applies them only when
    ''' the maximum exceeds the minimum.
    ''' </summary>
    Private Sub LimitsMaxTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If Asc(e.KeyChar) = Keys.Enter Then
            GetProcessLimits()
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                SetProcessLimits(ProcessMax, ProcessMin, True)
            End If
        End If
    End Sub

End Class
