<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumberForGraph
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
        Me.NumValueLBL = New System.Windows.Forms.Label()
        Me.MeasureUnitLBL = New System.Windows.Forms.Label()
        Me.CustomPanel11 = New CustomPanelControl.CustomPanel()
        Me.OffsetLBL = New System.Windows.Forms.Label()
        Me.EnergyLed1 = New LBSoft.IndustrialCtrls.Leds.LBLed()
        Me.OffSetMeasuLBL = New System.Windows.Forms.Label()
        Me.OffSetValLBL = New System.Windows.Forms.Label()
        Me.CustomPanel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'NumValueLBL
        '
        Me.NumValueLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumValueLBL.Font = New System.Drawing.Font("Calibri", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumValueLBL.Location = New System.Drawing.Point(-19, -15)
        Me.NumValueLBL.Name = "NumValueLBL"
        Me.NumValueLBL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumValueLBL.Size = New System.Drawing.Size(291, 90)
        Me.NumValueLBL.TabIndex = 0
        Me.NumValueLBL.Text = "-0.000"
        Me.NumValueLBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MeasureUnitLBL
        '
        Me.MeasureUnitLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MeasureUnitLBL.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MeasureUnitLBL.Location = New System.Drawing.Point(250, 4)
        Me.MeasureUnitLBL.Name = "MeasureUnitLBL"
        Me.MeasureUnitLBL.Size = New System.Drawing.Size(63, 53)
        Me.MeasureUnitLBL.TabIndex = 1
        Me.MeasureUnitLBL.Text = "mW/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "cm2"
        Me.MeasureUnitLBL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CustomPanel11
        '
        Me.CustomPanel11.BackColor = System.Drawing.Color.Transparent
        Me.CustomPanel11.BackColor2 = System.Drawing.Color.Transparent
        Me.CustomPanel11.Controls.Add(Me.OffsetLBL)
        Me.CustomPanel11.Controls.Add(Me.EnergyLed1)
        Me.CustomPanel11.Controls.Add(Me.MeasureUnitLBL)
        Me.CustomPanel11.Controls.Add(Me.OffSetMeasuLBL)
        Me.CustomPanel11.Controls.Add(Me.OffSetValLBL)
        Me.CustomPanel11.Controls.Add(Me.NumValueLBL)
        Me.CustomPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomPanel11.GradientMode = CustomPanelControl.LinearGradientMode.Vertical
        Me.CustomPanel11.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.CustomPanel11.Name = "CustomPanel11"
        Me.CustomPanel11.Size = New System.Drawing.Size(310, 80)
        Me.CustomPanel11.TabIndex = 13
        '
        'OffsetLBL
        '
        Me.OffsetLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OffsetLBL.AutoSize = True
        Me.OffsetLBL.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffsetLBL.Location = New System.Drawing.Point(6, 58)
        Me.OffsetLBL.Name = "OffsetLBL"
        Me.OffsetLBL.Size = New System.Drawing.Size(49, 19)
        Me.OffsetLBL.TabIndex = 2
        Me.OffsetLBL.Text = "Offset"
        Me.OffsetLBL.Visible = False
        '
        'EnergyLed1
        '
        Me.EnergyLed1.BackColor = System.Drawing.Color.Transparent
        Me.EnergyLed1.BlinkInterval = 500
        Me.EnergyLed1.Label = ""
        Me.EnergyLed1.LabelPosition = LBSoft.IndustrialCtrls.Leds.LBLed.LedLabelPosition.Top
        Me.EnergyLed1.LedColor = System.Drawing.Color.Red
        Me.EnergyLed1.LedSize = New System.Drawing.SizeF(35.0!, 35.0!)
        Me.EnergyLed1.Location = New System.Drawing.Point(3, 2)
        Me.EnergyLed1.Margin = New System.Windows.Forms.Padding(0)
        Me.EnergyLed1.Name = "EnergyLed1"
        Me.EnergyLed1.Renderer = Nothing
        Me.EnergyLed1.Size = New System.Drawing.Size(40, 40)
        Me.EnergyLed1.State = LBSoft.IndustrialCtrls.Leds.LBLed.LedState.Off
        Me.EnergyLed1.Style = LBSoft.IndustrialCtrls.Leds.LBLed.LedStyle.Normal
        Me.EnergyLed1.TabIndex = 5
        Me.EnergyLed1.Visible = False
        '
        'OffSetMeasuLBL
        '
        Me.OffSetMeasuLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OffSetMeasuLBL.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffSetMeasuLBL.Location = New System.Drawing.Point(111, 56)
        Me.OffSetMeasuLBL.Name = "OffSetMeasuLBL"
        Me.OffSetMeasuLBL.Size = New System.Drawing.Size(91, 21)
        Me.OffSetMeasuLBL.TabIndex = 4
        Me.OffSetMeasuLBL.Text = "mW/cm2"
        Me.OffSetMeasuLBL.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.OffSetMeasuLBL.Visible = False
        '
        'OffSetValLBL
        '
        Me.OffSetValLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OffSetValLBL.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffSetValLBL.Location = New System.Drawing.Point(40, 55)
        Me.OffSetValLBL.Name = "OffSetValLBL"
        Me.OffSetValLBL.Size = New System.Drawing.Size(75, 23)
        Me.OffSetValLBL.TabIndex = 3
        Me.OffSetValLBL.Text = "-12.345"
        Me.OffSetValLBL.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.OffSetValLBL.Visible = False
        '
        'NumberForGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.CustomPanel11)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "NumberForGraph"
        Me.Size = New System.Drawing.Size(310, 80)
        Me.CustomPanel11.ResumeLayout(False)
        Me.CustomPanel11.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NumValueLBL As System.Windows.Forms.Label
    Friend WithEvents MeasureUnitLBL As System.Windows.Forms.Label
    Friend WithEvents CustomPanel11 As CustomPanelControl.CustomPanel
    Friend WithEvents OffSetValLBL As System.Windows.Forms.Label
    Friend WithEvents OffsetLBL As System.Windows.Forms.Label
    Friend WithEvents OffSetMeasuLBL As System.Windows.Forms.Label
    Friend WithEvents EnergyLed1 As LBSoft.IndustrialCtrls.Leds.LBLed
End Class
