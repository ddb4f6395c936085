' A Windows Forms user control that paints a measured number as large as its picture box allows,
' above a progress-style slide with ticks, tick labels and two process-limit markers. The host
' pushes data through write-only properties: NumericValue sets the text and triggers a repaint,
' and NumericSlideVal moves the bar and turns it red outside the process limits. Both subtract
' OffsetVal first. The range exists twice: numeric SlideMin/SlideMax bound the bar, while the
' SlideMinLabel/SlideMaxlabel texts are parsed to place tick labels and markers. Double-click
' editing sets both. Each paint refits the font and re-lays out ticks and labels.
Imports System.Globalization
Imports System.ComponentModel
Imports Microsoft.VisualBasic.PowerPacks
Public Class DisplayNumber

    ''' <summary>
    ''' Numeric bounds mirrored into NumericSlide; tick labels and marker positions are computed
    ''' from the label strings below instead.
    ''' </summary>
    Dim _slidemin As Double = 0
    Dim _slidemax As Double = 0
    ''' <summary>
    ''' Parsed with the current culture by SetLabels and SetProcessLines; when a label does not
    ''' parse, SetLabels leaves the tick texts as they were.
    ''' </summary>
    Dim _slidemaxlabel As String = String.Empty
    Dim _slideminlabel As String = "0"
    Dim _numericvalue As Double = 0
    Dim _precision As String = String.Empty
    Dim _measureunit As String = String.Empty
    Dim _offsetval As Double = 0
    ''' <summary>
    ''' Filled in the constructor from designer controls and addressed purely by index in SetLines
    ''' and SetLabels.
    ''' </summary>
    Dim LabelsArray As Label()
    Dim BigLinesArray As LineShape()
    Dim SmallLinesArray As LineShape()
    Dim _processmax As Double = 0
    Dim _processmin As Double = 0
    Dim _processactive As Boolean = False
    Dim f As Font
    ''' <summary>
    ''' Text drawn by the Paint handler; while it is empty nothing is painted and SetLines/SetLabels
    ''' are not run from Paint.
    ''' </summary>
    Dim m_strToPaint As String = ""
    Dim sz As SizeF
    Dim NumberBrush As Brush
    Dim factorWidth As Double = 1.0
    Dim factorHeight As Double = 1.0
    Dim factorFont As Double = 1.0
    ''' <summary>
    ''' The arrays are built after InitializeComponent because the designer controls they reference
    ''' do not exist before it; lockobject is already set because field initializers run before this
    ''' body.
    ''' </summary>
    Public Sub New()

        ' Questa chiamata è richiesta da Progettazione Windows Form.
        SyncLock lockobject
            InitializeComponent()

            ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
            LabelsArray = {Label1, Label2, Label3, Label4, Label5}
            BigLinesArray = {BigLineShape1, BigLineShape2, BigLineShape3, BigLineShape4, BigLineShape5, BigLineShape6, BigLineShape7}
            SmallLinesArray = {SmallLineShape1, SmallLineShape2, SmallLineShape3, SmallLineShape4, SmallLineShape5, SmallLineShape6}
            NumberBrush = New SolidBrush(Color.Black)
            f = New Font("Calibri", 200)

        End SyncLock

    End Sub
    Private lockobject As New Object
    ''' <summary>
    ''' Spaces big ticks every fifth of the slide width just below the slide, with small ticks
    ''' halfway between. For example, X 10 and width 500 give big ticks at 10, 110, … 510 and small
    ''' ones at 60, 160, …; layout errors are swallowed.
    ''' </summary>
    Public Sub SetLines()
        Dim XStart As Integer = NumericSlide.Location.X
        Dim YStart As Integer = NumericSlide.Location.Y
        Dim SlideWidth As Integer = NumericSlide.Width

        Try
            For i As Integer = 0 To 5
                BigLinesArray(i).X1 = CInt(XStart + (SlideWidth / 5) * i)
                BigLinesArray(i).X2 = BigLinesArray(i).X1
                BigLinesArray(i).Y1 = YStart + NumericSlide.Height + 3
                BigLinesArray(i).Y2 = BigLinesArray(i).Y1 + 12

                If i < 6 Then
                    SmallLinesArray(i).X1 = CInt(XStart + (SlideWidth / 5) * i + SlideWidth / 10)
                    SmallLinesArray(i).X2 = SmallLinesArray(i).X1
                    SmallLinesArray(i).Y1 = BigLinesArray(i).Y1
                    SmallLinesArray(i).Y2 = SmallLinesArray(i).Y1 + 12
                End If

                If i < 5 Then
                    ' Label i is centred under big tick i+1. With the numbers above, label 0 is
                    ' centred on x 110 and placed 3 pixels below that tick's lower end.
                    LabelsArray(i).Location = New Point(CInt(XStart + SlideWidth / 5 + (SlideWidth / 5) * i - LabelsArray(i).Width * 0.5), BigLinesArray(i + 1).Y2 + 3)
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the four interior tick values as min + i·step, with step = (max − min) / 5. For
    ''' example, "0" and "50" give 10, 20, 30, 40. LabelsArray(4) is not written here.
    ''' </summary>
    Private Sub SetLabels()
        Try
            Dim maxslide As Double = Double.Parse(_slidemaxlabel, NumberStyles.Any, CultureInfo.CurrentCulture)
            Dim minslide As Double = Double.Parse(_slideminlabel, NumberStyles.Any, CultureInfo.CurrentCulture)
            Dim lbldiff As Double = (maxslide - minslide) / 5
            Dim ShowDecimals As String = String.Empty
            ' A step under 1 needs a decimal. For example, 0 to 2 gives a step of 0.4, shown as
            ' 0.4, 0.8, 1.2, 1.6.
            If lbldiff < 1 Then
                ShowDecimals = "#0.0"
            Else
                ShowDecimals = "#0"
            End If
            For i As Integer = 1 To 4
                LabelsArray(i - 1).Text = (minslide + i * lbldiff).ToString(ShowDecimals)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Expects a non-empty value. A unit ending in "2" loses its last four characters and is split
    ''' over two lines, so "kg/cm2" becomes "kg", a line break, then "/cm2".
    ''' </summary>
    Public WriteOnly Property MeasureUnit() As String
        Set(ByVal value As String)
            _measureunit = value
            If _measureunit(_measureunit.Length - 1) = "2" Then
                Dim s As String = _measureunit.Substring(0, _measureunit.Length - 4)
                _measureunit = s & vbCrLf & "/cm2"
            End If
            MeasureUnitLBL.Text = _measureunit
            OffSetMeasuLBL.Text = _measureunit
        End Set
    End Property
    ''' <summary>
    ''' Changing the label text re-derives the tick labels but not the slide's numeric Minimum;
    ''' SlideMin does that.
    ''' </summary>
    Public Property SlideMinLabel() As String
        Get
            Return _slideminlabel
        End Get
        Set(ByVal value As String)
            _slideminlabel = value
            SlideMinLBL.Text = _slideminlabel
            SetLabels()
        End Set
    End Property
    Public Property SlideMaxlabel() As String
        Get
            Return _slidemaxlabel
        End Get
        Set(ByVal value As String)
            _slidemaxlabel = value
            SlideMaxLBL.Text = _slidemaxlabel
            SetLabels()
        End Set
    End Property
    ''' <summary>
    ''' Only moves the bar's bound; the tick texts and markers stay the same until the matching
    ''' label property changes.
    ''' </summary>
    Public Property SlideMin() As Double
        Get
            Return _slidemin
        End Get
        Set(ByVal value As Double)
            _slidemin = value
            NumericSlide.Minimum = _slidemin
        End Set
    End Property
    Public Property SlideMax() As Double
        Get
            Return _slidemax
        End Get
        Set(ByVal value As Double)
            _slidemax = value
            NumericSlide.Maximum = _slidemax
        End Set
    End Property
    ''' <summary>
    ''' Only stored. It takes effect on the markers at the next SetProcessLines call and on the bar
    ''' colour at the next NumericSlideVal, so set both limits before ProcessActive.
    ''' </summary>
    Public WriteOnly Property ProcessMax() As Double
        Set(ByVal value As Double)
            _processmax = value
        End Set
    End Property
    Public WriteOnly Property ProcessMin() As Double
        Set(ByVal value As Double)
            _processmin = value
        End Set

    End Property
    ''' <summary>
    ''' Turning it on repositions the markers; turning it off leaves them in place and affects only
    ''' the bar colour.
    ''' </summary>
    Public WriteOnly Property ProcessActive() As Boolean
        Set(ByVal value As Boolean)
            _processactive = value
            If _processactive Then SetProcessLines()
        End Set
    End Property
    ''' <summary>
    ''' Shows value − OffsetVal formatted with Precision. For example, 12.345 with offset 2 and
    ''' Precision "0.00" gives "10.35".
    ''' </summary>
    Public WriteOnly Property NumericValue() As Double
        Set(ByVal value As Double)
            ' 9999999 is treated as "no value": dashes are painted, and the label keeps its
            ' previous text.
            If value = 9999999 Then
                m_strToPaint = "------"
            Else
                _numericvalue = value - _offsetval
                NumericValueLBL.Text = _numericvalue.ToString(Precision)
                m_strToPaint = _numericvalue.ToString(Precision)
            End If
            PictureBox1.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Out-of-limit check after the offset. With offset 2, limits 10–20 and value 25, 23 &gt; 20
    ''' turns the bar red.
    ''' </summary>
    Public WriteOnly Property NumericSlideVal() As Double
        Set(ByVal value As Double)
            ' When the Value assignment throws, the exception is swallowed and the colour is not
            ' updated.
            Try
                NumericSlide.Value = value - _offsetval
                If _processactive And (value - _offsetval > _processmax Or value - _offsetval < _processmin) Then
                    NumericSlide.ProgressBarColor = Color.Red
                Else
                    NumericSlide.ProgressBarColor = Color.DodgerBlue
                End If
                If Not _processactive Then NumericSlide.ProgressBarColor = Color.DodgerBlue
            Catch ex As Exception

            End Try

        End Set
    End Property
    ''' <summary>
    ''' A .NET numeric format string. It is applied when values are set, so text already displayed
    ''' is not reformatted.
    ''' </summary>
    Public Property Precision() As String
        Get
            Return _precision
        End Get
        Set(ByVal value As String)
            _precision = value
        End Set
    End Property

    Public Property OffsetVal() As Double
        Get
            Return _offsetval
        End Get
        Set(ByVal value As Double)
            ' Applies only to values pushed after this; the displayed number is not recomputed.
            _offsetval = value
            OffSetValLBL.Text = _offsetval.ToString(_precision)
        End Set
    End Property
    Private Sub SetProcessLines()
        Dim MaxSlide As Double = Double.Parse(_slidemaxlabel, NumberStyles.Any, CultureInfo.CurrentCulture)
        Dim MinSlide As Double = Double.Parse(_slideminlabel, NumberStyles.Any, CultureInfo.CurrentCulture)
        Dim SlideWidth As Integer = NumericSlide.Width
        Dim XStart As Integer = NumericSlide.Location.X
        ' Pixels per unit. For example, width 1000 over 0 to 50 gives 20, so a limit of 30 lands
        ' at XStart + 600. Labels that do not parse make this throw out to the caller; equal labels
        ' leave the markers where they are.
        If MaxSlide = MinSlide Then Exit Sub
        Dim relfactor As Double = SlideWidth / (MaxSlide - MinSlide)
        ' Only the X coordinates move; the markers keep their current Y endpoints.
        ProcessMaxLine.X1 = CInt(XStart + (_processmax - _slideminlabel) * relfactor)
        ProcessMaxLine.X2 = ProcessMaxLine.X1
        ProcessMinLine.X1 = CInt(XStart + (_processmin - _slideminlabel) * relfactor)
        ProcessMinLine.X2 = ProcessMinLine.X1
    End Sub

    ''' <summary>
    ''' The painted number follows the label's ForeColor. The old brush is disposed before it is
    ''' replaced, and the repaint shows the new colour.
    ''' </summary>
    Private Sub NumericValueLBL_ForeColorChanged(sender As Object, e As EventArgs) Handles NumericValueLBL.ForeColorChanged
        If NumberBrush IsNot Nothing Then NumberBrush.Dispose()
        NumberBrush = New SolidBrush(NumericValueLBL.ForeColor)
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Shrinks the container to 95%, then tries sizes from MaxFontSize down to MinFontSize. It
    ''' returns the first font whose characters all fit and whose size is below the container
    ''' height, and disposes each rejected font.
    ''' </summary>
    Public Function GetAdjustedFont(ByRef GraphicRef As Graphics, _
GraphicString As String, OriginalFont As Font, _
ContainerSize As SizeF, MaxFontSize As Integer, _
MinFontSize As Integer, SmallestOnFail As Boolean) As Font
        'Adjust container size...
        ContainerSize = New SizeF(CSng(Math.Round(ContainerSize.Width * 0.95, 0)), _
        CSng(Math.Round(ContainerSize.Height * 0.95, 0)))

        ' For example, a 300-pixel-high box becomes 285, so the loop starts at 284. When the cap
        ' falls below MinFontSize, the loop runs zero times.
        MaxFontSize = Math.Min(MaxFontSize, CInt(ContainerSize.Height) - 1) 'sizes at or above the height fail the test below
        'Loop through all sizes, starting at max, ending at min...
        For x = MaxFontSize To MinFontSize Step -1
            Dim TestFont As Font = New Font(OriginalFont.Name, x, OriginalFont.Style)
            Dim letterfit As Integer
            Dim linesfit As Integer
            Dim newSize As SizeF
            Using sf As New StringFormat
                newSize = GraphicRef.MeasureString _
                (GraphicString, TestFont, ContainerSize, _
                sf, letterfit, linesfit)
            End Using

            'Check to see if all letters fit into the container...
            If letterfit = GraphicString.Length And TestFont.Size < ContainerSize.Height Then
                Return TestFont
            End If
            TestFont.Dispose()
        Next  'Loop down to next smaller size...

        'Means we didn't find a font to fit - default to smallest...
        If SmallestOnFail Then 'can adjust no smaller, return...
            Return New Font(OriginalFont.Name, MinFontSize, OriginalFont.Style)
        Else 'oh well, return original...
            Return OriginalFont
        End If
    End Function

    ''' <summary>
    ''' Builds a throwaway 200-point base font on each paint. It replaces the cached font f with a
    ''' fitted one, from 600 down to 100, and draws the text.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        If Not String.IsNullOrEmpty(m_strToPaint) Then
            Dim font As Font = New Font("Calibri", 200)
            Dim rectf As RectangleF

            rectf = New RectangleF(e.ClipRectangle.Location, e.ClipRectangle.Size)
            rectf = New RectangleF(New PointF(0, 0), PictureBox1.ClientRectangle.Size)
            If f IsNot Nothing Then f.Dispose()
            f = GetAdjustedFont(e.Graphics, m_strToPaint, font, PictureBox1.Size, 600, 100, True)
            Dim Drawformat As New StringFormat()
            ' Right-aligned and vertically centred in the client area, so changing digit counts
            ' keep the number flush right.
            Drawformat.Alignment = StringAlignment.Far
            Drawformat.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(m_strToPaint, f, NumberBrush, PictureBox1.ClientRectangle, Drawformat)
            ' Disposing the base font is possible because SmallestOnFail True means
            ' GetAdjustedFont never hands it back as f.
            font.Dispose()
            ' Ticks and labels are re-laid out on every paint, so they track the slide's current
            ' size.
            SetLines()
            SetLabels()
        End If
    End Sub

    Private Sub PictureBox1_SizeChanged(sender As Object, e As EventArgs) Handles PictureBox1.SizeChanged
    End Sub

    ''' <summary>
    ''' Overlays an emptied, focused editor on the max label; Enter in EditableMaxSlideLBL_KeyPress
    ''' commits it.
    ''' </summary>
    Private Sub SlideMaxLBL_DoubleClick(sender As Object, e As EventArgs) Handles SlideMaxLBL.DoubleClick
        EditableMaxSlideLBL.Visible = True
        EditableMaxSlideLBL.Clear()
        EditableMaxSlideLBL.BringToFront()
        EditableMaxSlideLBL.Focus()
    End Sub


    Private Sub SlideMinLBL_DoubleClick(sender As Object, e As EventArgs) Handles SlideMinLBL.DoubleClick
        EditableMinSlideLBL.Visible = True
        EditableMinSlideLBL.Clear()
        EditableMinSlideLBL.BringToFront()
        EditableMinSlideLBL.Focus()
    End Sub

    ''' <summary>
    ''' Rejected characters are blocked with an error box. Enter parses the text and sets SlideMax,
    ''' then the label text, then hides the editor and moves the markers. A parse failure leaves the
    ''' editor open.
    ''' </summary>
    Private Sub EditableMaxSlideLBL_KeyPress(sender As Object, e As Windows.Forms.KeyPressEventArgs) Handles EditableMaxSlideLBL.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrEmpty(EditableMaxSlideLBL.Text) Then
                Try
                    SlideMax = Double.Parse(EditableMaxSlideLBL.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                    SlideMaxlabel = EditableMaxSlideLBL.Text
                    EditableMaxSlideLBL.Visible = False
                    SetProcessLines()
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same commit sequence for the minimum: bar bound, label text and tick texts, hide editor,
    ''' then markers.
    ''' </summary>
    Private Sub EditableMinSlideLBL_KeyPress(sender As Object, e As Windows.Forms.KeyPressEventArgs) Handles EditableMinSlideLBL.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrEmpty(EditableMinSlideLBL.Text) Then
                Try
                    SlideMin = Double.Parse(EditableMinSlideLBL.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                    SlideMinLabel = EditableMinSlideLBL.Text
                    EditableMinSlideLBL.Visible = False
                    SetProcessLines()
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True to reject a key. Digits, '.', ',', backspace and Enter pass. Parsing uses the
    ''' current culture with NumberStyles.Any, so where '.' is the decimal separator, "1,5" reads as
    ''' 15.
    ''' </summary>
    Private Function onlyNumbers(KeyChar As Char) As Boolean
        Dim allowedCharacter As String = "0123456789.,"
        If allowedCharacter.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs whenever a child control is added to this control, disposing any image PictureBox1
    ''' holds.
    ''' </summary>
    Private Sub DisplayNumber_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
    End Sub
    ''' <summary>
    ''' Shared by both range labels; shows the edit hint for 2000 ms.
    ''' </summary>
    Private Sub SlideMinLBL_MouseHover(sender As Object, e As System.EventArgs) Handles SlideMaxLBL.MouseHover, SlideMinLBL.MouseHover
        ToolTip1.Show("Left double click to edit", sender, sender.Location, 2000)

    End Sub
End Class
