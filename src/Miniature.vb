' Shows one FTDI USB device as a small panel with its model, head serial and a picture, and opens
' the form that works with it. The constructor reads the board serial and description and calls
' Run. Run picks an OpenCommunication routine by description; that routine opens and configures
' the FTDI D2XX handle, asks for status, and fills HeadPresent, Model, SerialHead and, for Plus2,
' eepromType and kefun. With a head present, Run opens the matching MDI child form and passes it
' the same COM_Handle. For Plus2 and PCPlug_V2 without a head, a polling thread waits for one and
' then calls Run again on the UI thread. Disconnection raises MiniatureDied, and disposal stops
' the polling thread before the handle is closed.
Imports System.Runtime.InteropServices.Marshal
Imports System.Resources
Imports System.Drawing.Drawing2D
Imports System.Threading
Public Class Miniature

    Inherits UserControl

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '         FTDI constant
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Const BAUDRATEPCPlug As Integer = 9600
    ''' <summary>
    ''' Baud rates passed to FT_SetBaudRate: 9600 (BAUDRATEPCPlug) is used by the PC-Plug and USB
    ''' &lt;-&gt; Serial open routines, 38400 by the PCPlug_V2 and Plus2 routines.
    ''' </summary>
    Private Const BAUDRATEPCPlugV2 As Integer = 38400
    Private Const BAUDRATEPLUS2 As Integer = 38400

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '         Class Member
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'serial number
    Private _serialboard As String
    ''' <summary>
    ''' Head serial and model are filled from the *SERNU: and *HEADN: replies in the open routines,
    ''' while the board serial comes from the FTDI device list in the constructor.
    ''' </summary>
    Private _serialhead As String
    Private _model As String
    ''' <summary>
    ''' Set by each open routine from one bit of the *STATUS: reply; Run reads it right after
    ''' opening to choose between launching a form and waiting for a head.
    ''' </summary>
    Private _headpresent As Boolean
    ''' <summary>
    ''' One FTDI handle per control: the open routines fill it, CheckForHeadPLUS2 reads from it,
    ''' every launched form receives it as CommunicationHandle, and the Disposed handler closes it.
    ''' </summary>
    Private COM_Handle As Integer
    ''' <summary>
    ''' The FTDI description given to the constructor; it chooses the protocol in the constructor,
    ''' in Timer1_Tick and in CheckForHeadPLUS2.
    ''' </summary>
    Private devicedescription As String
    Private oldvalue As Integer = 0
    ''' <summary>
    ''' Background thread running CheckForHeadPLUS2; its loop runs while CheckForHeadThreadFlag is
    ''' True, and that flag is cleared when a head is seen or when the control is disposed.
    ''' </summary>
    Private CheckForHeadThread As Threading.Thread
    Private CheckForHeadThreadFlag As Boolean = False
    ''' <summary>
    ''' True means the open routines must open and configure the port; CheckForHeadPLUS2 sets it
    ''' False before calling Run again, so the handle that is already open is reused instead of
    ''' being opened a second time.
    ''' </summary>
    Private OpenComFlag As Boolean = True


    ' Event 
    Public Event MiniatureDied(ByVal MiniatureName As String)

    Public Property SerialBoard() As String
        Get
            Return _serialboard
        End Get
        Set(ByVal value As String)
            _serialboard = value
        End Set
    End Property

    Public Property SerialHead() As String
        Get
            Return _serialhead
        End Get
        Set(ByVal value As String)
            _serialhead = value
            ' Setting the property also refreshes the label, so callers only need to assign
            ' SerialHead.
            Me.SerialHeadLBL.Text = _serialhead
        End Set
    End Property

    Public Property Model() As String
        Get
            Return _model
        End Get
        Set(ByVal value As String)
            ' Assing MiniatureImage
            'A50 A200 A300 A40 A5 A10 A1200 A110
            ' W1500 W200 W3000 W500 W600 W6000
            _model = value
            ' Below, the picture resource name comes from the first of A, W, F or P found in the
            ' model text and the digits that follow it; the branch taken reads up to four
            ' characters after that letter.
            Me.ModelLBL.Text = _model
            Dim ImageName As String = String.Empty
            ' IndexOfAny returns the first position holding any of the four letters, so any prefix
            ' before that letter is skipped.
            Dim index As Integer = _model.IndexOfAny(New Char() {"A"c,
                                                                 "W"c,
                                                                 "F"c,
                                                                 "P"c})
            ' Check Index
            If index = -1 Then
                ' With none of the letters present the setter ends here, leaving the previous
                ' picture and background unchanged.
                Exit Property
            End If
            ' Example: "NO HEAD" has its first A at position 5, the next character is D, no inner
            ' case matches, and ImageName stays empty.
            Select Case _model(index)
                Case "A"
                    ' Plquette
                    Select Case _model(index + 1)
                        Case "1"
                            ' Two digits tell the 1xxx and 1x plates apart: "A1200" gives A1200,
                            ' while "A10" or "A15" gives A10.
                            If String.Compare(_model(index + 2), "2") = 0 Then
                                ImageName = "A1200"
                            Else
                                ImageName = "A10"
                            End If

                        Case "5"
                            ImageName = "A5"
                        Case "2"
                            ' Both following characters must be 0: "A200" gives A200, while "A2"
                            ' followed by anything else gives A2. The A3 case below works the same
                            ' way.
                            If (String.Compare(_model(index + 2), "0") = 0 And
                                String.Compare(_model(index + 3), "0") = 0) Then
                                ImageName = "A200"
                            Else
                                ImageName = "A2"
                            End If

                        Case "3"
                            If (String.Compare(_model(index + 2), "0") = 0 And
                                String.Compare(_model(index + 3), "0") = 0) Then
                                ImageName = "A300"
                            Else
                                ImageName = "A30"
                            End If

                        Case "4"
                            ImageName = "A40"
                        Case "6"
                            ImageName = "A600"
                    End Select
                Case "W"
                    ' Plquette
                    Select Case _model(index + 1)
                        ' For W the second character alone chooses the picture, except 6, where
                        ' "W6000" needs three zeros after the 6 and any other tail gives W600.
                        Case "1"
                            ImageName = "W1500"
                        Case "2"
                            ImageName = "W200"
                        Case "3"
                            ImageName = "W3000"
                        Case "5"
                            ImageName = "W500"
                        Case "6"
                            If (String.Compare(_model(index + 2), "0") = 0 And
                                String.Compare(_model(index + 3), "0") = 0 And
                                String.Compare(_model(index + 4), "0") = 0) Then
                                ImageName = "W6000"
                            Else
                                ImageName = "W600"
                            End If
                    End Select
                ' Any P model maps to the single PD50 picture, whatever follows the P.
                Case "P"
                    ImageName = "PD50"
                ' F is found by IndexOfAny but has no case of its own, so it ends up here with an
                ' empty name.
                Case Else
                    ImageName = ""
            End Select
            ' ResourceManager.GetObject returns Nothing for a name that is not in the resources.
            Me.HeadPicture.Image = My.Resources.ResourceManager.GetObject(ImageName)
            ' The pixel at (1,1) of the picture becomes the box background, so the corners outside
            ' the oval clip match the picture. If there is no image, or it is not a Bitmap, the
            ' exception is swallowed and the background is left unchanged.
            Try
                Dim Pict As Bitmap = Me.HeadPicture.Image
                Dim Col As Color = Pict.GetPixel(1, 1)
                HeadPicture.BackColor = Col
            Catch ex As Exception
            End Try

        End Set
    End Property

    Private Sub HeadPicture_Paint(sender As Object, e As PaintEventArgs) Handles HeadPicture.Paint
        ' Clips the picture box to an oval 18% larger than the control on every side, so only the
        ' corners are cut away. Example: a control 100 by 80 gives an ellipse at (-18, -14) that
        ' is 136 by 109, after Decimal-to-Integer rounding.
        Dim gp As New Drawing2D.GraphicsPath
        Dim margin As Decimal = 0.18
        gp.AddEllipse(New Rectangle((-Me.Width * margin),
                                    (-Me.Height * margin),
                                    (Me.Width * (1 + 2 * margin)),
                                    (Me.Height * (1 + 2 * margin))))
        ' The region is rebuilt on every paint, so it follows the control size after a resize.
        Me.HeadPicture.Region = New Region(gp)
    End Sub

    Public Property HeadPresent() As Boolean
        Get
            Return _headpresent
        End Get
        Set(ByVal value As Boolean)
            _headpresent = value
        End Set
    End Property

    Public Sub New(ByVal Index As Integer, ByVal Description As String)
        ' A 16-space buffer receives the native string; the driver writes into it and ends the
        ' text with a null character.
        Dim SerialNumber As String = Space(16)
        ' This call is required by the designer.
        InitializeComponent()

        SerialNumber = Space(16)
        ' Fills the buffer with the device string for this list Index; the result is later used as
        ' the serial number for FT_OpenBySerialNumber.
        FT_Status = FT_GetDeviceString(Index, SerialNumber, &H40000001)
        ' Cuts at the first null character: for "AB1234" followed by a null and spaces, InStr
        ' gives 7 and Left keeps 6 characters, "AB1234".
        SerialNumber = Strings.Left(SerialNumber, InStr(1, SerialNumber, vbNullChar) - 1)
        Me.SerialBoard = SerialNumber
        Me.devicedescription = Description
        ' Run specific Device ....................................................
        Select Case Me.devicedescription
            ' The description chooses the Run family name. "PC-Plug" maps to "PcPlug", and the
            ' others are passed unchanged. Any other description starts nothing, and no port is
            ' opened.
            Case "Plus2"
                Run("Plus2")
            Case "PC-Plug"
                Run("PcPlug")
            Case "PC-Link"
                Run("PC-Link")
            Case "PCPlug_V2"
                Run("PCPlug_V2")
            Case "USB <-> Serial"
                Run("USB <-> Serial")
        End Select
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is switched off first so that each Enable causes a single retry; only Plus2
        ' and PC-Plug are retried here.
        Timer1.Enabled = False
        Select Case Me.devicedescription
            Case "Plus2"
                Run("Plus2")
            Case "PC-Plug"
                Run("PcPlug")
        End Select

    End Sub
    Public Sub SetHeadNotPresentPLUS2()
        ' Both labels and the model show NO HEAD; the Model setter then picks a picture as traced
        ' above, with ImageName empty.
        SerialHead = "NO HEAD"
        Model = "NO HEAD"

        If CheckForHeadThread IsNot Nothing Then
            ' Starts the polling thread when it exists but has not started yet. A thread that is
            ' still alive matches neither state test, so no second poller is created.
            If CheckForHeadThread.ThreadState = Threading.ThreadState.Unstarted Then CheckForHeadThread.Start()
            ' A finished Thread cannot be restarted, so a new one is built and the loop flag is
            ' set to True before Start.
            If CheckForHeadThread.ThreadState = Threading.ThreadState.Stopped Then
                ' start again the thread
                CheckForHeadThread = New System.Threading.Thread(AddressOf CheckForHeadPLUS2)
                CheckForHeadThreadFlag = True
                CheckForHeadThread.Start()
            End If

        Else
            ' ' Create NewThread 
            CheckForHeadThread = New System.Threading.Thread(AddressOf CheckForHeadPLUS2)
            ' start Thread
            CheckForHeadThreadFlag = True
            CheckForHeadThread.Start()
        End If

    End Sub
    Public Sub SetHeadNotPresentPcPlug()
    End Sub
    ''' <summary>
    ''' Filled from the *EPROM: and *KEFUN: replies by OpenCommunicationPlus2; Run's Plus2 branch
    ''' uses them to choose between Plus2FORM and Plus2FORMOLD.
    ''' </summary>
    Dim eepromType As Integer = 0
    Dim kefun As Integer = 0

    Public Function Run(ByVal LP_Device_Family As String)

        ' Each branch opens communication first. On failure it shows an error box and disposes the
        ' control, and the Disposed handler then closes the handle. On success it uses HeadPresent
        ' to choose between opening a form and waiting for a head.
        Select Case LP_Device_Family
            Case "Plus2"
                ' Open Communication TX RX
                Dim Communication As Boolean = False
                Communication = Me.OpenCommunicationPlus2()
                If Communication = False Then
                    MessageBox.Show("Unable to communicate with device." + vbNewLine + "Please check that device is turned on", "COMMUNICATION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Dispose()

                Else
                    ' Check if head is present
                    If HeadPresent = True Then
                        ' If Head is present then through check self test routine
                        Select Case kefun
                            ' kefun values 0 to 4 always get the old form and 9 always gets the
                            ' new one. For 5 to 8 the EEPROM type decides: 56 gives the old form,
                            ' 66 the new one. Any other type, or a kefun outside 0 to 9, opens no
                            ' form.
                            Case 0, 1, 2, 3, 4

                                LaunchPlus2OLDForm()
                            Case 5, 6, 7, 8
                                If eepromType = 56 Then
                                    LaunchPlus2OLDForm()
                                ElseIf eepromType = 66 Then
                                    LaunchPlus2Form()
                                End If
                            Case 9
                                LaunchPlus2Form()
                            Case Else

                        End Select

                    Else
                        ' Change Image Head not present 
                        SetHeadNotPresentPLUS2()
                    End If

                End If

            ' PC-Plug and PC-Link share an open routine and differ only in the form they launch.
            ' Without a head nothing further happens here, and no polling thread is started.
            Case "PcPlug", "PC-Link"
                Dim Communication As Boolean = False
                Communication = Me.OpenCommunicationPCPlug()
                If Communication = False Then
                    MessageBox.Show("Unable to communicate with device." + vbNewLine + "Please check that device is turn on", "COMMUNICATION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Dispose()
                Else
                    ' Check if head is present
                    If HeadPresent = True Then
                        Select Case Me.devicedescription
                            Case "PC-Plug"
                                LaunchPCPlugForm()
                            Case "PC-Link"
                                LaunchPCLinkForm()
                        End Select
                    End If

                End If
            ' This family opens by description rather than by board serial; without a head no form
            ' opens and no polling starts.
            Case "USB <-> Serial"
                ' Open Communication TX RX
                Dim Communication As Boolean = False
                Communication = Me.OpenCommunicationPlusUSB()
                If Communication = False Then
                    MessageBox.Show("Unable to communicate with device." + vbNewLine + "Please check that device is turn on", "COMMUNICATION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Dispose()

                Else
                    ' Check if head is present
                    If HeadPresent = True Then
                        LaunchPLUSForm()
                    End If

                End If
            ' Without a head this reuses the Plus2 polling thread, which parses the reply in the
            ' V2 format and calls Run("PCPlug_V2") again once a head appears.
            Case "PCPlug_V2"
                Dim Communication As Boolean = False
                Communication = Me.OpenCommunicationPCPlugV2()
                If Communication = False Then
                    MessageBox.Show("Unable to communicate with device." + vbNewLine + "Please check that device is turned on", "COMMUNICATION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Dispose()
                Else
                    ' Check if head is present
                    If HeadPresent = True Then
                        LaunchPCPlugV2Form()
                    Else
                        ' Change Image Head not present 
                        SetHeadNotPresentPLUS2()
                    End If
                End If
        End Select
    End Function

    Private Delegate Sub EventArgsDelegate(ByVal e As EventArgs)
    Public Sub LaunchPlus2Form()

        ' Builds an MDI child that works on this control's open handle and reports
        ' Device_Disconnected and Device_TurnedOff back here.
        Dim newform As New Plus2FORM
        newform.DeviceSerial = SerialBoard
        AddHandler newform.Device_Disconnected, AddressOf Device_Disconnected
        AddHandler newform.Device_TurnedOff, AddressOf Device_TurnedOff
        newform.Text = "model: " + Model + "   s/n:" + SerialHead
        newform.HeadSerial = SerialHead
        newform.MdiParent = MainWindow
        newform.CommunicationHandle = COM_Handle

        ' The child form is maximized only when MainWindow.SymedorDevices is 1.
        If MainWindow.SymedorDevices = 1 Then
            newform.WindowState = FormWindowState.Maximized
        End If
        newform.Show()
        ' DoEvents lets the new form paint before the UI thread is blocked for half a second.
        Application.DoEvents()
        Thread.Sleep(500)

    End Sub
    Public Sub LaunchPlus2OLDForm()

        ' Same as LaunchPlus2Form except that only Device_Disconnected is wired, because this form
        ' is not hooked for Device_TurnedOff.
        Dim newform As New Plus2FORMOLD
        newform.DeviceSerial = SerialBoard
        AddHandler newform.Device_Disconnected, AddressOf Device_Disconnected
        newform.Text = "model: " + Model + "   s/n:" + SerialHead
        newform.HeadSerial = SerialHead
        newform.MdiParent = MainWindow
        newform.CommunicationHandle = COM_Handle

        If MainWindow.SymedorDevices = 1 Then
            newform.WindowState = FormWindowState.Maximized
        End If
        newform.Show()
        Application.DoEvents()
        Thread.Sleep(500)

    End Sub
    Private Sub CheckForHeadPLUS2()
        ' Runs on CheckForHeadThread. It sends *COMMAND: twice and discards the replies, then
        ' sends *STATUS: until the lowest status bit shows a head. Each exchange waits 50 ms and
        ' then reads exactly the byte count queued.
        Dim NumBytesUsed As Integer = 0
        Dim Queue As Integer = 0
        Dim LPCom_Received As String = Space(9)
        Dim NumBytesRead As Integer = 0
        Dim Status As String = String.Empty

        FT_Status = FT_Write_String(COM_Handle, "*COMMAND:", 9, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        Thread.Sleep(50)

        FT_Status = FT_Write_String(COM_Handle, "*COMMAND:", 9, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        Thread.Sleep(50)

        ' Each pass without a head takes about 50 ms plus 500 ms. The loop also ends when the
        ' Disposed handler clears the flag.
        While CheckForHeadThreadFlag
            ' Issue a status cmd
            FT_Status = FT_Write_String(COM_Handle, "*STATUS:", 8, NumBytesUsed)
            Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
            LPCom_Received = Space(Queue)
            FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
            Try
                Dim StatusValue As UInt16
                ' The reply is expected to carry a decimal number in characters 2 to 6, or 2 to 4
                ' for PC-Plug V2. It is turned into a 16-character binary string, so Status(15) is
                ' the lowest bit. For example, "00005" gives 5, which becomes "0000000000000101",
                ' and Status(15) is "1". If parsing fails, Status keeps the value from the previous
                ' pass.
                StatusValue = Convert.ToInt16(LPCom_Received.Substring(2, If(Me.devicedescription = "PCPlug_V2", 3, 5)))
                ' Convert Decimal into Binary
                Status = Convert.ToString(StatusValue, 2).PadLeft(16, "0"c)
            Catch
            End Try

            ' Check if head is present
            If Status.Length = 16 AndAlso Status(15) = "1" Then
                ' The flag is cleared so the loop ends after this pass, and OpenComFlag is cleared
                ' so that Run skips reopening the handle that is already open.
                Me.CheckForHeadThreadFlag = False
                OpenComFlag = False
                ' Run updates labels and shows forms, so it is queued to the UI thread with
                ' BeginInvoke rather than called from this worker thread.
                Me.BeginInvoke(Sub() Run(If(Me.devicedescription = "PCPlug_V2", "PCPlug_V2", "Plus2")))

            Else
                Thread.Sleep(500)

            End If

        End While

    End Sub

    Public Sub LaunchPCPlugForm()
        Dim newform As New PcPlugForm
        newform.DeviceSerial = SerialBoard
        AddHandler newform.Device_Disconnected, AddressOf Device_Disconnected
        ' FormClosedDeviceInserted hands a handle to BackgroundWorker1, which then watches for the
        ' device to disappear.
        AddHandler newform.FormClosedDeviceInserted, AddressOf FormClosedDeviceInserted
        newform.Text = "model: " + Model + "   s/n:" + SerialHead
        newform.HeadSerial = SerialHead
        newform.MdiParent = MainWindow
        newform.CommunicationHandle = COM_Handle
        If MainWindow.SymedorDevices = 1 Then
            newform.WindowState = FormWindowState.Maximized
        End If
        Thread.Sleep(500)
        newform.Show()
        Application.DoEvents()
        Thread.Sleep(500)
    End Sub

    Public Sub LaunchPCLinkForm()
        Dim newform As New PcLinkFORM
        newform.DeviceSerial = SerialBoard
        ' SetMiniatureData is wired to SetHeadNotPresentPcPlug, whose body is empty, so raising it
        ' has no effect here.
        AddHandler newform.SetMiniatureData, AddressOf SetHeadNotPresentPcPlug
        AddHandler newform.Device_Disconnected, AddressOf Device_Disconnected
        AddHandler newform.FormClosedDeviceInserted, AddressOf FormClosedDeviceInserted
        newform.Text = "model: " + Model + "   s/n:" + SerialHead
        newform.HeadSerial = SerialHead
        newform.MdiParent = MainWindow
        newform.CommunicationHandle = COM_Handle
        If MainWindow.SymedorDevices = 1 Then
            newform.WindowState = FormWindowState.Maximized
        End If
        Thread.Sleep(500)
        newform.Show()
        Application.DoEvents()
        Thread.Sleep(500)

    End Sub

    Public Sub LaunchPLUSForm()
        ' This form gets no DeviceSerial, unlike the other launch routines; it only receives the
        ' handle, head serial and title.
        Dim newform As New PLUSForm
        AddHandler newform.SetMiniatureData, AddressOf SetHeadNotPresentPcPlug
        AddHandler newform.Device_Disconnected, AddressOf Device_Disconnected
        AddHandler newform.FormClosedDeviceInserted, AddressOf FormClosedDeviceInserted
        newform.Text = "model: " + Model + "   s/n:" + SerialHead
        newform.HeadSerial = SerialHead
        newform.MdiParent = MainWindow
        newform.CommunicationHandle = COM_Handle
        If MainWindow.SymedorDevices = 1 Then
            newform.WindowState = FormWindowState.Maximized
        End If
        Thread.Sleep(500)
        newform.Show()
        Application.DoEvents()
        Thread.Sleep(500)
    End Sub


    Public Sub LaunchPCPlugV2Form()

        Dim newform As New PcPlugV2Form
        newform.DeviceSerial = SerialBoard
        ' Only Device_Disconnected is wired for the V2 form.
        AddHandler newform.Device_Disconnected, AddressOf Device_Disconnected

        newform.Text = "model: " + Model + "   s/n:" + SerialHead
        newform.HeadSerial = SerialHead
        newform.MdiParent = MainWindow
        newform.CommunicationHandle = COM_Handle
        If MainWindow.SymedorDevices = 1 Then
            newform.WindowState = FormWindowState.Maximized
        End If
        Thread.Sleep(500)
        newform.Show()
        Application.DoEvents()
        Thread.Sleep(500)
    End Sub

    Private Sub FormClosedDeviceInserted(ByVal ComHandle As Integer)
        ' BackgroundWorker.RunWorkerAsync throws InvalidOperationException if the worker is still
        ' busy, so only one watch runs at a time.
        BackgroundWorker1.RunWorkerAsync(ComHandle)
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim COM_NumDevs As Integer
        Dim DeviceType As Integer
        ' Every 2 seconds it asks the driver for information about the handle it was given. A
        ' serial buffer left blank means the device is gone, so MiniatureDied is raised from this
        ' worker thread and the loop ends. The status and modem results are stored but not
        ' checked.
        While True
            FT_Status = FT_GetStatus(e.Argument, FT_RxQ_Bytes, FT_TxQ_Bytes, FT_EventStatus)
            FT_Status = FT_GetModemStatus(e.Argument, FT_ModemStatus)
            Dim serialnumber As String = Space(16)
            Dim description As String = Space(64)
            FT_Status = FT_GetDeviceInfo(e.Argument, DeviceType, COM_NumDevs, serialnumber, description, 0)
            If String.IsNullOrWhiteSpace(serialnumber) Then
                RaiseEvent MiniatureDied(_serialboard)
                Exit Sub
            End If
            System.Threading.Thread.Sleep(2000)
        End While

    End Sub


    Private Function OpenCommunicationPlus2() As Boolean
        ' check Serial Number
        If OpenComFlag = True Then
            ' With OpenComFlag True this opens the board by serial and sets 38400 baud, 8N1, no
            ' flow control and 500/100 ms timeouts, then purges. Only the open and purge results
            ' are checked.
            FT_Status = FT_OpenBySerialNumber(_serialboard, 1, COM_Handle)
            If FT_Status <> 0 Then
                Return False
            End If

            ' Set BaudRate COM Port 
            FT_Status = FT_SetBaudRate(COM_Handle, BAUDRATEPLUS2)

            ' Set Data Characteristics 8-Data, 1-Stop, No-Parity
            FT_Status = FT_SetDataCharacteristics(COM_Handle, 8, 0, 0)

            ' Set Flow Control 
            FT_Status = FT_SetFlowControl(COM_Handle, 0, 0, 0)

            ' Set Read/Write Timeouts 1/10 sec
            FT_Status = FT_SetTimeouts(COM_Handle, 500, 100)

            ' Purge - Purge I/O Buffers
            FT_Status = FT_Purge(COM_Handle, FT_PURGE_RX Or FT_PURGE_TX)
            If FT_Status <> 0 Then
                Return False
            End If
        End If

        Dim NumBytesUsed As Integer = 0
        Dim Queue As Integer = 0
        Dim LPCom_Received As String = Space(9)
        Dim NumBytesRead As Integer = 0
        Dim StatusValue As UInt16
        Dim Status As String

        ' Queue is still 0 here, so this read asks for no bytes before the first command is sent.
        FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)


        ' An empty *COMMAND: reply is treated as no device answering, so the open fails.
        FT_Status = FT_Write_String(COM_Handle, "*COMMAND:", 9, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        If String.IsNullOrWhiteSpace(LPCom_Received) Then
            Return False
        End If
        Thread.Sleep(50)

        ' Issue a status cmd
        FT_Status = FT_Write_String(COM_Handle, "*STATUS:", 8, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        If String.IsNullOrWhiteSpace(LPCom_Received) Then
            Return False
        End If
        ' A status text that is not a number makes Convert.ToInt16 throw out of this function.
        ' This differs from the EPROM and KEFUN reads below, which catch the error and return
        ' False.
        StatusValue = Convert.ToInt16(LPCom_Received.Substring(2, 5))
        ' Convert Decimal into Binary
        Status = Convert.ToString(StatusValue, 2).PadLeft(16, "0"c)
        ' Check if head is present
        If Status(15) = "1" Then
            HeadPresent = True
        Else
            HeadPresent = False
            ' True here means the device answered even though no head is fitted, so Run goes on to
            ' start polling rather than showing an error.
            Return True
        End If

        ' Issue an Head status cmd 
        FT_Status = FT_Write_String(COM_Handle, "*HEADN:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        ' Model text is characters 2 to 9 of the reply, and the head serial below is characters 2
        ' to 7; assigning the properties also updates both labels.
        ModelLBL.Text = LPCom_Received.Substring(2, 8)
        Model = LPCom_Received.Substring(2, 8)

        ' Issue an status cmd
        FT_Status = FT_Write_String(COM_Handle, "*SERNU:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        SerialHeadLBL.Text = LPCom_Received.Substring(2, 6)
        SerialHead = LPCom_Received.Substring(2, 6)


        FT_Status = FT_Write_String(COM_Handle, "*EPROM:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        Try
            ' Characters 3 and 4 of the *EPROM: reply give the EEPROM type, such as 56 or 66,
            ' which Run compares; a reply that cannot be parsed fails the open.
            eepromType = Convert.ToInt16(LPCom_Received.Substring(3, 2))
        Catch
            Return False
        End Try

        FT_Status = FT_Write_String(COM_Handle, "*KEFUN:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        Try
            ' Characters 2 and 3 of the *KEFUN: reply give kefun, which chooses the Plus2 form in
            ' Run.
            kefun = Convert.ToInt16(LPCom_Received.Substring(2, 2))
        Catch
            Return False
        End Try
        ' Only the status of this last read decides the result. Earlier steps fail the open only
        ' when a reply is empty or cannot be read.
        If FT_Status <> 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function OpenCommunicationPCPlug() As Boolean
        ' check Serial Number
        If OpenComFlag = True Then

            ' The PC-Plug handshake is 9600 baud with the same line settings, and there is no
            ' *COMMAND: step; its replies are read from position 0 instead of position 2.
            FT_Status = FT_OpenBySerialNumber(_serialboard, 1, COM_Handle)
            If FT_Status <> 0 Then
                Return False
            End If

            ' Set BaudRate COM Port 
            FT_Status = FT_SetBaudRate(COM_Handle, BAUDRATEPCPlug)

            ' Set Data Characteristics 8-Data, 1-Stop, No-Parity
            FT_Status = FT_SetDataCharacteristics(COM_Handle, 8, 0, 0)

            ' Set Flow Control 
            FT_Status = FT_SetFlowControl(COM_Handle, 0, 0, 0)

            ' Set Read/Write Timeouts 1/10 sec
            FT_Status = FT_SetTimeouts(COM_Handle, 500, 100)

            ' Purge - Purge I/O Buffers
            FT_Status = FT_Purge(COM_Handle, FT_PURGE_RX Or FT_PURGE_TX)

            If FT_Status <> 0 Then
                Return False
            End If
        End If

        Dim NumBytesUsed As Integer = 0
        Dim Queue As Integer = 0
        Dim LPCom_Received As String = Space(9)
        Dim NumBytesRead As Integer = 0
        Dim StatusValue As UInt16
        Dim Status As String

        FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        ' Issue an status cmd
        FT_Status = FT_Write_String(COM_Handle, "*STATUS:", 8, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False

        ' The first three characters give a number whose bit of value 4 marks a head: "004" or
        ' "005" gives 00000100 or 00000101, and Status(5) is 1, while "003" gives 00000011, a 0.
        ' PadLeft does not shorten, so this index only maps to that bit for values up to 255.
        StatusValue = Convert.ToInt16(LPCom_Received.Substring(0, 3))
        ' Convert Decimal into Binary
        Status = Convert.ToString(StatusValue, 2).PadLeft(8, "0"c)
        ' Check if head is present
        If Status(5) = "1" Then
            HeadPresent = True
        Else
            HeadPresent = False
            Return True
        End If

        ' Issue an Head status cmd 
        FT_Status = FT_Write_String(COM_Handle, "*HEADN:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        ModelLBL.Text = LPCom_Received.Substring(0, 8)
        Model = LPCom_Received.Substring(0, 8)

        ' Issue an status cmd
        FT_Status = FT_Write_String(COM_Handle, "*SERNU:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        SerialHeadLBL.Text = LPCom_Received.Substring(0, 6)
        SerialHead = LPCom_Received.Substring(0, 6)

        If FT_Status <> 0 Then

            Return False
        Else
            Return True
        End If


    End Function
    Private Function OpenCommunicationPlusUSB() As Boolean
        ' check Serial Number
        If OpenComFlag = True Then
            ' This opens the first device whose description is "USB <-> Serial" rather than the
            ' board serial read in the constructor, and it uses the 9600 rate. The reply parsing
            ' below matches OpenCommunicationPCPlug.
            FT_Status = FT_OpenByDescription("USB <-> Serial", 2, COM_Handle)
            If FT_Status <> 0 Then
                Return False
            End If

            ' Set BaudRate COM Port 
            FT_Status = FT_SetBaudRate(COM_Handle, BAUDRATEPCPlug)

            ' Set Data Characteristics 8-Data, 1-Stop, No-Parity
            FT_Status = FT_SetDataCharacteristics(COM_Handle, 8, 0, 0)

            ' Set Flow Control 
            FT_Status = FT_SetFlowControl(COM_Handle, 0, 0, 0)

            ' Set Read/Write Timeouts 1/10 sec
            FT_Status = FT_SetTimeouts(COM_Handle, 500, 100)

            ' Purge - Purge I/O Buffers
            FT_Status = FT_Purge(COM_Handle, FT_PURGE_RX Or FT_PURGE_TX)
            If FT_Status <> 0 Then
                Return False
            End If
        End If

        Dim NumBytesUsed As Integer = 0
        Dim Queue As Integer = 0
        Dim LPCom_Received As String = Space(9)
        Dim NumBytesRead As Integer = 0
        Dim StatusValue As UInt16
        Dim Status As String

        FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        ' Issue an status cmd
        FT_Status = FT_Write_String(COM_Handle, "*STATUS:", 8, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False

        ' As in the PC-Plug routine, the bit of value 4 in the first three characters decides
        ' whether a head is present.
        StatusValue = Convert.ToInt16(LPCom_Received.Substring(0, 3))
        ' Convert Decimal into Binary
        Status = Convert.ToString(StatusValue, 2).PadLeft(8, "0"c)
        ' Check if head is present
        If Status(5) = "1" Then
            HeadPresent = True
        Else
            HeadPresent = False
            Return True
        End If

        ' Issue an Head status cmd 
        FT_Status = FT_Write_String(COM_Handle, "*HEADN:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        ModelLBL.Text = LPCom_Received.Substring(0, 8)
        Model = LPCom_Received.Substring(0, 8)
        ' Issue an status cmd
        FT_Status = FT_Write_String(COM_Handle, "*SERNU:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        SerialHeadLBL.Text = LPCom_Received.Substring(0, 6)
        SerialHead = LPCom_Received.Substring(0, 6)

        If FT_Status <> 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function OpenCommunicationPCPlugV2() As Boolean
        ' check Serial Number
        If OpenComFlag = True Then
            FT_Status = FT_OpenBySerialNumber(_serialboard, 1, COM_Handle)
            If FT_Status <> 0 Then
                Return False
            End If

            ' Set BaudRate COM Port 
            FT_Status = FT_SetBaudRate(COM_Handle, BAUDRATEPCPlugV2)

            ' Set Data Characteristics 8-Data, 1-Stop, No-Parity
            FT_Status = FT_SetDataCharacteristics(COM_Handle, 8, 0, 0)

            ' Set Flow Control 
            FT_Status = FT_SetFlowControl(COM_Handle, 0, 0, 0)

            ' Set Read/Write Timeouts 1/10 sec
            FT_Status = FT_SetTimeouts(COM_Handle, 500, 100)

            ' Purge - Purge I/O Buffers
            FT_Status = FT_Purge(COM_Handle, FT_PURGE_RX Or FT_PURGE_TX)

            If FT_Status <> 0 Then
                Return False
            End If

        End If

        ' send a Go to Run mode CMD 
        Dim NumBytesUsed As Integer = 0
        Dim Queue As Integer = 0
        Dim LPCom_Received As String = Space(9)
        Dim NumBytesRead As Integer = 0
        Dim StatusValue As UInt16
        Dim Status As String

        FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)
        ' The V2 board needs a non-empty *COMMAND: reply before its status is asked for, as in the
        ' Plus2 routine.
        FT_Status = FT_Write_String(COM_Handle, "*COMMAND:", 9, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        ' Issue an status cmd
        Thread.Sleep(50)
        FT_Status = FT_Write_String(COM_Handle, "*STATUS:", 8, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False

        ' Three characters from position 2 are padded to 8 binary digits, and Status(7) is the
        ' lowest bit: "005" gives 00000101, so a head is present, while "004" gives 00000100, so
        ' it is not.
        StatusValue = Convert.ToInt16(LPCom_Received.Substring(2, 3))
        ' Convert Decimal into Binary
        Status = Convert.ToString(StatusValue, 2).PadLeft(8, "0"c)

        ' Check if head is present
        If Status(7) = "1" Then
            HeadPresent = True
        Else
            HeadPresent = False
            Return True
        End If

        ' Issue an Head status cmd 
        FT_Status = FT_Write_String(COM_Handle, "*HEADN:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        ModelLBL.Text = LPCom_Received.Substring(2, 8)
        Model = LPCom_Received.Substring(2, 8)

        ' Issue an status cmd
        FT_Status = FT_Write_String(COM_Handle, "*SERNU:", 7, NumBytesUsed)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COM_Handle, Queue)
        LPCom_Received = Space(Queue)
        FT_Status = FT_Read_String(COM_Handle, LPCom_Received, Queue, NumBytesRead)

        If String.IsNullOrWhiteSpace(LPCom_Received) Then Return False
        Thread.Sleep(50)
        SerialHeadLBL.Text = LPCom_Received.Substring(2, 6)
        SerialHead = LPCom_Received.Substring(2, 6)

        If FT_Status <> 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Sub Plus2Miniature_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Terminate Thread 
        CheckForHeadThreadFlag = False
        ' The loop flag is cleared first and the thread joined, so the polling loop has finished
        ' before the handle it uses is closed.
        If Not CheckForHeadThread Is Nothing AndAlso CheckForHeadThread.IsAlive Then
            CheckForHeadThread.Join()
        End If
        ' Closes the handle only after the polling thread has ended.
        FT_Close(COM_Handle)

        Finalize()

    End Sub

    Private Sub Device_Disconnected()
        ' The board serial identifies this control to listeners; disposing then stops polling and
        ' closes the handle through the Disposed handler.
        RaiseEvent MiniatureDied(_serialboard)
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Plus2FORM's Device_TurnedOff is wired here, but the body is empty, so the event has no
    ''' effect in this control.
    ''' </summary>
    Private Sub Device_TurnedOff()
    End Sub


End Class
