' Notice shown while the ADC zero runs: Label1 while zeroing, Label2 when done.
Public Class ZeroingForm
End Class
