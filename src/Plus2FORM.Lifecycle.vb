' Opens the serial link to a PLUS2 unit by its serial number, checks that it answers and that a
' head is active, and then drives the form through loading, showing, range changes, disconnection
' and closing. Load opens the link and builds the helper objects on the same COMHandle; Shown
' calls Run, which sends the mode and response-time commands, restores the wavelength buttons and
' gain ranges, and starts acquisition. A range change stops reading, sends "*SETX1 n:", passes the
' new gain to the sampling and statistics objects, and restarts reading. GlobalErrorFlag and
' DeviceDisconnectedFlag decide what closing saves and which event the owner receives.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading

Partial Public Class Plus2FORM
    Inherits System.Windows.Forms.Form

#Region "DeclarationOfVariables"

#End Region

#Region "OpenCommunication"
    ''' <summary>
    ''' Each failure path shows the same message, sets GlobalErrorFlag and closes the form, then
    ''' leaves at once. Later steps still run only after the reply before them was non-blank.
    ''' </summary>
    Private Sub OpenCommunicationPlus2(ByVal LP_dev_serialnumber As String)

        'open Communication
        FT_Status = FT_OpenBySerialNumber(LP_dev_serialnumber, 1, COMHandle)
        ' Only a failed open is tested here; a non-zero status shows the message, sets
        ' GlobalErrorFlag so FormClosing only closes the handle, and closes the form.
        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        'set all the specification to open and interact with Plus2
        FT_Status = FT_SetBaudRate(COMHandle, 38400)
        ' Each setup status is ORed into FT_Status, so any non-zero result from any call leaves it
        ' non-zero and one test covers them all. The test cannot tell which call failed.
        FT_Status = FT_Status Or FT_SetDataCharacteristics(COMHandle, 8, 0, 0)
        FT_Status = FT_Status Or FT_SetFlowControl(COMHandle, 0, 0, 0)
        FT_Status = FT_Status Or FT_SetTimeouts(COMHandle, 500, 100)
        ' Both the receive and transmit buffers are purged, so no stale bytes from an earlier
        ' session precede the replies below.
        FT_Status = FT_Status Or FT_Purge(COMHandle, FT_PURGE_RX Or FT_PURGE_TX)

        'if there is any problem with comunication
        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If


        'Get the name and serial number of the head
        Dim NumWrote = 0
        ' Reply buffers are sized from the receive queue before each read, so these start values
        ' only serve the first read below.
        Dim BytesAvailable As Integer = 0
        Dim MyString As String = Space(9)
        Dim NumRead = 0

        'clean the buffer
        FT_Read_String(COMHandle, MyString, BytesAvailable, NumRead)


        'get the status of the PLUS2
        FT_Status = FT_Write_String(COMHandle, "*COMMAND:", 9, NumWrote)
        ' The 50 ms pause gives the unit time to answer before the queue is measured. If nothing
        ' has arrived, Space(0) gives an empty string and the blank test below fails the open.
        System.Threading.Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, BytesAvailable)
        MyString = Space(BytesAvailable)
        FT_Status = FT_Read_String(COMHandle, MyString, BytesAvailable, NumRead)

        'if there is any problem 
        If String.IsNullOrWhiteSpace(MyString) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        ' The same write, wait, measure-queue, read pattern repeats for each command. The 50 ms
        ' pause before it keeps consecutive commands apart.
        System.Threading.Thread.Sleep(50)
        FT_Status = FT_Write_String(COMHandle, "*STATUS:", 8, NumWrote)
        System.Threading.Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, BytesAvailable)
        MyString = Space(BytesAvailable)
        FT_Status = FT_Read_String(COMHandle, MyString, BytesAvailable, NumRead)

        'if there is any problem 
        If String.IsNullOrWhiteSpace(MyString) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        ' The status reply is taken from character 2 for five characters as a number, then written
        ' as 16 binary digits with leading zeros. Index 15 is the lowest bit. For example, "00005"
        ' gives 5 and "0000000000000101", so the test passes.
        System.Threading.Thread.Sleep(50)

        'Convert the data read into an integer
        Dim tempInt As UInt16 = Convert.ToInt16(MyString.Substring(2, 5))

        'Convert the integer in a string of bits
        Dim strStatus As String = Convert.ToString(tempInt, 2).PadLeft(16, "0")

        'check if the status is corresponding to an avaiable PLUS2 with HEADS connected and in "*MEASURE:" mode
        If strStatus(15) = "1" Then

            'retrive the name of the head
            FT_Status = FT_Write_String(COMHandle, "*HEADN:", 7, NumWrote)
            System.Threading.Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(COMHandle, BytesAvailable)
            MyString = Space(BytesAvailable)
            FT_Status = FT_Read_String(COMHandle, MyString, BytesAvailable, NumRead)

            'if there is any problem 
            If String.IsNullOrWhiteSpace(MyString) Then
                MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub
            End If

            ' The head name is the eight characters that start at index 2 of the "*HEADN:" reply.
            ' A shorter reply makes Substring throw.
            System.Threading.Thread.Sleep(50)

            'save the name
            HeadName = (MyString.Substring(2, 8))

            'retrive the serial number 
            FT_Status = FT_Write_String(COMHandle, "*SERNU:", 7, NumWrote)
            System.Threading.Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(COMHandle, BytesAvailable)
            MyString = Space(BytesAvailable)
            FT_Status = FT_Read_String(COMHandle, MyString, BytesAvailable, NumRead)

            'if there is any problem 
            If String.IsNullOrWhiteSpace(MyString) Then
                MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub
            End If

            ' The serial number is the six characters that start at index 2 of the "*SERNU:"
            ' reply.
            System.Threading.Thread.Sleep(50)

            'save the serial number
            HeadSerial = (MyString.Substring(2, 6))

            Me.Text = "GALILEO      Sensor Name: " & _headname & "  Sensor Serial Number: " & _headserial

        Else 'PLUS2 not active
            ' The lowest status bit is clear, so the open fails in the same way as a blank reply.
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
        End If

    End Sub
