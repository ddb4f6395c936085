<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Graph
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ResetGraphBTN = New System.Windows.Forms.Button()
        Me.YMax_TXTBX = New System.Windows.Forms.TextBox()
        Me.YMin_TXTBX = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TmaxTXT = New System.Windows.Forms.TextBox()
        Me.TminTXT = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ScreenShotBTN = New System.Windows.Forms.Button()
        Me.GraphXMaxS_TXT = New System.Windows.Forms.TextBox()
        Me.GraphXMaxH_TXT = New System.Windows.Forms.TextBox()
        Me.GraphXMaxM_TXT = New System.Windows.Forms.TextBox()
        Me.GraphXMinS_TXT = New System.Windows.Forms.TextBox()
        Me.GraphXMinM_TXT = New System.Windows.Forms.TextBox()
        Me.GraphXMinH_TXT = New System.Windows.Forms.TextBox()
        Me.ZoomXCHBX = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.XXIntervalCMBOX = New System.Windows.Forms.ComboBox()
        Me.Freeze_CHBX = New System.Windows.Forms.CheckBox()
        Me.AutosizeCHBX = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SCROLLING_CHBX = New System.Windows.Forms.CheckBox()
        Me.AUTOSIZING_CHBX = New System.Windows.Forms.CheckBox()
        Me.FIXED_CHBX = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.Color.Transparent
        ChartArea1.AxisX.IsLabelAutoFit = False
        ChartArea1.AxisX.ScaleView.Zoomable = False
        ChartArea1.AxisX.Title = "Time"
        ChartArea1.AxisX.TitleFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisY.IsLabelAutoFit = False
        ChartArea1.AxisY.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisY.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.None
        ChartArea1.AxisY.ScaleView.Zoomable = False
        ChartArea1.AxisY.Title = "Power [W]"
        ChartArea1.AxisY.TitleFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY2.IsLabelAutoFit = False
        ChartArea1.AxisY2.IsMarksNextToAxis = False
        ChartArea1.AxisY2.LabelStyle.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisY2.MajorGrid.Interval = 0R
        ChartArea1.AxisY2.MinorGrid.LineColor = System.Drawing.Color.LightGray
        ChartArea1.AxisY2.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDotDot
        ChartArea1.AxisY2.Title = "Temperature [°C]"
        ChartArea1.AxisY2.TitleFont = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.CursorX.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Seconds
        ChartArea1.CursorX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Seconds
        ChartArea1.CursorX.IsUserEnabled = True
        ChartArea1.CursorX.IsUserSelectionEnabled = True
        ChartArea1.CursorY.IsUserEnabled = True
        ChartArea1.InnerPlotPosition.Auto = False
        ChartArea1.InnerPlotPosition.Height = 85.0!
        ChartArea1.InnerPlotPosition.Width = 92.0!
        ChartArea1.InnerPlotPosition.X = 5.0!
        ChartArea1.InnerPlotPosition.Y = 2.79255!
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Margin = New System.Windows.Forms.Padding(0)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.Name = "Series1"
        Series2.ChartArea = "ChartArea1"
        Series2.Name = "Series2"
        Series2.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(1164, 362)
        Me.Chart1.TabIndex = 1
        Me.Chart1.Text = "Chart2"
        '
        'ResetGraphBTN
        '
        Me.ResetGraphBTN.Location = New System.Drawing.Point(4, 11)
        Me.ResetGraphBTN.Name = "ResetGraphBTN"
        Me.ResetGraphBTN.Size = New System.Drawing.Size(65, 25)
        Me.ResetGraphBTN.TabIndex = 2
        Me.ResetGraphBTN.Text = "RESET"
        Me.ResetGraphBTN.UseVisualStyleBackColor = True
        '
        'YMax_TXTBX
        '
        Me.YMax_TXTBX.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YMax_TXTBX.Location = New System.Drawing.Point(150, 17)
        Me.YMax_TXTBX.Margin = New System.Windows.Forms.Padding(0)
        Me.YMax_TXTBX.Name = "YMax_TXTBX"
        Me.YMax_TXTBX.Size = New System.Drawing.Size(55, 26)
        Me.YMax_TXTBX.TabIndex = 3
        Me.YMax_TXTBX.Text = "0"
        Me.YMax_TXTBX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'YMin_TXTBX
        '
        Me.YMin_TXTBX.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YMin_TXTBX.Location = New System.Drawing.Point(82, 17)
        Me.YMin_TXTBX.Margin = New System.Windows.Forms.Padding(0)
        Me.YMin_TXTBX.Name = "YMin_TXTBX"
        Me.YMin_TXTBX.Size = New System.Drawing.Size(55, 26)
        Me.YMin_TXTBX.TabIndex = 4
        Me.YMin_TXTBX.Text = "0"
        Me.YMin_TXTBX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Chart1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1164, 412)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TmaxTXT)
        Me.Panel1.Controls.Add(Me.TminTXT)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.ScreenShotBTN)
        Me.Panel1.Controls.Add(Me.GraphXMaxS_TXT)
        Me.Panel1.Controls.Add(Me.GraphXMaxH_TXT)
        Me.Panel1.Controls.Add(Me.GraphXMaxM_TXT)
        Me.Panel1.Controls.Add(Me.GraphXMinS_TXT)
        Me.Panel1.Controls.Add(Me.GraphXMinM_TXT)
        Me.Panel1.Controls.Add(Me.GraphXMinH_TXT)
        Me.Panel1.Controls.Add(Me.ZoomXCHBX)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.XXIntervalCMBOX)
        Me.Panel1.Controls.Add(Me.Freeze_CHBX)
        Me.Panel1.Controls.Add(Me.AutosizeCHBX)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.SCROLLING_CHBX)
        Me.Panel1.Controls.Add(Me.AUTOSIZING_CHBX)
        Me.Panel1.Controls.Add(Me.FIXED_CHBX)
        Me.Panel1.Controls.Add(Me.YMax_TXTBX)
        Me.Panel1.Controls.Add(Me.YMin_TXTBX)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ResetGraphBTN)
        Me.Panel1.Controls.Add(Me.ShapeContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 362)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1164, 50)
        Me.Panel1.TabIndex = 2
        '
        'TmaxTXT
        '
        Me.TmaxTXT.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "GraphTmax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TmaxTXT.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TmaxTXT.Location = New System.Drawing.Point(750, 19)
        Me.TmaxTXT.Margin = New System.Windows.Forms.Padding(0)
        Me.TmaxTXT.Name = "TmaxTXT"
        Me.TmaxTXT.Size = New System.Drawing.Size(55, 26)
        Me.TmaxTXT.TabIndex = 45
        Me.TmaxTXT.Text = My.MySettings.Default.GraphTmax
        Me.TmaxTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TmaxTXT.Visible = False
        '
        'TminTXT
        '
        Me.TminTXT.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "GraphTmin", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TminTXT.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TminTXT.Location = New System.Drawing.Point(682, 19)
        Me.TminTXT.Margin = New System.Windows.Forms.Padding(0)
        Me.TminTXT.Name = "TminTXT"
        Me.TminTXT.Size = New System.Drawing.Size(55, 26)
        Me.TminTXT.TabIndex = 46
        Me.TminTXT.Text = My.MySettings.Default.GraphTmin
        Me.TminTXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TminTXT.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(690, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 15)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "T Min"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(757, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 15)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "T Max"
        Me.Label4.Visible = False
        '
        'ScreenShotBTN
        '
        Me.ScreenShotBTN.Location = New System.Drawing.Point(360, 4)
        Me.ScreenShotBTN.Name = "ScreenShotBTN"
        Me.ScreenShotBTN.Size = New System.Drawing.Size(60, 38)
        Me.ScreenShotBTN.TabIndex = 44
        Me.ScreenShotBTN.Text = "Screen Shot"
        Me.ScreenShotBTN.UseVisualStyleBackColor = True
        '
        'GraphXMaxS_TXT
        '
        Me.GraphXMaxS_TXT.Location = New System.Drawing.Point(886, 29)
        Me.GraphXMaxS_TXT.Name = "GraphXMaxS_TXT"
        Me.GraphXMaxS_TXT.Size = New System.Drawing.Size(35, 20)
        Me.GraphXMaxS_TXT.TabIndex = 42
        Me.GraphXMaxS_TXT.Text = "00"
        Me.GraphXMaxS_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.GraphXMaxS_TXT.Visible = False
        '
        'GraphXMaxH_TXT
        '
        Me.GraphXMaxH_TXT.Location = New System.Drawing.Point(812, 29)
        Me.GraphXMaxH_TXT.Name = "GraphXMaxH_TXT"
        Me.GraphXMaxH_TXT.Size = New System.Drawing.Size(35, 20)
        Me.GraphXMaxH_TXT.TabIndex = 41
        Me.GraphXMaxH_TXT.Text = "00"
        Me.GraphXMaxH_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.GraphXMaxH_TXT.Visible = False
        '
        'GraphXMaxM_TXT
        '
        Me.GraphXMaxM_TXT.Location = New System.Drawing.Point(849, 29)
        Me.GraphXMaxM_TXT.Name = "GraphXMaxM_TXT"
        Me.GraphXMaxM_TXT.Size = New System.Drawing.Size(35, 20)
        Me.GraphXMaxM_TXT.TabIndex = 40
        Me.GraphXMaxM_TXT.Text = "12"
        Me.GraphXMaxM_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.GraphXMaxM_TXT.Visible = False
        '
        'GraphXMinS_TXT
        '
        Me.GraphXMinS_TXT.Location = New System.Drawing.Point(881, 6)
        Me.GraphXMinS_TXT.Name = "GraphXMinS_TXT"
        Me.GraphXMinS_TXT.Size = New System.Drawing.Size(35, 20)
        Me.GraphXMinS_TXT.TabIndex = 39
        Me.GraphXMinS_TXT.Text = "00"
        Me.GraphXMinS_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.GraphXMinS_TXT.Visible = False
        '
        'GraphXMinM_TXT
        '
        Me.GraphXMinM_TXT.Location = New System.Drawing.Point(844, 6)
        Me.GraphXMinM_TXT.Name = "GraphXMinM_TXT"
        Me.GraphXMinM_TXT.Size = New System.Drawing.Size(35, 20)
        Me.GraphXMinM_TXT.TabIndex = 38
        Me.GraphXMinM_TXT.Text = "00"
        Me.GraphXMinM_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.GraphXMinM_TXT.Visible = False
        '
        'GraphXMinH_TXT
        '
        Me.GraphXMinH_TXT.Location = New System.Drawing.Point(803, 7)
        Me.GraphXMinH_TXT.Name = "GraphXMinH_TXT"
        Me.GraphXMinH_TXT.Size = New System.Drawing.Size(35, 20)
        Me.GraphXMinH_TXT.TabIndex = 37
        Me.GraphXMinH_TXT.Text = "00"
        Me.GraphXMinH_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.GraphXMinH_TXT.Visible = False
        '
        'ZoomXCHBX
        '
        Me.ZoomXCHBX.AutoSize = True
        Me.ZoomXCHBX.Enabled = False
        Me.ZoomXCHBX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomXCHBX.Location = New System.Drawing.Point(426, 6)
        Me.ZoomXCHBX.Name = "ZoomXCHBX"
        Me.ZoomXCHBX.Size = New System.Drawing.Size(75, 34)
        Me.ZoomXCHBX.TabIndex = 36
        Me.ZoomXCHBX.Text = "Zoom" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        Me.ZoomXCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ZoomXCHBX.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(1093, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 15)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "X Interval"
        '
        'XXIntervalCMBOX
        '
        Me.XXIntervalCMBOX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XXIntervalCMBOX.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XXIntervalCMBOX.FormattingEnabled = True
        Me.XXIntervalCMBOX.Items.AddRange(New Object() {"10 sec", "20 sec", "30 sec", "1 min", "2 min", "5 min", "10 min", "15 min", "20 min", "30 min", "45 min", "1 hour", "2 hours", "3 hours", "5 hours", "8 hours", "12 hours", "24 hours", "48 hours", "72 hours", "100 hours", "200 hours", "400 hours", "600 hours"})
        Me.XXIntervalCMBOX.Location = New System.Drawing.Point(1087, 20)
        Me.XXIntervalCMBOX.Name = "XXIntervalCMBOX"
        Me.XXIntervalCMBOX.Size = New System.Drawing.Size(72, 27)
        Me.XXIntervalCMBOX.TabIndex = 34
        '
        'Freeze_CHBX
        '
        Me.Freeze_CHBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.Freeze_CHBX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Freeze_CHBX.Location = New System.Drawing.Point(294, 4)
        Me.Freeze_CHBX.Name = "Freeze_CHBX"
        Me.Freeze_CHBX.Size = New System.Drawing.Size(60, 38)
        Me.Freeze_CHBX.TabIndex = 33
        Me.Freeze_CHBX.Text = "FREEZE" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Graph"
        Me.Freeze_CHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Freeze_CHBX.UseVisualStyleBackColor = True
        '
        'AutosizeCHBX
        '
        Me.AutosizeCHBX.Appearance = System.Windows.Forms.Appearance.Button
        Me.AutosizeCHBX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutosizeCHBX.Location = New System.Drawing.Point(224, 4)
        Me.AutosizeCHBX.Name = "AutosizeCHBX"
        Me.AutosizeCHBX.Size = New System.Drawing.Size(66, 39)
        Me.AutosizeCHBX.TabIndex = 11
        Me.AutosizeCHBX.Text = "Autosize Y Axis"
        Me.AutosizeCHBX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutosizeCHBX.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(947, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 15)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "X Axis Visualization"
        '
        'SCROLLING_CHBX
        '
        Me.SCROLLING_CHBX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SCROLLING_CHBX.AutoSize = True
        Me.SCROLLING_CHBX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCROLLING_CHBX.Location = New System.Drawing.Point(1015, 26)
        Me.SCROLLING_CHBX.Name = "SCROLLING_CHBX"
        Me.SCROLLING_CHBX.Size = New System.Drawing.Size(58, 19)
        Me.SCROLLING_CHBX.TabIndex = 30
        Me.SCROLLING_CHBX.Text = "Scroll"
        Me.SCROLLING_CHBX.UseVisualStyleBackColor = True
        '
        'AUTOSIZING_CHBX
        '
        Me.AUTOSIZING_CHBX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AUTOSIZING_CHBX.AutoSize = True
        Me.AUTOSIZING_CHBX.Checked = True
        Me.AUTOSIZING_CHBX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AUTOSIZING_CHBX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AUTOSIZING_CHBX.Location = New System.Drawing.Point(936, 26)
        Me.AUTOSIZING_CHBX.Name = "AUTOSIZING_CHBX"
        Me.AUTOSIZING_CHBX.Size = New System.Drawing.Size(75, 19)
        Me.AUTOSIZING_CHBX.TabIndex = 31
        Me.AUTOSIZING_CHBX.Text = "Auto Size"
        Me.AUTOSIZING_CHBX.UseVisualStyleBackColor = True
        '
        'FIXED_CHBX
        '
        Me.FIXED_CHBX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FIXED_CHBX.AutoSize = True
        Me.FIXED_CHBX.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FIXED_CHBX.Location = New System.Drawing.Point(817, 4)
        Me.FIXED_CHBX.Name = "FIXED_CHBX"
        Me.FIXED_CHBX.Size = New System.Drawing.Size(101, 19)
        Me.FIXED_CHBX.TabIndex = 29
        Me.FIXED_CHBX.Text = "Fixed Interval"
        Me.FIXED_CHBX.UseVisualStyleBackColor = True
        Me.FIXED_CHBX.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(90, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Y Min"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(157, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Y Max"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape5, Me.LineShape3, Me.LineShape4, Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(1162, 48)
        Me.ShapeContainer1.TabIndex = 22
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape5
        '
        Me.LineShape5.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape5.Name = "LineShape5"
        Me.LineShape5.X1 = 502
        Me.LineShape5.X2 = 502
        Me.LineShape5.Y1 = -2
        Me.LineShape5.Y2 = 49
        '
        'LineShape3
        '
        Me.LineShape3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape3.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 1080
        Me.LineShape3.X2 = 1080
        Me.LineShape3.Y1 = -1
        Me.LineShape3.Y2 = 50
        '
        'LineShape4
        '
        Me.LineShape4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape4.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 926
        Me.LineShape4.X2 = 926
        Me.LineShape4.Y1 = -2
        Me.LineShape4.Y2 = 49
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 217
        Me.LineShape2.X2 = 217
        Me.LineShape2.Y1 = -2
        Me.LineShape2.Y2 = 48
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 74
        Me.LineShape1.X2 = 74
        Me.LineShape1.Y1 = -1
        Me.LineShape1.Y2 = 51
        '
        'Graph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "Graph"
        Me.Size = New System.Drawing.Size(1164, 412)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ResetGraphBTN As System.Windows.Forms.Button
    Friend WithEvents YMax_TXTBX As System.Windows.Forms.TextBox
    Friend WithEvents YMin_TXTBX As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AutosizeCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents FIXED_CHBX As System.Windows.Forms.CheckBox
    Friend WithEvents SCROLLING_CHBX As System.Windows.Forms.CheckBox
    Friend WithEvents AUTOSIZING_CHBX As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Freeze_CHBX As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents XXIntervalCMBOX As System.Windows.Forms.ComboBox
    Friend WithEvents ZoomXCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents LineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents GraphXMaxS_TXT As System.Windows.Forms.TextBox
    Friend WithEvents GraphXMaxH_TXT As System.Windows.Forms.TextBox
    Friend WithEvents GraphXMaxM_TXT As System.Windows.Forms.TextBox
    Friend WithEvents GraphXMinS_TXT As System.Windows.Forms.TextBox
    Friend WithEvents GraphXMinM_TXT As System.Windows.Forms.TextBox
    Friend WithEvents GraphXMinH_TXT As System.Windows.Forms.TextBox
    Friend WithEvents ScreenShotBTN As System.Windows.Forms.Button
    Friend WithEvents TmaxTXT As System.Windows.Forms.TextBox
    Friend WithEvents TminTXT As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
