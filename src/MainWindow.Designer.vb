<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.PanDevices = New System.Windows.Forms.Panel()
        Me.TableMiniatures = New System.Windows.Forms.TableLayoutPanel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.PanDevices.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanDevices
        '
        Me.PanDevices.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanDevices.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanDevices.Controls.Add(Me.TableMiniatures)
        Me.PanDevices.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanDevices.Location = New System.Drawing.Point(0, 0)
        Me.PanDevices.Name = "PanDevices"
        Me.PanDevices.Size = New System.Drawing.Size(65, 691)
        Me.PanDevices.TabIndex = 3
        Me.PanDevices.Visible = False
        '
        'TableMiniatures
        '
        Me.TableMiniatures.ColumnCount = 1
        Me.TableMiniatures.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableMiniatures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableMiniatures.Location = New System.Drawing.Point(0, 0)
        Me.TableMiniatures.Margin = New System.Windows.Forms.Padding(0)
        Me.TableMiniatures.Name = "TableMiniatures"
        Me.TableMiniatures.RowCount = 4
        Me.TableMiniatures.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableMiniatures.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableMiniatures.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableMiniatures.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableMiniatures.Size = New System.Drawing.Size(63, 689)
        Me.TableMiniatures.TabIndex = 5
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1234, 691)
        Me.Controls.Add(Me.PanDevices)
        Me.DoubleBuffered = True
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "MainWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GALILEO"
        Me.PanDevices.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanDevices As System.Windows.Forms.Panel
    Friend WithEvents TableMiniatures As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
