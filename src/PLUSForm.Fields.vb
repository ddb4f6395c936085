' Holds the form's per-instance settings and working state (unit strings, scaling factors, gain
' and mode codes, interpolation and averaging data), plus the designer-style constructor and
' Dispose override. The constructor only calls InitializeComponent, so every field starts from the
' initializer shown here.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class PLUSForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private COMHandle As Integer = 0
    Private oldvalue As Integer = 0


    ''' <summary>
    ''' Unit strings default to "W", and their prefixes start empty.
    ''' </summary>
    Private _measureunit As String = "W"
    Private _RangesMeasUnit As String = "W"
    Private _RangesMeasUnit100 As String = "W"
    ''' <summary>
    ''' "#0" is a .NET custom numeric format: at least one integer digit and no decimal places.
    ''' </summary>
    Private _decimals As String = "#0"
    Private _measureunitprefix As String = String.Empty
    Private _RangesMeasUnitPrefix As String = String.Empty
    Private _RangesMeasUnitPrefix100 As String = String.Empty

    ''' <summary>
    ''' Factors start at 1.0, the identity value for multiplication.
    ''' </summary>
    Private _samplemultiplyfactor As Double = 1.0#
    Private _RangesMulFact As Double = 1.0#
    Private _RangesMulFact100 As Double = 1.0#
    Private _SlideMultFact As Double = 1.0#
    Private _SlideMultFact100 As Double = 1.0#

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
    ''' In VB the 4 is the upper bound, so this array has five elements, indexes 0 to 4.
    ''' </summary>
    Private LambdaCoeffArray(4) As Double
    ''' <summary>
    ''' The minimum starts above the maximum, so the range is empty until both are assigned.
    ''' </summary>
    Private InterpolationLambdaMin As Integer = 99999
    Private InterpolationLambdaMax As Integer = 0
    Private User_Lambda_List As New List(Of String)

    Private _area As Double = 1
    Private MultiplyFactor As Double = 1.0#
    Private FitMeasureDoneFlag As Boolean = False
    Private SampleDEF As Double = 0.0#
    Private newpoint As New Point
    Private ZeroingFormhidden As Boolean = False
    Private mtfenergy As Integer = 0
    Private mtfFit As Integer = 0
    Private ProcessMax As Double = 0.0#
    Private ProcessMin As Double = 0.0#
    Private LogSamplingRate As Integer = 0
    Private LogTimedDuration As Integer = 0
    Private samplemultiplyfactorold As Double = 0.0#
    Private AverageVal As Double = 0.0#
    Private AverageList As New List(Of Double)
    Private AverageListCount As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if releasing components throws.
        Try
            ' Components are released only when disposing is True, that is, on an explicit Dispose
            ' call rather than during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
