' Stand-in for the software update server the program asks for new versions. It serves the files of
' one folder over HTTP on 127.0.0.1: Version.txt (the latest version), latest/File.txt (the address of
' the package) and the package itself. In a served .txt file, {server} is replaced by the server's own
' address, so File.txt points at the package on whatever port the server was started.
'
' Usage: mono UpdateServer.exe [port] [folder]   (defaults: 8765, the files folder beside the program)
Public Class Server
    Private ReadOnly _listener As New HttpListener()
    Private ReadOnly _folder As String

    Public ReadOnly Property Address As String

    Public Sub New(port As Integer, folder As String)
        _folder = folder
        Address = "http://127.0.0.1:" & port
        _listener.Prefixes.Add(Address & "/")
        _listener.Start()
        _listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = _listener.EndGetContext(result)
            _listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Return ' stopped
        End Try
        Dim file = Path.Combine(_folder, Uri.UnescapeDataString(context.Request.Url.AbsolutePath.TrimStart("/"c)))
        If IO.File.Exists(file) Then
            Dim body = IO.File.ReadAllBytes(file)
            If file.EndsWith(".txt") Then body = Text.Encoding.UTF8.GetBytes(IO.File.ReadAllText(file).Replace("{server}", Address))
            context.Response.ContentLength64 = body.Length
            context.Response.OutputStream.Write(body, 0, body.Length)
        Else
            context.Response.StatusCode = 404
        End If
        context.Response.Close()
    End Sub

    Public Sub [Stop]()
        _listener.Close()
    End Sub

    Public Shared Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 8765)
        Dim folder = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files"))
        Dim server As New Server(port, folder)
        Console.WriteLine("Update server on " & server.Address & " serving " & folder & "; Ctrl+C stops it.")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