#End Region

#Region "Load"
    ''' <summary>
    ''' OpenCommunicationPlus2 must run first, because the EEPROM and sample objects are given
    ''' COMHandle when they are built. Load carries on after it returns, even when it has already
    ''' called Me.Close.
    ''' </summary>
    Private Sub Plus2Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'Open communication
        OpenCommunicationPlus2(_deviceserial)

        'create the class Plus2Eeprom1 to read and writhe the eeprom
        Plus2EEPROM1 = New Plus2EEPROM(COMHandle)

        'create the class plus2samples1 to collect data
        Plus2Samples1 = New Plus2SAMPLES(COMHandle)

        'create the class eepromform to show eeprom data
        EEPROMForm = New EEPROMForm

        'create the class lambdaedit
        EditLambdaForm = New LambdaEdit

        'create class to calculate sets statistics
        StatisticsCTRL1 = New StatisticsCTRL

        'create class numberdisplayed
        Number = New DisplayNumber

        'create class for the trendgraph
        TrendGraph = New Graph

        'create class for numberforgraph
        Graphnumber = New NumberForGraph

        'create class  for Thermometer2
        Thermo2 = New Thermometer2

        'create class to move data to pc
        DataLogging1 = New DataLogging

        'create class for energyfitgraph
        EnergyFitChart = New EnergyFitGraph

        'create class for needlegraph
        NeedleGraph1 = New NeedleGraph

        'set the sampplingrate for saving and trend
        TrendGraph.AcquisitionRate = TimerAcquisition.Interval

        'set typeofugraph
        TrendGraph.IsPLUS2 = True

        'set dataloggingclass in plus2samples
        Plus2Samples1.DataLoggingClass = DataLogging1

        'set statctrl in plus2samples
        Plus2Samples1.StatCTRL = StatisticsCTRL1

        ' Holds the four fixed-wavelength buttons of EditLambdaForm in order 1 to 4.
        FixedLambdaBTN_Array = {EditLambdaForm.FixedLambdaBTN1, EditLambdaForm.FixedLambdaBTN2, EditLambdaForm.FixedLambdaBTN3, EditLambdaForm.FixedLambdaBTN4}

        'add handlers to the lambda edit form
        AddHandler EditLambdaForm.LambdaTextchanged, AddressOf LambdaTextChanged

        ' Each of the six user-wavelength slots on the edit form has its own handler in this form.
        AddHandler EditLambdaForm.UserLambda1Added, AddressOf UserLambda1Added
        AddHandler EditLambdaForm.UserLambda2Added, AddressOf UserLambda2Added
        AddHandler EditLambdaForm.UserLambda3Added, AddressOf UserLambda3Added
        AddHandler EditLambdaForm.UserLambda4Added, AddressOf UserLambda4Added
        AddHandler EditLambdaForm.UserLambda5Added, AddressOf UserLambda5Added
        AddHandler EditLambdaForm.UserLambda6Added, AddressOf UserLambda6Added

        ' The LED colour events come from the sampling object, so they can arrive outside a UI
        ' event.
        AddHandler Plus2Samples1.SetLedColorEnergy, AddressOf SetLedColorEnergy
        AddHandler Plus2Samples1.SetLedColorFIT, AddressOf SetLedColorFIT

        ' Both events lead to the subs below, which set DeviceDisconnectedFlag and close the form.
        AddHandler Plus2Samples1.DeviceDisconnected, AddressOf DeviceDisconnected
        AddHandler Plus2Samples1.HeadDisconnected, AddressOf HeadDisconnected

        AddHandler DataLogging1.TimedLogStopped, AddressOf TimedLogStopped

        AddHandler DataLogging1.SetGraphForTimedLog, AddressOf SetGraphForTimedLog

    End Sub

#End Region

#Region "Show"
    ''' <summary>
    ''' Each further open device is shifted 40 pixels right and down. For example, _devicenumber 3
    ''' moves the form by 80, 80.
    ''' </summary>
    Private Sub Plus2FORM_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        'set the location according to the number of openes devices
        Me.Location = New System.Drawing.Point(Me.Location.X + 40 * (_devicenumber - 1), Me.Location.Y + 40 * (_devicenumber - 1))
        Me.ShowInTaskbar = True

        'refresh the form
        Application.DoEvents()

        ' DoEvents lets the form paint before Run, which blocks the UI thread with sleeps while it
        ' sets up the unit.
        Me.Run()

    End Sub
#End Region

#Region "Closing"
    ''' <summary>
    ''' Closing after a failed open skips the stop-and-save steps and only releases the handle.
    ''' </summary>
    Private Sub Plus2Form_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' After a communication failure during opening, only the handle is closed; the settings
        ' save and the unlock command do not run.
        If GlobalErrorFlag = False Then

            'stop saving
            DataLogging1.StopSave(False)

            'stop the threads
            Me.StopReadingData()

            ' The settings are saved after reading has stopped. "*BLON:" goes out before FT_Close
            ' because SendSerialCommand needs the handle still open.
            SaveSettingsPlus2Form()

            'open the keyboard grip
            SendSerialCommand("*BLON:")

            'closecommunication
            FT_Close(COMHandle)

        Else
            'closecommunication
            FT_Close(COMHandle)
        End If

    End Sub

    ''' <summary>
    ''' The owner gets MeClosed only on a normal close. After a disconnection it has already
    ''' received Head_Disconnected or Device_Disconnected instead.
    ''' </summary>
    Private Sub PlusForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        If DeviceDisconnectedFlag = False Then

            RaiseEvent MeClosed(_deviceserial)

        End If

    End Sub

