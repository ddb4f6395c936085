Imports System.IO

''' <summary>S8: the update download against the local update server (stubs/UpdateServer).</summary>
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

    <Fact> Public Sub UpdateDownloadsThePackageAndCloses()
        Dim server = StartServer(Files)
        Dim target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip")
        Try
            Using ui As New UiThread(Function() New SWUpdaterForm(), onFirstThread:=True)
                Dim f = CType(ui.Form, SWUpdaterForm)
                Dim completed = 0
                AddHandler f.DownloadComplete, Sub() completed += 1
                ui.Form.BeginInvoke(New Action(Sub() f.UpdateBTN.PerformClick()))
                ui.AnswerDialog(fileName:=target)
                Assert.Contains("Download Complete", ui.AnswerDialog(button:="OK"))
                Assert.Equal(File.ReadAllBytes(Path.Combine(Files, "latest", "GALILEO.zip")), File.ReadAllBytes(target))
                Assert.Equal(1, completed)
            End Using
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact> Public Sub UnreadableFileTxtGivesNoAddressToDownload()
        Dim empty = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim server = StartServer(empty)
        Dim target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip")
        Try
            Using ui As New UiThread(Function() New SWUpdaterForm())
                Dim f = CType(ui.Form, SWUpdaterForm)
                Dim failure As Exception = Nothing
                ui.Form.BeginInvoke(New Action(Sub()
                                                   Try
                                                       f.UpdateBTN.PerformClick()
                                                   Catch ex As Exception
                                                       failure = ex
                                                   End Try
                                               End Sub))
                ui.AnswerDialog(fileName:=target)
                ' The address read is empty, and the download cannot start from it.
                ui.WaitFor(Function() failure IsNot Nothing)
                Assert.IsType(Of UriFormatException)(failure)
            End Using
            Assert.False(File.Exists(target))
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
End Class
