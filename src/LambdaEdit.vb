' Lets the user pick one of ten lambda buttons (four fixed, six user-set) and set the value shown
' on each user button. Each of six edit buttons opens its own digits-only text box with Ok and
' Cancel. Enter or Ok passes the text through CheckLimits against Limit_Min and Limit_Max. On
' success the text is copied onto the matching user button, that button alone is checked and that
' slot's Added event is raised. Clicking any lambda button checks it alone, raises
' LambdaTextchanged with its caption and closes the form.
Option Explicit On
Imports System.Windows
Imports System.Globalization

Public Class LambdaEdit

    ''' <summary>
    ''' Result of the most recent CheckLimits call; written there and read nowhere else in this
    ''' class.
    ''' </summary>
    Private IntegrityFlag As Boolean = False
    ''' <summary>
    ''' Backing fields for Limit_Min and Limit_Max. Both start at 0.0, so until a caller sets them
    ''' only a value parsing to exactly 0 passes CheckLimits.
    ''' </summary>
    Dim _minimum As Double = 0.0
    Dim _maximum As Double = 0.0

    ''' <summary>
    ''' Editor controls in slot order: index 0 holds the text box, Ok and Cancel for slot 1, up to
    ''' index 5 for slot 6. Handlers loop 0 To 5 over all three arrays together.
    ''' </summary>
    Dim EditUserTXTs() As TextBox
    Dim Oks() As Button
    Dim Cancels() As Button
    ''' <summary>
    ''' Name of the text box whose text SetLambdaValue commits; its Select Case matches this string
    ''' against the six text box names.
    ''' </summary>
    Dim LambdaEdited As String = String.Empty
    ''' <summary>
    ''' Caption of the lambda button last clicked, sent out through LambdaTextchanged.
    ''' </summary>
    Dim LambdaSelected As String = String.Empty

    ''' <summary>
    ''' Raised by SetLambdaValue with the new caption of user button N after a value in range is
    ''' committed to slot N.
    ''' </summary>
    Public Event UserLambda1Added(ByVal UserLambda As String)
    Public Event UserLambda2Added(ByVal UserLambda As String)
    Public Event UserLambda3Added(ByVal UserLambda As String)
    Public Event UserLambda4Added(ByVal UserLambda As String)
    Public Event UserLambda5Added(ByVal UserLambda As String)
    Public Event UserLambda6Added(ByVal UserLambda As String)
    Public Event LambdaTextchanged(ByVal LambdaSelected As String)

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.MaximizeBox = False
        MinimizeBox = False
        ' Filled after InitializeComponent, because the designer controls exist only once it has
        ' run.
        EditUserTXTs = New TextBox() {UserLambdaTXT1, UserLambdaTXT2, UserLambdaTXT3, UserLambdaTXT4, UserLambdaTXT5, UserLambdaTXT6}
        Oks = New Button() {Ok1, Ok2, Ok3, Ok4, Ok5, Ok6}
        Cancels = New Button() {Cancel1, Cancel2, Cancel3, Cancel4, Cancel5, Cancel6}

    End Sub

    Private Sub ConfirmBTN_Click(sender As System.Object, e As System.EventArgs)

    End Sub
    Private Sub UserLambdaTXT1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles UserLambdaTXT1.KeyPress,
                                                                                                              UserLambdaTXT2.KeyPress,
                                                                                                              UserLambdaTXT3.KeyPress,
                                                                                                              UserLambdaTXT4.KeyPress,
                                                                                                              UserLambdaTXT5.KeyPress,
                                                                                                              UserLambdaTXT6.KeyPress


        ' onlyNumbers returns True for anything except a digit, backspace or Enter, and a handled
        ' key is dropped, so a '.' or '-' never reaches the box.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
        End If

        ' Character 13 is Enter; it commits the box the key was pressed in, the same as clicking
        ' its Ok button.
        If Asc(e.KeyChar) = 13 Then

            ' Blank or whitespace-only text is ignored here and the editor stays open. The
            ' late-bound sender.text and sender.name resolve at run time on the TextBox raising
            ' the event.
            If Not String.IsNullOrWhiteSpace(sender.text) Then
                LambdaEdited = sender.name()
                SetLambdaValue(sender.text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits a value only if CheckLimits accepts it; otherwise nothing changes and the open
    ''' editor stays visible for another try. On success it hides every editor and unchecks all ten
    ''' lambda buttons. It then moves the text onto the user button picked by LambdaEdited.
    ''' </summary>
    Private Sub SetLambdaValue(LambdaVal As String)

        Dim Check As Boolean = CheckLimits(LambdaVal)
        If Check = True Then
            For i = 0 To 5
                EditUserTXTs(i).Visible = False
                Oks(i).Visible = False
                Cancels(i).Visible = False
            Next i
            UserLambdaBTN1.CheckState = CheckState.Unchecked
            UserLambdaBTN2.CheckState = CheckState.Unchecked
            UserLambdaBTN3.CheckState = CheckState.Unchecked
            UserLambdaBTN4.CheckState = CheckState.Unchecked
            UserLambdaBTN5.CheckState = CheckState.Unchecked
            UserLambdaBTN6.CheckState = CheckState.Unchecked
            FixedLambdaBTN1.CheckState = CheckState.Unchecked
            FixedLambdaBTN2.CheckState = CheckState.Unchecked
            FixedLambdaBTN3.CheckState = CheckState.Unchecked
            FixedLambdaBTN4.CheckState = CheckState.Unchecked


            ' If LambdaEdited matches none of the names, editors are already hidden and buttons
            ' unchecked, but no caption changes and no event is raised. The caption is read from
            ' the text box itself, not from LambdaVal; both callers pass that same text.
            Select Case LambdaEdited
                Case "UserLambdaTXT1"
                    UserLambdaBTN1.Text = UserLambdaTXT1.Text
                    UserLambdaBTN1.Enabled = True
                    UserLambdaBTN1.Focus()
                    ' Setting CheckState here does not go through the Click handler below, so
                    ' committing a value neither raises LambdaTextchanged nor closes the form.
                    UserLambdaBTN1.CheckState = CheckState.Checked
                    RaiseEvent UserLambda1Added(UserLambdaBTN1.Text)
                    Exit Select
                Case "UserLambdaTXT2"
                    UserLambdaBTN2.Text = UserLambdaTXT2.Text
                    UserLambdaBTN2.Enabled = True
                    UserLambdaBTN2.Focus()
                    UserLambdaBTN2.CheckState = CheckState.Checked
                    RaiseEvent UserLambda2Added(UserLambdaBTN2.Text)
                    Exit Select
                Case "UserLambdaTXT3"
                    UserLambdaBTN3.Text = UserLambdaTXT3.Text
                    UserLambdaBTN3.Enabled = True
                    UserLambdaBTN3.Focus()
                    UserLambdaBTN3.CheckState = CheckState.Checked
                    RaiseEvent UserLambda3Added(UserLambdaBTN3.Text)
                    Exit Select
                Case "UserLambdaTXT4"
                    UserLambdaBTN4.Text = UserLambdaTXT4.Text
                    UserLambdaBTN4.Enabled = True
                    UserLambdaBTN4.Focus()
                    UserLambdaBTN4.CheckState = CheckState.Checked
                    RaiseEvent UserLambda4Added(UserLambdaBTN4.Text)
                    Exit Select
                Case "UserLambdaTXT5"
                    UserLambdaBTN5.Text = UserLambdaTXT5.Text
                    UserLambdaBTN5.Enabled = True
                    UserLambdaBTN5.Focus()
                    UserLambdaBTN5.CheckState = CheckState.Checked
                    RaiseEvent UserLambda5Added(UserLambdaBTN5.Text)
                    Exit Select
                Case "UserLambdaTXT6"
                    UserLambdaBTN6.Text = UserLambdaTXT6.Text
                    UserLambdaBTN6.Enabled = True
                    UserLambdaBTN6.Focus()
                    UserLambdaBTN6.CheckState = CheckState.Checked
                    RaiseEvent UserLambda6Added(UserLambdaBTN6.Text)
                    Exit Select
            End Select


        End If

    End Sub

    ''' <summary>
    ''' Parses with the invariant culture, so '.' is the decimal mark, and through AllowThousands
    ''' '1,250' reads as 1250. Bounds are inclusive: with Limit_Min 400 and Limit_Max 700, '400' and
    ''' '700' pass, while '1,250' shows the error box and returns False. Text that fails to parse
    ''' returns False with no message.
    ''' </summary>
    Public Function CheckLimits(ByVal LambdaVal As String) As Boolean

        Dim LimitCheck As Double = 0.0
        If Not Double.TryParse(LambdaVal, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, LimitCheck) Then
            IntegrityFlag = False
            Return IntegrityFlag
        End If
        If (LimitCheck < Limit_Min Or LimitCheck > Limit_Max) Then
            MessageBox.Show("Typed number exceed limits: Min = " & Limit_Min & "  Max = " & Limit_Max, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            IntegrityFlag = False
        Else
            IntegrityFlag = True
        End If
        Return IntegrityFlag
    End Function

    ''' <summary>
    ''' Maps each Ok button to its text box and commits it. Unlike the Enter path there is no blank
    ''' check here. Empty text fails TryParse in CheckLimits, so nothing is committed and no message
    ''' appears.
    ''' </summary>
    Private Sub Ok1_Click(sender As System.Object, e As System.EventArgs) Handles Ok1.Click, Ok2.Click, Ok3.Click, Ok4.Click, Ok5.Click, Ok6.Click

        Select Case (sender.name)
            Case "Ok1"
                LambdaEdited = UserLambdaTXT1.Name
                SetLambdaValue(UserLambdaTXT1.Text)
            Case "Ok2"
                LambdaEdited = UserLambdaTXT2.Name
                SetLambdaValue(UserLambdaTXT2.Text)
            Case "Ok3"
                LambdaEdited = UserLambdaTXT3.Name
                SetLambdaValue(UserLambdaTXT3.Text)
            Case "Ok4"
                LambdaEdited = UserLambdaTXT4.Name
                SetLambdaValue(UserLambdaTXT4.Text)
            Case "Ok5"
                LambdaEdited = UserLambdaTXT5.Name
                SetLambdaValue(UserLambdaTXT5.Text)
            Case "Ok6"
                LambdaEdited = UserLambdaTXT6.Name
                SetLambdaValue(UserLambdaTXT6.Text)
        End Select

    End Sub

    ''' <summary>
    ''' Returns True when the key must be rejected. Backspace (8) and Enter (13) are let through so
    ''' editing and the Enter commit still work.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean

        Dim allowedKeys As String = "0123456789"

        If (allowedKeys.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13) Then Return True
        Return False

    End Function

    Private Sub LambdaEdit_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick

    End Sub
    ''' <summary>
    ''' Inclusive bounds that CheckLimits compares against and quotes in its error message.
    ''' </summary>
    Public Property Limit_Min As Double
        Get
            Return _minimum
        End Get
        Set(value As Double)
            _minimum = value
        End Set

    End Property
    Public Property Limit_Max As Double
        Get
            Return _maximum
        End Get
        Set(value As Double)
            _maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the editor for one slot. The sender's name picks index i, and every editor is hidden
    ''' first so at most one is shown. The chosen box is then cleared, raised above its siblings and
    ''' focused. An unmatched name leaves i at 0, opening slot 1.
    ''' </summary>
    Private Sub EditUserLambdaBTN1_Click(sender As Object, e As System.EventArgs) Handles EditUserLambdaBTN1.Click, EditUserLambdaBTN2.Click, EditUserLambdaBTN3.Click, EditUserLambdaBTN4.Click, EditUserLambdaBTN5.Click, EditUserLambdaBTN6.Click

        Dim i As Integer = 0
        Select Case (sender.name)
            Case "EditUserLambdaBTN1"
                i = 0
            Case "EditUserLambdaBTN2"
                i = 1
            Case "EditUserLambdaBTN3"
                i = 2
            Case "EditUserLambdaBTN4"
                i = 3
            Case "EditUserLambdaBTN5"
                i = 4
            Case "EditUserLambdaBTN6"
                i = 5
        End Select

        For index = 0 To 5
            EditUserTXTs(index).Visible = False
            Oks(index).Visible = False
            Cancels(index).Visible = False
        Next index
        EditUserTXTs(i).Clear()
        EditUserTXTs(i).Visible = True
        EditUserTXTs(i).BringToFront()
        EditUserTXTs(i).Focus()
        Oks(i).Visible = True
        Cancels(i).Visible = True
    End Sub

    ''' <summary>
    ''' Any Cancel hides all six editors. Their text is left as is, but opening an editor clears it.
    ''' </summary>
    Private Sub Cancel1_Click(sender As System.Object, e As System.EventArgs) Handles Cancel1.Click, Cancel2.Click, Cancel3.Click, Cancel4.Click, Cancel5.Click, Cancel6.Click
        For index = 0 To 5
            EditUserTXTs(index).Visible = False
            Oks(index).Visible = False
            Cancels(index).Visible = False
        Next index

    End Sub

    ''' <summary>
    ''' Despite its name this runs on Click of all ten lambda buttons. Unchecking all of them and
    ''' then checking the sender leaves exactly one checked, like a radio group.
    ''' </summary>
    Private Sub UserLambdaBTN1_CheckedChanged(sender As Object, e As System.EventArgs) Handles UserLambdaBTN1.Click, UserLambdaBTN2.Click, UserLambdaBTN3.Click, UserLambdaBTN4.Click, UserLambdaBTN5.Click, UserLambdaBTN6.Click, FixedLambdaBTN1.Click, FixedLambdaBTN2.Click, FixedLambdaBTN3.Click, FixedLambdaBTN4.Click
        UserLambdaBTN1.CheckState = CheckState.Unchecked
        UserLambdaBTN2.CheckState = CheckState.Unchecked
        UserLambdaBTN3.CheckState = CheckState.Unchecked
        UserLambdaBTN4.CheckState = CheckState.Unchecked
        UserLambdaBTN5.CheckState = CheckState.Unchecked
        UserLambdaBTN6.CheckState = CheckState.Unchecked
        FixedLambdaBTN1.CheckState = CheckState.Unchecked
        FixedLambdaBTN2.CheckState = CheckState.Unchecked
        FixedLambdaBTN3.CheckState = CheckState.Unchecked
        FixedLambdaBTN4.CheckState = CheckState.Unchecked

        ' Late-bound: CheckState and text are set and read on whichever button raised Click. The
        ' event is raised before Close, so LambdaTextchanged handlers finish while the form is
        ' still open.
        sender.CheckState = CheckState.Checked
        LambdaSelected = sender.text
        RaiseEvent LambdaTextchanged(LambdaSelected)
        Me.Close()

    End Sub


End Class
