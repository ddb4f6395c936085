' Holds the form's shared state, each field given a starting value here: device identity,
' measurement-unit and scaling settings, gain and statistics options, wavelength coefficient
' arrays, and logging and averaging values. The constructor builds the form's controls, and the
' Dispose override releases them.
Option Strict Off
Option Explicit On
Imports LBIndustrialCtrls.ucLB
Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Cryptography.RijndaelManaged
Imports System.Security.Cryptography.RSACryptoServiceProvider
Imports System.Security.Cryptography

Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

    'VARIABILI [GENERALI]
    Private COMHandle As Integer = 0
    ''' <summary>
    ''' With Option Strict Off, the integer 0 is implicitly converted, so the field starts as the
    ''' string "0".
    ''' </summary>
    Private _deviceserial As String = 0
    Private _devicenumber As Integer = 0

    Private GlobalErrorFlag As Boolean = False
    Private oldvalue As Integer = 0

    Private _measureunit As String = "W"
    Private _RangesMeasUnit As String = "W"
    Private _RangesMeasUnit100 As String = "W"
    ''' <summary>
    ''' Numeric format string: at least one integer digit and no decimal places.
    ''' </summary>
    Private _decimals As String = "#0"

    Private _measureunitprefix As String = String.Empty
    Private _RangesMeasUnitPrefix As String = String.Empty
    Private _RangesMeasUnitPrefix100 As String = String.Empty
    ''' <summary>
    ''' Multiplying factors start at 1, so applying them leaves a value unchanged until they are
    ''' set.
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


    'VARIABILI [BANCO OTTICO]
    Private LambdaCoeffArray(4) As Double
    ''' <summary>
    ''' VB array bounds are inclusive, so both arrays hold five elements, indices 0 to 4.
    ''' </summary>
    Private LambdaNamesArray(4) As String
    Private InterpolationLambdaMin As Integer = 99999
    Private InterpolationLambdaMax As Integer = 0
    Private User_Lambda_List As New List(Of String)
    Private _area As Double = 1
    Private MultiplyFactor As Double = 1
    Private FitMeasureDoneFlag As Boolean = False
    Private SampleDEF As Double = 0
    Private newpoint As New Point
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

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base-class Dispose run even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
