Imports System.IO.Ports
Imports System.Threading

Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

#Region "--> Declarations"

#End Region

#Region "--> CHANGE STAT DURATION"

    'This sub change Duration of Statistic Calculation:
    'there are TextBox for Hours, Minutes and Seconds, so it doesn't matter how many minutes or seconds you enter
    'up to 60 of every of them: then it calculates the Duration time in seconds
    Private Sub CalcStatDuration()

        Dim CalcSeconds As Int32
        Dim CalcMinutes As Int32
        Dim CalcHours As Int32

        ' Int32.TryParse leaves 0 for an empty or non-numeric box.
        Int32.TryParse(StatSecTXT.Text, CalcSeconds)
        Int32.TryParse(StatMinTXT.Text, CalcMinutes)
        Int32.TryParse(StatHoursTXT.Text, CalcHours)

        ' Seconds carry into minutes only above 60, so exactly 60 stays in the box and still adds
        ' 60 s. For example, 125 s becomes 2 min and 05 s, because Int(125/60) = 2 and 125 Mod 60
        ' = 5.
        If CalcSeconds > 60 Then
            CalcMinutes = CalcMinutes + Int(CalcSeconds / 60)
            CalcSeconds = CalcSeconds Mod 60

            ' The "#00" format pads to two digits, so 5 is shown as "05".
            StatMinTXT.Text = CalcMinutes.ToString("#00")
            StatSecTXT.Text = CalcSeconds.ToString("#00")
        End If

        ' Minutes carry into hours the same way. This runs after the seconds carry, so minutes
        ' that overflow because of that carry are folded in too.
        If CalcMinutes > 60 Then
            CalcHours = CalcHours + Int(CalcMinutes / 60)
            CalcMinutes = CalcMinutes Mod 60

            StatHoursTXT.Text = CalcHours.ToString("#00")
            StatMinTXT.Text = CalcMinutes.ToString("#00")
            StatSecTXT.Text = CalcSeconds.ToString("#00")
        End If

        ' For example, 1 h 02 min 05 s gives 3600 + 120 + 5 = 3725 s.
        StatDuration = (CalcHours * 3600) + (CalcMinutes * 60) + CalcSeconds

    End Sub

    'This sub changes Statistics mode in StatisticCTRL
    Private Sub StatModeCMB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatModeCMB.SelectedIndexChanged
        ' The strings must match the combo items exactly, spelling included. An unmatched item
        ' leaves the mode as it was, but the duration below is still recomputed.
        Select Case StatModeCMB.SelectedItem.ToString
            Case Is = "Off"
                ChangeStatMode(0)
            Case Is = "Continuos"
                ChangeStatMode(1)
            Case Is = "Repeated"
                ChangeStatMode(2)
            Case Is = "Single"
                ChangeStatMode(3)
        End Select

        ' Every mode change also resets the statistics display and values through
        ' ChangeStatDuration.
        CalcStatDuration() 'Calculates statistic Duration
        ChangeStatDuration(StatDuration)
    End Sub

    'These subs are triggered by Events on Form. Calcute statistic duration and then send parameters to change the duration
    Private Sub ResetStatBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetStatBTN.Click   'Clear Button on Form
        CalcStatDuration()
        ChangeStatDuration(StatDuration)
    End Sub

#End Region

