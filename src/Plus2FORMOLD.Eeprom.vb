' Runs the form's data logging, statistics, wavelength selection, sensor-memory display and
' screenshot features. Logging and statistics each pair a start method with a stop method: the
' start method locks the setup controls only when the underlying control's Save returns True, the
' stop method unlocks them, and a timer blinks a status label while saving runs. ReadEEPROM lists
' the head's stored parameters in a grid table and copies them into the sample processor. It also
' loads the six wavelength coefficients, which SetLambdaSlideMenu and LambdaSelected both index 0
' to 5 in the same order. HeadName, which ReadEEPROM sets, is passed to both save calls.
Imports System.ComponentModel
Imports CustomPanelControl

Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form


    Public Sub StartLogging(ByVal LoggingSampleRate As Integer, ByVal TimedLogDuration As Integer)
        ' The sample rate is set before Save so the new rate is in place when saving begins.
        DataLogging1.SampleRate = LoggingSampleRate
        Dim LambdaValue As String = LambdaLBL.Text
        Dim LoggingSave = DataLogging1.Save(HeadName, HeadSerial, LambdaValue)
        ' Save returning False leaves every control and flag unchanged, so the form stays in its
        ' idle state and the button keeps its idle text.
        If LoggingSave Then
            ' TimedLogDuration is used only when the timed box is checked; otherwise the flag is
            ' cleared so an earlier timed run cannot carry over.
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
            ' The button's text records the logging state, which is why StopLogging puts "SAVE..."
            ' back.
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
        ' The timed-duration boxes come back only if timed logging is still checked, matching how
        ' the checkbox gates them while idle.
        TDLogHoursTXT.Enabled = LogTimedCHBX.Checked
        TDLogMinutesTXT.Enabled = LogTimedCHBX.Checked
        TDLogSecondsTXT.Enabled = LogTimedCHBX.Checked
        SaveLogBTN.Text = "SAVE..."
        SavingLogBlinkingTimer.Enabled = False
        LogTimedCHBX.Enabled = True
        ' The colour is reset because blinking may stop on the highlighted colour, and the label
        ' would show that colour the next time it appears.
        LogSavingLBL.BackColor = SystemColors.Control
        LogSavingLBL.Visible = False
    End Sub


    Private Sub SavingLogBlinkingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingLogBlinkingTimer.Tick
        ' Each tick swaps between the two colours, so the blink period is twice the timer
        ' interval.
        If LogSavingLBL.BackColor = Color.LightSteelBlue Then
            LogSavingLBL.BackColor = SystemColors.Control
        Else
            LogSavingLBL.BackColor = Color.LightSteelBlue
        End If
    End Sub

    Private Sub TimedLogStopped()
        ' PerformClick raises the save-log button's Click event, so the end of a timed run goes
        ' through the same path as a user pressing STOP.
        SaveLogBTN.PerformClick()
        ' Ticking the graph's Freeze box keeps the finished timed run on screen.
        TrendGraph.Freeze_CHBX.CheckState = CheckState.Checked
    End Sub


    Private Sub SetGraphForTimedLog(ByVal Timedduration As Integer)
        TrendGraph.SetGraphForTimedLog(Timedduration)
    End Sub


