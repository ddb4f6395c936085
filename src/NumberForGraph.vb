Public Class NumberForGraph
    Dim _slidemin As Double = 0.0 'defines the minimum value of the slide will be reached
    Dim _slidemax As Double = 0.0 'defines the max value of the slide will be reached
    Dim _numericvalue As Double = 0.0 'represent the value to display contained in the label Numvaluelbl
    Dim _precision As String = String.Empty 'rappresents the format of numeric value to display
    Dim _measureunit As String = String.Empty 'represent the value of mesaureunitlbl to display
    Dim _offsetval As Double = 0.0 'defines the value of offset to display

    Public WriteOnly Property MeasureUnit() As String
        Set(ByVal value As String)
            _measureunit = value
            MeasureUnitLBL.Text = _measureunit
            OffSetMeasuLBL.Text = _measureunit
        End Set
    End Property

    Public WriteOnly Property NumericValue() As Double
        Set(ByVal value As Double)
            ' The stored offset is subtracted before display, so set OffsetVal first; e.g. 5.2
            ' with offset 0.2 and precision "0.000" shows "5.000". Changing the offset later does
            ' not refresh this label.
            _numericvalue = value - _offsetval
            NumValueLBL.Text = _numericvalue.ToString(_precision)
        End Set

    End Property

    ''' <summary>
    ''' Affects only values set afterwards; labels already shown keep their old format.
    ''' </summary>
    Public WriteOnly Property Precision() As String
        Set(ByVal value As String)
            _precision = value
        End Set

    End Property
    Public Property OffsetVal() As Double
        Get
            Return _offsetval
        End Get
        Set(value As Double)
            _offsetval = value
            OffSetValLBL.Text = _offsetval.ToString(_precision)
        End Set
    End Property

End Class
