' Declares a Windows Forms form split across partial class files: the controls it hosts, private
' references to helper forms, graphs, logging and settings objects, and the events it can raise to
' listeners. Fields marked WithEvents let methods with Handles clauses bind to their events, while
' the plain private fields need AddHandler for that.
Imports System.Threading
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control instance detaches Handles-bound
    ''' handlers from the old one and attaches them to the new one.
    ''' </summary>
    Friend WithEvents BeamRectLengthTXT As System.Windows.Forms.TextBox
    Friend WithEvents WidthLBL As System.Windows.Forms.Label
    Friend WithEvents LengthLBL As System.Windows.Forms.Label
    Friend WithEvents BeamRectCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents BeamCircularCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents DiamLBL As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents BeamCircDiamTXT As System.Windows.Forms.TextBox
    Friend WithEvents cm2LBL As System.Windows.Forms.Label
    ''' <summary>
    ''' PowerPacks shapes draw only inside a ShapeContainer, so LineShape1 must be added to this
    ''' container to appear.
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
    Friend WithEvents OpenLoggedDataDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers may touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PanelCOOL As System.Windows.Forms.Panel
    Friend WithEvents COOL_LBL As System.Windows.Forms.Label

    ''' <summary>
    ''' Not WithEvents, so no Handles clause can bind to events of these objects.
    ''' </summary>
    Private EEPROMForm As EEPROMForm
    Private Plus2EEPROMOLD1 As Plus2EEPROMOLD
    Private Plus2Samples1OLD As Plus2SAMPLESOLD
    Private StatisticsCTRL1 As StatisticsCTRL
    Private Thermo2 As Thermometer2
    Private NeedleGraph1 As NeedleGraph
    Private EditLambdaFormOLD As LambdaEditOLD
    Private Number As DisplayNumber
    Private Graphnumber As NumberForGraph
    Private TrendGraph As Graph
    Private DataLogging1 As DataLogging
    Private EnergyFitChart As EnergyFitGraph
    Private x As Integer
    Private y As Integer
    Private newpoint As Point
    Private oldpos As Integer
    Private plus2formSettings As My.MySettings
    Private LastEnergyFITValue1 As LASTENERGYFITSAMPLE
    Private Plus2_Status As PLUS2STATUS
    Private LoggedDataForm As LoadDataLogForm
    ''' <summary>
    ''' Unlike OpenLoggedDataDialog, this dialog is not WithEvents, so its FileOk event needs
    ''' AddHandler to be handled.
    ''' </summary>
    Private SaveScreenShotDialog As SaveFileDialog
    Private PowerAccelerationStatus As Boolean


    ''' <summary>
    ''' Each event uses its own delegate type, and RaiseEvent does nothing when no handler is
    ''' subscribed.
    ''' </summary>
    Public Event FormClosedDeviceInserted As FormClosedDeviceInsertedEventHandler
    Public Event MeClosed As MeClosedEventHandler
    Public Event HighligthInStart As HighligthInStartEventHandler
    Public Event Device_Disconnected As Device_DisconnectedEventHandler
    Public Event Head_Disconnected As Head_DisconnectedEventHandler
    ''' <summary>
    ''' A second settings reference of the same type as plus2formSettings.
    ''' </summary>
    Private _settings As My.MySettings
End Class
