Imports System
Imports System.Threading
Imports System.Data.OleDb
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading.Thread
Imports LBSoft.IndustrialCtrls

Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form


#Region "FITACQUISITIONLED"

    '****************************************************************************************************
    'SETS GALILEO MAIN FORM GUI ELEMENTS ACCORDING TO STATE OF FIT ACQUISITIONS
    '****************************************************************************************************

    Delegate Sub Notifydone()

    Sub SetLedColorFIT(ByVal Ledcolor As Integer, ByVal LedState As Boolean) 'Led color can assume 3 different values
        ' Raised on the sampler's read thread, which waits while the form's thread does the work.
        If InvokeRequired Then
            Invoke(New Notifydone(Sub() SetLedColorFIT(Ledcolor, LedState)))
            Exit Sub
        End If
        If Ledcolor = 1 Then 'To signal that the system is acquiring data thus waiting for fit parameters, in this case Led1 is turned on "lime"
            Number.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = Leds.LBLed.LedState.On
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText

            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.On
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

            FitMeasureDoneFlag = False
            ' DoEvents runs any queued messages, including timer ticks and clicks, so other
            ' handlers can run before this method returns.
            Application.DoEvents()
        End If
        ' FitMeasureDoneFlag lets a colour 2 call publish a value only once. Only colour 1 or 3
        ' clears it, so repeated colour 2 calls for the same acquisition leave the display
        ' unchanged.
        If Ledcolor = 2 And Not FitMeasureDoneFlag Then
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

            ' This is the reading per area, scaled by two factors. For example, Sample 0.5 with
            ' _area 0.25 cm2, MultiplyFactor 2 and SampleMultiplyFactor 1 gives 0.5 / 0.25 * 2 * 1
            ' = 4. With no area entered _area is 1, so only the two factors apply.
            SampleDEF = (PcPlugV2Samples1.Sample / _area) * MultiplyFactor * SampleMultiplyFactor


            Number.NumericValue = SampleDEF  'Here the SampleDEF value is sent to UserControll (which is then shown to LCD)
            LastEnergyFITValue1.samplevalue = SampleDEF
            LastEnergyFITValue1.gain = Gain
            Number.NumericSlideVal = SampleDEF

            Graphnumber.NumericValue = SampleDEF

            EnergyFitChart.Sample = SampleDEF

            Number.EnergyLed1.State = Leds.LBLed.LedState.On ' Energy FIT measured successfuly
            Number.EnergyLed1.LedColor = Color.Red

            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.On ' Energy FIT measured successfuly
            Graphnumber.EnergyLed1.LedColor = Color.Red

            ' Stopping the blink timer keeps the LED steady red. Otherwise the next tick would
            ' switch it off and the one after would turn it back to lime.
            FitAcquisitionTimer.Enabled = False
            FitMeasureDoneFlag = True
        End If

        If Ledcolor = 3 Then 'This is for LED without visible blinking. Usually used while here needs 2 actions (Acquisition AND fitting)
            ' BeginInvoke queues TimerFitLedEnable on the form's message loop, so the timer starts
            ' at the DoEvents below, once the display is greyed.
            Dim d As Notifydone = New Notifydone(AddressOf TimerFitLedEnable)
            Me.BeginInvoke(d)
            Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
            ' While the fit is pending, the greyed display shows only the current offset, which is
            ' zero when the offset is off.
            Number.NumericValue = 0 + Number.OffsetVal
            Number.NumericSlideVal = 0 + Number.OffsetVal
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
            Graphnumber.NumericValue = 0 + Number.OffsetVal
            Application.DoEvents()
            FitMeasureDoneFlag = False
        End If

    End Sub
    Private Sub TimerFitLedEnable() 'Restarting TimerFIT to create FIT led acquisition blinken
        ' A Boolean compared with Nothing is compared with False, so this only switches the timer
        ' on when it is stopped.
        If FitAcquisitionTimer.Enabled = Nothing Then
            FitAcquisitionTimer.Enabled = True
            Application.DoEvents()
        End If

    End Sub
    Private Sub FitAcquisitionTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FitAcquisitionTimer.Tick
        If (Number.EnergyLed1.State = Leds.LBLed.LedState.On) Then

            Number.EnergyLed1.State = Leds.LBLed.LedState.Off
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.Off
            Application.DoEvents()
        Else
            ' Turning the LED back on also resets it to lime, so the blink stays lime even if an
            ' earlier result left it red.
            Number.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = Leds.LBLed.LedState.On
            Graphnumber.EnergyLed1.State = Leds.LBLed.LedState.On
            Application.DoEvents()
        End If
    End Sub

