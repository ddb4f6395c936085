<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EEPROM_PW
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EEPROM_PW))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PW_TXTBOX = New System.Windows.Forms.TextBox()
        Me.OK_BTN = New System.Windows.Forms.Button()
        Me.EXIT_BTN = New System.Windows.Forms.Button()
        Me.WrongPW_LBL = New System.Windows.Forms.Label()
        Me.ShowCharsCHX = New System.Windows.Forms.CheckBox()
        Me.EnableTempGraphCHBX = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please enter password to access EEPROM parameters"
        '
        'PW_TXTBOX
        '
        Me.PW_TXTBOX.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PW_TXTBOX.Location = New System.Drawing.Point(83, 49)
        Me.PW_TXTBOX.Name = "PW_TXTBOX"
        Me.PW_TXTBOX.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PW_TXTBOX.Size = New System.Drawing.Size(214, 29)
        Me.PW_TXTBOX.TabIndex = 1
        Me.PW_TXTBOX.UseSystemPasswordChar = True
        '
        'OK_BTN
        '
        Me.OK_BTN.Location = New System.Drawing.Point(59, 137)
        Me.OK_BTN.Name = "OK_BTN"
        Me.OK_BTN.Size = New System.Drawing.Size(78, 34)
        Me.OK_BTN.TabIndex = 2
        Me.OK_BTN.Text = "OK"
        Me.OK_BTN.UseVisualStyleBackColor = True
        '
        'EXIT_BTN
        '
        Me.EXIT_BTN.Location = New System.Drawing.Point(264, 138)
        Me.EXIT_BTN.Name = "EXIT_BTN"
        Me.EXIT_BTN.Size = New System.Drawing.Size(78, 34)
        Me.EXIT_BTN.TabIndex = 3
        Me.EXIT_BTN.Text = "EXIT"
        Me.EXIT_BTN.UseVisualStyleBackColor = True
        '
        'WrongPW_LBL
        '
        Me.WrongPW_LBL.AutoSize = True
        Me.WrongPW_LBL.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WrongPW_LBL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.WrongPW_LBL.Location = New System.Drawing.Point(94, 81)
        Me.WrongPW_LBL.Name = "WrongPW_LBL"
        Me.WrongPW_LBL.Size = New System.Drawing.Size(192, 23)
        Me.WrongPW_LBL.TabIndex = 4
        Me.WrongPW_LBL.Text = "Wrong password typed"
        Me.WrongPW_LBL.Visible = False
        '
        'ShowCharsCHX
        '
        Me.ShowCharsCHX.AutoSize = True
        Me.ShowCharsCHX.Location = New System.Drawing.Point(16, 107)
        Me.ShowCharsCHX.Name = "ShowCharsCHX"
        Me.ShowCharsCHX.Size = New System.Drawing.Size(154, 17)
        Me.ShowCharsCHX.TabIndex = 5
        Me.ShowCharsCHX.Text = "Show password characters"
        Me.ShowCharsCHX.UseVisualStyleBackColor = True
        '
        'EnableTempGraphCHBX
        '
        Me.EnableTempGraphCHBX.AutoSize = True
        Me.EnableTempGraphCHBX.Checked = My.MySettings.Default.EnableTempGraphCHBX
        Me.EnableTempGraphCHBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "EnableTempGraphCHBX", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.EnableTempGraphCHBX.Location = New System.Drawing.Point(194, 107)
        Me.EnableTempGraphCHBX.Name = "EnableTempGraphCHBX"
        Me.EnableTempGraphCHBX.Size = New System.Drawing.Size(175, 17)
        Me.EnableTempGraphCHBX.TabIndex = 6
        Me.EnableTempGraphCHBX.Text = "Enable head temperature graph"
        Me.EnableTempGraphCHBX.UseVisualStyleBackColor = True
        Me.EnableTempGraphCHBX.Visible = False
        '
        'EEPROM_PW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(394, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.EnableTempGraphCHBX)
        Me.Controls.Add(Me.ShowCharsCHX)
        Me.Controls.Add(Me.WrongPW_LBL)
        Me.Controls.Add(Me.EXIT_BTN)
        Me.Controls.Add(Me.OK_BTN)
        Me.Controls.Add(Me.PW_TXTBOX)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EEPROM_PW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PASSWORD REQUIRED"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PW_TXTBOX As System.Windows.Forms.TextBox
    Friend WithEvents OK_BTN As System.Windows.Forms.Button
    Friend WithEvents EXIT_BTN As System.Windows.Forms.Button
    Friend WithEvents WrongPW_LBL As System.Windows.Forms.Label
    Friend WithEvents ShowCharsCHX As System.Windows.Forms.CheckBox
    Friend WithEvents EnableTempGraphCHBX As System.Windows.Forms.CheckBox

End Class
