' Holds the settings side of PcLinkFORM: the events it raises, the values a caller passes in
' (communication handle, device serial and number) and the properties for head identity,
' measurement unit, gain, statistics and display mode. Several setters also push the new value
' into child controls (PcLinkSamples1, StatisticsCTRL1, DataLogging1, TrendGraph, EnergyFitChart)
' or refresh the labels on screen, so those controls stay in step with the form's fields. Saved
' settings are kept per head, because SaveSettingsPlus2Form and ApplySettingsPlus2Form both key
' the settings store by HeadSerial, so HeadSerial must be set before either runs. Saving copies
' control states into the settings and writes them, and applying reloads them and copies a subset
' back into controls and properties.
Imports GALILEO.ManometerSIM
Imports GALILEO.MeasureMode04Elab

Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

#Region " Eredita dalla form chiamante "

    'chiede alla Form chiamante handle porta seriale e serial number Base

#End Region

#Region "Form Limited Use Variables, Objects & Controls Definition"

    'Funzioni differenti Energy-FIT

    '= E, Ws, Pa, Nat/m3, d°,
    '= micro mili k
    'x Ws samplemultiplyfactor = 0.01

    '*************************************************
    ' Eventi
    '*************************************************

    '   Returns samples. 
    Public Event SetMiniatureData As SetMiniatureDataEventHandler
    Public Event Device_Disconnected As Device_DisconnectedEventHandler
    Public Event FormClosedDeviceInserted As FormClosedDeviceInsertedEventHandler
    Public Event MeClosed As MeClosedEventHandler
    Public Event HighligthInStart As HighligthInStartEventHandler

#End Region

