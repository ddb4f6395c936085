' Adds handlers to the main form for statistics saving, wavelength selection, the EEPROM table,
' display decimals, screenshots and the averaging box. It also defines PLUSSAMPLES, which polls
' the head over the serial handle. PLUSSAMPLES runs ReadData on a 200 ms System.Timers.Timer and
' sends power, status and temperature queries through AccessBlockCOM. AccessBlockCOM holds a lock,
' so an instance has only one exchange on the wire at a time, and the parsed results are kept in
' fields exposed as properties. The form talks to the device directly through SendSerialCommand,
' and LambdaSelected brackets such a command with StopReadingData and StartReadingData so that
' polling is paused while it runs. The displayed precision is held in the shared Decimals format
' string, which the decimal buttons and CheckDecimals lengthen and shorten.
Imports GALILEO.D2XX_Unit_NET

Imports System.IO
Imports System.IO.Ports

Partial Public Class PLUSForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The values match the integer MeasureMode codes, which PLUSSAMPLES compares against its own
    ''' copy of this enum.
    ''' </summary>
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum

    Private Enum DISPLAY_MODE
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4
    End Enum

    Private Enum ENERGY_TEXT
        BLACK = 1
        WHITE = 2
    End Enum

    Private Enum LED_EN_COLOR
        GREEN = 1
        RED = 2
    End Enum

    Private Enum LED_EN_STATE
        OFF = 0
        O_N = 1
    End Enum

    Public Structure LASTENERGYFITSAMPLE
        Dim samplevalue As Double
        Dim gain As Integer
    End Structure

    Public Delegate Sub SetMiniatureDataEventHandler()
    Public Delegate Sub FormClosedDeviceInsertedEventHandler(ByVal CommunicationHDL As Integer)
    Public Delegate Sub Device_DisconnectedEventHandler()

#Region "STATISTIC METHODS"

    ''' <summary>
    ''' Mode 0 disables the SAVE button and any other mode enables it. The value is stored in
    ''' StatMode and pushed to the statistics control.
    ''' </summary>
    Public Sub ChangeStatMode(ByVal Mode As Integer)
        StatMode = Mode
        StatisticsCTRL1.StatisticMode = StatMode
        If Mode = 0 Then
            StatSaveBTN.Enabled = False
        Else
            StatSaveBTN.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The duration boxes and the mode list are locked, and the button becomes STOP, only when the
    ''' statistics control reports that saving started. A False result leaves the UI unchanged.
    ''' </summary>
    Public Sub SaveStat()
        Dim Lambda As String = LambdaLBL.Text
        Dim result As Boolean
        result = StatisticsCTRL1.Save(HeadName, HeadSerial, Lambda)
        If result = True Then
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False
            StatModeCMB.Enabled = False
            StatSaveBTN.Text = "STOP"
            StatSavingLBL.Visible = True
            ToolStripSeparator4.Visible = True
            SavingStatBlinkingTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reverses every UI change made by SaveStat and sets the saving label back to the system
    ''' control colour.
    ''' </summary>
    Public Sub StopSaveStat()
        StatisticsCTRL1.StopSaving(False)
        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        StatModeCMB.Enabled = True
        StatSaveBTN.Text = "SAVE..."
        SavingStatBlinkingTimer.Enabled = False
        StatSavingLBL.BackColor = SystemColors.Control
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False
    End Sub

    Private Sub SavingStatBlinking_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SavingStatBlinkingTimer.Tick
    End Sub

    Public Sub SaveFileStatDir(ByVal FileStatisticDirectory As String)
        SaveStatDir = FileStatisticDirectory
    End Sub

