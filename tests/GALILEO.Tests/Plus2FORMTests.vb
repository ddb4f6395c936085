Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports GALILEO

''' <summary>
''' Plus2FORM opened as StartForm.LaunchNewForm opens it (New, DeviceSerial, DeviceNumber,
''' Application.Run on an STA thread), against a simulated Plus2 (head W3000, KEFUN 6 with EPROM 66
''' unless a test says otherwise, 150 W at 1064 nm).
''' </summary>
Public Class Plus2FORMTests
    Implements IDisposable

    Private Const Serial As String = "P2T00005"
    Private Const Head As String = "HEADN=W3000;SERNU=210417;KEFUN=6;EPROM=66;TERMI=1;VISCA=1;WSENS=0.02;JSENS=0.05;COTEB=0.008;CALDU=01/06/2026;FSSCH=3000;FSSCJ=300;PNOMW=3000;PMSEW=300;ENOMJ=300;EMSEJ=30;STHEJ=1;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=1;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;T1=1;T2=2;T3=3;KDER1=0.1;KDER2=0.2;KDER3=0.3;FSDAC=1;FSDAJ=1;L200=200;L266=266;L355=355;L532=532;L625=625;L700=700;L835=835;L925=925;L1064=1064;L1310=1310;L1480=1480;L1550=1550;L1625=1625;L2100=2100;L2940=2940;L10600=10600;CF200=1.080;CF266=1.060;CF355=1.040;CF532=1.020;CF625=1.010;CF700=1.005;CF835=1.000;CF925=1.000;CF1064=1.000;CF1310=0.995;CF1480=0.990;CF1550=0.990;CF1625=0.985;CF2100=0.980;CF2940=0.975;CF10600=0.960;WAVEL=1064;POWER=150;TEMP=27.4"

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "plus2form-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Devices As String = Path.Combine(Folder, "devices.txt")

    Public Sub New()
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

#Region "Helpers"

    ''' <summary>Plugs the board in with the head's keys (extra keys after them win), or unplugs it with Nothing.</summary>
    Private Sub Plug(extra As String)
        File.WriteAllText(Devices, If(extra Is Nothing, "", "Plus2;" & Serial & ";" & Head & extra & Environment.NewLine))
        ' The stand-in looks at the file again once it is 200 ms older than its last look.
        Thread.Sleep(300)
    End Sub

    Private Function Open(Optional extra As String = "") As UiThread
        Plug(extra)
        Return New UiThread(Function()
                                Dim f As New Plus2FORM
                                f.DeviceSerial = Serial
                                f.DeviceNumber = 1
                                Return f
                            End Function, 60000)
    End Function

    Private Shared Function Window(ui As UiThread) As Plus2FORM
        Return DirectCast(ui.Form, Plus2FORM)
    End Function

    Private Shared Function Parse(text As String) As Double
        Dim value As Double
        If Not Double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, value) Then Return Double.NaN
        Return value
    End Function

    ''' <summary>The big number of the number display.</summary>
    Private Shared Function Shown(ui As UiThread) As Double
        Dim n = ui.Find(Of DisplayNumber)("DisplayNumber")
        Return ui.Run(Function() Parse(n.NumericValueLBL.Text))
    End Function

    Private Shared Sub WaitForReading(ui As UiThread, expected As Double, Optional tolerance As Double = 0.5, Optional timeoutMs As Integer = 15000)
        Dim n = ui.Find(Of DisplayNumber)("DisplayNumber")
        ui.WaitFor(Function() Math.Abs(Parse(n.NumericValueLBL.Text) - expected) <= tolerance, timeoutMs)
    End Sub

    ''' <summary>A user's click: OnClick runs, so a check box toggles first as under the mouse.</summary>
    Private Shared Sub Click(ui As UiThread, c As Control)
        ui.Run(Sub() UiThread.Fire(c, "OnClick"))
    End Sub

    ''' <summary>Clicks without waiting, for handlers that open a modal dialog.</summary>
    Private Shared Sub ClickLater(ui As UiThread, c As Control)
        ui.Form.BeginInvoke(New Action(Sub() UiThread.Fire(c, "OnClick")))
    End Sub

#End Region

    <Fact> Public Sub D1_LiveReadingWithUnitTemperatureAndAlarms()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            Dim n = ui.Find(Of DisplayNumber)("DisplayNumber")
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
            Assert.Contains("W3000", ui.Run(Function() w.Text))
            Dim thermo = ui.Find(Of Thermometer2)("Thermometer2")
            Assert.Equal("27.4°C", ui.Run(Function() thermo.Val_NumberLBL.Text))

            Plug(";OVERLOAD=1")
            ui.WaitFor(Function() n.NumericValueLBL.ForeColor = Color.Red)
            Plug(";COOL=1")
            ui.WaitFor(Function() w.PanelCOOL.Visible)
            Dim stats = ui.Find(Of StatisticsCTRL)("StatisticsCTRL")
            Assert.Equal("COOL HEAD!!", ui.Run(Function() stats.OverflowLBL.Text))
            Plug(";OVERFLOW=1")
            ui.WaitFor(Function() stats.OverflowLBL.Text = "OVERFLOW ADC")
            Plug("")
            ui.WaitFor(Function() Not stats.OverflowLBL.Visible)
            WaitForReading(ui, 150)
        End Using
    End Sub

End Class
