' Exposes the form's settings as properties whose setters push values into the sample reader,
' statistics control, data logger and graphs, and drives the form's life cycle around a measuring
' head reached over a serial handle. Load builds the helper objects from the communication handle.
' Shown starts a timer whose first tick calls Run, which applies the head's stored settings, reads
' the EEPROM, sets ranges, decimals and units, zeroes the head in temperaturefit mode and starts
' acquisition. Settings are kept per head serial number, reloaded by Run and saved while the form
' closes. Losing the head or device closes the form through that same closing path.
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Configuration


Partial Public Class PLUSForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The handle must be set before the form loads: PLUSForm_Load passes COMHandle to the EEPROM
    ''' and sample readers, and FormClosed reports it back to listeners.
    ''' </summary>
    Public WriteOnly Property CommunicationHandle() As Integer
        Set(ByVal value As Integer)
            COMHandle = value
        End Set
    End Property


    Public Property HeadSerial As String
        Get
            Return _headserial
        End Get
        Set(value As String)
            _headserial = value
        End Set
    End Property
    Public Property HeadName As String
        Get
            Return _headname
        End Get
        Set(value As String)
            _headname = value
        End Set
    End Property
    Public Property Decimals As String
        Get
            Return _decimals

        End Get
        Set(value As String)
            _decimals = value

            ' Only in energyfit and temperaturefit are the visible numbers reformatted at once,
            ' using the new value as a .NET numeric format string on the last stored sample. In
            ' other modes the change shows on the next update, while the trend graph always
            ' receives it as its precision.
            If MeasureMode = MeasurementModeEnum.energyfit Or MeasureMode = MeasurementModeEnum.temperaturefit Then
                Number.NumericValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
                Graphnumber.NumValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
            End If
            TrendGraph.Precision = value
        End Set
    End Property

    Public Property MeasureUnit As String

        Get

            Return _measureunit

        End Get


        Set(value As String)
            ' Order matters: the unit is stored first because DefineMeasurementUnit and
            ' SetGainsOnMeasureMode read it. The three controls then get prefix plus unit, e.g.
            ' prefix "m" and unit "W" give "mW".
            _measureunit = value
            DefineMeasurementUnit()
            SetGainsOnMeasureMode()
            StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & _measureunit
            EnergyFitChart.MeasureUnit = MeasureUnitPrefix & _measureunit
            TrendGraph.MeasureUnit = MeasureUnitPrefix & _measureunit

        End Set

    End Property


    Public Property MeasureUnitPrefix As String

        Get

            Return _measureunitprefix

        End Get


        Set(value As String)

            ' Only stores the prefix; controls and the range label pick it up the next time
            ' MeasureUnit is set, so set the prefix before the unit.
            _measureunitprefix = value

        End Set

    End Property

    Public Property SampleMultiplyFactor As Double
        Get
            Return _samplemultiplyfactor
        End Get

        Set(value As Double)
            _samplemultiplyfactor = value
            ' The statistics control keeps its own copy, so this setter is the only shown path
            ' that keeps the two in step.
            StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
        End Set
    End Property

    Public Property Gain As Integer
        Get
            Return _gain
        End Get
        Set(value As Integer)
            _gain = value
        End Set
    End Property
    Public Property SelectedGain As Integer
        Get
            Return _selectedgain
        End Get
        Set(value As Integer)
            ' Stored only; SetGainRanges forwards the selected gain to the sample reader
            ' explicitly.
            _selectedgain = value

        End Set
    End Property
    Public Property StatMode() As Integer

        Get
            Return _statmode
        End Get

        Set(value As Integer)
            _statmode = value
        End Set

    End Property
    Public Property StatDuration() As Integer
        Get
            Return _statduration
        End Get
        Set(value As Integer)
            _statduration = value
        End Set
    End Property
    Public Property SaveStatDir() As String
        Get
            Return _savestatdir
        End Get
        Set(value As String)
            _savestatdir = value
            StatisticsCTRL1.SaveFileStatDirectory = value
        End Set
    End Property
    Public Property DisplayMode() As Integer
        Get
            Return _displaymode
        End Get
        Set(value As Integer)
            _displaymode = value
        End Set
    End Property

    Public Property MeasureMode() As Integer
        Get
            Return _measuremode
        End Get
        Set(value As Integer)
            ' One mode value is fanned out to the sample reader, statistics control and data
            ' logger, so these objects, created in PLUSForm_Load, must exist before the setter
            ' runs.
            _measuremode = value
            PLUSSamples1.MeasureMode = value
            StatisticsCTRL1.MeasureMode = value
            DataLogging1.MeasureMode = value
        End Set
    End Property

    Public Property Termi() As Boolean
        Get
            Return _termi
        End Get
        Set(value As Boolean)
            _termi = value
            ' The flag is mirrored into the sample reader so acquisition sees the same value as
            ' the form.
            PLUSSamples1.TERMI = _termi
        End Set
    End Property

    Private ReadOnly Property Settings() As ApplicationSettingsBase
        Get
            ' Created lazily and cached, so every later call shares one settings object and the
            ' key set on it.
            If _settings Is Nothing Then
                _settings = New My.MySettings()
            End If
            Return _settings
        End Get
    End Property

    Private Sub SaveSettingsPlus2Form()
        ' The key is the head serial, so each head keeps its own settings group; it must be set
        ' before the values are written and saved.
        Settings.SettingsKey = HeadSerial


        plus2formSettings = Settings

        'Save Main Tab settings
        'Save Selected Tab In The Main Tab Control
        If MainTabCTRL.SelectedIndex >= 0 Then
            plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex
        End If
        'Saves Display Check Boxes Values
        plus2formSettings.NumberSelected = NumberCHKBX.Checked
        plus2formSettings.TrendSelected = TrendCHKBX.Checked
        plus2formSettings.NeedleSelected = NeedleCHKBX.Checked
        plus2formSettings.BarsSelected = BarsCHKBX.Checked
        ' Saves Display Mode
        plus2formSettings.DisplayMode = DisplayMode
        'Save the statistics duration values
        plus2formSettings.StatHours = Me.StatHoursTXT.Text
        plus2formSettings.StatMin = Me.StatMinTXT.Text
        plus2formSettings.StatSec = Me.StatSecTXT.Text

        ' Duration is stored in seconds, e.g. 1 h, 2 min, 30 s gives 3600 + 120 + 30 = 3750. A box
        ' holding empty or non-numeric text counts as zero.
        plus2formSettings.StatDuration = Val(plus2formSettings.StatHours) * 3600 + Val(plus2formSettings.StatMin) * 60 + Val(plus2formSettings.StatSec)
        'Save Stat file directory
        plus2formSettings.DirectoryFileStat = SaveStatDir
        'Save Stat Mode Power Fit
        If StatModeCMB.SelectedIndex >= 0 Then
            ' A stat mode is saved only when one is selected, into PowerFitStatMode for the power
            ' and temperature modes or EnergyStatMode for energyfit, so one mode's choice never
            ' overwrites the other's.
            If MeasureMode = MeasurementModeEnum.powerfit Or MeasureMode = MeasurementModeEnum.temperaturefit Then
                plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
            End If
            If MeasureMode = MeasurementModeEnum.energyfit Then
                plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
            End If
        End If
        'Save Acceleration Modes

        plus2formSettings.AccAccSelected = AccAccCHBX.Checked
        plus2formSettings.AccNatSelected = AccNaturalCHBX.Checked
        'Save Graph Settings
        If Not TrendGraph Is Nothing Then
            ' Graph axis values are stored as the raw text of their boxes, not parsed, so whatever
            ' the user typed is kept as is.
            plus2formSettings.GraphYMax = TrendGraph.YMax_TXTBX.Text
            plus2formSettings.GraphYMin = TrendGraph.YMin_TXTBX.Text
            plus2formSettings.GraphXMinHour = TrendGraph.GraphXMinH_TXT.Text
            plus2formSettings.GraphXMinMin = TrendGraph.GraphXMinM_TXT.Text
            plus2formSettings.GraphXMinSec = TrendGraph.GraphXMinS_TXT.Text
            plus2formSettings.GraphXMaxHour = TrendGraph.GraphXMaxH_TXT.Text
            plus2formSettings.GraphXMaxMin = TrendGraph.GraphXMaxM_TXT.Text
            plus2formSettings.GraphXMaxSec = TrendGraph.GraphXMaxS_TXT.Text
            plus2formSettings.GraphAutosizeCHBX = TrendGraph.AutosizeCHBX.Checked
            plus2formSettings.XCMBOXIndex = TrendGraph.XXIntervalCMBOX.SelectedIndex
        End If

        If Not EnergyFitChart Is Nothing Then
            plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
            plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
            plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        End If
        plus2formSettings.MultiplyFactor = MultiplyFactor
        plus2formSettings.ProcessLimMax = LimitsMaxTXT.Text
        plus2formSettings.ProcessLimMin = LimitsMINTXT.Text

        ' Nothing written above reaches storage until this Save call persists the group chosen by
        ' the key.
        Settings.Save()

    End Sub

    Private Sub ApplySettingsPlus2Form()
        ' Set before anything else so the GotFocus handler, which may fire while Run is working,
        ' does not apply the settings a second time.
        _plus2SettingsApplied = True
        Settings.SettingsKey = HeadSerial

        ' Reload after changing the key makes the values come from this head's stored group rather
        ' than values cached under a previous key.
        Settings.Reload()
        plus2formSettings = Settings
        'apply Form settings to the main tab
        MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
        'Applies Display Check Boxes Values
        NumberCHKBX.Checked = plus2formSettings.NumberSelected
        TrendCHKBX.Checked = plus2formSettings.TrendSelected
        NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
        BarsCHKBX.Checked = plus2formSettings.BarsSelected
        ' Applies Display Mode
        DisplayMode = plus2formSettings.DisplayMode
        'Applies Acceleration Modes
        AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
        AccAccCHBX.Checked = plus2formSettings.AccAccSelected
        'Load the statistics duration values
        StatHoursTXT.Text = plus2formSettings.StatHours
        StatMinTXT.Text = plus2formSettings.StatMin
        StatSecTXT.Text = plus2formSettings.StatSec

        ' The stat mode is restored from PowerFitStatMode in every measurement mode, and StatMode,
        ' used later by Run, takes the same value.
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        StatDuration = plus2formSettings.StatDuration
        StatMode = plus2formSettings.PowerFitStatMode
        SaveStatDir = plus2formSettings.DirectoryFileStat

        MultiplyFactor = plus2formSettings.MultiplyFactor
        ' The restored factor is echoed into its text box so the screen matches the value Run
        ' later passes to ChangeMulFactor.
        MulFactorTXT.Text = MultiplyFactor.ToString()

        'Apply Limit Values
        LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
        LimitsMINTXT.Text = plus2formSettings.ProcessLimMin

    End Sub

    Private _plus2SettingsApplied As Boolean

    ''' <summary>
    ''' Stored settings are applied when the form gets focus only if Run has not applied them yet,
    ''' so later focus changes keep on-screen edits not yet saved.
    ''' </summary>
    Private Sub PcPlugForm_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus

        If Not _plus2SettingsApplied Then ApplySettingsPlus2Form()

    End Sub
    Private Sub PLUSForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both readers share the same COMHandle, which must already have been given through
        ' CommunicationHandle.
        PLUSEEPROM1 = New PLUSEEPROM(COMHandle)
        PLUSSamples1 = New PLUSSAMPLES(COMHandle)
        EEPROMForm = New EEPROMForm
        StatisticsCTRL1 = New StatisticsCTRL
        Number = New DisplayNumber
        TrendGraph = New Graph
        Graphnumber = New NumberForGraph
        Thermo2 = New Thermometer2
        DataLogging1 = New DataLogging
        EnergyFitChart = New EnergyFitGraph
        NeedleGraph1 = New NeedleGraph


        ' The trend graph spaces its points by the acquisition timer's interval, so changing that
        ' interval elsewhere without updating this leaves the graph's time axis out of step.
        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
        TrendGraph.IsPLUS2 = False
        PLUSSamples1.StatCTRL = StatisticsCTRL1

        ' The handlers let the sample reader and logger call back into the form when the head or
        ' device is lost, or when a timed log ends.
        AddHandler PLUSSamples1.DeviceDisconnected, AddressOf DeviceDisconnected
        AddHandler PLUSSamples1.HeadDisconnected, AddressOf HeadDisconnected

        AddHandler DataLogging1.TimedLogStopped, AddressOf TimedLogStopped

    End Sub

    Private Sub PcPLinkForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Logging and reading are stopped before the final serial command, and settings are saved
        ' last, while the controls still hold the values to store.
        DataLogging1.StopSave(False)

        StopReadingData()
        Dim retval As String = SendSerialCommand("*EPOWER:")

        SaveSettingsPlus2Form()

    End Sub

    Private Sub PcPlugForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Listeners receive the handle so they can tell which connection this form was using.
        RaiseEvent FormClosedDeviceInserted(COMHandle)

    End Sub

    Private Sub Plus2FORM_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Run is started from a timer rather than directly here, so the form is shown before the
        ' blocking sleeps and EEPROM reads in Run begin.
        TimerStart.Enabled = True

    End Sub

    Private Sub TimerStart_Tick(sender As Object, e As EventArgs) Handles TimerStart.Tick

        ' The timer is disabled before Run so its next tick cannot call Run again.
        TimerStart.Enabled = False
        Run()

    End Sub

    Public Sub Run()
        ' User settings are applied first: the steps below read plus2formSettings.
        ApplySettingsPlus2Form()
        'Reads EEPROM and LAMBDA Values From PLUS
        ReadEEPROM()
        ' DoEvents after the pause keeps the form repainting while the UI thread is blocked by
        ' these waits.
        System.Threading.Thread.Sleep(500)
        Application.DoEvents()
        SetMeasurementMode()

        ' In temperaturefit the energy chart replaces the trend graph, titled Power. The
        ' "Repeated" and "Single" stat modes are removed, duration, log-time and needle inputs are
        ' disabled, and any non-zero stat mode becomes the entry at index 1 of the remaining list.
        If MeasureMode = MeasurementModeEnum.temperaturefit Then
            If TrendCHKBX.CheckState = CheckState.Checked Then
                TrendGraph.Visible = False
                EnergyFitChart.Visible = True
                EnergyFitChart.Y_Title = "Power"
                Graphnumber.EnergyLed1.Visible = True
                Application.DoEvents()
            End If
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Number.EnergyLed1.Visible = True

            Dim retval As String = SendSerialCommand("*EPOWER:")
            'reset display
            StatisticsCTRL1.ResetDisplay()
            StatisticsCTRL1.ResetValues()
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
            NeedleCHKBX.Enabled = False
        End If

        ' plus2formSettings is only filled by ApplySettingsPlus2Form, which is why that call comes
        ' first in Run.
        LambdaLBL.Text = plus2formSettings.SelectedLambda

        LambdaSelected(plus2formSettings.SelectedLambda)

        'Set Gains Variables
        SetGainRanges()
        ' Ranges are computed after SetMeasurementMode, because both range methods branch on
        ' MeasureMode.
        SetCTRLSMaxRanges()

        DefineDecimals()

        DefineMeasurementUnit()
        ReadingEEPROMLBL.Visible = False
        ReadingEEPROMProgBar.Visible = False

        'Zeroing Procedure
        If MeasureMode = MeasurementModeEnum.temperaturefit Then
            ' Zeroing shows the first message, sends "*ZERO:", waits 3.5 s for the head, removes
            ' the offset, then shows the second message for 1 s before closing the dialog.
            ZeroingForm.Label1.Visible = True
            ZeroingForm.Label2.Visible = False
            ZeroingForm.Show()
            Application.DoEvents()

            Dim retval As String = SendSerialCommand("*ZERO:")
            System.Threading.Thread.Sleep(3500)
            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False

            Offset(False)
            OffSetCHKBX.CheckState = CheckState.Unchecked

            ZeroingForm.Label1.Visible = False
            ZeroingForm.Label2.Visible = True
            Application.DoEvents()

            System.Threading.Thread.Sleep(1000)
            ZeroingForm.Close()
            ZeroingFormhidden = True

        End If

        MainTabCTRL.Enabled = True

        ' Reading and the acquisition timer start only after zeroing, so samples taken during
        ' zeroing never reach the displays.
        StartReadingData()
        TimerAcquisition.Enabled = True


        SetDisplayCTRLS()
        ' The stored stat mode and duration are applied after the display controls are set, and
        ' both numeric displays start at zero.
        ChangeStatMode(StatMode)
        ChangeStatDuration(StatDuration)
        Number.NumericValue = 0
        Graphnumber.NumericValue = 0
        ChangeMulFactor(MultiplyFactor)

    End Sub

    Public Sub SetGainRanges()
        ' E.g. PNOMW 10, MultiplyFactor 2, no prefix and unit "W" give "0 - 20 W". Gain is then
        ' fixed at 1 and passed to the sample reader, with EEPROMRead held False while the gain
        ' values change.
        Range1.Text = "0 - " & CStr(PLUSEEPROM1.PNOMW * MultiplyFactor) & " " & MeasureUnitPrefix & MeasureUnit
        PLUSEEPROM1.EEPROMRead = False
        Gain = 1
        SelectedGain = 1
        PLUSEEPROM1.EEPROMRead = True
        PLUSSamples1.SelectedGain = SelectedGain
    End Sub

    Public Sub SetGainsOnMeasureMode()
        Select Case MeasureMode
            Case MeasurementModeEnum.powerfit, MeasurementModeEnum.temperaturefit
                Range1.Text = "0 - " & CStr(PLUSEEPROM1.PNOMW * MultiplyFactor) & " " & MeasureUnitPrefix & MeasureUnit
                Application.DoEvents()
            Case MeasurementModeEnum.energyfit
                ' Energy ranges also scale by _RangesMulFact, which power ranges here do not;
                ' other modes leave Range1 unchanged.
                Range1.Text = "0 - " & CStr(PLUSEEPROM1.ENOMJ * _RangesMulFact * MultiplyFactor) & " " & MeasureUnitPrefix & MeasureUnit
                Application.DoEvents()

        End Select


    End Sub

    Public Sub SetCTRLSMaxRanges()

        ' Every Y minimum restarts at zero; only the maxima depend on the mode.
        TrendGraph.YMinRealD = 0
        TrendGraph.YMinVisualD = 0
        TrendGraph.YMin_TXTBX.Text = 0

        Select Case MeasureMode

            Case MeasurementModeEnum.powerfit, MeasurementModeEnum.temperaturefit

                ' Maximum = nominal × _RangesMulFact × MultiplyFactor ÷ _area, rounded to a whole
                ' number. E.g. PNOMW 3, factors 2 and 1, area 1 give 6, while YMaxRealD drops
                ' _RangesMulFact and gives 3. Math.Round uses banker's rounding, so 2.5 becomes 2.
                Number.SlideMaxlabel = CStr(Math.Round((PLUSEEPROM1.PNOMW * _RangesMulFact * MultiplyFactor) / _area, 0)) & ""
                Number.SlideMax = Math.Round((PLUSEEPROM1.PNOMW * _RangesMulFact * MultiplyFactor) / _area, 0)

                TrendGraph.YMaxRealD = Math.Round((PLUSEEPROM1.PNOMW * MultiplyFactor) / _area, 0)
                TrendGraph(_RangesMulFact) = Math.Round((PLUSEEPROM1.PNOMW * _RangesMulFact * MultiplyFactor) / _area, 0)

                EnergyFitChart.YMaxRealD = Math.Round((PLUSEEPROM1.PNOMW * MultiplyFactor) / _area, 0)
                EnergyFitChart(_RangesMulFact) = Math.Round((PLUSEEPROM1.PNOMW * _RangesMulFact * MultiplyFactor) / _area, 0)

                NeedleGraph1.Max = (Math.Round((PLUSEEPROM1.PNOMW * _RangesMulFact * MultiplyFactor) / _area, 0))

            Case MeasurementModeEnum.energyfit

                Number.SlideMaxlabel = CStr(Math.Round(((PLUSEEPROM1.ENOMJ * _RangesMulFact * MultiplyFactor) / _area), 0)) & ""
                EnergyFitChart.YMaxRealD = Math.Round((PLUSEEPROM1.ENOMJ * MultiplyFactor / _area), 0)
                EnergyFitChart(_RangesMulFact) = Math.Round((PLUSEEPROM1.ENOMJ * _RangesMulFact * MultiplyFactor) / _area, 0)
                Number.SlideMax = Math.Round(((PLUSEEPROM1.ENOMJ * _RangesMulFact * MultiplyFactor) / _area), 0)
                ' In energyfit the trend graph gets no new maxima and the needle scale is still
                ' derived from PNOMW.
                NeedleGraph1.Max = Math.Round((PLUSEEPROM1.PNOMW * _RangesMulFact * MultiplyFactor) / _area, 0)
        End Select
        ' The values just stored through the indexed graph members are read back into the Y-max
        ' text boxes so the boxes show the applied maxima.
        TrendGraph.YMax_TXTBX.Text = CStr(TrendGraph(_RangesMulFact))
        EnergyFitChart.YMax_TXTBX.Text = CStr(EnergyFitChart(_RangesMulFact))
        EnergyFitChart.YMinRealD = 0
        EnergyFitChart.YMinVisualD = 0
        EnergyFitChart.YMin_TXTBX.Text = "0"
    End Sub

    Public Sub HeadDisconnected()

        ' Closing runs FormClosing, which stops logging and reading and saves this head's
        ' settings.
        Me.Close()

    End Sub

    Public Sub DeviceDisconnected()

        ' Listeners are told before the form closes and runs its shutdown.
        RaiseEvent Device_Disconnected()
        Me.Close()
        Application.DoEvents()

    End Sub

End Class
