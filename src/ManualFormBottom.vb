''' <summary>
''' Hooks the form's Load, SizeChanged, Move and Layout events to handlers whose bodies are empty.
''' </summary>
Public Class ManualFormBottom

    Private Sub ManualFormBottom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub AlignForms(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged, MyBase.Move, MyBase.Layout

    End Sub

End Class
