Imports System.Globalization
Imports GALILEO.LicenseClass
Imports GALILEO.FilteringClass
Imports LBIndustrialCtrls
Imports GALILEO.MathCoeffnum
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports GALILEO.DetailedGasData
Imports GALILEO.GasPropertiesParameters
Imports GALILEO.SensorProperties
Imports System.IO
Imports GALILEO.CommandCOMPort
Imports ProgressBarGalileo
Imports PasswordClass

Partial Public Class Plus2FORM
    Inherits Form

#Region " PROCEDURES AND FUNCTIONS : ON PAGE MEASUREMENTS"

    '*********************************************************
    '*********************************************************
    '*********************************************************

#Region "PROCESS LIMITS"

    '***********************************************
    '*********** PROCESS LIMITS ********************
    '***********************************************

    Private Sub GetProcessLimits()
        ' A blank box means 0. NumberStyles.Any with the current culture also accepts group
        ' separators, a currency symbol and parentheses; text that still does not parse throws
        ' FormatException.
        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMax = 0
        End If

        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMin = 0
        End If
    End Sub

    Public Sub SetProcessLimits(ByVal LimitMax As Double, ByVal LimitMin As Double, ByVal LimitsChanged As Boolean)
        ' Unchecking only clears the active flags; the previous limit values stay in each
        ' consumer. LimitsChanged is passed to the two charts only.
        If SetLimitsCHBX.Checked Then
            'TREND GRAPH
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            TrendGraph.LimitsChanged = LimitsChanged

            'ENERGY FIT
            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged

            'DATA LOGGING
            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin

            'NUMBER
            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True
        Else
            'TREND GRAPH
            TrendGraph.ProcessLimitsActive = False

            'ENERGY FIT
            EnergyFitChart.ProcessLimitsActive = False

            'DATA LOGGING
            DataLogging1.ProcessActive = False

            'NUMBER
            Number.ProcessActive = False
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False
        End If

        ' SetLimits runs in both branches so the chart reapplies whichever state was just set.
        EnergyFitChart.SetLimits()

    End Sub
#End Region

