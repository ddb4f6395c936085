Imports System.Threading
Imports System.Globalization

''' <summary>
''' The head's parameters of a 9600-baud board (PC-Plug), read from the instrument when the class is
''' created. Each parameter is asked for by its own name, *NAME:, and answered with its value followed
''' by one terminator character. PcLinkEEPROM, CalorimetroEEPROM and PLUSEEPROM read the same
''' parameters and can derive from this class, overriding where their heads differ.
''' </summary>
Public Class PcPlugEEPROM
    Protected COMHDL As Integer = 0
    Private _eepromread As Boolean = False

    Private _headn As String = String.Empty
    Private _sernu As String = String.Empty
    Private _kefun As Integer = 0
    Private _visca As Integer = 0
    Private _termi As String = String.Empty
    Private _wsens As Double = 0
    Private _pmsew As Double = 0
    Private _fssch As Double = 0
    Private _pnomw As Double = 0
    Private _enomj As Double = 0
    Private _jsens As Double = 0
    Private _emsej As Double = 0
    Private _fsadj As Double = 0
    Private _fsscj As Double = 0
    Private _sthej As Double = 0
    Private _hofte As Double = 0
    Private _hoftf As Double = 0
    Private _sthfw As Double = 0
    Private _wtfit As Double = 0
    Private _mtfit As Double = 0
    ' Lambda slots 1 to 5: spectral correction factor and name of each wavelength.
    Private _cfwl(4) As Double
    Private _noml(4) As String
    Private _pcplug_set_gain As Integer = 0

    '' Costruttore della classe. Richiede come parametro di ingresso l'handle della porta del
    '' dispositivo, già aperta e impostata.
    Public Sub New(ByVal com_handle As Integer)
        COMHDL = com_handle
        ReadEEPROM()
    End Sub

    ''' <summary>
    ''' Reads every parameter the windows show. A parameter that does not answer, or answers with no
    ''' number where one is expected, keeps 0 (empty text for names).
    ''' </summary>
    Protected Overridable Sub ReadEEPROM()
        _headn = ReadParameter("HEADN")
        _sernu = ReadParameter("SERNU")
        _kefun = CInt(ReadNumber("KEFUN"))
        _visca = CInt(ReadNumber("VISCA"))
        _termi = ReadParameter("TERMI")
        _wsens = ReadNumber("WSENS")
        _pmsew = ReadNumber("PMSEW")
        _fssch = ReadNumber("FSSCH")
        _pnomw = ReadNumber("PNOMW")
        _enomj = ReadNumber("ENOMJ")
        _jsens = ReadNumber("JSENS")
        _emsej = ReadNumber("EMSEJ")
        _fsadj = ReadNumber("FSADJ")
        _fsscj = ReadNumber("FSSCJ")
        _sthej = ReadNumber("STHEJ")
        _hofte = ReadNumber("HOFTE")
        _hoftf = ReadNumber("HOFTF")
        _sthfw = ReadNumber("STHFW")
        _wtfit = ReadNumber("WTFIT")
        _mtfit = ReadNumber("MTFIT")
        For i As Integer = 0 To 4
            _cfwl(i) = ReadNumber("CFWL" & (i + 1))
            _noml(i) = ReadParameter("NOML" & (i + 1))
        Next
        ' The range the board is set to, asked with the range command without a value: 0 = x1,
        ' 1 = x10.
        _pcplug_set_gain = CInt(ReadNumber("SETX1"))
    End Sub

    ''' <summary>
    ''' Sends *NAME: and returns the reply without its terminator and the blanks around it; empty
    ''' when the board does not answer.
    ''' </summary>
    Protected Function ReadParameter(ByVal Name As String) As String
        Dim Command As String = "*" & Name & ":"
        Dim l1 As Integer = 0
        Dim tempocoda As Integer = 0
        Dim l2 As Integer = 0
        FT_Status = FT_Write_String(COMHDL, Command, Command.Length, l1)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHDL, tempocoda)
        Dim response As String = Space(tempocoda)
        FT_Status = FT_Read_String(COMHDL, response, tempocoda, l2)
        If FT_Status <> FT_OK Or tempocoda = 0 Then
            Return String.Empty
        End If
        ' Rimozione del carattere di fine risposta
        Return response.Substring(0, response.Length - 1).Trim()
    End Function

    ''' <summary>The reply read as a number with '.' as decimal separator; 0 if it is not one.</summary>
    Protected Function ReadNumber(ByVal Name As String) As Double
        Dim value As Double = 0
        If Not Double.TryParse(ReadParameter(Name), NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
            value = 0
        End If
        Return value
    End Function

    ''' <summary>True once the window has taken the parameters over (it clears it while changing gain).</summary>
    Public Property EEPROMRead() As Boolean
        Get
            Return _eepromread
        End Get
        Set(ByVal value As Boolean)
            _eepromread = value
        End Set
    End Property

    Public ReadOnly Property HEADN() As String
        Get
            Return _headn
        End Get
    End Property

    Public ReadOnly Property SERNU() As String
        Get
            Return _sernu
        End Get
    End Property

    Public ReadOnly Property KEFUN() As Integer
        Get
            Return _kefun
        End Get
    End Property

    Public ReadOnly Property VISCA() As Integer
        Get
            Return _visca
        End Get
    End Property

    ''' <summary>Thermistor fitted: the text as read, "0" when there is none.</summary>
    Public ReadOnly Property TERMI() As String
        Get
            Return _termi
        End Get
    End Property

    Public ReadOnly Property WSENS() As Double
        Get
            Return _wsens
        End Get
    End Property

    Public ReadOnly Property PMSEW() As Double
        Get
            Return _pmsew
        End Get
    End Property

    Public ReadOnly Property FSSCH() As Double
        Get
            Return _fssch
        End Get
    End Property

    Public ReadOnly Property PNOMW() As Double
        Get
            Return _pnomw
        End Get
    End Property

    Public ReadOnly Property ENOMJ() As Double
        Get
            Return _enomj
        End Get
    End Property

    Public ReadOnly Property JSENS() As Double
        Get
            Return _jsens
        End Get
    End Property

    Public ReadOnly Property EMSEJ() As Double
        Get
            Return _emsej
        End Get
    End Property

    Public ReadOnly Property FSADJ() As Double
        Get
            Return _fsadj
        End Get
    End Property

    Public ReadOnly Property FSSCJ() As Double
        Get
            Return _fsscj
        End Get
    End Property

    Public ReadOnly Property STHEJ() As Double
        Get
            Return _sthej
        End Get
    End Property

    Public ReadOnly Property HOFTE() As Double
        Get
            Return _hofte
        End Get
    End Property

    Public ReadOnly Property HOFTF() As Double
        Get
            Return _hoftf
        End Get
    End Property

    Public ReadOnly Property STHFW() As Double
        Get
            Return _sthfw
        End Get
    End Property

    Public ReadOnly Property WTFIT() As Double
        Get
            Return _wtfit
        End Get
    End Property

    Public ReadOnly Property MTFIT() As Double
        Get
            Return _mtfit
        End Get
    End Property

    Public ReadOnly Property CFWL1() As Double
        Get
            Return _cfwl(0)
        End Get
    End Property

    Public ReadOnly Property CFWL2() As Double
        Get
            Return _cfwl(1)
        End Get
    End Property

    Public ReadOnly Property CFWL3() As Double
        Get
            Return _cfwl(2)
        End Get
    End Property

    Public ReadOnly Property CFWL4() As Double
        Get
            Return _cfwl(3)
        End Get
    End Property

    Public ReadOnly Property CFWL5() As Double
        Get
            Return _cfwl(4)
        End Get
    End Property

    Public ReadOnly Property NOML1() As String
        Get
            Return _noml(0)
        End Get
    End Property

    Public ReadOnly Property NOML2() As String
        Get
            Return _noml(1)
        End Get
    End Property

    Public ReadOnly Property NOML3() As String
        Get
            Return _noml(2)
        End Get
    End Property

    Public ReadOnly Property NOML4() As String
        Get
            Return _noml(3)
        End Get
    End Property

    Public ReadOnly Property NOML5() As String
        Get
            Return _noml(4)
        End Get
    End Property

    ''' <summary>
    ''' The spectral correction factors of the lambda slots, in slot order; 0 marks an empty slot. A
    ''' copy, so the window's array can't change the values read.
    ''' </summary>
    Public Overridable ReadOnly Property LambdaCoefficients() As Double()
        Get
            Return CType(_cfwl.Clone(), Double())
        End Get
    End Property

    ''' <summary>The names of the lambda slots, in the same order as LambdaCoefficients.</summary>
    Public ReadOnly Property Lambda_Names() As String()
        Get
            Return CType(_noml.Clone(), String())
        End Get
    End Property

    ''' <summary>Range the board is set to: 0 = x1, 1 = x10.</summary>
    Public ReadOnly Property PCPlug_Set_Gain() As Integer
        Get
            Return _pcplug_set_gain
        End Get
    End Property

End Class
