' Drives one connected PC plug instrument window: it opens the device port, reads the device
' memory and switches the display between meter and Fit behaviour, then starts acquisition. Load
' builds the helper objects that share COMHandle and wires their events. Shown runs Run, which
' applies saved settings, reads the EEPROM, picks MeasureMode from KEFUN and derives ranges,
' decimals and units from FSSCH/FSSCJ and VISCA. Range and display-mode clicks re-derive those
' values and swap which child control is visible, while a timer refreshes the display. Closing
' restores power mode, saves settings and closes the port unless an error or disconnect flag is
' set.
Imports System.Threading
Imports GALILEO.Functions
Imports GALILEO.ModuleCOM

Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

#Region " PcPlugForm - Load Form"

    Private Sub PcPlugForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The port must be open before the lines below, because both the EEPROM and the samples
        ' objects are built around the COMHandle it sets.
        OpenCommunicationPCPlug(_deviceserial)        'COMHandle = DevicePort
        '-------------------------------------------------------

        PcPlugEEPROM1 = New PcPlugEEPROM(COMHandle)
        ' PcPlugEEPROM1 and PcPlugSamples1 hold the same COMHandle, so reading the EEPROM and
        ' sampling go through one port; the reading calls in this file stop sampling before
        ' sending range commands.
        PcPlugSamples1 = New PcPlugSAMPLES(COMHandle)


        EEPROMForm = New EEPROMForm

        ' The display controls are created here but only placed into containers later by
        ' SetDisplayCTRLS, which Run calls. The null checks in DefineMeasurementUnit and
        ' DefineDecimals guard the calls made before they exist.
        StatisticsCTRL1 = New StatisticsCTRL
        Number = New DisplayNumber
        TrendGraph = New Graph
        Graphnumber = New NumberForGraph
        Thermo2 = New Thermometer2
        DataLogging1 = New DataLogging
        EnergyFitChart = New EnergyFitGraph
        EditLambdaFormStruct = New LambdaEditSTRUCT()
        NeedleGraph1 = New NeedleGraph

        ' The trend graph takes its acquisition rate from the timer interval, so changing
        ' TimerAcquisition.Interval in the designer changes the graph's time scale too.
        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
        TrendGraph.IsPLUS2 = False
        ' The samples object gets a reference to the same statistics control that the form lays
        ' out, so samples it processes can reach that control.
        PcPlugSamples1.StatCTRL = StatisticsCTRL1

        ' A disconnect reported by the samples object leads to DeviceDisconnected, which sets the
        ' flag that FormClosing and FormClosed check.
        AddHandler PcPlugSamples1.DeviceDisconnected, AddressOf DeviceDisconnected
        AddHandler EditLambdaFormStruct.LambdaTextchanged, AddressOf LambdaTextChanged
        AddHandler DataLogging1.TimedLogStopped, AddressOf TimedLogStopped
        AddHandler DataLogging1.SetGraphForTimedLog, AddressOf SetGraphForTimedLog

    End Sub
#End Region

#Region " PcPlugForm - Form Shown "

    Private Sub Plus2FORM_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Each window is moved by 40 pixels on both axes per device number, so windows cascade;
        ' for example _devicenumber 3 moves the window 80 pixels right and 80 down, and device 1
        ' stays put.
        Me.Location = New Point(Me.Location.X + 40 * (_devicenumber - 1), Me.Location.Y + 40 * (_devicenumber - 1))
        Me.ShowInTaskbar = True
        ' DoEvents lets the window paint before Run blocks the UI thread with the EEPROM read and
        ' its sleeps.
        Application.DoEvents()

        Run()
    End Sub
#End Region

#Region " PcPlugForm - Form Closing "

    Private Sub PcPlugForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' After an error or a disconnect, the port is not talked to again and settings are not
        ' saved; after an error the handle is still closed.
        If Not Me.GlobalErrorFlag And Not Me.DeviceDisconnectedFlag Then

            ' Logging and reading are stopped before "*EPOWER:" is sent and settings are saved,
            ' and the handle is closed last, after the final command.
            DataLogging1.StopSave(False)
            StopReadingData()

            'Restore Power Option
            Dim result = SendSerialCommand("*EPOWER:")
            SaveSettingsPlus2Form()

            FT_Close(COMHandle)

        ElseIf Me.GlobalErrorFlag Then

            FT_Close(COMHandle)

        End If

    End Sub

    Private Sub PcPlugForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' On a disconnect Device_Disconnected has already been raised for this serial, so a
        ' listener gets exactly one of the two events per window.
        If Not Me.DeviceDisconnectedFlag Then
            RaiseEvent MeClosed(_deviceserial)
        End If

    End Sub
