''' <summary>
''' The sample stream of the Plus2 board: the PC-Plug V2's frame and algorithms, with the Plus2's
''' x100 gain (on the second channel) and auto gain. In auto range the board picks the gain and
''' sends it in byte 7 of each frame ('0' x1, '1' x10, '2' x100), read back as AutoGain. The three
''' status digits carry the Plus2 status bits 0-7: 0 head present, 3 cool, 6 overload, 7 overflow
''' at the gain in use. A cleared head bit ends the stream with HeadDisconnected.
''' Plus2FORM sets the head's Algo3 filters, times T1-T3 and constants KDER1-KDER3, and not KDERP,
''' HRAPP, KDERE, HOFTE or KEFUN: the accelerated power response adds, for each filter n, KDERn
''' times the change of the natural reading over the last Tn seconds (Accelerate); a result of an
''' energy shot is held 2 s before the next shot is looked for; a PD head's stream is converted as
''' the other heads' (count x 4).
''' </summary>
Public Class Plus2SAMPLES
    Inherits PcPlugV2SAMPLES

    Public Event HeadDisconnected()
    ''' <summary>
    ''' Energy LED as the Plus2 window shows it: colour 1 green or 2 red; red with LedState False
    ''' is the moment the result is ready.
    ''' </summary>
    Public Shadows Event SetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Boolean)

    Private _overflow As Boolean = False
    Private _headremoved As Boolean = False
    Private _t1 As Double = 0
    Private _t2 As Double = 0
    Private _t3 As Double = 0
    Private _kder1 As Double = 0
    Private _kder2 As Double = 0
    Private _kder3 As Double = 0
    ' Natural power readings of the last frames (64 a second), oldest first.
    Private ReadOnly _natural As New List(Of Double)

    Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
        ' The base sampler holds each energy shot for EnergyInibitTime, which Plus2FORM never sets.
        EnergyInibitTime = 2
    End Sub

    ''' <summary>ADC overflow at the gain in use, as the board reports it in the frame's status.</summary>
    Public Shadows Property Overflow() As Boolean
        Get
            Return _overflow
        End Get
        Set(ByVal value As Boolean)
            _overflow = value
        End Set
    End Property

    '''<summary>Algo3 filter settings of the head: times T1-T3 in s, constants KDER1-KDER3.</summary>
    Public WriteOnly Property T1() As Double
        Set(ByVal value As Double)
            _t1 = value
        End Set
    End Property

    Public WriteOnly Property T2() As Double
        Set(ByVal value As Double)
            _t2 = value
        End Set
    End Property

    Public WriteOnly Property T3() As Double
        Set(ByVal value As Double)
            _t3 = value
        End Set
    End Property

    Public WriteOnly Property KDER1() As Double
        Set(ByVal value As Double)
            _kder1 = value
        End Set
    End Property

    Public WriteOnly Property KDER2() As Double
        Set(ByVal value As Double)
            _kder2 = value
        End Set
    End Property

    Public WriteOnly Property KDER3() As Double
        Set(ByVal value As Double)
            _kder3 = value
        End Set
    End Property

    ''' <summary>In auto range (SelectedGain 2) the frames are converted at the gain the board picked.</summary>
    Protected Overrides ReadOnly Property ConversionGain() As Integer
        Get
            If SelectedGain = 2 Then Return AutoGain
            Return SelectedGain
        End Get
    End Property

    ''' <summary>
    ''' Algo3: to the value the base accelerated (with KDERP, which Plus2FORM leaves at 0) each
    ''' filter n adds KDERn times the change of the natural reading over the last Tn seconds; with
    ''' T1 = 1 and KDER1 = 0.1, a tenth of what the reading rose in the last second. The older Plus2
    ''' window sets no filters, so its sampler keeps the base's acceleration.
    ''' </summary>
    Protected Overrides Function Accelerate(ByVal natural As Double, ByVal accelerated As Double) As Double
        Dim times() As Double = {_t1, _t2, _t3}
        Dim constants() As Double = {_kder1, _kder2, _kder3}
        _natural.Add(natural)
        Dim keep As Integer = CInt(Math.Max(0, times.Max()) * 64) + 1
        If _natural.Count > keep Then _natural.RemoveRange(0, _natural.Count - keep)
        For n As Integer = 0 To 2
            Dim back As Integer = Math.Min(CInt(Math.Max(0, times(n)) * 64), _natural.Count - 1)
            accelerated += constants(n) * (natural - _natural(_natural.Count - 1 - back))
        Next
        Return accelerated
    End Function

    ''' <summary>Reads the gain in use (byte 7) and the status digits (bytes 12-14) of the frame.</summary>
    Protected Overrides Sub ManageFrame(ByVal Frame As Byte())
        Select Case Frame(7)
            Case 48
                AutoGain = 1
            Case 49
                AutoGain = 10
            Case 50
                AutoGain = 100
        End Select
        Dim status As Integer = 0
        If Integer.TryParse(System.Text.Encoding.ASCII.GetString(Frame, 12, 3), status) Then
            _headremoved = (status And 1) = 0
            Overload = (status And 64) <> 0
            Overflow = (status And 128) <> 0
        End If
    End Sub

    ''' <summary>A stream that ended because the head was removed reports the head, not the board.</summary>
    Protected Overrides Sub CommunicationLost()
        If _headremoved Then
            RaiseEvent HeadDisconnected()
        Else
            MyBase.CommunicationLost()
        End If
    End Sub

    ''' <summary>
    ''' The PC-Plug V2 sampler tells the LED colour, LED state and text colour; the Plus2 window
    ''' takes red with normal text (the result just published) as red with the LED off.
    ''' </summary>
    Private Sub BaseSetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Integer, ByVal TextColor As Integer) Handles MyBase.SetLedColorEnergy
        RaiseEvent SetLedColorEnergy(Ledcolor, Not (Ledcolor = 2 And TextColor = 1))
    End Sub

End Class
