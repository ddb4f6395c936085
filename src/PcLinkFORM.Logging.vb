' Handles the form's measurement settings: beam area, scale factor, process limits, timed data
' logging, offset and zeroing, statistics, and the lambda menu. Key-press filters keep the text
' boxes to numbers, and Enter or a button click commits what was typed. Committed values are kept
' in form fields such as MeasureUnit, MultiplyFactor, ProcessMax/ProcessMin, LogSamplingRate,
' LogTimedDuration and StatDuration, then copied into the child controls DataLogging1, TrendGraph,
' EnergyFitChart, Number, Graphnumber and StatisticsCTRL1. The two save buttons use their caption
' ("SAVE..." or "STOP") as their start/stop state. Logging must run CalcSampling, and
' CalcLogTimedDuration when timed, before StartLogging uses the stored rate and duration.
Imports System.IO
Imports System.IO.Ports
Imports System.EventArgs
Imports System.String
Imports System.Array
Imports System.Char
Imports System.Timers
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Globalization

Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

#Region "DATA PROCESSING CONTROLS AND ROUTINES"

#Region "AREA CONTROLS AND ROUTINES"

    'CHECKBOX CONTROLLING CIRCULAR BEAM SHAPE
    Private Sub BeamCircularCHBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged
        'CONSIDER BEAM DIAMETER IF EXISTS FOR CALCULATING APPROXIMATE AREA IN CM2
        If BeamCircularCHBX.CheckState = CheckState.Checked Then   'if beamcircular is checked then activate it!
            ' Unchecking the other shape first matters. If it was checked, its handler's Else
            ' branch runs now: it disables the shared area controls, clears the area and strips
            ' "/cm2". The lines below then re-enable those controls and add "/cm2" back, so the
            ' unit ends up with exactly one suffix.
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

            'TEST THE VALIDITY OF BEAM DIAMETER INSERTED
            If String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) = False Then
                ' The diameter is halved to a radius in mm, and the radius is divided by 10 to get
                ' cm. For example, a 10 mm diameter gives radius 5 mm = 0.5 cm, so the area is π ×
                ' 0.25 ≈ 0.785 cm².
                Dim CircBeamRadius As Double = Double.Parse(BeamCircDiamTXT.Text / 2, NumberStyles.Any, CultureInfo.CurrentCulture)   'mm
                Dim Area As Double = Math.PI * (CircBeamRadius / 10) * (CircBeamRadius / 10)   ' cm2
                BeamAreaTXT.Text = AreaText(Area)
            End If
            ' Called unconditionally once checked, even when no diameter has been typed yet, so
            ' the unit shows "/cm2" as soon as the shape is chosen.
            AreaDensity(True)   ' active area dendity unit of measure (/cm2)
        Else    ' If beamcircular is unchecked then inactive it!
            DiamLBL.Enabled = False
            BeamCircDiamTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            ' Balances the AreaDensity(True) made when this box was checked; each deactivation
            ' removes one "/cm2" suffix.
            AreaDensity(False)
        End If
    End Sub

    'CHECKBOX CONTROLLING RECTANGULAR BEAM SHAPE
    Private Sub BeamRectCHBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged
        'CONSIDER BEAM WIDTH AND LENGTH IF EXIST FOR CALCULATING APPROXIMATE AREA IN CM2
        If BeamRectCHBX.CheckState = CheckState.Checked Then   'if beamrect is checked then activate it!
            ' Same ordering as the circular handler: the circular handler's Else branch runs
            ' first, then this branch re-enables the shared area controls and adds back the "/cm2"
            ' suffix.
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

            'TEST THE VALIDITY OF BEAM WIDTH AND LENGTH INSERTED
            If String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) = False And String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) = False Then
                Dim BeamWidth As Double = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)      'mm
                Dim BeamLength As Double = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)   'mm
                ' Both sides are converted from mm to cm before multiplying. For example, 20 mm ×
                ' 5 mm gives 2 cm × 0.5 cm = 1 cm².
                Dim Area As Double = (BeamWidth / 10) * (BeamLength / 10)  'cm2
                BeamAreaTXT.Text = AreaText(Area)
            End If
            AreaDensity(True)   ' active area dendity unit of measure (/cm2)
        Else    ' If beamrect is unchecked then inactive it!
            WidthLBL.Enabled = False
            LengthLBL.Enabled = False
            BeamRectWidthTXT.Enabled = False
            BeamRectLengthTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            AreaDensity(False)
        End If
    End Sub

    'ONLY NUMBERS CONTROL FOR BEAM DIAMETER TEXTBOX, WIDTH AND LENGTH TEXTBOXES
    Private Sub BeamTXTs_keypress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress
        ' Whatever onlyNumbers returns decides the key: True drops the character from all three
        ' beam boxes and shows the error dialog.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    'ALIGN AREA TEXT BOX DEPENDING ON CIRCULAR BEAM DIAMETER NEW INSERTED VALUE
    Private Sub BeamCircDiamTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        ' Recomputes the area on every edit, but only while the circular shape is selected;
        ' otherwise the typed diameter is simply stored.
        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) = False Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            'ALIGN AREA TEXTBOX DEPENDING ON BEAM DIAMETER INSERTED
            Dim CircBeamRadius As Double = Double.Parse(BeamCircDiamTXT.Text / 2, NumberStyles.Any, CultureInfo.CurrentCulture)   'mm
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If CircBeamRadius = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' The limits apply to the radius, so the accepted diameter is 0.02–198 mm, as the
            ' message says.
            If CircBeamRadius < 0.01 Or CircBeamRadius > 99.0 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Assigning "2" raises TextChanged again. That call computes the area for a 1 mm
                ' radius: π × 0.1 × 0.1 ≈ 0.0314 cm².
                BeamCircDiamTXT.Text = "2"
                Exit Sub
            End If
            Dim Area As Double = Math.PI * (CircBeamRadius / 10) * (CircBeamRadius / 10)  'cm2
            BeamAreaTXT.Text = AreaText(Area)
        End If

        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) = True Then
            ' If deleting in area textbox then clear
            BeamAreaTXT.Clear()
        End If
    End Sub

    'ALIGN AREA TEXT BOX DEPENDING ON RECTANGULAR BEAM WIDTH AND LENGTH NEW INSERTED VALUE
    Private Sub BeamRectLengthTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged
        ' Fires for edits in either the width or the length box. The area is computed only when
        ' both boxes hold text and the rectangular shape is selected.
        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) = False And String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) = False Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            'ALIGN AREA TEXTBOX DEPENDING ON BEAM WIDTH AND LENGTH INSERTED
            Dim BeamWidth As Double = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)      'mm
            Dim BeamLength As Double = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)   'mm
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If BeamWidth = 0 Or BeamLength = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Each side is checked on its own, so a 0.005 mm width is rejected even when the
            ' length is valid.
            If BeamWidth < 0.01 Or BeamWidth > 99.0 Or BeamLength < 0.01 Or BeamLength > 99.0 Then
                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Exit Sub
            End If
            Dim Area As Double = (BeamWidth / 10) * (BeamLength / 10)  'cm2
            BeamAreaTXT.Text = AreaText(Area)
        End If

        If BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) = True Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) = True Then
            ' If deleting in area textbox then clear
            BeamAreaTXT.Clear()
        End If
    End Sub

    ' UPDATE "UNOT OF MEASURE" LABELS IF ACTIVATING AREA DENDITY MEASURING
    Public Sub AreaDensity(ByVal Activate As Boolean)
        ' MeasureUnit is a shared string that gains or loses a "/cm2" suffix. Deactivating removes
        ' the last four characters, the length of "/cm2", so calls must alternate True then False
        ' to keep the base unit intact.
        If Activate Then    'in case of activated area dendity measuring
            'update units of measure
            MeasureUnit += "/cm2"
        Else    'in case of deactivated area dendity measuring
            'update units of measure
            MeasureUnit = MeasureUnit.Remove(MeasureUnit.Length - 4)
        End If
    End Sub

    ' ONLY NUMBERS CONTROL FOR MULTIPLY FACTOR TEXTBOX
    Private Sub MulFactorTXT_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress
        ' Keys are filtered by onlyNumbers2, a different filter from the beam boxes, and no
        ' message is shown for rejected keys here.
        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled = True Then
        End If
        'IF PRESSING ENTER THEN UPDATE MULTIPLY FACTOR
        If Asc(e.KeyChar) = 13 Then
            Dim Muilti As Double
            ' The trial parse catches text that is not a number and stops before any factor is
            ' applied.
            Try
                Muilti = Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)

            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            Muilti = Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            ' Zero and negative factors are refused, so MultiplyFactor keeps its previous value.
            If Muilti > 0 Then
                ChangeMulFactor(Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture))
            Else
                MessageBox.Show("Multiply factor must be greater than 0", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the factor, shows it on the scale label, and passes it to the logger before the gain
    ''' and range routines are called.
    ''' </summary>
    Public Sub ChangeMulFactor(ByVal MulFactor As Double)
        MultiplyFactor = MulFactor

        'IF MULTIPLY FACTOR NOT EQUAL TO 1 THEN HIGHLIGHT SCALE FACTOR LABEL
        If MulFactor <> 1 Then
            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            ' Concatenating the Double uses its default string form, so 2.5 shows as "Scale Factor
            ' = 2.5".
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor
        Else
            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = 1"
        End If

        DataLogging1.MultiplyFactor = MultiplyFactor


        ' These two calls come after MultiplyFactor and DataLogging1 have been updated, so they
        ' run with the new factor already stored.
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()

    End Sub
#End Region

#Region "PROCESS LIMITS SETTINGS CONTROLS AND ROUTINES"

    ' ENABLE OR DISABLE PROCESS LIMITS
    Private Sub SetLimitsCHBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged
        ' Limits are applied only when max is strictly above min. Equal values, or two empty boxes
        ' (both read as 0), leave the displays unchanged.
        If SetLimitsCHBX.Checked Then
            'GET PROCESS LIMITS VALUES IF ANY AND TURN ON IF EXISTING
            GetProcessLimits()
            ' The two comparisons state the same condition: ProcessMax must exceed ProcessMin.
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                ' LimitsChanged is passed as False here because this is a toggle, not a newly
                ' typed pair of values.
                SetProcessLimits(ProcessMax, ProcessMin, False)
            End If
        Else
            'GET PROCESS LIMITS VALUES IF ANY AND TURN OFF IF EXISTING
            SetProcessLimits(ProcessMax, ProcessMin, False)
        End If
    End Sub

    ' ONLY NUMBERS CONTROL FOR PROCESS LIMITS TEXTBOXES
    Private Sub LimitsMaxTXT_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress
        ' Rejected keys are dropped silently; only Enter triggers an action.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
        End If
        'IF PRESSING ENTER THEN UPDATE PROECESS LIMITS
        If Asc(e.KeyChar) = 13 Then
            'GET PROCESS LIMITS VALUES
            GetProcessLimits()
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                ' True marks these as newly entered values for TrendGraph and EnergyFitChart.
                ' Nothing is applied while the checkbox is off, because SetProcessLimits checks
                ' it.
                SetProcessLimits(ProcessMax, ProcessMin, True)  'try to set the limits
            End If
        End If
    End Sub

    ' GET PROCESS LIMITS SETTINGS FROM TEXTBOX
    Private Sub GetProcessLimits()
        ' An empty box counts as 0. For example, max "5" with an empty min gives limits 5 and 0,
        ' which pass the max > min test.
        If String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) = False Then
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMax = 0
        End If

        If String.IsNullOrWhiteSpace(LimitsMINTXT.Text) = False Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMin = 0
        End If
    End Sub

    ' SET PROCESS LIMITS FOR ALL GRAPHS AND DISPLAYS IF CONDITIONS ARE MET
    Public Sub SetProcessLimits(ByVal LimitMax As Double, ByVal LimitMin As Double, ByVal LimitsChanged As Boolean)
        If SetLimitsCHBX.Checked Then
            'TrendGraph
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            ' The LimitsChanged flag is set only on the active path; when limits are turned off
            ' the graphs get only ProcessLimitsActive = False.
            TrendGraph.LimitsChanged = LimitsChanged
            'EnergyFitChart
            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged
            'DataLogging1
            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin
            'Number
            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True
        Else
            'TrendGraph
            TrendGraph.ProcessLimitsActive = False
            'EnergyFitChart
            EnergyFitChart.ProcessLimitsActive = False
            'DataLogging1
            DataLogging1.ProcessActive = False
            'Number
            Number.ProcessActive = False
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False
        End If

        ' Runs on both branches, so the fit chart refreshes its limits after they are set and
        ' after they are switched off.
        EnergyFitChart.SetLimits()

    End Sub

