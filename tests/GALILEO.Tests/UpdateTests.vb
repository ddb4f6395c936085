Imports System.IO

''' <summary>S8, and M3's checks in MainWindow (at start and from the About box): the update check and download against the local update server (stubs/UpdateServer).</summary>
Public Class UpdateTests

    ''' <summary>A free loopback port for a server of the test's own.</summary>
    Friend Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>Starts the update server on the given folder and points the program's setting at it.</summary>
    Friend Shared Function StartServer(folder As String) As UpdateServer.Server
        Dim server As New UpdateServer.Server(FreePort(), folder)
        GALILEO.My.MySettings.Default.UpdateServer = server.Address
        Return server
    End Function

    Friend Shared ReadOnly Files As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files")

    ''' <summary>UPDATE! saves the server's package under the name given in the save dialog.</summary>
    Private Shared Sub DownloadWith(ui As UiThread, updater As SWUpdaterForm)
        Dim target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip")
        ClickLater(ui, updater.UpdateBTN)
        ui.AnswerDialog(fileName:=target)
        Assert.Contains("Download Complete", ui.AnswerDialog(button:="OK", timeoutMs:=20000))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Files, "latest", "GALILEO.zip")), File.ReadAllBytes(target))
    End Sub

    <Fact> Public Sub UpdateDownloadsThePackageAndCloses()
        Dim server = StartServer(Files)
        Try
            Using ui As New UiThread(Function() New SWUpdaterForm(), onFirstThread:=True)
                Dim f = CType(ui.Form, SWUpdaterForm)
                Dim completed = 0
                AddHandler f.DownloadComplete, Sub() completed += 1
                ' With no server to ask, UPDATE! says so and can be pressed again.
                GALILEO.My.MySettings.Default.UpdateServer = "http://127.0.0.1:" & FreePort()
                ClickLater(ui, f.UpdateBTN)
                ui.AnswerDialog(fileName:=Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip"))
                ui.AnswerDialog(button:="OK")
                Assert.True(ui.Run(Function() f.UpdateBTN.Enabled AndAlso Not f.Label5.Visible))
                GALILEO.My.MySettings.Default.UpdateServer = server.Address
                DownloadWith(ui, f)
                Assert.True(Threading.SpinWait.SpinUntil(Function() completed = 1, 10000))
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact> Public Sub CancelClosesTheUpdater()
        Using ui As New UiThread(Function() New SWUpdaterForm())
            Dim f = CType(ui.Form, SWUpdaterForm)
            Dim completed = 0
            AddHandler f.DownloadComplete, Sub() completed += 1
            ui.Form.BeginInvoke(New Action(Sub() f.CancelBTN.PerformClick()))
            ui.WaitFor(Function() f.IsDisposed OrElse Not f.Visible)
            Assert.Equal(1, completed)
        End Using
    End Sub
    ''' <summary>StartForm on a thread of its own, with the "don't check" setting given.</summary>
    Private Shared Function OpenStart(dontCheck As Boolean) As UiThread
        Dim devices = Path.GetTempFileName()
        File.WriteAllText(devices, StartFormTests.Sample("PC-Plug", "PPU00001") & vbLf & StartFormTests.Sample("PC-Link", "PLU00001"))
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", devices)
        GALILEO.My.MySettings.Default.DontCheckUpdateCHBX = dontCheck
        Return New UiThread(Function()
                                ' A fresh About box reads the setting, as at a new start.
                                GALILEO.My.MyProject.Forms.INFOForm = Nothing
                                Return New StartForm()
                            End Function)
    End Function

    ''' <summary>Opens the About box from StartForm's title-bar button.</summary>
    Private Shared Function OpenAbout(ui As UiThread) As INFOForm
        Dim about = ui.Run(Function() ui.Form.Controls.OfType(Of TheCodeKing.ActiveButtons.Controls.ActiveButton)().Single(Function(b) b.Text = "About"))
        ui.Form.BeginInvoke(New Action(Sub() about.PerformClick()))
        ui.WaitFor(Function() Application.OpenForms.OfType(Of INFOForm)().Any(Function(f) f.Visible))
        Return ui.Run(Function() Application.OpenForms.OfType(Of INFOForm)().Single())
    End Function

    <Fact> Public Sub S8_AutomaticCheckAndLaterChecksShowTheNewerVersion()
        Dim server = StartServer(Files)
        Try
            Using ui = OpenStart(dontCheck:=False)
                ui.WaitFor(Function() Application.OpenForms.OfType(Of SWUpdaterForm)().Any(Function(f) f.Visible), 20000)
                Dim updater = ui.Run(Function() Application.OpenForms.OfType(Of SWUpdaterForm)().Single())
                Assert.Equal(ui.Run(Function() ui.Form.ProductVersion), ui.Run(Function() updater.ActualVersionLBL.Text))
                Assert.Equal("1.0.1", ui.Run(Function() updater.Label3.Text))
                ui.Run(Sub() updater.CancelBTN.PerformClick())
                ' Each closed updater lets a later check from the About box open a new one.
                Dim info = OpenAbout(ui)
                ' About shows the plain version, with no "+<commit hash>" that makes the text wrap and hide the number.
                Assert.Matches("^GALILEO  version \d+(\.\d+)+$", ui.Run(Function() info.Label1.Text))
                For check = 2 To 3
                    ui.Form.BeginInvoke(New Action(Sub() info.CheckNowUpdatesBTN.PerformClick()))
                    ui.WaitFor(Function() Application.OpenForms.OfType(Of SWUpdaterForm)().Any(Function(f) f.Visible), 20000)
                    ui.Run(Sub() Application.OpenForms.OfType(Of SWUpdaterForm)().Single().CancelBTN.PerformClick())
                Next
                ui.Run(Sub() info.Close())
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact> Public Sub M3_MainWindowChecksAtStartAndFromAboutAndTheUpdaterDownloads()
        Dim server = StartServer(Files)
        ' No sensor: a devices file that does not exist.
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        Try
            ' On the first UI thread, as the program's start form: the download completes there.
            Using ui As New UiThread(Function()
                                         GALILEO.My.MySettings.Default.DontCheckUpdateCHBX = False
                                         GALILEO.My.MyProject.Forms.INFOForm = Nothing
                                         Return New MainWindow()
                                     End Function, onFirstThread:=True)
                ' The check at start opens the updater about 10 s after the shell; after Cancel,
                ' each check from the About box opens a new one.
                Dim info As INFOForm = Nothing
                Dim updater As SWUpdaterForm = Nothing
                For check = 0 To 2
                    If check > 0 Then
                        ui.Run(Sub() updater.CancelBTN.PerformClick())
                        If info Is Nothing Then info = OpenAbout(ui)
                        ui.Form.BeginInvoke(New Action(Sub() info.CheckNowUpdatesBTN.PerformClick()))
                    End If
                    updater = OpenForm(Of SWUpdaterForm)(ui, 20000)
                    Assert.Equal(ui.Run(Function() ui.Form.ProductVersion), ui.Run(Function() updater.ActualVersionLBL.Text))
                    Assert.Equal("1.0.1", ui.Run(Function() updater.Label3.Text))
                Next
                ui.Run(Sub() info.Close())
                DownloadWith(ui, updater)
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact> Public Sub S8_CheckNowSaysNoUpdateForTheSameVersionOrNoServer()
        Dim same = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim server = StartServer(same)
        Try
            Using ui = OpenStart(dontCheck:=True)
                Dim info = OpenAbout(ui)
                ' The same version, also as a file that ends with a new line.
                For Each ending In {"", vbCrLf}
                    File.WriteAllText(Path.Combine(same, "Version.txt"), ui.Run(Function() ui.Form.ProductVersion) & ending)
                    ui.Form.BeginInvoke(New Action(Sub() info.CheckNowUpdatesBTN.PerformClick()))
                    Assert.Contains("No updates available", ui.AnswerDialog(button:="OK", title:="UPDATES INFORMATION"))
                Next
                ' With no server to ask, the check finds no update either.
                GALILEO.My.MySettings.Default.UpdateServer = "http://127.0.0.1:" & FreePort()
                ui.Form.BeginInvoke(New Action(Sub() info.CheckNowUpdatesBTN.PerformClick()))
                Assert.Contains("No updates available", ui.AnswerDialog(button:="OK", title:="UPDATES INFORMATION"))
                ui.Run(Sub() info.Close())
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact> Public Sub S8_NoAutomaticCheckWhenSwitchedOff()
        Dim server = StartServer(Files)
        Try
            Dim before = Application.OpenForms.OfType(Of SWUpdaterForm)().Where(Function(f) f.Visible).ToList()
            Using ui = OpenStart(dontCheck:=True)
                Threading.Thread.Sleep(12000)
                Assert.False(ui.Run(Function() Application.OpenForms.OfType(Of SWUpdaterForm)().Any(Function(f) f.Visible AndAlso Not before.Contains(f))))
            End Using
        Finally
            server.Stop()
        End Try
    End Sub
End Class