#Region "LOGGING"

    '***********************************************
    '************* LOGGING *************************
    '***********************************************


    Private LogSamplingValid As Boolean

    Private Sub Log_CTRLS_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress

        ' Digits pass through. Backspace and other control keys pass unhandled so editing still
        ' works. Enter recalculates and is marked handled. Any other character is dropped, so
        ' these boxes accept no decimal separator.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Return) Then
                    CalcSampling()
                    e.Handled = True
                End If
                Exit Sub
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    Private Sub LogSecondsTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LogSecondsTXT.KeyPress

        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then Exit Sub

        ' Enter (13) validates the seconds field. Values under 0.25 s are refused and the box is
        ' cleared before any recalculation.
        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                Dim Time As Double = Double.Parse(LogSecondsTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                If Time < 0.25 Then
                    MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    LogSecondsTXT.Clear()
                    Exit Sub
                Else
                    CalcSampling()
                End If
            End If
        End If

    End Sub

    Private Sub CalcSampling()
        LogSamplingValid = False
        ' All three boxes must be non-blank. And evaluates every test, which changes nothing here
        ' since none of them has side effects.
        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then
            Dim LogSeconds As Double = Double.Parse(LogSecondsTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            Dim Seconds As Integer = Math.Truncate(LogSeconds)
            ' The fraction of the seconds becomes milliseconds, rounded to an Integer: 30.25 s
            ' gives Seconds 30 and MilliSec 250.
            Dim MilliSec As Integer = (LogSeconds - Seconds) * 1000
            ' Minutes and hours must be whole numbers within Int16 range; any other text makes
            ' Convert.ToInt16 throw.
            Dim LogMinutes As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim LogHours As Integer = Convert.ToInt16(LogHoursTXT.Text)

            ' Only values above 60 carry, so exactly 60 seconds or 60 minutes stays as typed.
            ' Example: 125.5 s adds 2 minutes and leaves 5 s. The box is rewritten as "05.5", which
            ' keeps the fraction in the box, and MilliSec still holds 500 for this call.
            If Seconds > 60 Then
                LogMinutes += Int(Seconds / 60)
                Seconds = Seconds Mod 60
                LogMinutesTXT.Text = LogMinutes.ToString("#00")
                LogSecondsTXT.Text = (Seconds + MilliSec / 1000).ToString("#00.###")
            End If

            If LogMinutes > 60 Then
                LogHours += Int(LogMinutes / 60)
                LogMinutes = LogMinutes Mod 60
                LogHoursTXT.Text = LogHours.ToString("#00")
                LogMinutesTXT.Text = LogMinutes.ToString("#00")
                LogSecondsTXT.Text = (Seconds + MilliSec / 1000).ToString("#00.###")
            End If

            ' The total is tested, so 2 h 0 min 1 s is refused. On rejection the boxes reset to
            ' 10 s, LogSamplingRate keeps its previous value and SAVE does not start.
            If LogHours > 2 OrElse ((LogHours * 3600) + (LogMinutes * 60) + Seconds) * 1000 + MilliSec > 7200000 Then
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"
                Exit Sub
            End If

            ' The result is in milliseconds: 0 h 1 min 30.25 s gives (0 + 60 + 30) * 1000 + 250 =
            ' 90250.
            LogSamplingRate = ((LogHours * 3600) + (LogMinutes * 60) + Seconds) * 1000 + MilliSec
            LogSamplingValid = True

        Else
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub SaveLogBTN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLogBTN.Click
        ' The button text doubles as the logging state: "SAVE..." means idle and "STOP" means
        ' logging. StartLogging and StopLogging switch it, and TimedLogStopped depends on it
        ' through PerformClick.
        If String.Compare(sender.text, "SAVE...") = 0 Then

            CalcSampling()
            If Not LogSamplingValid Then Exit Sub

            If LogTimedCHBX.CheckState = CheckState.Checked Then
                CalcLogTimedDuration()
                ' LogSamplingRate is in milliseconds and LogTimedDuration in seconds, hence the
                ' division; a rate of 90250 ms against a 60 s window is refused. The rate compared
                ' here is the one just computed by CalcSampling above.
                If ((LogSamplingRate / 1000) > LogTimedDuration) Then
                    MessageBox.Show("ERROR! Time window for logging is smaller then sampling rate!", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' Zero duration marks an untimed run. StartLogging then sets TimedLogFlag to False
                ' and ignores the duration.
                LogTimedDuration = 0
            End If

            StartLogging(LogSamplingRate, LogTimedDuration)

        Else

            StopLogging()

        End If
    End Sub

    Private Sub LogTimedCHBX_CheckedChanged(sender As Object, e As EventArgs) Handles LogTimedCHBX.CheckedChanged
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

    Private Sub LogTimed_CTRLS_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TDLogMinutesTXT.KeyPress, TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress

        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Return) Then
                    CalcLogTimedDuration()
                    e.Handled = True
                End If
                Exit Sub
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub

    Private Sub CalcLogTimedDuration()

        ' Unlike CalcSampling, a blank box here counts as 0.
        Dim LogTimedSecs As Integer = If(String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text), 0, Convert.ToInt16(TDLogSecondsTXT.Text))
        Dim LogTimedMins As Integer = If(String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text), 0, Convert.ToInt16(TDLogMinutesTXT.Text))
        Dim LogTimedHours As Integer = If(String.IsNullOrWhiteSpace(TDLogHoursTXT.Text), 0, Convert.ToInt16(TDLogHoursTXT.Text))

        If LogTimedSecs > 60 Then
            LogTimedMins += Int(LogTimedSecs / 60)
            LogTimedSecs = LogTimedSecs Mod 60
            TDLogMinutesTXT.Text = LogTimedMins.ToString("#00")
            TDLogSecondsTXT.Text = LogTimedSecs.ToString("#00")
        End If

        If LogTimedMins > 60 Then
            LogTimedHours += Int(LogTimedMins / 60)
            LogTimedMins = LogTimedMins Mod 60
            TDLogHoursTXT.Text = LogTimedHours.ToString("#00")
            TDLogMinutesTXT.Text = LogTimedMins.ToString("#00")
            TDLogSecondsTXT.Text = LogTimedSecs.ToString("#00")
        End If

        ' The carry rule is the same as in CalcSampling, but the cap is 600 hours. On rejection
        ' LogTimedDuration is set to 0.
        If LogTimedHours > 600 Then
            MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TDLogHoursTXT.Text = "00"
            TDLogMinutesTXT.Text = "00"
            TDLogSecondsTXT.Text = "10"
            LogTimedDuration = 0
            Exit Sub
        End If

        ' The duration is in seconds, not milliseconds: 1 h 2 min 3 s gives 3723.
        LogTimedDuration = ((LogTimedHours * 3600) + (LogTimedMins * 60) + LogTimedSecs)

    End Sub

    Public Sub StartLogging(ByVal LoggingSampleRate As Integer, ByVal TimedLogDuration As Integer)

        'START LOGGING
        DataLogging1.SampleRate = LoggingSampleRate
        Dim TextBoxOptionString As String = LambdaLBL.Text
        Dim SaveFlag As Boolean = DataLogging1.Save(HeadName, HeadSerial, TextBoxOptionString)

        ' If Save returns False, no control is locked and the button stays "SAVE...", so the form
        ' remains idle.
        If SaveFlag Then
            If LogTimedCHBX.CheckState = CheckState.Checked Then
                DataLogging1.TimedDuration = TimedLogDuration
                DataLogging1.TimedLogFlag = True
            Else
                DataLogging1.TimedLogFlag = False
            End If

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

    Public Sub StopLogging()
        DataLogging1.StopSave(False)

        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        ' The timed-duration boxes are re-enabled only when LogTimedCHBX is ticked.
        TDLogHoursTXT.Enabled = LogTimedCHBX.Checked
        TDLogMinutesTXT.Enabled = LogTimedCHBX.Checked
        TDLogSecondsTXT.Enabled = LogTimedCHBX.Checked

        SaveLogBTN.Text = "SAVE..."
        SavingLogBlinkingTimer.Enabled = False
        LogTimedCHBX.Enabled = True
        ' Resetting the back colour keeps the label from being left in the blink colour when the
        ' timer stops mid-cycle.
        LogSavingLBL.BackColor = System.Drawing.SystemColors.Control
        LogSavingLBL.Visible = False

    End Sub

    Private Sub SavingLogBlinkingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingLogBlinkingTimer.Tick
        If LogSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue Then
            LogSavingLBL.BackColor = System.Drawing.SystemColors.Control
        Else
            LogSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        End If
    End Sub

    Private Sub TimedLogStopped()
        ' PerformClick reaches StopLogging only while the button reads "STOP"; after that the
        ' trend graph freeze box is checked.
        SaveLogBTN.PerformClick()
        TrendGraph.Freeze_CHBX.CheckState = CheckState.Checked
    End Sub

    Private Sub SetGraphForTimedLog(ByVal Timedduration As Integer)
        TrendGraph.SetGraphForTimedLog(Timedduration)
    End Sub

    Private Sub LoadLoggedDataBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadLoggedDataBTN.Click
        'READ THE LOGGED DATA
        'SHOW A DIALOG TO OPEN THE FILE
        If OpenLoggedDataDialog.ShowDialog() = DialogResult.OK Then
            If OpenLoggedDataDialog.FileName <> "" Then
                ' Each open creates a new form and replaces the reference held in LoggedDataForm.
                LoggedDataForm = New LoadDataLogForm()
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName      'SET FILENAME PROPERTY OF LOADDATALOG_FORM
                LoggedDataForm.Show()
            End If
        End If
    End Sub

