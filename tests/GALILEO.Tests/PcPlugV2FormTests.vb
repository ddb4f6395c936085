Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports GALILEO

''' <summary>
''' PcPlugV2Form opened as StartForm.LaunchPcPlugV2 opens it (New, DeviceSerial, DeviceNumber,
''' Application.Run on an STA thread), against a simulated PCPlug_V2 (head A40, 12.5 W at 1064 nm).
''' </summary>
Public Class PcPlugV2FormTests
    Inherits DevicesFolder

    ' Each test has its own board, so what a board remembers (a written WSENS) stays with its test.
    Private ReadOnly Serial As String = "V2" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpperInvariant()
    ''' <summary>
    ''' Head keys as one string that starts with a separator, so Plug can put it right after the
    ''' serial and append the extra keys. With WAVEL=1064 and CF1064=1.000, the default reading is
    ''' POWER itself, 12.5 W; FSSCH=40 and PMSEW=4 match the range captions that D3 checks.
    ''' </summary>
    Private Const Head As String = ";HEADN=A40;SERNU=220342;KEFUN=5;EPROM=66;TERMI=1;VISCA=1;WSENS=0.25;JSENS=0.5;COTEB=0.008;CALDU=01/06/2026;FSSCH=40;FSSCJ=10;PNOMW=40;PMSEW=4;ENOMJ=10;EMSEJ=1;STHEJ=0.05;STHFW=0.5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=1;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;L200=200;L266=266;L355=355;L532=532;L625=625;L700=700;L835=835;L925=925;L1064=1064;L1310=1310;L1480=1480;L1550=1550;L1625=1625;L2100=2100;L2940=2940;L10600=10600;CF200=1.080;CF266=1.060;CF355=1.040;CF532=1.020;CF625=1.010;CF700=1.005;CF835=1.000;CF925=1.000;CF1064=1.000;CF1310=0.995;CF1480=0.990;CF1550=0.990;CF1625=0.985;CF2100=0.980;CF2940=0.975;CF10600=0.960;WAVEL=1064;POWER=12.5;TEMP=25.3"

#Region "Helpers"

    ''' <summary>Plugs the board in (extra keys override the head's), or unplugs it with Nothing.</summary>
    Private Sub Plug(extra As String)
        ' One line for the board: its type, its serial, the head keys, then the extra keys.
        ' Nothing writes an empty file, which is how D19 unplugs the board. An empty string plugs
        ' it with the head keys alone, which drops keys such as COOL or ENERGY that an earlier
        ' call added.
        Dim text = If(extra Is Nothing, "", "PCPlug_V2;" & Serial & Head & extra & Environment.NewLine)
        ' The whole devices file is replaced on each call, so only this test's board is ever
        ' listed in it.
        File.WriteAllText(Devices, text)
        ' The stand-in looks again at a file once it is 100 ms old.
        Thread.Sleep(250)
    End Sub

    ''' <summary>
    ''' The board is plugged before the window exists, so the first sample the window reads already
    ''' carries the extra keys.
    ''' </summary>
    Private Function Open(Optional extra As String = "") As UiThread
        Plug(extra)
        ' The factory sets DeviceSerial and DeviceNumber on the new form before it is run, in the
        ' same order StartForm uses.
        Return New UiThread(Function()
                                Dim f As New PcPlugV2Form
                                f.DeviceSerial = Serial
                                f.DeviceNumber = 1
                                Return f
                            End Function, 60000)
    End Function

    ''' <summary>
    ''' UiThread holds the window as a Form; this cast gives the tests typed access to the
    ''' PcPlugV2Form controls.
    ''' </summary>
    Private Shared Function Window(ui As UiThread) As PcPlugV2Form
        Return DirectCast(ui.Form, PcPlugV2Form)
    End Function

    ''' <summary>
    ''' Typing and Enter run on the UI thread and the call returns when they are done, so an
    ''' accepted value is already applied when the next assertion reads the labels.
    ''' </summary>
    Private Shared Sub Enter(ui As UiThread, box As TextBox, text As String)
        ui.Run(Sub() UiThread.TypeEnter(box, text))
    End Sub

    ''' <summary>Types and presses Enter without waiting, for input refused with a message box.</summary>
    Private Shared Sub EnterLater(ui As UiThread, box As TextBox, text As String)
        ' BeginInvoke queues the typing and returns at once. A blocking Run would not come back
        ' while the refusing message box is modal, so this keeps the test thread free to answer
        ' the box with AnswerDialog.
        ui.Form.BeginInvoke(New Action(Sub() UiThread.TypeEnter(box, text)))
    End Sub

#End Region

    <Fact> Public Sub D1_LiveReadingWithTemperatureAndCoolAlarm()
        Using ui = Open()
            Dim w = Window(ui)
            ' The label assertions only run after the 12.5 W reading has come through, so the
            ' window has taken at least one sample from the board.
            WaitForReading(ui, 12.5)
            Dim thermo = ui.Find(Of Thermometer2)("Thermometer2")
            ' TEMP=25.3 from the head keys is shown with one decimal and the degree sign.
            Assert.Equal("25.3°C", ui.Run(Function() thermo.Val_NumberLBL.Text))
            Assert.Equal("W", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))
            ' The window title carries the head name from HEADN.
            Assert.Contains("A40", ui.Run(Function() w.Text))

            ' COOL=1 on top of the head keys raises the cooling alarm, which both the COOL panel
            ' and the statistics overflow label show.
            Plug(";COOL=1")
            ui.WaitFor(Function() w.PanelCOOL.Visible)
            Dim stats = ui.Find(Of StatisticsCTRL)("StatisticsCTRL")
            Assert.Equal("COOL HEAD!!", ui.Run(Function() stats.OverflowLBL.Text))
            ' Plugging with no extra keys drops COOL, so the panel hides again without any action
            ' in the window.
            Plug("")
            ui.WaitFor(Function() Not w.PanelCOOL.Visible)
        End Using
    End Sub
    <Fact> Public Sub D2_FitThenEnergyFromTheStreamShots()
        ' KEFUN overridden to 8 gives a window that starts in FIT, with Energy offered and Power
        ' hidden, as the next assertion checks.
        Using ui = Open(";KEFUN=8")
            Dim w = Window(ui)
            Dim n = Number(ui)
            Assert.True(ui.Run(Function() w.FitCHBX.Checked AndAlso w.EnergyCHBX.Visible AndAlso Not w.PowerCHBX.Visible))
            ' FIT: the power averaged over the shot is latched with the LED red.
            ui.WaitFor(Function() n.EnergyLed1.LedColor = Color.Red AndAlso Math.Abs(Parse(n.NumericValueLBL.Text) - 12.5) < 0.1, 20000)

            ' Energy needs a head at rest: the laser goes off, then shots of 0.8 J come.
            Plug(";KEFUN=8;POWER=0")
            ui.WaitFor(Function() n.EnergyLed1.LedColor = Color.Lime, 15000)
            ' The head must be at rest before Energy is chosen; the window refuses the switch
            ' otherwise, as OutOfRangeChoicesAreRefused shows. The 2.5 s pause after the LED turns
            ' lime lets the zero reading settle.
            Thread.Sleep(2500)
            Click(ui, w.EnergyCHBX)
            Assert.True(ui.Run(Function() w.EnergyCHBX.Checked AndAlso n.MeasureUnitLBL.Text = "J"))
            ' ENERGY=0.8 makes the board send shots of 0.8 J, which the window latches with the
            ' LED red.
            Plug(";KEFUN=8;POWER=0;ENERGY=0.8")
            ui.WaitFor(Function() n.EnergyLed1.LedColor = Color.Red AndAlso Math.Abs(Parse(n.NumericValueLBL.Text) - 0.8) < 0.02, 15000)
            ' Shot after shot (one every 4 s), each latched as a new column of the energy chart.
            Dim shots = ui.Run(Function() ui.Find(Of EnergyFitGraph)("EnergyFitGraph").Chart1.Series("SerieDati").Points)
            ' The points already on the chart are counted first, so only the columns added after
            ' this moment are checked.
            Dim latched = ui.Run(Function() shots.Count)
            ' Two more shots at one every 4 s take about 8 s, which is inside the 15 s limit.
            ui.WaitFor(Function() shots.Count >= latched + 2, 15000)
            ' Each new column must hold 0.8 J within ±0.02.
            Assert.All(ui.Run(Function() shots.Skip(latched).Select(Function(p) p.YValues(0)).ToArray()), Sub(j) Assert.InRange(j, 0.78, 0.82))
        End Using
    End Sub

    <Fact> Public Sub D3_RangeX10FallsBackToX1OnOverflow()
        ' POWER=2 fits under the 4 W full scale of x10, which is a tenth of the 40 W of x1.
        Using ui = Open(";POWER=2")
            Dim w = Window(ui)
            WaitForReading(ui, 2)
            ' The captions come from the head's power scales: 40 W for x1 and 4 W for x10.
            Assert.Equal({"0 - 40 W", "0 - 4 W"}, ui.Run(Function() {w.Range1.Text, w.Range10.Text}))
            Click(ui, w.Range10)
            ' x10 shows one more decimal.
            ui.WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(Number(ui).NumericValueLBL.Text, "^2[.,]00\d$"))
            Assert.True(ui.Run(Function() w.Range10.Checked AndAlso Not w.Range1.Checked))

            ' 12.5 W is above the 4 W full scale of x10, so the window has to go back to x1 by
            ' itself, with no click from the test.
            Plug(";POWER=12.5")
            ui.WaitFor(Function() w.Range1.Checked AndAlso Not w.Range10.Checked)
            WaitForReading(ui, 12.5)
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroShowsNoticeThenDone()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' ClickLater is used because the click opens a modal notice that AnswerDialog then
            ' confirms; the text of that notice must begin with WARNING.
            ClickLater(ui, w.ZeroADCBTN)
            Assert.StartsWith("WARNING", ui.AnswerDialog(button:="OK"))
            ' The window waits for the board's "zero done" bit with the notice up (UI thread busy,
            ' so it is watched from here).
            WatchZeroing(ui)
            ' The laser stays on through the zero, so the reading comes back to 12.5 W afterwards.
            WaitForReading(ui, 12.5)
        End Using
    End Sub

    <Fact> Public Sub D5_WavelengthFromTableFixedAndUser()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ClickLater(ui, w.SelectLambdaBTN)
            ' The dialog opened by SelectLambdaBTN is found by its type. Its caption gives the
            ' table's interpolated span, 200 to 2100 nm.
            Dim edit = DirectCast(OpenForm(ui, Function(f) TypeOf f Is LambdaEdit), LambdaEdit)
            Assert.Equal("Edit Lambda from 200nm to 2100nm", ui.Run(Function() edit.EditLambdaLBL.Text))
            ' 2940 and 10600 lie past the 2100 nm end of the span, so they are offered as fixed
            ' buttons instead.
            Assert.Equal({"2940", "10600"}, ui.Run(Function() {edit.FixedLambdaBTN1.Text, edit.FixedLambdaBTN2.Text}))
            ' User wavelength 1 = 600 nm, between the table's 532 nm (1.02) and 625 nm (1.01).
            Click(ui, edit.EditUserLambdaBTN1)
            Enter(ui, edit.UserLambdaTXT1, "600")
            Click(ui, edit.UserLambdaBTN1)
            ui.WaitFor(Function() w.LambdaLBL.Text = "600nm" AndAlso Not edit.Visible)
            ' The factor is interpolated linearly: 1.02 - 0.01 × 68 / 93 ≈ 1.0127, so the 12.5 W
            ' laser reads about 12.66 W.
            WaitForReading(ui, 12.5 * (1.02 - 0.01 * (600 - 532) / (625 - 532)))

            ' A fixed wavelength outside the interpolated span takes its own coefficient.
            ClickLater(ui, w.SelectLambdaBTN)
            ' The same LambdaEdit instance is shown again, and its first user button still holds
            ' the 600 typed before.
            OpenForm(ui, Function(f) f Is edit)
            Assert.Equal("600", ui.Run(Function() edit.UserLambdaBTN1.Text))
            Click(ui, edit.FixedLambdaBTN1)
            ui.WaitFor(Function() w.LambdaLBL.Text = "2940nm")
            ' CF2940 = 0.975 is used directly, giving 12.5 × 0.975 ≈ 12.19 W.
            WaitForReading(ui, 12.5 * 0.975)
        End Using
    End Sub
    <Fact> Public Sub D6_OffsetFromTheCurrentReading()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 12.5)
            ' Ticking the offset latches the current reading, about 12.5 W, as OffSetValLBL and
            ' brings the shown value down to about 0. Unticking it restores the raw reading.
            Click(ui, w.OffSetCHKBX)
            Assert.True(ui.Run(Function() n.OffSetValLBL.Visible))
            Assert.InRange(Parse(ui.Run(Function() n.OffSetValLBL.Text)), 12.4, 12.6)
            WaitForReading(ui, 0)
            Click(ui, w.OffSetCHKBX)
            WaitForReading(ui, 12.5)
        End Using
    End Sub

    <Fact> Public Sub D7_ProcessLimitsMarkersAndAlarmColour()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 12.5)
            ' A range of 5 to 10 W puts the 12.5 W reading above the maximum, so the bar turns red
            ' once the limits are on.
            ui.Run(Sub()
                       w.LimitsMaxTXT.Text = "10"
                       w.LimitsMINTXT.Text = "5"
                   End Sub)
            Click(ui, w.SetLimitsCHBX)
            Assert.True(ui.Run(Function() n.ProcessMaxLine.Visible AndAlso n.ProcessMinLine.Visible))
            ui.WaitFor(Function() n.NumericSlide.ProgressBarColor = Color.Red)
            ' A maximum of 20 W brings 12.5 W inside the limits, and the bar goes back to
            ' DodgerBlue.
            Enter(ui, w.LimitsMaxTXT, "20")
            ui.WaitFor(Function() n.NumericSlide.ProgressBarColor = Color.DodgerBlue)
            Click(ui, w.SetLimitsCHBX)
            ' Unticking SetLimitsCHBX hides the limit markers again.
            Assert.False(ui.Run(Function() n.ProcessMaxLine.Visible))
        End Using
    End Sub

    <Fact> Public Sub D8_StatisticsResetAndSaveToFile()
        ' The path is inside the test's own Folder from DevicesFolder.
        Dim file = Path.Combine(Folder, "stat.txt")
        Using ui = Open()
            Dim w = Window(ui)
            Dim stats = ui.Find(Of StatisticsCTRL)("StatisticsCTRL")
            WaitForReading(ui, 12.5)
            ' The item is selected by its exact text as the combo lists it. In this mode the
            ' average settles at the 12.5 W reading.
            ui.Run(Sub() w.StatModeCMB.SelectedItem = "Continuos")
            ui.WaitFor(Function() Math.Abs(Parse(stats.AverageLBL.Text) - 12.5) < 0.05 AndAlso Parse(stats.MaxLBL.Text) >= Parse(stats.MinLBL.Text))
            Click(ui, w.ResetStatBTN)
            ' After a reset the average shows dashes until a new sample is counted, which is why
            ' the first saved row may hold NaN.
            Assert.Equal("-----", ui.Run(Function() stats.AverageLBL.Text))

            ClickLater(ui, w.StatSaveBTN)
            ' The save dialog is answered with this path. Saving then continues until the same
            ' button is clicked again.
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() w.StatSaveBTN.Text = "STOP" AndAlso w.StatSavingLBL.Available)
            ' A row at each statistics update; the file is complete once saving stops.
            Thread.Sleep(1500)
            ' The second click stops saving, and the caption returns to SAVE....
            Click(ui, w.StatSaveBTN)
            Assert.Equal("SAVE...", ui.Run(Function() w.StatSaveBTN.Text))
        End Using
        Dim saved = Lines(file)
        ' Row 1 holds the head name and row 2 the column titles; row 0 is not checked here.
        Assert.StartsWith("A40", saved(1))
        Assert.Contains("Pavg (W)", saved(2))
        ' The first row may come before a sample is counted after the reset (average NaN); the last has them.
        Assert.InRange(Parse(saved.Last().Split(ControlChars.Tab)(4)), 12.45, 12.55)
    End Sub

    <Fact> Public Sub D9_DataLoggingToAFileTheViewerReads()
        Dim file = Path.Combine(Folder, "log.txt")
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' With a log period of 0.5 s, about 2 s of logging gives three to six data rows after
            ' the three header rows, hence 6 to 9 lines in all.
            Enter(ui, w.LogSecondsTXT, "0.5")
            ClickLater(ui, w.SaveLogBTN)
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() w.SaveLogBTN.Text = "STOP" AndAlso w.LogSavingLBL.Available)
            ' Rows every 0.5 s; the file is complete once logging stops.
            Thread.Sleep(2000)
            Click(ui, w.SaveLogBTN)
            Assert.Equal("SAVE...", ui.Run(Function() w.SaveLogBTN.Text))
            Dim logged = Lines(file)
            Assert.InRange(logged.Length, 6, 9)
            ' The head name is padded to eight characters, followed by the SERNU serial and the
            ' wavelength, all separated by tabs.
            Assert.Equal("A40     " & ControlChars.Tab & "220342" & ControlChars.Tab & "1064nm", logged(1))
            Assert.Contains("Power (W)", logged(2))
            ' Column 2 of the first data row holds the logged power.
            Assert.InRange(Parse(logged(3).Split(ControlChars.Tab)(2)), 12.45, 12.55)

            ClickLater(ui, w.LoadLoggedDataBTN)
            ui.AnswerDialog(fileName:=file)
            ' The viewer reads the file just written and shows the head serial taken from its
            ' header.
            Dim viewer = DirectCast(OpenForm(ui, Function(f) TypeOf f Is LoadDataLogForm), LoadDataLogForm)
            Assert.Equal("220342", ui.Run(Function() viewer.SerialLBL.Text))
            ui.Run(Sub() viewer.Close())
        End Using
    End Sub

    <Fact> Public Sub D10_ResponseNaturalAndAccelerated()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' The window starts in natural response. Ticking the accelerated box clears the
            ' natural one, so the two behave as a pair.
            Assert.Equal("Response Time: NATURAL", ui.Run(Function() w.AccStatusLBL.Text))
            Click(ui, w.AccAccCHBX)
            Assert.Equal("Response Time: ACCELERATED", ui.Run(Function() w.AccStatusLBL.Text))
            Assert.True(ui.Run(Function() w.AccAccCHBX.Checked AndAlso Not w.AccNaturalCHBX.Checked))
            ' The reading stays at 12.5 W in accelerated response as well.
            WaitForReading(ui, 12.5)
            Click(ui, w.AccNaturalCHBX)
            Assert.Equal("Response Time: NATURAL", ui.Run(Function() w.AccStatusLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 12.5)
            ' The default is two decimals. The pattern accepts a point or a comma as separator,
            ' because the culture decides which one is used.
            Assert.Matches("^12[.,]\d\d$", ui.Run(Function() n.NumericValueLBL.Text))
            Click(ui, w.MoreDecimalsBTN)
            ui.WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(n.NumericValueLBL.Text, "^12[.,]\d{3}$"))
            Click(ui, w.LessDecimalBTN)
            ' One more decimal followed by two fewer leaves one decimal.
            Click(ui, w.LessDecimalBTN)
            ui.WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(n.NumericValueLBL.Text, "^12[.,]\d$"))
        End Using
    End Sub

    <Fact> Public Sub D12_Averaging()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' The averaging time is in seconds: 1 shows the label, and the average then follows a
            ' change of POWER to 6 W. Entering 0 turns averaging off and hides the label.
            Enter(ui, w.AverageTXT, "1")
            Assert.True(ui.Run(Function() w.AverageLBL.Available))
            Assert.Equal("Average: 1 s", ui.Run(Function() w.AverageLBL.Text))
            Plug(";POWER=6")
            WaitForReading(ui, 6)
            Enter(ui, w.AverageTXT, "0")
            Assert.False(ui.Run(Function() w.AverageLBL.Available))
        End Using
    End Sub

    <Fact> Public Sub D13_MultiplyFactor()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' A factor of 2 doubles the reading to 25 W and the slide's top from the 40 W full
            ' scale to 80.
            Enter(ui, w.MulFactorTXT, "2")
            Assert.Equal("Scale Factor = 2", ui.Run(Function() w.MulFactorLBL.Text))
            WaitForReading(ui, 25)
            Assert.Equal("80", ui.Run(Function() Number(ui).SlideMaxLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub D14_BeamAreaGivesPowerDensity()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 12.5)
            Click(ui, w.BeamCircularCHBX)
            ' A diameter of 10 gives π × 0.25 ≈ 0.7854 in the area box, that is a radius of 0.5
            ' cm, so the area is in cm².
            ui.Run(Sub() w.BeamCircDiamTXT.Text = "10")
            Assert.Equal((Math.PI * 0.25).ToString("#0.0000"), ui.Run(Function() w.BeamAreaTXT.Text))
            ' The unit label may wrap onto two lines, so its line breaks are stripped before it is
            ' compared.
            Assert.Equal("W/cm2", ui.Run(Function() n.MeasureUnitLBL.Text.Replace(vbCrLf, "").Replace(vbLf, "")))
            ' 12.5 / 0.7854 ≈ 15.92 W/cm².
            WaitForReading(ui, 12.5 / (Math.PI * 0.25))
            Click(ui, w.BeamCircularCHBX)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
            WaitForReading(ui, 12.5)
        End Using
    End Sub
    <Fact> Public Sub D15_EepromTableBehindPasswordWritesWsens()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' The EEPROM table sits behind a password. A wrong entry shows WrongPW_LBL and leaves
            ' the dialog open; an accepted one opens EEPROMForm.
            ClickLater(ui, w.EEPROMBTN)
            Dim pw = DirectCast(OpenForm(ui, Function(f) TypeOf f Is EEPROM_PW), EEPROM_PW)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1234"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Assert.True(ui.Run(Function() pw.WrongPW_LBL.Visible AndAlso pw.Visible))
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Dim table = DirectCast(OpenForm(ui, Function(f) TypeOf f Is EEPROMForm), EEPROMForm)
            Dim grid = table.DataGridView1
            ' Rows are found by name in the PARAMETRO column, and their values are read from
            ' VALORE.
            Dim wsens = ui.Run(Function() grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("PARAMETRO").Value) = "WSENS"))
            Assert.Equal("0.25", ui.Run(Function() CStr(wsens.Cells("VALORE").Value)))
            ' KEFUN appears in the table as text rather than as its number.
            Assert.Equal("PM New", ui.Run(Function() CStr(grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("PARAMETRO").Value) = "KEFUN").Cells("VALORE").Value)))
            ' A new sensitivity typed in the grid, then its Write button.
            ui.Run(Sub()
                       wsens.Cells("VALORE").Value = "0.5"
                       ' The grid has exactly one button column; Single throws if that ever
                       ' changes.
                       Dim write = grid.Columns.OfType(Of DataGridViewButtonColumn)().Single().Index
                       grid.CurrentCell = wsens.Cells(write)
                       ' OnCellClick is protected, so it is invoked through reflection to raise
                       ' CellClick on this row's Write cell. CurrentCell is set first so that this
                       ' row is the current one.
                       GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(write, wsens.Index)})
                   End Sub)
            ui.Run(Sub() table.Close())
            ' The head's signal is unchanged, so the reading halves with the doubled sensitivity.
            WaitForReading(ui, 6.25)
        End Using
        ' The head keeps the new sensitivity: the next open reads it back.
        Using ui = Open()
            WaitForReading(ui, 6.25)
        End Using
    End Sub

    <Fact> Public Sub D16_CalibrationDueWithDontRemindMe()
        Using ui = Open(";CALDU=01/01/2020")
            Dim w = Window(ui)
            Assert.Equal("January 01, 2021", ui.Run(Function() w.CalDueLBL.Text))
            Assert.Equal(Color.Red, ui.Run(Function() w.CalibrationPanel.BackColor))
            Assert.True(ui.Run(Function() w.CalDueExpiredLBL.Available))
            ' Ticking the box hides the expired notice. The second open with the same head shows
            ' that the choice is kept.
            Click(ui, w.CalDueCHBX)
            Assert.False(ui.Run(Function() w.CalDueExpiredLBL.Available))
        End Using
        Using ui = Open(";CALDU=01/01/2020")
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.CalDueCHBX.Checked))
            Assert.False(ui.Run(Function() w.CalDueExpiredLBL.Available))
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotToBmp()
        Dim file = Path.Combine(Folder, "shot.bmp")
        Using ui = Open()
            Dim w = Window(ui)
            ' The window is wider than the test screen: the user puts it inside the screen first
            ' (X11 refuses to copy pixels from outside the screen).
            ui.Run(Sub() w.Bounds = New Rectangle(0, 0, 1200, 700))
            ClickLater(ui, w.ScreenShotBTN)
            ui.AnswerDialog(fileName:=file)
            ' The wait lasts until the file exists and has content, because the image is written
            ' after the save dialog closes.
            ui.WaitFor(Function() IO.File.Exists(file) AndAlso New FileInfo(file).Length > 0)
            Dim size = ui.Run(Function() w.Bounds.Size)
            Using shot As New Bitmap(file)
                ' The saved bitmap has exactly the size of the window's bounds.
                Assert.Equal(size, shot.Size)
            End Using
        End Using
    End Sub

    <Fact> Public Sub D18_SettingsKeptPerHeadSerial()
        Using ui = Open()
            Dim w = Window(ui)
            ' Three settings are changed in the first window. A second open of the same head
            ' restores them, while a third open with SERNU changed gets the defaults. Ticking
            ' Trend clears Number and shows the Graph.
            Click(ui, w.TrendCHKBX)
            Enter(ui, w.MulFactorTXT, "2")
            Click(ui, w.Range10)
        End Using
        Using ui = Open()
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.TrendCHKBX.Checked AndAlso Not w.NumberCHKBX.Checked))
            Assert.True(ui.Run(Function() ui.Find(Of Graph)("Graph").Visible))
            Assert.Equal("2", ui.Run(Function() w.MulFactorTXT.Text))
            Assert.True(ui.Run(Function() w.Range10.Checked))
        End Using
        ' Another head on the same board starts from the defaults.
        Using ui = Open(";SERNU=220999")
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.NumberCHKBX.Checked AndAlso w.Range1.Checked))
            Assert.Equal("1", ui.Run(Function() w.MulFactorTXT.Text))
        End Using
    End Sub

    <Fact> Public Sub D19_BoardUnpluggedClosesTheWindow()
        Using ui = Open()
            Dim w = Window(ui)
            Dim gone As String = Nothing
            ' The handler is attached on the UI thread and stores the serial that the event
            ' passes.
            ui.Run(Sub() AddHandler w.Device_Disconnected, Sub(s) gone = s)
            WaitForReading(ui, 12.5)
            Plug(Nothing)
            ' The reading thread tells the user and waits for OK.
            Dim box = OpenForm(ui, Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Text = "CRTICAL ERROR")
            box.Invoke(New Action(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()))
            Dim sw = Stopwatch.StartNew()
            ' IsDisposed is polled for up to 10 s, because after OK the window closes itself.
            Do Until w.IsDisposed OrElse sw.ElapsedMilliseconds > 10000
                Thread.Sleep(50)
            Loop
            Assert.True(w.IsDisposed, "window closed")
            Assert.Equal(Serial, gone)
        End Using
    End Sub

    <Fact> Public Sub PhotodiodeHeadUsesItsSensitivityTable()
        ' PD head: mW, sensitivities PDS000.. every 100 nm from 400 to 1100 nm (x 1000); the laser is at 650 nm.
        Using ui = Open(";KEFUN=9;POWER=0.0125;WAVEL=650;PDLIN=400;PDLFI=1100;PDLST=100;PDS000=200;PDS001=350;PDS002=500;PDS003=650;PDS004=800;PDS005=900;PDS006=950;PDS007=700")
            Dim w = Window(ui)
            Assert.Equal("mW", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))
            ClickLater(ui, w.SelectLambdaBTN)
            Dim edit = DirectCast(OpenForm(ui, Function(f) TypeOf f Is LambdaEdit), LambdaEdit)
            ' This head's span caption has a space before nm, and its ends come from PDLIN and
            ' PDLFI.
            Assert.Equal("Edit Lambda from 400 nm to 1100 nm", ui.Run(Function() edit.EditLambdaLBL.Text))
            Click(ui, edit.EditUserLambdaBTN2)
            Enter(ui, edit.UserLambdaTXT2, "650")
            Click(ui, edit.UserLambdaBTN2)
            ' Halfway between 600 nm (0.500) and 700 nm (0.650): the head's own 0.575, so the laser's 12.5 mW.
            WaitForReading(ui, 12.5)
            ClickLater(ui, w.SelectLambdaBTN)
            OpenForm(ui, Function(f) f Is edit)
            Click(ui, edit.EditUserLambdaBTN3)
            Enter(ui, edit.UserLambdaTXT3, "450")
            Click(ui, edit.UserLambdaBTN3)
            ' 450 nm lies halfway between 400 nm (0.200) and 500 nm (0.350), which gives 0.275, so
            ' the reading is 12.5 × 0.275 / 0.575 ≈ 5.98 mW.
            WaitForReading(ui, 12.5 * 0.275 / 0.575)
            ' The table's last wavelength takes its own sensitivity, 0.700.
            ClickLater(ui, w.SelectLambdaBTN)
            OpenForm(ui, Function(f) f Is edit)
            Click(ui, edit.EditUserLambdaBTN3)
            Enter(ui, edit.UserLambdaTXT3, "1100")
            Click(ui, edit.UserLambdaBTN3)
            ' 12.5 × 0.7 / 0.575 ≈ 15.22 mW.
            WaitForReading(ui, 12.5 * 0.7 / 0.575)
        End Using
    End Sub

    <Fact> Public Sub OutOfRangeChoicesAreRefused()
        ' KEFUN 6 offers Power and Energy. With the laser on, Energy is refused, and the window
        ' stays in power with W as its unit.
        Using ui = Open(";KEFUN=6")
            Dim w = Window(ui)
            WaitForReading(ui, 12.5)
            ' Energy needs a head at rest.
            ClickLater(ui, w.EnergyCHBX)
            Assert.Equal("ERROR: ZEROING necessary before switching to energy mode", ui.AnswerDialog(button:="OK"))
            Assert.True(ui.Run(Function() w.PowerCHBX.Checked AndAlso Not w.EnergyCHBX.Checked))
            Assert.Equal("W", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))

            ' 150 s lies outside 0.2 to 99 s; the refused value leaves averaging off.
            EnterLater(ui, w.AverageTXT, "150")
            Assert.Equal("ERROR!: Average time must be between 0.2s and 99s", ui.AnswerDialog(button:="OK"))
            Assert.False(ui.Run(Function() w.AverageLBL.Available))

            ' A factor of 0 is refused, the label keeps a factor of 1, and the reading stays at
            ' 12.5 W.
            EnterLater(ui, w.MulFactorTXT, "0")
            Assert.Equal("ERROR: Multiply factor must be greater than 0", ui.AnswerDialog(button:="OK"))
            Assert.Equal("Scale Factor = 1", ui.Run(Function() w.MulFactorLBL.Text))
            WaitForReading(ui, 12.5)
        End Using
    End Sub
End Class
