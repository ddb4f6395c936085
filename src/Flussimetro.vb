' Shows a flow reading as a one-decimal label and a bar, and colours both by comparing the reading
' with thresholds chosen from a separately supplied power level. Power is only stored, and the
' threshold check runs only when Value is set, so callers need to set Power before Value for the
' colour and alarm to match the current power. CheckFluxLimits sets the bar colour, the control
' background and the alarm flag together. FluxAlarm returns the flag left by the most recent
' check.
Partial Public Class Flussimetro
    Inherits System.Windows.Forms.UserControl

#Region "Costanti"
    ''' <summary>
    ''' Full scale of the flow reading. The bar's Value is the reading as a percentage of it, so a
    ''' reading of 4.2 becomes 42.
    ''' </summary>
    Private Const MaxFlux As Integer = 10
#End Region

#Region "Variabili"
    ''' <summary>
    ''' Last flow reading, written by Value and read by CheckFluxLimits.
    ''' </summary>
    Dim _flux As Double = 0
    Dim _power As Double = 0

    ''' <summary>
    ''' Result of the latest check: True only while the reading falls in a red band. It keeps its
    ''' previous state when no band matches or the check does not run.
    ''' </summary>
    Dim _fluxalarm As Boolean = False
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Any exception thrown while parsing, updating the label, setting the bar or checking limits
    ''' is caught and ignored. The later steps are then skipped, so colour and alarm keep their
    ''' previous state, although _flux already holds the new reading.
    ''' </summary>
    Public WriteOnly Property Value() As Double
        Set(ByVal value As Double)
            '
            _flux = value
            '
            Try
                '
                _flux = Double.Parse(_flux.ToString(System.Globalization.CultureInfo.InvariantCulture), System.Globalization.CultureInfo.InvariantCulture)
                '
                FluxLBL.Text = _flux.ToString("#0.0")
                '
                FluxProgressBar.Value = _flux * 100 / MaxFlux '100 e il massimo del flux progress bar 
                '
                Me.CheckFluxLimits()
                '
            Catch ex As Exception

            End Try
            '
        End Set
    End Property

    ''' <summary>
    ''' Storing a new power level does not recolour the control or change FluxAlarm; the new
    ''' thresholds apply from the next Value assignment.
    ''' </summary>
    Public WriteOnly Property Power() As Double
        Set(ByVal value As Double)
            _power = value
        End Set
    End Property

    'proprieta riservata ad allarme fluxo acqua
    Public ReadOnly Property FluxAlarm() As Boolean
        Get
            Return _fluxalarm
        End Get
    End Property
#End Region

#Region "Metodi"
    ''' <summary>
    ''' Select Case takes the first band whose upper power bound is at least _power, so power 4.5
    ''' uses the "&lt;= 5" band, and zero or negative power uses "&lt;= 4". Within each band the
    ''' three conditions are disjoint and cover every ordinary reading: below the lower limit is red
    ''' with the alarm raised, between the limits is yellow, and at or above the upper limit is lime
    ''' green. Power above 12 matches no case and leaves everything unchanged.
    ''' </summary>
    Private Sub CheckFluxLimits()
        '
        Select Case _power
            '
            Case Is <= 4
                '
                If _flux < 2.5 Then
                    ' Example: power 3 with flow 2.0 lands here, while flow 2.7 would give yellow
                    ' and 3.0 would give green.
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 2.5 And _flux < 3 Then
                    ' The transparent background replaces the red set when the alarm was raised.
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 3 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 5
                '
                If _flux < 3.1 Then
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 3.1 And _flux < 3.6 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 3.6 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 6
                '
                If _flux < 3.7 Then
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 3.7 And _flux < 4.3 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 4.3 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 7
                '
                If _flux < 4.4 Then
                    ' Example for power 7: flow 4.8 is not below 4.4, so the yellow branch below
                    ' applies and the alarm clears.
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 4.4 And _flux < 5 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 5 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 8
                '
                If _flux < 5 Then
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 5 And _flux < 5.7 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 5.7 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 9
                '
                If _flux < 5.6 Then
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 5.6 And _flux < 6.5 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 6.5 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 10
                '
                If _flux < 6.2 Then
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 6.2 And _flux < 7.2 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 7.2 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 11
                '
                If _flux < 6.9 Then
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 6.9 And _flux < 7.9 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 7.9 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
            Case Is <= 12
                '
                If _flux < 7.5 Then
                    ' Last band. Both limits rise with power, here to 7.5 and 8.6, so power 12
                    ' needs a flow of 8.6 for green.
                    _fluxalarm = True
                    Me.BackColor = Color.Red
                    FluxProgressBar.ProgressBarColor = Color.Red
                End If
                '
                If _flux >= 7.5 And _flux < 8.6 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.Yellow
                    _fluxalarm = False
                End If
                '
                If _flux >= 8.6 Then
                    Me.BackColor = Color.Transparent
                    FluxProgressBar.ProgressBarColor = Color.LimeGreen
                    _fluxalarm = False
                End If
                '
        End Select
        '
    End Sub
#End Region

End Class