#Region "Proprieta' con validazione dati"

    ''' <summary>
    ''' Write-only input from the calling form; the value is stored in COMHandle with no check and
    ''' is not passed to any control here.
    ''' </summary>
    Public WriteOnly Property CommunicationHandle() As Integer
        Set(ByVal Value As Integer)
            COMHandle = Value
        End Set
    End Property

    '***************************************************
    ' Device Serial Number
    '***************************************************

    Public WriteOnly Property DeviceSerial() As String
        Set(ByVal Value As String)
            _deviceserial = Value
        End Set
    End Property

    Public WriteOnly Property DeviceNumber() As Integer
        Set(ByVal Value As Integer)
            _devicenumber = Value
        End Set
    End Property

    Public Property HeadSerial() As String
        Get
            Return _headserial
        End Get
        Set(ByVal Value As String)
            _headserial = Value
        End Set
    End Property

    Public Property HeadName() As String
        Get
            Return _headname
        End Get
        Set(ByVal Value As String)
            _headname = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds a numeric format string, which is passed to ToString for the displayed sample and
    ''' handed to TrendGraph as its precision.
    ''' </summary>
    Public Property Decimals() As String
        Get
            Return _decimals
        End Get
        Set(ByVal VALUE As String)
            _decimals = VALUE
            ' Only measure modes 2 and 3 redraw the number labels at once, from the last EnergyFIT
            ' sample; in any other mode the labels keep their current text.
            If MeasureMode = 2 Or MeasureMode = 3 Then
                Number.NumericValueLBL.Text = Me.LastEnergyFITValue1.samplevalue.ToString(_decimals)
                Graphnumber.NumValueLBL.Text = Me.LastEnergyFITValue1.samplevalue.ToString(_decimals)
            End If
            ' TrendGraph gets the raw format string in every measure mode, not only in modes 2 and
            ' 3.
            TrendGraph.Precision = VALUE
        End Set
    End Property

    Public Property MeasureUnit() As String
        Get
            Return _measureunit
        End Get
        Set(ByVal Value As String)
            _measureunit = Value

            ' The field is assigned before these two calls, so anything they read through it
            ' already sees the new unit.
            DefineMeasurementUnit()

            SetGainsOnMeasureMode()

            ' Prefix and unit are joined only after the two calls above, so the controls get
            ' whatever prefix is current at that point; for example prefix "k" and unit "Ws" give
            ' "kWs".
            StatisticsCTRL1.MeasureUnit = Me.MeasureUnitPrefix & _measureunit
            EnergyFitChart.MeasureUnit = Me.MeasureUnitPrefix & _measureunit
            TrendGraph.MeasureUnit = Me.MeasureUnitPrefix & _measureunit
        End Set
    End Property

    ''' <summary>
    ''' Setting the prefix alone only stores it; the controls show it the next time MeasureUnit is
    ''' set.
    ''' </summary>
    Public Property MeasureUnitPrefix() As String
        Get
            Return _measureunitprefix
        End Get
        Set(ByVal Value As String)
            _measureunitprefix = Value
        End Set
    End Property


    '***************************************************
    ' Sample Multiply Factor
    ' 1 Ws = 100 dWs --> samplemultiplyfactor = 10. 
    ' 1 Natm3 = 100000 µNatm3 --> samplemultiplyfactor = 100000.
    '***************************************************  

    Public Property SampleMultiplyFactor() As Double
        Get
            Return _samplemultiplyfactor
        End Get
        Set(ByVal Value As Double)
            _samplemultiplyfactor = Value
            ' StatisticsCTRL1 gets its own copy of the factor at each assignment, so later changes
            ' must go through this property to reach it.
            StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
        End Set
    End Property

    '******************************************************************
    '   Gain and StatMode
    '   
    '   Ogni unità di misura possiede il proprio gain che ne ottimizza la 
    '   risoluzione senza perdere range di misurazione.
    '   Infatti per misurare tutto il range della variabile E in Ws
    '   servirebbe una variabile da UInt64 anche se poco poco significative ( 0 to 1.8 E19).
    '   In realta' ogni esperimento raggiunge 1.8 E07 = 18 milioni perciò basta un UInt32
    '   02.06.2006 cambiata la risoluzione in deciWs , Uint32 masimo = 4.2 E9 = 4200 MJoule
    '   L'unita' piu' logica per i gain risulta essere kWs quindi .
    '   Ponendo _EnergyMode = 1 = kWs let GainWs = 1000

    Public Property Gain() As Integer
        Get
            Return _gain
        End Get
        Set(ByVal Value As Integer)
            _gain = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain storage; no control is told about a change.
    ''' </summary>
    Public Property SelectedGain() As Integer
        Get
            Return _selectedgain
        End Get
        Set(ByVal Value As Integer)
            _selectedgain = Value
        End Set
    End Property

    '   N.B. indica il numero campioni x ogni statistica quindi la durata di ogni statistica
    '
    '   N.B. FANNO RIFERIMENTO A CHANNEL N (0 -9) 
    '   pcLinkFORM ha come riferimento sempre il canale selezionato.

    Public Property StatMode() As Integer
        Get
            Return _statmode
        End Get
        Set(ByVal Value As Integer)
            _statmode = Value
        End Set
    End Property

    ''' <summary>
    ''' When it comes from saved settings this is a number of seconds, built from the hours, minutes
    ''' and seconds fields by the save path.
    ''' </summary>
    Public Property StatDuration() As Integer
        Get
            Return _statduration
        End Get
        Set(ByVal Value As Integer)
            _statduration = Value
        End Set
    End Property

    Public Property SaveStatDir() As String
        Get
            Return _savestatdir
        End Get
        Set(ByVal Value As String)
            _savestatdir = Value
            ' Forwarded so that StatisticsCTRL1 writes its statistics files to the same directory.
            StatisticsCTRL1.SaveFileStatDirectory = Value
        End Set
    End Property

    Public Property DisplayMode() As Integer
        Get
            Return _displaymode
        End Get
        Set(ByVal Value As Integer)
            _displaymode = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimals and SaveSettingsPlus2Form branch on this value, and the setter keeps the three
    ''' child controls on the same mode.
    ''' </summary>
    Public Property MeasureMode() As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal Value As Integer)
            _measuremode = Value
            PcLinkSamples1.MeasureMode = Value
            StatisticsCTRL1.MeasureMode = Value
            DataLogging1.MeasureMode = Value
        End Set
    End Property

    Public Property Termi() As Boolean
        Get
            Return _termi
        End Get
        Set(ByVal Value As Boolean)
            _termi = Value
            ' The samples control gets the same flag at each assignment.
            PcLinkSamples1.TERMI = _termi  ' Passato anche al control Main
        End Set
    End Property


#End Region

#Region " Form Properties & Method "

    ''' <summary>
    ''' Creates one My.MySettings instance on first access and returns that same instance
    ''' afterwards, so the key set by either settings method stays on the object the other one uses.
    ''' </summary>
    Private ReadOnly Property Settings() As System.Configuration.ApplicationSettingsBase
        Get
            If _settings Is Nothing Then
                _settings = New My.MySettings
            End If
            Return _settings
        End Get
    End Property 'Settings
    Private Sub SaveSettingsPlus2Form()
        ' Keying by HeadSerial gives each head its own stored set of values.
        Settings.SettingsKey = Me.HeadSerial ' Set key for settings.
        ' Points at the same object as Settings, so every write through plus2formSettings below is
        ' what Settings.Save persists at the end.
        plus2formSettings = Settings
        ' With no tab selected the index is -1, and the stored tab index is left as it was.
        If MainTabCTRL.SelectedIndex >= 0 Then
            plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex
        End If

        plus2formSettings.NumberSelected = Me.NumberCHKBX.Checked
        plus2formSettings.TrendSelected = Me.TrendCHKBX.Checked
        plus2formSettings.NeedleSelected = Me.NeedleCHKBX.Checked
        plus2formSettings.BarsSelected = Me.BarsCHKBX.Checked
        plus2formSettings.DisplayMode = Me.DisplayMode
        '***************************
        ' STATISTICS SECTION
        '***************************
        plus2formSettings.StatHours = Me.StatHoursTXT.Text
        plus2formSettings.StatMin = Me.StatMinTXT.Text
        plus2formSettings.StatSec = Me.StatSecTXT.Text
        ' An empty or non-numeric field counts as 0. For example, 1 h, 2 min and 3 s give 1*3600 +
        ' 2*60 + 3 = 3723 seconds.
        plus2formSettings.StatDuration = Val(plus2formSettings.StatHours) * 3600 + Val(plus2formSettings.StatMin) * 60 + Val(plus2formSettings.StatSec)

        plus2formSettings.DirectoryFileStat = SaveStatDir
        ' A negative index means no statistics mode is chosen, so neither stored mode is changed.
        If Me.StatModeCMB.SelectedIndex < 0 Then
        Else
            ' Measure modes 1 and 3 share the PowerFit slot and mode 2 uses the Energy slot; any
            ' other measure mode stores no statistics mode.
            If Me.MeasureMode = 1 Or Me.MeasureMode = 3 Then
                plus2formSettings.PowerFitStatMode = Me.StatModeCMB.SelectedIndex
            End If
            If Me.MeasureMode = 2 Then
                plus2formSettings.EnergyStatMode = Me.StatModeCMB.SelectedIndex
            End If
        End If
        plus2formSettings.AccAccSelected = Me.AccAccCHBX.Checked
        plus2formSettings.AccNatSelected = Me.AccNaturalCHBX.Checked
        ' When the trend graph does not exist its stored limits and interval keep their previous
        ' values.
        If TrendGraph IsNot Nothing Then
            plus2formSettings.GraphYMax = Me.TrendGraph.YMax_TXTBX.Text
            plus2formSettings.GraphYMin = Me.TrendGraph.YMin_TXTBX.Text
            plus2formSettings.GraphXMinHour = Me.TrendGraph.GraphXMinH_TXT.Text
            plus2formSettings.GraphXMinMin = Me.TrendGraph.GraphXMinM_TXT.Text
            plus2formSettings.GraphXMinSec = Me.TrendGraph.GraphXMinS_TXT.Text
            plus2formSettings.GraphXMaxHour = Me.TrendGraph.GraphXMaxH_TXT.Text
            plus2formSettings.GraphXMaxMin = Me.TrendGraph.GraphXMaxM_TXT.Text
            plus2formSettings.GraphXMaxSec = Me.TrendGraph.GraphXMaxS_TXT.Text
            plus2formSettings.GraphAutosizeCHBX = Me.TrendGraph.AutosizeCHBX.Checked
            plus2formSettings.XCMBOXIndex = Me.TrendGraph.XXIntervalCMBOX.SelectedIndex
        End If

        ' As with the trend graph, the energy chart's stored values are kept when the chart is
        ' absent.
        If EnergyFitChart IsNot Nothing Then
            plus2formSettings.EnergyGraphAutosizeCHBX = Me.EnergyFitChart.AutosizeCHBX.Checked
            plus2formSettings.EnergyGraphXmin = Me.EnergyFitChart.XMin_TXT.Text
            plus2formSettings.EnergyGraphXmax = Me.EnergyFitChart.XMax_TXT.Text
        End If

        plus2formSettings.MultiplyFactor = Me.MultiplyFactor
        plus2formSettings.ProcessLimMax = Me.LimitsMaxTXT.Text
        plus2formSettings.ProcessLimMin = Me.LimitsMINTXT.Text

        ' Until this call every change above lives only in the in-memory settings object.
        Settings.Save()
    End Sub
    Private Sub ApplySettingsPlus2Form()
        ' The key must be set before Reload so that the values read back are the ones saved for
        ' this head.
        Settings.SettingsKey = Me.HeadSerial ' Set key for settings.
        ' Reload drops any in-memory changes that were not saved and reads the last saved values
        ' for the current key.
        Settings.Reload()  'Load last saved settings for Head1 .
        plus2formSettings = Settings
        ' Controls are set from the stored values, which raises whatever change handlers they
        ' have, so a state reached here can differ from the bare stored values.
        Me.MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
        Me.NumberCHKBX.Checked = plus2formSettings.NumberSelected
        Me.TrendCHKBX.Checked = plus2formSettings.TrendSelected
        Me.NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
        Me.BarsCHKBX.Checked = plus2formSettings.BarsSelected
        ' Goes through the property, which only stores the mode and forwards it to no control.
        Me.DisplayMode = plus2formSettings.DisplayMode
        Me.AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
        Me.AccAccCHBX.Checked = plus2formSettings.AccAccSelected
        '***************************
        ' STATISTICS SECTION
        '***************************
        Me.StatHoursTXT.Text = plus2formSettings.StatHours
        Me.StatMinTXT.Text = plus2formSettings.StatMin
        Me.StatSecTXT.Text = plus2formSettings.StatSec
        ' The stored value must be a valid item index for StatModeCMB, or the ComboBox throws
        ' ArgumentOutOfRangeException; this method reads only PowerFitStatMode, whatever the
        ' measure mode.
        Me.StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        ' The saved seconds total is used directly and is not recomputed from the three text
        ' fields just filled.
        Me.StatDuration = plus2formSettings.StatDuration
        Me.StatMode = plus2formSettings.PowerFitStatMode
        ' Setting through the property also hands the directory to StatisticsCTRL1.
        Me.SaveStatDir = plus2formSettings.DirectoryFileStat

        Me.MultiplyFactor = plus2formSettings.MultiplyFactor
        ' The text box shows the restored factor as formatted by ToString with the current
        ' culture.
        Me.MulFactorTXT.Text = Me.MultiplyFactor.ToString()
        Me.LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
        Me.LimitsMINTXT.Text = plus2formSettings.ProcessLimMin
    End Sub

#End Region

End Class
