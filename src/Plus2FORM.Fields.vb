' Holds the private state of a partial Windows Forms class and its construction and disposal. The
' fields keep device connection data, measurement-unit strings and prefixes, scaling factors,
' wavelength coefficient tables, statistics and logging settings, and an averaging buffer, each
' with a default value. The constructor builds the designer controls, and Dispose releases the
' component container before the base form.
Imports System
Imports System.Threading.Thread
Imports System.Reflection.Assembly
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing
Imports Microsoft.Win32
Imports System.IO.Path
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Plus2FORM
    Inherits System.Windows.Forms.Form

#Region "Private VARIABLES"
#Region "DEVICE PARAMETERS"
    Private COMHandle As Integer = 0
    ''' <summary>
    ''' The integer 0 is implicitly converted here, so the serial starts as the string "0" rather
    ''' than empty.
    ''' </summary>
    Private _deviceserial As String = 0
    Private _devicenumber As Integer = 0
    Private GlobalErrorFlag As Boolean = False
    Private oldvalue As Integer = 0
    Private _measureunit As String = "W"
    Private _RangesMeasUnit As String = "W"
    Private _RangesMeasUnit100 As String = "W"
    Private _decimals As String = String.Empty
    Private _measureunitprefix As String = String.Empty
    Private _RangesMeasUnitPrefix As String = String.Empty
    Private _RangesMeasUnitPrefix100 As String = String.Empty
    ''' <summary>
    ''' The multiply factors default to 1, the neutral value, so an unscaled reading passes through
    ''' unchanged.
    ''' </summary>
    Private _samplemultiplyfactor As Double = 1
    Private _RangesMulFact As Double = 1
    Private _RangesMulFact100 As Double = 1
    Private _SlideMultFact As Double = 1
    Private _SlideMultFact100 As Double = 1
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
    ''' VB array bounds are upper indices, so this is 16 rows by 2 columns; the PD table below is 66
    ''' by 2.
    ''' </summary>
    Private LambdaCoeffArray(15, 1) As Double
    ''' <summary>
    ''' The minimum starts high and the maximum starts at 0, so until they are set, the minimum
    ''' exceeds the maximum.
    ''' </summary>
    Private InterpolationLambdaMin As Integer = 99999
    Private InterpolationLambdaMax As Integer = 0
    Private User_Lambda_List As New List(Of String)()
    Private LambdaCoeffArrayPD(65, 1) As Integer
    Private _area As Double = 1
    Private MultiplyFactor As Double = 1
    Private FitMeasureDoneFlag As Boolean = False
    Private SampleDEF As Double = 0
    Private caldudateexpired As Boolean = False
    Private samplemultiplyfactorold As Double = 0
    Private ProcessMax As Double = 0
    Private ProcessMin As Double = 0
    Private LogSamplingRate As Integer = 0
    Private LogTimedDuration As Integer = 0
    Private DeviceDisconnectedFlag As Boolean = False
    Private AverageVal As Double = 0
    Private AverageList As New List(Of Double)
    Private AverageListCount As Integer = 0
#End Region
#End Region

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' AndAlso skips the container when it was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running in Finally ensures the base form is disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
