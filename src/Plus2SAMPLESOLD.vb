''' <summary>
''' The sample stream of a Plus2 board with the older firmware: the Plus2 stream (gain from the
''' frame in auto range, status bits, HeadDisconnected), handed to the window through the PC-Plug
''' V2 sampler's interface, energy LED included. The head's HRAPE and COTEA are kept as the head
''' gives them; the conversion uses the same parameters as the PC-Plug V2 (KDERE, COTEB).
''' </summary>
Public Class Plus2SAMPLESOLD
    Inherits Plus2SAMPLES

    ''' <summary>Energy LED as the PC-Plug V2 sampler tells it: colour, LED state and text colour.</summary>
    Public Shadows Event SetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Integer, ByVal TextColor As Integer)

    Private _hrape As Double = 0
    Private _cotea As Double = 0

    Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
        AddHandler DirectCast(Me, PcPlugV2SAMPLES).SetLedColorEnergy, AddressOf BaseSetLedColorEnergy
    End Sub

    '''<summary>Second energy acceleration parameter of the head.</summary>
    Public WriteOnly Property HRAPE() As Double
        Set(ByVal value As Double)
            _hrape = value
        End Set
    End Property

    '''<summary>Temperature correction coefficient A of the head.</summary>
    Public WriteOnly Property COTEA() As Double
        Set(ByVal value As Double)
            _cotea = value
        End Set
    End Property

    Private Sub BaseSetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Integer, ByVal TextColor As Integer)
        RaiseEvent SetLedColorEnergy(Ledcolor, LedState, TextColor)
    End Sub

End Class
