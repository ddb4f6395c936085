<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Thermometer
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
        Me.CustomPanel1 = New CustomPanelControl.CustomPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Val_NumberLBL = New System.Windows.Forms.Label()
        Me.TempNeedle = New Manometers.Thermometer()
        Me.CustomPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CustomPanel1
        '
        Me.CustomPanel1.BackColor = System.Drawing.Color.White
        Me.CustomPanel1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.CustomPanel1.Controls.Add(Me.Label1)
        Me.CustomPanel1.Controls.Add(Me.Label2)
        Me.CustomPanel1.Controls.Add(Me.Val_NumberLBL)
        Me.CustomPanel1.Controls.Add(Me.TempNeedle)
        Me.CustomPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel1.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel1.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel1.Name = "CustomPanel1"
        Me.CustomPanel1.Size = New System.Drawing.Size(108, 118)
        Me.CustomPanel1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 84)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Not " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Available"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 36)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Sensor case " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "temperature"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Val_NumberLBL
        '
        Me.Val_NumberLBL.BackColor = System.Drawing.Color.Transparent
        Me.Val_NumberLBL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Val_NumberLBL.Font = New System.Drawing.Font("HP Simplified", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Val_NumberLBL.Location = New System.Drawing.Point(0, 88)
        Me.Val_NumberLBL.Name = "Val_NumberLBL"
        Me.Val_NumberLBL.Size = New System.Drawing.Size(108, 30)
        Me.Val_NumberLBL.TabIndex = 1
        Me.Val_NumberLBL.Text = "36.7°C"
        Me.Val_NumberLBL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TempNeedle
        '
        Me.TempNeedle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TempNeedle.BorderWidth = 1
        Me.TempNeedle.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.TempNeedle.Interval = 20.0!
        Me.TempNeedle.Location = New System.Drawing.Point(6, 36)
        Me.TempNeedle.Margin = New System.Windows.Forms.Padding(0)
        Me.TempNeedle.Max = 100.0!
        Me.TempNeedle.Min = 10.0!
        Me.TempNeedle.Name = "TempNeedle"
        Me.TempNeedle.NumberSpacing = 45
        Me.TempNeedle.Size = New System.Drawing.Size(98, 100)
        Me.TempNeedle.StartAngle = 180
        Me.TempNeedle.StoredMax = 10.0!
        Me.TempNeedle.StoreMax = False
        Me.TempNeedle.TabIndex = 0
        Me.TempNeedle.TextUnit = "°C"
        Me.TempNeedle.Value = 10.0!
        '
        'Thermometer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.CustomPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "Thermometer"
        Me.Size = New System.Drawing.Size(108, 118)
        Me.CustomPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CustomPanel1 As CustomPanelControl.CustomPanel
    Friend WithEvents TempNeedle As Manometers.Thermometer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Val_NumberLBL As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
