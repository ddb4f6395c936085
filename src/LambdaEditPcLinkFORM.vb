''' <summary>
''' Acts as a wavelength picker: clicking any of the six buttons makes that button the only checked
''' one, raises LambdaTextchanged with its caption, then closes the form.
''' </summary>
Public Class LambdaEditPcLinkFORM
    Dim LambdaSelected As String = String.Empty
    Public Event LambdaTextchanged(ByVal LambdaSelected As String)

    Private Sub L1_BTN_CheckedChanged(sender As Object, e As EventArgs) Handles L1_BTN.Click, _
        L2_BTN.Click, _
        L3_BTN.Click, _
        L4_BTN.Click, _
        L5_BTN.Click, _
        L6_BTN.Click

        ' All six are cleared before the sender is checked, so only one stays checked.
        L1_BTN.CheckState = CheckState.Unchecked
        L2_BTN.CheckState = CheckState.Unchecked
        L3_BTN.CheckState = CheckState.Unchecked
        L4_BTN.CheckState = CheckState.Unchecked
        L5_BTN.CheckState = CheckState.Unchecked
        L6_BTN.CheckState = CheckState.Unchecked

        ' The sender is typed Object, so checkstate and text are late-bound.
        sender.checkstate = CheckState.Checked

        LambdaSelected = sender.text
        ' Subscribers get the caption before Me.Close runs.
        RaiseEvent LambdaTextchanged(LambdaSelected)
        Me.Close()

    End Sub
End Class

' The wavelength dialog of PcPlugForm and CalorimetroForm: the same buttons and event.
Public Class LambdaEditSTRUCT
    Inherits LambdaEditPcLinkFORM
End Class
