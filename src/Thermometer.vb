Public Class Thermometer
    ' the default setting is 0

    Dim _tempvalue As Double = 0

    Public Property Value() As Double
        ' the read function is called to read the property value
        Get
            Value = _tempvalue
        End Get
        ' the write function is called to set the property value
        Set(ByVal Value As Double)
            _tempvalue = Value
            Val_NumberLBL.Text = _tempvalue.ToString("#0.0") & "°C"
            TempNeedle.Value = CType(_tempvalue, Single)

            ' warning and error color configuration
            If _tempvalue <= 70 Then
                TempNeedle.BackColor = Color.Peru
                Val_NumberLBL.BackColor = Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(194, Byte), Integer))
            Else
                TempNeedle.BackColor = Color.Red
                Val_NumberLBL.BackColor = Color.Red
            End If

        End Set
    End Property


End Class
