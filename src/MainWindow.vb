' Finds the USB boards attached through the D2XX_Unit_NET calls and adds one Miniature control to
' TableMiniatures for each recognised board, then keeps watching for new boards on a background
' thread. Shown runs the start-up scan on the UI thread, which sets FTDI_Devices_Old as the
' baseline, and only then starts the poller. When the driver count rises above that baseline, the
' poller marshals NewDevice onto the UI thread; MiniatureHasDied lowers the counts again when a
' Miniature reports its board gone. FTDI_Devices, FTDI_Devices_Old, SymedorDevices and
' LPDevicesFoundList are shared by these paths. A separate worker thread downloads a version text
' file, either after start-up or on request from INFOForm, and shows SWUpdaterForm on the UI
' thread when a newer version is found.
Imports System.Threading
Imports System.ComponentModel
Imports System.Net

Imports System.Windows.Forms.DataVisualization.Charting

Imports System.Drawing.Bitmap


Imports TheCodeKing.ActiveButtons.Controls


Public Class MainWindow

#Region "Global Variables"
    ''' <summary>
    ''' The background poller that runs DeviceInsertionRemovalChecking; it lives from Shown until
    ''' FormClosing joins it.
    ''' </summary>
    Private DeviceCheckingThread As Threading.Thread
    ''' <summary>
    ''' Run flag of the poller loop. Shown sets it True before Start, because a False flag would end
    ''' the loop on its first test. FormClosing and an ExitOnErrorFlag both clear it.
    ''' </summary>
    Private DevicecheckingThreadFlag As Boolean = False
    '----------------------
    Private FTDI_Devices As Integer = 0
    ''' <summary>
    ''' Board count already handled, which the poller compares against. The start-up scan sets it,
    ''' NewDevice adds one per call and MiniatureHasDied takes one away. Example: with 2 boards at
    ''' start, Old = 2; plugging a third gives FTDI_Devices = 3 &gt; 2, so NewDevice runs and Old
    ''' becomes 3.
    ''' </summary>
    Private FTDI_Devices_Old As Integer = 0

    ''' <summary>
    ''' Number of recognised boards counted so far. A value above 1 shows the layout buttons, a
    ''' value above 8 ends the application, and exactly 1 after a removal hides the buttons.
    ''' </summary>
    Public SymedorDevices As Integer = 0
    '----------------------
    Public Structure LPDevicesStruct
        Dim Index As Integer
        Dim Description As String
        Dim BoardSerial As String
        ''' <summary>
        ''' Both places in this class that fill the structure set this to True.
        ''' </summary>
        Dim Launched As Boolean
    End Structure

    ''' <summary>
    ''' Matching uses IndexOf on this single comma-separated string, so it is a substring test.
    ''' "PC-Link" matches, and so would a description such as "PC" that is only part of an entry.
    ''' </summary>
    Private SymedorDevicesArray As String = "Plus2, PC-Plug, PC-Link, PCPlug_V2, USB <-> Serial"
    ''' <summary>
    ''' A scratch value reused for every board. Because it is a Structure, List.Add stores a copy,
    ''' so refilling it does not change entries already in the list.
    ''' </summary>
    Private LPDevicesFound As LPDevicesStruct


    ''' <summary>
    ''' Recognised boards in the order they were found. The start-up loop builds Miniatures from it
    ''' by position.
    ''' </summary>
    Private LPDevicesFoundList As New List(Of LPDevicesStruct)
    '----------------------
    Private Plus2Miniature1 As Miniature
    Private Miniature1 As Miniature

    '----------------------
    Private ExitOnErrorFlag As Boolean = False
    '----------------------
    Private CheckForUpdateThread As Threading.Thread
    ''' <summary>
    ''' The thread for a check started by hand from INFOForm, separate from the automatic check
    ''' thread.
    ''' </summary>
    Private CheckForUpdateBTNThread As Threading.Thread

    ''' <summary>
    ''' Created in Shown, and made again by SWUpdateFormShow once a shown instance has been closed
    ''' and disposed.
    ''' </summary>
    Private SWUpdateForm As SWUpdaterForm
    ''' <summary>
    ''' Written by the update worker threads and read on the UI thread by SWUpdateFormShow.
    ''' </summary>
    Private ActualVersion As String = String.Empty
    Private LatestVersion As String = String.Empty

#End Region

