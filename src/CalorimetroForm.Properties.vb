' Holds the calorimeter form's configuration, saves and restores its per-sensor-head screen
' settings, and opens the serial link to the sensor head. Several setters pass the new value
' straight on to child controls (samples, statistics, data logging, graphs) so they stay in step
' with the form. Settings are stored under the key held in HeadSerial, which
' OpenCommunicationCalorimetro fills from the device reply, so a head's own settings are reached
' only once that call has run or HeadSerial has been set directly. Each failure while connecting
' shows an error, sets GlobalErrorFlag and closes the form.
Imports System.Threading
Imports System.Configuration


Partial Public Class CalorimetroForm
    Inherits Form

    'Define Events and Event handler methods
    '=========================================

    Public WriteOnly Property CommunicationHandle() As Integer
        Set(value As Integer)
            ' Write-only: the value is kept in COMHandle, the handle that every FT_ call in
            ' OpenCommunicationCalorimetro uses.
            COMHandle = value
        End Set
    End Property
    Public WriteOnly Property DeviceSerial() As String
        Set(value As String)
            ' Read back only by the Activated handler, which raises HighligthInStart with it.
            _deviceserial = value
        End Set
    End Property
    Public WriteOnly Property DeviceNumber() As Integer
        Set(value As Integer)
            _devicenumber = value
        End Set
    End Property
    Public Property HeadSerial() As String
        Get
            Return _headserial
        End Get
        Set(value As String)
            _headserial = value
        End Set
    End Property
    Public Property HeadName() As String
        Get
            Return _headname
        End Get
        Set(value As String)
            _headname = value
        End Set
    End Property
    Public Property Decimals() As String
        Get
            Return _decimals
        End Get
        Set(value As String)
            ' The value is a .NET numeric format string used with ToString, so for example "0.000"
            ' shows 1.23456 as "1.235".
            Me._decimals = value
            ' In Energy (2) and Fit (3) modes both number displays show the last energy/fit
            ' sample, so they are reformatted at once. In Power mode the labels are not touched
            ' here.
            If Me.MeasureMode = 2 Or Me.MeasureMode = 3 Then
                Me.Number.NumericValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(Me._decimals)
                Me.Graphnumber.NumValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(Me._decimals)
            End If
            ' The trend graph gets the new precision in every mode.
            Me.TrendGraph.Precision = value
        End Set
    End Property
    Public Property MeasureUnit() As String
        Get
            Return _measureunit
        End Get
        Set(value As String)
            _measureunit = value
            ' Runs before the prefix is read, so the labels below use whatever prefix is current
            ' once it returns.
            DefineMeasurementUnit()
            ' The controls get prefix and unit joined, for example prefix "m" and unit "W" give
            ' "mW".
            Me.StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & _measureunit
            EnergyFitChart.MeasureUnit = MeasureUnitPrefix & _measureunit
            Me.TrendGraph.MeasureUnit = MeasureUnitPrefix & _measureunit
        End Set

    End Property
    Public Property MeasureUnitPrefix() As String
        Get
            Return _measureunitprefix
        End Get
        Set(value As String)
            ' Setting the prefix alone does not refresh the child controls. They only get it the
            ' next time MeasureUnit is set.
            _measureunitprefix = value
        End Set
    End Property
    Public Property SampleMultiplyFactor() As Double
        Get
            Return _samplemultiplyfactor
        End Get
        Set(value As Double)
            _samplemultiplyfactor = value
            ' The statistics control gets the same factor so its results match the form's scaling.
            StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
        End Set
    End Property
    Public Property Gain() As Integer
        Get
            Return _gain
        End Get
        Set(value As Integer)
            _gain = value
        End Set
    End Property
    Public Property SelectedGain() As Integer
        Get
            Return _selectedgain
        End Get
        Set(value As Integer)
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
            ' The directory is forwarded so the statistics control writes its files there.
            StatisticsCTRL1.SaveFileStatDirectory = value
        End Set
    End Property
    ''' <summary>
    ''' Specifies if the main visualization has to be made with the number is equal to 0 or with the trend graph
    ''' equal to 1.
    ''' </summary>
    Public Property DisplayMode() As Integer
        Get
            Return _displaymode
        End Get
        Set(value As Integer)
            ' Only stores the choice. Nothing in this setter switches the visible view.
            _displaymode = value
        End Set
    End Property
    ''' <summary>
    ''' Return the mode with which the calorimeter is working. Can assume the value of:
    ''' 1 Power
    ''' 2 Energy
    ''' 3 Fit 
    ''' </summary>
    Public Property MeasureMode() As Integer
        Get
            Return _measuremode
        End Get
        Set(value As Integer)
            ' The samples, statistics and data-logging controls are all updated so they agree with
            ' the form. The Decimals setter also reads this value to decide whether to refresh the
            ' number labels.
            Me._measuremode = value
            Me.CalorimetroSamples1.MeasureMode = value
            Me.StatisticsCTRL1.MeasureMode = value
            Me.DataLogging1.MeasureMode = value
        End Set
    End Property
    Public Property Termi() As Boolean
        Get
            Return _termi
        End Get
        Set(value As Boolean)
            Me._termi = value
            ' Forwarded to the samples control under the name TERMI.
            CalorimetroSamples1.TERMI = Me._termi
        End Set

    End Property

    'Settings management
    '==============================================
    Private ReadOnly Property Settings() As ApplicationSettingsBase
        Get
            ' Created on first use and then reused, so every later call works on the same settings
            ' object and its current SettingsKey.
            If _settings Is Nothing Then _settings = New My.MySettings()
            Return _settings
        End Get
    End Property
    Private Sub SaveSettingsPlus2Form()
        ' Keying by the head serial gives each sensor head its own stored settings.
        ' ApplySettingsPlus2Form sets the same key, so a head gets back what was saved for it.
        Settings.SettingsKey = HeadSerial
        ' plus2formSettings refers to the cached settings object, so the assignments below are
        ' what Settings.Save writes.
        plus2formSettings = Settings
        ' SelectedIndex is -1 when no tab is selected. The stored tab is then left at its previous
        ' value.
        If Not MainTabCTRL.SelectedIndex < 0 Then plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex
        plus2formSettings.NumberSelected = Me.NumberCHKBX.Checked
        plus2formSettings.TrendSelected = Me.TrendCHKBX.Checked
        plus2formSettings.NeedleSelected = Me.NeedleCHKBX.Checked
        plus2formSettings.BarsSelected = Me.BarsCHKBX.Checked
        plus2formSettings.DisplayMode = DisplayMode
        plus2formSettings.StatHours = Me.StatHoursTXT.Text
        plus2formSettings.StatMin = Me.StatMinTXT.Text
        plus2formSettings.StatSec = Me.StatSecTXT.Text
        ' The duration is stored in seconds. For example, 1 h 2 min 3 s gives 3600 + 120 + 3 =
        ' 3723. Empty or non-numeric text counts as zero.
        plus2formSettings.StatDuration = CInt(Val(plus2formSettings.StatHours) * 3600.0R + Val(plus2formSettings.StatMin) * 60.0R + Val(plus2formSettings.StatSec))
        plus2formSettings.DirectoryFileStat = Me.SaveStatDir
        ' The statistics mode is kept per measurement family: Power and Fit share
        ' PowerFitStatMode, and Energy uses EnergyStatMode. A combo with no selection (-1) leaves
        ' both unchanged.
        If Not StatModeCMB.SelectedIndex < 0 Then
            If MeasureMode = 1 Or MeasureMode = 3 Then plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
            If MeasureMode = 2 Then plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
        End If

        plus2formSettings.AccAccSelected = Me.AccAccCHBX.Checked
        plus2formSettings.AccNatSelected = Me.AccNaturalCHBX.Checked
        ' The graph controls are checked for Nothing first. If a graph is absent, its stored
        ' values keep their earlier contents.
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
            ' Unlike the tab and statistics combos, this index is stored even when it is -1.
            plus2formSettings.XCMBOXIndex = TrendGraph.XXIntervalCMBOX.SelectedIndex
        End If
        If EnergyFitChart IsNot Nothing Then
            plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
            plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
            plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
        End If
        plus2formSettings.MultiplyFactor = MultiplyFactor
        plus2formSettings.ProcessLimMax = Me.LimitsMaxTXT.Text
        plus2formSettings.ProcessLimMin = Me.LimitsMINTXT.Text

        ' Writes every value above under the current SettingsKey, the head serial set at the
        ' start.
        Settings.Save()
    End Sub
    Private Sub ApplySettingsPlus2Form()
        Settings.SettingsKey = HeadSerial
        ' Reload rereads the stored values for the key just set. Without it, values still in
        ' memory from an earlier key would be applied.
        Settings.Reload()
        plus2formSettings = Settings
        Me.MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
        Me.NumberCHKBX.Checked = plus2formSettings.NumberSelected
        Me.TrendCHKBX.Checked = plus2formSettings.TrendSelected
        Me.NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
        Me.BarsCHKBX.Checked = plus2formSettings.BarsSelected
        DisplayMode = plus2formSettings.DisplayMode
        Me.AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
        Me.AccAccCHBX.Checked = plus2formSettings.AccAccSelected
        Me.StatHoursTXT.Text = plus2formSettings.StatHours
        Me.StatMinTXT.Text = plus2formSettings.StatMin
        Me.StatSecTXT.Text = plus2formSettings.StatSec
        StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
        ' The duration comes from the stored seconds total, not from the hour, minute and second
        ' text just restored.
        StatDuration = plus2formSettings.StatDuration
        StatMode = plus2formSettings.PowerFitStatMode
        SaveStatDir = plus2formSettings.DirectoryFileStat
        MultiplyFactor = plus2formSettings.MultiplyFactor
        ' The text box shows the factor through ToString, so its format follows the current
        ' culture.
        Me.MulFactorTXT.Text = MultiplyFactor.ToString
        Me.LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
        Me.LimitsMINTXT.Text = plus2formSettings.ProcessLimMin

    End Sub
    Private Sub OpenCommunicationCalorimetro(LP_dev_serialnumber As String)
        Dim byteswritten As Integer
        Dim bytesinqueue As Integer = 0
        Dim bytesread As Integer = 0
        Dim STATUS As UInt16
        Dim STATusbinary As String
        Dim head_name As String

        'Open Communication and set Comm parameters
        FT_Status = FT_OpenBySerialNumber(LP_dev_serialnumber, 1, COMHandle)
        ' A nonzero status from the open is treated as failure, and the form closes before any
        ' port setup.
        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        ' Port setup: 9600 baud, 8 data bits, no flow control, and timeouts of 500 ms for reads
        ' and 100 ms for writes.
        FT_Status = FT_SetBaudRate(COMHandle, 9600)
        ' The status codes are ORed together, so one nonzero result from any step makes the total
        ' nonzero. For example 0 Or 4 Or 0 gives 4. A single check below then covers all of these
        ' steps.
        FT_Status = FT_Status Or FT_SetDataCharacteristics(COMHandle, 8, 0, 0)
        FT_Status = FT_Status Or FT_SetFlowControl(COMHandle, 0, 0, 0)
        FT_Status = FT_Status Or FT_SetTimeouts(COMHandle, 500, 100)
        ' The purge clears both the receive and transmit buffers, so stale bytes don't mix into the
        ' first reply.
        FT_Status = FT_Status Or FT_Purge(COMHandle, FT_PURGE_RX Or FT_PURGE_TX)

        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        byteswritten = 0

        bytesinqueue = 0
        Dim rdata2 As String = Space(9)

        bytesread = 0
        FT_Read_String(COMHandle, rdata2, bytesinqueue, bytesread)

        'Request status
        FT_Status = FT_Write_String(COMHandle, "*STATUS:", 8, byteswritten)
        ' The 50 ms pause gives the sensor time to answer before the queue is measured. Bytes that
        ' arrive after that are not read by this request.
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, bytesinqueue)
        ' The buffer is sized to exactly the queued byte count. If nothing arrived it is empty,
        ' and the whitespace check below treats that as a failure.
        rdata2 = Space(bytesinqueue)
        FT_Status = FT_Read_String(COMHandle, rdata2, bytesinqueue, bytesread)
        If String.IsNullOrWhiteSpace(rdata2) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If
        ' The first three reply characters are read as a decimal number, and the number is written
        ' as an 8-digit binary string. For example "036" gives 36 and then "00100100". A reply
        ' shorter than three characters, or one that is not a number, throws here.
        STATUS = CUShort(Convert.ToInt16(rdata2.Substring(0, 3)))
        STATusbinary = Convert.ToString(CInt(STATUS), 2).PadLeft(8, "0"c)  'convert to a binary array
        ' Index 5 of the padded string is the bit worth 4. In the example "00100100" it is "1", so
        ' the head is queried. Otherwise the error path closes the form.
        If STATusbinary(5) = "1" Then
            'Request Head name
            FT_Status = FT_Write_String(COMHandle, "*HEADN:", 7, byteswritten)
            Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(COMHandle, bytesinqueue)
            rdata2 = Space(bytesinqueue)
            FT_Status = FT_Read_String(COMHandle, rdata2, bytesinqueue, bytesread)
            If String.IsNullOrWhiteSpace(rdata2) Then
                MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub
            End If
            ' A further 50 ms pause after reading, before the next command is sent.
            Thread.Sleep(50)
            'Parsing Head Name
            head_name = rdata2.Substring(0, 8)
            HeadName = head_name

            'Request Head Serial Number
            FT_Status = FT_Write_String(COMHandle, "*SERNU:", 7, byteswritten)
            Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(COMHandle, bytesinqueue)
            rdata2 = Space(bytesinqueue)
            FT_Status = FT_Read_String(COMHandle, rdata2, bytesinqueue, bytesread)
            If String.IsNullOrWhiteSpace(rdata2) Then
                MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub
            End If

            Thread.Sleep(50)
            'Parsing Head Serial Number
            HeadSerial = rdata2.Substring(0, 6)
            ' The title is built from the fields just filled in by the two replies.
            Me.Text = "GALILEO      Sensor Name: " & _headname & "  Sensor Serial Number: " & _headserial
        Else
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
        End If

    End Sub

    Private Sub PcPlugForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Raised each time the form is activated, not only when it is first shown, and it passes
        ' the serial given through DeviceSerial.
        RaiseEvent HighligthInStart(_deviceserial)
    End Sub

End Class
