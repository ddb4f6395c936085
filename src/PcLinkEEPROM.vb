''' <summary>
''' The head's parameters of a PC-Link board, read from the instrument when the class is created. It
''' reads what PcPlugEEPROM reads; the window does not use the wavelength names, and its lambda slots
''' are the six fixed wavelengths CO2, Erb, YAG, LD, VIS and EXC, so a sixth coefficient is read.
''' </summary>
Public Class PcLinkEEPROM
    Inherits PcPlugEEPROM

    ' Set while the base constructor reads the head: an initializer here would run afterwards and
    ' clear it.
    Private _cfwl6 As Double

    '' Costruttore della classe. Richiede come parametro di ingresso l'handle della porta del
    '' dispositivo, già aperta e impostata.
    Public Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
    End Sub

    Protected Overrides Sub ReadEEPROM()
        MyBase.ReadEEPROM()
        _cfwl6 = ReadNumber("CFWL6")
    End Sub

    ''' <summary>
    ''' The spectral correction factors of the six lambda slots (CO2, Erb, YAG, LD, VIS, EXC); 0 marks
    ''' a wavelength the head is not calibrated for.
    ''' </summary>
    Public Overrides ReadOnly Property LambdaCoefficients() As Double()
        Get
            Dim coefficients As Double() = MyBase.LambdaCoefficients
            ReDim Preserve coefficients(5)
            coefficients(5) = _cfwl6
            Return coefficients
        End Get
    End Property

End Class
