Public Class INFOForm
    ' Raised by the "check now" button; the launcher runs the update check.
    Public Event CheckNowForUpdates()

    Private Sub INFOForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = Application.ProductName & "  version " & Application.ProductVersion
    End Sub

    Private Sub CheckNowUpdatesBTN_Click(sender As Object, e As EventArgs) Handles CheckNowUpdatesBTN.Click
        RaiseEvent CheckNowForUpdates()
    End Sub

    Private Sub INFOForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.Save()
    End Sub
End Class
