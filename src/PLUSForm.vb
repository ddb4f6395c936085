' Holds the designer-declared part of the form: toolbar separators, text boxes and a label, a
' separate label, five timers, a file dialog and a tooltip. It also declares private references to
' helper objects, user-control panels and settings, plus three public events that other code can
' subscribe to.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PLUSForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so event procedures in the class can attach to these items through
    ''' Handles clauses; assigning a different instance to the field moves those handlers to the new
    ''' one.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LambdaTXT As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AverageLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatSavingLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogSavingLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AccStatusLBL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ReadingEEPROMLBL As System.Windows.Forms.Label
    ''' <summary>
    ''' Like the toolbar items, each timer is WithEvents, so its Tick handlers follow whichever
    ''' Timer instance is stored in the field.
    ''' </summary>
    Friend WithEvents TimerAcquisition As System.Windows.Forms.Timer
    Friend WithEvents FitAcquisitionTimer As System.Windows.Forms.Timer
    Friend WithEvents SavingStatBlinkingTimer As System.Windows.Forms.Timer
    Friend WithEvents OpenLoggedDataDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SavingLogBlinkingTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' The field shares its name with its type, which Visual Basic allows; like the other private
    ''' references here, it stays Nothing until something assigns it.
    ''' </summary>
    Private EEPROMForm As EEPROMForm

    Private PLUSEEPROM1 As PLUSEEPROM   'Thread class that handles reading and polling values read from EEPROM
    Private PLUSSamples1 As PLUSSAMPLES          'Thread class that handles reading and polling values read by serial commands

    'Dialog Panels
    Private StatisticsCTRL1 As StatisticsCTRL   'User control to handle statistics
    Private Thermo2 As Thermometer2 'User control to handler analog thermometer
    Private NeedleGraph1 As NeedleGraph
    Private Number As DisplayNumber
    Private Graphnumber As NumberForGraph
    Private TrendGraph As Graph
    Private DataLogging1 As DataLogging
    Private EnergyFitChart As EnergyFitGraph


    'variables for needle move by mouse
    Private x As Integer
    Private y As Integer
    Private oldpos As Integer

    Private plus2formSettings As My.MySettings 'Settings

    Private SaveScreenShotDialog As SaveFileDialog

    Private LoggedDataForm As LoadDataLogForm
    Private LastEnergyFITValue1 As LASTENERGYFITSAMPLE

    ''' <summary>
    ''' Each event uses an explicit delegate type, so handlers must match that delegate's signature
    ''' and run only when the class raises the event.
    ''' </summary>
    Public Event SetMiniatureData As SetMiniatureDataEventHandler
    Public Event Device_Disconnected As Device_DisconnectedEventHandler
    Public Event FormClosedDeviceInserted As FormClosedDeviceInsertedEventHandler

    Private _settings As My.MySettings
End Class
