Imports System.Globalization
Imports System.Threading

''' <summary>
''' The parameters kept in the memory of the head plugged into a PC-Plug V2 board (38400 baud). Each
''' one is read with *NAME: (the reply is a 2-character prefix, the value and a terminator) the first
''' time it is used, and kept. Reading needs the board in command mode, so everything is read before
''' the data stream starts.
''' </summary>
Public Class PcPlugV2EEPROM
    Protected COMHDL As Integer = 0
    Private ReadOnly Values As New Dictionary(Of String, String)
    Private _eepromread As Boolean = False

    ' Suffixes of the wavelength table: Lxxx is the wavelength in nm, CFxxx its coefficient.
    Private Shared ReadOnly LambdaSuffixes As String() =
        {"200", "266", "355", "532", "625", "700", "835", "925", "1064", "1310", "1480", "1550",
         "1625", "2100", "2940", "10600"}

    Sub New(ByVal com_handle As Integer)
        COMHDL = com_handle
    End Sub

    ''' <summary>True once the window has taken every value it needs from the head.</summary>
    Public Overridable Property EEPROMRead() As Boolean
        Get
            Return _eepromread
        End Get
        Set(ByVal value As Boolean)
            _eepromread = value
        End Set
    End Property

    ''' <summary>The value of a head parameter as text, read from the head on first use.</summary>
    Protected Function Parameter(ByVal Name As String) As String
        Dim value As String = Nothing
        If Not Values.TryGetValue(Name, value) Then
            value = ReadParameter(Name)
            Values(Name) = value
        End If
        Return value
    End Function

    ''' <summary>The value of a head parameter as a number ('.' decimal separator); 0 if it is none.</summary>
    Protected Function Number(ByVal Name As String) As Double
        Dim value As Double = 0
        Double.TryParse(Parameter(Name).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    ''' <summary>
    ''' Asks the head for one parameter: write *NAME:, give the board 50 ms, then read what is
    ''' queued. Prefix and terminator are dropped; an empty or short reply gives an empty text.
    ''' </summary>
    Protected Function ReadParameter(ByVal Name As String) As String
        Dim BytesWritten As Integer = 0
        Dim BytesToRead As Integer = 0
        Dim BytesReaded As Integer = 0
        Dim Command As String = "*" & Name & ":"

        FT_Status = FT_Write_String(COMHDL, Command, Command.Length, BytesWritten)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHDL, BytesToRead)
        Dim Answer As String = Space(BytesToRead)
        FT_Status = FT_Read_String(COMHDL, Answer, BytesToRead, BytesReaded)
        If Answer.Length < 3 Then Return String.Empty
        Return Answer.Substring(2, Answer.Length - 3)
    End Function

    '''<summary>Head name, as the head answers it (8 characters).</summary>
    Public ReadOnly Property HEADN() As String
        Get
            Return Parameter("HEADN")
        End Get
    End Property

    '''<summary>Head serial number (6 characters).</summary>
    Public ReadOnly Property SERNU() As String
        Get
            Return Parameter("SERNU")
        End Get
    End Property

    '''<summary>Software function key: 5 power, 6 power and energy, 7 FIT, 8 FIT and energy, 9 photodiode (PD).</summary>
    Public ReadOnly Property KEFUN() As Integer
        Get
            Return CInt(Number("KEFUN"))
        End Get
    End Property

    '''<summary>EEPROM type (56 or 66).</summary>
    Public ReadOnly Property EPROM() As Integer
        Get
            Return CInt(Number("EPROM"))
        End Get
    End Property

    '''<summary>Thermistor fitted: "0" means none.</summary>
    Public ReadOnly Property TERMI() As String
        Get
            Return Parameter("TERMI").Trim()
        End Get
    End Property

    '''<summary>Display and scale code.</summary>
    Public ReadOnly Property VISCA() As Integer
        Get
            Return CInt(Number("VISCA"))
        End Get
    End Property

    '''<summary>Date of the last calibration, dd/MM/yyyy.</summary>
    Public ReadOnly Property CALDU() As String
        Get
            Return Parameter("CALDU").Trim()
        End Get
    End Property

    '''<summary>Power sensitivity of the sensor (mV/W).</summary>
    Public ReadOnly Property WSENS() As Double
        Get
            Return Number("WSENS")
        End Get
    End Property

    '''<summary>Maximum power of the sensor (W).</summary>
    Public ReadOnly Property PMSEW() As Double
        Get
            Return Number("PMSEW")
        End Get
    End Property

    '''<summary>Full scale of the board in W.</summary>
    Public ReadOnly Property FSSCH() As Double
        Get
            Return Number("FSSCH")
        End Get
    End Property

    '''<summary>First power acceleration parameter.</summary>
    Public ReadOnly Property KDERP() As Double
        Get
            Return Number("KDERP")
        End Get
    End Property

    '''<summary>Second power acceleration parameter.</summary>
    Public ReadOnly Property HRAPP() As Double
        Get
            Return Number("HRAPP")
        End Get
    End Property

    '''<summary>Nominal power of the sensor (W).</summary>
    Public ReadOnly Property PNOMW() As Double
        Get
            Return Number("PNOMW")
        End Get
    End Property

    '''<summary>Nominal energy of the sensor (J).</summary>
    Public ReadOnly Property ENOMJ() As Double
        Get
            Return Number("ENOMJ")
        End Get
    End Property

    '''<summary>Energy sensitivity of the sensor (mV/J).</summary>
    Public ReadOnly Property JSENS() As Double
        Get
            Return Number("JSENS")
        End Get
    End Property

    '''<summary>Maximum energy of the sensor (J).</summary>
    Public ReadOnly Property EMSEJ() As Double
        Get
            Return Number("EMSEJ")
        End Get
    End Property

    '''<summary>Full scale of the ADC in J.</summary>
    Public ReadOnly Property FSADJ() As Double
        Get
            Return Number("FSADJ")
        End Get
    End Property

    '''<summary>Full scale of the board in J.</summary>
    Public ReadOnly Property FSSCJ() As Double
        Get
            Return Number("FSSCJ")
        End Get
    End Property

    '''<summary>First energy acceleration parameter.</summary>
    Public ReadOnly Property KDERE() As Double
        Get
            Return Number("KDERE")
        End Get
    End Property

    '''<summary>Second energy acceleration parameter.</summary>
    Public ReadOnly Property HRAPE() As Double
        Get
            Return Number("HRAPE")
        End Get
    End Property

    '''<summary>Energy START threshold (J).</summary>
    Public ReadOnly Property STHEJ() As Double
        Get
            Return Number("STHEJ")
        End Get
    End Property

    '''<summary>Energy hold-off time (s).</summary>
    Public ReadOnly Property HOFTE() As Double
        Get
            Return Number("HOFTE")
        End Get
    End Property

    '''<summary>Temperature correction coefficient A.</summary>
    Public ReadOnly Property COTEA() As Double
        Get
            Return Number("COTEA")
        End Get
    End Property

    '''<summary>Temperature correction coefficient B.</summary>
    Public ReadOnly Property COTEB() As Double
        Get
            Return Number("COTEB")
        End Get
    End Property

    '''<summary>FIT hold-off time (s).</summary>
    Public ReadOnly Property HOFTF() As Double
        Get
            Return Number("HOFTF")
        End Get
    End Property

    '''<summary>FIT START threshold (W).</summary>
    Public ReadOnly Property STHFW() As Double
        Get
            Return Number("STHFW")
        End Get
    End Property

    '''<summary>Wait after START before the FIT measurement (s).</summary>
    Public ReadOnly Property WTFIT() As Double
        Get
            Return Number("WTFIT")
        End Get
    End Property

    '''<summary>FIT measuring time (s).</summary>
    Public ReadOnly Property MTFIT() As Double
        Get
            Return Number("MTFIT")
        End Get
    End Property

    '''<summary>Photodiode heads: first wavelength of the sensitivity table (nm).</summary>
    Public ReadOnly Property PDLIN() As Integer
        Get
            Return CInt(Number("PDLIN"))
        End Get
    End Property

    '''<summary>Photodiode heads: last wavelength of the sensitivity table (nm).</summary>
    Public ReadOnly Property PDLFI() As Integer
        Get
            Return CInt(Number("PDLFI"))
        End Get
    End Property

    '''<summary>Photodiode heads: wavelength step of the sensitivity table (nm).</summary>
    Public ReadOnly Property PDLST() As Integer
        Get
            Return CInt(Number("PDLST"))
        End Get
    End Property

    Public ReadOnly Property L200() As Double
        Get
            Return Number("L200")
        End Get
    End Property

    Public ReadOnly Property L266() As Double
        Get
            Return Number("L266")
        End Get
    End Property

    Public ReadOnly Property L355() As Double
        Get
            Return Number("L355")
        End Get
    End Property

    Public ReadOnly Property L532() As Double
        Get
            Return Number("L532")
        End Get
    End Property

    Public ReadOnly Property L625() As Double
        Get
            Return Number("L625")
        End Get
    End Property

    Public ReadOnly Property L700() As Double
        Get
            Return Number("L700")
        End Get
    End Property

    Public ReadOnly Property L835() As Double
        Get
            Return Number("L835")
        End Get
    End Property

    Public ReadOnly Property L925() As Double
        Get
            Return Number("L925")
        End Get
    End Property

    Public ReadOnly Property L1064() As Double
        Get
            Return Number("L1064")
        End Get
    End Property

    Public ReadOnly Property L1310() As Double
        Get
            Return Number("L1310")
        End Get
    End Property

    Public ReadOnly Property L1480() As Double
        Get
            Return Number("L1480")
        End Get
    End Property

    Public ReadOnly Property L1550() As Double
        Get
            Return Number("L1550")
        End Get
    End Property

    Public ReadOnly Property L1625() As Double
        Get
            Return Number("L1625")
        End Get
    End Property

    Public ReadOnly Property L2100() As Double
        Get
            Return Number("L2100")
        End Get
    End Property

    Public ReadOnly Property L2940() As Double
        Get
            Return Number("L2940")
        End Get
    End Property

    Public ReadOnly Property L10600() As Double
        Get
            Return Number("L10600")
        End Get
    End Property

    Public ReadOnly Property CF200() As Double
        Get
            Return Number("CF200")
        End Get
    End Property

    Public ReadOnly Property CF266() As Double
        Get
            Return Number("CF266")
        End Get
    End Property

    Public ReadOnly Property CF355() As Double
        Get
            Return Number("CF355")
        End Get
    End Property

    Public ReadOnly Property CF532() As Double
        Get
            Return Number("CF532")
        End Get
    End Property

    Public ReadOnly Property CF625() As Double
        Get
            Return Number("CF625")
        End Get
    End Property

    Public ReadOnly Property CF700() As Double
        Get
            Return Number("CF700")
        End Get
    End Property

    Public ReadOnly Property CF835() As Double
        Get
            Return Number("CF835")
        End Get
    End Property

    Public ReadOnly Property CF925() As Double
        Get
            Return Number("CF925")
        End Get
    End Property

    Public ReadOnly Property CF1064() As Double
        Get
            Return Number("CF1064")
        End Get
    End Property

    Public ReadOnly Property CF1310() As Double
        Get
            Return Number("CF1310")
        End Get
    End Property

    Public ReadOnly Property CF1480() As Double
        Get
            Return Number("CF1480")
        End Get
    End Property

    Public ReadOnly Property CF1550() As Double
        Get
            Return Number("CF1550")
        End Get
    End Property

    Public ReadOnly Property CF1625() As Double
        Get
            Return Number("CF1625")
        End Get
    End Property

    Public ReadOnly Property CF2100() As Double
        Get
            Return Number("CF2100")
        End Get
    End Property

    Public ReadOnly Property CF2940() As Double
        Get
            Return Number("CF2940")
        End Get
    End Property

    Public ReadOnly Property CF10600() As Double
        Get
            Return Number("CF10600")
        End Get
    End Property

    ''' <summary>
    ''' The wavelength table: row n holds the n-th wavelength (nm) in column 0 and its correction
    ''' coefficient in column 1. Rows 0 to 15 come from L200/CF200 to L10600/CF10600; row 16 stays 0,
    ''' the end mark for the window's scans of the table (0 To 16).
    ''' </summary>
    Public ReadOnly Property LambdaCoefficients() As Double(,)
        Get
            Dim Table(16, 1) As Double
            For Row As Integer = 0 To LambdaSuffixes.Length - 1
                Table(Row, 0) = Number("L" & LambdaSuffixes(Row))
                Table(Row, 1) = Number("CF" & LambdaSuffixes(Row))
            Next
            Return Table
        End Get
    End Property

    ''' <summary>
    ''' Photodiode heads: the sensitivity table, one row per step from PDLIN to PDLFI (both
    ''' included), wavelength (nm) in column 0 and sensitivity (x 1000) in column 1.
    ''' </summary>
    Public ReadOnly Property LambdaCoefficientsPD() As Integer(,)
        Get
            Dim Steps As Integer = CInt((PDLFI - PDLIN) / PDLST)
            Dim Table(Steps, 1) As Integer
            For Row As Integer = 0 To Steps
                Table(Row, 0) = PDLIN + Row * PDLST
                Table(Row, 1) = Me(Row)
            Next
            Return Table
        End Get
    End Property

    ''' <summary>Photodiode heads: spectral sensitivity PDSnnn of the Index-th wavelength (x 1000).</summary>
    Default Public ReadOnly Property PDS(ByVal Index As Integer) As Integer
        Get
            Return CInt(Number("PDS" & Index.ToString("000")))
        End Get
    End Property

End Class
