Option Explicit On
Option Strict On

Imports CustomPanelControl
Imports System.IO
Imports System.IO.Ports
Imports System.Threading.Thread

Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PcPlugV2Form))
        MainContainer = New System.Windows.Forms.TableLayoutPanel()
        MainTabCTRL = New System.Windows.Forms.TabControl()
        MeasureTab = New System.Windows.Forms.TabPage()
        TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        CustomPanel21 = New CustomPanelControl.CustomPanel()
        OffSetCHKBX = New System.Windows.Forms.CheckBox()
        Label21 = New System.Windows.Forms.Label()
        CustomPanel6 = New CustomPanelControl.CustomPanel()
        FitCHBX = New System.Windows.Forms.CheckBox()
        EnergyCHBX = New System.Windows.Forms.CheckBox()
        PowerCHBX = New System.Windows.Forms.CheckBox()
        Label13 = New System.Windows.Forms.Label()
        CustomPanel17 = New CustomPanelControl.CustomPanel()
        BarsCHKBX = New System.Windows.Forms.CheckBox()
        CustomPanel16 = New CustomPanelControl.CustomPanel()
        SetLimitsCHBX = New System.Windows.Forms.CheckBox()
        LimitsMINTXT = New System.Windows.Forms.TextBox()
        Label15 = New System.Windows.Forms.Label()
        LimitsMaxTXT = New System.Windows.Forms.TextBox()
        Label14 = New System.Windows.Forms.Label()
        Label10 = New System.Windows.Forms.Label()
        CustomPanel1 = New CustomPanelControl.CustomPanel()
        Label5 = New System.Windows.Forms.Label()
        Range1 = New System.Windows.Forms.CheckBox()
        Range10 = New System.Windows.Forms.CheckBox()
        CustomPanel4 = New CustomPanelControl.CustomPanel()
        LambdaLBL = New System.Windows.Forms.Label()
        SelectLambdaBTN = New System.Windows.Forms.Button()
        Label18 = New System.Windows.Forms.Label()
        Label11 = New System.Windows.Forms.Label()
        CustomPanel2 = New CustomPanelControl.CustomPanel()
        ZeroADCBTN = New System.Windows.Forms.Button()
        Label3 = New System.Windows.Forms.Label()
        CustomPanel5 = New CustomPanelControl.CustomPanel()
        NeedleCHKBX = New System.Windows.Forms.CheckBox()
        TrendCHKBX = New System.Windows.Forms.CheckBox()
        NumberCHKBX = New System.Windows.Forms.CheckBox()
        Label12 = New System.Windows.Forms.Label()
        StatLogTab = New System.Windows.Forms.TabPage()
        TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        CustomPanel22 = New CustomPanelControl.CustomPanel()
        CustomPanel15 = New CustomPanelControl.CustomPanel()
        StatSecTXT = New System.Windows.Forms.TextBox()
        Label35 = New System.Windows.Forms.Label()
        StatHoursTXT = New System.Windows.Forms.TextBox()
        Label36 = New System.Windows.Forms.Label()
        StatMinTXT = New System.Windows.Forms.TextBox()
        Label37 = New System.Windows.Forms.Label()
        StatSaveBTN = New System.Windows.Forms.Button()
        ResetStatBTN = New System.Windows.Forms.Button()
        Label38 = New System.Windows.Forms.Label()
        StatModeCMB = New System.Windows.Forms.ComboBox()
        Label39 = New System.Windows.Forms.Label()
        Label40 = New System.Windows.Forms.Label()
        CustomPanel3 = New CustomPanelControl.CustomPanel()
        LogTimedCHBX = New System.Windows.Forms.CheckBox()
        TDLogSecondsTXT = New System.Windows.Forms.TextBox()
        SaveLogBTN = New System.Windows.Forms.Button()
        Label32 = New System.Windows.Forms.Label()
        LogSecondsTXT = New System.Windows.Forms.TextBox()
        TDLogHoursTXT = New System.Windows.Forms.TextBox()
        Label4 = New System.Windows.Forms.Label()
        Label34 = New System.Windows.Forms.Label()
        LogHoursTXT = New System.Windows.Forms.TextBox()
        TDLogMinutesTXT = New System.Windows.Forms.TextBox()
        Label6 = New System.Windows.Forms.Label()
        Label41 = New System.Windows.Forms.Label()
        LogMinutesTXT = New System.Windows.Forms.TextBox()
        Label42 = New System.Windows.Forms.Label()
        Label7 = New System.Windows.Forms.Label()
        Label8 = New System.Windows.Forms.Label()
        Label9 = New System.Windows.Forms.Label()
        CustomPanel7 = New CustomPanelControl.CustomPanel()
        ScreenShotBTN = New System.Windows.Forms.Button()
        Label17 = New System.Windows.Forms.Label()
        CustomPanel18 = New CustomPanelControl.CustomPanel()
        Label24 = New System.Windows.Forms.Label()
        LoadLoggedDataBTN = New System.Windows.Forms.Button()
        AdvancedTab = New System.Windows.Forms.TabPage()
        TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        CustomPanel19 = New CustomPanelControl.CustomPanel()
        CustomPanel12 = New CustomPanelControl.CustomPanel()
        AccAccCHBX = New System.Windows.Forms.CheckBox()
        AccNaturalCHBX = New System.Windows.Forms.CheckBox()
        Label29 = New System.Windows.Forms.Label()
        CustomPanel10 = New CustomPanelControl.CustomPanel()
        LessDecimalBTN = New System.Windows.Forms.Button()
        Label33 = New System.Windows.Forms.Label()
        MoreDecimalsBTN = New System.Windows.Forms.Button()
        CustomPanel9 = New CustomPanelControl.CustomPanel()
        AverageTXT = New System.Windows.Forms.TextBox()
        Label16 = New System.Windows.Forms.Label()
        MulFactorTXT = New System.Windows.Forms.TextBox()
        Label27 = New System.Windows.Forms.Label()
        Label26 = New System.Windows.Forms.Label()
        CustomPanel8 = New CustomPanelControl.CustomPanel()
        BeamAreaTXT = New System.Windows.Forms.TextBox()
        AreaLBL = New System.Windows.Forms.Label()
        BeamRectWidthTXT = New System.Windows.Forms.TextBox()
        BeamRectLengthTXT = New System.Windows.Forms.TextBox()
        WidthLBL = New System.Windows.Forms.Label()
        LengthLBL = New System.Windows.Forms.Label()
        BeamRectCHBX = New System.Windows.Forms.CheckBox()
        BeamCircularCHBX = New System.Windows.Forms.CheckBox()
        DiamLBL = New System.Windows.Forms.Label()
        Label19 = New System.Windows.Forms.Label()
        Label23 = New System.Windows.Forms.Label()
        BeamCircDiamTXT = New System.Windows.Forms.TextBox()
        cm2LBL = New System.Windows.Forms.Label()
        ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        ExtrasTab = New System.Windows.Forms.TabPage()
        TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        CustomPanel14 = New CustomPanelControl.CustomPanel()
        Label31 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        ComboBox2 = New System.Windows.Forms.ComboBox()
        Button3 = New System.Windows.Forms.Button()
        Informations_BTN = New System.Windows.Forms.Button()
        Label1 = New System.Windows.Forms.Label()
        CalibrationPanel = New CustomPanelControl.CustomPanel()
        CalDueCHBX = New System.Windows.Forms.CheckBox()
        CalDueLBL = New System.Windows.Forms.Label()
        Label22 = New System.Windows.Forms.Label()
        CustomPanel20 = New CustomPanelControl.CustomPanel()
        Label20 = New System.Windows.Forms.Label()
        EEPROMBTN = New System.Windows.Forms.Button()
        SplitContainer1 = New System.Windows.Forms.SplitContainer()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        PanelCOOL = New System.Windows.Forms.Panel()
        COOL_LBL = New System.Windows.Forms.Label()
        ToolStrip1 = New System.Windows.Forms.ToolStrip()
        MulFactorLBL = New System.Windows.Forms.ToolStripTextBox()
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        AccStatusLBL = New System.Windows.Forms.ToolStripTextBox()
        ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        LambdaTXT = New System.Windows.Forms.ToolStripTextBox()
        ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        AverageLBL = New System.Windows.Forms.ToolStripTextBox()
        ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        StatSavingLBL = New System.Windows.Forms.ToolStripTextBox()
        ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        LogSavingLBL = New System.Windows.Forms.ToolStripTextBox()
        ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        CalDueExpiredLBL = New System.Windows.Forms.ToolStripTextBox()
        ReadingEEPROMProgBar = New CustomProgressBar()
        ReadingEEPROMLBL = New System.Windows.Forms.Label()
        TimerAcquisition = New System.Windows.Forms.Timer(components)
        SavingStatBlinkingTimer = New System.Windows.Forms.Timer(components)
        SavingLogBlinkingTimer = New System.Windows.Forms.Timer(components)
        FitAcquisitionTimer = New System.Windows.Forms.Timer(components)
        TimerStart = New System.Windows.Forms.Timer(components)
        OpenLoggedDataDialog = New System.Windows.Forms.OpenFileDialog()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        MainContainer.SuspendLayout()
        MainTabCTRL.SuspendLayout()
        MeasureTab.SuspendLayout()
        TableLayoutPanel3.SuspendLayout()
        CustomPanel21.SuspendLayout()
        CustomPanel6.SuspendLayout()
        CustomPanel17.SuspendLayout()
        CustomPanel16.SuspendLayout()
        CustomPanel1.SuspendLayout()
        CustomPanel4.SuspendLayout()
        CustomPanel2.SuspendLayout()
        CustomPanel5.SuspendLayout()
        StatLogTab.SuspendLayout()
        TableLayoutPanel5.SuspendLayout()
        CustomPanel15.SuspendLayout()
        CustomPanel3.SuspendLayout()
        CustomPanel7.SuspendLayout()
        CustomPanel18.SuspendLayout()
        AdvancedTab.SuspendLayout()
        TableLayoutPanel4.SuspendLayout()
        CustomPanel12.SuspendLayout()
        CustomPanel10.SuspendLayout()
        CustomPanel9.SuspendLayout()
        CustomPanel8.SuspendLayout()
        ExtrasTab.SuspendLayout()
        TableLayoutPanel6.SuspendLayout()
        CustomPanel14.SuspendLayout()
        CalibrationPanel.SuspendLayout()
        CustomPanel20.SuspendLayout()
        CType(SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        PanelCOOL.SuspendLayout()
        ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainContainer
        '
        MainContainer.ColumnCount = 1
        MainContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        MainContainer.Controls.Add(MainTabCTRL, 0, 0)
        MainContainer.Controls.Add(SplitContainer1, 0, 1)
        MainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        MainContainer.Location = New System.Drawing.Point(0, 0)
        MainContainer.Margin = New System.Windows.Forms.Padding(0)
        MainContainer.Name = "MainContainer"
        MainContainer.RowCount = 2
        MainContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        MainContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        MainContainer.Size = New System.Drawing.Size(1164, 659)
        MainContainer.TabIndex = 2
        '
        'MainTabCTRL
        '
        MainTabCTRL.Controls.Add(MeasureTab)
        MainTabCTRL.Controls.Add(StatLogTab)
        MainTabCTRL.Controls.Add(AdvancedTab)
        MainTabCTRL.Controls.Add(ExtrasTab)
        MainTabCTRL.Dock = System.Windows.Forms.DockStyle.Fill
        MainTabCTRL.Enabled = False
        MainTabCTRL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        MainTabCTRL.Location = New System.Drawing.Point(0, 0)
        MainTabCTRL.Margin = New System.Windows.Forms.Padding(0)
        MainTabCTRL.Name = "MainTabCTRL"
        MainTabCTRL.Padding = New System.Drawing.Point(0, 0)
        MainTabCTRL.SelectedIndex = 0
        MainTabCTRL.Size = New System.Drawing.Size(1164, 100)
        MainTabCTRL.TabIndex = 7
        '
        'MeasureTab
        '
        MeasureTab.BackColor = System.Drawing.SystemColors.Window
        MeasureTab.Controls.Add(TableLayoutPanel3)
        MeasureTab.Location = New System.Drawing.Point(4, 24)
        MeasureTab.Margin = New System.Windows.Forms.Padding(0)
        MeasureTab.Name = "MeasureTab"
        MeasureTab.Size = New System.Drawing.Size(1156, 72)
        MeasureTab.TabIndex = 1
        MeasureTab.Text = "Measure"
        '
        'TableLayoutPanel3
        '
        TableLayoutPanel3.ColumnCount = 8
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 141.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 168.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 182.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 213.0!))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel3.Controls.Add(CustomPanel21, 5, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel6, 0, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel17, 7, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel16, 6, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel1, 1, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel4, 2, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel2, 4, 0)
        TableLayoutPanel3.Controls.Add(CustomPanel5, 3, 0)
        TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel3.Name = "TableLayoutPanel3"
        TableLayoutPanel3.RowCount = 1
        TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel3.Size = New System.Drawing.Size(1156, 72)
        TableLayoutPanel3.TabIndex = 3
        '
        'CustomPanel21
        '
        CustomPanel21.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel21.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel21.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel21.Controls.Add(OffSetCHKBX)
        CustomPanel21.Controls.Add(Label21)
        CustomPanel21.Curvature = 6
        CustomPanel21.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel21.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel21.Location = New System.Drawing.Point(789, 0)
        CustomPanel21.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel21.Name = "CustomPanel21"
        CustomPanel21.Size = New System.Drawing.Size(74, 72)
        CustomPanel21.TabIndex = 14
        ToolTip1.SetToolTip(CustomPanel21, "Enables to introduce an " & vbCrLf & "offset level in a measurement.")
        '
        'OffSetCHKBX
        '
        OffSetCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        OffSetCHKBX.Location = New System.Drawing.Point(6, 9)
        OffSetCHKBX.Name = "OffSetCHKBX"
        OffSetCHKBX.Size = New System.Drawing.Size(62, 38)
        OffSetCHKBX.TabIndex = 14
        OffSetCHKBX.Text = "OFFSET"
        OffSetCHKBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        OffSetCHKBX.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Label21.AutoSize = True
        Label21.ForeColor = System.Drawing.Color.DimGray
        Label21.Location = New System.Drawing.Point(15, 56)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(40, 15)
        Label21.TabIndex = 1
        Label21.Text = "Offset"
        Label21.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label21, "Enables to introduce an " & vbCrLf & "offset level in a measurement.")
        '
        'CustomPanel6
        '
        CustomPanel6.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel6.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel6.Controls.Add(FitCHBX)
        CustomPanel6.Controls.Add(EnergyCHBX)
        CustomPanel6.Controls.Add(PowerCHBX)
        CustomPanel6.Controls.Add(Label13)
        CustomPanel6.Curvature = 6
        CustomPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel6.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel6.Location = New System.Drawing.Point(0, 0)
        CustomPanel6.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel6.Name = "CustomPanel6"
        CustomPanel6.Size = New System.Drawing.Size(141, 72)
        CustomPanel6.TabIndex = 10
        ToolTip1.SetToolTip(CustomPanel6, "Enables the selection of  Power, Energy  " & vbCrLf & "or FIT measurements mode (if available) , " & vbCrLf & "displaying data in Watt or Joule units")
        '
        'FitCHBX
        '
        FitCHBX.Appearance = System.Windows.Forms.Appearance.Button
        FitCHBX.Location = New System.Drawing.Point(7, 10)
        FitCHBX.Name = "FitCHBX"
        FitCHBX.Size = New System.Drawing.Size(60, 41)
        FitCHBX.TabIndex = 8
        FitCHBX.Text = "FIT"
        FitCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        FitCHBX.UseVisualStyleBackColor = True
        FitCHBX.Visible = False
        '
        'EnergyCHBX
        '
        EnergyCHBX.Appearance = System.Windows.Forms.Appearance.Button
        EnergyCHBX.Location = New System.Drawing.Point(69, 10)
        EnergyCHBX.Name = "EnergyCHBX"
        EnergyCHBX.Size = New System.Drawing.Size(60, 41)
        EnergyCHBX.TabIndex = 7
        EnergyCHBX.Text = "ENERGY"
        EnergyCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        EnergyCHBX.UseVisualStyleBackColor = True
        '
        'PowerCHBX
        '
        PowerCHBX.Appearance = System.Windows.Forms.Appearance.Button
        PowerCHBX.Location = New System.Drawing.Point(7, 10)
        PowerCHBX.Name = "PowerCHBX"
        PowerCHBX.Size = New System.Drawing.Size(58, 41)
        PowerCHBX.TabIndex = 6
        PowerCHBX.Text = "POWER"
        PowerCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        PowerCHBX.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Label13.AutoSize = True
        Label13.ForeColor = System.Drawing.Color.DimGray
        Label13.Location = New System.Drawing.Point(10, 56)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(116, 15)
        Label13.TabIndex = 5
        Label13.Text = "Measurement Mode"
        Label13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label13, "Enables the selection of  Power, Energy  " & vbCrLf & "or FIT measurements mode (if available) , " & vbCrLf & "displaying data in Watt or Joule units")
        '
        'CustomPanel17
        '
        CustomPanel17.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel17.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel17.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel17.Controls.Add(BarsCHKBX)
        CustomPanel17.Curvature = 6
        CustomPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel17.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel17.Location = New System.Drawing.Point(1076, 0)
        CustomPanel17.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel17.Name = "CustomPanel17"
        CustomPanel17.Size = New System.Drawing.Size(80, 72)
        CustomPanel17.TabIndex = 13
        '
        'BarsCHKBX
        '
        BarsCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        BarsCHKBX.Image = CType(resources.GetObject("BarsCHKBX.Image"), System.Drawing.Image)
        BarsCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        BarsCHKBX.Location = New System.Drawing.Point(19, 3)
        BarsCHKBX.Name = "BarsCHKBX"
        BarsCHKBX.Size = New System.Drawing.Size(50, 55)
        BarsCHKBX.TabIndex = 9
        BarsCHKBX.Text = vbCrLf & "Bars"
        BarsCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        BarsCHKBX.UseVisualStyleBackColor = True
        BarsCHKBX.Visible = False
        '
        'CustomPanel16
        '
        CustomPanel16.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel16.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel16.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel16.Controls.Add(SetLimitsCHBX)
        CustomPanel16.Controls.Add(LimitsMINTXT)
        CustomPanel16.Controls.Add(Label15)
        CustomPanel16.Controls.Add(LimitsMaxTXT)
        CustomPanel16.Controls.Add(Label14)
        CustomPanel16.Controls.Add(Label10)
        CustomPanel16.Curvature = 6
        CustomPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel16.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel16.Location = New System.Drawing.Point(863, 0)
        CustomPanel16.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel16.Name = "CustomPanel16"
        CustomPanel16.Size = New System.Drawing.Size(213, 72)
        CustomPanel16.TabIndex = 12
        ToolTip1.SetToolTip(CustomPanel16, "Enables to set power or energy limits to control" & vbCrLf & "the measurement process. If measured value is " & vbCrLf & "above or below limits an alarm is " & vbCrLf & "displayed/recorded.")
        '
        'SetLimitsCHBX
        '
        SetLimitsCHBX.AutoSize = True
        SetLimitsCHBX.Location = New System.Drawing.Point(10, 19)
        SetLimitsCHBX.Name = "SetLimitsCHBX"
        SetLimitsCHBX.Size = New System.Drawing.Size(78, 19)
        SetLimitsCHBX.TabIndex = 6
        SetLimitsCHBX.Text = "Set Limits"
        SetLimitsCHBX.UseVisualStyleBackColor = True
        '
        'LimitsMINTXT
        '
        LimitsMINTXT.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LimitsMINTXT.Location = New System.Drawing.Point(127, 33)
        LimitsMINTXT.Name = "LimitsMINTXT"
        LimitsMINTXT.Size = New System.Drawing.Size(78, 26)
        LimitsMINTXT.TabIndex = 5
        LimitsMINTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Label15.AutoSize = True
        Label15.Location = New System.Drawing.Point(90, 38)
        Label15.Name = "Label15"
        Label15.Size = New System.Drawing.Size(29, 15)
        Label15.TabIndex = 4
        Label15.Text = "Min"
        '
        'LimitsMaxTXT
        '
        LimitsMaxTXT.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LimitsMaxTXT.Location = New System.Drawing.Point(127, 6)
        LimitsMaxTXT.Name = "LimitsMaxTXT"
        LimitsMaxTXT.Size = New System.Drawing.Size(78, 26)
        LimitsMaxTXT.TabIndex = 3
        LimitsMaxTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Location = New System.Drawing.Point(90, 11)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(31, 15)
        Label14.TabIndex = 2
        Label14.Text = "Max"
        '
        'Label10
        '
        Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Label10.AutoSize = True
        Label10.ForeColor = System.Drawing.Color.DimGray
        Label10.Location = New System.Drawing.Point(77, 56)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(50, 15)
        Label10.TabIndex = 1
        Label10.Text = "Process"
        Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label10, "Enables to set power or energy limits to control" & vbCrLf & "the measurement process. If measured value is " & vbCrLf & "above or below limits an alarm is " & vbCrLf & "displayed/recorded.")
        '
        'CustomPanel1
        '
        CustomPanel1.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel1.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel1.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel1.Controls.Add(Label5)
        CustomPanel1.Controls.Add(Range1)
        CustomPanel1.Controls.Add(Range10)
        CustomPanel1.Curvature = 6
        CustomPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel1.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel1.Location = New System.Drawing.Point(141, 0)
        CustomPanel1.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel1.Name = "CustomPanel1"
        CustomPanel1.Size = New System.Drawing.Size(220, 72)
        CustomPanel1.TabIndex = 11
        ToolTip1.SetToolTip(CustomPanel1, "Enables the selection of up to four different" & vbCrLf & " full scale ranges (depending on the electronics )" & vbCrLf & "to increase the measurement resolution.")
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.ForeColor = System.Drawing.Color.DimGray
        Label5.Location = New System.Drawing.Point(55, 56)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(96, 15)
        Label5.TabIndex = 0
        Label5.Text = "Full Scale Range"
        Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label5, "Enables the selection of up to four different" & vbCrLf & " full scale ranges (depending on the electronics )" & vbCrLf & "to increase the measurement resolution.")
        '
        'Range1
        '
        Range1.Location = New System.Drawing.Point(118, 13)
        Range1.Name = "Range1"
        Range1.Size = New System.Drawing.Size(99, 35)
        Range1.TabIndex = 3
        Range1.Text = "------"
        Range1.UseVisualStyleBackColor = True
        '
        'Range10
        '
        Range10.Location = New System.Drawing.Point(5, 13)
        Range10.Name = "Range10"
        Range10.Size = New System.Drawing.Size(93, 35)
        Range10.TabIndex = 2
        Range10.Text = "------"
        Range10.UseVisualStyleBackColor = True
        '
        'CustomPanel4
        '
        CustomPanel4.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel4.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel4.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel4.Controls.Add(LambdaLBL)
        CustomPanel4.Controls.Add(SelectLambdaBTN)
        CustomPanel4.Controls.Add(Label18)
        CustomPanel4.Controls.Add(Label11)
        CustomPanel4.Curvature = 6
        CustomPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel4.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel4.Location = New System.Drawing.Point(361, 0)
        CustomPanel4.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel4.Name = "CustomPanel4"
        CustomPanel4.Size = New System.Drawing.Size(168, 72)
        CustomPanel4.TabIndex = 3
        ToolTip1.SetToolTip(CustomPanel4, "Sets and shows the wavelength " & vbCrLf & "for the sensor in use.")
        '
        'LambdaLBL
        '
        LambdaLBL.BackColor = System.Drawing.SystemColors.Control
        LambdaLBL.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LambdaLBL.Location = New System.Drawing.Point(76, 3)
        LambdaLBL.Name = "LambdaLBL"
        LambdaLBL.Size = New System.Drawing.Size(88, 27)
        LambdaLBL.TabIndex = 12
        LambdaLBL.Text = "----"
        LambdaLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SelectLambdaBTN
        '
        SelectLambdaBTN.Location = New System.Drawing.Point(31, 32)
        SelectLambdaBTN.Name = "SelectLambdaBTN"
        SelectLambdaBTN.Size = New System.Drawing.Size(135, 26)
        SelectLambdaBTN.TabIndex = 11
        SelectLambdaBTN.Text = "Select..."
        SelectLambdaBTN.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(2, 11)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(72, 15)
        Label18.TabIndex = 10
        Label18.Text = "Wavelength"
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.ForeColor = System.Drawing.Color.DimGray
        Label11.Location = New System.Drawing.Point(55, 56)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(50, 15)
        Label11.TabIndex = 5
        Label11.Text = "Lambda"
        Label11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label11, "Sets and shows the wavelength " & vbCrLf & "for the sensor in use.")
        '
        'CustomPanel2
        '
        CustomPanel2.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel2.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel2.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel2.Controls.Add(ZeroADCBTN)
        CustomPanel2.Controls.Add(Label3)
        CustomPanel2.Curvature = 6
        CustomPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel2.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel2.Location = New System.Drawing.Point(711, 0)
        CustomPanel2.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel2.Name = "CustomPanel2"
        CustomPanel2.Size = New System.Drawing.Size(78, 72)
        CustomPanel2.TabIndex = 1
        ToolTip1.SetToolTip(CustomPanel2, "Enables to define the optical zero " & vbCrLf & "of the sensor head and to reset the " & vbCrLf & "ADC of the head electronics.")
        '
        'ZeroADCBTN
        '
        ZeroADCBTN.Location = New System.Drawing.Point(8, 8)
        ZeroADCBTN.Name = "ZeroADCBTN"
        ZeroADCBTN.Size = New System.Drawing.Size(62, 39)
        ZeroADCBTN.TabIndex = 3
        ZeroADCBTN.Text = "ZERO"
        ZeroADCBTN.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Label3.AutoSize = True
        Label3.ForeColor = System.Drawing.Color.DimGray
        Label3.Location = New System.Drawing.Point(13, 56)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(48, 15)
        Label3.TabIndex = 1
        Label3.Text = "Zeroing"
        Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label3, "Enables to define the optical zero " & vbCrLf & "of the sensor head and to reset the " & vbCrLf & "ADC of the head electronics.")
        '
        'CustomPanel5
        '
        CustomPanel5.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel5.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel5.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel5.Controls.Add(NeedleCHKBX)
        CustomPanel5.Controls.Add(TrendCHKBX)
        CustomPanel5.Controls.Add(NumberCHKBX)
        CustomPanel5.Controls.Add(Label12)
        CustomPanel5.Curvature = 6
        CustomPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel5.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel5.Location = New System.Drawing.Point(529, 0)
        CustomPanel5.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel5.Name = "CustomPanel5"
        CustomPanel5.Size = New System.Drawing.Size(182, 72)
        CustomPanel5.TabIndex = 4
        ToolTip1.SetToolTip(CustomPanel5, "Offers three different display modes of" & vbCrLf & " measured power data:" & vbCrLf & "-Digital mode" & vbCrLf & "-Graph mode" & vbCrLf & "-Analog mode")
        '
        'NeedleCHKBX
        '
        NeedleCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        NeedleCHKBX.Checked = My.MySettings.Default.NeedleSelected
        NeedleCHKBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "NeedleSelected", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        NeedleCHKBX.Image = CType(resources.GetObject("NeedleCHKBX.Image"), System.Drawing.Image)
        NeedleCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        NeedleCHKBX.Location = New System.Drawing.Point(123, 2)
        NeedleCHKBX.Margin = New System.Windows.Forms.Padding(0)
        NeedleCHKBX.Name = "NeedleCHKBX"
        NeedleCHKBX.Size = New System.Drawing.Size(55, 55)
        NeedleCHKBX.TabIndex = 8
        NeedleCHKBX.Text = "Analog"
        NeedleCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        NeedleCHKBX.UseVisualStyleBackColor = True
        '
        'TrendCHKBX
        '
        TrendCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        TrendCHKBX.Checked = My.MySettings.Default.TrendSelected
        TrendCHKBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "TrendSelected", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        TrendCHKBX.Image = CType(resources.GetObject("TrendCHKBX.Image"), System.Drawing.Image)
        TrendCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        TrendCHKBX.Location = New System.Drawing.Point(65, 2)
        TrendCHKBX.Margin = New System.Windows.Forms.Padding(0)
        TrendCHKBX.Name = "TrendCHKBX"
        TrendCHKBX.Size = New System.Drawing.Size(55, 55)
        TrendCHKBX.TabIndex = 7
        TrendCHKBX.Text = "Trend"
        TrendCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        TrendCHKBX.UseVisualStyleBackColor = True
        '
        'NumberCHKBX
        '
        NumberCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        NumberCHKBX.Checked = My.MySettings.Default.NumberSelected
        NumberCHKBX.CheckState = System.Windows.Forms.CheckState.Checked
        NumberCHKBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "NumberSelected", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        NumberCHKBX.Image = CType(resources.GetObject("NumberCHKBX.Image"), System.Drawing.Image)
        NumberCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        NumberCHKBX.Location = New System.Drawing.Point(7, 2)
        NumberCHKBX.Margin = New System.Windows.Forms.Padding(0)
        NumberCHKBX.Name = "NumberCHKBX"
        NumberCHKBX.Size = New System.Drawing.Size(55, 55)
        NumberCHKBX.TabIndex = 6
        NumberCHKBX.Text = "Digital"
        NumberCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        NumberCHKBX.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.ForeColor = System.Drawing.Color.DimGray
        Label12.Location = New System.Drawing.Point(51, 56)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(83, 15)
        Label12.TabIndex = 5
        Label12.Text = "Display Mode"
        Label12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        ToolTip1.SetToolTip(Label12, "Offers three different display modes of" & vbCrLf & " measured power data:" & vbCrLf & "-Digital mode" & vbCrLf & "-Graph mode" & vbCrLf & "-Analog mode")
        '
        'StatLogTab
        '
        StatLogTab.BackColor = System.Drawing.SystemColors.Window
        StatLogTab.Controls.Add(TableLayoutPanel5)
        StatLogTab.Location = New System.Drawing.Point(4, 24)
        StatLogTab.Margin = New System.Windows.Forms.Padding(0)
        StatLogTab.Name = "StatLogTab"
        StatLogTab.Size = New System.Drawing.Size(1156, 72)
        StatLogTab.TabIndex = 4
        StatLogTab.Text = " Statistics & Logging "
        '
        'TableLayoutPanel5
        '
        TableLayoutPanel5.ColumnCount = 5
        TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 384.0!))
        TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 385.0!))
        TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel5.Controls.Add(CustomPanel22, 5, 0)
        TableLayoutPanel5.Controls.Add(CustomPanel15, 2, 0)
        TableLayoutPanel5.Controls.Add(CustomPanel3, 0, 0)
        TableLayoutPanel5.Controls.Add(CustomPanel7, 1, 0)
        TableLayoutPanel5.Controls.Add(CustomPanel18, 3, 0)
        TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel5.Name = "TableLayoutPanel5"
        TableLayoutPanel5.RowCount = 1
        TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel5.Size = New System.Drawing.Size(1156, 72)
        TableLayoutPanel5.TabIndex = 0
        '
        'CustomPanel22
        '
        CustomPanel22.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel22.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel22.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel22.Curvature = 6
        CustomPanel22.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel22.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel22.Location = New System.Drawing.Point(979, 0)
        CustomPanel22.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel22.Name = "CustomPanel22"
        CustomPanel22.Size = New System.Drawing.Size(177, 72)
        CustomPanel22.TabIndex = 14
        '
        'CustomPanel15
        '
        CustomPanel15.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel15.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel15.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel15.Controls.Add(StatSecTXT)
        CustomPanel15.Controls.Add(Label35)
        CustomPanel15.Controls.Add(StatHoursTXT)
        CustomPanel15.Controls.Add(Label36)
        CustomPanel15.Controls.Add(StatMinTXT)
        CustomPanel15.Controls.Add(Label37)
        CustomPanel15.Controls.Add(StatSaveBTN)
        CustomPanel15.Controls.Add(ResetStatBTN)
        CustomPanel15.Controls.Add(Label38)
        CustomPanel15.Controls.Add(StatModeCMB)
        CustomPanel15.Controls.Add(Label39)
        CustomPanel15.Controls.Add(Label40)
        CustomPanel15.Curvature = 6
        CustomPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel15.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel15.Location = New System.Drawing.Point(470, 0)
        CustomPanel15.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel15.Name = "CustomPanel15"
        CustomPanel15.Size = New System.Drawing.Size(385, 72)
        CustomPanel15.TabIndex = 3
        '
        'StatSecTXT
        '
        StatSecTXT.Location = New System.Drawing.Point(208, 18)
        StatSecTXT.Name = "StatSecTXT"
        StatSecTXT.Size = New System.Drawing.Size(35, 23)
        StatSecTXT.TabIndex = 14
        StatSecTXT.Text = "05"
        StatSecTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label35
        '
        Label35.AutoSize = True
        Label35.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label35.Location = New System.Drawing.Point(215, 40)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(25, 14)
        Label35.TabIndex = 15
        Label35.Text = "Sec"
        Label35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatHoursTXT
        '
        StatHoursTXT.Location = New System.Drawing.Point(138, 18)
        StatHoursTXT.Name = "StatHoursTXT"
        StatHoursTXT.Size = New System.Drawing.Size(35, 23)
        StatHoursTXT.TabIndex = 12
        StatHoursTXT.Text = "00"
        StatHoursTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label36
        '
        Label36.AutoSize = True
        Label36.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label36.Location = New System.Drawing.Point(140, 40)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(33, 14)
        Label36.TabIndex = 13
        Label36.Text = "Hour"
        Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatMinTXT
        '
        StatMinTXT.Location = New System.Drawing.Point(173, 18)
        StatMinTXT.Name = "StatMinTXT"
        StatMinTXT.Size = New System.Drawing.Size(35, 23)
        StatMinTXT.TabIndex = 10
        StatMinTXT.Text = "00"
        StatMinTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label37.Location = New System.Drawing.Point(178, 40)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(28, 14)
        Label37.TabIndex = 11
        Label37.Text = "Min"
        Label37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatSaveBTN
        '
        StatSaveBTN.Location = New System.Drawing.Point(321, 8)
        StatSaveBTN.Name = "StatSaveBTN"
        StatSaveBTN.Size = New System.Drawing.Size(54, 40)
        StatSaveBTN.TabIndex = 9
        StatSaveBTN.Text = "SAVE..."
        StatSaveBTN.UseVisualStyleBackColor = True
        '
        'ResetStatBTN
        '
        ResetStatBTN.Location = New System.Drawing.Point(254, 8)
        ResetStatBTN.Name = "ResetStatBTN"
        ResetStatBTN.Size = New System.Drawing.Size(54, 40)
        ResetStatBTN.TabIndex = 4
        ResetStatBTN.Text = "RESET"
        ResetStatBTN.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Label38.AutoSize = True
        Label38.Location = New System.Drawing.Point(8, 21)
        Label38.Name = "Label38"
        Label38.Size = New System.Drawing.Size(31, 15)
        Label38.TabIndex = 8
        Label38.Text = "Type"
        Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatModeCMB
        '
        StatModeCMB.FormattingEnabled = True
        StatModeCMB.Items.AddRange(New Object() {"Off", "Continuos", "Repeated", "Single"})
        StatModeCMB.Location = New System.Drawing.Point(43, 18)
        StatModeCMB.Name = "StatModeCMB"
        StatModeCMB.Size = New System.Drawing.Size(85, 23)
        StatModeCMB.TabIndex = 7
        '
        'Label39
        '
        Label39.AutoSize = True
        Label39.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label39.Location = New System.Drawing.Point(163, 4)
        Label39.Name = "Label39"
        Label39.Size = New System.Drawing.Size(54, 14)
        Label39.TabIndex = 6
        Label39.Text = "Duration"
        Label39.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label40
        '
        Label40.AutoSize = True
        Label40.ForeColor = System.Drawing.Color.DimGray
        Label40.Location = New System.Drawing.Point(164, 54)
        Label40.Name = "Label40"
        Label40.Size = New System.Drawing.Size(56, 15)
        Label40.TabIndex = 4
        Label40.Text = "Statistics"
        Label40.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel3
        '
        CustomPanel3.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel3.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel3.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel3.Controls.Add(LogTimedCHBX)
        CustomPanel3.Controls.Add(TDLogSecondsTXT)
        CustomPanel3.Controls.Add(SaveLogBTN)
        CustomPanel3.Controls.Add(Label32)
        CustomPanel3.Controls.Add(LogSecondsTXT)
        CustomPanel3.Controls.Add(TDLogHoursTXT)
        CustomPanel3.Controls.Add(Label4)
        CustomPanel3.Controls.Add(Label34)
        CustomPanel3.Controls.Add(LogHoursTXT)
        CustomPanel3.Controls.Add(TDLogMinutesTXT)
        CustomPanel3.Controls.Add(Label6)
        CustomPanel3.Controls.Add(Label41)
        CustomPanel3.Controls.Add(LogMinutesTXT)
        CustomPanel3.Controls.Add(Label42)
        CustomPanel3.Controls.Add(Label7)
        CustomPanel3.Controls.Add(Label8)
        CustomPanel3.Controls.Add(Label9)
        CustomPanel3.Curvature = 6
        CustomPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel3.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel3.Location = New System.Drawing.Point(0, 0)
        CustomPanel3.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel3.Name = "CustomPanel3"
        CustomPanel3.Size = New System.Drawing.Size(384, 72)
        CustomPanel3.TabIndex = 11
        '
        'LogTimedCHBX
        '
        LogTimedCHBX.AutoSize = True
        LogTimedCHBX.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        LogTimedCHBX.Location = New System.Drawing.Point(203, 20)
        LogTimedCHBX.Name = "LogTimedCHBX"
        LogTimedCHBX.Size = New System.Drawing.Size(44, 33)
        LogTimedCHBX.TabIndex = 31
        LogTimedCHBX.Text = "Timed"
        LogTimedCHBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        LogTimedCHBX.UseVisualStyleBackColor = True
        '
        'TDLogSecondsTXT
        '
        TDLogSecondsTXT.Enabled = False
        TDLogSecondsTXT.Location = New System.Drawing.Point(325, 17)
        TDLogSecondsTXT.Name = "TDLogSecondsTXT"
        TDLogSecondsTXT.Size = New System.Drawing.Size(35, 23)
        TDLogSecondsTXT.TabIndex = 29
        TDLogSecondsTXT.Text = "10"
        TDLogSecondsTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SaveLogBTN
        '
        SaveLogBTN.Location = New System.Drawing.Point(134, 9)
        SaveLogBTN.Name = "SaveLogBTN"
        SaveLogBTN.Size = New System.Drawing.Size(49, 40)
        SaveLogBTN.TabIndex = 23
        SaveLogBTN.Text = "SAVE..."
        SaveLogBTN.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Label32.AutoSize = True
        Label32.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label32.Location = New System.Drawing.Point(332, 39)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(25, 14)
        Label32.TabIndex = 30
        Label32.Text = "Sec"
        Label32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LogSecondsTXT
        '
        LogSecondsTXT.Location = New System.Drawing.Point(89, 17)
        LogSecondsTXT.Name = "LogSecondsTXT"
        LogSecondsTXT.Size = New System.Drawing.Size(35, 23)
        LogSecondsTXT.TabIndex = 21
        LogSecondsTXT.Text = "0.25"
        LogSecondsTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TDLogHoursTXT
        '
        TDLogHoursTXT.Enabled = False
        TDLogHoursTXT.Location = New System.Drawing.Point(253, 17)
        TDLogHoursTXT.Name = "TDLogHoursTXT"
        TDLogHoursTXT.Size = New System.Drawing.Size(35, 23)
        TDLogHoursTXT.TabIndex = 27
        TDLogHoursTXT.Text = "00"
        TDLogHoursTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label4.Location = New System.Drawing.Point(94, 39)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(25, 14)
        Label4.TabIndex = 22
        Label4.Text = "Sec"
        Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label34
        '
        Label34.AutoSize = True
        Label34.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label34.Location = New System.Drawing.Point(255, 39)
        Label34.Name = "Label34"
        Label34.Size = New System.Drawing.Size(33, 14)
        Label34.TabIndex = 28
        Label34.Text = "Hour"
        Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LogHoursTXT
        '
        LogHoursTXT.Location = New System.Drawing.Point(17, 17)
        LogHoursTXT.Name = "LogHoursTXT"
        LogHoursTXT.Size = New System.Drawing.Size(35, 23)
        LogHoursTXT.TabIndex = 19
        LogHoursTXT.Text = "00"
        LogHoursTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TDLogMinutesTXT
        '
        TDLogMinutesTXT.Enabled = False
        TDLogMinutesTXT.Location = New System.Drawing.Point(289, 17)
        TDLogMinutesTXT.Name = "TDLogMinutesTXT"
        TDLogMinutesTXT.Size = New System.Drawing.Size(35, 23)
        TDLogMinutesTXT.TabIndex = 25
        TDLogMinutesTXT.Text = "00"
        TDLogMinutesTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Label6.AutoSize = True
        Label6.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label6.Location = New System.Drawing.Point(19, 39)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(33, 14)
        Label6.TabIndex = 20
        Label6.Text = "Hour"
        Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label41
        '
        Label41.AutoSize = True
        Label41.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label41.Location = New System.Drawing.Point(294, 39)
        Label41.Name = "Label41"
        Label41.Size = New System.Drawing.Size(28, 14)
        Label41.TabIndex = 26
        Label41.Text = "Min"
        Label41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LogMinutesTXT
        '
        LogMinutesTXT.Location = New System.Drawing.Point(53, 17)
        LogMinutesTXT.Name = "LogMinutesTXT"
        LogMinutesTXT.Size = New System.Drawing.Size(35, 23)
        LogMinutesTXT.TabIndex = 17
        LogMinutesTXT.Text = "00"
        LogMinutesTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Label42.AutoSize = True
        Label42.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label42.Location = New System.Drawing.Point(278, 3)
        Label42.Name = "Label42"
        Label42.Size = New System.Drawing.Size(54, 14)
        Label42.TabIndex = 24
        Label42.Text = "Duration"
        Label42.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label7.Location = New System.Drawing.Point(57, 39)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(28, 14)
        Label7.TabIndex = 18
        Label7.Text = "Min"
        Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label8.Location = New System.Drawing.Point(27, 3)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(86, 14)
        Label8.TabIndex = 16
        Label8.Text = "Sampling Rate"
        Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label9
        '
        Label9.AutoSize = True
        Label9.ForeColor = System.Drawing.Color.DimGray
        Label9.Location = New System.Drawing.Point(145, 54)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(77, 15)
        Label9.TabIndex = 5
        Label9.Text = "Data Logging"
        Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel7
        '
        CustomPanel7.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel7.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel7.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel7.Controls.Add(ScreenShotBTN)
        CustomPanel7.Controls.Add(Label17)
        CustomPanel7.Curvature = 6
        CustomPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel7.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel7.Location = New System.Drawing.Point(384, 0)
        CustomPanel7.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel7.Name = "CustomPanel7"
        CustomPanel7.Size = New System.Drawing.Size(86, 72)
        CustomPanel7.TabIndex = 12
        '
        'ScreenShotBTN
        '
        ScreenShotBTN.Location = New System.Drawing.Point(13, 2)
        ScreenShotBTN.Name = "ScreenShotBTN"
        ScreenShotBTN.Size = New System.Drawing.Size(63, 53)
        ScreenShotBTN.TabIndex = 6
        ScreenShotBTN.Text = "Get " & vbCrLf & "Screen " & vbCrLf & "Shot"
        ScreenShotBTN.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Label17.AutoSize = True
        Label17.ForeColor = System.Drawing.Color.DimGray
        Label17.Location = New System.Drawing.Point(14, 54)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(61, 15)
        Label17.TabIndex = 5
        Label17.Text = "Snap Shot"
        Label17.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel18
        '
        CustomPanel18.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel18.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel18.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel18.Controls.Add(Label24)
        CustomPanel18.Controls.Add(LoadLoggedDataBTN)
        CustomPanel18.Curvature = 6
        CustomPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel18.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel18.Location = New System.Drawing.Point(855, 0)
        CustomPanel18.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel18.Name = "CustomPanel18"
        CustomPanel18.Size = New System.Drawing.Size(124, 72)
        CustomPanel18.TabIndex = 13
        '
        'Label24
        '
        Label24.AutoSize = True
        Label24.ForeColor = System.Drawing.Color.DimGray
        Label24.Location = New System.Drawing.Point(6, 54)
        Label24.Name = "Label24"
        Label24.Size = New System.Drawing.Size(113, 15)
        Label24.TabIndex = 17
        Label24.Text = "Data Logged Viewer"
        Label24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LoadLoggedDataBTN
        '
        LoadLoggedDataBTN.Location = New System.Drawing.Point(20, 9)
        LoadLoggedDataBTN.Name = "LoadLoggedDataBTN"
        LoadLoggedDataBTN.Size = New System.Drawing.Size(85, 40)
        LoadLoggedDataBTN.TabIndex = 16
        LoadLoggedDataBTN.Text = "LOAD LOG..."
        LoadLoggedDataBTN.UseVisualStyleBackColor = True
        '
        'AdvancedTab
        '
        AdvancedTab.BackColor = System.Drawing.SystemColors.Window
        AdvancedTab.Controls.Add(TableLayoutPanel4)
        AdvancedTab.Location = New System.Drawing.Point(4, 24)
        AdvancedTab.Margin = New System.Windows.Forms.Padding(0)
        AdvancedTab.Name = "AdvancedTab"
        AdvancedTab.Size = New System.Drawing.Size(1156, 72)
        AdvancedTab.TabIndex = 2
        AdvancedTab.Text = "Advanced"
        '
        'TableLayoutPanel4
        '
        TableLayoutPanel4.ColumnCount = 5
        TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 525.0!))
        TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 197.0!))
        TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 106.0!))
        TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 228.0!))
        TableLayoutPanel4.Controls.Add(CustomPanel19, 5, 0)
        TableLayoutPanel4.Controls.Add(CustomPanel12, 2, 0)
        TableLayoutPanel4.Controls.Add(CustomPanel10, 3, 0)
        TableLayoutPanel4.Controls.Add(CustomPanel9, 1, 0)
        TableLayoutPanel4.Controls.Add(CustomPanel8, 0, 0)
        TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel4.Name = "TableLayoutPanel4"
        TableLayoutPanel4.RowCount = 1
        TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel4.Size = New System.Drawing.Size(1156, 72)
        TableLayoutPanel4.TabIndex = 2
        '
        'CustomPanel19
        '
        CustomPanel19.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel19.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel19.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel19.Curvature = 6
        CustomPanel19.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel19.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel19.Location = New System.Drawing.Point(948, 0)
        CustomPanel19.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel19.Name = "CustomPanel19"
        CustomPanel19.Size = New System.Drawing.Size(228, 72)
        CustomPanel19.TabIndex = 15
        '
        'CustomPanel12
        '
        CustomPanel12.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel12.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel12.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel12.Controls.Add(AccAccCHBX)
        CustomPanel12.Controls.Add(AccNaturalCHBX)
        CustomPanel12.Controls.Add(Label29)
        CustomPanel12.Curvature = 6
        CustomPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel12.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel12.Location = New System.Drawing.Point(722, 0)
        CustomPanel12.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel12.Name = "CustomPanel12"
        CustomPanel12.Size = New System.Drawing.Size(106, 72)
        CustomPanel12.TabIndex = 14
        '
        'AccAccCHBX
        '
        AccAccCHBX.AutoSize = True
        AccAccCHBX.Location = New System.Drawing.Point(11, 31)
        AccAccCHBX.Name = "AccAccCHBX"
        AccAccCHBX.Size = New System.Drawing.Size(90, 19)
        AccAccCHBX.TabIndex = 31
        AccAccCHBX.Text = "Accelerated"
        AccAccCHBX.UseVisualStyleBackColor = True
        '
        'AccNaturalCHBX
        '
        AccNaturalCHBX.AutoSize = True
        AccNaturalCHBX.Location = New System.Drawing.Point(11, 6)
        AccNaturalCHBX.Name = "AccNaturalCHBX"
        AccNaturalCHBX.Size = New System.Drawing.Size(68, 19)
        AccNaturalCHBX.TabIndex = 30
        AccNaturalCHBX.Text = "Natural"
        AccNaturalCHBX.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Label29.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label29.AutoSize = True
        Label29.ForeColor = System.Drawing.Color.DimGray
        Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Label29.Location = New System.Drawing.Point(13, 55)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(88, 15)
        Label29.TabIndex = 29
        Label29.Text = "Response Time"
        Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CustomPanel10
        '
        CustomPanel10.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel10.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel10.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel10.Controls.Add(LessDecimalBTN)
        CustomPanel10.Controls.Add(Label33)
        CustomPanel10.Controls.Add(MoreDecimalsBTN)
        CustomPanel10.Curvature = 6
        CustomPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel10.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel10.Location = New System.Drawing.Point(828, 0)
        CustomPanel10.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel10.Name = "CustomPanel10"
        CustomPanel10.Size = New System.Drawing.Size(120, 72)
        CustomPanel10.TabIndex = 11
        '
        'LessDecimalBTN
        '
        LessDecimalBTN.Image = CType(resources.GetObject("LessDecimalBTN.Image"), System.Drawing.Image)
        LessDecimalBTN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        LessDecimalBTN.Location = New System.Drawing.Point(66, 7)
        LessDecimalBTN.Name = "LessDecimalBTN"
        LessDecimalBTN.Size = New System.Drawing.Size(45, 45)
        LessDecimalBTN.TabIndex = 13
        LessDecimalBTN.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Label33.AutoSize = True
        Label33.ForeColor = System.Drawing.Color.DimGray
        Label33.Location = New System.Drawing.Point(25, 55)
        Label33.Margin = New System.Windows.Forms.Padding(0)
        Label33.Name = "Label33"
        Label33.Size = New System.Drawing.Size(65, 15)
        Label33.TabIndex = 1
        Label33.Text = "Resolution"
        Label33.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MoreDecimalsBTN
        '
        MoreDecimalsBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        MoreDecimalsBTN.Image = CType(resources.GetObject("MoreDecimalsBTN.Image"), System.Drawing.Image)
        MoreDecimalsBTN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        MoreDecimalsBTN.Location = New System.Drawing.Point(10, 7)
        MoreDecimalsBTN.Name = "MoreDecimalsBTN"
        MoreDecimalsBTN.Size = New System.Drawing.Size(45, 45)
        MoreDecimalsBTN.TabIndex = 12
        MoreDecimalsBTN.UseVisualStyleBackColor = True
        '
        'CustomPanel9
        '
        CustomPanel9.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel9.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel9.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel9.Controls.Add(AverageTXT)
        CustomPanel9.Controls.Add(Label16)
        CustomPanel9.Controls.Add(MulFactorTXT)
        CustomPanel9.Controls.Add(Label27)
        CustomPanel9.Controls.Add(Label26)
        CustomPanel9.Curvature = 6
        CustomPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel9.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel9.Location = New System.Drawing.Point(525, 0)
        CustomPanel9.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel9.Name = "CustomPanel9"
        CustomPanel9.Size = New System.Drawing.Size(197, 72)
        CustomPanel9.TabIndex = 10
        '
        'AverageTXT
        '
        AverageTXT.Location = New System.Drawing.Point(98, 32)
        AverageTXT.Name = "AverageTXT"
        AverageTXT.Size = New System.Drawing.Size(89, 23)
        AverageTXT.TabIndex = 30
        AverageTXT.Text = "0"
        AverageTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label16.AutoSize = True
        Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Label16.Location = New System.Drawing.Point(31, 36)
        Label16.Name = "Label16"
        Label16.Size = New System.Drawing.Size(67, 15)
        Label16.TabIndex = 29
        Label16.Text = "Average [s]"
        Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MulFactorTXT
        '
        MulFactorTXT.Location = New System.Drawing.Point(98, 4)
        MulFactorTXT.Name = "MulFactorTXT"
        MulFactorTXT.Size = New System.Drawing.Size(89, 23)
        MulFactorTXT.TabIndex = 26
        MulFactorTXT.Text = "1"
        MulFactorTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Label27.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label27.AutoSize = True
        Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Label27.Location = New System.Drawing.Point(7, 8)
        Label27.Name = "Label27"
        Label27.Size = New System.Drawing.Size(91, 15)
        Label27.TabIndex = 25
        Label27.Text = "Multiply Factor"
        Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Label26.Anchor = System.Windows.Forms.AnchorStyles.Top
        Label26.AutoSize = True
        Label26.ForeColor = System.Drawing.Color.DimGray
        Label26.Location = New System.Drawing.Point(40, 55)
        Label26.Margin = New System.Windows.Forms.Padding(0)
        Label26.Name = "Label26"
        Label26.Size = New System.Drawing.Size(118, 15)
        Label26.TabIndex = 1
        Label26.Text = "Gain and Smoothing"
        Label26.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel8
        '
        CustomPanel8.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel8.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel8.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel8.Controls.Add(BeamAreaTXT)
        CustomPanel8.Controls.Add(AreaLBL)
        CustomPanel8.Controls.Add(BeamRectWidthTXT)
        CustomPanel8.Controls.Add(BeamRectLengthTXT)
        CustomPanel8.Controls.Add(WidthLBL)
        CustomPanel8.Controls.Add(LengthLBL)
        CustomPanel8.Controls.Add(BeamRectCHBX)
        CustomPanel8.Controls.Add(BeamCircularCHBX)
        CustomPanel8.Controls.Add(DiamLBL)
        CustomPanel8.Controls.Add(Label19)
        CustomPanel8.Controls.Add(Label23)
        CustomPanel8.Controls.Add(BeamCircDiamTXT)
        CustomPanel8.Controls.Add(cm2LBL)
        CustomPanel8.Controls.Add(ShapeContainer1)
        CustomPanel8.Curvature = 6
        CustomPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel8.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel8.Location = New System.Drawing.Point(0, 0)
        CustomPanel8.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel8.Name = "CustomPanel8"
        CustomPanel8.Size = New System.Drawing.Size(525, 72)
        CustomPanel8.TabIndex = 10
        '
        'BeamAreaTXT
        '
        BeamAreaTXT.Enabled = False
        BeamAreaTXT.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BeamAreaTXT.Location = New System.Drawing.Point(417, 16)
        BeamAreaTXT.Name = "BeamAreaTXT"
        BeamAreaTXT.ReadOnly = True
        BeamAreaTXT.Size = New System.Drawing.Size(70, 27)
        BeamAreaTXT.TabIndex = 24
        BeamAreaTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AreaLBL
        '
        AreaLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AreaLBL.AutoSize = True
        AreaLBL.Enabled = False
        AreaLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        AreaLBL.Location = New System.Drawing.Point(376, 22)
        AreaLBL.Name = "AreaLBL"
        AreaLBL.Size = New System.Drawing.Size(41, 15)
        AreaLBL.TabIndex = 23
        AreaLBL.Text = "= Area"
        AreaLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BeamRectWidthTXT
        '
        BeamRectWidthTXT.Enabled = False
        BeamRectWidthTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BeamRectWidthTXT.Location = New System.Drawing.Point(217, 32)
        BeamRectWidthTXT.Name = "BeamRectWidthTXT"
        BeamRectWidthTXT.Size = New System.Drawing.Size(42, 23)
        BeamRectWidthTXT.TabIndex = 18
        BeamRectWidthTXT.Text = "2"
        BeamRectWidthTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BeamRectLengthTXT
        '
        BeamRectLengthTXT.Enabled = False
        BeamRectLengthTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BeamRectLengthTXT.Location = New System.Drawing.Point(332, 32)
        BeamRectLengthTXT.Name = "BeamRectLengthTXT"
        BeamRectLengthTXT.Size = New System.Drawing.Size(42, 23)
        BeamRectLengthTXT.TabIndex = 19
        BeamRectLengthTXT.Text = "2"
        BeamRectLengthTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WidthLBL
        '
        WidthLBL.AutoSize = True
        WidthLBL.Enabled = False
        WidthLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        WidthLBL.Location = New System.Drawing.Point(148, 35)
        WidthLBL.Name = "WidthLBL"
        WidthLBL.Size = New System.Drawing.Size(72, 15)
        WidthLBL.TabIndex = 22
        WidthLBL.Text = "Width [mm]"
        '
        'LengthLBL
        '
        LengthLBL.AutoSize = True
        LengthLBL.Enabled = False
        LengthLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        LengthLBL.Location = New System.Drawing.Point(262, 36)
        LengthLBL.Name = "LengthLBL"
        LengthLBL.Size = New System.Drawing.Size(73, 15)
        LengthLBL.TabIndex = 21
        LengthLBL.Text = "Length [mm]"
        '
        'BeamRectCHBX
        '
        BeamRectCHBX.AutoSize = True
        BeamRectCHBX.Location = New System.Drawing.Point(56, 34)
        BeamRectCHBX.Name = "BeamRectCHBX"
        BeamRectCHBX.Size = New System.Drawing.Size(92, 19)
        BeamRectCHBX.TabIndex = 19
        BeamRectCHBX.Text = "Rectangular"
        BeamRectCHBX.UseVisualStyleBackColor = True
        '
        'BeamCircularCHBX
        '
        BeamCircularCHBX.AutoSize = True
        BeamCircularCHBX.Location = New System.Drawing.Point(56, 7)
        BeamCircularCHBX.Name = "BeamCircularCHBX"
        BeamCircularCHBX.Size = New System.Drawing.Size(71, 19)
        BeamCircularCHBX.TabIndex = 18
        BeamCircularCHBX.Text = "Circular"
        BeamCircularCHBX.UseVisualStyleBackColor = True
        '
        'DiamLBL
        '
        DiamLBL.AutoSize = True
        DiamLBL.Enabled = False
        DiamLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        DiamLBL.Location = New System.Drawing.Point(148, 8)
        DiamLBL.Name = "DiamLBL"
        DiamLBL.Size = New System.Drawing.Size(88, 15)
        DiamLBL.TabIndex = 20
        DiamLBL.Text = "Diameter [mm]"
        '
        'Label19
        '
        Label19.AutoSize = True
        Label19.ForeColor = System.Drawing.Color.DimGray
        Label19.Location = New System.Drawing.Point(250, 55)
        Label19.Margin = New System.Windows.Forms.Padding(0)
        Label19.Name = "Label19"
        Label19.Size = New System.Drawing.Size(32, 15)
        Label19.TabIndex = 0
        Label19.Text = "Area"
        Label19.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label23
        '
        Label23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label23.AutoSize = True
        Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Label23.Location = New System.Drawing.Point(10, 14)
        Label23.Name = "Label23"
        Label23.Size = New System.Drawing.Size(40, 30)
        Label23.TabIndex = 15
        Label23.Text = "Beam" & vbCrLf & "Shape"
        Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BeamCircDiamTXT
        '
        BeamCircDiamTXT.Enabled = False
        BeamCircDiamTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BeamCircDiamTXT.Location = New System.Drawing.Point(242, 4)
        BeamCircDiamTXT.Name = "BeamCircDiamTXT"
        BeamCircDiamTXT.Size = New System.Drawing.Size(132, 23)
        BeamCircDiamTXT.TabIndex = 16
        BeamCircDiamTXT.Text = "2"
        BeamCircDiamTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cm2LBL
        '
        cm2LBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        cm2LBL.AutoSize = True
        cm2LBL.Enabled = False
        cm2LBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        cm2LBL.Location = New System.Drawing.Point(485, 22)
        cm2LBL.Name = "cm2LBL"
        cm2LBL.Size = New System.Drawing.Size(38, 15)
        cm2LBL.TabIndex = 25
        cm2LBL.Text = "[cm2]"
        cm2LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ShapeContainer1
        '
        ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        ShapeContainer1.Name = "ShapeContainer1"
        ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {LineShape1})
        ShapeContainer1.Size = New System.Drawing.Size(525, 72)
        ShapeContainer1.TabIndex = 26
        ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        LineShape1.Name = "LineShape1"
        LineShape1.X1 = 57
        LineShape1.X2 = 374
        LineShape1.Y1 = 29
        LineShape1.Y2 = 29
        '
        'ExtrasTab
        '
        ExtrasTab.BackColor = System.Drawing.SystemColors.Window
        ExtrasTab.Controls.Add(TableLayoutPanel6)
        ExtrasTab.ForeColor = System.Drawing.SystemColors.InfoText
        ExtrasTab.Location = New System.Drawing.Point(4, 24)
        ExtrasTab.Margin = New System.Windows.Forms.Padding(0)
        ExtrasTab.Name = "ExtrasTab"
        ExtrasTab.Size = New System.Drawing.Size(1156, 72)
        ExtrasTab.TabIndex = 3
        ExtrasTab.Text = "Extras"
        '
        'TableLayoutPanel6
        '
        TableLayoutPanel6.ColumnCount = 3
        TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 186.0!))
        TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel6.Controls.Add(CustomPanel14, 2, 0)
        TableLayoutPanel6.Controls.Add(CalibrationPanel, 0, 0)
        TableLayoutPanel6.Controls.Add(CustomPanel20, 1, 0)
        TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel6.Name = "TableLayoutPanel6"
        TableLayoutPanel6.RowCount = 1
        TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel6.Size = New System.Drawing.Size(1156, 72)
        TableLayoutPanel6.TabIndex = 0
        '
        'CustomPanel14
        '
        CustomPanel14.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel14.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel14.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel14.Controls.Add(Label31)
        CustomPanel14.Controls.Add(Label2)
        CustomPanel14.Controls.Add(ComboBox2)
        CustomPanel14.Controls.Add(Button3)
        CustomPanel14.Controls.Add(Informations_BTN)
        CustomPanel14.Controls.Add(Label1)
        CustomPanel14.Curvature = 6
        CustomPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel14.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        CustomPanel14.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel14.Location = New System.Drawing.Point(328, 0)
        CustomPanel14.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel14.Name = "CustomPanel14"
        CustomPanel14.Size = New System.Drawing.Size(828, 72)
        CustomPanel14.TabIndex = 21
        '
        'Label31
        '
        Label31.AutoSize = True
        Label31.ForeColor = System.Drawing.Color.DimGray
        Label31.Location = New System.Drawing.Point(279, 50)
        Label31.Margin = New System.Windows.Forms.Padding(0)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(58, 15)
        Label31.TabIndex = 11
        Label31.Text = "Language"
        Label31.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Label31.Visible = False
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.ForeColor = System.Drawing.Color.DimGray
        Label2.Location = New System.Drawing.Point(183, 55)
        Label2.Margin = New System.Windows.Forms.Padding(0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(39, 15)
        Label2.TabIndex = 13
        Label2.Text = "About"
        Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Label2.Visible = False
        '
        'ComboBox2
        '
        ComboBox2.FormattingEnabled = True
        ComboBox2.Items.AddRange(New Object() {"English"})
        ComboBox2.Location = New System.Drawing.Point(273, 17)
        ComboBox2.Name = "ComboBox2"
        ComboBox2.Size = New System.Drawing.Size(85, 23)
        ComboBox2.TabIndex = 9
        ComboBox2.Text = "English"
        ComboBox2.Visible = False
        '
        'Button3
        '
        Button3.Location = New System.Drawing.Point(30, 7)
        Button3.Name = "Button3"
        Button3.Size = New System.Drawing.Size(69, 35)
        Button3.TabIndex = 12
        Button3.Text = "START..."
        Button3.UseVisualStyleBackColor = True
        Button3.Visible = False
        '
        'Informations_BTN
        '
        Informations_BTN.Location = New System.Drawing.Point(146, 9)
        Informations_BTN.Name = "Informations_BTN"
        Informations_BTN.Size = New System.Drawing.Size(100, 42)
        Informations_BTN.TabIndex = 1
        Informations_BTN.Text = "INFORMATIONS"
        Informations_BTN.UseVisualStyleBackColor = True
        Informations_BTN.Visible = False
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.ForeColor = System.Drawing.Color.DimGray
        Label1.Location = New System.Drawing.Point(8, 55)
        Label1.Margin = New System.Windows.Forms.Padding(0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(124, 15)
        Label1.TabIndex = 11
        Label1.Text = "Coating Saver Wizard"
        Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Label1.Visible = False
        '
        'CalibrationPanel
        '
        CalibrationPanel.BackColor = System.Drawing.Color.LightSteelBlue
        CalibrationPanel.BackColor2 = System.Drawing.Color.LightSteelBlue
        CalibrationPanel.BorderColor = System.Drawing.SystemColors.Window
        CalibrationPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CalibrationPanel.Controls.Add(CalDueCHBX)
        CalibrationPanel.Controls.Add(CalDueLBL)
        CalibrationPanel.Controls.Add(Label22)
        CalibrationPanel.Curvature = 6
        CalibrationPanel.Dock = System.Windows.Forms.DockStyle.Fill
        CalibrationPanel.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CalibrationPanel.Location = New System.Drawing.Point(0, 0)
        CalibrationPanel.Margin = New System.Windows.Forms.Padding(0)
        CalibrationPanel.Name = "CalibrationPanel"
        CalibrationPanel.Size = New System.Drawing.Size(186, 72)
        CalibrationPanel.TabIndex = 20
        '
        'CalDueCHBX
        '
        CalDueCHBX.AutoSize = True
        CalDueCHBX.Location = New System.Drawing.Point(11, 33)
        CalDueCHBX.Name = "CalDueCHBX"
        CalDueCHBX.Size = New System.Drawing.Size(166, 19)
        CalDueCHBX.TabIndex = 13
        CalDueCHBX.Text = "Don't remember me again"
        CalDueCHBX.UseVisualStyleBackColor = True
        '
        'CalDueLBL
        '
        CalDueLBL.AutoSize = True
        CalDueLBL.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CalDueLBL.Location = New System.Drawing.Point(16, 7)
        CalDueLBL.Name = "CalDueLBL"
        CalDueLBL.Size = New System.Drawing.Size(160, 23)
        CalDueLBL.TabIndex = 12
        CalDueLBL.Text = "-------------------------"
        CalDueLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Label22.AutoSize = True
        Label22.ForeColor = System.Drawing.Color.DimGray
        Label22.Location = New System.Drawing.Point(44, 55)
        Label22.Margin = New System.Windows.Forms.Padding(0)
        Label22.Name = "Label22"
        Label22.Size = New System.Drawing.Size(93, 15)
        Label22.TabIndex = 11
        Label22.Text = "Calibration Due"
        Label22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel20
        '
        CustomPanel20.BackColor = System.Drawing.Color.LightSteelBlue
        CustomPanel20.BackColor2 = System.Drawing.Color.LightSteelBlue
        CustomPanel20.BorderColor = System.Drawing.SystemColors.Window
        CustomPanel20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomPanel20.Controls.Add(Label20)
        CustomPanel20.Controls.Add(EEPROMBTN)
        CustomPanel20.Curvature = 6
        CustomPanel20.Dock = System.Windows.Forms.DockStyle.Fill
        CustomPanel20.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        CustomPanel20.Location = New System.Drawing.Point(186, 0)
        CustomPanel20.Margin = New System.Windows.Forms.Padding(0)
        CustomPanel20.Name = "CustomPanel20"
        CustomPanel20.Size = New System.Drawing.Size(142, 72)
        CustomPanel20.TabIndex = 18
        '
        'Label20
        '
        Label20.AutoSize = True
        Label20.ForeColor = System.Drawing.Color.DimGray
        Label20.Location = New System.Drawing.Point(10, 55)
        Label20.Margin = New System.Windows.Forms.Padding(0)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(119, 15)
        Label20.TabIndex = 12
        Label20.Text = "EEPROM Parameters"
        Label20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'EEPROMBTN
        '
        EEPROMBTN.Location = New System.Drawing.Point(31, 6)
        EEPROMBTN.Name = "EEPROMBTN"
        EEPROMBTN.Size = New System.Drawing.Size(75, 42)
        EEPROMBTN.TabIndex = 0
        EEPROMBTN.Text = "EEPROM"
        EEPROMBTN.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        SplitContainer1.BackColor = System.Drawing.Color.Transparent
        SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        SplitContainer1.IsSplitterFixed = True
        SplitContainer1.Location = New System.Drawing.Point(0, 100)
        SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        SplitContainer1.Name = "SplitContainer1"
        SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        SplitContainer1.Panel1.Controls.Add(TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        SplitContainer1.Panel2.Controls.Add(PanelCOOL)
        SplitContainer1.Panel2.Controls.Add(ToolStrip1)
        SplitContainer1.Panel2.Controls.Add(ReadingEEPROMProgBar)
        SplitContainer1.Panel2.Controls.Add(ReadingEEPROMLBL)
        SplitContainer1.Size = New System.Drawing.Size(1164, 559)
        SplitContainer1.SplitterDistance = 80
        SplitContainer1.SplitterWidth = 1
        SplitContainer1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 310.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(1164, 80)
        TableLayoutPanel1.TabIndex = 0
        '
        'PanelCOOL
        '
        PanelCOOL.Controls.Add(COOL_LBL)
        PanelCOOL.Dock = System.Windows.Forms.DockStyle.Fill
        PanelCOOL.Location = New System.Drawing.Point(0, 0)
        PanelCOOL.Name = "PanelCOOL"
        PanelCOOL.Size = New System.Drawing.Size(1164, 453)
        PanelCOOL.TabIndex = 7
        PanelCOOL.Visible = False
        '
        'COOL_LBL
        '
        COOL_LBL.Dock = System.Windows.Forms.DockStyle.Fill
        COOL_LBL.Font = New System.Drawing.Font("Calibri", 140.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        COOL_LBL.ForeColor = System.Drawing.Color.Red
        COOL_LBL.Location = New System.Drawing.Point(0, 0)
        COOL_LBL.Name = "COOL_LBL"
        COOL_LBL.Size = New System.Drawing.Size(1164, 453)
        COOL_LBL.TabIndex = 5
        COOL_LBL.Text = "COOL HEAD!"
        COOL_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        ToolStrip1.BackColor = System.Drawing.Color.LightSteelBlue
        ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {MulFactorLBL, ToolStripSeparator1, AccStatusLBL, ToolStripSeparator3, LambdaTXT, ToolStripSeparator5, AverageLBL, ToolStripSeparator2, StatSavingLBL, ToolStripSeparator4, LogSavingLBL, ToolStripLabel1, CalDueExpiredLBL})
        ToolStrip1.Location = New System.Drawing.Point(0, 453)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        ToolStrip1.Size = New System.Drawing.Size(1164, 25)
        ToolStrip1.TabIndex = 3
        ToolStrip1.Text = "ToolStrip1"
        '
        'MulFactorLBL
        '
        MulFactorLBL.BackColor = System.Drawing.Color.LightSteelBlue
        MulFactorLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        MulFactorLBL.ForeColor = System.Drawing.Color.Black
        MulFactorLBL.Margin = New System.Windows.Forms.Padding(0)
        MulFactorLBL.MaxLength = 130
        MulFactorLBL.Name = "MulFactorLBL"
        MulFactorLBL.ReadOnly = True
        MulFactorLBL.Size = New System.Drawing.Size(120, 25)
        MulFactorLBL.Text = "Scale Factor: --"
        MulFactorLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'AccStatusLBL
        '
        AccStatusLBL.BackColor = System.Drawing.Color.LightSteelBlue
        AccStatusLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AccStatusLBL.ForeColor = System.Drawing.Color.Black
        AccStatusLBL.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        AccStatusLBL.MaxLength = 130
        AccStatusLBL.Name = "AccStatusLBL"
        AccStatusLBL.ReadOnly = True
        AccStatusLBL.Size = New System.Drawing.Size(195, 25)
        AccStatusLBL.Text = "Response Time:  ----"
        AccStatusLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator3
        '
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'LambdaTXT
        '
        LambdaTXT.BackColor = System.Drawing.Color.LightSteelBlue
        LambdaTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LambdaTXT.ForeColor = System.Drawing.Color.Black
        LambdaTXT.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        LambdaTXT.MaxLength = 130
        LambdaTXT.Name = "LambdaTXT"
        LambdaTXT.ReadOnly = True
        LambdaTXT.Size = New System.Drawing.Size(145, 25)
        LambdaTXT.Text = "Wavelength: ----nm "
        LambdaTXT.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator5
        '
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'AverageLBL
        '
        AverageLBL.BackColor = System.Drawing.Color.LightSteelBlue
        AverageLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AverageLBL.ForeColor = System.Drawing.Color.Black
        AverageLBL.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        AverageLBL.MaxLength = 130
        AverageLBL.Name = "AverageLBL"
        AverageLBL.ReadOnly = True
        AverageLBL.Size = New System.Drawing.Size(100, 25)
        AverageLBL.Text = "Average: -- s"
        AverageLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        AverageLBL.Visible = False
        '
        'ToolStripSeparator2
        '
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        ToolStripSeparator2.Visible = False
        '
        'StatSavingLBL
        '
        StatSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        StatSavingLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        StatSavingLBL.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        StatSavingLBL.MaxLength = 130
        StatSavingLBL.Name = "StatSavingLBL"
        StatSavingLBL.ReadOnly = True
        StatSavingLBL.Size = New System.Drawing.Size(120, 25)
        StatSavingLBL.Text = "Saving Statistics..."
        StatSavingLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        StatSavingLBL.Visible = False
        '
        'ToolStripSeparator4
        '
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        ToolStripSeparator4.Visible = False
        '
        'LogSavingLBL
        '
        LogSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        LogSavingLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LogSavingLBL.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        LogSavingLBL.MaxLength = 130
        LogSavingLBL.Name = "LogSavingLBL"
        LogSavingLBL.ReadOnly = True
        LogSavingLBL.Size = New System.Drawing.Size(120, 25)
        LogSavingLBL.Text = "Saving Samples..."
        LogSavingLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        LogSavingLBL.Visible = False
        '
        'ToolStripLabel1
        '
        ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        ToolStripLabel1.Image = My.Resources.Resources.LP_Logo
        ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        ToolStripLabel1.Margin = New System.Windows.Forms.Padding(0)
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New System.Drawing.Size(98, 25)
        ToolStripLabel1.Text = "ToolStripLabel1"
        '
        'CalDueExpiredLBL
        '
        CalDueExpiredLBL.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        CalDueExpiredLBL.BackColor = System.Drawing.Color.FromArgb(247, 156, 66)
        CalDueExpiredLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CalDueExpiredLBL.Margin = New System.Windows.Forms.Padding(0)
        CalDueExpiredLBL.MaxLength = 130
        CalDueExpiredLBL.Name = "CalDueExpiredLBL"
        CalDueExpiredLBL.ReadOnly = True
        CalDueExpiredLBL.Size = New System.Drawing.Size(130, 25)
        CalDueExpiredLBL.Text = "Calibration Expired"
        CalDueExpiredLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        CalDueExpiredLBL.Visible = False
        '
        'ReadingEEPROMProgBar
        '
        ReadingEEPROMProgBar.Location = New System.Drawing.Point(234, 124)
        ReadingEEPROMProgBar.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        ReadingEEPROMProgBar.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        ReadingEEPROMProgBar.Name = "ReadingEEPROMProgBar"
        ReadingEEPROMProgBar.ProgressBarColor = System.Drawing.Color.LimeGreen
        ReadingEEPROMProgBar.Size = New System.Drawing.Size(696, 64)
        ReadingEEPROMProgBar.TabIndex = 2
        ReadingEEPROMProgBar.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ReadingEEPROMLBL
        '
        ReadingEEPROMLBL.Anchor = System.Windows.Forms.AnchorStyles.Top
        ReadingEEPROMLBL.Font = New System.Drawing.Font("Calibri", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ReadingEEPROMLBL.Location = New System.Drawing.Point(450, 82)
        ReadingEEPROMLBL.Name = "ReadingEEPROMLBL"
        ReadingEEPROMLBL.Size = New System.Drawing.Size(265, 39)
        ReadingEEPROMLBL.TabIndex = 1
        ReadingEEPROMLBL.Text = "Reading EEPROM..."
        ReadingEEPROMLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerAcquisition
        '
        TimerAcquisition.Interval = 120
        '
        'SavingStatBlinkingTimer
        '
        SavingStatBlinkingTimer.Interval = 1000
        '
        'SavingLogBlinkingTimer
        '
        SavingLogBlinkingTimer.Interval = 1000
        '
        'FitAcquisitionTimer
        '
        FitAcquisitionTimer.Interval = 500
        '
        'TimerStart
        '
        TimerStart.Interval = 500
        '
        'OpenLoggedDataDialog
        '
        OpenLoggedDataDialog.Filter = "TXT Files (*.txt*)|*.txt"
        OpenLoggedDataDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        OpenLoggedDataDialog.ReadOnlyChecked = True
        OpenLoggedDataDialog.Title = "Open logged data file"
        '
        'PcPlugV2Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1164, 659)
        Me.Controls.Add(MainContainer)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PcPlugV2Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        MainContainer.ResumeLayout(False)
        MainTabCTRL.ResumeLayout(False)
        MeasureTab.ResumeLayout(False)
        TableLayoutPanel3.ResumeLayout(False)
        CustomPanel21.ResumeLayout(False)
        CustomPanel21.PerformLayout()
        CustomPanel6.ResumeLayout(False)
        CustomPanel6.PerformLayout()
        CustomPanel17.ResumeLayout(False)
        CustomPanel16.ResumeLayout(False)
        CustomPanel16.PerformLayout()
        CustomPanel1.ResumeLayout(False)
        CustomPanel1.PerformLayout()
        CustomPanel4.ResumeLayout(False)
        CustomPanel4.PerformLayout()
        CustomPanel2.ResumeLayout(False)
        CustomPanel2.PerformLayout()
        CustomPanel5.ResumeLayout(False)
        CustomPanel5.PerformLayout()
        StatLogTab.ResumeLayout(False)
        TableLayoutPanel5.ResumeLayout(False)
        CustomPanel15.ResumeLayout(False)
        CustomPanel15.PerformLayout()
        CustomPanel3.ResumeLayout(False)
        CustomPanel3.PerformLayout()
        CustomPanel7.ResumeLayout(False)
        CustomPanel7.PerformLayout()
        CustomPanel18.ResumeLayout(False)
        CustomPanel18.PerformLayout()
        AdvancedTab.ResumeLayout(False)
        TableLayoutPanel4.ResumeLayout(False)
        CustomPanel12.ResumeLayout(False)
        CustomPanel12.PerformLayout()
        CustomPanel10.ResumeLayout(False)
        CustomPanel10.PerformLayout()
        CustomPanel9.ResumeLayout(False)
        CustomPanel9.PerformLayout()
        CustomPanel8.ResumeLayout(False)
        CustomPanel8.PerformLayout()
        ExtrasTab.ResumeLayout(False)
        TableLayoutPanel6.ResumeLayout(False)
        CustomPanel14.ResumeLayout(False)
        CustomPanel14.PerformLayout()
        CalibrationPanel.ResumeLayout(False)
        CalibrationPanel.PerformLayout()
        CustomPanel20.ResumeLayout(False)
        CustomPanel20.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        SplitContainer1.Panel2.PerformLayout()
        CType(SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        PanelCOOL.ResumeLayout(False)
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
