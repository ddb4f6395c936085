Imports System.Windows.Forms.Control
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

    'Componenti del designer - NON modificare ---
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LengthLBL As System.Windows.Forms.Label
    Friend WithEvents BeamRectCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents BeamCircularCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents DiamLBL As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents BeamCircDiamTXT As System.Windows.Forms.TextBox
    Friend WithEvents cm2LBL As System.Windows.Forms.Label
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
    Friend WithEvents ReadingEEPROMProgBar As CustomProgressBar
    Friend WithEvents PanelCOOL As System.Windows.Forms.Panel
    Friend WithEvents COOL_LBL As System.Windows.Forms.Label

    'PRIVATE OBJECTS
    Private EEPROMForm As EEPROMForm
    Private PcPlugEEPROM1 As PcPlugEEPROM
    Private PcPlugSamples1 As PcPlugSAMPLES
    Private StatisticsCTRL1 As StatisticsCTRL
    Private Thermo2 As Thermometer2
    Private NeedleGraph1 As NeedleGraph
    Private EditLambdaFormStruct As LambdaEditSTRUCT
    Private Number As DisplayNumber
    Private Graphnumber As NumberForGraph
    Private TrendGraph As Graph
    Private DataLogging1 As DataLogging
    Private EnergyFitChart As EnergyFitGraph
    Private x As Integer
    Private y As Integer
    Private oldpos As Integer
    Private plus2formSettings As My.MySettings
    Private SaveScreenShotDialog As SaveFileDialog
    Private LoggedDataForm As LoadDataLogForm
    Private LastEnergyFITValue1 As LASTENERGYFITSAMPLE

    'EVENTO PER ALLARME: STACCO HEADquando sono nella form principale. HO PULITO TUTTO
    Public Event Device_Disconnected As Device_DisconnectedEventHandler

    Public Event FormClosedDeviceInserted As FormClosedDeviceInsertedEventHandler

    'EVENTO PER ALLARME: CHIUDO IN MODO PULITO
    Public Event MeClosed As MeClosedEventHandler

    'EVENTO PER SAPERE DOVE IN LIST VIEW SI E,PIZZICHATO SUL HEAD SERIAL, COSI BLINKO ESTERNAMENTE


#Region "Average"

#End Region

    Private PowerAccelerationStatus As Boolean

    Dim _settings As My.MySettings

End Class
