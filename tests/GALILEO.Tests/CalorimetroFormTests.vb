''' <summary>The calorimeter window (CalorimetroForm), opened as StartForm.LaunchNewForm opens it (New,
''' DeviceSerial, DeviceNumber, Application.Run on its own STA thread) against a simulated
''' Calorimetro: D1, D4 to D15, D17 to D19, the water flow with its low-flow alarm and the
''' open-cover-slide window.</summary>
Public Class CalorimetroFormTests
    Implements IDisposable

    ''' <summary>
    ''' The same serial goes into the device line that Plug writes and into DeviceSerial. D19
    ''' expects it back from Device_Disconnected, so all three stay in step through this one
    ''' constant.
    ''' </summary>
    Private Const Board As String = "CAL00007"
    ''' <summary>
    ''' The fixed part of every device line: the device kind and serial, then semicolon-separated
    ''' KEY=VALUE pairs. The tests read several of these values back from the window: W12K and
    ''' 170007 in the title and file headers, 10600 and 1064 on the wavelength buttons, and FSSCH as
    ''' 12000.0 in the EEPROM table.
    ''' </summary>
    Private Const Head As String = "Calorimetro;" & Board & ";HEADN=W12K;SERNU=170007;KEFUN=0;TERMI=1;VISCA=0;WSENS=0.01;FSSCH=12000;PNOMW=12000;PMSEW=1200;NOML1=10600;NOML2=1064;NOML3=808;NOML4=532;NOML5=940;CFWL1=1;CFWL2=1;CFWL3=1;CFWL4=1;CFWL5=1"
    ''' <summary>2.5 kW, 0.15 l/s (9 l/min), cover open, 31.5 degC.</summary>
    Private Const Normal As String = "POWER=2500;FLOW=0.15;COVER=1;TEMP=31.5"

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named by a GUID without dashes.
    ''' Device and settings files therefore never carry over from another test or an earlier run.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "cal-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _devices As String = IO.Path.Combine(_folder, "devices.txt")
    ''' <summary>
    ''' Every window that Open creates is recorded here, so Dispose can close it even when an
    ''' assertion has failed halfway through a test.
    ''' </summary>
    Private ReadOnly _opened As New List(Of UiThread)

    Public Sub New()
        ' The folder must exist before Plug writes devices.txt into it.
        IO.Directory.CreateDirectory(_folder)
        ' These environment variables are process-wide. Each instance points them at its own files
        ' before any window is created, and Dispose clears them again.
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", _devices)
        ' The settings path lies inside the new folder, so each test starts with no saved
        ' settings. D18 relies on two windows in the same test sharing this path.
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", IO.Path.Combine(_folder, "settings"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Windows are shut first, so none of them is still running while its devices and settings
        ' files are removed below.
        For Each ui In _opened
            Shut(ui)
        Next
        ' Setting a variable to Nothing removes it from the process environment.
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", Nothing)
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", Nothing)
        ' If the folder cannot be deleted, the IOException is swallowed so cleanup does not fail
        ' the test; the folder is then left in the temp path.
        Try
            IO.Directory.Delete(_folder, True)
        Catch ex As IO.IOException
        End Try
    End Sub

    ''' <summary>Plugs the calorimeter in (or changes what it measures); Nothing unplugs it.</summary>
    Private Sub Plug(measures As String)
        ' Writes one line: Head, a ';' and the measures. Plug(Normal) gives
        ' "Calorimetro;CAL00007;HEADN=W12K;...;CFWL5=1;POWER=2500;FLOW=0.15;COVER=1;TEMP=31.5" and
        ' a newline. Nothing writes an empty file, which D19 uses to unplug the board. A key
        ' repeated in measures comes after Head's copy of it, as TERMI=0 does in the thermistor
        ' test.
        IO.File.WriteAllText(_devices, If(measures Is Nothing, "", Head & ";" & measures & Environment.NewLine))
    End Sub

    ''' <summary>Opens the window as StartForm does and waits until it measures, or (measuring False)
    ''' until it shows its open-cover notice.</summary>
    Private Function Open(Optional measures As String = Normal, Optional measuring As Boolean = True) As UiThread
        ' The board is plugged in before the window exists, so the window's first look at the
        ' devices already finds it.
        Plug(measures)
        ' The simulation takes a devices file up once it is 0.1 s old, and looks at most every 0.2 s.
        Threading.Thread.Sleep(400)
        ' The factory builds the form and sets DeviceSerial and DeviceNumber before returning it
        ' to UiThread, the same steps StartForm takes.
        Dim ui As New UiThread(Function()
                                   Dim f As New CalorimetroForm
                                   f.DeviceSerial = Board
                                   f.DeviceNumber = 1
                                   Return f
                               End Function, 30000)
        ' The window is registered before any waiting, so a wait that times out still leaves it
        ' for Dispose to shut.
        _opened.Add(ui)
        ' With the cover reported shut, the tabs never unlock and no reading appears. The caller
        ' therefore waits for the open-cover notice instead.
        If Not measuring Then
            ui.WaitFor(Function() CoverNotice(ui).Visible, 20000)
            Return ui
        End If
        ' Ready means the tabs are enabled and the number has left "0.000"; with Normal it settles
        ' on "2.500". The wait gives up after 20000 ms.
        ui.WaitFor(Function() Window(ui).MainTabCTRL.Enabled AndAlso Number(ui).NumericValueLBL.Text <> "0.000", 20000)
        Return ui
    End Function

    ''' <summary>Closes the window as the user does. Its display timer is stopped first: each tick calls
    ''' Application.DoEvents, which under Mono swallows the end of Application.Run when the close comes
    ''' in during a tick.</summary>
    Private Shared Sub Shut(ui As UiThread)
        ' Skips a window that never came up or has already closed itself, as it does in D19.
        If ui.Form IsNot Nothing AndAlso Not ui.Form.IsDisposed Then
            Try
                ' The timer is stopped through ui.Run and then given 300 ms, so a tick already
                ' running can finish before the close. An InvalidOperationException here is
                ' ignored so that ui.Dispose still runs.
                ui.Run(Sub() Window(ui).TimerAcquisition.Stop())
                Threading.Thread.Sleep(300)
            Catch ex As InvalidOperationException
            End Try
        End If
        ' Runs in every case, even when the form is Nothing or already disposed.
        ui.Dispose()
    End Sub

    Private Shared Function Window(ui As UiThread) As CalorimetroForm
        ' Throws InvalidCastException if the thread's form is of another type.
        Return CType(ui.Form, CalorimetroForm)
    End Function

    ''' <summary>The window's one control of type T (the displays are added in code, not by the designer).</summary>
    Private Shared Function Part(Of T As Control)(ui As UiThread) As T
        ' Walks the whole control tree depth-first from the form, collecting every control of type
        ' T at any depth.
        Dim found As New List(Of T)
        ' The delegate is declared as Nothing first so that the lambda assigned to it can call
        ' itself for the child controls.
        Dim walk As Action(Of Control) = Nothing
        walk = Sub(c)
                   If TypeOf c Is T Then found.Add(CType(c, T))
                   For Each k As Control In c.Controls : walk(k) : Next
               End Sub
        walk(ui.Form)
        ' Single throws when no control or more than one control of type T is found. A test then
        ' fails outright rather than checking the wrong display.
        Return found.Single()
    End Function

    ''' <summary>Starts, as the user would, an action that opens a modal dialog; the event is set once
    ''' the action has returned (the dialog's own message loop has ended).</summary>
    Private Shared Function Begin(ui As UiThread, tab As TabPage, action As Action) As Threading.ManualResetEventSlim
        ' Not signalled at first; it is set only when the queued action ends.
        Dim done As New Threading.ManualResetEventSlim()
        ' BeginInvoke queues the work and returns at once. The action opens a modal dialog and
        ' does not return until that dialog is answered, so the test thread must stay free to call
        ' AnswerDialog while the UI thread waits inside the dialog's loop.
        ui.Form.BeginInvoke(New Action(Sub()
                                            Try
                                                ' The tab holding the button is selected first, as a
                                                ' user would have to do.
                                                Window(ui).MainTabCTRL.SelectedTab = tab
                                                action()
                                            Finally
                                                ' Set in Finally, so the event is still signalled
                                                ' when the action throws.
                                                done.Set()
                                            End Try
                                        End Sub))
        ' Callers wait on the event with a timeout and assert on the result of Wait.
        Return done
    End Function

    Private Shared Function CoverNotice(ui As UiThread) As OpenCoverSLide
        ' Reads the form's non-public instance field OpenCoverForm by reflection. A rename of that
        ' field does not show at compile time: GetField would return Nothing and this line would
        ' throw at run time.
        Return CType(GetType(CalorimetroForm).GetField("OpenCoverForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ui.Form), OpenCoverSLide)
    End Function

    ''' <summary>
    ''' Normal sends a flow of 0.15 l/s, which shows as 0.15 × 60 = 9.0 l/min without the low-flow
    ''' alarm. Firing OnClick on the trend and needle check boxes then makes the chart and the
    ''' needle show the 2.5 kW reading.
    ''' </summary>
    <Fact> Public Sub D1_MeasuresLivePowerInKilowattsWithFlowTemperatureTrendAndNeedle()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub()
                   Assert.Equal("2.500", Number(ui).NumericValueLBL.Text)
                   Assert.Equal("kW", Number(ui).MeasureUnitLBL.Text)
                   Assert.Equal("9.0", Part(Of Flussimetro)(ui).FluxLBL.Text)
                   Assert.False(Part(Of Flussimetro)(ui).FluxAlarm)
                   Assert.Equal(31.5, Part(Of Thermometer2)(ui).Value)
                   Assert.Contains("W12K", f.Text)
                   Assert.Contains("170007", f.Text)
                   UiThread.Fire(f.TrendCHKBX, "OnClick")
               End Sub)
        ' Passes once any point in the series "SerieDati" has the Y value 2.5.
        ui.WaitFor(Function() Part(Of Graph)(ui).Chart1.Series("SerieDati").Points.Any(Function(p) p.YValues(0) = 2.5))
        ui.WaitFor(Function() Part(Of NumberForGraph)(ui).NumValueLBL.Text = "2.500")
        ui.Run(Sub() UiThread.Fire(f.NeedleCHKBX, "OnClick"))
        ' The needle display must be visible and its default property at index 1 must read 2.5.
        ui.WaitFor(Function() Part(Of NeedleGraph)(ui).Visible AndAlso Part(Of NeedleGraph)(ui)(1) = 2.5)
    End Sub

    ''' <summary>
    ''' The second TERMI=0 comes after Head's TERMI=1. This test expects the later value to apply.
    ''' </summary>
    <Fact> Public Sub D1_HeadWithoutThermistorHidesOnlyTheThermometerColumn()
        ' The cover is read through the thermistor, so this window waits with its open-cover notice.
        Dim ui = Open(Normal & ";TERMI=0", measuring:=False)
        ui.Run(Sub()
                   ' Column 3 of the layout is collapsed to zero width, while column 2 keeps a
                   ' positive width: only the one column goes.
                   Assert.Equal(0.0F, Window(ui).TableLayoutPanel1.ColumnStyles(3).Width)
                   Assert.True(Window(ui).TableLayoutPanel1.GetColumnWidths()(2) > 0)
               End Sub)
    End Sub

    ''' <summary>
    ''' Adding OVERFLOW=1 to Normal shows the overflow label and replaces the number with "-----".
    ''' </summary>
    <Fact> Public Sub D1_OverflowAndCoolHeadAlarmsHideTheReading()
        Dim ui = Open()
        Plug(Normal & ";OVERFLOW=1")
        ui.WaitFor(Function() Part(Of StatisticsCTRL)(ui).OverflowLBL.Visible AndAlso Number(ui).NumericValueLBL.Text = "-----")
        ' A head between 80 and 99 degC must be cooled.
        Plug("POWER=2500;FLOW=0.15;COVER=1;TEMP=85")
        ' The overflow label is reused and now reads "COOL HEAD!!", while the cool panel and its
        ' label appear.
        ui.WaitFor(Function() Window(ui).COOL_LBL.Visible AndAlso Window(ui).PanelCOOL.Visible AndAlso Part(Of StatisticsCTRL)(ui).OverflowLBL.Text = "COOL HEAD!!")
        ' Back to Normal (TEMP 31.5): the cool panel goes away and the reading returns as 2.500.
        Plug(Normal)
        ui.WaitFor(Function() Not Window(ui).PanelCOOL.Visible AndAlso Number(ui).NumericValueLBL.Text = "2.500")
    End Sub

    ''' <summary>
    ''' The flow stays at 0.07 l/s throughout; only the power changes, and with it the band that
    ''' decides the alarm.
    ''' </summary>
    <Fact> Public Sub Flow_LowFlowAlarmFollowsThePowerBand()
        ' 0.07 l/s = 4.2 l/min: enough at 2.5 kW (band up to 4 kW: alarm under 2.5 l/min) ...
        Dim ui = Open("POWER=2500;FLOW=0.07;COVER=1;TEMP=31.5")
        ui.Run(Sub()
                   Assert.Equal("4.2", Part(Of Flussimetro)(ui).FluxLBL.Text)
                   Assert.False(Window(ui).PanelCOOL.Visible)
               End Sub)
        ' ... too low at 7.5 kW (band up to 8 kW: alarm under 5 l/min): the tabs lock.
        Plug("POWER=7500;FLOW=0.07;COVER=1;TEMP=31.5")
        ' 4.2 l/min is below the 5 l/min limit of the band that 7.5 kW falls in. The flow meter
        ' raises its alarm, the low-flow label and panel show, and the tabs are disabled.
        ui.WaitFor(Function() Part(Of Flussimetro)(ui).FluxAlarm AndAlso Window(ui).FluxLOW_LBL.Visible AndAlso Window(ui).PanelCOOL.Visible AndAlso Not Window(ui).MainTabCTRL.Enabled)
        ' The colour is read through ui.Run, so it is taken on the window's thread.
        Assert.Equal(Color.Red, ui.Run(Function() Part(Of Flussimetro)(ui).BackColor))
        ' Enough water again: the alarm clears and the reading comes back.
        Plug("POWER=7500;FLOW=0.15;COVER=1;TEMP=31.5")
        ' 0.15 l/s is 9 l/min, above the 5 l/min limit. The alarm clears and the 7.5 kW reading is
        ' shown as "7.500".
        ui.WaitFor(Function() Not Window(ui).PanelCOOL.Visible AndAlso Window(ui).MainTabCTRL.Enabled AndAlso Number(ui).NumericValueLBL.Text = "7.500")
    End Sub

    ''' <summary>
    ''' Normal has COVER=1, so a measuring window starts with the notice hidden.
    ''' </summary>
    <Fact> Public Sub Cover_OpenCoverSlideWindowWhileTheCoverIsClosed()
        Dim ui = Open()
        Assert.False(ui.Run(Function() CoverNotice(ui).Visible))
        ' COVER=0 without a TEMP value is enough to bring up the notice and lock the tabs.
        Plug("POWER=2500;FLOW=0.15;COVER=0")
        ui.WaitFor(Function() CoverNotice(ui).Visible AndAlso Not Window(ui).MainTabCTRL.Enabled)
        Assert.Equal("PLEASE OPEN COVER SLIDE!", ui.Run(Function() CoverNotice(ui).Label1.Text))
        Plug(Normal)
        ui.WaitFor(Function() Not CoverNotice(ui).Visible AndAlso Window(ui).MainTabCTRL.Enabled)
    End Sub

    ''' <summary>
    ''' Zeroing asks first for confirmation. It then shows ZeroingForm with its first label, later
    ''' with its second, and closes it before the click returns.
    ''' </summary>
    <Fact> Public Sub D4_ZeroTheAdcShowsTheNoticeThenDone()
        Dim ui = Open()
        Dim f = Window(ui)
        Dim done = Begin(ui, f.MeasureTab, Sub() f.ZeroADCBTN.PerformClick())
        ' The test checks that the confirmation text contains the question before answering OK.
        Assert.Contains("Do you really want to reset ADC?", ui.AnswerDialog(button:="OK"))
        ui.WaitFor(Function() Application.OpenForms.OfType(Of ZeroingForm)().Any(Function(z) z.Visible AndAlso z.Label1.Visible), 15000)
        ui.WaitFor(Function() Application.OpenForms.OfType(Of ZeroingForm)().Any(Function(z) z.Visible AndAlso z.Label2.Visible), 15000)
        ' done is set only once PerformClick has returned, after the zeroing form's own loop has
        ' ended. So no zeroing form may still be visible afterwards.
        Assert.True(done.Wait(15000))
        Assert.False(ui.Run(Function() Application.OpenForms.OfType(Of ZeroingForm)().Any(Function(z) z.Visible)))
        ' Reading goes on after the zero.
        Plug("POWER=3000;FLOW=0.15;COVER=1;TEMP=31.5")
        ' With 3000 W plugged in, the display must reach 3 kW, which shows that acquisition
        ' resumed after zeroing.
        WaitForReading(ui, 3)
    End Sub

    <Fact> Public Sub D5_WavelengthPickedFromTheHeadsList()
        Dim ui = Open()
        ' The picker is modal, so it is opened through Begin.
        Dim done = Begin(ui, Window(ui).MeasureTab, Sub() Window(ui).SelectLambdaBTN.PerformClick())
        ui.WaitFor(Function() Application.OpenForms.OfType(Of LambdaEditSTRUCT)().Any(Function(l) l.Visible))
        ui.Run(Sub()
                   ' Takes the last visible picker in OpenForms rather than assuming only one is
                   ' listed.
                   Dim pick = Application.OpenForms.OfType(Of LambdaEditSTRUCT)().Last(Function(l) l.Visible)
                   ' The button captions match NOML1 and NOML2 from Head.
                   Assert.Equal("10600", pick.L1_BTN.Text)
                   Assert.Equal("1064", pick.L2_BTN.Text)
                   UiThread.Fire(pick.L2_BTN, "OnClick")
               End Sub)
        ' Choosing L2 sets the wavelength label to 1064, and the caption and colour of LambdaTXT
        ' change with it.
        ui.WaitFor(Function() Window(ui).LambdaLBL.Text = "1064")
        ui.Run(Sub()
                   Assert.Equal("Wavelength: 1064", Window(ui).LambdaTXT.Text)
                   Assert.Equal(Color.LightSteelBlue, Window(ui).LambdaTXT.BackColor)
               End Sub)
        ' Picking a wavelength closes the picker, which ends the queued click.
        Assert.True(done.Wait(10000))
    End Sub

    ''' <summary>
    ''' Checking the offset takes the present 2.500 kW as the offset, so the display reads 0. At 3
    ''' kW it reads 3 − 2.5 = 0.5, and unchecking brings back the plain 3.
    ''' </summary>
    <Fact> Public Sub D6_OffsetFromTheCurrentReading()
        Dim ui = Open()
        ui.Run(Sub() Window(ui).OffSetCHKBX.Checked = True)
        WaitForReading(ui, 0)
        Assert.True(ui.Run(Function() Number(ui).OffSetValLBL.Visible AndAlso Number(ui).OffSetValLBL.Text = "2.500"))
        Plug("POWER=3000;FLOW=0.15;COVER=1;TEMP=31.5")
        WaitForReading(ui, 0.5)
        ui.Run(Sub() Window(ui).OffSetCHKBX.Checked = False)
        WaitForReading(ui, 3)
    End Sub

    ''' <summary>
    ''' The limits are min 1 and max 2. At 2.5 kW the reading is above the maximum and the bar turns
    ''' red. At 1.5 kW it lies inside the limits and the bar is DodgerBlue.
    ''' </summary>
    <Fact> Public Sub D7_ProcessLimitsShowMarkersAndTheAlarmColour()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub()
                   f.MainTabCTRL.SelectedTab = f.MeasureTab
                   f.SetLimitsCHBX.Checked = True
                   ' Only the max box gets Enter through TypeEnter; the min box just has its text
                   ' set. The markers must already be visible by the next Run.
                   f.LimitsMINTXT.Text = "1"
                   UiThread.TypeEnter(f.LimitsMaxTXT, "2")
               End Sub)
        ui.Run(Sub()
                   Dim n = Number(ui)
                   Assert.True(n.ProcessMaxLine.Visible AndAlso n.ProcessMinLine.Visible)
               End Sub)
        ' 2.5 kW is above the 2 kW limit: the bar turns red; inside the limits it is blue.
        ui.WaitFor(Function() Number(ui).NumericSlide.ProgressBarColor = Color.Red)
        Plug("POWER=1500;FLOW=0.15;COVER=1;TEMP=31.5")
        ui.WaitFor(Function() Number(ui).NumericSlide.ProgressBarColor = Color.DodgerBlue)
    End Sub

    ''' <summary>
    ''' Statistics are set to a period of 0 h 0 min 2 s in the mode "Continuos". The string must
    ''' match the combo box item exactly as it is spelt.
    ''' </summary>
    <Fact> Public Sub D8_StatisticsRunResetAndSaveToFile()
        Dim ui = Open()
        Dim f = Window(ui)
        Dim file = IO.Path.Combine(_folder, "stat.txt")
        ui.Run(Sub()
                   f.MainTabCTRL.SelectedTab = f.StatLogTab
                   f.StatHoursTXT.Text = "0"
                   f.StatMinTXT.Text = "0"
                   f.StatSecTXT.Text = "2"
                   f.StatModeCMB.SelectedItem = "Continuos"
               End Sub)
        Assert.True(ui.Run(Function() f.StatSaveBTN.Enabled))
        Dim stats = ui.Run(Function() Part(Of StatisticsCTRL)(ui))
        ' The average label is searched recursively under either of two names, AverageLBL or
        ' AvgLBL. The wait passes once one of them begins with "2.500".
        ui.WaitFor(Function() stats.Controls.Find("AverageLBL", True).Concat(stats.Controls.Find("AvgLBL", True)).Any(Function(c) c.Text.StartsWith("2.500")))
        ' Save opens a file dialog, so it goes through Begin, and AnswerDialog supplies the path.
        Dim done = Begin(ui, f.StatLogTab, Sub() f.StatSaveBTN.PerformClick())
        ui.AnswerDialog(fileName:=file)
        Assert.True(done.Wait(10000))
        ' While saving, the button reads STOP and the saving label is shown.
        ui.WaitFor(Function() f.StatSaveBTN.Text = "STOP" AndAlso f.StatSavingLBL.Visible)
        ' Saving runs for about a second before the second click stops it.
        Threading.Thread.Sleep(1000)
        ui.Run(Sub() f.StatSaveBTN.PerformClick())
        Dim lines = IO.File.ReadAllLines(file)
        Assert.Equal("W12K" & vbTab & "170007" & vbTab & ui.Run(Function() f.LambdaLBL.Text), lines(1))
        Assert.Contains("Pavg (kW)", lines(2))
        Assert.True(lines.Length > 3, "a statistics row is written")
        Assert.Equal("SAVE...", ui.Run(Function() f.StatSaveBTN.Text))
        ' Off turns saving off.
        ui.Run(Sub() f.StatModeCMB.SelectedItem = "Off")
        Assert.False(ui.Run(Function() f.StatSaveBTN.Enabled))
    End Sub

    <Fact> Public Sub D9_DataLoggingWritesAFileTheViewerReads()
        Dim ui = Open()
        Dim f = Window(ui)
        Dim file = IO.Path.Combine(_folder, "log.txt")
        ui.Run(Sub()
                   f.MainTabCTRL.SelectedTab = f.StatLogTab
                   f.LogHoursTXT.Text = "00"
                   f.LogMinutesTXT.Text = "00"
                   f.LogSecondsTXT.Text = "0.25"
               End Sub)
        Dim done = Begin(ui, f.StatLogTab, Sub() f.SaveLogBTN.PerformClick())
        ui.AnswerDialog(fileName:=file)
        Assert.True(done.Wait(10000))
        ui.WaitFor(Function() f.SaveLogBTN.Text = "STOP" AndAlso f.LogSavingLBL.Visible)
        Threading.Thread.Sleep(1500)
        ui.Run(Sub() f.SaveLogBTN.PerformClick())
        Assert.Equal("SAVE...", ui.Run(Function() f.SaveLogBTN.Text))
        Dim lines = IO.File.ReadAllLines(file)
        Assert.Equal("W12K" & vbTab & "170007" & vbTab & ui.Run(Function() f.LambdaLBL.Text), lines(1))
        Assert.StartsWith("Date" & vbTab & "Time" & vbTab & "Power (kW)", lines(2))
        Assert.Contains("Water Flux (l/min)", lines(2))
        Assert.True(lines.Length > 4, "rows are written")
        Assert.Equal("2.500", lines(3).Split(vbTab)(2))
        Assert.Equal("9.0", lines(3).Split(vbTab)(4))
        ' View it: the viewer opens the file.
        done = Begin(ui, f.StatLogTab, Sub() f.LoadLoggedDataBTN.PerformClick())
        ui.AnswerDialog(fileName:=file)
        Assert.True(done.Wait(10000))
        Dim viewer As LoadDataLogForm = Nothing
        ui.WaitFor(Function()
                       ' The viewer is recognised by being visible and by showing the file name
                       ' "log.txt" without its folder.
                       viewer = Application.OpenForms.OfType(Of LoadDataLogForm)().LastOrDefault(Function(l) l.Visible AndAlso l.FileNameLBL.Text = "log.txt")
                       Return viewer IsNot Nothing
                   End Function)
        ui.Run(Sub()
                   Assert.Equal("W12K", viewer.HeadLBL.Text)
                   Assert.Equal("170007", viewer.SerialLBL.Text)
                   viewer.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The two response-time check boxes act as a pair: firing one checks it and unchecks the
    ''' other, and the status label follows.
    ''' </summary>
    <Fact> Public Sub D10_ResponseNaturalOrAccelerated()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub() UiThread.Fire(f.AccNaturalCHBX, "OnClick"))
        ui.Run(Sub()
                   Assert.Equal("Response Time: NATURAL", f.AccStatusLBL.Text)
                   Assert.True(f.AccNaturalCHBX.Checked AndAlso Not f.AccAccCHBX.Checked)
               End Sub)
        ui.Run(Sub() UiThread.Fire(f.AccAccCHBX, "OnClick"))
        Assert.Equal("Response Time: ACCELERATED", ui.Run(Function() f.AccStatusLBL.Text))
        ' Reading goes on after the command.
        Plug("POWER=3000;FLOW=0.15;COVER=1;TEMP=31.5")
        WaitForReading(ui, 3)
    End Sub

    ''' <summary>
    ''' From the three decimals of "2.500", one more gives "2.5000", and two fewer then give "2.50".
    ''' </summary>
    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub()
                   f.MainTabCTRL.SelectedTab = f.AdvancedTab
                   f.MoreDecimalsBTN.PerformClick()
               End Sub)
        ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "2.5000")
        ui.Run(Sub()
                   f.LessDecimalBTN.PerformClick()
                   f.LessDecimalBTN.PerformClick()
               End Sub)
        ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "2.50")
    End Sub

    ''' <summary>
    ''' Entering 1 turns on 1 s averaging. 100 lies outside 0.2 to 99 s and is refused with a
    ''' message, while 0 turns averaging off and hides the label.
    ''' </summary>
    <Fact> Public Sub D12_AveragingOverATime()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub() UiThread.TypeEnter(f.AverageTXT, "1"))
        ui.Run(Sub()
                   Assert.True(f.AverageLBL.Visible)
                   Assert.Equal("Average: 1 s", f.AverageLBL.Text)
               End Sub)
        ' A change of power reaches the display through the average of the readings.
        Plug("POWER=3500;FLOW=0.15;COVER=1;TEMP=31.5")
        WaitForReading(ui, 3.5)
        ' Out of range is refused and averaging stays as it was.
        Dim done = Begin(ui, f.AdvancedTab, Sub() UiThread.TypeEnter(f.AverageTXT, "100"))
        Assert.Contains("Average time must be between 0.2s and 99s", ui.AnswerDialog(button:="OK"))
        Assert.True(done.Wait(10000))
        ui.Run(Sub() UiThread.TypeEnter(f.AverageTXT, "0"))
        Assert.False(ui.Run(Function() f.AverageLBL.Visible))
    End Sub

    ''' <summary>
    ''' A factor of 2 turns 2.5 kW into 5. A factor of 0 is refused with a message, and the factor
    ''' stays at 2.
    ''' </summary>
    <Fact> Public Sub D13_MultiplyFactor()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub() UiThread.TypeEnter(f.MulFactorTXT, "2"))
        Assert.Equal("Scale Factor = 2", ui.Run(Function() f.MulFactorLBL.Text))
        WaitForReading(ui, 5)
        ' Zero is refused: the factor stays.
        Dim done = Begin(ui, f.AdvancedTab, Sub() UiThread.TypeEnter(f.MulFactorTXT, "0"))
        Assert.Contains("Multiply factor must be greater than 0", ui.AnswerDialog(button:="OK"))
        Assert.True(done.Wait(10000))
        Assert.Equal("Scale Factor = 2", ui.Run(Function() f.MulFactorLBL.Text))
    End Sub

    ''' <summary>
    ''' Beam size is in millimetres and area in cm². A 20 mm diameter is a 1 cm radius, so the area
    ''' is π ≈ 3.1416 cm², and 2.5 kW / 3.1416 ≈ 0.796 kW/cm².
    ''' </summary>
    <Fact> Public Sub D14_BeamAreaGivesKilowattsPerSquareCentimetre()
        Dim ui = Open()
        Dim f = Window(ui)
        ui.Run(Sub()
                   f.MainTabCTRL.SelectedTab = f.AdvancedTab
                   f.BeamCircularCHBX.Checked = True
                   ' 20 mm diameter: 3.1416 cm2.
                   f.BeamCircDiamTXT.Text = "20"
               End Sub)
        ui.Run(Sub()
                   ' The expected area is formatted with the current culture, the same way the
                   ' form formats it. The unit label may span two lines, so its CRLF is removed
                   ' before comparing.
                   Assert.Equal((3.1416).ToString("#0.0000"), f.BeamAreaTXT.Text)
                   Assert.Equal("kW/cm2", Number(ui).MeasureUnitLBL.Text.Replace(vbCrLf, ""))
               End Sub)
        WaitForReading(ui, 2.5 / 3.1416)
        ' A rectangle 10 x 20 mm is 2 cm2.
        ui.Run(Sub()
                   f.BeamRectCHBX.Checked = True
                   f.BeamRectWidthTXT.Text = "10"
                   f.BeamRectLengthTXT.Text = "20"
               End Sub)
        ' 10 × 20 mm is 1 × 2 cm, which is 2 cm², so 2.5 kW / 2 = 1.25 kW/cm².
        WaitForReading(ui, 1.25)
        ui.Run(Sub() f.BeamRectCHBX.Checked = False)
        ' Unchecking the rectangle with no shape left returns the display to plain kW.
        ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "2.500" AndAlso Number(ui).MeasureUnitLBL.Text = "kW")
    End Sub

    ''' <summary>
    ''' Password 1978 opens the EEPROM table, which must list the Head values. The table's button
    ''' must then write the writer tool next to the program as appres.exe and start it.
    ''' </summary>
    <Fact> Public Sub D15_EepromTableBehindThePasswordStartsTheWriterTool()
        Dim ui = Open()
        Dim f = Window(ui)
        ' The program writes the tool next to its own exe: here that is the test host's folder.
        Dim tool = IO.Path.Combine(Application.StartupPath, "appres.exe")
        ' Deleting the tool first makes sure the bytes compared later come from this click.
        IO.File.Delete(tool)
        ' The start-time bound is set one second before the click, so it errs on the early side.
        Dim clicked = Date.Now.AddSeconds(-1)
        Dim done = Begin(ui, f.ExtrasTab, Sub() f.EEPROMBTN.PerformClick())
        ui.WaitFor(Function() Application.OpenForms.OfType(Of EEPROM_PW)().Any(Function(p) p.Visible))
        ui.Run(Sub()
                   Dim pw = Application.OpenForms.OfType(Of EEPROM_PW)().Last(Function(p) p.Visible)
                   pw.PW_TXTBOX.Text = "1978"
                   pw.OK_BTN.PerformClick()
               End Sub)
        ui.WaitFor(Function() Application.OpenForms.OfType(Of EEPROMForm)().Any(Function(p) p.Visible))
        Dim table = ui.Run(Function() Application.OpenForms.OfType(Of EEPROMForm)().Last(Function(p) p.Visible))
        ui.Run(Sub()
                   ' The grid's blank new row is skipped. Column 0 holds the key and column 2 its
                   ' value.
                   Dim rows = table.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
                   Assert.Equal("W12K", rows.First(Function(r) CStr(r.Cells(0).Value) = "HEADN").Cells(2).Value)
                   Assert.Equal("12000.0", rows.First(Function(r) CStr(r.Cells(0).Value) = "FSSCH").Cells(2).Value)
                   Assert.Equal("1064", rows.First(Function(r) CStr(r.Cells(0).Value) = "NOML2").Cells(2).Value)
                   table.Button1.PerformClick()
               End Sub)
        ' The writer tool is written out next to the program and started.
        Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(WriterFolder(), "EEpromWriter4.exe")), IO.File.ReadAllBytes(tool))
        ' Filled in by the lambda below through polling.
        Dim pid As Integer = 0
        ui.WaitFor(Function()
                       pid = ProcessRunning("appres.exe", clicked)
                       Return pid <> 0
                   End Function)
        ' The started tool is killed and its file removed so that nothing outlives the test.
        Process.GetProcessById(pid).Kill()
        IO.File.Delete(tool)
        ui.Run(Sub() table.Close())
        ' Closing the table ends the modal call that was started through Begin.
        Assert.True(done.Wait(10000))
    End Sub

    ''' <summary>Where the build puts the writer tool's stand-in (stubs/EEpromWriter4/bin).</summary>
    Private Shared Function WriterFolder() As String
        ' Climbs parent by parent from the test's base folder to the first folder that contains
        ' "stubs". If no such folder exists, d becomes Nothing and the Return below throws.
        Dim d = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not IO.Directory.Exists(IO.Path.Combine(d.FullName, "stubs"))
            d = d.Parent
        End While
        Return IO.Path.Combine(d.FullName, "stubs", "EEpromWriter4", "bin")
    End Function

    ''' <summary>Id of a process started since a time whose command line names program (under Mono a
    ''' .exe runs as "mono program"); 0 if none.</summary>
    Private Shared Function ProcessRunning(program As String, since As Date) As Integer
        ' On Linux each numeric directory under /proc is a process id.
        For Each p In IO.Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(IO.Path.GetFileName(p), id) Then Continue For
            Try
                ' cmdline holds the arguments separated by NUL bytes, so Contains finds the name
                ' even when it is an argument to mono. Processes that exit or cannot be read in
                ' the meantime throw and are skipped.
                If IO.File.ReadAllText(IO.Path.Combine(p, "cmdline")).Contains(program) AndAlso
                   Process.GetProcessById(id).StartTime >= since Then Return id
            Catch ex As Exception
            End Try
        Next
        ' 0 means that no matching process was found.
        Return 0
    End Function

    ''' <summary>
    ''' The screenshot is saved as a BMP. The file is reopened until it loads and its size equals
    ''' the window's bounds. A load that fails while the file is still being written counts as not
    ''' yet, and Using releases the file after each try.
    ''' </summary>
    <Fact> Public Sub D17_ScreenshotToBmp()
        Dim ui = Open()
        Dim f = Window(ui)
        Dim file = IO.Path.Combine(_folder, "shot.bmp")
        Dim done = Begin(ui, f.StatLogTab, Sub() f.ScreenShotBTN.PerformClick())
        ui.AnswerDialog(fileName:=file)
        Assert.True(done.Wait(10000))
        ui.WaitFor(Function() IO.File.Exists(file))
        Dim size = ui.Run(Function() f.Bounds.Size)
        ui.WaitFor(Function()
                       Try
                           Using bmp As New Bitmap(file)
                               Return bmp.Size = size
                           End Using
                       Catch ex As Exception
                           Return False
                       End Try
                   End Function)
    End Sub

    ''' <summary>
    ''' Several settings are changed, the window is shut, and a new window is opened for the same
    ''' serial with the same settings path. The second window must restore the tab, factor, response
    ''' time, trend and maximum limit.
    ''' </summary>
    <Fact> Public Sub D18_SettingsKeptPerHeadSerial()
        Dim first = Open()
        Dim f = Window(first)
        first.Run(Sub()
                      f.MainTabCTRL.SelectedTab = f.AdvancedTab
                      UiThread.TypeEnter(f.MulFactorTXT, "3")
                      UiThread.Fire(f.AccNaturalCHBX, "OnClick")
                      UiThread.Fire(f.TrendCHKBX, "OnClick")
                      f.LimitsMaxTXT.Text = "4"
                  End Sub)
        ' The settings must have been stored by the time the window has closed, because the next
        ' window reads them back at once.
        Shut(first)
        Dim ui = Open()
        f = Window(ui)
        ui.Run(Sub()
                   Assert.Equal(f.AdvancedTab, f.MainTabCTRL.SelectedTab)
                   Assert.Equal("3", f.MulFactorTXT.Text)
                   Assert.Equal("Scale Factor = 3", f.MulFactorLBL.Text)
                   Assert.Equal("Response Time: NATURAL", f.AccStatusLBL.Text)
                   Assert.True(f.TrendCHKBX.Checked)
                   Assert.True(Part(Of Graph)(ui).Visible)
                   Assert.Equal("4", f.LimitsMaxTXT.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' An empty devices file counts as unplugging. The window reports the lost communication and
    ''' raises Device_Disconnected with its serial. It then disposes itself without raising
    ''' MeClosed, and the loop polls IsDisposed for up to 10 s.
    ''' </summary>
    <Fact> Public Sub D19_UnpluggedBoardClosesTheWindow()
        Dim ui = Open()
        Dim f = Window(ui)
        Dim lost As String = Nothing
        Dim closedAsUsual = False
        ' The handlers are attached from the test thread, and the variables are read only after
        ' the window has been disposed.
        AddHandler f.Device_Disconnected, Sub(serial) lost = serial
        AddHandler f.MeClosed, Sub(serial) closedAsUsual = True
        Plug(Nothing)
        Assert.Contains("Communication with device lost", ui.AnswerDialog(button:="OK"))
        Dim sw = Stopwatch.StartNew()
        Do Until f.IsDisposed OrElse sw.ElapsedMilliseconds > 10000
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(f.IsDisposed)
        Assert.Equal(Board, lost)
        Assert.False(closedAsUsual)
    End Sub
End Class
