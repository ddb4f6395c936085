' Exposes the form's head and measurement configuration as properties and stores its screen state
' separately for each measuring head. Several setters do more than store a value: they pass it on
' to child controls such as the statistics, logging, sample and graph controls, so assigning the
' property keeps those controls in step. SaveSettingsPlus2Form and ApplySettingsPlus2Form share
' one lazily created settings object whose SettingsKey is set to HeadSerial. HeadSerial must
' therefore be assigned before either is called, or the values are written to or read from
' whatever key it holds at that moment. Activating the form raises HighligthInStart with the
' serial stored through DeviceSerial.
Imports System.Math
Imports LBIndustrialCtrls
Imports System.Data.OleDb
Partial Public Class Plus2FORM
   Inherits System.Windows.Forms.Form

#Region "Global Properties"
   '---------- Properties linked to head registers -------------------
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
         ' In measure modes 2 and 3, both number labels are reformatted at once from the last
         ' energy fit sample, so a precision change shows without waiting for a new sample. The
         ' value is used as a numeric format string, for example "0.000" turns 1.5 into "1.500".
         If MeasureMode = 2 Or MeasureMode = 3 Then
            Number.NumericValueLBL.Text = (LastEnergyFITValue1.samplevalue).ToString(_decimals)
            Graphnumber.NumValueLBL.Text = (LastEnergyFITValue1.samplevalue).ToString(_decimals)
         End If
         ' The trend graph receives the same format string as its precision, whatever the measure
         ' mode.
         TrendGraph.Precision = value
      End Set
   End Property

   Public Property MeasureUnit As String
      Get
         Return _measureunit
      End Get
      Set(ByVal value As String)
         _measureunit = value

         ' The prefix is read only after these two calls, so any change they make to it reaches
         ' the controls. Each control shows prefix plus unit, for example "m" and "W" give "mW".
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
         ' Setting the prefix alone updates no control; the controls pick it up on the next
         ' MeasureUnit assignment.
         _measureunitprefix = value
      End Set
   End Property

   Public Property SampleMultiplyFactor As Double
      Get
         Return _samplemultiplyfactor
      End Get
      Set(ByVal value As Double)
         _samplemultiplyfactor = value
         ' The factor is forwarded so that statistics and logged values are scaled by the same
         ' number as the form.
         StatisticsCTRL1.SampleMultiplyFactor = _samplemultiplyfactor
         DataLogging1.SampleMultiplyFactor = _samplemultiplyfactor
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
         ' The statistics control gets the same directory, so files it saves go where the settings
         ' point.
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

   'Driver Mode (1=Power Acc-Fit, 2=Energy Fit)
   Public Property MeasureMode As Integer
      Get
         Return _measuremode
      End Get
      Set(ByVal value As Integer)
         ' The mode is copied into the sample, statistics and logging controls so all of them
         ' interpret incoming data the same way. Code in this class tests for values 1, 2 and 3.
         _measuremode = value
         Plus2Samples1.MeasureMode = value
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
   Private ReadOnly Property Settings As System.Configuration.ApplicationSettingsBase
      Get
         ' Created on first use and then reused, so save and apply work on the same object and the
         ' same SettingsKey.
         If _settings Is Nothing Then
            _settings = New My.MySettings
         End If
         Return _settings
      End Get
   End Property
   Private Sub SaveSettingsPlus2Form()
      ' Keying by HeadSerial keeps a separate stored set of values for each head.
      Settings.SettingsKey = HeadSerial
      plus2formSettings = Settings
      ' The guard keeps -1 from being stored when no tab is selected.
      If MainTabCTRL.SelectedIndex >= 0 Then plus2formSettings.MainTabSelected = MainTabCTRL.SelectedIndex
      plus2formSettings.NumberSelected = NumberCHKBX.Checked
      plus2formSettings.TrendSelected = TrendCHKBX.Checked
      plus2formSettings.NeedleSelected = NeedleCHKBX.Checked
      plus2formSettings.BarsSelected = BarsCHKBX.Checked
      plus2formSettings.DisplayMode = DisplayMode
      plus2formSettings.StatHours = StatHoursTXT.Text
      plus2formSettings.StatMin = StatMinTXT.Text
      plus2formSettings.StatSec = StatSecTXT.Text
      ' Total statistics time in seconds. For example, 1 h, 2 min and 3 s give 1*3600 + 2*60 + 3 =
      ' 3723. Empty or non-numeric text counts as zero.
      plus2formSettings.StatDuration = Val(plus2formSettings.StatHours) * 3600.0 + Val(plus2formSettings.StatMin) * 60.0 + Val(plus2formSettings.StatSec)
      plus2formSettings.DirectoryFileStat = SaveStatDir
      ' The combo index goes to PowerFitStatMode in modes 1 and 3 and to EnergyStatMode in mode 2.
      ' Any other mode stores neither, and an empty selection stores nothing.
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
      ' Graph and energy chart values are saved only when those controls exist.
      If Not TrendGraph Is Nothing Then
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


      If Not EnergyFitChart Is Nothing Then
         plus2formSettings.EnergyGraphAutosizeCHBX = EnergyFitChart.AutosizeCHBX.Checked
         plus2formSettings.EnergyGraphXmin = EnergyFitChart.XMin_TXT.Text
         plus2formSettings.EnergyGraphXmax = EnergyFitChart.XMax_TXT.Text
      End If

      plus2formSettings.MultiplyFactor = MultiplyFactor
      plus2formSettings.CalDueCHBX = CalDueCHBX.Checked
      plus2formSettings.ProcessLimMax = LimitsMaxTXT.Text
      plus2formSettings.ProcessLimMin = LimitsMINTXT.Text
      ' Writes every value assigned above under the current head key.
      Settings.Save()

   End Sub

   Private Sub ApplySettingsPlus2Form()
      Settings.SettingsKey = HeadSerial
      ' Reload drops unsaved in-memory values and reads what was stored for this head's key.
      Settings.Reload()
      plus2formSettings = Settings
      MainTabCTRL.SelectedIndex = plus2formSettings.MainTabSelected
      NumberCHKBX.Checked = plus2formSettings.NumberSelected
      TrendCHKBX.Checked = plus2formSettings.TrendSelected
      NeedleCHKBX.Checked = plus2formSettings.NeedleSelected
      BarsCHKBX.Checked = plus2formSettings.BarsSelected
      DisplayMode = plus2formSettings.DisplayMode

      AccNaturalCHBX.Checked = plus2formSettings.AccNatSelected
      AccAccCHBX.Checked = plus2formSettings.AccAccSelected
      ' PowerAccelerationStatus is always the opposite of the natural check box, so it follows
      ' whichever of the two boxes was restored last.
      If AccNaturalCHBX.Checked Then
         PowerAccelerationStatus = False
      Else : PowerAccelerationStatus = True
      End If
      StatHoursTXT.Text = plus2formSettings.StatHours
      StatMinTXT.Text = plus2formSettings.StatMin
      StatSecTXT.Text = plus2formSettings.StatSec
      ' The combo and StatMode are both taken from PowerFitStatMode, whatever the current
      ' MeasureMode. StatDuration uses the stored total rather than recomputing it from the three
      ' text boxes.
      StatModeCMB.SelectedIndex = plus2formSettings.PowerFitStatMode
      StatDuration = plus2formSettings.StatDuration
      StatMode = plus2formSettings.PowerFitStatMode
      ' Assigning through the property also passes the directory on to the statistics control.
      SaveStatDir = plus2formSettings.DirectoryFileStat

      MultiplyFactor = plus2formSettings.MultiplyFactor
      ' The text box is filled from the restored factor so the display matches the value in use.
      MulFactorTXT.Text = MultiplyFactor.ToString
      CalDueCHBX.Checked = plus2formSettings.CalDueCHBX
      LimitsMaxTXT.Text = plus2formSettings.ProcessLimMax
      LimitsMINTXT.Text = plus2formSettings.ProcessLimMin
      ' Lets pending window messages, such as redraws caused by the restored check boxes and tab,
      ' be handled before the caller continues.
      Application.DoEvents()
   End Sub

   Private Sub Plus2FORM_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
      ' Uses the serial set through the write-only DeviceSerial property; if it was never set, the
      ' event carries Nothing.
      RaiseEvent HighligthInStart(_deviceserial)
   End Sub

End Class