#End Region

#Region "OFFSET"

    '***********************************************
    '************* OFFSET **************************
    '***********************************************
    Private Sub OffSetCHKBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffSetCHKBX.CheckedChanged
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            Offset(True)
        Else
            Offset(False)
        End If
    End Sub

    Public Sub Offset(ByVal OffsetActive As Boolean)
        'THIS PROCEDURES LINKS THE OFFSET VALUE WITH ALL GRAPHS AND NUMBER
        'THEY WILL USE THIS VALUE TO DRAW AND DISPLAY THE OFFSET FOR THOSE MEASURE
        If OffsetActive = True Then
            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True

            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True

            ' The offset is the current sample, scaled the same way for every consumer. It is
            ' taken when the box is checked and not refreshed afterwards here. Any change to the
            ' scaling must be made in all five lines.
            Number.OffsetVal = Plus2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            Graphnumber.OffsetVal = Plus2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            TrendGraph.OffsetVal = Plus2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            StatisticsCTRL1.Offset = Plus2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor

            DataLogging1.Offset = Plus2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
        Else
            Graphnumber.OffsetLBL.Visible = False
            Graphnumber.OffSetMeasuLBL.Visible = False
            Graphnumber.OffSetValLBL.Visible = False

            Number.OffsetLBL.Visible = False
            Number.OffSetMeasuLBL.Visible = False
            Number.OffSetValLBL.Visible = False

            ' Turning the offset off sets every consumer to 0 rather than leaving the last value.
            Number.OffsetVal = 0
            Graphnumber.OffsetVal = 0
            TrendGraph.OffsetVal = 0
            StatisticsCTRL1.Offset = 0

            DataLogging1.Offset = 0
        End If
    End Sub

#End Region

