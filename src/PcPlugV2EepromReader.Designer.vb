<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PcPlugV2EepromReader
    Inherits System.Windows.Forms.Form

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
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
        Me.ReadingEEPROMLBL = New System.Windows.Forms.Label()
        Me.ReadingEEPROMProgBar = New GALILEO.CustomProgressBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ReadingEEPROMLBL
        '
        Me.ReadingEEPROMLBL.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ReadingEEPROMLBL.Font = New System.Drawing.Font("Calibri", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReadingEEPROMLBL.Location = New System.Drawing.Point(306, 250)
        Me.ReadingEEPROMLBL.Name = "ReadingEEPROMLBL"
        Me.ReadingEEPROMLBL.Size = New System.Drawing.Size(265, 39)
        Me.ReadingEEPROMLBL.TabIndex = 5
        Me.ReadingEEPROMLBL.Text = "Reading EEPROM..."
        Me.ReadingEEPROMLBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ReadingEEPROMProgBar
        '
        Me.ReadingEEPROMProgBar.Location = New System.Drawing.Point(90, 303)
        Me.ReadingEEPROMProgBar.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ReadingEEPROMProgBar.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ReadingEEPROMProgBar.Name = "ReadingEEPROMProgBar"
        Me.ReadingEEPROMProgBar.ProgressBarColor = System.Drawing.Color.LimeGreen
        Me.ReadingEEPROMProgBar.Size = New System.Drawing.Size(696, 64)
        Me.ReadingEEPROMProgBar.TabIndex = 6
        Me.ReadingEEPROMProgBar.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(204, 469)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(141, 37)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PcPlugV2EepromReader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(877, 617)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ReadingEEPROMProgBar)
        Me.Controls.Add(Me.ReadingEEPROMLBL)
        Me.Name = "PcPlugV2EepromReader"
        Me.Text = "PIPPOPROVA"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReadingEEPROMProgBar As GALILEO.CustomProgressBar
    Friend WithEvents ReadingEEPROMLBL As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
