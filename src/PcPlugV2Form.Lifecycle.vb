' Manages the life of one sensor window. On Load it opens the USB-serial link by serial number,
' queries the head name and serial, builds the helper objects that share the open handle, and
' wires their events back to this form. When the form is first shown, it is offset by device
' number and Run applies saved settings, reads the EEPROM, derives ranges and display formats from
' the KEFUN and VISCA values, and starts acquisition. The range buttons re-derive formats when the
' gain changes. Closing stops logging and reading before the handle is released, then reports the
' close or a disconnection to the owner by device serial. GlobalErrorFlag and
' DeviceDisconnectedFlag carry failure state from the communication code into the closing
' handlers.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting

Imports System.IO.Ports


Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form




    ' START DECLARATION PART
    ' This part is dedicated to the definition of OBJECTS
    ' END DECLARATION PART

    'CONTROLS ARRAY DEFINITION


    Private Sub OpenCommunicationPCPlugV2(ByVal LP_dev_serialnumber As String)
        ' LP_bytes_read starts at zero and is later reused as the number of bytes waiting in the
        ' receive queue, which sizes each read buffer.
        Dim LP_bytes_read As Integer = 0
        Dim LP_bytes_write As Integer = 0
        Dim LP_bytes_returned As Integer = 0
        ' Nine spaces serve as the initial buffer for the first read.
        Dim LP_string_answer As String = Space(9)


        ' The argument 1 selects opening by serial number, and COMHandle becomes the handle the
        ' EEPROM and samples objects receive later in Load. On failure the error flag is set
        ' before Close, so FormClosing skips stopping and saving and only closes the handle.
        FT_Status = FT_OpenBySerialNumber(LP_dev_serialnumber, 1, COMHandle)
        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If

        ' The port is set to 38400 baud, 8 data bits, 1 stop bit, no parity and no flow control,
        ' with 500 ms read and 100 ms write timeouts, and both buffers are then purged. The
        ' statuses are OR-ed together, so any single nonzero result leaves FT_Status nonzero and
        ' one check covers all five calls.
        FT_Status = FT_SetBaudRate(COMHandle, 38400)
        FT_Status = FT_Status Or FT_SetDataCharacteristics(COMHandle, FT_DATA_BITS_8, FT_STOP_BITS_1, FT_PARITY_NONE)
        FT_Status = FT_Status Or FT_SetFlowControl(COMHandle, FT_FLOW_NONE, 0, 0)
        FT_Status = FT_Status Or FT_SetTimeouts(COMHandle, 500, 100)
        FT_Status = FT_Status Or FT_Purge(COMHandle, FT_PURGE_RX Or FT_PURGE_TX)
        If FT_Status <> 0 Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub

        End If


        FT_Read_String(COMHandle, LP_string_answer, LP_bytes_read, LP_bytes_returned)
        ' Each exchange follows one pattern: write the command, wait 50 ms for the reply, ask how
        ' many bytes are queued, size the buffer to exactly that count and read it. If nothing has
        ' arrived, Space(0) is an empty string, which the whitespace test treats as a failed link.
        FT_Status = FT_Write_String(COMHandle, "*COMMAND:", 9, LP_bytes_write)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, LP_bytes_read)
        LP_string_answer = Space(LP_bytes_read)
        FT_Status = FT_Read_String(COMHandle, LP_string_answer, LP_bytes_read, LP_bytes_returned)
        If String.IsNullOrWhiteSpace(LP_string_answer) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If


        'read the head name
        Thread.Sleep(50)
        ' The length argument 7 matches the seven characters of "*HEADN:", and the same write,
        ' wait, query and read pattern follows.
        FT_Status = FT_Write_String(COMHandle, "*HEADN:", 7, LP_bytes_write)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, LP_bytes_read)
        LP_string_answer = Space(LP_bytes_read)
        FT_Status = FT_Read_String(COMHandle, LP_string_answer, LP_bytes_read, LP_bytes_returned)
        If String.IsNullOrWhiteSpace(LP_string_answer) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GlobalErrorFlag = True
            Me.Close()
            Exit Sub
        End If
        Thread.Sleep(50)
        ' The head name is the 8 characters after the first two, so the reply must be at least 10
        ' characters long; a shorter reply makes Substring throw.
        HeadName = LP_string_answer.Substring(2, 8)


        ''read the head serial number
        FT_Status = FT_Write_String(COMHandle, "*SERNU:", 7, LP_bytes_write)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, LP_bytes_read)
        LP_string_answer = Space(LP_bytes_read)
        FT_Status = FT_Read_String(COMHandle, LP_string_answer, LP_bytes_read, LP_bytes_returned)
        ' Unlike the two earlier checks, a blank serial reply returns without setting
        ' GlobalErrorFlag or closing, so HeadSerial and the window title keep their previous
        ' values.
        If String.IsNullOrWhiteSpace(LP_string_answer) Then Exit Sub
        Thread.Sleep(50)
        ' The serial is the 6 characters after the first two, so this reply needs at least 8
        ' characters.
        HeadSerial = LP_string_answer.Substring(2, 6)

        ' The title is set only when all three replies were non-blank, because every failure path
        ' above exits first.
        Text = "GALILEO      Sensor Name: " & _headname & "  Sensor Serial Number: " & _headserial

    End Sub

    ''' <summary>
    ''' The event is raised on every activation, not only the first, so the owner is told each time
    ''' this device's window gains focus.
    ''' </summary>
    Private Sub Plus2FORM_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        RaiseEvent HighligthInStart(_deviceserial)
    End Sub

    ''' <summary>
    ''' Communication is opened first because the EEPROM and samples objects are constructed with
    ''' COMHandle.
    ''' </summary>
    Private Sub PcPlugV2Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        OpenCommunicationPCPlugV2(_deviceserial)

        ' Both helpers receive the same handle, so they use the link opened above; after FT_Close
        ' in FormClosing, that handle is no longer open.
        PcPlugV2EEPROM1 = New PcPlugV2EEPROM(COMHandle)
        PcPlugV2Samples1 = New PcPlugV2SAMPLES(COMHandle)

        ' The child windows and display controls are created here, before Shown calls Run, which
        ' configures them.
        EEPROMForm = New EEPROMForm
        EditLambdaForm = New LambdaEdit
        StatisticsCTRL1 = New StatisticsCTRL
        Number = New DisplayNumber
        TrendGraph = New Graph
        Graphnumber = New NumberForGraph
        Thermo2 = New Thermometer2
        DataLogging1 = New DataLogging
        EnergyFitChart = New EnergyFitGraph
        NeedleGraph1 = New NeedleGraph

        ' The trend graph takes the acquisition timer's interval in milliseconds as its rate; the
        ' value is read once here.
        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
        TrendGraph.IsPLUS2 = True

        ' The samples object is given references to the same logging and statistics instances this
        ' form uses.
        PcPlugV2Samples1.DataLoggingClass = DataLogging1
        PcPlugV2Samples1.StatCTRL = StatisticsCTRL1

        ' The four fixed wavelength buttons are gathered into an array so they can be handled by
        ' index.
        FixedLambdaBTN_Array = {EditLambdaForm.FixedLambdaBTN1, EditLambdaForm.FixedLambdaBTN2, _
                                 EditLambdaForm.FixedLambdaBTN3, EditLambdaForm.FixedLambdaBTN4}

        ' Events from the child objects are routed back to handlers on this form; the samples
        ' object's DeviceDisconnected event leads to DeviceDisconnected below, which closes the
        ' form.
        AddHandler EditLambdaForm.LambdaTextchanged, AddressOf LambdaTextChanged
        AddHandler EditLambdaForm.LambdaTextchanged, AddressOf LambdaTextChanged
        AddHandler EditLambdaForm.UserLambda1Added, AddressOf UserLambda1Added
        AddHandler EditLambdaForm.UserLambda2Added, AddressOf UserLambda2Added
        AddHandler EditLambdaForm.UserLambda3Added, AddressOf UserLambda3Added
        AddHandler EditLambdaForm.UserLambda4Added, AddressOf UserLambda4Added
        AddHandler EditLambdaForm.UserLambda5Added, AddressOf UserLambda5Added
        AddHandler EditLambdaForm.UserLambda6Added, AddressOf UserLambda6Added
        AddHandler PcPlugV2Samples1.SetLedColorEnergy, AddressOf SetLedColorEnergy
        AddHandler PcPlugV2Samples1.SetLedColorFIT, AddressOf SetLedColorFIT
        AddHandler PcPlugV2Samples1.DeviceDisconnected, AddressOf DeviceDisconnected
        AddHandler DataLogging1.TimedLogStopped, AddressOf TimedLogStopped
        AddHandler DataLogging1.SetGraphForTimedLog, AddressOf SetGraphForTimedLog
        AddHandler EEPROMForm.EEPROMFormClosed, AddressOf EEPROMFormClosed
        AddHandler EEPROMForm.DataGridView1ButtonClick, AddressOf EEpromGridViewWriteClick

    End Sub

    ''' <summary>
    ''' Each window is shifted 40 pixels right and down for each device number after the first, so
    ''' several windows cascade: device 1 stays in place and device 3 moves by 80 pixels. Run starts
    ''' from Shown, so the window is already on screen while the EEPROM is read.
    ''' </summary>
    Private Sub PcPlugV2Form_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown


        Me.Location = New Point(Me.Location.X + 40 * (_devicenumber - 1), Me.Location.Y + 40 * (_devicenumber - 1))

        Run()


    End Sub

    Private Sub PcPlugV2Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' After a communication error the link may never have opened, so stopping and saving
        ' settings are skipped and only FT_Close runs.
        If Not GlobalErrorFlag Then

            ' Logging and reading stop and settings are saved before FT_Close, so all three finish
            ' while the handle is still open.
            DataLogging1.StopSave(False)
            StopReadingData()

            SaveSettingsPlus2Form()
            FT_Close(COMHandle)
        Else
            FT_Close(COMHandle)
        End If

    End Sub

    ''' <summary>
    ''' A disconnection has already been reported through Device_Disconnected, so MeClosed is raised
    ''' only for other closes and the owner hears about each close once.
    ''' </summary>
    Private Sub PcPlugV2Form_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not DeviceDisconnectedFlag Then RaiseEvent MeClosed(_deviceserial)
    End Sub

    Sub DeviceDisconnected()

        ' The flag is set before Close so FormClosed can tell this close apart from an ordinary
        ' one. The one-second pause and DoEvents let pending window messages be processed before
        ' the form closes.
        DeviceDisconnectedFlag = True
        RaiseEvent Device_Disconnected(_deviceserial)
        Thread.Sleep(1000)
        Application.DoEvents()
        Me.Close()

    End Sub


    ''' <summary>
    ''' Run must follow Load because it uses the EEPROM and samples objects and the child forms
    ''' created there. The EEPROM is read before SetMeasurementMode and before the range and format
    ''' steps below, which take their values from PcPlugV2EEPROM1.
    ''' </summary>
    Sub Run()

        ApplySettingsPlus2Form()
        ReadEEPROM()
        Thread.Sleep(500)
        Application.DoEvents()
        SetMeasurementMode()

        ' DefineNumber treats mode 3 as a power mode (unit W). In this mode the trend graph is
        ' replaced by the energy and fit chart, and response time is forced to accelerated with
        ' its checkboxes disabled. The timed statistics fields, the logging fields and the needle
        ' option are also disabled.
        If MeasureMode = 3 Then

            TrendGraph.Visible = False

            EnergyFitChart.Visible = True
            EnergyFitChart.Y_Title = "Power"

            Application.DoEvents()


            ''FORCING ACCELERATED RESPONSE TIME, DISABLE MODIFICATION OF RESPONSE TIME
            PcPlugV2Samples1.Acceleration = True
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue
            AccAccCHBX.Checked = True
            AccAccCHBX.Enabled = False
            AccNaturalCHBX.Enabled = False


            ''SET VALUES ON BUTTONS FOR ENERGY AND FIT MODE

            Number.NumericValueLBL.ForeColor = SystemColors.ControlText

            Number.EnergyLed1.Visible = True

            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

            StatisticsCTRL1.ResetDisplay()
            StatisticsCTRL1.ResetValues()

            ' Removing these two entries shortens the list, so any nonzero saved StatMode is
            ' mapped to index 1 of what remains; zero leaves the selection untouched.
            StatModeCMB.Items.Remove("Repeated")
            StatModeCMB.Items.Remove("Single")

            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False


            If StatMode <> 0 Then StatModeCMB.SelectedIndex = 1


            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False

            NeedleCHKBX.Enabled = False


        End If


        ' The saved response-time choice is applied after the mode 3 block; fit mode keeps the
        ' forced accelerated response.
        If plus2formSettings.AccNatSelected AndAlso MeasureMode <> 3 Then
            PcPlugV2Samples1.Acceleration = False
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)

        Else
            PcPlugV2Samples1.Acceleration = True
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue

        End If

        ' "-----" marks an unused user wavelength slot. The saved text is always shown, but the
        ' button is enabled only when the text differs; a placeholder leaves Enabled as it was.
        EditLambdaForm.UserLambdaBTN1.Text = plus2formSettings.UserLambda1
        If String.Compare(plus2formSettings.UserLambda1, "-----") <> 0 Then
            EditLambdaForm.UserLambdaBTN1.Enabled = True
        End If

        EditLambdaForm.UserLambdaBTN2.Text = plus2formSettings.UserLambda2
        If String.Compare(plus2formSettings.UserLambda2, "-----") <> 0 Then
            EditLambdaForm.UserLambdaBTN2.Enabled = True
        End If

        EditLambdaForm.UserLambdaBTN3.Text = plus2formSettings.UserLambda3
        If String.Compare(plus2formSettings.UserLambda3, "-----") <> 0 Then
            EditLambdaForm.UserLambdaBTN3.Enabled = True
        End If

        EditLambdaForm.UserLambdaBTN4.Text = plus2formSettings.UserLambda4
        If String.Compare(plus2formSettings.UserLambda4, "-----") <> 0 Then
            EditLambdaForm.UserLambdaBTN4.Enabled = True
        End If

        EditLambdaForm.UserLambdaBTN5.Text = plus2formSettings.UserLambda5
        If String.Compare(plus2formSettings.UserLambda5, "-----") <> 0 Then
            EditLambdaForm.UserLambdaBTN5.Enabled = True
        End If

        EditLambdaForm.UserLambdaBTN6.Text = plus2formSettings.UserLambda6
        If String.Compare(plus2formSettings.UserLambda6, "-----") <> 0 Then
            EditLambdaForm.UserLambdaBTN6.Enabled = True
        End If


        ' SelectedLambda is stored as text, and Convert.ToInt16 throws unless it is an integer
        ' between -32768 and 32767: "1064" converts to 1064, but "1064.5" fails.
        LambdaLBL.Text = plus2formSettings.SelectedLambda & "nm"
        LambdaTXT.Text = "Wavelength: " & plus2formSettings.SelectedLambda & "nm"
        LambdaSelected(Convert.ToInt16(plus2formSettings.SelectedLambda))


        ' Every button, user or fixed, whose text exactly equals the selected wavelength is
        ' checked; if none matches, none is checked here.
        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN1.Text) = 0 Then
            EditLambdaForm.UserLambdaBTN1.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN2.Text) = 0 Then
            EditLambdaForm.UserLambdaBTN2.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN3.Text) = 0 Then
            EditLambdaForm.UserLambdaBTN3.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN4.Text) = 0 Then
            EditLambdaForm.UserLambdaBTN4.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN5.Text) = 0 Then
            EditLambdaForm.UserLambdaBTN5.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.UserLambdaBTN6.Text) = 0 Then
            EditLambdaForm.UserLambdaBTN6.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN1.Text) = 0 Then
            EditLambdaForm.FixedLambdaBTN1.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN2.Text) = 0 Then
            EditLambdaForm.FixedLambdaBTN2.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN3.Text) = 0 Then
            EditLambdaForm.FixedLambdaBTN3.Checked = True
        End If

        If String.Compare(plus2formSettings.SelectedLambda, EditLambdaForm.FixedLambdaBTN4.Text) = 0 Then
            EditLambdaForm.FixedLambdaBTN4.Checked = True
        End If


        ' DefineRanges computes factors and prefixes for both gains, while DefineNumber sets the
        ' format for the current Gain only. SetCTRLSMaxRanges runs after both.
        DefineRanges()
        DefineNumber()
        SetCTRLSMaxRanges()


        ' Invoke runs EEPROMProgressBarEnd synchronously on the thread that owns the form, before
        ' the progress controls are hidden.
        Invoke(Sub() EEPROMProgressBarEnd())

        ReadingEEPROMLBL.Visible = False
        ReadingEEPROMProgBar.Visible = False


        ' The tab control is enabled only once the EEPROM, wavelength and ranges are in place.
        MainTabCTRL.Enabled = True


        'START READING DATA
        StartReadingData(True)


        ' The acquisition timer starts after reading has begun. The display, statistics and
        ' multiply-factor settings are then reapplied from stored values, and both numeric
        ' readouts are reset to 0.
        TimerAcquisition.Enabled = True

        SetDisplayCTRLS()

        ChangeStatMode(StatMode)
        ChangeStatDuration(StatDuration)

        Number.NumericValue = 0
        Graphnumber.NumericValue = 0

        ChangeMulFactor(MultiplyFactor)

    End Sub

    ''' <summary>
    ''' Range1 and Range10 act as an exclusive pair: both are cleared and the clicked one is
    ''' checked. Because sender is typed Object, CheckState and name are resolved by late binding at
    ''' run time.
    ''' </summary>
    Private Sub Range_Click(sender As Object, e As System.EventArgs) Handles Range1.Click, Range10.Click

        Dim GainValue As Integer = 0


        Range10.CheckState = CheckState.Unchecked
        Range1.CheckState = CheckState.Unchecked


        sender.CheckState = CheckState.Checked

        ' A sender with any other name leaves GainValue at 0 and the saved gain unchanged.
        Select Case sender.name
            Case "Range1"
                GainValue = 1
                plus2formSettings.SelectedGain = 1
            Case "Range10"
                GainValue = 10
                plus2formSettings.SelectedGain = 10

        End Select


        ' The new gain goes to the form, the samples object and the statistics control.
        ' DefineNumber and SetCTRLSMaxRanges run in between because the display format depends on
        ' Gain.
        Gain = GainValue
        SelectedGain = GainValue
        PcPlugV2Samples1.SelectedGain = GainValue

        DefineNumber()
        SetCTRLSMaxRanges()

        StatisticsCTRL1.Gain = Gain

    End Sub
    ''' <summary>
    ''' Picks the number format, unit prefix and sample multiply factor from a table keyed by Gain
    ''' (1 or 10), the EEPROM KEFUN value (5 to 9) and VISCA (0 to 6). Any combination not listed,
    ''' including any other gain, leaves the three previous values in place. Example: Gain 10, KEFUN
    ''' 5 and VISCA 2 give "#0.0", prefix "m" and factor 1000, while Gain 1 with the same EEPROM
    ''' values gives "#0.000", no prefix and factor 1.
    ''' </summary>
    Sub DefineNumber()

        Dim PcPlugV2KEFUN As Integer
        Dim PcPlugV2VISCA As Integer

        'A seconda della viscosità (macro valori) definisco il numero 
        PcPlugV2KEFUN = PcPlugV2EEPROM1.KEFUN
        PcPlugV2VISCA = PcPlugV2EEPROM1.VISCA

        ' Gain 1 treats KEFUN 5 to 8 alike; under Gain 10 they are separate cases with identical
        ' tables.
        Select Case Gain
            Case 1
                Select Case PcPlugV2KEFUN
                    Case 5, 6, 7, 8
                        Select Case PcPlugV2VISCA
                            'NOTA: AL NUMERO VISUALIZZATO VA MOLTIPLICATO IL FATTORE GAIN
                            Case 0
                                ' "#0.0" always shows at least one integer digit and one decimal,
                                ' so 0.04 displays as "0.0" and 12.345 as "12.3".
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 3
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 4
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 5
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 6
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "k"
                                ' VISCA 6 under Gain 1 is the only entry with factor 0.001, paired
                                ' with the prefix "k".
                                Me.SampleMultiplyFactor = 0.001
                        End Select
                    ' KEFUN 9 under Gain 1 defines only VISCA 0 to 2, all with the "m" prefix.
                    Case 9
                        Select Case PcPlugV2VISCA
                            'NOTA: AL NUMERO VISUALIZZATO VA MOLTIPLICATO IL FATTORE GAIN
                            Case 0
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                        End Select
                End Select
            Case 10
                Select Case PcPlugV2KEFUN
                    Case 5
                        Select Case PcPlugV2VISCA
                            Case 0
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1000
                            Case 3
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 4
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 5
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "µ"
                                Me.SampleMultiplyFactor = 1000
                            Case 6
                                ' VISCA 6 under Gain 10 shows whole numbers with no prefix.
                                Me.Decimals = "#0"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                        End Select
                    Case 6
                        Select Case PcPlugV2VISCA
                            Case 0
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1000
                            Case 3
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 4
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 5
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "µ"
                                Me.SampleMultiplyFactor = 1000
                            Case 6
                                Me.Decimals = "#0"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                        End Select
                    Case 7
                        Select Case PcPlugV2VISCA
                            Case 0
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1000
                            Case 3
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 4
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 5
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "µ"
                                Me.SampleMultiplyFactor = 1000
                            Case 6
                                Me.Decimals = "#0"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                        End Select
                    Case 8
                        Select Case PcPlugV2VISCA
                            Case 0
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1000
                            Case 3
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 4
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 5
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "µ"
                                Me.SampleMultiplyFactor = 1000
                            Case 6
                                Me.Decimals = "#0"
                                Me.MeasureUnitPrefix = ""
                                Me.SampleMultiplyFactor = 1
                        End Select
                    ' KEFUN 9 under Gain 10 defines only VISCA 0 to 2, switching to "µ" with
                    ' factor 1000 at VISCA 2.
                    Case 9
                        Select Case PcPlugV2VISCA
                            Case 0
                                Me.Decimals = "#0.00"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 1
                                Me.Decimals = "#0.000"
                                Me.MeasureUnitPrefix = "m"
                                Me.SampleMultiplyFactor = 1
                            Case 2
                                Me.Decimals = "#0.0"
                                Me.MeasureUnitPrefix = "µ"
                                Me.SampleMultiplyFactor = 1000
                        End Select
                End Select
        End Select

        'UNITA' DI MISURA DELLA POTENZA
        If MeasureMode = 1 Or MeasureMode = 3 Then
            Me.MeasureUnit = "W"

        Else
            'MEASURE MODE = ENERGY
            Me.MeasureUnit = "J"
        End If

    End Sub
    ''' <summary>
    ''' Derives the range-label factor and prefix for both gains at once from KEFUN and VISCA,
    ''' independent of the current Gain. SetGainsOnMeasureMode uses the X1 pair for Range1 and the
    ''' X10 pair for Range10. Unlisted combinations keep their previous values.
    ''' </summary>
    Sub DefineRanges()

        Dim PcPlugV2KEFUN As Integer
        Dim PcPlugV2VISCA As Integer


        PcPlugV2KEFUN = PcPlugV2EEPROM1.KEFUN
        PcPlugV2VISCA = PcPlugV2EEPROM1.VISCA

        Select Case PcPlugV2KEFUN
            Case 5, 6, 7, 8
                Select Case PcPlugV2VISCA

                    Case 0, 1, 2
                        RangesMultiplyFactorX1 = 1
                        RangesMeasurePrefixX1 = ""
                    Case 3, 4, 5
                        RangesMultiplyFactorX1 = 1
                        RangesMeasurePrefixX1 = "m"
                    Case 6
                        RangesMultiplyFactorX1 = 0.001
                        RangesMeasurePrefixX1 = "k"
                End Select
            Case 9
                Select Case PcPlugV2VISCA

                    Case 0, 1, 2
                        RangesMultiplyFactorX1 = 1
                        RangesMeasurePrefixX1 = "m"
                End Select
        End Select

        ' KEFUN 5 and 7 share one table and 6 and 8 another, and both tables give the same
        ' results.
        Select Case PcPlugV2KEFUN
            Case 5, 7

                Select Case PcPlugV2VISCA

                    Case 0, 1
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = ""
                    Case 2

                        RangesMultiplyFactorX10 = 1000
                        RangesMeasurePrefixX10 = "m"
                    Case 3, 4
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = "m"
                    Case 5

                        RangesMultiplyFactorX10 = 1000
                        RangesMeasurePrefixX10 = "µ"

                    Case 6
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = ""

                End Select
            Case 6, 8

                Select Case PcPlugV2VISCA

                    Case 0, 1
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = ""
                    Case 2

                        RangesMultiplyFactorX10 = 1000
                        RangesMeasurePrefixX10 = "m"
                    Case 3, 4
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = "m"
                    Case 5

                        RangesMultiplyFactorX10 = 1000
                        RangesMeasurePrefixX10 = "µ"

                    Case 6
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = ""

                End Select
            Case 9

                Select Case PcPlugV2VISCA

                    Case 0, 1
                        RangesMultiplyFactorX10 = 1
                        RangesMeasurePrefixX10 = "m"
                    Case 2

                        RangesMultiplyFactorX10 = 1000
                        RangesMeasurePrefixX10 = "µ"

                End Select
        End Select


    End Sub


    ''' <summary>
    ''' Writes each range's upper limit into the button text: full scale times the gain's factor,
    ''' divided by _area and rounded to two places, followed by prefix and MeasureUnit. Example:
    ''' FSSCH 2, factor 1000, prefix "m", unit "W" and _area 1 give Range10 "0 - 200 mW" (2 / 10 *
    ''' 1000), and Range1 "0 - 2 W" with factor 1 and no prefix.
    ''' </summary>
    Public Sub SetGainsOnMeasureMode()

        Select MeasureMode

            Case 1, 3

                ' Power modes 1 and 3 use FSSCH and mode 2 uses FSSCJ; any other mode leaves the
                ' labels unchanged. Range10's full scale is one tenth of Range1's before the
                ' factor and area are applied, and Math.Round rounds midpoints to even.
                Range10.Text = "0 - " & Math.Round(((PcPlugV2EEPROM1.FSSCH / 10) * RangesMultiplyFactorX10) / _area, 2) & " " & RangesMeasurePrefixX10 & MeasureUnit
                Range1.Text = "0 - " & Math.Round(((PcPlugV2EEPROM1.FSSCH) * RangesMultiplyFactorX1) / _area, 2) & " " & RangesMeasurePrefixX1 & MeasureUnit

                ' Only the power modes make Range1 visible here.
                Range1.Visible = True
                Application.DoEvents()

            Case 2
                Range10.Text = "0 - " & Math.Round(((PcPlugV2EEPROM1.FSSCJ / 10) * RangesMultiplyFactorX10) / _area, 2) & " " & RangesMeasurePrefixX10 & MeasureUnit
                Range1.Text = "0 - " & Math.Round(((PcPlugV2EEPROM1.FSSCJ) * RangesMultiplyFactorX1) / _area, 2) & " " & RangesMeasurePrefixX1 & MeasureUnit

                Application.DoEvents()

        End Select

    End Sub

End Class
