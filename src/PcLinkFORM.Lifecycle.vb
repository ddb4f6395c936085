Imports System.Threading

Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

#Region "Constructors"


    ''' <summary>
    ''' This opens the FTDI device by serial number and sets up the link. It then checks bit 2 of
    ''' the *STATUS: reply and reads the head name and serial.
    ''' </summary>
    Private Sub OpenCommunicationPCLink(ByVal LP_dev_serialnumber As String)
        Dim S As String

        Dim NumberChar As Integer
        Dim NrBytesWritten, NrBytesReturm As Integer
        Dim Parameter As UInt16
        Dim HardwareID As String

        ' A flag of 1 opens by serial number in D2XX. Every failure in this method shows the same
        ' message, sets GlobalErrorFlag and calls Close.
        FT_Status = FT_OpenBySerialNumber(LP_dev_serialnumber, 1, COMHandle)

        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. " & "GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        ' The link settings are 9600 baud, 8 data bits, 1 stop bit, no parity and no flow control,
        ' with a 500 ms read timeout and a 100 ms write timeout. The purge flag 3 clears both the
        ' receive and transmit buffers.
        FT_Status = FT_SetBaudRate(Me.COMHandle, 9600)
        FT_Status = FT_Status Or FT_SetDataCharacteristics(Me.COMHandle, 8, 0, 0)
        FT_Status = FT_Status Or FT_SetFlowControl(Me.COMHandle, 0, 0, 0)
        FT_Status = FT_Status Or FT_SetTimeouts(Me.COMHandle, 500, 100)
        FT_Status = FT_Status Or FT_Purge(Me.COMHandle, FT_PURGE_RX Or FT_PURGE_TX)

        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. " & "GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        'we use this part of code two time in order to clear the device from previous read/write operation
        'if we are not using yet we'll get wrong "Hardware id" character
        NrBytesWritten = 0
        NrBytesReturm = 0
        S = Space(9)
        NumberChar = 0
        ' The data from this flushing read is discarded.
        FT_Read_String(Me.COMHandle, S, NrBytesReturm, NumberChar)

        FT_Status = FT_Write_String(Me.COMHandle, "*STATUS:", Len("*STATUS:"), NrBytesWritten)    '*STATUS:
        ' The 50 ms pause gives the sensor time to queue its reply, because the queue count read
        ' next sets the size of the receive buffer.
        System.Threading.Thread.Sleep(50)

        FT_Status = FT_GetQueueStatus(Me.COMHandle, NrBytesReturm)

        'get the replay of the sensor  R/W HAS BEEN SENT CORRECTLY
        S = Space(NrBytesReturm)
        FT_Status = FT_Read_String(Me.COMHandle, S, NrBytesReturm, NumberChar)
        ' Space() fills the buffer with blanks, so a read that returns nothing leaves S blank. S
        ' is also empty when the queue count was zero, and both cases land here.
        If String.IsNullOrWhiteSpace(S) Then
            MessageBox.Show("Critical Error in communication with sensor. " & "GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        ' The first three characters of the reply are read as a decimal number and written as an
        ' 8-digit binary string, so index 5 is bit 2 (value 4). For example, "012" gives 12, which
        ' becomes "00001100", and index 5 is "1". This holds only below 256, because a longer
        ' string shifts the indices. A reply shorter than three characters, or one that is not
        ' numeric, throws here.
        Parameter = Convert.ToInt16(S.Substring(0, 3))
        HardwareID = Convert.ToString(Parameter, 2).PadLeft(8, "0"c)

        If HardwareID(5) = "1" Then
            'DEVICE NAME
            FT_Status = FT_Write_String(Me.COMHandle, "*HEADN:", Len("*HEADN:"), NrBytesWritten)
            System.Threading.Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(Me.COMHandle, NrBytesReturm)

            S = Space(NrBytesReturm)
            FT_Status = FT_Read_String(Me.COMHandle, S, NrBytesReturm, NumberChar)
            If String.IsNullOrWhiteSpace(S) Then
                MessageBox.Show("Critical Error in communication with sensor. " & "GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub
            End If
            System.Threading.Thread.Sleep(50)

            ' The head name is the first 8 characters of the reply. A shorter reply throws.
            Me.HeadName = S.Substring(0, 8)

            'DEVICE SERIAL NUMBER 
            FT_Status = FT_Write_String(Me.COMHandle, "*SERNU:", Len("*SERNU:"), NrBytesWritten)
            System.Threading.Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(Me.COMHandle, NrBytesReturm)

            S = Space(NrBytesReturm)
            FT_Status = FT_Read_String(Me.COMHandle, S, NrBytesReturm, NumberChar)
            If String.IsNullOrWhiteSpace(S) Then
                MessageBox.Show("Critical Error in communication with sensor. " & "GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub
            End If
            System.Threading.Thread.Sleep(50)

            ' The serial number is the first 6 characters of the reply. A shorter reply throws.
            Me.HeadSerial = S.Substring(0, 6)
            Me.Text = "GALILEO      " & "Sensor Name: " & HeadName & "  Sensor Serial Number: " & HeadSerial
        Else
            MessageBox.Show("Critical Error in communication with sensor. " & "GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
        End If


    End Sub


    Private Sub Plus2FORM_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' This lets the owner highlight this device's entry whenever the window gets focus.
        RaiseEvent HighligthInStart(Me._deviceserial)
    End Sub


    Private Sub PcLinkForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The port must be open before the EEPROM and samples objects are built. They receive
        ' COMHandle as an Integer value at construction and do not see later changes to the field.
        OpenCommunicationPCLink(_deviceserial)
        'Here we instantiate all the subclasses used to mantain information
        'Use to store informationon the LD PCLINK settings
        Me.PcLinkEEPROM1 = New PcLinkEEPROM(Me.COMHandle)
        'Use to read/store data from LD PCLINK
        Me.PcLinkSamples1 = New PcLinkSAMPLES(Me.COMHandle)
        'Use to show EEPROM values on screen
        Me.EEPROMForm = New EEPROMForm
        'Use to Show Min Max and Average Statistics 
        Me.StatisticsCTRL1 = New StatisticsCTRL
        'Use to show numerical value of Pcplug reading
        Me.Number = New DisplayNumber
        'Use to show numerical value for graph display of Pcplug reading
        Me.TrendGraph = New Graph
        'Use for acquiring Pcplug reading data
        Me.Graphnumber = New NumberForGraph
        'Use to show thermometer
        Me.Thermo2 = New Thermometer2
        'Use for acquiring and logging Pcplug reading data
        Me.DataLogging1 = New DataLogging
        'Use for acquiring and logging Pcplug reading data in ENERGY/FIT measurement mode
        Me.EnergyFitChart = New EnergyFitGraph
        'Use for dynamic lambda changes
        Me.EditLambdaForm = New LambdaEditPcLinkFORM
        'Use for a graphic type of display
        Me.NeedleGraph1 = New NeedleGraph

        'Sets both Graphs to Show the Current sample 
        Me.TrendGraph.AcquisitionRate = Me.TimerAcquisition.Interval
        Me.TrendGraph.IsPLUS2 = False

        ' Statistics are fed from the samples object through this shared reference.
        Me.PcLinkSamples1.StatCTRL = Me.StatisticsCTRL1

        'Add Handler for the ConnectionClosed event triggered from the DEVICE 
        AddHandler PcLinkSamples1.DeviceDisconnected, AddressOf Me.DeviceDisconnected
        'Add Handler for the Textchanged event triggered from the EDITLAMBDA Form
        AddHandler EditLambdaForm.LambdaTextchanged, AddressOf Me.LambdaTextChanged

        'Datalogging
        AddHandler Me.DataLogging1.TimedLogStopped, AddressOf Me.TimedLogStopped
        AddHandler Me.DataLogging1.SetGraphForTimedLog, AddressOf Me.SetGraphForTimedLog

    End Sub

    Private Sub Plus2FORM_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Each additional device window is offset 40 px. For example, device 1 is not moved and
        ' device 3 is moved 80 px right and down.
        Me.Location = New System.Drawing.Point(Me.Location.X + 40 * (Me._devicenumber - 1), Me.Location.Y + 40 * (Me._devicenumber - 1))
        Me.ShowInTaskbar = True
        ' DoEvents lets the form paint before Run, because Run blocks the UI thread with several
        ' sleeps.
        Application.DoEvents()
        Me.Run()
    End Sub


    Private Sub PcPLinkForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A failed open or an unplugged device skips the shutdown commands and the settings save.
        ' After a failed open only FT_Close runs; an unplugged device's handle is left as it is.
        If Not Me.GlobalErrorFlag And Not Me.DeviceDisconnectedFlag Then
            Me.DataLogging1.StopSave(False)
            Me.StopReadingData()
            'Close Power On State
            Dim ResponseOnPowerOff As String = Me.SendSerialCommand("*EPOWER:")
            'Save Settings
            Me.SaveSettingsPlus2Form()
            'Close the connection to the device
            FT_Close(Me.COMHandle)
        ElseIf Me.GlobalErrorFlag Then
            FT_Close(Me.COMHandle)
        End If
    End Sub


    Private Sub PcPlugForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Removes the device from the open device list in Galileofoirm class
        'And Realign the others
        If Not Me.DeviceDisconnectedFlag Then
            ' This is raised only for a normal close. A disconnect has already raised
            ' Device_Disconnected with the same serial.
            RaiseEvent MeClosed(Me._deviceserial)
        End If
    End Sub

#End Region

#Region "PrivateFunctions"

    Sub DeviceDisconnected()
        'When Device is Unplugged, Close()

        Me.DeviceDisconnectedFlag = True
        RaiseEvent Device_Disconnected(Me._deviceserial)
        Thread.Sleep(500)
        Me.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' This runs once from Shown. The sensor is set up in order: settings, EEPROM, mode, lambda,
    ''' gain, units and zeroing. Live reading and the displays start after that.
    ''' </summary>
    Sub Run()

        ' ReadEEPROM has to finish before SetGainRanges, SetCTRLSMaxRanges, DefineDecimals and
        ' DefineMeasurementUnit. Those read FSSCH, FSSCJ, VISCA and PCPlug_Set_Gain from
        ' PcLinkEEPROM1.
        Me.ApplySettingsPlus2Form()
        Me.ReadEEPROM()

        Thread.Sleep(500)
        Application.DoEvents()
        Me.SetMeasurementMode()

        'Exploit the sensor Automatic Zeroing- Applies only to e4e thermopile configurations.
        'Old Pcplug automatically sets zero at every turn.
        'The below lines eliminate the possibiility to Zero the sensor if the mode is Energy fit and the head is Power or Energy
        If Me.MeasureMode = 3 Then
            'exploit the display 
            If Me.TrendCHKBX.CheckState = CheckState.Checked Then
                Me.TrendGraph.Visible = False
                Me.EnergyFitChart.Visible = True
                Me.EnergyFitChart.Y_Title = "Power"
                Me.Graphnumber.EnergyLed1.Visible = True
                Application.DoEvents()
            End If
            Me.Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
            Me.Number.EnergyLed1.Visible = True

            'The below lines eliminate the possibiility to save to disk a non meaningful value
            Dim ResponseOnEnergyFit As String = Me.SendSerialCommand("*EPOWER:")

            'And eliminates the possibiliy to Average it through a time
            Me.StatisticsCTRL1.ResetDisplay()
            Me.StatisticsCTRL1.ResetValues()
            Me.StatModeCMB.Items.Remove("Repeated")
            Me.StatModeCMB.Items.Remove("Single")

            Me.StatHoursTXT.Enabled = False
            Me.StatMinTXT.Enabled = False
            Me.StatSecTXT.Enabled = False
            ' Any stored statistics mode other than 0 is forced to index 1 of the reduced list.
            If Me.StatMode <> 0 Then
                Me.StatModeCMB.SelectedIndex = 1
            End If

            'Fixed Interval LOGGING
            Me.LogHoursTXT.Enabled = False
            Me.LogMinutesTXT.Enabled = False
            Me.LogSecondsTXT.Enabled = False

            'Fixed Interval LOGGING
            Me.NeedleCHKBX.Enabled = False

        End If

        'Uses the combobox selected lambda to apply calibration table calibration
        Me.LambdaLBL.Text = plus2formSettings.SelectedLambda
        ' Order matters. SetGainRanges sets Gain from the EEPROM, and SetCTRLSMaxRanges and
        ' DefineDecimals both branch on Gain, so they must come after it.
        Me.LambdaSelected(plus2formSettings.SelectedLambda)
        Me.SetGainRanges()
        Me.SetCTRLSMaxRanges()
        Me.DefineDecimals()
        Me.DefineMeasurementUnit()

        Me.ReadingEEPROMLBL.Visible = False
        Me.ReadingEEPROMProgBar.Visible = False

        'Hides or Shows accordingly to the sensor it's not automatically zeroing at every turn
        If Me.MeasureMode = 3 Then
            ZeroingForm.Label1.Visible = True
            ZeroingForm.Label2.Visible = False
            ZeroingForm.Show()
            Application.DoEvents()
            ' DoEvents paints the zeroing notice before the 3.5 s sleep blocks the UI thread while
            ' the sensor zeroes.
            Dim FormInvek As String = Me.SendSerialCommand("*ZERO:")
            Thread.Sleep(3500)
            ' These items were already removed in the mode 3 block above, so this second removal
            ' finds nothing to remove.
            Me.StatModeCMB.Items.Remove("Repeated")
            Me.StatModeCMB.Items.Remove("Single")

            Me.StatHoursTXT.Enabled = False
            Me.StatMinTXT.Enabled = False
            Me.StatSecTXT.Enabled = False

            ''APPLICATO ZERO, TOLGO LA SPUNTA AL CHECKBOX OFFSET E DISALITTO I CONTROLLI DI RANGE
            Me.Offset(False)
            Me.OffSetCHKBX.CheckState = CheckState.Unchecked

            ZeroingForm.Label1.Visible = False
            ZeroingForm.Label2.Visible = True
            Application.DoEvents()
            Thread.Sleep(1000)
            ZeroingForm.Close()
            Me.ZeroingFormhidden = True
        End If

        Me.MainTabCTRL.Enabled = True

        ' Sampling is started before the acquisition timer is enabled, so the timer does not run
        ' before reading begins.
        Me.StartReadingData()
        Me.TimerAcquisition.Enabled = True

        'Shows display according to settings
        Me.SetDisplayCTRLS()

        'Use STATMODE stored value
        Me.ChangeStatMode(Me.StatMode)

        'Use STATDURATION stored value
        Me.ChangeStatDuration(Me.StatDuration)

        'Set Display to 0
        Me.Number.NumericValue = 0.0
        Me.Graphnumber.NumericValue = 0.0

        'Use MultiplayFactor stored value
        Me.ChangeMulFactor(Me.MultiplyFactor)

    End Sub

    ''' <summary>
    ''' This handles both range boxes. sender is late bound, so CheckState and Name are resolved at
    ''' run time. The Select matches the designer Name of each control, so renaming a box in the
    ''' designer silently stops its range change.
    ''' </summary>
    Private Sub Range100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Range100.Click, Range1.Click
        'This Sub is used to uncheck all possible Ranges/Gains, then check the current selected one

        Me.Range100.CheckState = CheckState.Unchecked
        Me.Range1.CheckState = CheckState.Unchecked
        'Next line works for CheckBox and Radiobuttons
        sender.CheckState = CheckState.Checked

        Select Case sender.name
            Case "Range1"
                Me.ChangeRange(1)
            Case "Range100"
                Me.ChangeRange(100)
        End Select

    End Sub

    Public Sub ChangeRange(ByVal Range As Integer)
        'Sets new gain values in the form, pcplugeeprom and pcplugseries modules
        'Performs a datareading loop stop and restart 
        'Calls SetCTRLSmaxrange() 
        'Applies measurement unit change method to specific values according to eeprom settings.
        'Applies decimal change method to specific values according to eeprom settings.

        'Stop Reading Data
        Me.StopReadingData()

        ' The "100" box maps to gain 10. Gain and SelectedGain hold only 1 or 10 after this
        ' method.
        If Range = 100 Then Range = 10

        'Define response Gains for different measurement modes
        Select Case Me.MeasureMode
            Case 1, 3
                Select Case Range
                    Case 1
                        Me.SendSerialCommand("*SETX1 0:")
                    Case 10
                        Me.SendSerialCommand("*SETX1 1:")
                End Select
            Case 2
                Select Case Range
                    Case 1
                        Me.SendSerialCommand("*SETX1 0:")
                    Case 10
                        Me.SendSerialCommand("*SETX1 1:")
                End Select
        End Select
        ' The form and PcLinkSamples1 both store the gain and must match the command just sent.
        Me.Gain = Range
        Me.SelectedGain = Range
        Me.PcLinkSamples1.SelectedGain = Range

        'Change MaxRanges and Datalogging Measurement Unit according to gain change
        Me.SetCTRLSMaxRanges()
        Me.DefineMeasurementUnit()
        Me.DefineDecimals()

        ' Reading stays stopped for at least 1.5 s while the notice is shown. The UI thread is
        ' blocked during the sleep, so DoEvents paints the notice first.
        ChangeGainForm.Show()
        Application.DoEvents()
        Thread.Sleep(1500)
        ChangeGainForm.Close()

        'Re-Start Reading Data
        Me.StartReadingData()
    End Sub


    Sub SetGainRanges()
        'Glue Number and unit of each Gain range Control width measurement unit and subfix 
        Me.Range100.Text = "0 - " & (Me.PcLinkEEPROM1.FSSCH / 10 * Me.MultiplyFactor) & " " & Me._RangesMeasUnitPrefix100 & Me.MeasureUnitPrefix & Me.MeasureUnit
        Me.Range1.Text = "0 - " & (Me.PcLinkEEPROM1.FSSCH * Me.MultiplyFactor) & " " & Me._RangesMeasUnitPrefix & Me.MeasureUnitPrefix & Me.MeasureUnit

        'AUTOMATIC GAIN SETTING DURING INTERFACE INITIALIZATION
        Me.PcLinkEEPROM1.EEPROMRead = False
        Select Case Me.PcLinkEEPROM1.PCPlug_Set_Gain
            Case 1
                Me.Gain = 10
                Me.SelectedGain = 10
                Me.Range100.CheckState = CheckState.Checked
            Case 0
                Me.Gain = 1
                Me.SelectedGain = 1
                Me.Range1.CheckState = CheckState.Checked
        End Select
        Me.PcLinkEEPROM1.EEPROMRead = True
        Me.PcLinkSamples1.SelectedGain = Me.SelectedGain
    End Sub

    Sub SetGainsOnMeasureMode()
        'Func used to modify GainsTXT on mode change
        Select Case Me.MeasureMode
            Case 1, 3
                Me.Range100.Text = "0 - " & (Me.PcLinkEEPROM1.FSSCH / 10 * Me.MultiplyFactor) & " " & Me._RangesMeasUnitPrefix100 & Me.MeasureUnitPrefix & Me.MeasureUnit
                Me.Range1.Text = "0 - " & (Me.PcLinkEEPROM1.FSSCH * Me.MultiplyFactor) & " " & Me._RangesMeasUnitPrefix & Me.MeasureUnitPrefix & Me.MeasureUnit
                Application.DoEvents()

            Case 2
                Me.Range100.Text = "0 - " & (Me.PcLinkEEPROM1.FSSCJ / 10 * Me._RangesMulFact100 * Me.MultiplyFactor) & " " & Me._RangesMeasUnitPrefix100 & Me.MeasureUnitPrefix & Me.MeasureUnit
                Me.Range1.Text = "0 - " & (Me.PcLinkEEPROM1.FSSCJ * Me._RangesMulFact * Me.MultiplyFactor) & " " & Me._RangesMeasUnitPrefix & Me.MeasureUnitPrefix & Me.MeasureUnit
                Application.DoEvents()
        End Select
    End Sub

    Sub SetCTRLSMaxRanges()
        'Modifies the ctrl ranges according to Measurement Unit Multiplication Factor

        'Default values for the trend graph
        Me.TrendGraph.YMinRealD = 0.0
        Me.TrendGraph.YMinVisualD = 0.0
        'Set the Y Scale values (lower )
        Me.TrendGraph.YMin_TXTBX.Text = 0

        Select Case Me.MeasureMode
            'ENERGY - POWER
            Case 1, 3
                Select Case Me.Gain
                    Case 1
                        Me.Number.SlideMaxlabel = (Me.PcLinkEEPROM1.FSSCH * Me._RangesMulFact * Me.MultiplyFactor) & "" 'Trend Chart Scale values MUST be passed as literal else, only the 1st character will be passed
                        Me.Number.SlideMax = Me.PcLinkEEPROM1.FSSCH * Me._RangesMulFact * Me.MultiplyFactor
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"

                        'Set the Y Scale values (upper )
                        Me.TrendGraph.YMaxRealD = Me.PcLinkEEPROM1.FSSCH * Me.MultiplyFactor
                        Me.TrendGraph.YMax_TXTBX.Text = Me.PcLinkEEPROM1.FSSCH * Me._RangesMulFact * Me.MultiplyFactor

                        'Set the Y2 Scale values (upper )
                        Me.EnergyFitChart.YMaxRealD = Me.PcLinkEEPROM1.FSSCH * Me.MultiplyFactor
                        Me.EnergyFitChart.YMax_TXTBX.Text = Me.PcLinkEEPROM1.FSSCH * Me._RangesMulFact * Me.MultiplyFactor

                        Me.NeedleGraph1.Max = Me.PcLinkEEPROM1.FSSCH * Me._RangesMulFact * Me.MultiplyFactor
                    ' At gain 10 the full scale is one tenth of FSSCH. For example, FSSCH = 30
                    ' gives a maximum of 3 times the factors.
                    Case 10
                        Me.Number.SlideMaxlabel = (Me.PcLinkEEPROM1.FSSCH / 10 * Me._RangesMulFact100 * Me.MultiplyFactor) & "" 'Trend Chart Scale values MUST be passed as literal else, only the 1st character will be passed

                        'Set the Y Scale values (upper )
                        Me.TrendGraph.YMaxRealD = Me.PcLinkEEPROM1.FSSCH / 10 * Me.MultiplyFactor
                        Me.TrendGraph.YMax_TXTBX.Text = Me.PcLinkEEPROM1.FSSCH / 10 * Me._RangesMulFact100 * Me.MultiplyFactor

                        'Set the Y2 Scale values (upper )
                        Me.EnergyFitChart.YMaxRealD = Me.PcLinkEEPROM1.FSSCH / 10 * Me.MultiplyFactor
                        Me.EnergyFitChart.YMax_TXTBX.Text = Me.PcLinkEEPROM1.FSSCH / 10 * Me._RangesMulFact100 * Me.MultiplyFactor

                        Me.Number.SlideMax = Me.PcLinkEEPROM1.FSSCH / 10 * Me._RangesMulFact100 * Me.MultiplyFactor
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.NeedleGraph1.Max = Me.PcLinkEEPROM1.FSSCH / 10 * Me._RangesMulFact * Me.MultiplyFactor

                End Select
                'FIT- J
            Case 2
                Select Case Me.Gain
                    Case 1
                        Me.Number.SlideMaxlabel = (Me.PcLinkEEPROM1.FSSCJ * Me._RangesMulFact * Me.MultiplyFactor) & "" 'Trend Chart Scale values MUST be passed as literal else, only the 1st character will be passed)

                        'Set the Y2 Scale values (upper )
                        Me.EnergyFitChart.YMaxRealD = Me.PcLinkEEPROM1.FSSCJ * Me.MultiplyFactor
                        Me.EnergyFitChart.YMax_TXTBX.Text = Me.PcLinkEEPROM1.FSSCJ * Me._RangesMulFact * Me.MultiplyFactor

                        Me.Number.SlideMax = Me.PcLinkEEPROM1.FSSCJ * Me._RangesMulFact * Me.MultiplyFactor
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.NeedleGraph1.Max = Me.PcLinkEEPROM1.FSSCH * Me._RangesMulFact * Me.MultiplyFactor
                    Case 10

                        Me.Number.SlideMaxlabel = (Me.PcLinkEEPROM1.FSSCJ / 10 * Me._RangesMulFact100 * Me.MultiplyFactor) & "" 'Trend Chart Scale values MUST be passed as literal else, only the 1st character will be passed)


                        'Set the Y2 Scale values (upper )
                        Me.EnergyFitChart.YMaxRealD = Me.PcLinkEEPROM1.FSSCJ / 10 * Me.MultiplyFactor
                        Me.EnergyFitChart.YMax_TXTBX.Text = Me.PcLinkEEPROM1.FSSCJ / 10 * Me._RangesMulFact100 * Me.MultiplyFactor

                        Me.Number.SlideMax = Me.PcLinkEEPROM1.FSSCJ / 10 * Me._RangesMulFact100 * Me.MultiplyFactor
                        Me.Number.SlideMin = 0
                        Me.Number.SlideMinLabel = "0"
                        Me.NeedleGraph1.Max = Me.PcLinkEEPROM1.FSSCH / 10 * Me._RangesMulFact * Me.MultiplyFactor

                End Select
        End Select


        'Default values for the allenergy graph Y2 scale at SetCTRLSMaxRange() application  
        Me.EnergyFitChart.YMinRealD = 0.0
        Me.EnergyFitChart.YMinVisualD = 0.0
        'Set the Y2 Scale values (lower )
        Me.EnergyFitChart.YMin_TXTBX.Text = 0

    End Sub

    Sub DefineMeasurementUnit()

        Dim MeasureUnitIndex As Integer = Me.PcLinkEEPROM1.KEFUN

        ' VISCA 3–5 select the milli prefix. Values outside 0–6 leave MeasureUnitPrefix as it was.
        Select Case Me.PcLinkEEPROM1.VISCA
            Case 0, 1, 2
                MeasureUnitPrefix = ""
            Case 3, 4, 5
                MeasureUnitPrefix = "m"
            Case 6
                MeasureUnitPrefix = ""
        End Select

        ' These null checks let the method run before Load has created the display controls.
        If Me.Number IsNot Nothing Then
            Me.Number.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If
        If Me.Graphnumber IsNot Nothing Then
            Me.Graphnumber.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If

        'Sets Statistics and Datalogging unit
        If Me.StatisticsCTRL1 IsNot Nothing Then
            Me.StatisticsCTRL1.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If

        If Me.DataLogging1 IsNot Nothing Then
            Me.DataLogging1.MeasurementUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If

        If Me.EnergyFitChart IsNot Nothing Then
            Me.EnergyFitChart.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If

        If Me.TrendGraph IsNot Nothing Then
            Me.TrendGraph.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If

        If Me.NeedleGraph1 IsNot Nothing Then
            Me.NeedleGraph1.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        End If

    End Sub

    Sub DefineDecimals()

        Dim DecimalsIndex As Integer = Me.PcLinkEEPROM1.VISCA

        ' Gain 10 adds one decimal place to the VISCA format. For example, VISCA 4 gives "#0.0" at
        ' gain 1 and "#0.00" at gain 10. A Gain other than 1 or 10, or a VISCA outside 0–6, keeps
        ' the previous Decimals.
        If Me.Gain = 1 Then
            Select Case DecimalsIndex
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
        If Me.Gain = 10 Then
            Select Case DecimalsIndex
                Case 0, 3
                    Decimals = "#0.0"
                Case 1, 4
                    Decimals = "#0.00"
                Case 2, 5
                    Decimals = "#0.000"
                Case 6
                    Decimals = "#0.0"
            End Select
        End If

        ' StatisticsCTRL1 and TrendGraph are set only inside the Number check, which relies on
        ' Load creating all three together.
        If Me.Number IsNot Nothing Then
            Me.Number.Precision = Decimals
            Me.StatisticsCTRL1.Precision = Decimals
            Me.TrendGraph.Precision = Decimals
        End If

        If Me.Graphnumber IsNot Nothing Then
            Me.Graphnumber.Precision = Decimals
        End If
        If Me.NeedleGraph1 IsNot Nothing Then
            Me.NeedleGraph1.Precision = Decimals
        End If

        ' The last-sample rescaling applies only to measure modes 2 and 3.
        If Me.MeasureMode = 3 Or Me.MeasureMode = 2 Then
            If Me.EnergyFitChart IsNot Nothing Then
                Me.EnergyFitChart.Precision = Decimals
            End If
            'Change if necessary Number or Graph or EnergyChart last value according  to the last available sample time and last sensitivity value
            Try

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
                Me.samplemultiplyfactorold = Me.SampleMultiplyFactor
            Catch ex As Exception
                Exit Sub
            End Try

        End If
    End Sub

    Sub SetDisplayCTRLS()
        'aggiunta variabile, lastvalue
        'NON CONSIDERA ALLENERGYGRAPH e DISPLAY NUMBER UNIT

        'Default values for the pcplugseries FITPowerMax
        Me.SetCTRLSMaxRanges()

        'Defining and Charging DisplayNumber Control
        'Add Object to Form
        Me.SplitContainer1.Panel2.Controls.Add(Number)
        'Fit child inside window
        Me.Number.Dock = System.Windows.Forms.DockStyle.Fill
        'Set the display unit
        Me.Number.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        'Set the display number of decimals
        Me.Number.Precision = Decimals

        'Defines and Charges TrendGraph Control
        'Define the displayed detector Trends type of units. The only important thing is the units to be compared Watts ^ C
        Me.TrendGraph.Y_Title = "Power"
        Me.MeasureUnit = "W"
        Me.SplitContainer1.Panel2.Controls.Add(TrendGraph)
        'Fit child inside window
        Me.TrendGraph.Dock = System.Windows.Forms.DockStyle.Fill
        'Set the display number of decimals
        Me.TrendGraph.Precision = Decimals

        'Defines and Charges EnergyFitGraph Control
        'Add Object to Form
        Me.SplitContainer1.Panel2.Controls.Add(EnergyFitChart)
        'Fit child inside window
        Me.EnergyFitChart.Dock = System.Windows.Forms.DockStyle.Fill

        'Defines and Charges Needlechart Control
        'Add Object to Form
        Me.SplitContainer1.Panel2.Controls.Add(Me.NeedleGraph1)
        'Fit child inside window
        Me.NeedleGraph1.Dock = System.Windows.Forms.DockStyle.Fill

        'Defines and Charges StatisticsCTRL Control
        'Add Object to Form
        Me.TableLayoutPanel1.Controls.Add(StatisticsCTRL1, 1, 0)
        'Fit child inside window
        Me.StatisticsCTRL1.Dock = System.Windows.Forms.DockStyle.Fill
        'sets the Statistics unit
        Me.StatisticsCTRL1.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        'Set the display number of decimals
        Me.StatisticsCTRL1.Precision = Decimals
        'Set the display number of decimals- 05/03/2007
        Me.EnergyFitChart.Precision = Decimals

        'Defining and Charging NumberForGraph Control
        'Setting unit of measure for graphical display of PCPlug Sample

        Me.Graphnumber.MeasureUnit = Me.MeasureUnitPrefix & Me.MeasureUnit
        'Set the display number of decimals
        Me.Graphnumber.Precision = Decimals

        'Add Object to Form
        Me.TableLayoutPanel1.Controls.Add(Me.Graphnumber, 0, 0)
        'Fit child inside window
        Me.Graphnumber.Dock = System.Windows.Forms.DockStyle.Fill

        'Defines and Charges Thermometer2 Control
        'Add Object to Form
        Me.TableLayoutPanel1.Controls.Add(Thermo2, 2, 0)
        'Fit child inside window
        Me.Thermo2.Dock = System.Windows.Forms.DockStyle.Fill

        'Prevents loading delay by setting all disable but the selected one modedisplay
        Me.Number.Visible = False
        Me.TrendGraph.Visible = False
        Me.EnergyFitChart.Visible = False

        'Use DisplayMode stored value
        Me.SetDisplayVisible()

    End Sub

#End Region

#Region "Functions"


    Public Sub ChangeDisplayMode(ByVal DisplayMode As Integer)
        Me.DisplayMode = DisplayMode
        Me.SetDisplayVisible()
    End Sub


    ''' <summary>
    ''' This uses the same late-bound pattern as the range boxes. The display modes are 1 for
    ''' number, 2 for trend, 3 for needle and 4 for bars, matched by control Name.
    ''' </summary>
    Private Sub NumberCHKBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarsCHKBX.Click, NeedleCHKBX.Click, TrendCHKBX.Click, NumberCHKBX.Click
        'This Sub is used to uncheck all possible Modes, then check the current selected one
        Me.NumberCHKBX.CheckState = CheckState.Unchecked
        Me.TrendCHKBX.CheckState = CheckState.Unchecked
        Me.NeedleCHKBX.CheckState = CheckState.Unchecked
        Me.BarsCHKBX.CheckState = CheckState.Unchecked
        'Next line works for CheckBox and Radiobuttons
        sender.checkstate = CheckState.Checked

        'Calls the Function
        Select Case sender.name
            Case "NumberCHKBX"
                Me.ChangeDisplayMode(1)

            Case "TrendCHKBX"
                Me.ChangeDisplayMode(2)

            Case "NeedleCHKBX"
                Me.ChangeDisplayMode(3)

            Case "BarsCHKBX"
                Me.ChangeDisplayMode(4)

        End Select
    End Sub


#End Region

End Class
