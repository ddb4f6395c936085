' Handles the form's operator controls for process limits, real-time and timed data logging,
' offset, ADC zeroing, statistics, response-time mode, wavelength selection and the EEPROM dialog.
' Most text-box handlers filter keystrokes and act only on Enter. They turn hours, minutes and
' seconds boxes into one duration, carry overflow upward and write the normalized values back into
' the boxes. The results are kept in class fields such as LogSamplingRate, LogTimedDuration and
' StatDuration, then pushed into the trend graph, energy fit chart, logging and statistics
' controls. Every serial command sent here is bracketed by StopReadingData and StartReadingData,
' and the SAVE.../STOP captions double as state, deciding whether a click starts or stops saving.
Imports GALILEO
Imports System.Math
Imports System.Globalization
Imports CustomPanelControl
Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class CalorimetroForm
    Inherits System.Windows.Forms.Form

#Region "Process Limits"

    ''' <summary>
    ''' Shared by both limit boxes. e.Handled takes whatever onlyNumbers returns for the key, and
    ''' the Enter check below runs whatever that result is, so limits are applied whenever Enter
    ''' reaches this handler.
    ''' </summary>
    Private Sub LimitsMaxTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress

        ' Verify it is a Number
        e.Handled = onlyNumbers(e.KeyChar)

        ' Keys.Enter is 13, the carriage return a TextBox receives for Enter, so the key's
        ' character code is compared with it directly. The limits are sent on only when the
        ' maximum is strictly above the minimum; equal or reversed values are ignored without a
        ' message and the previous limits stay in place.
        If Asc(e.KeyChar) = Keys.Enter Then

            ' Define Process Limits
            GetProcessLimits()

            ' Verify Correct Values
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                ' Set Limits
                SetProcessLimits(ProcessMax, ProcessMin, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads both limit boxes into the ProcessMax and ProcessMin fields. A blank box becomes 0,
    ''' while text that Double.Parse cannot read makes it throw; if only the minimum fails,
    ''' ProcessMax has already been updated.
    ''' </summary>
    Private Sub GetProcessLimits()

        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ' NumberStyles.Any also accepts thousands separators, currency symbols, exponents and
            ' parentheses, and the decimal separator follows the current culture, so "1,5" reads
            ' as 1.5 under a comma-decimal culture.
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, System.Globalization.NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMax = 0
        End If
        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, System.Globalization.NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMin = 0
        End If

    End Sub

    ''' <summary>
    ''' When SetLimitsCHBX is checked, one pair of limits goes to TrendGraph, EnergyFitChart,
    ''' DataLogging1 and Number. Otherwise each is only switched off and its stored limit values are
    ''' left untouched. LimitsChanged reaches the two charts only. EnergyFitChart.SetLimits is
    ''' called in both branches, after the active flag and values are set.
    ''' </summary>
    Public Sub SetProcessLimits(LimitMax As Double, LimitMin As Double, LimitsChanged As Boolean)
        '
        ' Check for Activation of Process Limits
        '
        If SetLimitsCHBX.Checked Then
            ' Set Limits on Graphs
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            TrendGraph.LimitsChanged = LimitsChanged

            ' Set Energy Fit Graph
            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged

            ' Set Real Time Trend Logging Data
            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin

            ' Set Numerical Displays Limits
            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True

        Else
            ' Set Limits on Graphs
            TrendGraph.ProcessLimitsActive = False

            ' Set Energy Fit Graph
            EnergyFitChart.ProcessLimitsActive = False

            ' Set Real Time Trend Logging Data
            DataLogging1.ProcessActive = False

            ' Set Numerical Displays Limits
            Number.ProcessActive = False
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False


        End If
        ' In case of no process limits set, all the limits are set to zero
        ' and the area filling the graphs are defaulted to the window size
        EnergyFitChart.SetLimits()

    End Sub
#End Region