#Region "--> START/STOP STAT SAVING"

    Private Sub StatSaveBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatSaveBTN.Click

        ' The button caption holds the saving state: "SAVE..." means idle and "STOP" means saving.
        ' SaveStat and StopSaveStat set these exact strings, so all three places must change
        ' together. The late-bound sender.text needs Option Strict Off.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
        Else
            StopSaveStat()
        End If

    End Sub
    'This method of changing Statistics duration is called by clicking on Reset Button or pressing Enter key
    Public Sub ChangeStatDuration(ByVal Duration As Int32)
        ' Any duration change clears the statistics accumulated so far.
        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration 'Send to Statistics CTRL that deal with timers and calculation
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

    End Sub


    'This method of change StatMode (called by Events of ComboBox) send infos to StatisticsCTRL
    Public Sub ChangeStatMode(ByVal Mode As Int32)
        StatMode = Mode
        StatisticsCTRL1.StatisticMode = StatMode

        ' Mode 0 is "Off", and there is nothing to save in that mode.
        If Mode = 0 Then
            StatSaveBTN.Enabled = False
        Else
            StatSaveBTN.Enabled = True 'enable saving stat button only if work mode is different from OFF
        End If

    End Sub
    'Start Saving Statistic calling the appropriate Method of StatisticsCTRL, disables all controls
    Public Sub SaveStat()
        Dim Lambda As String

        Lambda = LambdaLBL.Text
        'Start saving if we are really logged and so have sn, name and options
        Dim IsSaved As Boolean = StatisticsCTRL1.Save(HeadName, HeadSerial, Lambda) 'START SAVING

        ' The inputs are locked only when Save reports success. Otherwise the form stays editable
        ' and the caption stays "SAVE...".
        If IsSaved Then
            StatHoursTXT.Enabled = False
            StatMinTXT.Enabled = False
            StatSecTXT.Enabled = False
            StatModeCMB.Enabled = False
            StatSaveBTN.Text = "STOP"
            StatSavingLBL.Visible = True
            ToolStripSeparator4.Visible = True
            SavingStatBlinkingTimer.Enabled = True 'Start Blinking the Status Text
        End If

    End Sub

    'Stop Saving Statistic calling the appropriate Method of StatisticsCTRL, enables all controls
    Public Sub StopSaveStat()
        StatisticsCTRL1.StopSaving(False)
        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        StatModeCMB.Enabled = True
        StatSaveBTN.Text = "SAVE..."
        SavingStatBlinkingTimer.Enabled = False
        ' The label is put back to LightSteelBlue, one of the two colours the blink tick
        ' alternates between.
        StatSavingLBL.BackColor = Color.LightSteelBlue
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False

    End Sub


    'This Timer at every tick change the background color of StatSavingLBL to simulate a blinking effect, indicating the running status
    Private Sub SavingStatBlinking_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingStatBlinkingTimer.Tick
        ' Any colour other than LightSteelBlue switches to LightSteelBlue on the next tick.
        If StatSavingLBL.BackColor = Color.LightSteelBlue Then
            StatSavingLBL.BackColor = System.Drawing.SystemColors.Control
        Else
            StatSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    Public Sub SaveFileStatDir(ByVal FileStatisticDirectory As String)
        SaveStatDir = FileStatisticDirectory

    End Sub


#End Region

