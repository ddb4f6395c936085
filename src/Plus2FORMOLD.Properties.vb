' A Windows form holds its measurement configuration in properties and saves or restores it per
' measuring head. Several property setters do more than store a value: they pass it on to the
' trend graph, statistics, energy fit chart, samples and data logging controls, and Decimals also
' refreshes the numeric readouts. SaveSettingsPlus2Form and ApplySettingsPlus2Form share one
' lazily created settings object. Both key it by HeadSerial, so HeadSerial must be set before
' either is called. MeasureUnit joins in whatever MeasureUnitPrefix holds at that moment, so a
' prefix changed later only reaches the controls when MeasureUnit is set again.
Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

#Region "‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰ CLASS VARIABLES and PROPERTIES"
    'Form’s events


    Public WriteOnly Property CommunicationHandle As Integer
        Set(value As Integer)
            COMHandle = value
        End Set

    End Property
    ''' <summary>
    ''' Write-only, so other code inside the class can read the serial only through its backing
    ''' field.
    ''' </summary>
    Public WriteOnly Property DeviceSerial As String
        Set(ByVal value As String)
            _deviceserial = value
        End Set

    End Property

    Public WriteOnly Property DeviceNumber As Integer
        Set(value As Integer)
            _devicenumber = value
        End Set

    End Property

    Public Property HeadSerial As String
        Get
            Return _headserial
        End Get
        Set(ByVal value As String)
            _headserial = value

        End Set
    End Property

    Public Property HeadName As String
        Get
            Return _headname
        End Get
        Set(ByVal value As String)
            _headname = value

        End Set

    End Property

    Public Property Decimals As String
        Get
            Return _decimals
        End Get
        Set(ByVal value As String)
            _decimals = value
            ' The trend graph gets the same .NET numeric format string as its precision, so the
            ' graph and the readouts round the same way.
            TrendGraph.Precision = _decimals
            ' Only measure modes 2 and 3 re-render the readouts right away, using the last energy
            ' fit sample. In other modes the new format applies only when the readouts are next
            ' written.
            If MeasureMode = 2 Or MeasureMode = 3 Then
                Number.NumericValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
                Graphnumber.NumValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
            End If


        End Set
    End Property

    Public Property MeasureUnit As String
        Get
            Return _measureunit
        End Get
        Set(ByVal value As String)
            _measureunit = value
            ' Runs the unit definition and gain selection before pushing the unit to the child
            ' controls. With prefix m and unit J, all three controls receive mJ.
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
        Set(ByVal value As String)
            _measureunitprefix = value
        End Set

    End Property

    Public Property SampleMultiplyFactor As Double
        Get
            Return _samplemultiplyfactor
        End Get
        Set(ByVal value As Double)
            _samplemultiplyfactor = value
            ' Only the statistics control receives the factor. The other child controls keep
            ' whatever scaling they already have.
            StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
        End Set
    End Property

    Public Property Gain As Integer
        Get
            Return _gain
        End Get
        Set(ByVal value As Integer)
            _gain = value
        End Set
    End Property

    Public Property SelectedGain As Integer
        Get
            Return _selectedgain
        End Get
        Set(ByVal value As Integer)
            _selectedgain = value

        End Set
    End Property

    Public Property StatMode As Integer
        Get
            Return _statmode
        End Get
        Set(ByVal value As Integer)
            _statmode = value

        End Set
    End Property

    Public Property StatDuration As Integer
        Get
            Return _statduration
        End Get
        Set(ByVal value As Integer)
            _statduration = value

        End Set
    End Property

    Public Property SaveStatDir As String
        Get
            Return _savestatdir
        End Get
        Set(ByVal value As String)
            _savestatdir = value
            ' The statistics control writes its stat files to this directory, so both sides change
            ' together.
            StatisticsCTRL1.SaveFileStatDirectory = value
        End Set
    End Property

    Public Property DisplayMode As Integer
        Get
            Return _displaymode
        End Get
        Set(ByVal value As Integer)
            _displaymode = value

        End Set
    End Property

    Public Property MeasureMode As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal value As Integer)
            _measuremode = value
            ' Fans the mode out to the samples, statistics and logging controls. Decimals and
            ' SaveSettingsPlus2Form also branch on the stored value.
            Plus2Samples1OLD.MeasureMode = value
            StatisticsCTRL1.MeasureMode = value
            DataLogging1.MeasureMode = value

        End Set
    End Property

    Public Property Termi As Boolean
        Get
            Return _termi
        End Get
        Set(ByVal value As Boolean)
            _termi = value

        End Set
    End Property

#End Region


