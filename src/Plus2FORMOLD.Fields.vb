' Holds the state of a Windows Forms window: device handle and identifiers, measurement unit and
' scaling settings, gain and mode values, coefficient and averaging storage. The constructor
' builds the form's controls, and Dispose releases the designer components before the base form
' cleans up.
Option Strict On
Imports System.IO.Ports
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

    Dim COMHandle As Integer = 0
    ''' <summary>
    ''' CStr(0) yields the text "0", so the serial starts as "0" rather than empty.
    ''' </summary>
    Dim _deviceserial As String = CStr(0)
    Dim _devicenumber As Integer = 0


    Dim GlobalErrorFlag As Boolean = False
    Dim oldvalue As Integer = 0


    Dim _measureunit As String = "W"
    Dim _RangesMeasUnit As String = "W"
    Dim _RangesMeasUnit100 As String = "W"
    Dim _decimals As String = String.Empty
    Dim _measureunitprefix As String = String.Empty
    Dim _RangesMeasUnitPrefix As String = String.Empty
    Dim _RangesMeasUnitPrefix100 As String = String.Empty
    ''' <summary>
    ''' Multiplying factors default to 1.0, so scaling by them leaves values unchanged until
    ''' reassigned.
    ''' </summary>
    Dim _samplemultiplyfactor As Double = 1.0
    Dim _RangesMulFact As Double = 1.0
    Dim _RangesMulFact100 As Double = 1.0
    Dim _SlideMultFact As Double = 1.0
    Dim _SlideMultFact100 As Double = 1.0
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
    ''' Declares six elements, indexes 0 through 5, each starting at 0.0.
    ''' </summary>
    Dim LambdaCoeffArray(5) As Double
    ''' <summary>
    ''' The minimum starts above the maximum of 0.
    ''' </summary>
    Dim InterpolationLambdaMin As Integer = 99999
    Dim InterpolationLambdaMax As Integer = 0
    Dim User_Lambda_List As New List(Of String)
    Dim _area As Double = 1.0
    Dim MultiplyFactor As Double = 1.0
    Dim FitMeasureDoneFlag As Boolean = False
    Dim SampleDEF As Double = 0
    Dim samplemultiplyfactorold As Double = 0.0
    Dim ProcessMax As Double = 0
    Dim ProcessMin As Double = 0
    Dim LogSamplingRate As Integer = 0
    Dim LogTimedDuration As Integer = 0
    Dim AverageVal As Double = 0.0
    ''' <summary>
    ''' Created with the form, so the list is never Nothing.
    ''' </summary>
    Dim AverageList As New List(Of Double)
    Dim AverageListCount As Integer = 0
    Dim DeviceDisconnectedFlag As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base Dispose runs even if disposing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
