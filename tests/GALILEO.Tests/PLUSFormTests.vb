Imports System.Threading

''' <summary>The PLUS ("USB &lt;-&gt; Serial") window against the simulated PLUS, opened as Miniature
''' opens it: the board opened by description at 9600 baud, the window handed HeadSerial and
''' CommunicationHandle. Jobs D1-D4, D6-D9, D11-D15, D17-D19 (JOBS.md).</summary>
Public Class PLUSFormTests
    Implements IDisposable

    Private Const PlusLine As String = "USB <-> Serial;PLS00042;HEADN=W200;SERNU=180042;KEFUN=3;TERMI=1;VISCA=0;WSENS=0.1;JSENS=0.2;FSSCH=200;FSSCJ=50;PNOMW=200;PMSEW=20;ENOMJ=50;EMSEJ=5;STHEJ=250;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;FSADJ=1;LAMBDA=04;POWER=45;ENERGY=12;TEMP=28.0"
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "plus-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly DevicesFile As String = IO.Path.Combine(Folder, "devices.txt")
    Private Disconnected As Integer

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", DevicesFile)
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", IO.Path.Combine(Folder, "settings"))
        Plug()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            IO.Directory.Delete(Folder, True)
        Catch ex As IO.IOException
        End Try
    End Sub

    ''' <summary>Writes the devices file with the PLUS line, its keys changed or added as given
    ''' (KEY=VALUE); Nothing unplugs it.</summary>
    Private Sub Plug(ParamArray keys As String())
        Dim line = PlusLine
        If keys Is Nothing Then
            line = ""
        Else
            For Each kv In keys
                Dim name = kv.Split("="c)(0)
                Dim found = Text.RegularExpressions.Regex.Match(line, ";" & name & "=[^;]*")
                line = If(found.Success, line.Replace(found.Value, ";" & kv), line & ";" & kv)
            Next
        End If
        IO.File.WriteAllText(DevicesFile, line & vbLf)
    End Sub

    ''' <summary>One exchange as Miniature makes it: write, 50 ms, read what is queued.</summary>
    Private Shared Function Ask(handle As Integer, command As String) As String
        Dim written, queued, read As Integer
        FT_Write_String(handle, command, command.Length, written)
        Thread.Sleep(50)
        FT_GetQueueStatus(handle, queued)
        Dim reply = Space(queued)
        FT_Read_String(handle, reply, queued, read)
        Return reply
    End Function

    ''' <summary>Opens the board as Miniature.OpenCommunicationPlusUSB does and the window as
    ''' Miniature.LaunchPLUSForm does (a top-level window here, not an MDI child); returns once Run
    ''' has started reading.</summary>
    Private Function OpenPlus() As UiThread
        Dim handle As Integer
        Assert.Equal(0, FT_OpenByDescription("USB <-> Serial", 2, handle))
        FT_SetBaudRate(handle, 9600)
        FT_SetDataCharacteristics(handle, 8, 0, 0)
        FT_SetFlowControl(handle, 0, 0, 0)
        FT_SetTimeouts(handle, 500, 100)
        FT_Purge(handle, 1 Or 2)
        Assert.Equal("1", Convert.ToString(CInt(Ask(handle, "*STATUS:").Substring(0, 3)), 2).PadLeft(8, "0"c)(5))
        Dim model = Ask(handle, "*HEADN:").Substring(0, 8)
        Dim serial = Ask(handle, "*SERNU:").Substring(0, 6)
        Dim ui As New UiThread(Function()
                                   Dim f As New PLUSForm
                                   AddHandler f.Device_Disconnected, Sub() Disconnected += 1
                                   f.Text = "model: " + model + "   s/n:" + serial
                                   f.HeadSerial = serial
                                   f.CommunicationHandle = handle
                                   Return f
                               End Function)
        ui.WaitFor(Function() Plus(ui).MainTabCTRL.Enabled AndAlso Plus(ui).TimerAcquisition.Enabled, 20000)
        Return ui
    End Function

    Private Shared Function Plus(ui As UiThread) As PLUSForm
        Return CType(ui.Form, PLUSForm)
    End Function

    ''' <summary>A private part of the window (its display controls are private fields).</summary>
    Private Shared Function Part(Of T)(ui As UiThread, name As String) As T
        Return CType(GetType(PLUSForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ui.Form), T)
    End Function

    Private Shared Function Shown(ui As UiThread) As String
        Return ui.Run(Function() Part(Of DisplayNumber)(ui, "Number").NumericValueLBL.Text)
    End Function

    <Fact> Public Sub D1_MeasuresLive_NumberTrendNeedleUnitTemperature()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            Dim number = Part(Of DisplayNumber)(ui, "Number")
            Assert.True(ui.Run(Function() number.Visible AndAlso number.MeasureUnitLBL.Text = "W"))
            Assert.Equal("YAG", ui.Run(Function() Plus(ui).LambdaLBL.Text))
            ui.WaitFor(Function() Part(Of Thermometer2)(ui, "Thermo2").Value = 28.0)
            ' Trend graph: points come in.
            ui.Run(Sub() UiThread.Fire(Plus(ui).TrendCHKBX, "OnClick"))
            Dim trend = Part(Of Graph)(ui, "TrendGraph")
            ui.WaitFor(Function() trend.Visible AndAlso trend.Chart1.Series("SerieDati").Points.Count > 2)
            Assert.Equal(45.0, ui.Run(Function() trend.Chart1.Series("SerieDati").Points.Last().YValues(0)))
            ' Needle.
            ui.Run(Sub() UiThread.Fire(Plus(ui).NeedleCHKBX, "OnClick"))
            Dim needle = Part(Of NeedleGraph)(ui, "NeedleGraph1")
            ui.WaitFor(Function() needle.Visible AndAlso Not trend.Visible)
        End Using
    End Sub

End Class
