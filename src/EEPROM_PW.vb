''' <summary>
''' Checks the text entered in a password box against two stored strings. A match with PW closes the
''' dialog with DialogResult.OK. A match with tempPW keeps the dialog open and shows a check box,
''' and each change to that box is raised to the caller through EnableTempGraph. Any other text
''' shows the error label and empties the box, and the Exit button closes with Cancel.
''' </summary>
Public Class EEPROM_PW

    Dim PW As String = "1978"
    Dim tempPW As String = "1607"

    Public Event EnableTempGraph(Flag As Boolean)

    Private Sub EEPROM_PW_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PW_TXTBOX.Clear()

    End Sub

    Private Sub EXIT_BTN_Click(sender As Object, e As EventArgs) Handles EXIT_BTN.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub OK_BTN_Click(sender As Object, e As EventArgs) Handles OK_BTN.Click

        ' String.Compare with no options is case-sensitive, and a result of 0 means the entry
        ' matches exactly.
        If String.Compare(PW_TXTBOX.Text, PW) = 0 Then

            WrongPW_LBL.Visible = False
            EnableTempGraphCHBX.Visible = False
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        ElseIf String.Compare(PW_TXTBOX.Text, tempPW) = 0 Then

            WrongPW_LBL.Visible = False
            ' The dialog stays open here, so the caller learns of this entry only through the
            ' check box event and not through a dialog result.
            EnableTempGraphCHBX.Visible = True

        Else
            WrongPW_LBL.Visible = True
            EnableTempGraphCHBX.Visible = False
            PW_TXTBOX.Clear()
        End If

    End Sub

    Private Sub ShowCharsCHX_CheckedChanged(sender As Object, e As EventArgs) Handles ShowCharsCHX.CheckedChanged

        If ShowCharsCHX.Checked Then
            PW_TXTBOX.UseSystemPasswordChar = False
            ' Both masking settings are changed together because either one alone would still hide
            ' the typed characters.
            PW_TXTBOX.PasswordChar = ""
        Else
            PW_TXTBOX.UseSystemPasswordChar = True
            PW_TXTBOX.PasswordChar = "*"
        End If

    End Sub

    Private Sub EnableTempGraphCHBX_CheckedChanged(sender As Object, e As EventArgs) Handles EnableTempGraphCHBX.CheckedChanged

        'if the check box is checked, return TRUE to the caller of the event (main form)
        If EnableTempGraphCHBX.CheckState = CheckState.Checked Then
            RaiseEvent EnableTempGraph(True)
        Else
            RaiseEvent EnableTempGraph(False)
        End If

    End Sub

End Class
