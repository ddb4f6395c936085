Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting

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
    ''' has run.</summary>
    Private Function OpenPlus() As UiThread
        ' MainWindow's scan comes first (it makes the Miniature); the stand-in takes a devices
        ' file once it is 100 ms old.
        Thread.Sleep(150)
        Dim count As Integer
        FT_GetNumberOfDevices(count, vbNullChar, &H80000000)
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
        ' Run ends by showing the scale factor.
        ui.WaitFor(Function() Plus(ui).MulFactorLBL.Text.StartsWith("Scale Factor ="), 20000)
        Return ui
    End Function

    Private Shared Function Plus(ui As UiThread) As PLUSForm
        Return CType(ui.Form, PLUSForm)
    End Function

    ''' <summary>A private part of the window (its display controls are private fields).</summary>
    Private Shared Function Part(Of T)(ui As UiThread, name As String) As T
        Return CType(GetType(PLUSForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ui.Form), T)
    End Function

    ''' <summary>Closes the window as its close box does and waits until it is gone. (UiThread's own
    ''' close also ends the thread in the same step, which under Mono can hang.)</summary>
    Private Shared Sub CloseWindow(ui As UiThread)
        ' First the acquisition tick is stopped, twice, since a running energy or FIT tick (up to
        ' 2 s) restarts it; a close from inside a tick leaves it restarted on the closed window.
        For i = 1 To 2
            ui.Run(Sub() Plus(ui).TimerAcquisition.Enabled = False)
            Thread.Sleep(If(Plus(ui).MeasureMode = 1, 300, 2200))
        Next
        ui.Form.BeginInvoke(New Action(Sub() ui.Form.Close()))
        Dim sw = Stopwatch.StartNew()
        Do Until ui.Form.IsDisposed OrElse sw.ElapsedMilliseconds > 10000
            Thread.Sleep(20)
        Loop
        Assert.True(ui.Form.IsDisposed)
    End Sub

    ''' <summary>Saves to a new file: the Save click opens the dialog's own "create the file?" question.</summary>
    Private Shared Sub SaveAsNewFile(ui As UiThread, file As String)
        ui.AnswerDialog(file, clickLater:=True)
        ui.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Count(Function(f) f.Modal AndAlso f.Visible AndAlso Not f.InvokeRequired) > 1)
        ui.AnswerDialog(button:="OK")
    End Sub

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
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D2_EnergyShotIsMeasuredAndLatchedWithRedLed_PowerComesBack()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            Dim number = Part(Of DisplayNumber)(ui, "Number")
            ' KEFUN 3: power and energy offered, no FIT.
            Assert.True(ui.Run(Function() Plus(ui).EnergyCHBX.Visible AndAlso Not Plus(ui).FitCHBX.Visible))
            ui.Run(Sub() UiThread.Fire(Plus(ui).EnergyCHBX, "OnClick"))
            Assert.Equal("J", ui.Run(Function() number.MeasureUnitLBL.Text))
            ' The instrument runs the shot: the result (ENERGY=12 J) is shown once it is over.
            ui.WaitFor(Function() Shown(ui) = "12" AndAlso number.EnergyLed1.LedColor = Color.Red, 15000)
            Dim chart = Part(Of EnergyFitGraph)(ui, "EnergyFitChart")
            Assert.Equal(12.0, ui.Run(Function() chart.Chart1.Series.Cast(Of Series).First(Function(x) x.Points.Count > 0).Points.Last().YValues(0)))
            ui.Run(Sub() UiThread.Fire(Plus(ui).PowerCHBX, "OnClick"))
            ui.WaitFor(Function() Shown(ui) = "45" AndAlso number.MeasureUnitLBL.Text = "W")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D2_FitHeadStartsInFitAndShowsThePowerOfTheShot()
        Plug("KEFUN=4")
        Using ui = OpenPlus()
            Assert.True(ui.Run(Function() Plus(ui).FitCHBX.Checked AndAlso Plus(ui).EnergyCHBX.Visible AndAlso Not Plus(ui).PowerCHBX.Visible))
            Dim number = Part(Of DisplayNumber)(ui, "Number")
            ui.WaitFor(Function() Shown(ui) = "45" AndAlso number.EnergyLed1.LedColor = Color.Red, 15000)
            Assert.Equal("W", ui.Run(Function() number.MeasureUnitLBL.Text))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D3_TheOneRangeIsTheHeadsNominalPower()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Plus(ui).Range1.Text = "0 - 200 W")
            Assert.Equal(200.0, ui.Run(Function() Part(Of Graph)(ui, "TrendGraph")(1)))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroAdcShowsTheNoticeThenDoneAndClearsTheOffset()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            Dim notice = False, done = False
            Dim zf As ZeroingForm = Nothing
            ui.Run(Sub()
                       Plus(ui).OffSetCHKBX.Checked = True
                       zf = GALILEO.My.MyProject.Forms.ZeroingForm
                       AddHandler zf.Shown, Sub() notice = zf.Label1.Visible
                       AddHandler zf.Label2.VisibleChanged, Sub() done = done OrElse zf.Label2.Visible
                   End Sub)
            ui.Form.BeginInvoke(New Action(Sub() Plus(ui).ZeroADCBTN.PerformClick()))
            Assert.Equal("WARNING: Do you really want to reset ADC?", ui.AnswerDialog(button:="OK"))
            ui.WaitFor(Function() zf.IsDisposed)
            Assert.True(notice AndAlso done)
            Assert.False(ui.Run(Function() Plus(ui).OffSetCHKBX.Checked))
            ui.WaitFor(Function() Shown(ui) = "45")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D1_AlarmsCoolHeadAndOverflow()
        Plug("COOL=1")
        Using ui = OpenPlus()
            Dim stat = Part(Of StatisticsCTRL)(ui, "StatisticsCTRL1")
            ui.WaitFor(Function() stat.OverflowLBL.Visible AndAlso stat.OverflowLBL.Text = "COOL HEAD!!" AndAlso Shown(ui) = "-----")
            Plug()
            ui.WaitFor(Function() Not stat.OverflowLBL.Visible AndAlso Shown(ui) = "45")
            Plug("OVERFLOW=1")
            ui.WaitFor(Function() stat.OverflowLBL.Visible AndAlso Shown(ui) = "-----")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D6_OffsetFromTheCurrentReading()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            ui.Run(Sub() Plus(ui).OffSetCHKBX.Checked = True)
            Assert.True(ui.Run(Function() Part(Of DisplayNumber)(ui, "Number").OffsetLBL.Visible))
            ui.WaitFor(Function() Shown(ui) = "0")
            Plug("POWER=50")
            ui.WaitFor(Function() Shown(ui) = "5")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D7_ProcessLimitsMarkersAndAlarmColour()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            Dim number = Part(Of DisplayNumber)(ui, "Number")
            ui.Run(Sub()
                       Plus(ui).LimitsMaxTXT.Text = "40"
                       Plus(ui).LimitsMINTXT.Text = "10"
                       Plus(ui).SetLimitsCHBX.Checked = True
                   End Sub)
            Assert.True(ui.Run(Function() number.ProcessMaxLine.Visible AndAlso number.ProcessMinLine.Visible))
            ui.WaitFor(Function() number.NumericSlide.ProgressBarColor = Color.Red)
            ui.Run(Sub() UiThread.TypeEnter(Plus(ui).LimitsMaxTXT, "50"))
            ui.WaitFor(Function() number.NumericSlide.ProgressBarColor = Color.DodgerBlue)
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D8_StatisticsContinuousResetAndSavedToFile()
        Dim file = IO.Path.Combine(Folder, "stat.txt")
        Using ui = OpenPlus()
            Dim stat = Part(Of StatisticsCTRL)(ui, "StatisticsCTRL1")
            ui.Run(Sub()
                       Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).StatLogTab
                       Plus(ui).StatMinTXT.Text = "0"
                       UiThread.TypeEnter(Plus(ui).StatSecTXT, "2")
                       Plus(ui).StatModeCMB.SelectedItem = "Continuos"
                   End Sub)
            ui.WaitFor(Function() stat.MaxLBL.Text = "45" AndAlso stat.MinLBL.Text = "45" AndAlso Val(stat.SamplesLBL.Text) > 1)
            ui.Run(Sub() Plus(ui).ResetStatBTN.PerformClick())
            Assert.Equal("-----", ui.Run(Function() stat.MaxLBL.Text))
            ui.Form.BeginInvoke(New Action(Sub() Plus(ui).StatSaveBTN.PerformClick()))
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() Plus(ui).StatSaveBTN.Text = "STOP")
            Thread.Sleep(4500)
            ui.Run(Sub() Plus(ui).StatSaveBTN.PerformClick())
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Contains(lines, Function(l) l.StartsWith("Date" & vbTab & "Time" & vbTab & "Pmax (W)"))
            Assert.Contains(lines, Function(l) l.Split(ControlChars.Tab).Length > 4 AndAlso l.Split(ControlChars.Tab)(2) = "45")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D9_LogToFileThenViewIt()
        Dim file = IO.Path.Combine(Folder, "log.txt")
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            ui.Run(Sub()
                       Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).StatLogTab
                       UiThread.TypeEnter(Plus(ui).LogSecondsTXT, "0.5")
                   End Sub)
            ui.Form.BeginInvoke(New Action(Sub() Plus(ui).SaveLogBTN.PerformClick()))
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() Plus(ui).SaveLogBTN.Text = "STOP" AndAlso Plus(ui).LogSavingLBL.Visible)
            Thread.Sleep(2000)
            ui.Run(Sub() Plus(ui).SaveLogBTN.PerformClick())
            Assert.Equal("SAVE...", ui.Run(Function() Plus(ui).SaveLogBTN.Text))
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Equal("W200" & vbTab & "180042" & vbTab & "YAG", lines(1).Trim())
            Assert.True(lines.Count(Function(l) l.Split(ControlChars.Tab).Length > 2 AndAlso l.Split(ControlChars.Tab)(2) = "45") >= 2)
            ' View it.
            ui.Form.BeginInvoke(New Action(Sub() Plus(ui).LoadLoggedDataBTN.PerformClick()))
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() Application.OpenForms.OfType(Of LoadDataLogForm)().Any(Function(f) f.Visible))
            ui.Run(Sub() Application.OpenForms.OfType(Of LoadDataLogForm)().First().Close())
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            ui.Run(Sub()
                       Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).AdvancedTab
                       Plus(ui).MoreDecimalsBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() Shown(ui) = "45.0")
            ui.Run(Sub() Plus(ui).MoreDecimalsBTN.PerformClick())
            ui.WaitFor(Function() Shown(ui) = "45.00")
            ui.Run(Sub() Plus(ui).LessDecimalBTN.PerformClick())
            ui.WaitFor(Function() Shown(ui) = "45.0")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D12_AveragingOverATime()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            ui.Run(Sub() UiThread.TypeEnter(Plus(ui).AverageTXT, "1"))
            Assert.True(ui.Run(Function() Plus(ui).AverageLBL.Visible AndAlso Plus(ui).AverageLBL.Text = "Average: 1 s"))
            Plug("POWER=55")
            ' Averages of 45 and 55 first, then 55.
            ui.WaitFor(Function() Shown(ui) = "55")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D13_MultiplyFactor()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            ui.Run(Sub() UiThread.TypeEnter(Plus(ui).MulFactorTXT, "2"))
            ui.WaitFor(Function() Shown(ui) = "90")
            Assert.Equal("Scale Factor = 2", ui.Run(Function() Plus(ui).MulFactorLBL.Text))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D14_BeamAreaGivesWattsPerSquareCentimetre()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            ui.Run(Sub()
                       Plus(ui).BeamCircularCHBX.Checked = True
                       Plus(ui).BeamCircDiamTXT.Text = "20"
                   End Sub)
            Assert.Equal("3.1416", ui.Run(Function() Plus(ui).BeamAreaTXT.Text))
            ' 45 W over pi cm2.
            ui.WaitFor(Function() Shown(ui) = "14")
            Assert.Equal("W/cm2", ui.Run(Function() Part(Of DisplayNumber)(ui, "Number").MeasureUnitLBL.Text.Replace(vbCrLf, "")))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D15_EepromTableBehindThePassword()
        Using ui = OpenPlus()
            ui.Run(Sub() Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).ExtrasTab)
            ui.Form.BeginInvoke(New Action(Sub() Plus(ui).EEPROMBTN.PerformClick()))
            ui.WaitFor(Function() GALILEO.My.MyProject.Forms.EEPROM_PW.Visible)
            ui.Run(Sub()
                       Dim pw = GALILEO.My.MyProject.Forms.EEPROM_PW
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Dim table = Part(Of EEPROMForm)(ui, "EEPROMForm")
            ui.WaitFor(Function() table.Visible)
            Dim rows = ui.Run(Function() table.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CStr(r.Cells(2).Value)))
            Assert.Equal("W200", rows("HEADN"))
            Assert.Equal("180042", rows("SERNU"))
            Assert.Equal("200.0", rows("PNOMW"))
            ui.Run(Sub() table.Close())
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotToBmp()
        Dim file = IO.Path.Combine(Folder, "shot.bmp")
        Using ui = OpenPlus()
            ui.Run(Sub() Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).StatLogTab)
            ui.Form.BeginInvoke(New Action(Sub() Plus(ui).ScreenShotBTN.PerformClick()))
            SaveAsNewFile(ui, file)
            ui.WaitFor(Function() IO.File.Exists(file) AndAlso New IO.FileInfo(file).Length > 0)
            Using bmp As New Bitmap(file)
                Assert.Equal(ui.Run(Function() ui.Form.Width), bmp.Width)
            End Using
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D18_SettingsKeptForTheHeadAndRestored()
        Using ui = OpenPlus()
            ui.Run(Sub()
                       UiThread.TypeEnter(Plus(ui).MulFactorTXT, "2")
                       UiThread.Fire(Plus(ui).NeedleCHKBX, "OnClick")
                       Plus(ui).LimitsMaxTXT.Text = "77"
                   End Sub)
            CloseWindow(ui)
        End Using
        Using ui = OpenPlus()
            Assert.Equal("Scale Factor = 2", ui.Run(Function() Plus(ui).MulFactorLBL.Text))
            Assert.True(ui.Run(Function() Plus(ui).NeedleCHKBX.Checked AndAlso Part(Of NeedleGraph)(ui, "NeedleGraph1").Visible))
            Assert.Equal("77", ui.Run(Function() Plus(ui).LimitsMaxTXT.Text))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D19_BoardUnpluggedClosesTheWindowAndTellsMiniature()
        Using ui = OpenPlus()
            ui.WaitFor(Function() Shown(ui) = "45")
            Plug(Nothing)
            ui.WaitFor(Function() Disconnected > 0 AndAlso Not ui.Form.Visible)
        End Using
    End Sub

End Class
