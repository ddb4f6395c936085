Option Explicit On
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Variable declaration"

    'Application flags
    Private DevicecheckingThreadFlag As Boolean = False 'Flag for disabling the device checking thread

    'Connected devices
    Public NumDevicesConnected As Integer = 0
    Private NumDevicesconnectedOld As Integer = 0

    'Application parameters
    Private StatDuration As Integer = 0
    Private LogSamplingRate As Integer = 0
    Private LogTimedDuration As Integer = 0
    Private DevicesList As List(Of DevicesStruct) = New List(Of DevicesStruct)
    Private ExitOnErrorFlag As Boolean = False
    Private ProcessMax As Double = 0
    Private ProcessMin As Double = 0
    Private ActualVersion As String = String.Empty
    Private LatestVersion As String = String.Empty

#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before they are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs the base Dispose even if disposing the components throws.
        Try
            ' components is Nothing when the designer added none; disposing is False on the
            ' finalizer path, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
