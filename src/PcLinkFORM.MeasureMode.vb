' Drives the form's measurement modes: power (MeasureMode 1), energy (2) and fit (3), and the
' numeric, graph and needle layouts. SetMeasurementMode picks the startup mode from the EEPROM
' KEFUN value, and the mode checkboxes switch it at runtime through SetPowerMode, SetFitMode or
' SetEnergyMode. Once accepted, each of these pauses reading, sends a serial command and resumes
' reading. On every TimerAcquisition tick, UpdateDisplay turns the board reading into SampleDEF
' using MultiplyFactor and the beam area, and either shows it directly (power) or advances the
' EnergyCycle or FitCycle state machines kept in mtfenergy and mtfFit. Those machines start
' FitAcquisitionTimer, whose ticks blink the energy LEDs while a pulse is being measured.
Imports LBSoft.IndustrialCtrls.Leds


Imports System.IO.Ports
Imports System.Threading


Partial Public Class PcLinkFORM
    Inherits Form

#Region "Sub and functions"

#Region "Measurement Cycle"


    ''' <summary>
    ''' Shows the display control that matches the current DisplayMode and MeasureMode and places
    ''' StatisticsCTRL1 in the grid: at cell (0,0) spanning two columns for numeric and needle
    ''' views, or at (1,0) spanning one column beside Graphnumber in graph views. Pairs that match
    ''' no branch, such as DisplayMode 3 with MeasureMode 2, leave visibility as it was, so
    ''' MeasureMode and DisplayMode must be set before calling.
    ''' </summary>
    Public Sub SetDisplayVisible()

        'in display mode 1-2 are needed in panel called "powerpanel":
        '-watt display ,temperature display, head cool display
        'in display mode 3 are needed in panel called "energypanel"

        'so if there's no themistor in head, this must be disabled
        If Termi = False Then
            ' Column 2 holds the temperature display; width 0 collapses it when the head has no
            ' thermistor, and 75 restores it.
            TableLayoutPanel1.ColumnStyles(2).Width = 0

        Else
            TableLayoutPanel1.ColumnStyles(2).Width = 75

        End If

        ' ******* NUMERIC mode -----------------------------------------
        If DisplayMode = 1 Then

            Number.Visible = True
            Number.SetLines()

            TrendGraph.Visible = False
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = False

            ' The numeric view gives the statistics panel two columns, taking the space a graph
            ' would otherwise use.
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1,
                                              New TableLayoutPanelCellPosition _
                                                  (0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)

            ' DoEvents lets the new layout paint before the caller continues.
            Application.DoEvents()

        End If

        ' ******* GRAPH mode -----------------------------------------
        ' We enter in "IF" if displaymode=2

        ' if "measuremode"=1->panel "TrendGraph+numeric" becomes visible
        ' if "measuremode"=2 or 3-> panel "energyfitchart+numeric" becomes visible

        ' ******* GRAPH mode -----------------------------------------
        ' if "measuremode"=1->panel "TrendGraph+numeric" becomes visible

        If DisplayMode = 2 And MeasureMode = 1 Then
            ' Statistics move to column 1 with a single span, which leaves column 0 for the trend
            ' graph.
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1,
                                              New TableLayoutPanelCellPosition _
                                                  (1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)

            Number.Visible = False
            EnergyFitChart.Visible = False

            TrendGraph.Visible = True
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False

            ' The Y floor and X start are reset to 0 each time this view is shown.
            TrendGraph.YMinRealD = 0.0R
            TrendGraph.X_Min = 0

            TrendGraph.AutosizeCHBX.Checked = plus2formSettings.GraphAutosizeCHBX

            ' A negative saved index means no interval was stored, so entry 4 is used and the
            ' combo always gets a real selection.
            If plus2formSettings.XCMBOXIndex < 0 Then
                plus2formSettings.XCMBOXIndex = 4
            End If
            TrendGraph.XXIntervalCMBOX.SelectedIndex = plus2formSettings.XCMBOXIndex

            ' Clicking the graph's reset button applies the autosize and interval settings
            ' restored just above.
            TrendGraph.ResetGraphBTN.PerformClick()

            Graphnumber.BringToFront()
            TrendGraph.BringToFront()
            Application.DoEvents()

        End If
        ' if "measuremode"=2 or 3-> panel "energyfitchart+numeric" becomes visible
        If DisplayMode = 2 And (MeasureMode = 2 Or MeasureMode = 3) Then
            Number.Visible = False
            EnergyFitChart.Visible = True
            TrendGraph.Visible = False
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False

            ' The energy LED appears on Graphnumber only in this energy/fit graph view.
            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.EnergyLed1.BringToFront()

            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX

            ' The limits are stored as text, so Convert.ToInt16 throws if the saved text is not a
            ' whole number or lies outside -32768 to 32767.
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
            EnergyFitChart.ResetGraphBTN.PerformClick()
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1,
                                              New TableLayoutPanelCellPosition _
                                                  (1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()
            Application.DoEvents()

        End If


        ' ******* NEEDLE mode -----------------------------------------
        If DisplayMode = 3 And MeasureMode = 1 Then

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1,
                                              New TableLayoutPanelCellPosition _
                                                  (0, 0))

            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)


            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = True

            ' The needle always runs on range x1, the full scale (the board has no auto range). Both
            ' range buttons are cleared and locked so the user cannot switch range while it is shown.
            Range1.Checked = False
            Range100.Checked = False
            Range1.Enabled = False
            Range100.Enabled = False
            Application.DoEvents()
            ' With both range buttons cleared, range x1 is selected directly through ChangeRange
            ' rather than through a button.
            ChangeRange(1)

        End If

    End Sub


    ''' <summary>
    ''' Maps the EEPROM KEFUN code to the startup measure mode and to the mode checkboxes the user
    ''' may choose. For example, KEFUN 4 shows the Energy and Fit boxes but starts in fit
    ''' (MeasureMode 3) with Fit checked, while KEFUN 3 offers Power and Energy and starts in power.
    ''' Code 2, and any code without a case, changes nothing, so MeasureMode keeps its previous
    ''' value.
    ''' </summary>
    Public Sub SetMeasurementMode()

        Select Case PcLinkEEPROM1.KEFUN

            ' Codes 0 and 9 both select plain power measurement.
            Case Is = 0, 9 '' "normal"
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = False
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            Case Is = 1 '' "FIT"
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = False
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

            Case Is = 4 '' "energy"
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = True
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

            Case Is = 3 '' "both"
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = True
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            Case Is = 2 '' "PM"

        End Select

    End Sub


    '*********** TIMER ACQUISITION TICK  *************

    Private Sub TimerAcquisition_Tick(sender As Object, e As EventArgs) _
    Handles TimerAcquisition.Tick



        ' #####--------- UPDATE DISPLAY by MEASUREMODE and its LITERAL ELT DISPLAY-------- 
        ' Numeric mode is affected by measuremode in comboboxes, linebuttons and sample def

        ' Graphic mode is not affected by range change from measure mode 1 but only as low as meas mode change to 2 or 3

        Control.CheckForIllegalCrossThreadCalls = False

        ' Invoke runs UpdateDisplay on the form's UI thread and waits for it to return before the
        ' tick handler ends.
        Me.Invoke(New MethodInvoker(Sub() UpdateDisplay()))


    End Sub

    ''' <summary>
    ''' Per-tick refresh. It updates the area and the range labels, then takes exactly one of three
    ''' branches in priority order: ADC overflow (checked only in power mode), head cooling, or
    ''' normal processing. Normal processing pushes precision and temperature to the controls, then
    ''' computes the power sample or advances EnergyCycle or FitCycle by one step.
    ''' </summary>
    Private Sub UpdateDisplay()

        'Click command is replaced by Timeracquisition on refresh.
        'We have to manage Trendgraph reset and visualization settings of it

        ' we differenciate the samplevalue by measuremod 

        ' Measuremode 1-> if number mode is showed to user, the sampledef must have full resolution
        ' if instead Graphnumber is showed then must have resolution of previous mode

        ' measuremode 2-> the graphic resolution is the same and graphnumber must be the same

        ' -------- SETPOINT DEFINING -------- 

        ' --( Read area )- Error handle EMPTY and # AREA => AREA=1
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then
            ' NumberStyles.Any with the current culture accepts that culture's decimal and group
            ' separators. Text that is not a number throws FormatException here, while an empty
            ' box takes the else branch.
            _area = Double.Parse(BeamAreaTXT.Text, System.Globalization.NumberStyles.Any,
                                 System.Globalization.CultureInfo.CurrentCulture)
            StatisticsCTRL1.Area = _area
            ' The x100 range tops out at a tenth of nominal power scaled by area. For example,
            ' PNOMW 30, a factor of 1 and area 2 give 30/10 × 1/2 = 1.5, rounded to one decimal.
            Dim MaxRange As Double = Math.Round(((PcLinkEEPROM1.PNOMW / 10) * (_RangesMulFact100 / _area)), 1)
            Range100.Text = "0 - " & MaxRange & " " & _RangesMeasUnitPrefix100 & MeasureUnitPrefix & MeasureUnit
            ' The x1 range uses the full nominal power, so the same example gives 30 × 1/2 = 15.
            Dim MaxRange1 As Double = Math.Round(((PcLinkEEPROM1.PNOMW) * (_RangesMulFact / _area)), 1)
            Range1.Text = "0 - " & MaxRange1 & " " & _RangesMeasUnitPrefix & MeasureUnitPrefix & MeasureUnit
            Application.DoEvents()

        Else
            ' Area 1 makes the later division by _area leave samples unchanged.
            _area = 1
            StatisticsCTRL1.Area = _area
        End If

        ' ############################################################################
        ' -------- NO overflow and not displaysleep-------- ################################


        '-----------------SAMPLE Overflow  process ---------------------------------------

        If PcLinkSamples1.Overflow And MeasureMode = 1 Then
            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
            StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
            Number.NumericValueLBL.Text = "-----"
            Graphnumber.NumValueLBL.Text = "-----"
            ' 9999999 is the slide value written whenever no valid reading exists, here, in the
            ' cooling branch and in EnergyCycle.
            Number.NumericSlideVal = 9999999
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            ' The logging alarm flags are cleared only in the normal branch below, so they stay
            ' raised for as long as the condition lasts.
            DataLogging1.OverFlowAlarm = True
            Application.DoEvents()

            'cool treatment--------------------------
        ElseIf PcLinkSamples1.Cool Then
            Number.NumericValueLBL.Text = "-----"
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999
            ' The overflow branch sets its own text and colour.
            StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"
            StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            ' The cooling panel is shown on top and is hidden again only when the normal branch
            ' runs.
            PanelCOOL.Visible = True
            PanelCOOL.BringToFront()
            DataLogging1.CoolAlarm = True
            Application.DoEvents()

        Else
            ' nodisplaysleep,overflow condition false
            PanelCOOL.Visible = False
            ' Reaching the normal branch is the only place both alarms and the overflow label are
            ' reset.
            DataLogging1.OverFlowAlarm = False
            DataLogging1.CoolAlarm = False
            StatisticsCTRL1.OverflowLBL.Visible = False


            ' --------PRECISION PUT-------- 


            If Number IsNot Nothing Then
                ' Decimals goes to every display control on each tick, so a range change reaches
                ' all of them by the next tick.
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
                ' -999 is written as the temperature when there is no thermistor; StatisticsCTRL1
                ' gets the same value further down.
                If Termi = True Then
                    DataLogging1.Temperature = PcLinkSamples1.Temperature
                Else
                    DataLogging1.Temperature = -999
                End If
                DataLogging1.Gain = Gain
            End If


            ' Without a thermistor, Thermo2 and the trend temperature are not touched and keep
            ' their last values.
            If Termi = True Then
                Thermo2.Value = PcLinkSamples1.Temperature
                TrendGraph.Temp = PcLinkSamples1.Temperature
            End If

            ' ---------

            CheckDecimals()

            ' measuremode 1 is NUMERIC MODE!-----------------------------------------------------------------------------

            If MeasureMode = 1 Then
                ' averageflag marks that SampleDEF got a new value on this tick, and the displays
                ' are updated only then.
                Dim averageflag As Boolean = False

                ' For example, a raw Sample of 0.5 with MultiplyFactor 1 and area 2 gives 0.25.
                Dim samplenorm As Double = (PcLinkSamples1.Sample * MultiplyFactor / _area) ' converting to Watt
                ' Averaging collects normalised samples until AverageListCount entries exist, then
                ' publishes their mean and clears the list. Because adding and publishing are
                ' separate checks, the tick that adds the last entry also publishes. With a count
                ' of 5, the value refreshes every fifth tick. An AverageVal outside 0 to 99
                ' matches no branch, so SampleDEF is not updated.
                If AverageVal > 0 And AverageVal <= 99 And AverageList.Count < AverageListCount Then
                    AverageList.Add(samplenorm)
                End If
                If AverageVal > 0 And AverageVal <= 99 And AverageList.Count = AverageListCount Then
                    SampleDEF = AverageList.Average()
                    AverageList.Clear()
                    averageflag = True
                End If
                ' AverageVal 0 turns averaging off and shows every sample.
                If AverageVal = 0 Then
                    SampleDEF = samplenorm
                    averageflag = True
                End If

                If averageflag = True Then
                    If DisplayMode = 1 Then
                        Number.NumericValue = SampleDEF
                        DataLogging1.Sample = SampleDEF
                        ' Gains 1 and 10 share _SlideMultFact and gain 100 uses _SlideMultFact100;
                        ' any other gain leaves the slide value as it was.
                        If Gain = 1 Or Gain = 10 Then
                            Number.NumericSlideVal = SampleDEF * _SlideMultFact
                        End If

                        If Gain = 100 Then
                            Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                        End If
                    ElseIf DisplayMode = 2 Then
                        ' The graph view also updates Number so the value is current when the user
                        ' switches back to numeric.
                        TrendGraph.Sample = SampleDEF
                        Graphnumber.NumericValue = SampleDEF
                        Number.NumericValue = SampleDEF
                        DataLogging1.Sample = SampleDEF
                    ElseIf DisplayMode = 3 And MeasureMode = 1 Then  'reiterate command that starts with some axis changing
                        ' The needle is written through its indexed default property, using
                        ' SampleMultiplyFactor converted by CInt (which rounds halves to even) as
                        ' the index.
                        NeedleGraph1(CInt(SampleMultiplyFactor)) = SampleDEF
                    End If
                    ' Statistics precision, temperature and gain follow only when a new sample was
                    ' published on this tick.
                    If StatisticsCTRL1 IsNot Nothing Then
                        StatisticsCTRL1.Precision = Decimals
                        If Termi = True Then
                            StatisticsCTRL1.Temperature = PcLinkSamples1.Temperature
                        Else
                            StatisticsCTRL1.Temperature = -999
                        End If
                        StatisticsCTRL1.Gain = Gain

                    End If
                End If
            End If

            'MEASUREMODE 2 -------------------------------------------------------------------------------------

            If MeasureMode = 2 Then
                'energycycle script 
                'Its invoked after graphs reset and process of zeroing if necessary
                EnergyCycle()
            End If

            ' FIT MODE ------------------------------------------------------------------------------------

            ' All is determined by a cycle called energycycle()
            ' Measurecycle is called by timer "fitAcquisitiontimer"

            If MeasureMode = 3 Then
                ' FitCycle moves at most one state per tick, so a full fit reading spans several
                ' ticks.
                FitCycle()
            End If

        End If

    End Sub

