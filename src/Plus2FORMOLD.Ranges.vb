' Connects this form to one sensor over a D2XX USB handle and keeps its range, limit and unit
' displays in step with the head. Load opens and checks the link, then builds helper objects that
' share COMHandle. Shown calls Run, which applies saved settings, reads the EEPROM, sets the mode
' and response, and computes ranges and units before it starts reading. Range clicks go through
' ChangeRange, which stops reads, sends the range command, recomputes Gain, limits and units, and
' restarts reads. Closing and disconnect handlers use GlobalErrorFlag and DeviceDisconnectedFlag
' to decide which shutdown steps run and which event the owner receives.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading

Partial Public Class Plus2FORMOLD
    Inherits Form


#Region "Form Load and Closing sub"

    ''' <summary>
    ''' Opens the handle by serial number and sets the line parameters, then runs a fixed handshake.
    ''' *COMMAND: checks that the sensor answers, *STATUS: checks that a head is attached, and only
    ''' then *HEADN: and *SERNU: read the head's name and serial. When any check fails, the same
    ''' error box is shown, GlobalErrorFlag is set and the form closes. Exit Sub then returns to
    ''' Plus2Form_Load, which goes on creating the helper objects.
    ''' </summary>
    Private Sub OpenCommunicationPlus2(LP_dev_serialnumber As String)

        ' 'Open USB communication

        FT_Status = D2XX_Unit_NET.FT_OpenBySerialNumber(LP_dev_serialnumber, 1, COMHandle)

        If FT_Status <> FT_OK Then

            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' GlobalErrorFlag makes FormClosing skip its shutdown sequence, including the *BLON:
            ' command, and only run FT_Close.
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub

        End If

        ' The five results are ORed into FT_Status, and FT_OK is zero, so a nonzero status from
        ' any call survives and the single test below catches it. The settings are 38400 baud, 8
        ' data bits, one stop bit, no parity and no flow control. The read timeout is 500 ms and
        ' the write timeout 100 ms.
        FT_Status = D2XX_Unit_NET.FT_SetBaudRate(COMHandle, 38400)
        FT_Status = FT_Status Or D2XX_Unit_NET.FT_SetDataCharacteristics(COMHandle, 8, 0, 0)
        FT_Status = FT_Status Or D2XX_Unit_NET.FT_SetFlowControl(COMHandle, 0, 0, 0)
        FT_Status = FT_Status Or D2XX_Unit_NET.FT_SetTimeouts(COMHandle, 500, 100)
        ' Purging both buffers drops stale bytes, so the first reply read below belongs to the
        ' first command sent.
        FT_Status = FT_Status Or D2XX_Unit_NET.FT_Purge(COMHandle, FT_PURGE_RX Or FT_PURGE_TX)

        If FT_Status <> FT_OK Then

            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub

        End If


        '  'Check the Communication

        Dim i As Integer = 0
        ' i1 serves as the byte count passed to each read and as the queue length returned by
        ' FT_GetQueueStatus. i receives the number of bytes written.
        Dim i1 = 0
        Dim DataFromCom As String = Space(9)
        Dim F As Integer = 0
        D2XX_Unit_NET.FT_Read_String(COMHandle, DataFromCom, i1, F)

        ' The count 9 is the exact length of "*COMMAND:". The later writes pass their commands'
        ' lengths too: 8, 7 and 7.
        FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*COMMAND:", 9, i)
        ' The 50 ms pause gives the reply time to arrive before FT_GetQueueStatus reports how many
        ' bytes are waiting.
        System.Threading.Thread.Sleep(50)
        ' Wait some time if the sensor is charging

        FT_Status = FT_GetQueueStatus(COMHandle, i1)

        ' The buffer is sized to the queued byte count, so the read takes exactly what arrived. If
        ' nothing arrived, i1 is 0, the buffer is empty and the whitespace test treats that as no
        ' reply.
        DataFromCom = Space(i1)
        FT_Status = FT_Read_String(COMHandle, DataFromCom, i1, F)

        If String.IsNullOrWhiteSpace(DataFromCom) Then

            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub

        End If


        System.Threading.Thread.Sleep(50)

        'Check if the sensor head is connected

        FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*STATUS:", 8, i)
        System.Threading.Thread.Sleep(50)
        ' Wait some time if the sensor is charging

        FT_Status = FT_GetQueueStatus(COMHandle, i1)

        DataFromCom = Space(i1)
        FT_Status = FT_Read_String(COMHandle, DataFromCom, i1, F)

        If String.IsNullOrWhiteSpace(DataFromCom) Then

            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub

        End If

        System.Threading.Thread.Sleep(50)

        ' The first two characters of the reply are skipped. The next five are parsed as a decimal
        ' number and written in binary, left-padded to 16 digits.
        Dim Statusbits As UInt16 = Convert.ToInt16(DataFromCom.Substring(2, 5))
        Dim StatusByteArray As String = Convert.ToString(Statusbits, 2).PadLeft(16, "0"c)

        ' Index 15 is the last binary digit, the least significant bit, and it must be 1 for a
        ' head to count as connected. A status value of 5 gives "0000000000000101" and passes; 4
        ' gives "...0100" and fails.
        If StatusByteArray(15) = "1" Then


            'Get the name of the connected head
            FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*HEADN:", 7, i)
            System.Threading.Thread.Sleep(50)
            ' Wait some time if the sensor is charging

            FT_Status = FT_GetQueueStatus(COMHandle, i1)

            DataFromCom = Space(i1)
            FT_Status = FT_Read_String(COMHandle, DataFromCom, i1, F)

            If String.IsNullOrWhiteSpace(DataFromCom) Then

                MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub

            End If

            System.Threading.Thread.Sleep(50)
            ' The head name is the eight characters after the two-character reply prefix. The
            ' serial below is the six characters after the same prefix.
            HeadName = DataFromCom.Substring(2, 8)

            'Get the serial number of the connected head
            FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*SERNU:", 7, i)
            System.Threading.Thread.Sleep(50)
            ' Wait some time if the sensor is charging

            FT_Status = FT_GetQueueStatus(COMHandle, i1)

            DataFromCom = Space(i1)
            FT_Status = FT_Read_String(COMHandle, DataFromCom, i1, F)

            If String.IsNullOrWhiteSpace(DataFromCom) Then

                MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                GlobalErrorFlag = True
                Me.Close()
                Exit Sub

            End If

            System.Threading.Thread.Sleep(50)
            HeadSerial = DataFromCom.Substring(2, 6)

            Me.Text = "GALILEO      Sensor Name: " + _headname + "  Sensor Serial Number: " + _headserial

        Else

            ' A clear status bit takes the same error path. No Exit Sub is needed because nothing
            ' follows in the method.
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Raises HighligthInStart with this form's device serial on every activation, not only the
    ''' first.
    ''' </summary>
    Private Sub Plus2FORM_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        RaiseEvent HighligthInStart(_deviceserial)

    End Sub

    ''' <summary>
    ''' Communication must open first, because the EEPROM and sample helpers receive COMHandle in
    ''' their constructors.
    ''' </summary>
    Private Sub Plus2Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        OpenCommunicationPlus2(_deviceserial)

        Plus2EEPROMOLD1 = New Plus2EEPROMOLD(COMHandle)
        Plus2Samples1OLD = New Plus2SAMPLESOLD(COMHandle)
        EEPROMForm = New EEPROMForm
        StatisticsCTRL1 = New StatisticsCTRL
        Number = New DisplayNumber
        TrendGraph = New Graph
        Graphnumber = New NumberForGraph
        Thermo2 = New Thermometer2
        DataLogging1 = New DataLogging
        EnergyFitChart = New EnergyFitGraph
        EditLambdaFormOLD = New LambdaEditOLD
        NeedleGraph1 = New NeedleGraph
        ' The sample reader gets the same statistics control and logger instances this form holds.
        Plus2Samples1OLD.StatCTRL = StatisticsCTRL1
        Plus2Samples1OLD.DataLoggingClass = DataLogging1
        ' The trend graph copies the acquisition timer's interval once, at load.
        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
        TrendGraph.IsPLUS2 = True

        ' These handlers route events from the lambda editor, the sample reader and the logger
        ' back to this form. The two disconnect events lead to HeadDisconnected and
        ' DeviceDisconnected.
        AddHandler EditLambdaFormOLD.LambdaTextchanged, AddressOf LambdaTextChanged
        AddHandler Plus2Samples1OLD.SetLedColorEnergy, AddressOf SetLedColorEnergy
        AddHandler Plus2Samples1OLD.SetLedColorFIT, AddressOf SetLedColorFIT
        AddHandler Plus2Samples1OLD.DeviceDisconnected, AddressOf DeviceDisconnected
        AddHandler Plus2Samples1OLD.HeadDisconnected, AddressOf HeadDisconnected
        AddHandler DataLogging1.TimedLogStopped, AddressOf TimedLogStopped
        AddHandler DataLogging1.SetGraphForTimedLog, AddressOf SetGraphForTimedLog

    End Sub

    Private Sub Plus2FORM_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Each window is offset 40 pixels right and down for every device number above 1. Device 1
        ' keeps its place, and device 3 moves by 80, 80.
        Me.Location = New Point(Me.Location.X + 40 * (_devicenumber - 1), Me.Location.Y + 40 * (_devicenumber - 1))
        Me.ShowInTaskbar = True

        ' DoEvents lets the form finish painting before Run starts its blocking serial exchanges
        ' and sleeps.
        Application.DoEvents()

        Run()

    End Sub

    ''' <summary>
    ''' Save the Settings without Downloading anything
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Plus2Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Logging and reads stop before settings are saved. *BLON: is sent before FT_Close because
        ' it needs the open handle. When GlobalErrorFlag is set, only FT_Close runs.
        If Not GlobalErrorFlag Then

            DataLogging1.StopSave(False)
            StopReadingData()
            SaveSettingsPlus2Form()
            SendSerialCommand("*BLON:")
            D2XX_Unit_NET.FT_Close(COMHandle)

        Else

            D2XX_Unit_NET.FT_Close(COMHandle)

        End If

    End Sub

    ''' <summary>
    ''' MeClosed fires only on an ordinary close. After a disconnect, the handler has already raised
    ''' Head_Disconnected or Device_Disconnected, so the owner gets one of the three events per
    ''' closing.
    ''' </summary>
    Private Sub PcPlugForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        If DeviceDisconnectedFlag = False Then

            RaiseEvent MeClosed(_deviceserial)

        End If

    End Sub

    ''' <summary>
    ''' The handle is closed before the owner is told of the disconnect. Sleep then blocks the UI
    ''' thread for one second, and DoEvents processes pending messages before Close.
    ''' </summary>
    Public Sub HeadDisconnected() ' the event is raised by Plus2SAMPLESOLD class

        DeviceDisconnectedFlag = True
        D2XX_Unit_NET.FT_Close(COMHandle)
        RaiseEvent Head_Disconnected(_deviceserial)
        Thread.Sleep(1000)
        Application.DoEvents()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Unlike HeadDisconnected, this leaves the handle open; FormClosing closes it when Close runs.
    ''' Because DeviceDisconnectedFlag is set, FormClosed does not also raise MeClosed.
    ''' </summary>
    Public Sub DeviceDisconnected() ' the event is raised by Plus2SAMPLESOLD class

        DeviceDisconnectedFlag = True
        RaiseEvent Device_Disconnected(_deviceserial)
        Thread.Sleep(1000)
        Application.DoEvents()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Procedures to do after the connection is estabilished
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Run()

        ' *BLOFF: is the first command Run sends. FormClosing sends *BLON: as its last command
        ' before FT_Close.
        SendSerialCommand("*BLOFF:")

        ApplySettingsPlus2Form()

        ReadEEPROM()
        ' The 500 ms pause and DoEvents come between the EEPROM read and setting the measurement
        ' mode.
        Thread.Sleep(500)
        Application.DoEvents()
        SetMeasurementMode()
        ' A head that starts in energy mode takes its own saved statistics mode.
        If MeasureMode = 2 Then StatModeCMB.SelectedIndex = plus2formSettings.EnergyStatMode

        ' Mode 1 sends *POWER: and mode 3 sends *FIT: below. Mode 2 sends no mode command here.
        If MeasureMode = 1 Then ' Power Mode Energy mode

            SendSerialCommand("*POWER:")

        End If

        ' Fit mode forces accelerated response and locks the response choice. The response block
        ' below applies the saved natural choice only outside fit mode.
        If MeasureMode = 3 Then 'Fit

            ' Fit mode hides the trend graph and shows the energy-fit chart with a "Power" Y axis
            ' title.
            SendSerialCommand("*FIT:")

            TrendGraph.Visible = False
            EnergyFitChart.Visible = True
            EnergyFitChart.Y_Title = "Power"

            Application.DoEvents()

            Plus2Samples1OLD.Acceleration = True
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue

            AccAccCHBX.Checked = True
            AccAccCHBX.Enabled = False
            AccNaturalCHBX.Enabled = False

            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Number.EnergyLed1.Visible = True

            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

            StatisticsCTRL1.ResetDisplay()
            StatisticsCTRL1.ResetValues()
            ' Only "Repeated" and "Single" are removed from the statistics mode list. A nonzero
            ' StatMode then selects index 1 of what remains, while StatMode 0 keeps the current
            ' selection.
            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False
            If StatMode <> 0 Then

                StatModeCMB.SelectedIndex = 1

            End If

            ' In fit mode the log duration boxes and the needle check box are disabled, along with
            ' the statistics duration boxes above.
            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False
            NeedleCHKBX.Enabled = False

        End If

        If plus2formSettings.AccNatSelected AndAlso MeasureMode <> 3 Then

            Plus2Samples1OLD.Acceleration = False
            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)

        Else

            Plus2Samples1OLD.Acceleration = True
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue

        End If

        LambdaLBL.Text = plus2formSettings.SelectedLambda
        LambdaTXT.Text = "Wavelength: " + plus2formSettings.SelectedLambda + "nm"

        LambdaSelected(plus2formSettings.SelectedLambda)

        ' SetGainRanges sets Gain and SelectedGain from the EEPROM gain code. SetCTRLSMaxRanges
        ' and DefineMeasurementUnit both branch on Gain, so SetGainRanges must run before them.
        SetGainRanges()
        SetCTRLSMaxRanges()
        DefineDecimals()
        DefineMeasurementUnit()

        ReadingEEPROMLBL.Visible = False
        ReadingEEPROMProgBar.Visible = False

        MainTabCTRL.Enabled = True


        ' Reading starts only after ranges and units are set, and the acquisition timer is enabled
        ' after reading has started.
        StartReadingData(True) ' function that start the serial reads and triggers "New Data Arrived"

        TimerAcquisition.Enabled = True

        SetDisplayCTRLS()

        ChangeStatMode(StatMode)
        ChangeStatDuration(StatDuration)

        Number.NumericValue = 0
        Graphnumber.NumericValue = 0

        ChangeMulFactor(MultiplyFactor)

    End Sub

