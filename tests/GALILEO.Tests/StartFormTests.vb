Imports System.IO
Imports System.Threading

''' <summary>S1-S7, S9: the start window finds, follows and connects the simulated sensors.</summary>
Public Class StartFormTests

    ''' <summary>The sample line of an instrument in the shipped devices file, with another board serial.</summary>
    Friend Shared Function Sample(description As String, board As String, ParamArray extra As String()) As String
        ' Lines in devices.txt may be commented out, so a leading '#' and spaces are stripped
        ' before matching. The first line whose first ';' field equals description is taken, and
        ' First throws if none matches. For example, "# PC-Plug;X;..." is taken for "PC-Plug".
        Dim line = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "devices.txt")).
            Select(Function(l) l.TrimStart("#"c, " "c)).First(Function(l) l.StartsWith(description & ";"))
        Dim fields = line.Split(";"c).ToList()
        ' Field 1 holds the board serial, so each call yields a board with its own serial.
        fields(1) = board
        ' Each extra "KEY=value" replaces every field that starts with "KEY=" and then goes at the
        ' end. For example, "KEFUN=2" drops any existing "KEFUN=..." field and appends "KEFUN=2".
        For Each e In extra
            Dim key = e.Split("="c)(0) & "="
            fields.RemoveAll(Function(f) f.StartsWith(key))
            fields.Add(e)
        Next
        Return String.Join(";", fields)
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test writes its own temporary devices
    ''' file.
    ''' </summary>
    Private devices As String = Path.GetTempFileName()

    ''' <summary>Writes the devices file, as a user plugs and unplugs boards.</summary>
    Friend Sub Plug(ParamArray lines As String())
        File.WriteAllLines(devices, lines)
        File.SetLastWriteTimeUtc(devices, Date.UtcNow.AddSeconds(-1))
    End Sub

    ''' <summary>
    ''' Shared environment variables and settings are set before StartForm is built. The settings
    ''' path is a fresh unique name, so no earlier saved settings are found. The update check is
    ''' switched off so no updater window opens.
    ''' </summary>
    Friend Function Open(ParamArray lines As String()) As UiThread
        Plug(lines)
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", devices)
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        GALILEO.My.MySettings.Default.DontCheckUpdateCHBX = True
        Dim ui As New UiThread(Function() New StartForm())
        ' Only lines that are not plain "USB <-> Serial" boards count as sensors. For example,
        ' Open(usbSerial, pcPlug, pcLink) gives 2, and the wait ends once the label text ends with
        ' "2".
        Dim sensors = lines.Count(Function(l) Not l.StartsWith("USB <-> Serial"))
        ui.WaitFor(Function() CType(ui.Form, StartForm).SensorFoundLBL.Text.EndsWith(CStr(sensors)), 20000)
        Return ui
    End Function

    ''' <summary>The device windows StartForm opened on threads of their own.</summary>
    Friend Shared Function Windows(Of T As Form)() As List(Of T)
        ' Application.OpenForms spans every thread, so windows opened on their own threads are
        ' found too. Hidden ones are left out.
        Return Application.OpenForms.OfType(Of T)().Where(Function(f) f.Visible).ToList()
    End Function

    ''' <summary>Closes a device window once it has loaded (its tabs enabled): one closed while it still
    ''' reads the head goes on to start its reader on the closed port ("Communication with device lost").</summary>
    Friend Shared Sub CloseWindow(f As Form)
        ' Single requires exactly one control named MainTabCTRL. SpinUntil fails the assert if it
        ' stays disabled for 20 s.
        Assert.True(SpinWait.SpinUntil(Function() f.Controls.Find("MainTabCTRL", True).Single().Enabled, 20000))
        ' The window belongs to another thread, so Close is posted to that thread rather than
        ' called here.
        f.BeginInvoke(New Action(Sub() f.Close()))
    End Sub

    <Fact> Public Sub S1_S2_PanelsFollowThePluggedSensors()
        ' The expected families and sensor serials in the asserts below come from these sample
        ' lines in devices.txt. Only the board serials are set by the test.
        Dim pcPlug = Sample("PC-Plug", "PPT00001"), v2 = Sample("PCPlug_V2", "V2T00001"), plus2 = Sample("Plus2", "P2T00001")
        Using ui = Open(pcPlug, v2, plus2)
            Dim s = CType(ui.Form, StartForm)
            ui.Run(Sub()
                       Assert.Equal("Sensors found: 3", s.SensorFoundLBL.Text)
                       Assert.Equal({"PD50", "190815", "PPT00001", "PC-Plug"}, {s.Sensor1FamilyLBL.Text.Trim(), s.Sensor1SerialLBL.Text, s.Serial1Board.Text, s.Description1Board.Text})
                       Assert.Equal({"A40", "220342", "V2T00001"}, {s.Sensor2FamilyLBL.Text.Trim(), s.Sensor2SerialLBL.Text, s.Serial2Board.Text})
                       Assert.Equal({"W3000", "210417", "P2T00001"}, {s.Sensor3FamilyLBL.Text.Trim(), s.Sensor3SerialLBL.Text, s.Serial3Board.Text})
                   End Sub)
            ' A sensor plugged in fills the first free panel.
            Plug(pcPlug, v2, plus2, Sample("PC-Link", "PLT00001"))
            ' The new fourth line fills panel 4, the first free panel after panels 1 to 3.
            ui.WaitFor(Function() s.Serial4Board.Text = "PLT00001", 15000)
            Assert.Equal("Sensors found: 4", ui.Run(Function() s.SensorFoundLBL.Text))
            ' One unplugged is cleared from its panel.
            Plug(v2, plus2, Sample("PC-Link", "PLT00001"))
            ' Removing the PC-Plug clears panel 1 to dashes and hides it. Panel 2 keeps its A40,
            ' so panels do not shift up.
            ui.WaitFor(Function() s.Serial1Board.Text = "-------------", 15000)
            Assert.False(ui.Run(Function() s.Device1Panel.Visible))
            Assert.Equal("A40", ui.Run(Function() s.Sensor2FamilyLBL.Text.Trim()))
        End Using
    End Sub

    <Fact> Public Sub S3_S4_ConnectOpensEachWindowOnItsOwnThreadAndFramesTheActiveOne()
        ' A board that is no sensor, listed first, takes no panel.
        Using ui = Open(Sample("USB <-> Serial", "PLST0002"), Sample("PC-Plug", "PPT00002"), Sample("PC-Link", "PLT00002"))
            Dim s = CType(ui.Form, StartForm)
            ui.Run(Sub()
                       ' OnClick is raised directly to tick the boxes as a user's click would, on
                       ' the form's thread inside Run.
                       UiThread.Fire(s.Connect1CHBX, "OnClick")
                       UiThread.Fire(s.Connect2CHBX, "OnClick")
                       s.ConnectBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() Windows(Of PcPlugForm).Count = 1 AndAlso Windows(Of PcLinkFORM).Count = 1, 20000)
            Dim plug = Windows(Of PcPlugForm).Single(), link = Windows(Of PcLinkFORM).Single()
            ' From the test thread, InvokeRequired shows both windows live on a thread other than
            ' this one.
            Assert.True(plug.InvokeRequired AndAlso link.InvokeRequired)
            Assert.True(ui.Run(Function() s.Connected1LBL.Visible AndAlso s.Connected2LBL.Visible))
            ' The window that becomes active has its panel framed.
            plug.Invoke(New Action(Sub() UiThread.Fire(plug, "OnActivated")))
            ui.WaitFor(Function() s.RectangleShape1.Visible AndAlso Not s.RectangleShape2.Visible)
            link.Invoke(New Action(Sub() UiThread.Fire(link, "OnActivated")))
            ui.WaitFor(Function() s.RectangleShape2.Visible AndAlso Not s.RectangleShape1.Visible)
            ' A closed window frees its panel for a new Connect.
            CloseWindow(plug)
            ' Panel 1 counts as free again once its Connected label hides and its checkbox is
            ' enabled.
            ui.WaitFor(Function() Not s.Connected1LBL.Visible AndAlso s.Connect1CHBX.Enabled)
            ui.Run(Sub()
                       UiThread.Fire(s.Connect1CHBX, "OnClick")
                       s.ConnectBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() Windows(Of PcPlugForm).Count = 1, 20000)
            CloseWindow(Windows(Of PcPlugForm).Single())
            CloseWindow(link)
        End Using
    End Sub

    <Fact> Public Sub S3_ASingleSensorIsTickedForYou()
        Using ui = Open(Sample("PC-Plug", "PPT00008"))
            Dim s = CType(ui.Form, StartForm)
            ui.WaitFor(Function() s.Connect1CHBX.Checked AndAlso s.ConnectBTN.Enabled)
        End Using
    End Sub

    <Fact> Public Sub S3_Plus2WindowChosenByKefunAndOtherWindowsByDescription()
        Using ui = Open(Sample("Plus2", "P2T00003"), Sample("Plus2", "P2T00004", "KEFUN=2"),
                        Sample("PCPlug_V2", "V2T00003"), Sample("Calorimetro", "CAT00003"))
            Dim s = CType(ui.Form, StartForm)
            ' One at a time: Mono's drawing library is not safe with several busy windows at once.
            ConnectAndClose(Of Plus2FORM)(ui, s.Connect1CHBX)
            ' The second Plus2 line carries "KEFUN=2" and gets the other Plus2 window type. Panels
            ' follow the file's order, 1 to 4.
            ConnectAndClose(Of Plus2FORMOLD)(ui, s.Connect2CHBX)
            ConnectAndClose(Of PcPlugV2Form)(ui, s.Connect3CHBX)
            ConnectAndClose(Of CalorimetroForm)(ui, s.Connect4CHBX)
        End Using
    End Sub

    Private Shared Sub ConnectAndClose(Of T As Form)(ui As UiThread, box As CheckBox)
        Dim s = CType(ui.Form, StartForm)
        ui.Run(Sub()
                   UiThread.Fire(box, "OnClick")
                   s.ConnectBTN.PerformClick()
               End Sub)
        ' No other window stays open (the calorimeter's cover notice shows until its first samples).
        ui.WaitFor(Function() Windows(Of T).Count = 1 AndAlso Windows(Of Form).Count = 2, 20000)
        CloseWindow(Windows(Of T).Single())
        ' The box is re-enabled only after the window closes, which is what allows the next
        ' ConnectAndClose call to reuse the start form.
        ui.WaitFor(Function() box.Enabled AndAlso Windows(Of T).Count = 0, 20000)
    End Sub

    <Fact> Public Sub S4_UnpluggingAConnectedBoardClosesItsWindowAndClearsItsPanel()
        Dim link = Sample("PC-Link", "PLT00007")
        Using ui = Open(Sample("PC-Plug", "PPT00007"), link)
            Dim s = CType(ui.Form, StartForm)
            ui.Run(Sub()
                       UiThread.Fire(s.Connect1CHBX, "OnClick")
                       s.ConnectBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() Windows(Of PcPlugForm).Count = 1, 20000)
            ' Rewriting the file without the PC-Plug line unplugs the connected board. Its window
            ' reports the lost link in a dialog that must be answered with OK.
            Plug(link)
            Assert.Contains("Communication with device lost", ui.AnswerDialog(button:="OK", timeoutMs:=20000))
            ui.WaitFor(Function() Windows(Of PcPlugForm).Count = 0 AndAlso s.Serial1Board.Text = "-------------" AndAlso Not s.Device1Panel.Visible, 20000)
        End Using
    End Sub

    <Fact> Public Sub S5_Plus2HeadRemovedShowsNoHeadAndANewHeadIsPickedUp()
        Dim board = Sample("Plus2", "P2T00005")
        Using ui = Open(board, Sample("PC-Plug", "PPT00005"))
            Dim s = CType(ui.Form, StartForm)
            ui.Run(Sub()
                       UiThread.Fire(s.Connect1CHBX, "OnClick")
                       s.ConnectBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() Windows(Of Plus2FORM).Count = 1, 20000)
            ' "HEAD=0" is appended as an extra field on the same board line and serial, so the
            ' board stays listed with no head.
            Plug(board & ";HEAD=0", Sample("PC-Plug", "PPT00005"))
            ui.WaitFor(Function() s.Sensor1FamilyLBL.Text = "NO HEAD", 20000)
            ' With no head the Connect box is hidden, so a head-less sensor cannot be connected.
            Assert.False(ui.Run(Function() s.Connect1CHBX.Visible))
            ' A head put back is picked up, and Connect opens the window again.
            Plug(board, Sample("PC-Plug", "PPT00005"))
            ui.WaitFor(Function() s.Sensor1FamilyLBL.Text.Trim() = "W3000" AndAlso s.Connect1CHBX.Visible, 20000)
            ' The open window closes on its own before Connect is pressed again.
            ui.WaitFor(Function() Windows(Of Plus2FORM).Count = 0, 20000)
            ui.Run(Sub()
                       UiThread.Fire(s.Connect1CHBX, "OnClick")
                       s.ConnectBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() Windows(Of Plus2FORM).Count = 1, 20000)
            CloseWindow(Windows(Of Plus2FORM).Single())
        End Using
    End Sub

    <Fact> Public Sub S6_S7_S9_LogViewerAboutAndClose()
        Dim log = LoadDataLogFormTests.WriteLog(5)
        ' Without Using, the window is disposed explicitly below, so that the polling thread can
        ' be checked after Dispose.
        Dim ui = Open(Sample("PC-Plug", "PPT00006"), Sample("PC-Link", "PLT00006"))
        Dim s = CType(ui.Form, StartForm)
        ' The button opens a modal file dialog, so it is posted with BeginInvoke. A synchronous
        ' Run would block until the dialog closed, and AnswerDialog could not reach it.
        ui.Form.BeginInvoke(New Action(Sub() s.DataVisualizerBTN.PerformClick()))
        ui.AnswerDialog(fileName:=log)
        ui.WaitFor(Function() Windows(Of LoadDataLogForm).Any(Function(f) f.NumSamplesLBL.Text = "5"))
        ui.Run(Sub() Windows(Of LoadDataLogForm).Single().Close())
        ' The title-bar About button opens the About box.
        Dim about = ui.Run(Function() s.Controls.OfType(Of TheCodeKing.ActiveButtons.Controls.ActiveButton)().Single(Function(b) b.Text = "About"))
        ' Posted for the same reason: the About box is modal and answered by AnswerDialog.
        ui.Form.BeginInvoke(New Action(Sub() about.PerformClick()))
        Assert.StartsWith("About", ui.AnswerDialog())
        ' Closing stops the polling thread.
        Dim field = GetType(StartForm).GetField("DeviceInsertRemovalthread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ui.WaitFor(Function() field.GetValue(s) IsNot Nothing)
        Dim polling = CType(field.GetValue(s), Thread)
        Assert.True(polling.IsAlive)
        ui.Dispose()
        ' Join returns true only if the polling thread ends within 5 s of the form closing.
        Assert.True(polling.Join(5000))
    End Sub
End Class
