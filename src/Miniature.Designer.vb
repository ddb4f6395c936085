<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Miniature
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ModelLBL = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CustomPanel19 = New CustomPanelControl.CustomPanel()
        Me.SerialHeadLBL = New System.Windows.Forms.Label()
        Me.HeadPicture = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.CustomPanel19.SuspendLayout()
        CType(Me.HeadPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Sensor"
        '
        'ModelLBL
        '
        Me.ModelLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModelLBL.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModelLBL.Location = New System.Drawing.Point(0, 97)
        Me.ModelLBL.Name = "ModelLBL"
        Me.ModelLBL.Size = New System.Drawing.Size(182, 15)
        Me.ModelLBL.TabIndex = 2
        Me.ModelLBL.Text = "----------"
        Me.ModelLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Serial Num"
        '
        'CustomPanel19
        '
        Me.CustomPanel19.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel19.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.CustomPanel19.BorderColor = System.Drawing.Color.Black
        Me.CustomPanel19.BorderWidth = 2
        Me.CustomPanel19.Controls.Add(Me.SerialHeadLBL)
        Me.CustomPanel19.Controls.Add(Me.HeadPicture)
        Me.CustomPanel19.Controls.Add(Me.Label2)
        Me.CustomPanel19.Controls.Add(Me.Label1)
        Me.CustomPanel19.Controls.Add(Me.ModelLBL)
        Me.CustomPanel19.Curvature = 6
        Me.CustomPanel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel19.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel19.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel19.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel19.Name = "CustomPanel19"
        Me.CustomPanel19.Size = New System.Drawing.Size(182, 164)
        Me.CustomPanel19.TabIndex = 18
        '
        'SerialHeadLBL
        '
        Me.SerialHeadLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SerialHeadLBL.AutoSize = True
        Me.SerialHeadLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerialHeadLBL.Location = New System.Drawing.Point(125, 140)
        Me.SerialHeadLBL.Name = "SerialHeadLBL"
        Me.SerialHeadLBL.Size = New System.Drawing.Size(49, 15)
        Me.SerialHeadLBL.TabIndex = 9
        Me.SerialHeadLBL.Text = "111111"
        Me.SerialHeadLBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HeadPicture
        '
        Me.HeadPicture.Location = New System.Drawing.Point(0, 0)
        Me.HeadPicture.Margin = New System.Windows.Forms.Padding(0)
        Me.HeadPicture.Name = "HeadPicture"
        Me.HeadPicture.Size = New System.Drawing.Size(65, 65)
        Me.HeadPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.HeadPicture.TabIndex = 8
        Me.HeadPicture.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'Miniature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CustomPanel19)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "Miniature"
        Me.Size = New System.Drawing.Size(182, 164)
        Me.CustomPanel19.ResumeLayout(False)
        Me.CustomPanel19.PerformLayout()
        CType(Me.HeadPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ModelLBL As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CustomPanel19 As CustomPanelControl.CustomPanel
    Friend WithEvents HeadPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SerialHeadLBL As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