#End Region
#Region "BEAMCONTROLS"
    '****************************************************************************************************
    'BEAM SHAPE AND AREA SETTINGS
    '****************************************************************************************************

    Private Sub BeamCircularCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged 'Radio Button for Circular beam
        If BeamCircularCHBX.CheckState = CheckState.Checked Then
            ' If the other box was checked, unchecking it raises its CheckedChanged. That clears
            ' BeamAreaTXT and calls AreaDensity(False) before the area and unit are set again
            ' below.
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
                Dim radious As Double = Double.Parse((BeamCircDiamTXT.Text / 2), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
                ' For example, a 10 mm diameter gives a radius of 5 mm = 0.5 cm, so area = PI *
                ' 0.5 * 0.5 = 0.7854 cm2.
                Dim area1 As Double = (Math.PI) * (radious / 10) * (radious / 10) 'radious is in mm, I divide to have /cm^2 as unit measure
                BeamAreaTXT.Text = AreaText(area1)
            End If
            AreaDensity(True)
        Else
            DiamLBL.Enabled = False
            BeamCircDiamTXT.Enabled = False
            BeamAreaTXT.Enabled = False
            BeamAreaTXT.Clear()
            AreaLBL.Enabled = False
            cm2LBL.Enabled = False
            AreaDensity(False)

        End If
    End Sub
    Private Sub BeamRectCHBX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged 'Radio Button for Rectangular beam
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


                Dim lato1 As Double = Double.Parse(BeamRectWidthTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
                Dim lato2 As Double = Double.Parse(BeamRectLengthTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
                ' For example, width 20 mm and length 5 mm give 2.0 cm * 0.5 cm = 1.0000 cm2.
                Dim area2 As Double = (lato1 / 10) * (lato2 / 10) 'lato1 & lato2 are in mm, I divide to have /cm^2 as unit measure
                BeamAreaTXT.Text = AreaText(area2)

            End If
            AreaDensity(True)
        Else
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

    Private Sub BeamTXTs_keypress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress
        ' When onlyNumbers returns True the key is marked handled, so the character is not
        ' inserted and the error box is shown.
        e.Handled = onlyNumbers(e.KeyChar)

        If (e.Handled) Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub

    Private Sub BeamCircDiamTXT_TextChanged(sender As Object, e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            Dim radious As Double = Double.Parse((BeamCircDiamTXT.Text / 2), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If radious = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' A radius from 0.01 to 99 mm is a diameter from 0.02 to 198 mm. Writing "2" raises
            ' this handler again, which shows the area for a 2 mm diameter, 0.0314 cm2.
            If radious < 0.01 Or radious > 99 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamCircDiamTXT.Text = "2"
                Return
            End If

            Dim area1 As Double = (Math.PI) * (radious / 10) * (radious / 10) 'radious is in mm, I divide to have /cm^2 as unit measure
            BeamAreaTXT.Text = AreaText(area1)
        End If
        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub

    Private Sub BeamRectLengthTXT_TextChanged(sender As Object, e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged
        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If

            Dim lato1 As Double = Double.Parse(BeamRectWidthTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            Dim lato2 As Double = Double.Parse(BeamRectLengthTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)

            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If lato1 = 0 Or lato2 = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Each side is checked on its own against 0.01 to 99 mm. After the reset both sides
            ' are 2 mm and the area becomes 0.0400 cm2.
            If lato1 < 0.01 Or lato1 > 99 Or lato2 < 0.01 Or lato2 > 99 Then
                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Return
            End If

            Dim area2 As Double = (lato1 / 10) * (lato2 / 10) 'lato1 & lato2 are in mm, I divide to have /cm^2 as unit measure
            BeamAreaTXT.Text = AreaText(area2)
        End If
        If BeamRectCHBX.CheckState = CheckState.Checked And
            String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub
#End Region


#Region "VARIABLESCALING"
    '****************************************************************************************************
    'SECTION USED TO PUT LABEL AND UNITS ACCORDING TO MULTIPLY FACTOR
    '****************************************************************************************************

    Sub AreaDensity(ByVal Activate As Boolean)
        If Activate = True Then
            ' Calls must stay paired. The False branch trims the four characters of "/cm2" from the
            ' end, whatever they are, and throws ArgumentOutOfRangeException if MeasureUnit is
            ' shorter than that.
            MeasureUnit += "/cm2"
        Else
            MeasureUnit = MeasureUnit.Remove(MeasureUnit.Length - 4)
        End If
    End Sub

    Private Sub BeamAreaTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamAreaTXT.TextChanged 'Handles multiply variables change according to the total area illuminated
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then

            ' BeamAreaTXT is written with the current culture, so parsing with CurrentCulture
            ' reads back the same number.
            _area = Double.Parse(BeamAreaTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture) 'Set the global current value for area
            SetCTRLSMaxRanges()

        Else
            ' An empty area sets 1, which leaves readings undivided instead of dividing them by
            ' zero.
            _area = 1 'Set the global current value for area
            SetCTRLSMaxRanges()
        End If
    End Sub



    Private Sub MulFactorTXT_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress
        e.Handled = onlyNumbers2(e.KeyChar)

        If (e.Handled) Then

        End If

        ' Only Enter commits the value. It must be greater than zero because every reading and
        ' offset is multiplied by it.
        If Asc(e.KeyChar) = 13 Then ' enable if return key is pressed
            Dim someValue As Double
            Try
                Double.Parse(MulFactorTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return
            End Try
            someValue = Double.Parse(MulFactorTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            If (someValue > 0) Then
                ChangeMulFactor(Double.Parse(MulFactorTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture))
            Else
                MessageBox.Show("Multiply factor must be greater than 0", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        End If
    End Sub
    Public Sub ChangeMulFactor(ByVal MulFactor As Double)
        MultiplyFactor = MulFactor

        ' The label turns orange whenever the factor is not 1, so scaled readings are visible at a
        ' glance.
        If Not MulFactor = 1 Then
            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor
        Else
            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = 1"
        End If


        ' The logger gets the same factor as the display, and it is set before gains and ranges
        ' are recomputed.
        DataLogging1.MultiplyFactor = MultiplyFactor
        SetGainsOnMeasureMode() 'This is all what you need to change the resolution
        SetCTRLSMaxRanges()

    End Sub

#End Region

#Region "LIMITS_SETTING"

    '****************************************************************************************************
    'IF ACTIVE, WHEN FIT RATE EXCEEDS LIMITS MAX OR MIN, PROGRAM SIGNAL THIS WITH GUI AND ACOUSTIC ALARMS
    '****************************************************************************************************

    Private Sub SetLimitsCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged

        If SetLimitsCHBX.Checked = True Then
            GetProcessLimits()
            ' Limits are applied only when max is strictly above min. Equal or inverted values
            ' leave the previous settings untouched.
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                ' This passes False, while Enter in the limit boxes passes True. LimitsChanged is
                ' True only when the values were typed.
                SetProcessLimits(ProcessMax, ProcessMin, False)
            End If
        Else
            ' SetProcessLimits sees the box unchecked and takes its switch-off branch.
            SetProcessLimits(ProcessMax, ProcessMin, False)
        End If
    End Sub
    Private Sub LimitsMaxTXT_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)

        If (e.Handled) Then

        End If

        If Asc(e.KeyChar) = 13 Then
            GetProcessLimits()
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                SetProcessLimits(ProcessMax, ProcessMin, True)
            End If
        End If

    End Sub
    Private Sub GetProcessLimits()
        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ' An empty field counts as 0, so a blank minimum with a positive maximum gives limits
            ' of 0 to max.
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
        Else : ProcessMax = 0
        End If
        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
        Else : ProcessMin = 0
        End If
    End Sub

    Sub SetProcessLimits(ByVal LimitMax As Double, ByVal LimitMin As Double, ByVal LimitsChanged As Boolean)
        ' The branch follows the checkbox, not the arguments. While the box is unchecked, every
        ' target is switched off whatever limits are passed.
        If SetLimitsCHBX.Checked = True Then
            'To trend graph
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            TrendGraph.LimitsChanged = LimitsChanged

            'To EnergyFit graph
            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged

            'To data logger
            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin

            'To main numbers - ACR always visible, no option with the plugVer2
            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True

            'Shapes for Numeric processess ALWAYS on, so you can change limits without streaming aquisition
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True
        Else
            'To trend graph
            TrendGraph.ProcessLimitsActive = False

            'To EnergyFit graph
            EnergyFitChart.ProcessLimitsActive = False

            'To data logger
            DataLogging1.ProcessActive = False

            'To main numbers - ACR always visible, no option with the plugVer2
            Number.ProcessActive = False

            'Shapes for Numeric process meanless until setprocesslimits is re-enabled
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False

        End If
        ' This runs in both branches, so the chart applies both enabling and disabling.
        EnergyFitChart.SetLimits()
    End Sub

#End Region

#Region "LOGGER,SAVE CSV,LOADCSV"
    '****************************************************************************************************
    'LOG TO MANUALLY MONITOR IN REAL TIME THE FIT RATE
    'SAVE AS CSV TO CHECK DATA DURING THE DAY WHEN AN AUTOMATIC LOGGING IS TERMINATED 
    'LOAD DATA BUTTON TO VISUALIZE SAVED DATA
    '****************************************************************************************************
    Private Sub Log_CTRLS_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress
        ' Digits pass through, and Backspace and other control keys are left to the text box.
        ' Enter recalculates and is swallowed. Any other character is rejected.
        If Not IsNumeric(e.KeyChar) Then
            If (Char.IsControl(e.KeyChar)) Then
                If e.KeyChar = Chr(13) Then
                    CalcSampling()
                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()

            End If
        End If

    End Sub
    Private Sub LogSecondsTXT_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LogSecondsTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)

        If (e.Handled) Then
        Else
            If Asc(e.KeyChar) = 13 Then ' enable if return key is pressed
                If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                    Dim lSec As Double = Double.Parse(LogSecondsTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
                    ' Sampling below 0.25 s is refused and the field is cleared, leaving
                    ' LogSamplingRate unchanged.
                    If lSec < 0.25 Then
                        MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        LogSecondsTXT.Clear()
                    Else : CalcSampling()
                    End If
                End If
            End If
        End If
    End Sub
    Private LogSamplingValid As Boolean

    Private Sub CalcSampling()
        LogSamplingValid = False
        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then

            Dim sec As Double = Double.Parse(LogSecondsTXT.Text, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture)
            ' For example, 12.75 s gives seci2 = 12 and seci1 = 750 ms.
            Dim seci2 As Integer = Math.Truncate(sec)
            Dim seci1 As Integer = (sec - seci2) * 1000 'Milliseconds
            ' Convert.ToInt16 throws FormatException on non-digits and OverflowException above
            ' 32767.
            Dim mins As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim hours As Integer = Convert.ToInt16(LogHoursTXT.Text)

            ' Only values above 60 carry. Exactly 60 stays and still counts as 60 s in the total.
            ' For example, 125 s becomes 2 min and 5 s.
            If seci2 > 60 Then
                mins = mins + Int(seci2 / 60)
                seci2 = seci2 Mod 60
                LogMinutesTXT.Text = mins.ToString("#00")
                ' "#00.###" writes the seconds with their milliseconds, so the text box keeps
                ' what seci1 and the rate hold.
                LogSecondsTXT.Text = (seci2 + seci1 / 1000).ToString("#00.###")
            End If

            If mins > 60 Then
                hours = hours + Int(mins / 60)
                mins = mins Mod 60
                LogHoursTXT.Text = hours.ToString("#00")
                LogMinutesTXT.Text = mins.ToString("#00")
                LogSecondsTXT.Text = (seci2 + seci1 / 1000).ToString("#00.###")
            End If

            ' On rejection the fields read 10 s, but LogSamplingRate keeps its previous value
            ' until the next calculation.
            If hours > 2 OrElse ((hours * 3600) + (mins * 60) + seci2) * 1000 + seci1 > 7200000 Then
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"

            Else
                ' For example, 0 h, 1 min, 12.75 s gives (60 + 12) * 1000 + 750 = 72750 ms.
                LogSamplingRate = ((hours * 3600) + (mins * 60) + seci2) * 1000 + seci1 'Used ms to avoid rounding
                LogSamplingValid = True
            End If
        Else
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub
    Private Sub SaveLogBTN_Click(sender As System.Object, e As System.EventArgs) Handles SaveLogBTN.Click

        ' The button text holds the state. "SAVE..." starts a log, and any other text stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then

            CalcSampling()
            If Not LogSamplingValid Then Exit Sub
            If LogTimedCHBX.CheckState = CheckState.Checked Then 'Calc TimedDuration for  only once here
                CalcLogTimedDuration()
                ' The sampling rate is in ms and the duration in s. For example, 72750 ms is 72.75
                ' s, which exceeds a 60 s window and is refused.
                If ((LogSamplingRate / 1000) > LogTimedDuration) Then
                    MessageBox.Show("ERROR! Time window for logging is smaller then sampling rate!", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' A duration of zero marks an untimed log.
                LogTimedDuration = 0
            End If
            StartLogging(LogSamplingRate, LogTimedDuration)
        Else : StopLogging()
        End If

    End Sub
    Private Sub LogTimedCHBX_CheckedChanged(sender As Object, e As System.EventArgs) Handles LogTimedCHBX.CheckedChanged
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
    Private Sub LogTimed_CTRLS_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If (Char.IsControl(e.KeyChar)) Then
                If e.KeyChar = Chr(13) Then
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

        ' Only whole seconds are accepted, and the same Int16 limits and carry rules as
        ' CalcSampling apply. An empty box counts as zero.
        Dim seci As Integer = If(String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text), 0, Convert.ToInt16(TDLogSecondsTXT.Text))
        Dim mins As Integer = If(String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text), 0, Convert.ToInt16(TDLogMinutesTXT.Text))
        Dim hours As Integer = If(String.IsNullOrWhiteSpace(TDLogHoursTXT.Text), 0, Convert.ToInt16(TDLogHoursTXT.Text))

        If seci > 60 Then
            mins = mins + Int(seci / 60)
            seci = seci Mod 60
            TDLogMinutesTXT.Text = mins.ToString("#00")
            TDLogSecondsTXT.Text = seci.ToString("#00")
        End If

        If mins > 60 Then
            hours = hours + Int(mins / 60)
            mins = mins Mod 60
            TDLogHoursTXT.Text = hours.ToString("#00")
            TDLogMinutesTXT.Text = mins.ToString("#00")
            TDLogSecondsTXT.Text = seci.ToString("#00")

        End If

        ' A rejected duration resets the fields to 10 s and sets LogTimedDuration to 0.
        If hours > 600 Then
            MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TDLogHoursTXT.Text = "00"
            TDLogMinutesTXT.Text = "00"
            TDLogSecondsTXT.Text = "10"
            LogTimedDuration = 0

        Else
            ' For example, 1 h 2 min 3 s gives 3600 + 120 + 3 = 3723 s.
            LogTimedDuration = ((hours * 3600) + (mins * 60) + seci)
        End If
    End Sub

    Sub StartLogging(ByVal LoggingSampleRate As Integer, ByVal TimedLogDuration As Integer)
        DataLogging1.SampleRate = LoggingSampleRate
        Dim lambda As String = LambdaLBL.Text
        Dim LogSaveEnabled As Boolean = DataLogging1.Save(HeadName, HeadSerial, lambda)
        ' If DataLogging1.Save returns False, nothing else changes and the button still reads
        ' "SAVE...".
        If LogSaveEnabled Then

            If LogTimedCHBX.CheckState = CheckState.Checked Then
                DataLogging1.TimedDuration = TimedLogDuration
                DataLogging1.TimedLogFlag = True
            Else
                DataLogging1.TimedLogFlag = False
            End If
            ' The sampling and duration inputs stay locked until StopLogging, so they cannot
            ' change during a log.
            LogHoursTXT.Enabled = False
            LogMinutesTXT.Enabled = False
            LogSecondsTXT.Enabled = False
            TDLogHoursTXT.Enabled = False
            TDLogMinutesTXT.Enabled = False
            TDLogSecondsTXT.Enabled = False
            SaveLogBTN.Text = "STOP"
            SavingLogBlinkingTimer.Enabled = True
            LogTimedCHBX.Enabled = False 'avoid change parameters during log...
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
        ' The duration boxes are re-enabled here only when LogTimedCHBX is ticked.
        TDLogSecondsTXT.Enabled = LogTimedCHBX.Checked
        SaveLogBTN.Text = "SAVE..."
        SavingLogBlinkingTimer.Enabled = False
        LogTimedCHBX.Enabled = True
        LogSavingLBL.BackColor = SystemColors.Control
        LogSavingLBL.Visible = False
    End Sub

    Private Sub SavingLogBlinkingTimer_Tick(sender As System.Object, e As System.EventArgs) Handles SavingLogBlinkingTimer.Tick
        If LogSavingLBL.BackColor = Color.LightSteelBlue Then
            LogSavingLBL.BackColor = SystemColors.Control
        Else
            LogSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub


    Private Sub TimedLogStopped() 'Called only when a timed log automatically stops. 
        'I need to push the button into manually STOP status, then perform another click...otherwise once the op is completed, timed button is still ON and a new log cannot start!
        SaveLogBTN.PerformClick() 'again, that's a trick to prevent change of start/stop button
        TrendGraph.Freeze_CHBX.CheckState = CheckState.Checked 'Shows timed logged data to user
    End Sub
    Private Sub SetGraphForTimedLog(ByVal Timedduration As Integer)
        TrendGraph.SetGraphForTimedLog(Timedduration)
    End Sub

    Private Sub LoadLoggedDataBTN_Click(sender As System.Object, e As System.EventArgs) Handles LoadLoggedDataBTN.Click
        If OpenLoggedDataDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not OpenLoggedDataDialog.FileName = "" Then
                ' Each load opens a separate non-modal form. LoggedDataForm keeps only the latest
                ' one, and earlier ones stay open.
                LoggedDataForm = New LoadDataLogForm()
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()

            End If

        End If
    End Sub

#End Region

#Region "OFFSET"
    '****************************************************************************************************
    'WHEN SELECTED TAKE ACTUAL VALUE AS OFFSET VALUE
    '****************************************************************************************************
    Private Sub OffSetCHKBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OffSetCHKBX.CheckedChanged
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            Offset(True)
        Else : Offset(False)
        End If

    End Sub
    Public Sub Offset(ByVal OffsetActive As Boolean)

        If OffsetActive Then
            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True

            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True

            ' The offset is the current reading in displayed units, using the same formula as
            ' SampleDEF. It is captured once, so later changes of area or factor do not update it.
            Number.OffsetVal = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            Graphnumber.OffsetVal = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            TrendGraph.OffsetVal = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            StatisticsCTRL1.Offset = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
            DataLogging1.Offset = PcPlugV2Samples1.Sample / _area * MultiplyFactor * SampleMultiplyFactor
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
            DataLogging1.Offset = 0


        End If
    End Sub
#End Region

#Region "ZEROINGFUNCTIONS"
    '****************************************************************************************************
    'ZERO ADC IS THE ACQUISITION OF A BLANK SAMPLE
    '****************************************************************************************************

    Private Sub ZeroADCBTN_Click(sender As System.Object, e As System.EventArgs) Handles ZeroADCBTN.Click
        Dim msg As Integer = CType(MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning), Integer)
        If msg = DialogResult.OK Then 'Operator is requested to place a blank sample to measure zero adc
            ZeroADC()

        ElseIf msg = DialogResult.Cancel Then 'Operator cancels blank sample measurement.

        End If
    End Sub

    Sub ZeroADC()
        Dim instrumentbusy As Boolean = False
        Dim strErrorSerial As String = String.Empty
        ' Acquisition stays stopped for the whole zero sequence and restarts only after polling
        ' ends.
        StopReadingData() 'To avoid interference with collecting data
        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        Application.DoEvents()

        strErrorSerial = SendSerialCommand("*ZERO:") 'Send a zero command  to the board and get the adc value in background (check the following function) 
        ' Unchecking the box afterwards raises OffSetCHKBX_CheckedChanged, which calls
        ' Offset(False) again if the box was checked.
        Offset(False)
        OffSetCHKBX.CheckState = CheckState.Unchecked
        Thread.Sleep(300)
        strErrorSerial = String.Empty
        ' The loop keeps polling while instrumentbusy is False, with no delay or retry limit. It
        ' ends only when bit 2 is set or the reply cannot be parsed.
        While instrumentbusy = False
            strErrorSerial = SendSerialCommand("*STATUS:")

            Try
                ' The status value is read from the three characters before the last one of the
                ' reply. A reply shorter than four characters throws here and ends polling through
                ' the Catch.
                Dim StatusByte As UInt16 = Convert.ToInt16(strErrorSerial.Substring(strErrorSerial.Length - 4, 3))
                Dim strStatusByteBinary As String = Convert.ToString(StatusByte, 2).PadLeft(4, "0")
                ' For example, status 5 gives "101", which is padded to "0101". Keeping the last
                ' four characters lists bit3 to bit0, so index 1 below is bit 2.
                strStatusByteBinary = strStatusByteBinary.Substring(strStatusByteBinary.Length - 4, 4) 'This way you get always list from bit3 to bit0
                ' With status 5, index 1 is "1" and polling stops. With status 3 ("0011") it is
                ' "0" and the loop asks again.
                If strStatusByteBinary(1) = "0" Then
                    instrumentbusy = False ' it means adcvalue could be unstable therefore repeat until bit(2) = 1  
                Else
                    instrumentbusy = True 'it means measurement is done sucessfully and adcvalue is stable
                End If
            Catch ex As Exception
                ' A parse failure shows the raw reply and ends the loop. Acquisition then restarts
                ' below even though the zero was never confirmed.
                MessageBox.Show(strErrorSerial, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                instrumentbusy = True
            End Try
        End While

        StartReadingData(True)

        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True
        Application.DoEvents()
        ' Sleep blocks the UI thread for one second, so the completion label stays on screen
        ' before the form hides.
        Thread.Sleep(1000)
        ZeroingForm.Hide()


    End Sub

#End Region
#Region "STATISTICS"
    Private Sub StatDuration_CTRLS_Array_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles StatSecTXT.KeyPress, StatHoursTXT.KeyPress, StatMinTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If (Char.IsControl(e.KeyChar)) Then
                If e.KeyChar = Chr(13) Then
                    ' CalcStatDuration must run first because ChangeStatDuration receives
                    ' StatDuration as it stands after that call.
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

#End Region

End Class