#Region "ZEROING"

    '***********************************************
    '************* ZEROING *************************
    '***********************************************


    Private Sub ZeroADCBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZeroADCBTN.Click
        Dim ZeroADCRes As Integer
        ZeroADCRes = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        ' 1 and 2 are the values of DialogResult.OK and DialogResult.Cancel.
        If ZeroADCRes = 1 Then 'OK SELECTED, PROCEED TO ZERO
            ZeroADC()
        ElseIf ZeroADCRes = 2 Then     'CANCEL SELECTED, DISMISS REQUEST AND STAY ON PAGE MEASUREMENT

        End If
    End Sub

    Public Sub ZeroADC()
        Dim StatusReg As UShort        'REGISTER CONTAINING MEASURE STATUS
        Dim BinaryStatus As String
        Dim ZeroBit As Boolean

        'SEND A REQUEST TO ZERO UNIT
        'MAKE SURE IT HAS OCCURRED BY READING THE ZERO-FINISHED FLAG IN STATUS REGISTER
        ZeroBit = False

        'STOP THE THREAD READING DATA
        StopReadingData()
        'READ THE STATUS RES UNTIL IS ZERO
        'As reference look at device documentation

        'START THE ZEROING FORM

        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        ' DoEvents lets the zeroing form paint before the UI thread blocks in the polling loop
        ' below. Acquisition is already stopped at this point and restarts only after the flag is
        ' seen.
        System.Windows.Forms.Application.DoEvents()

        'REQUEST ZERO ADC TO THE DEVICE
        SendSerialCommand("*ZERO:")

        'DELETE THE OFFSET to avoid conflicts
        Offset(False)
        ' Unchecking raises OffSetCHKBX_CheckedChanged, which calls Offset(False) again when the
        ' box was checked. The repeat only rewrites the same zeros.
        OffSetCHKBX.CheckState = CheckState.Unchecked


        ' The loop ends only when that flag is read as set. Every pass costs one full
        ' SendSerialCommand, about 300 ms, on the UI thread.
        Dim ShortReplies As Integer = 0
        Do While ZeroBit = False

            ' Characters 2 to 6 of the status reply are parsed as a decimal number; a reply
            ' shorter than 7 characters is polled again. After ten of them (a board unplugged)
            ' zeroing is given up and reading restarts, so the lost board is reported.
            Dim StatusReply As String = SendSerialCommand("*STATUS:")
            If StatusReply.Length < 7 Then
                ShortReplies += 1
                If ShortReplies >= 10 Then Exit Do
                Continue Do
            End If
            StatusReg = Convert.ToInt16(StatusReply.Substring(2, 5))
            'Convert the value in a string of 16 bits
            'because the meaningful value is in bit 13 we need to consider the whole string
            'it is better to convert it in a string cause the status of the bit
            'is more quickly to obtain

            BinaryStatus = Convert.ToString(StatusReg, 2).PadLeft(16, "0")
            'we look at bit 13
            If BinaryStatus(13) = "0" Then  'ZERO FUNCTION HAS NO BEEN EXECUTED
                'WAIT AND CONTINUE LOOPING
                ZeroBit = False
            Else                            'ZERO FUNCTION EXECUTED, WAIT A SECONDS AND EXIT
                ZeroBit = True
            End If

        Loop

        'START AGAIN THE THREADS READING DATA
        StartReadingData(True)

        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True

        Application.DoEvents()
        ' The UI thread sleeps one second so the completion label stays visible; the DoEvents
        ' above paints the label swap first.
        Thread.Sleep(1000)

        ZeroingForm.Hide()

    End Sub

#End Region