#Region "Form Loading and Create Object Section"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "Form Closing and Checking for available device at start-up"
    ''' <summary>
    ''' Clears the run flag and then joins the poller. The poller tests the flag at the top of each
    ''' pass, so the wait lasts at most about one 500 ms sleep plus one count call. Its BeginInvoke
    ''' wait also checks the flag, so the Join does not deadlock.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DevicecheckingThreadFlag = False
        If DeviceCheckingThread IsNot Nothing Then
            If DeviceCheckingThread.IsAlive Then DeviceCheckingThread.Join()
        End If

        If CheckForUpdateThread IsNot Nothing Then
            If CheckForUpdateThread.IsAlive Then CheckForUpdateThread.Abort()
        End If
    End Sub

    ''' <summary>
    ''' The scan runs before the poller starts, so FTDI_Devices_Old already holds the baseline when
    ''' the first comparison is made. The scan blocks the UI thread while it polls the driver, for
    ''' up to about 15 seconds.
    ''' </summary>
    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call CheckForAvailableDevices()
        DeviceCheckingThread = New Thread(AddressOf DeviceInsertionRemovalChecking)
        '-----------
        DevicecheckingThreadFlag = True
        ' INITIALIZE THE Checking new device  Thread
        DeviceCheckingThread.Start()
        '-----------
        SWUpdateForm = New SWUpdaterForm
        ' INFOForm here is the default form instance; its checkbox turns the automatic check off.
        If INFOForm.DontCheckUpdateCHBX.CheckState = CheckState.Unchecked Then
            CheckForUpdateThread = New Thread(AddressOf CheckForSWUpdate)
            CheckForUpdateThread.Start()
        End If
    End Sub

#End Region


#Region "ActiveMenu Section"
    ''' <summary>
    ''' The title-bar menu that ActiveMenu.GetInstance attaches to this form; all the menu buttons
    ''' are added to its Items.
    ''' </summary>
    Private Imenu As IActiveMenu

    Private LaunchMiniatureThread As Threading.Thread

    Public Event Button_click(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Load runs before Shown, so the layout buttons already exist by the time
    ''' CheckForAvailableDevices makes them visible.
    ''' </summary>
    Private Sub MainWindow_Load(sender As Object, e As EventArgs) Handles Me.Load
        Imenu = ActiveMenu.GetInstance(Me)
        '-----------------------
        AboutButton = New ActiveButton()
        AboutButton.Text = "About"
        Imenu.Items.Add(AboutButton)
        AboutButton.BackColor = Drawing.Color.Transparent

        AddHandler AboutButton.Click, AddressOf AboutButtonClick
        ' Routes a manual update request from the About window to InfoFormCheckNowForUpdates.
        AddHandler INFOForm.CheckNowForUpdates, AddressOf InfoFormCheckNowForUpdates
        '-----------------------------------
        Call AddWindowMDILayoutButton()

    End Sub

#Region "SubForm Calling Section"
    Private AboutButton As ActiveButton


    'About Button
    Private Sub AboutButtonClick()
        'Show the about window
        INFOForm.ShowDialog()
    End Sub

#Region "MDI LAYOUT Section"
    Private CascadeBTN As ActiveButton
    Private TileHorizontalBTN As ActiveButton
    Private TileVerticalBTN As ActiveButton

    ''' <summary>
    ''' The three layout buttons start hidden. The scans show them when more than one board is
    ''' found, and MiniatureHasDied hides them when one remains.
    ''' </summary>
    Private Sub AddWindowMDILayoutButton()
        CascadeBTN = New ActiveButton()
        CascadeBTN.Text = "Cascade"
        Imenu.Items.Add(CascadeBTN)
        CascadeBTN.BackColor = Drawing.Color.Transparent

        CascadeBTN.Visible = False

        AddHandler CascadeBTN.Click, AddressOf CascadeBTNClick
        '------------------------------------
        TileHorizontalBTN = New ActiveButton()
        TileHorizontalBTN.Text = "Tile Horizontal"
        Imenu.Items.Add(TileHorizontalBTN)
        TileHorizontalBTN.BackColor = Drawing.Color.Transparent

        TileHorizontalBTN.Visible = False

        AddHandler TileHorizontalBTN.Click, AddressOf TileHorizontalBTNClick
        '------------------------------------
        TileVerticalBTN = New ActiveButton()
        TileVerticalBTN.Text = "Tile Vertical"
        Imenu.Items.Add(TileVerticalBTN)
        TileVerticalBTN.BackColor = Drawing.Color.Transparent

        TileVerticalBTN.Visible = False

        AddHandler TileVerticalBTN.Click, AddressOf TileVerticalBTNClick
    End Sub

    Private Sub CascadeBTNClick()
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileHorizontalBTNClick()
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub TileVerticalBTNClick()
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

#End Region


#End Region


#End Region

#Region "Device Manipulations"
    '------------------------------------------------------------------------------------
    'Check at Start If OBDAVIK Device is Connected
    Private Sub CheckForAvailableDevices()
        ' A 64-space buffer that the driver writes the description into; the text ends at the
        ' first null character.
        Dim Strname As String = Space(64)
        Dim Serial As String = String.Empty
        Dim LocalCounter As Integer = 0

        ' Fills FTDI_Devices with the number of attached boards. With 0 boards the loop below does
        ' not run.
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetNumberOfDevices(FTDI_Devices, ControlChars.NullChar, &H80000000)

        For DeviceCounter As Integer = 0 To FTDI_Devices - 1
            Try
                Strname = Space(64)

                ' Polls the description until the driver fills the space-padded buffer with text.
                ' Each try waits 50 ms and the loop stops at 300 tries, about 15 seconds.
                ' LocalCounter is shared by all devices in the scan, so once it has passed 300 a
                ' later device gets one try.
                Do Until Not (String.IsNullOrWhiteSpace(Strname))
                    D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(DeviceCounter, Strname, &H40000002)
                    LocalCounter = LocalCounter + 1
                    System.Threading.Thread.Sleep(50)
                    If LocalCounter >= 300 Then
                        Exit Do
                    End If
                Loop

                ' Keeps only the text before the first null. Example: "PC-Link" followed by a null
                ' gives InStr = 8 and Left(…, 7) = "PC-Link". With no null, InStr gives 0 and Left
                ' is asked for -1 characters, which throws, so the Catch handles that board.
                Strname = Microsoft.VisualBasic.Left(Strname, InStr(1, Strname, ControlChars.NullChar) - 1)

                ' Boards described as "USB <-> Serial" are not asked for a serial; they all get
                ' "000001".
                If String.Compare(Strname, "USB <-> Serial") <> 0 Then
                    Serial = Space(16)
                    D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(DeviceCounter, Serial, &H40000001)

                    Serial = Microsoft.VisualBasic.Left(Serial, InStr(1, Serial, ControlChars.NullChar) - 1)

                Else
                    Serial = "000001"

                End If


                ' Only boards that pass the substring test are counted and listed; the others are
                ' passed over.
                If SymedorDevicesArray.IndexOf(Strname) <> -1 Then

                    SymedorDevices += 1

                    With LPDevicesFound
                        .Description = Strname
                        .BoardSerial = Serial
                        ' The driver index at scan time, which the Miniature constructor receives
                        ' below.
                        .Index = DeviceCounter
                        .Launched = True
                    End With

                    LPDevicesFoundList.Add(LPDevicesFound)

                End If
            Catch ex As Exception
                ' The error is shown for each failing board. The form closes only when exactly one
                ' recognised board has been counted. ExitOnErrorFlag stays set, so the poller,
                ' which starts after this scan, ends on its first pass.
                MessageBox.Show("Critical Error occur", "COMMUNICATION Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If SymedorDevices = 1 Then
                    ExitOnErrorFlag = True
                    Thread.Sleep(500)
                    Me.Close()
                End If
            End Try
        Next

        'Showing MDI GUI features
        If SymedorDevices > 1 Then

            ' More than one board makes the MDI layout buttons and the device panel useful, and
            ' cascades the windows.
            CascadeBTN.Visible = True
            TileHorizontalBTN.Visible = True
            TileVerticalBTN.Visible = True
            PanDevices.Visible = True
            LayoutMdi(MdiLayout.Cascade)
        End If

        '-----------------------------------------------------------------
        'If there are more than 8 devices connected, it shows an error message and it exit from the application
        ' No more than 8 miniatureodule can be displayed

        If SymedorDevices > 8 Then
            ' In this branch the application exits and FTDI_Devices_Old is left unset.
            MessageBox.Show("Too many Symedor devices connected. Maximum number Of connected devices Is 8", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Application.Exit()
        Else
            ' One Miniature per found device, in list order. SymedorDevices equals the list count
            ' here.
            For x = 0 To SymedorDevices - 1

                ' Application.DoEvents after each Add lets the form handle pending messages, such
                ' as painting, between controls.
                Plus2Miniature1 = New Miniature(LPDevicesFoundList.Item(x).Index, LPDevicesFoundList.Item(x).Description)
                AddHandler Plus2Miniature1.MiniatureDied, AddressOf MiniatureHasDied
                TableMiniatures.Controls.Add(Plus2Miniature1)
                Application.DoEvents()
            Next
            '--------------------------------
            'It imput the first value of device connected FTDI_Devices_Old
            FTDI_Devices_Old = FTDI_Devices
        End If

    End Sub

    '------------------------------------------------------------------------------------
    'Checking loop if there are insertion or remove of OBDAVIK device
    Private Sub DeviceInsertionRemovalChecking()


        ' One pass every 500 ms until the flag is cleared.
        Do While DevicecheckingThreadFlag

            ' Refreshes the shared FTDI_Devices from this worker thread; NewDevice reads it on the
            ' UI thread.
            D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetNumberOfDevices(FTDI_Devices, ControlChars.NullChar, &H80000000)

            If ExitOnErrorFlag = True Then
                DevicecheckingThreadFlag = False
                Exit Sub
            End If

            ' Only an increase is acted on here. Removals reach the counts through
            ' MiniatureHasDied.
            If FTDI_Devices > FTDI_Devices_Old Then
                ' NewDevice runs on the UI thread, because it creates controls, and this poller
                ' waits until it returns, so the same increase is not handled twice. It stops
                ' waiting once the form closes: a blocking Invoke would deadlock with the Join in
                ' FormClosing.
                Dim Added As IAsyncResult = Me.BeginInvoke(Sub() NewDevice())
                Do Until Added.IsCompleted Or Not DevicecheckingThreadFlag
                    Thread.Sleep(50)
                Loop
            End If

            Thread.Sleep(500)            'wait for 500 ms

        Loop


    End Sub

    '------------------------------------------------------------------------------------

    '---------------------------------------------------------------------
    'Action to take on New Device is connected
    Private LPDeviceAddedIndex As Integer
    ''' <summary>
    ''' Carries the chosen board from the scan loop to the Miniature creation below.
    ''' </summary>
    Private LPDeviceAddedDescription As String

    ''' <summary>
    ''' Scans from index 0 and takes the first Symedor device whose description is read before
    ''' LocalCounter reaches 50 and that has no Miniature yet. Setting DeviceCounter past the end
    ''' then stops the scan.
    ''' </summary>
    Private Sub NewDevice()

        Dim Strname As String = Space(64)
        Dim Serial As String = Space(16)
        Dim LocalCounter As Integer = 0
        ' True when the description could not be read before LocalCounter reached 50. Such a board
        ' is skipped without being checked.
        Dim FusedID As Boolean = True
        ' Set only when a board passes both the serial check and the name check; it alone decides
        ' whether a Miniature is created.
        Dim NewSymedorDevice As Boolean = False

        ' Uses FTDI_Devices as last refreshed by the poller.
        For DeviceCounter As Integer = 0 To FTDI_Devices - 1

            Strname = Space(64)
            Do Until Not (String.IsNullOrWhiteSpace(Strname))
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(DeviceCounter, Strname, &H40000002)
                LocalCounter = LocalCounter + 1
                System.Threading.Thread.Sleep(50)
                If LocalCounter >= 50 Then
                    FusedID = True
                    Exit Do
                Else
                    FusedID = False
                End If
            Loop

            If FusedID = False Then

                ' Overwritten for every readable board. When the loop stops on a match, it holds
                ' that board's index.
                LPDeviceAddedIndex = DeviceCounter

                Strname = Microsoft.VisualBasic.Left(Strname, InStr(1, Strname, ControlChars.NullChar) - 1)
                LPDeviceAddedDescription = Strname

                Serial = Space(16)
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(DeviceCounter, Serial, &H40000001)
                Serial = Microsoft.VisualBasic.Left(Serial, InStr(1, Serial, ControlChars.NullChar) - 1)
                ' A board whose serial already belongs to a shown Miniature is an old board, so
                ' the scan moves on to the next index.
                If TableMiniatures.Controls.OfType(Of Miniature).Any(Function(m) m.SerialBoard = Serial) Then Continue For

                'Check if it is a Symedor device
                If SymedorDevicesArray.IndexOf(Strname) <> -1 Then

                    'Symedor Device connected
                    SymedorDevices += 1
                    NewSymedorDevice = True
                    '----------------------------


                    'Insert values of LP device founded 
                    With LPDevicesFound
                        .Description = Strname
                        .BoardSerial = Serial
                        ' The list entry gets Index 0 here; the Miniature itself is built from
                        ' LPDeviceAddedIndex.
                        .Index = 0
                        .Launched = True
                    End With

                    LPDevicesFoundList.Add(LPDevicesFound)

                Else
                    ' A board that is not a Symedor device is not the new one either: the scan goes on.
                    Continue For
                End If

                'End the for cycle with this loop

                DeviceCounter = FTDI_Devices + 10

            End If


        Next


        ' The same limit of 8 as the start-up scan, checked after counting the new board.
        If SymedorDevices > 8 Then
            MessageBox.Show("Too many Symedor devices connected. Maximum number Of connected devices Is 8", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Application.Exit()
        Else

            'If a device is attached make the additional functions of the GUI visible
            If SymedorDevices > 1 Then

                CascadeBTN.Visible = True
                TileHorizontalBTN.Visible = True
                TileVerticalBTN.Visible = True
                PanDevices.Visible = True
                LayoutMdi(MdiLayout.Cascade)
            End If

            ' Only a recognised board gets a Miniature; any other new board is counted and left.
            If NewSymedorDevice Then
                Plus2Miniature1 = New Miniature(LPDeviceAddedIndex, LPDeviceAddedDescription)


                '----------------------------------------------------------

                AddHandler Plus2Miniature1.MiniatureDied, AddressOf MiniatureHasDied
                TableMiniatures.Controls.Add(Plus2Miniature1)
                Application.DoEvents()
            End If
            ' Old grows by one per call whether or not a board was recognised. Example: Old = 2
            ' and two boards plugged between polls gives FTDI_Devices = 4; this call makes Old =
            ' 3, and the next poll sees 4 > 3 and calls NewDevice again.
            FTDI_Devices_Old += 1

        End If


    End Sub
    '------------------------------------------------------------------------------------
    'Remove Miniature after the timer clicked
    Public Sub MiniatureHasDied(ByVal BoardSerialDeviceDied As String)
        ' Finds the list position of the dying board by counting entries whose serial differs.
        ' Example: [A, B, C] with B dying gives Counter = 1 when B is reached, so
        ' DeviceToBeRemoved = 1.
        Dim DeviceToBeRemoved As Integer = 0
        Dim Counter As Integer = 0

        'look for device which has to be removed and put its index in structure
        For Each DeviceFound As LPDevicesStruct In LPDevicesFoundList


            If String.Compare(BoardSerialDeviceDied, DeviceFound.BoardSerial) <> 0 Then
                Counter += 1
            Else
                DeviceToBeRemoved = Counter
            End If
        Next

        Try
            ' On an empty list RemoveAt throws, and the decrements below are skipped because they
            ' come after it.
            LPDevicesFoundList.RemoveAt(DeviceToBeRemoved)

            ' Lowering the baseline lets a replugged board be seen again. Example: Old = 3, one
            ' board unplugged and its Miniature dies, so Old = 2; replugging gives a driver count
            ' of 3 > 2, and NewDevice runs.
            FTDI_Devices_Old -= 1
            SymedorDevices -= 1

            ' With one board left, the MDI layout features are hidden again.
            If SymedorDevices = 1 Then
                CascadeBTN.Visible = False
                TileHorizontalBTN.Visible = False
                TileVerticalBTN.Visible = False

                PanDevices.Visible = False
            End If
        Catch e As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Counts the attached boards into RemovedDevice and reads each description into Strname,
    ''' trimmed at the null; the results stay in local variables.
    ''' </summary>
    Private Sub RemoveMiniature()
        Dim RemovedDevice As Integer = 0
        Dim Strname As String = Space(64)
        Dim Serial As String = String.Empty
        Dim LocalCounter As Integer = 0

        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetNumberOfDevices(RemovedDevice, ControlChars.NullChar, &H80000000)

        For DeviceCounter As Integer = 0 To RemovedDevice - 1
            Strname = Space(64)
            Do Until Not (String.IsNullOrWhiteSpace(Strname))
                D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetDeviceString(DeviceCounter, Strname, &H40000002)
                LocalCounter = LocalCounter + 1
                System.Threading.Thread.Sleep(50)
                If LocalCounter = 300 Then
                    Exit Do
                End If
            Loop

            Strname = Microsoft.VisualBasic.Left(Strname, InStr(1, Strname, ControlChars.NullChar) - 1)

        Next


    End Sub

    '------------------------------------------------------------------------------------
    'In background waiting for Updates
    Private Sub CheckForSWUpdate()
        ' Waits 10 seconds after Shown starts this thread before contacting the server.
        Thread.Sleep(10000)

        Dim LatestSW As WebClient = New WebClient

        ' The version of the running application, compared against the downloaded text.
        ActualVersion = Me.ProductVersion

        ' The version file is read from the UpdateServer setting plus "/Version.txt".
        Dim myFile As String = My.Settings.UpdateServer & "/Version.txt"

        '--------------------------------------------------------------
        Try
            ' The downloaded text is compared as a version, part by part; see IsNewerVersion.
            LatestVersion = LatestSW.DownloadString(myFile)
        Catch ex As Exception

            ' On any download failure this thread shows the message and ends without showing the
            ' updater.
            MessageBox.Show("Error in contacting remote server for software update. No internet connection or server not available", "CONNECTION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        '-------------------------------------------------------------

        If IsNewerVersion(ActualVersion, LatestVersion) Then
            ' Invoke builds and shows the updater on the UI thread; this worker waits until it
            ' returns.
            Me.Invoke(Sub() SWUpdateFormShow())
        Else
            ' Aborts the current thread, which is the one running this method, so it ends here.
            CheckForUpdateThread.Abort()
        End If

    End Sub
    '------------------------------------------------------------------------------------
    'Showing a Software Update
    Private Sub SWUpdateFormShow()
        ' A closed updater is disposed; a new one is made for the next check.
        If SWUpdateForm Is Nothing OrElse SWUpdateForm.IsDisposed Then
            SWUpdateForm = New SWUpdaterForm()
        End If

        ' Fills in the version labels each time the form is shown, including on a reused instance.
        SWUpdateForm.ActualVersionLBL.Text = ActualVersion
        SWUpdateForm.Label3.Text = LatestVersion


        CheckForIllegalCrossThreadCalls = False
        Application.DoEvents()
        '--------------------------------------------------------

        SWUpdateForm.Show()
        '-------------------------------------------------

    End Sub

#Region "MANUAL UPDATE ON REQUEST"
    '------------------------------------------------------------------------------------
    'Checking for update

    Private Sub InfoFormCheckNowForUpdates()
        ' Each request starts a new thread and stores it in the field, replacing the reference to
        ' any earlier one.
        CheckForUpdateBTNThread = New Thread(AddressOf CheckForSWUpdateBTN)
        CheckForUpdateBTNThread.Start()

    End Sub

    Private Sub CheckForSWUpdateBTN()
        Dim LatestSW As WebClient = New WebClient

        Dim CurrentVersion As String = Me.ProductVersion
        ' SWUpdateFormShow shows it as the installed version.
        ActualVersion = CurrentVersion

        ' The same version file as the automatic check.
        Dim myFile As String = My.Settings.UpdateServer & "/Version.txt"

        '--------------------------------------------------------------
        Try
            LatestVersion = LatestSW.DownloadString(myFile)
        Catch ex As Exception

            ' Here too a failed download ends the check with only a message.
            MessageBox.Show("Error in contacting remote server for software update. No internet connection or server not available", "CONNECTION ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        '-------------------------------------------------------------

        If IsNewerVersion(CurrentVersion, LatestVersion) Then
            'The latest version is available
            '-------------------------------------------------

            Me.Invoke(Sub() SWUpdateFormShow())

        Else

            ' Unlike the automatic check, the manual check reports that no update exists, and then
            ' aborts its own thread.
            MessageBox.Show("The current version is the most recent version. No updates available", "UPDATES INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Information)
            CheckForUpdateBTNThread.Abort()
        End If

    End Sub
    '------------------------------------------------------------------------------------

#End Region

#End Region

End Class