#Region "RealTime Data Logging"
    '
    '   Definitions of variables associated with the data logging feature of the program (real time + timed data logging
    '

    ' Log Sampling Rate
    Private Sub Log_CTRLS_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress
        ' Shared by the hours and minutes boxes. Digits pass through, Enter runs CalcSampling and
        ' is swallowed, and other control keys such as Backspace pass. Every other character is
        ' blocked and focus is set back on the box being edited.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Enter) Then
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
    ''' Unlike the hours and minutes boxes, this box filters through onlyNumbers and is parsed as a
    ''' Double, so fractional seconds are possible. Once a key is marked handled the handler
    ''' returns, so Enter is acted on only if onlyNumbers leaves it unhandled.
    ''' </summary>
    Private Sub LogSecondsTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LogSecondsTXT.KeyPress

        ' Verify it is a Number
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
            Exit Sub
        End If
        If Asc(e.KeyChar) = Keys.Enter Then

            ' Calculate Timing Configuration
            If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                Dim Secondi As Double = Double.Parse(LogSecondsTXT.Text, System.Globalization.NumberStyles.Any, CultureInfo.CurrentCulture)

                ' Check if minimum value is 0.25 seconds
                If Secondi < 0.25 Then
                    ' Values below 0.25 s are rejected and the box is cleared before CalcSampling
                    ' runs, so LogSamplingRate keeps its previous value. A blank box on Enter does
                    ' nothing at all.
                    MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    LogSecondsTXT.Clear()
                    Exit Sub
                Else
                    CalcSampling()
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds LogSamplingRate, in milliseconds, from the three sampling boxes. If any box is blank
    ''' or the total tops 7200 s, LogSamplingRate is left as it was. SaveLogBTN_Click zeroes it
    ''' first and uses this to detect a failure. Minutes and hours must be whole numbers in the
    ''' Int16 range, or Convert.ToInt16 throws.
    ''' </summary>
    Private Sub CalcSampling()
        ' Calculate Total Sampling Rate
        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then

            Dim Seconds As Double = Double.Parse(LogSecondsTXT.Text, System.Globalization.NumberStyles.Any, CultureInfo.CurrentCulture)
            Dim SecondsInteger As Integer = Truncate(Seconds)
            ' The fraction is converted to Integer by assignment, which rounds to the nearest
            ' whole millisecond: 2.3456 s gives 2 s and 346 ms.
            Dim Milliseconds As Integer = (Seconds - SecondsInteger) * 1000
            Dim Minutes As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim Hours As Integer = Convert.ToInt16(LogHoursTXT.Text)
            ' Only values above 60 are carried, so exactly 60 s stays as 60 and counts as 60 s in
            ' the total. Example: 125.5 s gives Int(125 / 60) = 2 extra minutes and 125 Mod 60 = 5
            ' s, written back as "05.5".
            If SecondsInteger > 60 Then
                Minutes = Minutes + Int(SecondsInteger / 60)
                SecondsInteger = SecondsInteger Mod 60
                LogMinutesTXT.Text = Minutes.ToString("#00")
                LogSecondsTXT.Text = (SecondsInteger + Milliseconds / 1000).ToString("#00.###")
            End If
            ' Minutes carry into hours the same way, so 150 min becomes 2 h 30 min. The seconds
            ' box is rewritten too, so all three boxes agree.
            If Minutes > 60 Then
                Hours = Hours + Int(Minutes / 60)
                Minutes = Minutes Mod 60
                LogHoursTXT.Text = Hours.ToString("#00")
                LogMinutesTXT.Text = Minutes.ToString("#00")
                LogSecondsTXT.Text = (SecondsInteger + Milliseconds / 1000).ToString("#00.###")
            End If

            ' Check whether Total Sampling time exceeds Software limit of 2 hrs
            If (Hours * 3600) + (Minutes * 60) + SecondsInteger + Milliseconds / 1000 > 7200 Then
                ' Over 7200 s the boxes are reset to 00:00:10 but LogSamplingRate is not
                ' recalculated. The reset values take effect only on the next calculation.
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"
            Else
                ' Result is in milliseconds. Example: 0 h, 0 min, 90.5 s gives SecondsInteger 90
                ' and Milliseconds 500, then the carry makes it 1 min 30 s, so LogSamplingRate =
                ' (60 + 30) * 1000 + 500 = 90500. When a carry happens, the seconds field is
                ' rewritten with "#00.###", so the fraction stays in the text as it is counted
                ' here.
                LogSamplingRate = ((Hours * 3600) + (Minutes * 60) + SecondsInteger) * 1000 + Milliseconds ' *1000 for Milliseconds
            End If
        Else
            ' Message for chosing Logging Time tag
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' The button caption is the logging state. "SAVE..." starts logging, and StartLogging changes
    ''' the caption to "STOP"; any other caption stops logging. LogSamplingRate is zeroed first, so
    ''' a failed CalcSampling, which leaves the field untouched, reads as 0 and aborts the start.
    ''' </summary>
    Private Sub SaveLogBTN_Click(sender As Object, e As EventArgs) Handles SaveLogBTN.Click
        If String.Compare(sender.text, "SAVE...") = 0 Then
            LogSamplingRate = 0
            CalcSampling()
            If LogSamplingRate = 0 Then
                Exit Sub
            End If
            If LogTimedCHBX.CheckState = CheckState.Checked Then
                ' With timed logging, the window must be at least one sample long. LogSamplingRate
                ' is in milliseconds and LogTimedDuration in seconds, hence the division: a 10000
                ' ms rate against a 5 s window gives 10 > 5, and the start is refused. Blank or
                ' over-limit timed boxes leave LogTimedDuration at 0, so any rate is refused.
                CalcLogTimedDuration()
                ' Verify if Time Window is equal or higher than Logging Sampling Rate
                If LogSamplingRate / 1000 > LogTimedDuration Then
                    MessageBox.Show("ERROR! Time window for logging is smaller then sampling rate!", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' Without timed logging the duration passed on is 0.
                LogTimedDuration = 0
            End If
            StartLogging(LogSamplingRate, LogTimedDuration)
            Exit Sub
        Else
            StopLogging()
            Exit Sub
        End If
    End Sub
    '
    ' Log Timed Data Management
    '
    Private Sub LogTimedCHBX_CheckedChanged(sender As Object, e As EventArgs) Handles LogTimedCHBX.CheckedChanged
        ' The timed-duration boxes are editable only while timed logging is checked. StopLogging
        ' applies the same rule when it unlocks the form.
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
    ''' Uses the same key filter as the sampling boxes: digits and control keys pass, Enter
    ''' recomputes LogTimedDuration and is swallowed, and other characters are blocked.
    ''' </summary>
    Private Sub LogTimed_CTRLS_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Enter) Then
                    CalcLogTimedDuration()
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    Private Sub CalcLogTimedDuration()
        ' Each field must hold an integer within the Int16 range. Empty fields are reported and
        ' give a duration of 0, and larger text makes Convert.ToInt16 throw. A value of exactly
        ' 60 is not carried. Example: 0 h 90 min 0 s becomes 1 h 30 min, giving 5400 s.
        If String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text) Or String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text) Or String.IsNullOrWhiteSpace(TDLogHoursTXT.Text) Then
            MessageBox.Show("Please complete all timed logging fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogTimedDuration = 0
            Exit Sub
        End If
        Dim Seconds As Integer = Convert.ToInt16(TDLogSecondsTXT.Text)
        Dim Minutes As Integer = Convert.ToInt16(TDLogMinutesTXT.Text)
        Dim Hours As Integer = Convert.ToInt16(TDLogHoursTXT.Text)
        If Seconds > 60 Then
            Minutes = Minutes + Int(Seconds / 60)
            Seconds = Seconds Mod 60
            TDLogMinutesTXT.Text = Minutes.ToString("#00")
            TDLogSecondsTXT.Text = Seconds.ToString("#00")
        End If
        If Minutes > 60 Then
            Hours = Hours + Int(Minutes / 60)
            Minutes = Minutes Mod 60
            TDLogHoursTXT.Text = Hours.ToString("#00")
            TDLogMinutesTXT.Text = Minutes.ToString("#00")
            TDLogSecondsTXT.Text = Seconds.ToString("#00")
        End If

        ' The 600 h cap is checked on hours after the carry, so 600 h 59 min 59 s still passes.
        ' Over the cap the boxes reset to 00:00:10 and LogTimedDuration becomes 0, which
        ' SaveLogBTN_Click then refuses.
        If Hours > 600 Then
            MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TDLogHoursTXT.Text = "00"
            TDLogMinutesTXT.Text = "00"
            TDLogSecondsTXT.Text = "10"
            LogTimedDuration = 0
        Else
            ' The result is in seconds, unlike LogSamplingRate, which is in milliseconds.
            LogTimedDuration = ((Hours * 3600) + (Minutes * 60) + Seconds)
        End If
    End Sub
    '
    ' Saving Data Utilities
    '
    Public Sub StartLogging(LoggingSampleRate As Integer, TimedLogDuration As Integer)
        ' Start logging data
        DataLogging1.SampleRate = LoggingSampleRate

        ' DataLogging1.TimedDuration is assigned only in timed mode. Otherwise only the flag is
        ' cleared, and the control keeps whatever duration it held before.
        If LogTimedCHBX.CheckState = CheckState.Checked Then
            DataLogging1.TimedDuration = TimedLogDuration
            DataLogging1.TimedLogFlag = True
        Else
            DataLogging1.TimedLogFlag = False
        End If
        ' Save Acquiring Lambda Wavelength
        Dim LambdaSelected As String = LambdaLBL.Text


        ' Save receives the head name, the serial and the wavelength caption. The form is locked
        ' and the button switched to STOP only when Save returns True, so a refused start leaves
        ' everything editable.
        Dim LogStarted As Boolean = DataLogging1.Save(HeadName, HeadSerial, LambdaSelected)

        If LogStarted Then
            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False
            TDLogHoursTXT.Enabled = False
            TDLogMinutesTXT.Enabled = False
            TDLogSecondsTXT.Enabled = False
            SaveLogBTN.Text = "STOP"
            SavingLogBlinkingTimer.Enabled = True
            LogTimedCHBX.Enabled = False
            LogSavingLBL.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Undoes the locking done by StartLogging. The label's back color is reset because the blink
    ''' timer can stop while the label is highlighted.
    ''' </summary>
    Public Sub StopLogging()
        DataLogging1.StopSave(False)
        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True
        TDLogHoursTXT.Enabled = LogTimedCHBX.Checked
        TDLogMinutesTXT.Enabled = LogTimedCHBX.Checked
        TDLogSecondsTXT.Enabled = LogTimedCHBX.Checked
        SaveLogBTN.Text = "SAVE..."
        SavingLogBlinkingTimer.Enabled = False
        LogTimedCHBX.Enabled = True
        LogSavingLBL.BackColor = SystemColors.Control
        LogSavingLBL.Visible = False


    End Sub

    '
    ' Blinking Manager for "Saving Data Label"
    '
    Private Sub SavingLogBlinkingTimer_Tick(sender As Object, e As EventArgs) Handles SavingLogBlinkingTimer.Tick
        ' Each tick swaps between the two colors, so one full blink takes two ticks.
        If LogSavingLBL.BackColor = Color.LightSteelBlue Then
            LogSavingLBL.BackColor = SystemColors.Control
        Else
            LogSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    ''' <summary>
    ''' PerformClick sends the stop through SaveLogBTN_Click, and while logging the caption reads
    ''' STOP, so StopLogging runs. The trend graph is then frozen by checking its freeze box.
    ''' </summary>
    Private Sub TimedLogStopped()
        SaveLogBTN.PerformClick()
        TrendGraph.Freeze_CHBX.CheckState = CheckState.Checked
    End Sub

    Private Sub SetGraphForTimedLog(Timedduration As Integer)
        TrendGraph.SetGraphForTimedLog(Timedduration)
    End Sub

    ''' <summary>
    ''' Each load creates a new LoadDataLogForm, held in LoggedDataForm and shown modeless, so
    ''' several logs can be open at once. The file name is set before Show.
    ''' </summary>
    Private Sub LoadLoggedDataBTN_Click(sender As Object, e As EventArgs) Handles LoadLoggedDataBTN.Click
        'Open Logged Data
        If (OpenLoggedDataDialog.ShowDialog() = DialogResult.OK) Then
            If OpenLoggedDataDialog.FileName <> "" Then
                LoggedDataForm = New LoadDataLogForm
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()
            End If
        End If

    End Sub
#End Region

#Region "Offset Management"

    Private Sub OffSetCHKBX_CheckedChanged(sender As Object, e As EventArgs) Handles OffSetCHKBX.CheckedChanged
        If OffSetCHKBX.CheckState() = CheckState.Checked Then
            Offset(True)
        Else
            Offset(False)
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the offset labels on Number and Graphnumber and gives one offset value to
    ''' them, to TrendGraph and to StatisticsCTRL1. Turning the offset off sets each of the four
    ''' offsets back to 0.
    ''' </summary>
    Public Sub Offset(OffsetActive As Boolean)
        If OffsetActive Then
            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True
            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True

            ' The offset is the current reading scaled for display: Sample divided by _area, times
            ' MultiplyFactor and SampleMultiplyFactor. A sample of 2 with _area 0.5 and both
            ' factors 1 gives 4.
            Number.OffsetVal = ((CalorimetroSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor
            Graphnumber.OffsetVal = ((CalorimetroSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor
            TrendGraph.OffsetVal = ((CalorimetroSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor
            StatisticsCTRL1.Offset = ((CalorimetroSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor

        Else
            Graphnumber.OffsetLBL.Visible = False
            Graphnumber.OffSetMeasuLBL.Visible = False
            Graphnumber.OffSetValLBL.Visible = False
            Number.OffsetLBL.Visible = False
            Number.OffSetMeasuLBL.Visible = False
            Number.OffSetValLBL.Visible = False
            Number.OffsetVal = 0
            Graphnumber.OffsetVal = 0
            TrendGraph.OffsetVal = 0
            StatisticsCTRL1.Offset = 0
        End If
    End Sub

    ''' <summary>
    ''' MessageBox.Show returns a DialogResult, compared here with vbOK and vbCancel, and only OK
    ''' zeroes the ADC.
    ''' </summary>
    Private Sub ZeroADCBTN_Click(sender As Object, e As EventArgs) Handles ZeroADCBTN.Click
        Dim Reply As Integer
        Reply = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If Reply = vbOK Then
            ZeroADC()
        ElseIf Reply = vbCancel Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Zeroing runs on the UI thread. Reading is stopped, the zeroing form is shown and painted
    ''' with DoEvents, and the *ZERO: command is sent. The thread then sleeps 3.5 s and later 1 s,
    ''' so the window does not process input during those waits. Reading restarts only after the
    ''' form closes.
    ''' </summary>
    Public Sub ZeroADC()

        Dim ListeningStatus As Boolean = False
        ' Stop Receiving data
        StopReadingData()
        ' Starts Zeroing Form Animation
        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        Application.DoEvents()
        '
        ' Zero ADC
        '
        Dim Sstatus As String = SendSerialCommand("*ZERO:")
        ' Waiting ....
        System.Threading.Thread.Sleep(3500)
        ' Reset Offset
        Offset(False)
        ' Any offset taken before zeroing is cleared. If the box was checked, unchecking it raises
        ' OffSetCHKBX_CheckedChanged, which calls Offset(False) a second time.
        Me.OffSetCHKBX.CheckState = CheckState.Unchecked
        ' Start receiving data
        ZeroingForm.Label1.Visible = False
        ' The second label replaces the first for the last second before the form closes.
        ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        ' Closing Zeroing Form
        ZeroingForm.Close()
        StartReadingData()

    End Sub

#End Region

#Region "Statistics Management"

    ''' <summary>
    ''' Enter both recomputes StatDuration and pushes it to StatisticsCTRL1 through
    ''' ChangeStatDuration, which also resets that control.
    ''' </summary>
    Private Sub StatDuration_CTRLS_Array_KeyPress(sender As Object, e As KeyPressEventArgs) Handles StatSecTXT.KeyPress, StatHoursTXT.KeyPress, StatMinTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then

            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Enter) Then

                    CalcStatDuration()
                    ChangeStatDuration(StatDuration)
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    Private Sub CalcStatDuration()
        ' An empty box counts as zero. The result is in seconds, for example 1 h 0 min 5 s gives
        ' 3605.
        Dim Seconds As Integer = If(String.IsNullOrWhiteSpace(StatSecTXT.Text), 0, Convert.ToInt16(StatSecTXT.Text))
        Dim Minutes As Integer = If(String.IsNullOrWhiteSpace(StatMinTXT.Text), 0, Convert.ToInt16(StatMinTXT.Text))
        Dim Hours As Integer = If(String.IsNullOrWhiteSpace(StatHoursTXT.Text), 0, Convert.ToInt16(StatHoursTXT.Text))
        ' Unlike the logging durations, there is no upper limit or message here. As in the other
        ' two calculations, only values above 60 carry.
        If Seconds > 60 Then
            Minutes = Minutes + Int(Seconds / 60)
            Seconds = Seconds Mod 60
            StatMinTXT.Text = Minutes.ToString("#00")
            StatSecTXT.Text = Seconds.ToString("#00")
        End If
        If Minutes > 60 Then
            Hours = Hours + Int(Minutes / 60)
            Minutes = Minutes Mod 60
            StatHoursTXT.Text = Hours.ToString("#00")
            StatMinTXT.Text = Minutes.ToString("#00")
            StatSecTXT.Text = Seconds.ToString("#00")
        End If

        StatDuration = ((Hours * 3600) + (Minutes * 60) + Seconds)

    End Sub

    ''' <summary>
    ''' The combo text maps to the mode codes 0 to 3 used by ChangeStatMode, and an unmatched item
    ''' leaves the mode as it was. The duration is then reapplied, which resets the statistics on
    ''' every mode change.
    ''' </summary>
    Private Sub StatModeCMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StatModeCMB.SelectedIndexChanged
        Dim StatModeSelected As String = StatModeCMB.SelectedItem.ToString
        Select Case StatModeSelected
            Case "Off"
                ChangeStatMode(0)
            Case "Continuos"
                ChangeStatMode(1)
            Case "Repeated"
                ChangeStatMode(2)
            Case "Single"
                ChangeStatMode(3)
        End Select
        CalcStatDuration()
        ChangeStatDuration(StatDuration)

    End Sub

    ''' <summary>
    ''' Reset works by reapplying the current duration, since ChangeStatDuration calls ResetDisplay
    ''' and ResetValues.
    ''' </summary>
    Private Sub ResetStatBTN_Click(sender As Object, e As EventArgs) Handles ResetStatBTN.Click
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub

    ''' <summary>
    ''' Uses the same caption-as-state toggle as SaveLogBTN: "SAVE..." starts saving and any other
    ''' caption stops it.
    ''' </summary>
    Private Sub StatSaveBTN_Click(sender As Object, e As EventArgs) Handles StatSaveBTN.Click
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
            Exit Sub
        Else
            StopSaveStat()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Stores the duration in StatDuration and in the control, then calls ResetDisplay and
    ''' ResetValues, so any change of duration restarts the statistics.
    ''' </summary>
    Public Sub ChangeStatDuration(Duration As Integer)
        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
    End Sub
    ''' <summary>
    ''' Mode 0 is Off and disables the save button; any other mode enables it.
    ''' </summary>
    Public Sub ChangeStatMode(Mode As Integer)
        StatMode = Mode
        StatisticsCTRL1.StatisticMode = StatMode
        If Mode = 0 Then
            'off
            StatSaveBTN.Enabled = False
        Else
            StatSaveBTN.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors StartLogging: the statistics inputs are locked and the button set to STOP only when
    ''' StatisticsCTRL1.Save returns True.
    ''' </summary>
    Public Sub SaveStat()
        ' Save Acquiring Lambda Wavelength
        Dim LambdaSelected As String = LambdaLBL.Text

        Dim SaveStatStarted As Boolean = StatisticsCTRL1.Save(HeadName, HeadSerial, LambdaSelected)

        If SaveStatStarted Then
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False
            StatModeCMB.Enabled = False
            StatSaveBTN.Text = "STOP"
            StatSavingLBL.Visible = True
            ToolStripSeparator4.Visible = True
            SavingStatBlinkingTimer.Enabled = True
        End If
    End Sub

#End Region

#Region "Saving Statistic Manager"

    '
    ' Stopping Statistic Saving File
    '
    Public Sub StopSaveStat()
        ' Reverses the locking done by SaveStat and stops the blinking. The back color is reset
        ' because the timer can stop on the highlighted color.
        StatisticsCTRL1.StopSaving(False)
        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        StatModeCMB.Enabled = True
        StatSaveBTN.Text = "SAVE..."
        SavingStatBlinkingTimer.Enabled = False
        StatSavingLBL.BackColor = SystemColors.Control
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False


    End Sub

    ''' <summary>
    ''' Uses the same two-color toggle as the logging label, one full blink every two ticks.
    ''' </summary>
    Private Sub SavingStatBlinking_Tick(sender As Object, e As EventArgs) Handles SavingStatBlinkingTimer.Tick
        If StatSavingLBL.BackColor = Color.LightSteelBlue Then
            StatSavingLBL.BackColor = SystemColors.Control
        Else
            StatSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    'Aggiunto per avere la directory di salvataggio delle statistiche
    Public Sub SaveFileStatDir(FileStatisticDirectory As String)
        SaveStatDir = FileStatisticDirectory
    End Sub

#End Region

#Region "Acceleration Management"
    ''' <summary>
    ''' The two boxes behave like radio buttons: both are cleared and the clicked one is checked.
    ''' The sender is late bound, so its Name decides the mode: AccNaturalCHBX gives 0 and any other
    ''' sender gives 1. Clicking the box that is already checked sends the same command again.
    ''' </summary>
    Private Sub AccAccCHBX_Click(sender As Object, e As EventArgs) Handles AccAccCHBX.Click, AccNaturalCHBX.Click

        ' set CheckBox
        AccAccCHBX.CheckState = CheckState.Unchecked
        AccNaturalCHBX.CheckState = CheckState.Unchecked
        sender.checkstate = CheckState.Checked

        If sender.name = "AccNaturalCHBX" Then
            SetAccelerationMode(0)
        Else
            SetAccelerationMode(1)
        End If
    End Sub
    ''' <summary>
    ''' Mode 0 sends *SLOW: and labels the response time NATURAL with a custom color; any other
    ''' value sends *FAST: and labels it ACCELERATED. Reading is stopped while the command goes out
    ''' and restarted afterward.
    ''' </summary>
    Private Sub SetAccelerationMode(AccelerationMode As Integer)
        ' Update Accelerometer Text
        'Stops Receiving data
        StopReadingData()

        If AccelerationMode = 0 Then
            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)
        Else
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue
        End If

        ' Starts Receiving data
        StartReadingData()
    End Sub