#Region "STATISTICS"

    '***********************************************
    '********** STATISTICS *************************
    '***********************************************

    Private Sub StatDuration_CTRLS_Array_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles StatHoursTXT.KeyPress, StatMinTXT.KeyPress, StatSecTXT.KeyPress

        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Return) Then
                    CalcStatDuration()
                    ChangeStatDuration(StatDuration)
                    e.Handled = True
                End If
                Exit Sub
            Else
                e.Handled = True
                sender.focus()
            End If
        End If

    End Sub

    Private Sub CalcStatDuration()
        ' The carry rule is the same as for the logging fields, with no upper limit, and blank
        ' boxes count as 0.
        Dim StatSeconds As Integer = If(String.IsNullOrWhiteSpace(StatSecTXT.Text), 0, Convert.ToInt16(StatSecTXT.Text))
        Dim StatMinutes As Integer = If(String.IsNullOrWhiteSpace(StatMinTXT.Text), 0, Convert.ToInt16(StatMinTXT.Text))
        Dim StatHours As Integer = If(String.IsNullOrWhiteSpace(StatHoursTXT.Text), 0, Convert.ToInt16(StatHoursTXT.Text))

        If StatSeconds > 60 Then
            StatMinutes += Int(StatSeconds / 60)
            StatSeconds = StatSeconds Mod 60
            StatMinTXT.Text = StatMinutes.ToString("#00")
            StatSecTXT.Text = StatSeconds.ToString("#00")
        End If

        If StatMinutes > 60 Then
            StatHours += Int(StatMinutes / 60)
            StatMinutes = StatMinutes Mod 60
            StatHoursTXT.Text = StatHours.ToString("#00")
            StatMinTXT.Text = StatMinutes.ToString("#00")
            StatSecTXT.Text = StatSeconds.ToString("#00")
        End If

        StatDuration = ((StatHours * 3600) + (StatMinutes * 60) + StatSeconds)

    End Sub

    Private Sub StatModeCMB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatModeCMB.SelectedIndexChanged
        Dim StatisticMessureSelected As String = StatModeCMB.SelectedItem.ToString()
        ' Cases must match the combo items exactly, including the spelling "Continuos". Any other
        ' text leaves StatMode unchanged, though the duration below is still recomputed.
        Select Case StatisticMessureSelected
            Case "Off"
                ChangeStatMode(0)
            Case "Continuos"
                ChangeStatMode(1)
            Case "Repeated"
                ChangeStatMode(2)
            Case "Single"
                ChangeStatMode(3)
        End Select

        'CALCULATE STATISTIC DURATION
        CalcStatDuration()
        ' Changing mode also resets the statistics, since ChangeStatDuration clears the display
        ' and the values.
        ChangeStatDuration(StatDuration)


    End Sub

    Private Sub ResetStatBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetStatBTN.Click
        'CALCULATE STATISTIC DURATION
        CalcStatDuration()
        ChangeStatDuration(StatDuration)


    End Sub

    Private Sub StatSaveBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatSaveBTN.Click
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
        Else
            StopSaveStat()
        End If

    End Sub

    ''' <summary>
    ''' Every call discards the accumulated statistics, even when the duration is unchanged; the
    ''' reset button relies on this.
    ''' </summary>
    Public Sub ChangeStatDuration(ByVal Duration As Integer)
        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()
    End Sub

    Public Sub ChangeStatMode(ByVal Mode As Integer)
        StatMode = Mode

        StatisticsCTRL1.StatisticMode = StatMode

        ' Mode 0 is Off; saving is possible only in the other modes.
        If Mode = 0 Then    'OFF MODE, NO STAT SHOULD BE PERFORMED
            StatSaveBTN.Enabled = False
        Else                  'OTHER MODES, STATISTICS ALLOWED
            StatSaveBTN.Enabled = True
        End If
    End Sub

    Public Sub SaveStat()
        Dim TextBoxOptionString As String = LambdaLBL.Text
        Dim SaveFlag As Boolean = StatisticsCTRL1.Save(HeadName, HeadSerial, TextBoxOptionString)

        If SaveFlag Then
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

    Public Sub StopSaveStat()
        StatisticsCTRL1.StopSaving(False)

        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        StatModeCMB.Enabled = True

        StatSaveBTN.Text = "SAVE..."
        SavingStatBlinkingTimer.Enabled = False
        StatSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False
    End Sub

    Private Sub SavingStatBlinking_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingStatBlinkingTimer.Tick
        If StatSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue Then
            StatSavingLBL.BackColor = System.Drawing.SystemColors.Control
        Else
            StatSavingLBL.BackColor = System.Drawing.Color.LightSteelBlue
        End If
    End Sub

    Public Sub SaveFileStatDir(ByVal FileStatisticDirectory As String)
        SaveStatDir = FileStatisticDirectory
    End Sub

#End Region

#Region "ACCELERATION MODE"


    '***********************************************
    '**************     ACCELERATION MODE     *******
    '***********************************************

    Private Sub AccAccCHBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AccAccCHBX.Click, AccNaturalCHBX.Click

        ' Clearing both boxes and then checking the sender makes the two behave like a radio pair.
        AccAccCHBX.CheckState = CheckState.Unchecked
        AccNaturalCHBX.CheckState = CheckState.Unchecked
        sender.checkstate = CheckState.Checked

        ' Dispatch goes by the control's Name, so renaming AccNaturalCHBX changes the mode sent.
        If sender.name = "AccNaturalCHBX" Then
            SetAccelerationMode(0)
        Else
            SetAccelerationMode(1)
        End If

    End Sub


    Private Sub SetAccelerationMode(ByVal AccelerationMode As Integer)
        'HERE WE HAVE TO STOP THE ACQTHREAD AND SEND THE CORRECT COMMAND TO PIC
        StopReadingData()

        ' Mode 0 sends "*SLOW:" and any other value sends "*FAST:". Acquisition is stopped before
        ' the command and restarted with False afterwards, while ZeroADC restarts it with True.
        If AccelerationMode = 0 Then    'DISABLE ACCELERATION

            Plus2Samples1.Acceleration = False

            'SEND COMMAND TO SIGNAL THE CHANGE TO PIC
            SendSerialCommand("*SLOW:")

            'CHANGE THE TEXT OF THE LABEL AND COLOR
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = System.Drawing.Color.FromArgb(247, 156, 66)

            ' Only in MeasureMode 1 is the choice stored in PowerAccelerationStatus.
            If MeasureMode = 1 Then PowerAccelerationStatus = False 'IN POWER MODE SAVE STATUS FOR NEXT LOAD OF PAGE MEASUREMENT

        Else                                    'ENABLE ACCELERATION

            Plus2Samples1.Acceleration = True

            'SEND COMMAND TO SIGNAL THE CHANGE TO PIC
            SendSerialCommand("*FAST:")

            'CHANGE THE TEXT OF THE LABEL AND COLOR
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = System.Drawing.Color.LightSteelBlue

            If MeasureMode = 1 Then PowerAccelerationStatus = True 'IN POWER MODE SAVE STATUS FOR NEXT LOAD OF PAGE MEASUREMENT
        End If

        'RESTART THREAD
        StartReadingData(False)
    End Sub

