Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The PC-Plug window, opened as StartForm.LaunchNewForm opens it (New, DeviceSerial, DeviceNumber,
''' Application.Run on an STA thread), against a simulated PC-Plug of its own devices file.
''' </summary>
Public Class PcPlugFormTests

    ''' <summary>A devices file holding one PC-Plug, in a temp folder that is also the settings folder.</summary>
    Private NotInheritable Class Bench
        Inherits DevicesFolder
        ''' <summary>
        ''' Each bench gets its own board serial: "PPT" plus the first five hex digits of a new
        ''' GUID, upper-cased. Two benches therefore never write the same devices line, and the
        ''' Disconnected check in the unplug test can match it exactly.
        ''' </summary>
        Public ReadOnly Serial As String = "PPT" & Guid.NewGuid().ToString("N").Substring(0, 5).ToUpperInvariant()
        ' A PD50 head read in mW (VISCA 4: one decimal at x1) measuring 12.5 mW, at 24.8 C.
        Public ReadOnly Keys As New Dictionary(Of String, String) From {
            {"HEADN", "PD50"}, {"SERNU", "190815"}, {"KEFUN", "3"}, {"TERMI", "1"}, {"VISCA", "4"},
            {"WSENS", "1.2"}, {"JSENS", "0.8"}, {"FSSCH", "50"}, {"FSSCJ", "20"}, {"PNOMW", "50"},
            {"STHEJ", "50"}, {"STHFW", "1"}, {"NOML1", "1064"}, {"NOML2", "532"}, {"NOML3", "808"},
            {"CFWL1", "1"}, {"CFWL2", "1.1"}, {"CFWL3", "0.9"}, {"POWER", "0.0125"}, {"ENERGY", "0.008"},
            {"TEMP", "24.8"}}
        ''' <summary>
        ''' While False, Write puts "# unplugged" in the file instead of the board line, so the
        ''' board disappears from the simulation.
        ''' </summary>
        Public Plugged As Boolean = True
        ''' <summary>
        ''' Holds the serial passed by the window's Device_Disconnected event, and stays Nothing
        ''' until that event fires.
        ''' </summary>
        Public Disconnected As String

        ''' <summary>
        ''' The changes are "KEY=VALUE" pairs joined by ';', for example "TERMI=0;NOML1=633". Each
        ''' pair overrides a default key or adds a new one before the first write.
        ''' </summary>
        Public Sub New(Optional changes As String = "")
            ' Empty entries are dropped, so a trailing or doubled ';' is harmless. Each pair must
            ' hold an '=', and text after a second '=' is not kept.
            For Each pair In changes.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                Keys(pair.Split("="c)(0)) = pair.Split("="c)(1)
            Next
            ' The file is written here, so the board already exists in the simulation before any
            ' window is opened on it.
            Write()
        End Sub

        ''' <summary>Rewrites the devices file; the simulation reads it again when it changes.</summary>
        Public Sub Write()
            ' Builds one line such as "PC-Plug;PPT1A2B3;HEADN=PD50;SERNU=190815;…", with every key
            ' in Keys after the type and serial.
            Dim line = "PC-Plug;" & Serial & ";" & String.Join(";", Keys.Select(Function(k) k.Key & "=" & k.Value))
            ' The whole file is replaced on every call, so it always holds this single board or
            ' the unplugged marker, never both.
            File.WriteAllText(Devices, If(Plugged, line, "# unplugged") & Environment.NewLine)
            ' Every rewrite, and so every SetKey, pauses 300 ms before the test goes on. The tests
            ' still wait on what the window shows rather than on this pause.
            Thread.Sleep(300)
        End Sub

        ''' <summary>
        ''' Changes one key and rewrites the whole line. A key not yet in Keys, such as COOL or
        ''' OVERFLOW, is added to the file.
        ''' </summary>
        Public Sub SetKey(key As String, value As String)
            Keys(key) = value
            Write()
        End Sub

        ''' <summary>
        ''' Each call makes a new window and UI thread for the same board. The settings test relies
        ''' on this to reopen the window and see what was saved.
        ''' </summary>
        Public Function Open() As UiThread
            ' The form is built inside the factory, so it is created on the UI thread, as
            ' StartForm does it.
            Return New UiThread(Function()
                                    Dim f As New PcPlugForm
                                    ' DeviceSerial and DeviceNumber are set before the form is
                                    ' returned, so they are in place before the window first runs.
                                    f.DeviceSerial = Serial
                                    f.DeviceNumber = 1
                                    ' Records which board the window reports as lost. The unplug
                                    ' test compares it with Serial.
                                    AddHandler f.Device_Disconnected, Sub(s) Disconnected = s
                                    Return f
                                End Function, 60000)
        End Function

        ''' <summary>
        ''' Output files (statistics, log, screenshot) go into the bench's own folder, so each test
        ''' reads back only what it wrote.
        ''' </summary>
        Public Function FilePath(name As String) As String
            Return Path.Combine(Folder, name)
        End Function
    End Class

    ' ---- helpers: what a user sees and does ----

    Private Shared Function Part(Of T As Control)(ui As UiThread) As T
        ' Runs on the UI thread and returns the first control of type T found anywhere in the
        ' window. First throws if the window holds none.
        Return ui.Run(Function() All(ui.Form).OfType(Of T)().First())
    End Function

    ''' <summary>
    ''' Walks the tree depth-first in pre-order: each child comes before its own descendants, and
    ''' siblings come in Controls order. That order decides which control Part picks when several
    ''' share a type.
    ''' </summary>
    Private Shared Iterator Function All(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each grandChild In All(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>Waits for an open window with this title (message boxes and dialogs).</summary>
    Private Shared Function Dialog(ui As UiThread, title As String, Optional timeoutMs As Integer = 15000) As Form
        ' The title must equal the form's Text exactly, including its spelling.
        Return OpenForm(ui, Function(f) f.Text = title, timeoutMs)
    End Function

    ''' <summary>
    ''' Opens the window, runs the test on it and closes it. A failure may leave a dialog open, so
    ''' the window can't close: the failure is reported, not that.
    ''' </summary>
    Private Shared Sub WithWindow(b As Bench, body As Action(Of UiThread))
        ' Opened outside the Try: if opening fails there is no window to close, and that error
        ' surfaces as is.
        Dim ui = b.Open()
        Try
            body(ui)
        Catch
            Try
                ' Closing may time out because a failed step left a modal box open. That
                ' TimeoutException is swallowed so the original failure is the one rethrown.
                ui.Dispose()
            Catch ex As TimeoutException
            End Try
            Throw
        End Try
        ' On success the close is outside the Catch, so a window that won't close fails the test.
        ui.Dispose()
    End Sub

    ' ---- one test per job ----

    <Fact> Public Sub D1_LiveNumberTrendAndNeedleWithUnitAndTemperature()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' The default POWER of 0.0125 W is 12.5 mW, which is why the readings and the unit
                ' are in mW.
                Assert.Equal("mW", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))
                ' The sampler reads the temperature after the power, so the first tick may still show 0.
                Dim thermo = Part(Of Thermometer2)(ui)
                ' The thermometer reading comes from TEMP, shown with one decimal and the °C sign.
                ui.WaitFor(Function() thermo.Val_NumberLBL.Text = "24.8°C")

                ' 0.02 W becomes a 20 mW reading, showing that later file changes reach the live
                ' number.
                b.SetKey("POWER", "0.02")
                WaitForReading(ui, 20)

                Click(ui, ui.Find(Of CheckBox)("TrendCHKBX"))
                Dim trend = Part(Of Graph)(ui)
                ' More than two points in SerieDati means the trend has plotted several live
                ' samples, not just the ones present when it opened.
                ui.WaitFor(Function() trend.Visible AndAlso trend.Chart1.Series("SerieDati").Points.Count > 2)
                ' The trend's number box shows the same 20 mW, with one decimal.
                Assert.Equal("20.0", ui.Run(Function() Part(Of NumberForGraph)(ui).NumValueLBL.Text))

                Click(ui, ui.Find(Of CheckBox)("NeedleCHKBX"))
                Dim needle = Part(Of NeedleGraph)(ui)
                b.SetKey("POWER", "0.03")
                ' 0.03 W is 30 mW; the needle must follow the change while it is visible.
                ui.WaitFor(Function() needle.Visible AndAlso needle(1) = 30)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D1_CoolHeadAndOverflowAlarms()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' The label reference is taken once on the UI thread. The waits below read its
                ' Visible and Text again on each try.
                Dim alarm = ui.Run(Function() Part(Of StatisticsCTRL)(ui).OverflowLBL)
                Dim coolPanel = ui.Find(Of Panel)("PanelCOOL")

                b.SetKey("COOL", "1")
                ' The same alarm label carries the cool-head text, and the COOL panel shows with
                ' it.
                ui.WaitFor(Function() alarm.Visible AndAlso alarm.Text = "COOL HEAD!!" AndAlso coolPanel.Visible)

                b.SetKey("COOL", "0")
                ui.WaitFor(Function() Not alarm.Visible AndAlso Not coolPanel.Visible)

                b.SetKey("OVERFLOW", "1")
                ' On overflow the trend number is replaced by dashes instead of a value.
                ui.WaitFor(Function() alarm.Visible AndAlso Part(Of NumberForGraph)(ui).NumValueLBL.Text = "-----")
                b.SetKey("OVERFLOW", "0")
                ui.WaitFor(Function() Not alarm.Visible)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D2_FitAndEnergyShotsGiveLatchedResultWithLed()
        ' KEFUN 4: a FIT head that also measures energy; it opens in FIT mode.
        Using b As New Bench("KEFUN=4")
            WithWindow(b, Sub(ui)
                ' No click is needed: this head opens with the FIT box already ticked.
                Assert.True(ui.Run(Function() ui.Find(Of CheckBox)("FitCHBX").Checked))
                Dim n = Number(ui)
                ' FIT: the power over the shot, 12.5 mW; the LED turns red on the result.
                ui.WaitFor(Function() n.NumericValueLBL.Text = "12.5" AndAlso n.EnergyLed1.LedColor = Color.Red, 20000)

                ' Switching to energy must first reset the number to "0.0" before the shot result
                ' arrives. The wait for "0.0" shows the later "8.0" comes from a new shot and not
                ' from the FIT result still on screen.
                Click(ui, ui.Find(Of CheckBox)("EnergyCHBX"))
                ui.WaitFor(Function() n.NumericValueLBL.Text = "0.0")
                ' Energy: the shot's 8 mJ, in mJ.
                ui.WaitFor(Function() n.NumericValueLBL.Text = "8.0" AndAlso n.EnergyLed1.LedColor = Color.Red, 20000)
                Assert.Equal("mJ", ui.Run(Function() n.MeasureUnitLBL.Text))
                ' Back to power, where no shot is running, before closing.
                Click(ui, ui.Find(Of CheckBox)("PowerCHBX"))
                WaitForReading(ui, 12.5)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D3_RangeX10()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' The box named Range100 is the x10 range, as its "0 - 5 mW" caption checked below
                ' shows.
                Dim x10 = ui.Find(Of CheckBox)("Range100")
                Click(ui, x10)
                ' The board now answers ten times the reading; the window shows it with one more decimal.
                ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "12.50")
                ' The two range boxes exclude each other: ticking x10 clears Range1.
                Assert.True(ui.Run(Function() x10.Checked AndAlso Not ui.Find(Of CheckBox)("Range1").Checked))
                Assert.Equal("0 - 5 mW", ui.Run(Function() x10.Text))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroAdc()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' The click opens a modal WARNING box, so it must not hold up the test thread
                ' before AnswerDialog presses OK.
                ClickLater(ui, ui.Find(Of Button)("ZeroADCBTN"))
                ui.AnswerDialog(button:="OK", title:="WARNING")
                Dim zeroing = Dialog(ui, "ZERO")
                ' The ZERO box stays up while zeroing runs; readings are only checked after it
                ' hides.
                ui.WaitFor(Function() Not zeroing.Visible)
                b.SetKey("POWER", "0.013")
                ' A new POWER of 13 mW read as 13 shows live readings go on after zeroing.
                WaitForReading(ui, 13)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D5_WavelengthFromTheHeadsList()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ClickLater(ui, ui.Find(Of Button)("SelectLambdaBTN"))
                Dim choice = DirectCast(Dialog(ui, "Wavelength Selection"), LambdaEditSTRUCT)
                ' The three wavelength buttons carry NOML1 to NOML3 in order.
                Assert.Equal({"1064", "532", "808"}, ui.Run(Function() {choice.L1_BTN.Text, choice.L2_BTN.Text, choice.L3_BTN.Text}))
                ' The head lists only three wavelengths, so the fourth button is disabled.
                Assert.False(ui.Run(Function() choice.L4_BTN.Enabled))
                ' The click is raised through the dialog's own Invoke, on the thread that owns the
                ' dialog.
                choice.Invoke(New Action(Sub() UiThread.Fire(choice.L2_BTN, "OnClick")))
                ui.WaitFor(Function() ui.Find(Of Label)("LambdaLBL").Text = "532")
                ' LightSteelBlue marks a wavelength taken from the head's list. The last test
                ' shows red for one that is not in it.
                Assert.Equal(Color.LightSteelBlue, ui.Run(Function() ui.Find(Of Control)("CustomPanel4").BackColor))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D6_OffsetFromCurrentReading()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                Dim offset = ui.Find(Of CheckBox)("OffSetCHKBX")
                Click(ui, offset)
                ' Ticking the offset takes the current 12.5 mW as offset, so the reading drops to
                ' 0.
                WaitForReading(ui, 0)
                Assert.Equal("12.5", ui.Run(Function() Number(ui).OffSetValLBL.Text))
                b.SetKey("POWER", "0.015")
                ' 15 mW minus the 12.5 mW offset gives 2.5.
                WaitForReading(ui, 2.5)
                Click(ui, offset)
                ' Unticked, the offset no longer applies and the full 15 mW shows.
                WaitForReading(ui, 15)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D7_ProcessLimitsWithMarkersAndAlarmColour()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' Both limits are typed and the box clicked in one UI call, so the click already
                ' sees the new limits.
                ui.Run(Sub()
                           ui.Find(Of TextBox)("LimitsMaxTXT").Text = "10"
                           ui.Find(Of TextBox)("LimitsMINTXT").Text = "2"
                           UiThread.Fire(ui.Find(Of CheckBox)("SetLimitsCHBX"), "OnClick")
                       End Sub)
                Dim n = Number(ui)
                ' 12.5 mW is above the maximum of 10, so the max marker shows and the bar turns
                ' red.
                ui.WaitFor(Function() n.ProcessMaxLine.Visible AndAlso n.NumericSlide.ProgressBarColor = Color.Red)
                b.SetKey("POWER", "0.005")
                ' 5 mW lies between 2 and 10, so the bar goes back to DodgerBlue.
                ui.WaitFor(Function() n.NumericSlide.ProgressBarColor = Color.DodgerBlue)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D8_StatisticsSavedToFile()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' A 0 min 1 s period in Repeated mode gives one statistics row per second.
                ui.Run(Sub()
                           ui.Find(Of TextBox)("StatMinTXT").Text = "0"
                           ui.Find(Of TextBox)("StatSecTXT").Text = "1"
                           ui.Find(Of ComboBox)("StatModeCMB").SelectedItem = "Repeated"
                       End Sub)
                Dim save = ui.Find(Of Button)("StatSaveBTN")
                ClickLater(ui, save)
                ui.AnswerDialog(b.FilePath("stat.txt"), title:="Statistics Save")
                ' The button reads STOP while saving runs; it is clicked again later to end the
                ' run.
                ui.WaitFor(Function() save.Text = "STOP")
                ' Three seconds at a one-second period gives time for at least one data row after
                ' the header lines.
                Thread.Sleep(3000)
                Click(ui, save)
                Dim lines = File.ReadAllLines(b.FilePath("stat.txt"))
                ' The second line holds the head name, its serial and the wavelength in use
                ' (NOML1, 1064), separated by tabs.
                Assert.Equal("PD50" & vbTab & "190815" & vbTab & "1064", lines(1))
                Assert.StartsWith("Date" & vbTab & "Time" & vbTab & "Pmax (mW)", lines(2))
                Assert.True(lines.Length >= 4, String.Join(vbLf, lines))
                ' The first data row must carry the steady 12.5 mW reading.
                Assert.Contains("12.5", lines(3))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D9_DataLogOpenedInTheLogViewer()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' Logs one sample per second.
                ui.Run(Sub() UiThread.TypeEnter(ui.Find(Of TextBox)("LogSecondsTXT"), "1"))
                Dim save = ui.Find(Of Button)("SaveLogBTN")
                ClickLater(ui, save)
                ui.AnswerDialog(b.FilePath("log.txt"), title:="Save As")
                ui.WaitFor(Function() save.Text = "STOP")
                ' 3.5 s at one sample per second leaves at least five lines in all, as checked
                ' below.
                Thread.Sleep(3500)
                Click(ui, save)
                Dim lines = File.ReadAllLines(b.FilePath("log.txt"))
                Assert.True(lines.Length >= 5, String.Join(vbLf, lines))
                ' The reading sits as its own tab-separated field in the first data row.
                Assert.Contains(vbTab & "12.5" & vbTab, lines(3))

                ClickLater(ui, ui.Find(Of Button)("LoadLoggedDataBTN"))
                ui.AnswerDialog(b.FilePath("log.txt"), title:="Open logged data file")
                Dim viewer = DirectCast(Dialog(ui, "Logged data visualization"), LoadDataLogForm)
                ' The viewer takes the head name from the saved log file, not from the live board.
                Assert.Equal("PD50", ui.Run(Function() viewer.HeadLBL.Text))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D10_ResponseNaturalOrAccelerated()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                ' No reading is awaited: the response-time setting is checked straight after
                ' opening.
                Dim status = ui.Run(Function() DirectCast(ui.Form, PcPlugForm).AccStatusLBL)
                Assert.Equal("Response Time: NATURAL", ui.Run(Function() status.Text))
                Click(ui, ui.Find(Of CheckBox)("AccAccCHBX"))
                ' The label changes within the click itself, so it is checked at once with no
                ' WaitFor. The two response boxes exclude each other.
                Assert.Equal("Response Time: ACCELERATED", ui.Run(Function() status.Text))
                Assert.False(ui.Run(Function() ui.Find(Of CheckBox)("AccNaturalCHBX").Checked))
                Click(ui, ui.Find(Of CheckBox)("AccNaturalCHBX"))
                Assert.Equal("Response Time: NATURAL", ui.Run(Function() status.Text))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                Click(ui, ui.Find(Of Button)("MoreDecimalsBTN"))
                ' One more decimal turns 12.5 into "12.50".
                ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "12.50")
                Click(ui, ui.Find(Of Button)("LessDecimalBTN"))
                ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "12.5")
                Click(ui, ui.Find(Of Button)("LessDecimalBTN"))
                ' With no decimals left, 12.5 is shown as "13".
                ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "13")
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D12_Averaging()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ui.Run(Sub() UiThread.TypeEnter(ui.Find(Of TextBox)("AverageTXT"), "1"))
                Dim label = ui.Run(Function() DirectCast(ui.Form, PcPlugForm).AverageLBL)
                ' The label echoes the averaging time typed in seconds.
                Assert.Equal("Average: 1 s", ui.Run(Function() label.Text))
                b.SetKey("POWER", "0.02")
                ' A step to 20 mW still reaches 20 while averaging over 1 s.
                WaitForReading(ui, 20)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D13_MultiplyFactor()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ui.Run(Sub() UiThread.TypeEnter(ui.Find(Of TextBox)("MulFactorTXT"), "2"))
                ' Factor 2 times 12.5 mW gives 25.
                WaitForReading(ui, 25)
                Assert.Equal("Scale Factor = 2", ui.Run(Function() DirectCast(ui.Form, PcPlugForm).MulFactorLBL.Text))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D14_BeamAreaGivesPowerDensity()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ui.Run(Sub()
                           ui.Find(Of CheckBox)("BeamCircularCHBX").Checked = True
                           ui.Find(Of TextBox)("BeamCircDiamTXT").Text = "10"
                       End Sub)
                ' A 10 mm diameter is 1 cm, so the area is π × 0.5² = 0.785398… cm², shown with
                ' four decimals.
                Assert.Equal("0.7854", ui.Run(Function() ui.Find(Of TextBox)("BeamAreaTXT").Text))
                ' 12.5 mW over 0.7854 cm2.
                WaitForReading(ui, 15.9)
                ' The density unit is set on two lines, "mW" above "/cm2".
                Assert.Equal("mW" & vbCrLf & "/cm2", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))
                ' Unticked, the reading is in mW again and the window stays.
                Click(ui, ui.Find(Of CheckBox)("BeamCircularCHBX"))
                WaitForReading(ui, 12.5)
                Assert.Equal("mW", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D15_EepromTableBehindThePassword()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ClickLater(ui, ui.Find(Of Button)("EEPROMBTN"))
                ' The EEPROM button first asks for a code in this password box.
                Dim pw = DirectCast(Dialog(ui, "PASSWORD REQUIRED"), EEPROM_PW)
                pw.Invoke(New Action(Sub()
                                         pw.PW_TXTBOX.Text = "1234"
                                         pw.OK_BTN.PerformClick()
                                     End Sub))
                ' A wrong code shows the error label and keeps the box open.
                Assert.True(ui.Run(Function() pw.WrongPW_LBL.Visible AndAlso pw.Visible))
                pw.Invoke(New Action(Sub()
                                         pw.PW_TXTBOX.Text = "1607"
                                         pw.OK_BTN.PerformClick()
                                     End Sub))
                ' The second code only reveals a hidden option; the box stays open.
                Assert.True(ui.Run(Function() pw.EnableTempGraphCHBX.Visible AndAlso pw.Visible))
                pw.Invoke(New Action(Sub()
                                         pw.PW_TXTBOX.Text = "1978"
                                         pw.OK_BTN.PerformClick()
                                     End Sub))
                ' The third code opens the EEPROM table as its own window.
                Dim table = DirectCast(Dialog(ui, "EEPROM Form"), EEPROMForm)
                ' Rows map column 0 (the key) to column 2 (the value), skipping the grid's empty
                ' new-row line.
                Dim rows = ui.Run(Function() table.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).
                                      ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CStr(r.Cells(2).Value)))
                ' The table is closed before the asserts, so a failed assert doesn't leave it open
                ' and block the window from closing.
                table.Invoke(New Action(Sub() table.Close()))
                Assert.Equal("PD50", rows("HEADN"))
                Assert.Equal("190815", rows("SERNU"))
                ' The file holds FSSCH as "50", but the table shows it as "50.0".
                Assert.Equal("50.0", rows("FSSCH"))
                Assert.Equal("532", rows("NOML2"))
                Assert.Equal("1.1", rows("CFWL2"))
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotToBmp()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                ' The shot copies the window from the screen: it must lie on the screen (Xvfb's is 1280 wide).
                ui.Run(Sub() ui.Form.Bounds = New Rectangle(0, 0, 1200, 700))
                ClickLater(ui, ui.Run(Function() DirectCast(ui.Form, PcPlugForm).ScreenShotBTN))
                ui.AnswerDialog(b.FilePath("shot.bmp"), title:="Save As")
                ui.WaitFor(Function() File.Exists(b.FilePath("shot.bmp")))
                ' Gives the save a moment to finish before the bitmap is opened from the file.
                Thread.Sleep(300)
                Dim size = ui.Run(Function() ui.Form.Size)
                Using shot As New Bitmap(b.FilePath("shot.bmp"))
                    ' The saved image must match the window's size, since the shot is the whole
                    ' window.
                    Assert.Equal(size, shot.Size)
                End Using
                          End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Windows are opened one after another without WithWindow, because settings are saved when a
    ''' window closes and checked on the next open.
    ''' </summary>
    <Fact> Public Sub D18_SettingsRestoredPerHeadSerial()
        Using b As New Bench
            Using ui = b.Open()
                WaitForReading(ui, 12.5)
                Click(ui, ui.Find(Of CheckBox)("TrendCHKBX"))
                ui.Run(Sub() UiThread.TypeEnter(ui.Find(Of TextBox)("MulFactorTXT"), "2"))
            End Using
            Using ui = b.Open()
                Assert.True(ui.Run(Function() ui.Find(Of CheckBox)("TrendCHKBX").Checked), "trend restored")
                Assert.Equal("2", ui.Run(Function() ui.Find(Of TextBox)("MulFactorTXT").Text))
                ' The restored factor of 2 on 12.5 mW shows as 25.0 in the trend box.
                ui.WaitFor(Function() Part(Of NumberForGraph)(ui).NumValueLBL.Text = "25.0")
            End Using
            ' Another head on the same board starts from its own (default) settings.
            b.SetKey("SERNU", "190999")
            Using ui = b.Open()
                ' With no saved settings the window opens on the plain number view.
                Assert.True(ui.Run(Function() ui.Find(Of CheckBox)("NumberCHKBX").Checked), "other head: number")
                WaitForReading(ui, 12.5)
            End Using
        End Using
    End Sub

    <Fact> Public Sub D19_UnpluggedBoardClosesTheWindow()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                WaitForReading(ui, 12.5)
                b.Plugged = False
                b.Write()
                ' The title is matched as the window spells it.
                ui.AnswerDialog(button:="OK", timeoutMs:=15000, title:="CRTICAL ERROR")
                ui.WaitFor(Function() b.Disconnected IsNot Nothing)
                ' The event reports the board serial (Serial), not the head's SERNU.
                Assert.Equal(b.Serial, b.Disconnected)
                Dim sw = Stopwatch.StartNew()
                ' Polls for up to 10 s for the window to dispose itself after the board was lost.
                Do Until ui.Form.IsDisposed OrElse sw.ElapsedMilliseconds > 10000
                    Thread.Sleep(50)
                Loop
                Assert.True(ui.Form.IsDisposed)
                          End Sub)
        End Using
    End Sub

    ' ---- rules the jobs rest on ----

    <Fact> Public Sub RangeLeftOnTheBoardIsTakenOverOnTheNextOpen()
        Using b As New Bench
            WithWindow(b, Sub(ui)
                              WaitForReading(ui, 12.5)
                              ' Ticking the range changes the board itself, and that board state
                              ' outlasts the first window.
                              Click(ui, ui.Find(Of CheckBox)("Range100"))
                              ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "12.50")
                          End Sub)
            ' The board still sends x10 readings: the window must read them as such.
            WithWindow(b, Sub(ui)
                              ' The second window ticks Range100 by itself, from what the board
                              ' reports.
                              Assert.True(ui.Run(Function() ui.Find(Of CheckBox)("Range100").Checked))
                              ui.WaitFor(Function() Number(ui).NumericValueLBL.Text = "12.50")
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub EnergyIsRefusedWhileThePowerIsAboveTheStartThreshold()
        ' A low energy start threshold makes the live 12.5 mW reading too high to start an energy
        ' shot.
        Using b As New Bench("STHEJ=5")
            WithWindow(b, Sub(ui)
                              WaitForReading(ui, 12.5)
                              ClickLater(ui, ui.Find(Of CheckBox)("EnergyCHBX"))
                              ui.AnswerDialog(button:="OK", title:="ERROR")
                              ' After the ERROR box, power stays selected and energy unticked.
                              ui.WaitFor(Function() ui.Find(Of CheckBox)("PowerCHBX").Checked AndAlso Not ui.Find(Of CheckBox)("EnergyCHBX").Checked)
                              b.SetKey("POWER", "0.014")
                              ' A new 14 mW reading shows power measurement carries on after the
                              ' refusal.
                              WaitForReading(ui, 14)
                          End Sub)
        End Using
    End Sub

    <Fact> Public Sub HeadWithoutThermistorOrWithoutTheSavedWavelength()
        ' TERMI=0 gives a head without a thermistor, and NOML1=633 takes 1064 off the head's list.
        Using b As New Bench("TERMI=0;NOML1=633")
            WithWindow(b, Sub(ui)
                              WaitForReading(ui, 12.5)
                              ' Without a thermistor the third column, which holds the
                              ' thermometer, is collapsed to zero width.
                              Assert.Equal(0F, ui.Run(Function() DirectCast(ui.Form, PcPlugForm).TableLayoutPanel1.ColumnStyles(2).Width))
                              ' The saved wavelength (1064) is not in this head's list: shown in red.
                              Assert.Equal(Color.Red, ui.Run(Function() ui.Find(Of Control)("CustomPanel4").BackColor))
                          End Sub)
        End Using
    End Sub
End Class
