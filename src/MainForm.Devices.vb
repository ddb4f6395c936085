' Tracks the USB boards connected to the PC and passes the user's settings on to the active MDI
' child through events. When the form is shown, a first scan registers each board in DevicesList
' by description and serial. A background thread then polls the device count every 500 ms and
' hands each rise in count to NewDevice on the UI thread. MiniatureHasDied removes a board and
' lowers NumDevicesconnectedOld, and FormClosing clears DevicecheckingThreadFlag and joins the
' poller. Update checks download a version string on a worker thread and show the updater form
' through Invoke, while the remaining handlers make groups of check boxes act as exclusive
' choices.
Imports System.Threading
Imports LBIndustrialCtrls

Partial Public Class MainForm
    Inherits Form

#Region "CLOSING MAIN FORM"
    '*************************************************************************************
    '*                          ROUTINES PER CHIUSURA FORM PRINCIPALE                    *
    '* Contiene le routine che gestiscono le procedure da effettuarsi nella chiusura     *
    '* della form principale, come lo stop dei thread di aggiornamento.                  *
    '*************************************************************************************
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        'Sets a Flag variable to Kill all active threads
        DevicecheckingThreadFlag = False
        ' Join waits until the polling loop sees the cleared flag. That takes up to one 500 ms
        ' sleep plus a scan; the loop stops waiting for a NewDevice call once the flag is cleared.
        If DeviceCheckingThread IsNot Nothing Then
            If DeviceCheckingThread.IsAlive Then
                DeviceCheckingThread.Join()
            End If
        End If

        ' Abort ends the update thread without waiting for any sleep or download it may be in.
        If CheckForUpdateThread IsNot Nothing Then
            If CheckForUpdateThread.IsAlive Then
                CheckForUpdateThread.Abort()
            End If
        End If

    End Sub
#End Region
    '*************************************************************************************
    '*                          CARICAMENTO MAIN FORM                                    *
    '* Contiene le routine che gestiscono le procedure da effettuarsi nel caricamento    *
    '* della form principale.                                                            *
    '*************************************************************************************
#Region "LOADING MAIN FORM"
    ''' <summary>
    ''' Start-up work is done in MainForm_Shown instead, once the window is visible.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub
