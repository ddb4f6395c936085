' Shows a calorimeter's EEPROM parameters and handles display and averaging input on a form, while
' a companion class polls the instrument over a D2XX serial link. ReadEEPROM fills a parameter
' table row by row and advances a progress bar through Invoke after each row. It then binds the
' table to a grid and copies the full-scale and lambda data into the sampling object and the form.
' CalorimetroSAMPLES runs a 250 ms System.Timers.Timer whose ReadData callback queries sample,
' status and temperature. Each query goes through AccessBlockCOM, which holds SerialComLock for
' one write-then-read exchange. StartReadingData and StopReadingData switch the form's acquisition
' timer and the sampling timer together.
Imports GALILEO
Imports System.Threading
Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Partial Public Class CalorimetroForm
    Inherits Form

#Region "Private Enums"
    Private Enum DISPLAY_MODE
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4
    End Enum
    ''' <summary>
    ''' Values match the private MEASMODE in CalorimetroSAMPLES, whose _measuremode starts at 1, so
    ''' a new sampler begins in POWER mode.
    ''' </summary>
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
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
#End Region

#Region "Delegates"
    Public Delegate Sub Device_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub FormClosedDeviceInsertedEventHandler(ByVal CommunicationHDL As Integer)
    Public Delegate Sub HighligthInStartEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub MeClosedEventHandler(ByVal SensoreSerial As String)
    Public Delegate Sub SetMiniatureDataEventHandler()
    ''' <summary>
    ''' Parameterless delegate that ReadEEPROM passes to Invoke, so that UpdateEEPROMProgressBar
    ''' runs on the thread that owns the form.
    ''' </summary>
    Public Delegate Sub DelegateUpdateGraphics()