#Region "--> Control of Response Time"
    ''' <summary>
    ''' One handler serves both boxes so they behave like radio buttons: clear both, then check the
    ''' sender. The choice depends on the control Name, so renaming AccNaturalCHBX would make both
    ''' boxes select accelerated.
    ''' </summary>
    Private Sub AccAccCHBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccAccCHBX.Click, AccNaturalCHBX.Click
        AccAccCHBX.CheckState = CheckState.Unchecked
        AccNaturalCHBX.CheckState = CheckState.Unchecked
        sender.checkstate = CheckState.Checked
        If sender.name = "AccNaturalCHBX" Then
            SetAccelerationMode(0)
        Else
            SetAccelerationMode(1)
        End If

    End Sub

    Private Sub SetAccelerationMode(ByVal AccelerationMode As Integer)
        'This sub is called to change response time with little adjustment since the analog section is controlled 

        StopReadingData()

        If AccelerationMode = 0 Then   'Natural response time
            PcPlugV2Samples1.Acceleration = False
            SendSerialCommand("*SLOW:")
            AccStatusLBL.Text = "Response Time: NATURAL"
            AccStatusLBL.BackColor = Color.FromArgb(247, 156, 66)
            ' PowerAccelerationStatus is updated only when MeasureMode is 1; in other modes it
            ' keeps its previous value.
            If MeasureMode = 1 Then PowerAccelerationStatus = False
        Else       'Acclerated response time
            PcPlugV2Samples1.Acceleration = True
            SendSerialCommand("*FAST:")
            AccStatusLBL.Text = "Response Time: ACCELERATED"
            AccStatusLBL.BackColor = Color.LightSteelBlue
            If MeasureMode = 1 Then PowerAccelerationStatus = True
        End If
        StartReadingData(False)

    End Sub
#End Region

#Region "--> Control MoreDecimal Button"
    Private Sub MoreDecimalsBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreDecimalsBTN.Click
        'Adjust the format of decimal values if is near the maximum value of DisplayNumber
        Dim NumStr As String = String.Empty
        Dim NumStr1, NumStr2 As String
        Dim MaxLength As Integer

        ' Chars(0) throws if the label is empty. The sign is stripped so only integer digits are
        ' counted below.
        If Number.NumericValueLBL.Text.Chars(0) = "-" Then
            NumStr = Number.NumericValueLBL.Text.Substring(1)
        Else : NumStr = Number.NumericValueLBL.Text
        End If

        Dim Pos As Integer = NumStr.IndexOfAny(New Char() {".", ","})

        If Pos = -1 Then NumStr1 = NumStr Else NumStr1 = NumStr.Remove(Pos)
        ' Integer digits plus decimals are capped at five. For example, "12.345" has 2 integer
        ' digits, so at most 3 decimals. With five or more integer digits MaxLength stays 0 and no
        ' decimal is added.
        Select Case NumStr1.Length
            Case 1
                MaxLength = 4
            Case 2
                MaxLength = 3
            Case 3
                MaxLength = 2
            Case 4
                MaxLength = 1
        End Select
        If Pos <> -1 Then
            ' This relies on Decimals starting with "#0."; the rest counts decimal places, so
            ' "#0.00" leaves "00", which is 2.
            NumStr2 = Decimals.Substring(3)
            If NumStr2.Length < MaxLength Then Decimals = Decimals + "0"
        Else
            Decimals = "#0.0" 'With Integer values there are decimals allowed
        End If
    End Sub
    Private Sub LessDecimalBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessDecimalBTN.Click
        Dim NumStr As String
        NumStr = Number.NumericValueLBL.Text
        ' A value with no separator has no decimals to remove.
        If NumStr.IndexOfAny(New Char() {".", ","}) = -1 Then Exit Sub
        If Decimals.Length > 3 Then Decimals = Decimals.Remove(Decimals.Length - 1)
    End Sub

    Private Sub CheckDecimals()
        'Changes format of decimal places (2 decimal only for up to 99
        Dim NumStr As String = String.Empty
        ' Only the four-decimal format is checked. Pos = 2 means two integer digits, as in
        ' "12.3456", which is cut to three decimals to stay within five digits.
        If String.Compare(Decimals, "#0.0000") = 0 Then
            If Number.NumericValueLBL.Text.Chars(0) = "-" Then
                NumStr = Number.NumericValueLBL.Text.Substring(1)
            Else : NumStr = Number.NumericValueLBL.Text
            End If
            Dim Pos As Integer = NumStr.LastIndexOfAny(New Char() {".", ","})
            If Pos = 2 Then
                Decimals = "#0.000"
            End If
        End If
    End Sub

#End Region

    Public Function SendSerialCommand(ByVal Command As String) As String
        Dim RetStr As String
        Dim BytesWritten As Int32 = 0
        Dim BytesToRead As Int32 = 0
        Dim BytesSent As Int32 = 0

        ' The exchange is "*COMMAND:" (9 chars), a wait, a drain of the reply, then the real
        ' command and its reply. Only the second reply is returned. Each step sleeps 75 ms, so one
        ' call blocks the UI thread for about 300 ms. FT_Status is overwritten each time, so only
        ' the last status survives.
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*COMMAND:", 9, BytesWritten)
        System.Threading.Thread.Sleep(75)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, BytesToRead)
        ' The buffer is sized to the bytes queued; with nothing queued an empty string comes back.
        RetStr = Space(BytesToRead)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, RetStr, BytesToRead, BytesSent)
        System.Threading.Thread.Sleep(75)

        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, Command, Command.Length, BytesWritten)
        System.Threading.Thread.Sleep(75)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, BytesToRead)
        RetStr = Space(BytesToRead)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, RetStr, BytesToRead, BytesSent)
        System.Threading.Thread.Sleep(75)

        Return RetStr
    End Function
    Public Sub StartReadingData(ByVal InitAlgo3Flag As Boolean)

        TimerAcquisition.Enabled = True
        PcPlugV2Samples1.StartReading(InitAlgo3Flag)

    End Sub

#Region "--> Lambda Selection  from this line"

    Public Sub StopReadingData()

        PcPlugV2Samples1.StopReading()       'Interrupt collecting samples to change settings
        TimerAcquisition.Enabled = False
    End Sub
    Private Sub SetLambdaSlideMenu()
        'Thid Sub reads Calibration Points stored in CS7 of EEPROM (GALILEO Standard) and fill the Fixed 
        'Lambda Button Array and UserLambdaTextbox. This way the user has got an immediat visual reference
        'for the span of ark that he could select right now

        Dim LambdaCount As Integer = 0


        ' KEFUN 9 selects the POWER-meter table; any other value uses LambdaCoeffArray, where
        ' column 0 is the wavelength and column 1 the coefficient.
        If PcPlugV2EEPROM1.KEFUN <> 9 Then   'Controls are for standard version

            ' Rows up to the first zero coefficient (at most rows 0 to 13) are interpolation
            ' points. Later non-zero rows are fixed lambdas. The inner While moves i to 16, which
            ' also ends this For loop.
            For i As Integer = 0 To 16       'Scroll table containing Lambda CalibrationPoints
                If LambdaCoeffArray(i, 1) = 0 Or i > 13 Then   'if 0 encounter end of valid array
                    If i > 0 Then InterpolationLambdaMax = LambdaCoeffArray(i - 1, 0)   'read interpolation maximum lambda
                    ' The loop stops at 16, so row 16 is never offered as a fixed lambda. Only the
                    ' first four fixed lambdas are stored in the settings.
                    While i < 16
                        If LambdaCoeffArray(i, 1) <> 0 Then
                            FixedLambdaBTN_Array(LambdaCount).Text = LambdaCoeffArray(i, 0) 'fill in fixed lambda buttons
                            FixedLambdaBTN_Array(LambdaCount).Enabled = True
                            LambdaCount = LambdaCount + 1

                            Select Case LambdaCount - 1
                                Case 0
                                    plus2formSettings.FixedLambda1 = LambdaCoeffArray(i, 0)
                                Case 1
                                    plus2formSettings.FixedLambda2 = LambdaCoeffArray(i, 0)
                                Case 2
                                    plus2formSettings.FixedLambda3 = LambdaCoeffArray(i, 0)
                                Case 3
                                    plus2formSettings.FixedLambda4 = LambdaCoeffArray(i, 0)
                            End Select

                        End If
                        i = i + 1
                    End While
                End If

                ' 99999 acts as the "not yet set" marker, so the field must hold it before this
                ' sub runs; the first row read then becomes the minimum.
                If InterpolationLambdaMin = 99999 And i < 16 Then InterpolationLambdaMin = LambdaCoeffArray(i, 0) 'read interpolation minimum lambda
            Next

            ' If no interpolation row was found, the interpolation editing range is not shown.
            If InterpolationLambdaMin <> 99999 Then
                EditLambdaForm.EditLambdaLBL.Text = "Edit Lambda from " & InterpolationLambdaMin & "nm to " & InterpolationLambdaMax & "nm"
                EditLambdaForm.EditLambdaLBL.Visible = True
                EditLambdaForm.Limit_Min = InterpolationLambdaMin
                EditLambdaForm.Limit_Max = InterpolationLambdaMax
                EditLambdaForm.EditUserLambdaBTN1.Enabled = True
                EditLambdaForm.EditUserLambdaBTN2.Enabled = True
                EditLambdaForm.EditUserLambdaBTN3.Enabled = True
                EditLambdaForm.EditUserLambdaBTN4.Enabled = True
                EditLambdaForm.EditUserLambdaBTN5.Enabled = True
                EditLambdaForm.EditUserLambdaBTN6.Enabled = True
            End If
        End If

        If PcPlugV2EEPROM1.KEFUN = 9 Then 'Controls are for POWER meter, no interpolation
            EditLambdaForm.EditLambdaLBL.Text = "Edit Lambda from " & PcPlugV2EEPROM1.PDLIN & " nm to " & PcPlugV2EEPROM1.PDLFI & " nm"
            EditLambdaForm.Limit_Min = PcPlugV2EEPROM1.PDLIN
            EditLambdaForm.Limit_Max = PcPlugV2EEPROM1.PDLFI
            EditLambdaForm.EditUserLambdaBTN1.Enabled = True
            EditLambdaForm.EditUserLambdaBTN2.Enabled = True
            EditLambdaForm.EditUserLambdaBTN3.Enabled = True
            EditLambdaForm.EditUserLambdaBTN4.Enabled = True
            EditLambdaForm.EditUserLambdaBTN5.Enabled = True
            EditLambdaForm.EditUserLambdaBTN6.Enabled = True
        End If


        ' This lets the form repaint the updated buttons straight away.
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


    ''' <summary>
    ''' Any exception, such as non-numeric text or a value beyond Int16, is swallowed after the
    ''' labels are set. The labels can then show a wavelength whose coefficient was never applied.
    ''' </summary>
    Private Sub LambdaTextChanged(ByVal LambdaValue As String)
        Try
            LambdaLBL.Text = LambdaValue + "nm"
            LambdaTXT.Text = "Wavelength: " & LambdaValue & "nm"
            LambdaSelected(Convert.ToInt16(LambdaValue))

        Catch ex As Exception

        End Try

    End Sub
    'This sub read on EEPROM table containing calibration points for actual selected Lambda, 
    'creates a linear interpolation and extrapolation (if defined) function to calculates
    'Lambda scale factor for every wavelengths
    Private Sub LambdaSelected(ByVal Lambda As Int32)
        Dim LambdaTextChanged As Int32
        ' "0nm" means no wavelength is chosen, and the panel turns red to show it.
        LambdaTextChanged = String.Compare(LambdaLBL.Text, "0nm")
        If LambdaTextChanged = 0 Then         'show if a wavelength is selected
            CustomPanel4.BackColor = Color.Red
            CustomPanel4.BackColor2 = Color.Red
            LambdaTXT.BackColor = Color.Red
            CustomPanel4.Invalidate()
        Else
            CustomPanel4.BackColor = Color.LightSteelBlue
            CustomPanel4.BackColor2 = Color.LightSteelBlue
            LambdaTXT.BackColor = Color.LightSteelBlue
            CustomPanel4.Invalidate()
        End If

        'Select Lambda coefficients (for wavelength calibration). 3 variables -  X1, X2, Y1, Y2 - are used 
        'to calculate coefficients (X1,Y1) and (X2,Y2) correspond to two points to be interpolated. So if the 
        'selected lambda is between X1,X2 an interpolation is done, if the Lambda is higher/lower than all calibration points 
        'and an extrapolation is selected then the coefficients for the two higher/lower lambda are used; otherwise
        'if extrapolation is not allowed a fixed value for coefficient is used.
        'In case of VL-XI wavelengths, the extrapolation or interpolation is selected automatically depending if the
        'Lambda is between MIN-MAX lambda available for interpolation (the one in the solder jumper w-w+Dw) or not. Example
        ' MIN=400nm MAX=600nm W-DW=440nm W+DW= 480nm
        ' if Lambda = 455nm is inside the range 400-600 and include the values in w-Dw to w+Dw so it is an INTERPOLATION
        ' if Lambda = 550nm is inside the range 400-600 but outside the values between w-Dw to w+Dw so it is an EXTRAPOLATION
        ' in case of POWER meters, there is a bit different because no MAX-MIN lambda; if lambda is
        ' between two lambda it is interpolated, if is outside the first or the last lambda it is extrapolated; 
        'NOTE: every change o Lambda has to be passed also to Samples module to correct for lambda scale factor

        plus2formSettings.SelectedLambda = Lambda

        If PcPlugV2EEPROM1.KEFUN <> 9 Then 'Controls are for standard versions
            If Lambda <= InterpolationLambdaMax And Lambda >= InterpolationLambdaMin Then   'INTERPOLATION AREA

                Dim X, X1, X2, Y1, Y2 As Double
                Dim W As Integer
                ' The first row with a wavelength above Lambda gives X2, and the row before it
                ' gives X1.
                For W = 0 To 16 'Scroll table containing Lambda CalibrationPoints
                    If LambdaCoeffArray(W, 1) <> 0 Or W < 13 Then
                        If LambdaCoeffArray(W, 0) > Lambda Then  'Creates new Coeffieient range for LambdaCoeffNow based on Lambda
                            X = Lambda
                            X1 = LambdaCoeffArray(W - 1, 0)
                            X2 = LambdaCoeffArray(W, 0)
                            Y1 = LambdaCoeffArray(W - 1, 1)
                            Y2 = LambdaCoeffArray(W, 1)

                            Dim LambdaCoeffNow As Double
                            ' This is two-point linear interpolation. For example, with X1 = 400,
                            ' Y1 = 1000, X2 = 600, Y2 = 1200 and X = 500: 0.5 × 1000 − (−0.5) ×
                            ' 1200 = 1100.
                            LambdaCoeffNow = (X - X2) / (X1 - X2) * Y1 - (X - X1) / (X1 - X2) * Y2
                            PcPlugV2Samples1.SpectralCoeff = LambdaCoeffNow
                            Exit For
                        End If
                    End If
                Next

            Else : 'EXTRAPOLATION AREA

                Dim M As Integer
                For M = 0 To 15 'Scroll table containing Lambda CalibrationPoints
                    ' Outside the interpolation range only an exact table wavelength sets a
                    ' coefficient. Any other Lambda leaves SpectralCoeff at its previous value.
                    If LambdaCoeffArray(M, 0) = Lambda Then  'Creates new Coeffieient range for LambdaCoeffNow based on Lambda
                        PcPlugV2Samples1.SpectralCoeff = LambdaCoeffArray(M, 1)
                        Exit For
                    End If
                Next
            End If
        Else
            Dim J As Integer
            ' The PD table needs at least two rows. A Lambda above the last row finds no row at or
            ' above it, so the coefficient is left unchanged.
            For J = 0 To howmanyPDlambdas Step 1
                If LambdaCoeffArrayPD(J, 1) <> 0 Or J < howmanyPDlambdas Then
                    If LambdaCoeffArrayPD(J, 0) >= Lambda Then  'Creates new Coeffieient range for LambdaCoeffNow based on Lambda
                        Dim X, X1, X2, Y1, Y2 As Double
                        ' Below the first point, the first two rows are used, which extends the
                        ' first segment.
                        If J = 0 Then 'first lambda in the table: the next one is used to extrapolate (no interpolation here)
                            X = Lambda
                            X1 = LambdaCoeffArrayPD(0, 0)
                            X2 = LambdaCoeffArrayPD(1, 0)
                            Y1 = LambdaCoeffArrayPD(0, 1)
                            Y2 = LambdaCoeffArrayPD(1, 1)
                        Else                  'in all other cases just look for the range where the selected lambda fits
                            X = Lambda
                            X1 = LambdaCoeffArrayPD(J - 1, 0)
                            X2 = LambdaCoeffArrayPD(J, 0)
                            Y1 = LambdaCoeffArrayPD(J - 1, 1)
                            Y2 = LambdaCoeffArrayPD(J, 1)
                        End If

                        Dim LambdaCoeffNow As Double
                        LambdaCoeffNow = (X - X2) / (X1 - X2) * Y1 - (X - X1) / (X1 - X2) * Y2
                        ' PD coefficients are stored as integers scaled by 1000, so 1234 becomes
                        ' 1.234.
                        PcPlugV2Samples1.SpectralCoeff = LambdaCoeffNow / 1000
                        Exit For
                    End If
                End If
            Next

        End If

    End Sub

    Private Sub SelectLambdaBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectLambdaBTN.Click
        ' This is modal, so the main form waits until the editor is closed.
        EditLambdaForm.ShowDialog()
    End Sub


#End Region


End Class
