<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayNumber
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MeasureUnitLBL = New System.Windows.Forms.Label()
        Me.SlideMinLBL = New System.Windows.Forms.Label()
        Me.SlideMaxLBL = New System.Windows.Forms.Label()
        Me.BigLineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.OffsetLBL = New System.Windows.Forms.Label()
        Me.OffSetValLBL = New System.Windows.Forms.Label()
        Me.OffSetMeasuLBL = New System.Windows.Forms.Label()
        Me.EnergyLed1 = New LBSoft.IndustrialCtrls.Leds.LBLed()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NumericSlide = New GALILEO.CustomProgressBar()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.ProcessMinLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ProcessMaxLine = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SmallLineShape6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SmallLineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SmallLineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SmallLineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SmallLineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SmallLineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BigLineShape6 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BigLineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BigLineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BigLineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BigLineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.BigLineShape7 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.EditableMaxSlideLBL = New System.Windows.Forms.TextBox()
        Me.EditableMinSlideLBL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.NumericValueLBL = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MeasureUnitLBL
        '
        Me.MeasureUnitLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MeasureUnitLBL.Font = New System.Drawing.Font("Calibri", 39.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MeasureUnitLBL.Location = New System.Drawing.Point(6, 135)
        Me.MeasureUnitLBL.Name = "MeasureUnitLBL"
        Me.MeasureUnitLBL.Size = New System.Drawing.Size(147, 152)
        Me.MeasureUnitLBL.TabIndex = 1
        Me.MeasureUnitLBL.Text = "mW"
        Me.MeasureUnitLBL.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SlideMinLBL
        '
        Me.SlideMinLBL.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SlideMinLBL.Location = New System.Drawing.Point(52, 58)
        Me.SlideMinLBL.Name = "SlideMinLBL"
        Me.SlideMinLBL.Size = New System.Drawing.Size(65, 29)
        Me.SlideMinLBL.TabIndex = 4
        Me.SlideMinLBL.Text = "0"
        Me.SlideMinLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SlideMaxLBL
        '
        Me.SlideMaxLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SlideMaxLBL.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SlideMaxLBL.Location = New System.Drawing.Point(1068, 58)
        Me.SlideMaxLBL.Name = "SlideMaxLBL"
        Me.SlideMaxLBL.Size = New System.Drawing.Size(65, 29)
        Me.SlideMaxLBL.TabIndex = 5
        Me.SlideMaxLBL.Text = "----"
        Me.SlideMaxLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BigLineShape1
        '
        Me.BigLineShape1.BorderWidth = 2
        Me.BigLineShape1.Name = "BigLineShape1"
        Me.BigLineShape1.X1 = 83
        Me.BigLineShape1.X2 = 83
        Me.BigLineShape1.Y1 = 46
        Me.BigLineShape1.Y2 = 58
        '
        'OffsetLBL
        '
        Me.OffsetLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OffsetLBL.AutoSize = True
        Me.OffsetLBL.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffsetLBL.Location = New System.Drawing.Point(12, 12)
        Me.OffsetLBL.Name = "OffsetLBL"
        Me.OffsetLBL.Size = New System.Drawing.Size(72, 29)
        Me.OffsetLBL.TabIndex = 8
        Me.OffsetLBL.Text = "Offset"
        Me.OffsetLBL.Visible = False
        '
        'OffSetValLBL
        '
        Me.OffSetValLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OffSetValLBL.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffSetValLBL.Location = New System.Drawing.Point(2, 41)
        Me.OffSetValLBL.Name = "OffSetValLBL"
        Me.OffSetValLBL.Size = New System.Drawing.Size(86, 29)
        Me.OffSetValLBL.TabIndex = 9
        Me.OffSetValLBL.Text = "-00.000"
        Me.OffSetValLBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OffSetValLBL.Visible = False
        '
        'OffSetMeasuLBL
        '
        Me.OffSetMeasuLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OffSetMeasuLBL.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffSetMeasuLBL.Location = New System.Drawing.Point(85, 13)
        Me.OffSetMeasuLBL.Name = "OffSetMeasuLBL"
        Me.OffSetMeasuLBL.Size = New System.Drawing.Size(68, 55)
        Me.OffSetMeasuLBL.TabIndex = 10
        Me.OffSetMeasuLBL.Text = "mW/cm2"
        Me.OffSetMeasuLBL.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.OffSetMeasuLBL.Visible = False
        '
        'EnergyLed1
        '
        Me.EnergyLed1.BackColor = System.Drawing.Color.Transparent
        Me.EnergyLed1.BlinkInterval = 500
        Me.EnergyLed1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnergyLed1.Label = ""
        Me.EnergyLed1.LabelPosition = LBSoft.IndustrialCtrls.Leds.LBLed.LedLabelPosition.Bottom
        Me.EnergyLed1.LedColor = System.Drawing.Color.Lime
        Me.EnergyLed1.LedSize = New System.Drawing.SizeF(95.0!, 95.0!)
        Me.EnergyLed1.Location = New System.Drawing.Point(0, 0)
        Me.EnergyLed1.Margin = New System.Windows.Forms.Padding(0)
        Me.EnergyLed1.Name = "EnergyLed1"
        Me.EnergyLed1.Renderer = Nothing
        Me.EnergyLed1.Size = New System.Drawing.Size(125, 287)
        Me.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.Off
        Me.EnergyLed1.Style = CType(0, LBSoft.IndustrialCtrls.Leds.LBLed.LedStyle)
        Me.EnergyLed1.TabIndex = 11
        Me.EnergyLed1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.NumericSlide)
        Me.Panel1.Controls.Add(Me.ShapeContainer2)
        Me.Panel1.Controls.Add(Me.SlideMinLBL)
        Me.Panel1.Controls.Add(Me.SlideMaxLBL)
        Me.Panel1.Controls.Add(Me.EditableMaxSlideLBL)
        Me.Panel1.Controls.Add(Me.EditableMinSlideLBL)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(0, 287)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1180, 125)
        Me.Panel1.TabIndex = 12
        '
        'NumericSlide
        '
        Me.NumericSlide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericSlide.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericSlide.Location = New System.Drawing.Point(82, 4)
        Me.NumericSlide.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericSlide.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericSlide.Name = "NumericSlide"
        Me.NumericSlide.ProgressBarColor = System.Drawing.Color.DodgerBlue
        Me.NumericSlide.Size = New System.Drawing.Size(1016, 40)
        Me.NumericSlide.TabIndex = 7
        Me.NumericSlide.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.ProcessMinLine, Me.ProcessMaxLine, Me.SmallLineShape6, Me.SmallLineShape5, Me.SmallLineShape4, Me.SmallLineShape3, Me.SmallLineShape2, Me.SmallLineShape1, Me.BigLineShape6, Me.BigLineShape5, Me.BigLineShape4, Me.BigLineShape3, Me.BigLineShape2, Me.BigLineShape7, Me.BigLineShape1})
        Me.ShapeContainer2.Size = New System.Drawing.Size(1180, 125)
        Me.ShapeContainer2.TabIndex = 8
        Me.ShapeContainer2.TabStop = False
        '
        'ProcessMinLine
        '
        Me.ProcessMinLine.BorderColor = System.Drawing.Color.Coral
        Me.ProcessMinLine.BorderWidth = 5
        Me.ProcessMinLine.Name = "ProcessMinLine"
        Me.ProcessMinLine.Visible = False
        Me.ProcessMinLine.X1 = 619
        Me.ProcessMinLine.X2 = 619
        Me.ProcessMinLine.Y1 = 10
        Me.ProcessMinLine.Y2 = 58
        '
        'ProcessMaxLine
        '
        Me.ProcessMaxLine.BorderColor = System.Drawing.Color.Coral
        Me.ProcessMaxLine.BorderWidth = 5
        Me.ProcessMaxLine.Name = "ProcessMaxLine"
        Me.ProcessMaxLine.Visible = False
        Me.ProcessMaxLine.X1 = 645
        Me.ProcessMaxLine.X2 = 645
        Me.ProcessMaxLine.Y1 = 10
        Me.ProcessMaxLine.Y2 = 58
        '
        'SmallLineShape6
        '
        Me.SmallLineShape6.Name = "SmallLineShape6"
        Me.SmallLineShape6.Visible = False
        Me.SmallLineShape6.X1 = 999
        Me.SmallLineShape6.X2 = 997
        Me.SmallLineShape6.Y1 = 87
        Me.SmallLineShape6.Y2 = 96
        '
        'SmallLineShape5
        '
        Me.SmallLineShape5.Name = "SmallLineShape5"
        Me.SmallLineShape5.X1 = 830
        Me.SmallLineShape5.X2 = 830
        Me.SmallLineShape5.Y1 = 46
        Me.SmallLineShape5.Y2 = 58
        '
        'SmallLineShape4
        '
        Me.SmallLineShape4.Name = "SmallLineShape4"
        Me.SmallLineShape4.X1 = 664
        Me.SmallLineShape4.X2 = 664
        Me.SmallLineShape4.Y1 = 46
        Me.SmallLineShape4.Y2 = 58
        '
        'SmallLineShape3
        '
        Me.SmallLineShape3.Name = "SmallLineShape3"
        Me.SmallLineShape3.X1 = 498
        Me.SmallLineShape3.X2 = 498
        Me.SmallLineShape3.Y1 = 46
        Me.SmallLineShape3.Y2 = 58
        '
        'SmallLineShape2
        '
        Me.SmallLineShape2.Name = "SmallLineShape2"
        Me.SmallLineShape2.X1 = 332
        Me.SmallLineShape2.X2 = 332
        Me.SmallLineShape2.Y1 = 46
        Me.SmallLineShape2.Y2 = 58
        '
        'SmallLineShape1
        '
        Me.SmallLineShape1.Name = "SmallLineShape1"
        Me.SmallLineShape1.X1 = 166
        Me.SmallLineShape1.X2 = 166
        Me.SmallLineShape1.Y1 = 46
        Me.SmallLineShape1.Y2 = 58
        '
        'BigLineShape6
        '
        Me.BigLineShape6.BorderWidth = 2
        Me.BigLineShape6.Name = "BigLineShape6"
        Me.BigLineShape6.Visible = False
        Me.BigLineShape6.X1 = 915
        Me.BigLineShape6.X2 = 915
        Me.BigLineShape6.Y1 = 46
        Me.BigLineShape6.Y2 = 58
        '
        'BigLineShape5
        '
        Me.BigLineShape5.BorderWidth = 2
        Me.BigLineShape5.Name = "BigLineShape5"
        Me.BigLineShape5.X1 = 748
        Me.BigLineShape5.X2 = 748
        Me.BigLineShape5.Y1 = 46
        Me.BigLineShape5.Y2 = 58
        '
        'BigLineShape4
        '
        Me.BigLineShape4.BorderWidth = 2
        Me.BigLineShape4.Name = "BigLineShape4"
        Me.BigLineShape4.X1 = 581
        Me.BigLineShape4.X2 = 581
        Me.BigLineShape4.Y1 = 46
        Me.BigLineShape4.Y2 = 58
        '
        'BigLineShape3
        '
        Me.BigLineShape3.BorderWidth = 2
        Me.BigLineShape3.Name = "BigLineShape3"
        Me.BigLineShape3.X1 = 415
        Me.BigLineShape3.X2 = 415
        Me.BigLineShape3.Y1 = 46
        Me.BigLineShape3.Y2 = 58
        '
        'BigLineShape2
        '
        Me.BigLineShape2.BorderWidth = 2
        Me.BigLineShape2.Name = "BigLineShape2"
        Me.BigLineShape2.X1 = 249
        Me.BigLineShape2.X2 = 249
        Me.BigLineShape2.Y1 = 46
        Me.BigLineShape2.Y2 = 58
        '
        'BigLineShape7
        '
        Me.BigLineShape7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BigLineShape7.BorderWidth = 2
        Me.BigLineShape7.Name = "BigLineShape7"
        Me.BigLineShape7.X1 = 1097
        Me.BigLineShape7.X2 = 1097
        Me.BigLineShape7.Y1 = 45
        Me.BigLineShape7.Y2 = 58
        '
        'EditableMaxSlideLBL
        '
        Me.EditableMaxSlideLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditableMaxSlideLBL.BackColor = System.Drawing.SystemColors.Window
        Me.EditableMaxSlideLBL.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditableMaxSlideLBL.Location = New System.Drawing.Point(1050, 58)
        Me.EditableMaxSlideLBL.Margin = New System.Windows.Forms.Padding(0)
        Me.EditableMaxSlideLBL.Name = "EditableMaxSlideLBL"
        Me.EditableMaxSlideLBL.Size = New System.Drawing.Size(63, 37)
        Me.EditableMaxSlideLBL.TabIndex = 9
        Me.EditableMaxSlideLBL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.EditableMaxSlideLBL.Visible = False
        '
        'EditableMinSlideLBL
        '
        Me.EditableMinSlideLBL.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditableMinSlideLBL.Location = New System.Drawing.Point(54, 58)
        Me.EditableMinSlideLBL.Name = "EditableMinSlideLBL"
        Me.EditableMinSlideLBL.Size = New System.Drawing.Size(60, 37)
        Me.EditableMinSlideLBL.TabIndex = 10
        Me.EditableMinSlideLBL.Text = "---"
        Me.EditableMinSlideLBL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.EditableMinSlideLBL.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(890, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 29)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "0"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label5.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(722, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 29)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "0"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(555, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 29)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "0"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(388, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 29)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "0"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(222, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 29)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1180, 412)
        Me.TableLayoutPanel1.TabIndex = 14
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 165.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.EnergyLed1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1180, 287)
        Me.TableLayoutPanel2.TabIndex = 13
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.NumericValueLBL)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(125, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(890, 287)
        Me.Panel3.TabIndex = 11
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(890, 287)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'NumericValueLBL
        '
        Me.NumericValueLBL.BackColor = System.Drawing.Color.Silver
        Me.NumericValueLBL.Font = New System.Drawing.Font("Calibri", 200.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericValueLBL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumericValueLBL.Location = New System.Drawing.Point(0, 0)
        Me.NumericValueLBL.Margin = New System.Windows.Forms.Padding(0)
        Me.NumericValueLBL.Name = "NumericValueLBL"
        Me.NumericValueLBL.Size = New System.Drawing.Size(93, 48)
        Me.NumericValueLBL.TabIndex = 0
        Me.NumericValueLBL.Text = "-0.0000"
        Me.NumericValueLBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.NumericValueLBL.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.MeasureUnitLBL)
        Me.Panel2.Controls.Add(Me.OffsetLBL)
        Me.Panel2.Controls.Add(Me.OffSetValLBL)
        Me.Panel2.Controls.Add(Me.OffSetMeasuLBL)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1015, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(165, 287)
        Me.Panel2.TabIndex = 15
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 1500
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 100
        '
        'DisplayNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Name = "DisplayNumber"
        Me.Size = New System.Drawing.Size(1180, 412)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MeasureUnitLBL As System.Windows.Forms.Label
    Friend WithEvents SlideMinLBL As System.Windows.Forms.Label
    Friend WithEvents SlideMaxLBL As System.Windows.Forms.Label
    Friend WithEvents BigLineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents NumericSlide As GALILEO.CustomProgressBar
    Friend WithEvents OffsetLBL As System.Windows.Forms.Label
    Friend WithEvents OffSetValLBL As System.Windows.Forms.Label
    Friend WithEvents OffSetMeasuLBL As System.Windows.Forms.Label
    Friend WithEvents EnergyLed1 As LBSoft.IndustrialCtrls.Leds.LBLed
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents BigLineShape7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents EditableMaxSlideLBL As System.Windows.Forms.TextBox
    Friend WithEvents EditableMinSlideLBL As System.Windows.Forms.TextBox
    Friend WithEvents SmallLineShape6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents SmallLineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents SmallLineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents SmallLineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents SmallLineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents SmallLineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents BigLineShape6 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents BigLineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents BigLineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents BigLineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents BigLineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProcessMaxLine As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ProcessMinLine As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents NumericValueLBL As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