#End Region


    ''' <summary>
    ''' The order matters: the first scan sets NumDevicesconnectedOld before the poller starts
    ''' comparing against it, and the check-box arrays are built before their handlers are attached.
    ''' </summary>
    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        '*************************************************************************************
        '*                          STARTING THREADS                                         *
        '* Contains the code that start all Main Form related thread at the opening of the main form *
        '************************************************************************************

        CheckForAvailableDevices()

        'Avvia il thread di controllo inserimento/rimozione dei dispositivi
        DeviceCheckingThread = New Thread(AddressOf DeviceInsertionRemovalChecking)
        ' The flag must be True before Start, or the poller's Do While would see False and the
        ' thread would end at once.
        DevicecheckingThreadFlag = True
        DeviceCheckingThread.Start()

        ' The click handlers loop over these arrays to uncheck every member, so each array must
        ' hold the whole group.
        Range_CTRLS_Array = New CheckBox() {Range1, Range10, Range100, RangeAuto}

        AddHandler Me.Range1.Click, AddressOf Range_CTRLS_Array_Click
        AddHandler Me.Range10.Click, AddressOf Range_CTRLS_Array_Click
        AddHandler Me.Range100.Click, AddressOf Range_CTRLS_Array_Click
        AddHandler Me.RangeAuto.Click, AddressOf Range_CTRLS_Array_Click

        Display_CTRLS_Array = New CheckBox() {NumberCHKBX, TrendCHKBX, NeedleCHKBX, BarsCHKBX}
        AddHandler Me.NumberCHKBX.Click, AddressOf Diplay_CTRLS_Array_Click
        AddHandler Me.TrendCHKBX.Click, AddressOf Diplay_CTRLS_Array_Click
        AddHandler Me.NeedleCHKBX.Click, AddressOf Diplay_CTRLS_Array_Click
        AddHandler Me.BarsCHKBX.Click, AddressOf Diplay_CTRLS_Array_Click

        MeasureMode_CTRLS_Array = New CheckBox() {PowerCHBX, EnergyCHBX, FitCHBX}

        AddHandler Me.PowerCHBX.Click, AddressOf MeasureMode_CTRLS_Array_Click
        AddHandler Me.EnergyCHBX.Click, AddressOf MeasureMode_CTRLS_Array_Click
        AddHandler Me.FitCHBX.Click, AddressOf MeasureMode_CTRLS_Array_Click

        Acceleration_CTRLS_Array = New CheckBox() {AccAccCHBX, AccNaturalCHBX}

        AddHandler Me.AccAccCHBX.Click, AddressOf Me.Acceleration_CTRLS_Array_Click
        AddHandler Me.AccNaturalCHBX.Click, AddressOf Me.Acceleration_CTRLS_Array_Click

        ' The Check-now request on the information dialog starts CheckForSWUpdateBTN on its own
        ' thread.
        AddHandler INFOForm.CheckNowForUpdates, AddressOf InfoFormCheckNowForUpdates

        ' Creating the updater here lets SWUpdateFormShow reuse it; that method makes a new one
        ' only after this one is disposed.
        SWUpdateForm = New SWUpdaterForm()

    End Sub
    '*************************************************************************************
    '*                          ROUTINES PER CHECK SU DISPONIBILITA' AGGIORNAMENTO       *
    '*************************************************************************************

    Private Sub CheckForSWUpdate()
        ' The automatic check waits 10 s before it contacts the server.
        Thread.Sleep(10000)

        Dim wClient As New Net.WebClient()

        'check for additioanl updates
        ActualVersion = Me.ProductVersion

        ' The server is expected to return a plain version string in Version.txt under the
        ' UpdateServer setting.
        Dim URL As String = My.Settings.UpdateServer & "/Version.txt"
        Try
            ' DownloadString returns the whole response body. Any failure, such as no network or
            ' an HTTP error, shows the message and ends this check with no retry.
            LatestVersion = wClient.DownloadString(URL)
        Catch ex As Exception
            MessageBox.Show("Error in contacting remote server for software update. No internet connection or server not available", "CONNECTION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Controls must be touched on the UI thread, so the form is shown through Invoke, which
        ' blocks this worker until SWUpdateFormShow returns.
        If IsNewerVersion(ActualVersion, LatestVersion) Then
            Me.Invoke(New Delegate_NoParams(Sub() SWUpdateFormShow()))
        Else
            ' On the automatic path no message is shown when there is no newer version, unlike
            ' CheckForSWUpdateBTN.
            CheckForUpdateThread.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke and copies both version strings into the updater's
    ''' labels before showing it.
    ''' </summary>
    Private Sub SWUpdateFormShow()
        ' A closed updater is disposed; a new one is made for the next check.
        If SWUpdateForm Is Nothing OrElse SWUpdateForm.IsDisposed Then
            SWUpdateForm = New SWUpdaterForm()
        End If
        SWUpdateForm.ActualVersionLBL.Text = ActualVersion
        SWUpdateForm.Label3.Text = LatestVersion
        Control.CheckForIllegalCrossThreadCalls = False
        Application.DoEvents()

        ' Show is modeless, so the main form stays usable while the updater is open.
        SWUpdateForm.Show()
    End Sub

    Private Sub Informations_BTN_Click(sender As Object, e As EventArgs) Handles Informations_BTN.Click
        ' ShowDialog is modal. While the dialog is open, its CheckNowForUpdates event can still
        ' start a check.
        INFOForm.ShowDialog()
    End Sub

    Private Sub InfoFormCheckNowForUpdates()
        ' Each request starts a new thread, and the field keeps only the latest one.
        CheckForUpdateBTNThread = New Thread(AddressOf CheckForSWUpdateBTN)
        CheckForUpdateBTNThread.Start()
    End Sub

    ''' <summary>
    ''' Follows the same steps as CheckForSWUpdate but without the 10 s delay, and it tells the user
    ''' when no update exists.
    ''' </summary>
    Private Sub CheckForSWUpdateBTN()
        Dim wClient As New Net.WebClient()
        Dim ActualVersion As String
        'check for additioanl updates
        ActualVersion = Me.ProductVersion
        Dim URL As String = My.Settings.UpdateServer & "/Version.txt"
        Try
            LatestVersion = wClient.DownloadString(URL)
        Catch ex As Exception
            MessageBox.Show("Error in contacting remote server for software update. No internet connection or server not available", "CONNECTION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        If IsNewerVersion(ActualVersion, LatestVersion) Then
            Me.Invoke(New Delegate_NoParams(Sub() SWUpdateFormShow()))
        Else
            MessageBox.Show("The current version is the most recent version. No updates available", "UPDATES INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Information)
            CheckForUpdateBTNThread.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Runs once on the UI thread from Shown. It counts the boards, stops the application above 8,
    ''' and reads each board's description by index until the buffer is no longer blank. It then
    ''' trims the description at the first NUL and passes it to LaunchMiniature.
    ''' </summary>
    Private Sub CheckForAvailableDevices()
        ' The device call writes into this space-padded buffer, and the description ends at the
        ' first Chr(0).
        Dim str As String = Space(64)
        Dim NumDevicesConnected_BU As Integer = 0

        '******************************************************************
        '*      Cerca i dispositivi connessi al PC                        *
        '******************************************************************

        FT_Status = FT_GetNumberOfDevices(NumDevicesConnected, vbNullChar, FT_LIST_NUMBER_ONLY)

        ' A count above 8 ends the application.
        If NumDevicesConnected > 8 Then
            MessageBox.Show("Too many devices connected. Maximum number of connected devices is 8", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End If
        'Initialize all USB comunication info on each channel
        For i As Integer = 0 To NumDevicesConnected - 1
            str = Space(64)
            ' A buffer that is still all spaces means no description has been written yet, so the
            ' read is repeated.
            Do While String.IsNullOrWhiteSpace(str)
                FT_Status = FT_GetDeviceString(i, str, FT_OPEN_BY_DESCRIPTION Or FT_LIST_BY_INDEX)
                NumDevicesConnected_BU = NumDevicesConnected_BU + 1
                Thread.Sleep(50)
                ' Each try waits 50 ms, so 300 tries give 300*50/1000 = 15 s. The counter is
                ' declared outside the For loop and is not reset for each device, so once it has
                ' passed 300 a later device gets one try.
                If NumDevicesConnected_BU >= 300 Then '300*50/1000=15s and exit
                    Exit Do
                End If
            Loop

            '*************************************************
            '* Create the Minature GUI on the main form      *
            '*************************************************
            Try
                ' Example: "Plus2" followed by a NUL and spaces gives InStr = 6, so Left keeps 5
                ' characters, "Plus2". With no NUL, InStr returns 0 and Left(str, -1) throws,
                ' which lands in the Catch below.
                str = Microsoft.VisualBasic.Left(str, InStr(1, str, Chr(0)) - 1)
                LaunchMiniature(str, i)
            Catch ex As Exception
                MessageBox.Show("Critical error occur", "COMMUNICATION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' Only when a single board is present does an error close the form.
                ' ExitOnErrorFlag makes the poller, started after this scan, end on its first
                ' pass.
                If NumDevicesConnected = 1 Then
                    ExitOnErrorFlag = True
                    Thread.Sleep(500)
                    Me.Close()
                End If

            End Try


        Next
        ' The poller compares each new count against this baseline.
        NumDevicesconnectedOld = NumDevicesConnected
    End Sub

    ''' <summary>
    ''' Runs on the background thread until DevicecheckingThreadFlag is cleared by FormClosing or
    ''' ExitOnErrorFlag is set.
    ''' </summary>
    Private Sub DeviceInsertionRemovalChecking()
        Dim str As String = Space(64)
        Dim devSN As String = Space(16)
        Dim NumDevicesConnected_BU As Integer = 0

        Do While (DevicecheckingThreadFlag)
            ' Each pass overwrites the shared NumDevicesConnected, and NewDevice reads that value
            ' for its loop bound.
            FT_Status = FT_GetNumberOfDevices(NumDevicesConnected, vbNullChar, FT_LIST_NUMBER_ONLY) 'Perform a device scan
            'if any critial errore occur exit the thread
            If ExitOnErrorFlag = True Then
                DevicecheckingThreadFlag = False
                Exit Sub
            End If
            ' Only a rise in count is acted on here. A fall is handled by MiniatureHasDied, which
            ' lowers NumDevicesconnectedOld.
            If NumDevicesConnected > NumDevicesconnectedOld Then
                If NumDevicesConnected > 8 Then
                    MessageBox.Show("Too many devices connected. Maximum number of connected devices is 8", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Clamping to 8 keeps NewDevice from scanning more than 8 indexes.
                    NumDevicesConnected = 8
                End If
                ' NewDevice runs on the UI thread and this thread waits until it returns, or until
                ' the form closes: a blocking Invoke would deadlock with the Join in FormClosing.
                ' NewDevice waits 4 s for each board whose description is not there yet, and the
                ' window does not repaint during that time.
                Dim Added As IAsyncResult = Me.BeginInvoke(New Delegate_NoParams(Sub() NewDevice()))
                Do Until Added.IsCompleted Or Not DevicecheckingThreadFlag
                    Thread.Sleep(50)
                Loop
            End If

            'Check every 0.5s for device number change
            Thread.Sleep(500)

        Loop

    End Sub

    ''' <summary>
    ''' Rescans every index, not only the new one, and relies on the serial check in LaunchMiniature
    ''' to skip boards already listed. It raises NumDevicesconnectedOld by one per call. Example:
    ''' with old = 1 and count = 3, one call makes old = 2, and the next poll still sees 3 &gt; 2,
    ''' so it calls again and old becomes 3.
    ''' </summary>
    Private Sub NewDevice()
        Dim str As String = Space(64)
        Dim devSN As String = Space(16)

        For I As Integer = 0 To NumDevicesConnected - 1
            str = Space(64)
            FT_Status = FT_GetDeviceString(I, str, FT_OPEN_BY_DESCRIPTION Or FT_LIST_BY_INDEX)
            ' Only a board whose description is not there yet is given 4 s.
            If str.Chars(0) = " " Then Thread.Sleep(4000)
            ' The second read picks up a description that was written during the 4 s wait.
            FT_Status = FT_GetDeviceString(I, str, FT_OPEN_BY_DESCRIPTION Or FT_LIST_BY_INDEX)
            If str.Chars(0) = " " Then
                ' A leading space means the buffer has not been filled with a description yet.
                ' This retries every 4 s, four times, about the 15 s the start-up scan waits.
                Dim Tries As Integer = 0
                ' Each pass reads and then sleeps. With the first 4 s wait, one board can hold the
                ' UI thread for up to 4 + 4 × 4 = 20 s.
                Do While str.Chars(0) = " " And Tries < 4
                    FT_Status = FT_GetDeviceString(I, str, FT_OPEN_BY_DESCRIPTION Or FT_LIST_BY_INDEX)
                    Thread.Sleep(4000)
                    Tries += 1
                Loop
            End If

            '*************************************************
            '* Create the Minature GUI on the main form      *
            '*************************************************
            If str.Chars(0) <> " " Then
                ' The description is trimmed at its NUL terminator, as in
                ' CheckForAvailableDevices.
                str = Microsoft.VisualBasic.Left(str, InStr(1, str, Chr(0)) - 1)
                LaunchMiniature(str, I)
            End If
        Next

        ' The increment is one per call, whatever number of boards this pass added.
        NumDevicesconnectedOld += 1

    End Sub


    ''' <summary>
    ''' Reads the serial for the same index into a 16-character buffer, trims it at the NUL, and
    ''' fills the form-level Device before adding it. A serial already in DevicesList is not added
    ''' again.
    ''' </summary>
    Private Sub LaunchMiniature(ByVal Description As String, ByVal index As Integer)
        Dim seriaLNumber As String = Space(16)

        ' Only "Plus2" and "PC-Plug" devices are added to DevicesList, each serial once. Any other
        ' description is ignored.
        Select Case Description
            Case "Plus2"
                seriaLNumber = Space(16)
                FT_Status = FT_GetDeviceString(index, seriaLNumber, FT_OPEN_BY_SERIAL_NUMBER Or FT_LIST_BY_INDEX)
                seriaLNumber = Microsoft.VisualBasic.Left(seriaLNumber, InStr(1, seriaLNumber, Chr(0)) - 1)

                Device.Index = index
                Device.Description = Description
                Device.Serial = seriaLNumber

                ' Exists compares serials, so a rescan of a board already listed adds nothing.
                ' Only this branch calls DoEvents.
                If Not DevicesList.Exists(Function(d) d.Serial = seriaLNumber) Then DevicesList.Add(Device)
                Application.DoEvents()
            Case "PC-Plug"
                seriaLNumber = Space(16)
                FT_Status = FT_GetDeviceString(index, seriaLNumber, FT_OPEN_BY_SERIAL_NUMBER Or FT_LIST_BY_INDEX)
                seriaLNumber = Microsoft.VisualBasic.Left(seriaLNumber, InStr(1, seriaLNumber, Chr(0)) - 1)

                Device.Index = index
                Device.Description = Description
                Device.Serial = seriaLNumber

                If Not DevicesList.Exists(Function(d) d.Serial = seriaLNumber) Then DevicesList.Add(Device)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' MiniatureName is matched against both a control's Name and a DevicesList serial, so a
    ''' miniature control must be named with its board's serial for both removals to happen.
    ''' </summary>
    Public Sub MiniatureHasDied(MiniatureName As String)

        '******************************************************************
        '* Try to remove the control by the main form                     *
        '******************************************************************
        For Each ctrl As Control In TableLayoutPanel1.Controls
            If String.Compare(ctrl.Name, MiniatureName) = 0 Then
                ' Exit For follows the removal because changing Controls during a For Each over it
                ' would break the enumeration.
                TableLayoutPanel1.Controls.Remove(ctrl)
                ctrl.Dispose()
                GC.Collect()
                Exit For
            End If
        Next ctrl

        ' Exit For after RemoveAt stops the loop before the shifted indexes could run past Count.
        For j = 0 To DevicesList.Count - 1
            If String.Compare(DevicesList(j).Serial, MiniatureName) = 0 Then
                DevicesList.RemoveAt(j)
                Exit For
            End If
        Next

        ' Lowering the baseline lets the poller see the count rise again when the board is plugged
        ' back in. Example: old = 2, one board dies and old becomes 1, so when the count returns
        ' to 2 NewDevice runs.
        NumDevicesconnectedOld -= 1
        If NumDevicesconnectedOld = 0 Then

        End If

    End Sub

#Region "ROUNTINE PER GESTIONE PARAMETRI DI STATISTICA"
    ''' <summary>
    ''' Digits pass through. Enter recalculates and sends the duration, and other control keys such
    ''' as Backspace also pass through. Every other key is dropped and focus returns to the box.
    ''' </summary>
    Private Sub StatDuration_CTRLS_Array_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StatMinTXT.KeyPress, StatSecTXT.KeyPress, StatHoursTXT.KeyPress

        '*************************************************************************************
        '* Se non è un numero blocca la digitazione e riporta il focus sul controllo TEXTBOX *
        '*************************************************************************************
        If Not IsNumeric(e.KeyChar) Then
            '*************************************************************************************
            '* Verifica se il tasto premuto è un tasto di controllo                              *
            '*************************************************************************************
            If Char.IsControl(e.KeyChar) Then
                '*************************************************************************************
                '* Se il tasto premuto è INVIO                                                       *
                '*************************************************************************************
                If (e.KeyChar = Chr(13)) Then
                    CalcStatDuration()

                    RaiseEvent ChangeStatDuration(ActiveMdiChild, StatDuration)

                    e.Handled = True
                End If
            Else
                e.Handled = True
                sender.focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' An empty box counts as zero; Convert.ToInt16 throws OverflowException above 32767.
    ''' Example: 0 h, 75 min, 150 s becomes 1 h, 17 min, 30 s, and StatDuration = 3600 + 1020 + 30 =
    ''' 4650.
    ''' </summary>
    Private Sub CalcStatDuration()
        Dim sec As Integer = If(String.IsNullOrWhiteSpace(StatSecTXT.Text), 0, Convert.ToInt16(StatSecTXT.Text))
        Dim min As Integer = If(String.IsNullOrWhiteSpace(StatMinTXT.Text), 0, Convert.ToInt16(StatMinTXT.Text))
        Dim hours As Integer = If(String.IsNullOrWhiteSpace(StatHoursTXT.Text), 0, Convert.ToInt16(StatHoursTXT.Text))

        ' The test is > 60, so exactly 60 s stays as entered. StatDuration is still right because
        ' it is summed in seconds, for example 0 h, 1 min, 60 s gives 120.
        If sec > 60 Then
            min = min + Int(sec / 60)
            sec = sec Mod 60
            StatMinTXT.Text = min.ToString("#00")
            StatSecTXT.Text = sec.ToString("#00")
        End If

        If min > 60 Then
            hours = hours + Int(min / 60)
            min = min Mod 60
            StatHoursTXT.Text = hours.ToString("#00")
            StatMinTXT.Text = min.ToString("#00")
            ' The seconds box is rewritten as well, so all three boxes show two digits after a
            ' carry into hours.
            StatSecTXT.Text = sec.ToString("#00")
        End If

        StatDuration = hours * 3600 + min * 60 + sec

    End Sub

    ''' <summary>
    ''' Maps the combo text to 0 to 3, and any other text raises no mode event. The duration is
    ''' always recalculated and sent afterwards.
    ''' </summary>
    Private Sub StatModeCMB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatModeCMB.SelectedIndexChanged
        Select Case StatModeCMB.SelectedItem.ToString
            Case "Off"
                RaiseEvent ChangeStatMode(ActiveMdiChild, 0)
            Case "Continuos"
                RaiseEvent ChangeStatMode(ActiveMdiChild, 1)
            Case "Repeated"
                RaiseEvent ChangeStatMode(ActiveMdiChild, 2)
            Case "Single"
                RaiseEvent ChangeStatMode(ActiveMdiChild, 3)
        End Select

        CalcStatDuration()
        RaiseEvent ChangeStatDuration(ActiveMdiChild, StatDuration)

    End Sub

    Private Sub ResetStatBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetStatBTN.Click
        CalcStatDuration()
        RaiseEvent ChangeStatDuration(ActiveMdiChild, StatDuration)
    End Sub

    Private Sub StatSaveBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatSaveBTN.Click
        ' The button's caption acts as its state: "SAVE..." starts saving, and any other caption
        ' stops it.
        If String.Compare(sender.text, "SAVE...") = 0 Then
            RaiseEvent SaveStat(ActiveMdiChild)
        Else
            RaiseEvent StopSaveStat(ActiveMdiChild)
        End If
    End Sub
#End Region

#Region "CALIBRATION"
    Private Sub CalDueCHBX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalDueCHBX.CheckedChanged
        ' Fires on every change of the check state, including changes made from code.
        RaiseEvent CalDueCHBX_Changed(ActiveMdiChild)
    End Sub
#End Region

#Region "LAMBDA SELECTION"
    Private Sub SelectLambdaBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectLambdaBTN.Click
        RaiseEvent ShowEditLambdaForm(ActiveMdiChild)
    End Sub

    Private Sub LambdaLBL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LambdaLBL.TextChanged
        ' Any change to the label's text, including one made from code, sends the new text to the
        ' active child.
        RaiseEvent LambdaSelected(ActiveMdiChild, LambdaLBL.Text)
    End Sub

#End Region

#Region "MEASURE MODE"
    ''' <summary>
    ''' Check boxes do not exclude each other, so this unchecks the whole group and checks the
    ''' sender. Clicking a box that is already checked keeps it checked and raises its event again.
    ''' </summary>
    Private Sub MeasureMode_CTRLS_Array_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        For i As Integer = 0 To MeasureMode_CTRLS_Array.Count - 1
            MeasureMode_CTRLS_Array(i).CheckState = CheckState.Unchecked
        Next
        ' Setting a property on sender As Object relies on late binding, so this needs Option
        ' Strict Off.
        sender.checkstate = CheckState.Checked

        Select Case sender.name
            Case "PowerCHBX"
                RaiseEvent SetPowerMode(ActiveMdiChild)
            Case "FitCHBX"
                RaiseEvent SetFitMode(ActiveMdiChild)
            Case "EnergyCHBX"
                RaiseEvent SetEnergyMode(ActiveMdiChild)
        End Select
    End Sub

#End Region

#Region "EEPROM"
    Private Sub EEPROMBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPROMBTN.Click
        Dim showThePasswordRequestRes As DialogResult
        ' The EEPROM form is requested only when the password dialog returns OK.
        showThePasswordRequestRes = EEPROM_PW.ShowDialog() ' Show the dialog.
        If showThePasswordRequestRes = System.Windows.Forms.DialogResult.OK Then  ' Test result.
            RaiseEvent ShowEEPROMForm(ActiveMdiChild)
        End If

    End Sub
#End Region
    Private Sub Acceleration_CTRLS_Array_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        For i As Integer = 0 To Acceleration_CTRLS_Array.Count - 1
            Acceleration_CTRLS_Array(i).CheckState = CheckState.Unchecked
        Next
        sender.checkstate = CheckState.Checked

        ' AccNaturalCHBX sends 0, and any other member of the group, here AccAccCHBX, sends 1.
        If String.Compare(sender.name, "AccNaturalCHBX") = 0 Then
            RaiseEvent SetAccelerationMode(ActiveMdiChild, 0)
        Else
            RaiseEvent SetAccelerationMode(ActiveMdiChild, 1)
        End If

    End Sub

#Region "OFFSET"

    Private Sub OffSetCHKBX_CheckedChanged(sender As Object, e As EventArgs) Handles OffSetCHKBX.CheckedChanged
        ' Only Checked turns the offset on; Indeterminate counts as off.
        If OffSetCHKBX.CheckState = CheckState.Checked Then
            RaiseEvent Offset(ActiveMdiChild, True)
        Else
            RaiseEvent Offset(ActiveMdiChild, False)
        End If
    End Sub

#End Region

#Region "ZERO ADC"

    Private Sub ZeroADCBTN_Click(sender As Object, e As EventArgs) Handles ZeroADCBTN.Click
        Dim resp As Integer

        ' The DialogResult is stored as an Integer, and only OK raises ZeroADC.
        resp = MessageBox.Show("Do you really want to reset ADC?", "WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)

        If resp = DialogResult.OK Then
            RaiseEvent ZeroADC(ActiveMdiChild)
        ElseIf resp = DialogResult.Cancel Then
        End If

    End Sub

#End Region
#Region "MEASUREMENT DISPLAY"

    ''' <summary>
    ''' Works the same way as the measure-mode group, with each box's name mapped to a DisplayMode
    ''' value.
    ''' </summary>
    Private Sub Diplay_CTRLS_Array_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarsCHKBX.Click, NeedleCHKBX.Click, TrendCHKBX.Click, NumberCHKBX.Click

        For i As Integer = 0 To Display_CTRLS_Array.Count - 1
            Display_CTRLS_Array(i).CheckState = CheckState.Unchecked
        Next
        sender.CheckState = CheckState.Checked

        Select Case sender.name
            Case "NumberCHKBX"
                RaiseEvent ChangeDisplayMode(ActiveMdiChild, DisplayMode.NUMBER)
            Case "TrendCHKBX"
                RaiseEvent ChangeDisplayMode(ActiveMdiChild, DisplayMode.TREND)
            Case "NeedleCHKBX"
                RaiseEvent ChangeDisplayMode(ActiveMdiChild, DisplayMode.NEEDLE)
            Case "BarsCHKBX"
                RaiseEvent ChangeDisplayMode(ActiveMdiChild, DisplayMode.BARS)
        End Select
    End Sub

#End Region
End Class
