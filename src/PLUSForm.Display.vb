Imports System.Globalization

''' <summary>
''' Partial class defining the main galileo form for the PLUS (monitor) mode.
''' </summary>
''' <remarks>This part of the form manages the display widgets that change according to the selected measure mode (power, energy, fit),
''' the statistics control, the overflow / cool head alarms, the thermometer and the acquisition timer that updates the displayed samples.
''' It also provides the procedures that set the measurement unit prefix and the number of decimals according to the selected gain and range.</remarks>
Partial Public Class PLUSForm
    Inherits Form

    ''represent the best way to express the power calculated within the acquisition timer tick event
    ''It is defined by the average of the samples accumulated into the averaging vector for the continuos measure mode
    'zeroing process will be completed (ZeroingDone will be set to True and zeroingformhidden will be set to True when the energy zeroing will be completed).

#Region "Properties Declarations"

    'set the measurement unit to be displayed ;
    Public Sub DefineMeasurementUnit()
        Dim settings As Integer = PLUSEEPROM1.KEFUN

        'SET THE PREFIX FOR THE GAIN UNIT OF MEASUREMENT
        Select Case PLUSEEPROM1.VISCA 'parameter that dtermine the gain
            ' VISCA values outside 0 to 6 leave the previous prefix in place.
            Case 0, 1, 2 'range >10 W
                MeasureUnitPrefix = ""

            Case 3, 4, 5  'range 0-1-10-20-100 mW
                MeasureUnitPrefix = "m"

            Case 6 'fit mode
                MeasureUnitPrefix = ""
        End Select

        'SEND THE MEASUREMENT UNIT WITH PREFIX TO DISPLAYS

        If Not Number Is Nothing Then
            Number.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        End If

        If Not Graphnumber Is Nothing Then
            Graphnumber.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        End If

        If Not StatisticsCTRL1 Is Nothing Then
            StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        End If

        If Not DataLogging1 Is Nothing Then
            DataLogging1.MeasurementUnit = MeasureUnitPrefix + MeasureUnit
        End If

        If Not EnergyFitChart Is Nothing Then
            EnergyFitChart.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        End If

        If Not TrendGraph Is Nothing Then
            TrendGraph.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        End If

        If Not NeedleGraph1 Is Nothing Then
            NeedleGraph1.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        End If

    End Sub

    'set number of decimals to be displayed as a function of displayed unit range
    Public Sub DefineDecimals()
        Dim comboboxvalue As Integer
        comboboxvalue = PLUSEEPROM1.VISCA

        ' Decimals are set only for gains 1 and 10; any other gain keeps the previous format.
        ' Cases 0-2 and 3-5 pair the watt and milliwatt ranges with the same decimals.
        If Gain = 1 Then

            Select Case comboboxvalue
                Case 0, 3
                    'range 0-100
                    Decimals = "#0"

                Case 1, 4
                    'range 0-10
                    Decimals = "#0.0"

                Case 2, 5
                    'range= 0-3
                    Decimals = "#0.00"

                Case 6
                    'range =nd
                    Decimals = "#0"

            End Select

        End If

        If Gain = 10 Then

            Select Case comboboxvalue
                Case 0, 3
                    'range 0-1000
                    Decimals = "#0.0"

                Case 1, 4
                    'range=0-100
                    Decimals = "#0.00"

                Case 2, 5
                    'range= 0-10
                    Decimals = "#0.000"

                Case 6
                    Decimals = "#0.0"

            End Select
        End If

        If Not Number Is Nothing Then
            Number.Precision = Decimals
            ' StatisticsCTRL1 is updated under the Number check, so it must exist whenever Number
            ' does.
            StatisticsCTRL1.Precision = Decimals
        End If

        If Not Graphnumber Is Nothing Then
            Graphnumber.Precision = Decimals
        End If

        If Not NeedleGraph1 Is Nothing Then
            NeedleGraph1.Precision = Decimals
        End If

        ' Only energy (2) and fit (3) modes keep a last value to redisplay.
        If MeasureMode = 3 Or MeasureMode = 2 Then
            If Not EnergyFitChart Is Nothing Then
                EnergyFitChart.Precision = Decimals
            End If

            Try
                ' The last energy/fit value is rescaled by 1000 when the gain switched between 10
                ' and 100, so the shown number keeps its magnitude with the new prefix.
                If (Gain = 10) And (LastEnergyFITValue1.gain = 100) Then
                    Number.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue / 1000
                    Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                ElseIf (Gain = 100) And (LastEnergyFITValue1.gain = 10) Then
                    Number.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue * 1000
                    Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                Else
                    Number.NumericValue = LastEnergyFITValue1.samplevalue
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue
                    Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue
                End If
                samplemultiplyfactorold = SampleMultiplyFactor
            Catch gr As Exception
                Exit Sub
            End Try
        End If

    End Sub

    Public Sub SetDisplayCTRLS()

        ' Controls are added to their containers before Dock is set so that they fill their cell
        ' or panel.
        SetCTRLSMaxRanges()

        'add to splitcontainer panel 2 number display/trend graph; set the width and display unit
        SplitContainer1.Panel2.Controls.Add(Number)
        Number.Dock = DockStyle.Fill
        Number.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        Number.Precision = Decimals

        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"
        SplitContainer1.Panel2.Controls.Add(TrendGraph) 'effective adding of trend graph
        TrendGraph.Dock = DockStyle.Fill

        SplitContainer1.Panel2.Controls.Add(EnergyFitChart) 'effective adding of energy fit graph
        EnergyFitChart.Dock = DockStyle.Fill

        SplitContainer1.Panel2.Controls.Add(NeedleGraph1) 'effective adding of a needle graph
        NeedleGraph1.Dock = DockStyle.Fill


        'ADD TO TABLE LAYOUT STATCONTROL AND NUMBER FOR GRAPH AND SET DIMENSION AND UNITS
        TableLayoutPanel1.Controls.Add(StatisticsCTRL1, 1, 0)
        StatisticsCTRL1.Dock = DockStyle.Fill
        StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        StatisticsCTRL1.Precision = Decimals

        EnergyFitChart.Precision = Decimals

        Graphnumber.MeasureUnit = MeasureUnitPrefix + MeasureUnit
        Graphnumber.Precision = Decimals

        'ADD TO TABLE LAYOUT NUMBER FOR GRAPH AND PLUS2 THERMOMETER AND SET DIMENSION
        TableLayoutPanel1.Controls.Add(Graphnumber, 0, 0)
        Graphnumber.Dock = DockStyle.Fill

        TableLayoutPanel1.Controls.Add(Thermo2, 2, 0)
        Thermo2.Dock = DockStyle.Fill

        'MAKE ARTIFACT DISPLAY  INVISIBLES TILL SET DISPLAY WILL NOT SET SPECIFIC OPTIONS FOR EACH MEASUREMENT MODE
        Number.Visible = False
        TrendGraph.Visible = False
        EnergyFitChart.Visible = False

        'CONFIGURE THE FORM BY CONFIGURATION PARAMETERS
        SetDisplayVisible()

    End Sub


    Public Sub ChangeDisplayMode(ByVal DisplayMode As Integer)

        ' Me is required because the parameter has the same name as the property.
        Me.DisplayMode = DisplayMode

        'SET DISPLAY
        SetDisplayVisible()

    End Sub

    ''' <summary>
    ''' One handler for the four display boxes makes them act as a radio group. The branch is chosen
    ''' by control Name, so renaming a box breaks its branch; sender is late-bound.
    ''' </summary>
    Private Sub NumberCHKBX_Click(sender As Object, e As EventArgs) Handles BarsCHKBX.Click, NeedleCHKBX.Click, TrendCHKBX.Click, NumberCHKBX.Click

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
    ''' Only the listed DisplayMode/MeasureMode pairs change visibility; any other pair leaves the
    ''' panels as they were.
    ''' </summary>
    Public Sub SetDisplayVisible()

        'DISPLAY THERMOMETER
        If Termi = False Then
            ' Setting the width of column 2 to 0 hides the thermometer without removing it from
            ' the layout.
            TableLayoutPanel1.ColumnStyles.Item(2).Width = 0 'hide thermometer control
        Else
            TableLayoutPanel1.ColumnStyles.Item(2).Width = 75 'show thermometer if necessary
        End If

        If DisplayMode = 1 Then 'set  number display visible
            'display
            Number.Visible = True

            ' SetLines is called each time the number display is shown.
            Number.SetLines() 'check  verticallines dimension

            'trend graph
            TrendGraph.Visible = False

            'energy Fit chart
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False

            'needle graph
            NeedleGraph1.Visible = False

            'set table layout statistics ctrl: column range/layout that have to be occupied by printed element in table layout
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            'column span: specify how many column will be occupied by statctrl
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
            Application.DoEvents() 'workaround to make graph invisiblke after makevisible

        End If

        If (DisplayMode = 2) And (MeasureMode = 1) Then 'set trend graph visible

            'make statisticsctrl column one
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            'column span: specify how many column will be occupied by statctrl
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)

            'number display 
            Number.Visible = False

            'energy Fit chart
            EnergyFitChart.Visible = False

            'trend graph
            TrendGraph.Visible = True
            Graphnumber.Visible = True

            NeedleGraph1.Visible = False

            TrendGraph.YMinRealD = 0
            TrendGraph.X_Min = 0
            TrendGraph.AutosizeCHBX.Checked = plus2formSettings.GraphAutosizeCHBX
            ' A negative saved index means no choice was stored; it is replaced with 4 and written
            ' back to the settings.
            If plus2formSettings.XCMBOXIndex < 0 Then plus2formSettings.XCMBOXIndex = 4
            TrendGraph.XXIntervalCMBOX.SelectedIndex = plus2formSettings.XCMBOXIndex
            ' The reset click applies the autosize and axis values set just above.
            TrendGraph.ResetGraphBTN.PerformClick()
            ' All charts fill Panel2, so z-order decides which one is on top; the chart is brought
            ' forward last.
            Graphnumber.BringToFront()
            TrendGraph.BringToFront()

            Application.DoEvents()

        End If

        If (DisplayMode = 2) And (MeasureMode = 2 Or MeasureMode = 3) Then  'set chart visible

            Number.Visible = False

            'energy Fit chart
            EnergyFitChart.Visible = True

            'trend graph
            TrendGraph.Visible = False
            Graphnumber.Visible = True

            'needle
            NeedleGraph1.Visible = False

            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
            ' The stored limits are text saved from the chart boxes; they must parse as integers
            ' in the Int16 range, or ToInt16 throws.
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
            EnergyFitChart.ResetGraphBTN.PerformClick()

            'make statistics control column one
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            'column span: specify how many column will be occupied by statctrl
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)

            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()

            Application.DoEvents()

        End If

        If (DisplayMode = 3) And (MeasureMode = 1) Then 'set needle graph visible

            'make statistics control takeover two column
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            'column span: specify how many column will be occupied by statctrl
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)

            'number display 
            Number.Visible = False

            'energy Fit chart
            EnergyFitChart.Visible = False

            'trend graph
            TrendGraph.Visible = False
            Graphnumber.Visible = False

            'needle
            NeedleGraph1.Visible = True

            Application.DoEvents()

        End If

    End Sub

    'sets the visible state for the energy/fit/power select radio button

    Public Sub SetMeasurementMode()

        ' KEFUN decides which mode boxes are offered and the starting mode; case 2 and unlisted
        ' values change nothing.
        Select Case PLUSEEPROM1.KEFUN
            Case 0, 9  'monitor
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = False
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            Case 1   'fit
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = False
                FitCHBX.Visible = True
                MeasureMode = 3 'measurement set to fit
                FitCHBX.CheckState = CheckState.Checked

            Case 4   'en notonly

                PowerCHBX.Visible = False
                EnergyCHBX.Visible = True
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

            Case 3 'notonly enen
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = True
                FitCHBX.Visible = False
                MeasureMode = 1 'measurement mode set to power
                PowerCHBX.CheckState = CheckState.Checked

            Case 2

        End Select

    End Sub

    Private Sub TimerAcquisition_Tick(sender As Object, e As EventArgs) Handles TimerAcquisition.Tick
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Invoke waits until UpdateDisplay has finished on the form's thread before the handler
        ' returns.
        Me.Invoke(Sub()
                      UpdateDisplay()
                  End Sub)
    End Sub

    Private Sub UpdateDisplay()
        Dim SAMVAL As Double '= sample divided by area (result displayd adding to slider and number display

        StatisticsCTRL1.Area = _area

        Dim SampleCompleteScale As Double

        ' Full scale divides the nominal power by the area and rounds to a whole number: PNOMW
        ' 100, _RangesMulFact 1 and _area 4.632 give 22.
        SampleCompleteScale = Math.Round((((PLUSEEPROM1.PNOMW * _RangesMulFact)) / (_area)), 0)
        Range1.Text = "0 - " & SampleCompleteScale & " " & _RangesMeasUnitPrefix & MeasureUnit
        ' DoEvents lets pending UI events, including mode or display clicks, run in the middle of
        ' this update, so the mode fields can change before the branches below.
        Application.DoEvents()

        ' The overflow flag is handled here only in power mode; in energy mode overflow comes from
        ' the status reply in EnergyCycle.
        If PLUSSamples1.Overflow = True And MeasureMode = 1 Then

            Number.NumericValueLBL.Text = "-----"
            Graphnumber.NumValueLBL.Text = "-----"

            Number.NumericSlideVal = 9999999

            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
            StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()

            DataLogging1.OverFlowAlarm = True

            Application.DoEvents()

        Else

            ' The label text and colour set here stay after the alarm clears, until an overflow
            ' branch sets its own.
            If PLUSSamples1.Cool = True Then

                Number.NumericValueLBL.Text = "-----"
                Graphnumber.NumValueLBL.Text = "-----"

                Number.NumericSlideVal = 9999999

                StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"

                StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red

                StatisticsCTRL1.OverflowLBL.Visible = True
                StatisticsCTRL1.OverflowLBL.BringToFront()

                DataLogging1.CoolAlarm = True

                Application.DoEvents()
            Else
                'reset the overload flags in dataloggin
                DataLogging1.OverFlowAlarm = False
                DataLogging1.CoolAlarm = False

                'Program continue..srt ovrflw lbl invisible and do usual things 
                StatisticsCTRL1.OverflowLBL.Visible = False

                'set precision     
                If Not Number Is Nothing Then Number.Precision = Decimals
                If Not Graphnumber Is Nothing Then Graphnumber.Precision = Decimals
                If Not NeedleGraph1 Is Nothing Then NeedleGraph1.Precision = Decimals

                If Not DataLogging1 Is Nothing Then
                    DataLogging1.Precision = Decimals 'SETS THE PRECISION

                    If Termi = True Then
                        DataLogging1.Temperature = PLUSSamples1.Temperature
                    Else
                        DataLogging1.Temperature = -999
                    End If

                    DataLogging1.Gain = Gain

                End If


                If Termi = True Then
                    Thermo2.Value = PLUSSamples1.Temperature

                End If

                CheckDecimals()

                If MeasureMode = 1 Then
                    Dim ReadyToDisplayAverage As Boolean = False  'boolean to check if the number has to be displayed in number display (depending of be in averaging mode)
                    SAMVAL = PLUSSamples1.Sample * MultiplyFactor / _area

                    ' Averaging is on only for AverageVal from 1 to 99; 0 passes each sample
                    ' straight through, and any other value never sets ReadyToDisplayAverage, so
                    ' the displays are not updated.
                    If AverageVal > 0 And AverageVal <= 99 Then
                        If AverageList.Count < AverageListCount Then
                            AverageList.Add(SAMVAL)
                        End If
                    End If

                    ' The sample that fills the list is averaged in the same tick. With
                    ' AverageListCount 5, the display changes every fifth tick and shows the mean
                    ' of those five. AverageListCount must be at least 1, because Average on an
                    ' empty list throws.
                    If AverageVal > 0 And AverageVal <= 99 Then
                        If AverageList.Count = AverageListCount Then
                            SampleDEF = AverageList.Average
                            AverageList.Clear()
                            ReadyToDisplayAverage = True
                        End If
                    End If

                    If AverageVal = 0 Then
                        SampleDEF = SAMVAL
                        ReadyToDisplayAverage = True
                    End If

                    If ReadyToDisplayAverage = True Then
                        'GALILEO BUGS 41: INCORRECT AVERAGE CYCLE: IN SPOT MODE THE SPEED SETTING CAUSE ERRATIC OUTPUT; MOVED TO SPOT MODE OF DISPLAY: NO ACTION WITHIN TIMER
                        'management of display of number;since average in number mode is processed within the timer tick, also the output to number display is processed within this procedure
                        'while averaging mode, SampleDEF is set equal to the average of the samples accumulated in the averaging vector

                        If DisplayMode = 1 Then
                            Number.NumericValue = SampleDEF
                            DataLogging1.Sample = SampleDEF
                            ' Gains other than 1, 10 and 100 leave the slider value unchanged.
                            If (Gain = 1) Or (Gain = 10) Then Number.NumericSlideVal = SampleDEF * _SlideMultFact
                            If (Gain = 100) Then Number.NumericSlideVal = SampleDEF * _SlideMultFact100

                        ElseIf DisplayMode = 2 Then
                            TrendGraph.Sample = SampleDEF
                            Graphnumber.NumericValue = SampleDEF
                            Number.NumericValue = SampleDEF
                            DataLogging1.Sample = SampleDEF

                        ElseIf DisplayMode = 3 And MeasureMode = 1 Then
                            ' CInt rounds halves to the even integer, so a factor of 2.5 selects
                            ' index 2.
                            NeedleGraph1(CInt(SampleMultiplyFactor)) = SampleDEF

                        End If

                    End If

                    If Not StatisticsCTRL1 Is Nothing Then
                        StatisticsCTRL1.Precision = Decimals
                        If Termi = True Then
                            StatisticsCTRL1.Temperature = PLUSSamples1.Temperature
                        Else
                            StatisticsCTRL1.Temperature = -999
                        End If
                        StatisticsCTRL1.Gain = Gain
                    End If

                End If

                If MeasureMode = 2 Then
                    EnergyCycle()
                End If

                ' Energy and fit cycles run only on ticks without a cool-head alarm, so mtfenergy
                ' keeps its state while the alarm lasts.
                If MeasureMode = 3 Then
                    FitCycle()
                End If

            End If
        End If

    End Sub

    'ckecks which between measurement PowerCHBX;enegyCHB and fitCHBX)  must be switched
    Private Sub PowerCHBX_Click(sender As Object, e As EventArgs) Handles FitCHBX.Click, EnergyCHBX.Click, PowerCHBX.Click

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

        Dim previousMode As Integer = MeasureMode
        MeasureMode = 1

        'change graph label
        TrendGraph.Y_Title = "Power"
        MeasureUnit = "W"

        ' The items must be back before the saved index is applied; an index past the item count
        ' throws ArgumentOutOfRangeException.
        If Not StatModeCMB.Items.Contains("Repeated") Then StatModeCMB.Items.Add("Repeated")
        If Not StatModeCMB.Items.Contains("Single") Then StatModeCMB.Items.Add("Single")


        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True

        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        'set measurement mode
        If previousMode = 2 Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode

        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

        'memorizing active fit chart settings
        plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
        plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
        plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text

        EnergyFitChart.Visible = False

        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = False

        Application.DoEvents()
        NeedleCHKBX.Enabled = True

    End Sub

    Public Sub SetFitMode()

        Dim previousMode As Integer = MeasureMode
        MeasureMode = 3

        EnergyFitChart.Y_Title = "Power"
        MeasureUnit = "W"

        If previousMode = 2 Then
            plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        ElseIf previousMode = 1 Then
            plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
        End If

        'Energy mode
        StatModeCMB.Items.Remove("Repeated")
        StatModeCMB.Items.Remove("Single")


        StatHoursTXT.Enabled = False
        StatMinTXT.Enabled = False
        StatSecTXT.Enabled = False

        LogHoursTXT.Enabled = False
        LogMinutesTXT.Enabled = False
        LogSecondsTXT.Enabled = False

        If plus2formSettings.PowerFitStatMode < StatModeCMB.Items.Count Then StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode

        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

        If TrendCHKBX.CheckState = CheckState.Checked Then
            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.ResetGraphBTN.PerformClick() 'RESET GRAPH SETTING
        End If

        Number.NumericValueLBL.ForeColor = SystemColors.ControlText
        Number.EnergyLed1.Visible = True
        Number.NumericValue = 0
        Graphnumber.NumericValue = 0

        Number.NumericSlideVal = 0
        Graphnumber.EnergyLed1.Visible = True

        'start the zeroing process for the fit mode
        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        ' While this is False, state 0 of EnergyCycle does not advance, so no energy cycle starts
        ' during zeroing.
        ZeroingFormhidden = False
        ' Lets the zeroing form draw before the blocking sleep.
        Application.DoEvents()

        Dim gd As String = SendSerialCommand("*ZERO:")

        ' The sleep runs on the UI thread, so the form does not repaint or handle messages until
        ' it returns.
        System.Threading.Thread.Sleep(3500)

        Offset(False)
        ' The offset box is cleared to match Offset(False) after the new zero.
        OffSetCHKBX.CheckState = CheckState.Unchecked

        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True
        Application.DoEvents()

        System.Threading.Thread.Sleep(1000)

        ZeroingForm.Close()
        ZeroingFormhidden = True

        NeedleCHKBX.Enabled = False

        Application.DoEvents()

    End Sub

    Public Sub SetEnergyMode()

        'CHECK IF THE SIGNAL IS ABOVE THE ENERGY THRESHOLD; if so do not set up the energy mode
        Dim liv As Double = 0
        ' The level is measured only in power mode; from fit mode liv stays 0, so the threshold
        ' check always passes.
        If MeasureMode = 1 Then
            liv = PLUSSamples1.Sample * SampleMultiplyFactor
        ElseIf MeasureMode = 3 Then
        End If
        ' The sample is rounded to three decimals before the comparison, so 0.0004 counts as 0.
        If Math.Round(liv, 3) > PLUSEEPROM1.STHEJ Then
            ' On rejection MeasureMode is unchanged and the previous mode keeps running.
            MessageBox.Show("ZEROING necessary before switching to energy mode", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            EnergyCHBX.CheckState = CheckState.Unchecked
            PowerCHBX.CheckState = If(MeasureMode = 1, CheckState.Checked, CheckState.Unchecked)
            FitCHBX.CheckState = If(MeasureMode = 3, CheckState.Checked, CheckState.Unchecked)
            Application.DoEvents()
        Else

            'from power to energy: reset of the statistic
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

            ' Any statistics mode other than 0 is forced to index 1 once the power-only items are
            ' removed.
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

            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)

            If TrendCHKBX.CheckState = CheckState.Checked Then
                TrendGraph.Visible = False
                EnergyFitChart.Visible = True

                EnergyFitChart.ResetGraphBTN.PerformClick() 'RESET GRAPH SETTING
            End If

            Number.NumericValue = 0
            Graphnumber.NumericValue = 0
            Number.NumericSlideVal = 0

            ' Cleared so DefineDecimals rescales 0 rather than an old fit value.
            LastEnergyFITValue1.samplevalue = 0
            'start the zeroing process
            ZeroingForm.Label1.Visible = True
            ZeroingForm.Label2.Visible = False
            ZeroingForm.Show()
            ZeroingFormhidden = False
            Application.DoEvents()

            Dim fd As String = SendSerialCommand("*ZERO:")

            System.Threading.Thread.Sleep(3500)

            Offset(False)
            OffSetCHKBX.CheckState = CheckState.Unchecked

            ZeroingForm.Label1.Visible = False
            ZeroingForm.Label2.Visible = True
            Application.DoEvents()

            System.Threading.Thread.Sleep(1000)

            ZeroingForm.Close()
            ZeroingFormhidden = True

            NeedleCHKBX.Enabled = False

            ' Restarts the state machine at state 0, which waits for ZeroingDone and the end of
            ' the zeroing form.
            mtfenergy = 0

            Application.DoEvents()
        End If

    End Sub

    Private Sub EnergyCycle()

        ' state machine of the energy measurement:
        ' 0: wait for the end of the zeroing process
        ' 1: wait for the measure to start
        ' 2: wait for the measure to end, read the result and the status from the device and display it
        ' 3: wait before a new measure

        Select Case mtfenergy

            Case 0
                If PLUSSamples1.ZeroingDone = True And ZeroingFormhidden = True Then

                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen

                    Number.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
                    Graphnumber.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
                    'end of the zeroing process we can start acquiring
                    mtfenergy = 1


                End If

            Case 1

                If PLUSSamples1.MeasureRunning = True Then

                    Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark

                    ' While the measurement runs the value is greyed and shows only the offset.
                    Number.NumericValue = 0 + Number.OffsetVal
                    Graphnumber.NumericValue = 0 + Number.OffsetVal
                    Number.NumericSlideVal = 0 + Number.OffsetVal

                    FitAcquisitionTimer.Enabled = True
                    mtfenergy = 2

                End If

            Case 2

                If PLUSSamples1.MeasureRunning = False And PLUSSamples1.WaitBeforeNewMeasure = True Then

                    ' The fit timer is stopped first, and reading is stopped before the *OUTPM and
                    ' *STATUS queries and restarted after them, so both queries run while reading
                    ' is stopped.
                    FitAcquisitionTimer.Enabled = False

                    'stop the measure and check the results
                    StopReadingData()

                    Dim fd As String = SendSerialCommand("*OUTPM:")

                    Dim primofitvalore As Double = 0
                    ' The last character of the reply is dropped before parsing, and the number is
                    ' read with the invariant culture so a dot is always the decimal separator; an
                    ' empty reply makes Substring throw.
                    fd = fd.Substring(0, fd.Length - 1)

                    ' Only gains 1 and 10 are converted; any other _selectedgain leaves
                    ' primofitvalore at 0. At gain 10 a reply of 12.5 becomes 1.25.
                    Select Case _selectedgain
                        Case 1
                            primofitvalore = Double.Parse(fd, CultureInfo.InvariantCulture)
                        Case 10
                            primofitvalore = Double.Parse(fd, CultureInfo.InvariantCulture) / 10
                    End Select

                    'receive status string
                    Dim deviceravalinett As String = SendSerialCommand("*STATUS:")

                    ' The overflow test below reads the second character of the raw status reply,
                    ' not the bits of StatusFITstring; a reply shorter than three characters makes
                    ' Substring throw, and non-numeric text makes ToInt16 throw.
                    Dim comd2dpc As UInt16 = CUShort(System.Convert.ToInt16(deviceravalinett.Substring(0, 3)))
                    Dim StatusFITstring As String = System.Convert.ToString(comd2dpc, 2).PadLeft(8, "0"c)

                    'if we have an overflow reset display showing a message on the statctrl and response data file
                    If (String.Compare(deviceravalinett(1), "1")) = 0 Then

                        Number.NumericValueLBL.Text = "-----"
                        Graphnumber.NumValueLBL.Text = "-----"

                        Number.NumericSlideVal = 9999999

                        StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
                        StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
                        StatisticsCTRL1.OverflowLBL.Visible = True
                        StatisticsCTRL1.OverflowLBL.BringToFront()

                        DataLogging1.OverFlowAlarm = True

                        Application.DoEvents()
                    End If

                    'start capturing the data retrieved at the end of a fit process
                    StartReadingData()

                    ' Same scaling as the power path: with MultiplyFactor 1 and _area 4.632, a
                    ' value of 2 gives 0.432.
                    SampleDEF = primofitvalore * MultiplyFactor / _area

                    ''display section

                    StatisticsCTRL1.StatLastSample = SampleDEF

                    Number.NumericValue = SampleDEF
                    ' The value and gain are kept so DefineDecimals can rescale them after a gain
                    ' change.
                    LastEnergyFITValue1.samplevalue = SampleDEF
                    LastEnergyFITValue1.gain = Gain

                    If Gain = 100 Then
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact100
                    Else
                        Number.NumericSlideVal = SampleDEF * _SlideMultFact
                    End If

                    'variable updating for logging

                    Graphnumber.NumericValue = SampleDEF
                    EnergyFitChart.Sample = SampleDEF
                    DataLogging1.Sample = SampleDEF

                    Number.EnergyLed1.LedColor = Color.Red
                    Graphnumber.EnergyLed1.LedColor = Color.Red
                    Number.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On
                    Graphnumber.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.On

                    Number.NumericValueLBL.ForeColor = SystemColors.ControlText
                    Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

                    Application.DoEvents()

                    ' State 3 waits for the device's pause to end.
                    mtfenergy = 3

                End If

            Case 3

                If PLUSSamples1.WaitBeforeNewMeasure = False Then

                    Number.EnergyLed1.LedColor = Color.LimeGreen
                    Graphnumber.EnergyLed1.LedColor = Color.LimeGreen
                    ' Going back to state 0 passes at once while ZeroingDone stays True, so the
                    ' next cycle waits for MeasureRunning.
                    mtfenergy = 0
                End If

        End Select

    End Sub

#End Region

End Class