#End Region

#Region "DECIMAL CONTROLS"
    Private Sub MoreDecimalsBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreDecimalsBTN.Click

        Dim ValueToBeChecked As String = String.Empty
        Dim NumberString As String
        Dim DecimalsMultiplicator As Integer
        Dim FirstDecimals As String
        Dim FoundIndex As Integer

        'CHECK IF THE VALUE IS < 0 OR > 0
        If Number.NumericValueLBL.Text(0) = "-" Then    'VALUE LESS THAN 0, NEED TO DRAW FROM SECOND CHARACTER
            ' The sign is dropped so it does not count as an integer digit.
            ValueToBeChecked = Number.NumericValueLBL.Text.Substring(1)
        Else
            ValueToBeChecked = Number.NumericValueLBL.Text    'VALUE NOT LESS THAN 0, NEED TO DRAW ALL STRING
        End If

        FoundIndex = ValueToBeChecked.IndexOfAny(New Char() {".", ","})

        If FoundIndex = -1 Then         'NO PERIOD FOUND, THE NUMBER IS AN INTEGER SO NUMBER EQUAL STRING
            NumberString = ValueToBeChecked
        Else                            'PERIOD FOUND, TAKE THE STRING BEFORE IT SO LATER WE CAN CALCULATE THE NUMBER OF NEEDED DECIMALS
            NumberString = ValueToBeChecked.Remove(FoundIndex)
        End If

        'SET THE MAXIMUM NUMBER OF DECIMALS FROM THE NUMBER OF INTEGER DIGITS
        Select Case NumberString.Length
            ' Integer digits plus decimals never exceed 5: 1 digit allows 4 decimals and 4 digits
            ' allow 1. With 5 or more digits, DecimalsMultiplicator stays 0 and no decimal is
            ' added.
            Case 1
                DecimalsMultiplicator = 4
            Case 2
                DecimalsMultiplicator = 3
            Case 3
                DecimalsMultiplicator = 2
            Case 4
                DecimalsMultiplicator = 1
        End Select

        'IF A PERIOD IS FOUND ADD ONE DECIMAL, OTHERWISE START WITH ONE DECIMAL
        If FoundIndex <> -1 Then
            ' Decimals is a format string such as "#0.00". Substring(3) skips "#0.", so its length
            ' is the current decimal count. Example: a displayed "12.345" gives 2 integer digits
            ' and a limit of 3; "#0.000" already has 3, so nothing changes.
            FirstDecimals = Decimals.Substring(3)         'READ DECIMALS WITHOUT THE INTEGER FIRST

            'check if we already reached the maximum decimals
            If FirstDecimals.Length < DecimalsMultiplicator Then Decimals += "0"
        Else
            ' A displayed integer restarts the format at one decimal.
            Decimals = "#0.0"
        End If

    End Sub

    Private Sub LessDecimalBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessDecimalBTN.Click

        Dim StringNumericValue As String
        Dim PeriodIndex As Integer
        StringNumericValue = Number.NumericValueLBL.Text             'READ THE DISPLAYED MEASURE
        PeriodIndex = StringNumericValue.IndexOfAny(New Char() {".", ","})     'FIND THE POSITION OF THE PERIOD

        ' With no separator displayed, nothing is removed. Otherwise the last character of
        ' Decimals, one decimal "0", is dropped.
        If PeriodIndex = -1 Then        'NOT FOUND, INTEGER NUMBER NO DECIMALS POSSIBLE
            Exit Sub
        Else
            'REMOVE ONE DIGIT TO THE DECIMAL STRING
            Decimals = Decimals.Remove(Decimals.Length - 1)

        End If

    End Sub

    Private Sub CheckDecimals()

        Dim ValueToBeChecked As String = String.Empty
        Dim PeriodIndex As Integer

        'THIS PROCEDURE ASSURES THAT NUMBER < 0 DOESN'T USE TOO MANY DECIMAL PLACES
        If String.Compare(Decimals, "#0.0000") = 0 Then

            'CHECK FIRST IF THE VALUE HAS - BEFORE
            If Number.NumericValueLBL.Text(0) = "-" Then    'VALUE LESS THAN 0, NEED TO DRAW FROM SECOND CHARACTER
                ValueToBeChecked = Number.NumericValueLBL.Text.Substring(1)
            Else
                ValueToBeChecked = Number.NumericValueLBL.Text    'VALUE NOT LESS THAN 0, NEED TO DRAW ALL STRING
            End If

            'WE ASSURE THE DECIMALS ARE OK FOR NUMBER < 0
            'IF THE NUMBER IS < 0, THERE CAN'T BE MORE THAN 2 "" BEFORE THE FIRST PERIOD
            PeriodIndex = ValueToBeChecked.LastIndexOfAny(New Char() {".", ","})

            ' Only "." is searched here, while the buttons also accept ",". "12.3456" gives index
            ' 2 and the format drops to three decimals, keeping five digits in all.
            If PeriodIndex = 2 Then
                Decimals = "#0.000"
            End If

        End If

    End Sub