#End Region

#Region "Disconnection"

    Public Sub HeadDisconnected()

        ' The flag is set first, so the FormClosed handler that runs through Me.Close below does
        ' not also raise MeClosed.
        DeviceDisconnectedFlag = True

        'close communications
        FT_Close(COMHandle)

        ' Here the handle is closed before the owner is told. DeviceDisconnected does not call
        ' FT_Close itself.
        RaiseEvent Head_Disconnected(_deviceserial)

        'wait 1 sec
        System.Threading.Thread.Sleep(1000)
        ' The one-second wait and DoEvents let the owner's handling and pending messages run
        ' before the form closes.
        Application.DoEvents()

        'close the form
        Me.Close()


    End Sub


    Public Sub DeviceDisconnected()

        ' This sets the same flag as HeadDisconnected, so the closing path raises no MeClosed.
        DeviceDisconnectedFlag = True

        RaiseEvent Device_Disconnected(_deviceserial)


        'wait 1 sec
        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()

        'close the form
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlike the two subs above, this stops statistics saving and logging with True and raises
    ''' Device_TurnedOff, but leaves the form and the handle open.
    ''' </summary>
    Public Sub DeviceTurnedOff()


        StatisticsCTRL1.StopSaving(True)
        DataLogging1.StopSave(True)

        RaiseEvent Device_TurnedOff()

    End Sub

#End Region

#Region "EventHandlers"

#End Region

#Region "Propierties"


#End Region

