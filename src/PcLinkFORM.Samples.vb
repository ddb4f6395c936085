' Handles the meter-side controls of the main form and polls a device over an FTDI D2XX handle.
' Choosing a wavelength pauses polling, sends a "*SETLAM n:" command through SendSerialCommand and
' then resumes. ReadEEPROM copies head parameters into a table for the EEPROM grid and advances a
' progress bar after each row. The decimal buttons edit the shared format string Decimals, and the
' average box sets the averaging window for TrendGraph. PcLinkSAMPLES polls on a 200 ms timer
' through AccessBlockCOM, which serialises port traffic with a lock and turns the status byte into
' flags and disconnect events.
Imports System.Threading
Imports System.Globalization
Imports D2XX_Unit_NET
Imports CustomPanelControl
Imports System.Xml.XPath
Imports System.IO
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Threading.Thread
Imports System.Data.OleDb


Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PcLinkSAMPLES declares its own copy of this enum with the same values, and its MeasureMode
    ''' is an Integer compared against them, so the numbering must stay identical in both places.
    ''' </summary>
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum

    Private Enum LED_EN_COLOR
        GREEN = 1
        RED = 2
    End Enum

    Private Enum LED_EN_STATE
        OFF = 0
        O_N = 1
    End Enum

    Private Enum ENERGY_TEXT
        BLACK = 1
        WHITE = 2
    End Enum

    Private Enum DISPLAY_MODE
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4
    End Enum

    Public Delegate Sub Device_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub HighligthInStartEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub MeClosedEventHandler(ByVal SensoreSerial As String)
    Public Delegate Sub SetMiniatureDataEventHandler()
    ''' <summary>
    ''' ReadEEPROM passes this delegate to Me.Invoke so that UpdateEEPROMProgressBar always runs on
    ''' the thread that owns the form, whichever thread does the reading.
    ''' </summary>
    Public Delegate Sub SetInvokeEEPROM_PROGUI()
    Public Delegate Sub FormClosedDeviceInsertedEventHandler(ByVal CommunicationHDL As Integer)

    ''' <summary>
    ''' Sample and Gain for the last FIT sample.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure LASTENERGYFITSAMPLE
        Public samplevalue As Double
        Public gain As Integer
    End Structure






    ''' <summary>
    ''' Any exception from LambdaSelected is swallowed here, so a failure partway through can leave
    ''' the colours, labels and settings only partly updated.
    ''' </summary>
    Private Sub LambdaTextChanged(ByVal LambdaValue As String)
        Try
            LambdaSelected(LambdaValue)
        Catch ex As Exception

        End Try

    End Sub



    Private Sub LambdaSelected(ByVal Lambda As String)
        ' The position in this array plus one is the code sent to the device. For example, "YAG"
        ' is at index 2 and sends "*SETLAM 3:". The match is exact and case-sensitive.
        Dim strArr() As String = {"CO2", "Erb", "YAG", "LD", "VIS", "EXC"}
        Dim index As Integer = Array.IndexOf(strArr, Lambda)
        ' An unknown name only turns the panel red and sends no command, but the labels and the
        ' saved setting below are still changed and polling still restarts.
        If index < 0 Then
            CustomPanel4.BackColor = Color.Red
            CustomPanel4.BackColor2 = Color.Red
            LambdaTXT.BackColor = Color.Red
            CustomPanel4.Invalidate()
        Else
            CustomPanel4.BackColor = Color.LightSteelBlue
            CustomPanel4.BackColor2 = Color.LightSteelBlue
            LambdaTXT.BackColor = Color.LightSteelBlue
            CustomPanel4.Invalidate()
        End If
        ' Polling is stopped first so that the timer's own commands cannot interleave with the
        ' SETLAM command and its reply on the same handle.
        StopReadingData()
        Select Case index
            Case 0
                SendSerialCommand("*SETLAM 1:")
            Case 1
                SendSerialCommand("*SETLAM 2:")
            Case 2
                SendSerialCommand("*SETLAM 3:")
            Case 3
                SendSerialCommand("*SETLAM 4:")
            Case 4
                SendSerialCommand("*SETLAM 5:")
            Case 5
                SendSerialCommand("*SETLAM 6:")
        End Select

        ' The saved name is the text as received, so it round-trips through the settings file into
        ' this same lookup.
        LambdaLBL.Text = Lambda
        LambdaTXT.Text = "Wavelength: " & Lambda
        'The Correct lambda name (e.g. Erb) is saved in the settings file
        plus2formSettings.SelectedLambda = Lambda
        ' Polling resumes only after the command, the labels and the setting are all updated.
        StartReadingData()
    End Sub

    Private Sub SelectLambdaBTN_Click(sender As Object, e As EventArgs) Handles SelectLambdaBTN.Click
        'LambdaEdit FORM is shown
        EditLambdaForm.ShowDialog()
    End Sub

    Private Sub EEPROMBTN_Click(sender As Object, e As EventArgs) Handles EEPROMBTN.Click
        ' The EEPROM editor opens only when the password dialog returns OK; any other result
        ' leaves it closed.
        Dim answer As DialogResult = EEPROM_PW.ShowDialog
        If answer = DialogResult.OK Then EEPROMForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' This code merges EEPROM value with parameter's written names
    ''' in order to inserted them in the correct grid box Cell
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReadEEPROM()
        ' The wait cursor stays until the end of the method. An exception in between skips the
        ' reset at the end.
        Me.Cursor = Cursors.WaitCursor
        Dim EEPROMDt As New DataTable
        'This code sets the two column in the datatable that will contain the Consts
        Dim PARAMETRCOLUMN As DataColumn = EEPROMDt.Columns.Add("PARAMETRO", GetType(String))
        ' Only PARAMETRO and DESCRIZIONE are made read-only, so VALORE is the only column the grid
        ' lets the user edit.
        Dim DESCRIPTIONCOLUMN As DataColumn = EEPROMDt.Columns.Add("DESCRIZIONE", GetType(String))
        Dim VALUECOLUMN As DataColumn = EEPROMDt.Columns.Add("VALORE", GetType(String))
        'Set Column read only
        PARAMETRCOLUMN.ReadOnly = True
        DESCRIPTIONCOLUMN.ReadOnly = True
        'Collect EEPROM contents
        EEPROMDt.Rows.Add("HEADN", "Nome Testa", PcLinkEEPROM1.HEADN)
        ' HeadName and Termi are set here as side effects of building the table, so other code
        ' that relies on them needs ReadEEPROM to have run first.
        HeadName = PcLinkEEPROM1.HEADN
        ' Each of the 20 rows is followed by one progress step, so adding or removing a row
        ' changes how far the bar reaches.
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("SERNU", "Serial number della testa", PcLinkEEPROM1.SERNU)
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("KEFUN", "Chiave definizione funzionalità software", PcLinkEEPROM1.KEFUN.ToString)
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        Dim KEFUNCURRENTSTATUS As Integer = PcLinkEEPROM1.KEFUN
        EEPROMDt.Rows.Add("VISCA", "Visualizzazione & Scala", PcLinkEEPROM1.VISCA.ToString("#0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("TERMI", "Presenza termistore", PcLinkEEPROM1.TERMI)
        ' Termi is False only when TERMI is exactly the text "0"; any other text gives True.
        If String.Compare(PcLinkEEPROM1.TERMI, "0") = 0 Then Termi = False Else Termi = True
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("WSENS", "Sensibilità sensore in mV/W", PcLinkEEPROM1.WSENS.ToString)
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("PMSEW", "Potenza massima=nominale sensore", PcLinkEEPROM1.PMSEW.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("FSSCH", "Fondoscala scheda in W", PcLinkEEPROM1.FSSCH.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("PNOMW", "Potenza nominale=massima sensore in W", PcLinkEEPROM1.PNOMW.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("ENOMJ", "Energia nominale=massima sensore in J", PcLinkEEPROM1.ENOMJ.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("JSENS", "Sensibilità sensore in energia in mV/J", PcLinkEEPROM1.JSENS.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("EMSEJ", "Energia massima=nominale sensore in J", PcLinkEEPROM1.EMSEJ.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("FSADJ", "Fondoscala ADC in J", PcLinkEEPROM1.FSADJ.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("FSSCJ", "Fondoscala scheda in J", PcLinkEEPROM1.FSSCJ.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("STHEJ", "Soglia START per energia in J", PcLinkEEPROM1.STHEJ.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("HOFTE", "Tempo inibizione in s per energia", PcLinkEEPROM1.HOFTE.ToString("#0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("HOFTF", "Tempo di inibizione in s per FIT", PcLinkEEPROM1.HOFTF.ToString("#0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("STHFW", "Soglia di START in W per FIT", PcLinkEEPROM1.STHFW.ToString("#0.000"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("WTFIT", "Tempo di attesa dopo start prima della misura FIT", PcLinkEEPROM1.WTFIT.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))
        EEPROMDt.Rows.Add("MTFIT", "Tempo di misura FIT", PcLinkEEPROM1.MTFIT.ToString("#0.0"))
        Me.Invoke(New SetInvokeEEPROM_PROGUI(AddressOf UpdateEEPROMProgressBar))

        ' The grid columns are addressed by position below, so they follow the Add order above:
        ' parameter, description, value.
        EEPROMForm.DataGridView1.DataSource = EEPROMDt
        'Manually set columns width from code
        EEPROMForm.DataGridView1.Columns(0).Width = 100
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 100
        'Set Backcolor from Code
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
        'Here are filled the coefficents array
        LambdaCoeffArray = PcLinkEEPROM1.LambdaCoefficients
        PcLinkEEPROM1.EEPROMRead = True
        'Set Lambda SlideMenu
        SetLambdaSlideMenu()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Method used to increase Progress bar status when EEPROM values
    ''' are collected
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateEEPROMProgressBar()
        ' ProgressBar.Value is an Integer, so each 2.8 step is rounded when stored and oldvalue
        ' reads back the rounded value. Starting from 0, the bar goes 3, 6, 9 and so on, reaching
        ' 60 after the 20 rows.
        ReadingEEPROMProgBar.Value = 2.8 + oldvalue
        oldvalue = ReadingEEPROMProgBar.Value
        ' DoEvents lets the bar repaint while ReadEEPROM keeps running.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A leading minus sign is dropped so that only digits count toward the integer width.
    ''' </summary>
    Private Sub MoreDecimalsBTN_Click(sender As Object, e As EventArgs) Handles MoreDecimalsBTN.Click
        Dim Samplestring As String = String.Empty
        If Number.NumericValueLBL.Text(0) = "-" Then
            Samplestring = Number.NumericValueLBL.Text.Substring(1)
        Else
            Samplestring = Number.NumericValueLBL.Text
        End If
        Dim samplestringwithoutdecimals As String
        Dim CharsAvailable As Integer
        Dim SampleDecimals As String
        'First the position of "." or "," is obtained. Then the Integer part
        'is removed.
        Dim pointpos As Integer = Samplestring.IndexOfAny(New Char() {".", ","})
        If pointpos = -1 Then
            samplestringwithoutdecimals = Samplestring
        Else
            samplestringwithoutdecimals = Samplestring.Remove(pointpos)
        End If

        ' The integer digits plus the allowed decimals always total five for widths of one to
        ' four. A wider integer part leaves CharsAvailable at 0, so no decimal is added.
        Select Case samplestringwithoutdecimals.Length
            Case 1 : CharsAvailable = 4
            Case 2 : CharsAvailable = 3
            Case 3 : CharsAvailable = 2
            Case 4 : CharsAvailable = 1
        End Select

        ' Decimals has the form "#0." followed by zeros, so Substring(3) gives the current
        ' decimals. For example, with "12.34" and "#0.00", two integer digits allow 3 decimals,
        ' and "00" is shorter, so the format becomes "#0.000". A value with no separator resets
        ' the format to "#0.0".
        If Not pointpos = -1 Then
            SampleDecimals = Decimals.Substring(3)
            If SampleDecimals.Length < CharsAvailable Then
                Decimals = Decimals & "0"
            End If
        Else
            Decimals = "#0.0"
        End If
    End Sub

    ''' <summary>
    ''' Whenever the shown value has a separator, the format loses its last character, for example
    ''' "#0.000" becomes "#0.00". A value with no separator leaves the format unchanged.
    ''' </summary>
    Private Sub LessDecimalBTN_Click(sender As Object, e As EventArgs) Handles LessDecimalBTN.Click
        Dim Samplestring As String = Number.NumericValueLBL.Text
        'The position of "." or "," is sought to remove decimal part.
        Dim pointpos As Integer = Samplestring.IndexOfAny(New Char() {".", ","})
        If pointpos = -1 Then
            Exit Sub
        Else
            Decimals = Decimals.Remove(Decimals.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' This code checks if there's enough room on screen for display 4
    ''' decimal number, in case it sets back Decimals Format to default value.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckDecimals()
        ' This acts only when four decimals are selected. For example, "12.3456" has its separator
        ' at index 2, meaning two integer digits, so the format drops to "#0.000".
        Dim Samplestring As String = String.Empty
        If String.Compare(Decimals, "#0.0000") = 0 Then
            If Number.NumericValueLBL.Text(0) = "-" Then
                Samplestring = Number.NumericValueLBL.Text.Substring(1)
            Else
                Samplestring = Number.NumericValueLBL.Text
            End If

            Dim IndexLastPoint As Integer
            IndexLastPoint = Samplestring.LastIndexOfAny(New Char() {".", ","})
            If IndexLastPoint = 2 Then
                Decimals = "#0.000"
            End If
        End If
    End Sub

    ''' <summary>
    ''' CopyFromScreen grabs the screen pixels inside the form's bounds, so any window overlapping
    ''' the form appears in the image.
    ''' </summary>
    Private Sub ScreenShotBTN_Click(sender As Object, e As EventArgs) Handles ScreenShotBTN.Click
        Dim FormSizeRect As Rectangle
        FormSizeRect = Bounds
        Dim Screenshot As New Bitmap(FormSizeRect.Width, FormSizeRect.Height)
        Dim Gr As Graphics = Graphics.FromImage(Screenshot)
        Gr.CopyFromScreen(New Point(FormSizeRect.Left, FormSizeRect.Top), New Drawing.Point(0, 0), FormSizeRect.Size)
        Gr.Flush()
        Gr.Dispose()

        SaveScreenShotDialog = New SaveFileDialog()
        SaveScreenShotDialog.Filter = "BMP Files (*.bmp)|*.bmp"
        SaveScreenShotDialog.ValidateNames = True 'Verify that file names are valid with an appropriate dialog box
        SaveScreenShotDialog.CreatePrompt = False 'Do Not ask to create a file if it doesn't exist
        SaveScreenShotDialog.OverwritePrompt = True 'Ask before overwriting files of the same name
        SaveScreenShotDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        If SaveScreenShotDialog.ShowDialog = DialogResult.OK Then
            ' The bitmap is written only when the dialog returns OK with a name. The dialog and
            ' the bitmap are disposed either way.
            If Not SaveScreenShotDialog.FileName = "" Then   'Check if user select a filename
                Screenshot.Save(SaveScreenShotDialog.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If
        SaveScreenShotDialog.Dispose()
        Screenshot.Dispose()

    End Sub

    ''' <summary>
    ''' The command is written, the code waits 50 ms, and then reads everything queued at that
    ''' moment, so a reply that arrives later is not included. The method uses COMHandle directly
    ''' and not the PcLinkSAMPLES lock, so callers stop polling around it as LambdaSelected does.
    ''' </summary>
    Public Function SendSerialCommand(ByVal Command As String) As String
        Dim HDL2 As Integer, BytesWritten As Integer, BytesInQueue As Integer
        Dim strReceived As String, BytesReceived As Integer
        'Command Tx
        HDL2 = COMHandle
        BytesWritten = 0
        FT_Status = FT_Write_String(HDL2, Command, Command.Length, BytesWritten)
        Sleep(50)
        'Receiving answer
        FT_Status = FT_GetQueueStatus(HDL2, BytesInQueue)
        strReceived = Space(BytesInQueue)
        FT_Status = FT_Read_String(HDL2, strReceived, BytesInQueue, BytesReceived)
        Sleep(50)
        Return strReceived
    End Function

    ''' <summary>
    ''' The form timer is enabled before the sample timer starts, and StopReadingData disables them
    ''' in the reverse order.
    ''' </summary>
    Public Sub StartReadingData()
        TimerAcquisition.Enabled = True
        PcLinkSamples1.StartReading()
    End Sub

    Public Sub StopReadingData()
        PcLinkSamples1.StopReading()
        TimerAcquisition.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True for keys to reject, so its result can be assigned straight to e.Handled.
    ''' Backspace (8) and Enter (13) always pass.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim ok As String = "0123456789-.,"
        If ok.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same filter as onlyNumbers without the minus sign, so negative values cannot be typed.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim ok As String = "0123456789.,"
        If ok.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub AverageTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AverageTXT.KeyPress
        e.Handled = onlyNumbers2(e.KeyChar)

        ' The value is applied only when Enter is pressed; other keys just edit the text.
        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(AverageTXT.Text) Then
                Try
                    ' Both '.' and ',' are read as the decimal separator, whatever the locale.
                    AverageVal = Double.Parse(AverageTXT.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)
                    ' Zero turns averaging off, hides the label and puts the graph back on the
                    ' timer interval.
                    If AverageVal = 0 Then
                        AverageLBL.Visible = False
                        ToolStripSeparator2.Visible = False
                        AverageLBL.BackColor = Color.LightSteelBlue
                        AverageLBL.Text = "Average: -- s"
                        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
                    Else
                        If AverageVal >= 0.2 And AverageVal <= 99 Then
                            AverageLBL.Visible = True
                            ToolStripSeparator2.Visible = True
                            AverageLBL.BackColor = Color.FromArgb(247, 156, 66)
                            AverageLBL.Text = "Average: " & AverageVal & " s"
                            ' The window is counted in 125 ms samples and rounded up. For example,
                            ' 0.5 s gives 500/125 = 4 samples, and 1.3 s gives 10.4, which rounds
                            ' up to 11.
                            AverageListCount = Math.Ceiling(AverageVal * 1000 / 125)
                            TrendGraph.AcquisitionRate = AverageVal * 1000
                            TrendGraph.Average = True
                        ElseIf AverageVal < 0.2 Or AverageVal > 99 Then
                            AverageLBL.Text = "0"
                            AverageVal = 0
                            MessageBox.Show("Average time must be between 0.2s and 99s", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If

                    End If

                Catch ex As Exception
                    MessageBox.Show("Not a number")
                    AverageLBL.Text = "0"
                    AverageVal = 0
                End Try

            End If
        End If
    End Sub


End Class


''' <summary>
''' Polls the device on a System.Timers.Timer, so ReadData runs on thread-pool threads and not on
''' the UI thread. Every command to the device goes through AccessBlockCOM.
''' </summary>
Public Class PcLinkSAMPLES
    ''' <summary>
    ''' Elapsed can fire again while an earlier ReadData is still running. Each tick sends up to
    ''' three commands with at least 50 ms of sleep each, which is about 150 ms against a 200 ms
    ''' interval, so this lock keeps the commands from overlapping.
    ''' </summary>
    Private SerialComLock As New Object
    Private COMHDL As Integer = 0
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum
    Private temperaturelist(8) As Double
    Private tempcounter As Integer = 0
    ''' <summary>
    ''' Starts True, so temperature is polled on every tick until the TERMI property turns it off.
    ''' </summary>
    Private _termistor As Boolean = True
    Private ReadDataThread As Thread
    Private ReadDataThreadflag As Boolean = False
    Private _PcPlugFormStatCTRL As StatisticsCTRL
    Private _sample As Double = 0
    Private _selectedgain As Integer = 0
    Private _autogain As Integer = 1
    Private _temperature As Double = 0
    ''' <summary>
    ''' Starts in power mode, so each tick reads a sample until MeasureMode is changed.
    ''' </summary>
    Private _measuremode As Integer = MEASMODE.POWER
    Private _overflow As Boolean = False
    Private _cool As Boolean = False
    Private _roundprecision As Integer = 0
    Private _zeroingdone As Boolean = False
    Private _measurerunning As Boolean = False
    Private _waitbeforenewmeasure As Boolean = False
    ''' <summary>
    ''' _status variable stores status value while requesting Stat block data.
    ''' IF _status  = "0" something serious happened (like head disconnected).
    ''' </summary>
    ''' <remarks></remarks>
    Private _status As String

    Public Event DeviceDisconnected()
    Public Event HeadDisconnected()

#Region "New Local Reading"
    Private FILE_NAME As String = "D:\Data.txt"

    Private objwriter As System.IO.StreamWriter
    Private Readingtimer As Timers.Timer
    ' True while the head stays removed, so its warning is shown once.
    Private _headGoneShown As Boolean
#End Region

    Public Property StatCTRL As StatisticsCTRL
        Get
            Return _PcPlugFormStatCTRL
        End Get
        Set(value As StatisticsCTRL)
            _PcPlugFormStatCTRL = value
        End Set
    End Property

    Public Property SelectedGain As Integer
        Get
            Return _selectedgain
        End Get
        Set(value As Integer)
            _selectedgain = value
        End Set
    End Property

    Public Property AutoGain As Integer
        Get
            Return _autogain
        End Get
        Set(value As Integer)
            _autogain = value
        End Set
    End Property

    Public ReadOnly Property Sample As Double
        Get
            Return _sample
        End Get
    End Property

    Public Property RoundPrecision As Integer
        Get
            Return _roundprecision
        End Get
        Set(value As Integer)
            _roundprecision = value
        End Set
    End Property

    Public Property Temperature As Double
        Get
            Return _temperature
        End Get
        Set(value As Double)
            _temperature = value
        End Set
    End Property

    Public Property Status As String
        Get
            Return _status
        End Get
        Set(value As String)
            _status = value
        End Set
    End Property

    Public Property MeasureMode As Integer
        Get
            Return _measuremode
        End Get
        Set(value As Integer)
            _measuremode = value
        End Set
    End Property

    Public Property Overflow As Boolean
        Get
            Return _overflow
        End Get
        Set(value As Boolean)
            _overflow = value
        End Set
    End Property

    Public Property Cool As Boolean
        Get
            Return _cool
        End Get
        Set(value As Boolean)
            _cool = value
        End Set
    End Property

    Public ReadOnly Property ZeroingDone As Boolean
        Get
            Return _zeroingdone
        End Get
    End Property

    Public ReadOnly Property MeasureRunning As Boolean
        Get
            Return _measurerunning
        End Get
    End Property

    Public ReadOnly Property WaitBeforeNewMeasure As Boolean
        Get
            Return _waitbeforenewmeasure
        End Get
    End Property

    ''' <summary>
    ''' Write-only switch that decides whether ReadData sends "*TEMP:" on each tick.
    ''' </summary>
    Public WriteOnly Property TERMI As Boolean
        Set(value As Boolean)
            _termistor = value
        End Set
    End Property

    ''' <summary>
    ''' The timer is created stopped, and StartReading enables it. ReadData takes no arguments,
    ''' which VB's relaxed delegate matching allows for the Elapsed handler.
    ''' </summary>
    Public Sub New(ByVal com_handle As Integer)
        COMHDL = com_handle
        Readingtimer = New System.Timers.Timer(200)
        AddHandler Readingtimer.Elapsed, AddressOf Me.ReadData
    End Sub

    Public Sub StartReading()
        Readingtimer.Enabled = True
    End Sub

    Public Sub StopReading()
        Readingtimer.Enabled = False
        ' Disabling the timer does not stop a callback that is already running, so this 500 ms
        ' pause gives it time to finish before the caller uses the port.
        System.Threading.Thread.Sleep(500)

    End Sub

    ''' <summary>
    ''' Each tick reads the sample in power mode, then the status byte, then the temperature if a
    ''' thermistor is present. Any exception, including Substring on Nothing when the lock times
    ''' out, ends the rest of that tick silently.
    ''' </summary>
    Private Sub ReadData()
        Dim sampleoverflow As Integer = 0
        Try
            If MeasureMode = MEASMODE.POWER Then
                Dim NumberBLOCCO As String = AccessBlockCOM("*OUTPM:", 7)
                ' The last character of the reply is dropped before parsing. The number is parsed
                ' with invariant culture, so it must use '.' as the decimal separator.
                NumberBLOCCO = NumberBLOCCO.Substring(0, NumberBLOCCO.Length - 1)
                ' At gain 10 the reading is divided by 10. Any other gain leaves _sample holding
                ' its previous value.
                Select Case _selectedgain
                    Case 1
                        _sample = Double.Parse(NumberBLOCCO, System.Globalization.CultureInfo.InvariantCulture)
                    Case 10
                        _sample = Double.Parse(NumberBLOCCO, System.Globalization.CultureInfo.InvariantCulture) / 10
                End Select

                ' StatCTRL must be assigned before power-mode polling starts; otherwise this line
                ' throws and the catch ends the tick.
                If MeasureMode = MEASMODE.POWER Then StatCTRL.StatLastSample = _sample

            End If

            Dim StatString As String = AccessBlockCOM("*STATUS:", 8)
            ' The first three characters are a decimal byte. For example, "005" becomes 5, which
            ' becomes "00000101" after padding to 8 binary digits.
            Dim StatusDecVal As UShort = Convert.ToInt16(StatString.Substring(0, 3))

            Dim bynaryStatusString As String = Convert.ToString(StatusDecVal, 2).PadLeft(8, "0")
            ManageStatus(bynaryStatusString)

            If _termistor = True Then
                Dim TemperatureNumberBLOCK As String = AccessBlockCOM("*TEMP:", 6)
                TemperatureNumberBLOCK = TemperatureNumberBLOCK.Substring(0, TemperatureNumberBLOCK.Length - 1)
                ' The temperature arrives in tenths of a degree, so a trimmed reply of "253" gives
                ' 25.3.
                _temperature = Double.Parse(TemperatureNumberBLOCK, System.Globalization.CultureInfo.InvariantCulture) / 10
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Index 7 of the binary string is bit 0. Bits 0, 1, 2, 3, 4 and 6 set zeroing done, measure
    ''' running, head present, cool, wait and overflow; bits 5 and 7 are ignored.
    ''' </summary>
    Private Sub ManageStatus(ByVal StatusString)
        If String.Compare(StatusString(7), "1") = 0 Then
            _zeroingdone = True
        Else
            _zeroingdone = False
        End If
        If String.Compare(StatusString(6), "1") = 0 Then
            _measurerunning = True
        Else
            _measurerunning = False
        End If
        ' A 0 in bit 2 means the head is missing. The warning and the HeadDisconnected event
        ' happen once, and _headGoneShown is cleared only when a later status shows the head
        ' again.
        If String.Compare(StatusString(5), "0") = 0 Then
            ReadDataThreadflag = False
            If Not _headGoneShown Then
                _headGoneShown = True
                ' MessageBox blocks this timer callback until the user closes it. Later ticks
                ' still fire on other threads meanwhile.
                MessageBox.Show("WARNING! Sensor head has been disconnected from electronics!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RaiseEvent HeadDisconnected()
            End If
        Else
            _headGoneShown = False
        End If
        If String.Compare(StatusString(4), "1") = 0 Then
            Cool = True
        Else
            Cool = False
        End If
        If String.Compare(StatusString(3), "1") = 0 Then
            _waitbeforenewmeasure = True
        Else
            _waitbeforenewmeasure = False
        End If
        If String.Compare(StatusString(1), "1") = 0 Then
            Overflow = True
        Else
            Overflow = False
        End If
    End Sub

    ''' <summary>
    ''' Waits up to 500 ms for the lock and returns Nothing if it cannot get it. The reply length is
    ''' whatever is queued after 50 ms, not Spaces. If a write or read returns a nonzero status, the
    ''' method stops the timer, warns the user, raises DeviceDisconnected and returns Nothing.
    ''' </summary>
    Public Function AccessBlockCOM(ByVal Command As String, ByVal Spaces As Integer) As String
        Try
            If Not System.Threading.Monitor.TryEnter(SerialComLock, 500) Then Return Nothing
            Try
                Dim StringWrittenLength As Integer = 0, StringReceived As String = "", BytesInReadQ As Integer = 0, BytesWritten As Integer = 0, BytesReceived As Integer = 0

                FT_Status = FT_Write_String(COMHDL, Command, Command.Length, StringWrittenLength)
                Thread.Sleep(50)
                If Not FT_Status = 0 Then
                    Readingtimer.Enabled = False
                    MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RaiseEvent DeviceDisconnected()
                    Exit Function
                End If
                StringReceived = Space(Spaces)
                FT_Status = FT_GetQueueStatus(COMHDL, BytesInReadQ)
                StringReceived = Space(BytesInReadQ) ' allocate memory
                FT_Status = FT_Read_String(COMHDL, StringReceived, BytesInReadQ, BytesWritten)
                If Not FT_Status = 0 Then
                    Readingtimer.Enabled = False
                    MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RaiseEvent DeviceDisconnected()
                    Exit Function
                End If
                Return StringReceived
            Finally
                System.Threading.Monitor.Exit(SerialComLock)
            End Try
        Catch ex As System.Threading.SynchronizationLockException
            Console.WriteLine("A SynchronizationLockException occurred. Message:")
            Console.WriteLine(ex.Message)
        End Try
    End Function
End Class