#End Region

#Region " PcPlugForm - Run Form "

    Public Sub DeviceDisconnected()

        ' The flag is set before Close so that FormClosing skips every port command and settings
        ' save, and FormClosed skips MeClosed.
        DeviceDisconnectedFlag = True

        RaiseEvent Device_Disconnected(_deviceserial)
        ' The 500 ms sleep blocks the calling thread before the form closes.
        Thread.Sleep(500)
        Me.Close()

        Application.DoEvents()

    End Sub


    Public Sub Run()

        Me.BringToFront()

        ' Order matters: saved settings come first, then the EEPROM read, since
        ' SetMeasurementMode, SetGainRanges, DefineDecimals and DefineMeasurementUnit all read
        ' values that the EEPROM object holds.
        ApplySettingsPlus2Form()                    'Aply User Settings

        ReadEEPROM()

        Thread.Sleep(500)

        Application.DoEvents()

        SetMeasurementMode()                                        'Check if is Meter, Power or Fit; Set MeasureMode

        ' For a Fit (MeasureMode 3) the energy chart replaces the trend graph if the trend view
        ' was chosen, and the timed statistics and logging durations are disabled.
        If MeasureMode = 3 Then                                 'the instrument is a Fit
            If Me.TrendCHKBX.CheckState = CheckState.Checked Then
                Me.TrendGraph.Visible = False
                Me.EnergyFitChart.Visible = True
                Me.EnergyFitChart.Y_Title = "Power"
                Me.Graphnumber.EnergyLed1.Visible = True
                Application.DoEvents()
            End If
            Me.Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Me.Number.EnergyLed1.Visible = True

            Dim result = SendSerialCommand("*EPOWER:")
            StatisticsCTRL1.ResetDisplay()
            StatisticsCTRL1.ResetValues()
            ' Removing "Repeated" and "Single" shortens the list, so index 1 set below refers to
            ' whatever item is now second.
            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False
            If StatMode <> 0 Then
                StatModeCMB.SelectedIndex = 1
            End If
            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False
            Me.NeedleCHKBX.Enabled = False
        End If

        ' The saved response-time choice is sent to the device on each start, "*SLOW:" for natural
        ' and "*FAST:" for accelerated, and the label colour marks which one is active.
        If plus2formSettings.AccNatSelected Then
            Dim result = SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)

        Else
            Dim result = SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue

        End If

        LambdaLBL.Text = plus2formSettings.SelectedLambda
        ' LambdaSelected is given the saved lambda so the coefficient matches the label before any
        ' sample is read.
        LambdaSelected(plus2formSettings.SelectedLambda)            'Set the LambdaCoeff according to the selected Lambda

        ' SetGainRanges must run before SetCTRLSMaxRanges and DefineDecimals, because it sets Gain
        ' from the EEPROM and both of those branch on Gain.
        SetGainRanges()                                         'Get Ranges from Eeprom, SetDisplay
        SetCTRLSMaxRanges()
        DefineDecimals()
        DefineMeasurementUnit()

        Me.ReadingEEPROMLBL.Visible = False
        Me.ReadingEEPROMProgBar.Visible = False


        'Zeroing Routine
        If MeasureMode = 3 Then                                 'the instrument is a Fit
            ' The Fit zeroing waits 3.5 s after "*ZERO:" on the UI thread; DoEvents beforehand
            ' lets the zeroing window paint first. Label2 then replaces Label1 and stays visible
            ' for one second before the window closes.
            ZeroingForm.Label1.Visible = True
            ZeroingForm.Label2.Visible = False
            ZeroingForm.Show()
            Application.DoEvents()

            Dim resultz = SendSerialCommand("*ZERO:")
            Thread.Sleep(3500)

            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False
            ' The offset is switched off and its check box cleared so the display starts from the
            ' device zero rather than an earlier user offset.
            Me.Offset(False)
            OffSetCHKBX.CheckState = CheckState.Unchecked
            ZeroingForm.Label1.Visible = False
            ZeroingForm.Label2.Visible = True
            Application.DoEvents()
            Thread.Sleep(1000)
            ZeroingForm.Close()
            Me.ZeroingFormhidden = True                         'used in security severity
        End If

        Me.MainTabCTRL.Enabled = True
        ' Reading starts and the timer is enabled before SetDisplayCTRLS, so the first ticks may
        ' run while the child controls are still being added.
        StartReadingData()
        Me.TimerAcquisition.Enabled = True

        SetDisplayCTRLS()
        ChangeStatMode(StatMode)                                'set Stat Mode
        ChangeStatDuration(StatDuration)
        Me.Number.NumericValue = 0
        Me.Graphnumber.NumericValue = 0

        ' The multiply factor from the settings window is applied last, after the displays have
        ' been reset to zero.
        ChangeMulFactor(MultiplyFactor)                             'multiply factor from window Settings

    End Sub

