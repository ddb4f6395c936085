' Drives the measurement side of the form: each reading from PcPlugSamples1 goes through
' UpdateDisplay. That method first shows an ADC overflow or cool-head warning; otherwise it gives
' precision and temperature to the display controls and then either scales and averages the power
' sample or advances the energy or fit state machine. The mode setters switch the device with
' serial commands, swap the statistics-mode choices kept in plus2formSettings and, for energy and
' fit, run an internal zeroing while a zeroing window is shown. EnergyCycle and FitCycle wait on
' ZeroingFormhidden and on the sample object's flags, read the finished result with *OUTPM: and
' blink the energy LEDs through FitAcquisitionTimer meanwhile. Beam size inputs turn a diameter,
' or a width and length, in millimetres into an area in cm² that becomes the divisor _area, and
' they add or remove the "/cm2" suffix on MeasureUnit. Every serial command sent here is issued
' between StopReadingData and StartReadingData.
Imports System.IO.Ports
Imports LBSoft.IndustrialCtrls.Thermometers.LBTemperatureGauge
Imports System.Threading
Imports LBSoft.IndustrialCtrls.Leds.LBLed
Imports System.Math
Imports System.Data.SqlClient
Imports System.String
Imports System.Globalization

Imports System.IO.IsolatedStorage


Imports System.Threading.Thread
Imports System.Convert


