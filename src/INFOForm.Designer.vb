<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class INFOForm
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckNowUpdatesBTN = New System.Windows.Forms.Button()
        Me.DontCheckUpdateCHBX = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 20)
        Me.Label2.Text = "Checking for updates..."
        Me.Label2.Visible = False
        '
        'CheckNowUpdatesBTN
        '
        Me.CheckNowUpdatesBTN.Location = New System.Drawing.Point(12, 45)
        Me.CheckNowUpdatesBTN.Name = "CheckNowUpdatesBTN"
        Me.CheckNowUpdatesBTN.Size = New System.Drawing.Size(150, 25)
        Me.CheckNowUpdatesBTN.Text = "Check for updates now"
        '
        'DontCheckUpdateCHBX
        '
        Me.DontCheckUpdateCHBX.Checked = My.MySettings.Default.DontCheckUpdateCHBX
        Me.DontCheckUpdateCHBX.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DontCheckUpdateCHBX", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DontCheckUpdateCHBX.Location = New System.Drawing.Point(12, 80)
        Me.DontCheckUpdateCHBX.Name = "DontCheckUpdateCHBX"
        Me.DontCheckUpdateCHBX.Size = New System.Drawing.Size(300, 20)
        Me.DontCheckUpdateCHBX.Text = "Don't check for updates at start"
        '
        'INFOForm
        '
        Me.ClientSize = New System.Drawing.Size(330, 115)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckNowUpdatesBTN)
        Me.Controls.Add(Me.DontCheckUpdateCHBX)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "INFOForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckNowUpdatesBTN As System.Windows.Forms.Button
    Friend WithEvents DontCheckUpdateCHBX As System.Windows.Forms.CheckBox
End Class
