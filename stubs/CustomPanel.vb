' Plain stand-in for the outside "CustomPanelControl" library (a gradient panel with rounded,
' coloured border), which can't be had here. Written from how the program uses it: a Panel that
' fills BackColor -> BackColor2 along GradientMode inside an outline rounded by Curvature and
' drawn in BorderColor, BorderWidth pixels wide.
Imports System.Drawing.Drawing2D

Namespace CustomPanelControl

    ''' <summary>Direction of the CustomPanel gradient (same values as Drawing2D.LinearGradientMode).</summary>
    Public Enum LinearGradientMode
        Horizontal = 0
        Vertical = 1
        ForwardDiagonal = 2
        BackwardDiagonal = 3
    End Enum

    Public Class CustomPanel
        Inherits Panel

        Private _backColor2 As Color = SystemColors.Control
        Private _borderColor As Color = SystemColors.ActiveBorder
        Private _borderWidth As Integer = 1
        Private _curvature As Integer = 0
        Private _gradientMode As LinearGradientMode = LinearGradientMode.Horizontal

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>End colour of the gradient (BackColor is the start colour).</summary>
        Public Property BackColor2 As Color
            Get
                Return _backColor2
            End Get
            Set(value As Color)
                _backColor2 = value
                Invalidate(True)
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return _borderWidth
            End Get
            Set(value As Integer)
                _borderWidth = Math.Max(0, value)
                Invalidate()
            End Set
        End Property

        ''' <summary>Corner radius of the outline, in pixels (0 = square corners).</summary>
        Public Property Curvature As Integer
            Get
                Return _curvature
            End Get
            Set(value As Integer)
                _curvature = Math.Max(0, value)
                Invalidate(True)
            End Set
        End Property

        Public Property GradientMode As LinearGradientMode
            Get
                Return _gradientMode
            End Get
            Set(value As LinearGradientMode)
                _gradientMode = value
                Invalidate(True)
            End Set
        End Property

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            Invalidate(True)
        End Sub

        ' The gradient is background, so transparent child labels show it as well.
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim rc As Rectangle = ClientRectangle

            ' What is behind the panel shows in the rounded-off corners (and through transparent colours).
            If Parent IsNot Nothing Then
                Dim saved As GraphicsState = g.Save()
                g.TranslateTransform(-Left, -Top)
                Using pe As New PaintEventArgs(g, Bounds)
                    InvokePaintBackground(Parent, pe)
                End Using
                g.Restore(saved)
            Else
                MyBase.OnPaintBackground(e)
            End If

            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim inset As Single = _borderWidth / 2.0F
            Dim outline As New RectangleF(inset, inset, rc.Width - 2 * inset, rc.Height - 2 * inset)
            If outline.Width <= 0 OrElse outline.Height <= 0 Then Return
            Using path As GraphicsPath = RoundedPath(outline, _curvature)
                Using br As New LinearGradientBrush(rc, BackColor, _backColor2, CType(CInt(_gradientMode), System.Drawing.Drawing2D.LinearGradientMode))
                    g.FillPath(br, path)
                End Using
                If _borderWidth > 0 Then
                    Using p As New Pen(_borderColor, _borderWidth)
                        g.DrawPath(p, path)
                    End Using
                End If
            End Using
            g.SmoothingMode = SmoothingMode.Default
        End Sub

        Private Shared Function RoundedPath(r As RectangleF, radius As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            Dim d As Single = Math.Min(2 * radius, Math.Min(r.Width, r.Height))
            If d < 1 Then
                path.AddRectangle(r)
                Return path
            End If
            path.AddArc(r.X, r.Y, d, d, 180, 90)
            path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            Return path
        End Function
    End Class

End Namespace
