' Plain stand-in for the outside LBSoft industrial-controls LED (LBSoft.IndustrialCtrls.Leds.LBLed),
' which can't be had here. Written from how the program uses it: a control that draws a round LED
' in LedColor when State is On and a dark one when Off, with an optional text label above or below.
Imports System.Drawing.Drawing2D

Namespace LBSoft.IndustrialCtrls.Leds

    ''' <summary>
    ''' Paints the LED entirely in OnPaint, and each setter except BlinkInterval repaints it (State
    ''' only when it changes). A non-empty Label first takes a strip one font height plus 2 pixels
    ''' tall at the top or bottom. The circle is centred in the remaining area, with a diameter
    ''' equal to the smaller of LedSize and that area less 2 pixels, and it is skipped below 2. When
    ''' Off, the fill is LedColor blended 70% toward black; when On, it gets a white highlight.
    ''' </summary>
    Public Class LBLed
        Inherits Control

        Public Enum LedState
            Off = 0
            [On] = 1
        End Enum

        Public Enum LedLabelPosition
            Top = 0
            Bottom = 1
        End Enum

        Public Enum LedStyle
            Normal = 0
        End Enum

        Private _state As LedState = LedState.Off
        Private _ledColor As Color = Color.Red
        Private _ledSize As New SizeF(10.0F, 10.0F)
        Private _label As String = ""
        Private _labelPosition As LedLabelPosition = LedLabelPosition.Top
        Private _style As LedStyle = LedStyle.Normal
        Private _blinkInterval As Integer = 500

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw, True)
            Size = New Size(20, 20)
        End Sub

        Public Property State As LedState
            Get
                Return _state
            End Get
            Set(value As LedState)
                If _state = value Then Return
                _state = value
                Invalidate()
            End Set
        End Property

        Public Property LedColor As Color
            Get
                Return _ledColor
            End Get
            Set(value As Color)
                _ledColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Size of the LED circle; it is shrunk to fit the control if needed.</summary>
        Public Property LedSize As SizeF
            Get
                Return _ledSize
            End Get
            Set(value As SizeF)
                _ledSize = value
                Invalidate()
            End Set
        End Property

        Public Property Label As String
            Get
                Return _label
            End Get
            Set(value As String)
                _label = If(value, "")
                Invalidate()
            End Set
        End Property

        Public Property LabelPosition As LedLabelPosition
            Get
                Return _labelPosition
            End Get
            Set(value As LedLabelPosition)
                _labelPosition = value
                Invalidate()
            End Set
        End Property

        Public Property Style As LedStyle
            Get
                Return _style
            End Get
            Set(value As LedStyle)
                _style = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Kept for the designer; this stand-in has no blinking state.</summary>
        Public Property BlinkInterval As Integer
            Get
                Return _blinkInterval
            End Get
            Set(value As Integer)
                _blinkInterval = value
            End Set
        End Property

        ''' <summary>Kept for the designer (which sets it to Nothing); the LED always draws itself.</summary>
        Public Property Renderer As Object

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = ClientRectangle

            ' Label strip above or below the LED.
            If _label.Length > 0 Then
                Dim h As Integer = Math.Min(area.Height, Font.Height + 2)
                Dim labelRect As Rectangle
                If _labelPosition = LedLabelPosition.Top Then
                    labelRect = New Rectangle(area.X, area.Y, area.Width, h)
                    area = New Rectangle(area.X, area.Y + h, area.Width, area.Height - h)
                Else
                    labelRect = New Rectangle(area.X, area.Bottom - h, area.Width, h)
                    area = New Rectangle(area.X, area.Y, area.Width, area.Height - h)
                End If
                TextRenderer.DrawText(g, _label, Font, labelRect, ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If

            Dim d As Single = Math.Min(Math.Min(_ledSize.Width, _ledSize.Height), Math.Min(area.Width, area.Height) - 2)
            If d < 2 Then Return
            Dim led As New RectangleF(area.X + (area.Width - d) / 2.0F, area.Y + (area.Height - d) / 2.0F, d, d)

            Dim body As Color = If(_state = LedState.On, _ledColor, Blend(_ledColor, Color.Black, 0.7))
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using br As New SolidBrush(body)
                g.FillEllipse(br, led)
            End Using
            ' A soft highlight so the lit LED looks lit.
            If _state = LedState.On Then
                Dim hl As New RectangleF(led.X + d * 0.2F, led.Y + d * 0.12F, d * 0.4F, d * 0.3F)
                Using br As New SolidBrush(Color.FromArgb(110, Color.White))
                    g.FillEllipse(br, hl)
                End Using
            End If
            Using p As New Pen(Blend(_ledColor, Color.Black, 0.8), Math.Max(1.0F, d / 25.0F))
                g.DrawEllipse(p, led)
            End Using
        End Sub

        Private Shared Function Blend(a As Color, b As Color, amountOfB As Double) As Color
            Dim k As Double = Math.Max(0.0, Math.Min(1.0, amountOfB))
            Return Color.FromArgb(CInt(a.R + (b.R - CInt(a.R)) * k), CInt(a.G + (b.G - CInt(a.G)) * k), CInt(a.B + (b.B - CInt(a.B)) * k))
        End Function
    End Class

End Namespace