#End Region

    ' -------- MEASURE MODE SETTING --------
    ' ********** PowerCHBX_Click ************catch every chbx click
    Private Sub PowerCHBX_Click(sender As Object, e As EventArgs) _
    Handles PowerCHBX.Click, FitCHBX.Click, EnergyCHBX.Click

        'Setting of measure mode: in numeric and graph mode , measurevalue must be changed
        'according to chbxes; 3 are the kinds of measure, so 3 cases are expected

        'Manages the reading stop as measuring unit change; so, command to plc must be managed by script
        'Only 1 chbx must be checked at time

        ' --------------------------------------
        PowerCHBX.CheckState = CheckState.Unchecked
        ' All three boxes are cleared, and then only the clicked one is re-checked, so exactly one
        ' stays checked whatever the box's own toggle did.
        EnergyCHBX.CheckState = CheckState.Unchecked
        FitCHBX.CheckState = CheckState.Unchecked


        ' sender is typed Object, so CheckState and Name are resolved late-bound at run time; this
        ' relies on the sender being one of the three CheckBoxes.
        sender.checkstate = CheckState.Checked


        ' Dispatch depends on the control names matching these literal strings exactly.
        Select Case sender.name

            ' -------------- POWER measure mode---------------------
            Case "PowerCHBX"

                SetPowerMode()
            Case "FitCHBX"
                SetFitMode()
            Case "EnergyCHBX"
                SetEnergyMode()

        End Select

    End Sub

    '-----------------------------------POWER MODE-----------------------------------------------------------
    Public Sub SetPowerMode()

        ' Switching to power pauses reading first, restores the statistics and logging choices
        ' that energy and fit remove, saves the energy chart settings, sends *EPOWER: and resumes
        ' reading at the end. No zeroing is done here, unlike the fit and energy switches.
        StopReadingData()

        'stops measure
        'set measuremode variable to 1
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        ' fromEnergy must be captured before MeasureMode is overwritten, because it decides
        ' whether the energy statistics index is saved.
        MeasureMode = 1
        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"
        ' change combos

        If Not StatModeCMB.Items.Contains("Repeated") Then StatModeCMB.Items.Add("Repeated") 'at this time, minimum item is repeated
        ' The Contains checks stop duplicates when power mode is set repeatedly. Re-added items go
        ' to the end of the list, so entry positions depend on what was removed earlier.
        If Not StatModeCMB.Items.Contains("Single") Then StatModeCMB.Items.Add("Single")

        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        ' Energy and power/fit keep separate saved statistics-mode indexes. Leaving energy stores
        ' the energy index before the power/fit index is restored.
        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()


        ' These saved values are what SetDisplayVisible and SetEnergyMode later load back into the
        ' energy chart.
        plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
        plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
        plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        EnergyFitChart.Visible = False


        ' send all TO PLC -------
        Dim response As String = SendSerialCommand("*EPOWER:")

        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = False
        Application.DoEvents()


        ' The needle view is available only in power mode; the fit and energy switches disable it.
        NeedleCHKBX.Enabled = True

        StartReadingData()
    End Sub

    '-----------------------------------FIT MODE-----------------------------------------------------------
    Public Sub SetFitMode()

        ' Fit mode does the same statistics-index swap as power but removes the Repeated and
        ' Single entries and the timing boxes. It then runs a zeroing sequence: *EPOWER:, the
        ' zeroing form, *ZERO:, a 3.5 s wait, offset cleared, a 1 s message, the form closed, and
        ' reading resumed.
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 3
        EnergyFitChart.Y_Title = "Power"

        MeasureUnit = "W"

        ' Remove leaves the list unchanged when the item is absent, so repeated switches need no
        ' check.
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

        ' The trend graph is swapped for the energy/fit chart only when the trend view is turned
        ' on.
        If TrendCHKBX.CheckState = CheckState.Checked Then

            TrendGraph.Visible = False
            EnergyFitChart.Visible = True

            EnergyFitChart.ResetGraphBTN.PerformClick()

        End If


        ' Reading is paused after the interface changes here, later than in SetPowerMode, and
        ' stays paused through the zeroing below.
        StopReadingData()

        ' send all TO PLC 
        ''----------- IMPORTANT ------------------
        Dim response As String = SendSerialCommand("*EPOWER:")

        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = True
        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        Number.NumericSlideVal = 0
        Graphnumber.EnergyLed1.Visible = True

        ' The zeroing form is shown non-modally with Label1. DoEvents is needed so it paints
        ' before the UI thread sleeps.
        My.Forms.ZeroingForm.Label1.Visible = True
        My.Forms.ZeroingForm.Label2.Visible = False
        My.Forms.ZeroingForm.Show()
        ' While ZeroingFormhidden is False, FitCycle and EnergyCycle stay in state 0, since both
        ' require it to be True.
        ZeroingFormhidden = False
        Application.DoEvents()


        Dim r As String = SendSerialCommand("*ZERO:")
        ' Thread.Sleep blocks the UI thread for 3.5 s while the board zeroes, so nothing repaints
        ' during that time.
        Thread.Sleep(3500)


        ' The software offset is dropped and its checkbox cleared, so the new zero is not shifted
        ' by an old offset.
        Offset(False)
        OffSetCHKBX.CheckState = CheckState.Unchecked


        My.Forms.ZeroingForm.Label1.Visible = False
        My.Forms.ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        ' The 1 s pause keeps Label2 on screen before the form closes.
        Thread.Sleep(1000)
        My.Forms.ZeroingForm.Close()
        ZeroingFormhidden = True
        NeedleCHKBX.Enabled = False

        StartReadingData()
        Application.DoEvents()
    End Sub


    ' determine Energy String from plc. Status from here disabled
    '------------------------------ENERGY MODE SETTING------------------------
    Public Sub SetEnergyMode()

        ' -----------------HW WARNING - (must be sent by PC0) HIGER THAN 0.009500 in 0.003000 range (0.009500*300=2.85)
        'affect 16 bit position (dec 65536)

        'determining when user clicks energy chbx wich is type of measure changing from fit to equation I(t-t0)
        'plc must be told what type measurement will occur; when click it sends string on *MODE command that
        ' tells plc what measurement mode is running (0=power;1=FIT;3=equation)



        'Measure mode gain follows the same rule (gain must be the selected from range buttons when measuremode is energy)
        'But, measurement unit must indicate division -> watt/second or Joule
        'we have to reset average pointer and reset leds
        'reset value on numeric boxes and bar graph
        'reset graphics referred to this measure mode

        Dim samplevalue As Double = 0
        ' This gate works only from power mode: the live reading times SampleMultiplyFactor,
        ' rounded to 3 decimals, must not exceed the EEPROM STHEJ threshold. For example, 0.0042
        ' rounds to 0.004, which is above 0.003, so the switch is refused. From fit mode,
        ' samplevalue stays 0, so the check passes whenever STHEJ is 0 or more.
        If MeasureMode = 1 Then
            samplevalue = PcLinkSamples1.Sample * SampleMultiplyFactor
        ElseIf MeasureMode = 3 Then
        End If

        If Math.Round(samplevalue, 3) > PcLinkEEPROM1.STHEJ Then
            MessageBox.Show("ZEROING necessary before switching to energy mode", "ERROR", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            EnergyCHBX.CheckState = CheckState.Unchecked

            PowerCHBX.CheckState = CheckState.Checked
            FitCHBX.CheckState = CheckState.Checked
            Application.DoEvents()
            ' On refusal nothing else has changed: MeasureMode and reading are untouched.
            Exit Sub
        End If


        ' This is the mirror of the power/fit switch: the power/fit statistics index is saved and
        ' the energy index restored.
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

        If StatMode <> StatisticsCTRL.STATMODE.OFF Then
            ' With statistics on, energy mode forces the combo entry at index 1 over the restored
            ' one.
            StatModeCMB.SelectedIndex = 1
        End If

        Number.EnergyLed1.Visible = True

        Graphnumber.EnergyLed1.Visible = True

        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False

        StopReadingData()

        SendSerialCommand("*ENERGY:")

        'Gain set as low as in measureMode normal was set
        If SelectedGain = 1 Then
            ' Gains 1 and 10 are reapplied so the unit, the decimals and the control ranges match
            ' energy mode; a gain of 100 matches neither branch and is left as is.
            Range1.CheckState = CheckState.Checked
            Gain = 1
            SelectedGain = 1
            PcLinkSamples1.SelectedGain = 1
            DefineMeasurementUnit()
            DefineDecimals()
            SetCTRLSMaxRanges()
        End If
        If SelectedGain = 10 Then
            Range1.CheckState = CheckState.Unchecked
            Gain = 10
            SelectedGain = 10
            PcLinkSamples1.SelectedGain = 10
            DefineMeasurementUnit()
            DefineDecimals()
            SetCTRLSMaxRanges()
        End If

        'statistics reset and measure mode setting
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

        EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX

        EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
        EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)

        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True

            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If

        'resetting numeric boxes and needlegraph
        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        Number.NumericSlideVal = 0
        ' The stored last energy/fit value is cleared so no reading from the previous mode
        ' remains.
        LastEnergyFITValue1.samplevalue = 0


        ' It's important -------------------------------------------------
        My.Forms.ZeroingForm.Label1.Visible = True
        My.Forms.ZeroingForm.Label2.Visible = False
        My.Forms.ZeroingForm.Show()
        ZeroingFormhidden = False
        Application.DoEvents()

        ' This is the same zeroing sequence and timing as the switch to fit mode.
        Dim r As String = SendSerialCommand("*ZERO:")
        Thread.Sleep(3500)

        Offset(False)
        OffSetCHKBX.CheckState = CheckState.Unchecked

        My.Forms.ZeroingForm.Label1.Visible = False
        My.Forms.ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        Thread.Sleep(1000)
        My.Forms.ZeroingForm.Close()
        ZeroingFormhidden = True
        NeedleCHKBX.Enabled = False
        StartReadingData()
        Application.DoEvents()
    End Sub


    'CONTiNUOS ENERGY CYCLE--------------------------------------------------
    Private Sub EnergyCycle()

        ' State machine held in mtfenergy, one step per call. 0: wait for zeroing to finish and
        ' the zeroing form to close, then light the LEDs green. 1: wait for a measurement to
        ' start, then blink the LEDs and grey out the value. 2: once the board has stopped
        ' measuring and is waiting, read the energy, check the status and publish it. 3: wait
        ' until the board stops waiting, turn the LEDs green and return to 0.
        Select Case mtfenergy
            Case Is = 0
                ' Both flags are needed: the board must report zeroing done and the zeroing form
                ' must be closed.
                If PcLinkSamples1.ZeroingDone And ZeroingFormhidden Then

                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    Number.EnergyLed1.State = LBLed.LedState.[On]
                    Graphnumber.EnergyLed1.State = LBLed.LedState.[On]




                    mtfenergy = 1
                End If


            Case Is = 1

                If PcLinkSamples1.MeasureRunning Then

                    ' prepare for enerrgy fit value lbl
                    Dim j As MethodInvoker =
                            _
                            Sub()
                                TimerFitLedEnable()
                            End Sub
                    ' BeginInvoke queues TimerFitLedEnable without waiting. The timer is also
                    ' enabled directly a few lines below, and TimerFitLedEnable only acts if the
                    ' timer is still off.
                    Me.BeginInvoke(j)
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
                    ' While a pulse is measured, the display shows zero plus the current offset in
                    ' grey.
                    Number.NumericValue = 0 + Number.OffsetVal
                    Graphnumber.NumericValue = 0 + Number.OffsetVal
                    Number.NumericSlideVal = 0 + Number.OffsetVal


                    ' reading

                    FitAcquisitionTimer.Enabled = True    ' fitAcquisitiontimer
                    mtfenergy = 2
                End If

            Case Is = 2
                If PcLinkSamples1.MeasureRunning = False And PcLinkSamples1.WaitBeforeNewMeasure = True Then

                    ' Blinking stops and acquisition pauses around the *OUTPM: and *STATUS:
                    ' exchanges; reading resumes after the status check.
                    FitAcquisitionTimer.Enabled = False

                    StopReadingData()

                    Dim response As String = SendSerialCommand("*OUTPM:")
                    Dim measure As Double = 0
                    ' The reply's last character is dropped before parsing; an empty reply makes
                    ' Substring throw ArgumentOutOfRangeException.
                    response = response.Substring(0, response.Length - 1)

                    ' Parsing uses the invariant culture, so the reply must use '.' as its decimal
                    ' point. Gain 1 keeps the value, gain 10 divides it by 10 (0.0123 becomes
                    ' 0.00123), and any other gain leaves measure at 0.
                    Select Case _selectedgain
                        Case 1
                            measure = Convert.ToDouble(response, System.Globalization.CultureInfo.InvariantCulture)
                        Case 10
                            Try
                                measure = Convert.ToDouble(response, System.Globalization.CultureInfo.InvariantCulture)/10
                            Catch ex As Exception
                                ' If the whole text does not parse, only the characters at indexes
                                ' 1 to 3 are kept and parsed again; a failure there is not caught.
                                response = response(1) & response(2) & response(3)
                                measure = Convert.ToDouble(response, System.Globalization.CultureInfo.InvariantCulture)/10
                            End Try


                    End Select

                    Dim stato As String
                    ' The status reply's first three characters must parse as an Int16 or Convert
                    ' throws, and a '1' at index 1 marks overflow.
                    stato = SendSerialCommand("*STATUS:")

                    'If in FIT mode energyFITledreset; as sample is about to come now, 
                    Dim statoImp As UShort = Convert.ToInt16(stato.Substring(0, 3))
                    Dim temporaryString As String = Convert.ToString(statoImp, 2).PadLeft(8, "0"c)

                    'check oveflow condition before proceed with other stuff; if necessary offset, logging and statistic enabling
                    If String.Compare(stato(1), "1") = 0 Then

                        ' On overflow the dashes and alarm are shown, but the new sample below is
                        ' still stored and published.
                        Number.NumericValueLBL.Text = "-----"
                        Graphnumber.NumValueLBL.Text = "-----"
                        Number.NumericSlideVal = 9999999
                        StatisticsCTRL1.OverflowLBL.Visible = True
                        StatisticsCTRL1.OverflowLBL.BringToFront()
                        DataLogging1.OverFlowAlarm = True
                        Application.DoEvents()
                    End If

                    StartReadingData()

                    '----------- NEW ENERGY SAMPLE IS IN ----------------------
                    SampleDEF = measure * MultiplyFactor / _area

                    ' With the value computed just above, for example measure 0.02, MultiplyFactor
                    ' 1 and area 2, SampleDEF is 0.01. Each pulse reaches the statistics as a
                    ' single last sample.
                    StatisticsCTRL1.StatLastSample = SampleDEF

                    Number.NumericValue = SampleDEF

                    ' The last value keeps its gain alongside it.
                    LastEnergyFITValue1.samplevalue = SampleDEF
                    LastEnergyFITValue1.gain = Gain

                    ' Every gain except 100 uses _SlideMultFact.
                    If Gain = 100 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                    Else
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact
                    End If

                    Graphnumber.NumericValue = SampleDEF
                    EnergyFitChart.Sample = SampleDEF
                    DataLogging1.Sample = SampleDEF
                    ' Red means a new value has just arrived; it stays red until state 3 turns it
                    ' green.
                    Number.EnergyLed1.LedColor = Color.Red
                    Graphnumber.EnergyLed1.LedColor = Color.Red
                    Number.EnergyLed1.State = LBLed.LedState.[On]
                    Graphnumber.EnergyLed1.State = LBLed.LedState.[On]
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                    Application.DoEvents()


                    mtfenergy = 3
                End If

            Case Is = 3
                ' When the board leaves its waiting period, the LED shows ready again. State 0
                ' then rechecks the zeroing condition before the next pulse.
                If PcLinkSamples1.WaitBeforeNewMeasure = False Then
                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    mtfenergy = 0
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Same four-state cycle as EnergyCycle, held in mtfFit, with three differences. State 2
    ''' proceeds as soon as measuring stops, without waiting on WaitBeforeNewMeasure or checking
    ''' status. Gain 10 has no fallback parse. State 3 zeroes the board again, pausing 1.5 s, before
    ''' returning to 0, so every fit reading is followed by a new zero.
    ''' </summary>
    Private Sub FitCycle()


        Select Case mtfFit
            Case Is = 0
                If PcLinkSamples1.ZeroingDone And ZeroingFormhidden Then

                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    Number.EnergyLed1.State = LBLed.LedState.[On]
                    Graphnumber.EnergyLed1.State = LBLed.LedState.[On]

                    mtfFit = 1
                End If

        'Acquisitiontimer is enabled somewhere in timeracquisitiontimer tick
            Case Is = 1

                If PcLinkSamples1.MeasureRunning Then

                    ' prepare for enerrgy fit value lbl
                    Dim j As MethodInvoker =
                            _
                            Sub()
                                TimerFitLedEnable()
                            End Sub
                    Me.BeginInvoke(j)
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
                    Number.NumericValue = 0 + Number.OffsetVal
                    Graphnumber.NumericValue = 0 + Number.OffsetVal
                    Number.NumericSlideVal = 0 + Number.OffsetVal

                    ' reading

                    FitAcquisitionTimer.Enabled = True    ' fitAcquisitiontimer
                    mtfFit = 2
                End If

        ' actually  acquiring power when inputenergy() is disabled

            Case Is = 2
                ' Unlike energy, this does not also require WaitBeforeNewMeasure to be True.
                If PcLinkSamples1.MeasureRunning = False Then

                    FitAcquisitionTimer.Enabled = False

                    StopReadingData()

                    Dim response As String = SendSerialCommand("*OUTPM:")
                    Dim measure As Double = 0
                    response = response.Substring(0, response.Length - 1)

                    ' As in EnergyCycle, a gain other than 1 or 10 leaves measure at 0, and a
                    ' reply that will not parse throws.
                    Select Case _selectedgain
                        Case 1
                            measure = Convert.ToDouble(response, System.Globalization.CultureInfo.InvariantCulture)
                        Case 10
                            measure = Convert.ToDouble(response, System.Globalization.CultureInfo.InvariantCulture)/10
                    End Select


                    StartReadingData()

                    '----------- NEW ENERGY SAMPLE IS IN ----------------------
                    SampleDEF = measure * MultiplyFactor / _area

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
                    Number.EnergyLed1.LedColor = Color.Red
                    Graphnumber.EnergyLed1.LedColor = Color.Red
                    Number.EnergyLed1.State = LBLed.LedState.[On]
                    Graphnumber.EnergyLed1.State = LBLed.LedState.[On]
                    Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                    Application.DoEvents()


                    mtfFit = 3
                End If

            Case Is = 3
                If PcLinkSamples1.WaitBeforeNewMeasure = False Then

                    ' Re-zeroing happens with reading paused; Thread.Sleep blocks the UI thread
                    ' for the 1.5 s the board is given.
                    StopReadingData()

                    Dim response As String = SendSerialCommand("*ZERO:")
                    Thread.Sleep(1500)

                    StartReadingData()


                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen

                    mtfFit = 0
                End If

        End Select

    End Sub

