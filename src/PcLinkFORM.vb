' Declares the fields of the PcLinkFORM window: the WinForms controls it lays out (text boxes,
' labels, buttons, check boxes, tab pages, a tool strip, timers, dialogs and custom panels) and
' private references to companion objects of types such as PcLinkEEPROM, PcLinkSAMPLES,
' StatisticsCTRL, Graph and DataLogging. Every control field is Friend WithEvents, so handlers can
' bind to it with Handles clauses, and assigning a new instance moves those handlers onto it. The
' private fields have no initializers and start as Nothing, so each must be assigned before it is
' used.
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Windows.Forms.DataVisualization.Charting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The hours and minutes inputs are TextBox fields, so their values arrive as strings and must
    ''' be parsed and range-checked before being used as numbers; empty or non-numeric text has to
    ''' be handled by whatever reads them.
    ''' </summary>
    Friend WithEvents TDLogHoursTXT As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LogHoursTXT As System.Windows.Forms.TextBox
    Friend WithEvents TDLogMinutesTXT As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents LogMinutesTXT As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    ''' <summary>
    ''' CustomPanel comes from the CustomPanelControl namespace, not System.Windows.Forms, so this
    ''' form needs that library referenced to load.
    ''' </summary>
    Friend WithEvents CustomPanel7 As CustomPanelControl.CustomPanel
    Friend WithEvents ScreenShotBTN As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CustomPanel18 As CustomPanelControl.CustomPanel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LoadLoggedDataBTN As System.Windows.Forms.Button
    ''' <summary>
    ''' A TabPage shows only after it is added to a TabControl's TabPages collection; declaring the
    ''' field alone displays nothing.
    ''' </summary>
    Friend WithEvents AdvancedTab As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CustomPanel19 As CustomPanelControl.CustomPanel
    Friend WithEvents CustomPanel10 As CustomPanelControl.CustomPanel
    Friend WithEvents LessDecimalBTN As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents MoreDecimalsBTN As System.Windows.Forms.Button
    Friend WithEvents CustomPanel9 As CustomPanelControl.CustomPanel
    Friend WithEvents AverageTXT As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents MulFactorTXT As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CustomPanel8 As CustomPanelControl.CustomPanel
    Friend WithEvents BeamAreaTXT As System.Windows.Forms.TextBox
    Friend WithEvents AreaLBL As System.Windows.Forms.Label
    Friend WithEvents BeamRectWidthTXT As System.Windows.Forms.TextBox
    Friend WithEvents BeamRectLengthTXT As System.Windows.Forms.TextBox
    Friend WithEvents WidthLBL As System.Windows.Forms.Label
    Friend WithEvents LengthLBL As System.Windows.Forms.Label
    ''' <summary>
    ''' BeamRectCHBX and BeamCircularCHBX are independent CheckBoxes; unlike RadioButtons, checking
    ''' one does not clear the other, so keeping a single beam shape selected needs explicit
    ''' handling.
    ''' </summary>
    Friend WithEvents BeamRectCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents BeamCircularCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents DiamLBL As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents BeamCircDiamTXT As System.Windows.Forms.TextBox
    Friend WithEvents cm2LBL As System.Windows.Forms.Label
    ''' <summary>
    ''' PowerPacks shapes such as LineShape1 are drawn only inside a ShapeContainer, which itself
    ''' must sit in a control's Controls collection; the line belongs to the container's Shapes
    ''' collection, not to Controls.
    ''' </summary>
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ExtrasTab As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CustomPanel14 As CustomPanelControl.CustomPanel
    Friend WithEvents CalDueCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CalDueLBL As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Informations_BTN As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CustomPanel20 As CustomPanelControl.CustomPanel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents EEPROMBTN As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ReadingEEPROMProgBar As CustomProgressBar
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' These status fields are ToolStripTextBox items despite the LBL suffix, so they live in
    ''' ToolStrip1's Items collection and are laid out by the tool strip, not by the form.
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
    ''' All four timers are System.Windows.Forms.Timer, which raises Tick on the UI thread through
    ''' the message loop; handlers may touch controls directly, but a slow handler freezes the
    ''' window, and a timer does nothing until Enabled is set or Start is called.
    ''' </summary>
    Friend WithEvents TimerAcquisition As System.Windows.Forms.Timer
    Friend WithEvents SavingLogBlinkingTimer As System.Windows.Forms.Timer
    Friend WithEvents FitAcquisitionTimer As System.Windows.Forms.Timer
    Friend WithEvents SavingStatBlinkingTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' ShowDialog returns a DialogResult; FileName is meaningful only when it is OK, since a
    ''' cancelled dialog leaves the previous or empty name in place.
    ''' </summary>
    Friend WithEvents OpenLoggedDataDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Like the beam shape boxes, these two CheckBoxes do not exclude each other on their own.
    ''' </summary>
    Friend WithEvents AccAccCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents AccNaturalCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents PanelCOOL As System.Windows.Forms.Panel
    Friend WithEvents COOL_LBL As System.Windows.Forms.Label

#Region "GLOBAL Variables"

    Dim EEPROMForm As EEPROMForm  'Form that contains the graphic layout of the EEPROM
    ''' <summary>
    ''' Dim at class level declares Private fields, so these objects are reachable only from inside
    ''' this class.
    ''' </summary>
    Dim PcLinkEEPROM1 As PcLinkEEPROM
    Dim PcLinkSamples1 As PcLinkSAMPLES

    Dim StatisticsCTRL1 As StatisticsCTRL
    Dim Thermo2 As Thermometer2
    Dim NeedleGraph1 As NeedleGraph
    Dim EditLambdaForm As LambdaEditPcLinkFORM
    Dim Number As DisplayNumber
    Dim Graphnumber As NumberForGraph
    Dim TrendGraph As Graph
    Dim DataLogging1 As DataLogging
    Dim EnergyFitChart As EnergyFitGraph

    Dim x, y As Integer
    Dim oldpos As Integer

    ''' <summary>
    ''' plus2formSettings and _settings share the type My.MySettings; if both are set to My.Settings
    ''' they refer to the same shared instance, so a change made through one is seen through the
    ''' other.
    ''' </summary>
    Dim plus2formSettings As My.MySettings

    ''' <summary>
    ''' Declared without WithEvents, so this dialog's events can be handled only by wiring them with
    ''' AddHandler.
    ''' </summary>
    Dim SaveScreenShotDialog As SaveFileDialog

    Dim LoggedDataForm As LoadDataLogForm

    Dim LastEnergyFITValue1 As LASTENERGYFITSAMPLE
#End Region


    Dim _settings As My.MySettings
End Class
