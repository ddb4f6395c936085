' Part of the PcLinkFORM Windows Form, holding its instance state: the device handle and serial,
' measurement unit, prefix and scale settings, gain, statistics, wavelength interpolation, logging
' and averaging values. The constructor builds the designer controls, and Dispose releases the
' designer component container before the base form.
Imports System
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing
Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

    Private COMHandle As Integer = 0
    Private _deviceserial As String = 0
    Private _devicenumber As Integer = 0
    Private GlobalErrorFlag As Boolean = False
    Private oldvalue As Integer = 0

    Private _measureunit As String = "W"
    Private _RangesMeasUnit As String = "W"
    Private _RangesMeasUnit100 As String = "W"

    Private _decimals As String = "#0"
    Private _measureunitprefix As String = String.Empty
    Private _RangesMeasUnitPrefix As String = String.Empty
    Private _RangesMeasUnitPrefix100 As String = String.Empty

    ''' <summary>
    ''' Scale factors start at 1.0, so a value multiplied by any of them stays unchanged until it is
    ''' set.
    ''' </summary>
    Private _samplemultiplyfactor As Double = 1.0
    Private _RangesMulFact As Double = 1.0
    Private _RangesMulFact100 As Double = 1.0
    Private _SlideMultFact As Double = 1.0
    Private _SlideMultFact100 As Double = 1.0

    Private _gain As Integer = 0
    Private _selectedgain As Integer = 0

    Private _statmode As Integer = 0
    Private _statduration As Integer = 0

    Private _headserial As String = String.Empty
    Private _headname As String = String.Empty

    Private _displaymode As Integer = 0

    Private _savestatdir As String = String.Empty

    Private _measuremode As Integer = 0


    Private _termi As Boolean = True


    ''' <summary>
    ''' The upper bound is 4, so the array holds five coefficients, indexed 0 to 4.
    ''' </summary>
    Private LambdaCoeffArray(4) As Double
    ''' <summary>
    ''' Min starts at 99999 and max at 0, so until both are set the range is inverted (min greater
    ''' than max).
    ''' </summary>
    Private InterpolationLambdaMin As Integer = 99999
    Private InterpolationLambdaMax As Integer = 0

    Private User_Lambda_List As New List(Of String)
    Private _area As Double = 1.0

    Private MultiplyFactor As Double = 1.0
    Private FitMeasureDoneFlag As Boolean = False

    Private SampleDEF As Double = 0

    Private newpoint As New Drawing.Point

    Private ZeroingFormhidden As Boolean = False

    Private mtfenergy As Integer = 0
    Private mtfFit As Integer = 0

    Private ProcessMax As Double = 0
    Private ProcessMin As Double = 0

    Private LogSamplingRate As Integer = 0
    Private LogTimedDuration As Integer = 0
    Private samplemultiplyfactorold As Double = 0


    Private DeviceDisconnectedFlag As Boolean = False
    Private AverageVal As Double = 0

    Private AverageList As New List(Of Double)
    Private AverageListCount As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit dispose, and only if the form created
            ' one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form

End Class
