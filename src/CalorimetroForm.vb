' Declares the fields of a Windows Forms window: toolstrip text boxes, labels, a panel, four
' timers, a file-open dialog and a tooltip, then private references to measurement, graph,
' logging, EEPROM and settings objects, and five public events. Because the class is Partial,
' every declaration here becomes part of the same Form type, so any member of that type can read
' these fields and raise these events.
#Region " Imports "
Imports LBI.Instruments
Imports LBI.Devices
Imports GALILEO.NeedleGraph
Imports System.Threading
Imports CustomPanelControl
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports LBI.Types
Imports Microsoft.VisualBasic
Imports System.Drawing.Point
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports CalorimetroCostants
Imports CalorimetroClass
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CalorimetroForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is declared WithEvents, which lets methods of this class attach to its
    ''' events through a Handles clause; assigning a new object to the field moves those handlers
    ''' onto the new object.
    ''' </summary>
    Friend WithEvents MulFactorLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AccStatusLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LambdaTXT As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AverageLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatSavingLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogSavingLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ReadingEEPROMLBL As System.Windows.Forms.Label
    ''' <summary>
    ''' Windows Forms timers raise Tick on the thread that runs the form's message loop, so Tick
    ''' handlers can update these labels and text boxes directly without Invoke.
    ''' </summary>
    Friend WithEvents TimerAcquisition As System.Windows.Forms.Timer
    Friend WithEvents SavingLogBlinkingTimer As System.Windows.Forms.Timer
    Friend WithEvents FitAcquisitionTimer As System.Windows.Forms.Timer
    Friend WithEvents SavingStatBlinkingTimer As System.Windows.Forms.Timer
    Friend WithEvents OpenLoggedDataDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PanelCOOL As System.Windows.Forms.Panel
    Friend WithEvents COOL_LBL As System.Windows.Forms.Label
    Friend WithEvents FluxLOW_LBL As System.Windows.Forms.Label


#Region " Private COSTANTS "

#End Region
#Region " Properties REGION"



#End Region

#Region " Global Variables "

    ''' <summary>
    ''' At class level Dim means Private, so EEPROMForm, oldpos, LoggedDataForm and
    ''' LastEnergyFITValue1 are as hidden from other classes as the Private fields around them.
    ''' </summary>
    Dim EEPROMForm As EEPROMForm
    Private CalorimetroEEPROM1 As CalorimetroEEPROM
    Private CalorimetroSamples1 As CalorimetroSAMPLES
    Private StatisticsCTRL1 As StatisticsCTRL
    Private Thermo2 As Thermometer2
    Private FluxMeter As Flussimetro
    Private NeedleGraph1 As NeedleGraph
    Private EditLambdaFormStruct As LambdaEditSTRUCT
    Private Number As DisplayNumber
    Private Graphnumber As NumberForGraph
    Private TrendGraph As Graph
    Private DataLogging1 As DataLogging
    Private EnergyFitChart As EnergyFitGraph
    Private x, y As Integer
    Private newpoint As Point
    Dim oldpos As Integer

    ''' <summary>
    ''' plus2formSettings and _settings are separate fields of the same type; each starts as Nothing
    ''' and gets a value only from its own assignment, so setting one leaves the other unchanged.
    ''' </summary>
    Private plus2formSettings As My.MySettings

    Private SaveScreenShotDialog As SaveFileDialog

    Dim LoggedDataForm As LoadDataLogForm

    Dim LastEnergyFITValue1 As LASTENERGYFITSAMPLE


#End Region

#Region " EVENTS "

    'need to read data from eeprom
    Public Event SetMiniatureData As SetMiniatureDataEventHandler
    'Device Disconnected
    Public Event Device_Disconnected As Device_DisconnectedEventHandler
    'Device Inserted
    Public Event FormClosedDeviceInserted As FormClosedDeviceInsertedEventHandler
    ' form is closing
    Public Event MeClosed As MeClosedEventHandler
    'Highlight control
    Public Event HighligthInStart As HighligthInStartEventHandler

#End Region

#Region " MEMBER VARIABLES "

    ''' <summary>
    ''' This field is Private and not WithEvents, so no Handles clause can bind to its events; a
    ''' handler for it would have to be attached with AddHandler.
    ''' </summary>
    Private OpenCoverForm As OpenCoverSLide

    Private _settings As My.MySettings

#End Region

End Class
