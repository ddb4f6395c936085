Imports System.Threading

''' <summary>MainWindow, the MDI start (/mdi), as the program joins it with its Miniatures: started
''' with three simulated sensors (a Plus2, a PC-Plug and a PLUS) and a Plus2 without head, once for
''' the class, as the default
''' instance the Miniatures open their windows into. Jobs M1-M3 (JOBS.md).</summary>
<TestCaseOrderer("GALILEO.Tests.MainWindowTests+ByName", "GALILEO.Tests")>
Public Class MainWindowTests
    Implements IClassFixture(Of MainWindowTests.Shell)

    ''' <summary>M1, M2, M3 in turn: the window M2 opens last keeps the one UI thread busy loading.</summary>
    Public NotInheritable Class ByName
        Implements Xunit.Sdk.ITestCaseOrderer
        Public Function OrderTestCases(Of T As Xunit.Abstractions.ITestCase)(testCases As IEnumerable(Of T)) As IEnumerable(Of T) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
            Return testCases.OrderBy(Function(c) c.TestMethod.Method.Name)
        End Function
    End Class

    Private Const Plus2Line As String = "Plus2;P2A00017;HEADN=W3000;SERNU=210417;KEFUN=5;EPROM=66;TERMI=1;VISCA=1;WSENS=0.02;JSENS=0.05;FSSCH=3000;FSSCJ=300;PNOMW=3000;PMSEW=300;ENOMJ=300;EMSEJ=30;STHEJ=1;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;T1=1;T2=2;T3=3;KDER1=0.1;KDER2=0.1;KDER3=0.1;L1064=1064;CF1064=1.000;WAVEL=1064;POWER=150;TEMP=27.4"
    Private Const PcPlugLine As String = "PC-Plug;PPC00815;HEADN=PD50;SERNU=190815;KEFUN=3;TERMI=1;VISCA=4;WSENS=1.2;JSENS=0.8;FSSCH=50;FSSCJ=20;PNOMW=50;PMSEW=5;ENOMJ=20;EMSEJ=2;STHEJ=50;STHFW=1;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;FSADJ=1;NOML1=1064;CFWL1=1;POWER=0.0125;TEMP=24.8"
    Private Const PlusLine As String = "USB <-> Serial;PLS00042;HEADN=W200;SERNU=180042;KEFUN=3;TERMI=1;VISCA=0;WSENS=0.1;JSENS=0.2;FSSCH=200;FSSCJ=50;PNOMW=200;PMSEW=20;ENOMJ=50;EMSEJ=5;STHEJ=250;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;FSADJ=1;LAMBDA=04;POWER=45;TEMP=28.0"
    Friend Const Plus2OldLine As String = "Plus2;P2O00077;HEADN=P-30;SERNU=130077;KEFUN=3;EPROM=56;TERMI=1;VISCA=1;WSENS=0.02;JSENS=0.05;COTEB=0.008;COTEA=0.1;FSSCH=500;FSSCJ=50;PNOMW=500;PMSEW=300;ENOMJ=50;EMSEJ=5;STHEJ=1;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=1;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;FSDAC=1;FSDAJ=1;CFCO2=0.96;CFERB=0.975;CFYAG=1;CFLD=1.01;CFVIS=1.02;CFEXC=1.06;POWER=30;TEMP=27.4"
    Friend Const PcLinkLine As String = "PC-Link;PLK00123;HEADN=A10;SERNU=200123;KEFUN=3;TERMI=1;VISCA=1;WSENS=0.5;JSENS=0.6;FSSCH=10;FSSCJ=5;PNOMW=10;PMSEW=1;ENOMJ=5;EMSEJ=0.5;STHEJ=20;STHFW=0.5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;FSADJ=1;POWER=3.2;ENERGY=1.75;TEMP=26.1"
    Friend Const PcPlugV2Line As String = "PCPlug_V2;V2B00342;HEADN=A40;SERNU=220342;KEFUN=5;EPROM=66;TERMI=1;VISCA=1;WSENS=0.25;JSENS=0.5;COTEB=0.008;COTEA=0;CALDU=01/06/2026;FSSCH=40;FSSCJ=10;PNOMW=40;PMSEW=4;ENOMJ=10;EMSEJ=1;STHEJ=0.05;STHFW=0.5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;L200=200;L266=266;L355=355;L532=532;L625=625;L700=700;L835=835;L925=925;L1064=1064;L1310=1310;L1480=1480;L1550=1550;L1625=1625;L2100=2100;L2940=2940;L10600=10600;CF200=1.080;CF266=1.060;CF355=1.040;CF532=1.020;CF625=1.010;CF700=1.005;CF835=1.000;CF925=1.000;CF1064=1.000;CF1310=0.995;CF1480=0.990;CF1550=0.990;CF1625=0.985;CF2100=0.980;CF2940=0.975;CF10600=0.960;WAVEL=1064;POWER=12.5;TEMP=25.3"
    ' A second Plus2 whose head is not fitted yet.
    Private Shared ReadOnly Headless As String = Plus2Line.Replace("P2A00017", "P2A00098").Replace("210417", "230098") & ";HEAD=0"

    ''' <summary>The running MainWindow and its devices file.</summary>
    Public Class Shell
        Implements IDisposable
        Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "mdi-" & Guid.NewGuid().ToString("N"))
        Public ReadOnly DevicesFile As String = IO.Path.Combine(Folder, "devices.txt")
        Public ReadOnly Ui As UiThread

        Public Sub New()
            Me.New(Plus2Line, PcPlugLine, PlusLine, Headless)
        End Sub

        Protected Sub New(ParamArray lines As String())
            IO.Directory.CreateDirectory(Folder)
            Environment.SetEnvironmentVariable("GALILEO_DEVICES", DevicesFile)
            Environment.SetEnvironmentVariable("GALILEO_SETTINGS", IO.Path.Combine(Folder, "settings"))
            Plug(lines)
            ' On the first UI thread, as the program's start form. Shown runs the scan, which makes
            ' the Miniatures, which open their windows.
            ' No check for updates at start: the default server can't be reached from here.
            Ui = New UiThread(Function()
                                  Global.GALILEO.My.MySettings.Default.DontCheckUpdateCHBX = True
                                  Global.GALILEO.My.MyProject.Forms.INFOForm = Nothing
                                  Return Global.GALILEO.My.MyProject.Forms.MainWindow
                              End Function, onFirstThread:=True)
            Ui.WaitFor(Function() CType(Ui.Form, MainWindow).TableMiniatures.Controls.Count = lines.Length, 180000)
        End Sub

        ''' <summary>Writes the devices file (the stand-in takes it once it is 100 ms old).</summary>
        Public Sub Plug(ParamArray lines As String())
            IO.File.WriteAllText(DevicesFile, String.Join(vbLf, lines) & vbLf)
            Thread.Sleep(150)
        End Sub

        ''' <summary>Plugs one more sensor in.</summary>
        Public Sub PlugMore(line As String)
            Plug(IO.File.ReadAllText(DevicesFile).TrimEnd(), line)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Everything is unplugged first and the windows' "communication lost" boxes are answered,
            ' so the windows close before the shell does.
            Plug()
            Dim sw = Stopwatch.StartNew()
            Do While Ui.Run(Function() CType(Ui.Form, MainWindow).MdiChildren.Length) > 0 AndAlso sw.ElapsedMilliseconds < 60000
                Try
                    Ui.AnswerDialog(button:="OK", timeoutMs:=2000)
                Catch ex As TimeoutException
                End Try
            Loop
            Ui.Dispose()
            Try
                IO.Directory.Delete(Folder, True)
            Catch ex As IO.IOException
            End Try
        End Sub
    End Class

    Private ReadOnly S As Shell
    Private ReadOnly Ui As UiThread

    Public Sub New(shell As Shell)
        S = shell
        Ui = shell.Ui
    End Sub

    Private Function Main() As MainWindow
        Return CType(Ui.Form, MainWindow)
    End Function

    Private Function Miniatures() As Miniature()
        Return Ui.Run(Function() Main().TableMiniatures.Controls.OfType(Of Miniature)().ToArray())
    End Function

    Private Function Children() As Form()
        Return Ui.Run(Function() Main().MdiChildren)
    End Function

    ''' <summary>The windows are MDI children of the shell, and their number displays (each window's
    ''' private field Number) come to show the readings, in order.</summary>
    Friend Shared Sub AssertChildrenShow(ui As UiThread, windows As Form(), expected As String)
        Assert.All(windows, Sub(f) Assert.Same(ui.Form, f.MdiParent))
        Dim readings = Function() String.Join(" ", windows.Select(Function(f) CType(f.GetType().GetField("Number", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), DisplayNumber)).Select(Function(n) ui.Run(Function() n.NumericValueLBL.Text)))
        Try
            ui.WaitFor(Function() readings() = expected, 30000)
        Catch ex As TimeoutException
        End Try
        Assert.Equal(expected, readings())
    End Sub

    <Fact> Public Sub M1_OneMiniaturePerSensorWithPictureModelSerial_APluggedOneIsAdded()
        Dim minis = Miniatures()
        Dim seen = Ui.Run(Function() minis.Select(Function(m) m.ModelLBL.Text.Trim() & " " & m.SerialHeadLBL.Text & " " & (m.HeadPicture.Image IsNot Nothing)).ToArray())
        Assert.Equal({"W3000 210417 True", "PD50 190815 True", "W200 180042 True", "NO HEAD NO HEAD False"}, seen)
        ' Hot plug: one more line in the devices file (a Plus2 without head, which opens no window
        ' yet), one more Miniature, for that board. A board of the same chip that is no sensor,
        ' plugged in before it, gets none.
        S.PlugMore("FT232R USB UART;A9000001")
        S.PlugMore("Plus2;P2A00099;HEADN=A40;SERNU=230099;KEFUN=9;EPROM=66;POWER=12;HEAD=0")
        Ui.WaitFor(Function() Miniatures().Length = minis.Length + 1, 60000)
        Assert.Equal("P2A00099 NO HEAD", Ui.Run(Function() Miniatures().Last().SerialBoard & " " & Miniatures().Last().ModelLBL.Text))
    End Sub

    <Fact> Public Sub M2_EachMiniatureOpensItsWindowAsMdiChild_PlusMeasures_Plus2WithoutHeadWaits()
        Dim windows = Children()
        Dim all As Form() = {windows.OfType(Of Plus2FORM)().Single(Function(f) f.Text.Contains("210417")), windows.OfType(Of PcPlugForm)().Single(), windows.OfType(Of PLUSForm)().Single()}
        ' Each window measures its own sensor, opened from the board serial the Miniature handed on.
        AssertChildrenShow(Ui, all, "150.0 12.5 45")
        ' A Plus2 without head: its Miniature says so and waits; a head fitted opens the window.
        Assert.Equal("NO HEAD", Ui.Run(Function() Miniatures().Single(Function(m) m.SerialBoard = "P2A00098").ModelLBL.Text))
        Assert.DoesNotContain(Children(), Function(f) f.Text.Contains("230098"))
        S.Plug(IO.File.ReadAllText(S.DevicesFile).Replace(Headless, Headless.Replace("HEAD=0", "HEAD=1")))
        Ui.WaitFor(Function() Children().OfType(Of Plus2FORM)().Any(Function(f) f.Text.Contains("230098")), 60000)
        Assert.Equal("W3000 230098", Ui.Run(Function() Miniatures().Where(Function(m) m.SerialBoard = "P2A00098").Select(Function(m) m.ModelLBL.Text.Trim() & " " & m.SerialHeadLBL.Text).Single()))
    End Sub

    <Fact> Public Sub M3_CascadeAndTileArrangeTheWindows_AboutOpensInfo()
        Dim click = Sub(text As String) Ui.Run(Sub() Main().Controls.OfType(Of Button)().Single(Function(x) x.Text = text).PerformClick())
        Dim bounds = Function() Ui.Run(Function() Main().MdiChildren.Where(Function(f) f.Visible).Select(Function(f) f.Bounds).ToArray())
        click("Tile Vertical")
        Dim b = bounds()
        Assert.True(b.Length >= 3)
        Assert.Equal(b.Length, b.Select(Function(r) r.Left).Distinct().Count())
        Assert.Single(b.Select(Function(r) r.Top).Distinct())
        click("Tile Horizontal")
        b = bounds()
        Assert.Equal(b.Length, b.Select(Function(r) r.Top).Distinct().Count())
        Assert.Single(b.Select(Function(r) r.Left).Distinct())
        click("Cascade")
        b = bounds()
        Assert.Equal(b.Length, b.Select(Function(r) r.Left).Distinct().Count())
        Assert.Equal(b.Length, b.Select(Function(r) r.Top).Distinct().Count())
        ' About: the INFO box, modal.
        Ui.Form.BeginInvoke(New Action(Sub() Main().Controls.OfType(Of Button)().Single(Function(x) x.Text = "About").PerformClick()))
        Dim info As Form = Nothing
        Ui.WaitFor(Function()
                       info = Application.OpenForms.OfType(Of INFOForm)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                       Return info IsNot Nothing
                   End Function)
        Ui.Run(Sub() info.Close())
        Ui.WaitFor(Function() Not info.Visible)
    End Sub
