' Holds the fields of the PcPlugV2Form window: WithEvents controls and Windows Forms timers,
' private references to helper objects and settings, and three public events. No field has an
' initializer, so reference-typed fields stay Nothing, the Integer is 0 and the Boolean is False
' until other code assigns them. Because the controls are declared WithEvents, handlers with
' Handles clauses follow whichever instance is stored in each field.
#Region " Imports "

Imports System
Imports System.Collections.CollectionBase
Imports System.Threading
Imports System.Math
Imports Microsoft.Win32
Imports System.Threading.Thread
Imports System.text
Imports System.Windows.Forms.DataVisualization.Charting
Imports ActiveButtons
Imports System.Runtime.InteropServices

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

#Region " Controls "

    ''' <summary>
    ''' Assigning a new instance to a WithEvents field detaches its Handles-clause handlers from the
    ''' old control and attaches them to the new one, so replacing a control here keeps its event
    ''' wiring.
    ''' </summary>
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents EEPROMBTN As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents MulFactorLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AccStatusLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LambdaTXT As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AverageLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatSavingLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogSavingLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CalDueExpiredLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ReadingEEPROMProgBar As GALILEO.CustomProgressBar
    Friend WithEvents ReadingEEPROMLBL As System.Windows.Forms.Label
    ''' <summary>
    ''' These are System.Windows.Forms.Timer instances, so Tick runs on the UI thread through the
    ''' message loop: handlers may touch controls directly, but a slow handler freezes the window
    ''' and delays every other timer's ticks.
    ''' </summary>
    Friend WithEvents TimerAcquisition As System.Windows.Forms.Timer
    Friend WithEvents SavingStatBlinkingTimer As System.Windows.Forms.Timer
    Friend WithEvents SavingLogBlinkingTimer As System.Windows.Forms.Timer
    Friend WithEvents FitAcquisitionTimer As System.Windows.Forms.Timer
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    ''' <summary>
    ''' Declared WithEvents, so dialog events such as FileOk can be handled by Handles clauses on
    ''' this field.
    ''' </summary>
    Friend WithEvents OpenLoggedDataDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PanelCOOL As System.Windows.Forms.Panel
    Friend WithEvents COOL_LBL As System.Windows.Forms.Label

#End Region

#Region " Global Variables "

    ' Ranges

    ' EEPROM Editing Form
    Private EEPROMForm As EEPROMForm
    ''' <summary>
    ''' Starts as Nothing; any member accessed before assignment throws NullReferenceException.
    ''' </summary>
    Private PcPlugV2EEPROM1 As PcPlugV2EEPROM
    Private PcPlugV2Samples1 As PcPlugV2SAMPLES
    Private StatisticsCTRL1 As StatisticsCTRL
    ' Lambda Select/Edit Form
    Private EditLambdaForm As LambdaEdit

    ' Thermometer Class
    Private Thermo2 As Thermometer2
    ' Needle Class
    Private NeedleGraph1 As NeedleGraph
    ' Number Class
    Private Number As DisplayNumber
    ''' <summary>
    ''' A second number display held apart from Number, so both can exist at once.
    ''' </summary>
    Private Graphnumber As NumberForGraph
    ' Trend Class
    Private TrendGraph As Graph
    ' Datalogging Class
    Private DataLogging1 As DataLogging
    ' EnergyFit Class
    Private EnergyFitChart As EnergyFitGraph

    ' Lambda Lut

    ' Lambda LUT Ultraviolet
    Private howmanyPDlambdas As Integer

    ' Single Acquisition

    ' CALIBRATION DATE FLAG

    ' LAMBDA CHECKBOX
    Private FixedLambdaBTN_Array() As CheckBox

    ' GAIN STATS
    Private PowerAccelerationStatus As Boolean

    ''' <summary>
    ''' This and _settings are separate fields of the same settings type; nothing here keeps them
    ''' pointing at the same instance.
    ''' </summary>
    Private plus2formSettings As My.MySettings

#Region " EnergyFit "

    ' Last Fit Energy Value
    Private LastEnergyFITValue1 As LASTENERGYFITSAMPLE

#End Region

    ''' <summary>
    ''' Has no initializer, so it keeps its type's default until assigned.
    ''' </summary>
    Private Plus2_Status As PLUS2STATUS

    ' Variable that contains the Thresholds for Coloring LIMITBAR and BAR

    ' Log Session Time

#End Region

#Region " Properties "

    ''' <summary>
    ''' A private backing field, reachable only through this class.
    ''' </summary>
    Private _settings As My.MySettings

#End Region

#Region " Public Vars "

    ' LOAD Data Form
    Private LoggedDataForm As LoadDataLogForm

    ' SAVE AS... BMP
    Private SaveScreenShotDialog As SaveFileDialog

#End Region

#Region " Events used to show/hide forms "

    ' Events for Showing/Hiding other Windows Forms
    Public Event MeClosed As MeClosedEventHandler
    ''' <summary>
    ''' RaiseEvent on any of these events does nothing when no handler is subscribed, so the form
    ''' can raise them even when no other form listens.
    ''' </summary>
    Public Event HighligthInStart As HighligthInStartEventHandler
    Public Event Device_Disconnected As Device_DisconnectedEventHandler

#End Region

#Region " Device Disconnected Flag "

    ' device disconnected flag

#End Region

#Region " AVERAGE "

    ' Average

#End Region

End Class
