' Plain stand-in for the outside gauge library's temperature dial (Manometers.Thermometer), which
' can't be had here. Written from how the program uses it: it draws a half-circle thermometer bar
' from Min to Max starting at StartAngle, filled up to Value in BackColor, with scale numbers every
' Interval and the TextUnit in the middle. With StoreMax on, the highest value is kept in StoredMax
' and marked on the bar. The area around the dial shows the parent's background.
Imports System.Drawing.Drawing2D

Namespace Manometers

    Public Class Thermometer
        Inherits Control

        Private Const Sweep As Single = 180.0F

        Private _value As Single
        Private _min As Single = 0.0F
        Private _max As Single = 100.0F
        Private _interval As Single = 10.0F
        Private _startAngle As Integer = 180
        Private _numberSpacing As Integer = 45
        Private _borderWidth As Integer = 1
        Private _storeMax As Boolean
        Private _storedMax As Single
        Private _textUnit As String = ""

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.Peru
            Size = New Size(100, 100)
        End Sub

        Public Property Value As Single
            Get
                Return _value
            End Get
            Set(v As Single)
                _value = v
                If _storeMax AndAlso v > _storedMax Then _storedMax = v
                Invalidate()
            End Set
        End Property

        Public Property Min As Single
            Get
                Return _min
            End Get
            Set(v As Single)
                _min = v
                Invalidate()
            End Set
        End Property

        Public Property Max As Single
            Get
                Return _max
            End Get
            Set(v As Single)
                _max = v
                Invalidate()
            End Set
        End Property

        ''' <summary>Step between the scale numbers.</summary>
        Public Property Interval As Single
            Get
                Return _interval
            End Get
            Set(v As Single)
                _interval = v
                Invalidate()
            End Set
        End Property

        ''' <summary>Angle (degrees, clockwise from 3 o'clock) where Min sits; the bar sweeps 180 degrees.</summary>
        Public Property StartAngle As Integer
            Get
                Return _startAngle
            End Get
            Set(v As Integer)
                _startAngle = v
                Invalidate()
            End Set
        End Property

        ''' <summary>Kept for the designer; the scale numbers are placed just inside the bar.</summary>
        Public Property NumberSpacing As Integer
            Get
                Return _numberSpacing
            End Get
            Set(v As Integer)
                _numberSpacing = v
                Invalidate()
            End Set
        End Property

        ''' <summary>Width of the bar's outline.</summary>
        Public Property BorderWidth As Integer
            Get
                Return _borderWidth
            End Get
            Set(v As Integer)
                _borderWidth = Math.Max(0, v)
                Invalidate()
            End Set
        End Property

        ''' <summary>When True, StoredMax follows the highest Value set.</summary>
        Public Property StoreMax As Boolean
            Get
                Return _storeMax
            End Get
            Set(v As Boolean)
                _storeMax = v
                If v AndAlso _value > _storedMax Then _storedMax = _value
                Invalidate()
            End Set
        End Property

        Public Property StoredMax As Single
            Get
                Return _storedMax
            End Get
            Set(v As Single)
                _storedMax = v
                Invalidate()
            End Set
        End Property

        Public Property TextUnit As String
            Get
                Return _textUnit
            End Get
            Set(v As String)
                _textUnit = If(v, "")
                Invalidate()
            End Set
        End Property

        ' BackColor is the bar's fill colour, so the background is the parent's.
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            If Parent IsNot Nothing Then
                Dim saved As GraphicsState = e.Graphics.Save()
                e.Graphics.TranslateTransform(-Left, -Top)
                Using pe As New PaintEventArgs(e.Graphics, Bounds)
                    InvokePaintBackground(Parent, pe)
                End Using
                e.Graphics.Restore(saved)
            Else
                e.Graphics.Clear(SystemColors.Control)
            End If
        End Sub

        Private Function AngleOf(v As Single) As Single
            Dim span As Single = _max - _min
            If span <= 0 Then Return _startAngle
            Dim f As Single = (Math.Max(_min, Math.Min(_max, v)) - _min) / span
            Return _startAngle + Sweep * f
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim cx As Single = ClientSize.Width / 2.0F
            Dim cy As Single = ClientSize.Height / 2.0F
            Dim radius As Single = Math.Min(cx, cy) - _borderWidth - 1
            If radius < 6 Then Return
            Dim thick As Single = Math.Max(5.0F, radius / 5.0F)
            Dim mid As Single = radius - thick / 2.0F
            Dim arcRect As New RectangleF(cx - mid, cy - mid, 2 * mid, 2 * mid)

            g.SmoothingMode = SmoothingMode.AntiAlias

            ' Outline, empty bar, filled part.
            If _borderWidth > 0 Then
                Using p As New Pen(ForeColor, thick + 2 * _borderWidth)
                    g.DrawArc(p, arcRect, _startAngle, Sweep)
                End Using
            End If
            Using p As New Pen(Color.WhiteSmoke, thick)
                g.DrawArc(p, arcRect, _startAngle, Sweep)
            End Using
            Dim filled As Single = AngleOf(_value) - _startAngle
            If filled > 0 Then
                Using p As New Pen(BackColor, thick)
                    g.DrawArc(p, arcRect, _startAngle, filled)
                End Using
            End If

            ' Highest value kept so far.
            If _storeMax Then
                Dim a As Double = AngleOf(_storedMax) * Math.PI / 180.0
                Using p As New Pen(Color.Red, 2.0F)
                    g.DrawLine(p, cx + CSng(Math.Cos(a)) * (radius - thick), cy + CSng(Math.Sin(a)) * (radius - thick),
                                  cx + CSng(Math.Cos(a)) * radius, cy + CSng(Math.Sin(a)) * radius)
                End Using
            End If

            ' Scale numbers every Interval from Min to Max, just inside the bar.
            If _interval > 0 AndAlso _max > _min Then
                Dim count As Integer = CInt(Math.Floor((_max - _min) / _interval + 0.0001))
                Dim textSize As SizeF = g.MeasureString(_max.ToString("0.##"), Font)
                Dim numR As Single = radius - thick - Math.Max(textSize.Width, textSize.Height) / 2.0F - 1
                If count <= 100 AndAlso numR > 0 Then
                    Using br As New SolidBrush(ForeColor)
                        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                            For i As Integer = 0 To count
                                Dim v As Single = _min + i * _interval
                                Dim a As Double = AngleOf(v) * Math.PI / 180.0
                                Dim pt As New PointF(cx + CSng(Math.Cos(a)) * numR, cy + CSng(Math.Sin(a)) * numR)
                                g.DrawString(v.ToString("0.##"), Font, br, pt, sf)
                            Next
                        End Using
                    End Using
                End If
            End If

            ' Unit halfway along the bar, near the centre.
            If _textUnit.Length > 0 Then
                Dim a As Double = (_startAngle + Sweep / 2) * Math.PI / 180.0
                Dim pt As New PointF(cx + CSng(Math.Cos(a)) * radius * 0.15F, cy + CSng(Math.Sin(a)) * radius * 0.15F)
                Using br As New SolidBrush(ForeColor)
                    Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        g.DrawString(_textUnit, Font, br, pt, sf)
                    End Using
                End Using
            End If
        End Sub
    End Class

End Namespace
