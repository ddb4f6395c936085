' Shows the measurement on the form: one of several overlapping display controls is picked and
' sized, and on each acquisition tick the scaled sample is pushed into whichever are visible. The
' form fields MeasureMode (1 power, 2 energy, 3 fit), DisplayMode, Gain, _area and Decimals tie
' everything together, with plus2formSettings holding per-mode choices across switches. The
' mode-switch methods run SetGainsOnMeasureMode before SetCTRLSMaxRanges, and SetDisplayCTRLS
' calls SetCTRLSMaxRanges before docking, so ranges always come from the current gain and mode.
' UpdateDisplay handles overflow, a hot head and overload before any value is shown, and
' SetLedColorEnergy pushes energy and fit results from other threads.
Imports System.Globalization
Imports System.IO.Ports
Imports System.Data.OleDb
Partial Public Class PcPlugV2Form
    Inherits Form

    ''' <summary>
    ''' Shared by the four display-mode check boxes so they behave like one radio group: all are
    ''' cleared, then the clicked one is rechecked and mapped to DisplayMode 1 to 4.
    ''' SetDisplayVisible has branches for modes 1 to 3 only, so choosing 4 only updates the
    ''' thermometer column width there.
    ''' </summary>
    Private Sub NumberCHKBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarsCHKBX.Click, NeedleCHKBX.Click, TrendCHKBX.Click, NumberCHKBX.Click
        NumberCHKBX.CheckState = CheckState.Unchecked
        TrendCHKBX.CheckState = CheckState.Unchecked
        NeedleCHKBX.CheckState = CheckState.Unchecked
        BarsCHKBX.CheckState = CheckState.Unchecked
        ' sender is typed Object, so this and the Select below are late-bound calls resolved at
        ' run time on the clicked check box.
        sender.checkstate = CheckState.Checked
        Select Case sender.name
            Case "NumberCHKBX"
                ChangeDisplayMode(1)
            Case "TrendCHKBX"
                ChangeDisplayMode(2)
            Case "NeedleCHKBX"
                ChangeDisplayMode(3)
            Case "BarsCHKBX"
                ChangeDisplayMode(4)
        End Select
    End Sub

    ''' <summary>
    ''' Every maximum follows one formula: full scale times a range factor times MultiplyFactor
    ''' divided by _area, rounded to 2 decimals. For example, FSSCH 10, RangesMultiplyFactorX1 1.2,
    ''' MultiplyFactor 1 and _area 1 give 12. Gain 10 first divides full scale by 10, giving 1.2
    ''' with the same factors. The YMaxRealD and PcPlugV2Samples1 maxima leave out the range factor,
    ''' which gives 10 in that example. A Gain other than 1 or 10, or a MeasureMode outside 1 to 3,
    ''' leaves every maximum as it was.
    ''' </summary>
    Public Sub SetCTRLSMaxRanges() 'Assign the max values of the displays ranges depending on the measure values and gain selected

        ' With SelectedGain 2 the trend graph keeps its current minimum; every other value resets
        ' it to zero. The energy/fit chart minimum is reset in all cases.
        If SelectedGain = 2 Then
        Else
            TrendGraph.YMinRealD = 0
            TrendGraph.YMinVisualD = 0
            TrendGraph.YMin_TXTBX.Text = 0
        End If
        EnergyFitChart.YMinRealD = 0
        EnergyFitChart.YMinVisualD = 0
        EnergyFitChart.YMin_TXTBX.Text = 0


        ' Power and fit (1, 3) scale from FSSCH, while energy (2) scales from FSSCJ and does not
        ' touch TrendGraph, because only EnergyFitChart is shown in energy mode.
        Select Case MeasureMode
            Case 1, 3 'Power

                Select Case Gain
                    Case 1 'X1
                        Number.SlideMaxlabel = Math.Round(PcPlugV2EEPROM1.FSSCH * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2) & ""
                        Number.SlideMax = Math.Round(PcPlugV2EEPROM1.FSSCH * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        Number.SlideMinLabel = "0"
                        Number.SlideMin = 0
                        TrendGraph.YMaxRealD = Math.Round(PcPlugV2EEPROM1.FSSCH * MultiplyFactor / _area, 2)
                        TrendGraph(RangesMultiplyFactorX1) = Math.Round(PcPlugV2EEPROM1.FSSCH * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        EnergyFitChart.YMaxRealD = Math.Round(PcPlugV2EEPROM1.FSSCH * MultiplyFactor / _area, 2)
                        EnergyFitChart(RangesMultiplyFactorX1) = Math.Round(PcPlugV2EEPROM1.FSSCH * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        NeedleGraph1.Max = Math.Round(PcPlugV2EEPROM1.FSSCH * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        PcPlugV2Samples1.MaxX1 = Math.Round(PcPlugV2EEPROM1.FSSCH * MultiplyFactor / _area, 2)
                    Case 10 'X10
                        Number.SlideMaxlabel = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2) & ""
                        Number.SlideMax = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        Number.SlideMinLabel = "0"
                        Number.SlideMin = 0
                        TrendGraph.YMaxRealD = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * MultiplyFactor / _area, 2)
                        TrendGraph(RangesMultiplyFactorX10) = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        EnergyFitChart.YMaxRealD = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * MultiplyFactor / _area, 2)
                        EnergyFitChart(RangesMultiplyFactorX10) = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        NeedleGraph1.Max = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        PcPlugV2Samples1.MaxX10 = Math.Round(PcPlugV2EEPROM1.FSSCH / 10 * MultiplyFactor / _area, 2)
                End Select
            Case 2 'Single Shot Energy
                Select Case Gain
                    Case 1 'X1
                        Number.SlideMaxlabel = Math.Round(PcPlugV2EEPROM1.FSSCJ * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2) & ""
                        Number.SlideMax = Math.Round(PcPlugV2EEPROM1.FSSCJ * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"
                        EnergyFitChart.YMaxRealD = Math.Round(PcPlugV2EEPROM1.FSSCJ * MultiplyFactor / _area, 2)
                        EnergyFitChart(RangesMultiplyFactorX1) = Math.Round(PcPlugV2EEPROM1.FSSCJ * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        NeedleGraph1.Max = Math.Round(PcPlugV2EEPROM1.FSSCJ * RangesMultiplyFactorX1 * MultiplyFactor / _area, 2)
                        PcPlugV2Samples1.MaxX1 = Math.Round(PcPlugV2EEPROM1.FSSCJ * MultiplyFactor / _area, 2)
                    Case 10 'X10
                        Number.SlideMaxlabel = Math.Round(PcPlugV2EEPROM1.FSSCJ / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2) & ""
                        EnergyFitChart.YMaxRealD = Math.Round(PcPlugV2EEPROM1.FSSCJ / 10 * MultiplyFactor / _area, 2)
                        EnergyFitChart(RangesMultiplyFactorX10) = Math.Round(PcPlugV2EEPROM1.FSSCJ / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        Number.SlideMax = Math.Round(PcPlugV2EEPROM1.FSSCJ / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"
                        NeedleGraph1.Max = Math.Round(PcPlugV2EEPROM1.FSSCJ / 10 * RangesMultiplyFactorX10 * MultiplyFactor / _area, 2)
                        PcPlugV2Samples1.MaxX10 = Math.Round(PcPlugV2EEPROM1.FSSCJ / 10 * MultiplyFactor / _area, 2)
                End Select
        End Select
        ' The invariant culture keeps a dot as the decimal separator in the text boxes whatever
        ' the system locale.
        TrendGraph.YMax_TXTBX.Text = TrendGraph(RangesMultiplyFactorX1).ToString(CultureInfo.InvariantCulture)
        EnergyFitChart.YMax_TXTBX.Text = EnergyFitChart(RangesMultiplyFactorX1).ToString(CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>
    ''' Called once to place the displays: Number, TrendGraph, EnergyFitChart and NeedleGraph1 all
    ''' fill the same panel, so only Visible and z-order decide which one is seen. The statistics,
    ''' Graphnumber and thermometer controls go into columns 1, 0 and 2 of the table. The ranges are
    ''' computed before the controls are shown.
    ''' </summary>
    Public Sub SetDisplayCTRLS()
        SetCTRLSMaxRanges()
        SplitContainer1.Panel2.Controls.Add(Number)
        Number.Dock = DockStyle.Fill
        ' Number receives MeasureUnit as it stands on entry, whereas StatisticsCTRL1 and
        ' Graphnumber are set after MeasureUnit becomes "W".
        Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Number.Precision = Decimals
        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"
        SplitContainer1.Panel2.Controls.Add(TrendGraph)
        TrendGraph.Dock = DockStyle.Fill
        TrendGraph.Precision = Decimals
        SplitContainer1.Panel2.Controls.Add(EnergyFitChart)
        EnergyFitChart.Dock = DockStyle.Fill
        SplitContainer1.Panel2.Controls.Add(NeedleGraph1)
        NeedleGraph1.Dock = DockStyle.Fill
        TableLayoutPanel1.Controls.Add(StatisticsCTRL1, 1, 0)
        StatisticsCTRL1.Dock = DockStyle.Fill
        StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        StatisticsCTRL1.Precision = Decimals
        EnergyFitChart.Precision = Decimals
        Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Graphnumber.Precision = Decimals
        TableLayoutPanel1.Controls.Add(Graphnumber, 0, 0)
        Graphnumber.Dock = DockStyle.Fill
        TableLayoutPanel1.Controls.Add(Thermo2, 2, 0)
        Thermo2.Dock = DockStyle.Fill
        ' Everything is hidden here so that SetDisplayVisible alone decides what shows for the
        ' current DisplayMode and MeasureMode.
        Number.Visible = False
        TrendGraph.Visible = False
        EnergyFitChart.Visible = False

        SetDisplayVisible()
    End Sub

    Public Sub ChangeDisplayMode(ByVal DisplayMode As Int32)
        ' Me. is needed because the parameter has the same name as the form field it updates.
        Me.DisplayMode = DisplayMode
        SetDisplayVisible()
    End Sub

    ''' <summary>
    ''' A later matching block can override an earlier one, and no block matches an unhandled
    ''' combination, such as needle with energy. In that case the controls keep whatever visibility
    ''' they had before.
    ''' </summary>
    Public Sub SetDisplayVisible() 'Update Display controls Visible properties depending on DisplayMode and MeasureMode

        If Termi = True Then
            ' Column 2 holds the thermometer; a width of 0 collapses it when Termi is false.
            TableLayoutPanel1.ColumnStyles(2).Width = 75
        Else
            TableLayoutPanel1.ColumnStyles(2).Width = 0
        End If

        If DisplayMode = 1 Then
            Number.Visible = True
            Number.SetLines()
            TrendGraph.Visible = False
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = False
            ' Graphnumber is hidden in number mode, so the statistics control moves to column 0
            ' and spans both columns to fill the space.
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
        End If
        If DisplayMode = 2 And MeasureMode = 1 Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = True
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False
            ' A stored index below zero falls back to entry 4 of the interval combo, so
            ' SelectedIndex is never given a negative value.
            If plus2formSettings.XCMBOXIndex < 0 Then
                plus2formSettings.XCMBOXIndex = 4
            End If
            TrendGraph.XXIntervalCMBOX.SelectedIndex = plus2formSettings.XCMBOXIndex
            TrendGraph.FIXED_CHBX.Checked = plus2formSettings.GraphFixedChecked
            TrendGraph.AUTOSIZING_CHBX.Checked = plus2formSettings.GraphAutosizingChecked
            TrendGraph.SCROLLING_CHBX.Checked = plus2formSettings.GraphScrollingChecked
            TrendGraph.YMinRealD = 0
            TrendGraph.X_Min = 0

            TrendGraph.AutosizeCHBX.Checked = plus2formSettings.GraphAutosizeCHBX

            ' PerformClick runs the graph's own reset handler, so the settings restored above take
            ' effect before the graph is brought forward.
            TrendGraph.ResetGraphBTN.PerformClick()
            ' The displays overlap in one panel, so bringing them forward in this order leaves the
            ' trend graph on top.
            Graphnumber.BringToFront()
            TrendGraph.BringToFront()
            Application.DoEvents()
        End If
        '-----------------------------------------------------------------------------------------------------------------------------------------------
        If DisplayMode = 2 And (MeasureMode = 2 Or MeasureMode = 3) Then
            ' Energy and fit share EnergyFitChart instead of TrendGraph, and the energy LED on
            ' Graphnumber is made visible for the pulse indication driven by SetLedColorEnergy.
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Number.Visible = False
            EnergyFitChart.Visible = True
            TrendGraph.Visible = False
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False
            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.EnergyLed1.BringToFront()


            EnergyFitChart.YMinRealD = 0
            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
            ' The X limits are stored as text; Convert.ToInt16 throws if the text is not an
            ' integer or lies outside the Int16 range.
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
            EnergyFitChart.ResetGraphBTN.PerformClick()
            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()

        End If
        ' The needle view is only offered in power mode; SetFitMode and SetEnergyMode disable its
        ' check box.
        If DisplayMode = 3 And MeasureMode = 1 Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = True


            ' DoEvents lets pending paint messages run so the visibility change appears before the
            ' method returns.
            Application.DoEvents()
        End If
    End Sub
    Private Sub TimerAcquisition_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAcquisition.Tick
        CheckForIllegalCrossThreadCalls = False
        ' Invoke runs UpdateDisplay on the form's thread and waits for it to finish before the
        ' tick returns.
        Me.Invoke(New MethodInvoker(AddressOf Me.UpdateDisplay))
    End Sub
    ''' <summary>
    ''' Runs once per acquisition tick, and the first matching case wins: overflow at gain 1,
    ''' overflow at gain 10, a hot head, then the normal reading. Temperature and the decimals check
    ''' run after whichever case matched.
    ''' </summary>
    Private Sub UpdateDisplay()
        ' Both controls receive the current area on every tick so that their own scaling follows
        ' any change in _area.
        DataLogging1.Area = _area
        StatisticsCTRL1.Area = _area
        ' At gain 1 there is no lower range to fall back to, so the value is blanked and the
        ' overflow alarm goes to the data logger.
        If PcPlugV2Samples1.Overflow = True And Gain = 1 Then

            'NUMERIC CONTROLS
            Number.NumericValue = 9999999
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999

            'STATISTICS CONTROL

            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW"
            StatisticsCTRL1.OverflowLBL.ForeColor = System.Drawing.SystemColors.ControlText

            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()


            'DATA LOGGING
            DataLogging1.OverFlowAlarm = True

            Number.NumericValueLBL.Invalidate()
            Application.DoEvents()

        ElseIf PcPlugV2Samples1.Overflow = True And Gain = 10 Then
            ' At gain 10 an overflow drops the instrument to gain 1 in the check boxes, the
            ' settings, the form and the sampler. Gain is set before SetCTRLSMaxRanges so that the
            ' X1 branch is taken. No value is shown on this tick.
            Range1.CheckState = CheckState.Checked
            Range10.CheckState = CheckState.Unchecked
            plus2formSettings.SelectedGain = 1
            Gain = 1
            SelectedGain = 1
            PcPlugV2Samples1.SelectedGain = 1
            DefineNumber()
            SetCTRLSMaxRanges()
            StatisticsCTRL1.Gain = Gain
        ElseIf PcPlugV2Samples1.Cool = True Then

            'NUMERIC CONTROLS
            Number.NumericValue = 9999999
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999
            'STATISTICS CONTROL

            StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"
            ' The same label used for overflow is reused in red, and PanelCOOL is raised over the
            ' displays.
            StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()

            'COOLPOWER ALARM
            PanelCOOL.Visible = True
            PanelCOOL.BringToFront()

            'DATA LOGGING
            DataLogging1.CoolAlarm = True

            Application.DoEvents()

        Else

            'CONTROLS UPDATE SECTION

            'OVERLOAD ALARM

            If PcPlugV2Samples1.Overload = True Then
                ' An overload keeps the value visible but turns it red and flags the logger.
                Number.NumericValueLBL.ForeColor = Color.Red
                Graphnumber.NumValueLBL.ForeColor = Color.Red
                DataLogging1.OverloadAlarm = True
            Else
                ' In energy and fit modes the label colour belongs to SetLedColorEnergy (its Text
                ' argument), so it and the logger's overload flag are only reset here in power
                ' mode.
                If MeasureMode <> 3 And MeasureMode <> 2 Then
                    Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
                    DataLogging1.OverloadAlarm = False
                End If
            End If

            'COOLPOWER ALARM
            PanelCOOL.Visible = False
            ' A normal reading clears the alarms raised by the overflow and cool branches on
            ' earlier ticks.
            DataLogging1.CoolAlarm = False
            DataLogging1.OverFlowAlarm = False
            StatisticsCTRL1.OverflowLBL.Visible = False


            'SAMPLE CALCULATION
            SampleDEF = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            'NUMBER DISPLAY MODE - NUMBER AND SLIDER
            If DisplayMode = 1 And MeasureMode = 1 Then

                ' SampleDEF scales the raw sample to the displayed unit: raw 2.5 with _area 0.5,
                ' MultiplyFactor 1 and SampleMultiplyFactor 1000 gives 5000. Only power mode is
                ' fed here; energy and fit values reach the displays through SetLedColorEnergy.
                Number.NumericValue = SampleDEF

                Number.NumericSlideVal = SampleDEF

            ElseIf DisplayMode = 2 And MeasureMode = 1 Then
                'TREND MODE SECTION
                TrendGraph.Sample = SampleDEF / SampleMultiplyFactor 'in order to reverse the MD10 formula
                'TREND DISPLAY MODE - NUMBER AND SLIDER

                Graphnumber.NumericValue = SampleDEF


                Number.NumericValue = SampleDEF
            ElseIf DisplayMode = 3 And MeasureMode = 1 Then
                'NEEDLE MODE SECTION
                NeedleGraph1(SampleMultiplyFactor) = SampleDEF
            End If

            ' -999 is passed in place of a temperature when Termi is false, and the same value
            ' goes to the logger below.
            If StatisticsCTRL1 IsNot Nothing And MeasureMode = 1 Then 'Statistics
                StatisticsCTRL1.Precision = Decimals
                If Termi = True Then

                    StatisticsCTRL1.Temperature = PcPlugV2Samples1.Temperature
                Else
                    StatisticsCTRL1.Temperature = (-999)

                End If
            End If

            'METER PRECISION UPDATE 'DECIMALS UPDATE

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
                If Termi = True Then

                    DataLogging1.Temperature = PcPlugV2Samples1.Temperature
                Else

                    DataLogging1.Temperature = (-999)
                End If
                DataLogging1.Gain = Gain
            End If

        End If
        ' The thermometer and the trend graph's temperature update on every tick, including the
        ' overflow and cool cases.
        If Termi = True Then

            Thermo2.Value = PcPlugV2Samples1.Temperature
            TrendGraph.Temp = PcPlugV2Samples1.Temperature

        End If
        CheckDecimals()
    End Sub
    ''' <summary>
    ''' KEFUN decides which measure-mode check boxes exist and the starting MeasureMode. Codes 5 and
    ''' 9 give power only, 6 gives power and energy, 7 gives fit only, and 8 gives energy and fit.
    ''' Any other code leaves the check boxes and MeasureMode unchanged. A CheckState of 1 is
    ''' Checked.
    ''' </summary>
    Public Sub SetMeasurementMode()
        Select Case PcPlugV2EEPROM1.KEFUN
            Case 5, 9 'power (either transparent 5 or thermopile 9
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = False
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = 1
            Case 7 'fit no energy no power
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = False
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = 1
            Case 6 'ENERGY AND POWER TRANSPARENT
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = True
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = 1
            Case 8 'ENERGY AND FIT
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = True
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = 1
        End Select
    End Sub

    ''' <summary>
    ''' The same radio-group pattern as the display check boxes: clear all three, recheck the
    ''' clicked one, then run the matching mode setter.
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
        ' This is captured before MeasureMode is overwritten, because it decides whether the
        ' outgoing stat-mode index belongs to energy.
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 1

        AccAccCHBX.Enabled = True
        AccNaturalCHBX.Enabled = True

        ' Power mode restores the acceleration choice remembered in PowerAccelerationStatus; fit
        ' and energy force acceleration on and lock both boxes.
        If PowerAccelerationStatus = True Then
            Call SetAccelerationMode(1)
            AccAccCHBX.Checked = True
            AccNaturalCHBX.Checked = False
        Else
            Call SetAccelerationMode(0)
            AccAccCHBX.Checked = False
            AccNaturalCHBX.Checked = True
        End If


        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"

        ' Fit and energy remove these entries, so they are re-added only when missing; Add appends
        ' at the end, and the Contains check avoids duplicates when power is clicked again.
        If Not StatModeCMB.Items.Contains("Repeated") Then StatModeCMB.Items.Add("Repeated")
        If Not StatModeCMB.Items.Contains("Single") Then StatModeCMB.Items.Add("Single")

        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True

        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        ' Coming from energy, stores the outgoing index under the energy setting, then restores
        ' the power/fit one.
        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex

        ' Setting SelectedIndex outside the current item count throws ArgumentOutOfRangeException,
        ' so the stored index must match the list as rebuilt above.
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode


        StatisticsCTRL1.ResetDisplay()

        StatisticsCTRL1.ResetValues()

        ' The energy chart's autosize and X limits are saved before it is hidden; SetEnergyMode
        ' and SetDisplayVisible read them back.
        plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
        plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
        plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        EnergyFitChart.Visible = False
        Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
        Number.EnergyLed1.Visible = False
        Graphnumber.EnergyLed1.Visible = False
        NeedleCHKBX.Enabled = True

        ' The gains for the new mode must be set before the ranges are computed, and the ranges
        ' before visibility, because each step reads what the previous one set.
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()
        SetDisplayVisible()

        Application.DoEvents()
    End Sub
    Public Sub SetFitMode()
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 3

        Call SetAccelerationMode(1)
        AccAccCHBX.Checked = True
        AccAccCHBX.Enabled = False
        AccNaturalCHBX.Enabled = False

        EnergyFitChart.Y_Title = "Power"
        MeasureUnit = "W"


        ' Items.Remove does nothing when the entry is already absent, so repeated switches are
        ' harmless.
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

        ' When the trend view is active, fit shows the same slot through EnergyFitChart, and the
        ' reset click applies its settings.
        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If
        Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
        Number.EnergyLed1.Visible = True
        Number.NumericValue = 0

        Graphnumber.NumericValue = 0

        Graphnumber.EnergyLed1.Visible = True
        ' The needle view has no fit layout in SetDisplayVisible, so its check box is disabled.
        NeedleCHKBX.Enabled = False
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()
        Application.DoEvents()
    End Sub
    Public Sub SetEnergyMode()
        Dim tmpVal As Double = 0
        ' Energy has no needle view, so the number display is selected first.
        If NeedleCHKBX.CheckState = CheckState.Checked Then
            NumberCHKBX.CheckState = CheckState.Checked
            NeedleCHKBX.CheckState = CheckState.Unchecked
            ChangeDisplayMode(1)
            Application.DoEvents()
        End If


        ' Zero check: the current reading, either the scaled power sample or the fit sample, must
        ' be near zero before energy mode starts. If MeasureMode is already 2, tmpVal stays 0 and
        ' the check passes.
        If MeasureMode = 1 Then
            tmpVal = PcPlugV2Samples1.Sample * SampleMultiplyFactor
        ElseIf MeasureMode = 3 Then
            tmpVal = PcPlugV2Samples1.FITActualSample

        End If

        ' For example, tmpVal -0.0426 rounds to -0.043, whose absolute value 0.043 passes if STHEJ
        ' is 0.05. A larger reading shows the error and returns before MeasureMode or any setting
        ' changes.
        If Math.Abs(Math.Round((tmpVal), 3)) > PcPlugV2EEPROM1.STHEJ Then
            MessageBox.Show("ZEROING necessary before switching to energy mode", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)


            EnergyCHBX.CheckState = CheckState.Unchecked
            PowerCHBX.CheckState = CheckState.Checked
            FitCHBX.CheckState = CheckState.Checked
            Application.DoEvents()

            Exit Sub


        End If

        MeasureMode = 2

        ' This mirrors the fromEnergy step of SetPowerMode and SetFitMode: the power/fit index is
        ' stored, then the energy one is loaded.
        plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex

        StatModeCMB.SelectedIndex = plus2formSettings.EnergyStatMode

        Call SetAccelerationMode(1)
        AccAccCHBX.Checked = True
        AccAccCHBX.Enabled = False
        AccNaturalCHBX.Enabled = False

        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        Number.NumericSlideVal = 0
        ' The displays and the last-energy store start from zero, so no power reading carries over
        ' as an energy value.
        LastEnergyFITValue1.samplevalue = 0
        NeedleCHKBX.Enabled = False
        Application.DoEvents()

        EnergyFitChart.Y_Title = "Energy"
        MeasureUnit = "J"

        ' A non-unit area turns the unit into a fluence, "J/cm2", matching the division by _area
        ' in SampleDEF.
        If _area <> 1 Then
            MeasureUnit = MeasureUnit & "/cm2"

        End If
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")

        StatHoursTXT.Enabled = False
        StatMinTXT.Enabled = False
        StatSecTXT.Enabled = False

        If StatMode <> 0 Then
            StatModeCMB.SelectedIndex = 1
        End If

        Number.EnergyLed1.Visible = True
        Graphnumber.EnergyLed1.Visible = True

        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()

        ' These are the chart settings that SetPowerMode saved when energy mode was left.
        EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
        EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
        EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If

        NeedleCHKBX.Enabled = False
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Codes select the LED colour (1 green, 2 red), LED state (1 on, 0 off) and label colour (1
    ''' normal, 2 greyed); any other value leaves that aspect untouched. BeginInvoke returns at
    ''' once, so the calling thread does not wait for the update.
    ''' </summary>
    Public Sub SetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Integer, ByVal Text As Integer)
        ' Raised on the sampler's read and timer threads: the work is queued on the form's thread.
        If InvokeRequired Then
            BeginInvoke(New Notifydone(Sub() SetLedColorEnergy(Ledcolor, LedState, Text)))
            Exit Sub
        End If
        If Ledcolor = 1 Then
            Number.EnergyLed1.LedColor = System.Drawing.Color.LimeGreen
            Graphnumber.EnergyLed1.LedColor = System.Drawing.Color.LimeGreen

        End If
        If Ledcolor = 2 Then
            Number.EnergyLed1.LedColor = System.Drawing.Color.Red
            Graphnumber.EnergyLed1.LedColor = System.Drawing.Color.Red

        End If

        If LedState = 1 Then
            Number.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
            Graphnumber.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
        End If

        If LedState = 0 Then
            Number.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.Off
            Graphnumber.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.Off

        End If

        If Text = 1 Then
            Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
            Graphnumber.NumValueLBL.ForeColor = System.Drawing.SystemColors.ControlText

        End If

        If Text = 2 Then
            Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlDark
            Graphnumber.NumValueLBL.ForeColor = System.Drawing.SystemColors.ControlDark

        End If
        ' Red with a greyed label shows zero plus each display's offset, instead of a value.
        If Ledcolor = 2 And Text = 2 Then
            Number.NumericValue = 0 + Number.OffsetVal
            Graphnumber.NumericValue = 0 + Graphnumber.OffsetVal
        End If

        ' Red with a normal label takes the current sample with the same SampleDEF formula as
        ' UpdateDisplay and pushes it to the displays, the last-value store, the chart and the
        ' logger together.
        If Ledcolor = 2 And Text = 1 Then 'Update to current value when change to J mode
            SampleDEF = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            Number.NumericValue = SampleDEF
            LastEnergyFITValue1.samplevalue = SampleDEF
            LastEnergyFITValue1.gain = Gain
            Number.NumericSlideVal = SampleDEF
            Graphnumber.NumericValue = SampleDEF
            EnergyFitChart.Sample = SampleDEF
            DataLogging1.Sample = SampleDEF
        End If
    End Sub
End Class
