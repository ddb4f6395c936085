' Holds the main window's controls, dialogs, helper forms and worker-thread fields, and declares
' the public events through which other code subscribes to requests such as display mode, range,
' offset, statistics, logging and process-limit changes. The controls are created elsewhere in the
' designer part of this partial class.
Imports LBIndustrialCtrls
Imports CustomPanelControl
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clause on them follows the field, so
    ''' assigning a new control to a field moves its handlers to that control.
    ''' </summary>
    Friend WithEvents SelectLambdaBTN As System.Windows.Forms.Button
    Friend WithEvents LambdaLBL As System.Windows.Forms.Label
    Friend WithEvents CustomPanel21 As CustomPanelControl.CustomPanel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CustomPanel22 As CustomPanelControl.CustomPanel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LoadLoggedDataBTN As System.Windows.Forms.Button
    Friend WithEvents OpenLoggedDataDialog As System.Windows.Forms.OpenFileDialog

#Region " MEMBERS "

    ''' <summary>
    ''' Like the update threads below, this field is Nothing until a thread is assigned to it.
    ''' </summary>
    Private DeviceCheckingThread As System.Threading.Thread


    '8 - USB DEVICE 
    Private Device As DevicesStruct

    '9 - USB DEVICES LIST

    'RADIO BUTTONS
    Private Range_CTRLS_Array() As CheckBox
    ''' <summary>
    ''' These arrays are declared without a size, so they stay Nothing until assigned, and indexing
    ''' them or looping over them with For Each before then throws NullReferenceException.
    ''' </summary>
    Private Display_CTRLS_Array() As CheckBox
    Private MeasureMode_CTRLS_Array() As CheckBox
    Private Acceleration_CTRLS_Array() As CheckBox

    '10 - SCREEN SHOT DIALOG
    Private SaveScreenShotDialog As SaveFileDialog

    '11 - ERROR FLAG HANDLERS

    '12 - LIVE PROGRESS BAR VALUES
    ''' <summary>
    ''' Both thread fields stay Nothing until a thread is created. Any call such as IsAlive or Join
    ''' must check for Nothing first.
    ''' </summary>
    Private CheckForUpdateThread As Thread
    Private CheckForUpdateBTNThread As Thread
#End Region

    '.......Check for Updates
    Private SWUpdateForm As SWUpdaterForm
    ''' <summary>
    ''' Both helper forms start as Nothing and must be created before they are shown.
    ''' </summary>
    Private LoggedDataForm As LoadDataLogForm

#Region " >>>> EVENTS <<<< "

    ''' <summary>
    ''' Each event uses its own delegate type, and RaiseEvent on an event with no subscribers does
    ''' nothing.
    ''' </summary>
    Public Event ChangeDisplayMode As ChangeDisplayModeEventHandler
    Public Event Offset As OffsetEventHandler
    Public Event ZeroADC As ZeroADCEventHandler
    Public Event ChangeRange As ChangeRangeEventHandler
    Public Event ShowEEPROMForm As ShowEEPROMFormEventHandler
    Public Event ShowEditLambdaForm As ShowEditLambdaFormEventHandler
    Public Event LambdaSelected As LambdaSelectedEventHandler

    Public Event ChangeStatDuration As ChangeStatDurationEventHandler
    Public Event ChangeStatMode As ChangeStatModeEventHandler
    Public Event SaveStat As SaveStatEventHandler
    Public Event StopSaveStat As StopSaveStatEventHandler

    Public Event SetPowerMode As SetPowerModeEventHandler
    Public Event SetEnergyMode As SetEnergyModeEventHandler
    Public Event SetFitMode As SetFitModeEventHandler
    Public Event SetAccelerationMode As SetAccelerationModeEventHandler
    Public Event SaveSettings As SaveSettingsEventHandler

    Public Event LessDecimals As LessDecimalsEventHandler
    Public Event MoreDecimals As MoreDecimalsEventHandler

    Public Event AreaDensity As AreaDensityEventHandler

    ''' <summary>
    ''' StartLogging and StopLogging are separate events, so a subscriber must handle both to track
    ''' whether logging is running.
    ''' </summary>
    Public Event StartLogging As StartLoggingEventHandler
    Public Event StopLogging As StopLoggingEventHandler

    Public Event ChangeMulFactor As ChangeMulFactorEventHandler
    Public Event CalDueCHBX_Changed As CalDueCHBX_ChangedEventHandler

    Public Event SetProcessLimits As SetProcessLimitsEventHandler

#End Region


End Class
