Imports System.IO

''' <summary>D1-D15, D17-D19 and the graph controls G1-G4: the PC-Link window, opened as
''' StartForm.LaunchNewForm opens it (New, DeviceSerial, DeviceNumber, Application.Run on an STA
''' thread), against a simulated PC-Link.</summary>
Public Class PcLinkFORMTests

    ' A board of its own for each test: the simulated board keeps its range while it stays plugged in.
    Private ReadOnly Serial As String = "PLK" & New Random().Next(10000, 99999).ToString()
    ''' <summary>
    ''' The head's keys, fed to the simulated board on every Plug. Later tests check values that
    ''' match them: D3's "0 - 10 W" and D15's "10.0" match FSSCH=10, and D5 expects slot 2 to be
    ''' offered as "---" and disabled, matching CFWL2=0 while the other CFWL keys are 1.
    ''' </summary>
    Private Const Head As String = "HEADN=A10;SERNU=200777;KEFUN=3;TERMI=1;VISCA=1;WSENS=0.5;JSENS=0.6;FSSCH=10;FSSCJ=5;PNOMW=10;PMSEW=1;ENOMJ=5;EMSEJ=0.5;STHEJ=20;STHFW=0.5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;FSADJ=1;CFWL1=1;CFWL2=0;CFWL3=1;CFWL4=1;CFWL5=1;CFWL6=1"
    ''' <summary>
    ''' The default live keys. Most tests wait for the 3.2 W power reading, D2 waits for the 1.5
    ''' energy shot, and D1 compares the thermometer with 26.1.
    ''' </summary>
    Private Const Measuring As String = "POWER=3.2;ENERGY=1.5;TEMP=26.1"

    ''' <summary>
    ''' Path.GetTempFileName creates an empty file at once, so each test instance has a devices file
    ''' of its own for Plug to overwrite.
    ''' </summary>
    Private ReadOnly devices As String = Path.GetTempFileName()
    ''' <summary>
    ''' A settings folder per test instance. D18 opens the window three times in one test and relies
    ''' on the later sessions finding what the first one saved, while other tests start with nothing
    ''' saved.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    ''' <summary>Writes the devices file: one PC-Link, its head, then keys (later keys win).</summary>
    Private Sub Plug(keys As String)
        ' The whole file is rewritten on each call, so keys from an earlier Plug are dropped.
        ' Plugging POWER=4.5 alone removes the ENERGY key, and plugging Measuring again clears
        ' OVERFLOW or COOL.
        File.WriteAllText(devices, "PC-Link;" & Serial & ";" & Head & ";" & keys & vbLf)
        ' The write time is set one second in the past. D19 repeats the same pair of steps when it
        ' empties the file, so every rewrite of the devices file in these tests carries a
        ' back-dated write time.
        File.SetLastWriteTimeUtc(devices, Date.UtcNow.AddSeconds(-1))
    End Sub

    ''' <summary>
    ''' Builds the window on its own UI thread, pointed at this instance's devices file and settings
    ''' folder, and returns only once the window is acquiring. Each Open must be matched by a Shut
    ''' before the UiThread is disposed.
    ''' </summary>
    Private Function Open(Optional keys As String = Measuring) As UiThread
        Plug(keys)
        ' Both variables are set for the whole process before the window is created, so the form
        ' reads them while it loads.
        Environment.SetEnvironmentVariable("GALILEO_DEVICES", devices)
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", folder)
        ' StartForm has scanned the devices before it launches a window.
        Dim count As Integer
        ' The count it returns is not used. The call stands in for the device scan StartForm
        ' makes, which the window expects to have happened.
        GALILEO.D2XX_Unit_NET.FT_GetNumberOfDevices(count, vbNullChar, GALILEO.D2XX_Unit_NET.FT_LIST_NUMBER_ONLY)
        ' A fresh event for each Open, because D18 opens three windows in a row and Shut waits on
        ' the current one.
        ended = New Threading.ManualResetEventSlim()
        ' The handler captures this local copy rather than the field. The thread of an earlier
        ' window can then only signal its own event, never one that a later Open has put in the
        ' field.
        Dim exited = ended
        Dim ui As New UiThread(Function()
                                   ' Registered on the window's thread before Application.Run
                                   ' starts. The event is set when that thread's message loop
                                   ' ends, which is what Shut waits for.
                                   AddHandler Application.ThreadExit, Sub() exited.Set()
                                   ' Created on the window's thread, so a BeginInvoke on it runs
                                   ' Application.ExitThread on that thread even after the form
                                   ' itself is disposed.
                                   pump = New Control()
                                   pump.CreateControl()
                                   Dim f As New PcLinkFORM
                                   f.DeviceSerial = Serial
                                   f.DeviceNumber = 1
                                   Return f
                               End Function, 60000)
        ' TimerAcquisition and MainTabCTRL being enabled together is the sign that loading has
        ' finished. Tests press buttons and read labels right after Open, so they must not begin
        ' before this.
        ui.WaitFor(Function() Window(ui).TimerAcquisition.Enabled AndAlso Window(ui).MainTabCTRL.Enabled, 30000)
        Return ui
    End Function

    ' A control on the window's thread, and the end of that thread's message loop: see Shut.
    Private pump As Control
    Private ended As Threading.ManualResetEventSlim

    ''' <summary>Closes the window as the user does and waits for its thread's message loop to end. The
    ''' window pumps messages in its handlers (DoEvents), which under Mono can swallow the message that
    ''' ends Application.Run, so the end is asked for again until it comes.</summary>
    Private Sub Shut(ui As UiThread)
        ' Kept in a local so the IsDisposed check and the Close act on the same form object.
        Dim f = ui.Form
        Try
            ' In D19 the window has already closed itself. The IsDisposed check and the catch
            ' together let Shut run there as well.
            If Not f.IsDisposed Then ui.Run(Sub() f.Close())
        Catch ex As InvalidOperationException
            ' The window had closed itself meanwhile.
        End Try
        ' Each pass waits up to 300 ms for the loop to end and then posts ExitThread again. After
        ' about 10 s the loop gives up without failing the test.
        Dim sw = Stopwatch.StartNew()
        Do Until ended.Wait(300) OrElse sw.ElapsedMilliseconds > 10000
            pump.BeginInvoke(New Action(AddressOf Application.ExitThread))
        Loop
    End Sub

    Private Shared Function Window(ui As UiThread) As PcLinkFORM
        Return CType(ui.Form, PcLinkFORM)
    End Function

    ''' <summary>A private field of the window (its display controls are made in Load).</summary>
    Private Shared Function Field(Of T)(ui As UiThread, name As String) As T
        ' Reads a non-public instance field by name. If no field has that name, GetField returns
        ' Nothing and the GetValue call throws, so a renamed control breaks these tests at this
        ' point.
        Return CType(GetType(PcLinkFORM).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ui.Form), T)
    End Function

    ''' <summary>Brings up the tab holding the button, as the user does, then clicks it. Call it on the
    ''' form's thread.</summary>
    Private Shared Sub Press(b As Button)
        ' Climbs from the button through its parents until it reaches a TabPage. A button that is
        ' not inside any TabPage would make page Nothing and throw at page.Parent.
        Dim page = b.Parent
        Do Until TypeOf page Is TabPage
            page = page.Parent
        Loop
        ' A button on a tab that is not selected is not visible, and WinForms' PerformClick raises
        ' Click only for a control that can be selected. The page is therefore brought to the
        ' front first.
        CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
        b.PerformClick()
    End Sub

    <Fact> Public Sub D1_OpensTheHeadAndMeasuresLive()
        Using ui = Open()
            Dim f = Window(ui)
            ' The captions below are read on the window's thread inside Run, but only once the
            ' first 3.2 W reading has arrived.
            Dim n = Number(ui)
            WaitForReading(ui, 3.2)
            ui.Run(Sub()
                       Assert.Contains("A10", f.Text)
                       Assert.Contains("200777", f.Text)
                       Assert.Equal("W", n.MeasureUnitLBL.Text)
                       ' The third argument is decimal precision: 26.1 must match to three places.
                       Assert.Equal(26.1, Field(Of Thermometer2)(ui, "Thermo2").Value, 3)
                   End Sub)
            ' Trend graph: the readings become points.
            Dim trend = Field(Of Graph)(ui, "TrendGraph")
            Click(ui, f.TrendCHKBX)
            ui.WaitFor(Function() trend.Visible AndAlso trend.Chart1.Series("SerieDati").Points.Count >= 2)
            ' The newest point on the trend has to carry the plugged reading, not merely exist.
            Assert.Equal(3.2, ui.Run(Function() trend.Chart1.Series("SerieDati").Points.Last().YValues(0)), 3)
            ' Needle: follows the live reading.
            Dim needle = Field(Of NeedleGraph)(ui, "NeedleGraph1")
            Click(ui, f.NeedleCHKBX)
            ' The board now reports 4.5 W. The needle has to move to 4.5, which shows it tracks
            ' the live value and does not keep the first one it saw.
            Plug("POWER=4.5;TEMP=26.1")
            ui.WaitFor(Function() needle.Visible AndAlso needle(1) = 4.5)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D1_AlarmsOverflowAndCoolHead()
        ' OVERFLOW=1 is appended after the measuring keys. The number shows dashes in place of a
        ' value, and the statistics panel shows its overflow label.
        Using ui = Open(Measuring & ";OVERFLOW=1")
            Dim stats = Field(Of StatisticsCTRL)(ui, "StatisticsCTRL1")
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "-----")
            Assert.True(ui.Run(Function() stats.OverflowLBL.Visible))
            ' This rewrite drops OVERFLOW and adds COOL. The cool-head panel appears, and the
            ' overflow label is reused to show the "COOL HEAD!!" text.
            Plug(Measuring & ";COOL=1")
            ui.WaitFor(Function() Window(ui).PanelCOOL.Visible AndAlso stats.OverflowLBL.Text = "COOL HEAD!!")
            Plug(Measuring)
            WaitForReading(ui, 3.2)
            ' After plain measuring keys and a fresh 3.2 W reading, both alarms must be gone.
            Assert.False(ui.Run(Function() Window(ui).PanelCOOL.Visible OrElse stats.OverflowLBL.Visible))
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D2_EnergyShotIsLatchedThenBackToPower()
        Using ui = Open()
            Dim f = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 3.2)
            ' The PC-Link offers power and energy, but the fit choice stays hidden.
            Assert.True(ui.Run(Function() f.PowerCHBX.Visible AndAlso f.EnergyCHBX.Visible AndAlso Not f.FitCHBX.Visible))
            Click(ui, f.EnergyCHBX)
            ' The unit changes to J as soon as the click is handled, before any energy reading
            ' arrives.
            Assert.Equal("J", ui.Run(Function() n.MeasureUnitLBL.Text))
            ' The instrument runs the shot; the window shows its result with a red LED and keeps it.
            WaitForReading(ui, 1.5)
            ui.Run(Sub()
                       ' The shot is shown with a red LED, and the reading is held there.
                       Assert.True(n.EnergyLed1.Visible)
                       Assert.Equal(Color.Red, n.EnergyLed1.LedColor)
                   End Sub)
            Click(ui, f.PowerCHBX)
            WaitForReading(ui, 3.2)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D3_RangeX10AndBack()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            ' With FSSCH=10 the x1 range reads 0 - 10 W and the x10 range 0 - 1 W, a tenth of the
            ' full scale.
            Assert.Equal("0 - 10 W", ui.Run(Function() f.Range1.Text))
            Assert.Equal("0 - 1 W", ui.Run(Function() f.Range100.Text))
            Click(ui, f.Range100)
            ' At x10 the board answers ten times the reading; the window shows it with one more decimal.
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "3.20")
            Assert.True(ui.Run(Function() f.Range100.Checked AndAlso Not f.Range1.Checked))
            Click(ui, f.Range1)
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "3.2")
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroShowsTheNoticeThenDone()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            Dim seen As New List(Of String)
            ui.Run(Sub()
                       ' The default ZeroingForm instance from My.Forms, hooked before the zeroing
                       ' starts so that both of its notices are recorded in the order they appear.
                       Dim z = GALILEO.My.MyProject.Forms.ZeroingForm
                       AddHandler z.VisibleChanged, Sub() If z.Visible AndAlso z.Label1.Visible Then seen.Add(z.Label1.Text)
                       AddHandler z.Label2.VisibleChanged, Sub() If z.Label2.Visible Then seen.Add(z.Label2.Text)
                   End Sub)
            ' Posted rather than run. The press brings up a modal message box, which would hold a
            ' blocking Run until the box is answered on the next line.
            f.BeginInvoke(New Action(Sub() Press(f.ZeroADCBTN)))
            Assert.Contains("reset ADC", ui.AnswerDialog(button:="OK"))
            ' Zeroing is over once both notices have been seen and acquisition has been restarted.
            ui.WaitFor(Function() seen.Count = 2 AndAlso f.TimerAcquisition.Enabled)
            Assert.Equal({"Zeroing ADC, please wait...", "Zeroing done"}, seen.ToArray())
            WaitForReading(ui, 3.2)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D5_WavelengthPickedFromTheHeadsSlots()
        Using ui = Open()
            Dim f = Window(ui)
            Dim lambda = Field(Of LambdaEditPcLinkFORM)(ui, "EditLambdaForm")
            ' Every slot with a coefficient is offered; Erb has none.
            ui.Run(Sub()
                       ' Captions of the six slot buttons in order. Slot 2, whose CFWL2 key is 0,
                       ' is shown as "---" and disabled.
                       Assert.Equal({"CO2", "---", "YAG", "LD", "VIS", "EXC"}, {lambda.L1_BTN.Text, lambda.L2_BTN.Text, lambda.L3_BTN.Text, lambda.L4_BTN.Text, lambda.L5_BTN.Text, lambda.L6_BTN.Text})
                       Assert.False(lambda.L2_BTN.Enabled)
                       Assert.True(lambda.L6_BTN.Enabled)
                   End Sub)
            ' Posted so the test thread can wait for the chooser to appear and then click a slot
            ' while the press is still being handled.
            f.BeginInvoke(New Action(Sub() Press(f.SelectLambdaBTN)))
            ui.WaitFor(Function() lambda.Visible)
            Click(ui, lambda.L3_BTN)
            ' Picking a slot closes the chooser and restarts acquisition. The captions are checked
            ' only after that.
            ui.WaitFor(Function() Not lambda.Visible AndAlso f.TimerAcquisition.Enabled)
            ui.Run(Sub()
                       Assert.Equal("YAG", f.LambdaLBL.Text)
                       Assert.Equal("Wavelength: YAG", f.LambdaTXT.Text)
                       Assert.Equal(Color.LightSteelBlue, f.CustomPanel4.BackColor)
                   End Sub)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D6_OffsetFromTheCurrentReading()
        Using ui = Open()
            Dim f = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 3.2)
            Click(ui, f.OffSetCHKBX)
            ' The offset takes the reading current at the click, so 3.2 - 3.2 reads 0, and the
            ' offset label shows 3.2.
            WaitForReading(ui, 0)
            Assert.True(ui.Run(Function() n.OffSetValLBL.Visible AndAlso n.OffSetValLBL.Text = "3.2"))
            Click(ui, f.OffSetCHKBX)
            WaitForReading(ui, 3.2)
            ' Turning the offset off restores the raw 3.2 reading and hides the label.
            Assert.False(ui.Run(Function() n.OffSetValLBL.Visible))
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D7_ProcessLimitsMarkAndColourTheReading()
        Using ui = Open()
            Dim f = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 3.2)
            ui.Run(Sub()
                       ' Limits of 1 to 3 put the 3.2 reading above the maximum, so the slide is
                       ' expected in red.
                       f.LimitsMaxTXT.Text = "3"
                       f.LimitsMINTXT.Text = "1"
                   End Sub)
            Click(ui, f.SetLimitsCHBX)
            ui.WaitFor(Function() n.ProcessMaxLine.Visible AndAlso n.NumericSlide.ProgressBarColor = Color.Red)
            ' A new maximum typed with Enter: the reading is back inside.
            ui.Run(Sub() UiThread.TypeEnter(f.LimitsMaxTXT, "5"))
            ui.WaitFor(Function() n.NumericSlide.ProgressBarColor = Color.DodgerBlue)
            Click(ui, f.SetLimitsCHBX)
            ui.WaitFor(Function() Not n.ProcessMaxLine.Visible)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D8_StatisticsRunResetAndSave()
        Using ui = Open()
            Dim f = Window(ui)
            Dim stats = Field(Of StatisticsCTRL)(ui, "StatisticsCTRL1")
            WaitForReading(ui, 3.2)
            ' Saving stays disabled until a statistics mode has been picked on the next line.
            Assert.False(ui.Run(Function() f.StatSaveBTN.Enabled))
            ui.Run(Sub() f.StatModeCMB.SelectedIndex = 1)
            ' Average is checked with StartsWith because it may show more digits than the maximum
            ' does.
            ui.WaitFor(Function() stats.MaxLBL.Text = "3.2" AndAlso stats.AverageLBL.Text.StartsWith("3.2"))
            ui.Run(Sub() Press(f.ResetStatBTN))
            ' Read straight after the reset, before a new reading can bring the maximum back to
            ' 3.2.
            Assert.NotEqual("3.2", ui.Run(Function() stats.MaxLBL.Text))
            Dim file = Path.Combine(folder, "stat.txt")
            Directory.CreateDirectory(folder)
            ' Posted because the press opens a save dialog. AnswerDialog then supplies the file
            ' name from the test thread.
            f.BeginInvoke(New Action(Sub() Press(f.StatSaveBTN)))
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() f.StatSaveBTN.Text = "STOP" AndAlso f.StatSavingLBL.Visible)
            ui.WaitFor(Function() stats.MaxLBL.Text = "3.2")
            ' Gives the running save about a second of readings, so the file has data rows after
            ' its three header lines.
            Threading.Thread.Sleep(1000)
            ui.Run(Sub() Press(f.StatSaveBTN))
            Assert.Equal("SAVE...", ui.Run(Function() f.StatSaveBTN.Text))
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Equal("A10" & vbTab & "200777" & vbTab & "1064", lines(1))
            Assert.StartsWith("Date" & vbTab & "Time" & vbTab & "Pmax (W)", lines(2))
            Assert.True(lines.Length > 3)
            Assert.Contains("3.2", lines.Skip(3).Select(Function(l) l.Split(vbTab)(2)))
            ' Power clicked again keeps one entry per statistics mode.
            Dim modes = ui.Run(Function() f.StatModeCMB.Items.Count)
            Click(ui, f.PowerCHBX)
            ' Clicking Power again must not add the statistics modes to the combo a second time.
            Assert.Equal(modes, ui.Run(Function() f.StatModeCMB.Items.Count))
            ' An emptied duration box counts as zero, on Reset and when the window closes.
            ui.Run(Sub()
                       ' With the duration box emptied, Reset here and the close in Shut must both
                       ' complete without an error. Nothing further is asserted.
                       f.StatSecTXT.Text = ""
                       Press(f.ResetStatBTN)
                   End Sub)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D9_TimedLogWrittenAndViewed()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            Dim file = Path.Combine(folder, "log.txt")
            Directory.CreateDirectory(folder)
            ui.Run(Sub()
                       ' A 0.5 s interval with "03" in the timed box. If the log runs for about 3
                       ' s, that gives about six rows, and the range of 4 to 8 below allows some
                       ' either side.
                       UiThread.TypeEnter(f.LogSecondsTXT, "0.5")
                       UiThread.Fire(f.LogTimedCHBX, "OnClick")
                       f.TDLogSecondsTXT.Text = "03"
                   End Sub)
            ' Posted because the press opens a save dialog, which AnswerDialog fills in.
            f.BeginInvoke(New Action(Sub() Press(f.SaveLogBTN)))
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() f.SaveLogBTN.Text = "STOP" AndAlso f.LogSavingLBL.Visible)
            ' A range switch that keeps the unit writes no second header.
            Click(ui, f.Range100)
            Click(ui, f.Range1)
            ' The timed log ends by itself.
            ui.WaitFor(Function() f.SaveLogBTN.Text = "SAVE...", 10000)
            Dim rows = IO.File.ReadAllLines(file).Skip(3).ToArray()
            Assert.DoesNotContain(rows, Function(r) r.StartsWith("Date"))
            Assert.InRange(rows.Length, 4, 8)
            ' Column 2 of the last row holds the reading, which must still be 3.2 after the range
            ' switches.
            Assert.Equal("3.2", rows.Last().Split(vbTab)(2))
            ' View it.
            f.BeginInvoke(New Action(Sub() Press(f.LoadLoggedDataBTN)))
            ' The open viewers are listed before the file is chosen, so the one this press opens
            ' can be found with Except.
            Dim before = Application.OpenForms.OfType(Of LoadDataLogForm).ToArray()
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() Application.OpenForms.OfType(Of LoadDataLogForm).Except(before).Any())
            Dim viewer = Application.OpenForms.OfType(Of LoadDataLogForm).Except(before).First()
            Assert.Equal("A10", ui.Run(Function() viewer.HeadLBL.Text))
            ui.Run(Sub() viewer.Close())
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D10_ResponseChoiceIsNotOfferedByThePcLink()
        Using ui = Open()
            Dim f = Window(ui)
            ui.Run(Sub()
                       Assert.False(f.AccAccCHBX.Visible)
                       Assert.False(f.AccNaturalCHBX.Visible)
                       Assert.False(f.AccStatusLBL.Visible)
                   End Sub)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            ui.Run(Sub() Press(f.MoreDecimalsBTN))
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "3.20")
            ui.Run(Sub() Press(f.MoreDecimalsBTN))
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "3.200")
            ui.Run(Sub() Press(f.LessDecimalBTN))
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "3.20")
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D12_AveragingOverTypedSeconds()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            ui.Run(Sub() UiThread.TypeEnter(f.AverageTXT, "1"))
            ' The label changes as soon as Enter is handled, so it is asserted directly without
            ' waiting.
            Assert.True(ui.Run(Function() f.AverageLBL.Visible AndAlso f.AverageLBL.Text = "Average: 1 s"))
            ' The mean of a second of readings, half at 3.2 W and half at 4.8 W at most, lands between.
            Plug("POWER=4.8;TEMP=26.1")
            ' A mean over a second of readings can only reach 4.8 once every reading in that
            ' second is 4.8, so the test waits until then.
            WaitForReading(ui, 4.8)
            ' Out of range is refused and averaging stays as it was.
            f.BeginInvoke(New Action(Sub() UiThread.TypeEnter(f.AverageTXT, "200")))
            Assert.Contains("between 0.2s and 99s", ui.AnswerDialog())
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D13_MultiplyFactorScalesReadingAndRanges()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            ui.Run(Sub() UiThread.TypeEnter(f.MulFactorTXT, "2"))
            ' A factor of 2 doubles both the reading and the range: 3.2 becomes 6.4, and the x1
            ' range 10 becomes 20 W.
            WaitForReading(ui, 6.4)
            ui.Run(Sub()
                       Assert.Equal("Scale Factor = 2", f.MulFactorLBL.Text)
                       Assert.Equal("0 - 20 W", f.Range1.Text)
                   End Sub)
            ' Zero is refused with a message, and the reading stays 6.4 because the factor is
            ' still 2.
            f.BeginInvoke(New Action(Sub() UiThread.TypeEnter(f.MulFactorTXT, "0")))
            Assert.Contains("greater than 0", ui.AnswerDialog())
            WaitForReading(ui, 6.4)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D14_BeamAreaGivesWattsPerCm2()
        Using ui = Open()
            Dim f = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 3.2)
            Click(ui, f.BeamCircularCHBX)
            ui.Run(Sub() f.BeamCircDiamTXT.Text = "10")
            ' The area is worked out from a diameter in mm: 10 mm is 1 cm, and pi times 0.5
            ' squared gives 0.7854 cm2.
            Assert.Equal("0.7854", ui.Run(Function() f.BeamAreaTXT.Text))
            Assert.Equal("W/cm2", ui.Run(Function() n.MeasureUnitLBL.Text.Replace(vbCrLf, "")))
            ' Once the area is set, the reading becomes power over area: 3.2 / 0.7854 is about
            ' 4.07 W/cm2.
            WaitForReading(ui, 3.2 / 0.7854)
            ' An area below 0.0001 cm2 keeps its digits instead of reading as zero.
            ui.Run(Sub() f.BeamCircDiamTXT.Text = "0.05")
            ' 0.05 mm gives pi times 0.0025 squared, about 1.963E-05 cm2. This is written in E
            ' notation where a fixed four-decimal format would show 0.0000.
            Assert.Equal("1.963E-05", ui.Run(Function() f.BeamAreaTXT.Text))
            ' Typed as the user types it, ".", "0" and "0." are not refused.
            For Each typed In {".", "0", "0.", "0.5"}
                ' Each partial entry is posted. The Run that follows is queued behind it, so it
                ' looks for a visible modal form only after the edit has been handled.
                f.BeginInvoke(New Action(Sub() f.BeamCircDiamTXT.Text = typed))
                Assert.False(ui.Run(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Modal AndAlso x.Visible)), typed)
            Next
            ' The last entry, 0.5 mm, gives pi times 0.025 squared, about 0.00196, shown as
            ' "0.0020".
            Assert.Equal("0.0020", ui.Run(Function() f.BeamAreaTXT.Text))
            Click(ui, f.BeamCircularCHBX)
            WaitForReading(ui, 3.2)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D15_EepromTableBehindThePassword()
        Using ui = Open()
            Dim f = Window(ui)
            Dim table = Field(Of EEPROMForm)(ui, "EEPROMForm")
            ' The default password form from My.Forms, taken on the window's thread so the test
            ' can watch it and type into it.
            Dim pw = ui.Run(Function() GALILEO.My.MyProject.Forms.EEPROM_PW)
            ' A wrong password is refused.
            Dim returned = False
            ' Posted because the press does not return while the password form is up. The flag set
            ' after it shows when the press has finished.
            f.BeginInvoke(New Action(Sub()
                                         Press(f.EEPROMBTN)
                                         returned = True
                                     End Sub))
            ui.WaitFor(Function() pw.Visible)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1111"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            ' After a wrong password the password form stays up with its warning, and the table is
            ' not shown.
            Assert.True(ui.Run(Function() pw.WrongPW_LBL.Visible AndAlso Not table.Visible))
            ' 1978 opens the head's table.
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() table.Visible)
            Dim rows As New Dictionary(Of String, String)
            ' The table is closed in Finally, so the window is not left with the table open if
            ' reading the rows throws.
            Try
                ui.Run(Sub()
                           For Each r As DataGridViewRow In table.DataGridView1.Rows
                               ' Column 0 holds the key and column 2 the value. The grid's empty
                               ' new row is skipped.
                               If Not r.IsNewRow Then rows(CStr(r.Cells(0).Value)) = CStr(r.Cells(2).Value)
                           Next
                       End Sub)
            Finally
                ui.Run(Sub() table.Close())
            End Try
            Assert.Equal("A10", rows("HEADN"))
            Assert.Equal("200777", rows("SERNU"))
            Assert.Equal("10.0", rows("FSSCH"))
            ' Waits for the posted press to return now that the table has been closed, and only
            ' then shuts the window.
            ui.WaitFor(Function() returned)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotSavedAsBmp()
        Using ui = Open()
            Dim f = Window(ui)
            Dim file = Path.Combine(folder, "shot.bmp")
            Directory.CreateDirectory(folder)
            f.BeginInvoke(New Action(Sub() Press(f.ScreenShotBTN)))
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() IO.File.Exists(file) AndAlso New FileInfo(file).Length > 0)
            Dim size = ui.Run(Function() f.Bounds.Size)
            Using b As New Bitmap(file)
                ' The screenshot must have exactly the form's size, which is read on its thread.
                Assert.Equal(size, b.Size)
            End Using
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D18_SettingsKeptPerHeadSerial()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            ' The first session changes the scale factor, the trend and the range, and then closes
            ' so these are saved under this head's serial.
            ui.Run(Sub() UiThread.TypeEnter(f.MulFactorTXT, "2"))
            Click(ui, f.TrendCHKBX)
            Click(ui, f.Range100)
            Shut(ui)
        End Using
        Using ui = Open()
            Dim f = Window(ui)
            ' The same board and head reopen with factor 2 at x10: 3.2 times 2 is 6.4, shown with
            ' the x10 extra decimal as "6.40".
            ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "6.40")
            ui.Run(Sub()
                       Assert.Equal("2", f.MulFactorTXT.Text)
                       Assert.True(f.TrendCHKBX.Checked)
                       Assert.True(f.Range100.Checked)
                       Assert.True(Field(Of Graph)(ui, "TrendGraph").Visible)
                   End Sub)
            Shut(ui)
        End Using
        ' Another head on the same board starts from its own (default) settings.
        Using ui = Open(Measuring & ";SERNU=200888")
            Dim f = Window(ui)
            ui.Run(Sub()
                       Assert.Equal("1", f.MulFactorTXT.Text)
                       Assert.True(f.NumberCHKBX.Checked)
                   End Sub)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub D19_UnpluggedBoardClosesTheWindow()
        Using ui = Open()
            Dim f = Window(ui)
            WaitForReading(ui, 3.2)
            Dim gone As String = Nothing
            Dim closed = False
            ' The event passes the serial of the board that went away. It must be this test's
            ' Serial.
            AddHandler f.Device_Disconnected, Sub(s) gone = s
            AddHandler f.FormClosed, Sub() closed = True
            ' An empty devices file means the board is no longer listed. The window reports the
            ' lost link with a message box and then closes itself.
            IO.File.WriteAllText(devices, "")
            IO.File.SetLastWriteTimeUtc(devices, Date.UtcNow.AddSeconds(-1))
            Assert.Contains("Communication with device lost", ui.AnswerDialog())
            Dim sw = Stopwatch.StartNew()
            ' Polled from the test thread, because the FormClosed handler sets the flag on the
            ' window's thread.
            Do Until closed OrElse sw.ElapsedMilliseconds > 10000
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(closed)
            Assert.Equal(Serial, gone)
            ' Shut copes with a window that is already closed, and it still waits for the thread's
            ' message loop to end.
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub G1_TrendGraphFreezeResetIntervalLimitsAndTemperatureAxis()
        Using ui = Open()
            Dim f = Window(ui)
            Dim g = Field(Of Graph)(ui, "TrendGraph")
            Dim data = ui.Run(Function() g.Chart1.Series("SerieDati"))
            Dim area = ui.Run(Function() g.Chart1.ChartAreas(0))
            Click(ui, f.TrendCHKBX)
            ui.WaitFor(Function() data.Points.Count >= 3)
            ' Frozen, the trace takes no points; a reset leaves only the starting point.
            ui.Run(Sub() g.Freeze_CHBX.Checked = True)
            ' The count taken once the trace is frozen. A second later it must not have grown.
            Dim frozen = ui.Run(Function() data.Points.Count)
            Threading.Thread.Sleep(1000)
            Assert.Equal(frozen, ui.Run(Function() data.Points.Count))
            ui.Run(Sub()
                       g.Freeze_CHBX.Checked = False
                       g.ResetGraphBTN.PerformClick()
                   End Sub)
            ' The reset leaves only the starting point, so the count falls below the frozen one.
            Assert.True(ui.Run(Function() data.Points.Count) < frozen)
            ' A fixed X interval of 10 s; Y limits typed.
            ui.Run(Sub()
                       ' Index 0 of the interval list is the 10 s span that is checked below.
                       g.XXIntervalCMBOX.SelectedIndex = 0
                       UiThread.Fire(g.FIXED_CHBX, "OnClick")
                       g.AutosizeCHBX.Checked = False
                       g.YMin_TXTBX.Text = "2"
                       UiThread.TypeEnter(g.YMax_TXTBX, "40")
                   End Sub)
            ' The X axis holds OLE Automation dates, so the span is converted back to seconds
            ' before it is compared with 10.
            Assert.Equal(10.0, ui.Run(Function() (Date.FromOADate(area.AxisX.Maximum) - Date.FromOADate(area.AxisX.Minimum)).TotalSeconds), 3)
            Assert.Equal(Tuple.Create(2.0, 40.0), ui.Run(Function() Tuple.Create(area.AxisY.Minimum, area.AxisY.Maximum)))
            ' A range wholly below takes both ends; leaving autosize with a box that holds no number
            ' keeps the range.
            ui.Run(Sub()
                       g.YMin_TXTBX.Text = "-20"
                       UiThread.TypeEnter(g.YMax_TXTBX, "-5")
                       g.AutosizeCHBX.Checked = True
                       ' A lone "-" holds no number. Leaving autosize while it is in the box must
                       ' keep the -20 to -5 range.
                       g.YMin_TXTBX.Text = "-"
                       g.AutosizeCHBX.Checked = False
                   End Sub)
            Assert.Equal(Tuple.Create(-20.0, -5.0), ui.Run(Function() Tuple.Create(area.AxisY.Minimum, area.AxisY.Maximum)))
            ' Scrolling: the window moves as the points' time does, so it keeps its lead on the newest.
            ui.Run(Sub() UiThread.Fire(g.SCROLLING_CHBX, "OnClick"))
            Dim start = ui.Run(Function() area.AxisX.Minimum)
            ui.WaitFor(Function() area.AxisX.Minimum > start, 20000)
            ' Lead is the time in ms from the newest point to the right end of the axis. While
            ' scrolling, it should stay within 20 ms over 6 s.
            Dim lead = Function() ui.Run(Function() (Date.FromOADate(area.AxisX.Maximum) - Date.FromOADate(data.Points.Last().XValue)).TotalMilliseconds)
            Dim before = lead()
            Threading.Thread.Sleep(6000)
            Assert.InRange(lead() - before, -20.0, 20.0)
            ' Readings under 0.1 W: autosize shows -0.5 to 0.5 plus its margin, the points stay as read.
            Plug("POWER=0.02;TEMP=26.1")
            ui.WaitFor(Function() data.Points.Last().YValues(0) < 0.1)
            ui.Run(Sub()
                       g.AutosizeCHBX.Checked = True
                       g.ResetGraphBTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() data.Points.Count >= 5)
            ui.Run(Sub()
                       ' Below 0.1 W autosize shows -0.5 to 0.5 with a margin, so the maximum is
                       ' 0.55. No point may have been clamped to plus or minus 0.5.
                       Assert.Equal(0.55, area.AxisY.Maximum, 6)
                       Assert.DoesNotContain(data.Points, Function(p) Math.Abs(p.YValues(0)) = 0.5)
                   End Sub)
            ' Auto-size X past a day of points: the axis stays the right way round.
            ui.Run(Sub()
                       UiThread.Fire(g.AUTOSIZING_CHBX, "OnClick")
                       ' A high acquisition rate makes each Sample move the time along quickly.
                       ' The loop stops once the X span exceeds 2 OLE days, checking each time
                       ' that the minimum stays below the maximum.
                       g.AcquisitionRate = 99000
                       g.ResetGraphBTN.PerformClick()
                       For i = 1 To 5000
                           g.Sample = 1
                           Assert.True(area.AxisX.Minimum < area.AxisX.Maximum)
                           If area.AxisX.Maximum - area.AxisX.Minimum > 2 Then Exit For
                       Next
                       Assert.True(area.AxisX.Maximum - area.AxisX.Minimum > 2)
                   End Sub)
            ' Password 1607 offers the temperature axis.
            Dim pw = ui.Run(Function() GALILEO.My.MyProject.Forms.EEPROM_PW)
            f.BeginInvoke(New Action(Sub() Press(f.EEPROMBTN)))
            ui.WaitFor(Function() pw.Visible)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1607"
                       pw.OK_BTN.PerformClick()
                       ' Another password opens a form with the temperature checkbox. Ticking it
                       ' titles the second Y axis, and unticking it clears the title again.
                       pw.EnableTempGraphCHBX.Checked = True
                   End Sub)
            Assert.Equal("Temperature [°C]", ui.Run(Function() area.AxisY2.Title))
            ui.Run(Sub()
                       pw.EnableTempGraphCHBX.Checked = False
                       pw.EXIT_BTN.PerformClick()
                   End Sub)
            Assert.Equal("", ui.Run(Function() area.AxisY2.Title))
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub G2_EnergyColumnsLimitsAutosizeAndReset()
        Using ui = Open()
            Dim f = Window(ui)
            Dim g = Field(Of EnergyFitGraph)(ui, "EnergyFitChart")
            Dim columns = ui.Run(Function() g.Chart1.Series("SerieDati"))
            Dim area = ui.Run(Function() g.Chart1.ChartAreas(0))
            Click(ui, f.EnergyCHBX)
            Click(ui, f.TrendCHKBX)
            ' Waits up to 20 s for a column near the 1.5 energy value, within 0.01.
            ui.WaitFor(Function() g.Visible AndAlso columns.Points.Any(Function(p) Math.Abs(p.YValues(0) - 1.5) < 0.01), 20000)
            ui.Run(Sub()
                       g.AutosizeCHBX.Checked = False
                       g.YMin_TXTBX.Text = "1"
                       UiThread.TypeEnter(g.YMax_TXTBX, "8")
                       g.XMin_TXT.Text = "2"
                       g.XMax_TXT.Text = "30"
                   End Sub)
            Assert.Equal(Tuple.Create(1.0, 8.0, 2.0, 30.0), ui.Run(Function() Tuple.Create(area.AxisY.Minimum, area.AxisY.Maximum, area.AxisX.Minimum, area.AxisX.Maximum)))
            ' A range wholly below takes both ends; an X bound above 32767 is taken.
            ui.Run(Sub()
                       g.YMin_TXTBX.Text = "-20"
                       UiThread.TypeEnter(g.YMax_TXTBX, "-5")
                       g.XMax_TXT.Text = "40000"
                   End Sub)
            ' 40000 is above 32767, the largest Int16, and is still taken as the X maximum.
            Assert.Equal(Tuple.Create(-20.0, -5.0, 40000.0), ui.Run(Function() Tuple.Create(area.AxisY.Minimum, area.AxisY.Maximum, area.AxisX.Maximum)))
            ' Autosize: 20% above the highest column; leaving it with a box that holds no number keeps it.
            ui.Run(Sub() g.AutosizeCHBX.Checked = True)
            ' Autosize puts the top 20% above the highest column: 1.5 times 1.2 is 1.8.
            Assert.Equal(1.8, ui.Run(Function() area.AxisY.Maximum), 2)
            ui.Run(Sub()
                       g.YMin_TXTBX.Text = "-"
                       g.AutosizeCHBX.Checked = False
                   End Sub)
            Assert.Equal(1.8, ui.Run(Function() area.AxisY.Maximum), 2)
            ' A reset leaves only the starting (0, 0) point.
            ui.Run(Sub()
                       g.ResetGraphBTN.PerformClick()
                       ' Single throws unless exactly one point remains, and that point must be at
                       ' zero.
                       Assert.Equal(0.0, columns.Points.Single().YValues(0))
                   End Sub)
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub G3_NeedleTuningStartResetStop()
        Using ui = Open()
            Dim f = Window(ui)
            Dim needle = Field(Of NeedleGraph)(ui, "NeedleGraph1")
            Click(ui, f.NeedleCHKBX)
            ui.WaitFor(Function() needle.Visible AndAlso needle(1) = 3.2)
            ' Tuning makes the reading the needle's zero and tracks the extremes.
            ui.Run(Sub() needle.StartBTN.PerformClick())
            Assert.Equal("STOP TUNING", ui.Run(Function() needle.StartBTN.Text))
            Plug("POWER=3.5;TEMP=26.1")
            ' At 3.5 W the needle reads 3.5 - 3.2 = 0.3, and 3.5 becomes the maximum.
            ui.WaitFor(Function() needle.MaxLBL.Text = "3.5" AndAlso Math.Abs(needle(1) - 0.3) < 0.001)
            Plug("POWER=3.0;TEMP=26.1")
            ui.WaitFor(Function() needle.MinLBL.Text = "3.0")
            ' Reset forgets the extremes: below the zero, no new maximum.
            ui.Run(Sub() needle.ResetBTN.PerformClick())
            Threading.Thread.Sleep(500)
            ' After the reset the maximum reads "0.0". Readings stay below the 3.2 zero, so none
            ' is a new maximum.
            Assert.Equal("0.0", ui.Run(Function() needle.MaxLBL.Text))
            ui.Run(Sub() needle.StartBTN.PerformClick())
            ' Stopping the tuning shows dashes in place of the maximum.
            Assert.Equal("------", ui.Run(Function() needle.MaxLBL.Text))
            Shut(ui)
        End Using
    End Sub

    <Fact> Public Sub G4_NumberScaleEndEditedByDoubleClick()
        Using ui = Open()
            Dim d = Number(ui)
            ' The scale's labels lie over the tick marks' container: what is at a label's spot, and
            ' takes a double-click there, is the label.
            For Each scaleLabel In {d.SlideMinLBL, d.Label3, d.SlideMaxLBL}
                ' The centre of each label, in its parent's coordinates, as GetChildAtPoint
                ' expects.
                Dim spot = ui.Run(Function() New Point(scaleLabel.Left + scaleLabel.Width \ 2, scaleLabel.Top + scaleLabel.Height \ 2))
                ' Invisible children are skipped. The label must be the topmost visible control at
                ' its own centre, so a double-click there reaches the label.
                Assert.Same(scaleLabel, ui.Run(Function() scaleLabel.Parent.GetChildAtPoint(spot, GetChildAtPointSkip.Invisible)))
            Next
            ui.Run(Sub()
                       UiThread.Fire(d.SlideMaxLBL, "OnDoubleClick")
                       Assert.True(d.EditableMaxSlideLBL.Visible)
                       ' Typing 25 with Enter sets SlideMax, shows "25" on the scale and hides the
                       ' editor again.
                       UiThread.TypeEnter(d.EditableMaxSlideLBL, "25")
                   End Sub)
            Assert.Equal(Tuple.Create(25.0, "25", False), ui.Run(Function() Tuple.Create(d.SlideMax, d.SlideMaxLBL.Text, d.EditableMaxSlideLBL.Visible)))
            ' A minus sign is refused with a message.
            ui.Form.BeginInvoke(New Action(Sub()
                                               UiThread.Fire(d.SlideMinLBL, "OnDoubleClick")
                                               UiThread.Fire(d.EditableMinSlideLBL, "OnKeyPress", New KeyPressEventArgs("-"c))
                                           End Sub))
            Assert.Contains("not a number", ui.AnswerDialog(button:="OK"))
            ' Both ends equal: the process limits still switch on.
            ui.Run(Sub() UiThread.TypeEnter(d.EditableMinSlideLBL, "25"))
            Click(ui, Window(ui).SetLimitsCHBX)
            ui.WaitFor(Function() d.ProcessMaxLine.Visible)
            Shut(ui)
        End Using
    End Sub

End Class
