' Holds the options a host sets on this sensor window, persists and restores those options per
' sensor head, and opens the serial link to the sensor. Several setters (MeasureMode, MeasureUnit,
' Decimals, Termi, SaveStatDir, SampleMultiplyFactor) pass the new value straight on to the
' statistics, trend, energy or sample controls, so the child controls stay in step with the form.
' OpenCommunicationPCPlug configures the port and then queries the sensor for its status, name and
' serial number. The serial it stores in HeadSerial becomes the key under which
' SaveSettingsPlus2Form and ApplySettingsPlus2Form keep their values. Each failure that the
' connection code checks for shows an error box, sets GlobalErrorFlag and closes the form.
Imports LBIndustrialCtrls
Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Raised on every activation of the form, carrying the serial stored through DeviceSerial, so
   ''' listeners learn which device window came to the front.
   ''' </summary>
   Public Event HighligthInStart As HighligthInStartEventHandler
   ''' <summary>
   ''' The handle is stored in COMHandle. OpenCommunicationPCPlug passes COMHandle to the open call
   ''' and then uses it for every later port call.
   ''' </summary>
   Public WriteOnly Property CommunicationHandle() As Integer
      Set(ByVal value As Integer)
         COMHandle = value
      End Set
   End Property
   Public WriteOnly Property DeviceSerial() As String
      Set(ByVal value As String)
         _deviceserial = value
      End Set
   End Property
   Public WriteOnly Property DeviceNumber() As Integer
      Set(ByVal value As Integer)
         _devicenumber = value
      End Set
   End Property
   Public Property HeadSerial() As String
      Get
         Return _headserial
      End Get
      Set(ByVal value As String)
         _headserial = value
      End Set
   End Property
   Public Property HeadName() As String
      Get
         Return _headname
      End Get
      Set(ByVal value As String)
         _headname = value
      End Set
   End Property
	''' <summary>
	''' The value is used as a .NET numeric format string. For example, "0.00" shows 3.14159 as
	''' "3.14".
	''' </summary>
	Public Property Decimals() As String
		Get
			Return _decimals
		End Get
		Set(ByVal value As String)
			_decimals = value
			' Only in measure modes 2 and 3 are the two number labels reformatted at once, using
			' the last energy sample. The trend graph always gets the new precision.
			If MeasureMode = 2 Or MeasureMode = 3 Then
				Number.NumericValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
				Graphnumber.NumValueLBL.Text = LastEnergyFITValue1.samplevalue.ToString(_decimals)
			End If
			TrendGraph.Precision = value
		End Set
	End Property
	''' <summary>
	''' DefineMeasurementUnit and SetGainsOnMeasureMode run before the unit reaches the child
	''' controls. Each child control gets the prefix joined to the unit, so prefix "m" with unit "W"
	''' gives "mW".
	''' </summary>
	Public Property MeasureUnit() As String
		Get
			Return _measureunit
		End Get
		Set(ByVal value As String)
			_measureunit = value
			'nuova per 0-20mA
			DefineMeasurementUnit()
			SetGainsOnMeasureMode()
			StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix + _measureunit
			EnergyFitChart.MeasureUnit = MeasureUnitPrefix + _measureunit
			TrendGraph.MeasureUnit = MeasureUnitPrefix + _measureunit
		End Set
	End Property
	Public Property MeasureUnitPrefix() As String
		Get
			Return _measureunitprefix
		End Get
		Set(ByVal value As String)
			_measureunitprefix = value
		End Set
	End Property
	Public Property SampleMultiplyFactor() As Double
		Get
			Return _samplemultiplyfactor   'The multiply factor is returned
		End Get
		Set(ByVal value As Double)
			_samplemultiplyfactor = value
			StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
		End Set
	End Property
	Public Property Gain() As Integer
		Get
			Return _gain
		End Get
		Set(ByVal value As Integer)
			_gain = value
		End Set
	End Property
	Public Property SelectedGain() As Integer    'THIS IS THE CURRENT GAIN
		Get
			Return _selectedgain
		End Get
		Set(ByVal value As Integer)
			_selectedgain = value
		End Set
	End Property
	Public Property StatMode() As Integer
		Get
			Return _statmode
		End Get
		Set(ByVal value As Integer)
			_statmode = value
		End Set
	End Property
	Public Property StatDuration() As Integer
		Get
			Return _statduration
		End Get
		Set(ByVal value As Integer)
			_statduration = value
		End Set
	End Property
	Public Property SaveStatDir() As String
		Get
			Return _savestatdir
		End Get
		Set(ByVal value As String)
			_savestatdir = value
			StatisticsCTRL1.SaveFileStatDirectory = value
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
	''' <summary>
	''' The setter copies the mode into the samples, statistics and logging controls, so those
	''' controls follow the same mode as the form.
	''' </summary>
	Public Property MeasureMode() As Integer
		Get
			Return _measuremode
		End Get
		Set(ByVal value As Integer)
			_measuremode = value
			PcPlugSamples1.MeasureMode = value
			StatisticsCTRL1.MeasureMode = value
			DataLogging1.MeasureMode = value
		End Set
	End Property
	''' <summary>
	''' The setter forwards the flag to PcPlugSamples1.TERMI.
	''' </summary>
	Public Property Termi() As Boolean
		Get
			Return _termi
		End Get
		Set(ByVal value As Boolean)
			_termi = value
			PcPlugSamples1.TERMI = _termi
		End Set
	End Property