End Class

''' <summary>M2 for the Miniature's other launchers (Plus2 with older firmware, PC-Link, PCPlug_V2), in
''' a MainWindow of their own: a shell opens its windows one after the other on its one UI thread, so
''' two shorter starts.</summary>
Public Class MainWindowOtherFamiliesTests
    Implements IClassFixture(Of MainWindowOtherFamiliesTests.OtherShell)

    ' A second PCPlug_V2 whose head is not fitted yet.
    Friend Shared ReadOnly HeadlessV2 As String = MainWindowTests.PcPlugV2Line.Replace("V2B00342", "V2B00343").Replace("220342", "220343") & ";HEAD=0"

    Public NotInheritable Class OtherShell
        Inherits MainWindowTests.Shell
        Public Sub New()
            MyBase.New(MainWindowTests.Plus2OldLine, MainWindowTests.PcLinkLine, MainWindowTests.PcPlugV2Line, HeadlessV2)
        End Sub
    End Class

    Private ReadOnly S As OtherShell
    Private ReadOnly Ui As UiThread

    Public Sub New(shell As OtherShell)
        S = shell
        Ui = shell.Ui
    End Sub

    <Fact> Public Sub M2_OlderPlus2PcLinkAndPcPlugV2OpenAsMdiChildrenAndMeasure()
        Dim windows = Ui.Run(Function() CType(Ui.Form, MainWindow).MdiChildren)
        Dim all As Form() = {windows.OfType(Of Plus2FORMOLD)().Single(), windows.OfType(Of PcLinkFORM)().Single(), windows.OfType(Of PcPlugV2Form)().Single()}
        MainWindowTests.AssertChildrenShow(Ui, all, "30.0 3.2 12.50")
        ' A PCPlug_V2 without head waits; a head fitted opens its window.
        S.Plug(IO.File.ReadAllText(S.DevicesFile).Replace(HeadlessV2, HeadlessV2.Replace("HEAD=0", "HEAD=1")))
        Ui.WaitFor(Function() CType(Ui.Form, MainWindow).MdiChildren.Any(Function(f) f.Text.Contains("220343")), 60000)
    End Sub
End Class

''' <summary>M1's hot plug as the shell closes: a sensor plugged in just before the close.</summary>
Public Class MainWindowCloseTests

    Private NotInheritable Class OneSensorShell
        Inherits MainWindowTests.Shell
        Public Sub New()
            MyBase.New("Plus2;P2A00061;HEADN=A40;SERNU=230061;KEFUN=9;EPROM=66;POWER=12;HEAD=0")
        End Sub
    End Class

    <Fact> Public Sub M1_ShellClosesWhileAPluggedSensorWaitsForItsMiniature()
        Dim s As New OneSensorShell()
        s.PlugMore("Plus2;P2A00062;HEADN=A40;SERNU=230062;KEFUN=9;EPROM=66;POWER=12;HEAD=0")
        ' The shell's thread is held until the poller has seen the new board and asked for its
        ' Miniature, then the shell is closed.
        Dim closing = Task.Run(Sub() s.Ui.Run(Sub()
                                                   Thread.Sleep(1500)
                                                   s.Ui.Form.Close()
                                               End Sub))
        Assert.True(closing.Wait(20000), "the shell did not close")
    End Sub
End Class
