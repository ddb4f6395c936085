''' <summary>
''' Shows a reading as a needle on a semicircular gauge drawn in PictureBox1, with the raw number in
''' NumberLBL. The caller sets the scale through Max and Min, then pushes readings through the
''' default indexed property. Each set stores the reading minus a tuning offset and invalidates the
''' picture, so the Paint handler redraws the arc, ticks, numbers and needle. DrawAnArc must run
''' before the needle and numbers in each paint, because it writes the geometry fields they read.
''' The start/stop button switches a tuning mode that zeroes on the current reading, narrows the
''' scale and records extremes, then restores the saved scale on stop.
''' </summary>
Public Class NeedleGraph
    Private _needlevalue As Double = 0
    Private _measureunit As String = String.Empty
    Private _precision As String = String.Empty
    ''' <summary>
    ''' Offset subtracted from every reading. It is set to the needle value when tuning starts and
    ''' cleared to zero when tuning stops.
    ''' </summary>
    Private tunevalue As Double = 0
    Private MaxOutOfTune As Double = 0
    Private tuninginprogress As Boolean = False
    Private tuningvaluetochange As Boolean = False
    Private MaxTuning As Double = 0
    Private MinTuning As Double = 0
    Private _maxneedletuning As Double = 0
    Private _minneedletuning As Double = 0
    Private oldvalue As Double = 0
    Private MultiplyFactor As Integer = 0
    Private MultiplyFactorold As Integer = 0
    ''' <summary>
    ''' Set by every Max assignment, including a rejected one, and consumed by the next reading set.
    ''' </summary>
    Private changedgain As Boolean = False
    ''' <summary>
    ''' Scale saved when tuning starts and restored when it stops.
    ''' </summary>
    Private maxbeforetuning As Double = 10
    Private minbeforetuning As Double = 0

    Public WriteOnly Property MeasureUnit() As String
        Set(ByVal value As String)
            _measureunit = value
            Me.MeasLBL1.Text = _measureunit
            Me.MeasLBL2.Text = _measureunit
            Me.MeasLBL3.Text = _measureunit
        End Set
    End Property

    Public Property Precision() As String
        Get
            Precision = _precision
        End Get
        Set(ByVal value As String)
            _precision = value
        End Set
    End Property

    Default Public Property Item(ByVal MulFactor As Integer) As Double
        Get
            Return _needlevalue
        End Get
        Set(ByVal value As Double)


            ' The offset is rescaled only once after a Max change, and only if the factor differs
            ' from the last one recorded. For example, an offset of 0.5 becomes 500 when the
            ' factor switches to 1000, and any other new factor divides it by 1000.
            MultiplyFactor = MulFactor
            If changedgain = True Then
                If Not MultiplyFactorold = MultiplyFactor Then

                    If MultiplyFactor = 1000 Then
                        tunevalue *= 1000
                    Else
                        tunevalue /= 1000
                    End If

                End If
                changedgain = False
                MultiplyFactorold = MultiplyFactor
            End If

            ' The needle uses the offset value while the label shows the raw one. For example, a
            ' value of 12.3 with a 12 offset puts the needle at 0.3 while NumberLBL shows 12.3.
            _needlevalue = value - tunevalue
            NumberLBL.Text = value.ToString(_precision)
            Me.PictureBox1.Invalidate()


            ' Extremes are compared on the offset value but displayed as raw readings. After a
            ' reset both start at 0, so only readings at or above zero move the maximum, and only
            ' negative ones move the minimum.
            If tuninginprogress Then

                If _needlevalue >= MaxTuning Then
                    MaxTuning = _needlevalue
                    Me.MaxLBL.Text = value.ToString(Me.Precision)
                End If

                If _needlevalue < MinTuning Then
                    MinTuning = _needlevalue
                    Me.MinLBL.Text = value.ToString(Me.Precision)
                End If
            End If

        End Set
    End Property

    Private oldneedlevalue As Double = 0
    Private _max As Double = 100
    Public WriteOnly Property Max() As Double
        Set(ByVal value As Double)


            ' A value that is not above _min is refused and the last accepted maximum is kept.
            If Not value <= _min Then
                _max = value
                oldmaximum = _max
                Me.PictureBox1.Invalidate()
            Else
                _max = oldmaximum
            End If
            If Not tuninginprogress Then
            End If
            changedgain = True
        End Set
    End Property

    Private _min As Double = 0
    Private oldminimum As Double = 0
    Private oldmaximum As Double = 100
    Public WriteOnly Property Min() As Double
        Set(ByVal value As Double)
            ' _min takes the value first and is rolled back to the last accepted minimum when the
            ' value is not below _max. A rejected value causes no repaint.
            _min = value
            If Not value >= _max Then

                _min = value
                oldminimum = _min
                Me.PictureBox1.Invalidate()
            Else
                _min = oldminimum
            End If
            If Not tuninginprogress Then
            End If


        End Set
    End Property
    ''' <summary>
    ''' Goes through Max, so it gets the same validation and also sets changedgain.
    ''' </summary>
    Private WriteOnly Property MaxNeedleTuning() As Double
        Set(ByVal value As Double)
            _maxneedletuning = value
            Max = _maxneedletuning
        End Set
    End Property
    Private WriteOnly Property MinNeedleTuning() As Double
        Set(ByVal value As Double)
            _minneedletuning = value
            Min = _minneedletuning
        End Set
    End Property

    Private Sub StartBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartBTN.Click
        ' Tuning cannot start while the needle value is negative.
        If _needlevalue < 0 And String.Compare(Me.StartBTN.Text, "START TUNING") = 0 Then Exit Sub
        If String.Compare(Me.StartBTN.Text, "START TUNING") = 0 Then
            Me.TuninginprogressLBL.Visible = True
            Me.ResetBTN.Visible = True
            Me.StartBTN.Text = "STOP TUNING"
            tuninginprogress = True
            ' The current reading becomes the zero point. Later readings are shown relative to it.
            tunevalue = _needlevalue
            maxbeforetuning = _max
            minbeforetuning = _min
            ' Near zero the scale is fixed at ±2 so it keeps a width. Otherwise it spans ±25% of
            ' the reading, so a reading of 40 gives −10..10. Min is set before Max, so the new
            ' minimum is checked against the old, wider maximum.
            If _needlevalue > -0.1 And _needlevalue < 0.1 Then
                MinNeedleTuning = -2
                MaxNeedleTuning = 2
            Else
                MinNeedleTuning = -_needlevalue * 0.25
                MaxNeedleTuning = _needlevalue * 0.25
            End If
        Else

            ' Extremes are reset before the button is hidden. Then the labels are overwritten with
            ' dashes.
            Me.ResetBTN.PerformClick()

            Me.TuninginprogressLBL.Visible = False
            Me.ResetBTN.Visible = False
            Me.StartBTN.Text = "START TUNING"
            tuninginprogress = False
            Me.MaxLBL.Text = "------"
            MinLBL.Text = "------"
            tunevalue = 0
            ' Max is restored before Min. For example, going from −10..10 back to 0..100 first
            ' accepts 100 because it is above −10, then accepts 0 because it is below 100.
            Max = maxbeforetuning
            Min = minbeforetuning
        End If
    End Sub

    Private Sub ResetBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetBTN.Click
        MaxTuning = 0
        MinTuning = 0
        Me.MaxLBL.Text = MaxTuning.ToString(Me.Precision)
        MinLBL.Text = MinTuning.ToString(Me.Precision)
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Antialiasing applies only to the gauge drawing and is set back to default afterwards.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        DrawAnArc(e.Graphics)
        DrawNeedle(e.Graphics)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
    End Sub

    ''' <summary>
    ''' These fields are written by DrawAnArc and read by DrawNeedle, PaintNumbers and
    ''' CalcTextPosition.
    ''' </summary>
    Dim ArcX As Integer
    Dim ArcY As Integer
    Dim NeedleLength As Integer
    Dim NeedleWidth As Integer = 20
    Dim startAngle As Integer = 190
    Dim sweepAngle As Integer = 160
    Dim numberRect As RectangleF
    Private Sub DrawAnArc(ByVal gr As Graphics)
        gr.Clear(PictureBox1.BackColor)
        'замаzкаем фон
        Dim pen As New Pen(Color.Black, 2)
        'толстая линия
        Dim Side_W As Integer = Me.PictureBox1.Width * 0.9
        ' ширина фигуры
        Dim Side_H As Integer = Me.PictureBox1.Height * 0.9
        ' высота фигуры
        If Side_W / 2 < Side_H Then
            'одна из сторин не может быть больше половины второй (условие окружности) и // one of slides can not be more of the half second (a condition of a circle)
            'чтобы рисунок не растягивался на весь размер элемента // that a pattern did not extend all size element
            Side_H = Side_W
        Else
            ' Both branches give a square box. For example, a 200×100 picture gives a 180×90
            ' start, and since 90 is not below 90 the box becomes 180×180.
            Side_W = Side_H * 2
            Side_H = Side_H * 2
        End If
        'находим середину // we find out the middle
        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim R_X As Integer = PictureBox1.Width / 2 - Side_W / 2
        X = R_X
        ' The box is centred horizontally and pushed down so that its upper half fits. With the
        ' 200×100 example, Y = 100 − 180/1.9 ≈ 5, which puts the centre near the bottom edge.
        Dim R_Y As Integer = PictureBox1.Height - Side_H / (1.9)
        Y = R_Y
        gr.DrawArc(pen, X, Y, Side_W, Side_H, startAngle, sweepAngle)
        'ARCRECT
        Dim outerRect As New RectangleF(X, Y, Side_W, Side_H)
        ' The insets set tick lengths: 20 pixels for major ticks, 10 for minor ticks, and 50 for
        ' the ring the numbers sit on.
        Dim innerRect As New RectangleF(X + 20, Y + 20, Side_W - 40, Side_H - 40)
        Dim innerRect1 As New RectangleF(X + 10, Y + 10, Side_W - 20, Side_H - 20)
        'NUMBRECT
        numberRect = New RectangleF(X + 50, Y + 50, Side_W - 100, Side_H - 100)
        ' A step of 16 degrees gives 11 major ticks from 190 to 350. The next loop steps 1 degree
        ' and gives 161 minor ticks.
        For i As Integer = startAngle To startAngle + sweepAngle Step (sweepAngle / 10)
            PaintBar(gr, outerRect, innerRect, i, 2, Color.Black)
        Next
        For i As Integer = startAngle To startAngle + sweepAngle Step (sweepAngle / 160)
            PaintBar(gr, outerRect, innerRect1, i, 1, Color.Black)
        Next
        PaintNumbers(gr)

        pen.Dispose()
        ' The needle pivots at the box centre, and its length is the arc radius.
        ArcX = (outerRect.Size.Width / 2) + outerRect.Left
        ArcY = (outerRect.Size.Height / 2) + outerRect.Top
        NeedleLength = outerRect.Height / 2
    End Sub

    Private Sub DrawNeedle(ByVal gr As Graphics)
        Dim angle As Double = 0
        ' The 160-degree sweep is mapped over the scale, with −80 at min, +80 at max and 0
        ' straight up. For example, 25 on a 0..100 scale gives 25 × 1.6 − 80 = −40. Values outside
        ' the scale are clamped to the ends.
        If _needlevalue >= _min And _needlevalue <= _max Then
            Dim a As Double = 160 / (_max - _min)
            angle = (_needlevalue - _min) * a - 80
        End If
        If _needlevalue < _min Then angle = -80
        If _needlevalue > _max Then angle = 80
        ' The transforms are applied after the arc is drawn, so they move only the needle.
        ' Rotating the upward-pointing needle by −80 aims it at the 190-degree end of the arc.
        gr.TranslateTransform(ArcX, ArcY)
        gr.RotateTransform(angle)
        ' The needle is a filled triangle with its base centred on the pivot and its tip at the
        ' radius.
        Dim A1 As New Point((-NeedleWidth) / 2, 0)
        Dim A2 As New Point(0, -NeedleLength)
        Dim A3 As New Point((0 + NeedleWidth / 2), 0)
        Dim Points() As Point = {A1, A2, A3, A1}
        gr.DrawLine(Pens.Black, A1, A2)
        gr.DrawLine(Pens.Black, A2, A3)
        gr.FillPolygon(Brushes.Black, Points)
    End Sub

    Private Sub PaintNumbers(ByVal g As Graphics)
        Dim start_angle As Double = 180
        Dim str As String = String.Empty
        Dim f As New Font("Arial Narrow", 16)
        Dim b As Brush = New SolidBrush(Color.Black)
        Dim strformat As String = String.Empty
        ' Eleven labels, one per major tick, step by a tenth of the span. The decimals depend on
        ' the span: two places up to 1, one place below 10, none otherwise. So −2..2 gives labels
        ' −2.0, −1.6 and so on up to 2.0.
        Dim number As Double = (_max - _min) / 10
        Dim i As Integer = 0
        If _max - _min <= 1 Then
            strformat = "#0.00"
        ElseIf _max - _min > 1 And _max - _min < 10 Then

            strformat = "#0.0"
        Else
            strformat = "#0"
        End If
        For a As Integer = startAngle To startAngle + sweepAngle Step (sweepAngle / 10)
            Dim value As String = (_min + number * i).ToString(strformat)
            Dim pos As PointF = CalcTextPosition(a, MeasureText(g, value, f, numberRect.Width))
            g.DrawString(value, f, b, pos)
            i += 1
        Next
        f.Dispose()
        b.Dispose()
    End Sub

    Private Sub PaintBar(ByVal g As Graphics, ByVal outerRect As RectangleF, ByVal innerRect As RectangleF, ByVal a As Double, ByVal width As Single, ByVal c As Color)
        Dim p As New Pen(c, width)
        Dim inner As PointF = PointInEllipse(innerRect, a)
        Dim outer As PointF = PointInEllipse(outerRect, a)
        g.DrawLine(p, inner, outer)
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the point at a degree angle on the ellipse inscribed in rect, dividing by 57.3 to
    ''' turn degrees into radians for Math.Cos and Math.Sin. Because screen Y grows downward, angles
    ''' run clockwise and 270 is the top middle.
    ''' </summary>
    Private Function PointInEllipse(ByVal rect As RectangleF, ByVal angle As Double) As PointF
        Dim g As PointF
        Dim a As Double = rect.Width / 2
        Dim b As Double = rect.Height / 2
        Dim x As Double = a * Math.Cos(angle / 57.3) + a + rect.X
        Dim y As Double = b * Math.Sin(angle / 57.3) + b + rect.Y
        g = New PointF(x, y)
        Return g
    End Function

    Private Function MeasureText(ByVal g As Graphics, ByVal text As String, ByVal f As Font, ByVal maxwidth As Integer) As SizeF
        Dim textformat As New System.Drawing.StringFormat(StringFormat.GenericTypographic)
        Dim _MeasureText As SizeF

        ' Clearing the flags allows wrapping within maxwidth, and no trimming is applied.
        textformat.FormatFlags = CType(0, StringFormatFlags)
        textformat.Trimming = StringTrimming.None
        _MeasureText = g.MeasureString(text, f, maxwidth, textformat)
        textformat.Dispose()

        Return _MeasureText
    End Function

    ''' <summary>
    ''' Moves DrawString's top-left origin so that each label sits inside its point on numberRect.
    ''' For example, at 190 degrees X shifts by about 0.51 of the text width, at 350 by about 0.59,
    ''' and at 270 by about 0.1.
    ''' </summary>
    Private Function CalcTextPosition(ByVal angle As Double, ByVal size As SizeF) As PointF
        Dim Pos As PointF = PointInEllipse(numberRect, angle)

        If angle < 270 Then
            Pos.X -= (size.Width / 2.0F) * (2 + (Math.Cos(angle / 57.3)))
        Else
            Pos.X -= (size.Width / 2.0F) * (0.2 + (Math.Cos(angle / 57.3)))

        End If
        ' At 270 degrees sin is −1, so the text moves up a full height. Near the ends of the arc
        ' it moves up about half a height.
        Pos.Y -= (size.Height / 2.0F) * (1 - Math.Sin(angle / 57.3))

        Return Pos
    End Function

End Class
