' Runs one calorimeter device window. On load it opens the device by serial, builds the EEPROM and
' sample readers on the shared COMHandle, creates the display controls and wires their events.
' Once the form is shown, Run applies saved settings, reads the EEPROM, sets the response time and
' ranges, and starts the acquisition timer. Each tick, UpdateDisplay checks the overflow, cool,
' cover and flux states in that order; only when none is active does it scale the sample by
' MultiplyFactor / _area, average it and send it to the visible display. The beam shape boxes turn
' typed sizes in mm into an area in cm2, which becomes the _area divisor and adds "/cm2" to the
' unit; the closing handlers use the error and disconnect flags to decide what shutdown runs.
Imports System
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Globalization
Imports System.String


Partial Public Class CalorimetroForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The connection is opened first because the EEPROM and sample objects both take COMHandle
    ''' when they are built. The display controls made here are not yet placed on the form;
    ''' SetDisplayCTRLS does that later in Run.
    ''' </summary>
    Private Sub PcPlugForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        OpenCommunicationCalorimetro(_deviceserial)
        CalorimetroEEPROM1 = New CalorimetroEEPROM(COMHandle)
        CalorimetroSamples1 = New CalorimetroSAMPLES(COMHandle)
        Me.EEPROMForm = New EEPROMForm

        StatisticsCTRL1 = New StatisticsCTRL
        Number = New DisplayNumber
        DataLogging1 = New DataLogging
        TrendGraph = New Graph
        Graphnumber = New NumberForGraph
        Thermo2 = New Thermometer2
        FluxMeter = New Flussimetro
        EnergyFitChart = New EnergyFitGraph
        EditLambdaFormStruct = New LambdaEditSTRUCT
        NeedleGraph1 = New NeedleGraph
        OpenCoverForm = New OpenCoverSLide

        'INSTANCE Property of STATISTIC FORMS
        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
        TrendGraph.IsPLUS2 = False

        'INSTANCE of STATISTIC FORMS into DATALOGGING FORMS

        CalorimetroSamples1.StatCTRL = StatisticsCTRL1
        ' Gain 1 is only a starting value; each UpdateDisplay tick that passes the alarm checks
        ' sets the logger's Gain to the form's Gain.
        DataLogging1.IsCalorimetro = True
        DataLogging1.Gain = 1


        'ADD KEYEVENT HANDLERS
        AddHandler CalorimetroSamples1.DeviceDisconnected, AddressOf DeviceDisconnected
        ' A disconnect reported by the sample reader goes to DeviceDisconnected, which sets the
        ' flag that both closing handlers check.
        AddHandler EditLambdaFormStruct.LambdaTextchanged, AddressOf LambdaTextChanged
        AddHandler DataLogging1.TimedLogStopped, AddressOf TimedLogStopped
        AddHandler DataLogging1.SetGraphForTimedLog, AddressOf SetGraphForTimedLog
    End Sub

    ''' <summary>
    ''' The window is offset by 40 pixels for each device number above 1, so device 3 opens 80
    ''' pixels right of and below its designed spot. DoEvents lets the form paint before Run's
    ''' EEPROM read, whose progress label and bar Run hides when it finishes.
    ''' </summary>
    Private Sub Calorimetro_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Location = New System.Drawing.Point(Me.Location.X + 40 * (Me._devicenumber - 1), Me.Location.Y + 40 * (Me._devicenumber - 1))
        Me.ShowInTaskbar = True

        Application.DoEvents()

        Run()
    End Sub

    Private Sub PcPlugForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' After an error or a disconnect, the log stop and the settings save are skipped; after an
        ' error only FT_Close runs. The order matters: reading stops before the handle is closed.
        If GlobalErrorFlag = False And DeviceDisconnectedFlag = False Then

            ' Any running log is stopped before reading stops, and both happen before the settings
            ' are saved and the handle is closed.
            DataLogging1.StopSave(False)
            StopReadingData()
            SaveSettingsPlus2Form()
            D2XX_Unit_NET.FT_Close(COMHandle)

        ElseIf GlobalErrorFlag Then

            D2XX_Unit_NET.FT_Close(COMHandle)

        End If

    End Sub
    ''' <summary>
    ''' MeClosed is raised only on a normal close; after a disconnect the owner has already received
    ''' Device_Disconnected for this serial.
    ''' </summary>
    Private Sub PcPlugForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If DeviceDisconnectedFlag = False Then
            RaiseEvent MeClosed(_deviceserial)
        End If
    End Sub
    ''' <summary>
    ''' The flag is set before the event and before Close, so FormClosing skips the stop, save and
    ''' close steps and FormClosed does not raise MeClosed a second time.
    ''' </summary>
    Sub DeviceDisconnected()
        DeviceDisconnectedFlag = True
        RaiseEvent Device_Disconnected(_deviceserial)
        System.Threading.Thread.Sleep(500)

        Me.Close()
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' The order is needed. Settings and EEPROM come first because SetGainRanges and
    ''' SetCTRLSMaxRanges use SelectedGain and FSSCH. Reading starts before the timer is enabled.
    ''' The controls are placed before statistics and the scale factor are applied, and
    ''' ChangeMulFactor also recomputes the ranges.
    ''' </summary>
    Sub Run()


        ApplySettingsPlus2Form()
        ReadEEPROM()

        Thread.Sleep(500)

        Application.DoEvents()

        ' MeasureMode 1 is the only mode in which UpdateDisplay scales and shows samples. Setting
        ' it here also means DefineDecimals, called below, skips its energy or dose branch.
        MeasureMode = 1


        ' The saved response-time choice is sent as a serial command and shown on the label;
        ' orange marks the natural mode, the same color ChangeMulFactor uses for a factor other
        ' than 1.
        If plus2formSettings.AccNatSelected = True Then

            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)
        Else
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue
        End If

        LambdaLBL.Text = plus2formSettings.SelectedLambda
        LambdaSelected(plus2formSettings.SelectedLambda)
        SetGainRanges()
        SetCTRLSMaxRanges()

        DefineDecimals()
        DefineMeasurementUnit()
        ReadingEEPROMLBL.Visible = False
        ReadingEEPROMProgBar.Visible = False
        MainTabCTRL.Enabled = True

        StartReadingData()
        TimerAcquisition.Enabled = True
        SetDisplayCTRLS()

        'ENABLE STATISTICS
        ChangeStatMode(StatMode)
        ChangeStatDuration(StatDuration)

        Number.NumericValue = 0.0
        Graphnumber.NumericValue = 0.0

        ChangeMulFactor(MultiplyFactor)

    End Sub

    ''' <summary>
    ''' Clicking Range1 always leaves it checked, so the user cannot clear it. PowerCHBX below works
    ''' the same way.
    ''' </summary>
    Private Sub Range100_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Range1.Click
        Range1.CheckState = CheckState.Checked
    End Sub

    Sub SetGainRanges()

        CalorimetroSamples1.SelectedGain = SelectedGain

    End Sub

    ''' <summary>
    ''' Every display maximum is FSSCH * _RangesMulFact * MultiplyFactor / _area, rounded to one
    ''' decimal. With FSSCH 200, _RangesMulFact 1, MultiplyFactor 2 and an area of 4 cm2 this gives
    ''' 100.0. The minimums are reset to 0. This runs again whenever the area or the scale factor
    ''' changes, so the limits follow them.
    ''' </summary>
    Sub SetCTRLSMaxRanges()

        TrendGraph.YMinRealD = 0.0
        TrendGraph.YMinVisualD = 0.0
        TrendGraph.YMin_TXTBX.Text = 0

        Number.SlideMaxlabel = (Math.Round(CalorimetroEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & "")

        Number.SlideMax = System.Math.Round(CalorimetroEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
        Number.SlideMin = 0
        Number.SlideMinLabel = "0"

        ' YMaxRealD is the only limit here that leaves out _RangesMulFact.
        TrendGraph.YMaxRealD = System.Math.Round(CalorimetroEEPROM1.FSSCH * MultiplyFactor / _area, 1)

        TrendGraph(_RangesMulFact) = System.Math.Round(CalorimetroEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
        NeedleGraph1.Max = System.Math.Round(CalorimetroEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
        ' The Y maximum box is written with the invariant culture, so it always uses '.' as the
        ' decimal point, whatever the current culture is.
        TrendGraph.YMax_TXTBX.Text = TrendGraph(_RangesMulFact).ToString(Globalization.CultureInfo.InvariantCulture)

    End Sub

    ''' <summary>
    ''' The prefix is always "k", so a MeasureUnit of "W" becomes "kW". Each control is checked for
    ''' Nothing so this can run before Load has created them.
    ''' </summary>
    Sub DefineMeasurementUnit()

        'Prefix
        MeasureUnitPrefix = "k"

        If Number IsNot Nothing Then
            Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Graphnumber IsNot Nothing Then
            Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If StatisticsCTRL1 IsNot Nothing Then
            StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If DataLogging1 IsNot Nothing Then
            DataLogging1.measurementunit = MeasureUnitPrefix & MeasureUnit
        End If

        If EnergyFitChart IsNot Nothing Then
            EnergyFitChart.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If TrendGraph IsNot Nothing Then
            TrendGraph.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If NeedleGraph1 IsNot Nothing Then
            NeedleGraph1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

    End Sub

    ''' <summary>
    ''' "#0.000" always shows at least one integer digit and exactly three decimals, so 1.5 is shown
    ''' as "1.500".
    ''' </summary>
    Sub DefineDecimals()

        Decimals = "#0.000"


        If Number IsNot Nothing Then

            Number.Precision = Decimals
            ' StatisticsCTRL1 and TrendGraph are set inside the Number check without checks of
            ' their own; Load creates all three together.
            StatisticsCTRL1.Precision = Decimals

            TrendGraph.Precision = Decimals

        End If

        If Graphnumber IsNot Nothing Then
            Graphnumber.Precision = Decimals
        End If

        If NeedleGraph1 IsNot Nothing Then
            NeedleGraph1.Precision = Decimals
        End If

        If MeasureMode = 3 Or MeasureMode = 2 Then 'Energy or Dose
            If EnergyFitChart IsNot Nothing Then
                EnergyFitChart.Precision = Decimals
            End If

            Try

                ' The last energy value is rescaled when the current gain and the gain stored with
                ' it differ. At gain 10 a value stored at gain 100 is divided by 1000; at gain 100
                ' a value stored at gain 10 is multiplied by 1000.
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

                samplemultiplyfactorold = SampleMultiplyFactor

            Catch ex As Exception
                Exit Sub

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Number, TrendGraph, EnergyFitChart and NeedleGraph1 all fill the same Panel2, so only
    ''' visibility and z-order decide which one is seen. The small controls go into
    ''' TableLayoutPanel1 columns 0 to 3: flux meter, graph number, statistics and thermometer.
    ''' </summary>
    Sub SetDisplayCTRLS()

        SetCTRLSMaxRanges()

        SplitContainer1.Panel2.Controls.Add(Number)
        Number.Dock = DockStyle.Fill
        Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Number.Precision = Decimals

        TrendGraph.Y_Title = "Power"
        ' MeasureUnit becomes "W" after Number has already taken its unit. Controls given a unit
        ' after this line, such as the statistics and graph number, get the prefix with "W".
        MeasureUnit = "W"

        SplitContainer1.Panel2.Controls.Add(TrendGraph)
        TrendGraph.Dock = DockStyle.Fill
        TrendGraph.Precision = Decimals

        SplitContainer1.Panel2.Controls.Add(EnergyFitChart)
        EnergyFitChart.Dock = DockStyle.Fill

        SplitContainer1.Panel2.Controls.Add(NeedleGraph1)
        NeedleGraph1.Dock = DockStyle.Fill



        TableLayoutPanel1.Controls.Add(StatisticsCTRL1, 2, 0)
        StatisticsCTRL1.Dock = DockStyle.Fill
        StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        StatisticsCTRL1.Precision = Decimals
        EnergyFitChart.Precision = Decimals

        Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Graphnumber.Precision = Decimals

        TableLayoutPanel1.Controls.Add(Graphnumber, 1, 0)
        Graphnumber.Dock = DockStyle.Fill

        TableLayoutPanel1.Controls.Add(Thermo2, 3, 0)
        Thermo2.Dock = DockStyle.Fill

        TableLayoutPanel1.Controls.Add(FluxMeter, 0, 0)
        FluxMeter.Dock = DockStyle.Fill

        ' Number, TrendGraph and EnergyFitChart start hidden, and SetDisplayVisible then shows the
        ' one that matches DisplayMode.
        Number.Visible = False
        TrendGraph.Visible = False
        EnergyFitChart.Visible = False

        SetDisplayVisible()

    End Sub

    Sub ChangeDisplayMode(ByVal DisplayMode As Integer)
        Me.DisplayMode = DisplayMode
        SetDisplayVisible()

    End Sub

    ''' <summary>
    ''' The four check boxes act as a radio group. All are cleared, then the clicked one is checked,
    ''' and its Name picks display mode 1 to 4. The late-bound sender.checkstate and sender.name
    ''' calls rely on Option Strict being off.
    ''' </summary>
    Private Sub NumberCHKBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumberCHKBX.Click, TrendCHKBX.Click, NeedleCHKBX.Click, BarsCHKBX.Click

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
    ''' The layout depends on DisplayMode and MeasureMode. In mode 1 the big Number is shown and the
    ''' statistics span columns 1 and 2 in place of the hidden graph number. Mode 2 shows either the
    ''' trend or the energy fit chart, depending on the measure mode. Mode 3 shows the needle in
    ''' power mode.
    ''' </summary>
    Sub SetDisplayVisible()

        'TREND
        'NUMBER AND TREND  IN THE SAME PLACE.
        'NUMBER IN SPLIT CONTAINER, SO FIRST PLACE
        'TREND IN THIRD PLACE

        'NUMBER:NumberCHKBX
        'TREND:TrendCHKBX 

        'STATISTIC
        'GRAPHNUMBER
        'NEEDLE
        'BILLBOARDS
        'BARS
        If Termi = False Then

            ' Column 3 holds Thermo2, so a width of 0 hides the thermometer when Termi is False.
            TableLayoutPanel1.ColumnStyles(3).Width = 0

        Else

            TableLayoutPanel1.ColumnStyles(3).Width = 75

        End If


        If DisplayMode = 1 Then

            Number.Visible = True
            Number.SetLines()
            TrendGraph.Visible = False
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = False

            'Cell

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)

            Application.DoEvents()

        End If

        If DisplayMode = 2 And MeasureMode = 1 Then

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(2, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)

            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = True
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False

            TrendGraph.YMinRealD = 0.0
            TrendGraph.X_Min = 0
            TrendGraph.AutosizeCHBX.Checked = plus2formSettings.GraphAutosizeCHBX
            ' A negative saved index means nothing was chosen. Index 4 is used instead and written
            ' back into the settings.
            If plus2formSettings.XCMBOXIndex < 0 Then
                plus2formSettings.XCMBOXIndex = 4
            End If
            TrendGraph.XXIntervalCMBOX.SelectedIndex = plus2formSettings.XCMBOXIndex
            ' The graph's reset button is clicked in code so that its own reset handling runs with
            ' the axis settings just applied.
            TrendGraph.ResetGraphBTN.PerformClick()
            Graphnumber.BringToFront()
            ' TrendGraph is brought to the front last so it sits above the other controls docked
            ' in Panel2.
            TrendGraph.BringToFront()

            Application.DoEvents()

        End If

        If DisplayMode = 2 And (MeasureMode = 2 Or MeasureMode = 3) Then

            Number.Visible = False
            EnergyFitChart.Visible = True
            TrendGraph.Visible = False
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False

            'RESET EnergyFITCHartscale
            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
            ' Convert.ToInt16 throws if the saved value falls outside the Int16 range.
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
            EnergyFitChart.ResetGraphBTN.PerformClick()

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()
            Application.DoEvents()


        End If

        If DisplayMode = 3 And MeasureMode = 1 Then

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)

            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = True

            Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' Timer ticks arrive on the UI thread, so Invoke runs UpdateDisplay synchronously there. The
    ''' line before turns off the WinForms cross-thread check for every control in the process.
    ''' </summary>
    Private Sub TimerAcquisition_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAcquisition.Tick
        Control.CheckForIllegalCrossThreadCalls = False

        Invoke(Sub()
                   UpdateDisplay()
               End Sub)

    End Sub


    ''' <summary>
    ''' Runs once per tick. The alarm checks come first, in a fixed order: ADC overflow, cool head,
    ''' cover, low flux. Each one shows its message and returns before the sample is read, so only
    ''' the first active alarm is shown. Only when none is active are the panels and logger alarm
    ''' flags cleared and the sample processed.
    ''' </summary>
    Sub UpdateDisplay()

        StatisticsCTRL1.Area = _area

        FluxMeter.Value = CalorimetroSamples1.LSEC
        DataLogging1.waterflux = CalorimetroSamples1.LSEC

        If CalorimetroSamples1.Overflow = True Then

            Number.NumericValueLBL.Text = "-----"
            Graphnumber.NumValueLBL.Text = "-----"

            Number.NumericSlideVal = 9999999.0
            StatisticsCTRL1.OverflowLBL.Text = "OVERFLOW ADC"
            StatisticsCTRL1.OverflowLBL.ForeColor = SystemColors.ControlText
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            DataLogging1.OverfLowAlarm = True
            Application.DoEvents()

            Exit Sub
        End If


        If CalorimetroSamples1.Cool = True Then

            Number.NumericValueLBL.Text = "-----"
            Graphnumber.NumValueLBL.Text = "-----"
            Number.NumericSlideVal = 9999999.0
            StatisticsCTRL1.OverflowLBL.Text = "COOL HEAD!!"
            StatisticsCTRL1.OverflowLBL.ForeColor = Color.Red
            StatisticsCTRL1.OverflowLBL.Visible = True
            StatisticsCTRL1.OverflowLBL.BringToFront()
            PanelCOOL.Visible = True
            COOL_LBL.Visible = True
            PanelCOOL.BringToFront()
            DataLogging1.CoolAlarm = True
            Application.DoEvents()

            Exit Sub
        End If

        ' The cover slide appears and the tabs are disabled when CoverOpen is False. Unlike the
        ' other alarms, this one sets no logger flag.
        If CalorimetroSamples1.CoverOpen = False Then

            MainTabCTRL.Enabled = False
            OpenCoverForm.Visible = True
            OpenCoverForm.BringToFront()
            Application.DoEvents()

            Exit Sub
        Else
            OpenCoverForm.Visible = False
        End If


        ' FluxAlarm is read after FluxMeter.Value was updated at the top of this tick, so it
        ' reflects the current flow.
        If FluxMeter.FluxAlarm = True Then

            MainTabCTRL.Enabled = False
            PanelCOOL.Visible = True
            FluxLOW_LBL.Visible = True
            PanelCOOL.BringToFront()
            DataLogging1.FluxAlarm = True
            Application.DoEvents()

            Exit Sub
        End If

        PanelCOOL.Visible = False
        MainTabCTRL.Enabled = True
        OpenCoverForm.Visible = False
        PanelCOOL.Visible = False
        Application.DoEvents()
        DataLogging1.OverFlowAlarm = False
        DataLogging1.CoolAlarm = False
        DataLogging1.FluxAlarm = False
        StatisticsCTRL1.OverflowLBL.Visible = False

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
                DataLogging1.Temperature = CalorimetroSamples1.Temperature
            Else
                ' -999 is sent as the temperature when Termi is False and no temperature reading
                ' is used.
                DataLogging1.temperature = -999
            End If

            DataLogging1.Gain = Gain

        End If

        If Termi = True Then

            Thermo2.Value = CalorimetroSamples1.Temperature
            TrendGraph.Temp = CalorimetroSamples1.Temperature
        End If


        CheckDecimals()

        If MeasureMode = 1 Then
            Dim setvalue As Boolean = False

            ' The raw sample is scaled by the scale factor and divided by the beam area. A sample
            ' of 5 with factor 2 and an area of 0.5 cm2 gives 20.
            Dim samplediv As Double = CalorimetroSamples1.Sample * MultiplyFactor / _area

            'AVERAGE
            If AverageVal > 0.0 And AverageVal <= 99.0 And AverageList.Count < AverageListCount Then
                ' With averaging on, one sample is added per tick until the list reaches
                ' AverageListCount. The add runs before the full check, so with a count of 4 the
                ' fourth tick both adds and averages.
                AverageList.Add(samplediv)
            End If


            If AverageVal > 0.0 And AverageVal <= 99.0 And AverageList.Count = AverageListCount Then

                ' The mean becomes the shown value and the list is cleared, so with averaging on
                ' the displays change once every AverageListCount ticks.
                SampleDEF = AverageList.Average()

                AverageList.Clear()
                setvalue = True

            End If


            ' An AverageVal of 0 shows each sample directly. For any other value outside 0 to 99,
            ' neither branch sets setvalue and the displays keep their last values.
            If AverageVal = 0 Then

                SampleDEF = samplediv
                setvalue = True
            End If


            If setvalue = True Then

                'NUMBER DISPLAYS
                FluxMeter.Power = SampleDEF
                If DisplayMode = 1 Then
                    Number.NumericValue = SampleDEF
                    DataLogging1.Sample = SampleDEF
                    Number.NumericSlideVal = SampleDEF * _SlideMultFact

                ElseIf DisplayMode = 2 Then
                    TrendGraph.Sample = SampleDEF
                    Graphnumber.NumericValue = SampleDEF
                    Number.NumericValue = SampleDEF
                    DataLogging1.Sample = SampleDEF
                ElseIf DisplayMode = 3 And MeasureMode = 1 Then

                    NeedleGraph1(CInt(SampleMultiplyFactor)) = SampleDEF
                End If

            End If


            ' The statistics temperature and gain are updated only on power-mode ticks that get
            ' past the alarm checks.
            If StatisticsCTRL1 IsNot Nothing Then
                StatisticsCTRL1.Precision = Decimals

                If Termi = True Then
                    StatisticsCTRL1.Temperature = CalorimetroSamples1.Temperature
                Else

                    StatisticsCTRL1.temperature = -999
                End If

                StatisticsCTRL1.Gain = Gain

            End If


        End If

    End Sub

    Private Sub PowerCHBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PowerCHBX.Click
        PowerCHBX.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' Checking this box unchecks the rectangular box. If that box was checked, its handler's Else
    ''' branch clears the area and strips "/cm2"; this branch then adds "/cm2" back, so the unit
    ''' ends with it once.
    ''' </summary>
    Private Sub BeamCircularCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged

        If BeamCircularCHBX.CheckState = CheckState.Checked Then
            BeamRectCHBX.CheckState = CheckState.Unchecked

            'UNCHECK RECTANGULAR BEAM FIGURE CTRLS
            'GROUPBOX CIRCULAR BEAM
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
                Dim beamradius As Double = (CDbl(BeamCircDiamTXT.Text) / 2)
                ' CStr and Double.Parse both use the current culture, so the radius comes back
                ' unchanged.
                Dim circleauxradius As Double = Double.Parse(CStr(beamradius), NumberStyles.Any, CultureInfo.CurrentCulture)
                ' The diameter in mm is halved and divided by 10 to give a radius in cm, and the
                ' area is in cm2. A 10 mm diameter gives a 0.5 cm radius and about 0.785 cm2.
                Dim Areaval As Double = (Math.PI * (circleauxradius / 10.0) * (circleauxradius / 10.0))
                BeamAreaTXT.Text = AreaText(Areaval)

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


    Private Sub BeamRectCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged

        If BeamRectCHBX.CheckState = CheckState.Checked Then

            BeamCircularCHBX.CheckState = CheckState.Unchecked

            'UNCHECK CIRCULAR BEAM FIGURE CTRLS
            'GROUPBOX RECTANGULAR BEAM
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
                Dim auxwidth As Double = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                Dim auxlength As Double = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)

                BeamAreaTXT.Text = AreaText(auxwidth / 10.0 * (auxlength / 10.0))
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


    Private Sub BeamTXTs_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BeamCircDiamTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamRectWidthTXT.KeyPress

        ' onlyNumbers returning True means the key is rejected; setting Handled keeps the
        ' character out of the box before the message is shown.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then

            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If

    End Sub

    Private Sub BeamCircDiamTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            Dim beamradius As Double = (CDbl(BeamCircDiamTXT.Text) / 2)


            Dim circleauxradius As Double = Double.Parse(CStr(beamradius), NumberStyles.Any, CultureInfo.CurrentCulture)

            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If circleauxradius = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Limits on the radius of 0.01 to 99 mm match the 0.02 to 198 mm diameter in the
            ' message. Writing "2" runs this handler again and gives an area of about 0.0314 cm2.
            If circleauxradius < 0.01 Or circleauxradius > 99.0 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamCircDiamTXT.Text = "2"
                Exit Sub
            End If

            Dim Areaval As Double = (Math.PI * (circleauxradius / 10.0) * (circleauxradius / 10.0))

            BeamAreaTXT.Text = AreaText(Areaval)

        End If

        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub
    Private Sub BeamRectLengthTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectLengthTXT.TextChanged, BeamRectWidthTXT.TextChanged
        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            Dim auxwidth As Double = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            Dim auxlength As Double = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)

            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If auxwidth = 0 Or auxlength = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            If auxwidth < 0.01 Or auxwidth > 99.0 Or auxlength < 0.01 Or auxlength > 99.0 Then
                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Exit Sub
            End If
            ' Width and length in mm are each divided by 10, so 20 mm by 5 mm gives 2 cm times 0.5
            ' cm, or 1 cm2.
            BeamAreaTXT.Text = AreaText(auxwidth / 10.0 * (auxlength / 10.0))

        End If
        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub

    ''' <summary>
    ''' AreaDensity only edits the MeasureUnit field; the controls get the new unit only when it is
    ''' pushed to them later. Calls must alternate: False removes the last four characters, and on a
    ''' unit shorter than four characters Remove throws ArgumentOutOfRangeException.
    ''' </summary>
    Sub AreaDensity(ByVal Activate As Boolean)

        If Activate = True Then
            MeasureUnit = MeasureUnit & "/cm2"
        Else
            MeasureUnit = MeasureUnit.Remove((MeasureUnit.Length) - 4, 4)
        End If

    End Sub

    ''' <summary>
    ''' The area shown is the one readings are divided by; with no area the divisor is 1.
    ''' </summary>
    Private Sub BeamAreaTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamAreaTXT.TextChanged
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then
            _area = Double.Parse(BeamAreaTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            _area = 1
        End If
        ' The ranges are recomputed right away, so every maximum follows the new area divisor.
        SetCTRLSMaxRanges()
    End Sub


    Private Sub MulFactorTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress
        e.Handled = onlyNumbers2(e.KeyChar)

        If e.Handled = True Then

        End If

        ' Enter (character 13) commits the typed value. Text that fails to parse, or a value of 0
        ' or less, is rejected with a message and leaves the factor unchanged.
        If Asc(e.KeyChar) = 13 Then
            Dim auxmulfactor As Double

            Try
                auxmulfactor = System.Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)


            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            auxmulfactor = System.Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)

            If auxmulfactor > 0 Then
                ChangeMulFactor(System.Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture))
            Else
                MessageBox.Show("Multiply factor must be greater than 0", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

        End If

    End Sub
    ''' <summary>
    ''' A factor of 1 shows a blue label. Any other factor shows an orange label with the value, so
    ''' 2.5 reads "Scale Factor = 2.5". The logger gets the same factor, and the display maximums
    ''' are recomputed.
    ''' </summary>
    Sub ChangeMulFactor(ByVal MulFactor As Double)

        MultiplyFactor = MulFactor

        If MulFactor = 1 Then

            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = 1"

        Else

            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor

        End If

        DataLogging1.MultiplyFactor = MultiplyFactor


        SetCTRLSMaxRanges()


    End Sub

    Private Sub SetLimitsCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged

        ' When checked, the stored limits are read and applied only if the maximum is above the
        ' minimum; equal limits are not applied. Unchecking passes the current limits unchanged.
        If SetLimitsCHBX.Checked = True Then

            GetProcessLimits()

            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then

                SetProcessLimits(ProcessMax, ProcessMin, False)

            End If

        Else

            SetProcessLimits(ProcessMax, ProcessMin, False)


        End If

    End Sub

End Class
