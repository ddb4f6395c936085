' Holds the form-level state for a measurement display: a COM handle and device identity, unit,
' prefix and scaling settings for readings and ranges, gain and statistics options, wavelength
' arrays and an averaging accumulator. The constructor builds the designer controls, and Dispose
' releases the components container before the base form.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class CalorimetroForm
    Inherits Form

    Dim COMHandle As Integer = 0
    ''' <summary>
    ''' The integer 0 is converted implicitly, so the serial starts as the text "0" rather than
    ''' empty.
    ''' </summary>
    Dim _deviceserial As String = 0
    Dim _devicenumber As Integer = 0
    Dim GlobalErrorFlag As Boolean = False
    Dim oldvalue As Integer = 0
#Region "UpdatePanelData"
    Dim _measureunit As String = "W"
    Dim _RangesMeasUnit As String = "W"
    Dim _RangesMeasUnit100 As String = "W"
    ''' <summary>
    ''' In the .NET custom format "#0" the integer part always shows a digit and there are no
    ''' decimals, so 12.7 formats as "13".
    ''' </summary>
    Dim _decimals As String = "#0" ' measure number of decimals
    Dim _measureunitprefix As String = String.Empty ' measure unit prefix 
    Dim _RangesMeasUnitPrefix As String = String.Empty
    Dim _RangesMeasUnitPrefix100 As String = String.Empty
    Dim _samplemultiplyfactor As Double = 1
    Dim _RangesMulFact As Double = 1
    Dim _RangesMulFact100 As Double = 1
    Dim _SlideMultFact As Double = 1
    Dim _SlideMultFact100 As Double = 1
    Dim _gain As Integer = 0
    Dim _selectedgain As Integer = 0
    Dim _statmode As Integer = 0
    Dim _statduration As Integer = 0
    Dim _headserial As String = String.Empty
    Dim _headname As String = String.Empty
    Dim _displaymode As Integer = 0
    Dim _savestatdir As String = String.Empty
    Dim _measuremode As Integer = 0
    Dim _termi As Boolean = True
    ''' <summary>
    ''' VB array bounds are upper indices, so each of these arrays has five slots, 0 to 4.
    ''' </summary>
    Dim LambdaCoeffArray(4) As Double
    Dim LambdaNamesArray(4) As String
    ''' <summary>
    ''' The minimum starts high and the maximum at zero, so the interpolation range begins inverted.
    ''' </summary>
    Dim InterpolationLambdaMin As Integer = 99999
    Dim InterpolationLambdaMax As Integer = 0
    Dim User_Lambda_List As New List(Of String)
    Dim _area As Double = 1
    Dim MultiplyFactor As Double = 1
    Dim FitMeasureDoneFlag As Boolean = False
    Dim SampleDEF As Double = 0
    Dim ZeroingFormhidden As Boolean = False
    Dim mtfenergy As Integer = 0
    Dim mtfFit As Integer = 0
    Dim ProcessMax As Double = 0
    Dim ProcessMin As Double = 0
    Dim LogSamplingRate As Integer = 0
    Dim LogTimedDuration As Integer = 0
    Dim samplemultiplyfactorold As Double = 0
    Dim DeviceDisconnectedFlag As Boolean = False
#End Region
#Region "Average"
    Dim AverageVal As Double = 0
    Dim AverageList As New List(Of Double)
    Dim AverageListCount As Integer = 0
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, and only when the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base Form dispose even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