#End Region


#Region "FitAcquisition timer events"


    ''' <summary>
    ''' Enabling only when the timer is off means repeated queued calls never restart the timer's
    ''' interval.
    ''' </summary>
    Private Sub TimerFitLedEnable()
        If Not FitAcquisitionTimer.Enabled Then
            FitAcquisitionTimer.Enabled = True
            Application.DoEvents()

        End If
    End Sub

    ''' <summary>
    ''' Each tick flips the two energy LEDs. If Number's LED is on, both turn off; otherwise both
    ''' turn Lime and on. Only Number's LED decides, so Graphnumber's follows it, and one blink
    ''' takes two timer intervals. When the cycles disable the timer, the LEDs keep their last state
    ''' until set red.
    ''' </summary>
    Private Sub FitAcquisitionTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) _
    Handles FitAcquisitionTimer.Tick
        If Number.EnergyLed1.State = LBLed.LedState.[On] Then

            Number.EnergyLed1.State = LBLed.LedState.[Off]

            Graphnumber.EnergyLed1.State = LBLed.LedState.[Off]

            Application.DoEvents()

            Return
        End If

        ' Lime while blinking is distinct from LimeGreen (ready) and Red (new value).
        Number.EnergyLed1.LedColor = Color.Lime

        Graphnumber.EnergyLed1.LedColor = Color.Lime
        Number.EnergyLed1.State = LBLed.LedState.[On]

        Graphnumber.EnergyLed1.State = LBLed.LedState.[On]

        Application.DoEvents()

    End Sub

#End Region

End Class
