' Plain stand-in for the Visual Basic Power Packs shape controls (Microsoft.VisualBasic.PowerPacks),
' which can't be had here. Only what the program's designers and code use is provided:
' a ShapeContainer control that keeps a list of shapes and draws them in OnPaint, and
' LineShape / RectangleShape whose property changes repaint the container.

Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>A control that holds shapes and draws them, behind the controls beside it. Fills its parent unless docked/anchored otherwise.</summary>
    Public Class ShapeContainer
        Inherits Control

        Private ReadOnly _shapes As ShapeCollection
        Private _lastSize As Size
        Private _watchedParent As Control

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw, True)
            BackColor = Color.Transparent
            _shapes = New ShapeCollection(Me)
            Dock = DockStyle.Fill
            _lastSize = Size
        End Sub

        Public ReadOnly Property Shapes As ShapeCollection
            Get
                Return _shapes
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The first shape in the list is the topmost, so draw from the end.
            For i As Integer = _shapes.Count - 1 To 0 Step -1
                Dim s As Shape = _shapes(i)
                If s IsNot Nothing AndAlso s.Visible Then s.Draw(e.Graphics)
            Next
        End Sub

        ' Anchored shapes follow the container's size changes, as controls follow their parent.
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            Dim dx As Integer = Width - _lastSize.Width
            Dim dy As Integer = Height - _lastSize.Height
            _lastSize = Size
            If dx <> 0 OrElse dy <> 0 Then
                For Each s As Shape In _shapes
                    s.ContainerResized(dx, dy)
                Next
            End If
            MyBase.OnSizeChanged(e)
        End Sub

        ' The background shows the parent, so repaint when the parent's colour changes. The shapes
        ' lie under the controls beside them: the container goes to the back of its parent's
        ' controls whenever one is added, so it neither hides them nor takes their mouse.
        Protected Overrides Sub OnParentChanged(e As EventArgs)
            If _watchedParent IsNot Nothing Then
                RemoveHandler _watchedParent.BackColorChanged, AddressOf ParentBackColorChanged
                RemoveHandler _watchedParent.ControlAdded, AddressOf ParentControlAdded
            End If
            _watchedParent = Parent
            If _watchedParent IsNot Nothing Then
                AddHandler _watchedParent.BackColorChanged, AddressOf ParentBackColorChanged
                AddHandler _watchedParent.ControlAdded, AddressOf ParentControlAdded
            End If
            MyBase.OnParentChanged(e)
        End Sub

        Private Sub ParentBackColorChanged(sender As Object, e As EventArgs)
            Invalidate()
        End Sub

        Private Sub ParentControlAdded(sender As Object, e As ControlEventArgs)
            SendToBack()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _watchedParent IsNot Nothing Then
                RemoveHandler _watchedParent.BackColorChanged, AddressOf ParentBackColorChanged
                RemoveHandler _watchedParent.ControlAdded, AddressOf ParentControlAdded
                _watchedParent = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The shapes of one container; adding or removing one repaints it.</summary>
    Public Class ShapeCollection
        Inherits System.Collections.ObjectModel.Collection(Of Shape)

        Private ReadOnly _owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            _owner = owner
        End Sub

        Public Sub AddRange(shapes As Shape())
            If shapes Is Nothing Then Return
            For Each s As Shape In shapes
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Shape)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            If item.Parent IsNot Nothing AndAlso item.Parent IsNot _owner Then item.Parent.Shapes.Remove(item)
            MyBase.InsertItem(index, item)
            item.Parent = _owner
            _owner.Invalidate()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Shape)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            Me(index).Parent = Nothing
            MyBase.SetItem(index, item)
            item.Parent = _owner
            _owner.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Parent = Nothing
            MyBase.RemoveItem(index)
            _owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each s As Shape In Me
                s.Parent = Nothing
            Next
            MyBase.ClearItems()
            _owner.Invalidate()
        End Sub
    End Class

    ''' <summary>Base of the shapes: outline colour and width, visibility, name and anchoring.</summary>
    Public MustInherit Class Shape
        Private _borderColor As Color = SystemColors.WindowText
        Private _borderWidth As Integer = 1
        Private _visible As Boolean = True
        Private _anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left

        Public Property Name As String = ""

        ''' <summary>The container the shape is in (set when added to its Shapes).</summary>
        Friend Property Parent As ShapeContainer

        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
                Repaint()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return _borderWidth
            End Get
            Set(value As Integer)
                _borderWidth = Math.Max(1, value)
                Repaint()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Repaint()
            End Set
        End Property

        Public Property Anchor As AnchorStyles
            Get
                Return _anchor
            End Get
            Set(value As AnchorStyles)
                _anchor = value
            End Set
        End Property

        Protected Sub Repaint()
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Sub

        Protected Function MakePen() As Pen
            Return New Pen(_borderColor, _borderWidth)
        End Function

        Friend MustOverride Sub Draw(g As Graphics)

        Friend MustOverride Sub ContainerResized(dx As Integer, dy As Integer)

        ''' <summary>
        ''' Moves or stretches the span [low, high] along one axis by the container's growth,
        ''' following the two anchor sides of that axis.
        ''' </summary>
        Protected Shared Sub FollowAnchor(ByRef low As Integer, ByRef high As Integer, delta As Integer,
                                          nearSide As Boolean, farSide As Boolean)
            If nearSide AndAlso farSide Then
                high += delta
            ElseIf farSide Then
                low += delta
                high += delta
            ElseIf Not nearSide Then
                low += delta \ 2
                high += delta \ 2
            End If
        End Sub
    End Class

    ''' <summary>A straight line from (X1, Y1) to (X2, Y2) in container coordinates.</summary>
    Public Class LineShape
        Inherits Shape

        Private _x1, _y1, _x2, _y2 As Integer

        Public Property X1 As Integer
            Get
                Return _x1
            End Get
            Set(value As Integer)
                _x1 = value
                Repaint()
            End Set
        End Property

        Public Property Y1 As Integer
            Get
                Return _y1
            End Get
            Set(value As Integer)
                _y1 = value
                Repaint()
            End Set
        End Property

        Public Property X2 As Integer
            Get
                Return _x2
            End Get
            Set(value As Integer)
                _x2 = value
                Repaint()
            End Set
        End Property

        Public Property Y2 As Integer
            Get
                Return _y2
            End Get
            Set(value As Integer)
                _y2 = value
                Repaint()
            End Set
        End Property

        Friend Overrides Sub Draw(g As Graphics)
            Using p As Pen = MakePen()
                g.DrawLine(p, _x1, _y1, _x2, _y2)
            End Using
        End Sub

        Friend Overrides Sub ContainerResized(dx As Integer, dy As Integer)
            Dim lo, hi As Integer
            ' Horizontal: the left end stays put for Left, the right end follows Right.
            lo = Math.Min(_x1, _x2) : hi = Math.Max(_x1, _x2)
            Dim firstIsLow As Boolean = _x1 <= _x2
            FollowAnchor(lo, hi, dx, (Anchor And AnchorStyles.Left) <> 0, (Anchor And AnchorStyles.Right) <> 0)
            If firstIsLow Then _x1 = lo : _x2 = hi Else _x2 = lo : _x1 = hi
            ' Vertical: the same with Top and Bottom.
            lo = Math.Min(_y1, _y2) : hi = Math.Max(_y1, _y2)
            firstIsLow = _y1 <= _y2
            FollowAnchor(lo, hi, dy, (Anchor And AnchorStyles.Top) <> 0, (Anchor And AnchorStyles.Bottom) <> 0)
            If firstIsLow Then _y1 = lo : _y2 = hi Else _y2 = lo : _y1 = hi
            Repaint()
        End Sub
    End Class

    ''' <summary>A rectangle outline at Location with Size, in container coordinates.</summary>
    Public Class RectangleShape
        Inherits Shape

        Private _location As Point
        Private _size As New Size(75, 23)

        Public Property Location As Point
            Get
                Return _location
            End Get
            Set(value As Point)
                _location = value
                Repaint()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return _size
            End Get
            Set(value As Size)
                _size = value
                Repaint()
            End Set
        End Property

        Friend Overrides Sub Draw(g As Graphics)
            If _size.Width <= 0 OrElse _size.Height <= 0 Then Return
            Using p As Pen = MakePen()
                g.DrawRectangle(p, _location.X, _location.Y, _size.Width, _size.Height)
            End Using
        End Sub

        Friend Overrides Sub ContainerResized(dx As Integer, dy As Integer)
            Dim l As Integer = _location.X, r As Integer = _location.X + _size.Width
            Dim t As Integer = _location.Y, b As Integer = _location.Y + _size.Height
            FollowAnchor(l, r, dx, (Anchor And AnchorStyles.Left) <> 0, (Anchor And AnchorStyles.Right) <> 0)
            FollowAnchor(t, b, dy, (Anchor And AnchorStyles.Top) <> 0, (Anchor And AnchorStyles.Bottom) <> 0)
            _location = New Point(l, t)
            _size = New Size(Math.Max(0, r - l), Math.Max(0, b - t))
            Repaint()
        End Sub
    End Class

End Namespace
