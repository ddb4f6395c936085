Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports GALILEO

''' <summary>
''' Plus2FORMOLD opened as StartForm.LaunchNewForm opens it (New, DeviceSerial, DeviceNumber,
''' Application.Run on an STA thread), against a simulated Plus2 whose head has the older firmware
''' (KEFUN 3: power and energy; six named correction factors; 30 W).
''' </summary>
Public Class Plus2FORMOLDTests
    Implements IDisposable

    Private Const Head As String = "HEADN=P-30;SERNU=130077;KEFUN=3;EPROM=56;TERMI=1;VISCA=1;WSENS=0.02;JSENS=0.05;COTEB=0.008;COTEA=0.1;FSSCH=500;FSSCJ=50;PNOMW=500;PMSEW=300;ENOMJ=50;EMSEJ=5;STHEJ=1;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=1;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;FSDAC=1;FSDAJ=1;CFCO2=0.96;CFERB=0.975;CFYAG=1;CFLD=1.01;CFVIS=1.02;CFEXC=1.06;POWER=30;TEMP=27.4"

    ' A board of its own for each test, so no range is left over from another test.
    Private ReadOnly Serial As String = "P2O" & Guid.NewGuid().ToString("N").Substring(0, 5).ToUpperInvariant()
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "plus2formold-" & Guid.NewGuid().ToString("N"))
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
        Thread.Sleep(300)
    End Sub

    Private Function Open(Optional extra As String = "") As UiThread
        Plug(extra)
        Return New UiThread(Function()
                                Dim f As New Plus2FORMOLD
                                f.DeviceSerial = Serial
                                f.DeviceNumber = 1
                                Return f
                            End Function, 60000)
    End Function

    Private Shared Function Window(ui As UiThread) As Plus2FORMOLD
        Return DirectCast(ui.Form, Plus2FORMOLD)
    End Function

    Private Shared Function Number(ui As UiThread) As DisplayNumber
        Return ui.Find(Of DisplayNumber)("DisplayNumber")
    End Function

    Private Shared Function Parse(text As String) As Double
        Dim value As Double
        If Not Double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, value) Then Return Double.NaN
        Return value
    End Function

    Private Shared Sub WaitForReading(ui As UiThread, expected As Double, Optional tolerance As Double = 0.05, Optional timeoutMs As Integer = 15000)
        Dim n = Number(ui)
        ui.WaitFor(Function() Math.Abs(Parse(n.NumericValueLBL.Text) - expected) <= tolerance, timeoutMs)
    End Sub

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
            Dim n = Number(ui)
            WaitForReading(ui, 30)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
            Assert.Contains("P-30", ui.Run(Function() w.Text))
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
        End Using
    End Sub

End Class