#Region "Run"
    Public Sub Run()

        ' "*BLOFF:" is the counterpart of the "*BLON:" that FormClosing sends. It goes first,
        ' before any settings are applied.
        SendSerialCommand("*BLOFF:")

        'apply the settings in the form load
        ApplySettingsPlus2Form()

        'Read EEPROM and apply
        ReadEEPROM()

        ' Waits half a second and pumps messages after the EEPROM read, before the measurement
        ' mode is set.
        System.Threading.Thread.Sleep(500)
        Application.DoEvents()


        SetMeasurementMode()

        ' In mode 2 neither "*POWER:" nor "*FIT:" is sent here.
        If MeasureMode = 1 Then
            'set meausre mode
            SendSerialCommand("*POWER:")
        End If

        ' Fit mode locks the response time to accelerated and disables both response checkboxes.
        ' It also disables the time-based statistics and log fields and the needle option.
        If MeasureMode = 3 Then
            SendSerialCommand("*FIT:")

            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.Y_Title = "Power"

            Application.DoEvents()

            'force acceleration in SAMPLES
            Plus2Samples1.Acceleration = True
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue

            AccAccCHBX.Checked = True
            AccAccCHBX.Enabled = False
            AccNaturalCHBX.Enabled = False

            Number.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
            Number.EnergyLed1.Visible = True
            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.NumValueLBL.ForeColor = System.Drawing.SystemColors.ControlText

            ' The statistics display is reset before "Repeated" and "Single" are removed from the
            ' mode list. Any StatMode other than 0 then selects index 1 of the shortened list.
            StatisticsCTRL1.ResetDisplay()
            StatisticsCTRL1.ResetValues()
            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False

            If Not StatMode = 0 Then
                StatModeCMB.SelectedIndex = 1
            End If

            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False

            NeedleCHKBX.Enabled = False

        End If


        ' This block sends either "*SLOW:" or "*FAST:" according to the saved setting; fit mode
        ' keeps the forced "*FAST:".
        If plus2formSettings.AccNatSelected = True AndAlso MeasureMode <> 3 Then
            ' Natural response is chosen only when saved and outside fit mode. Every other case
            ' sends "*FAST:", so fit mode sends it twice.
            Plus2Samples1.Acceleration = False
            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)
        Else
            Plus2Samples1.Acceleration = True
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue
        End If

        ' A slot whose saved text is the "-----" placeholder keeps the button's current enabled
        ' state. Only real wavelengths enable it here, and nothing disables it.
        EditLambdaForm.UserLambdaBTN1.Text = plus2formSettings.UserLambda1
        If String.Compare(plus2formSettings.UserLambda1, "-----") <> 0 Then EditLambdaForm.UserLambdaBTN1.Enabled = True
        EditLambdaForm.UserLambdaBTN2.Text = plus2formSettings.UserLambda2
        If String.Compare(plus2formSettings.UserLambda2, "-----") <> 0 Then EditLambdaForm.UserLambdaBTN2.Enabled = True
        EditLambdaForm.UserLambdaBTN3.Text = plus2formSettings.UserLambda3
        If String.Compare(plus2formSettings.UserLambda3, "-----") <> 0 Then EditLambdaForm.UserLambdaBTN3.Enabled = True
        EditLambdaForm.UserLambdaBTN4.Text = plus2formSettings.UserLambda4
        If String.Compare(plus2formSettings.UserLambda4, "-----") <> 0 Then EditLambdaForm.UserLambdaBTN4.Enabled = True
        EditLambdaForm.UserLambdaBTN5.Text = plus2formSettings.UserLambda5
        If String.Compare(plus2formSettings.UserLambda5, "-----") <> 0 Then EditLambdaForm.UserLambdaBTN5.Enabled = True
        EditLambdaForm.UserLambdaBTN6.Text = plus2formSettings.UserLambda6
        If String.Compare(plus2formSettings.UserLambda6, "-----") <> 0 Then EditLambdaForm.UserLambdaBTN6.Enabled = True

        ' SelectedLambda is used as a number here, so it must convert to Int16, or Convert throws.
        LambdaLBL.Text = plus2formSettings.SelectedLambda & "nm"
        LambdaTXT.Text = "Wavelength: " & plus2formSettings.SelectedLambda & "nm"

        LambdaSelected(Convert.ToInt16(plus2formSettings.SelectedLambda))

        ' Every button whose text matches SelectedLambda exactly is checked, whether user or
        ' fixed. If none matches, none is checked.
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN1.Text) = 0 Then EditLambdaForm.UserLambdaBTN1.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN2.Text) = 0 Then EditLambdaForm.UserLambdaBTN2.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN3.Text) = 0 Then EditLambdaForm.UserLambdaBTN3.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN4.Text) = 0 Then EditLambdaForm.UserLambdaBTN4.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN5.Text) = 0 Then EditLambdaForm.UserLambdaBTN5.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN6.Text) = 0 Then EditLambdaForm.UserLambdaBTN6.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN1.Text) = 0 Then EditLambdaForm.FixedLambdaBTN1.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN2.Text) = 0 Then EditLambdaForm.FixedLambdaBTN2.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN3.Text) = 0 Then EditLambdaForm.FixedLambdaBTN3.Checked = True
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN4.Text) = 0 Then EditLambdaForm.FixedLambdaBTN4.Checked = True

        ' The gain comes from the EEPROM read above. The range maximums, decimals and unit setup
        ' follow only after it is set.
        SetGainRanges()

        SetCTRLSMaxRanges()

        DefineDecimals()

        DefineMeasurementUnit()


        ' Hides the EEPROM progress indicator and enables the main tabs just before reading
        ' starts. Run starts reading with True, while ChangeRange restarts it with False.
        ReadingEEPROMLBL.Visible = False
        ReadingEEPROMProgBar.Visible = False
        Me.MainTabCTRL.Enabled = True

        StartReadingData(True)

        'Starts the timer to read and show values
        TimerAcquisition.Enabled = True

        SetDisplayCTRLS()

        ChangeStatMode(StatMode)
        ChangeStatDuration(StatDuration)

        'initialization
        Number.NumericValue = 0
        ' Both numeric displays start at zero before the multiply factor is applied.
        Graphnumber.NumericValue = 0

        ChangeMulFactor(MultiplyFactor)

    End Sub
