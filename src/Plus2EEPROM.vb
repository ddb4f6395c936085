''' <summary>
''' The parameters kept in the memory of the head plugged into a Plus2 board (38400 baud), read as
''' PcPlugV2EEPROM reads them (*NAME:, once, before the data stream starts). The Plus2 head also
''' holds the DAC settings, the three filter constants and times of Algo3, and the board tells
''' which range it is in.
''' </summary>
Public Class Plus2EEPROM
    Inherits PcPlugV2EEPROM

    Private _eepromread As Boolean = False
    ' Range code of the board, -1 until asked.
    Private _setgain As Integer = -1

    Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
    End Sub

    ''' <summary>
    ''' True once the window has taken the values it needs. The head's memory does not change
    ''' while the window is open, so False forgets only the board's range, which PLUS2_Set_Gain
    ''' then asks again (the head's values stay, so nothing is read while the stream runs).
    ''' </summary>
    Public Overrides Property EEPROMRead() As Boolean
        Get
            Return _eepromread
        End Get
        Set(ByVal value As Boolean)
            _eepromread = value
            If Not value Then _setgain = -1
        End Set
    End Property

    ''' <summary>
    ''' The range the board is set to, asked with the range command without a value (*SETX1:):
    ''' 0, 1, 2 are x1, x10, x100; 3, 4, 5 are auto range, now at x1, x10, x100.
    ''' </summary>
    Public ReadOnly Property PLUS2_Set_Gain() As Integer
        Get
            If _setgain < 0 Then
                Dim value As Double = 0
                Double.TryParse(ReadParameter("SETX1").Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value)
                _setgain = CInt(value)
            End If
            Return _setgain
        End Get
    End Property

    '''<summary>Full scale of the DAC output in W.</summary>
    Public ReadOnly Property FSDAC() As Double
        Get
            Return Number("FSDAC")
        End Get
    End Property

    '''<summary>Full scale of the DAC output in J.</summary>
    Public ReadOnly Property FSDAJ() As Double
        Get
            Return Number("FSDAJ")
        End Get
    End Property

    '''<summary>DAC output in mV/W.</summary>
    Public ReadOnly Property OPDAC() As Double
        Get
            Return Number("OPDAC")
        End Get
    End Property

    '''<summary>DAC output in mV/J.</summary>
    Public ReadOnly Property ODACJ() As Double
        Get
            Return Number("ODACJ")
        End Get
    End Property

    '''<summary>Algo3: constant of filter 1.</summary>
    Public ReadOnly Property KDER1() As Double
        Get
            Return Number("KDER1")
        End Get
    End Property

    '''<summary>Algo3: constant of filter 2.</summary>
    Public ReadOnly Property KDER2() As Double
        Get
            Return Number("KDER2")
        End Get
    End Property

    '''<summary>Algo3: constant of filter 3.</summary>
    Public ReadOnly Property KDER3() As Double
        Get
            Return Number("KDER3")
        End Get
    End Property

    '''<summary>Algo3: time of filter 1.</summary>
    Public ReadOnly Property T1() As Double
        Get
            Return Number("T1")
        End Get
    End Property

    '''<summary>Algo3: time of filter 2.</summary>
    Public ReadOnly Property T2() As Double
        Get
            Return Number("T2")
        End Get
    End Property

    '''<summary>Algo3: time of filter 3.</summary>
    Public ReadOnly Property T3() As Double
        Get
            Return Number("T3")
        End Get
    End Property

End Class