#Region " MY SETTINGS "
	''' <summary>
	''' The settings object is created on first use and then reused. Its SettingsKey decides which
	''' stored set of values is read or written.
	''' </summary>
	Private ReadOnly Property Settings As System.Configuration.ApplicationSettingsBase
		Get
			If _settings Is Nothing Then
				_settings = New My.MySettings()
			End If
			Return _settings
		End Get
	End Property
	''' <summary>
	''' The values are stored under HeadSerial, so each sensor head keeps its own layout, statistics
	''' and graph options. HeadSerial has to be set first; OpenCommunicationPCPlug sets it from the
	''' sensor reply.
	''' </summary>
	Private Sub SaveSettingsPlus2Form()
		Settings.SettingsKey = (HeadSerial)
		plus2formSettings = CType(Settings, My.MySettings)
		' A SelectedIndex of -1 means nothing is selected, so the stored tab is left unchanged in
		' that case.
		If MainTabCTRL.SelectedIndex >= 0 Then
			plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex
		End If
		plus2formSettings.NumberSelected = NumberCHKBX.Checked
		plus2formSettings.TrendSelected = TrendCHKBX.Checked
		plus2formSettings.NeedleSelected = NeedleCHKBX.Checked
		plus2formSettings.BarsSelected = BarsCHKBX.Checked
		plus2formSettings.DisplayMode = Me.DisplayMode        'The display mode is saved because it can change from round to scientific
		plus2formSettings.StatHours = StatHoursTXT.Text
		plus2formSettings.StatMin = StatMinTXT.Text
		plus2formSettings.StatSec = StatSecTXT.Text
		' Duration in seconds, e.g. 1 h, 2 min, 3 s gives 3600 + 120 + 3 = 3723. A text that is
		' empty or not numeric counts as zero.
		plus2formSettings.StatDuration = CType(Val(plus2formSettings.StatHours) * 3600 + Val(plus2formSettings.StatMin) * 60 + Val(plus2formSettings.StatSec), Integer)
		plus2formSettings.DirectoryFileStat = SaveStatDir
		' The statistics mode goes to PowerFitStatMode in modes 1 and 3 and to EnergyStatMode in
		' mode 2. In any other mode it is not saved.
		If StatModeCMB.SelectedIndex >= 0 Then
			If MeasureMode = 1 Or MeasureMode = 3 Then
				plus2formSettings.PowerFitStatMode = StatModeCMB.SelectedIndex
			End If
			If MeasureMode = 2 Then
				plus2formSettings.EnergyStatMode = StatModeCMB.SelectedIndex
			End If
		End If
		plus2formSettings.AccAccSelected = AccAccCHBX.Checked
		plus2formSettings.AccNatSelected = AccNaturalCHBX.Checked

		' The graph fields are saved only when the chart controls exist. Axis limits are stored as
		' the raw textbox text.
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
			plus2formSettings.XCMBOXIndex = TrendGraph.XXIntervalCMBOX.SelectedIndex
		End If

		If EnergyFitChart IsNot Nothing Then
			plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
			plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
			plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
		End If

		plus2formSettings.MultiplyFactor = MultiplyFactor
		plus2formSettings.ProcessLimMax = LimitsMaxTXT.Text
		plus2formSettings.ProcessLimMin = LimitsMINTXT.Text
		' Save writes the values under the key set at the start of this method.
		Settings.Save()
	End Sub
	''' <summary>
	''' Setting the key and then calling Reload makes the values read below belong to the connected
	''' sensor head rather than to the last key used.
	''' </summary>
	Private Sub ApplySettingsPlus2Form()
		Settings.SettingsKey = (HeadSerial)
		Settings.Reload()
		plus2formSettings = CType(Settings, My.MySettings)
		MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
		NumberCHKBX.Checked = plus2formSettings.NumberSelected
		TrendCHKBX.Checked = plus2formSettings.TrendSelected
		NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
		BarsCHKBX.Checked = plus2formSettings.BarsSelected
		DisplayMode = plus2formSettings.DisplayMode
		AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
		AccAccCHBX.Checked = plus2formSettings.AccAccSelected
		' PowerAccelerationStatus is the inverse of the natural checkbox: natural checked gives
		' False, natural unchecked gives True.
		If AccNaturalCHBX.Checked = True Then
			PowerAccelerationStatus = False
		Else
			PowerAccelerationStatus = True
		End If

		StatHoursTXT.Text = plus2formSettings.StatHours
		StatMinTXT.Text = plus2formSettings.StatMin
		StatSecTXT.Text = plus2formSettings.StatSec
		' The combo box and StatMode are restored from PowerFitStatMode only, whatever the measure
		' mode.
		StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
		StatDuration = plus2formSettings.StatDuration
		StatMode = plus2formSettings.PowerFitStatMode
		' Assigning through the SaveStatDir property also passes the directory on to
		' StatisticsCTRL1.
		SaveStatDir = plus2formSettings.DirectoryFileStat

		' MultiplyFactor is mirrored into its textbox so the field shows the restored value.
		MultiplyFactor = plus2formSettings.MultiplyFactor
		MulFactorTXT.Text = MultiplyFactor.ToString
		LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
		LimitsMINTXT.Text = plus2formSettings.ProcessLimMin
	End Sub
#End Region
	Private Sub OpenCommunicationPCPlug( _
	   ByVal LP_dev_serialnumber As String)
		' The device is opened by its serial number through the D2XX library, and the open call
		' fills COMHandle. If the open fails, the form closes before any port setup is done.
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_OpenBySerialNumber(LP_dev_serialnumber, D2XX_Unit_NET.FT_OPEN_BY_SERIAL_NUMBER, COMHandle)
		If (D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK) Then
			MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", _
							MessageBoxButtons.OK, MessageBoxIcon.Error)
			GlobalErrorFlag = True
			Me.Close()
			Exit Sub
		End If
		' Sets the link to 9600 baud, 8 data bits, one stop bit, no parity and no flow control,
		' with a 500 ms read timeout and a 100 ms write timeout. The purge then clears both the
		' receive and transmit buffers.
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetBaudRate(COMHandle, 9600)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetDataCharacteristics(COMHandle, 8, 0, 0)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetFlowControl(COMHandle, 0, 0, 0)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetTimeouts(COMHandle, 500, 100)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Purge(COMHandle, D2XX_Unit_NET.FT_PURGE_RX Or D2XX_Unit_NET.FT_PURGE_TX)
		If (D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK) Then
			MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", _
							MessageBoxButtons.OK, MessageBoxIcon.Error)
			GlobalErrorFlag = True
			Me.Close()
			Exit Sub
		End If

#Region "Ask Head Type and load settings and defind areas"
		Dim LP_BytesWritten As Integer = 0
		Dim LP_RxBytes As Integer = 0
		Dim LP_bytes_received As New String(" "c, 9)
		Dim LP_BytesReceived As Integer = 0
		'clears the input buffer
		D2XX_Unit_NET.FT_Read_String( _
		COMHandle, LP_bytes_received, LP_RxBytes, LP_BytesReceived)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String( _
		COMHandle, "*STATUS:", 8, LP_BytesWritten)
		' The 50 ms pause gives the sensor time to answer. GetQueueStatus then counts the bytes
		' waiting, and the read buffer is sized to that count. If no reply arrives, the buffer is
		' empty and the whitespace check reports a communication error.
		Threading.Thread.Sleep(50)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, LP_RxBytes) 'This is a way to check how many elements are waiting in the input queue.
		LP_bytes_received = Space(LP_RxBytes)
		D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, LP_bytes_received, LP_RxBytes, _
				LP_BytesReceived)
		If String.IsNullOrWhiteSpace(LP_bytes_received) Then
			MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", _
							MessageBoxButtons.OK, MessageBoxIcon.Error)
			GlobalErrorFlag = True
			Me.Close()
			Exit Sub
		End If
		' The first three characters must parse as an Int16. The value is written in binary and
		' padded to 8 characters, and character 5 (counting from the left) is the bit worth 4. For
		' example, "004" gives "00000100", whose character 5 is "1", so the head is present.
		Dim sStatus As UShort = CUShort(Convert.ToInt16(LP_bytes_received.Substring(0, 3))) 'the status is defined 
		Dim h As String = Convert.ToString(CInt(sStatus), 2).PadLeft(8, "0"c)
		If (h.Chars(5) = "1") Then ' is HEAD PRESENT ?

			'MODEL:
			D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*HEADN:", 7, LP_BytesWritten)
			Threading.Thread.Sleep(50)

			D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, LP_RxBytes) 'This is a way to check how many elements are waiting in the input queue.
			LP_bytes_received = Space(LP_RxBytes)
			D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, LP_bytes_received, LP_RxBytes, LP_BytesReceived)
			If String.IsNullOrWhiteSpace(LP_bytes_received) Then
				MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", _
								MessageBoxButtons.OK, MessageBoxIcon.Error)
				GlobalErrorFlag = True
				Me.Close()
				Exit Sub
			End If
			Threading.Thread.Sleep(50)
			' The name is the first 8 characters of the reply. A shorter reply makes Substring
			' throw.
			HeadName = LP_bytes_received.Substring(0, 8) 'the head name is defined 

			' SERIAL NUMBER:
			D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*SERNU:", 7, LP_BytesWritten)
			Threading.Thread.Sleep(50)

			D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, LP_RxBytes) 'This is a way to check how many elements are waiting in the input queue.
			LP_bytes_received = Space(LP_RxBytes)
			D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, LP_bytes_received, LP_RxBytes, LP_BytesReceived)
			If String.IsNullOrWhiteSpace(LP_bytes_received) Then
				MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", _
								MessageBoxButtons.OK, MessageBoxIcon.Error)
				GlobalErrorFlag = True
				Me.Close()
				Exit Sub
			End If
			Threading.Thread.Sleep(50)
			' The serial is the first 6 characters of the reply. It sets HeadSerial, which becomes
			' the settings key, and it appears in the window title together with the name.
			HeadSerial = LP_bytes_received.Substring(0, 6)   'the head serial is defined 
			Me.Text = "GALILEO      Sensor Name: " + _headname + "  Sensor Serial Number: " + _headserial
		Else
			MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", _
							MessageBoxButtons.OK, MessageBoxIcon.Error)
			GlobalErrorFlag = True
			Me.Close()
		End If
#End Region
	End Sub
	Private Sub Plus2FORM_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		RaiseEvent HighligthInStart(_deviceserial)
	End Sub
End Class