#End Region

#Region "ChangeRange"
    'change values of the range
    Private Sub Range100_Click(sender As System.Object, e As System.EventArgs) Handles RangeAuto.Click, Range100.Click, Range1.Click, Range10.Click

        ' The four range items act as one choice: all are cleared, then only the clicked one is
        ' checked.
        Range100.CheckState = CheckState.Unchecked
        Range10.CheckState = CheckState.Unchecked
        Range1.CheckState = CheckState.Unchecked
        RangeAuto.CheckState = CheckState.Unchecked

        ' sender is an Object, so CheckState and name are resolved late. Each handled item must
        ' have both.
        sender.CheckState = CheckState.Checked

        ' The auto item is passed as 2, the code ChangeRange and SelectedGain use for auto range.
        Select Case sender.name
            Case "Range1"
                ChangeRange(1)
            Case "Range10"
                ChangeRange(10)
            Case "Range100"
                ChangeRange(100)
            Case "RangeAuto"
                ChangeRange(2)
        End Select

    End Sub

    ''' <summary>
    ''' Reading is stopped while the range command is sent and the dependent settings change, then
    ''' restarted at the end.
    ''' </summary>
    Sub ChangeRange(ByVal Range As Integer)

        StopReadingData()

        ' In modes 1 and 3, the ranges 1, 10, 100 and auto send "*SETX1" codes 0, 1, 2 and 3. The
        ' decimal buttons work only on fixed ranges.
        Select Case MeasureMode
            Case 1, 3
                Select Case Range
                    Case 1
                        SendSerialCommand("*SETX1 0:")
                        MoreDecimalsBTN.Enabled = True
                        LessDecimalBTN.Enabled = True
                    Case 10
                        SendSerialCommand("*SETX1 1:")
                        MoreDecimalsBTN.Enabled = True
                        LessDecimalBTN.Enabled = True
                    Case 100
                        SendSerialCommand("*SETX1 2:")
                        MoreDecimalsBTN.Enabled = True
                        LessDecimalBTN.Enabled = True
                    Case 2
                        SendSerialCommand("*SETX1 3:")
                        MoreDecimalsBTN.Enabled = False
                        LessDecimalBTN.Enabled = False
                End Select
            ' Mode 2 has no auto code. Range 2 sends nothing, and the decimal buttons keep their
            ' state.
            Case 2
                Select Case Range
                    Case 1
                        SendSerialCommand("*SETX1 0:")
                    Case 10
                        SendSerialCommand("*SETX1 1:")
                    Case 100
                        SendSerialCommand("*SETX1 2:")
                End Select

        End Select

        ' Gain and SelectedGain both take the range value, so after choosing auto both hold 2.
        Gain = Range
        SelectedGain = Range


        'update the settings used by samples thred
        Plus2Samples1.SelectedGain = Range

        SetCTRLSMaxRanges()

        DefineMeasurementUnit()

        DefineDecimals()

        StatisticsCTRL1.Gain = Gain

        StartReadingData(False)

    End Sub


    ''' <summary>
    ''' The Range100 label uses PNOMW/10 when PNOMW is at most five times PMSEW, otherwise FSSCH/10.
    ''' For example, PNOMW 10 and PMSEW 1 give a ratio of 10, so the label uses FSSCH/10.
    ''' </summary>
    Sub SetGainRanges()

        'if in CW measure mode
        If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW <= 5 Then
            Range100.Text = "0 - " & Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor & " " & _RangesMeasUnitPrefix100 & MeasureUnit
        End If

        If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW > 5 Then
            Range100.Text = "0 - " & Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor & " " & _RangesMeasUnitPrefix100 & MeasureUnit
        End If

        ' Range10 shows FSSCH and Range1 shows PNOMW, each scaled by _RangesMulFact and
        ' MultiplyFactor. For example, PNOMW 3 with both factors 1 gives "0 - 3 ".
        Range10.Text = "0 - " & Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor & " " & _RangesMeasUnitPrefix & MeasureUnit
        Range1.Text = "0 - " & Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor & " " & _RangesMeasUnitPrefix & MeasureUnit

        Application.DoEvents()

        ' EEPROMRead is held False while the stored gain is applied to Gain, SelectedGain and the
        ' range items, then set True again.
        Plus2EEPROM1.EEPROMRead = False

        ' Codes 3 to 5 are auto range with a start gain of 1, 10 or 100 and SelectedGain 2. A code
        ' outside 0 to 5 changes nothing and checks no item.
        Select Case Plus2EEPROM1.PLUS2_Set_Gain
            Case 0
                'Range1
                Gain = 1
                SelectedGain = 1
                Range1.CheckState = CheckState.Checked
            Case 1
                'Range10
                Gain = 10
                SelectedGain = 10
                Range10.CheckState = CheckState.Checked
            Case 2
                'Range100
                Gain = 100
                SelectedGain = 100
                Range100.CheckState = CheckState.Checked
            Case 3
                'RangeAUTO 1
                Gain = 1
                SelectedGain = 2
                RangeAuto.CheckState = CheckState.Checked
            Case 4
                'RangeAUTO 10
                Gain = 10
                SelectedGain = 2
                RangeAuto.CheckState = CheckState.Checked
            Case 5
                'RangeAUTO 100
                Gain = 100
                SelectedGain = 2
                RangeAuto.CheckState = CheckState.Checked
        End Select

        Plus2EEPROM1.EEPROMRead = True

        'update the settings used by samples thred
        Plus2Samples1.SelectedGain = SelectedGain

        StatisticsCTRL1.Gain = SelectedGain

        ' In auto range, the trend graph's real maximum is set to the Range1 full scale, PNOMW
        ' times both factors.
        If SelectedGain = 2 Then
            TrendGraph.YMaxRealD = (Plus2EEPROM1.PNOMW) * _RangesMulFact * MultiplyFactor
        End If

    End Sub


    ''' <summary>
    ''' The labels match SetGainRanges, but each is divided by _area and rounded to one decimal. For
    ''' example, PNOMW 3, both factors 1 and _area 0.5 give "0 - 6".
    ''' </summary>
    Sub SetGainsOnMeasureMode()

        Select Case MeasureMode

            Case 1, 3
                'if in CW measure mode
                If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW <= 5 Then
                    Range100.Text = "0 - " & Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                End If

                If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW > 5 Then
                    Range100.Text = "0 - " & Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                End If

                Range10.Text = "0 - " & Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                Range1.Text = "0 - " & Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit

                ' Auto range is offered in mode 1 but hidden in fit mode, where Range1 is always
                ' shown.
                If MeasureMode = 3 Then
                    RangeAuto.Visible = False
                Else
                    RangeAuto.Visible = True
                End If

                Range1.Visible = True

                Application.DoEvents()
            ' When PNOMW is at most five times PMSEW, mode 2 labels Range10 from PNOMW and hides
            ' Range1 and auto. Otherwise it labels all three fixed ranges and hides only auto,
            ' without making Range1 visible again.
            Case 2
                'if in CW measure mode
                If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW <= 5 Then
                    Range100.Text = "0 - " & Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                    Range10.Text = "0 - " & Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                    RangeAuto.Visible = False
                    Range1.Visible = False
                End If

                If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW > 5 Then
                    Range100.Text = "0 - " & Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                    Range10.Text = "0 - " & Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                    Range1.Text = "0 - " & Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                    RangeAuto.Visible = False
                End If

                Application.DoEvents()

        End Select
    End Sub

#End Region

End Class