#End Region

    ''' <summary>
    ''' Colours the wavelength panel red for a name outside the six known ones and steel blue
    ''' otherwise. It then pauses polling, sends the matching *SETLAM ordinal and resumes polling.
    ''' </summary>
    Private Sub LambdaSelected(ByVal Lambda As String)

        Dim lambdas() As String = {"CO2", "Erb", "YAG", "LD", "VIS", "EXC"}
        Dim index As Integer
        index = Array.IndexOf(lambdas, Lambda)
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

        ' Polling is stopped before the direct command, so the sampler's timer does not query the
        ' head while the wavelength is being set.
        StopReadingData()

        ' Index n maps to ordinal n+1; for example, "LD" at index 3 sends "*SETLAM 4:". An unknown
        ' name (index -1) sends nothing, yet the label and the saved setting below still take that
        ' name.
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

        LambdaLBL.Text = Lambda
        LambdaTXT.Text = "Wavelength: " & Lambda

        plus2formSettings.SelectedLambda = Lambda

        StartReadingData()

    End Sub

    Private Sub EEPROMBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EEPROMBTN.Click
        Dim result As DialogResult = EEPROM_PW.ShowDialog
        If result = DialogResult.OK Then
            Me.EEPROMForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Builds a three-column table of the head's EEPROM parameters for EEPROMForm's grid, caching
    ''' the head name and the thermistor flag along the way. It then asks the head for its current
    ''' wavelength. Each row is followed by an Invoke of the progress update, which runs it on the
    ''' form's UI thread.
    ''' </summary>
    Public Sub ReadEEPROM()

        Me.Cursor = Cursors.WaitCursor
        Dim EEPROMDataTable As New DataTable
        Dim StressColumn As DataColumn
        ' The first two columns are made read-only; only the value column stays editable in the
        ' grid.
        StressColumn = EEPROMDataTable.Columns.Add("PARAMETRO", GetType(String))
        StressColumn.ReadOnly = True
        Dim ToolColumn As DataColumn
        ToolColumn = EEPROMDataTable.Columns.Add("DESCRIZIONE", GetType(String))
        ToolColumn.ReadOnly = True
        Dim ValueColumn As DataColumn
        ValueColumn = EEPROMDataTable.Columns.Add("VALORE", GetType(String))


        EEPROMDataTable.Rows.Add("HEADN", "Nome Testa", PLUSEEPROM1.HEADN)
        HeadName = PLUSEEPROM1.HEADN
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("SERNU", "Serial number della testa", PLUSEEPROM1.SERNU)
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("KEFUN", "Chiave definizione funzionalità software", PLUSEEPROM1.KEFUN.ToString)
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        Dim KEFUN As Integer
        KEFUN = PLUSEEPROM1.KEFUN
        EEPROMDataTable.Rows.Add("VISCA", "Visualizzazione & Scala", PLUSEEPROM1.VISCA.ToString("#0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("TERMI", "Presenza termistore", PLUSEEPROM1.TERMI)
        ' Only a TERMI text exactly equal to "0" clears Termi; any other text sets it.
        If String.Compare(PLUSEEPROM1.TERMI, "0") = 0 Then
            Termi = False
        Else
            Termi = True
        End If
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("WSENS", "Sensibilità sensore in mV/W", PLUSEEPROM1.WSENS.ToString)
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("PMSEW", "Potenza massima=nominale sensore", PLUSEEPROM1.PMSEW.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("FSSCH", "Fondoscala scheda in W", PLUSEEPROM1.FSSCH.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("PNOMW", "Potenza nominale=massima sensore in W", PLUSEEPROM1.PNOMW.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("ENOMJ", "Energia nominale=massima sensore in J", PLUSEEPROM1.ENOMJ.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("JSENS", "Sensibilità sensore in energia in mV/J", PLUSEEPROM1.JSENS.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("EMSEJ", "Energia massima=nominale sensore in J", PLUSEEPROM1.EMSEJ.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("FSADJ", "Fondoscala ADC in J", PLUSEEPROM1.FSADJ.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("FSSCJ", "Fondoscala scheda in J", PLUSEEPROM1.FSSCJ.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("STHEJ", "Soglia START per energia in J", PLUSEEPROM1.STHEJ.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("HOFTE", "Tempo inibizione in s per energia", PLUSEEPROM1.HOFTE.ToString("#0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("HOFTF", "Tempo di inibizione in s per FIT", PLUSEEPROM1.HOFTF.ToString("#0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("STHFW", "Soglia di START in W per FIT", PLUSEEPROM1.STHFW.ToString("#0.000"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("WTFIT", "Tempo di attesa dopo start prima della misura FIT", PLUSEEPROM1.WTFIT.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("MTFIT", "Tempo di misura FIT", PLUSEEPROM1.MTFIT.ToString("#0.0"))
        Invoke(Sub() Me.UpdateEEPROMProgressBar())

        ' Binding replaces the grid's previous contents. Column indexes 0 to 2 below follow the
        ' order in which the columns were added.
        EEPROMForm.DataGridView1.DataSource = EEPROMDataTable

        EEPROMForm.DataGridView1.Columns(0).Width = 100
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 100
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen

        '====================================================================================
        '                   -- Wavelength --
        '====================================================================================

        Dim Lambda As String
        Lambda = SendSerialCommand("*LAMBDA:")
        Dim LambdaCmd As String = String.Empty
        ' The head reports the wavelength as a power of two (01, 02, 04, 08, 16, 32), but *SETLAM
        ' takes the ordinal 1 to 6. For example, YAG is set with "*SETLAM 3:" and reads back as
        ' "04". An unmatched code, or a reply shorter than two characters, leaves the label empty.
        Select Case If(Lambda.Length >= 2, Lambda.Substring(0, 2), String.Empty)
            Case "01"
                LambdaCmd = "CO2"
            Case "02"
                LambdaCmd = "Erb"
            Case "04"
                LambdaCmd = "YAG"
            Case "08"
                LambdaCmd = "LD"
            Case "16"
                LambdaCmd = "VIS"
            Case "32"
                LambdaCmd = "EXC"
        End Select

        ' With no match, LambdaCmd stays String.Empty, so the stored wavelength setting is cleared
        ' along with the label.
        LambdaLBL.Text = LambdaCmd
        LambdaTXT.Text = "Wavelength: " & LambdaCmd

        'memorizzo la scelta della lunghezza d'onda nelle impostazioni
        plus2formSettings.SelectedLambda = LambdaCmd

        'start reading data for PlusSamples1
        PLUSEEPROM1.EEPROMRead = True

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Each call adds 2.8 to the last integer value and assigns the sum to the Integer Value, which
    ''' rounds it. Starting from 0, the bar goes 3, 6, 9 and so on, reaching 60 after the twenty
    ''' rows in ReadEEPROM. DoEvents lets the bar repaint between serial reads.
    ''' </summary>
    Private Sub UpdateEEPROMProgressBar()

        ReadingEEPROMProgBar.Value = 2.8 + oldvalue
        oldvalue = Convert.ToInt32(ReadingEEPROMProgBar.Value)
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Shows one more decimal when the displayed number has room. Integer parts of 1 to 4 digits
    ''' allow 4 down to 1 decimals, so at most five digits are shown in total. For "12.34" with
    ''' Decimals "#0.00", the integer part "12" allows 3 decimals; only two are shown after "#0.",
    ''' so Decimals becomes "#0.000".
    ''' </summary>
    Private Sub MoreDecimalsBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoreDecimalsBTN.Click
        Dim NumericValue As String = String.Empty
        ' The minus sign is removed so it is not counted as an integer digit.
        If Number.NumericValueLBL.Text(0) = "-" Then
            NumericValue = Number.NumericValueLBL.Text.Substring(1)
        Else
            NumericValue = Number.NumericValueLBL.Text
        End If

        Dim integeroffsets As String
        Dim decimaloffsets As Integer
        Dim decimalvaluelength As String
        Dim decimalpointindex As Integer

        'copi solo la parte intera del numerico
        'quanti decimali posso visualizzare?
        'in che punto è il punto decimale? 

        'indice decimal point
        decimalpointindex = NumericValue.IndexOfAny(New Char() {".", ","})

        'estraggo la parte intera 
        If decimalpointindex = -1 Then
            integeroffsets = NumericValue
        Else
            integeroffsets = NumericValue.Remove(decimalpointindex)
        End If

        'lunghezza parte intera
        Select Case integeroffsets.Length
            ' An integer part of five or more digits matches no case and leaves decimaloffsets at
            ' 0, so nothing is appended below.
            Case 1
                decimaloffsets = 4
            Case 2
                decimaloffsets = 3
            Case 3
                decimaloffsets = 2
            Case 4
                decimaloffsets = 1
        End Select

        'lunghezza parte decimale
        If decimalpointindex <> -1 Then
            ' Substring(3) skips the "#0." prefix, so its length is the number of decimals
            ' currently shown.
            decimalvaluelength = Decimals.Substring(3)
            If decimalvaluelength.Length < decimaloffsets Then
                Decimals &= "0"
            End If
        Else
            ' When the displayed value has no separator, the format is reset to one decimal.
            Decimals = "#0.0"
        End If

    End Sub

    ''' <summary>
    ''' Drops the last character of Decimals only when the displayed value contains a point or a
    ''' comma; for example, "#0.000" becomes "#0.00".
    ''' </summary>
    Private Sub LessDecimalBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LessDecimalBTN.Click
        Dim NumericValue As String = Number.NumericValueLBL.Text
        Dim indexdecimalpoint As Integer = NumericValue.IndexOfAny(New Char() {".", ","})

        If indexdecimalpoint = -1 Then
            Exit Sub
        Else
            Decimals = Decimals.Remove(Decimals.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' Caps a four-decimal format at three when the number has two integer digits, the same limit
    ''' MoreDecimalsBTN_Click applies. A separator at index 2 of the unsigned text, as in "12.3456",
    ''' means two integer digits.
    ''' </summary>
    Private Sub CheckDecimals()
        Dim NumericValue As String = String.Empty
        If String.Compare(Decimals, "#0.0000") = 0 Then
            If Number.NumericValueLBL.Text(0) = "-" Then
                NumericValue = Number.NumericValueLBL.Text.Substring(1)
            Else
                NumericValue = Number.NumericValueLBL.Text
            End If
            Dim indexdecimalpoint As Integer = NumericValue.LastIndexOfAny(New Char() {".", ","})
            If indexdecimalpoint = 2 Then
                Decimals = "#0.000"
            End If
        End If
    End Sub

    ' --> ScreenShot Button Click
    Private Sub ScreenShotBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ScreenShotBTN.Click
        'get the actual position on the screen
        Dim Rect As Rectangle = Me.Parent.RectangleToScreen(Me.Bounds)
        ' creating a new bitmap with actual width and height
        Dim Screen_Image As New Bitmap(Rect.Width, Rect.Height)
        ' Creating a New Graphic Surface
        Dim Graph As Graphics = Graphics.FromImage(Screen_Image)
        ' Now Coping.....
        Graph.CopyFromScreen(New Point(Rect.Left, Rect.Top), _
                             New Point(0, 0), Rect.Size)
        ' The capture copies whatever screen pixels lie inside the form's bounds, so any window
        ' drawn over the form at that moment is included. The Graphics is released here, before
        ' the dialog opens.
        Graph.Flush()
        Graph.Dispose()

        SaveScreenShotDialog = New SaveFileDialog()
        SaveScreenShotDialog.Filter = "BMP Files (*.bmp*)|*.bmp"
        SaveScreenShotDialog.CreatePrompt = True
        SaveScreenShotDialog.OverwritePrompt = True
        SaveScreenShotDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ' Cancelling saves nothing, but the bitmap is still disposed below.
        If SaveScreenShotDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If SaveScreenShotDialog.FileName <> "" Then
                Screen_Image.Save(SaveScreenShotDialog.FileName, Imaging.ImageFormat.Bmp)
            End If
        End If

        Screen_Image.Dispose()
    End Sub
    ' <-- ScreenShot Button Click

#Region "READ DATA"

    ''' <summary>
    ''' Writes the command, waits 50 ms, then reads exactly the bytes queued at that moment, so
    ''' bytes that arrive later are not in the result. With nothing queued, the result is an empty
    ''' string. The second 50 ms pause spaces this exchange from the next one.
    ''' </summary>
    Public Function SendSerialCommand(ByVal Command As String) As String
        Dim NumBytesToWrite As Integer = 0
        Dim NumBytesReceived As Integer = 0
        Dim DataReceived As String
        Dim NumBytesReceivedFromQueue As Integer = 0

        FT_Status = FT_Write_String(COMHandle, Command, Command.Length, NumBytesToWrite)
        Threading.Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, NumBytesReceived)
        DataReceived = Space(NumBytesReceived)
        FT_Status = FT_Read_String(COMHandle, DataReceived, NumBytesReceived, NumBytesReceivedFromQueue)
        Threading.Thread.Sleep(50)
        Return DataReceived
    End Function

    ''' <summary>
    ''' The form's acquisition timer is enabled before the sampler starts; StopReadingData stops
    ''' them in the reverse order.
    ''' </summary>
    Public Sub StartReadingData()
        TimerAcquisition.Enabled = True
        PLUSSamples1.StartReading()
    End Sub

    ''' <summary>
    ''' StopReading blocks for about half a second before the acquisition timer is turned off.
    ''' </summary>
    Public Sub StopReadingData()
        PLUSSamples1.StopReading()
        TimerAcquisition.Enabled = False
    End Sub

#End Region

    ''' <summary>
    ''' Returns True for a character that should be rejected, so the result can go straight into
    ''' KeyPressEventArgs.Handled. Digits, minus, point, comma, backspace (8) and Enter (13) pass.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim allowedChars As String = "0123456789-.,"
        If allowedChars.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule as onlyNumbers but without the minus sign, so a negative value cannot be typed.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim allowedChars As String = "0123456789.,"
        If allowedChars.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The keystroke filter runs first. The value is applied only on Enter, and a blank or
    ''' unparsable box is ignored.
    ''' </summary>
    Private Sub AverageTXT_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles AverageTXT.KeyPress
        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled Then

        End If

        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(AverageTXT.Text) Then
                ' A comma is read as the decimal point; with the invariant culture only "." is the separator.
                Dim parsedAverage As Double
                If Not Double.TryParse(AverageTXT.Text.Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, parsedAverage) Then Exit Sub
                AverageVal = parsedAverage

                ' A value of 0 turns averaging off and returns the trend graph to the acquisition
                ' timer's interval. Values up to 99 s turn averaging on, and larger values are
                ' refused with AverageVal reset to 0.
                Select Case AverageVal
                    Case 0
                        AverageLBL.Visible = False
                        ToolStripSeparator2.Visible = False
                        AverageLBL.BackColor = Color.LightSteelBlue
                        AverageLBL.Text = "Average: -- s"

                        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
                    Case Is <= 99
                        AverageLBL.Visible = True
                        ToolStripSeparator2.Visible = True
                        AverageLBL.BackColor = Color.FromArgb(247, 156, 66)
                        AverageLBL.Text = "Average: " & AverageVal & " s"

                        ' For example, 2.5 s gives 2500/125 = 20 samples, and 1.1 s gives 8.8,
                        ' which is rounded up to 9.
                        AverageListCount = Math.Ceiling(AverageVal * 1000 / 125) '<- 125 is the acquisition rate in ms

                        ' The trend graph receives the averaging window in milliseconds as its
                        ' rate.
                        TrendGraph.AcquisitionRate = AverageVal * 1000
                        TrendGraph.Average = True

                    Case Is > 99
                        AverageLBL.Text = "0"
                        AverageVal = 0
                        MessageBox.Show("Average time has to be between 0s and 99s", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End If
        End If

    End Sub

End Class

''' <summary>
''' Polls one head through the handle given to the constructor. ReadData runs on every Elapsed of a
''' 200 ms System.Timers.Timer, on a thread-pool thread. Because of that, the values behind Sample,
''' Temperature and the status properties change off the UI thread, and both events are raised on
''' that thread.
''' </summary>
Public Class PLUSSAMPLES

#Region "Parameters"

    ''' <summary>
    ''' AccessBlockCOM holds this lock around each write and read so that overlapping calls on this
    ''' instance cannot interleave.
    ''' </summary>
    Private SerialComLock As New Object
    Private COMHDL As Integer = 0
    Private temperaturelist(8) As Double
    Private tempcounter As Integer = 0
    ' TERMISTOR
    Private _termistor As Boolean = True

    ' READ DATA THREAD
    Private ReadDataThread As Threading.Thread
    Private ReadDataThreadflag As Boolean = False

#Region "variables"

    Private _PcPlugFormStatCTRL As StatisticsCTRL

    Private _sample As Double = 0
    ''' <summary>
    ''' ReadData sets Sample only for gain 1 or 10; with the default 0, Sample keeps its previous
    ''' value.
    ''' </summary>
    Private _selectedgain As Integer = 0
    Private _autogain As Integer = 1
    Private _temperature As Double = 0
    ''' <summary>
    ''' 1 is POWER in the private MEASMODE enum, so power is polled from the start.
    ''' </summary>
    Private _measuremode As Integer = 1
    Private _overflow As Boolean = False
    Private _cool As Boolean = False
    Private _roundprecision As Integer = 0
    Private _zeroingdone As Boolean = False
    Private _measurerunning As Boolean = False
    Private _waitbeforenewmeasure As Boolean = False
    Private _status As String

#End Region

#End Region

#Region "Events"

    Public Event HeadDisconnected()
    Public Event DeviceDisconnected()

#End Region

#Region "Properties"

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

    Public ReadOnly Property Sample() As Double
        Get
            Return _sample
        End Get
    End Property

    Public Property RoundPrecision() As Integer
        Get
            Return _roundprecision
        End Get
        Set(value As Integer)
            _roundprecision = value
        End Set
    End Property

    Public Property Temperature() As Double
        Get
            Return _temperature
        End Get
        Set(value As Double)
            _temperature = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(value As String)
            _status = value
        End Set
    End Property
    Public Property MeasureMode() As Integer
        Get
            Return _measuremode
        End Get
        Set(value As Integer)
            _measuremode = value
        End Set
    End Property

    Public Property Overflow() As Boolean
        Get
            Return _overflow
        End Get
        Set(value As Boolean)
            _overflow = value
        End Set
    End Property


    Public Property Cool() As Boolean
        Get
            Return _cool
        End Get
        Set(value As Boolean)
            _cool = value
        End Set
    End Property

    Public ReadOnly Property ZeroingDone() As Boolean
        Get
            Return _zeroingdone
        End Get
    End Property

    Public ReadOnly Property MeasureRunning() As Boolean
        Get
            Return _measurerunning
        End Get
    End Property

    Public ReadOnly Property WaitBeforeNewMeasure() As Boolean
        Get
            Return _waitbeforenewmeasure
        End Get
    End Property

    ''' <summary>
    ''' When False, ReadData skips the *TEMP: query and Temperature keeps its last value.
    ''' </summary>
    Public WriteOnly Property TERMI() As Boolean
        Set(Value As Boolean)
            _termistor = Value
        End Set
    End Property

#End Region

#Region "save file"

    Dim FILE_NAME As String = "D:\Data.txt"
    Dim objwriter As StreamWriter
    Private Readingtimer As Timers.Timer

#End Region


#Region "Methods"

    ''' <summary>
    ''' A private copy of the form's MEASMODE with the same values, used for comparison with the
    ''' integer MeasureMode.
    ''' </summary>
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum

    ''' <summary>
    ''' Use to get Head and Device information
    ''' </summary>
    ''' <param name="com_handle">device Com Handle</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal com_handle As Integer)
        ' The timer is created disabled, and StartReading enables it. ReadData takes no parameters
        ' but can still handle Elapsed through Visual Basic's relaxed delegate conversion.
        COMHDL = com_handle

        Readingtimer = New System.Timers.Timer(200)
        AddHandler Readingtimer.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf ReadData)
    End Sub

    Public Sub StartReading()
        'Start the timers
        Readingtimer.Enabled = True
    End Sub

    Public Sub StopReading()
        'Keep it alive at least for 0.5 sec to end the thread
        Readingtimer.Enabled = False
        Threading.Thread.Sleep(500)
    End Sub

    ''' <summary>
    ''' Each tick sends up to three queries in order: power in POWER mode only, then status, then
    ''' temperature when the thermistor flag is set. Any exception ends the tick quietly and keeps
    ''' the earlier values, including a Nothing reply from AccessBlockCOM after a lock timeout.
    ''' </summary>
    Private Sub ReadData()
        Dim i As Integer = 0
        Try


            If MeasureMode = MEASMODE.POWER Then

                Dim PowValue As String
                PowValue = AccessBlockCOM("*OUTPM:", 7)
                ' The last character of the reply is dropped, and the rest is parsed with the
                ' invariant culture, so only '.' is accepted as the decimal separator.
                PowValue = PowValue.Substring(0, PowValue.Length - 1)

                Select Case _selectedgain
                    Case 1
                        _sample = Double.Parse(PowValue, Globalization.CultureInfo.InvariantCulture)
                    Case 10
                        ' At gain 10 the reading is divided by ten; for example, "12.34" gives
                        ' 1.234.
                        _sample = Double.Parse(PowValue, Globalization.CultureInfo.InvariantCulture) / 10
                End Select

                If MeasureMode = MEASMODE.POWER Then StatCTRL.StatLastSample = _sample

            End If

            Dim Statu As String
            Statu = AccessBlockCOM("*STATUS:", 8)
            Dim stat As UInt16
            ' The first three characters are read as a decimal number and written as binary padded
            ' to eight digits. For example, "005" becomes 5 and then "00000101".
            stat = Convert.ToInt16(Statu.Substring(0, 3))
            Dim binStatus As String
            binStatus = Convert.ToString(stat, 2).PadLeft(8, "0")

            ManageStatus(binStatus)

            If _termistor = True Then
                Dim temp As String
                temp = AccessBlockCOM("*TEMP:", 6)
                temp = temp.Substring(0, temp.Length - 1)
                _temperature = Double.Parse(temp, Globalization.CultureInfo.InvariantCulture) / 10
            End If

        Catch ex As Exception
            i = i + 1
        End Try
    End Sub

    ''' <summary>
    ''' StatusString holds binary digits, so index 7 is the least significant bit. Index 7 is
    ''' zeroing done, 6 is measure running, 4 is Cool, 3 is wait before new measure and 1 is
    ''' overflow; index 5 must be 1, or HeadDisconnected is raised. Indexes 0 and 2 are not read.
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

        ' The event is raised on every poll in which this digit is 0, not only the first time.
        If String.Compare(StatusString(5), "0") = 0 Then
            ReadDataThreadflag = False
            RaiseEvent HeadDisconnected()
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
    ''' Waits up to 500 ms for the lock and returns Nothing if it is not obtained. After a 50 ms
    ''' pause it reads the bytes queued at that moment. A non-zero read status raises
    ''' DeviceDisconnected and returns Nothing, and the Finally releases the lock on every path out
    ''' of the inner block.
    ''' </summary>
    Public Function AccessBlockCOM(ByVal Command As String, ByVal Spaces As Integer) As String

        Try
            If Not Threading.Monitor.TryEnter(SerialComLock, 500) Then Return Nothing
            Try
                Dim numbytes_written As Integer = 0
                Dim data As String = ""
                Dim numbytes As Integer = 0
                Dim numbytesRX As Integer = 0

                FT_Status = FT_Write_String(COMHDL, Command, Command.Length, numbytes_written)

                Threading.Thread.Sleep(50)

                data = Space(Spaces)
                FT_Status = FT_GetQueueStatus(COMHDL, numbytes)
                data = Space(numbytes)
                FT_Status = FT_Read_String(COMHDL, data, numbytes, numbytesRX)

                If FT_Status <> 0 Then
                    RaiseEvent DeviceDisconnected()
                    Exit Function
                End If

                Return data

            Finally
                Threading.Monitor.Exit(SerialComLock)
            End Try
        Catch ex As Threading.SynchronizationLockException
            Console.WriteLine("A SynchronizationLockException occurred. Message:")
            Console.WriteLine(ex.Message)
        End Try

    End Function

#End Region

End Class
