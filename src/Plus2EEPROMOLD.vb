''' <summary>
''' The parameters kept in the memory of a head on a Plus2 board with the older firmware (heads
''' with KEFUN 0 to 4), read as Plus2EEPROM reads them. In place of the wavelength table these
''' heads hold one spectral correction factor for each of six laser types (CFCO2, CFERB, CFYAG,
''' CFLD, CFVIS, CFEXC), and they keep no calibration date. The board has no x1 range: asked with
''' *SETX1:, it answers 1 (x10) or 2 (x100), and in auto range 4 or 5 (auto, now at x10 or x100).
''' </summary>
Public Class Plus2EEPROMOLD
    Inherits Plus2EEPROM

    Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
    End Sub

    '''<summary>Spectral correction factor for CO2 lasers.</summary>
    Public ReadOnly Property CFCO2() As Double
        Get
            Return Number("CFCO2")
        End Get
    End Property

    '''<summary>Spectral correction factor for erbium lasers.</summary>
    Public ReadOnly Property CFERB() As Double
        Get
            Return Number("CFERB")
        End Get
    End Property

    '''<summary>Spectral correction factor for Nd:YAG lasers.</summary>
    Public ReadOnly Property CFYAG() As Double
        Get
            Return Number("CFYAG")
        End Get
    End Property

    '''<summary>Spectral correction factor for laser diodes.</summary>
    Public ReadOnly Property CFLD() As Double
        Get
            Return Number("CFLD")
        End Get
    End Property

    '''<summary>Spectral correction factor for visible lasers.</summary>
    Public ReadOnly Property CFVIS() As Double
        Get
            Return Number("CFVIS")
        End Get
    End Property

    '''<summary>Spectral correction factor for excimer lasers.</summary>
    Public ReadOnly Property CFEXC() As Double
        Get
            Return Number("CFEXC")
        End Get
    End Property

    ''' <summary>
    ''' The six correction factors in the order the window indexes them: 0 CO2, 1 ERB, 2 YAG,
    ''' 3 LD, 4 VIS, 5 EXC.
    ''' </summary>
    Public Shadows ReadOnly Property LambdaCoefficients() As Double()
        Get
            Return New Double() {CFCO2, CFERB, CFYAG, CFLD, CFVIS, CFEXC}
        End Get
    End Property

End Class
