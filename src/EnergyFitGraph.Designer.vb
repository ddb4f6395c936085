<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnergyFitGraph
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.YMax_TXTBX = New System.Windows.Forms.TextBox()
        Me.YMin_TXTBX = New System.Windows.Forms.TextBox()
        Me.XMax_TXT = New System.Windows.Forms.TextBox()
        Me.XMin_TXT = New System.Windows.Forms.TextBox()
        Me.AutosizeCHBX = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ResetGraphBTN = New System.Windows.Forms.Button()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Chart1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1164, 412)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.YMax_TXTBX)
        Me.Panel1.Controls.Add(Me.YMin_TXTBX)
        Me.Panel1.Controls.Add(Me.XMax_TXT)
        Me.Panel1.Controls.Add(Me.XMin_TXT)
        Me.Panel1.Controls.Add(Me.AutosizeCHBX)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ResetGraphBTN)
        Me.Panel1.Controls.Add(Me.ShapeContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 348)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1164, 40)
        Me.Panel1.TabIndex = 3
        '
        'YMax_TXTBX
        '
        Me.YMax_TXTBX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YMax_TXTBX.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YMax_TXTBX.Location = New System.Drawing.Point(256, 6)
        Me.YMax_TXTBX.Margin = New System.Windows.Forms.Padding(0)
        Me.YMax_TXTBX.Name = "YMax_TXTBX"
        Me.YMax_TXTBX.Size = New System.Drawing.Size(55, 27)
        Me.YMax_TXTBX.TabIndex = 3
        Me.YMax_TXTBX.Text = "0"
        Me.YMax_TXTBX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'YMin_TXTBX
        '
        Me.YMin_TXTBX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YMin_TXTBX.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YMin_TXTBX.Location = New System.Drawing.Point(135, 6)
        Me.YMin_TXTBX.Margin = New System.Windows.Forms.Padding(0)
        Me.YMin_TXTBX.Name = "YMin_TXTBX"
        Me.YMin_TXTBX.Size = New System.Drawing.Size(55, 27)
        Me.YMin_TXTBX.TabIndex = 4
        Me.YMin_TXTBX.Text = "0"
        Me.YMin_TXTBX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'XMax_TXT
        '
        Me.XMax_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XMax_TXT.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XMax_TXT.Location = New System.Drawing.Point(1090, 6)
        Me.XMax_TXT.Margin = New System.Windows.Forms.Padding(0)
        Me.XMax_TXT.Name = "XMax_TXT"
        Me.XMax_TXT.Size = New System.Drawing.Size(55, 27)
        Me.XMax_TXT.TabIndex = 24
        Me.XMax_TXT.Text = "50"
        Me.XMax_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'XMin_TXT
        '
        Me.XMin_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XMin_TXT.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XMin_TXT.Location = New System.Drawing.Point(965, 6)
        Me.XMin_TXT.Margin = New System.Windows.Forms.Padding(0)
        Me.XMin_TXT.Name = "XMin_TXT"
        Me.XMin_TXT.Size = New System.Drawing.Size(55, 27)
        Me.XMin_TXT.TabIndex = 23
        Me.XMin_TXT.Text = "0"
        Me.XMin_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AutosizeCHBX
        '
        Me.AutosizeCHBX.AutoSize = True
        Me.AutosizeCHBX.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutosizeCHBX.Location = New System.Drawing.Point(337, 8)
        Me.AutosizeCHBX.Name = "AutosizeCHBX"
        Me.AutosizeCHBX.Size = New System.Drawing.Size(83, 23)
        Me.AutosizeCHBX.TabIndex = 11
        Me.AutosizeCHBX.Text = "Autosize"
        Me.AutosizeCHBX.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(916, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 19)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "X Min"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1038, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 19)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "X Max"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(90, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Y Min"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(208, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 19)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Y Max"
        '
        'ResetGraphBTN
        '
        Me.ResetGraphBTN.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ResetGraphBTN.Location = New System.Drawing.Point(5, 7)
        Me.ResetGraphBTN.Name = "ResetGraphBTN"
        Me.ResetGraphBTN.Size = New System.Drawing.Size(65, 25)
        Me.ResetGraphBTN.TabIndex = 2
        Me.ResetGraphBTN.Text = "RESET"
        Me.ResetGraphBTN.UseVisualStyleBackColor = True
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape4, Me.LineShape3, Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(1162, 38)
        Me.ShapeContainer1.TabIndex = 22
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape4
        '
        Me.LineShape4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape4.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 907
        Me.LineShape4.X2 = 907
        Me.LineShape4.Y1 = 1
        Me.LineShape4.Y2 = 34
        '
        'LineShape3
        '
        Me.LineShape3.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 423
        Me.LineShape3.X2 = 423
        Me.LineShape3.Y1 = 1
        Me.LineShape3.Y2 = 34
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 325
        Me.LineShape2.X2 = 325
        Me.LineShape2.Y1 = 1
        Me.LineShape2.Y2 = 34
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 79
        Me.LineShape1.X2 = 79
        Me.LineShape1.Y1 = 1
        Me.LineShape1.Y2 = 34
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.Color.Transparent
        ChartArea1.AxisX.Title = "Sample"
        ChartArea1.AxisX.TitleFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisY.IsLabelAutoFit = False
        ChartArea1.AxisY.LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisY.Title = "Power [W]"
        ChartArea1.AxisY.TitleFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.InnerPlotPosition.Auto = False
        ChartArea1.InnerPlotPosition.Height = 85.0!
        ChartArea1.InnerPlotPosition.Width = 95.0!
        ChartArea1.InnerPlotPosition.X = 5.0!
        ChartArea1.InnerPlotPosition.Y = 2.79255!
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Margin = New System.Windows.Forms.Padding(0)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.IsValueShownAsLabel = True
        Series1.LabelAngle = -90
        Series1.Name = "Series1"
        Series1.SmartLabelStyle.AllowOutsidePlotArea = System.Windows.Forms.DataVisualization.Charting.LabelOutsidePlotAreaStyle.No
        Series1.SmartLabelStyle.Enabled = False
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(1164, 348)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'EnergyFitGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "EnergyFitGraph"
        Me.Size = New System.Drawing.Size(1164, 412)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AutosizeCHBX As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents YMax_TXTBX As System.Windows.Forms.TextBox
    Friend WithEvents ResetGraphBTN As System.Windows.Forms.Button
    Friend WithEvents YMin_TXTBX As System.Windows.Forms.TextBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents XMax_TXT As System.Windows.Forms.TextBox
    Friend WithEvents XMin_TXT As System.Windows.Forms.TextBox

End Class
