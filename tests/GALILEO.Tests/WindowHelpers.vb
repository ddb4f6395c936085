Imports System.Globalization
Imports System.IO

''' <summary>What the device-window tests share: reading the number display, the user's clicks,
''' waiting for a window the form opens or the zeroing notice, and reading a file the window still writes.</summary>
Friend Module WindowHelpers

    Function Parse(text As String) As Double
        Dim value As Double
        If Not Double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, value) Then Return Double.NaN
        Return value
    End Function

    ''' <summary>The window's number display.</summary>
    Function Number(ui As UiThread) As DisplayNumber
        Return ui.Find(Of DisplayNumber)("DisplayNumber")
    End Function

    ''' <summary>Waits until the number display shows expected, within tolerance.</summary>
    Sub WaitForReading(ui As UiThread, expected As Double, Optional tolerance As Double = 0.05, Optional timeoutMs As Integer = 15000)
        Dim n = Number(ui)
        Try
            ui.WaitFor(Function() Math.Abs(Parse(n.NumericValueLBL.Text) - expected) <= tolerance, timeoutMs)
        Catch ex As TimeoutException
            Throw New TimeoutException("reading " & ui.Run(Function() n.NumericValueLBL.Text) & ", expected " & expected, ex)
        End Try
    End Sub

    ''' <summary>A user's click (CheckBox and Button alike): OnClick runs, so AutoCheck toggles first.</summary>
    Sub Click(ui As UiThread, c As Control)
        ui.Run(Sub() UiThread.Fire(c, "OnClick"))
    End Sub

    ''' <summary>Clicks without waiting, for handlers that open a modal dialog.</summary>
    Sub ClickLater(ui As UiThread, c As Control)
        ui.Form.BeginInvoke(New Action(Sub() UiThread.Fire(c, "OnClick")))
    End Sub

    ''' <summary>A shown form of the process that matches.</summary>
    Function OpenForm(ui As UiThread, match As Func(Of Form, Boolean), Optional timeoutMs As Integer = 10000) As Form
        Dim found As Form = Nothing
        ui.WaitFor(Function()
                       found = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso match(f))
                       Return found IsNot Nothing
                   End Function, timeoutMs)
        Return found
    End Function

    ''' <summary>A shown form, found by its Name.</summary>
    Function OpenForm(ui As UiThread, name As String, Optional timeoutMs As Integer = 10000) As Form
        Return OpenForm(ui, Function(f) f.Name = name, timeoutMs)
    End Function

    ''' <summary>A shown form of type T.</summary>
    Function OpenForm(Of T As Form)(ui As UiThread, Optional timeoutMs As Integer = 10000) As T
        Return CType(OpenForm(ui, Function(f) TypeOf f Is T, timeoutMs), T)
    End Function

    ''' <summary>Watches the zeroing notice (ZeroingForm) say "working", then "done", then close.</summary>
    Sub WatchZeroing(ui As UiThread)
        Dim notice As ZeroingForm = Nothing
        Dim sawWorking = False, sawDone = False
        Dim sw = Stopwatch.StartNew()
        Do While Not sawDone AndAlso sw.ElapsedMilliseconds < 10000
            Try
                If notice Is Nothing Then notice = Application.OpenForms.OfType(Of ZeroingForm)().FirstOrDefault()
                If notice IsNot Nothing AndAlso notice.Visible Then
                    If notice.Label1.Visible Then sawWorking = True
                    If sawWorking AndAlso notice.Label2.Visible AndAlso Not notice.Label1.Visible Then sawDone = True
                End If
            Catch ex As InvalidOperationException
            End Try
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(sawWorking, "zeroing notice")
        Assert.True(sawDone, "zeroing done")
        ui.WaitFor(Function() Not notice.Visible)
    End Sub

    ''' <summary>The lines of a file that the window may still hold open.</summary>
    Function Lines(fileName As String) As String()
        Using reader As New StreamReader(New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function
End Module

''' <summary>A test class's temp folder with its devices file, named to the program by
''' GALILEO_DEVICES and GALILEO_SETTINGS; deleted after each test.</summary>
Public MustInherit Class DevicesFolder
    Implements IDisposable
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "galileo-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Devices As String = Path.Combine(Folder, "devices.txt")

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", Devices)
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
