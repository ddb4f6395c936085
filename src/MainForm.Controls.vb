' Handles the main form's input controls and turns what the user types or ticks into events that
' carry ActiveMdiChild, so each setting reaches whichever child window is active. KeyPress
' handlers filter characters and treat Enter (code 13) as the commit key. They then parse the text
' with the invariant culture into shared fields such as ProcessMax, ProcessMin, LogSamplingRate
' and LogTimedDuration. The logging button relies on call order: CalcLogTimedDuration and
' CalcSampling refresh those fields before StartLogging is raised. The beam check boxes keep each
' other exclusive and derive an area in cm² from millimetre sizes.
Imports Microsoft.Win32
Imports LBIndustrialCtrls
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Globalization
Imports System.ComponentModel


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "PRIVATE METHODS"

    ''' <summary>
    ''' Behaves like a radio group: every box in Range_CTRLS_Array is cleared, then only the clicked
    ''' one is set. sender is late bound, so it must be a control with CheckState and Name. Its Name
    ''' picks the value sent with ChangeRange, and a name not listed sends nothing.
    ''' </summary>
    Private Sub Range_CTRLS_Array_Click(sender As Object, e As EventArgs)
        For i As Integer = 0 To Range_CTRLS_Array.Count - 1

            Range_CTRLS_Array(i).CheckState = CheckState.Unchecked
        Next
        sender.CheckState = CheckState.Checked
        Select Case sender.name
            Case "Range1"

                RaiseEvent ChangeRange(ActiveMdiChild, 1)
            Case "Range10"

                RaiseEvent ChangeRange(ActiveMdiChild, 10)
            Case "Range100"

                RaiseEvent ChangeRange(ActiveMdiChild, 100)
            Case "RangeAuto"

                ' Auto is sent as 2, a value none of the fixed ranges use.
                RaiseEvent ChangeRange(ActiveMdiChild, 2)

        End Select

    End Sub


    ''' <summary>
    ''' Filters keys with onlyNumbers2, so a minus sign is refused and the factor can only be typed
    ''' unsigned. Enter commits the text as the multiplier for the active child.
    ''' </summary>
    Private Sub MulFactorTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress

        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled Then
        End If
        If Asc(e.KeyChar) = 13 Then

            Try

                ' Parsed here only to validate. Commas become points first, so "1,5" and "1.5"
                ' both read as 1.5. On failure the message is shown and no event is raised.
                Dim c As Double = System.Double.Parse(MulFactorTXT.Text.Replace(",", "."), CultureInfo.InvariantCulture)


            Catch ex As Exception

                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Exit Sub

            End Try

            ' Parsed again from the same unchanged text, which has just passed the check above.
            RaiseEvent ChangeMulFactor(ActiveMdiChild, Double.Parse(MulFactorTXT.Text.Replace(",", "."), CultureInfo.InvariantCulture))

        End If
    End Sub


    ''' <summary>
    ''' Ticking reads both limit boxes and sends them with LimitsChanged False. Unticking sends the
    ''' values already stored in ProcessMax and ProcessMin without reading the boxes again.
    ''' </summary>
    Private Sub SetLimitsCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged

        If SetLimitsCHBX.Checked = True Then
            Label15.Enabled = True
            GetProcessLimits()
            ' Both boxes empty read as 0 and 0, so nothing is sent. Max "5" with min empty reads 5
            ' > 0 and is sent.
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                RaiseEvent SetProcessLimits(ActiveMdiChild, ProcessMax, ProcessMin, False)
            End If
        Else
            RaiseEvent SetProcessLimits(ActiveMdiChild, ProcessMax, ProcessMin, False)

        End If
    End Sub
    ''' <summary>
    ''' Serves both limit boxes. Keys other than digits, minus, point, comma, Backspace and Enter
    ''' are blocked. Enter rereads both boxes and sends them with LimitsChanged True, unlike the
    ''' check box, which passes False.
    ''' </summary>
    Private Sub LimitsMaxTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress


        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then

        End If

        If Asc(e.KeyChar) = 13 Then

            GetProcessLimits()
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                RaiseEvent SetProcessLimits(ActiveMdiChild, ProcessMax, ProcessMin, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Empty or blank boxes become 0.0. The invariant culture treats a comma as a thousands
    ''' separator, not a decimal mark. Double.Parse throws on text that is not a number, such as a
    ''' lone "-".
    ''' </summary>
    Private Sub GetProcessLimits()

        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, CultureInfo.InvariantCulture)
        Else
            ProcessMax = 0.0
        End If
        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, CultureInfo.InvariantCulture)
        Else
            ProcessMin = 0.0
        End If

    End Sub

    ''' <summary>
    ''' Serves the hours and minutes boxes. Digits pass, and control keys such as Backspace pass
    ''' unchanged. Enter is swallowed and runs CalcSampling. Any other key is blocked and focus
    ''' stays on the box.
    ''' </summary>
    Private Sub Log_CTRLS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress


        If Not (IsNumeric(e.KeyChar)) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(13) Then
                    CalcSampling()
                    e.Handled = True
                End If
            Else
                e.Handled = True

                sender.focus()
            End If

        End If


    End Sub
    ''' <summary>
    ''' Uses onlyNumbers, so a fractional value such as 0.5 can be typed. On Enter, a value under
    ''' 0.1 s, including any negative one, clears the box and skips CalcSampling.
    ''' </summary>
    Private Sub LogSecondsTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LogSecondsTXT.KeyPress

        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
            Exit Sub
        End If


        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                Dim LogTimeSec As Double = Double.Parse(LogSecondsTXT.Text, CultureInfo.InvariantCulture)

                If LogTimeSec < 0.1 Then
                    MessageBox.Show("Minimum logging time is 0.1 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    LogSecondsTXT.Clear()
                    Exit Sub
                End If
                CalcSampling()
            End If
        End If
    End Sub

    ''' <summary>
    ''' All three boxes must hold text. If one is blank, only a message is shown and LogSamplingRate
    ''' keeps its previous value.
    ''' </summary>
    Private Sub CalcSampling()

        'This sub calculates the sampling time values in milliseconds from the hours, minutes and seconds values from the GUI

        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then

            Dim tmp As Double
            tmp = Double.Parse(LogSecondsTXT.Text, CultureInfo.InvariantCulture)

            ' Splits the seconds into whole seconds and a millisecond part, and the Integer
            ' assignment rounds the product. So 1.25 s gives 1 s and 250 ms.
            Dim tmp_sec As Integer = Math.Truncate(tmp)
            Dim Log_msec As Integer = (tmp - tmp_sec) * 1000
            ' Convert.ToInt16 accepts only whole numbers in the Int16 range, so text like "1.5" or
            ' "40000" throws here.
            Dim tmp_min As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim tmp_hr As Integer = Convert.ToInt16(LogHoursTXT.Text)

            ' Carries whole minutes out of the seconds and writes the normalised values back to
            ' the boxes; exactly 60 is not carried. Example: 90.5 s with 0 min and 0 h becomes 1
            ' min 30 s with 500 ms kept. That gives LogSamplingRate = (60 + 30) × 1000 + 500 =
            ' 90500. The rewritten seconds box shows whole seconds only.
            If tmp_sec > 60 Then

                tmp_min += Int(tmp_sec / 60)
                tmp_sec = tmp_sec Mod 60
                LogMinutesTXT.Text = tmp_min.ToString("#00")
                LogSecondsTXT.Text = tmp_sec.ToString("#00")

            End If

            ' The same carry from minutes to hours runs after the seconds carry, so minutes added
            ' there are counted. For example, 125 min becomes 2 h 5 min.
            If tmp_min > 60 Then

                tmp_hr += Int(tmp_min / 60)
                tmp_min = tmp_min Mod 60
                LogHoursTXT.Text = tmp_hr.ToString("#00")
                LogMinutesTXT.Text = tmp_min.ToString("#00")
                LogSecondsTXT.Text = tmp_sec.ToString("#00")

            End If

            LogSamplingRate = ((tmp_hr * 3600) + (tmp_min * 60) + tmp_sec) * 1000 + Log_msec
        Else
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub


    Private Sub SaveLogBTN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLogBTN.Click

        ' The caption decides the action: "SAVE..." starts logging, and any other text stops it.
        ' Untimed logging sends a duration of 0.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            If LogTimedCHBX.CheckState = CheckState.Checked Then
                CalcLogTimedDuration()
            Else
                LogTimedDuration = 0
            End If
            ' If a sampling box is empty, CalcSampling only warns, and the LogSamplingRate from
            ' its last successful run is sent.
            CalcSampling()
            RaiseEvent StartLogging(ActiveMdiChild, LogSamplingRate, LogTimedDuration)
        Else
            RaiseEvent StopLogging(ActiveMdiChild)
        End If
    End Sub

    ''' <summary>
    ''' The duration boxes are editable only while timed logging is ticked, and their text is kept
    ''' when they are disabled.
    ''' </summary>
    Private Sub LogTimedCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogTimedCHBX.CheckedChanged
        If LogTimedCHBX.CheckState = CheckState.Checked Then
            TDLogHoursTXT.Enabled = True
            TDLogMinutesTXT.Enabled = True
            TDLogSecondsTXT.Enabled = True
        Else
            TDLogHoursTXT.Enabled = False
            TDLogMinutesTXT.Enabled = False
            TDLogSecondsTXT.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Same key rules as the hours and minutes boxes, but Enter runs CalcLogTimedDuration instead.
    ''' </summary>
    Private Sub LogTimed_CTRLS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        If Not (IsNumeric(e.KeyChar)) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(13) Then

                    CalcLogTimedDuration()
                    e.Handled = True
                End If
            Else
                e.Handled = True

                sender.focus()

            End If

        End If
    End Sub
    ''' <summary>
    ''' An empty box counts as zero; non-integer text throws from Convert.ToInt16. Example: 0 h,
    ''' 90 min, 30 s becomes 1 h 30 min 30 s, so 5430 s.
    ''' </summary>
    Private Sub CalcLogTimedDuration()


        Dim tmp_sec As Integer = If(String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text), 0, Convert.ToInt16(TDLogSecondsTXT.Text))
        Dim tmp_min As Integer = If(String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text), 0, Convert.ToInt16(TDLogMinutesTXT.Text))
        Dim tmp_hr As Integer = If(String.IsNullOrWhiteSpace(TDLogHoursTXT.Text), 0, Convert.ToInt16(TDLogHoursTXT.Text))

        If tmp_sec > 60 Then

            tmp_min += Int(tmp_sec / 60)
            tmp_sec = tmp_sec Mod 60
            TDLogMinutesTXT.Text = tmp_min.ToString("#00")
            TDLogSecondsTXT.Text = tmp_sec.ToString("#00")

        End If

        If tmp_min > 60 Then
            tmp_hr += Int(tmp_min / 60)
            tmp_min = tmp_min Mod 60
            TDLogHoursTXT.Text = tmp_hr.ToString("#00")
            TDLogMinutesTXT.Text = tmp_min.ToString("#00")
            TDLogSecondsTXT.Text = tmp_sec.ToString("#00")

        End If

        ' Unlike LogSamplingRate, this total is in whole seconds.
        LogTimedDuration = (tmp_hr * 3600) + (tmp_min * 60) + tmp_sec
    End Sub


    ''' <summary>
    ''' If the rectangle box was ticked, unticking it fires that handler's unticked branch first.
    ''' That branch disables its controls, clears the area and raises AreaDensity False. Only then
    ''' does this branch re-enable the area box and raise AreaDensity True.
    ''' </summary>
    Private Sub BeamCircularCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged

        Dim tmp As Double
        Dim tmp_area As Double

        If BeamCircularCHBX.CheckState = CheckState.Checked Then
            BeamRectCHBX.CheckState = CheckState.Unchecked

            DiamLBL.Enabled = True
            WidthLBL.Enabled = False
            LengthLBL.Enabled = False
            BeamCircDiamTXT.Enabled = True
            BeamRectWidthTXT.Enabled = False
            BeamRectLengthTXT.Enabled = False
            BeamAreaTXT.Enabled = True
            AreaLBL.Enabled = True
            cm2LBL.Enabled = True

            If Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
                ' The diameter in mm is halved to a radius, then divided by 10 to get cm, so the
                ' area is in cm². A 20 mm diameter gives a radius of 1 cm and about 3.1416 cm².
                tmp = Double.Parse(BeamCircDiamTXT.Text, CultureInfo.InvariantCulture) / 2
                tmp_area = Math.PI * (tmp / 10) * (tmp / 10)

                BeamAreaTXT.Text = AreaText(tmp_area)
            End If

            RaiseEvent AreaDensity(ActiveMdiChild, True)

        Else
            ' Unticking disables only the circle's controls and leaves the rectangle's as its own
            ' handler set them.
            DiamLBL.Enabled = False
            BeamCircDiamTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            RaiseEvent AreaDensity(ActiveMdiChild, False)

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the circular handler with width and length in place of diameter. Unticking the
    ''' circle box here runs its unticked branch in the same order.
    ''' </summary>
    Private Sub BeamRectCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged

        Dim mmtocm As Double
        Dim laux As Double
        Dim waux As Double
        If BeamRectCHBX.CheckState = CheckState.Checked Then
            BeamCircularCHBX.CheckState = CheckState.Unchecked

            DiamLBL.Enabled = False
            WidthLBL.Enabled = True
            LengthLBL.Enabled = True
            BeamCircDiamTXT.Enabled = False
            BeamRectWidthTXT.Enabled = True
            BeamRectLengthTXT.Enabled = True
            BeamAreaTXT.Enabled = True
            AreaLBL.Enabled = True
            cm2LBL.Enabled = True

            If Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then

                waux = Double.Parse(BeamRectWidthTXT.Text, CultureInfo.InvariantCulture)
                laux = Double.Parse(BeamRectLengthTXT.Text, CultureInfo.InvariantCulture)

                ' Each side in mm is divided by 10 before multiplying, giving cm². So 10 mm by 20
                ' mm is 1 × 2 = 2 cm².
                mmtocm = waux / 10 * (laux / 10)
                BeamAreaTXT.Text = AreaText(mmtocm)
            End If

            RaiseEvent AreaDensity(ActiveMdiChild, True)
        Else
            WidthLBL.Enabled = False
            LengthLBL.Enabled = False
            BeamRectWidthTXT.Enabled = False
            BeamRectLengthTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            RaiseEvent AreaDensity(ActiveMdiChild, False)
        End If


    End Sub

    ''' <summary>
    ''' Shared by the three size boxes. A blocked key is dropped and a message is shown. Digits,
    ''' minus, point, comma, Backspace and Enter pass.
    ''' </summary>
    Private Sub BeamTXTs_keypress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress

        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ''' <summary>
    ''' Runs on every text change, so the area follows typing live, but only while the circle box is
    ''' ticked.
    ''' </summary>
    Private Sub BeamCircDiamTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged

        Dim tmp As Double
        Dim tmp_area As Double

        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            tmp = Double.Parse(BeamCircDiamTXT.Text, CultureInfo.InvariantCulture) / 2

            ' A zero radius clears the area without a message.
            If tmp = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            ' The limits apply to the radius, hence the 0.02–198 mm diameter range in the message,
            ' and a negative entry also lands here. Writing "2" fires this handler again, which
            ' then shows the area for a 2 mm diameter: π × 0.1 × 0.1 ≈ 0.0314 cm².
            If tmp < 0.01 Or tmp > 99.0 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamCircDiamTXT.Text = "2"
                Exit Sub

            End If

            tmp_area = Math.PI * (tmp / 10) * (tmp / 10)

            BeamAreaTXT.Text = AreaText(tmp_area)
        End If

        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then

            BeamAreaTXT.Clear()
        End If


    End Sub

    ''' <summary>
    ''' Shared by the width and length boxes. The area is computed only while the rectangle box is
    ''' ticked and both boxes hold text.
    ''' </summary>
    Private Sub BeamRectLengthTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged


        Dim mmtocm As Double
        Dim laux As Double
        Dim waux As Double
        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then

            ' With AllowThousands a comma is read as a group separator. Text that fails either
            ' parse clears the area instead of throwing.
            If Not Double.TryParse(BeamRectWidthTXT.Text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, waux) Or Not Double.TryParse(BeamRectLengthTXT.Text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, laux) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If waux = 0 Or laux = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Each side must lie between 0.01 mm and 99 mm. Writing "2" into the boxes fires this
            ' handler again, so the area shown becomes 0.2 × 0.2 = 0.04 cm².
            If waux < 0.01 Or waux > 99 Or laux < 0.01 Or laux > 99.0 Then

                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Exit Sub
            End If

            mmtocm = waux / 10 * (laux / 10)
            BeamAreaTXT.Text = AreaText(mmtocm)
        End If


        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then

            BeamAreaTXT.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Each confirmed pick opens a new LoadDataLogForm, with the file name set before Show so it is
    ''' in place when the form appears. Cancelling opens nothing.
    ''' </summary>
    Private Sub LoadLoggedDataBTN_Click(sender As System.Object, e As System.EventArgs) Handles LoadLoggedDataBTN.Click


        If OpenLoggedDataDialog.ShowDialog() = DialogResult.OK Then
            If OpenLoggedDataDialog.FileName <> "" Then
                LoggedDataForm = New LoadDataLogForm
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()

            End If
        End If
    End Sub


    ''' <summary>
    ''' Captures only the primary monitor, from the screen origin, into a bitmap the size of that
    ''' monitor.
    ''' </summary>
    Private Sub ScreenShotBTN_Click(sender As System.Object, e As System.EventArgs) Handles ScreenShotBTN.Click
        Dim ScreenSize As Size = SystemInformation.PrimaryMonitorSize
        Dim memoryImage As New Drawing.Bitmap(ScreenSize.Width, ScreenSize.Height)
        Dim graphics As Drawing.Graphics = Drawing.Graphics.FromImage(memoryImage)
        graphics.CopyFromScreen(New Drawing.Point(0, 0), New Drawing.Point(0, 0), ScreenSize)
        graphics.Flush()
        ' The Graphics is released before the dialog opens, but the bitmap lives until the user
        ' saves or cancels.
        graphics.Dispose()

        SaveScreenShotDialog = New SaveFileDialog
        SaveScreenShotDialog.Filter = "BMP Files (*.bmp*)|*.bmp"
        ' CreatePrompt asks before creating a file that does not exist, and OverwritePrompt asks
        ' before replacing one.
        SaveScreenShotDialog.CreatePrompt = True
        SaveScreenShotDialog.OverwritePrompt = True
        SaveScreenShotDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath


        ' The save and cancel paths both dispose the bitmap and the dialog; the OK path exits
        ' early after doing so.
        If SaveScreenShotDialog.ShowDialog() = DialogResult.OK Then

            If SaveScreenShotDialog.FileName <> "" Then
                memoryImage.Save(SaveScreenShotDialog.FileName, Drawing.Imaging.ImageFormat.Bmp)
            End If
            memoryImage.Dispose()
            SaveScreenShotDialog.Dispose()
            Exit Sub

        End If
        memoryImage.Dispose()
        SaveScreenShotDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Both decimal buttons only forward the request to the active child window.
    ''' </summary>
    Private Sub MoreDecimalsBTN_Click(sender As System.Object, e As System.EventArgs) Handles MoreDecimalsBTN.Click
        RaiseEvent MoreDecimals(ActiveMdiChild)
    End Sub

    Private Sub LessDecimalBTN_Click(sender As System.Object, e As System.EventArgs) Handles LessDecimalBTN.Click
        RaiseEvent LessDecimals(ActiveMdiChild)
    End Sub

    ''' <summary>
    ''' Returns True for keys to reject, which callers store in e.Handled to suppress them. Allowed
    ''' keys are digits, minus, point, comma, Backspace (8) and Enter (13).
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim allowedChars As String = "0123456789-.,"
        If allowedChars.IndexOf(KeyChar) = -1 And Not (Asc(KeyChar) = 8) And Not (Asc(KeyChar) = 13) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same as onlyNumbers but without the minus sign.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim allowedChars As String = "0123456789.,"
        If allowedChars.IndexOf(KeyChar) = -1 And Not (Asc(KeyChar) = 8) And Not (Asc(KeyChar) = 13) Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region


#Region "USER INTERFACE CONTROLS"

#End Region

#Region "DEVELOPER CONTROLS"

#End Region

#Region "PUBLIC EVENTS"

    Public Delegate Sub Delegate_NoParams()
    Public Delegate Sub AreaDensityEventHandler(ByVal ActiveMdi As Form, ByVal Activate As Boolean)
    Public Delegate Sub CalDueCHBX_ChangedEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub ChangeDisplayModeEventHandler(ByVal ActiveMdi As Form, ByVal DisplayMode As Integer)
    Public Delegate Sub ChangeMulFactorEventHandler(ByVal ActiveMdi As Form, ByVal MultiplyFactor As Double)
    ''' <summary>
    ''' Range is 1, 10 or 100 for the fixed ranges and 2 for auto, as Range_CTRLS_Array_Click sends
    ''' it.
    ''' </summary>
    Public Delegate Sub ChangeRangeEventHandler(ByVal ActiveMdi As Form, ByVal Range As Integer)
    Public Delegate Sub ChangeStatDurationEventHandler(ByVal ActiveMdi As Form, ByVal Duration As Integer)
    Public Delegate Sub ChangeStatModeEventHandler(ByVal ActiveMdi As Form, ByVal Mode As Integer)
    Public Delegate Sub LambdaSelectedEventHandler(ByVal ActiveMdi As Form, ByVal Lambda As String)
    Public Delegate Sub LessDecimalsEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub MoreDecimalsEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub OffsetEventHandler(ByVal ActiveMdi As Form, ByVal OffsetActive As Boolean)
    Public Delegate Sub SaveSettingsEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub SaveStatEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub SetAccelerationModeEventHandler(ByVal ActiveMdi As Form, ByVal AccelerationMode As Integer)
    Public Delegate Sub SetEnergyModeEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub SetFitModeEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub SetPowerModeEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub SetProcessLimitsEventHandler(ByVal ActiveMdi As Form, ByVal ProcessMaxLimit As Double, ByVal ProcessMinLimit As Double, ByVal LimitsChanged As Boolean)
    Public Delegate Sub ShowEEPROMFormEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub ShowEditLambdaFormEventHandler(ByVal ActiveMdi As Form)
    ''' <summary>
    ''' LoggingSampleRate is in milliseconds from CalcSampling. TimedLoggingDuration is in seconds
    ''' from CalcLogTimedDuration, or 0 for untimed logging.
    ''' </summary>
    Public Delegate Sub StartLoggingEventHandler(ByVal ActiveMdi As Form, ByVal LoggingSampleRate As Integer, ByVal TimedLoggingDuration As Integer)
    Public Delegate Sub StopLoggingEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub StopSaveStatEventHandler(ByVal ActiveMdi As Form)
    Public Delegate Sub ZeroADCEventHandler(ByVal ActiveMdi As Form)

#End Region

    ' The display modes, numbered as the device windows' DISPLAY_MODE values.
    Public Enum DisplayMode
        NUMBER = 1
        TREND = 2
        NEEDLE = 3
        BARS = 4
    End Enum

    ''' <summary>
    ''' A value type, so assigning it copies the index, description and serial together.
    ''' </summary>
    Public Structure DevicesStruct
        Public Index As Integer
        Public Description As String
        Public Serial As String
    End Structure

End Class