Imports PcPlugAcquisition.PcPlugSamples

Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one acquisition step. Overflow takes precedence over a cool head. Only when neither
    ''' is flagged are the alarms cleared, the controls refreshed and the per-mode work done. In the
    ''' two alarm branches the value displays get the placeholder 9999999 and the graph label shows
    ''' dashes, so no sample reaches the displays or the statistics.
    ''' </summary>
    Private Sub UpdateDisplay()

        ' _area is given to the statistics control first, even during alarms, so it always holds
        ' the current beam area; BeamAreaTXT_TextChanged keeps _area at 1 when no area is entered.
        StatisticsCTRL1.Area = _area

        'overflow check
        If PcPlugSamples1.Overflow = True Then

            Number.NumericValue = 9999999
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999

            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
            StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            ' Only the overflow flag is raised here; a cool-head flag set earlier stays set until
            ' the normal branch clears both flags together.
            DataLogging1.OverFlowAlarm = True
            Application.DoEvents()


        Else 'if there is no overflow


            'coolhead check
            If PcPlugSamples1.Cool = True Then

                Number.NumericValue = 9999999
                Graphnumber.NumValueLBL.Text = "-----"
                Number.NumericSlideVal = 9999999

                StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"
                StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red
                StatisticsCTRL1.OverflowLBL.Visible = True
                StatisticsCTRL1.OverflowLBL.BringToFront()
                ' PanelCOOL is brought to the front while the head is cool and is hidden again on
                ' the first reading with neither alarm.
                PanelCOOL.Visible = True
                PanelCOOL.BringToFront()
                DataLogging1.CoolAlarm = True
                Application.DoEvents()


            Else

                'label  display update
                PanelCOOL.Visible = False
                DataLogging1.OverFlowAlarm = False
                DataLogging1.CoolAlarm = False
                StatisticsCTRL1.OverflowLBL.Visible = False

                ' Every control gets the same Decimals precision on each normal reading, so a
                ' change of range or unit shows from the next sample on.
                If Number IsNot Nothing Then


                    Number.Precision = Decimals

                End If


                If Graphnumber IsNot Nothing Then

                    Graphnumber.Precision = Decimals

                End If

                If NeedleGraph1 IsNot Nothing Then

                    NeedleGraph1.Precision = Decimals

                End If

                If TrendGraph IsNot Nothing Then

                    TrendGraph.Precision = Decimals

                End If

                If DataLogging1 IsNot Nothing Then

                    DataLogging1.Precision = Decimals

                    ' -999 is the temperature written when Termi is False, here and for the
                    ' statistics control below, in place of a reading.
                    If Termi = True Then

                        DataLogging1.Temperature = PcPlugSamples1.Temperature
                    Else

                        DataLogging1.Temperature = -999

                    End If

                 
                    DataLogging1.Gain = Gain

                End If


                ' The thermometer and the trend temperature are only updated while Termi is True,
                ' so otherwise they keep their last value.
                If Termi = True Then


                    Thermo2.Value = PcPlugSamples1.Temperature
                    TrendGraph.Temp = PcPlugSamples1.Temperature

                End If

                CheckDecimals()

                'power mode check

                If MeasureMode = 1 Then

                    ' gr marks whether this call produced a value for display; with averaging it
                    ' is True only on the call that fills the list.
                    Dim gr As Boolean 'variable to enable the sample value load to display
                    Dim sample As Double

                    gr = False

                    sample = PcPlugSamples1.Sample 'copy the sample value to calculating a new var from it WITHOUT losing transparency

                    'COMPLETE, PROTOTYPE GAIN AND ACCELERATION CORRECTION handling

                    If PcPlugEEPROM1.VISCA = 6 And Gain = 1 Then 'corrections on 1mA for prototype board

                        ' Rounds the raw sample to the nearest multiple of 5: 12.4 / 5 = 2.48
                        ' gives 2 and so 10, and 13 / 5 = 2.6 gives 3 and so 15. Math.Round sends
                        ' halves to the even number, so 12.5 gives 10 and 17.5 gives 20.
                        sample = Round(PcPlugSamples1.Sample / 5) * 5

                    End If

                    ' Converts to displayed units per area: a sample of 2 with MultiplyFactor 1.5
                    ' and _area 0.5 gives 6. With no beam area, _area is 1 and the value is only
                    ' scaled.
                    Dim sampleunitm As Double = (sample * MultiplyFactor) / _area


                    ' Both averaging checks run in the same call, so the sample that makes the
                    ' list reach AverageListCount is averaged at once. With AverageListCount 3,
                    ' calls one and two only collect; call three collects, averages the three
                    ' values and empties the list.
                    If AverageVal > 0 And AverageVal <= 99 And AverageList.Count < AverageListCount Then 'if average mode is active, measures are oversampled

                        AverageList.Add(sampleunitm)

                    End If

                    If AverageVal > 0 And AverageVal <= 99 And AverageList.Count = AverageListCount Then 'if average mode is active, measures are oversampled

                        SampleDEF = AverageList.Average 'the definitive sample value is the average of the list

                        AverageList.Clear()

                        gr = True

                    End If

                    ' With AverageVal 0 every sample is shown directly and the list is left
                    ' untouched.
                    If AverageVal = 0 Then 'if average mode is not active, the sample value is not the average of the last measure
                        SampleDEF = sampleunitm
                        gr = True
                    End If

                    If gr = True Then 'if a new sample value has been obtained, load it into the display (and the needlegraph)

                        ' Only the controls of the current DisplayMode receive the value; the
                        ' others keep their previous reading.
                        If DisplayMode = 1 Then 'numeric display mode

                            Number.NumericValue = SampleDEF 'copy the sample value to the Ctrl
                            DataLogging1.Sample = SampleDEF

                            ' The slide bar uses a separate multiplier for gain 100; for a gain
                            ' other than 1, 10 or 100, NumericSlideVal is left unchanged.
                            If Gain = 1 Or Gain = 10 Then

                                Number.NumericSlideVal = SampleDEF * _SlideMultFact

                            End If

                            If Gain = 100 Then


                                Number.NumericSlideVal = SampleDEF * _SlideMultFact100

                            End If

                        ElseIf DisplayMode = 2 Then 'trend graph mode

                            TrendGraph.Sample = SampleDEF
                            Graphnumber.NumericValue = SampleDEF 'copy the sample value to the Ctrl
                            Number.NumericValue = SampleDEF
                            DataLogging1.Sample = SampleDEF
                        ElseIf DisplayMode = 3 And MeasureMode = 1 Then 'needlegraph mode

                            ' The needle graph takes the value through its indexer keyed by
                            ' SampleMultiplyFactor; the logger is not given the sample in this
                            ' display mode.
                            NeedleGraph1.Item(SampleMultiplyFactor) = SampleDEF

                        End If

                    End If

                    ' Precision, temperature and gain reach the statistics control on every
                    ' power-mode reading, whether or not gr produced a new value.
                    If StatisticsCTRL1 IsNot Nothing Then

                        StatisticsCTRL1.Precision = Decimals

                        If Termi = True Then

                            StatisticsCTRL1.Temperature = PcPlugSamples1.Temperature

                        Else
                            StatisticsCTRL1.Temperature = -999

                        End If

                        StatisticsCTRL1.Gain = Gain


                    End If


                End If

                ' Energy and fit modes take their value from the device at the end of a
                ' measurement rather than from the stream, so each reading only advances their
                ' state machine.
                If MeasureMode = 2 Then


                    EnergyCycle()


                End If

                If MeasureMode = 3 Then


                    FitCycle()


                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Makes the three mode checkboxes act as a radio group: all are cleared, then the clicked one
    ''' is checked through late binding on sender, and its control Name picks the mode setter.
    ''' Clicking the box that is already checked runs its setter again.
    ''' </summary>
    Private Sub PowerCHBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FitCHBX.Click, EnergyCHBX.Click, PowerCHBX.Click

        PowerCHBX.CheckState = CheckState.Unchecked

        EnergyCHBX.CheckState = CheckState.Unchecked

        FitCHBX.CheckState = CheckState.Unchecked

        sender.checkstate = CheckState.Checked

        Select Case sender.name

            Case "PowerCHBX"

                SetPowerMode()

            Case "FitCHBX"

                SetFitMode()

            Case "EnergyCHBX"

                SetEnergyMode()

        End Select

    End Sub

    Public Sub SetPowerMode()

        StopReadingData()


        ' The previous mode must be read before MeasureMode is overwritten, because it decides
        ' below whether the energy statistics index is saved.
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 1

        AccAccCHBX.Enabled = True
        AccNaturalCHBX.Enabled = True
        ' The acceleration choice is restored from PowerAccelerationStatus each time power mode is
        ' entered.
        If PowerAccelerationStatus = True Then
            SetAccelerationMode(1)
            AccAccCHBX.Checked = True
            AccNaturalCHBX.Checked = False

        Else
            SetAccelerationMode(0)
            AccAccCHBX.Checked = False
            AccNaturalCHBX.Checked = True
        End If

        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"
        ' Fit and energy modes remove the "Repeated" and "Single" entries, so they are added back
        ' here, but only if missing, so repeated switches do not duplicate them.
        If Not StatModeCMB.Items.Contains("Repeated") Then StatModeCMB.Items.Add("Repeated")
        If Not StatModeCMB.Items.Contains("Single") Then StatModeCMB.Items.Add("Single")
        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True

        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        ' Coming from energy mode, its statistics index is saved before the power/fit one is
        ' loaded, so each mode family keeps its own selection.
        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        ' Statistics are reset on every mode change, so values collected in one mode are not
        ' carried into the next.
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

        ' The energy chart's autosize setting and X limits are stored each time power mode is
        ' entered, and SetEnergyMode loads them back into the chart. The limits are kept as the
        ' raw text of the boxes.
        plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
        plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
        plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text


        EnergyFitChart.Visible = False

        Dim returnstring As String

        returnstring = SendSerialCommand("*EPOWER:") 'set power mode on PC-PLUG

        Number.NumericValueLBL.ForeColor = SystemColors.ControlText

        ' Energy LEDs are hidden only in power mode; fit and energy show them as the state
        ' indicator of their cycles.
        Number.EnergyLed1.Visible = False
        Graphnumber.EnergyLed1.Visible = False

        SetDisplayVisible()

        NeedleCHKBX.Enabled = True
        Application.DoEvents()

        StartReadingData()

    End Sub

    ''' <summary>
    ''' Fit mode puts the device in power mode and lets FitCycle read each result. Unlike
    ''' SetPowerMode, it changes the panels before reading is stopped; the stop comes just before
    ''' the first serial command.
    ''' </summary>
    Public Sub SetFitMode()


        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 3

        EnergyFitChart.Y_Title = "Power"
        MeasureUnit = "W"
        ' ListBox items Remove ignores items that are not in the list, so coming from energy mode,
        ' where they are already gone, changes nothing.
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")
        StatHoursTXT.Enabled = False
        StatMinTXT.Enabled = False
        StatSecTXT.Enabled = False
        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False

        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

        ' When the trend view is on, results go to EnergyFitChart instead of TrendGraph, and
        ' clicking its reset button clears the chart for the new mode.
        If TrendCHKBX.CheckState = CheckState.Checked Then

            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick()


        End If


        StopReadingData()

        Dim returnstring As String

        returnstring = SendSerialCommand("*EPOWER:") 'set power mode on PC-PLUG

        Number.NumericValueLBL.ForeColor = SystemColors.ControlText

        Number.EnergyLed1.Visible = True
        ' Displays start at 0, so no value from the previous mode remains until the first fit
        ' result.
        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        Number.NumericSlideVal = 0
        Graphnumber.EnergyLed1.Visible = True

        ' Label1 is shown during zeroing and Label2 after it; DoEvents lets the window paint
        ' before the UI thread blocks in Thread.Sleep.
        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        ' ZeroingFormhidden False holds FitCycle and EnergyCycle in their first state until the
        ' window is closed below.
        ZeroingFormhidden = False
        Application.DoEvents()

        returnstring = SendSerialCommand("*ZERO:") 'command to perform internal zeroing of the measurement circuit
        ' The fixed 3.5 s wait gives the zeroing time to finish before Offset is called; the form
        ' does not respond during it.
        Thread.Sleep(3500)
        Offset(False) 'OFFSET AUTOMATICALLY PERFORMED ON COMMAND, LOADS "OFFSETVAL" FROM ZEROING RESULT
        ' The offset checkbox is unchecked after Offset(False), so the box matches the state
        ' Offset was called with.
        OffSetCHKBX.CheckState = CheckState.Unchecked
        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        Thread.Sleep(1000)
        ZeroingForm.Close()
        ZeroingFormhidden = True
        ' The needle display is disabled in fit and energy modes and is enabled again only by
        ' SetPowerMode.
        NeedleCHKBX.Enabled = False
        StartReadingData()

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Refuses the switch while the power reading is above the EEPROM threshold STHEJ. Otherwise it
    ''' follows the same sequence as SetFitMode, but with the *ENERGY: command, the gain range
    ''' applied again and the energy statistics index.
    ''' </summary>
    Public Sub SetEnergyMode()

        Dim sampleunitm As Double = 0

        ' Only a switch from power mode measures the current sample; from any other mode
        ' sampleunitm stays 0 and passes the check whenever STHEJ is 0 or more.
        If MeasureMode = 1 Then

            sampleunitm = PcPlugSamples1.Sample * SampleMultiplyFactor

        ElseIf MeasureMode = 3 Then

        End If


        ' Compares the value rounded to three decimals: with STHEJ 0.012, 0.0126 becomes 0.013 and
        ' is refused, while 0.0124 becomes 0.012 and is accepted.
        If Round(sampleunitm, 3) > PcPlugEEPROM1.STHEJ Then

            MessageBox.Show("ZEROING necessary before switching to energy mode", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On refusal the checkboxes are set back to Power, since PowerCHBX_Click already
            ' checked Energy before calling this method.
            EnergyCHBX.CheckState = CheckState.Unchecked
            PowerCHBX.CheckState = CheckState.Checked
            FitCHBX.CheckState = CheckState.Unchecked
            Application.DoEvents()


        Else

            ' The power/fit index is saved here on every successful switch, including one from fit
            ' mode.
            plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
            StatModeCMB.SelectedIndex = plus2formSettings.EnergyStatMode


            MeasureMode = 2

            EnergyFitChart.Y_Title = "Energy"
            MeasureUnit = "J"
            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False

            ' Outside repeated statistics mode the combo box is forced to its second entry,
            ' overriding the index just restored.
            If StatMode <> StatisticsCTRL.STATMODE.REPEATED Then

                StatModeCMB.SelectedIndex = 1

            End If

            Number.EnergyLed1.Visible = True
            Graphnumber.EnergyLed1.Visible = True

            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False
            StopReadingData()

            Dim returnstring As String

            returnstring = SendSerialCommand("*ENERGY:")

            'energy mode accepts only 0.3A or 1.5A range

            If SelectedGain = 1 Then

                ' Range1 checked goes with gain 1 and unchecked with gain 10; unit, decimals and
                ' control ranges are recomputed for that gain.
                Range1.CheckState = CheckState.Checked
                Gain = 1
                SelectedGain = 1
                PcPlugSamples1.SelectedGain = 1
                DefineMeasurementUnit()
                DefineDecimals()
                SetCTRLSMaxRanges()

            End If

            ' A SelectedGain of 100 matches neither block, leaving Gain and Range1 as they were.
            If SelectedGain = 10 Then

                Range1.CheckState = CheckState.Unchecked
                Gain = 10

                SelectedGain = 10
                PcPlugSamples1.SelectedGain = 10
                DefineMeasurementUnit()
                DefineDecimals()
                SetCTRLSMaxRanges()

            End If

            StatisticsCTRL1.ResetDisplay()
            StatisticsCTRL1.ResetValues()

            'loading settings into TREND GRAPH and ENERGY LAST FIT VALUE display
            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
            ' The saved limits are text; Convert.ToInt16 throws on text that is not a whole number
            ' in the Int16 range, such as "1.5".
            EnergyFitChart.X_Max = ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = ToInt16(plus2formSettings.EnergyGraphXmin)

            If TrendCHKBX.CheckState = CheckState.Checked Then

                TrendGraph.Visible = False
                EnergyFitChart.Visible = True
                EnergyFitChart.ResetGraphBTN.PerformClick()


            End If

            Number.NumericValue = 0
            Graphnumber.NumericValue = 0
            Number.NumericSlideVal = 0
            ' The last-value panel is cleared as well, so it only shows results measured in this
            ' mode.
            LastEnergyFITValue1.samplevalue = 0


            ZeroingForm.Label1.Visible = True
            ZeroingForm.Label2.Visible = False
            ZeroingForm.Show()
            ZeroingFormhidden = False
            Application.DoEvents()

            returnstring = SendSerialCommand("*ZERO:") 'command to perform internal zeroing of the measurement circuit
            Thread.Sleep(3500)
            Offset(False) 'OFFSET AUTOMATICALLY PERFORMED ON COMMAND, LOADS "OFFSETVAL" FROM ZEROING RESULT
            OffSetCHKBX.CheckState = CheckState.Unchecked
            ZeroingForm.Label1.Visible = False
            ZeroingForm.Label2.Visible = True
            Application.DoEvents()
            Thread.Sleep(1000)
            ZeroingForm.Close()
            ZeroingFormhidden = True
            NeedleCHKBX.Enabled = False
            StartReadingData()

            Application.DoEvents()


        End If


    End Sub

    ''' <summary>
    ''' One step of the energy state machine kept in mtfenergy. State 0 waits for zeroing, 1 waits
    ''' for a measurement to start, 2 waits for it to end and reads the result, and 3 waits until a
    ''' new measurement is allowed. Each call moves at most one state forward.
    ''' </summary>
    Private Sub EnergyCycle()


        Select Case mtfenergy

            Case 0
                ' Both the device's zeroing flag and ZeroingFormhidden are needed, so nothing is
                ' tracked while the mode setter's zeroing window is open.
                If PcPlugSamples1.ZeroingDone = True And ZeroingFormhidden = True Then

                    'state = stable on zero
                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    Number.EnergyLed1.State = LedState.On
                    Graphnumber.EnergyLed1.State = LedState.On
                    mtfenergy = 1

                End If

            Case 1

                If PcPlugSamples1.MeasureRunning = True Then

                    'state = sensor ready to measure
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
                    ' While the measurement runs, the value is greyed and shows only the offset,
                    ' and the timer blinks the LEDs until the end is seen.
                    Number.NumericValue = 0 + Number.OffsetVal
                    Graphnumber.NumericValue = 0 + Number.OffsetVal
                    Number.NumericSlideVal = 0 + Number.OffsetVal
                    FitAcquisitionTimer.Enabled = True
                    mtfenergy = 2
                End If

            Case 2

                If PcPlugSamples1.MeasureRunning = False Then

                    FitAcquisitionTimer.Enabled = False
                    Dim returnstring As String
                    StopReadingData()
                    returnstring = SendSerialCommand("*OUTPM:")

                    Dim res As Double = 0

                    ' The device reply ends with one end-of-line character, which is cut before
                    ' parsing; InvariantCulture reads '.' as the decimal point. An empty reply
                    ' makes Substring throw.
                    returnstring = returnstring.Substring(0, returnstring.Length - 1) 'cut off the last char which is the end of line

                    ' On gain 10 the device value is divided by 10, so "12.5" becomes 1.25; for
                    ' any other _selectedgain, including 100, res stays 0.
                    Select Case _selectedgain

                        Case 1
                            res = Convert.ToDouble(returnstring, CultureInfo.InvariantCulture)

                        Case 10
                            res = Convert.ToDouble(returnstring, CultureInfo.InvariantCulture) / 10

                    End Select

                    StartReadingData()


                    ' Same scaling as power mode: res 1.25 with MultiplyFactor 2 and _area 0.5
                    ' gives 5.
                    SampleDEF = (res * MultiplyFactor) / _area

                    StatisticsCTRL1.StatLastSample = SampleDEF 'copying the last sample value

                    Number.NumericValue = SampleDEF
                    LastEnergyFITValue1.samplevalue = SampleDEF
                    LastEnergyFITValue1.gain = Gain
                    ' Unlike the power path, every gain other than 100 uses _SlideMultFact here.
                    If Gain = 100 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                    Else
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact
                    End If
                    Graphnumber.NumericValue = SampleDEF
                    EnergyFitChart.Sample = SampleDEF
                    DataLogging1.Sample = SampleDEF
                    'state = output obtained
                    Number.EnergyLed1.LedColor = Color.Red
                    Graphnumber.EnergyLed1.LedColor = Color.Red
                    Number.EnergyLed1.State = LedState.On
                    Graphnumber.EnergyLed1.State = LedState.On
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                    Application.DoEvents()
                    mtfenergy = 3


                End If


            Case 3

                ' WaitBeforeNewMeasure True keeps the machine in state 3; once it clears, the LED
                ' turns green and state 0 waits again for ZeroingDone.
                If PcPlugSamples1.WaitBeforeNewMeasure <> True Then

                    'state = sensor ready to measure
                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    mtfenergy = 0

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Same four-state cycle as EnergyCycle, kept in mtfFit, with two differences. The last sample
    ''' goes to the statistics after the displays are set, and leaving state 3 zeroes the device
    ''' again before the next measurement.
    ''' </summary>
    Private Sub FitCycle()

        Select Case mtfFit

            Case 0

                If PcPlugSamples1.ZeroingDone = True And ZeroingFormhidden = True Then

                    'state = stable on zero
                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    Number.EnergyLed1.State = LedState.On
                    Graphnumber.EnergyLed1.State = LedState.On
                    mtfFit = 1

                End If

            Case 1

                If PcPlugSamples1.MeasureRunning = True Then

                    'state = sensor ready to measure
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
                    Number.NumericValue = 0 + Number.OffsetVal
                    Graphnumber.NumericValue = 0 + Number.OffsetVal
                    Number.NumericSlideVal = 0 + Number.OffsetVal
                    FitAcquisitionTimer.Enabled = True
                    mtfFit = 2
                End If

            Case 2

                If PcPlugSamples1.MeasureRunning = False Then


                    FitAcquisitionTimer.Enabled = False

                    Dim returnstring As String

                    StopReadingData()

                    returnstring = SendSerialCommand("*OUTPM:")

                    Dim res As Double = 0

                    ' Same parsing as EnergyCycle: the terminator is cut and gain 10 divides by
                    ' 10, while other gains leave res at 0.
                    returnstring = returnstring.Substring(0, returnstring.Length - 1) 'cut off the last char which is the end of line
                    Select Case _selectedgain

                        Case 1

                            res = Convert.ToDouble(returnstring, CultureInfo.InvariantCulture)

                        Case 10

                            res = Convert.ToDouble(returnstring, CultureInfo.InvariantCulture) / 10

                    End Select

                    StartReadingData()


                    SampleDEF = (res * MultiplyFactor) / _area

                    Number.NumericValue = SampleDEF
                    LastEnergyFITValue1.samplevalue = SampleDEF
                    LastEnergyFITValue1.gain = Gain
                    If Gain = 100 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                    Else
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact
                    End If

                    StatisticsCTRL1.StatLastSample = SampleDEF

                    Graphnumber.NumericValue = SampleDEF
                    EnergyFitChart.Sample = SampleDEF
                    DataLogging1.Sample = SampleDEF
                    'state = output obtained
                    Number.EnergyLed1.LedColor = Color.Red
                    Graphnumber.EnergyLed1.LedColor = Color.Red
                    Number.EnergyLed1.State = LedState.On
                    Graphnumber.EnergyLed1.State = LedState.On
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                    Application.DoEvents()
                    mtfFit = 3


                End If

            Case 3

                If PcPlugSamples1.WaitBeforeNewMeasure <> True Then

                    'state = sensor ready to measure
                    StopReadingData()
                    ' Each fit result is followed by an internal zero, with reading stopped and a
                    ' blocking 1.5 s wait before sampling resumes; state 0 then waits for
                    ' ZeroingDone again.
                    Dim returnstring As String = SendSerialCommand("*ZERO:") 'command to perform internal zeroing of the measurement circuit
                    Thread.Sleep(1500)
                    StartReadingData()

                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    mtfFit = 0

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Starts the LED blink timer only if it is not already running.
    ''' </summary>
    Private Sub TimerFitLedEnable()

        If FitAcquisitionTimer.Enabled = False Then

            FitAcquisitionTimer.Enabled = True
            Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' Toggles both LEDs on each tick, switching them to Lime when turning on. Only Number's LED
    ''' state is read, so Graphnumber's LED follows it. The cycles stop the timer when a measurement
    ''' ends and then set the LEDs themselves.
    ''' </summary>
    Private Sub FitAcquisitionTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FitAcquisitionTimer.Tick

        If Number.EnergyLed1.State = LedState.On Then

            Number.EnergyLed1.State = LedState.Off
            Graphnumber.EnergyLed1.State = LedState.Off
            Application.DoEvents()

        Else

            Number.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = LedState.On
            Graphnumber.EnergyLed1.State = LedState.On
            Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' Checking the circular option unchecks the rectangular one first. If that one was checked,
    ''' its handler runs, clears the area and removes "/cm2"; this branch then adds the suffix
    ''' again, so MeasureUnit carries it once.
    ''' </summary>
    Private Sub BeamCircularCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged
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

                Dim rad As Double

                ' The diameter text is halved to a radius in mm, and dividing by 10 gives cm: a 10
                ' mm diameter gives r = 0.5 cm and an area of about 0.785 cm².
                rad = Double.Parse((BeamCircDiamTXT.Text) / 2, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)

                Dim area2 As Double = (PI * ((rad / 10) * (rad / 10))) 'Math.PI * r^2

                BeamAreaTXT.Text = AreaText(area2)

            End If

            ' The suffix is added whether or not a diameter has been entered.
            AreaDensity(True)


        Else

            DiamLBL.Enabled = False
            BeamCircDiamTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            ' Clearing the area box triggers BeamAreaTXT_TextChanged, which sets _area back to 1.
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False

            AreaDensity(False)

        End If
    End Sub

    Private Sub BeamRectCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged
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

                Dim w As Double = Double.Parse(BeamRectWidthTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
                Dim l As Double = Double.Parse(BeamRectLengthTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)

                ' Width and length in mm are turned into cm before multiplying: 5 mm by 4 mm gives
                ' 0.5 × 0.4 = 0.2 cm².
                Dim area2 As Double = ((w / 10) * (l / 10))

                BeamAreaTXT.Text = AreaText(area2)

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

    ''' <summary>
    ''' onlyNumbers returning True means the key is refused: Handled keeps the character out of the
    ''' box and a message is shown.
    ''' </summary>
    Private Sub BeamTXTs_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress

        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

    Private Sub BeamCircDiamTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            Dim rad As Double = Double.Parse((BeamCircDiamTXT.Text) / 2, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)

            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If rad = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' The accepted radius is 0.01 to 99 mm, which is the 0.02 to 198 mm diameter named in
            ' the message.
            If rad < 0.01 Or rad > 99 Then

                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Setting the text to "2" runs this handler again, which gives a 1 mm radius and
                ' an area of π × 0.1² ≈ 0.0314 cm².
                BeamCircDiamTXT.Text = "2"

                Exit Sub

            End If

            Dim area2 As Double = (PI * ((rad / 10) * (rad / 10))) 'Math.PI * r^2

            BeamAreaTXT.Text = AreaText(area2)

        End If

        ' An emptied diameter box clears the area, so _area returns to 1.
        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then

            BeamAreaTXT.Clear()

        End If
    End Sub

    Private Sub BeamRectLengthTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged

        ' Both TextChanged events share this handler, and the area is only computed once both
        ' boxes hold text.
        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            Dim w As Double = Double.Parse(BeamRectWidthTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            Dim l As Double = Double.Parse(BeamRectLengthTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)

            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If w = 0 Or l = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Each side must be 0.01 to 99 mm.
            If w < 0.01 Or w > 99 Or l < 0.01 Or l > 99 Then

                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Each reset assignment runs this handler again; with both sides at 2 mm the area
                ' becomes 0.2 × 0.2 = 0.04 cm².
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"

                Exit Sub

            End If

            Dim area2 As Double = ((w / 10) * (l / 10))

            BeamAreaTXT.Text = AreaText(area2)

        End If

        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then

            BeamAreaTXT.Clear()

        End If

    End Sub

    ''' <summary>
    ''' True appends the density suffix, and False cuts the four characters of "/cm2" off MeasureUnit.
    ''' Each False call must follow a True call, and a MeasureUnit shorter than four characters
    ''' makes Remove throw.
    ''' </summary>
    Public Sub AreaDensity(ByVal Activate As Boolean)

        If Activate = True Then
            MeasureUnit = MeasureUnit + "/cm2"
        Else
            ' For example, "J/cm2" has length 5, and Remove(1) leaves "J".
            MeasureUnit = MeasureUnit.Remove(MeasureUnit.Length - 4)

        End If
    End Sub

    ''' <summary>
    ''' _area divides every scaled value, so an empty area box falls back to 1 and leaves values
    ''' unscaled by area. SetCTRLSMaxRanges runs in both cases so the control ranges follow the new
    ''' area.
    ''' </summary>
    Private Sub BeamAreaTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamAreaTXT.TextChanged
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then
            _area = Double.Parse(BeamAreaTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            SetCTRLSMaxRanges()
        Else

            _area = 1
            SetCTRLSMaxRanges()

        End If
    End Sub

    ''' <summary>
    ''' onlyNumbers2 filters each typed character, and the factor is applied only when Enter,
    ''' character code 13, is pressed.
    ''' </summary>
    Private Sub MulFactorTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress

        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled = True Then

        End If
        If Asc(e.KeyChar) = 13 Then
            Dim testa2 As Double
            ' A failed parse shows a message and leaves the current multiply factor unchanged.
            Try
                testa2 = Double.Parse(MulFactorTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            testa2 = Double.Parse(MulFactorTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            ' Zero and negative factors are refused, so ChangeMulFactor only receives positive
            ' values.
            If testa2 > 0 Then
                ChangeMulFactor(Double.Parse(MulFactorTXT.Text, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture))
            Else
                MessageBox.Show("Multiply factor must be greater than 0", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


    End Sub

End Class
