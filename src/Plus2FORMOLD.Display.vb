' Partial form code that picks how measurements are shown and switches the meter between power,
' energy and fit measuring. On each acquisition tick, TimerAcquisition_Tick refreshes
' gain-dependent settings in auto mode and then runs UpdateDisplay on the form's thread;
' UpdateDisplay scales the raw sample into SampleDEF and pushes it, with precision, temperature
' and alarms, to whichever display control the DisplayMode/MeasureMode pair selects.
' SetDisplayCTRLS places every control once, and SetDisplayVisible then only toggles visibility,
' cell position and front order. The SetPowerMode, SetFitMode and SetEnergyMode methods stop
' reading, swap units, statistics options and saved chart settings through plus2formSettings, send
' a serial command and restart reading. In energy and fit modes, SetLedColorEnergy delivers each
' completed value and records it in LastEnergyFITValue1, which DefineDecimals rescales when the
' gain changes.
Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

#Region "Display Utils"

    ''' <summary>
    ''' Chooses the numeric format string from Gain, VISCA, KEFUN and PMSEW and pushes it to every
    ''' display, then in energy/fit mode re-shows the last captured value at the current gain.
    ''' Combinations matched by no branch (a Gain other than 1, 10 or 100, a VISCA outside 0 to 6,
    ''' or a KEFUN above 4 where it is tested) leave Decimals at its previous value. Example: Gain
    ''' 100, VISCA 2, KEFUN 0, PMSEW 20 takes the PMSEW &lt;= 20 branch and gives "#0.0".
    ''' </summary>
    Public Sub DefineDecimals()
        Dim Kefun As Integer = Plus2EEPROMOLD1.KEFUN
        Dim Visca As Integer = Plus2EEPROMOLD1.VISCA
        Dim Pmsew As Double = Plus2EEPROMOLD1.PMSEW
        If Gain = 1 Or Gain = 10 Then
            Select Case Visca
                Case 0, 3
                    Decimals = "#0"
                Case 1
                    If Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4 Then
                        Decimals = "#0.0"
                    End If
                Case 2
                    ' PMSEW splits VISCA 2: with Gain 1 and PMSEW 25 the format is "#0.00", and
                    ' with PMSEW 20 or less it is "#0.000".
                    If (Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4) And (Pmsew > 20) Then
                        Decimals = "#0.00"
                    End If
                    If (Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4) And (Pmsew <= 20) Then
                        Decimals = "#0.000"
                    End If
                Case 4
                    Decimals = "#0.0"
                Case 5
                    Decimals = "#0.00"
                Case 6
                    If Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4 Then
                        Decimals = "#0"
                    End If
            End Select
        End If
        If Gain = 100 Then
            Select Case Visca
                Case 0, 3
                    Decimals = "#0.0"
                Case 1
                    If Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4 Then
                        Decimals = "#0.00"
                    End If
                Case 2
                    If (Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4) And (Pmsew > 20) Then
                        Decimals = "#0.000"
                    End If
                    If (Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4) And (Pmsew <= 20) Then
                        Decimals = "#0.0"
                    End If
                Case 4
                    Decimals = "#0.00"
                Case 5
                    Decimals = "#0.000"
                Case 6
                    If Kefun = 0 Or Kefun = 1 Or Kefun = 2 Or Kefun = 3 Or Kefun = 4 Then
                        Decimals = "#0"
                    End If
            End Select
        End If
        ' StatisticsCTRL1 and TrendGraph are updated under this same check on Number, so they get
        ' the new precision only when Number exists.
        If Not Number Is Nothing Then
            Number.Precision = Decimals
            StatisticsCTRL1.Precision = Decimals
            TrendGraph.Precision = Decimals
        End If
        If Not Graphnumber Is Nothing Then
            Graphnumber.Precision = Decimals
        End If
        If Not NeedleGraph1 Is Nothing Then
            NeedleGraph1.Precision = Decimals
        End If
        If MeasureMode = 3 Or MeasureMode = 2 Then
            If Not EnergyFitChart Is Nothing Then
                EnergyFitChart.Precision = Decimals
            End If
            ' Any exception here, such as an unset LastEnergyFITValue1, leaves the method early,
            ' so samplemultiplyfactorold is not updated on that path.
            Try
                ' The stored value was captured at another gain, so it is rescaled by 1000 to
                ' match the current gain. Example: 5000 captured at gain 100 is shown as 5 once
                ' Gain is 10.
                If Gain = 10 And LastEnergyFITValue1.gain = 100 Then
                    Number.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue / 1000
                    Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                ElseIf Gain = 100 And LastEnergyFITValue1.gain = 10 Then
                    Number.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue * 1000
                    Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                Else
                    Number.NumericValue = LastEnergyFITValue1.samplevalue
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue
                    Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue
                End If
                ' Records the factor the shown value now matches, for code that compares the old
                ' and current SampleMultiplyFactor.
                samplemultiplyfactorold = SampleMultiplyFactor
            Catch ex As Exception
                Exit Sub
            End Try

        End If
    End Sub

    ''' <summary>
    ''' One-time layout: Number, TrendGraph, EnergyFitChart and NeedleGraph1 are all docked Fill in
    ''' the same panel, so they overlap and SetDisplayVisible chooses which one shows through
    ''' Visible and BringToFront. The statistics control, the graph number and the thermometer each
    ''' take a cell of TableLayoutPanel1.
    ''' </summary>
    Public Sub SetDisplayCTRLS()
        'add to tableLayoutpanel
        SetCTRLSMaxRanges()

        SplitContainer1.Panel2.Controls.Add(Number)
        Number.Dock = DockStyle.Fill
        ' Number's unit text is built before MeasureUnit is set to "W" two lines below, so it uses
        ' whatever MeasureUnit held on entry, while StatisticsCTRL1 and Graphnumber get the "W"
        ' value.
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
        StatisticsCTRL1.Dock = dockstyle.fill
        StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        StatisticsCTRL1.Precision = Decimals

        EnergyFitChart.Precision = Decimals
        Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Graphnumber.Precision = Decimals

        TableLayoutPanel1.Controls.Add(Graphnumber, 0, 0)
        Graphnumber.Dock = DockStyle.Fill
        ' Column 2 holds the thermometer; SetDisplayVisible collapses that column to width 0 when
        ' Termi is False.
        TableLayoutPanel1.Controls.Add(Thermo2, 2, 0)
        Thermo2.Dock = DockStyle.Fill
        Number.Visible = False
        TrendGraph.Visible = False
        EnergyFitChart.Visible = False
        SetDisplayVisible()
    End Sub

    ''' <summary>
    ''' Stores the mode (1 number, 2 trend, 3 needle, 4 bars) and applies it at once.
    ''' SetDisplayVisible has no branch for 4, so that mode only updates the thermometer column
    ''' width.
    ''' </summary>
    Public Sub ChangeDisplayMode(ByVal DisplayMode As Integer)
        Me.DisplayMode = DisplayMode

        SetDisplayVisible()
    End Sub

    ''' <summary>
    ''' The four view check boxes act as one exclusive group: all are cleared, then the clicked one
    ''' is checked. sender is used late-bound, and its Name selects the display mode.
    ''' </summary>
    Private Sub NumberCHKBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberCHKBX.Click, TrendCHKBX.Click, NeedleCHKBX.Click, BarsCHKBX.Click
        NumberCHKBX.CheckState = CheckState.Unchecked
        TrendCHKBX.CheckState = CheckState.Unchecked
        NeedleCHKBX.CheckState = CheckState.Unchecked
        BarsCHKBX.CheckState = CheckState.Unchecked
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
    ''' Applies DisplayMode together with MeasureMode. Only the pairs tested below change the
    ''' controls; for example, DisplayMode 3 with MeasureMode 2 or 3 leaves the current view
    ''' unchanged.
    ''' </summary>
    Public Sub SetDisplayVisible()

        If Termi = False Then
            TableLayoutPanel1.ColumnStyles(2).Width = 0
        Else
            TableLayoutPanel1.ColumnStyles(2).Width = 75
        End If

        If DisplayMode = 1 Then
            Number.Visible = True
            Number.SetLines()

            TrendGraph.Visible = False
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = False

            ' With the graph number hidden, the statistics control moves to column 0 and spans two
            ' columns, so it also fills the graph number's cell.
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)

            Range1.Enabled = True
            Range10.Enabled = True
            Range100.Enabled = True

            ' Lets the form process pending paint and layout messages so the new view shows before
            ' the caller continues.
            Application.DoEvents()
        End If

        If DisplayMode = 2 And MeasureMode = 1 Then

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)

            Number.Visible = False
            EnergyFitChart.Visible = False

            TrendGraph.Visible = True
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False

            ' A negative saved index (none stored yet) falls back to entry 4 of the X interval
            ' list before it is assigned to the combo.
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
            ' The saved graph options are applied first and the reset click comes after them, so
            ' the restarted graph uses these options.
            TrendGraph.ResetGraphBTN.PerformClick()
            Graphnumber.BringToFront()
            TrendGraph.BringToFront()

            Range1.Enabled = True
            Range10.Enabled = True
            Range100.Enabled = True

            Application.DoEvents()
        End If

        ' In energy and fit modes the trend view uses EnergyFitChart in place of TrendGraph and
        ' shows the energy LED on the graph number.
        If DisplayMode = 2 And (MeasureMode = 2 Or MeasureMode = 3) Then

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
            ' The saved limits are the text of the chart's X boxes stored by SetPowerMode; text
            ' that is not a whole number in Int16 range makes Convert.ToInt16 throw.
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
            EnergyFitChart.ResetGraphBTN.PerformClick()
            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()
            Application.DoEvents()
        End If

        If DisplayMode = 3 And MeasureMode = 1 Then

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)

            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = True

            ' The needle view forces auto range: manual range buttons are cleared and disabled
            ' until another view re-enables them. ChangeRange gets 2, the same value
            ' TimerAcquisition_Tick treats as auto gain in SelectedGain.
            Range1.Checked = False
            Range10.Checked = False
            Range100.Checked = False
            RangeAuto.Checked = True

            Range1.Enabled = False
            Range10.Enabled = False
            Range100.Enabled = False
            Application.DoEvents()
            ChangeRange(2)

        End If


    End Sub

    ''' <summary>
    ''' Runs on each acquisition tick. In auto range the gain can change between samples, so the
    ''' unit, format and control ranges are recomputed before the display update that uses them.
    ''' </summary>
    Private Sub TimerAcquisition_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAcquisition.Tick
        Control.CheckForIllegalCrossThreadCalls = False
        If SelectedGain = 2 Then
            'AUTOMODE HDP,TDP,PDP,TDP1
            Gain = Plus2Samples1OLD.AutoGain
            DefineMeasurementUnit()
            DefineDecimals()
            SetCTRLSMaxRanges()
        End If
        ' Invoke blocks until UpdateDisplay has run on the form's thread.
        Me.Invoke(Sub() UpdateDisplay())


    End Sub
    ''' <summary>
    ''' Publishes one sample. Overflow takes priority over the cool alarm, and only when neither is
    ''' set is the sample scaled and shown. After that branch, precision, temperature and gain are
    ''' refreshed on every control that exists.
    ''' </summary>
    Private Sub UpdateDisplay()
        DataLogging1.Area = _area
        StatisticsCTRL1.Area = _area

        If Plus2Samples1OLD.Overflow = True Then
            ' 9999999 is written to the numeric display and the text readout shows dashes while
            ' the ADC overflow flag is set.
            Number.NumericValue = 9999999
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999
            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
            StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            DataLogging1.OverFlowAlarm = True

            Application.DoEvents()
        ElseIf Plus2Samples1OLD.Cool = True Then
            Number.NumericValue = 9999999
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999
            StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"
            StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            PanelCOOL.Visible = True
            PanelCOOL.BringToFront()
            DataLogging1.CoolAlarm = True

            Application.DoEvents()
        Else
            ' Overload turns the readouts red. The reset to normal color happens only in power
            ' mode, because in energy and fit modes SetLedColorEnergy sets the text color.
            If Plus2Samples1OLD.Overload = True Then
                Number.NumericValueLBL.ForeColor = Color.Red
                Graphnumber.NumValueLBL.ForeColor = Color.Red
                DataLogging1.OverloadAlarm = True
            ElseIf Not MeasureMode = 3 And Not MeasureMode = 2 Then
                Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
                DataLogging1.OverloadAlarm = False
            End If
            ' Reaching this branch means neither overflow nor cool is active, so those alarms and
            ' their panels are cleared on every normal tick.
            PanelCOOL.Visible = False
            DataLogging1.CoolAlarm = False
            DataLogging1.OverFlowAlarm = False
            StatisticsCTRL1.OverflowLBL.Visible = False
            ' Division and multiplication run left to right: Sample 2, _area 0.5, MultiplyFactor 1
            ' and SampleMultiplyFactor 1000 give 2 / 0.5 * 1 * 1000 = 4000. Energy and fit values
            ' are not shown here but through SetLedColorEnergy.
            SampleDEF = Plus2Samples1OLD.Sample / _area * MultiplyFactor * SampleMultiplyFactor

            If DisplayMode = 1 And MeasureMode = 1 Then
                Number.NumericValue = SampleDEF
                If Gain = 1 Or Gain = 10 Then
                    ' The slide value uses a separate factor for gain 100; any other gain leaves
                    ' NumericSlideVal unchanged.
                    Number.NumericSlideVal = SampleDEF * _SlideMultFact
                End If
                If Gain = 100 Then
                    Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                End If
            ElseIf DisplayMode = 2 And MeasureMode = 1 Then
                ' The trend graph gets the value without SampleMultiplyFactor applied, while the
                ' text readouts show the scaled value.
                TrendGraph.Sample = SampleDEF / SampleMultiplyFactor
                Graphnumber.NumericValue = SampleDEF
                Number.NumericValue = SampleDEF
            ElseIf DisplayMode = 3 And MeasureMode = 1 Then
                ' Writes through NeedleGraph1's default indexed property, using the current
                ' SampleMultiplyFactor as the index.
                NeedleGraph1(Me.SampleMultiplyFactor) = SampleDEF
            End If
        End If
        If Not StatisticsCTRL1 Is Nothing And MeasureMode = 1 Then
            StatisticsCTRL1.Precision = Decimals
            If Termi = True Then
                StatisticsCTRL1.Temperature = Plus2Samples1OLD.Temperature
            Else
                ' -999 is passed as the temperature when Termi is False.
                StatisticsCTRL1.Temperature = -999

            End If
            StatisticsCTRL1.Gain = Gain
        End If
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
                DataLogging1.Temperature = Plus2Samples1OLD.Temperature
            Else
                DataLogging1.Temperature = -999

            End If
            DataLogging1.Gain = Gain
        End If

        If Termi = True Then
            Thermo2.Value = Plus2Samples1OLD.Temperature
            TrendGraph.Temp = Plus2Samples1OLD.Temperature
        End If

        CheckDecimals()
    End Sub

#End Region
#Region "MeasureMode"

    ''' <summary>
    ''' Maps the stored KEFUN to the measuring modes the user can pick (1 power, 2 energy, 3 fit)
    ''' and to the starting mode. A KEFUN matched by no case changes neither the check boxes nor
    ''' MeasureMode.
    ''' </summary>
    Public Sub SetMeasurementMode()
        Select Case Plus2EEPROMOLD1.KEFUN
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
    ''' Same exclusive-group pattern as the view boxes; clicking the box that is already checked
    ''' still reruns its mode setup.
    ''' </summary>
    Private Sub PowerCHBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnergyCHBX.Click, FitCHBX.Click, PowerCHBX.Click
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

    ''' <summary>
    ''' fromEnergy is read before MeasureMode is overwritten; the save of the energy statistics
    ''' index further down depends on it.
    ''' </summary>
    Public Sub SetPowerMode()
        Dim fromEnergy As Boolean = (MeasureMode = 2)
        MeasureMode = 1
        AccAccCHBX.Enabled = True
        AccNaturalCHBX.Enabled = True
        If PowerAccelerationStatus = True Then
            SetAccelerationMode(1)
            AccAccCHBX.Checked = True
            AccNaturalCHBX.Checked = False
        Else
            SetAccelerationMode(0)
            AccAccCHBX.Checked = False
            AccNaturalCHBX.Checked = True
        End If

        ' Reading is stopped before units, statistics and the serial mode are changed, and
        ' restarted only after the device has been told "*POWER:".
        StopReadingData()
        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"
        If _area <> 1 Then
            MeasureUnit = MeasureUnit & "/cm2"
        End If

        ' Fit and energy modes remove these two statistics options, so they are added back only
        ' when missing; they go to the end of the list.
        If Not StatModeCMB.Items.Contains("Repeated") Then
            StatModeCMB.Items.Add("Repeated")
        End If
        If Not StatModeCMB.Items.Contains("Single") Then
            StatModeCMB.Items.Add("Single")
        End If

        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True


        ' Leaving energy mode stores its statistics index as the energy setting, then the
        ' power/fit one is restored. SetEnergyMode does the reverse.
        If fromEnergy Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        ' The restored index must fit the list as it stands now, or the SelectedIndex assignment
        ' throws.
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode

        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()


        ' The energy chart's autosize and X limits are saved on leaving; SetEnergyMode and
        ' SetDisplayVisible restore them from plus2formSettings.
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
        StartReadingData(False) 'no need to send zero str

    End Sub

    ''' <summary>
    ''' Fit mode locks acceleration to mode 1 and removes the timed statistics options;
    ''' ListBox-style Remove of an item that is not present does nothing, so repeated calls are
    ''' harmless.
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
        If _area <> 1 Then
            MeasureUnit = MeasureUnit & "/cm2"
        End If
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")


        ' The statistics and logging duration fields are disabled in fit mode; SetPowerMode
        ' enables them again.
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


        ' If the trend view is active, the energy chart takes its place at once, without waiting
        ' for SetDisplayVisible.
        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True

            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If

        SendSerialCommand("*FIT:")


        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = True
        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        Number.NumericSlideVal = 0
        Graphnumber.EnergyLed1.Visible = True


        ' The needle view is disabled; SetDisplayVisible shows the needle only when MeasureMode is
        ' 1.
        NeedleCHKBX.Enabled = False

        Application.DoEvents()
        StartReadingData(False)
    End Sub

    ''' <summary>
    ''' Energy mode is entered only when the current reading, rounded to three decimals, is not
    ''' above STHEJ. Example: from power mode the reading is Sample * SampleMultiplyFactor, so
    ''' 0.0004 rounds to 0 and passes. From energy mode actualSample stays 0.
    ''' </summary>
    Public Sub SetEnergyMode()
        Dim actualSample As Double = 0
        If MeasureMode = 1 Then
            actualSample = Plus2Samples1OLD.Sample * SampleMultiplyFactor
        ElseIf MeasureMode = 3 Then
            actualSample = Plus2Samples1OLD.FITActualSample
        End If
        If Math.Round(actualSample, 3) > Plus2EEPROMOLD1.STHEJ Then
            MessageBox.Show("ZEROING necessary before switching to energy mode", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' The click handler has already checked Energy, so the refusal restores the boxes to
            ' match the unchanged MeasureMode.
            EnergyCHBX.CheckState = CheckState.Unchecked
            PowerCHBX.CheckState = If(MeasureMode = 1, CheckState.Checked, CheckState.Unchecked)
            FitCHBX.CheckState = If(MeasureMode = 3, CheckState.Checked, CheckState.Unchecked)
            Application.DoEvents()
            Exit Sub
        End If
        MeasureMode = 2
        ' The power/fit statistics index is saved and the energy one restored; this is the reverse
        ' of the swap in SetPowerMode and SetFitMode.
        plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
        StatModeCMB.SelectedIndex = plus2formSettings.EnergyStatMode
        SetAccelerationMode(1)
        AccAccCHBX.Checked = True
        AccAccCHBX.Enabled = False
        AccNaturalCHBX.Enabled = False

        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        Number.NumericSlideVal = 0
        ' Clearing the last energy value keeps DefineDecimals from rescaling a value captured in
        ' another mode.
        LastEnergyFITValue1.samplevalue = 0

        NeedleCHKBX.Enabled = False
        Application.DoEvents()

        EnergyFitChart.Y_Title = "Energy"
        MeasureUnit = "J"
        If _area <> 1 Then
            MeasureUnit = MeasureUnit & "/cm2"
        End If
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")

        StatHoursTXT.Enabled = False
        StatMinTXT.Enabled = False
        StatSecTXT.Enabled = False
        ' A nonzero StatMode overrides the restored energy index and selects entry 1.
        If Not StatMode = 0 Then
            StatModeCMB.SelectedIndex = 1
        End If

        Number.EnergyLed1.Visible = True
        Graphnumber.EnergyLed1.Visible = True
        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False

        StopReadingData()
        SendSerialCommand("*ENERGY:")
        ' Auto, x1 and x10 ranges are all turned into a fixed gain of 10 before "*SETX1 1:" is
        ' sent; the unit, format and ranges are recomputed for that gain first. Gain 100 is kept
        ' and only recomputed.
        If SelectedGain = 2 Or SelectedGain = 1 Or SelectedGain = 10 Then
            Range1.CheckState = CheckState.Checked
            Range10.CheckState = CheckState.Unchecked
            Range100.CheckState = CheckState.Unchecked
            RangeAuto.CheckState = CheckState.Unchecked
            Gain = 10
            SelectedGain = 10
            Plus2Samples1OLD.SelectedGain = 10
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
        EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
        EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)

        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick()
        End If
        ' True here, unlike the False passed on the power and fit paths, which their comment
        ' describes as not sending the zero string.
        StartReadingData(True)
    End Sub

    Public Sub SetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Integer, ByVal Text As Integer)
        ' Raised on the sampler's read and timer threads: the work is queued on the form's thread.
        If InvokeRequired Then
            ' BeginInvoke queues the call without waiting, so the caller's thread continues before
            ' the display changes.
            BeginInvoke(New MyDelegate(Sub() SetLedColorEnergy(Ledcolor, LedState, Text)))
            Exit Sub
        End If
        'Ledcolor 1 green 2 red
        'ledstate 0 off 1 on
        'led text 0 no change 1 active 2 idle
        If Ledcolor = 1 Then
            Number.EnergyLed1.LedColor = Color.LimeGreen
            Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
        End If
        If Ledcolor = 2 Then
            Number.EnergyLed1.LedColor = Color.Red
            Graphnumber.EnergyLed1.LedColor = Color.Red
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
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText
        End If
        If Text = 2 Then
            Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
        End If
        ' A red LED with idle text shows zero plus each control's offset, in place of a value.
        If Ledcolor = 2 And Text = 2 Then
            Number.NumericValue = 0 + Number.OffsetVal
            Graphnumber.NumericValue = 0 + Graphnumber.OffsetVal
            Number.NumericSlideVal = 0 + Number.OffsetVal

        End If
        ' A red LED with active text delivers a finished energy/fit value: it is scaled like a
        ' power sample, stored with its gain in LastEnergyFITValue1 for rescaling by
        ' DefineDecimals, and sent to the chart and the logger. The slide factor follows the same
        ' gain split as in UpdateDisplay.
        If Ledcolor = 2 And Text = 1 Then
            SampleDEF = Plus2Samples1OLD.Sample / _area * MultiplyFactor * SampleMultiplyFactor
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
#End Region
End Class