#Region "Statistics"

    Private Sub StatDuration_CTRLS_Array_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StatHoursTXT.KeyPress, StatMinTXT.KeyPress, StatSecTXT.KeyPress

        ' Digits pass through unchanged. Control keys other than Enter, such as Backspace, also
        ' pass. Every other printable key is discarded.
        If Not IsNumeric(e.KeyChar) Then
            If Char.IsControl(e.KeyChar) Then
                ' Enter commits the three boxes. The duration is recalculated and pushed to the
                ' statistics control, and the key is swallowed so it causes no beep or further
                ' handling.
                If e.KeyChar = Chr(&HD) Then
                    CalcStatDuration()
                    ChangeStatDuration(StatDuration)
                    e.Handled = True
                End If
            Else
                e.Handled = True
                ' Focus is returned to the box that got the rejected key.
                sender.focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts the three boxes to seconds. Example: 1 h, 2 min, 125 s carries to 1 h, 4 min, 5 s,
    ''' giving 3600 + 240 + 5 = 3845. An empty box counts as zero. A value outside Int16 range
    ''' makes Convert.ToInt16 throw.
    ''' </summary>
    Private Sub CalcStatDuration()
        Dim StatSec As Integer
        Dim StatMin As Integer
        Dim StatHours As Integer

        ' Val reads leading digits and ignores the rest, so "12abc" becomes 12.
        StatSec = Convert.ToInt16(Val(StatSecTXT.Text))
        StatMin = Convert.ToInt16(Val(StatMinTXT.Text))
        StatHours = Convert.ToInt16(Val(StatHoursTXT.Text))

        ' A value of exactly 60 is not above 60, so it is not carried. For example, 0 h, 0 min, 60
        ' s stays as typed and gives 60.
        If StatSec > 60 Then
            StatMin = StatMin + Int(StatSec / 60)
            StatSec = StatSec Mod (60)
            ' The carried values are written back with at least two digits, so 5 shows as "05".
            StatMinTXT.Text = StatMin.ToString("#00")
            StatSecTXT.Text = StatSec.ToString("#00")
        End If

        If StatMin > 60 Then
            StatHours = StatHours + Int(StatMin / 60)
            StatMin = StatMin Mod (60)
            StatHoursTXT.Text = StatHours.ToString("#00")
            StatMinTXT.Text = StatMin.ToString("#00")
            StatSecTXT.Text = StatSec.ToString("#00")
        End If

        ' For example, 2 h, 30 min, 15 s gives 7200 + 1800 + 15 = 9015 seconds.
        StatDuration = StatHours * 3600 + StatMin * 60 + StatSec

    End Sub


    Private Sub StatModeCMB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatModeCMB.SelectedIndexChanged

        Dim CBSelection As String

        ' The combo's display text selects the mode.
        CBSelection = StatModeCMB.SelectedItem.ToString


        ' Text that matches none of the four cases leaves the mode unchanged, but the duration
        ' below is still recomputed and applied.
        Select Case CBSelection

            Case "Off"
                ChangeStatMode(0)

            Case "Continuos"
                ChangeStatMode(1)

            Case "Repeated"
                ChangeStatMode(2)

            Case "Single"
                ChangeStatMode(3)

        End Select

        ' Reapplying the duration resets the statistics display and values, so every mode change
        ' starts the statistics afresh.
        CalcStatDuration()
        ChangeStatDuration(StatDuration)

    End Sub

    Private Sub ResetStatBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetStatBTN.Click
        ' Reset is done by reapplying the current boxes, because ChangeStatDuration clears both
        ' the display and the stored values.
        CalcStatDuration()
        ChangeStatDuration(StatDuration)

    End Sub

    Private Sub StatSaveBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatSaveBTN.Click

        ' The button's own text holds the state: "SAVE..." starts saving, and any other text, such
        ' as "STOP", stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            SaveStat()
        Else
            StopSaveStat()
        End If

    End Sub

    Public Sub ChangeStatDuration(ByVal Duration As Integer)
        ' The field is kept in sync with the control so later calls of CalcStatDuration and this
        ' method agree on the active duration.
        StatDuration = Duration
        StatisticsCTRL1.StatisticDuration = StatDuration
        StatisticsCTRL1.ResetDisplay()
        StatisticsCTRL1.ResetValues()

    End Sub

    Public Sub ChangeStatMode(ByVal Mode As Integer)
        StatMode = Mode
        StatisticsCTRL1.StatisticMode = StatMode

        ' Mode 0 is the "Off" entry, in which statistics cannot be saved.
        If Mode = 0 Then
            StatSaveBTN.Enabled = False
        Else
            StatSaveBTN.Enabled = True
        End If

    End Sub

    Public Sub SaveStat()
        Dim LambdaValue As String = LambdaLBL.Text
        Dim StatisticSave = StatisticsCTRL1.Save(HeadName, HeadSerial, LambdaValue)

        ' Only a successful Save locks the duration boxes and the mode combo, so neither can
        ' change while a file is being written.
        If StatisticSave Then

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


        ' Saving is stopped before the controls are unlocked. StatisticsCTRL1.StopSaving takes the
        ' same False argument that StopLogging passes to DataLogging1.StopSave.
        StatisticsCTRL1.StopSaving(False)

        StatHoursTXT.Enabled = True
        StatMinTXT.Enabled = True
        StatSecTXT.Enabled = True
        StatModeCMB.Enabled = True
        StatSaveBTN.Text = "SAVE..."
        SavingStatBlinkingTimer.Enabled = False
        ' The label is set to Control here, so the first tick of the next save turns it green.
        StatSavingLBL.BackColor = SystemColors.Control
        ToolStripSeparator4.Visible = False
        StatSavingLBL.Visible = False

    End Sub

    Private Sub SavingStatBlinking_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavingStatBlinkingTimer.Tick

        ' Any colour other than Control counts as the highlighted state and switches back to
        ' Control.
        If StatSavingLBL.BackColor = SystemColors.Control Then
            StatSavingLBL.BackColor = Color.LimeGreen
        Else
            StatSavingLBL.BackColor = SystemColors.Control
        End If

    End Sub

    Public Sub SaveFileStatDir(ByVal FileStatisticDirectory As String)
        _SaveStatDir = FileStatisticDirectory
    End Sub

#End Region

#Region "EEPROM"

    Public Function SendSerialCommand(ByVal Command As String) As String

        Dim ByteWritten As Integer
        Dim ByteAvailable As Integer
        Dim ReadingBuffer As String
        Dim ByteRead As Int32

        ' The D2XX sequence is write, wait 50 ms, read and discard whatever is queued. It runs
        ' twice with the "*COMMAND:" prefix before the real command is sent.
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*COMMAND:", 9, ByteWritten)
        System.Threading.Thread.Sleep(50)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, ByteAvailable)
        ' The buffer is sized to exactly the queued byte count. If nothing has arrived it is
        ' empty, and an empty string is what gets returned.
        ReadingBuffer = Space(ByteAvailable)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, ReadingBuffer, ByteAvailable, ByteRead)
        System.Threading.Thread.Sleep(50)

        ' FT_Status is overwritten by every call, so after the method returns it holds only the
        ' status of the last read.
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, "*COMMAND:", 9, ByteWritten)
        System.Threading.Thread.Sleep(50)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, ByteAvailable)
        ReadingBuffer = Space(ByteAvailable)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, ReadingBuffer, ByteAvailable, ByteRead)
        System.Threading.Thread.Sleep(50)

        ' Only bytes that arrive within 50 ms of the command are read. The whole exchange blocks
        ' the calling thread for about 300 ms.
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, Command, Command.Length, ByteWritten)
        System.Threading.Thread.Sleep(50)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, ByteAvailable)
        ReadingBuffer = Space(ByteAvailable)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, ReadingBuffer, ByteAvailable, ByteRead)
        System.Threading.Thread.Sleep(50)

        Return ReadingBuffer

    End Function

    Public Sub StartReadingData(ByVal InitAlgo3Flag As Boolean)
        ' The acquisition timer runs for the whole reading period. It is enabled before reading
        ' starts, and StopReadingData disables it only after reading has stopped.
        TimerAcquisition.Enabled = True
        Plus2Samples1OLD.StartReading(InitAlgo3Flag)
    End Sub

    Public Sub StopReadingData()
        Plus2Samples1OLD.StopReading()
        TimerAcquisition.Enabled = False
    End Sub

    ''' <summary>
    ''' Each wavelength button is enabled when its coefficient is nonzero. None is disabled here, so
    ''' a button enabled by an earlier read stays enabled. LambdaCoeffArray must hold at least six
    ''' entries.
    ''' </summary>
    Private Sub SetLambdaSlideMenu()
        If LambdaCoeffArray(0) <> 0 Then     'correction factor CO2
            EditLambdaFormOLD.CO2_BTN.Enabled = True
        End If

        If LambdaCoeffArray(1) <> 0 Then     'correction factor ERB
            EditLambdaFormOLD.Erb_BTN.Enabled = True
        End If

        If LambdaCoeffArray(2) <> 0 Then     'correction factor YAG
            EditLambdaFormOLD.YAG_BTN.Enabled = True
        End If

        If LambdaCoeffArray(3) <> 0 Then     'correction factor LD
            EditLambdaFormOLD.LD_BTN.Enabled = True
        End If

        If LambdaCoeffArray(4) <> 0 Then     'correction factor VIS
            EditLambdaFormOLD.VIS_BTN.Enabled = True
        End If

        If LambdaCoeffArray(5) <> 0 Then     'correction factor EXC
            EditLambdaFormOLD.EXC_BTN.Enabled = True
        End If
    End Sub

    Private Sub SelectLambdaBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectLambdaBTN.Click
        EditLambdaFormOLD.ShowDialog()

    End Sub


