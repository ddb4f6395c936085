Imports System.Threading
Imports TheCodeKing.ActiveButtons.Controls
Imports TheCodeKing.ActiveButtons
Imports System.Net
Imports System.IO.Path
Imports System.Linq

Public Class StartForm

    Dim Imenu As IActiveMenu
    Private AboutButton As ActiveButton
    Private FTDI_Devices As Integer = 0
    ''' <summary>
    ''' The count the polling loop compares against. It is raised only when a new sensor is added
    ''' and lowered in Child_Device_Disconnected.
    ''' </summary>
    Private FTDI_DevicesOld As Integer = 0
    ''' <summary>
    ''' SymedorDevicesArray is one comma-separated string, not a list, so IndexOf here is a
    ''' substring search. A description matches when it appears anywhere in this text, so a fragment
    ''' such as "Plug" counts as a match too.
    ''' </summary>
    Private SymedorDevicesArray As String = "Plus2, PC-Plug, PC-Link, PCPlug_V2, Calorimetro"
    Private SymedorDevices As Integer = 0
    Private NewFormThread As Thread
    Private DeviceInsertRemovalthread As Thread
    Private DevicecheckingThreadFlag As Boolean = True
    Private Generic_FTDI_Description As String
    Private Generic_FTDI_serialnumber As String
    ''' <summary>
    ''' SerialsPresent holds every sensor serial seen and not yet unplugged. SerialsAvailable holds
    ''' those without an open window. SerialsConnected is scratch space for the removal check.
    ''' </summary>
    Private SerialsPresent As New List(Of String)
    Private SerialsAvailable As New List(Of String)
    Private SerialsConnected As New List(Of String)
    Private LoggedDataForm As LoadDataLogForm
    Private _symedordevices As Integer = 0
    Private _connecteddevices As Integer = 0
    Private CheckForHeadInsertionThread As Thread
    Private CheckForUpdateThread As Thread
    Private CheckForUpdateBTNThread As Thread
    Private SWUpdateForm As SWUpdaterForm
    Private ActualVersion As String = String.Empty
    Private LatestVersion As String = String.Empty
    ''' <summary>
    ''' Set when the updater window is shown and cleared by DownloadComplete.
    ''' </summary>
    Private UpdateThreadInProgressFlag As Boolean = False
    ''' <summary>
    ''' Four slots, 0 to 3. A Nothing slot is free; a hot-plugged sensor takes the first free one
    ''' and shows in panel slot + 1.
    ''' </summary>
    Private LpSensorList(3) As LP_Sensor_Class

    ''' <summary>
    ''' Per-slot record of a board serial and whether its window is open.
    ''' </summary>
    Public Class LP_Sensor_Class
        Private _serial As String = String.Empty
        Private _isconnected As Boolean = False
        Private _available As Boolean = False

        Property SerialNumber As String
            Get
                Return _serial
            End Get
            Set(ByVal Value As String)
                _serial = Value
            End Set
        End Property

        Property IsConnected As Boolean
            Get
                Return _isconnected
            End Get
            Set(ByVal Value As Boolean)
                _isconnected = Value
            End Set
        End Property

        Property PositionAvailable As Boolean
            Get
                Return _available
            End Get
            Set(ByVal Value As Boolean)
                _available = Value
            End Set
        End Property

    End Class

    Private Property LPDevicesFound As Integer
        Get
            Return _symedordevices
        End Get
        Set(ByVal value As Integer)
            _symedordevices = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the count also drives ConnectBTN: it is enabled while the count is below the devices
    ''' found. For example, 3 found and 2 counted leaves it enabled; 3 counted disables it.
    ''' </summary>
    Private Property ConnectedDevices As Integer
        Get
            Return _connecteddevices
        End Get
        Set(ByVal value As Integer)
            _connecteddevices = value

            If _connecteddevices < _symedordevices Then
                ConnectBTN.Enabled = True
            Else
                ConnectBTN.Enabled = False

            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs on Shown so the form handle exists before the timers and the title-bar menu use it.
    ''' </summary>
    Private Sub StartForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Creating the personalized menu at form loading
        Imenu = ActiveMenu.GetInstance(Me)

        AboutButton = New ActiveButton
        AboutButton.Text = "About"
        Imenu.Items.Add(AboutButton)
        AboutButton.BackColor = Color.Transparent

        AddHandler AboutButton.Click, AddressOf AboutButtonClick

        SWUpdateForm = New SWUpdaterForm

        ' INFOForm is used through its default instance, so this handler stays bound to the same
        ' form that AboutButtonClick shows.
        AddHandler INFOForm.CheckNowForUpdates, AddressOf CheckForSWUpdateInfoFormBTN

        'Enabling timers when form is completely loaded (that means when handles have been created)
        Timer1.Enabled = True

        'Enabling Timer checking for new software versions
        If INFOForm.DontCheckUpdateCHBX.CheckState = CheckState.Unchecked Then
            TimerUpdateSW.Enabled = True
        End If

    End Sub

    Private Sub AboutButtonClick()
        INFOForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' One-shot: the timer turns itself off so the scan runs once, 300 ms after Shown. The polling
    ''' thread starts only after the scan has filled the lists and FTDI_DevicesOld, so the two never
    ''' change them at the same time.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False
        CheckForAvailableDevices()

        DeviceInsertRemovalthread = New Thread(AddressOf DeviceInsertionRemovalCheck)
        DeviceInsertRemovalthread.Start()
    End Sub

    ''' <summary>
    ''' Clearing the flag ends the polling loop at its next check. Join then delays closing by up to
    ''' one pass: the 1 s sleep plus any description retries.
    ''' </summary>
    Private Sub StartForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        DevicecheckingThreadFlag = False

        'Abort CheckForUpdateThread (potential infinite loop in case internet connection not available)
        If CheckForUpdateThread IsNot Nothing Then
            If CheckForUpdateThread.IsAlive Then
                CheckForUpdateThread.Abort()
            End If
        End If

        'Wait that DeviceInsertionRemovalCheck thread is completed before closing form
        If DeviceInsertRemovalthread IsNot Nothing Then
            If DeviceInsertRemovalthread.IsAlive Then
                DeviceInsertRemovalthread.Join()
            End If
        End If

    End Sub

    ''' <summary>
    ''' One-off scan on the UI thread before polling starts. The first match fills panel 1, the
    ''' second panel 2, and so on.
    ''' </summary>
    Private Sub CheckForAvailableDevices()
        Dim dummy As String = String.Empty

        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetNumberOfDevices(FTDI_Devices, vbNullChar, D2XX_Unit_NET.FT_LIST_NUMBER_ONLY) ' returns the number of detected FT driven devices connected to the PC

        ' The baseline is the full FTDI count, non-sensor devices included, because the polling
        ' loop compares against the same total.
        FTDI_DevicesOld = FTDI_Devices

        For index As Integer = 0 To FTDI_Devices - 1
            Try
                Generic_FTDI_Description = GetFTDIDescription(index)

                'Check if device connected to the PC is related to Symedor sensors or accessories by checking if its description matches with possible LP devices
                If SymedorDevicesArray.IndexOf(Generic_FTDI_Description) <> -1 Then

                    ' A Symedor Device has been found
                    SymedorDevices += 1

                    LPDevicesFound += 1

                    Generic_FTDI_serialnumber = GetFTDISerial(index)

                    LpSensorList(SymedorDevices - 1) = New LP_Sensor_Class
                    LpSensorList(SymedorDevices - 1).SerialNumber = Generic_FTDI_serialnumber
                    LpSensorList(SymedorDevices - 1).PositionAvailable = False

                    SerialsPresent.Add(Generic_FTDI_serialnumber)
                    SerialsAvailable.Add(Generic_FTDI_serialnumber)

                    ' Exit if more than 4 LP devices are connected
                    If SymedorDevices > 4 Then
                        MessageBox.Show("Too many Symedor devices connected. Maximum number of connected devices is 4", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                        Exit Sub
                    End If

                    SensorFoundLBL.Text = "Sensors found: " & CStr(SymedorDevices)

                    ' Set Electronic Picure for graphics user interface by accessing to the device and current state of found devices
                    SetElectronicPicture(Generic_FTDI_Description, Generic_FTDI_serialnumber, SymedorDevices)
                    ' The scan blocks the UI thread, so this lets each panel paint as soon as it
                    ' is filled.
                    Application.DoEvents()

                End If


            Catch ex As Exception
                MessageBox.Show(ex.ToString)

                ' If the error comes while only one device is matched, the form closes after a 500
                ' ms pause; with more matched, the scan goes on with the next index.
                If SymedorDevices = 1 Then
                    System.Threading.Thread.Sleep(500)
                    Me.Close()
                End If
            End Try
        Next

        ' Set Connect Button Enabled, if only one device attached to the PC
        If SymedorDevices = 1 Then
            SetConnect()
        End If

    End Sub

    ''' <summary>
    ''' Background poll, about once a second, comparing the FTDI count with FTDI_DevicesOld.
    ''' Controls are updated through Invoke; the serial lists are changed on this thread.
    ''' </summary>
    Private Sub DeviceInsertionRemovalCheck()
        Dim dummy As String

        While DevicecheckingThreadFlag
            ' Check the number of FTDI devices attached to the PC in order to identify the number of sensor connected (or removed from) to the PC
            D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetNumberOfDevices(FTDI_Devices, vbNullChar, D2XX_Unit_NET.FT_LIST_NUMBER_ONLY) ' returns the number of detected FT driven devices connected to the PC

            'Check if a new device has been attached to the PC
            If FTDI_Devices > FTDI_DevicesOld Then

                'Find for each device connected the relevant description
                For index As Integer = 0 To FTDI_Devices - 1

                    Dim Generic_FTDI_Description As String = Space(64)
                    Dim Temp_Counter As Integer = 0

                    'Finds out device description (symedor is a description valid for both Plus2, PCplug and accessories)
                    '-------------------------------------------------------------------------------------------------------
                    Generic_FTDI_Description = Space(64)
                    ' Retries the description read up to 100 times at 50 ms, so one index that
                    ' stays blank can hold this pass for about 5 s.
                    While (String.IsNullOrWhiteSpace(Generic_FTDI_Description)) 'according with D2XX manual FT_Read/Write can return empty string (FT_Write) or short of char (FT_Read)
                        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(index, Generic_FTDI_Description, D2XX_Unit_NET.FT_LIST_BY_INDEX Or D2XX_Unit_Net.FT_OPEN_BY_DESCRIPTION)
                        Temp_Counter += 1
                        Thread.Sleep(50)
                        If Temp_Counter = 100 Then Exit While 'avoid endless loop
                    End While

                    Try
                        ' Cuts the buffer at the first NUL. With no NUL, InStr returns 0 and Left
                        ' gets length -1, which throws ArgumentException; the Catch below then
                        ' skips this index for this pass.
                        Generic_FTDI_Description = Microsoft.VisualBasic.Left(Generic_FTDI_Description, InStr(1, Generic_FTDI_Description, Chr(0)) - 1)
                        If SymedorDevicesArray.IndexOf(Generic_FTDI_Description) <> -1 Then
                            Dim Generic_FTDI_serialnumber As String = GetFTDISerial(index)
                            If SerialsPresent.IndexOf(Generic_FTDI_serialnumber) < 0 Then 'new device found
                                SerialsPresent.Add(Generic_FTDI_serialnumber)
                                SerialsAvailable.Add(Generic_FTDI_serialnumber)
                                SymedorDevices += 1
                                LPDevicesFound += 1
                                ' The baseline rises by one per new sensor only. If the new FTDI
                                ' device is not in SymedorDevicesArray, FTDI_Devices stays above
                                ' FTDI_DevicesOld and this branch rescans every index on every
                                ' pass.
                                FTDI_DevicesOld += 1
                                For h As Integer = 0 To 3
                                    If LpSensorList(h) Is Nothing Then
                                        LpSensorList(h) = New LP_Sensor_Class
                                        LpSensorList(h).SerialNumber = Generic_FTDI_serialnumber
                                        LpSensorList(h).PositionAvailable = False
                                        ' Invoke blocks until the UI thread has run the lambda, so
                                        ' h still holds this slot's index when SetLabelText uses
                                        ' it. The panel number is the slot index plus one.
                                        Me.Invoke(Sub() SetLabelText(Generic_FTDI_Description, Generic_FTDI_serialnumber, h + 1))
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Next
            End If

            'Check if a device have been disconnected from the PC
            If FTDI_Devices < FTDI_DevicesOld Then

                For index As Integer = 0 To FTDI_Devices - 1
                    Dim Generic_FTDI_Description As String = Space(64)
                    Dim Temp_Counter As Integer = 0

                    ' Find out attached devices currently available
                    '-------------------------------------------------------------------------------------------------------

                    Generic_FTDI_Description = Space(64)
                    While (String.IsNullOrWhiteSpace(Generic_FTDI_Description)) 'according with D2XX manual FT_Read/Write can return empty string (FT_Write) or short of char (FT_Read)
                        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(index, Generic_FTDI_Description, D2XX_Unit_NET.FT_LIST_BY_INDEX Or D2XX_Unit_Net.FT_OPEN_BY_DESCRIPTION)
                        Temp_Counter += 1
                        Thread.Sleep(50)
                        If Temp_Counter = 100 Then Exit While 'avoid endless loop
                    End While

                    Try

                        Generic_FTDI_Description = Microsoft.VisualBasic.Left(Generic_FTDI_Description, InStr(1, Generic_FTDI_Description, Chr(0)) - 1)

                        If SymedorDevicesArray.IndexOf(Generic_FTDI_Description) <> -1 Then
                            Dim Generic_FTDI_serialnumber As String = GetFTDISerial(index)
                            SerialsConnected.Add(Generic_FTDI_serialnumber)
                        End If

                    Catch ex As Exception

                    End Try
                Next

                ' Except is deferred. It is enumerated once by Count and again by
                ' ElementAtOrDefault inside the Invoke. Invoke is synchronous, so both runs see
                ' SerialsConnected before the Clear below, and that Clear must stay after the
                ' Invoke.
                Dim QueryEnableButton As IEnumerable(Of String) = SerialsAvailable.Except(SerialsConnected)

                If QueryEnableButton.Count <> 0 Then
                    ' Only one missing serial is handled per pass. Child_Device_Disconnected
                    ' lowers FTDI_DevicesOld by one, so when two boards go at once the second is
                    ' picked up on the next pass, about a second later.
                    Invoke(Sub() Child_Device_Disconnected(QueryEnableButton.ElementAtOrDefault(0)))
                End If

                SerialsConnected.Clear()

            End If

            ' Set Connect Button Enabled, if only one device attached to the PC
            If SymedorDevices = 1 Then
                Invoke(Sub() SetConnect())
            End If

            System.Threading.Thread.Sleep(1000) '~1 s pause acceptable to catch device identifier went out of windows queue (device fill the queue in ~200usec)

        End While

    End Sub

    Private Sub SetConnect()
        ConnectBTN.Enabled = True
        Connect1CHBX.CheckState = CheckState.Checked
    End Sub

    Private Sub SetLabelText(ByVal desc As String, ByVal ser As String, ByVal h As Integer)

        SensorFoundLBL.Text = "Sensors found: " & CStr(SymedorDevices)

        SetElectronicPicture(desc, ser, h)

    End Sub

    Private Sub SetElectronicPicture(ByVal LPDeviceDescription As String, ByVal LPDeviceSerial As String, ByVal DeviceNumber As Integer)
        Dim handle As Integer = Nothing
        Dim version As String = String.Empty
        Dim serial As String = String.Empty

        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_OpenBySerialNumber(LPDeviceSerial, D2XX_Unit_NET.FT_OPEN_BY_SERIAL_NUMBER, handle)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetDataCharacteristics(handle, D2XX_Unit_NET.FT_DATA_BITS_8, D2XX_Unit_NET.FT_STOP_BITS_1, D2XX_Unit_NET.FT_PARITY_NONE)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetFlowControl(handle, 0, 0, 0) 'disable flow control
        ' set timeouts to 0,5s for rx and 100ms for tx buffer
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetTimeouts(handle, 500, 100)

        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Purge(handle, D2XX_Unit_NET.FT_PURGE_RX Or D2XX_Unit_NET.FT_PURGE_TX)

        Select Case LPDeviceDescription

            ' Fields are read from index 2 here: 8 characters of family and 6 of head serial. A
            ' shorter reply throws in Substring before the panel is made visible.
            Case "Plus2", "PCPlug_V2"
                'Sets baud rate to 38400 for Plus2 and PC-Plugv2 (need to inquiry the sensor, using the approach with 9600 baud rate
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetBaudRate(handle, 38400)

                'gets serial and type from a simpler command, last used from user (only for Plus2 and PC-plugv2)

                Dim byteswritten As Integer = 0
                Dim bytesavaiable As Integer = 0

                Dim readcmd As String = Space(9)

                Dim bytesread As Integer = 0

                'discards everything in the reply buffer

                D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)
                'sends *command command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*COMMAND:", 9, byteswritten)
                ' The read is sized from the queued count. Reply bytes that arrive after this
                ' pause stay in the queue and end up at the front of the next reply, which shifts
                ' the Substring fields below.
                Thread.Sleep(100)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)
                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)
                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)
                'sends *head command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*HEADN:", 7, byteswritten)
                Thread.Sleep(50)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)
                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)
                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)
                Thread.Sleep(50)
                'takes the part of answer after the ":" (positions 2 to 9)
                version = readcmd.Substring(2, 8)

                'does the same for serial number
                'sends *serial command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*SERNU:", 7, byteswritten)
                Thread.Sleep(50)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)
                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)
                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)
                Thread.Sleep(50)
                serial = readcmd.Substring(2, 6)

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Close(handle)

            ' Fields are read from index 0 here: 8 characters of family and 6 of head serial.
            Case "PC-Plug", "PC-Link", "Calorimetro"

                'Sets baud rate to 9600 to speed up connection and check modules in slots
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetBaudRate(handle, 9600)

                Dim byteswritten As Integer = 0
                Dim bytesavaiable As Integer = 0

                Dim readcmd As String = Space(9)

                Dim bytesread As Integer = 0

                D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                'sends *head command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*HEADN:", 7, byteswritten)
                Thread.Sleep(50)

                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)

                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)

                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)
                'takes the first 8 characters of the answer
                version = readcmd.Substring(0, 8)

                'does the same for serial number

                'sends *serial command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*SERNU:", 7, byteswritten)
                Thread.Sleep(50)

                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)

                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)

                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)

                'takes the first 6 characters of the answer
                serial = readcmd.Substring(0, 6)


                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Close(handle)

        End Select

        ' DeviceNumber selects panel 1 to 4; any other value only performs the query above.
        Select Case DeviceNumber
            Case 1
                Try
                    'PcLink device are identified by the same digital signatures of PcPlug (using regular aluminum case for electronic board and cable)
                    If String.Compare(LPDeviceDescription, "PC-Link") = 0 Then
                        Electronics1Picture.Image = My.Resources.ResourceManager.GetObject("PC_Link")
                    ElseIf String.Compare(LPDeviceDescription, "PC-Plug") = 0 Then
                        Electronics1Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    ElseIf String.Compare(LPDeviceDescription, "Calorimetro") = 0 Then
                        Electronics1Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    Else
                        Electronics1Picture.Image = My.Resources.ResourceManager.GetObject(LPDeviceDescription)
                    End If

                    ' GetSensorImage throws IndexOutOfRangeException on a family text that ends
                    ' too early. This Try absorbs it and leaves the head picture unchanged.
                    Sensor1Picture.Image = My.Resources.ResourceManager.GetObject(GetSensorImage(version))

                Catch ex As Exception

                End Try

                Sensor1FamilyLBL.Text = version
                Sensor1SerialLBL.Text = serial
                Serial1Board.Text = LPDeviceSerial
                Description1Board.Text = LPDeviceDescription
                Connect1CHBX.Visible = True
                Connect1CHBX.Enabled = True
                Device1Panel.Visible = True
            Case 2
                Try
                    'PcLink device are identified by the same descriptions and digital signatures of PcPlug (using regular aluminum case for electronic board and cable)
                    If String.Compare(LPDeviceDescription, "PC-Link") = 0 Then
                        Electronics2Picture.Image = My.Resources.ResourceManager.GetObject("PC_Link")
                    ElseIf String.Compare(LPDeviceDescription, "PC-Plug") = 0 Then
                        Electronics2Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    ElseIf String.Compare(LPDeviceDescription, "Calorimetro") = 0 Then
                        Electronics2Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    Else
                        Electronics2Picture.Image = My.Resources.ResourceManager.GetObject(LPDeviceDescription)
                    End If

                    Sensor2Picture.Image = My.Resources.ResourceManager.GetObject(GetSensorImage(version))

                Catch ex As Exception

                End Try

                Sensor2FamilyLBL.Text = version
                Sensor2SerialLBL.Text = serial
                Description2Board.Text = LPDeviceDescription
                Serial2Board.Text = LPDeviceSerial
                Connect2CHBX.Visible = True
                Connect2CHBX.Enabled = True
                Device2Panel.Visible = True
            Case 3
                Try
                    'PcLink device are identified by the same descriptions and digital signatures of PcPlug (using regular aluminum case for electronic board and cable)
                    If String.Compare(LPDeviceDescription, "PC-Link") = 0 Then
                        Electronics3Picture.Image = My.Resources.ResourceManager.GetObject("PC_Link")
                    ElseIf String.Compare(LPDeviceDescription, "PC-Plug") = 0 Then
                        Electronics3Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    ElseIf String.Compare(LPDeviceDescription, "Calorimetro") = 0 Then
                        Electronics3Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")

                    Else
                        Electronics3Picture.Image = My.Resources.ResourceManager.GetObject(LPDeviceDescription)
                    End If

                    Sensor3Picture.Image = My.Resources.ResourceManager.GetObject(GetSensorImage(version))

                Catch ex As Exception

                End Try

                Sensor3FamilyLBL.Text = version
                Sensor3SerialLBL.Text = serial
                Description3Board.Text = LPDeviceDescription
                Serial3Board.Text = LPDeviceSerial
                Connect3CHBX.Visible = True
                Connect3CHBX.Enabled = True
                Device3Panel.Visible = True
            Case 4
                Try
                    'PcLink device are identified by the same descriptions and digital signatures of PcPlug (using regular aluminum case for electronic board and cable)
                    If String.Compare(LPDeviceDescription, "PC-Link") = 0 Then
                        Electronics4Picture.Image = My.Resources.ResourceManager.GetObject("PC_Link")
                    ElseIf String.Compare(LPDeviceDescription, "PC-Plug") = 0 Then
                        Electronics4Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    ElseIf String.Compare(LPDeviceDescription, "Calorimetro") = 0 Then
                        Electronics4Picture.Image = My.Resources.ResourceManager.GetObject("PC_Plug")
                    Else
                        Electronics4Picture.Image = My.Resources.ResourceManager.GetObject(LPDeviceDescription)
                    End If
                    Sensor4Picture.Image = My.Resources.ResourceManager.GetObject(GetSensorImage(version))

                Catch ex As Exception

                End Try

                Sensor4FamilyLBL.Text = version
                Sensor4SerialLBL.Text = serial
                Description4Board.Text = LPDeviceDescription
                Serial4Board.Text = LPDeviceSerial
                Connect4CHBX.Visible = True
                Connect4CHBX.Enabled = True
                Device4Panel.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' For each ticked panel not yet connected, takes its serial out of SerialsAvailable and opens
    ''' its window on a new STA thread, which Windows Forms needs. If the serial is not in the list,
    ''' IndexOf gives -1, RemoveAt throws and the application exits.
    ''' </summary>
    Private Sub ConnectBTN_Click(sender As Object, e As EventArgs) Handles ConnectBTN.Click

        'connect according to combo status
        If Connect1CHBX.CheckState = CheckState.Checked And Connected1LBL.Visible = False Then
            Dim SensorIndex As Integer = SerialsAvailable.IndexOf(Serial1Board.Text)

            Try
                SerialsAvailable.RemoveAt(SensorIndex)
                NewFormThread = New Thread(Sub() LaunchNewForm(Description1Board.Text, Serial1Board.Text, 1))
                NewFormThread.ApartmentState = ApartmentState.STA
                NewFormThread.Start()
                Connected1LBL.Visible = True
                ' The slot index is tied to the panel: panel 1 uses LpSensorList(0), and that slot
                ' must be filled here.
                LpSensorList(0).IsConnected = True
                Connect1CHBX.Enabled = False
                ' Blocks the UI thread for 4 s after each launch, so opening all four panels takes
                ' about 16 s.
                Thread.Sleep(4000)
            Catch ex As Exception
                MessageBox.Show("Error in connecting with device. Serial number not available", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            End Try
        End If

        If Connect2CHBX.CheckState = CheckState.Checked And Connected2LBL.Visible = False Then
            Dim SensorIndex As Integer = SerialsAvailable.IndexOf(Serial2Board.Text)

            Try
                SerialsAvailable.RemoveAt(SensorIndex)
                NewFormThread = New Thread(Sub() LaunchNewForm(Description2Board.Text, Serial2Board.Text, 2))
                NewFormThread.ApartmentState = ApartmentState.STA
                NewFormThread.Start()
                Connected2LBL.Visible = True
                LpSensorList(1).IsConnected = True
                Connect2CHBX.Enabled = False
                Thread.Sleep(4000)
            Catch ex As Exception
                MessageBox.Show("Error in connecting with device. Serial number not available", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            End Try
        End If

        If Connect3CHBX.CheckState = CheckState.Checked And Connected3LBL.Visible = False Then
            Dim SensorIndex As Integer = SerialsAvailable.IndexOf(Serial3Board.Text)
            Try
                SerialsAvailable.RemoveAt(SensorIndex)
                NewFormThread = New Thread(Sub() LaunchNewForm(Description3Board.Text, Serial3Board.Text, 3))
                NewFormThread.ApartmentState = ApartmentState.STA
                NewFormThread.Start()
                Connected3LBL.Visible = True
                LpSensorList(2).IsConnected = True
                Connect3CHBX.Enabled = False
                Thread.Sleep(4000)
            Catch ex As Exception
                MessageBox.Show("Error in connecting with device. Serial number not available", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            End Try

        End If

        If Connect4CHBX.CheckState = CheckState.Checked And Connected4LBL.Visible = False Then
            Dim SensorIndex As Integer = SerialsAvailable.IndexOf(Serial4Board.Text)
            Try
                SerialsAvailable.RemoveAt(SensorIndex)
                NewFormThread = New Thread(Sub() LaunchNewForm(Description4Board.Text, Serial4Board.Text, 4))
                NewFormThread.ApartmentState = ApartmentState.STA
                NewFormThread.Start()
                Connected4LBL.Visible = True
                LpSensorList(3).IsConnected = True
                Connect4CHBX.Enabled = False
                Thread.Sleep(4000)
            Catch ex As Exception
                MessageBox.Show("Error in connecting with device. Serial number not available", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            End Try

        End If

        'If only one device is available make form invisible
        If SymedorDevices = 1 Then
            Me.WindowState = FormWindowState.Minimized

        End If

    End Sub

    ''' <summary>
    ''' Runs on the thread started by ConnectBTN_Click. Application.Run gives the window its own
    ''' message loop and blocks this thread until the window closes, so the window's events reach
    ''' the handlers on this thread.
    ''' </summary>
    Private Sub LaunchNewForm(ByVal LPDeviceDescription As String, ByVal LPDeviceSerial As String, ByVal DeviceNumber As Integer)

        Select Case LPDeviceDescription
            Case "Plus2"
                Dim handle As Integer

                'Access to Symedor device by device serial number
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_OpenBySerialNumber(LPDeviceSerial, D2XX_Unit_NET.FT_OPEN_BY_SERIAL_NUMBER, handle)

                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                End If

                'Sets baud rate to 38400 for Plus2
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetBaudRate(handle, 38400)
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetDataCharacteristics(handle, D2XX_Unit_NET.FT_DATA_BITS_8, D2XX_Unit_NET.FT_STOP_BITS_1, D2XX_Unit_NET.FT_PARITY_NONE)
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetFlowControl(handle, 0, 0, 0) 'disable flow control

                'set timeouts to 0,5s for rx and 100ms for tx buffer
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetTimeouts(handle, 500, 100)
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Purge(handle, D2XX_Unit_NET.FT_PURGE_RX Or D2XX_Unit_NET.FT_PURGE_TX)

                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                End If
                'gets serial and type from a simpler command, last used from user (only for Plus2 and PC-plugv2)

                Dim byteswritten As Integer = 0
                Dim bytesavaiable As Integer = 0

                Dim readcmd As String = Space(9)

                Dim bytesread As Integer = 0

                'discards everything in the reply buffer with an empty read
                D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                'sends *command command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*COMMAND:", 9, byteswritten)

                Thread.Sleep(50)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)

                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)

                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)

                'sends *kefun command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*KEFUN:", 7, byteswritten)

                Thread.Sleep(50)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)

                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)

                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)

                'takes the part of answer after the ":" (positions 2 and 3)
                Dim minor_firmware_version As Integer = Convert.ToInt16(readcmd.Substring(2, 2))

                'sends *eeprom command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*EPROM:", 7, byteswritten)

                Thread.Sleep(50)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)

                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)

                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)

                ' The handle is closed before any window starts; the window receives only the
                ' serial.
                D2XX_Unit_NET.FT_Close(handle)

                'takes the part of answer after the ":" (positions 3 and 4)
                Dim eeprom_type As Integer = Convert.ToInt16(readcmd.Substring(3, 2))

                'chooses CC or P model form
                Select Case minor_firmware_version

                    Case 0, 1, 2, 3, 4
                        LaunchPlus2OLDForm(LPDeviceSerial, DeviceNumber)
                    Case 5 To 8

                        Select Case eeprom_type

                            Case 56

                            Case 66
                                LaunchPlus2Form(LPDeviceSerial, DeviceNumber)
                        End Select
                    Case 9
                        LaunchPlus2Form(LPDeviceSerial, DeviceNumber)
                End Select
            Case "PCPlug_V2"
                LaunchPcPlugV2(LPDeviceSerial, DeviceNumber)

            Case "PC-Plug"

                Dim pcplugv1form As New PcPlugForm

                pcplugv1form.DeviceSerial = LPDeviceSerial
                pcplugv1form.DeviceNumber = DeviceNumber

                'Registers the event action when child forms are closed and/or device are disconnected by the user
                AddHandler pcplugv1form.MeClosed, AddressOf ChildFormClosed
                AddHandler pcplugv1form.HighligthInStart, AddressOf HighlightDevice
                AddHandler pcplugv1form.Device_Disconnected, AddressOf Child_Device_Disconnected

                Application.Run(pcplugv1form)

            Case "PC-Link"

                Dim pcplugv1form As New PcLinkFORM

                pcplugv1form.DeviceSerial = LPDeviceSerial
                pcplugv1form.DeviceNumber = DeviceNumber

                'Registers the event action when child forms are closed and/or device are disconnected by the user
                AddHandler pcplugv1form.MeClosed, AddressOf ChildFormClosed
                AddHandler pcplugv1form.HighligthInStart, AddressOf HighlightDevice
                AddHandler pcplugv1form.Device_Disconnected, AddressOf Child_Device_Disconnected

                Application.Run(pcplugv1form)

            Case "Calorimetro"

                Dim Calorimetroform As New CalorimetroForm

                Calorimetroform.DeviceSerial = LPDeviceSerial

                'Registers the event action when child forms are closed and/or device are disconnected by the user
                AddHandler Calorimetroform.MeClosed, AddressOf ChildFormClosed
                AddHandler Calorimetroform.HighligthInStart, AddressOf HighlightDevice
                AddHandler Calorimetroform.Device_Disconnected, AddressOf Child_Device_Disconnected

                Application.Run(Calorimetroform)

        End Select

    End Sub

    ''' <summary>
    ''' Plus2FORM and Plus2FORMOLD are the only windows that report Head_Disconnected.
    ''' </summary>
    Private Sub LaunchPlus2Form(ByVal LPDeviceSerial As String, ByVal DeviceNumber As Integer)

        Dim plus2form As New Plus2FORM
        plus2form.DeviceSerial = LPDeviceSerial
        plus2form.DeviceNumber = DeviceNumber

        'Registers the event action when child forms are closed and/or device are disconnected by the user
        AddHandler plus2form.MeClosed, AddressOf ChildFormClosed
        AddHandler plus2form.Device_Disconnected, AddressOf Child_Device_Disconnected
        AddHandler plus2form.HighligthInStart, AddressOf HighlightDevice
        AddHandler plus2form.Head_Disconnected, AddressOf HeadDisconnected

        Application.Run(plus2form)

    End Sub

    Private Sub LaunchPlus2OLDForm(ByVal LPDeviceSerial As String, ByVal DeviceNumber As Integer)

        Dim plus2form As New Plus2FORMOLD

        plus2form.DeviceSerial = LPDeviceSerial
        plus2form.DeviceNumber = DeviceNumber

        'Registers the event action when child forms are closed and/or device are disconnected by the user
        AddHandler plus2form.MeClosed, AddressOf ChildFormClosed
        AddHandler plus2form.Device_Disconnected, AddressOf Child_Device_Disconnected
        AddHandler plus2form.HighligthInStart, AddressOf HighlightDevice
        AddHandler plus2form.Head_Disconnected, AddressOf HeadDisconnected

        Application.Run(plus2form)

    End Sub

    Private Sub LaunchPcPlugV2(ByVal LPDeviceSerial As String, ByVal DeviceNumber As Integer)


        Dim pcplugv2form As New PcPlugV2Form

        pcplugv2form.DeviceSerial = LPDeviceSerial
        pcplugv2form.DeviceNumber = DeviceNumber

        'Registers the event action when child forms are closed and/or device are disconnected by the user
        AddHandler pcplugv2form.MeClosed, AddressOf ChildFormClosed
        AddHandler pcplugv2form.HighligthInStart, AddressOf HighlightDevice
        AddHandler pcplugv2form.Device_Disconnected, AddressOf Child_Device_Disconnected

        Application.Run(pcplugv2form)

    End Sub

    ''' <summary>
    ''' Raised only by Plus2 windows. Clears the matching panel, puts the board serial back in
    ''' SerialsAvailable so Connect can open it again, and starts CheckForHeadInsertion for that
    ''' board.
    ''' </summary>
    Private Sub HeadDisconnected(LPSerialBoard As String)

        If String.Compare(LPSerialBoard, Serial1Board.Text) = 0 Then
            RectangleShape1.Visible = False
            Device1Panel.BackColor = Color.Transparent
            Sensor1FamilyLBL.Text = "NO HEAD"
            Sensor1SerialLBL.Text = "NO HEAD"
            Connect1CHBX.CheckState = CheckState.Unchecked
            Connect1CHBX.Visible = False
            Connected1LBL.Visible = False
            Sensor1Picture.Image = Nothing
            Application.DoEvents()

            ' Adding SN to Available SN list in order to allow the user to press the "Connect" where a new head have been attached to the electronic board previously connected
            SerialsAvailable.Add(LPSerialBoard)

            CheckForHeadInsertionThread = New Thread(Sub() CheckForHeadInsertion(Description1Board.Text, Serial1Board.Text, 1))
            CheckForHeadInsertionThread.Start()

        End If

        If String.Compare(LPSerialBoard, Serial2Board.Text) = 0 Then
            RectangleShape2.Visible = False
            Device2Panel.BackColor = Color.Transparent
            Sensor2FamilyLBL.Text = "NO HEAD"
            Sensor2SerialLBL.Text = "NO HEAD"
            Connect2CHBX.CheckState = CheckState.Unchecked
            Connect2CHBX.Visible = False
            Connected2LBL.Visible = False
            Sensor2Picture.Image = Nothing
            Application.DoEvents()

            ' Adding SN to Available SN list in order to allow the user to press the "Connect" where a new head have been attached to the electronic board previously connected
            SerialsAvailable.Add(LPSerialBoard)

            CheckForHeadInsertionThread = New Thread(Sub() CheckForHeadInsertion(Description2Board.Text, Serial2Board.Text, 2))
            CheckForHeadInsertionThread.Start()

        End If

        If String.Compare(LPSerialBoard, Serial3Board.Text) = 0 Then
            RectangleShape3.Visible = False
            Device3Panel.BackColor = Color.Transparent
            Sensor3FamilyLBL.Text = "NO HEAD"
            Sensor3SerialLBL.Text = "NO HEAD"
            Connect3CHBX.CheckState = CheckState.Unchecked
            Connect3CHBX.Visible = False
            Connected3LBL.Visible = False
            Sensor3Picture.Image = Nothing
            Application.DoEvents()

            ' Adding SN to Available SN list in order to allow the user to press the "Connect" where a new head have been attached to the electronic board previously connected
            SerialsAvailable.Add(LPSerialBoard)

            CheckForHeadInsertionThread = New Thread(Sub() CheckForHeadInsertion(Description3Board.Text, Serial3Board.Text, 3))
            CheckForHeadInsertionThread.Start()
        End If

        If String.Compare(LPSerialBoard, Serial4Board.Text) = 0 Then
            RectangleShape4.Visible = False
            Device4Panel.BackColor = Color.Transparent
            Sensor4FamilyLBL.Text = "NO HEAD"
            Sensor4SerialLBL.Text = "NO HEAD"
            Connect4CHBX.CheckState = CheckState.Unchecked
            Connect4CHBX.Visible = False
            Connected4LBL.Visible = False
            Sensor4Picture.Image = Nothing
            Application.DoEvents()

            ' Adding SN to Available SN list in order to allow the user to press the "Connect" where a new head have been attached to the electronic board previously connected
            SerialsAvailable.Add(LPSerialBoard)

            CheckForHeadInsertionThread = New Thread(Sub() CheckForHeadInsertion(Description4Board.Text, Serial4Board.Text, 4))
            CheckForHeadInsertionThread.Start()
        End If

    End Sub

    ''' <summary>
    ''' Waits for a new head on a Plus2 board whose head was removed, then refreshes its panel
    ''' through SetElectronicPicture. For any other description it returns at once.
    ''' </summary>
    Private Sub CheckForHeadInsertion(ByVal DescriptionBoard As String, ByVal SerialBoard As String, ByVal devicenumber As Integer)
        Dim handle As Integer
        Dim HeadConnected As Boolean = True

        Select Case DescriptionBoard

            Case "Plus2"

                'Access to Symedor device by device serial number
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_OpenBySerialNumber(SerialBoard, D2XX_Unit_NET.FT_OPEN_BY_SERIAL_NUMBER, handle)

                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                End If

                'Sets baud rate to 38400 for Plus2
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetBaudRate(handle, 38400)
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetDataCharacteristics(handle, D2XX_Unit_NET.FT_DATA_BITS_8, D2XX_Unit_NET.FT_STOP_BITS_1, D2XX_Unit_NET.FT_PARITY_NONE)
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetFlowControl(handle, 0, 0, 0) 'disable flow control

                'set timeouts to 0,5s for rx and 100ms for tx buffer
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_SetTimeouts(handle, 500, 100)

                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Purge(handle, D2XX_Unit_NET.FT_PURGE_RX Or D2XX_Unit_NET.FT_PURGE_TX)

                If D2XX_Unit_NET.FT_Status <> D2XX_Unit_NET.FT_OK Then
                    MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                End If

                Dim byteswritten As Integer = 0
                Dim bytesavaiable As Integer = 0
                Dim readcmd As String = String.Empty
                Dim bytesread As Integer = 0

                'discards everything in the reply buffer with an empty read
                D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                'Chech if an user requires SCAN type command (if the request have already been transmitted, the answer will be received for the older command request (only in this step AFTER start-up))
                'If an older SCAN request is pendent COMMAND request does not communicate the SCAN and allow the CheckForHeadInsertion function reading the "COMMAND:SCAN:DONE or COMMAND:SCAN:FAIL" string transmitted from the DAQ module
                'This behavior does not occured for MEAS type command since it reads the pressure in the current status (less than 100usec), then buffers are cleared and can be processed for a later time

                'sends *command command
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*COMMAND:", 9, byteswritten)
                Thread.Sleep(50)
                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)
                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)
                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)

                'Empties read buffer (if there are SCAN:FAIL: or SCAN:DONE: strings the buffer may be not empty, so these commands prevent the readcmd string over the check if the head has been attached to the electronic board inside the boot loop

                'gets replies lenght from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)
                'writes lenght to lenght variable
                readcmd = Space(bytesavaiable)
                'reads answer from queue
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                Thread.Sleep(50)

                ' Loops until bit 0 of the STATUS value is set. Each pass takes about 600 ms (50 +
                ' 50 + 500), and the device stays open for the whole wait.
                While HeadConnected

                    'sends *status command
                    D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(handle, "*STATUS:", 8, byteswritten)

                    Thread.Sleep(50)

                    'gets replies lenght from queue
                    D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(handle, bytesavaiable)

                    'writes lenght to lenght variable
                    readcmd = Space(bytesavaiable)

                    'reads answer from queue
                    D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(handle, readcmd, bytesavaiable, bytesread)

                    If String.IsNullOrWhiteSpace(readcmd) Then
                        MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                    End If
                    Thread.Sleep(50)

                    'takes the part of answer after the ":" (positions 2 to 6)
                    Dim tempvalue As UShort = Convert.ToInt16(readcmd.Substring(2, 5))

                    'converts the answer in binary
                    Dim templongstring As String = Convert.ToString(CInt(tempvalue), 2).PadLeft(16, "0"c)

                    'checks if head is connected
                    If templongstring(15) = "1" Then
                        HeadConnected = False
                    End If

                    Thread.Sleep(500)
                End While

                D2XX_Unit_NET.FT_Close(handle)

                SetElectronicPicture(DescriptionBoard, SerialBoard, devicenumber)
        End Select

    End Sub

    ''' <summary>
    ''' Raised from a child window's thread. Invoke moves the highlight onto the StartForm thread
    ''' and waits for it to finish.
    ''' </summary>
    Private Sub HighlightDevice(ByVal SensorSerial As String)

        'user-invoked sub allowing to use UniqueSub in Threads
        Dim UniqueSub = Sub() HighlightSelectedDevice(SensorSerial)
        Me.Invoke(UniqueSub)
    End Sub

    ''' <summary>
    ''' Only the panel whose board serial matches gets the frame and tint; all others are cleared.
    ''' An unknown serial changes nothing.
    ''' </summary>
    Private Sub HighlightSelectedDevice(ByVal SensorSerial As String)
        If String.Compare(SensorSerial, Serial1Board.Text) = 0 Then
            RectangleShape1.Visible = True
            RectangleShape2.Visible = False
            RectangleShape3.Visible = False
            RectangleShape4.Visible = False
            Device1Panel.BackColor = Color.LightSteelBlue
            Device2Panel.BackColor = Color.Transparent
            Device3Panel.BackColor = Color.Transparent
            Device4Panel.BackColor = Color.Transparent
            Application.DoEvents()
        End If

        If String.Compare(SensorSerial, Serial2Board.Text) = 0 Then
            RectangleShape1.Visible = False
            RectangleShape2.Visible = True
            RectangleShape3.Visible = False
            RectangleShape4.Visible = False
            Device1Panel.BackColor = Color.Transparent
            Device2Panel.BackColor = Color.LightSteelBlue
            Device3Panel.BackColor = Color.Transparent
            Device4Panel.BackColor = Color.Transparent
            Application.DoEvents()
        End If

        If String.Compare(SensorSerial, Serial3Board.Text) = 0 Then
            RectangleShape1.Visible = False
            RectangleShape2.Visible = False
            RectangleShape3.Visible = True
            RectangleShape4.Visible = False
            Device1Panel.BackColor = Color.Transparent
            Device2Panel.BackColor = Color.Transparent
            Device3Panel.BackColor = Color.LightSteelBlue
            Device4Panel.BackColor = Color.Transparent
            Application.DoEvents()
        End If

        If String.Compare(SensorSerial, Serial4Board.Text) = 0 Then
            RectangleShape1.Visible = False
            RectangleShape2.Visible = False
            RectangleShape3.Visible = False
            RectangleShape4.Visible = True
            Device1Panel.BackColor = Color.Transparent
            Device2Panel.BackColor = Color.Transparent
            Device3Panel.BackColor = Color.Transparent
            Device4Panel.BackColor = Color.LightSteelBlue
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Raised when a child window closes. The board serial goes back into SerialsAvailable so the
    ''' same board can be connected again. With a single device, StartForm closes too.
    ''' </summary>
    Private Sub ChildFormClosed(ByVal SensorSerial As String)

        'IF one child form is closed the relevant CHBX is changed to unchecked and connect button is enabled
        'in this way it is possible connect again with the same symedor just closed

        If String.Compare(SensorSerial, Serial1Board.Text) = 0 Then
            Connect1CHBX.CheckState = CheckState.Unchecked
            Connect1CHBX.Enabled = True
            Connected1LBL.Visible = False
            SerialsAvailable.Add(Serial1Board.Text)
        End If

        If String.Compare(SensorSerial, Serial2Board.Text) = 0 Then
            Connect2CHBX.CheckState = CheckState.Unchecked
            Connect2CHBX.Enabled = True
            Connected2LBL.Visible = False
            SerialsAvailable.Add(Serial2Board.Text)
        End If

        If String.Compare(SensorSerial, Serial3Board.Text) = 0 Then
            Connect3CHBX.CheckState = CheckState.Unchecked
            Connect3CHBX.Enabled = True
            Connected3LBL.Visible = False
            SerialsAvailable.Add(Serial3Board.Text)
        End If

        If String.Compare(SensorSerial, Serial4Board.Text) = 0 Then
            Connect4CHBX.CheckState = CheckState.Unchecked
            Connect4CHBX.Enabled = True
            Connected4LBL.Visible = False
            SerialsAvailable.Add(Serial4Board.Text)
        End If

        If SymedorDevices = 1 Then
            Me.Close()
        End If

        ' Once no box is ticked, the highlight is cleared from every panel.
        If Connect1CHBX.CheckState = CheckState.Unchecked And Connect2CHBX.CheckState = CheckState.Unchecked And Connect3CHBX.CheckState = CheckState.Unchecked And Connect4CHBX.CheckState = CheckState.Unchecked Then

            RectangleShape1.Visible = False
            RectangleShape2.Visible = False
            RectangleShape3.Visible = False
            RectangleShape4.Visible = False
            Device1Panel.BackColor = Color.Transparent
            Device2Panel.BackColor = Color.Transparent
            Device3Panel.BackColor = Color.Transparent
            Device4Panel.BackColor = Color.Transparent

        End If

    End Sub

    ''' <summary>
    ''' SensorSerial must be in SerialsPresent. Otherwise IndexOf returns -1 and RemoveAt throws
    ''' before any panel is reset. This is reached from the polling thread through Invoke and from
    ''' child windows through Device_Disconnected.
    ''' </summary>
    Private Sub Child_Device_Disconnected(ByVal SensorSerial As String)
        'This Subroutine is fired by child process when devices are disconnected (Uniquely mandatory for DAQ devices)

        'Removing device from Serial number lists
        Dim SensorIndex As Integer = SerialsPresent.IndexOf(SensorSerial)
        SerialsPresent.RemoveAt(SensorIndex)

        If SerialsAvailable.Count <> 0 Then
            SensorIndex = SerialsAvailable.IndexOf(SensorSerial)
            If SensorIndex >= 0 Then SerialsAvailable.RemoveAt(SensorIndex)
        End If

        'Rearranging labels and connection form
        If String.Compare(SensorSerial, Serial1Board.Text) = 0 Then
            Description1Board.Text = "-------------"
            Serial1Board.Text = "-------------"
            Sensor1FamilyLBL.Text = "-------------"
            Sensor1SerialLBL.Text = "-------------"

            Connected1LBL.Visible = False
            Connect1CHBX.CheckState = CheckState.Unchecked
            Connect1CHBX.Enabled = True

            Electronics1Picture.Image = Nothing
            Sensor1Picture.Image = Nothing
            Device1Panel.Visible = False

            LpSensorList(0) = Nothing
        End If

        If String.Compare(SensorSerial, Serial2Board.Text) = 0 Then
            Description2Board.Text = "-------------"
            Serial2Board.Text = "-------------"
            Sensor2FamilyLBL.Text = "-------------"
            Sensor2SerialLBL.Text = "-------------"

            Connected2LBL.Visible = False
            Connect2CHBX.CheckState = CheckState.Unchecked
            Connect2CHBX.Enabled = True

            Electronics2Picture.Image = Nothing
            Sensor2Picture.Image = Nothing
            Device2Panel.Visible = False

            LpSensorList(1) = Nothing
        End If

        If String.Compare(SensorSerial, Serial3Board.Text) = 0 Then
            Description3Board.Text = "-------------"
            Serial3Board.Text = "-------------"
            Sensor3FamilyLBL.Text = "-------------"
            Sensor3SerialLBL.Text = "-------------"

            Connected3LBL.Visible = False
            Connect3CHBX.CheckState = CheckState.Unchecked
            Connect3CHBX.Enabled = True

            Electronics3Picture.Image = Nothing
            Sensor3Picture.Image = Nothing
            Device3Panel.Visible = False

            LpSensorList(2) = Nothing
        End If

        If String.Compare(SensorSerial, Serial4Board.Text) = 0 Then
            Description4Board.Text = "-------------"
            Serial4Board.Text = "-------------"
            Sensor4FamilyLBL.Text = "-------------"
            Sensor4SerialLBL.Text = "-------------"

            Connected4LBL.Visible = False
            Connect4CHBX.CheckState = CheckState.Unchecked
            Connect4CHBX.Enabled = True

            Electronics4Picture.Image = Nothing
            Sensor4Picture.Image = Nothing
            Device4Panel.Visible = False

            LpSensorList(3) = Nothing
        End If

        'The GUI is rearranged, in order to avoid forbidden  access to removed FT hardware devices
        SymedorDevices -= 1
        FTDI_DevicesOld -= 1
        ' With no sensors left, Connect is disabled and the form is brought forward to show the
        ' waiting text.
        If SymedorDevices = 0 Then
            ConnectBTN.Enabled = False
            SensorFoundLBL.Text = "Checking for available sensors..."
            Me.BringToFront()
            Application.DoEvents()
        Else
            SensorFoundLBL.Text = "Sensors found: " & CStr(SymedorDevices)
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' One-shot, 10 s after Shown, and only when the "don't check" box in INFOForm was clear at
    ''' that time.
    ''' </summary>
    Private Sub TimerUpdateSW_Tick(sender As Object, e As EventArgs) Handles TimerUpdateSW.Tick
        TimerUpdateSW.Enabled = False
        Dim updateflag As Boolean = CheckForUpdate()
        ' UpdateThreadInProgressFlag stops a second updater window while one is open;
        ' DownloadComplete clears it.
        If updateflag And UpdateThreadInProgressFlag = False Then
            UpdateThreadInProgressFlag = True
            Me.Invoke(Sub() SWUpdateFormShow())
        End If

    End Sub

    ''' <summary>
    ''' Handler for INFOForm.CheckNowForUpdates. Does nothing while an update is already showing;
    ''' otherwise it hides the button and shows the waiting label during the blocking check.
    ''' </summary>
    Private Sub CheckForSWUpdateInfoFormBTN()

        ' Disabling Check for update button in the INFOForm
        If UpdateThreadInProgressFlag = False Then
            INFOForm.CheckNowUpdatesBTN.Visible = False
            INFOForm.Label2.Visible = True
            Application.DoEvents()

            Dim updateflag As Boolean = CheckForUpdate()

            If updateflag Then
                UpdateThreadInProgressFlag = True
                Me.Invoke(Sub() SWUpdateFormShow())
                INFOForm.CheckNowUpdatesBTN.Visible = True
                INFOForm.Label2.Visible = False
                Application.DoEvents()
            Else
                INFOForm.CheckNowUpdatesBTN.Visible = True
                INFOForm.Label2.Visible = False
                Application.DoEvents()
                MessageBox.Show("The current version is the most recent version. No updates available", "UPDATES INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the updater's version labels and shows it non-modally. The INFOForm check button stays
    ''' disabled until DownloadComplete.
    ''' </summary>
    Private Sub SWUpdateFormShow()

        SWUpdaterForm.ActualVersionLBL.Text = Me.ProductVersion
        SWUpdaterForm.Label3.Text = LatestVersion

        ' CheckForIllegalCrossThreadCalls is a shared flag. Once it is set here, no control in the
        ' process raises the cross-thread exception for the rest of the run.
        Control.CheckForIllegalCrossThreadCalls = False
        INFOForm.CheckNowUpdatesBTN.Enabled = False
        Application.DoEvents()

        AddHandler SWUpdaterForm.DownloadComplete, AddressOf DownloadComplete
        SWUpdaterForm.Show()


    End Sub

    ''' <summary>
    ''' Raised when the updater's download ends. Re-enables the manual check and allows a new
    ''' updater window.
    ''' </summary>
    Private Sub DownloadComplete()
        INFOForm.CheckNowUpdatesBTN.Enabled = True
        UpdateThreadInProgressFlag = False
    End Sub

    Private Function CheckForUpdate() As Boolean

        Dim client As New System.Net.WebClient
        ActualVersion = Me.ProductVersion
        Dim link As String = My.Settings.UpdateServer & "/Version.txt"

        Try
            ' DownloadString blocks the calling thread until a reply or a failure. From
            ' TimerUpdateSW_Tick this runs on the UI thread, so the window does not respond until
            ' it returns.
            LatestVersion = client.DownloadString(link)

        Catch ex As Exception
            Return False
        End Try

        If IsNewerVersion(ActualVersion, LatestVersion) Then
            Return True

        Else
            Return False
        End If

    End Function

    Private Function GetSensorImage(ByVal Model As String) As String

        Dim Temp As String = String.Empty
        Dim index As Integer = Model.IndexOfAny({"A"c, "W"c, "F"c, "P"c, "I"c, "B"c})
        If index = -1 Then
            Return String.Empty
        End If

        Select Case Model(index)

            Case "A"
                Select Case Model(index + 1)
                    Case "0"
                        Temp = "A02"
                    Case "1"
                        If String.Compare(Model(index + 2), "2") = 0 Then
                            Temp = "A1200"
                        Else : Temp = "A10"
                        End If
                    Case "5"
                        Temp = "A5"
                    Case "2"
                        ' And is not short-circuit, so both characters are read. The text must
                        ' reach index + 3 even when index + 2 already differs.
                        If String.Compare(Model(index + 2), "0") = 0 And String.Compare(Model(index + 3), "0") = 0 Then
                            Temp = "A200"
                        Else
                            Temp = "A2"
                        End If
                    Case "3"
                        If String.Compare(Model(index + 2), "0") = 0 And String.Compare(Model(index + 3), "0") = 0 Then
                            Temp = "A300"
                        Else
                            Temp = "A30"
                        End If
                    Case "4"
                        Temp = "A40"
                    Case "6"
                        Temp = "A600"
                End Select
            Case "W"
                Select Case Model(index + 1)
                    Case "1"
                        If String.Compare(Model(index + 2), "5") = 0 Then
                            Temp = "W1500"
                        Else
                            Temp = "W12K"
                        End If
                    Case "2"
                        Temp = "W200"
                    Case "3"
                        Temp = "W3000"
                    Case "5"
                        Temp = "W500"
                    Case "6"
                        If String.Compare(Model(index + 2), "0") = 0 And String.Compare(Model(index + 3), "0") = 0 And String.Compare(Model(index + 4), "0") = 0 Then
                            Temp = "W6000"
                        Else
                            Temp = "W600"
                        End If
                End Select
            Case "P"
                Temp = "PD50"
            Case "F"

                ' F looks three characters past the letter; for example, "FIT6000" gives
                ' "FIT6000".
                Select Case Model(index + 3)
                    Case "6"
                        Temp = "FIT6000"
                    Case "5"
                        Temp = "FIT50"
                    Case "3"
                        Temp = "FIT3000"
                End Select
            Case "I"
                Temp = "IPL"
            Case "B"
                Select Case Model(0)
                    Case "1"
                        Temp = "_10BB"
                    Case "2"
                        Temp = "_20BB"
                End Select

        End Select

        GetSensorImage = Temp

    End Function

    ''' <summary>
    ''' The 64-character buffer is retried up to 300 times at 50 ms, about 15 s. If the text holds
    ''' no NUL, Left throws and a fixed fallback text is returned. That text matches nothing in
    ''' SymedorDevicesArray, so the caller skips the device.
    ''' </summary>
    Private Function GetFTDIDescription(ByVal index As Integer) As String

        Dim FTDI_Description As String = Space(64)
        Dim Temp_Counter As Integer = 0

        FTDI_Description = Space(64)

        While (String.IsNullOrWhiteSpace(FTDI_Description)) 'according with D2XX manual FT_Read/Write can return empty string (FT_Write) or short of char (FT_Read)

            D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(index, FTDI_Description, D2XX_Unit_NET.FT_LIST_BY_INDEX Or D2XX_Unit_Net.FT_OPEN_BY_DESCRIPTION)
            Temp_Counter += 1
            Thread.Sleep(50)

            If Temp_Counter = 300 Then
                Exit While '15s Timeout (avoid endless loop)

            End If

        End While

        Try
            FTDI_Description = Microsoft.VisualBasic.Left(FTDI_Description, InStr(1, FTDI_Description, Chr(0)) - 1)
        Catch ex As Exception
            Return "pippo"
        End Try

        Return FTDI_Description

    End Function

    ''' <summary>
    ''' Same retry as GetFTDIDescription with a 16-character buffer, but without a Catch: a serial
    ''' with no NUL throws ArgumentException to the caller. Every caller here wraps the call in Try.
    ''' </summary>
    Private Function GetFTDISerial(ByVal index As Integer) As String
        Dim FTDI_Serial As String = String.Empty
        Dim Temp_Counter As Integer = 0

        FTDI_Serial = Space(16)

        While (String.IsNullOrWhiteSpace(FTDI_Serial)) 'according with D2XX manual FT_Read/Write can return empty string (FT_Write) or short of char (FT_Read)

            D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(index, FTDI_Serial, D2XX_Unit_NET.FT_LIST_BY_INDEX Or D2XX_Unit_Net.FT_OPEN_BY_SERIAL_NUMBER)
            Temp_Counter += 1
            Thread.Sleep(50)
            If Temp_Counter = 300 Then
                Exit While '15s Timeout (avoid endless loop)

            End If
        End While

        FTDI_Serial = Microsoft.VisualBasic.Left(FTDI_Serial, InStr(1, FTDI_Serial, Chr(0)) - 1)

        Return FTDI_Serial

    End Function

    ''' <summary>
    ''' Each OK opens a new non-modal viewer; LoggedDataForm keeps only the latest one.
    ''' </summary>
    Private Sub DataVisualizerBTN_Click(sender As Object, e As EventArgs) Handles DataVisualizerBTN.Click
        If OpenLoggedDataDialog.ShowDialog() = DialogResult.OK Then
            If OpenLoggedDataDialog.FileName <> "" Then
                LoggedDataForm = New LoadDataLogForm
                LoggedDataForm.LoggedDataFileName = OpenLoggedDataDialog.FileName
                LoggedDataForm.Show()
            End If
        End If

    End Sub

    ''' <summary>
    ''' This handles Click, not CheckedChanged, so only user clicks move ConnectedDevices.
    ''' CheckState changes made in code (SetConnect, ChildFormClosed, HeadDisconnected,
    ''' Child_Device_Disconnected) leave the count as it is.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles Connect1CHBX.Click, Connect2CHBX.Click, Connect3CHBX.Click, Connect4CHBX.Click
        If sender.checked = CheckState.Checked Then
            ConnectedDevices += 1
        Else
            ConnectedDevices -= 1
        End If
    End Sub

End Class