#End Region

#Region "SEND COMMAND"
    '////////////////////////////////////////////////////
    '////////      SEND SERIAL COMMAND COMMAND //////////
    '////////////////////////////////////////////////////

    Public Function SendSerialCommand(ByVal Command As String) As String
        Dim BytesWritten As Integer = 0
        Dim QueueStatus As Integer = 0
        Dim RXQueue As String
        Dim BytesRead As Integer = 0

        'Send the command
        FT_Status = FT_Write_String(COMHandle, "*COMMAND:", 9, BytesWritten)
        Thread.Sleep(50)
        'Read Result
        FT_Status = FT_GetQueueStatus(COMHandle, QueueStatus)
        RXQueue = Space(QueueStatus)
        FT_Status = FT_Read_String(COMHandle, RXQueue, QueueStatus, BytesRead)                     'SENT CORRECTLY, WAIT ANSWER

        Thread.Sleep(50)

        FT_Status = FT_Write_String(COMHandle, "*COMMAND:", 9, BytesWritten)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, QueueStatus)
        RXQueue = Space(QueueStatus)
        FT_Status = FT_Read_String(COMHandle, RXQueue, QueueStatus, BytesRead)                     'SENT CORRECTLY, WAIT ANSWER
        Thread.Sleep(50)

        ' Command.Length is used as the byte count. This matches the bytes sent only while
        ' commands are single-byte characters such as "*ZERO:" or "*STATUS:".
        FT_Status = FT_Write_String(COMHandle, Command, Command.Length, BytesWritten)
        Thread.Sleep(50)

        ' The reply is whatever is queued 50 ms after the write. If nothing has arrived yet,
        ' QueueStatus is 0 and the function returns an empty string. Each call blocks the caller
        ' for about 300 ms of sleeps in total.
        FT_Status = FT_GetQueueStatus(COMHandle, QueueStatus)
        RXQueue = Space(QueueStatus)
        FT_Status = FT_Read_String(COMHandle, RXQueue, QueueStatus, BytesRead)                     'SENT CORRECTLY, WAIT ANSWER
        Thread.Sleep(50)

        'Return the received value
        SendSerialCommand = RXQueue

    End Function

    Public Sub StartReadingData(ByVal InitAlgo3Flag As Boolean)
        'THIS SUB IS USED TO START THE ACQ THREADS
        TimerAcquisition.Enabled = True
        Plus2Samples1.StartReading(InitAlgo3Flag)
    End Sub
    Public Sub StopReadingData()
        'THIS SUB IS USED TO STOP THE ACQ THREADS
        Plus2Samples1.StopReading()
        TimerAcquisition.Enabled = False
    End Sub

#End Region

