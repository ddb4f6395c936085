Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

    Sub ChangeMulFactor(ByVal MulFactor As Double)
        MultiplyFactor = MulFactor

        ' Orange marks a scale factor other than 1. The comparison is exact, so 1.0000001 counts
        ' as scaled.
        If MulFactor <> 1 Then
            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor
        Else
            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = " & "1"
        End If

        ' The logger keeps its own copy of the factor, so it must be set on every change.
        DataLogging1.MultiplyFactor = MultiplyFactor

        'update offset
        SetGainsOnMeasureMode()

        'change graphs aomunts
        SetCTRLSMaxRanges()
    End Sub
    ''''''''''' OPEN SECTION - LIMITS '''''''''''
    'SET LIMITS CHECK BOX
    Private Sub SetLimitsCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged
        If SetLimitsCHBX.Checked Then
            'Get process limits
            GetProcessLimits()
            ' Both halves test the same thing: limits are forwarded only when max is strictly
            ' above min. Two empty boxes both read as 0 and so send nothing.
            If (ProcessMax > ProcessMin And ProcessMin < ProcessMax) Then
                'Send message with MAX and MIN to graphs on SetLimitsLocalFLAG
                SetProcessLimits(ProcessMax, ProcessMin, False)
            End If
        Else
            'clear and disable PROCESSMAX and PROCESSMIN message to GRAPHS and disable on SetLimitsLocalFLAG
            SetProcessLimits(ProcessMax, ProcessMin, False)
        End If
    End Sub
    'TEXT CHANGED ON Max and MIN limits
    Private Sub LimitsMaxTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress
        ' onlyNumbers decides whether the key is dropped. The Enter test below runs whatever it
        ' returned.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
        End If

        'when enter is pressed
        If Asc(e.KeyChar) = 13 Then
            'Get process limits
            GetProcessLimits()
            If (ProcessMax > ProcessMin And ProcessMin < ProcessMax) Then
                'Send message with MAX and MIN to graphs on SetLimitsLocalFLAG
                SetProcessLimits(ProcessMax, ProcessMin, True)
            End If
        End If
    End Sub
    'GET PROCESS MAX AND MIN FROM TEXTBOXES
    Private Sub GetProcessLimits()
        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ' NumberStyles.Any with the current culture accepts thousands separators and currency
            ' symbols, and the decimal separator follows the user's regional settings.
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, System.Globalization.NumberStyles.Any, _
                System.Globalization.CultureInfo.CurrentCulture())
        Else
            ProcessMax = 0
        End If

        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, System.Globalization.NumberStyles.Any, _
                System.Globalization.CultureInfo.CurrentCulture())
        Else
            ProcessMin = 0
        End If
    End Sub
    'COMMAND RECEIVED BACK FROM CONTROL TO SET LIMITS on FORMS
    Sub SetProcessLimits(ByVal LimitMax As Double, ByVal LimitMin As Double, ByVal LimitsChanged As Boolean)
        ' The branch follows the checkbox, not the arguments, so the unchecked path in
        ' SetLimitsCHBX_CheckedChanged uses this call to switch the limits off. When they are
        ' switched off, the stored max and min are left as they were and only the active flags and
        ' lines change.
        If SetLimitsCHBX.Checked = True Then
            'test graph
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            TrendGraph.LimitsChanged = LimitsChanged

            'energy fit graph
            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged

            'logger graph
            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin

            'number display
            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True
        Else
            'test graph
            TrendGraph.ProcessLimitsActive = False
            'energy fit graph
            EnergyFitChart.ProcessLimitsActive = False
            'logger graph
            DataLogging1.ProcessActive = False
            'number display
            Number.ProcessActive = False
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False
        End If

        ' This is called in both branches so the energy fit chart picks up either the new limits
        ' or their removal.
        EnergyFitChart.SetLimits()
    End Sub
    '''''''''''' CLOSE SECTION - LIMITS ''''''''''''
    '''''''''''' OPEN SECTION - DATA LOGGING ''''''''''''
    Private LogSamplingValid As Boolean

    'REJECT ALL NON NUMBER ENTRIES
    Private Sub Log_CTRLS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress
        ' Digits pass untouched. Backspace and other control keys pass too, except Return, which
        ' recalculates and is consumed. Every other key is dropped.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Return) Then
                    'recalc sampling
                    CalcSampling()
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    Private Sub LogSecondsTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LogSecondsTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled Then
        Else
            'when enter is pressed
            If Asc(e.KeyChar) = 13 Then
                If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                    Dim ReadValueFromTXT As Double = Double.Parse(LogSecondsTXT.Text, System.Globalization.NumberStyles.Any, _
                    System.Globalization.CultureInfo.CurrentCulture())


                    ' The 0.25 s minimum is checked only here, when Enter is pressed in the
                    ' seconds box. CalcSampling itself does not enforce it.
                    If ReadValueFromTXT < 0.25 Then
                        MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        LogSecondsTXT.Clear()
                    Else
                        'recalc sampling
                        CalcSampling()
                    End If
                End If
            End If
        End If
    End Sub
    'RECALC SAMPLING
    Private Sub CalcSampling()
        LogSamplingValid = False
        'recalc sampling from units of seconds milliseconds (assume time above 1 second displayed in seconds)
        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And _
            Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And _
            Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then

            Dim ReadValueFromTXT As Double = Double.Parse(LogSecondsTXT.Text, System.Globalization.NumberStyles.Any, _
                System.Globalization.CultureInfo.CurrentCulture())

            ' The seconds box may hold a fraction. For example, 1.75 gives LogSeconds 1 and
            ' LogMilliSeconds 750.
            Dim LogSeconds As Integer = Math.Truncate(ReadValueFromTXT)
            Dim LogMilliSeconds As Integer = (ReadValueFromTXT - LogSeconds) * 1000
            ' Minutes and hours must be whole numbers within the Int16 range. Only the seconds box
            ' accepts a decimal part.
            Dim LogMinutes As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim LogHours As Integer = Convert.ToInt16(LogHoursTXT.Text)

            ' Carry happens only above 60, so exactly 60 seconds stays as 60. For example, 125 s
            ' adds 2 minutes and leaves 5 s. The rewritten box keeps the fraction, so 125.5 s
            ' becomes "05.5".
            If LogSeconds > 60 Then
                LogMinutes = LogMinutes + (Int(LogSeconds / 60))
                LogSeconds = LogSeconds Mod 60
                LogMinutesTXT.Text = LogMinutes.ToString("#00")
                LogSecondsTXT.Text = (LogSeconds + LogMilliSeconds / 1000).ToString("#00.###")
            End If

            'convert minutes
            If LogMinutes > 60 Then
                LogHours = LogHours + (Int(LogMinutes / 60))
                LogMinutes = LogMinutes Mod 60
                LogHoursTXT.Text = LogHours.ToString("#00")
                LogMinutesTXT.Text = LogMinutes.ToString("#00")
                LogSecondsTXT.Text = (LogSeconds + LogMilliSeconds / 1000).ToString("#00.###")
            End If

            ' The limit tests the total time, after the carries above. On rejection the boxes reset
            ' to 00:00:10 and LogSamplingRate keeps its previous value. Otherwise the rate is in
            ' milliseconds, so 00:01:30.5 gives (0 + 60 + 30) * 1000 + 500 = 90500.
            If LogHours > 2 OrElse ((LogHours * 3600) + (LogMinutes * 60) + LogSeconds) * 1000 + LogMilliSeconds > 7200000 Then
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"
            Else
                'update logger sampling
                LogSamplingRate = ((LogHours * 3600) + (LogMinutes * 60) + LogSeconds) * 1000 + LogMilliSeconds
                LogSamplingValid = True
            End If
        Else
            ' If any field is empty, LogSamplingRate is left unchanged.
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    'Start/Stop data LOGGER
    Private Sub SaveLogBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveLogBTN.Click
        ' The button caption doubles as the logging state. "SAVE..." means idle and any other
        ' caption means a log is running, so renaming the caption here or in
        ' StartLogging/StopLogging changes which branch runs.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            'Pass the Log sampling to local SampleRate variable inside Datalogger.vb
            CalcSampling()
            If Not LogSamplingValid Then Exit Sub
            'if Log timed is checked
            If LogTimedCHBX.CheckState = CheckState.Checked Then
                CalcLogTimedDuration()
                ' LogSamplingRate is in milliseconds and LogTimedDuration in seconds, hence the
                ' division by 1000. The rate compared here comes from the CalcSampling call above.
                If (LogSamplingRate / 1000) > LogTimedDuration Then
                    MessageBox.Show("ERROR! Time window for logging is smaller then sampling rate!", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                'set max duration
                LogTimedDuration = 0
            End If
            StartLogging(LogSamplingRate, LogTimedDuration)
        Else
            StopLogging()
        End If
    End Sub
    'ENABLE TDLOG ON LOG TIMED CHECKBOX CHECKED
    Private Sub LogTimedCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogTimedCHBX.CheckedChanged
        'disable if button not pressed and not emabling stat duration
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
    'LOG TIMED DURATION KEYPRESS
    Private Sub LogTimed_CTRLS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Return) Then
                    'recalc sampling
                    CalcLogTimedDuration()
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub
    'recalc LOG TIMED duration
    Private Sub CalcLogTimedDuration()
        'recalc sampling from units of seconds milliseconds (assume time above 1 second displayed in seconds)
        Dim LogTimedSeconds As Integer = If(String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text), 0, Convert.ToInt16(TDLogSecondsTXT.Text))
        ' All three boxes must hold whole numbers in the Int16 range, and an empty box counts as
        ' zero. Unlike the sampling rate, no fraction of a second is accepted here.
        Dim LogTimedMinutes As Integer = If(String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text), 0, Convert.ToInt16(TDLogMinutesTXT.Text))
        Dim LogTimedHours As Integer = If(String.IsNullOrWhiteSpace(TDLogHoursTXT.Text), 0, Convert.ToInt16(TDLogHoursTXT.Text))

        'convert seconds
        If LogTimedSeconds > 60 Then
            LogTimedMinutes = LogTimedMinutes + (Int(LogTimedSeconds / 60))
            LogTimedSeconds = LogTimedSeconds Mod 60
            TDLogMinutesTXT.Text = LogTimedMinutes.ToString("#00")
            TDLogSecondsTXT.Text = LogTimedSeconds.ToString("#00")
        End If

        'convert minutes
        If LogTimedMinutes > 60 Then
            LogTimedHours = LogTimedHours + (Int(LogTimedMinutes / 60))
            LogTimedMinutes = LogTimedMinutes Mod 60
            TDLogHoursTXT.Text = LogTimedHours.ToString("#00")
            TDLogMinutesTXT.Text = LogTimedMinutes.ToString("#00")
            TDLogSecondsTXT.Text = LogTimedSeconds.ToString("#00")
        End If

        ' The limit checks hours only, after the carries. On rejection the boxes reset to 00:00:10
        ' and LogTimedDuration is set to 0. Otherwise the result is in seconds, so 01:30:00 gives
        ' 5400.
        If LogTimedHours > 600 Then
            MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TDLogHoursTXT.Text = "00"
            TDLogMinutesTXT.Text = "00"
            TDLogSecondsTXT.Text = "10"
            LogTimedDuration = 0
        Else
            'update timed log duration
            LogTimedDuration = ((LogTimedHours * 3600) + (LogTimedMinutes * 60) + LogTimedSeconds)
        End If
    End Sub
    'DATA LOGGER HANDLING
    Sub StartLogging(ByVal LoggingSampleRate As Integer, ByVal TimedLogDuration As Integer)
        'update data logger sample rate
        DataLogging1.SampleRate = LoggingSampleRate

        'update timed log duration
        If LogTimedCHBX.CheckState = CheckState.Checked Then
            ' When logging is untimed, TimedDuration is not touched and only the flag is cleared.
            DataLogging1.TimedDuration = TimedLogDuration
            'set timed logging flag
            DataLogging1.TimedLogFlag = True
        Else
            DataLogging1.TimedLogFlag = False
        End If


        'current lambda
        Dim CurrentLambdaString As String
        CurrentLambdaString = LambdaLBL.Text
        'start logging
        Dim SaveLogSucess As Boolean = DataLogging1.Save(HeadName, HeadSerial, CurrentLambdaString)
        If SaveLogSucess = True Then
            ' Inputs are locked so the rate and duration cannot change while a log is running.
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
    Sub StopLogging()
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
        ' The color is reset because the timer may stop mid-blink with the label highlighted.
        LogSavingLBL.BackColor = SystemColors.Control
        LogSavingLBL.Visible = False
    End Sub
    'SAVING LOG BLINKING TIMER
    Private Sub SavingLogBlinkingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingLogBlinkingTimer.Tick
        ' The color toggles on each tick. Any color other than LightSteelBlue turns LightSteelBlue
        ' first.
        If LogSavingLBL.BackColor = Global.System.Drawing.Color.LightSteelBlue Then
            LogSavingLBL.BackColor = SystemColors.Control
        Else
            LogSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub
    'LOAD SAVED DATA files
    Private Sub LoadLoggedDataBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadLoggedDataBTN.Click
        'open dialog and load data
        If OpenLoggedDataDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'If the selected file was ok
            If OpenLoggedDataDialog.FileName <> "" Then
                ' Each load opens a new window, and the field keeps only the latest one.
                LoggedDataForm = New LoadDataLogForm
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()
            End If
        End If
    End Sub
    'STOP TIMED LOGGING
    Private Sub TimedLogStopped()
        ' PerformClick goes through SaveLogBTN_Click, so this stops the log only while the caption
        ' reads "STOP". With the caption at "SAVE..." the same click would start a new log.
        SaveLogBTN.PerformClick()
        TrendGraph.Freeze_CHBX.CheckState = CheckState.Checked
    End Sub
    'SET UP GRAPH ON TIMED LOGGING
    Private Sub SetGraphForTimedLog(ByVal Timedduration As Integer)
        TrendGraph.SetGraphForTimedLog(Timedduration)
    End Sub
    '''''''''''' CLOSE SECTION - DATA LOGGING ''''''''''''
    ''''''''''''' OPEN SECTION - OFFSET/ZERO ''''''''''''
    Private Sub OffSetCHKBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffSetCHKBX.CheckedChanged
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            Offset(True)
        Else
            Offset(False)
        End If
    End Sub
    Sub Offset(ByVal OffsetActive As Boolean)
        If OffsetActive = True Then
            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True
            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True

            ' The offset is the reading at the moment the box is checked, scaled the same way as
            ' the displayed value. For example, Sample 0.2, _area 0.5, MultiplyFactor 2 and
            ' SampleMultiplyFactor 1 give 0.8. All four consumers get this value, and it is
            ' recomputed only when Offset is called again.
            Number.OffsetVal = ((PcPlugSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor
            Graphnumber.OffsetVal = ((PcPlugSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor
            TrendGraph.OffsetVal = ((PcPlugSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor

            'update offset
            StatisticsCTRL1.Offset = ((PcPlugSamples1.Sample / _area) * MultiplyFactor) * SampleMultiplyFactor

        Else
            Graphnumber.OffsetLBL.Visible = False
            Graphnumber.OffSetMeasuLBL.Visible = False
            Graphnumber.OffSetValLBL.Visible = False
            Number.OffsetLBL.Visible = False
            Number.OffSetMeasuLBL.Visible = False
            Number.OffSetValLBL.Visible = False

            ' Unchecking zeroes the offset everywhere rather than restoring an earlier value.
            Number.OffsetVal = 0
            Graphnumber.OffsetVal = 0
            TrendGraph.OffsetVal = 0

            'update offset
            StatisticsCTRL1.Offset = 0
        End If
    End Sub
    'ZERO ADC
    Private Sub ZeroADCBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZeroADCBTN.Click
        ' MessageBox.Show returns a DialogResult, compared here as an Integer. Cancel or closing
        ' the box does nothing.
        Dim answer As Integer = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
        'answer = mode modal dialog type for the message box - returns OK if user presses OK
        If (answer = System.Windows.Forms.DialogResult.OK) Then
            ZeroADC()
        ElseIf (answer = System.Windows.Forms.DialogResult.Cancel) Then
            'STOP NO NOTHING
        End If
    End Sub

    Sub ZeroADC()
        Dim AccelerationPause As Boolean = False
        ' Reading is paused for the whole exchange and restarted at the end, so the zero command
        ' is sent with streaming stopped.
        StopReadingData()

        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        ' DoEvents lets the zeroing window paint before Thread.Sleep blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()

        Dim Acknowledge As String = SendSerialCommand("*ZERO:")
        'Wait 3.5 sec
        System.Threading.Thread.Sleep(3500)

        'Reset Galileo parameters
        Offset(False)
        ' An offset taken before zeroing no longer matches the new zero, so it is cleared above.
        ' Unchecking the box here raises CheckedChanged, which calls Offset(False) again if the
        ' box was checked.
        OffSetCHKBX.CheckState = CheckState.Unchecked

        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True
        System.Windows.Forms.Application.DoEvents()
        'Wait 1 sec
        System.Threading.Thread.Sleep(1000)
        ZeroingForm.Close()

        StartReadingData()
    End Sub
    '''''''''''''''' CLOSE SECTION - OFFSET/ZERO ''''''''''''''
    ''''''''''''''' OPEN SECTION - STATISTICS ''''''''''''''
    Private Sub StatDuration_CTRLS_Array_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StatSecTXT.KeyPress, StatHoursTXT.KeyPress, StatMinTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = Chr(Keys.Return) Then
                    'recalc sampling
                    CalcStatDuration()
                    'update logger sampling
                    ChangeStatDuration(StatDuration)
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()

            End If
        End If
    End Sub

    ''' <summary>
    ''' All three boxes must hold whole numbers in the Int16 range, and no upper limit is applied.
    ''' An empty box counts as zero.
    ''' For example, 00:02:75 carries to 00:03:15, giving 195 seconds.
    ''' </summary>
    Private Sub CalcStatDuration()
        'recalc sampling from units of seconds milliseconds (assume time above 1 second displayed in seconds)
        Dim StatSeconds As Integer = If(String.IsNullOrWhiteSpace(StatSecTXT.Text), 0, Convert.ToInt16(StatSecTXT.Text))
        Dim StatMinutes As Integer = If(String.IsNullOrWhiteSpace(StatMinTXT.Text), 0, Convert.ToInt16(StatMinTXT.Text))
        Dim StatHours As Integer = If(String.IsNullOrWhiteSpace(StatHoursTXT.Text), 0, Convert.ToInt16(StatHoursTXT.Text))

        'convert seconds
        If StatSeconds > 60 Then
            StatMinutes = StatMinutes + (Int(StatSeconds / 60))
            StatSeconds = StatSeconds Mod 60
            StatMinTXT.Text = StatMinutes.ToString("#00")
            StatSecTXT.Text = StatSeconds.ToString("#00")
        End If

        'convert minutes
        If StatMinutes > 60 Then
            StatHours = StatHours + (Int(StatMinutes / 60))
            StatMinutes = StatMinutes Mod 60
            StatHoursTXT.Text = StatHours.ToString("#00")
            StatMinTXT.Text = StatMinutes.ToString("#00")
            StatSecTXT.Text = StatSeconds.ToString("#00")
        End If
        'update statistic sampling
        StatDuration = ((StatHours * 3600) + (StatMinutes * 60) + StatSeconds)
    End Sub
    'STATISTICS MODE HANDELER
    Private Sub StatModeCMB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatModeCMB.SelectedIndexChanged
        ' Item texts must match these strings exactly, including the spelling "Continuos". Any
        ' other text leaves the mode unchanged. The duration is recalculated and pushed after
        ' every selection, which resets the statistics.
        Select Case StatModeCMB.SelectedItem.ToString
            Case "Off"
                ChangeStatMode(0)
            Case "Continuos"
                ChangeStatMode(1)
            Case "Repeated"
                ChangeStatMode(2)
            Case "Single"
                ChangeStatMode(3)
        End Select
        'recalc sampling
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub
    'STATISTIC RESET BUTTON
    Private Sub ResetStatBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetStatBTN.Click
        'recalc sampling
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub
    'STATISTIC SAVE BUTTON
    Private Sub StatSaveBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatSaveBTN.Click
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
        Else
            StopSaveStat()
        End If
    End Sub
    'CHANGE STAT DURATION
    Sub ChangeStatDuration(ByVal Duration As Integer)
        ' Every duration change resets the statistics display and the accumulated values, so
        ' pressing Enter in a duration box, changing mode or pressing reset discards the current
        ' statistics.
        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
    End Sub
    'CHANGE STAT MODE
    Sub ChangeStatMode(ByVal Mode As Integer)
        StatMode = Mode
        StatisticsCTRL1.StatisticMode = StatMode
        'disable stat save button if OFF mode
        If Mode = 0 Then
            StatSaveBTN.Enabled = False
        Else
            StatSaveBTN.Enabled = True
        End If
    End Sub
    'STATISTICS SAVE TO FILE
    Sub SaveStat()
        Dim CurrentLambdaString As String

        'conserving lambda
        CurrentLambdaString = LambdaLBL.Text
        'start saving
        Dim SaveStatSucess As Boolean = StatisticsCTRL1.Save(HeadName, HeadSerial, CurrentLambdaString)
        ' On failure the controls stay as they are and saving does not start.
        If SaveStatSucess = True Then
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
    'STATISTICS STOP SAVE
    Sub StopSaveStat()
        StatisticsCTRL1.StopSaving(False)
        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        StatModeCMB.Enabled = True

        StatSaveBTN.Text = "SAVE..."
        SavingStatBlinkingTimer.Enabled = False
        ' This is the same reset as for the log label, since the timer may stop mid-blink.
        StatSavingLBL.BackColor = SystemColors.Control
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False
    End Sub
    'SAVING STAT BLINKING TIMER
    Private Sub SavingStatBlinking_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingStatBlinkingTimer.Tick
        If StatSavingLBL.BackColor = Global.System.Drawing.Color.LightSteelBlue Then
            StatSavingLBL.BackColor = SystemColors.Control
        Else
            StatSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    Sub SaveFileStatDir(ByVal FileStatisticDirectory As String)
        SaveStatDir = FileStatisticDirectory
    End Sub
    '''''''''' CLOSE SECTION - STATISTICS '''''''''''
    '''''''''''''' OPEN SECTION - ACCELERATION ''''''''''''''
    Private Sub AccAccCHBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccAccCHBX.Click, AccNaturalCHBX.Click
        ' The two checkboxes behave as a radio pair: both are cleared and then the clicked one is
        ' set, so clicking the box that is already checked leaves it checked. Setting CheckState
        ' raises CheckedChanged, not Click, so this handler is not re-entered.
        AccAccCHBX.CheckState = CheckState.Unchecked
        AccNaturalCHBX.CheckState = CheckState.Unchecked
        sender.checkstate = CheckState.Checked
        ' The mode is picked by control name. Any sender not named "AccNaturalCHBX" selects
        ' accelerated.
        If sender.name = "AccNaturalCHBX" Then
            SetAccelerationMode(0)
        Else
            SetAccelerationMode(1)
        End If
    End Sub
    Private Sub SetAccelerationMode(ByVal AccelerationMode As Integer)
        ' Streaming is stopped around the command, as with zeroing and wavelength selection.
        StopReadingData()
        If AccelerationMode = 0 Then
            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = System.Drawing.Color.FromArgb(247, 156, 66)
            ' PowerAccelerationStatus is updated only in MeasureMode 1. In other modes it keeps
            ' its last value.
            If MeasureMode = 1 Then
                PowerAccelerationStatus = False
            End If
        Else
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = System.Drawing.Color.LightSteelBlue
            If MeasureMode = 1 Then
                PowerAccelerationStatus = True
            End If
        End If
        StartReadingData()
    End Sub
    ''' <summary>
    ''' A zero coefficient marks an empty slot. Exactly five slots are read, so both arrays need at
    ''' least five elements. Buttons are only enabled here, never disabled, so a slot filled earlier
    ''' keeps its button.
    ''' </summary>
    Private Sub SetLambdaSlideMenu()
        'if lambda address is 0 then presume the lambda array is empyt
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

    Private Sub LambdaTextChanged(ByVal LambdaValue As String)
        ' Any exception from the selection is caught and dropped, so callers see no failure.
        Try
            LambdaSelected(LambdaValue)

        Catch ex As Exception
        End Try
    End Sub
    Private Sub LambdaSelected(ByVal Lambda As String)
        ''changing color of CustomPanel4 depending on native or not lambda in use
        Dim LambdaIndex As Integer
        ' Array.IndexOf needs an exact, case-sensitive match. A result of -1 means the wavelength
        ' is not among the stored names, and it is shown in red.
        LambdaIndex = Array.IndexOf(LambdaNamesArray, Lambda)
        If LambdaIndex < 0 Then
            CustomPanel4.BackColor = Color.Red
            CustomPanel4.BackColor2 = Color.Red
            LambdaTXT.BackColor = Color.Red
            ' Invalidate forces the custom panel to repaint with the new colors.
            CustomPanel4.Invalidate()

        Else
            CustomPanel4.BackColor = Color.LightSteelBlue
            CustomPanel4.BackColor2 = Color.LightSteelBlue
            LambdaTXT.BackColor = Color.LightSteelBlue
            CustomPanel4.Invalidate()
        End If

        StopReadingData()

        ' An index outside 0 to 4, including -1, sends no command, yet the labels and the saved
        ' setting below are still updated.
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

        LambdaLBL.Text = Lambda
        LambdaTXT.Text = "Wavelength: " & Lambda
        'save lambda selected for next time password entered
        plus2formSettings.SelectedLambda = Lambda
        StartReadingData()
    End Sub
    Private Sub SelectLambdaBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectLambdaBTN.Click
        EditLambdaFormStruct.ShowDialog()
    End Sub
    'EEPROM LOAD
    Private Sub EEPROMBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPROMBTN.Click
        Dim DR As DialogResult

        ' The editor opens only when the password dialog returns OK. Cancel or closing the dialog
        ' leaves the editor closed.
        DR = EEPROM_PW.ShowDialog()

        If DR = Windows.Forms.DialogResult.OK Then
            Me.EEPROMForm.ShowDialog()
        End If
    End Sub

End Class
