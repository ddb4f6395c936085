' Notice shown while the measuring range changes.
Public Class ChangeGainForm
End Class
