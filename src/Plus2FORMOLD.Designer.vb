Partial Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Plus2FORMOLD))
        Me.ReadingEEPROMLBL = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelCOOL = New System.Windows.Forms.Panel()
        Me.COOL_LBL = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.MulFactorLBL = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AccStatusLBL = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.LambdaTXT = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AverageLBL = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatSavingLBL = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LogSavingLBL = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ReadingEEPROMProgBar = New CustomProgressBar()
        Me.TimerAcquisition = New System.Windows.Forms.Timer(Me.components)
        Me.SavingStatBlinkingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SavingLogBlinkingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FitAcquisitionTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TableMainContainer = New System.Windows.Forms.TableLayoutPanel()
        Me.MainTabCTRL = New System.Windows.Forms.TabControl()
        Me.MeasureTab = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.CustomPanel21 = New CustomPanelControl.CustomPanel()
        Me.OffSetCHKBX = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CustomPanel6 = New CustomPanelControl.CustomPanel()
        Me.FitCHBX = New System.Windows.Forms.CheckBox()
        Me.EnergyCHBX = New System.Windows.Forms.CheckBox()
        Me.PowerCHBX = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CustomPanel17 = New CustomPanelControl.CustomPanel()
        Me.BarsCHKBX = New System.Windows.Forms.CheckBox()
        Me.CustomPanel16 = New CustomPanelControl.CustomPanel()
        Me.SetLimitsCHBX = New System.Windows.Forms.CheckBox()
        Me.LimitsMINTXT = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LimitsMaxTXT = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CustomPanel1 = New CustomPanelControl.CustomPanel()
        Me.RangeAuto = New System.Windows.Forms.CheckBox()
        Me.Range100 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Range1 = New System.Windows.Forms.CheckBox()
        Me.Range10 = New System.Windows.Forms.CheckBox()
        Me.CustomPanel4 = New CustomPanelControl.CustomPanel()
        Me.LambdaLBL = New System.Windows.Forms.Label()
        Me.SelectLambdaBTN = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CustomPanel2 = New CustomPanelControl.CustomPanel()
        Me.ZeroADCBTN = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CustomPanel5 = New CustomPanelControl.CustomPanel()
        Me.NeedleCHKBX = New System.Windows.Forms.CheckBox()
        Me.TrendCHKBX = New System.Windows.Forms.CheckBox()
        Me.NumberCHKBX = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.StatLogTab = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.CustomPanel22 = New CustomPanelControl.CustomPanel()
        Me.CustomPanel15 = New CustomPanelControl.CustomPanel()
        Me.StatSecTXT = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.StatHoursTXT = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.StatMinTXT = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.StatSaveBTN = New System.Windows.Forms.Button()
        Me.ResetStatBTN = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.StatModeCMB = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.CustomPanel3 = New CustomPanelControl.CustomPanel()
        Me.LogTimedCHBX = New System.Windows.Forms.CheckBox()
        Me.TDLogSecondsTXT = New System.Windows.Forms.TextBox()
        Me.SaveLogBTN = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LogSecondsTXT = New System.Windows.Forms.TextBox()
        Me.TDLogHoursTXT = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LogHoursTXT = New System.Windows.Forms.TextBox()
        Me.TDLogMinutesTXT = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.LogMinutesTXT = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CustomPanel7 = New CustomPanelControl.CustomPanel()
        Me.ScreenShotBTN = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CustomPanel18 = New CustomPanelControl.CustomPanel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LoadLoggedDataBTN = New System.Windows.Forms.Button()
        Me.AdvancedTab = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.CustomPanel19 = New CustomPanelControl.CustomPanel()
        Me.CustomPanel12 = New CustomPanelControl.CustomPanel()
        Me.AccAccCHBX = New System.Windows.Forms.CheckBox()
        Me.AccNaturalCHBX = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CustomPanel10 = New CustomPanelControl.CustomPanel()
        Me.LessDecimalBTN = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.MoreDecimalsBTN = New System.Windows.Forms.Button()
        Me.CustomPanel9 = New CustomPanelControl.CustomPanel()
        Me.AverageTXT = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.MulFactorTXT = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CustomPanel8 = New CustomPanelControl.CustomPanel()
        Me.BeamAreaTXT = New System.Windows.Forms.TextBox()
        Me.AreaLBL = New System.Windows.Forms.Label()
        Me.BeamRectWidthTXT = New System.Windows.Forms.TextBox()
        Me.BeamRectLengthTXT = New System.Windows.Forms.TextBox()
        Me.WidthLBL = New System.Windows.Forms.Label()
        Me.LengthLBL = New System.Windows.Forms.Label()
        Me.BeamRectCHBX = New System.Windows.Forms.CheckBox()
        Me.BeamCircularCHBX = New System.Windows.Forms.CheckBox()
        Me.DiamLBL = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.BeamCircDiamTXT = New System.Windows.Forms.TextBox()
        Me.cm2LBL = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ExtrasTab = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.CustomPanel14 = New CustomPanelControl.CustomPanel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Informations_BTN = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CalibrationPanel = New CustomPanelControl.CustomPanel()
        Me.CalDueCHBX = New System.Windows.Forms.CheckBox()
        Me.CalDueLBL = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CustomPanel20 = New CustomPanelControl.CustomPanel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.EEPROMBTN = New System.Windows.Forms.Button()
        Me.OpenLoggedDataDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.PanelCOOL.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableMainContainer.SuspendLayout()
        Me.MainTabCTRL.SuspendLayout()
        Me.MeasureTab.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.CustomPanel21.SuspendLayout()
        Me.CustomPanel6.SuspendLayout()
        Me.CustomPanel17.SuspendLayout()
        Me.CustomPanel16.SuspendLayout()
        Me.CustomPanel1.SuspendLayout()
        Me.CustomPanel4.SuspendLayout()
        Me.CustomPanel2.SuspendLayout()
        Me.CustomPanel5.SuspendLayout()
        Me.StatLogTab.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.CustomPanel15.SuspendLayout()
        Me.CustomPanel3.SuspendLayout()
        Me.CustomPanel7.SuspendLayout()
        Me.CustomPanel18.SuspendLayout()
        Me.AdvancedTab.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.CustomPanel12.SuspendLayout()
        Me.CustomPanel10.SuspendLayout()
        Me.CustomPanel9.SuspendLayout()
        Me.CustomPanel8.SuspendLayout()
        Me.ExtrasTab.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.CustomPanel14.SuspendLayout()
        Me.CalibrationPanel.SuspendLayout()
        Me.CustomPanel20.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReadingEEPROMLBL
        '
        Me.ReadingEEPROMLBL.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ReadingEEPROMLBL.Font = New System.Drawing.Font("Calibri", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReadingEEPROMLBL.Location = New System.Drawing.Point(450, 82)
        Me.ReadingEEPROMLBL.Name = "ReadingEEPROMLBL"
        Me.ReadingEEPROMLBL.Size = New System.Drawing.Size(265, 39)
        Me.ReadingEEPROMLBL.TabIndex = 1
        Me.ReadingEEPROMLBL.Text = "Reading EEPROM..."
        Me.ReadingEEPROMLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 100)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelCOOL)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ReadingEEPROMProgBar)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ReadingEEPROMLBL)
        Me.SplitContainer1.Size = New System.Drawing.Size(1164, 559)
        Me.SplitContainer1.SplitterDistance = 80
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 310.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1164, 80)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'PanelCOOL
        '
        Me.PanelCOOL.Controls.Add(Me.COOL_LBL)
        Me.PanelCOOL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCOOL.Location = New System.Drawing.Point(0, 0)
        Me.PanelCOOL.Name = "PanelCOOL"
        Me.PanelCOOL.Size = New System.Drawing.Size(1164, 453)
        Me.PanelCOOL.TabIndex = 7
        Me.PanelCOOL.Visible = False
        '
        'COOL_LBL
        '
        Me.COOL_LBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.COOL_LBL.Font = New System.Drawing.Font("Calibri", 140.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COOL_LBL.ForeColor = System.Drawing.Color.Red
        Me.COOL_LBL.Location = New System.Drawing.Point(0, 0)
        Me.COOL_LBL.Name = "COOL_LBL"
        Me.COOL_LBL.Size = New System.Drawing.Size(1164, 453)
        Me.COOL_LBL.TabIndex = 5
        Me.COOL_LBL.Text = "COOL HEAD!"
        Me.COOL_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MulFactorLBL, Me.ToolStripSeparator1, Me.AccStatusLBL, Me.ToolStripSeparator3, Me.LambdaTXT, Me.ToolStripSeparator2, Me.AverageLBL, Me.ToolStripSeparator5, Me.StatSavingLBL, Me.ToolStripSeparator4, Me.LogSavingLBL, Me.ToolStripLabel1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 453)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1164, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'MulFactorLBL
        '
        Me.MulFactorLBL.AutoSize = False
        Me.MulFactorLBL.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MulFactorLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MulFactorLBL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MulFactorLBL.Margin = New System.Windows.Forms.Padding(0)
        Me.MulFactorLBL.MaxLength = 130
        Me.MulFactorLBL.Name = "MulFactorLBL"
        Me.MulFactorLBL.ReadOnly = True
        Me.MulFactorLBL.Size = New System.Drawing.Size(120, 23)
        Me.MulFactorLBL.Text = "Scale Factor: --"
        Me.MulFactorLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'AccStatusLBL
        '
        Me.AccStatusLBL.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AccStatusLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccStatusLBL.MaxLength = 130
        Me.AccStatusLBL.Name = "AccStatusLBL"
        Me.AccStatusLBL.ReadOnly = True
        Me.AccStatusLBL.Size = New System.Drawing.Size(195, 25)
        Me.AccStatusLBL.Text = "Response Time:  .... "
        Me.AccStatusLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'LambdaTXT
        '
        Me.LambdaTXT.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LambdaTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LambdaTXT.MaxLength = 130
        Me.LambdaTXT.Name = "LambdaTXT"
        Me.LambdaTXT.ReadOnly = True
        Me.LambdaTXT.Size = New System.Drawing.Size(145, 25)
        Me.LambdaTXT.Text = "Wavelength: ----nm "
        Me.LambdaTXT.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'AverageLBL
        '
        Me.AverageLBL.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AverageLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AverageLBL.MaxLength = 130
        Me.AverageLBL.Name = "AverageLBL"
        Me.AverageLBL.ReadOnly = True
        Me.AverageLBL.Size = New System.Drawing.Size(100, 25)
        Me.AverageLBL.Text = "Average: -- s"
        Me.AverageLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AverageLBL.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator5.Visible = False
        '
        'StatSavingLBL
        '
        Me.StatSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        Me.StatSavingLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatSavingLBL.MaxLength = 130
        Me.StatSavingLBL.Name = "StatSavingLBL"
        Me.StatSavingLBL.ReadOnly = True
        Me.StatSavingLBL.Size = New System.Drawing.Size(120, 25)
        Me.StatSavingLBL.Text = "Saving Statistics..."
        Me.StatSavingLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatSavingLBL.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator4.Visible = False
        '
        'LogSavingLBL
        '
        Me.LogSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LogSavingLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogSavingLBL.MaxLength = 130
        Me.LogSavingLBL.Name = "LogSavingLBL"
        Me.LogSavingLBL.ReadOnly = True
        Me.LogSavingLBL.Size = New System.Drawing.Size(120, 25)
        Me.LogSavingLBL.Text = "Saving Samples..."
        Me.LogSavingLBL.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.LogSavingLBL.Visible = False
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(98, 25)
        Me.ToolStripLabel1.Text = "ToolStripLabel1"
        '
        'ReadingEEPROMProgBar
        '
        Me.ReadingEEPROMProgBar.Location = New System.Drawing.Point(234, 124)
        Me.ReadingEEPROMProgBar.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ReadingEEPROMProgBar.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ReadingEEPROMProgBar.Name = "ReadingEEPROMProgBar"
        Me.ReadingEEPROMProgBar.ProgressBarColor = System.Drawing.Color.LimeGreen
        Me.ReadingEEPROMProgBar.Size = New System.Drawing.Size(696, 64)
        Me.ReadingEEPROMProgBar.TabIndex = 2
        Me.ReadingEEPROMProgBar.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TimerAcquisition
        '
        Me.TimerAcquisition.Interval = 120
        '
        'SavingStatBlinkingTimer
        '
        Me.SavingStatBlinkingTimer.Interval = 1000
        '
        'SavingLogBlinkingTimer
        '
        Me.SavingLogBlinkingTimer.Interval = 1000
        '
        'FitAcquisitionTimer
        '
        Me.FitAcquisitionTimer.Interval = 500
        '
        'TableMainContainer
        '
        Me.TableMainContainer.ColumnCount = 1
        Me.TableMainContainer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableMainContainer.Controls.Add(Me.MainTabCTRL, 0, 0)
        Me.TableMainContainer.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableMainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableMainContainer.Location = New System.Drawing.Point(0, 0)
        Me.TableMainContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.TableMainContainer.Name = "TableMainContainer"
        Me.TableMainContainer.RowCount = 2
        Me.TableMainContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableMainContainer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableMainContainer.Size = New System.Drawing.Size(1164, 659)
        Me.TableMainContainer.TabIndex = 1
        '
        'MainTabCTRL
        '
        Me.MainTabCTRL.Controls.Add(Me.MeasureTab)
        Me.MainTabCTRL.Controls.Add(Me.StatLogTab)
        Me.MainTabCTRL.Controls.Add(Me.AdvancedTab)
        Me.MainTabCTRL.Controls.Add(Me.ExtrasTab)
        Me.MainTabCTRL.Enabled = False
        Me.MainTabCTRL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainTabCTRL.Location = New System.Drawing.Point(0, 0)
        Me.MainTabCTRL.Margin = New System.Windows.Forms.Padding(0)
        Me.MainTabCTRL.Name = "MainTabCTRL"
        Me.MainTabCTRL.Padding = New System.Drawing.Point(0, 0)
        Me.MainTabCTRL.SelectedIndex = 0
        Me.MainTabCTRL.Size = New System.Drawing.Size(1164, 100)
        Me.MainTabCTRL.TabIndex = 8
        '
        'MeasureTab
        '
        Me.MeasureTab.BackColor = System.Drawing.SystemColors.Window
        Me.MeasureTab.Controls.Add(Me.TableLayoutPanel3)
        Me.MeasureTab.Location = New System.Drawing.Point(4, 24)
        Me.MeasureTab.Margin = New System.Windows.Forms.Padding(0)
        Me.MeasureTab.Name = "MeasureTab"
        Me.MeasureTab.Size = New System.Drawing.Size(1156, 72)
        Me.MeasureTab.TabIndex = 1
        Me.MeasureTab.Text = "Measure"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 8
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 141.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 168.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 182.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 213.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel21, 5, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel6, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel17, 7, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel16, 6, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel1, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel4, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel2, 4, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.CustomPanel5, 3, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1156, 72)
        Me.TableLayoutPanel3.TabIndex = 3
        '
        'CustomPanel21
        '
        Me.CustomPanel21.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel21.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel21.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel21.Controls.Add(Me.OffSetCHKBX)
        Me.CustomPanel21.Controls.Add(Me.Label21)
        Me.CustomPanel21.Curvature = 6
        Me.CustomPanel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel21.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel21.Location = New System.Drawing.Point(789, 0)
        Me.CustomPanel21.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel21.Name = "CustomPanel21"
        Me.CustomPanel21.Size = New System.Drawing.Size(74, 72)
        Me.CustomPanel21.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CustomPanel21, "Enables to introduce an " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "offset level in a measurement.")
        '
        'OffSetCHKBX
        '
        Me.OffSetCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.OffSetCHKBX.Location = New System.Drawing.Point(6, 10)
        Me.OffSetCHKBX.Name = "OffSetCHKBX"
        Me.OffSetCHKBX.Size = New System.Drawing.Size(62, 38)
        Me.OffSetCHKBX.TabIndex = 14
        Me.OffSetCHKBX.Text = "OFFSET"
        Me.OffSetCHKBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OffSetCHKBX.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.DimGray
        Me.Label21.Location = New System.Drawing.Point(15, 56)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 15)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Offset"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label21, "Enables to introduce an " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "offset level in a measurement.")
        '
        'CustomPanel6
        '
        Me.CustomPanel6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel6.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel6.Controls.Add(Me.FitCHBX)
        Me.CustomPanel6.Controls.Add(Me.EnergyCHBX)
        Me.CustomPanel6.Controls.Add(Me.PowerCHBX)
        Me.CustomPanel6.Controls.Add(Me.Label13)
        Me.CustomPanel6.Curvature = 6
        Me.CustomPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel6.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel6.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel6.Name = "CustomPanel6"
        Me.CustomPanel6.Size = New System.Drawing.Size(141, 72)
        Me.CustomPanel6.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.CustomPanel6, "Enables the selection of  Power, Energy  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or FIT measurements mode (if a" & _
        "vailable) , " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "displaying data in Watt or Joule units")
        '
        'FitCHBX
        '
        Me.FitCHBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.FitCHBX.Location = New System.Drawing.Point(7, 10)
        Me.FitCHBX.Name = "FitCHBX"
        Me.FitCHBX.Size = New System.Drawing.Size(60, 41)
        Me.FitCHBX.TabIndex = 8
        Me.FitCHBX.Text = "FIT"
        Me.FitCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FitCHBX.UseVisualStyleBackColor = True
        Me.FitCHBX.Visible = False
        '
        'EnergyCHBX
        '
        Me.EnergyCHBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.EnergyCHBX.Location = New System.Drawing.Point(69, 10)
        Me.EnergyCHBX.Name = "EnergyCHBX"
        Me.EnergyCHBX.Size = New System.Drawing.Size(60, 41)
        Me.EnergyCHBX.TabIndex = 7
        Me.EnergyCHBX.Text = "ENERGY"
        Me.EnergyCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.EnergyCHBX.UseVisualStyleBackColor = True
        '
        'PowerCHBX
        '
        Me.PowerCHBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.PowerCHBX.Location = New System.Drawing.Point(7, 10)
        Me.PowerCHBX.Name = "PowerCHBX"
        Me.PowerCHBX.Size = New System.Drawing.Size(58, 41)
        Me.PowerCHBX.TabIndex = 6
        Me.PowerCHBX.Text = "POWER"
        Me.PowerCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PowerCHBX.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.DimGray
        Me.Label13.Location = New System.Drawing.Point(10, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(116, 15)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Measurement Mode"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label13, "Enables the selection of  Power, Energy  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or FIT measurements mode (if a" & _
        "vailable) , " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "displaying data in Watt or Joule units")
        '
        'CustomPanel17
        '
        Me.CustomPanel17.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel17.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel17.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel17.Controls.Add(Me.BarsCHKBX)
        Me.CustomPanel17.Curvature = 6
        Me.CustomPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel17.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel17.Location = New System.Drawing.Point(1076, 0)
        Me.CustomPanel17.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel17.Name = "CustomPanel17"
        Me.CustomPanel17.Size = New System.Drawing.Size(80, 72)
        Me.CustomPanel17.TabIndex = 13
        '
        'BarsCHKBX
        '
        Me.BarsCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.BarsCHKBX.Image = CType(resources.GetObject("BarsCHKBX.Image"), System.Drawing.Image)
        Me.BarsCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BarsCHKBX.Location = New System.Drawing.Point(19, 3)
        Me.BarsCHKBX.Name = "BarsCHKBX"
        Me.BarsCHKBX.Size = New System.Drawing.Size(50, 55)
        Me.BarsCHKBX.TabIndex = 9
        Me.BarsCHKBX.Text = vbCrLf & "Bars"
        Me.BarsCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BarsCHKBX.UseVisualStyleBackColor = True
        Me.BarsCHKBX.Visible = False
        '
        'CustomPanel16
        '
        Me.CustomPanel16.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel16.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel16.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel16.Controls.Add(Me.SetLimitsCHBX)
        Me.CustomPanel16.Controls.Add(Me.LimitsMINTXT)
        Me.CustomPanel16.Controls.Add(Me.Label15)
        Me.CustomPanel16.Controls.Add(Me.LimitsMaxTXT)
        Me.CustomPanel16.Controls.Add(Me.Label14)
        Me.CustomPanel16.Controls.Add(Me.Label10)
        Me.CustomPanel16.Curvature = 6
        Me.CustomPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel16.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel16.Location = New System.Drawing.Point(863, 0)
        Me.CustomPanel16.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel16.Name = "CustomPanel16"
        Me.CustomPanel16.Size = New System.Drawing.Size(213, 72)
        Me.CustomPanel16.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.CustomPanel16, "Enables to set power or energy limits to control" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the measurement process. If measur" & _
        "ed value is " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "above or below limits an alarm is " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "displayed/recorded.")
        '
        'SetLimitsCHBX
        '
        Me.SetLimitsCHBX.AutoSize = True
        Me.SetLimitsCHBX.Location = New System.Drawing.Point(10, 19)
        Me.SetLimitsCHBX.Name = "SetLimitsCHBX"
        Me.SetLimitsCHBX.Size = New System.Drawing.Size(78, 19)
        Me.SetLimitsCHBX.TabIndex = 6
        Me.SetLimitsCHBX.Text = "Set Limits"
        Me.SetLimitsCHBX.UseVisualStyleBackColor = True
        '
        'LimitsMINTXT
        '
        Me.LimitsMINTXT.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimitsMINTXT.Location = New System.Drawing.Point(127, 33)
        Me.LimitsMINTXT.Name = "LimitsMINTXT"
        Me.LimitsMINTXT.Size = New System.Drawing.Size(78, 26)
        Me.LimitsMINTXT.TabIndex = 5
        Me.LimitsMINTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(90, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 15)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Min"
        '
        'LimitsMaxTXT
        '
        Me.LimitsMaxTXT.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimitsMaxTXT.Location = New System.Drawing.Point(127, 6)
        Me.LimitsMaxTXT.Name = "LimitsMaxTXT"
        Me.LimitsMaxTXT.Size = New System.Drawing.Size(78, 26)
        Me.LimitsMaxTXT.TabIndex = 3
        Me.LimitsMaxTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(90, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 15)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Max"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.DimGray
        Me.Label10.Location = New System.Drawing.Point(77, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 15)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Process"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label10, "Enables to set power or energy limits to control" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the measurement process. If measur" & _
        "ed value is " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "above or below limits an alarm is " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "displayed/recorded.")
        '
        'CustomPanel1
        '
        Me.CustomPanel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel1.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel1.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel1.Controls.Add(Me.RangeAuto)
        Me.CustomPanel1.Controls.Add(Me.Range100)
        Me.CustomPanel1.Controls.Add(Me.Label5)
        Me.CustomPanel1.Controls.Add(Me.Range1)
        Me.CustomPanel1.Controls.Add(Me.Range10)
        Me.CustomPanel1.Curvature = 6
        Me.CustomPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel1.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel1.Location = New System.Drawing.Point(141, 0)
        Me.CustomPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel1.Name = "CustomPanel1"
        Me.CustomPanel1.Size = New System.Drawing.Size(220, 72)
        Me.CustomPanel1.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.CustomPanel1, "Enables the selection of up to four different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " full scale ranges (depending o" & _
        "n the electronics )" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to increase the measurement resolution .")
        '
        'RangeAuto
        '
        Me.RangeAuto.AutoSize = True
        Me.RangeAuto.Location = New System.Drawing.Point(107, 40)
        Me.RangeAuto.Name = "RangeAuto"
        Me.RangeAuto.Size = New System.Drawing.Size(51, 19)
        Me.RangeAuto.TabIndex = 4
        Me.RangeAuto.Text = "Auto"
        Me.RangeAuto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RangeAuto.UseVisualStyleBackColor = True
        '
        'Range100
        '
        Me.Range100.Location = New System.Drawing.Point(8, 1)
        Me.Range100.Margin = New System.Windows.Forms.Padding(0)
        Me.Range100.Name = "Range100"
        Me.Range100.Size = New System.Drawing.Size(93, 35)
        Me.Range100.TabIndex = 1
        Me.Range100.Text = "------"
        Me.Range100.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(62, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Full Scale Range"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label5, "Enables the selection of up to four different" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " full scale ranges (depending o" & _
        "n the electronics )" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to increase the measurement resolution.")
        '
        'Range1
        '
        Me.Range1.Location = New System.Drawing.Point(8, 32)
        Me.Range1.Name = "Range1"
        Me.Range1.Size = New System.Drawing.Size(99, 35)
        Me.Range1.TabIndex = 3
        Me.Range1.Text = "------"
        Me.Range1.UseVisualStyleBackColor = True
        '
        'Range10
        '
        Me.Range10.Location = New System.Drawing.Point(107, 1)
        Me.Range10.Name = "Range10"
        Me.Range10.Size = New System.Drawing.Size(93, 35)
        Me.Range10.TabIndex = 2
        Me.Range10.Text = "------"
        Me.Range10.UseVisualStyleBackColor = True
        '
        'CustomPanel4
        '
        Me.CustomPanel4.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel4.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel4.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel4.Controls.Add(Me.LambdaLBL)
        Me.CustomPanel4.Controls.Add(Me.SelectLambdaBTN)
        Me.CustomPanel4.Controls.Add(Me.Label18)
        Me.CustomPanel4.Controls.Add(Me.Label11)
        Me.CustomPanel4.Curvature = 6
        Me.CustomPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel4.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel4.Location = New System.Drawing.Point(361, 0)
        Me.CustomPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel4.Name = "CustomPanel4"
        Me.CustomPanel4.Size = New System.Drawing.Size(168, 72)
        Me.CustomPanel4.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.CustomPanel4, "Sets and shows the wavelength " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for the sensor in use.")
        '
        'LambdaLBL
        '
        Me.LambdaLBL.BackColor = System.Drawing.SystemColors.Control
        Me.LambdaLBL.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LambdaLBL.Location = New System.Drawing.Point(73, 3)
        Me.LambdaLBL.Name = "LambdaLBL"
        Me.LambdaLBL.Size = New System.Drawing.Size(87, 28)
        Me.LambdaLBL.TabIndex = 12
        Me.LambdaLBL.Text = "----"
        Me.LambdaLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SelectLambdaBTN
        '
        Me.SelectLambdaBTN.Location = New System.Drawing.Point(27, 32)
        Me.SelectLambdaBTN.Name = "SelectLambdaBTN"
        Me.SelectLambdaBTN.Size = New System.Drawing.Size(135, 26)
        Me.SelectLambdaBTN.TabIndex = 11
        Me.SelectLambdaBTN.Text = "Select..."
        Me.SelectLambdaBTN.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(2, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(72, 15)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Wavelength"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.DimGray
        Me.Label11.Location = New System.Drawing.Point(55, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 15)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Lambda"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label11, "Sets and shows the wavelength " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for the sensor in use.")
        '
        'CustomPanel2
        '
        Me.CustomPanel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel2.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel2.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel2.Controls.Add(Me.ZeroADCBTN)
        Me.CustomPanel2.Controls.Add(Me.Label3)
        Me.CustomPanel2.Curvature = 6
        Me.CustomPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel2.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel2.Location = New System.Drawing.Point(711, 0)
        Me.CustomPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel2.Name = "CustomPanel2"
        Me.CustomPanel2.Size = New System.Drawing.Size(78, 72)
        Me.CustomPanel2.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.CustomPanel2, "Enables to define the optical zero " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the sensor head and to reset the" & _
        " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ADC of the head electronics.")
        '
        'ZeroADCBTN
        '
        Me.ZeroADCBTN.Location = New System.Drawing.Point(8, 9)
        Me.ZeroADCBTN.Name = "ZeroADCBTN"
        Me.ZeroADCBTN.Size = New System.Drawing.Size(62, 39)
        Me.ZeroADCBTN.TabIndex = 3
        Me.ZeroADCBTN.Text = "ZERO"
        Me.ZeroADCBTN.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(13, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Zeroing"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label3, "Enables to define the optical zero " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the sensor head and to reset the" & _
        " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ADC of the head electronics.")
        '
        'CustomPanel5
        '
        Me.CustomPanel5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel5.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel5.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel5.Controls.Add(Me.NeedleCHKBX)
        Me.CustomPanel5.Controls.Add(Me.TrendCHKBX)
        Me.CustomPanel5.Controls.Add(Me.NumberCHKBX)
        Me.CustomPanel5.Controls.Add(Me.Label12)
        Me.CustomPanel5.Curvature = 6
        Me.CustomPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel5.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel5.Location = New System.Drawing.Point(529, 0)
        Me.CustomPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel5.Name = "CustomPanel5"
        Me.CustomPanel5.Size = New System.Drawing.Size(182, 72)
        Me.CustomPanel5.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.CustomPanel5, "Offers three different display modes of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " measured power data:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Digital mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Graph mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Analog mode")
        '
        'NeedleCHKBX
        '
        Me.NeedleCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.NeedleCHKBX.Checked = My.MySettings.Default.NeedleSelected
        Me.NeedleCHKBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "NeedleSelected", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NeedleCHKBX.Image = CType(resources.GetObject("NeedleCHKBX.Image"), System.Drawing.Image)
        Me.NeedleCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.NeedleCHKBX.Location = New System.Drawing.Point(122, 1)
        Me.NeedleCHKBX.Name = "NeedleCHKBX"
        Me.NeedleCHKBX.Size = New System.Drawing.Size(55, 55)
        Me.NeedleCHKBX.TabIndex = 8
        Me.NeedleCHKBX.Text = "Analog"
        Me.NeedleCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.NeedleCHKBX.UseVisualStyleBackColor = True
        '
        'TrendCHKBX
        '
        Me.TrendCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.TrendCHKBX.Checked = My.MySettings.Default.TrendSelected
        Me.TrendCHKBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "TrendSelected", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TrendCHKBX.Image = CType(resources.GetObject("TrendCHKBX.Image"), System.Drawing.Image)
        Me.TrendCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.TrendCHKBX.Location = New System.Drawing.Point(64, 1)
        Me.TrendCHKBX.Name = "TrendCHKBX"
        Me.TrendCHKBX.Size = New System.Drawing.Size(55, 55)
        Me.TrendCHKBX.TabIndex = 7
        Me.TrendCHKBX.Text = "Trend"
        Me.TrendCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TrendCHKBX.UseVisualStyleBackColor = True
        '
        'NumberCHKBX
        '
        Me.NumberCHKBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.NumberCHKBX.Checked = My.MySettings.Default.NumberSelected
        Me.NumberCHKBX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NumberCHKBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "NumberSelected", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NumberCHKBX.Image = CType(resources.GetObject("NumberCHKBX.Image"), System.Drawing.Image)
        Me.NumberCHKBX.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.NumberCHKBX.Location = New System.Drawing.Point(5, 1)
        Me.NumberCHKBX.Name = "NumberCHKBX"
        Me.NumberCHKBX.Size = New System.Drawing.Size(55, 55)
        Me.NumberCHKBX.TabIndex = 6
        Me.NumberCHKBX.Text = "Digital"
        Me.NumberCHKBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.NumberCHKBX.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.DimGray
        Me.Label12.Location = New System.Drawing.Point(51, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 15)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Display Mode"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Label12, "Offers three different display modes of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " measured power data:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Digital mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Graph mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-Analog mode")
        '
        'StatLogTab
        '
        Me.StatLogTab.BackColor = System.Drawing.SystemColors.Window
        Me.StatLogTab.Controls.Add(Me.TableLayoutPanel5)
        Me.StatLogTab.Location = New System.Drawing.Point(4, 24)
        Me.StatLogTab.Margin = New System.Windows.Forms.Padding(0)
        Me.StatLogTab.Name = "StatLogTab"
        Me.StatLogTab.Size = New System.Drawing.Size(1156, 72)
        Me.StatLogTab.TabIndex = 4
        Me.StatLogTab.Text = " Statistics & Logging "
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 5
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 384.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 385.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 121.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.CustomPanel22, 4, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CustomPanel15, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CustomPanel3, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CustomPanel7, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CustomPanel18, 3, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(1156, 72)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'CustomPanel22
        '
        Me.CustomPanel22.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel22.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel22.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel22.Curvature = 6
        Me.CustomPanel22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel22.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel22.Location = New System.Drawing.Point(976, 0)
        Me.CustomPanel22.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel22.Name = "CustomPanel22"
        Me.CustomPanel22.Size = New System.Drawing.Size(180, 72)
        Me.CustomPanel22.TabIndex = 14
        '
        'CustomPanel15
        '
        Me.CustomPanel15.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel15.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel15.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel15.Controls.Add(Me.StatSecTXT)
        Me.CustomPanel15.Controls.Add(Me.Label35)
        Me.CustomPanel15.Controls.Add(Me.StatHoursTXT)
        Me.CustomPanel15.Controls.Add(Me.Label36)
        Me.CustomPanel15.Controls.Add(Me.StatMinTXT)
        Me.CustomPanel15.Controls.Add(Me.Label37)
        Me.CustomPanel15.Controls.Add(Me.StatSaveBTN)
        Me.CustomPanel15.Controls.Add(Me.ResetStatBTN)
        Me.CustomPanel15.Controls.Add(Me.Label38)
        Me.CustomPanel15.Controls.Add(Me.StatModeCMB)
        Me.CustomPanel15.Controls.Add(Me.Label39)
        Me.CustomPanel15.Controls.Add(Me.Label40)
        Me.CustomPanel15.Curvature = 6
        Me.CustomPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel15.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel15.Location = New System.Drawing.Point(470, 0)
        Me.CustomPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel15.Name = "CustomPanel15"
        Me.CustomPanel15.Size = New System.Drawing.Size(385, 72)
        Me.CustomPanel15.TabIndex = 3
        '
        'StatSecTXT
        '
        Me.StatSecTXT.Location = New System.Drawing.Point(208, 19)
        Me.StatSecTXT.Name = "StatSecTXT"
        Me.StatSecTXT.Size = New System.Drawing.Size(35, 23)
        Me.StatSecTXT.TabIndex = 14
        Me.StatSecTXT.Text = "05"
        Me.StatSecTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(215, 41)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(25, 14)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Sec"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatHoursTXT
        '
        Me.StatHoursTXT.Location = New System.Drawing.Point(138, 19)
        Me.StatHoursTXT.Name = "StatHoursTXT"
        Me.StatHoursTXT.Size = New System.Drawing.Size(35, 23)
        Me.StatHoursTXT.TabIndex = 12
        Me.StatHoursTXT.Text = "00"
        Me.StatHoursTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(140, 41)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(33, 14)
        Me.Label36.TabIndex = 13
        Me.Label36.Text = "Hour"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatMinTXT
        '
        Me.StatMinTXT.Location = New System.Drawing.Point(173, 19)
        Me.StatMinTXT.Name = "StatMinTXT"
        Me.StatMinTXT.Size = New System.Drawing.Size(35, 23)
        Me.StatMinTXT.TabIndex = 10
        Me.StatMinTXT.Text = "00"
        Me.StatMinTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(178, 41)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(28, 14)
        Me.Label37.TabIndex = 11
        Me.Label37.Text = "Min"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatSaveBTN
        '
        Me.StatSaveBTN.Location = New System.Drawing.Point(321, 10)
        Me.StatSaveBTN.Name = "StatSaveBTN"
        Me.StatSaveBTN.Size = New System.Drawing.Size(54, 40)
        Me.StatSaveBTN.TabIndex = 9
        Me.StatSaveBTN.Text = "SAVE..."
        Me.StatSaveBTN.UseVisualStyleBackColor = True
        '
        'ResetStatBTN
        '
        Me.ResetStatBTN.Location = New System.Drawing.Point(254, 10)
        Me.ResetStatBTN.Name = "ResetStatBTN"
        Me.ResetStatBTN.Size = New System.Drawing.Size(54, 40)
        Me.ResetStatBTN.TabIndex = 4
        Me.ResetStatBTN.Text = "RESET"
        Me.ResetStatBTN.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(8, 23)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(31, 15)
        Me.Label38.TabIndex = 8
        Me.Label38.Text = "Type"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatModeCMB
        '
        Me.StatModeCMB.FormattingEnabled = True
        Me.StatModeCMB.Items.AddRange(New Object() {"Off", "Continuos", "Repeated", "Single"})
        Me.StatModeCMB.Location = New System.Drawing.Point(43, 20)
        Me.StatModeCMB.Name = "StatModeCMB"
        Me.StatModeCMB.Size = New System.Drawing.Size(85, 23)
        Me.StatModeCMB.TabIndex = 7
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(163, 4)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(54, 14)
        Me.Label39.TabIndex = 6
        Me.Label39.Text = "Duration"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.Color.DimGray
        Me.Label40.Location = New System.Drawing.Point(164, 56)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 15)
        Me.Label40.TabIndex = 4
        Me.Label40.Text = "Statistics"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel3
        '
        Me.CustomPanel3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel3.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel3.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel3.Controls.Add(Me.LogTimedCHBX)
        Me.CustomPanel3.Controls.Add(Me.TDLogSecondsTXT)
        Me.CustomPanel3.Controls.Add(Me.SaveLogBTN)
        Me.CustomPanel3.Controls.Add(Me.Label32)
        Me.CustomPanel3.Controls.Add(Me.LogSecondsTXT)
        Me.CustomPanel3.Controls.Add(Me.TDLogHoursTXT)
        Me.CustomPanel3.Controls.Add(Me.Label4)
        Me.CustomPanel3.Controls.Add(Me.Label34)
        Me.CustomPanel3.Controls.Add(Me.LogHoursTXT)
        Me.CustomPanel3.Controls.Add(Me.TDLogMinutesTXT)
        Me.CustomPanel3.Controls.Add(Me.Label6)
        Me.CustomPanel3.Controls.Add(Me.Label41)
        Me.CustomPanel3.Controls.Add(Me.LogMinutesTXT)
        Me.CustomPanel3.Controls.Add(Me.Label42)
        Me.CustomPanel3.Controls.Add(Me.Label7)
        Me.CustomPanel3.Controls.Add(Me.Label8)
        Me.CustomPanel3.Controls.Add(Me.Label9)
        Me.CustomPanel3.Curvature = 6
        Me.CustomPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel3.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel3.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel3.Name = "CustomPanel3"
        Me.CustomPanel3.Size = New System.Drawing.Size(384, 72)
        Me.CustomPanel3.TabIndex = 11
        '
        'LogTimedCHBX
        '
        Me.LogTimedCHBX.AutoSize = True
        Me.LogTimedCHBX.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LogTimedCHBX.Location = New System.Drawing.Point(203, 21)
        Me.LogTimedCHBX.Name = "LogTimedCHBX"
        Me.LogTimedCHBX.Size = New System.Drawing.Size(44, 33)
        Me.LogTimedCHBX.TabIndex = 31
        Me.LogTimedCHBX.Text = "Timed"
        Me.LogTimedCHBX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LogTimedCHBX.UseVisualStyleBackColor = True
        '
        'TDLogSecondsTXT
        '
        Me.TDLogSecondsTXT.Enabled = False
        Me.TDLogSecondsTXT.Location = New System.Drawing.Point(325, 17)
        Me.TDLogSecondsTXT.Name = "TDLogSecondsTXT"
        Me.TDLogSecondsTXT.Size = New System.Drawing.Size(35, 23)
        Me.TDLogSecondsTXT.TabIndex = 29
        Me.TDLogSecondsTXT.Text = "10"
        Me.TDLogSecondsTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SaveLogBTN
        '
        Me.SaveLogBTN.Location = New System.Drawing.Point(134, 8)
        Me.SaveLogBTN.Name = "SaveLogBTN"
        Me.SaveLogBTN.Size = New System.Drawing.Size(49, 40)
        Me.SaveLogBTN.TabIndex = 23
        Me.SaveLogBTN.Text = "SAVE..."
        Me.SaveLogBTN.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(332, 39)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(25, 14)
        Me.Label32.TabIndex = 30
        Me.Label32.Text = "Sec"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LogSecondsTXT
        '
        Me.LogSecondsTXT.Location = New System.Drawing.Point(89, 17)
        Me.LogSecondsTXT.Name = "LogSecondsTXT"
        Me.LogSecondsTXT.Size = New System.Drawing.Size(35, 23)
        Me.LogSecondsTXT.TabIndex = 21
        Me.LogSecondsTXT.Text = "0.25"
        Me.LogSecondsTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TDLogHoursTXT
        '
        Me.TDLogHoursTXT.Enabled = False
        Me.TDLogHoursTXT.Location = New System.Drawing.Point(253, 17)
        Me.TDLogHoursTXT.Name = "TDLogHoursTXT"
        Me.TDLogHoursTXT.Size = New System.Drawing.Size(35, 23)
        Me.TDLogHoursTXT.TabIndex = 27
        Me.TDLogHoursTXT.Text = "00"
        Me.TDLogHoursTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(94, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 14)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Sec"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(255, 39)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(33, 14)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Hour"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LogHoursTXT
        '
        Me.LogHoursTXT.Location = New System.Drawing.Point(17, 17)
        Me.LogHoursTXT.Name = "LogHoursTXT"
        Me.LogHoursTXT.Size = New System.Drawing.Size(35, 23)
        Me.LogHoursTXT.TabIndex = 19
        Me.LogHoursTXT.Text = "00"
        Me.LogHoursTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TDLogMinutesTXT
        '
        Me.TDLogMinutesTXT.Enabled = False
        Me.TDLogMinutesTXT.Location = New System.Drawing.Point(289, 17)
        Me.TDLogMinutesTXT.Name = "TDLogMinutesTXT"
        Me.TDLogMinutesTXT.Size = New System.Drawing.Size(35, 23)
        Me.TDLogMinutesTXT.TabIndex = 25
        Me.TDLogMinutesTXT.Text = "00"
        Me.TDLogMinutesTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 14)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Hour"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(294, 39)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(28, 14)
        Me.Label41.TabIndex = 26
        Me.Label41.Text = "Min"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LogMinutesTXT
        '
        Me.LogMinutesTXT.Location = New System.Drawing.Point(53, 17)
        Me.LogMinutesTXT.Name = "LogMinutesTXT"
        Me.LogMinutesTXT.Size = New System.Drawing.Size(35, 23)
        Me.LogMinutesTXT.TabIndex = 17
        Me.LogMinutesTXT.Text = "00"
        Me.LogMinutesTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(278, 3)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(54, 14)
        Me.Label42.TabIndex = 24
        Me.Label42.Text = "Duration"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(57, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 14)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Min"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(27, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 14)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Sampling Rate"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(145, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 15)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Data Logging"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel7
        '
        Me.CustomPanel7.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel7.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel7.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel7.Controls.Add(Me.ScreenShotBTN)
        Me.CustomPanel7.Controls.Add(Me.Label17)
        Me.CustomPanel7.Curvature = 6
        Me.CustomPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel7.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel7.Location = New System.Drawing.Point(384, 0)
        Me.CustomPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel7.Name = "CustomPanel7"
        Me.CustomPanel7.Size = New System.Drawing.Size(86, 72)
        Me.CustomPanel7.TabIndex = 12
        '
        'ScreenShotBTN
        '
        Me.ScreenShotBTN.Location = New System.Drawing.Point(13, 3)
        Me.ScreenShotBTN.Name = "ScreenShotBTN"
        Me.ScreenShotBTN.Size = New System.Drawing.Size(63, 53)
        Me.ScreenShotBTN.TabIndex = 6
        Me.ScreenShotBTN.Text = "Get " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Screen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Shot"
        Me.ScreenShotBTN.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.DimGray
        Me.Label17.Location = New System.Drawing.Point(14, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 15)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Snap Shot"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel18
        '
        Me.CustomPanel18.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel18.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel18.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel18.Controls.Add(Me.Label24)
        Me.CustomPanel18.Controls.Add(Me.LoadLoggedDataBTN)
        Me.CustomPanel18.Curvature = 6
        Me.CustomPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel18.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel18.Location = New System.Drawing.Point(855, 0)
        Me.CustomPanel18.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel18.Name = "CustomPanel18"
        Me.CustomPanel18.Size = New System.Drawing.Size(121, 72)
        Me.CustomPanel18.TabIndex = 13
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.DimGray
        Me.Label24.Location = New System.Drawing.Point(4, 56)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(113, 15)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "Data Logged Viewer"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LoadLoggedDataBTN
        '
        Me.LoadLoggedDataBTN.Location = New System.Drawing.Point(18, 10)
        Me.LoadLoggedDataBTN.Name = "LoadLoggedDataBTN"
        Me.LoadLoggedDataBTN.Size = New System.Drawing.Size(85, 40)
        Me.LoadLoggedDataBTN.TabIndex = 16
        Me.LoadLoggedDataBTN.Text = "LOAD LOG..."
        Me.LoadLoggedDataBTN.UseVisualStyleBackColor = True
        '
        'AdvancedTab
        '
        Me.AdvancedTab.BackColor = System.Drawing.SystemColors.Window
        Me.AdvancedTab.Controls.Add(Me.TableLayoutPanel4)
        Me.AdvancedTab.Location = New System.Drawing.Point(4, 24)
        Me.AdvancedTab.Margin = New System.Windows.Forms.Padding(0)
        Me.AdvancedTab.Name = "AdvancedTab"
        Me.AdvancedTab.Size = New System.Drawing.Size(1156, 72)
        Me.AdvancedTab.TabIndex = 2
        Me.AdvancedTab.Text = "Advanced"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 5
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 525.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 197.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 106.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 228.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.CustomPanel19, 4, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.CustomPanel12, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.CustomPanel10, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.CustomPanel9, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.CustomPanel8, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(1156, 72)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'CustomPanel19
        '
        Me.CustomPanel19.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel19.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel19.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel19.Curvature = 6
        Me.CustomPanel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel19.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel19.Location = New System.Drawing.Point(948, 0)
        Me.CustomPanel19.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel19.Name = "CustomPanel19"
        Me.CustomPanel19.Size = New System.Drawing.Size(228, 72)
        Me.CustomPanel19.TabIndex = 15
        '
        'CustomPanel12
        '
        Me.CustomPanel12.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel12.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel12.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel12.Controls.Add(Me.AccAccCHBX)
        Me.CustomPanel12.Controls.Add(Me.AccNaturalCHBX)
        Me.CustomPanel12.Controls.Add(Me.Label29)
        Me.CustomPanel12.Curvature = 6
        Me.CustomPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel12.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel12.Location = New System.Drawing.Point(722, 0)
        Me.CustomPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel12.Name = "CustomPanel12"
        Me.CustomPanel12.Size = New System.Drawing.Size(106, 72)
        Me.CustomPanel12.TabIndex = 14
        '
        'AccAccCHBX
        '
        Me.AccAccCHBX.AutoSize = True
        Me.AccAccCHBX.Location = New System.Drawing.Point(11, 32)
        Me.AccAccCHBX.Name = "AccAccCHBX"
        Me.AccAccCHBX.Size = New System.Drawing.Size(90, 19)
        Me.AccAccCHBX.TabIndex = 31
        Me.AccAccCHBX.Text = "Accelerated"
        Me.AccAccCHBX.UseVisualStyleBackColor = True
        '
        'AccNaturalCHBX
        '
        Me.AccNaturalCHBX.AutoSize = True
        Me.AccNaturalCHBX.Location = New System.Drawing.Point(11, 7)
        Me.AccNaturalCHBX.Name = "AccNaturalCHBX"
        Me.AccNaturalCHBX.Size = New System.Drawing.Size(68, 19)
        Me.AccNaturalCHBX.TabIndex = 30
        Me.AccNaturalCHBX.Text = "Natural"
        Me.AccNaturalCHBX.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.DimGray
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(12, 56)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 15)
        Me.Label29.TabIndex = 29
        Me.Label29.Text = "Response Time"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CustomPanel10
        '
        Me.CustomPanel10.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel10.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel10.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel10.Controls.Add(Me.LessDecimalBTN)
        Me.CustomPanel10.Controls.Add(Me.Label33)
        Me.CustomPanel10.Controls.Add(Me.MoreDecimalsBTN)
        Me.CustomPanel10.Curvature = 6
        Me.CustomPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel10.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel10.Location = New System.Drawing.Point(828, 0)
        Me.CustomPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel10.Name = "CustomPanel10"
        Me.CustomPanel10.Size = New System.Drawing.Size(120, 72)
        Me.CustomPanel10.TabIndex = 11
        '
        'LessDecimalBTN
        '
        Me.LessDecimalBTN.Image = CType(resources.GetObject("LessDecimalBTN.Image"), System.Drawing.Image)
        Me.LessDecimalBTN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LessDecimalBTN.Location = New System.Drawing.Point(66, 7)
        Me.LessDecimalBTN.Name = "LessDecimalBTN"
        Me.LessDecimalBTN.Size = New System.Drawing.Size(45, 45)
        Me.LessDecimalBTN.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.LessDecimalBTN, "Decrease Decimal Places")
        Me.LessDecimalBTN.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.DimGray
        Me.Label33.Location = New System.Drawing.Point(25, 56)
        Me.Label33.Margin = New System.Windows.Forms.Padding(0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(65, 15)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Resolution"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MoreDecimalsBTN
        '
        Me.MoreDecimalsBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.MoreDecimalsBTN.Image = CType(resources.GetObject("MoreDecimalsBTN.Image"), System.Drawing.Image)
        Me.MoreDecimalsBTN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoreDecimalsBTN.Location = New System.Drawing.Point(10, 6)
        Me.MoreDecimalsBTN.Name = "MoreDecimalsBTN"
        Me.MoreDecimalsBTN.Size = New System.Drawing.Size(45, 45)
        Me.MoreDecimalsBTN.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.MoreDecimalsBTN, "Increase Decimal Places")
        Me.MoreDecimalsBTN.UseVisualStyleBackColor = True
        '
        'CustomPanel9
        '
        Me.CustomPanel9.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel9.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel9.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel9.Controls.Add(Me.AverageTXT)
        Me.CustomPanel9.Controls.Add(Me.Label16)
        Me.CustomPanel9.Controls.Add(Me.MulFactorTXT)
        Me.CustomPanel9.Controls.Add(Me.Label27)
        Me.CustomPanel9.Controls.Add(Me.Label26)
        Me.CustomPanel9.Curvature = 6
        Me.CustomPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel9.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel9.Location = New System.Drawing.Point(525, 0)
        Me.CustomPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel9.Name = "CustomPanel9"
        Me.CustomPanel9.Size = New System.Drawing.Size(197, 72)
        Me.CustomPanel9.TabIndex = 10
        '
        'AverageTXT
        '
        Me.AverageTXT.Location = New System.Drawing.Point(98, 31)
        Me.AverageTXT.Name = "AverageTXT"
        Me.AverageTXT.Size = New System.Drawing.Size(89, 23)
        Me.AverageTXT.TabIndex = 30
        Me.AverageTXT.Text = "0"
        Me.AverageTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(31, 35)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 15)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Average [s]"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MulFactorTXT
        '
        Me.MulFactorTXT.Location = New System.Drawing.Point(98, 4)
        Me.MulFactorTXT.Name = "MulFactorTXT"
        Me.MulFactorTXT.Size = New System.Drawing.Size(89, 23)
        Me.MulFactorTXT.TabIndex = 26
        Me.MulFactorTXT.Text = "1"
        Me.MulFactorTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(7, 8)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(91, 15)
        Me.Label27.TabIndex = 25
        Me.Label27.Text = "Multiply Factor"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.DimGray
        Me.Label26.Location = New System.Drawing.Point(40, 56)
        Me.Label26.Margin = New System.Windows.Forms.Padding(0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(118, 15)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Gain and Smoothing"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel8
        '
        Me.CustomPanel8.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel8.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel8.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel8.Controls.Add(Me.BeamAreaTXT)
        Me.CustomPanel8.Controls.Add(Me.AreaLBL)
        Me.CustomPanel8.Controls.Add(Me.BeamRectWidthTXT)
        Me.CustomPanel8.Controls.Add(Me.BeamRectLengthTXT)
        Me.CustomPanel8.Controls.Add(Me.WidthLBL)
        Me.CustomPanel8.Controls.Add(Me.LengthLBL)
        Me.CustomPanel8.Controls.Add(Me.BeamRectCHBX)
        Me.CustomPanel8.Controls.Add(Me.BeamCircularCHBX)
        Me.CustomPanel8.Controls.Add(Me.DiamLBL)
        Me.CustomPanel8.Controls.Add(Me.Label19)
        Me.CustomPanel8.Controls.Add(Me.Label23)
        Me.CustomPanel8.Controls.Add(Me.BeamCircDiamTXT)
        Me.CustomPanel8.Controls.Add(Me.cm2LBL)
        Me.CustomPanel8.Controls.Add(Me.ShapeContainer1)
        Me.CustomPanel8.Curvature = 6
        Me.CustomPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel8.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel8.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel8.Name = "CustomPanel8"
        Me.CustomPanel8.Size = New System.Drawing.Size(525, 72)
        Me.CustomPanel8.TabIndex = 10
        '
        'BeamAreaTXT
        '
        Me.BeamAreaTXT.Enabled = False
        Me.BeamAreaTXT.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BeamAreaTXT.Location = New System.Drawing.Point(417, 14)
        Me.BeamAreaTXT.Name = "BeamAreaTXT"
        Me.BeamAreaTXT.ReadOnly = True
        Me.BeamAreaTXT.Size = New System.Drawing.Size(70, 27)
        Me.BeamAreaTXT.TabIndex = 24
        Me.BeamAreaTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AreaLBL
        '
        Me.AreaLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AreaLBL.AutoSize = True
        Me.AreaLBL.Enabled = False
        Me.AreaLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AreaLBL.Location = New System.Drawing.Point(377, 20)
        Me.AreaLBL.Name = "AreaLBL"
        Me.AreaLBL.Size = New System.Drawing.Size(41, 15)
        Me.AreaLBL.TabIndex = 23
        Me.AreaLBL.Text = "= Area"
        Me.AreaLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BeamRectWidthTXT
        '
        Me.BeamRectWidthTXT.Enabled = False
        Me.BeamRectWidthTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BeamRectWidthTXT.Location = New System.Drawing.Point(217, 32)
        Me.BeamRectWidthTXT.Name = "BeamRectWidthTXT"
        Me.BeamRectWidthTXT.Size = New System.Drawing.Size(42, 23)
        Me.BeamRectWidthTXT.TabIndex = 18
        Me.BeamRectWidthTXT.Text = "2"
        Me.BeamRectWidthTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BeamRectLengthTXT
        '
        Me.BeamRectLengthTXT.Enabled = False
        Me.BeamRectLengthTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BeamRectLengthTXT.Location = New System.Drawing.Point(332, 32)
        Me.BeamRectLengthTXT.Name = "BeamRectLengthTXT"
        Me.BeamRectLengthTXT.Size = New System.Drawing.Size(42, 23)
        Me.BeamRectLengthTXT.TabIndex = 19
        Me.BeamRectLengthTXT.Text = "2"
        Me.BeamRectLengthTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WidthLBL
        '
        Me.WidthLBL.AutoSize = True
        Me.WidthLBL.Enabled = False
        Me.WidthLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WidthLBL.Location = New System.Drawing.Point(148, 35)
        Me.WidthLBL.Name = "WidthLBL"
        Me.WidthLBL.Size = New System.Drawing.Size(72, 15)
        Me.WidthLBL.TabIndex = 22
        Me.WidthLBL.Text = "Width [mm]"
        '
        'LengthLBL
        '
        Me.LengthLBL.AutoSize = True
        Me.LengthLBL.Enabled = False
        Me.LengthLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LengthLBL.Location = New System.Drawing.Point(262, 36)
        Me.LengthLBL.Name = "LengthLBL"
        Me.LengthLBL.Size = New System.Drawing.Size(73, 15)
        Me.LengthLBL.TabIndex = 21
        Me.LengthLBL.Text = "Length [mm]"
        '
        'BeamRectCHBX
        '
        Me.BeamRectCHBX.AutoSize = True
        Me.BeamRectCHBX.Location = New System.Drawing.Point(56, 34)
        Me.BeamRectCHBX.Name = "BeamRectCHBX"
        Me.BeamRectCHBX.Size = New System.Drawing.Size(92, 19)
        Me.BeamRectCHBX.TabIndex = 19
        Me.BeamRectCHBX.Text = "Rectangular"
        Me.BeamRectCHBX.UseVisualStyleBackColor = True
        '
        'BeamCircularCHBX
        '
        Me.BeamCircularCHBX.AutoSize = True
        Me.BeamCircularCHBX.Location = New System.Drawing.Point(56, 5)
        Me.BeamCircularCHBX.Name = "BeamCircularCHBX"
        Me.BeamCircularCHBX.Size = New System.Drawing.Size(71, 19)
        Me.BeamCircularCHBX.TabIndex = 18
        Me.BeamCircularCHBX.Text = "Circular"
        Me.BeamCircularCHBX.UseVisualStyleBackColor = True
        '
        'DiamLBL
        '
        Me.DiamLBL.AutoSize = True
        Me.DiamLBL.Enabled = False
        Me.DiamLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DiamLBL.Location = New System.Drawing.Point(148, 6)
        Me.DiamLBL.Name = "DiamLBL"
        Me.DiamLBL.Size = New System.Drawing.Size(88, 15)
        Me.DiamLBL.TabIndex = 20
        Me.DiamLBL.Text = "Diameter [mm]"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.DimGray
        Me.Label19.Location = New System.Drawing.Point(250, 56)
        Me.Label19.Margin = New System.Windows.Forms.Padding(0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 15)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Area"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label23
        '
        Me.Label23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(9, 15)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 30)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "Beam" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Shape"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BeamCircDiamTXT
        '
        Me.BeamCircDiamTXT.Enabled = False
        Me.BeamCircDiamTXT.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BeamCircDiamTXT.Location = New System.Drawing.Point(242, 3)
        Me.BeamCircDiamTXT.Name = "BeamCircDiamTXT"
        Me.BeamCircDiamTXT.Size = New System.Drawing.Size(132, 23)
        Me.BeamCircDiamTXT.TabIndex = 16
        Me.BeamCircDiamTXT.Text = "2"
        Me.BeamCircDiamTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cm2LBL
        '
        Me.cm2LBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cm2LBL.AutoSize = True
        Me.cm2LBL.Enabled = False
        Me.cm2LBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cm2LBL.Location = New System.Drawing.Point(485, 20)
        Me.cm2LBL.Name = "cm2LBL"
        Me.cm2LBL.Size = New System.Drawing.Size(38, 15)
        Me.cm2LBL.TabIndex = 25
        Me.cm2LBL.Text = "[cm2]"
        Me.cm2LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(525, 72)
        Me.ShapeContainer1.TabIndex = 26
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 57
        Me.LineShape1.X2 = 374
        Me.LineShape1.Y1 = 28
        Me.LineShape1.Y2 = 28
        '
        'ExtrasTab
        '
        Me.ExtrasTab.BackColor = System.Drawing.SystemColors.Window
        Me.ExtrasTab.Controls.Add(Me.TableLayoutPanel6)
        Me.ExtrasTab.ForeColor = System.Drawing.SystemColors.InfoText
        Me.ExtrasTab.Location = New System.Drawing.Point(4, 24)
        Me.ExtrasTab.Margin = New System.Windows.Forms.Padding(0)
        Me.ExtrasTab.Name = "ExtrasTab"
        Me.ExtrasTab.Size = New System.Drawing.Size(1156, 72)
        Me.ExtrasTab.TabIndex = 3
        Me.ExtrasTab.Text = "Extras"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 3
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 186.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.CustomPanel14, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CalibrationPanel, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CustomPanel20, 1, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(1156, 72)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'CustomPanel14
        '
        Me.CustomPanel14.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel14.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel14.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel14.Controls.Add(Me.Label31)
        Me.CustomPanel14.Controls.Add(Me.Label2)
        Me.CustomPanel14.Controls.Add(Me.ComboBox2)
        Me.CustomPanel14.Controls.Add(Me.Button3)
        Me.CustomPanel14.Controls.Add(Me.Informations_BTN)
        Me.CustomPanel14.Controls.Add(Me.Label1)
        Me.CustomPanel14.Curvature = 6
        Me.CustomPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel14.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.CustomPanel14.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel14.Location = New System.Drawing.Point(328, 0)
        Me.CustomPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel14.Name = "CustomPanel14"
        Me.CustomPanel14.Size = New System.Drawing.Size(828, 72)
        Me.CustomPanel14.TabIndex = 21
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.DimGray
        Me.Label31.Location = New System.Drawing.Point(348, 60)
        Me.Label31.Margin = New System.Windows.Forms.Padding(0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(58, 15)
        Me.Label31.TabIndex = 11
        Me.Label31.Text = "Language"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label31.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(183, 55)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 15)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "About"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label2.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"English"})
        Me.ComboBox2.Location = New System.Drawing.Point(342, 17)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(85, 23)
        Me.ComboBox2.TabIndex = 9
        Me.ComboBox2.Text = "English"
        Me.ComboBox2.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(30, 20)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(69, 35)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "START..."
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Informations_BTN
        '
        Me.Informations_BTN.Location = New System.Drawing.Point(146, 9)
        Me.Informations_BTN.Name = "Informations_BTN"
        Me.Informations_BTN.Size = New System.Drawing.Size(100, 42)
        Me.Informations_BTN.TabIndex = 1
        Me.Informations_BTN.Text = "INFORMATIONS"
        Me.Informations_BTN.UseVisualStyleBackColor = True
        Me.Informations_BTN.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(8, 52)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 15)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Coating Saver Wizard"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label1.Visible = False
        '
        'CalibrationPanel
        '
        Me.CalibrationPanel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CalibrationPanel.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CalibrationPanel.BorderColor = System.Drawing.SystemColors.Window
        Me.CalibrationPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CalibrationPanel.Controls.Add(Me.CalDueCHBX)
        Me.CalibrationPanel.Controls.Add(Me.CalDueLBL)
        Me.CalibrationPanel.Controls.Add(Me.Label22)
        Me.CalibrationPanel.Curvature = 6
        Me.CalibrationPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalibrationPanel.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CalibrationPanel.Location = New System.Drawing.Point(0, 0)
        Me.CalibrationPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CalibrationPanel.Name = "CalibrationPanel"
        Me.CalibrationPanel.Size = New System.Drawing.Size(186, 72)
        Me.CalibrationPanel.TabIndex = 20
        '
        'CalDueCHBX
        '
        Me.CalDueCHBX.AutoSize = True
        Me.CalDueCHBX.Location = New System.Drawing.Point(11, 31)
        Me.CalDueCHBX.Name = "CalDueCHBX"
        Me.CalDueCHBX.Size = New System.Drawing.Size(166, 19)
        Me.CalDueCHBX.TabIndex = 13
        Me.CalDueCHBX.Text = "Don't remember me again"
        Me.CalDueCHBX.UseVisualStyleBackColor = True
        '
        'CalDueLBL
        '
        Me.CalDueLBL.AutoSize = True
        Me.CalDueLBL.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalDueLBL.Location = New System.Drawing.Point(16, 6)
        Me.CalDueLBL.Name = "CalDueLBL"
        Me.CalDueLBL.Size = New System.Drawing.Size(160, 23)
        Me.CalDueLBL.TabIndex = 12
        Me.CalDueLBL.Text = "-------------------------"
        Me.CalDueLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.DimGray
        Me.Label22.Location = New System.Drawing.Point(44, 55)
        Me.Label22.Margin = New System.Windows.Forms.Padding(0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(93, 15)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "Calibration Due"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel20
        '
        Me.CustomPanel20.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel20.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel20.BorderColor = System.Drawing.SystemColors.Window
        Me.CustomPanel20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomPanel20.Controls.Add(Me.Label20)
        Me.CustomPanel20.Controls.Add(Me.EEPROMBTN)
        Me.CustomPanel20.Curvature = 6
        Me.CustomPanel20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel20.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel20.Location = New System.Drawing.Point(186, 0)
        Me.CustomPanel20.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel20.Name = "CustomPanel20"
        Me.CustomPanel20.Size = New System.Drawing.Size(142, 72)
        Me.CustomPanel20.TabIndex = 18
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.DimGray
        Me.Label20.Location = New System.Drawing.Point(10, 55)
        Me.Label20.Margin = New System.Windows.Forms.Padding(0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(119, 15)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "EEPROM Parameters"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'EEPROMBTN
        '
        Me.EEPROMBTN.Location = New System.Drawing.Point(31, 6)
        Me.EEPROMBTN.Name = "EEPROMBTN"
        Me.EEPROMBTN.Size = New System.Drawing.Size(75, 42)
        Me.EEPROMBTN.TabIndex = 0
        Me.EEPROMBTN.Text = "EEPROM"
        Me.EEPROMBTN.UseVisualStyleBackColor = True
        '
        'OpenLoggedDataDialog
        '
        Me.OpenLoggedDataDialog.Filter = "TXT Files (*.txt*)|*.txt"
        Me.OpenLoggedDataDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        Me.OpenLoggedDataDialog.ReadOnlyChecked = True
        Me.OpenLoggedDataDialog.Title = "Open logged data file"
        '
        'TimerStart
        '
        Me.TimerStart.Interval = 500
        '
        'Plus2FORMOLD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1164, 659)
        Me.Controls.Add(Me.TableMainContainer)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Plus2FORMOLD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.PanelCOOL.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableMainContainer.ResumeLayout(False)
        Me.MainTabCTRL.ResumeLayout(False)
        Me.MeasureTab.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.CustomPanel21.ResumeLayout(False)
        Me.CustomPanel21.PerformLayout()
        Me.CustomPanel6.ResumeLayout(False)
        Me.CustomPanel6.PerformLayout()
        Me.CustomPanel17.ResumeLayout(False)
        Me.CustomPanel16.ResumeLayout(False)
        Me.CustomPanel16.PerformLayout()
        Me.CustomPanel1.ResumeLayout(False)
        Me.CustomPanel1.PerformLayout()
        Me.CustomPanel4.ResumeLayout(False)
        Me.CustomPanel4.PerformLayout()
        Me.CustomPanel2.ResumeLayout(False)
        Me.CustomPanel2.PerformLayout()
        Me.CustomPanel5.ResumeLayout(False)
        Me.CustomPanel5.PerformLayout()
        Me.StatLogTab.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.CustomPanel15.ResumeLayout(False)
        Me.CustomPanel15.PerformLayout()
        Me.CustomPanel3.ResumeLayout(False)
        Me.CustomPanel3.PerformLayout()
        Me.CustomPanel7.ResumeLayout(False)
        Me.CustomPanel7.PerformLayout()
        Me.CustomPanel18.ResumeLayout(False)
        Me.CustomPanel18.PerformLayout()
        Me.AdvancedTab.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.CustomPanel12.ResumeLayout(False)
        Me.CustomPanel12.PerformLayout()
        Me.CustomPanel10.ResumeLayout(False)
        Me.CustomPanel10.PerformLayout()
        Me.CustomPanel9.ResumeLayout(False)
        Me.CustomPanel9.PerformLayout()
        Me.CustomPanel8.ResumeLayout(False)
        Me.CustomPanel8.PerformLayout()
        Me.ExtrasTab.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.CustomPanel14.ResumeLayout(False)
        Me.CustomPanel14.PerformLayout()
        Me.CalibrationPanel.ResumeLayout(False)
        Me.CalibrationPanel.PerformLayout()
        Me.CustomPanel20.ResumeLayout(False)
        Me.CustomPanel20.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
