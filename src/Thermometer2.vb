Imports CustomPanelControl
Public Class Thermometer2
    Private _tempvalue As Double = 0
    Property Value() As Double
        Get
            Return _tempvalue
        End Get
        Set(ByVal value As Double)
            _tempvalue = value
            Val_NumberLBL.Text = _tempvalue.ToString("#0.0°C")
            ' Panel1 masks the unfilled column: 0 gives height 30 (empty), 40 gives 15, 80 gives 0
            ' (full).
            Panel1.Height = Math.Max(0, Math.Min(30, 30 - Convert.ToInt16(0.375 * _tempvalue)))
        End Set
    End Property
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        'ThermoImage
        Dim temp As Bitmap = CType(PictureBox1.Image, Bitmap)
        ' The corner pixel counts as the image background and is made transparent.
        Dim clr As Color = temp.GetPixel(1, 1)
        temp.MakeTransparent(clr)

        ' Add any initialization after the InitializeComponent() call.
    End Sub
End Class