#End Region

#Region "Lambda_NOT_USER"

    Private Sub LambdaTextChanged(ByVal LambdaValue As String)
        ' Any exception from setting the label or from LambdaSelected is swallowed, so a failed
        ' selection leaves the form as far as it got.
        Try

            LambdaLBL.Text = LambdaValue

            Call LambdaSelected(LambdaValue)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LambdaSelected(ByVal Lambda As String)

        ' The check reads the label, which LambdaTextChanged has just set to the same value as
        ' Lambda. "0" turns the panel and text red; any other value turns them light steel blue.
        If String.Compare(LambdaLBL.Text, "0") = 0 Then
            CustomPanel4.BackColor = Color.Red
            CustomPanel4.BackColor2 = Color.Red
            LambdaTXT.BackColor = Color.Red
            ' Invalidate makes the custom panel repaint with both of its new colours.
            CustomPanel4.Invalidate()
        Else
            CustomPanel4.BackColor = Color.LightSteelBlue
            CustomPanel4.BackColor2 = Color.LightSteelBlue
            LambdaTXT.BackColor = Color.LightSteelBlue
            CustomPanel4.Invalidate()
        End If

        ' Names that match none of the six cases leave SpectralCoeff at its previous value, but
        ' the caption and the stored setting below still change.
        If String.Compare(Lambda, "CO2") = 0 Then
            Plus2Samples1OLD.SpectralCoeff = LambdaCoeffArray(0)
        End If

        If String.Compare(Lambda, "ERB") = 0 Then
            Plus2Samples1OLD.SpectralCoeff = LambdaCoeffArray(1)
        End If

        If String.Compare(Lambda, "YAG") = 0 Then
            Plus2Samples1OLD.SpectralCoeff = LambdaCoeffArray(2)
        End If

        If String.Compare(Lambda, "LD") = 0 Then
            Plus2Samples1OLD.SpectralCoeff = LambdaCoeffArray(3)
        End If

        If String.Compare(Lambda, "VIS") = 0 Then
            Plus2Samples1OLD.SpectralCoeff = LambdaCoeffArray(4)
        End If

        If String.Compare(Lambda, "EXC") = 0 Then
            Plus2Samples1OLD.SpectralCoeff = LambdaCoeffArray(5)
        End If

        LambdaTXT.Text = "Wavelength: " + Lambda
        ' The selected name is stored in the settings object, whether or not it matched a known
        ' wavelength.
        plus2formSettings.SelectedLambda = Lambda

    End Sub