#Region "SET LAMBDA MENU"

    Private Sub SetLambdaSlideMenu()
        Dim FoundLambdas As Integer

        FoundLambdas = 0

        ' POPULATE THE LAMBDA MENU JUST IF THE UNIT IS A FLUORESCENCE ONE 
        If Not Plus2EEPROM1.KEFUN = 9 Then

            'Load Calibration points of the device.
            Dim I As Integer
            I = 0
            Do
                ' Rows 0 to 15 are read. A zero in column 1 ends the interpolation block, and the
                ' row before it gives InterpolationLambdaMax. The block is at most rows 0 to 13;
                ' at row 14 the fixed-lambda scan begins even if column 1 is non-zero.
                If LambdaCoeffArray(I, 1) = 0 Or I > 13 Then
                    If I > 0 Then InterpolationLambdaMax = LambdaCoeffArray(I - 1, 0)

                    'We start from the next point
                    Do While I < 16
                        ' Every later row with a non-zero column 1 fills the next fixed button, so
                        ' FixedLambdaBTN_Array needs as many buttons as there are such rows. Only
                        ' the first four are stored in settings.
                        If Not LambdaCoeffArray(I, 1) = 0 Then
                            'SET NUMBER BUTTONS
                            FixedLambdaBTN_Array(FoundLambdas).Text = LambdaCoeffArray(I, 0)
                            FixedLambdaBTN_Array(FoundLambdas).Enabled = True

                            FoundLambdas += 1

                            Select Case FoundLambdas
                                Case 1
                                    plus2formSettings.FixedLambda1 = LambdaCoeffArray(I, 0)
                                Case 2
                                    plus2formSettings.FixedLambda2 = LambdaCoeffArray(I, 0)
                                Case 3
                                    plus2formSettings.FixedLambda3 = LambdaCoeffArray(I, 0)
                                Case 4
                                    plus2formSettings.FixedLambda4 = LambdaCoeffArray(I, 0)
                            End Select
                        End If
                        I += 1
                    Loop
                End If

                ' Set the default min lambda
                If InterpolationLambdaMin = 99999 And I < 16 Then InterpolationLambdaMin = LambdaCoeffArray(I, 0)
                I += 1
            Loop While I <= 16

            ' Example: column 0 of rows 0 to 2 holds 400, 500 and 600, row 3 has column 1 = 0, and
            ' row 5 is non-zero at 650. This gives a range of 400 to 600 nm and one fixed button,
            ' 650. If row 0 has column 1 = 0, no minimum is set and the range stays hidden.
            If Not InterpolationLambdaMin = 99999 Then

                'SHOW THE INTERPOLATION RANGE
                EditLambdaForm.EditLambdaLBL.Text = "Edit Lambda from " & InterpolationLambdaMin & "nm to " & InterpolationLambdaMax & "nm"
                EditLambdaForm.EditLambdaLBL.Visible = True

                EditLambdaForm.Limit_Min = InterpolationLambdaMin
                EditLambdaForm.Limit_Max = InterpolationLambdaMax

                'ENABLE THE USER DEFINED LAMBDA BUTTONS
                EditLambdaForm.EditUserLambdaBTN1.Enabled = True
                EditLambdaForm.EditUserLambdaBTN2.Enabled = True
                EditLambdaForm.EditUserLambdaBTN3.Enabled = True
                EditLambdaForm.EditUserLambdaBTN4.Enabled = True
                EditLambdaForm.EditUserLambdaBTN5.Enabled = True
                EditLambdaForm.EditUserLambdaBTN6.Enabled = True


            End If

        End If

        ' KEFUN 9 skips the table and takes the range from PDLIN and PDLFI.
        If Plus2EEPROM1.KEFUN = 9 Then 'FOR TIME DOMAIN WE HAVE TO GET THE LIMITS LAMBDA
            'SHOW THE INTERPOLATION RANGE
            EditLambdaForm.EditLambdaLBL.Text = "Edit Lambda from " & Plus2EEPROM1.PDLIN & " nm to " & Plus2EEPROM1.PDLFI & " nm"

            EditLambdaForm.Limit_Min = Plus2EEPROM1.PDLIN
            EditLambdaForm.Limit_Max = Plus2EEPROM1.PDLFI

            'ENABLE THE USER DEFINED LAMBDA BUTTONS
            EditLambdaForm.EditUserLambdaBTN1.Enabled = True
            EditLambdaForm.EditUserLambdaBTN2.Enabled = True
            EditLambdaForm.EditUserLambdaBTN3.Enabled = True
            EditLambdaForm.EditUserLambdaBTN4.Enabled = True
            EditLambdaForm.EditUserLambdaBTN5.Enabled = True
            EditLambdaForm.EditUserLambdaBTN6.Enabled = True

        End If

        Application.DoEvents()
    End Sub

    Private Sub UserLambda1Added(ByVal UserLambda As String)
        plus2formSettings.UserLambda1 = UserLambda
    End Sub
    Private Sub UserLambda2Added(ByVal UserLambda As String)
        plus2formSettings.UserLambda2 = UserLambda
    End Sub
    Private Sub UserLambda3Added(ByVal UserLambda As String)
        plus2formSettings.UserLambda3 = UserLambda
    End Sub
    Private Sub UserLambda4Added(ByVal UserLambda As String)
        plus2formSettings.UserLambda4 = UserLambda
    End Sub
    Private Sub UserLambda5Added(ByVal UserLambda As String)
        plus2formSettings.UserLambda5 = UserLambda
    End Sub
    Private Sub UserLambda6Added(ByVal UserLambda As String)
        plus2formSettings.UserLambda6 = UserLambda
    End Sub

#End Region


#End Region

End Class
