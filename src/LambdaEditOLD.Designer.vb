<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LambdaEditOLD
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LambdaEditOLD))
        Me.CO2_BTN = New System.Windows.Forms.CheckBox()
        Me.VIS_BTN = New System.Windows.Forms.CheckBox()
        Me.LD_BTN = New System.Windows.Forms.CheckBox()
        Me.YAG_BTN = New System.Windows.Forms.CheckBox()
        Me.Erb_BTN = New System.Windows.Forms.CheckBox()
        Me.EXC_BTN = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'CO2_BTN
        '
        Me.CO2_BTN.Appearance = System.Windows.Forms.Appearance.Button
        Me.CO2_BTN.Enabled = False
        Me.CO2_BTN.Location = New System.Drawing.Point(56, 15)
        Me.CO2_BTN.Name = "CO2_BTN"
        Me.CO2_BTN.Size = New System.Drawing.Size(82, 33)
        Me.CO2_BTN.TabIndex = 71
        Me.CO2_BTN.Text = "CO2"
        Me.CO2_BTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CO2_BTN.UseVisualStyleBackColor = True
        '
        'VIS_BTN
        '
        Me.VIS_BTN.Appearance = System.Windows.Forms.Appearance.Button
        Me.VIS_BTN.Enabled = False
        Me.VIS_BTN.Location = New System.Drawing.Point(56, 171)
        Me.VIS_BTN.Name = "VIS_BTN"
        Me.VIS_BTN.Size = New System.Drawing.Size(82, 33)
        Me.VIS_BTN.TabIndex = 72
        Me.VIS_BTN.Text = "VIS"
        Me.VIS_BTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VIS_BTN.UseVisualStyleBackColor = True
        '
        'LD_BTN
        '
        Me.LD_BTN.Appearance = System.Windows.Forms.Appearance.Button
        Me.LD_BTN.Enabled = False
        Me.LD_BTN.Location = New System.Drawing.Point(56, 132)
        Me.LD_BTN.Name = "LD_BTN"
        Me.LD_BTN.Size = New System.Drawing.Size(82, 33)
        Me.LD_BTN.TabIndex = 73
        Me.LD_BTN.Text = "LD"
        Me.LD_BTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LD_BTN.UseVisualStyleBackColor = True
        '
        'YAG_BTN
        '
        Me.YAG_BTN.Appearance = System.Windows.Forms.Appearance.Button
        Me.YAG_BTN.Enabled = False
        Me.YAG_BTN.Location = New System.Drawing.Point(56, 93)
        Me.YAG_BTN.Name = "YAG_BTN"
        Me.YAG_BTN.Size = New System.Drawing.Size(82, 33)
        Me.YAG_BTN.TabIndex = 74
        Me.YAG_BTN.Text = "YAG"
        Me.YAG_BTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.YAG_BTN.UseVisualStyleBackColor = True
        '
        'Erb_BTN
        '
        Me.Erb_BTN.Appearance = System.Windows.Forms.Appearance.Button
        Me.Erb_BTN.Enabled = False
        Me.Erb_BTN.Location = New System.Drawing.Point(56, 54)
        Me.Erb_BTN.Name = "Erb_BTN"
        Me.Erb_BTN.Size = New System.Drawing.Size(82, 33)
        Me.Erb_BTN.TabIndex = 75
        Me.Erb_BTN.Text = "ERB"
        Me.Erb_BTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Erb_BTN.UseVisualStyleBackColor = True
        '
        'EXC_BTN
        '
        Me.EXC_BTN.Appearance = System.Windows.Forms.Appearance.Button
        Me.EXC_BTN.Enabled = False
        Me.EXC_BTN.Location = New System.Drawing.Point(56, 210)
        Me.EXC_BTN.Name = "EXC_BTN"
        Me.EXC_BTN.Size = New System.Drawing.Size(82, 33)
        Me.EXC_BTN.TabIndex = 76
        Me.EXC_BTN.Text = "EXC"
        Me.EXC_BTN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.EXC_BTN.UseVisualStyleBackColor = True
        '
        'LambdaEditOLD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(190, 261)
        Me.Controls.Add(Me.EXC_BTN)
        Me.Controls.Add(Me.Erb_BTN)
        Me.Controls.Add(Me.YAG_BTN)
        Me.Controls.Add(Me.LD_BTN)
        Me.Controls.Add(Me.VIS_BTN)
        Me.Controls.Add(Me.CO2_BTN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LambdaEditOLD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wavelength selection"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CO2_BTN As System.Windows.Forms.CheckBox
    Friend WithEvents VIS_BTN As System.Windows.Forms.CheckBox
    Friend WithEvents LD_BTN As System.Windows.Forms.CheckBox
    Friend WithEvents YAG_BTN As System.Windows.Forms.CheckBox
    Friend WithEvents Erb_BTN As System.Windows.Forms.CheckBox
    Friend WithEvents EXC_BTN As System.Windows.Forms.CheckBox
End Class