#Region "‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰‰ SETTINGS SAVE"


    'save form configuration



    Private ReadOnly Property Settings As System.Configuration.ApplicationSettingsBase
        Get
            ' Creates the settings object on first use and returns the same instance afterwards. A
            ' SettingsKey set in save or apply therefore affects the object that is then saved or
            ' reloaded.
            If _settings Is Nothing Then _settings = New My.MySettings()
            Return _settings

        End Get
    End Property
    Private Sub SaveSettingsPlus2Form()
        ' Keying by head serial gives each measuring head its own stored copy of these settings.
        Settings.SettingsKey = HeadSerial   'settings key
        ' ApplicationSettingsBase is a reference type, so this is the same object as Settings.
        ' Values written through it are what Settings.Save persists.
        plus2formSettings = Settings


        ' SelectedIndex is -1 when no tab is selected. Skipping that case keeps the previously
        ' stored tab.
        If Not MainTabCTRL.SelectedIndex < 0 Then plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex   ' selected main tab
        plus2formSettings.NumberSelected = NumberCHKBX.Checked ' number visual style selection
        plus2formSettings.TrendSelected = TrendCHKBX.Checked ' trend visual style selection
        plus2formSettings.NeedleSelected = NeedleCHKBX.Checked ' needle visual style selection
        plus2formSettings.BarsSelected = BarsCHKBX.Checked ' bars visual style selection
        plus2formSettings.DisplayMode = DisplayMode ' display mode saving
        plus2formSettings.StatHours = StatHoursTXT.Text
        plus2formSettings.StatMin = StatMinTXT.Text
        plus2formSettings.StatSec = StatSecTXT.Text
        ' Stores the statistics duration in seconds, e.g. 1 h, 2 min, 3 s gives 3600 + 120 + 3 =
        ' 3723. Empty or non-numeric text counts as zero, and CInt rounds any fractional
        ' seconds.
        plus2formSettings.StatDuration = CInt(Val(plus2formSettings.StatHours) * 3600 + Val(plus2formSettings.StatMin) * 60 + Val(plus2formSettings.StatSec))
        plus2formSettings.DirectoryFileStat = SaveStatDir
        ' The stat mode goes to PowerFitStatMode for modes 1 and 3 and to EnergyStatMode for mode
        ' 2. Any other mode, or no combo selection, leaves both stored values unchanged.
        If Not StatModeCMB.SelectedIndex < 0 Then
            If MeasureMode = 1 Or MeasureMode = 3 Then
                plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex  ' Stat Mode selected
            End If
            If MeasureMode = 2 Then
                plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
            End If
        End If

        'end statistics setting 
        plus2formSettings.AccAccSelected = AccAccCHBX.Checked
        plus2formSettings.AccNatSelected = AccNaturalCHBX.Checked
        'graph settings
        If TrendGraph IsNot Nothing Then
            plus2formSettings.GraphYMax = TrendGraph.YMax_TXTBX.Text
            plus2formSettings.GraphYMin = TrendGraph.YMin_TXTBX.Text
            plus2formSettings.GraphXMinHour = TrendGraph.GraphXMinH_TXT.Text
            plus2formSettings.GraphXMinMin = TrendGraph.GraphXMinM_TXT.Text
            plus2formSettings.GraphXMinSec = TrendGraph.GraphXMinS_TXT.Text
            plus2formSettings.GraphXMaxHour = TrendGraph.GraphXMaxH_TXT.Text
            plus2formSettings.GraphXMaxMin = TrendGraph.GraphXMaxM_TXT.Text
            plus2formSettings.GraphXMaxSec = TrendGraph.GraphXMaxS_TXT.Text
            plus2formSettings.GraphAutosizeCHBX = TrendGraph.AutosizeCHBX.Checked
            plus2formSettings.GraphFixedChecked = TrendGraph.FIXED_CHBX.Checked
            plus2formSettings.GraphScrollingChecked = TrendGraph.SCROLLING_CHBX.Checked
            plus2formSettings.GraphAutosizingChecked = TrendGraph.AUTOSIZING_CHBX.Checked
            plus2formSettings.XCMBOXIndex = TrendGraph.XXIntervalCMBOX.SelectedIndex
        End If
        'MR fit chart
        If EnergyFitChart IsNot Nothing Then
            plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
            plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
            plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        End If
        ' The form-level MultiplyFactor is stored here. This is separate from
        ' SampleMultiplyFactor.
        plus2formSettings.MultiplyFactor = MultiplyFactor

        plus2formSettings.ProcessLimMax = LimitsMaxTXT.Text
        plus2formSettings.ProcessLimMin = LimitsMINTXT.Text

        ' Nothing is written to storage until this call. All assignments above only change the
        ' in-memory values.
        Settings.Save()

    End Sub


    Private Sub ApplySettingsPlus2Form()

        Settings.SettingsKey = HeadSerial   'settings key
        ' Reload drops any unsaved in-memory values and rereads the store for the head serial just
        ' set as the key.
        Settings.Reload()

        plus2formSettings = Settings
        MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
        NumberCHKBX.Checked = plus2formSettings.NumberSelected
        TrendCHKBX.Checked = plus2formSettings.TrendSelected
        NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
        BarsCHKBX.Checked = plus2formSettings.BarsSelected
        ' The DisplayMode setter only stores the field, so no control is redrawn by this line.
        DisplayMode = plus2formSettings.DisplayMode
        AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
        AccAccCHBX.Checked = plus2formSettings.AccAccSelected
        ' Power acceleration is simply the opposite of the natural checkbox. The accelerated
        ' checkbox restored just above is not consulted.
        If AccNaturalCHBX.Checked Then
            PowerAccelerationStatus = False
        Else
            PowerAccelerationStatus = True
        End If
        StatHoursTXT.Text = plus2formSettings.StatHours
        StatMinTXT.Text = plus2formSettings.StatMin
        StatSecTXT.Text = plus2formSettings.StatSec
        ' Restores PowerFitStatMode whatever the measure mode is. This assumes the stored index is
        ' within the combo's item range.
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        ' Takes the duration stored in seconds at save time rather than recomputing it from the
        ' three text boxes.
        StatDuration = plus2formSettings.StatDuration
        StatMode = plus2formSettings.PowerFitStatMode
        SaveStatDir = plus2formSettings.DirectoryFileStat
        ' MultiplyFactor is shown in its text box with default ToString formatting.
        MultiplyFactor = plus2formSettings.MultiplyFactor
        MulFactorTXT.Text = MultiplyFactor.ToString
        LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
        LimitsMINTXT.Text = plus2formSettings.ProcessLimMin


        ' Processes pending window messages, such as those raised by the checkbox and tab changes
        ' above, before returning to the caller.
        Application.DoEvents()
    End Sub

#End Region

End Class
