'Qui viene implementata ProgressBar multicolore
Partial Public Class CustomProgressBar
    Inherits System.Windows.Forms.UserControl

#Region "Variabili"
    Private min As Decimal = 0
    Private max As Decimal = 100
    Private val As Decimal = 0
    Private barColor As Color = Color.Blue
#End Region

#Region "Eventi"
    ' Viene chiamato quando la progress bar viene ridimensionata.
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Invalida la finestra in modo che il controllo venga ridisegnato.
        MyBase.Invalidate()
    End Sub

    'Viene richiamato quando un controllo deve ridisegnarsi.
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim sb As New SolidBrush(Me.barColor)
        ' Fraction of the range that is filled. When Maximum equals Minimum nothing is filled.
        ' With min 0, max 100 and val 42, an 81-pixel bar gets 0.42 of its width,
        ' a 34-pixel fill.
        Dim percentageDone As Decimal = If(Me.max = Me.min, 0D, (Me.val - Me.min) / (Me.max - Me.min))
        '
        'Disegna la barra proporzionalmente alla larghezza massima
        Dim r As Rectangle = MyBase.ClientRectangle
        r.Width = Convert.ToInt32(r.Width * percentageDone)
        '
        'Riempie la barra nella rispettiva figura
        g.FillRectangle(sb, r)
        '
        'Il rettangolo non copre per intero l'area della barra
        Me.Draw3DBorder(g)
        '
        'libera le risorse grafiche
        sb.Dispose()
        '
    End Sub
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' A value that is not below Maximum is ignored without error.
    ''' </summary>
    Public Property Minimum() As Decimal
        '
        Get
            Return Me.min
        End Get
        '
        Set(ByVal Value As Decimal)
            '
            If Value < Me.max Then
                Me.min = Value
            End If
            '
            'invalida il grafico per richiamare OnPaint
            MyBase.Invalidate()
            '
        End Set
        '
    End Property

    ''' <summary>
    ''' A value below Minimum moves Minimum down to it. Value is pulled down to the new maximum.
    ''' </summary>
    Public Property Maximum() As Decimal
        '
        Get
            Return Me.max
        End Get

        Set(ByVal Value As Decimal)
            '
            If Value < Me.min Then
                Me.min = Value
            End If
            '
            Me.max = Value
            '
            If Me.val > Me.max Then
                Me.val = max
            End If
            '
            'invalida il grafico per richiamare OnPaint
            MyBase.Invalidate()
            '
        End Set
        '
    End Property


    ''' <summary>
    ''' The value is clamped into Minimum..Maximum. Only the strip between the old and new fill
    ''' edges is invalidated, which avoids redrawing the whole bar on every reading.
    ''' </summary>
    Public Property Value() As Decimal

        Get
            Return Me.val
        End Get


        Set(ByVal Value As Decimal)
            Dim oldValue As Decimal = Me.val
            Dim percentageDone As Decimal
            '
            If Value < Me.min Then
                Me.val = Me.min
            ElseIf (Value > Me.max) Then
                Me.val = Me.max
            Else
                Me.val = Value
            End If
            '
            'Calcola il rettangolo utilizzato per ridisegnare il controllo
            Dim newValueRect As Rectangle = MyBase.ClientRectangle
            Dim oldValueRect As Rectangle = MyBase.ClientRectangle
            ' Calcola la percentuale effettiva dell'area da disegnare
            percentageDone = If(Me.max = Me.min, 0D, (Me.val - Me.min) / (Me.max - Me.min))
            newValueRect.Width = Convert.ToInt32(newValueRect.Width * percentageDone)
            percentageDone = If(Me.max = Me.min, 0D, (oldValue - Me.min) / (Me.max - Me.min))
            oldValueRect.Width = Convert.ToInt32(oldValueRect.Width * percentageDone)

            ' Ridisegna il rettangolo per evitare refresh fastidiosi
            Dim updateRect As Rectangle
            updateRect = New Rectangle()
            ' On an 81-pixel bar going from 30 to 42, the fill edges are 24 and 34, so only a
            ' strip at X 24, 10 pixels wide, is repainted. Lowering the value repaints the same
            ' kind of strip starting from the new edge.
            If newValueRect.Width > oldValueRect.Width Then
                updateRect.X = oldValueRect.Size.Width
                updateRect.Width = newValueRect.Width - oldValueRect.Width
            Else
                updateRect.X = newValueRect.Size.Width
                updateRect.Width = oldValueRect.Width - newValueRect.Width
            End If
            updateRect.Height = Me.Height
            MyBase.Invalidate(updateRect)
            '
        End Set
        '
    End Property

    Public Property ProgressBarColor() As Color
        '
        Get
            Return Me.barColor
        End Get

        Set(ByVal Value As Color)
            ' A colour change affects the whole filled area, so the full control is invalidated.
            Me.barColor = Value
            'Ridisegna la barra colorata nella sua componente.
            MyBase.Invalidate()
        End Set
        '
    End Property
#End Region

#Region "Metodi"
    'Disegna la componente 3-D
    Private Sub Draw3DBorder(ByVal g As Graphics)
        '
        Dim PenWidth As Integer = CInt(Pens.White.Width)
        '
        g.DrawLine(Pens.DarkGray, New Point(MyBase.ClientRectangle.Left, MyBase.ClientRectangle.Top), New Point(MyBase.ClientRectangle.Width - PenWidth, MyBase.ClientRectangle.Top))
        ' Dark gray top and left edges with white bottom and right edges give a sunken look.
        ' Subtracting the pen width keeps the right and bottom lines inside the client area.
        g.DrawLine(Pens.DarkGray, New Point(MyBase.ClientRectangle.Left, MyBase.ClientRectangle.Top), New Point(MyBase.ClientRectangle.Left, MyBase.ClientRectangle.Height - PenWidth))
        g.DrawLine(Pens.White, New Point(MyBase.ClientRectangle.Left, MyBase.ClientRectangle.Height - PenWidth), New Point(MyBase.ClientRectangle.Width - PenWidth, MyBase.ClientRectangle.Height - PenWidth))
        g.DrawLine(Pens.White, New Point(MyBase.ClientRectangle.Width - PenWidth, MyBase.ClientRectangle.Top), New Point(MyBase.ClientRectangle.Width - PenWidth, MyBase.ClientRectangle.Height - PenWidth))
        '
    End Sub
#End Region

End Class