#End Region

#Region " PcPlugForm - Range100 - Click"
    ''' <summary>
    ''' One handler serves both range items as a radio pair: both are cleared and only the sender is
    ''' checked. Sender is late-bound, so the Name string selects the range.
    ''' </summary>
    Private Sub Range100_Click(sender As System.Object, e As System.EventArgs) Handles Range100.Click, Range1.Click
        Range100.CheckState = CheckState.Unchecked
        Range1.CheckState = CheckState.Unchecked
        sender.CheckState = CheckState.Checked

        Select Case sender.name
            Case "Range1"
                ChangeRange(1)
            Case "Range100"
                ChangeRange(100)
        End Select
    End Sub

    ''' <summary>
    ''' ChangeRange stops reading, tells the device the new scale and updates Gain, SelectedGain and
    ''' the samples object. It then refreshes maximums, unit and decimals and restarts reading after
    ''' a 1.5 s notice window.
    ''' </summary>
    Public Sub ChangeRange(Range As Integer)

        StopReadingData()

        'Set the new values in EEPROM
        If Range = 100 Then Range = 10
        Select Case MeasureMode
            Case 1, 3
                Select Case Range
                    Case 1
                        Dim result = SendSerialCommand("*SETX1 0:")
                    Case 10
                        Dim result = SendSerialCommand("*SETX1 1:")
                End Select
            Case 2
                Select Case Range
                    Case 1
                        Dim result = SendSerialCommand("*SETX1 0:")
                    Case 10
                        Dim result = SendSerialCommand("*SETX1 1:")
                End Select
        End Select


        ' All three gain holders are kept equal so that display scaling and sample processing
        ' agree.
        Gain = Range
        SelectedGain = Range
        PcPlugSamples1.SelectedGain = Range
        SetCTRLSMaxRanges()                                         'Show the MaxRanges on GUI
        DefineMeasurementUnit()
        DefineDecimals()
        ChangeGainForm.Show()
        Application.DoEvents()
        Thread.Sleep(1500)
        ChangeGainForm.Close()
        StartReadingData()

    End Sub

    ''' <summary>
    ''' Range labels are built from FSSCH times MultiplyFactor, with the 100 item at one tenth; for
    ''' example FSSCH 20 and MultiplyFactor 1 give "0 - 2" and "0 - 20".
    ''' </summary>
    Public Sub SetGainRanges()                                      'Only for Power Meter Model
        Me.Range100.Text = "0 - " & PcPlugEEPROM1.FSSCH / 10 * MultiplyFactor & " " & _RangesMeasUnitPrefix100 & MeasureUnit
        Me.Range1.Text = "0 - " & PcPlugEEPROM1.FSSCH * MultiplyFactor & " " & _RangesMeasUnitPrefix & MeasureUnit

        PcPlugEEPROM1.EEPROMRead = False
        ' A stored gain of 1 means the x10 scale (Gain 10, Range100 checked) and 0 means gain 1
        ' (Range1 checked). Any other value leaves Gain as it was and checks neither item.
        Select Case PcPlugEEPROM1.PCPlug_Set_Gain
            Case 1
                Gain = 10                                                   'valore x10 cambio di scala
                SelectedGain = 10
                Me.Range100.CheckState = CheckState.Checked
            Case 0
                Gain = 1                                                    'Scala con fondo scala
                SelectedGain = 1
                Me.Range1.CheckState = CheckState.Checked
        End Select
        PcPlugEEPROM1.EEPROMRead = True
        PcPlugSamples1.SelectedGain = SelectedGain

    End Sub


    ''' <summary>
    ''' Same labels as SetGainRanges, but divided by _area and rounded to one decimal, and mode 2
    ''' uses FSSCJ with the range multipliers. For example FSSCH 50, MultiplyFactor 1 and _area 3
    ''' give Range1 16.7 and Range100 1.7.
    ''' </summary>
    Public Sub SetGainsOnMeasureMode()
        Select Case MeasureMode
            Case 1, 3                                           'Meter or Power meter or Fit
                Me.Range100.Text = "0 - " & Math.Round(PcPlugEEPROM1.FSSCH / 10 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                Me.Range1.Text = "0 - " & Math.Round(PcPlugEEPROM1.FSSCH * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                Application.DoEvents()
            Case 2
                Me.Range100.Text = "0 - " & Math.Round(PcPlugEEPROM1.FSSCJ / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                Me.Range1.Text = "0 - " & Math.Round(PcPlugEEPROM1.FSSCJ * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                Application.DoEvents()
        End Select

    End Sub

    Public Sub SetCTRLSMaxRanges()

        ' Every axis minimum is forced to zero, so a user-set minimum is lost on each range
        ' change.
        Me.TrendGraph.YMinRealD = 0
        Me.TrendGraph.YMinVisualD = 0
        Me.TrendGraph.YMin_TXTBX.Text = 0

        Select Case MeasureMode
            Case 1, 3                                           'Meter or Power meter or Fit
                ' In modes 1 and 3 the maximum is FSSCH times MultiplyFactor divided by _area for
                ' gain 1, and one tenth of that for gain 10. The slider and needle also apply
                ' _RangesMulFact or _RangesMulFact100; YMaxRealD does not.
                Select Case Gain
                    Case 1
                        Me.Number.SlideMaxlabel = Math.Round(PcPlugEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & ""
                        Me.Number.SlideMax = Math.Round(PcPlugEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.TrendGraph.YMaxRealD = Math.Round(PcPlugEEPROM1.FSSCH * MultiplyFactor / _area, 1)
                        Me.TrendGraph.YMax_TXTBX.Text = Math.Round(PcPlugEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        Me.EnergyFitChart.YMaxRealD = Math.Round(PcPlugEEPROM1.FSSCH * MultiplyFactor / _area, 1)
                        Me.EnergyFitChart.YMax_TXTBX.Text = Math.Round(PcPlugEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        Me.NeedleGraph1.Max = Math.Round(PcPlugEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                    Case 10
                        Me.Number.SlideMaxlabel = Math.Round(PcPlugEEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & ""
                        Me.TrendGraph.YMaxRealD = Math.Round(PcPlugEEPROM1.FSSCH / 10 * MultiplyFactor / _area, 1)
                        Me.TrendGraph.YMax_TXTBX.Text = Math.Round(PcPlugEEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Me.EnergyFitChart.YMaxRealD = Math.Round(PcPlugEEPROM1.FSSCH / 10 * MultiplyFactor / _area, 1)
                        Me.EnergyFitChart.YMax_TXTBX.Text = Math.Round(PcPlugEEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Me.Number.SlideMax = Math.Round(PcPlugEEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.NeedleGraph1.Max = Math.Round(PcPlugEEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                End Select

            Case 2
                ' Mode 2 sets only the number, energy chart and needle maximums, and a Gain other
                ' than 1 or 10 changes no maximum at all.
                Select Case Gain
                    Case 1
                        Me.Number.SlideMaxlabel = Math.Round(PcPlugEEPROM1.FSSCJ * _RangesMulFact * MultiplyFactor / _area, 1) & ""
                        Me.EnergyFitChart.YMaxRealD = Math.Round(PcPlugEEPROM1.FSSCJ * MultiplyFactor / _area, 1)
                        Me.EnergyFitChart.YMax_TXTBX.Text = Math.Round(PcPlugEEPROM1.FSSCJ * _RangesMulFact * MultiplyFactor / _area, 1)
                        Me.Number.SlideMax = Math.Round(PcPlugEEPROM1.FSSCJ * _RangesMulFact * MultiplyFactor / _area, 1)
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.NeedleGraph1.Max = Math.Round(PcPlugEEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                    Case 10
                        Me.Number.SlideMaxlabel = Math.Round(PcPlugEEPROM1.FSSCJ / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & ""
                        Me.EnergyFitChart.YMaxRealD = Math.Round(PcPlugEEPROM1.FSSCJ / 10 * MultiplyFactor / _area, 1)
                        Me.EnergyFitChart.YMax_TXTBX.Text = Math.Round(PcPlugEEPROM1.FSSCJ / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Me.Number.SlideMax = Math.Round(PcPlugEEPROM1.FSSCJ / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.NeedleGraph1.Max = Math.Round(PcPlugEEPROM1.FSSCH / 10 * _RangesMulFact * MultiplyFactor / _area, 1)
                End Select

        End Select
        ' This overwrites the YMax text set in the branches above, so both graphs' boxes end up
        ' showing YMaxRealD. InvariantCulture keeps a dot as the decimal sign on every locale.
        Me.TrendGraph.YMax_TXTBX.Text = Me.TrendGraph.YMaxRealD.ToString(System.Globalization.CultureInfo.InvariantCulture)         'set the visible value in textbox

        Me.EnergyFitChart.YMinRealD = 0
        Me.EnergyFitChart.YMinVisualD = 0
        Me.EnergyFitChart.YMin_TXTBX.Text = 0
        Me.EnergyFitChart.YMax_TXTBX.Text = Me.EnergyFitChart.YMaxRealD.ToString(System.Globalization.CultureInfo.InvariantCulture)         'set the visible value in textbox

    End Sub

    Public Sub DefineMeasurementUnit()

        Dim KEFUN As Integer = PcPlugEEPROM1.KEFUN            'retained old KEFUN Mode Value
        Dim VisCa As Integer = PcPlugEEPROM1.VISCA

        ' VISCA 3, 4 and 5 add the "m" prefix, while 0 to 2 and 6 use none. Any other value keeps
        ' the prefixes from the previous call.
        Select Case VisCa                                   'Set the MeasureUnitPrefix and the MaxRanges depending on Visca parameter
            Case 0, 1, 2
                MeasureUnitPrefix = ""
                _RangesMeasUnitPrefix100 = ""
                _RangesMeasUnitPrefix = ""
            Case 3, 4, 5
                MeasureUnitPrefix = "m"
                _RangesMeasUnitPrefix100 = "m"
                _RangesMeasUnitPrefix = "m"
            Case 6
                MeasureUnitPrefix = ""
                _RangesMeasUnitPrefix100 = ""
                _RangesMeasUnitPrefix = ""

        End Select

        ' Each control is checked for Nothing so the unit can be set before or after the controls
        ' are created; all receive the same prefix plus MeasureUnit string.
        If Not Number Is Nothing Then
            Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Not Graphnumber Is Nothing Then
            Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Not StatisticsCTRL1 Is Nothing Then
            StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Not DataLogging1 Is Nothing Then
            DataLogging1.MeasurementUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Not EnergyFitChart Is Nothing Then
            EnergyFitChart.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Not TrendGraph Is Nothing Then
            TrendGraph.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If

        If Not Me.NeedleGraph1 Is Nothing Then
            NeedleGraph1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        End If


    End Sub

    Public Sub DefineDecimals()
        Dim VisCa As Integer = PcPlugEEPROM1.VISCA

        ' VISCA picks the format string and gain 10 adds one more decimal, except VISCA 6, which
        ' stays "#0". For example VISCA 4 gives "#0.0" at gain 1 and "#0.00" at gain 10. Other
        ' VISCA values or gains leave Decimals unchanged.
        If Gain = 1 Then
            Select Case VisCa
                Case 0, 3
                    Decimals = "#0"
                Case 1, 4
                    Decimals = "#0.0"
                Case 2, 5
                    Decimals = "#0.00"
                Case 6
                    Decimals = "#0"

            End Select
        End If

        If Gain = 10 Then
            Select Case VisCa
                Case 0, 3
                    Decimals = "#0.0"
                Case 1, 4
                    Decimals = "#0.00"
                Case 2, 5
                    Decimals = "#0.000"
                Case 6
                    Decimals = "#0"

            End Select
        End If

        ' Only Number is checked, yet StatisticsCTRL1 and TrendGraph are set too; all three are
        ' created together in Load.
        If Not Number Is Nothing Then
            Number.Precision = Decimals
            StatisticsCTRL1.Precision = Decimals
            TrendGraph.Precision = Decimals
        End If

        If Not Graphnumber Is Nothing Then
            Me.Graphnumber.Precision = Decimals
        End If

        If Not Me.NeedleGraph1 Is Nothing Then
            NeedleGraph1.Precision = Decimals
        End If

        If MeasureMode = 3 Or MeasureMode = 2 Then              'Fit or Temperature Probe
            If Not EnergyFitChart Is Nothing Then
                EnergyFitChart.Precision = Decimals
            End If
            'Check if there is a change in gain and if there is need to refresh the sample
            Try
                If Gain = 10 And LastEnergyFITValue1.gain = 100 Then
                    Me.Number.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                    Me.Number.NumericSlideVal = LastEnergyFITValue1.samplevalue / 1000
                    Me.Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                ElseIf Gain = 100 And LastEnergyFITValue1.gain = 10 Then
                    Me.Number.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                    Me.Number.NumericSlideVal = LastEnergyFITValue1.samplevalue * 1000
                    Me.Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                Else
                    Me.Number.NumericValue = LastEnergyFITValue1.samplevalue
                    Me.Number.NumericSlideVal = LastEnergyFITValue1.samplevalue
                    Me.Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue
                End If
                samplemultiplyfactorold = SampleMultiplyFactor
            Catch gr As Exception
                Exit Sub
            End Try
        End If

    End Sub

    Public Sub SetDisplayCTRLS()

        ' Maximums are set first so the controls have their ranges when they are docked and shown.
        SetCTRLSMaxRanges()

        SplitContainer1.Panel2.Controls.Add(Number)     'put the  number control in the right splitcontainer
        Number.Dock = DockStyle.Fill
        Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Number.Precision = Decimals

        TrendGraph.Y_Title = "Power"                    'Define which unit put on Trend Graph
        ' MeasureUnit becomes "W" after Number got its unit, so the statistics and graph-number
        ' controls set below use the "W" string. DefineMeasurementUnit later sets the same string
        ' on all of them.
        MeasureUnit = "W"

        SplitContainer1.Panel2.Controls.Add(TrendGraph) 'put the Trendgraph control in the right splitcontainer
        TrendGraph.Dock = DockStyle.Fill
        TrendGraph.Precision = Decimals

        SplitContainer1.Panel2.Controls.Add(EnergyFitChart) 'put the energy chart in the right splitcontainer
        EnergyFitChart.Dock = DockStyle.Fill

        SplitContainer1.Panel2.Controls.Add(NeedleGraph1)
        NeedleGraph1.Dock = DockStyle.Fill

        ' The layout has three columns: graph number at 0, statistics at 1 and thermometer at 2.
        ' SetDisplayVisible moves the statistics and sets the third column's width.
        TableLayoutPanel1.Controls.Add(StatisticsCTRL1, 1, 0)          'put the statistics in the left
        StatisticsCTRL1.Dock = DockStyle.Fill

        'set the measureunit prefix and precision on all control
        StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        StatisticsCTRL1.Precision = Decimals
        EnergyFitChart.Precision = Decimals
        Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Graphnumber.Precision = Decimals

        TableLayoutPanel1.Controls.Add(Graphnumber, 0, 0)              'put the numberforgraph upleft
        Graphnumber.Dock = DockStyle.Fill

        TableLayoutPanel1.Controls.Add(Thermo2, 2, 0)                  'put the thermo upright
        Thermo2.Dock = DockStyle.Fill

        ' The main views start hidden so that SetDisplayVisible alone decides which one appears
        ' for the current DisplayMode and MeasureMode.
        Number.Visible = False
        TrendGraph.Visible = False
        EnergyFitChart.Visible = False
        SetDisplayVisible()

    End Sub

    Public Sub ChangeDisplayMode(DisplayMode As Integer)

        Me.DisplayMode = DisplayMode                        ' 1 = Number; 2 = Graph; 3 = Needle; 4 = Bars
        SetDisplayVisible()

    End Sub

    ''' <summary>
    ''' The four view check boxes act as a radio group through one handler; the sender's Name maps
    ''' to display modes 1 to 4.
    ''' </summary>
    Private Sub NumberCHKBX_Click(sender As System.Object, e As System.EventArgs) Handles BarsCHKBX.Click, NeedleCHKBX.Click, TrendCHKBX.Click, NumberCHKBX.Click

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

    Public Sub SetDisplayVisible()

        ' Termi decides whether the thermometer column is shown at 75 pixels or collapsed to zero
        ' width.
        If Not Me.Termi Then
            TableLayoutPanel1.ColumnStyles.Item(2).Width = 0
        Else
            TableLayoutPanel1.ColumnStyles.Item(2).Width = 75
        End If

        ' Number view: the statistics move to column 0 and span two columns, filling the space the
        ' hidden graph number leaves.
        If DisplayMode = 1 Then
            Number.Visible = True
            Number.SetLines()
            TrendGraph.Visible = False
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = False
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
            Application.DoEvents()
        End If

        ' The trend graph appears only for meters (MeasureMode 1); the statistics go back to
        ' column 1 beside the graph number. A negative saved X index, as on a first start, becomes
        ' 4.
        If DisplayMode = 2 And MeasureMode = 1 Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = True
            Graphnumber.Visible = True
            Me.NeedleGraph1.Visible = False
            TrendGraph.YMinRealD = 0
            TrendGraph.X_Min = 0
            TrendGraph.AutosizeCHBX.Checked = plus2formSettings.GraphAutosizeCHBX
            If plus2formSettings.XCMBOXIndex < 0 Then plus2formSettings.XCMBOXIndex = 4         'first time application starts
            TrendGraph.XXIntervalCMBOX.SelectedIndex = plus2formSettings.XCMBOXIndex
            TrendGraph.ResetGraphBTN.PerformClick()
            Graphnumber.BringToFront()
            TrendGraph.BringToFront()
            Application.DoEvents()


        End If

        ' Modes 2 and 3 show the energy chart instead. Convert.ToInt16 throws OverflowException if
        ' a saved X limit is outside the Int16 range.
        If DisplayMode = 2 And (MeasureMode = 2 Or MeasureMode = 3) Then
            Number.Visible = False
            EnergyFitChart.Visible = True
            TrendGraph.Visible = False
            Graphnumber.Visible = True
            Me.NeedleGraph1.Visible = False
            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.EnergyLed1.BringToFront()
            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)
            EnergyFitChart.ResetGraphBTN.PerformClick()
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()
            Application.DoEvents()

        End If

        ' The needle view applies only to meters; for a Fit, Run disables its check box.
        If DisplayMode = 3 And MeasureMode = 1 Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = False
            Graphnumber.Visible = False
            Me.NeedleGraph1.Visible = True
            Application.DoEvents()

        End If
    End Sub

    Public Sub SetMeasurementMode()

        ' KEFUN 0, 9 and 3 give a meter (MeasureMode 1), and 1 and 4 give a Fit (MeasureMode 3).
        ' Values 3 and 4 also show the energy check box.
        Dim KEFUN As Integer = PcPlugEEPROM1.KEFUN            'retained old KEFUN Mode Value

        Select Case KEFUN               'Set which Model need to show and save it in MeasureMode : 1 = Meter ; 3 = Fit
            Case 0, 9               'Meter
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = False
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            Case 1               'Fit
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = False
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

            Case 4               'Fit
                PowerCHBX.Visible = False
                EnergyCHBX.Visible = True
                FitCHBX.Visible = True
                MeasureMode = 3
                FitCHBX.CheckState = CheckState.Checked

            Case 3               'Meter
                PowerCHBX.Visible = True
                EnergyCHBX.Visible = True
                FitCHBX.Visible = False
                MeasureMode = 1
                PowerCHBX.CheckState = CheckState.Checked

            ' KEFUN 2 and any unlisted value leave MeasureMode and the check boxes as they were.
            Case 2               'Temperature

        End Select

    End Sub

#End Region

#Region " PcPlugform - Acquisition Timer Tick"

    Private Sub TimerAcquisition_Tick(sender As System.Object, e As System.EventArgs) Handles TimerAcquisition.Tick
        ' This is a shared, process-wide setting, so it turns off the cross-thread check for every
        ' control, not only this form's.
        Control.CheckForIllegalCrossThreadCalls = False

        ' Invoke runs UpdateDisplay on the form's thread and waits until it returns before the
        ' tick handler ends.
        Invoke(
             Sub()
                 UpdateDisplay()
             End Sub)


    End Sub
#End Region

End Class
