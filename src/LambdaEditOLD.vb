''' <summary>
''' Shows six wavelength buttons; clicking any one checks only that button, raises LambdaTextchanged
''' with its caption and closes the window.
''' </summary>
Public Class LambdaEditOLD

    Public Event LambdaTextchanged(ByVal LambdaSelected As String)
    Dim LambdaSelected As String = String.Empty

    Private Sub CO2_BTN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Erb_BTN.Click, YAG_BTN.Click, VIS_BTN.Click, LD_BTN.Click, EXC_BTN.Click, CO2_BTN.Click
        CO2_BTN.CheckState = CheckState.Unchecked
        Erb_BTN.CheckState = CheckState.Unchecked
        YAG_BTN.CheckState = CheckState.Unchecked
        LD_BTN.CheckState = CheckState.Unchecked
        VIS_BTN.CheckState = CheckState.Unchecked
        EXC_BTN.CheckState = CheckState.Unchecked
        ' Because sender is typed Object, CheckState and Text are late-bound at run time; clearing
        ' all six buttons first leaves only the clicked one checked.
        sender.checkstate = CheckState.Checked
        LambdaSelected = sender.text
        RaiseEvent LambdaTextchanged(LambdaSelected)
        Me.Close()
    End Sub

End Class