#End Region

    ''' <summary>
    ''' Pairs a sample value with the gain it was taken at.
    ''' </summary>
    Public Structure LASTENERGYFITSAMPLE
        Dim samplevalue As Double
        Dim gain As Integer
    End Structure

#Region "Device Management"

    ''' <summary>
    ''' Builds a three-column table of EEPROM fields, with parameter code, description and formatted
    ''' value, from the CalorimetroEEPROM1 object. It makes one progress-bar step per row, 30 rows
    ''' and 30 steps in all. Only the VALORE column is left editable once the table is bound to the
    ''' grid. HeadName and Termi are set on the form as the matching rows are added. The EEPROMRead
    ''' flag, FSSCH, the lambda arrays and the slide menu are updated only after the grid is bound.
    ''' </summary>
    Public Sub ReadEEPROM()
        Me.Cursor = Cursors.WaitCursor
        Dim EEPROMDataTable As New DataTable
        Dim ParameterColumn As DataColumn
        Dim DescriptionColumn As DataColumn
        Dim ValueColumn As DataColumn
        ParameterColumn = EEPROMDataTable.Columns.Add("PARAMETRO", GetType(System.String))
        DescriptionColumn = EEPROMDataTable.Columns.Add("DESCRIZIONE", GetType(System.String))
        ValueColumn = EEPROMDataTable.Columns.Add("VALORE", GetType(System.String))
        ' make some columns read-only
        ParameterColumn.ReadOnly = True
        DescriptionColumn.ReadOnly = True
        Dim Goon As Integer
        EEPROMDataTable.Rows.Add("HEADN", "Nome Testa", CalorimetroEEPROM1.HEADN)
        '******UPDATE THE HEAD NAME
        Me.HeadName = CalorimetroEEPROM1.HEADN

        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))

        EEPROMDataTable.Rows.Add("SERNU", "Serial number della testa", CalorimetroEEPROM1.SERNU)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("KEFUN", "Chiave definizione funzionalità software", CalorimetroEEPROM1.KEFUN.ToString)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        Goon = CalorimetroEEPROM1.KEFUN
        EEPROMDataTable.Rows.Add("VISCA", "Visualizzazione & Scala", CalorimetroEEPROM1.VISCA.ToString("#0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("TERMI", "Presenza termistore", CalorimetroEEPROM1.TERMI)
        ' Only the exact text "0" clears Termi; any other value, including an empty string, sets
        ' it to True.
        If String.Compare(CalorimetroEEPROM1.TERMI, "0") = 0 Then
            Me.Termi = False
        Else
            Me.Termi = True
        End If
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("WSENS", "Sensibilità sensore in mV/W", CalorimetroEEPROM1.WSENS.ToString)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("PMSEW", "Potenza massima=nominale sensore", CalorimetroEEPROM1.PMSEW.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("FSSCH", "Fondoscala scheda in W", CalorimetroEEPROM1.FSSCH.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("PNOMW", "Potenza nominale=massima sensore in W", CalorimetroEEPROM1.PNOMW.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("ENOMJ", "Energia nominale=massima sensore in J", CalorimetroEEPROM1.ENOMJ.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("JSENS", "Sensibilità sensore in energia in mV/J", CalorimetroEEPROM1.JSENS.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("EMSEJ", "Energia massima=nominale sensore in J", CalorimetroEEPROM1.EMSEJ.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("FSADJ", "Fondoscala ADC in J", CalorimetroEEPROM1.FSADJ.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("FSSCJ", "Fondoscala scheda in J", CalorimetroEEPROM1.FSSCJ.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("STHEJ", "Soglia START per energia in J", CalorimetroEEPROM1.STHEJ.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("HOFTE", "Tempo inibizione in s per energia", CalorimetroEEPROM1.HOFTE.ToString("#0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("HOFTF", "Tempo di inibizione in s per FIT", CalorimetroEEPROM1.HOFTF.ToString("#0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("STHFW", "Soglia di START in W per FIT", CalorimetroEEPROM1.STHFW.ToString("#0.000"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("WTFIT", "Tempo di attesa dopo start prima della misura FIT", CalorimetroEEPROM1.WTFIT.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("MTFIT", "Tempo di misura FIT", CalorimetroEEPROM1.MTFIT.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("CFWL1", "Spectral correction factor for Lambda1", CalorimetroEEPROM1.CFWL1.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("CFWL2", "Spectral correction factor for Lambda2", CalorimetroEEPROM1.CFWL2.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("CFWL3", "Spectral correction factor for Lambda3", CalorimetroEEPROM1.CFWL3.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("CFWL4", "Spectral correction factor for Lambda4", CalorimetroEEPROM1.CFWL4.ToString("#0.0"))
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("CFWL5", "Spectral correction factor for Lambda5", CalorimetroEEPROM1.CFWL5.ToString("#0.0"))

        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))

        '******ADD LAMBDA NAMES
        EEPROMDataTable.Rows.Add("NOML1", "Name of Lambda1", CalorimetroEEPROM1.NOML1)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("NOML2", "Name of Lambda2", CalorimetroEEPROM1.NOML2)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("NOML3", "Name of Lambda3", CalorimetroEEPROM1.NOML3)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("NOML4", "Name of Lambda4", CalorimetroEEPROM1.NOML4)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))
        EEPROMDataTable.Rows.Add("NOML5", "Name of Lambda5", CalorimetroEEPROM1.NOML5)
        Invoke(New DelegateUpdateGraphics(AddressOf UpdateEEPROMProgressBar))

        '******DISPLAY THE DATA TABLE
        EEPROMForm.DataGridView1.DataSource = EEPROMDataTable ' Binding on the DataGridView
        ' Column indexes follow the order of the Columns.Add calls above: parameter, description,
        ' value.
        EEPROMForm.DataGridView1.Columns(0).Width = 100
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 100
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen

        ' Set only after every row has been read and the grid bound, so it marks a complete read.
        Me.CalorimetroEEPROM1.EEPROMRead = True

        '******LOAD THE EEPROM PARAMETERS TO SAMPLES ISTANCE
        Me.CalorimetroSamples1.FSSCH = Me.CalorimetroEEPROM1.FSSCH

        '******GET LAMBDA COEFFICIENTS AND LAMBDA NAMES FROM EEPROM
        Me.LambdaCoeffArray = Me.CalorimetroEEPROM1.LambdaCoefficients
        Me.LambdaNamesArray = Me.CalorimetroEEPROM1.Lambda_Names

        ' Called after LambdaCoeffArray and LambdaNamesArray are assigned, so the menu is built
        ' from the values just read.
        SetLambdaSlideMenu()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each call adds 2.5 to the last position and stores the bar's resulting integer Value back in
    ''' oldvalue, so the next call builds on what is shown. DoEvents lets the bar repaint while
    ''' ReadEEPROM is still running.
    ''' </summary>
    Private Sub UpdateEEPROMProgressBar()
        ReadingEEPROMProgBar.Value = CDec(2.5 + oldvalue)
        oldvalue = Convert.ToInt32(ReadingEEPROMProgBar.Value)
        Application.DoEvents()
    End Sub

    '******MANAGE THE DECIMALS ON THE DISPLAY
    Private Sub MoreDecimalsBTN_Click(sender As Object, e As EventArgs) Handles MoreDecimalsBTN.Click
        Dim valuestring As String = String.Empty
        Dim integerstring As String
        Dim addrounddigits As Integer
        ' A leading minus sign is dropped first, so only integer digits are counted below.
        If Number.NumericValueLBL.Text.Chars(0) = "-" Then
            valuestring = Number.NumericValueLBL.Text.Substring(startIndex:=1)
        Else
            valuestring = Number.NumericValueLBL.Text
        End If
        Dim placeofpoint As Integer = valuestring.IndexOfAny(New [Char]() {"."c, ","c})
        If Not (placeofpoint = -1) Then
            integerstring = valuestring.Remove(placeofpoint)
        Else
            integerstring = valuestring
        End If
        ' Caps integer plus decimal digits at five. Example: "12.34" gives integerstring "12", so
        ' addrounddigits is 3; with Decimals "#0.00" the decimal part "00" has length 2, which is
        ' less than 3, so Decimals becomes "#0.000". Integer parts of five or more digits leave
        ' addrounddigits at 0, and no zero is added.
        Select Case integerstring.Length
            Case 1
                addrounddigits = 4
            Case 2
                addrounddigits = 3
            Case 3
                addrounddigits = 2
            Case 4
                addrounddigits = 1
        End Select
        ' Substring(3) skips the "#0." prefix to count decimal placeholders. When the display
        ' shows no separator, the format is reset to one decimal rather than extended.
        If Not placeofpoint = -1 Then
            Dim decimalstring As String = Me.Decimals.Substring(startIndex:=3)
            If decimalstring.Length < addrounddigits Then
                Me.Decimals += "0"
            End If
        Else
            Me.Decimals = "#0.0"
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while the displayed value has no "." or ",". Otherwise it drops the last
    ''' character of the format, for example "#0.00" to "#0.0".
    ''' </summary>
    Private Sub LessDecimalBTN_Click(sender As Object, e As EventArgs) Handles LessDecimalBTN.Click
        Dim valuestring As String = Number.NumericValueLBL.Text
        Dim placeofpoint As Integer = valuestring.IndexOfAny(New [Char]() {"."c, ","c})
        If placeofpoint = -1 Then
            Exit Sub
        End If
        Me.Decimals = Me.Decimals.Remove(Me.Decimals.Length - 1)
    End Sub

    Private Sub CheckDecimals()
        Dim valuestring As String = String.Empty
        ' This only acts at four decimals. A point at index 2 means two integer digits, so one
        ' decimal is dropped to keep five digits; "." or "," is looked for here.
        If String.Compare(Me.Decimals, "#0.0000") = 0 Then
            ' The sign is stripped so that "-12.3456" also counts as two integer digits and is cut
            ' to three decimals.
            If Number.NumericValueLBL.Text.Chars(0) = "-" Then
                valuestring = Number.NumericValueLBL.Text.Substring(startIndex:=1)
            Else
                valuestring = Number.NumericValueLBL.Text
            End If
            Dim placeofpoint As Integer = valuestring.LastIndexOfAny(New Char() {".", ","})
            If placeofpoint = 2 Then
                Me.Decimals = "#0.000"
            End If
        End If
    End Sub

    '******MANAGE THE BUTTONS
    Private Sub ScreenShotBTN_Click(sender As Object, e As EventArgs) Handles ScreenShotBTN.Click
        ' The form's Bounds are in screen coordinates, so CopyFromScreen grabs exactly the
        ' on-screen area of the form, including anything drawn over it. The grab happens before
        ' the save dialog opens, so the dialog itself is not in the image.
        Dim screenrect As Rectangle = Me.Bounds
        Dim screenBMP As New Bitmap(screenrect.Width, screenrect.Height)
        Dim resultGraph = Graphics.FromImage(screenBMP)
        resultGraph.CopyFromScreen(New Point(screenrect.Left, screenrect.Top), New Point(0, 0), screenrect.Size)
        resultGraph.Flush()
        Me.SaveScreenShotDialog = New SaveFileDialog
        Me.SaveScreenShotDialog.Filter = "BMP Files (*.bmp)|*.bmp"
        Me.SaveScreenShotDialog.ValidateNames = True
        Me.SaveScreenShotDialog.CreatePrompt = False
        Me.SaveScreenShotDialog.OverwritePrompt = True
        Me.SaveScreenShotDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Dim screenButtonresult As DialogResult = Me.SaveScreenShotDialog.ShowDialog()
        If screenButtonresult = Windows.Forms.DialogResult.OK Then
            ' The bitmap is written only when the user confirms with OK and a file name is
            ' present; otherwise the capture is discarded.
            If Me.SaveScreenShotDialog.FileName <> "" Then
                screenBMP.Save(SaveScreenShotDialog.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the command, waits 50 ms, then reads whatever the device has queued by then.
    ''' FT_GetQueueStatus sets RxByte and the buffer is sized to it, so an empty queue returns an
    ''' empty string, and a slower reply comes back partial.
    ''' </summary>
    Public Function SendSerialCommand(ByVal Command As String) As String
        Dim BytesWritten As Integer = 0
        Dim RxByte As Integer = 0
        Dim RxBuffer As String
        Dim BytesReceived As Integer = 0
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, Command, Command.Length, BytesWritten)
        Thread.Sleep(50)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, RxByte)
        RxBuffer = Space(RxByte)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, RxBuffer, RxByte, BytesReceived)
        Thread.Sleep(50)
        Return RxBuffer
    End Function
    ''' <summary>
    ''' The form's acquisition timer is enabled before the sampler starts its own 250 ms polling.
    ''' </summary>
    Public Sub StartReadingData()
        Me.TimerAcquisition.Enabled = True
        Me.CalorimetroSamples1.StartReading()
    End Sub
    ''' <summary>
    ''' StopReading blocks for 500 ms, so the form's acquisition timer keeps running during that
    ''' pause and is switched off afterwards.
    ''' </summary>
    Public Sub StopReadingData()
        Me.CalorimetroSamples1.StopReading()
        Me.TimerAcquisition.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True for a key to reject, and callers assign the result to e.Handled. Digits, "-",
    ''' ".", ",", backspace (8) and Enter (13) return False and pass through.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim str As String = "0123456789-.,"
        If str.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Same as onlyNumbers without the minus sign, so negative entries cannot be typed.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim str As String = "0123456789.,"
        If str.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Filters keystrokes and acts only on Enter with non-blank text. An empty field on Enter
    ''' changes nothing.
    ''' </summary>
    Private Sub AverageTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AverageTXT.KeyPress
        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled Then

        End If
        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(Me.AverageTXT.Text) Then
                Try
                    ' Both "," and "." are read as the decimal mark, whatever the culture.
                    Me.AverageVal = [Double].Parse(AverageTXT.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)
                    ' Zero turns averaging display off and returns the trend graph to the
                    ' acquisition timer's interval.
                    If Me.AverageVal = 0.0 Then
                        Me.AverageLBL.Visible = False
                        Me.ToolStripSeparator2.Visible = False
                        Me.AverageLBL.BackColor = Color.LightSteelBlue
                        Me.AverageLBL.Text = "Average: -- s"
                        Me.TrendGraph.AcquisitionRate = Me.TimerAcquisition.Interval
                        Exit Sub
                    End If
                    ' In range, the graph rate is set in milliseconds from the seconds typed, for
                    ' example 1.5 s gives 1500.
                    If Me.AverageVal >= 0.2 And Me.AverageVal <= 99 Then
                        Me.AverageLBL.Visible = True
                        Me.ToolStripSeparator2.Visible = True
                        Me.AverageLBL.BackColor = Color.FromArgb(247, 156, 66)
                        Me.AverageLBL.Text = "Average: " & Me.AverageVal & " s"
                        ' Number of 125 ms slots covering the average time, rounded up. For
                        ' example, 0.2 s gives 200/125 = 1.6, so 2; 1 s gives 8; 99 s gives 792.
                        Me.AverageListCount = CInt(Math.Ceiling(Me.AverageVal * 1000 / 125.0))
                        Me.TrendGraph.AcquisitionRate = CInt(Me.AverageVal * 1000)
                        Me.TrendGraph.Average = True
                        Exit Sub
                    End If
                    ' Also catches negative values. The entry is reset to 0 and the graph settings
                    ' are left unchanged.
                    If Me.AverageVal < 0.2 Or Me.AverageVal > 99 Then
                        Me.AverageLBL.Text = "0"
                        Me.AverageVal = 0
                        MessageBox.Show("Average time must be between 0.2s and 99s", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Catch ex As Exception
                    MessageBox.Show("Not a number")
                    Me.AverageLBL.Text = "0"
                    Me.AverageVal = 0
                End Try
            End If
        End If
    End Sub
#End Region

End Class

#Region "Class"
''' <summary>
''' Polls one device handle on a timer and keeps the latest sample, LSEC value, temperature and
''' status flags in fields that its properties expose. Timers.Timer raises Elapsed on thread-pool
''' threads, so ReadData runs off the UI thread. Every serial exchange is serialised by
''' SerialComLock inside AccessBlockCOM.
''' </summary>
Public Class CalorimetroSAMPLES
    ''' <summary>
    ''' The monitor object AccessBlockCOM holds for a whole write-then-read exchange, so replies
    ''' from concurrent callers cannot interleave.
    ''' </summary>
    Private SerialComLock As Object = New Object
    Private COMHDL As Integer = 0
    Private temperaturelist(8) As Double
    Private tempcounter As Integer = 0
#Region "Device Management Events"
    Public Event DeviceDisconnected()
#End Region
#Region "Property"
    Private _PcPlugFormStatCTRL As StatisticsCTRL
    Private _fssch As Double = 0
    Private _termistor As Boolean = True
    Private _sample As Double = 0
    Private _selectedgain As Integer = 0
    ''' <summary>
    ''' Defaults: automatic gain starts at 1 and measure mode at 1 (POWER).
    ''' </summary>
    Private _autogain As Integer = 1
    Private _temperature As Double = 0
    Private _measuremode As Integer = 1
    Private _overflow As Boolean = False
    Private _cool As Boolean = False
    Private _coveropen As Boolean = False
    Private _roundprecision As Integer = 0
    Private _zeroingdone As Boolean = False
    Private _measurerunning As Boolean = False
    Private _waitbeforenewmeasure As Boolean = False
    Private _lsec As Double = 0
    Private _status As String
    Private FILE_NAME As String = "D:\Data.txt"
    Public Property StatCTRL As StatisticsCTRL
        Get
            Return _PcPlugFormStatCTRL
        End Get
        Set(ByVal value As StatisticsCTRL)
            _PcPlugFormStatCTRL = value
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
    Public Property AutoGain As Integer
        Get
            Return _autogain
        End Get
        Set(ByVal value As Integer)
            _autogain = value
        End Set
    End Property
    Public ReadOnly Property Sample As Double
        Get
            Return _sample
        End Get
    End Property
    Public ReadOnly Property LSEC As Double
        Get
            Return _lsec
        End Get
    End Property

    Public Property RoundPrecision As Integer
        Get
            Return _roundprecision
        End Get
        Set(ByVal value As Integer)
            _roundprecision = value
        End Set
    End Property

    Public Property Temperature As Double
        Get
            Return _temperature
        End Get
        Set(ByVal value As Double)
            _temperature = value
        End Set
    End Property
    Public Property Status As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property

    Public Property MeasureMode As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal value As Integer)
            _measuremode = value
        End Set
    End Property
    Public Property Overflow As Boolean
        Get
            Return _overflow
        End Get
        Set(ByVal value As Boolean)
            _overflow = value
        End Set
    End Property
    Public Property Cool As Boolean
        Get
            Return _cool
        End Get
        Set(ByVal value As Boolean)
            _cool = value
        End Set
    End Property
    Public Property CoverOpen As Boolean
        Get
            Return _coveropen
        End Get
        Set(ByVal value As Boolean)
            _coveropen = value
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
    Public WriteOnly Property FSSCH As Double
        Set(ByVal value As Double)
            _fssch = value
        End Set
    End Property

    ''' <summary>
    ''' When False, ReadData skips the temperature query and leaves Temperature, Cool and CoverOpen
    ''' as they were.
    ''' </summary>
    Public WriteOnly Property TERMI As Boolean
        Set(ByVal value As Boolean)
            _termistor = value
        End Set
    End Property

    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum

    Private objwriter As StreamWriter


#End Region
#Region "Public Subs"
    ''' <summary>
    ''' The handle is stored for AccessBlockCOM. The timer is created disabled with a 250 ms period
    ''' and only starts polling after StartReading.
    ''' </summary>
    Public Sub New(ByVal com_handle As Integer)
        Me.COMHDL = com_handle
        Me.Readingtimer = New System.Timers.Timer(250)
        'link an event handler 
        AddHandler Me.Readingtimer.Elapsed, AddressOf Me.ReadData
    End Sub
    Public Sub StartReading()
        Me.Readingtimer.Enabled = True
    End Sub
    Public Sub StopReading()
        Me.Readingtimer.Enabled = False
        ' Disabling the timer does not stop a callback already under way. The 500 ms pause gives
        ' it time to finish its queries before the caller continues.
        Thread.Sleep(500)
    End Sub
#End Region

#Region "Private method"
    Private Readingtimer As System.Timers.Timer
    Private ReadDataThread As Thread
    Private ReadDataThreadflag As Boolean = False
    ''' <summary>
    ''' Each query costs at least 50 ms inside AccessBlockCOM, so a tick with the temperature query
    ''' takes 200 ms or more of the 250 ms period. Any exception, including parsing a Nothing reply,
    ''' is caught silently: the rest of that tick is skipped and later fields keep their previous
    ''' values.
    ''' </summary>
    Private Sub ReadData()
        Try
            Dim TextCmd As String
            TextCmd = Me.AccessBlockCOM("*LSEC:", 6)
            ' The last character of each reply is dropped before parsing, so the reply must
            ' include one trailing terminator.
            TextCmd = TextCmd.Substring(startIndex:=0, length:=TextCmd.Length - 1)
            ' The reply is multiplied by 60 and rounded to one decimal: "1.5" gives 90.0.
            Me._lsec = Math.Round([Double].Parse(TextCmd, CultureInfo.InvariantCulture) * 60, 1)

            TextCmd = Me.AccessBlockCOM("*OUTPM:", 7)
            TextCmd = TextCmd.Substring(startIndex:=0, length:=TextCmd.Length - 1)
            ' Divided by 1000: a reply of "2500" gives a sample of 2.5.
            Me._sample = [Double].Parse(TextCmd, CultureInfo.InvariantCulture) / 1000
            ' StatCTRL must be assigned before polling; if it is Nothing, the exception ends the
            ' tick before status and temperature are read.
            Me.StatCTRL.StatLastSample = Me._sample
            Dim StatusCode As String = Me.AccessBlockCOM("*STATUS:", 8)
            ' The first three characters are read as a decimal code, for example "005" gives 5.
            Dim ModifiedStatus As UInt16 = Convert.ToInt16(StatusCode.Substring(0, 3))
            ' The code becomes an 8-character binary string with the most significant bit first: 5
            ' gives "00000101", so index 7 holds bit 0.
            Dim StatusString As String = Convert.ToString(ModifiedStatus, 2).PadLeft(8, "0"c)

            ' Runs before the temperature query, so the Cool check inside it compares against the
            ' temperature from the previous tick.
            Me.ManageStatus(StatusString)

            If _termistor Then
                'Read Temperature
                TextCmd = AccessBlockCOM("*TEMP:", 6)
                TextCmd = TextCmd.Substring(startIndex:=0, length:=TextCmd.Length - 1)
                Me._temperature = [Double].Parse(TextCmd, CultureInfo.InvariantCulture) / 10
                ' Reply in tenths of a degree: "853" gives 85.3, which lands in the second case,
                ' so Cool and CoverOpen are both True. Below 99 these branches overwrite the Cool
                ' value ManageStatus set earlier in this tick; at 99 or above only CoverOpen
                ' changes.
                Select Case Me._temperature
                    Case Is >= 99
                        Me._coveropen = False
                    Case Is > 80
                        Me._cool = True
                        Me._coveropen = True
                    Case Else
                        Me._coveropen = True
                        Me._cool = False
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Maps status characters to flags: index 7 means zeroing done, 6 measure running, 5 (when "0")
    ''' clears ReadDataThreadflag, 4 cooling, 3 wait before new measure, and 1 overflow. Indexes 0
    ''' and 2 are not read. For "00000101", only ZeroingDone becomes True, and ReadDataThreadflag is
    ''' left as it was because index 5 is "1".
    ''' </summary>
    Private Sub ManageStatus(ByVal StatusString)
        If String.Compare(StatusString(7), "1") = 0 Then
            Me._zeroingdone = True
        Else
            Me._zeroingdone = False
        End If
        If String.Compare(StatusString(6), "1") = 0 Then
            Me._measurerunning = True
        Else
            Me._measurerunning = False
        End If
        If String.Compare(StatusString(5), "0") = 0 Then
            Me.ReadDataThreadflag = False
        End If
        ' The status bit alone is not enough: Cool is set only while the stored temperature is
        ' below 99.
        If String.Compare(StatusString(4), "1") = 0 And Me._temperature < 99 Then
            Me.Cool = True
        Else
            Me.Cool = False
        End If
        If String.Compare(StatusString(3), "1") = 0 Then
            Me._waitbeforenewmeasure = True
        Else
            Me._waitbeforenewmeasure = False
        End If
        If String.Compare(StatusString(1), "1") = 0 Then
            Me.Overflow = True
        Else
            Me.Overflow = False
        End If

    End Sub

    ''' <summary>
    ''' Sends one command and returns the reply as received. It returns Nothing when communication
    ''' fails, the lock is not free within 500 ms, or a SynchronizationLockException is caught below.
    ''' </summary>
    Public Function AccessBlockCOM(ByVal Command As String, ByVal Spaces As Integer) As String
        Try
            ' TryEnter comes before the inner Try, so the Finally block's Monitor.Exit runs only
            ' when the lock was actually taken. A caller that waits 500 ms without getting the
            ' lock gets Nothing and nothing is sent.
            If Not Monitor.TryEnter(SerialComLock, 500) Then Return Nothing
            Try
                Dim BytesWritten As Integer = 0
                Dim RxBuffer As String = ""
                Dim RxByte As Integer = 0
                Dim BytesReceived As Integer = 0
                Dim ReadCounter As Integer = 0

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(Me.COMHDL, Command, Command.Length, BytesWritten)

                Thread.Sleep(50)

                ' On a failed write, polling is stopped and DeviceDisconnected is raised. Exit
                ' Function returns Nothing, and Finally still releases the lock. The message box
                ' is shown from the calling thread, which is the timer's pool thread when called
                ' from ReadData.
                If Not D2XX_Unit_NET.FT_Status = 0 Then
                    Me.Readingtimer.Enabled = False
                    MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RaiseEvent DeviceDisconnected()
                    Exit Function
                End If

                RxBuffer = Space(Spaces)

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(Me.COMHDL, RxByte)
                ' The buffer is sized to the bytes queued after the 50 ms pause, so the reply is
                ' whatever had arrived by then, possibly empty.
                RxBuffer = Space(RxByte)

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(Me.COMHDL, RxBuffer, RxByte, BytesReceived)
                If Not D2XX_Unit_NET.FT_Status = 0 Then
                    Me.Readingtimer.Enabled = False
                    MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RaiseEvent DeviceDisconnected()
                    Exit Function
                End If

                Return RxBuffer
            Finally
                ' Ensure that the lock is released.
                Monitor.Exit(SerialComLock)
            End Try

        Catch Exc As SynchronizationLockException
            Console.WriteLine("A SynchronizationLockException occurred. Message:")
            Console.WriteLine(Exc.Message)

        End Try
    End Function
#End Region

End Class
#End Region