#End Region

#Region "Lambda_USER"

    Private Sub USerLambdaAdded(ByVal UserLambda As String)

    End Sub


#End Region

#Region "EEPROM READ"


    Public Sub ReadEEPROM()

        ' The wait cursor stays until the end of the method. An exception along the way would
        ' leave it set.
        Me.Cursor = Cursors.WaitCursor
        Dim eepromTable As New DataTable
        Dim dataColParam As DataColumn = eepromTable.Columns.Add("PARAMETRO", GetType(String))
        Dim dataColDescrizione As DataColumn = eepromTable.Columns.Add("DESCRIZIONE", GetType(String))
        Dim dataColValore As DataColumn = eepromTable.Columns.Add("VALORE", GetType(String))
        ' Only the value column stays editable in the grid; the name and description columns are
        ' read-only.
        dataColParam.ReadOnly = True
        dataColDescrizione.ReadOnly = True

        'Nome testa
        eepromTable.Rows.Add(New Object() {"HEADN", "Nome Testa", Plus2EEPROMOLD1.HEADN})
        ' HeadName is the value that StartLogging and SaveStat pass to their Save calls.
        HeadName = Plus2EEPROMOLD1.HEADN
        ' Invoke runs the update on the form's thread, and when already on that thread it runs
        ' straight away. Each row advances the progress bar once.
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'kefun
        Dim kefun As Int32 = CInt(Plus2EEPROMOLD1.KEFUN)
        Dim kefun_string As String = String.Empty
        ' KEFUN values outside 0 to 9 fall through every case and show as an empty string.
        Select Case kefun
            Case 0
                kefun_string = "PM"
            Case 1
                kefun_string = "FIT"
            Case 2
                kefun_string = "ENERGIA"
            Case 3
                kefun_string = "PM+ENERGIA"
            Case 4
                kefun_string = "FIT+ENERGIA"
            Case 5
                kefun_string = "PM New"
            Case 6
                kefun_string = "PM New + ENERGIA Single Shot"
            Case 7
                kefun_string = "FIT New"
            Case 8
                kefun_string = "FIT New + ENERGIA Single Shot"
            Case 9
                kefun_string = "PD"
        End Select
        eepromTable.Rows.Add(New Object() {"KEFUN", "Chiave definizione funzionalità software", kefun_string})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'visca
        eepromTable.Rows.Add(New Object() {"VISCA", "Visualizzazione & Scala", Plus2EEPROMOLD1.VISCA.ToString("#0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'termi
        If String.Compare(Plus2EEPROMOLD1.TERMI, "0") = 0 Then
            Termi = False
            eepromTable.Rows.Add(New Object() {"TERMI", "Presenza termistore", "NO"})
        Else
            Termi = True
            eepromTable.Rows.Add(New Object() {"TERMI", "Presenza termistore", "SI"})
        End If
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'wsens
        eepromTable.Rows.Add(New Object() {"WSENS", "Sensibilità sensore in mV/W", Plus2EEPROMOLD1.WSENS.ToString()})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'opdac
        eepromTable.Rows.Add(New Object() {"OPDAC", "Output DAC in mV/W", Plus2EEPROMOLD1.OPDAC.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'pmsew 
        eepromTable.Rows.Add(New Object() {"PMSEW", "Potenza massima=nominale sensore", Plus2EEPROMOLD1.PMSEW.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'fsdac
        eepromTable.Rows.Add(New Object() {"FSDAC", "Fondoscala DAC in W", Plus2EEPROMOLD1.FSDAC.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'fssch
        eepromTable.Rows.Add(New Object() {"FSSCH", "Fondoscala scheda in W", Plus2EEPROMOLD1.FSSCH.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'kderp 
        eepromTable.Rows.Add(New Object() {"KDERP", "Primo parametro accelerazione potenza", Plus2EEPROMOLD1.KDERP.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'hrapp 
        eepromTable.Rows.Add(New Object() {"HRAPP", "Secondo parametro accelerazione potenza", Plus2EEPROMOLD1.HRAPP.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'pnomw
        eepromTable.Rows.Add(New Object() {"PNOMW", "Potenza nominale=massima sensore in W", Plus2EEPROMOLD1.PNOMW.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'fsdac
        eepromTable.Rows.Add(New Object() {"FSDAC", "Fondo scala ADC in W", Plus2EEPROMOLD1.FSDAC.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'enomj
        eepromTable.Rows.Add(New Object() {"ENOMJ", "Energia nominale=massima sensore in J", Plus2EEPROMOLD1.ENOMJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'jsens
        eepromTable.Rows.Add(New Object() {"JSENS", "Sensibilità sensore in energia in mV/J", Plus2EEPROMOLD1.JSENS.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'odacj
        eepromTable.Rows.Add(New Object() {"ODACJ", "Output DAC in mV/J", Plus2EEPROMOLD1.ODACJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'emsej
        eepromTable.Rows.Add(New Object() {"EMSEJ", "Energia massima=nominale sensore in J", Plus2EEPROMOLD1.EMSEJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'fsdaj
        eepromTable.Rows.Add(New Object() {"FSDAJ", "Fondoscala DAC in J", Plus2EEPROMOLD1.FSDAJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'fsadj
        eepromTable.Rows.Add(New Object() {"FSADJ", "Fondoscala ADC in J", Plus2EEPROMOLD1.FSADJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'fsscj 
        eepromTable.Rows.Add(New Object() {"FSSCJ", "Fondoscala scheda in J", Plus2EEPROMOLD1.FSSCJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'KDERE
        eepromTable.Rows.Add(New Object() {"KDERE", "Primo parametro accelerazione energia", Plus2EEPROMOLD1.KDERE.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'hrape 
        eepromTable.Rows.Add(New Object() {"HRAPE", "Secondo parametro accelerazione energia", Plus2EEPROMOLD1.HRAPE.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'sthej
        eepromTable.Rows.Add(New Object() {"STHEJ", "Soglia START per energia in J", Plus2EEPROMOLD1.STHEJ.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'hofte
        eepromTable.Rows.Add(New Object() {"HOFTE", "Tempo inibizione in s per energia", Plus2EEPROMOLD1.HOFTE.ToString("#0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cotea
        eepromTable.Rows.Add(New Object() {"COTEA", "Coefficiente di correzione della temperatura A", Plus2EEPROMOLD1.COTEA.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'coteb
        eepromTable.Rows.Add(New Object() {"COTEB", "Coefficiente di correzione della temperatura B", Plus2EEPROMOLD1.COTEB.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'hoftf 
        eepromTable.Rows.Add(New Object() {"HOFTF", "Tempo di inibizione in s per FIT", Plus2EEPROMOLD1.HOFTF.ToString("#0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'sthfw
        eepromTable.Rows.Add(New Object() {"STHFW", "Soglia di START in W per FIT", Plus2EEPROMOLD1.STHFW.ToString("#0.000")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'wtfit
        eepromTable.Rows.Add(New Object() {"WTFIT", "Tempo di attesa dopo start prima della misura FIT", Plus2EEPROMOLD1.WTFIT.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'mtfit
        eepromTable.Rows.Add(New Object() {"MTFIT", "Tempo di misura FIT", Plus2EEPROMOLD1.MTFIT.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cfco2
        eepromTable.Rows.Add(New Object() {"CFCO2", "Spectral correction factor CO2", Plus2EEPROMOLD1.CFCO2.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cferb
        eepromTable.Rows.Add(New Object() {"CFERB", "Spectral correction factor ERB", Plus2EEPROMOLD1.CFERB.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cfyag 
        eepromTable.Rows.Add(New Object() {"CFYAG", "Spectral correction factor YAG", Plus2EEPROMOLD1.CFYAG.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cfld
        eepromTable.Rows.Add(New Object() {"CFLD", "Spectral correction factor LD", Plus2EEPROMOLD1.CFLD.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cfvis
        eepromTable.Rows.Add(New Object() {"CFVIS", "Spectral correction factor VIS", Plus2EEPROMOLD1.CFVIS.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        'cfexc 
        eepromTable.Rows.Add(New Object() {"CFEXC", "Spectral correction factor EXC", Plus2EEPROMOLD1.CFEXC.ToString("#0.0")})
        Me.Invoke(Sub() UpdateEEPROMProgressBar())

        ' This first grid setup is repeated and extended below once the button column is added.
        Me.EEPROMForm.DataGridView1.DataSource = eepromTable
        Me.EEPROMForm.DataGridView1.Columns(0).Width = 100
        Me.EEPROMForm.DataGridView1.Columns(1).Width = 250
        Me.EEPROMForm.DataGridView1.Columns(2).Width = 100
        Me.EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        Me.EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
        ' The read flag is raised before the values below are copied into the sample processor.
        Plus2EEPROMOLD1.EEPROMRead = True
        ' These assignments give the sample processor its sensitivities, thresholds, inhibit
        ' times, fit timings and temperature coefficients straight from the stored values. The
        ' table above holds only formatted text copies of them.
        Plus2Samples1OLD.PowerSensibility = Plus2EEPROMOLD1.WSENS
        Plus2Samples1OLD.EnergySensibility = Plus2EEPROMOLD1.JSENS
        Plus2Samples1OLD.EnergyThreshold = Plus2EEPROMOLD1.STHEJ
        Plus2Samples1OLD.KDERP = Plus2EEPROMOLD1.KDERP
        Plus2Samples1OLD.HRAPP = Plus2EEPROMOLD1.HRAPP
        Plus2Samples1OLD.KDERE = Plus2EEPROMOLD1.KDERE
        Plus2Samples1OLD.HRAPE = Plus2EEPROMOLD1.HRAPE
        Plus2Samples1OLD.FSSCH = Plus2EEPROMOLD1.FSSCH
        Plus2Samples1OLD.EnergyInibitTime = Plus2EEPROMOLD1.HOFTE
        Plus2Samples1OLD.COTEA = Plus2EEPROMOLD1.COTEA
        Plus2Samples1OLD.COTEB = Plus2EEPROMOLD1.COTEB
        Plus2Samples1OLD.FITThreshold = Plus2EEPROMOLD1.STHFW
        Plus2Samples1OLD.FITInibitTime = Plus2EEPROMOLD1.HOFTF
        Plus2Samples1OLD.FITWaitForMeas = Plus2EEPROMOLD1.WTFIT
        Plus2Samples1OLD.FITMeasureTime = Plus2EEPROMOLD1.MTFIT
        Plus2Samples1OLD.FullScalePower = Plus2EEPROMOLD1.PNOMW

        ' The coefficient array is replaced before SetLambdaSlideMenu runs, because that method
        ' reads it.
        LambdaCoeffArray = Plus2EEPROMOLD1.LambdaCoefficients
        Call SetLambdaSlideMenu()

        ' With UseColumnTextForButtonValue set, every row's button shows "Write". The column is
        ' added after the table's three columns, so it becomes column 3.
        Dim column_to_add_for_button As New DataGridViewButtonColumn
        column_to_add_for_button.Text = "Write"
        column_to_add_for_button.HeaderText = "Write.."
        column_to_add_for_button.UseColumnTextForButtonValue = True
        Me.EEPROMForm.DataGridView1.DataSource = eepromTable
        Me.EEPROMForm.DataGridView1.Columns.Add(column_to_add_for_button)
        Me.EEPROMForm.DataGridView1.Columns(0).Width = 100
        Me.EEPROMForm.DataGridView1.Columns(1).Width = 250
        Me.EEPROMForm.DataGridView1.Columns(2).Width = 200
        Me.EEPROMForm.DataGridView1.Columns(3).Width = 100
        Me.EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        Me.EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
        ' The grey column holds the editable values.
        Me.EEPROMForm.DataGridView1.Columns(2).DefaultCellStyle.BackColor = Color.LightGray
        Me.EEPROMForm.DataGridView1.Columns(0).Resizable = DataGridViewTriState.False
        Me.EEPROMForm.DataGridView1.Columns(1).Resizable = DataGridViewTriState.False
        Me.EEPROMForm.DataGridView1.Columns(2).Resizable = DataGridViewTriState.False
        Me.EEPROMForm.DataGridView1.Columns(3).Resizable = DataGridViewTriState.False

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub UpdateEEPROMProgressBar()
        ' oldvalue carries across calls and is not reset here, so each call adds 2 on top of the
        ' last one. The 36 rows of one full read advance the bar by 72. ProgressBar.Value throws
        ' if set outside the range from Minimum to Maximum.
        ReadingEEPROMProgBar.Value = 2 + oldvalue
        oldvalue = Convert.ToInt32(ReadingEEPROMProgBar.Value)
        ' DoEvents lets the bar repaint while the read runs on the form's thread.
        Application.DoEvents()
    End Sub

    Private Sub EEPROMBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPROMBTN.Click
        Dim dialog_result As DialogResult
        ' The EEPROM form opens only when the EEPROM_PW dialog closes with OK.
        dialog_result = EEPROM_PW.ShowDialog()
        If dialog_result = Windows.Forms.DialogResult.OK Then EEPROMForm.ShowDialog()
    End Sub

#End Region


    Private Sub ScreenShotBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenShotBTN.Click
        Dim bmWidth As Integer = Me.Bounds.Width
        Dim bmHeight As Integer = Me.Bounds.Height
        Dim bm As New Bitmap(bmWidth, bmHeight)
        Dim gr As Graphics = Graphics.FromImage(bm)
        ' The copy takes the screen area under the form's bounds, including its border and title
        ' bar. Any window overlapping that area is captured too.
        gr.CopyFromScreen(New Point(Me.Bounds.Left, Me.Bounds.Top), New Point(0, 0), Me.Bounds.Size)
        gr.Flush()
        ' The Graphics object is disposed before the dialog opens. The bitmap itself lives until
        ' the end of the method.
        gr.Dispose()
        SaveScreenShotDialog = New SaveFileDialog
        SaveScreenShotDialog.Filter = "BMP Files (*.bmp)|*.bmp"
        SaveScreenShotDialog.ValidateNames = True
        SaveScreenShotDialog.CreatePrompt = False
        SaveScreenShotDialog.OverwritePrompt = True
        SaveScreenShotDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        If SaveScreenShotDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' An empty file name is skipped, so the bitmap is written only when a name was chosen.
            If SaveScreenShotDialog.FileName <> "" Then bm.Save(SaveScreenShotDialog.FileName, Imaging.ImageFormat.Bmp)
        End If
        ' The bitmap is disposed whether or not it was saved.
        bm.Dispose()
    End Sub
End Class
