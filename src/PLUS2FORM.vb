Imports GALILEO.SerialComm
Imports GALILEO.Common
Imports GALILEO.FontManagement
Imports GALILEO.StaticClass
Imports GALILEO.DeviceStructures
Imports System.Math
Imports System.Threading
Imports System.Threading.Thread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Plus2FORM
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler in this class that names one of
    ''' them in a Handles clause is attached when a control is assigned to the field, and it moves
    ''' to the new control if the field is reassigned.
    ''' </summary>
    Friend WithEvents BeamRectWidthTXT As System.Windows.Forms.TextBox
    Friend WithEvents BeamRectLengthTXT As System.Windows.Forms.TextBox
    Friend WithEvents WidthLBL As System.Windows.Forms.Label
    Friend WithEvents LengthLBL As System.Windows.Forms.Label
    ''' <summary>
    ''' These are two independent CheckBox controls rather than radio buttons, so the control type
    ''' alone does not stop both beam shapes from being checked at once.
    ''' </summary>
    Friend WithEvents BeamRectCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents BeamCircularCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents DiamLBL As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents BeamCircDiamTXT As System.Windows.Forms.TextBox
    Friend WithEvents cm2LBL As System.Windows.Forms.Label
    ''' <summary>
    ''' A PowerPacks LineShape draws only inside a ShapeContainer, so LineShape1 needs
    ''' ShapeContainer1 as its parent.
    ''' </summary>
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ExtrasTab As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CustomPanel14 As CustomPanelControl.CustomPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Informations_BTN As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CalibrationPanel As CustomPanelControl.CustomPanel
    Friend WithEvents CalDueCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents CalDueLBL As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CustomPanel20 As CustomPanelControl.CustomPanel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents EEPROMBTN As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelCOOL As System.Windows.Forms.Panel
    Friend WithEvents COOL_LBL As System.Windows.Forms.Label

    ''' <summary>
    ''' The helper forms, controls and graph objects from here on are plain private fields without
    ''' WithEvents, so any of their events can only be handled by wiring them up with AddHandler.
    ''' Each one stays Nothing until it is created.
    ''' </summary>
    Private EEPROMForm As EEPROMForm
    Private Plus2EEPROM1 As Plus2EEPROM
    Private Plus2Samples1 As Plus2SAMPLES
    Private StatisticsCTRL1 As StatisticsCTRL

    Private EditLambdaForm As LambdaEdit
    Private Thermo2 As Thermometer2
    Private NeedleGraph1 As NeedleGraph
    Private Number As DisplayNumber
    Private Graphnumber As NumberForGraph
    Private TrendGraph As Graph
    Private DataLogging1 As DataLogging
    Private EnergyFitChart As EnergyFitGraph

    ''' <summary>
    ''' This Integer field starts at 0, so code that uses it as a count or array bound before it is
    ''' set sees an empty range.
    ''' </summary>
    Private howmanyPDlambdas As Integer

    ''' <summary>
    ''' The checkbox array is Nothing until assigned, so indexing it earlier throws.
    ''' </summary>
    Private FixedLambdaBTN_Array() As CheckBox

    ''' <summary>
    ''' This Boolean field starts as False until it is assigned.
    ''' </summary>
    Private PowerAccelerationStatus As Boolean


    '******************SETTINGS VARIABLE*****************
    Private plus2formSettings As My.MySettings
    '*****************************************************

    Private LastEnergyFITValue1 As LASTENERGYFITSAMPLE
    Private Plus2_Status As PLUS2STATUS
    ''' <summary>
    ''' RaiseEvent on an event with no subscribers does nothing. Any notification raised before a
    ''' handler is attached is lost, not queued.
    ''' </summary>
    Public Event Device_TurnedOff As Device_TurnedOffEventHandler

    ''' <summary>
    ''' This field stays Nothing until a log viewer form is assigned to it, so it must be checked
    ''' before use.
    ''' </summary>
    Private LoggedDataForm As LoadDataLogForm

    ''' <summary>
    ''' The handlers of these public events run one after another on whichever thread calls
    ''' RaiseEvent. If that is a serial or worker thread, any handler that touches form controls
    ''' must marshal back to the UI thread first.
    ''' </summary>
    Public Event MeClosed As MeClosedEventHandler
    Public Event Device_Disconnected As Device_DisconnectedEventHandler
    Public Event HighligthInStart As HighligthInStartEventHandler
    Public Event Head_Disconnected As Head_DisconnectedEventHandler

    ''' <summary>
    ''' This field is Nothing until assigned, just like plus2formSettings.
    ''' </summary>
    Private _settings As My.MySettings

End Class
