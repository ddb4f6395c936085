<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Flussimetro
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

    'Required by the UserControl Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the UserControl Designer
    'It can be modified using the UserControl Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FluxLBL = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FluxProgressBar = New GALILEO.CustomProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'FluxLBL
        '
        Me.FluxLBL.BackColor = System.Drawing.Color.Transparent
        Me.FluxLBL.Font = New System.Drawing.Font("Calibri", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FluxLBL.Location = New System.Drawing.Point(1, 9)
        Me.FluxLBL.Name = "FluxLBL"
        Me.FluxLBL.Size = New System.Drawing.Size(100, 53)
        Me.FluxLBL.TabIndex = 0
        Me.FluxLBL.Text = "0.0"
        Me.FluxLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(0, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Water Flux [ l/min ]"
        '
        'FluxProgressBar
        '
        Me.FluxProgressBar.BackColor = System.Drawing.Color.Transparent
        Me.FluxProgressBar.Location = New System.Drawing.Point(8, 53)
        Me.FluxProgressBar.Margin = New System.Windows.Forms.Padding(0)
        Me.FluxProgressBar.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.FluxProgressBar.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.FluxProgressBar.Name = "FluxProgressBar"
        Me.FluxProgressBar.ProgressBarColor = System.Drawing.Color.LimeGreen
        Me.FluxProgressBar.Size = New System.Drawing.Size(81, 12)
        Me.FluxProgressBar.TabIndex = 2
        Me.FluxProgressBar.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(80, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "10"
        '
        'Flussimetro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.FluxProgressBar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FluxLBL)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "Flussimetro"
        Me.Size = New System.Drawing.Size(98, 78)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FluxLBL As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FluxProgressBar As GALILEO.CustomProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
