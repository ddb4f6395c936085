Imports System.Configuration

Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

#Region "EVENTS"


    'Informa la form padre lasa desconexión del modo FIT

#End Region

#Region "PROPERTIES"

    '''<summary>Write Only Property</summary>
    ''' <remarks>No se comprueban errores porque en el formPlugFit siempre se modifica.
    ''' en éste caso sólo se usa en el momento de la creación de la clase. </remarks>
    Public WriteOnly Property CommunicationHandle() As Integer
        Set(value As Integer)
            ' These values are only assigned when the form is created, and the setters do not
            ' check them.
            COMHandle = value
        End Set
    End Property


    ''' <summary>Write Only Property</summary>
    ''' <remarks>No se comprueban errores porque en el formPlugFit siempre se modifica.
    ''' en éste caso sólo se usa en el momento de la creación de la clase. </remarks>
    Public WriteOnly Property DeviceSerial() As String
        Set(value As String)
            _deviceserial = value
        End Set
    End Property

    ''' <summary>Write Only Property</summary>
    ''' <remarks>No se comprueban errores porque en el formPlugFit siempre se modifica.
    ''' en éste caso sólo se usa en el momento de la creación de la clase. </remarks>
    Public WriteOnly Property DeviceNumber() As Integer
        Set(value As Integer)
            _devicenumber = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define el número de serie del sensor
    '''<title>HeadSerial</title>
    '''<name>_headserial</name>
    Public Property HeadSerial() As String
        Get
            Return _headserial
        End Get
        Set(value As String)
            _headserial = value
        End Set
    End Property


    '''<summary>Read-Write Property</summary>
    'Propiedad que define el nombre del PLUG el número de serie del sensor
    '''<title>HeadName</title>
    '''<name>_headname</name>
    Public Property HeadName() As String
        Get
            Return _headname
        End Get
        Set(value As String)
            _headname = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define si los datos se mostraràn con decimales o no
    '''<title>Decimals</title>
    '''<name>_decimals</name>
    '''<uses>Number</uses>
    '''<uses>Graphnumber</uses>
    '''<uses>TrendGraph</uses>
    Public Property Decimals() As String
        Get
            Return _decimals
        End Get
        Set(value As String)
            _decimals = value
            ' Only measure modes 2 and 3 refresh the number labels at once, using the last
            ' energy/FIT sample. The value is a .NET numeric format string: "0.00" shows 1.2345 as
            ' "1.23".
            If MeasureMode = 2 Or MeasureMode = 3 Then
                Number.NumericValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
                Graphnumber.NumValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
            End If
            ' TrendGraph gets the precision in every measure mode, not only 2 and 3.
            TrendGraph.Precision = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define si la unidad de medida del indictador 
    '''<title>MeasureUnit</title>
    '''<name>_measureunit</name>
    '''<uses>StatisticsCTRL</uses>
    '''<uses>Number</uses>
    '''<uses>Graphnumber</uses>
    '''<uses>EnergyFitChart</uses>
    '''<uses>TrendGraph</uses>
    Public Property MeasureUnit() As String
        Get
            Return _measureunit
        End Get
        Set(value As String)
            _measureunit = value
            ' Every control shows the prefix joined to the unit, so "m" and "W" give "mW". The
            ' prefix setter updates no control, so set MeasureUnitPrefix before MeasureUnit.
            StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & _measureunit
            EnergyFitChart.MeasureUnit = MeasureUnitPrefix & _measureunit
            TrendGraph.MeasureUnit = MeasureUnitPrefix & _measureunit
            NeedleGraph1.MeasureUnit = MeasureUnitPrefix & _measureunit
            Number.MeasureUnit = MeasureUnitPrefix & _measureunit
            Graphnumber.MeasureUnit = MeasureUnitPrefix & _measureunit
            DataLogging1.MeasurementUnit = MeasureUnitPrefix & _measureunit
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define el prefijo de la unidad de medida del indicador
    '''<title>MeasureUnitPrefix</title>
    '''<name>_measureunitprefix</name>
    Public Property MeasureUnitPrefix() As String
        Get
            Return _measureunitprefix
        End Get
        Set(value As String)
            _measureunitprefix = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define el factor de multiplicación en la conversión de valores
    '''<title>SampleMultiplyFactor</title>
    '''<name>_samplemultiplyfactor</name>
    '''<uses>StatisticsCTRL</uses>
    '''<uses>DataLogging</uses>
    Public Property SampleMultiplyFactor() As Double
        Get
            Return _samplemultiplyfactor
        End Get
        Set(ByVal value As Double)
            _samplemultiplyfactor = value
            ' Statistics and logging get the same factor so both scale samples the same way.
            StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
            DataLogging1.SampleMultiplyFactor = SampleMultiplyFactor
        End Set
    End Property


    '''<summary>Read-Write Property</summary>
    'Propiedad que define la amplitud de rango de medida
    '''<title>Gain</title>
    '''<name>_gain</name>
    Public Property Gain() As Integer
        Get
            Return _gain
        End Get
        Set(ByVal value As Integer)
            _gain = value
        End Set
    End Property

    Public Property SelectedGain() As Integer
        Get
            Return _selectedgain
        End Get
        Set(ByVal value As Integer)
            _selectedgain = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define el tipo de Estadística
    '''<title>StatMode</title>
    '''<name>_statmode</name>
    Public Property StatMode() As Integer
        Get
            Return _statmode
        End Get
        Set(ByVal value As Integer)
            _statmode = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define la duración de Estadística
    '''<title>StatDuration</title>
    '''<name>_statduration</name>
    Public Property StatDuration() As Integer
        Get
            Return _statduration
        End Get
        Set(ByVal value As Integer)
            _statduration = value
        End Set
    End Property

    '''<summary>Read-Write Property</summary>
    'Propiedad que define la carpeta donde se guardarán los archivos 
    '''<title>SaveStatDir</title>
    '''<name>_savestatdir</name>
    '''<uses>StatisticsCTRL</uses>
    Public Property SaveStatDir() As String
        Get
            Return _savestatdir
        End Get
        Set(ByVal value As String)
            _savestatdir = value
            StatisticsCTRL1.SaveFileStatDirectory = _savestatdir
        End Set
    End Property

    Public Property DisplayMode() As Integer
        Get
            Return _displaymode
        End Get
        Set(ByVal value As Integer)
            _displaymode = value
        End Set
    End Property

    Public Property MeasureMode() As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal value As Integer)
            _measuremode = value
            ' The samples, statistics and logging controls all get the new mode so they agree with
            ' the form.
            PcPlugV2Samples1.MeasureMode = value
            StatisticsCTRL1.MeasureMode = value
            DataLogging1.MeasureMode = value
        End Set
    End Property

    Public Property Termi() As Boolean
        Get
            Return _termi
        End Get
        Set(ByVal value As Boolean)
            _termi = value
        End Set
    End Property

    'MY.setting
    Private ReadOnly Property Settings() As System.Configuration.ApplicationSettingsBase
        Get
            ' The settings object is created on first use. Later save and apply calls reuse the
            ' same instance.
            If _settings Is Nothing Then
                _settings = New My.MySettings()
            End If
            Return _settings
        End Get
    End Property

#End Region

    Private Sub SaveSettingsPlus2Form()
        ' Keying by HeadSerial gives each sensor its own stored values. The key must be set before
        ' any value is read or written.
        Settings.SettingsKey = HeadSerial
        ' This is the same object as Settings, cast to reach the typed properties.
        plus2formSettings = CType(Settings, My.MySettings)
        ' SelectedIndex is -1 when no tab is selected. In that case the stored tab is left
        ' unchanged.
        If Not MainTabCTRL.SelectedIndex < 0 Then plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex
        plus2formSettings.NumberSelected = NumberCHKBX.Checked
        plus2formSettings.TrendSelected = TrendCHKBX.Checked
        plus2formSettings.NeedleSelected = NeedleCHKBX.Checked
        plus2formSettings.BarsSelected = BarsCHKBX.Checked
        plus2formSettings.DisplayMode = DisplayMode
        plus2formSettings.StatHours = StatHoursTXT.Text
        plus2formSettings.StatMin = StatMinTXT.Text
        plus2formSettings.StatSec = StatSecTXT.Text
        ' The duration is kept in seconds: 1 h, 2 min, 3 s gives 3600 + 120 + 3 = 3723. Text that
        ' is empty or not numeric counts as zero. CInt rounds fractional seconds.
        plus2formSettings.StatDuration = CInt(Val(plus2formSettings.StatHours) * 3600.0 + Val(plus2formSettings.StatMin) * 60.0 + Val(plus2formSettings.StatSec))
        plus2formSettings.DirectoryFileStat = SaveStatDir
        ' An index of -1 means nothing is chosen, and no mode is stored. Modes 1 and 3 share
        ' PowerFitStatMode and mode 2 uses EnergyStatMode. Any other mode stores neither.
        If Not StatModeCMB.SelectedIndex < 0 Then
            If MeasureMode = 1 Or MeasureMode = 3 Then plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
            If MeasureMode = 2 Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        End If
        plus2formSettings.AccAccSelected = AccAccCHBX.Checked
        plus2formSettings.AccNatSelected = AccNaturalCHBX.Checked
        ' With no TrendGraph, the stored graph values are left unchanged.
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
        ' With no EnergyFitChart, the stored energy axis values are left unchanged.
        If EnergyFitChart IsNot Nothing Then
            plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
            plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
            plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        End If
        plus2formSettings.MultiplyFactor = MultiplyFactor
        plus2formSettings.CalDueCHBX = CalDueCHBX.Checked
        plus2formSettings.ProcessLimMax = LimitsMaxTXT.Text
        plus2formSettings.ProcessLimMin = LimitsMINTXT.Text
        ' Until Save runs, the values above exist only in memory under this key.
        Settings.Save()
    End Sub

    Private Sub ApplySettingsPlus2Form()
        ' Reload must follow the key change. Without it, values read or written in memory under a
        ' previous serial would be applied to this sensor.
        Settings.SettingsKey = HeadSerial
        Settings.Reload()
        plus2formSettings = CType(Settings, My.MySettings)
        MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
        NumberCHKBX.Checked = plus2formSettings.NumberSelected
        TrendCHKBX.Checked = plus2formSettings.TrendSelected
        NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
        BarsCHKBX.Checked = plus2formSettings.BarsSelected
        DisplayMode = plus2formSettings.DisplayMode
        ' Natural mode is applied before accelerated mode. Only the natural checkbox decides
        ' PowerAccelerationStatus below.
        AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
        AccAccCHBX.Checked = plus2formSettings.AccAccSelected
        If AccNaturalCHBX.Checked Then
            PowerAccelerationStatus = False
        Else
            PowerAccelerationStatus = True
        End If
        StatHoursTXT.Text = plus2formSettings.StatHours
        StatMinTXT.Text = plus2formSettings.StatMin
        StatSecTXT.Text = plus2formSettings.StatSec
        ' The combo box and StatMode both take the PowerFitStatMode index, so they stay in step.
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        StatDuration = plus2formSettings.StatDuration
        StatMode = plus2formSettings.PowerFitStatMode
        SaveStatDir = plus2formSettings.DirectoryFileStat
        ' MulFactorTXT is filled from the restored value so the field matches MultiplyFactor.
        MultiplyFactor = plus2formSettings.MultiplyFactor
        MulFactorTXT.Text = MultiplyFactor.ToString()
        CalDueCHBX.Checked = plus2formSettings.CalDueCHBX
        LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
        LimitsMINTXT.Text = plus2formSettings.ProcessLimMin
        ' This handles pending window messages, so events queued by the assignments above run
        ' before the range is applied.
        Application.DoEvents()
        ' Any stored gain other than 1 selects range 10, so only gains 1 and 10 are ever applied.
        If plus2formSettings.SelectedGain = 1 Then
            Gain = 1
            SelectedGain = 1
            Range1.CheckState = CheckState.Checked
        Else
            Gain = 10
            SelectedGain = 10
            Range10.CheckState = CheckState.Checked
        End If
        ' The samples and statistics controls get the same gain as the form, set after the range
        ' checkbox.
        PcPlugV2Samples1.SelectedGain = SelectedGain
        StatisticsCTRL1.Gain = SelectedGain
    End Sub

End Class