#End Region

#Region "Energy Fit form Lambda Utilities"

    ''' <summary>
    ''' A slot button is enabled and captioned from LambdaNamesArray only when the matching
    ''' coefficient is nonzero. Slots with a zero coefficient are left as they were, not disabled.
    ''' Both arrays need at least five entries.
    ''' </summary>
    Private Sub SetLambdaSlideMenu()

        If LambdaCoeffArray(0) <> 0 Then
            EditLambdaFormStruct.L1_BTN.Text = LambdaNamesArray(0)
            EditLambdaFormStruct.L1_BTN.Enabled = True
        End If

        If LambdaCoeffArray(1) <> 0 Then
            EditLambdaFormStruct.L2_BTN.Text = LambdaNamesArray(1)
            EditLambdaFormStruct.L2_BTN.Enabled = True
        End If

        If LambdaCoeffArray(2) <> 0 Then
            EditLambdaFormStruct.L3_BTN.Text = LambdaNamesArray(2)
            EditLambdaFormStruct.L3_BTN.Enabled = True
        End If

        If LambdaCoeffArray(3) <> 0 Then
            EditLambdaFormStruct.L4_BTN.Text = LambdaNamesArray(3)
            EditLambdaFormStruct.L4_BTN.Enabled = True
        End If

        If LambdaCoeffArray(4) <> 0 Then
            EditLambdaFormStruct.L5_BTN.Text = LambdaNamesArray(4)
            EditLambdaFormStruct.L5_BTN.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Any exception from LambdaSelected, including one from the serial command, is swallowed here,
    ''' so a failed change shows no message.
    ''' </summary>
    Private Sub LambdaTextChanged(LambdaValue As String)
        Try
            LambdaSelected(LambdaValue)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Array.IndexOf returns -1 for a name not in LambdaNamesArray. In that case the panel and text
    ''' turn red and no *SETLAM command is sent. The caption and plus2formSettings.SelectedLambda
    ''' are still set to that name, and reading is restarted.
    ''' </summary>
    Private Sub LambdaSelected(Lambda As String)
        ' Define which Lambda value to send to R/G/B acquisition protocol

        Dim LambdaIndex As Integer = Array.IndexOf(LambdaNamesArray, Lambda)

        ' Check if EEPROM Lambda set matches Realc - if not, lamda is inconsistent

        If LambdaIndex < 0 Then
            CustomPanel4.BackColor = Color.Red
            CustomPanel4.BackColor2 = Color.Red
            LambdaTXT.BackColor = Color.Red
            ' Invalidate makes the custom panel repaint with its new colors.
            CustomPanel4.Invalidate()
        Else
            CustomPanel4.BackColor = Color.LightSteelBlue
            CustomPanel4.BackColor2 = Color.LightSteelBlue
            LambdaTXT.BackColor = Color.LightSteelBlue
            CustomPanel4.Invalidate()
        End If

        ' Stop receiving data
        StopReadingData()

        ' Index 0 to 4 selects *SETLAM1: to *SETLAM5:; any other index sends nothing.
        Select Case LambdaIndex
            Case 0
                SendSerialCommand("*SETLAM1:")
            Case 1
                SendSerialCommand("*SETLAM2:")
            Case 2
                SendSerialCommand("*SETLAM3:")
            Case 3
                SendSerialCommand("*SETLAM4:")
            Case 4
                SendSerialCommand("*SETLAM5:")
        End Select

        ' LambdaLBL.Text is the value StartLogging and SaveStat record as the wavelength.
        LambdaLBL.Text = Lambda
        LambdaTXT.Text = "Wavelength: " + Lambda

        plus2formSettings.SelectedLambda = Lambda

        ' Start receiving data
        StartReadingData()

    End Sub

    ''' <summary>
    ''' The dialog is shown modally, so this form waits until it closes.
    ''' </summary>
    Private Sub SelectLambdaBTN_Click(sender As Object, e As EventArgs) Handles SelectLambdaBTN.Click
        ' Select which lambda to use
        EditLambdaFormStruct.ShowDialog()
    End Sub


#End Region

#Region "EEPROM Form Utilities"

    ''' <summary>
    ''' EEPROMForm opens only when the EEPROM_PW dialog returns OK; any other result does nothing.
    ''' </summary>
    Private Sub EEPROMBTN_Click(sender As Object, e As EventArgs) Handles EEPROMBTN.Click

        ' Access authentication
        Dim Access As DialogResult = EEPROM_PW.ShowDialog()

        ' OK response
        If Access = DialogResult.OK Then
            EEPROMForm.ShowDialog()
        End If
    End Sub

#End Region

End Class