#End Region

#Region "LOGGING CONTROLS AND ROUTINES"
    ''' <summary>
    ''' Set False at the start of every CalcSampling and True only once a rate within the 2-hour cap
    ''' has been stored. SaveLogBTN_Click checks it so that logging never starts with a rejected or
    ''' incomplete sampling rate.
    ''' </summary>
    Private LogSamplingValid As Boolean

    'TEST THE VALIDITY OF THE VALUE INSERTED. ALLOW ONLY NUMERIC CHARS PLUS BACKSPACE BTWN 0 AND 9
    Private Sub Log_CTRLS_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress
        ' IsNumeric on a single character accepts only digits. Control keys such as Backspace pass
        ' through, and Enter also triggers the sampling calculation.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Enter) Then ' check for an ENTER key
                    CalcSampling()
                    ' Enter is marked handled so the key itself is not passed on to the text box.
                    e.Handled = True
                End If

                Return
            End If
            ' Any other non-digit is rejected, and focus stays on the box.
            e.Handled = True
            sender.focus()
        End If
    End Sub

    'TEST THE VALIDITY OF THE VALUE INSERTED. ALLOW ONLY NUMBER PLUS ONE DECIMAL PLUS BACKSPACE BTWN 0 AND 9
    Private Sub LogSecondsTXT_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LogSecondsTXT.KeyPress
        ' The seconds box uses onlyNumbers instead of the digit-only test, so it can take a
        ' decimal part such as 0.25.
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
            Exit Sub
        End If

        If Asc(e.KeyChar) = 13 Then

            If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                Dim Temp2 As Double = Double.Parse(LogSecondsTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                'TEST THE VALIDITY OF THE SAMPLING RATE INSERTED
                If Temp2 < 0.25 Then
                    MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    LogSecondsTXT.Clear()
                Else
                    CalcSampling()
                End If
            End If
        End If
    End Sub

    'CALCULATE LOGGING SAMPLING RATE IN MS FROM HOURS, MINUTES AND SECONDS
    Private Sub CalcSampling()
        ' The flag is reset first, so every early exit below leaves it False.
        LogSamplingValid = False
        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then

            Dim Temp As Double = Double.Parse(LogSecondsTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)

            ' Splits the seconds into whole seconds and milliseconds. For example, 12.75 s gives
            ' Sec = 12 and Msec = 750; CInt rounds the fraction to the nearest millisecond.
            Dim Sec As Int32 = Math.Truncate(Temp)
            Dim Msec As Int32 = CInt((Temp - Sec) * 1000)

            ' Hours and minutes pass through the digit-only key filter, so they hold whole numbers
            ' that are read as Int16.
            Dim Min As Int32 = Convert.ToInt16(LogMinutesTXT.Text)
            Dim Hrs As Int32 = Convert.ToInt16(LogHoursTXT.Text)

            ' Overflow is carried into the next unit. For example, 90 s becomes 1 min 30 s, and 75
            ' min becomes 1 h 15 min. Exactly 60 is left as typed. The seconds box keeps its
            ' fraction, so 90.5 s becomes 1 min "30.5".
            If Sec > 60 Then
                Min += Int(Sec / 60)
                Sec = Sec Mod 60
                LogMinutesTXT.Text = Min.ToString("#00")
                LogSecondsTXT.Text = (Sec + Msec / 1000).ToString("#00.###")
            End If
            If Min > 60 Then
                Hrs += Int(Min / 60)
                Min = Min Mod 60
                LogHoursTXT.Text = Hrs.ToString("#00")
                LogMinutesTXT.Text = Min.ToString("#00")
                LogSecondsTXT.Text = (Sec + Msec / 1000).ToString("#00.###")
            End If

            ' On this path the fields are reset to 10 s, LogSamplingRate keeps its previous value
            ' and LogSamplingValid stays False, so SAVE does not start logging.
            If (Hrs * 3600 + Min * 60 + Sec) * 1000 + Msec > 7200000 Then
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"
            Else
                ' Total in milliseconds. For example, 0 h, 1 min, 30.5 s gives (0 + 60 + 30) ×
                ' 1000 + 500 = 90500 ms.
                LogSamplingRate = (Hrs * 3600 + Min * 60 + Sec) * 1000 + Msec
                LogSamplingValid = True
            End If

        Else
            ' A single empty field blocks the calculation. LogSamplingRate is left unchanged and
            ' LogSamplingValid stays False.
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub SaveLogBTN_Click(sender As System.Object, e As System.EventArgs) Handles SaveLogBTN.Click
        ' The button caption is the state: "SAVE..." starts logging, and any other caption
        ' (StartLogging sets "STOP") stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then

            CalcSampling()
            If Not LogSamplingValid Then Exit Sub
            If LogTimedCHBX.CheckState = CheckState.Checked Then
                ' The duration is recalculated on every start so that edits made since the last
                ' Enter are used.
                CalcLogTimedDuration()

                'TEST THE VALIDITY OF THE SAMPLING RATE INSERTED
                If LogSamplingRate / 1000 > LogTimedDuration Then
                    MessageBox.Show("ERROR! Time window for logging is smaller then sampling rate!", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

            Else
                ' An untimed run passes 0; StartLogging then sets TimedLogFlag to False anyway.
                LogTimedDuration = 0
            End If

            StartLogging(LogSamplingRate, LogTimedDuration)
        Else
            StopLogging()
        End If
    End Sub

    ''' <summary>
    ''' The duration boxes can be edited only while timed logging is selected.
    ''' </summary>
    Private Sub LogTimedCHBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles LogTimedCHBX.CheckedChanged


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

    Private Sub LogTimed_CTRLS_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        ' Same digit-only filter as the sampling boxes, but Enter recalculates the timed duration
        ' instead.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Enter) Then ' check for an ENTER key
                    CalcLogTimedDuration()
                    e.Handled = True
                End If
                Return
            End If

            e.Handled = True
            sender.focus()
        End If
    End Sub

    Private Sub CalcLogTimedDuration()

        ' Unlike the statistics duration, an empty field here is not read as 0. It cancels the
        ' calculation and sets the duration to 0.
        If String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text) Or String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text) Or String.IsNullOrWhiteSpace(TDLogHoursTXT.Text) Then
            MessageBox.Show("Please complete all timed logging duration fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogTimedDuration = 0
            Exit Sub
        End If

        ' Seconds are whole numbers here because this box uses the digit-only filter.
        Dim Sec As Int32 = Convert.ToInt16(TDLogSecondsTXT.Text)
        Dim Min As Int32 = Convert.ToInt16(TDLogMinutesTXT.Text)
        Dim Hrs As Int32 = Convert.ToInt16(TDLogHoursTXT.Text)

        ' Carries overflow into the next unit as CalcSampling does. For example, 150 s becomes 2
        ' min 30 s; exactly 60 is left as typed.
        If Sec > 60 Then
            Min += Int(Sec / 60)
            Sec = Sec Mod 60
            TDLogMinutesTXT.Text = Min.ToString("#00")
            TDLogSecondsTXT.Text = Sec.ToString("#00")
        End If
        If Min > 60 Then
            Hrs += Int(Min / 60)
            Min = Min Mod 60
            TDLogHoursTXT.Text = Hrs.ToString("#00")
            TDLogMinutesTXT.Text = Min.ToString("#00")
            TDLogSecondsTXT.Text = Sec.ToString("#00")
        End If

        ' The cap is applied to the hours after carrying, so 600 h 59 min is still accepted. When
        ' rejected, the fields reset to 10 s and the duration becomes 0.
        If Hrs > 600 Then
            MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TDLogHoursTXT.Text = "00"
            TDLogMinutesTXT.Text = "00"
            TDLogSecondsTXT.Text = "10"
            LogTimedDuration = 0
        Else
            ' Duration in seconds. For example, 1 h 30 min 0 s gives 5400.
            LogTimedDuration = (Hrs * 3600 + Min * 60 + Sec)
        End If

    End Sub

    ''' <summary>
    ''' The sample rate is in milliseconds and the duration in seconds, matching CalcSampling and
    ''' CalcLogTimedDuration.
    ''' </summary>
    Public Sub StartLogging(ByVal LoggingSampleRate As Int32, ByVal TimedLogDuration As Int32)
        'SET SAMPLERATE
        DataLogging1.SampleRate = LoggingSampleRate

        'SET TIMED DURATION IF REQUIRED
        If LogTimedCHBX.CheckState = CheckState.Checked Then
            ' The duration and flag are set before Save so that the logger has its full
            ' configuration when recording begins.
            DataLogging1.TimedDuration = TimedLogDuration
            DataLogging1.TimedLogFlag = True
        Else
            DataLogging1.TimedLogFlag = False
        End If

        'SAVE LAMBDA
        Dim LambdaUnit As String = LambdaLBL.Text

        'SAVE INSTRUMENT NAME AND SERIAL NUMBER
        Dim Saved As Boolean = DataLogging1.Save(HeadName, HeadSerial, LambdaUnit)

        ' The UI locks and the caption changes to STOP only when DataLogging1.Save reports
        ' success; otherwise the button stays on "SAVE..." and nothing is locked.
        If Saved Then

            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False

            TDLogHoursTXT.Enabled = False
            TDLogMinutesTXT.Enabled = False
            TDLogSecondsTXT.Enabled = False

            SaveLogBTN.Text = "STOP"
            ' Starts the blinking of LogSavingLBL that signals an active log.
            SavingLogBlinkingTimer.Enabled = True
            LogTimedCHBX.Enabled = False
            LogSavingLBL.Visible = True

        End If

    End Sub

    Public Sub StopLogging()

        ' Stops the logger first, then unlocks the inputs.
        DataLogging1.StopSave(False)
        LogHoursTXT.Enabled = True
        LogMinutesTXT.Enabled = True
        LogSecondsTXT.Enabled = True

        ' The duration boxes are re-enabled only if timed logging is still selected, matching
        ' LogTimedCHBX_CheckedChanged.
        TDLogHoursTXT.Enabled = LogTimedCHBX.Checked
        TDLogMinutesTXT.Enabled = LogTimedCHBX.Checked
        TDLogSecondsTXT.Enabled = LogTimedCHBX.Checked
        SaveLogBTN.Text = "SAVE..."
        SavingLogBlinkingTimer.Enabled = False
        LogTimedCHBX.Enabled = True
        ' Resets the colour so the label is not left in its highlighted blink state when next
        ' shown.
        LogSavingLBL.BackColor = SystemColors.Control
        LogSavingLBL.Visible = False

    End Sub

    Private Sub SavingLogBlinkingTimer_Tick(sender As System.Object, e As System.EventArgs) Handles SavingLogBlinkingTimer.Tick
        ' Each tick swaps between the two colours, so the label flashes at the timer's interval.
        If LogSavingLBL.BackColor = Color.LightSteelBlue Then
            LogSavingLBL.BackColor = SystemColors.Control
        Else
            LogSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    Private Sub TimedLogStopped()
        ' Clicking while the caption reads "STOP" takes the StopLogging branch of
        ' SaveLogBTN_Click, then the trend graph is frozen.
        SaveLogBTN.PerformClick()
        TrendGraph.Freeze_CHBX.CheckState = CheckState.Checked
    End Sub

    Private Sub SetGraphForTimedLog(ByVal Timedduration As Integer)
        ' Passes the timed duration straight to TrendGraph.
        TrendGraph.SetGraphForTimedLog(Timedduration)
    End Sub

    Private Sub LoadLoggedDataBTN_Click(sender As System.Object, e As System.EventArgs) Handles LoadLoggedDataBTN.Click
        If OpenLoggedDataDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenLoggedDataDialog.FileName <> "" Then
                ' Each load creates a new LoadDataLogForm, so several logged files can be open at
                ' once.
                LoggedDataForm = New LoadDataLogForm
                'Pass File name and show Form
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()
            End If
        End If
    End Sub

#End Region

#Region "OFFSET CONTROLS AND ROUTINES"

    'OFFSET CONTROL
    Private Sub OffSetCHKBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OffSetCHKBX.CheckedChanged
        ' Offset is applied or removed on every change of the checkbox, including changes made in
        ' code such as ZeroADC's.
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            Offset(True)
        Else
            Offset(False)
        End If
    End Sub

    'OFFSET ACTION ROUTINE
    Public Sub Offset(ByVal OffsetActive As Boolean)

        'IF OFFSET CHECKED THEN
        If OffsetActive = True Then

            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True

            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True

            ' The offset is the current reading in display units: raw sample divided by _area,
            ' then scaled by both factors. For example, sample 2.0 with _area 1, MultiplyFactor
            ' 1.5 and SampleMultiplyFactor 1 gives 3.0.
            Number.OffsetVal = (PcLinkSamples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
            Graphnumber.OffsetVal = (PcLinkSamples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor

            ' The same snapshot is passed to Number, Graphnumber, TrendGraph and StatisticsCTRL1
            ' so that all of them subtract an equal amount.
            TrendGraph.OffsetVal = (PcLinkSamples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor

            StatisticsCTRL1.Offset = (PcLinkSamples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor

        Else

            Graphnumber.OffsetLBL.Visible = False
            Graphnumber.OffSetMeasuLBL.Visible = False
            Graphnumber.OffSetValLBL.Visible = False

            Number.OffsetLBL.Visible = False
            Number.OffSetMeasuLBL.Visible = False
            Number.OffSetValLBL.Visible = False


            ' Turning the offset off sets every stored offset to 0 rather than restoring an
            ' earlier value.
            Number.OffsetVal = 0
            Graphnumber.OffsetVal = 0
            TrendGraph.OffsetVal = 0

            StatisticsCTRL1.Offset = 0

        End If

    End Sub


    'ZERO ROUTINE
    Private Sub ZeroADCBTN_Click(sender As System.Object, e As System.EventArgs) Handles ZeroADCBTN.Click
        ' The reset is destructive, so it asks for confirmation; only OK goes on to ZeroADC.
        Dim DResult As Integer = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
        If DResult = DialogResult.OK Then
            ZeroADC()
        ElseIf DResult = DialogResult.Cancel Then
        End If
    End Sub

    Public Sub ZeroADC()

        Dim Resul As Boolean = False

        ' Reading is stopped so the zero command is not mixed with normal data traffic on the
        ' serial link.
        StopReadingData()
        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        ' DoEvents lets the zeroing form paint before the blocking sleep below.
        Application.DoEvents()
        ' The device receives the "*ZERO:" command and then has 3.5 s to finish before reading
        ' resumes.
        Dim Reply As String = SendSerialCommand("*ZERO:")

        Thread.Sleep(3500)

        'AUTOMATIC RESTORE OF OFFSET FUNCTION
        Offset(False)
        ' Unchecking also raises OffSetCHKBX_CheckedChanged, which calls Offset(False) again.
        ' Setting the box keeps the checkbox consistent with the cleared offset.
        OffSetCHKBX.CheckState = CheckState.Unchecked
        ZeroingForm.Label1.Visible = False
        ' The second label stays on screen for one second before the form closes and reading
        ' restarts.
        ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        Thread.Sleep(1000)

        ZeroingForm.Close()
        StartReadingData()
    End Sub
#End Region

#Region "STATISTICS CONTROLS AND ROUTINES"

    'TEST THE VALIDITY OF THE VALUE INSERTED. ALLOW ONLY NUMERIC CHARS PLUS BACKSPACE BTWN 0 AND 9
    Private Sub StatDuration_CTRLS_Array_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles StatSecTXT.KeyPress, StatHoursTXT.KeyPress, StatMinTXT.KeyPress
        ' Enter both recalculates the statistics duration and applies it, which resets the
        ' statistics.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Enter) Then ' check for an ENTER key
                    CalcStatDuration()
                    ChangeStatDuration(StatDuration)
                    e.Handled = True
                End If
                Return
            End If

            e.Handled = True
            sender.focus()
        End If
    End Sub

    Private Sub CalcStatDuration()

        ' Unlike the logging fields, an empty box counts as 0 here. For example, only "125" in
        ' seconds gives 2 min 5 s and StatDuration = 125.
        Dim Sec As Int32 = If(String.IsNullOrWhiteSpace(StatSecTXT.Text), 0, Convert.ToInt16(StatSecTXT.Text))
        Dim Min As Int32 = If(String.IsNullOrWhiteSpace(StatMinTXT.Text), 0, Convert.ToInt16(StatMinTXT.Text))
        Dim Hrs As Int32 = If(String.IsNullOrWhiteSpace(StatHoursTXT.Text), 0, Convert.ToInt16(StatHoursTXT.Text))

        If Sec > 60 Then

            Min += Int(Sec / 60)
            Sec = Sec Mod 60
            StatMinTXT.Text = Min.ToString("#00")
            StatSecTXT.Text = Sec.ToString("#00")

        End If
        If Min > 60 Then

            Hrs += Int(Min / 60)
            Min = Min Mod 60
            StatHoursTXT.Text = Hrs.ToString("#00")
            StatMinTXT.Text = Min.ToString("#00")
            StatSecTXT.Text = Sec.ToString("#00")

        End If

        ' StatDuration is in seconds and is stored but not applied; callers follow this with
        ' ChangeStatDuration.
        StatDuration = (Hrs * 3600 + Min * 60 + Sec)

    End Sub

    Private Sub StatModeCMB_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles StatModeCMB.SelectedIndexChanged

        'CHANGE STAT MODE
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

        ' A mode change also reapplies the duration, which resets the statistics display and
        ' values.
        CalcStatDuration()
        ChangeStatDuration(StatDuration)

    End Sub

    Private Sub ResetStatBTN_Click(sender As System.Object, e As System.EventArgs) Handles ResetStatBTN.Click
        ' Reset works by reapplying the current duration, because ChangeStatDuration clears both
        ' display and values.
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub

    Private Sub StatSaveBTN_Click(sender As System.Object, e As System.EventArgs) Handles StatSaveBTN.Click
        ' As with logging, the button caption holds the save state.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
        Else
            StopSaveStat()
        End If
    End Sub

    ''' <summary>
    ''' Every call resets the statistics control, so a new duration always starts from empty
    ''' statistics.
    ''' </summary>
    Public Sub ChangeStatDuration(ByVal Duration As Integer)

        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

    End Sub

    Public Sub ChangeStatMode(ByVal Mode As Integer)

        'CHANGE STAT MODE
        StatMode = Mode
        StatisticsCTRL1.StatisticMode = StatMode

        'ENABLE GUI COMPPONEBTS
        If Mode = 0 Then
            StatSaveBTN.Enabled = False
        Else
            StatSaveBTN.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Follows the StartLogging pattern: the inputs lock and the caption changes to STOP only if
    ''' StatisticsCTRL1.Save succeeds.
    ''' </summary>
    Public Sub SaveStat()

        Dim LambdaUnit As String = LambdaLBL.Text

        'ENABLE SAVE STAT BY SETTING FOLDER AND SAVE FLAG
        Dim Saved As Boolean = StatisticsCTRL1.Save(HeadName, HeadSerial, LambdaUnit)

        If Saved Then

            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False

            ' The mode selector is locked while saving, so neither mode nor duration can change
            ' mid-file.
            StatModeCMB.Enabled = False

            StatSaveBTN.Text = "STOP"
            StatSavingLBL.Visible = True
            ToolStripSeparator4.Visible = True
            SavingStatBlinkingTimer.Enabled = True
        End If

    End Sub

    Public Sub StopSaveStat()

        'DISABLE SAVE STAT BY RESETTITNG FLAG
        StatisticsCTRL1.StopSaving(False)

        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True

        StatModeCMB.Enabled = True

        StatSaveBTN.Text = "SAVE..."

        SavingStatBlinkingTimer.Enabled = False
        ' Resets the label colour before hiding it so it is not left highlighted.
        StatSavingLBL.BackColor = SystemColors.Control
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False
    End Sub

    Private Sub SavingStatBlinking_Tick(sender As System.Object, e As System.EventArgs) Handles SavingStatBlinkingTimer.Tick

    End Sub

    Public Sub SaveFileStatDir(ByVal FileStatisticDirectory As String)
        SaveStatDir = FileStatisticDirectory
    End Sub

#End Region

#Region "MODIFY LAMBDAS CONTROLS AND ROUTINES"
    ' SET LAMBDA SLIDE MENU AT STARTUP
    Private Sub SetLambdaSlideMenu()
        ' SET SLIDE MENU BUTTONS OF LAMBDA IF ANY
        If Not LambdaCoeffArray(0) = 0 Then
            EditLambdaForm.L1_BTN.Text = "CO2"
            EditLambdaForm.L1_BTN.Enabled = True
        End If
        If Not LambdaCoeffArray(1) = 0 Then
            EditLambdaForm.L2_BTN.Text = "Erb"
            EditLambdaForm.L2_BTN.Enabled = True
        End If
        If Not LambdaCoeffArray(2) = 0 Then
            EditLambdaForm.L3_BTN.Text = "YAG"
            EditLambdaForm.L3_BTN.Enabled = True
        End If
        If Not LambdaCoeffArray(3) = 0 Then
            EditLambdaForm.L4_BTN.Text = "LD"
            EditLambdaForm.L4_BTN.Enabled = True
        End If
        If Not LambdaCoeffArray(4) = 0 Then
            EditLambdaForm.L5_BTN.Text = "VIS"
            EditLambdaForm.L5_BTN.Enabled = True
        End If
        If Not LambdaCoeffArray(5) = 0 Then
            EditLambdaForm.L6_BTN.Text = "EXC"
            EditLambdaForm.L6_BTN.Enabled = True
        End If
    End Sub
#End Region

#End Region


End Class