#End Region

#Region "Changing range sub"

    ''' <summary>
    ''' Changing Range through the LED displays
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Range100_Click(sender As Object, e As EventArgs) Handles RangeAuto.Click, Range100.Click, Range1.Click, Range10.Click

        ' The four buttons share this handler and act as a radio group. All are cleared (False
        ' converts to Unchecked), then the clicked one is checked. sender is late-bound, so
        ' CheckState and name are resolved at run time.
        Range100.CheckState = False
        Range10.CheckState = False
        Range1.CheckState = False
        RangeAuto.CheckState = False

        sender.CheckState = CheckState.Checked

        ' Button names map to range codes: Range1 gives 1, Range10 gives 10, Range100 gives 100
        ' and RangeAuto gives 2. Code 2 stands for auto throughout this file.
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
    ''' Change the range of the device and its settings
    ''' </summary>
    ''' <param name="Range"></param>
    ''' <remarks></remarks>
    Public Sub ChangeRange(ByVal Range As Integer)

        'stop reading from device
        StopReadingData()

        ' Hardware range change
        ' set Gain value

        If Range = 1 Then

            ' Code 1 becomes 10 on entry, so Range1 and Range10 both end in *SETX1 1: and Gain 10.
            Range = 10

        End If

        ' In power and fit modes the range maps to *SETX1 0: through 3:, with auto as 3. The
        ' decimal buttons are disabled only in auto.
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

            ' Energy mode has no auto command, so code 2 sends nothing here. Gain and SelectedGain
            ' still become 2 below.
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

        ' Gain takes the range code itself, so after auto it is 2. SetCTRLSMaxRanges and
        ' DefineMeasurementUnit then match none of their gain cases, so the maxima, prefix and
        ' factor stay as they were.
        Gain = Range
        SelectedGain = Range
        Plus2Samples1OLD.SelectedGain = Range
        SetCTRLSMaxRanges()

        DefineMeasurementUnit()

        DefineDecimals()

        StatisticsCTRL1.Gain = Gain

        ' Reads resume only after gain, limits, units and decimals have been updated. They were
        ' stopped at the top so that no samples are read mid-change.
        StartReadingData(False)

    End Sub

    ''' <summary>
    ''' Define what is the labels text on the LED display based on the range and the measure unit
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub SetGainRanges()

        ' setting the Ranges Labels
        Range100.Text = "0 - " & Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor & " " & _RangesMeasUnitPrefix100 & MeasureUnit
        ' The labels scale the EEPROM full-scale value: Range100 shows FSSCH/10 and Range1 shows
        ' FSSCH, each times its range factor and MultiplyFactor. With FSSCH 2, _RangesMulFact100
        ' 1000 and MultiplyFactor 1, Range100 reads "0 - 200 m" followed by the unit.
        Range1.Text = "0 - " & Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor & " " & _RangesMeasUnitPrefix & MeasureUnit
        Range10.Visible = False

        Application.DoEvents()

        Plus2EEPROMOLD1.EEPROMRead = False
        ' EEPROM gain codes work as follows. 1 selects gain 10 and Range1, and 2 selects gain 100
        ' and Range100. 4 and 5 select auto on gain 10 or 100. Any other code leaves Gain
        ' unchanged and no button checked.
        Select Case Plus2EEPROMOLD1.PLUS2_Set_Gain

            Case 1

                Gain = 10
                SelectedGain = 10
                Range1.CheckState = CheckState.Checked

            Case 2

                Gain = 100
                SelectedGain = 100
                Range100.CheckState = CheckState.Checked

            Case 4

                Gain = 10
                SelectedGain = 2
                RangeAuto.CheckState = CheckState.Checked

            Case 5

                Gain = 100
                SelectedGain = 2
                RangeAuto.CheckState = CheckState.Checked

        End Select
        Plus2EEPROMOLD1.EEPROMRead = True
        ' The sample reader and statistics control receive SelectedGain, so in auto they see 2
        ' while Gain holds the hardware gain.
        Plus2Samples1OLD.SelectedGain = SelectedGain
        StatisticsCTRL1.Gain = SelectedGain

        ' In auto, the trend graph's maximum comes from PNOMW instead of FSSCH and is scaled by
        ' the same range factor.
        If SelectedGain = 2 Then

            TrendGraph.YMaxRealD = Plus2EEPROMOLD1.PNOMW * _RangesMulFact * MultiplyFactor
            'Adjust the graph scale max

        End If

    End Sub

    ''' <summary>
    ''' Defines what are the range on the LED after the Measure Mode has been changed
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetGainsOnMeasureMode()

        ' Uses the same label formulas as SetGainRanges, divided by _area and rounded to one
        ' decimal. FSSCH 2 with factors of 1 and an area of 3 gives 0.666..., shown as "0 - 0.7".
        Select Case MeasureMode

            Case 1, 3

                ' changing gain to divide by the area
                ' setting the Ranges Labels

                Range100.Text = "0 - " & Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                Range1.Text = "0 - " & Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit

                ' Auto is hidden in fit mode and shown in power mode. Energy mode hides Auto,
                ' matching ChangeRange, which sends no auto command in that mode.
                If MeasureMode = 3 Then

                    RangeAuto.Visible = False

                Else

                    RangeAuto.Visible = True

                End If

                Range1.Visible = True
                Application.DoEvents()

            Case 2

                Range100.Text = "0 - " & Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix100 & MeasureUnit
                Range1.Text = "0 - " & Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & " " & _RangesMeasUnitPrefix & MeasureUnit
                RangeAuto.Visible = False
                Range10.Visible = False
                Application.DoEvents()

        End Select

    End Sub

    ''' <summary>
    ''' Set the slide limit and the graph for the new range
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetCTRLSMaxRanges()

        ' In auto the trend graph's minimum is left alone; otherwise it is reset to zero. The
        ' energy-fit chart's minimum is reset in every case.
        If SelectedGain <> 2 Then

            'Set the Y min and max for the graphs
            TrendGraph.YMinRealD = 0
            TrendGraph.YMinVisualD = 0 '<- This is changed automatically
            TrendGraph.YMin_TXTBX.Text = 0

        End If

        EnergyFitChart.YMinRealD = 0
        EnergyFitChart.YMinVisualD = 0
        EnergyFitChart.YMin_TXTBX.Text = 0

        ' Only Gain 10 and 100 are handled. Any other Gain, such as 2 after choosing auto, changes
        ' no maximum, and only the text boxes at the end are refreshed.
        Select Case MeasureMode

            Case 1, 3

                'Set the slidemax
                'Set the Graph Y max
                Select Case Gain
                    Case 10 'Range 1

                        Number.SlideMaxlabel = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & ""
                        Number.SlideMax = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"

                        ' YMaxRealD takes the unscaled full scale divided by area. The graph's
                        ' default property, indexed by _RangesMulFact, takes the value with the
                        ' range factor applied. The gain-100 case writes under _RangesMulFact100
                        ' instead.
                        TrendGraph.YMaxRealD = Math.Round(Plus2EEPROMOLD1.FSSCH * MultiplyFactor / _area, 1)
                        TrendGraph(_RangesMulFact) = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                        EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROMOLD1.FSSCH * MultiplyFactor / _area, 1)
                        EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        NeedleGraph1.Max = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                    Case 100 'Range 100

                        Number.SlideMaxlabel = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & ""

                        TrendGraph.YMaxRealD = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * MultiplyFactor / _area, 1)
                        TrendGraph(_RangesMulFact100) = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                        EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * MultiplyFactor / _area, 1)
                        EnergyFitChart(_RangesMulFact100) = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                        Number.SlideMax = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"

                        NeedleGraph1.Max = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                End Select

            ' In energy mode the trend graph's limits are not touched. Only the slide, the
            ' energy-fit chart and the needle change.
            Case 2

                'Set the slidemax
                'Set the Graph Y max

                Select Case Gain

                    Case 10 'Range 1

                        Number.SlideMaxlabel = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & ""
                        EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROMOLD1.FSSCH * MultiplyFactor / _area, 1)
                        EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                        Number.SlideMax = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"

                        NeedleGraph1.Max = Math.Round(Plus2EEPROMOLD1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                    Case 100 'Range 100
                        Number.SlideMaxlabel = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & ""

                        EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * MultiplyFactor / _area, 1)
                        EnergyFitChart(_RangesMulFact100) = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                        Number.SlideMax = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"

                        NeedleGraph1.Max = Math.Round(Plus2EEPROMOLD1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                End Select

        End Select

        ' Both text boxes always read the _RangesMulFact index and are formatted with the
        ' invariant culture, so the decimal separator is a period. When the two factors are equal,
        ' as for models 3 to 6 or areas over 20, the gain-100 write lands on this same index.
        TrendGraph.YMax_TXTBX.Text = TrendGraph(_RangesMulFact).ToString(System.Globalization.CultureInfo.InvariantCulture)
        EnergyFitChart.YMax_TXTBX.Text = EnergyFitChart(_RangesMulFact).ToString(System.Globalization.CultureInfo.InvariantCulture)

    End Sub

    ''' <summary>
    ''' Define the factor that multiply the sample and the units that will be displayed on the LED and on the messages. This has to be done before any other action
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DefineMeasurementUnit()

        ' The choices below depend only on these three EEPROM values and on Gain.
        Dim DetectorType As Integer = Plus2EEPROMOLD1.KEFUN
        Dim ModelIndex As Integer = Plus2EEPROMOLD1.VISCA ' VISCA 3, 4 and 5 are thermopiles, 6 is the inner photodiode
        Dim WorkingArea As Double = Plus2EEPROMOLD1.PMSEW

        'Check if there is not to much energy to be measured

        If Gain = 1 Or Gain = 10 Then

            ' For Gain 1 or 10 and detector types 0 to 4, models 0 to 2 and 6 get no prefix, while
            ' models 3 to 5 get "m", all with factor 1. Any other type or model, or Gain 2, keeps
            ' the previous prefix and factor.
            Select Case DetectorType

                'Photodiodes and thermophiles in the ato to 20W models
                Case 0, 1, 2, 3, 4

                    If ModelIndex = 0 Or ModelIndex = 1 Or ModelIndex = 2 Then
                        'photodiodes

                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1

                    End If

                    'Thermophile
                    If ModelIndex = 3 Or ModelIndex = 4 Or ModelIndex = 5 Then

                        MeasureUnitPrefix = "m"

                        SampleMultiplyFactor = 1

                    End If

                    'Inner photodiode
                    If ModelIndex = 6 Then

                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1

                    End If

            End Select

        End If


        If Gain = 100 Then


            Select Case DetectorType

                'Photodiodes in the ato to 20W models
                Case 0, 1, 2, 3, 4

                    ' Photodiodes with a working area above 20 keep the base unit and factor 1 at
                    ' gain 100.
                    If (ModelIndex = 0 Or ModelIndex = 1 Or ModelIndex = 2) And WorkingArea > 20 Then
                        'photodiodes

                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1


                    End If

                    ' At gain 100, model indices 0 to 2 with a working area of 20 or less switch
                    ' to milli. Factor 1000 pairs with prefix "m", so 0.0035 shows as 3.5 m.
                    If (ModelIndex = 0 Or ModelIndex = 1 Or ModelIndex = 2) And WorkingArea <= 20 Then
                        'photodiodes

                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1000

                    End If

                    'Thermophile in the ato to 20W models
                    If ModelIndex = 3 Or ModelIndex = 4 Or ModelIndex = 5 Then

                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1

                    End If

                    'Inner photodiode
                    If ModelIndex = 6 Then

                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1

                    End If

            End Select

        End If

        ' The sample reader receives the new factor, and each display that has been created
        ' receives the prefix joined to MeasureUnit.
        Plus2Samples1OLD.SampleMultiplyFactor = SampleMultiplyFactor

        If Number IsNot Nothing Then Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If Graphnumber IsNot Nothing Then Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If StatisticsCTRL1 IsNot Nothing Then StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If DataLogging1 IsNot Nothing Then DataLogging1.MeasurementUnit = MeasureUnitPrefix & MeasureUnit
        If EnergyFitChart IsNot Nothing Then EnergyFitChart.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If TrendGraph IsNot Nothing Then TrendGraph.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If NeedleGraph1 IsNot Nothing Then NeedleGraph1.MeasureUnit = MeasureUnitPrefix & MeasureUnit

        'Check if there is not to much energy to be measured
        Select Case DetectorType

            'Photodiodes and thermophiles in the ato to 20W models
            Case 0, 1, 2, 3, 4 ' to 20 W Models

                ' The range-label factors depend only on model and area, not on Gain. For
                ' Range100, photodiodes with an area of 20 or less get factor 1000 and "m". With
                ' FSSCH 0.3 and area 10, Range100 reads 0.3/10 × 1000 = 30 m.
                If ModelIndex = 0 Or ModelIndex = 1 Or ModelIndex = 2 Then 'photodiodes

                    _RangesMeasUnitPrefix = ""


                    _RangesMulFact = 1

                    If WorkingArea > 20 Then

                        _RangesMeasUnitPrefix100 = ""

                        _RangesMulFact100 = 1

                    End If

                    If WorkingArea <= 20 Then

                        _RangesMeasUnitPrefix100 = "m"
                        _RangesMulFact100 = 1000

                    End If


                End If

                'Thermophile in the ato to 20W models
                If ModelIndex = 3 Or ModelIndex = 4 Or ModelIndex = 5 Then

                    ' Thermopiles show both ranges with prefix "m" and factor 1, so the EEPROM
                    ' value appears unscaled.
                    _RangesMeasUnitPrefix = "m"
                    _RangesMeasUnitPrefix100 = "m"
                    _RangesMulFact = 1
                    _RangesMulFact100 = 1


                End If

                'Inner photodiode
                If ModelIndex = 6 Then

                    _RangesMeasUnitPrefix = ""

                    _RangesMulFact = 1
                    _RangesMulFact100 = 1
                    _RangesMeasUnitPrefix100 = ""

                    ' Only model 6 sets the slide factors here; other models leave them at their
                    ' previous values.
                    _SlideMultFact = 1 'added for the slide max multiply factor
                    _SlideMultFact100 = 1

                End If

        End Select

    End Sub

#End Region

End Class
