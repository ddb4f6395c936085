Imports LBSoft.IndustrialCtrls.Leds
Imports System.Globalization

Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

#Region "FIT"

    ''' <summary>
    ''' Exchanges between Lime and Red colors and sets or clears the Fit measurement flag
    ''' </summary>
    ''' <param name="Ledcolor"></param>
    ''' <param name="LedState"></param>
    ''' <remarks>Ledcolor = 1 -> Lime Color
    ''' LedState = False       ---> Led Off
    ''' LedState = True        ---> Led On
    ''' </remarks>
    Public Sub SetLedColorFIT(ByVal Ledcolor As Integer, ByVal LedState As Boolean)

        ' Raised on the sampler's read thread, which waits while the form's thread does the work.
        If InvokeRequired Then
            Invoke(New MyDelegate(Sub() SetLedColorFIT(Ledcolor, LedState)))
            Exit Sub
        End If
        If Ledcolor = 1 Then
            Number.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = LBLed.LedState.On
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.State = LBLed.LedState.On
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

            ' Clearing the flag lets the next call with 2 store a result.
            FitMeasureDoneFlag = False
            Application.DoEvents()

        End If

        If Ledcolor = 2 And FitMeasureDoneFlag = False Then
            Number.NumericValueLBL.ForeColor = SystemColors.ControlText
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlText

            ' Reading per unit area, scaled by both factors. For example, sample 2.0 on area 0.5
            ' cm2 with both factors 1 gives 4.0. With no area entered, _area is 1.0 and the raw
            ' sample is only scaled.
            SampleDEF = (Plus2Samples1OLD.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
            Number.NumericValue = SampleDEF
            LastEnergyFITValue1.samplevalue = SampleDEF
            LastEnergyFITValue1.gain = Gain

            If Gain = 100 Then
                Number.NumericSlideVal = SampleDEF * _SlideMultFact100
            Else
                Number.NumericSlideVal = SampleDEF * _SlideMultFact
            End If

            Graphnumber.NumericValue = SampleDEF
            EnergyFitChart.Sample = SampleDEF

            Number.EnergyLed1.State = LBLed.LedState.On
            Number.EnergyLed1.LedColor = Color.Red
            Graphnumber.EnergyLed1.State = LBLed.LedState.On
            Graphnumber.EnergyLed1.LedColor = Color.Red

            FitAcquisitionTimer.Enabled = False
            FitMeasureDoneFlag = True

        End If
        'Set all numeric controls to the offset value and restart the led blinking
        If Ledcolor = 3 Then
            ' BeginInvoke queues the timer restart on the UI thread, so it runs at the DoEvents
            ' below, once the display is greyed.
            Me.BeginInvoke(New MyDelegate(AddressOf TimerFitLedEnable))

            ' Grey text marks the shown value as the offset placeholder while a new fit result is
            ' awaited.
            Number.NumericValueLBL.ForeColor = SystemColors.ControlDark
            Number.NumericValue = 0.0 + Number.OffsetVal
            Number.NumericSlideVal = 0.0 + Number.OffsetVal
            Graphnumber.NumValueLBL.ForeColor = SystemColors.ControlDark
            Graphnumber.NumericValue = 0.0 + Number.OffsetVal
            Application.DoEvents()

            FitMeasureDoneFlag = False
        End If


    End Sub
    Delegate Sub MyDelegate()
    ''' <summary>
    ''' Enables Timer to count
    ''' </summary>
    ''' <remarks>
    ''' Checks if timer is disabled before toggling FitAcquisitionTimer enable property to true. Needed to avoid pendling timerEvents
    ''' </remarks>
    Private Sub TimerFitLedEnable()
        If FitAcquisitionTimer.Enabled = False Then
            FitAcquisitionTimer.Enabled = True
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Toggles ENERGY Led on every Timer Tick
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FitAcquisitionTimer_Tick(sender As Object, e As EventArgs) Handles FitAcquisitionTimer.Tick
        If Number.EnergyLed1.State = LBLed.LedState.On Then
            Number.EnergyLed1.State = LBLed.LedState.Off
            Graphnumber.EnergyLed1.State = LBLed.LedState.Off
            Application.DoEvents()
        Else
            ' The color is reset to lime on each on-phase because a fit result leaves it red.
            Number.EnergyLed1.LedColor = Color.Lime
            Graphnumber.EnergyLed1.LedColor = Color.Lime
            Number.EnergyLed1.State = LBLed.LedState.On
            Graphnumber.EnergyLed1.State = LBLed.LedState.On
            Application.DoEvents()
        End If
    End Sub

#End Region

#Region "GEOMETRIC FACTORS"
    ''' <summary>
    ''' Enables circular beam properties TXTs and sets rectangular beam to false when selected
    ''' </summary>
    ''' <remarks>
    ''' Calculates Area of circle automatically if properties TXT are not empty, updating BeamAreaTXT
    ''' </remarks>
    Private Sub BeamCircularCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamCircularCHBX.CheckedChanged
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
                Dim Radius As Double = Double.Parse(BeamCircDiamTXT.Text / 2, NumberStyles.Any, CultureInfo.CurrentCulture)
                ' Example: diameter 10 mm gives radius 5 mm = 0.5 cm, so the area is pi * 0.25 =
                ' 0.7854 cm2.
                Dim BeamAREA As Double = Math.PI * (Radius / 10) * (Radius / 10) 'A= pi*R^2 (converting radius value of mm to cm)
                BeamAreaTXT.Text = AreaText(BeamAREA)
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
    ''' <summary>
    ''' Enables rectangular beam properties TXTs and sets circular beam to false when selected
    ''' </summary>
    ''' <remarks>
    ''' Calculates Area of Rectangle automatically if properties TXT are not empty, updating BeamAreaTXT
    ''' </remarks>
    Private Sub BeamRectCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamRectCHBX.CheckedChanged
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
                Dim Width As Double = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                Dim Lenght As Double = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                ' Example: width 5 mm and length 4 mm give 0.5 cm * 0.4 cm = 0.2000 cm2.
                BeamAreaTXT.Text = AreaText((Width / 10) * (Lenght / 10)) 'Conversion from mm to cm with /10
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
    ''' <summary>
    ''' Checks for numbers when inputting values into circular and rectangular beam properties TXT boxes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BeamTXTs_keypress(sender As Object, e As KeyPressEventArgs) Handles BeamRectWidthTXT.KeyPress, BeamRectLengthTXT.KeyPress, BeamCircDiamTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' Calculates area, checking for user TXT errors and maximum limits
    ''' Update BeamAreaTXT value accordingly
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub BeamCircDiamTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamCircDiamTXT.TextChanged
        If BeamCircularCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamCircDiamTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            Dim Radius As Double = Double.Parse(BeamCircDiamTXT.Text / 2, NumberStyles.Any, CultureInfo.CurrentCulture)
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If Radius = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            ' Radius 0.01 to 99 mm matches the diameter range of 0.02 to 198 mm in the message.
            If Radius < 0.01 Or Radius > 99 Then
                MessageBox.Show("Diameter value must be between 0.02mm and 198mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Writing "2" raises TextChanged again, which recalculates with diameter 2 mm
                ' (area 0.0314 cm2).
                BeamCircDiamTXT.Text = "2"
                Exit Sub
            End If
            Dim BeamAREA As Double = Math.PI * (Radius / 10) * (Radius / 10)
            BeamAreaTXT.Text = AreaText(BeamAREA)

        End If
        If BeamCircularCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamCircDiamTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Calculates area, checking for user TXT errors and maximum limits
    ''' Update BeamAreaTXT value accordingly
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub BeamRectLengthTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamRectWidthTXT.TextChanged, BeamRectLengthTXT.TextChanged
        If BeamRectCHBX.CheckState = CheckState.Checked And Not String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text) And Not String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            ' Text such as "." or "-" alone is an unfinished entry and is not read yet.
            If Not IsNumeric(BeamRectWidthTXT.Text) Or Not IsNumeric(BeamRectLengthTXT.Text) Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            Dim Width As Double = Double.Parse(BeamRectWidthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            Dim Lenght As Double = Double.Parse(BeamRectLengthTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            ' A zero value is an unfinished entry such as "0." and is not checked yet.
            If Width = 0 Or Lenght = 0 Then
                BeamAreaTXT.Clear()
                Exit Sub
            End If
            If Width < 0.01 Or Width > 99 Or Lenght < 0.01 Or Lenght > 99 Then
                MessageBox.Show("Width and Length values must be between 0.01mm and 99mm", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Each assignment re-enters this handler through TextChanged before Exit Sub is
                ' reached.
                BeamRectWidthTXT.Text = "2"
                BeamRectLengthTXT.Text = "2"
                Exit Sub
            End If
            BeamAreaTXT.Text = AreaText((Width / 10) * (Lenght / 10))
        End If
        If (BeamRectCHBX.CheckState = CheckState.Checked And String.IsNullOrWhiteSpace(BeamRectLengthTXT.Text)) Or String.IsNullOrWhiteSpace(BeamRectWidthTXT.Text) Then
            BeamAreaTXT.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Adds Area Density to selected MeasureUnit if BeamCircularCHBX OR BeamRectCHBX is checkState=checked.
    '''  Otherwise eliminates the last 4 characters from MeasureUnit string ("/cm2")
    ''' </summary>
    ''' <param name="Activate"></param>
    ''' <remarks></remarks>
    Public Sub AreaDensity(ByVal Activate As Boolean)
        ' Calls must alternate True and False. Two True calls in a row give "/cm2/cm2", and a
        ' False call with no suffix present cuts part of the unit name.
        If Activate = True Then
            MeasureUnit = MeasureUnit + "/cm2"
        Else
            ' Assumes a preceding AreaDensity(True) appended "/cm2". The last 4 characters are cut
            ' with no check of what they are.
            MeasureUnit = MeasureUnit.Remove(MeasureUnit.Length - 4)
        End If
    End Sub
    ''' <summary>
    ''' Automatic area calculations text box
    ''' </summary>
    ''' <remarks>
    ''' If area TXT is empty _area = 1
    ''' else Parses textbox value to double and updates _area variable. 
    ''' Set gains accoriding to area value.
    ''' Set control max ranges accoriding to area value
    ''' </remarks>
    Private Sub BeamAreaTXT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeamAreaTXT.TextChanged
        If Not String.IsNullOrEmpty(BeamAreaTXT.Text) Then
            ' Ranges and gains are recomputed after every area change because displayed values are
            ' divided by _area.
            _area = Double.Parse(BeamAreaTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            SetCTRLSMaxRanges()
            SetGainsOnMeasureMode()
        Else
            _area = 1.0
            SetCTRLSMaxRanges()
            SetGainsOnMeasureMode()
        End If
    End Sub

#End Region

#Region "MULTIPLY FACTOR"

    ''' <summary>
    '''  Checks for numbers when changing the Multiply factor TXT
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MulFactorTXT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MulFactorTXT.KeyPress
        e.Handled = onlyNumbers2(e.KeyChar)
        If Asc(e.KeyChar) = ConsoleKey.Enter Then
            Try
                ' Parsing once inside Try shows a message for bad text instead of throwing from
                ' the parses below.
                Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            Catch ex As Exception
                MessageBox.Show("Not a valid number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Dim MulFactor As Double = Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            ' Zero and negative factors are rejected because the factor multiplies every displayed
            ' and logged reading.
            If MulFactor > 0 Then
                ChangeMulFactor(Double.Parse(MulFactorTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture))
            Else
                MessageBox.Show("Multiply factor must be greater than 0", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Changes the Multiply Factor, same routine as MulFactorTXT_KeyPress 
    ''' </summary>
    ''' <param name="MulFactor"></param>
    ''' <remarks></remarks>
    Public Sub ChangeMulFactor(ByVal MulFactor As Double)
        MultiplyFactor = MulFactor

        ' The label turns orange whenever the factor differs from 1, so a scaled reading is
        ' visible at a glance.
        If MulFactor <> 1 Then
            MulFactorLBL.BackColor = Color.FromArgb(247, 156, 66)
            MulFactorLBL.Text = "Scale Factor = " & MultiplyFactor
        Else
            MulFactorLBL.BackColor = Color.LightSteelBlue
            MulFactorLBL.Text = "Scale Factor = 1"
        End If

        ' The logger receives the factor too, and gains and ranges are recomputed because
        ' displayed values scale with it.
        DataLogging1.MultiplyFactor = MultiplyFactor
        SetGainsOnMeasureMode()
        SetCTRLSMaxRanges()
    End Sub
#End Region

#Region "PROCESS LIMITS"
    ''' <summary>
    ''' Just here so that process limits are set accordingly for ctrls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLimitsCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetLimitsCHBX.CheckedChanged
        If SetLimitsCHBX.Checked Then
            GetProcessLimits()
            'Make sure max lims are bigger or equal to min lims
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                SetProcessLimits(ProcessMax, ProcessMin, False) 'reset limits
            End If
        Else
            SetProcessLimits(ProcessMax, ProcessMin, False) 'reset limits
        End If
    End Sub
    ''' <summary>
    ''' Sets MAX or MIN process limits for measure mode
    ''' </summary>
    ''' <remarks>
    ''' Checks if no numbers are entered. Also makes sure MAX lim >= MIN lim. Set global variables ProcessMAX AND PROCESS min accordingly
    ''' Only allows inputs of numbers and only VALID ones, i.e. MAX limits always bigger then MIN.
    ''' Calls SetProcessLimits procedure to set process limits in all modules.
    ''' </remarks>
    Private Sub LimitsMaxTXT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LimitsMINTXT.KeyPress, LimitsMaxTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If Asc(e.KeyChar) = ConsoleKey.Enter Then
            GetProcessLimits()
            'Make sure max lims are bigger or equal to min lims
            If ProcessMax > ProcessMin And ProcessMin < ProcessMax Then
                SetProcessLimits(ProcessMax, ProcessMin, True) 'reset limits
            End If


        End If
    End Sub
    ''' <summary>
    ''' Parses TXT inputs from the user, to variables ProcessMAx and ProcessMin
    ''' </summary>
    ''' <remarks>
    ''' Checks for empty TXT inputs. Sets TXTs and global variables accordingly.
    ''' </remarks>
    Private Sub GetProcessLimits()
        If Not String.IsNullOrWhiteSpace(LimitsMaxTXT.Text) Then
            ProcessMax = Double.Parse(LimitsMaxTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMax = 0.0
        End If

        If Not String.IsNullOrWhiteSpace(LimitsMINTXT.Text) Then
            ProcessMin = Double.Parse(LimitsMINTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
        Else
            ProcessMin = 0.0
        End If
    End Sub

    ''' <summary>
    ''' Sets the process limits
    ''' </summary>
    ''' <param name="LimitMax"></param>
    ''' <param name="LimitMin"></param>
    ''' <remarks>The last line needs to be executed every time!</remarks>
    Public Sub SetProcessLimits(ByVal LimitMax As Double, ByVal LimitMin As Double, ByVal LimitsChanged As Boolean)

        If SetLimitsCHBX.Checked Then
            TrendGraph.ProcessLimitsActive = True
            TrendGraph.ProcessLimitMax = LimitMax
            TrendGraph.ProcessLimitMin = LimitMin
            TrendGraph.LimitsChanged = LimitsChanged

            EnergyFitChart.ProcessLimitsActive = True
            EnergyFitChart.ProcessLimitMax = LimitMax
            EnergyFitChart.ProcessLimitMin = LimitMin
            EnergyFitChart.LimitsChanged = LimitsChanged

            DataLogging1.ProcessActive = True
            DataLogging1.ProcessLimitMax = LimitMax
            DataLogging1.ProcessLimitMin = LimitMin

            Number.ProcessMax = LimitMax
            Number.ProcessMin = LimitMin
            Number.ProcessActive = True
            Number.ProcessMinLine.Visible = True
            Number.ProcessMaxLine.Visible = True


        Else
            TrendGraph.ProcessLimitsActive = False
            EnergyFitChart.ProcessLimitsActive = False
            DataLogging1.ProcessActive = False

            Number.ProcessActive = False
            Number.ProcessMinLine.Visible = False
            Number.ProcessMaxLine.Visible = False
        End If
        EnergyFitChart.SetLimits()

    End Sub

#End Region

#Region "ACCELERATED AND NATURAL ACQUISTION CHECKS"

    '*************************************************************************************************************************
    '* In this part of the code, "check (accelerated or natural) box" handlers, acceleration handling procedure(s) (for1,2,3) *
    '* and status LEDs. Plus the stop / start measure are implemented                                                        *
    '*************************************************************************************************************************

    ''' <summary>
    ''' Ensures that AccelerationMode checkboxes are mutually exclusive.
    ''' Deals also with their click event handling
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AccAccCHBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccAccCHBX.Click, AccNaturalCHBX.Click
        AccAccCHBX.CheckState = CheckState.Unchecked
        AccNaturalCHBX.CheckState = CheckState.Unchecked
        ' Only the clicked box ends up checked. Clicking the box that is already checked still
        ' resends the same mode.
        sender.checkstate = CheckState.Checked
        ' The mode is chosen by control name. Any sender not named "AccNaturalCHBX" selects
        ' accelerated.
        If sender.name = "AccNaturalCHBX" Then
            SetAccelerationMode(0)
        Else
            SetAccelerationMode(1)
        End If
    End Sub

    ''' <summary>
    ''' Set Acceleration Mode on GPM
    ''' </summary>
    ''' <param name="AccelerationMode">
    '''  AccelerationMode = 0 -> Natural response mode
    '''  AccelerationMode = 1 - > Accelerated response mode
    '''  </param>
    ''' <remarks>
    ''' 1. If sensor power saving mode is active, acceleration mode can be changed, but the visualization of power saving mode is not acceptable, therefore, when accelaration is set we store the status of passed power saving mode and transmits this mode
    ''' </remarks>
    Private Sub SetAccelerationMode(ByVal AccelerationMode As Integer)

        StopReadingData()

        If AccelerationMode = 0 Then
            Plus2Samples1OLD.Acceleration = False
            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)
            ' PowerAccelerationStatus changes only in MeasureMode 1. In other modes it keeps its
            ' previous value.
            If MeasureMode = 1 Then
                PowerAccelerationStatus = False
            End If
        Else
            Plus2Samples1OLD.Acceleration = True
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue
            If MeasureMode = 1 Then
                PowerAccelerationStatus = True
            End If
        End If
        StartReadingData(False)

    End Sub


#End Region

#Region "DECIMALS"
    ''' <summary>
    ''' Adds one decimal to the numeric display format, limited by the number of integer digits
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MoreDecimalsBTN_Click(sender As System.Object, e As System.EventArgs) Handles MoreDecimalsBTN.Click
        Dim NumericText As String = String.Empty
        ' The sign is removed so that only integer digits count toward the limit.
        If Number.NumericValueLBL.Text(0) = "-" Then
            NumericText = Number.NumericValueLBL.Text.Substring(1)
        Else
            NumericText = Number.NumericValueLBL.Text
        End If
        Dim IntegerPart As String
        Dim MaxDecimals As Integer
        Dim DecimalPart As String
        Dim SeparatorIndex As Integer = NumericText.IndexOfAny(New Char() {"."c, ","c})
        If SeparatorIndex = -1 Then
            IntegerPart = NumericText
        Else
            IntegerPart = NumericText.Remove(SeparatorIndex)
        End If
        ' Integer and decimal digits total at most 5. For example, "12.345" has 2 integer digits
        ' and allows 3 decimals. With 5 or more integer digits, MaxDecimals stays 0 and no decimal
        ' is added.
        Select Case IntegerPart.Length
            Case 1
                MaxDecimals = 4
            Case 2
                MaxDecimals = 3
            Case 3
                MaxDecimals = 2
            Case 4
                MaxDecimals = 1
        End Select
        If SeparatorIndex <> -1 Then
            ' Assumes the format starts with "#0.", so the rest is one "0" per decimal place. For
            ' example, "#0.00" gives "00", which is 2.
            DecimalPart = Decimals.Substring(3)
            If DecimalPart.Length < MaxDecimals Then
                Decimals = Decimals + "0"
            End If
        Else
            ' A value shown without a separator gets its first decimal place.
            Decimals = "#0.0"
        End If
    End Sub
    ''' <summary>
    ''' Removes one decimal from the numeric display format
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LessDecimalBTN_Click(sender As System.Object, e As System.EventArgs) Handles LessDecimalBTN.Click
        Dim NumericText As String = Number.NumericValueLBL.Text
        Dim SeparatorIndex As Integer = NumericText.IndexOfAny(New Char() {"."c, ","c})
        ' With no separator shown, there is no decimal place to remove.
        If SeparatorIndex = -1 Then
            Exit Sub
        End If
        Decimals = Decimals.Remove(Decimals.Length - 1)
    End Sub
    ''' <summary>
    ''' Reduces the format to 3 decimals when the displayed value has 2 integer digits
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckDecimals()
        Dim NumericText As String = String.Empty
        If String.Compare(Decimals, "#0.0000") = 0 Then
            If Number.NumericValueLBL.Text(0) = "-" Then
                NumericText = Number.NumericValueLBL.Text.Substring(1)
            Else
                NumericText = Number.NumericValueLBL.Text
            End If
            Dim PointIndex As Integer = NumericText.LastIndexOfAny(New Char() {".", ","})
            ' A point at index 2 means two integer digits. For example, "12.3456" is cut to 3
            ' decimals, which keeps the 5-digit total used in MoreDecimalsBTN_Click.
            If PointIndex = 2 Then
                Decimals = "#0.000"
            End If
        End If
    End Sub
#End Region

#Region "OFFSET"
    ''' <summary>
    ''' Called when offset is requested by user, parses value of numeric diplay and offset menu (graph and measure mode)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Parses current numeric display value and uses it as offset value.
    ''' </remarks>
    Private Sub OffSetCHKBX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OffSetCHKBX.CheckedChanged
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            Offset(True)
        Else
            Offset(False)
        End If
    End Sub
    ''' <summary>
    ''' Sets the offset --> Can either enable or disable
    ''' </summary>
    ''' <param name="OffsetActive">If true enables, else disables offset </param>
    ''' <remarks></remarks>
    Public Sub Offset(ByVal OffsetActive As Boolean)
        If OffsetActive Then
            Graphnumber.OffsetLBL.Visible = True
            Graphnumber.OffSetMeasuLBL.Visible = True
            Graphnumber.OffSetValLBL.Visible = True
            Number.OffsetLBL.Visible = True
            Number.OffSetMeasuLBL.Visible = True
            Number.OffSetValLBL.Visible = True

            ' Same expression as the displayed reading, so the offset is in displayed units (area
            ' and both factors included). It is taken from the sample present when the offset is
            ' switched on.
            Number.OffsetVal = (Plus2Samples1OLD.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
            Graphnumber.OffsetVal = (Plus2Samples1OLD.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
            TrendGraph.OffsetVal = (Plus2Samples1OLD.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
            StatisticsCTRL1.Offset = (Plus2Samples1OLD.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
            DataLogging1.Offset = (Plus2Samples1OLD.Sample / _area) * MultiplyFactor * SampleMultiplyFactor
        Else
            Graphnumber.OffsetLBL.Visible = False
            Graphnumber.OffSetMeasuLBL.Visible = False
            Graphnumber.OffSetValLBL.Visible = False
            Number.OffsetLBL.Visible = False
            Number.OffSetMeasuLBL.Visible = False
            Number.OffSetValLBL.Visible = False

            ' Disabling the offset resets all five consumers to 0.0 together.
            Number.OffsetVal = 0.0
            Graphnumber.OffsetVal = 0.0
            TrendGraph.OffsetVal = 0.0
            StatisticsCTRL1.Offset = 0.0
            DataLogging1.Offset = 0.0

        End If
    End Sub
#End Region

#Region "ZERO ADC"
    ''' <summary>
    ''' Asks user if he wants to really reset the ADC before changing it to zero
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ZeroADCBTN_Click(sender As System.Object, e As System.EventArgs) Handles ZeroADCBTN.Click
        Dim value As Integer = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If value = System.Windows.Forms.DialogResult.OK Then
            ZeroADC()
        ElseIf value = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Puts GPM ADC in zero mode, stops reading data and waits until the status reports the zeroing as done.
    ''' Restarts reading data afterwards
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ZeroADC()
        Dim ZERO As Boolean = False
        StopReadingData()
        '*****************
        ZeroingForm.Label1.Visible = True
        ZeroingForm.Label2.Visible = False
        ZeroingForm.Show()
        System.Windows.Forms.Application.DoEvents()
        '*****************

        SendSerialCommand("*ZERO:")
        ' Any offset was captured against the old zero, so it is dropped before the detector is
        ' zeroed.
        Offset(False)
        OffSetCHKBX.CheckState = CheckState.Unchecked

        ' Polls "*STATUS:" until the zero-done bit is set. Reading stays stopped for the whole
        ' loop, so status replies are the only traffic.
        While ZERO = False
            Dim StatusWord As UInt16
            Dim StatusBits As String
            StatusWord = System.Convert.ToInt16(SendSerialCommand("*STATUS:").Substring(2, 5))
            ' Padding to 16 characters makes index 0 the most significant bit, so StatusBits(13)
            ' is bit 2 (value 4). For example, status 4 gives "0000000000000100", and character 13
            ' is "1", which means zeroing is done.
            StatusBits = System.Convert.ToString(StatusWord, 2).PadLeft(16, "0")
            If StatusBits(13) = "0" Then
                ZERO = False
            Else
                ZERO = True
            End If
        End While

        StartReadingData(True)

        '*****************
        ZeroingForm.Label1.Visible = False
        ZeroingForm.Label2.Visible = True
        System.Windows.Forms.Application.DoEvents()
        ' Keeps the done message on screen for one second before the form hides.
        System.Threading.Thread.Sleep(1000)
        ZeroingForm.Hide()
        '*****************

    End Sub

#End Region

#Region "LOGGING"

    ''' <summary>
    ''' Show the Load logged data menu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LoadLoggedDataBTN_Click(sender As System.Object, e As System.EventArgs) Handles LoadLoggedDataBTN.Click
        If OpenLoggedDataDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenLoggedDataDialog.FileName <> "" Then
                LoggedDataForm = New LoadDataLogForm
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks for number input when changing sampling rate for logging.
    ''' Calls CLASS function CalcSampling.
    ''' If '\r' if pressed key.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks> All update rate controlers handled by this one..
    ''' </remarks>
    Private Sub Log_CTRLS_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles LogHoursTXT.KeyPress, LogMinutesTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            ' Control keys other than Enter (such as Backspace) pass through unhandled so that
            ' editing still works.
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Enter) Then
                    CalcSampling()
                    e.Handled = True
                End If
                Exit Sub
            End If
            e.Handled = True
            sender.focus()
        End If
    End Sub
    ''' <summary>
    ''' Checks for number inputs when updating the sampling rate for logging
    ''' Checks for valid numbers, and updates values accordingly
    ''' Avoids sampling rates bellow min stated interval (0.25s) and above 2 hours
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' When ENTER is pressed, calls function CalcSampling to calculate and store logging data sampling rate value
    ''' </remarks>
    Private Sub LogSecondsTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LogSecondsTXT.KeyPress
        e.Handled = onlyNumbers(e.KeyChar)
        If e.Handled = True Then
        ElseIf Asc(e.KeyChar) = ConsoleKey.Enter Then
            If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) Then
                Dim LogSeconds As Double = Double.Parse(LogSecondsTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
                If LogSeconds < 0.25 Then
                    MessageBox.Show("Minimum logging time is 0.25 s ", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    LogSecondsTXT.Clear()
                Else
                    CalcSampling()
                End If
            End If
        End If

    End Sub
    ' Set by CalcSampling and CalcLogTimedDuration when the entered values were accepted.
    Private SamplingRateValid As Boolean
    Private TimedDurationValid As Boolean
    ''' <summary>
    ''' Calculate the logging rate in Ms taking into account the secs mins and hours values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcSampling()
        SamplingRateValid = False

        If Not String.IsNullOrWhiteSpace(LogSecondsTXT.Text) And Not String.IsNullOrWhiteSpace(LogMinutesTXT.Text) And Not String.IsNullOrWhiteSpace(LogHoursTXT.Text) Then
            Dim LogSeconds As Double = Double.Parse(LogSecondsTXT.Text, NumberStyles.Any, CultureInfo.CurrentCulture)
            ' Example: 2.5 s gives Secs 2 and MilliSecs 500.
            Dim Secs As Integer = Math.Truncate(LogSeconds)
            Dim MilliSecs As Integer = CType(LogSeconds - Secs, Double) * 1000
            ' Convert.ToInt16 throws for non-numeric text or values above 32767.
            Dim Minutes As Integer = Convert.ToInt16(LogMinutesTXT.Text)
            Dim Hours As Integer = Convert.ToInt16(LogHoursTXT.Text)
            ' Only values above 60 carry, so exactly 60 stays as 60. For example, 125 s becomes 2
            ' min 5 s. The rewritten seconds text keeps the milliseconds.
            If Secs > 60 Then  'Make sure we never exceed 60 seconds
                Minutes += Int(Secs / 60)
                Secs = Secs Mod 60
                LogMinutesTXT.Text = Minutes.ToString("#00")
                LogSecondsTXT.Text = (Secs + MilliSecs / 1000).ToString("#00.###")
            End If
            ' Example: 90 min becomes 1 h 30 min.
            If Minutes > 60 Then  'Make sure we never exceed 60 minutes
                Hours += Int(Minutes / 60)
                Minutes = Minutes Mod 60
                LogHoursTXT.Text = Hours.ToString("#00")
                LogMinutesTXT.Text = Minutes.ToString("#00")
                LogSecondsTXT.Text = (Secs + MilliSecs / 1000).ToString("#00.###")
            End If
            ' The whole interval is tested, so 2 h 0 min 1 s is rejected.
            If (Hours * 3600) + (Minutes * 60) + Secs + (MilliSecs / 1000) > 7200 Then  'Avoid exceeding 2 hour sampling 
                MessageBox.Show("Sampling rate exceeds maximum allowed of 2 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogHoursTXT.Text = "00"
                LogMinutesTXT.Text = "00"
                LogSecondsTXT.Text = "10"
            Else
                ' Example: 0 h 1 min 2.5 s gives (60 + 2) * 1000 + 500 = 62500 ms.
                LogSamplingRate = ((Hours * 3600) + (Minutes * 60) + Secs) * 1000 + MilliSecs
                SamplingRateValid = True
            End If
        Else
            MessageBox.Show("Please complete all sampling rate fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' Logging control CMD
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Calculates logging timed duration and checks for wrong configuration to avoid error!
    ''' </remarks>
    Private Sub SaveLogBTN_Click(sender As System.Object, e As System.EventArgs) Handles SaveLogBTN.Click
        ' The button caption decides the action. "SAVE..." starts logging, and any other caption
        ' stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            CalcSampling()
            If Not SamplingRateValid Then
                Exit Sub
            End If
            If LogTimedCHBX.CheckState = CheckState.Checked Then
                CalcLogTimedDuration()
                If Not TimedDurationValid Then
                    Exit Sub
                End If
                If (LogSamplingRate / 1000) > LogTimedDuration Then
                    MessageBox.Show("ERROR! Time window for logging is smaller then sampling rate!", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' Duration 0 is passed when the timed option is off.
                LogTimedDuration = 0
            End If
            StartLogging(LogSamplingRate, LogTimedDuration)
        Else
            StopLogging()
        End If
    End Sub
    ''' <summary>
    ''' Local UI
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' If timed is click allow user input into textboxes
    ''' Else disable it...
    ''' </remarks>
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
    ''' <summary>
    ''' Handles timed duration sampling controls (0 to 600 hrs)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' When ENTER is pressed calls function that will determine logging duration 
    '''</remarks>
    Private Sub LogTimed_CTRLS_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDLogSecondsTXT.KeyPress, TDLogHoursTXT.KeyPress, TDLogMinutesTXT.KeyPress
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ChrW(Keys.Enter) Then  'VIA ENTER
                    CalcLogTimedDuration()
                    e.Handled = True
                End If
                Exit Sub
            End If
            e.Handled = True
            sender.focus()
        End If
    End Sub
    ''' <summary>
    ''' Checks control values and calculates logging time duration
    '''</summary>
    ''' <remarks>
    ''' Checks input values from logging time duration inputs
    ''' Calculates total duration if they are valid and updates values if not..
    ''' </remarks>
    Private Sub CalcLogTimedDuration()

            TimedDurationValid = False
            If String.IsNullOrWhiteSpace(TDLogSecondsTXT.Text) Or String.IsNullOrWhiteSpace(TDLogMinutesTXT.Text) Or String.IsNullOrWhiteSpace(TDLogHoursTXT.Text) Then
                MessageBox.Show("Please complete all logging duration fields", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            'In seconds!
            Dim Secs As Integer = Convert.ToInt16(TDLogSecondsTXT.Text)
            Dim Minutes As Integer = Convert.ToInt16(TDLogMinutesTXT.Text)
            Dim Hours As Integer = Convert.ToInt16(TDLogHoursTXT.Text)

            ' Same carry rule as CalcSampling. For example, 75 s becomes 1 min 15 s.
            If Secs > 60 Then  'Make sure we never exceed 60 seconds
                Minutes += Int(Secs / 60)
                Secs = Secs Mod 60
                TDLogMinutesTXT.Text = Minutes.ToString("#00")
                TDLogSecondsTXT.Text = Secs.ToString("#00")
            End If
            If Minutes > 60 Then  'Make sure we never exceed 60 minutes
                Hours += Int(Minutes / 60)
                Minutes = Minutes Mod 60
                TDLogHoursTXT.Text = Hours.ToString("#00")
                TDLogMinutesTXT.Text = Minutes.ToString("#00")
                TDLogSecondsTXT.Text = Secs.ToString("#00")
            End If
            If Hours > 600 Then  'Avoid exceeding 600 hours total duration 
                MessageBox.Show("Sampling rate exceeds maximum allowed of 600 hrs total", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TDLogHoursTXT.Text = "00"
                TDLogMinutesTXT.Text = "00"
                TDLogSecondsTXT.Text = "10"
            Else
                ' Result in seconds. For example, 1 h 2 min 3 s gives 3600 + 120 + 3 = 3723.
                LogTimedDuration = ((Hours * 3600) + (Minutes * 60) + Secs)
                TimedDurationValid = True
            End If
    End Sub
#End Region


End Class
