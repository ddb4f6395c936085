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
    Inherits DevicesFolder

    ''' <summary>
    ''' These head keys have no leading separator, so Plug adds ";" after the serial. The six CF
    ''' keys are the factors for CO2, ERB, YAG, LD, VIS and EXC; POWER=30 sets the default reading
    ''' and TEMP=27.4 the thermometer.
    ''' </summary>
    Private Const Head As String = "HEADN=P-30;SERNU=130077;KEFUN=3;EPROM=56;TERMI=1;VISCA=1;WSENS=0.02;JSENS=0.05;COTEB=0.008;COTEA=0.1;FSSCH=500;FSSCJ=50;PNOMW=500;PMSEW=300;ENOMJ=50;EMSEJ=5;STHEJ=1;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=1;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;FSDAC=1;FSDAJ=1;CFCO2=0.96;CFERB=0.975;CFYAG=1;CFLD=1.01;CFVIS=1.02;CFEXC=1.06;POWER=30;TEMP=27.4"

    ' A board of its own for each test, so no range is left over from another test.
    Private ReadOnly Serial As String = "P2O" & Guid.NewGuid().ToString("N").Substring(0, 5).ToUpperInvariant()
#Region "Helpers"

    ''' <summary>Plugs the board in with the head's keys (extra keys after them win), or unplugs it with Nothing.</summary>
    Private Sub Plug(extra As String)
        ' Nothing writes an empty devices file, while an empty string keeps only the head keys.
        ' The 300 ms pause gives the board time to pick up the new file before the test goes on.
        File.WriteAllText(Devices, If(extra Is Nothing, "", "Plus2;" & Serial & ";" & Head & extra & Environment.NewLine))
        Thread.Sleep(300)
    End Sub

    ''' <summary>Opens the window as StartForm does; watch subscribes to its events first.</summary>
    Private Function Open(Optional extra As String = "", Optional watch As Action(Of Plus2FORMOLD) = Nothing) As UiThread
        ' The board is plugged before the window is built, so the first sample already carries the
        ' extra keys.
        Plug(extra)
        Return New UiThread(Function()
                                Dim f As New Plus2FORMOLD
                                f.DeviceSerial = Serial
                                f.DeviceNumber = 1
                                ' watch runs inside the factory, before the window is run, so
                                ' handlers for Device_Disconnected or Head_Disconnected are
                                ' attached before any sample is read.
                                If watch IsNot Nothing Then watch(f)
                                Return f
                            End Function, 60000)
    End Function

    Private Shared Function Window(ui As UiThread) As Plus2FORMOLD
        Return DirectCast(ui.Form, Plus2FORMOLD)
    End Function

    ''' <summary>Waits until the window has closed by itself (it closes from the sampler's thread).</summary>
    Private Shared Sub WaitClosed(w As Form)
        ' Polls for up to 15 s and stops once the window is disposed or hidden. Otherwise it
        ' throws TimeoutException, so a window that never closes fails the test.
        Dim sw = Stopwatch.StartNew()
        Do Until w.IsDisposed OrElse Not w.Visible
            If sw.ElapsedMilliseconds > 15000 Then Throw New TimeoutException("window still open")
            Thread.Sleep(50)
        Loop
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

            ' Each alarm key replaces the previous one, because Plug rewrites the whole line.
            ' OVERLOAD turns the value red, COOL shows the panel, and OVERFLOW shows OVERFLOW ADC;
            ' the plain keys clear all of them.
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
            WaitForReading(ui, 30)
        End Using
    End Sub

    <Fact> Public Sub D2_EnergyRefusedUntilAtRestThenLatchesEachShot()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 30)
            ' This head offers Power and Energy but no FIT.
            Assert.True(ui.Run(Function() w.PowerCHBX.Checked AndAlso w.EnergyCHBX.Visible AndAlso Not w.FitCHBX.Visible))
            ' 30 W is above the head's 1 J start threshold: the switch is refused.
            ClickLater(ui, w.EnergyCHBX)
            Assert.Equal("ERROR: ZEROING necessary before switching to energy mode", ui.AnswerDialog(button:="OK"))
            ' The refused switch leaves MeasureMode at 1, the value it has while Power is ticked.
            Assert.True(ui.Run(Function() w.PowerCHBX.Checked AndAlso w.MeasureMode = 1))

            Plug(";POWER=0")
            ' Once the reading is 0 the head is at rest, and the same click is accepted without a
            ' dialog.
            WaitForReading(ui, 0)
            Click(ui, w.EnergyCHBX)
            Assert.Equal("J", ui.Run(Function() n.MeasureUnitLBL.Text))
            Plug(";POWER=0;ENERGY=5")
            ' The first latched shot must read 5 J within ±0.05, with the LED red, in up to 20 s.
            ui.WaitFor(Function() n.EnergyLed1.LedColor = Color.Red AndAlso Math.Abs(Parse(n.NumericValueLBL.Text) - 5) <= 0.05, 20000)
            ' Shot after shot (one every 4 s), each latched as a new column of the energy chart.
            Dim shots = ui.Run(Function() ui.Find(Of EnergyFitGraph)("EnergyFitGraph").Chart1.Series("SerieDati").Points)
            ' The count taken here means only the columns added afterwards are checked, two shots
            ' at least.
            Dim latched = ui.Run(Function() shots.Count)
            ui.WaitFor(Function() shots.Count >= latched + 2, 15000)
            Assert.All(ui.Run(Function() shots.Skip(latched).Select(Function(p) p.YValues(0)).ToArray()), Sub(j) Assert.InRange(j, 4.95, 5.05))

            ' Going back to Power returns the unit to W.
            Click(ui, w.PowerCHBX)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub D3_RangesX10X100AndAuto()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            ' The board comes up at x10 (code 1): the full scale FSSCH, one decimal.
            WaitForReading(ui, 30)
            ' Range10 is hidden on this head. Range1 shows the 500 W FSSCH, and x100, with ten
            ' times the gain of x10, shows 500 / 10 = 50 W.
            Assert.True(ui.Run(Function() w.Range1.Checked AndAlso Not w.Range10.Visible))
            Assert.Equal({"0 - 500 W", "0 - 50 W"}, ui.Run(Function() {w.Range1.Text, w.Range100.Text}))
            ' x10 gives one decimal; commas are replaced so that the comparison works in any
            ' culture.
            Assert.Equal("30.0", ui.Run(Function() n.NumericValueLBL.Text).Replace(",", "."))

            Click(ui, w.Range100)
            ' x100 adds a decimal, so the reading becomes 30.00.
            ui.WaitFor(Function() n.NumericValueLBL.Text.Replace(",", ".") = "30.00")

            ' Auto: x100 while the count fits, x10 when it would overflow.
            Click(ui, w.RangeAuto)
            ' Gain is 100 while 30 W fits under the 50 W scale. 300 W would overflow it, so auto
            ' drops to 10 and one decimal.
            ui.WaitFor(Function() w.Gain = 100 AndAlso n.NumericValueLBL.Text.Replace(",", ".") = "30.00")
            Plug(";POWER=300")
            ui.WaitFor(Function() w.Gain = 10 AndAlso n.NumericValueLBL.Text.Replace(",", ".") = "300.0")

            Click(ui, w.Range1)
            ' Range1 fixes the gain at 10 and clears auto.
            ui.WaitFor(Function() w.Gain = 10 AndAlso w.SelectedGain = 10 AndAlso Not w.RangeAuto.Checked)
            WaitForReading(ui, 300)
        End Using
    End Sub

    <Fact> Public Sub RangeLeftInAutoIsReadBackOnOpen()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            Click(ui, w.RangeAuto)
            ui.WaitFor(Function() w.Gain = 100)
        End Using
        ' The board stays in auto range; now at x10 (code 4) for 300 W.
        Using ui = Open(";POWER=300")
            Dim w = Window(ui)
            ' The next open reads the range back from the board with no click: auto is ticked and
            ' SelectedGain is 2, while Gain is 10 because 300 W does not fit under x100.
            Assert.True(ui.Run(Function() w.RangeAuto.Checked AndAlso Not w.Range1.Checked AndAlso w.SelectedGain = 2))
            WaitForReading(ui, 300)
            Assert.Equal(10, ui.Run(Function() w.Gain))
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroShowsNoticeThenDone()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ClickLater(ui, w.ZeroADCBTN)
            ' The notice text is matched in full.
            Assert.Equal("WARNING: Do you really want to reset ADC?", ui.AnswerDialog(button:="OK"))
            ' The window waits for the board's "zero done" bit with the notice up; its thread is
            ' busy meanwhile, so the notice is watched from here.
            WatchZeroing(ui)
            WaitForReading(ui, 30)
        End Using
    End Sub

    <Fact> Public Sub D5_SixNamedWavelengthsTakeTheirFactors()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ' Each named wavelength's factor equals its CF key in Head.
            Dim factors As New Dictionary(Of String, Double) From {{"CO2", 0.96}, {"ERB", 0.975}, {"YAG", 1}, {"LD", 1.01}, {"VIS", 1.02}, {"EXC", 1.06}}
            For Each pick In factors
                ClickLater(ui, w.SelectLambdaBTN)
                ' The LambdaEditOLD dialog is looked up again on each pass.
                Dim edit = OpenForm(Of LambdaEditOLD)(ui)
                ' Each wavelength is a CheckBox with the wavelength's name as its caption; Single
                ' requires exactly one per name.
                Dim button = ui.Run(Function() edit.Controls.OfType(Of CheckBox)().Single(Function(b) b.Text = pick.Key))
                Assert.True(ui.Run(Function() button.Enabled))
                Click(ui, button)
                ui.WaitFor(Function() w.LambdaLBL.Text = pick.Key AndAlso Not edit.Visible)
                Assert.Equal("Wavelength: " & pick.Key, ui.Run(Function() w.LambdaTXT.Text))
                ' A tolerance of 0.06 is used for readings between 28.8 W (CO2) and 31.8 W (EXC).
                WaitForReading(ui, 30 * pick.Value, 0.06)
            Next
        End Using
    End Sub

    <Fact> Public Sub D6_OffsetFromTheCurrentReading()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ' The offset is latched at 30 W. Raising POWER to 35 then reads 5, and unticking the
            ' offset shows 35.
            Click(ui, w.OffSetCHKBX)
            WaitForReading(ui, 0)
            Assert.True(ui.Run(Function() Number(ui).OffSetValLBL.Visible))
            Plug(";POWER=35")
            WaitForReading(ui, 5)
            Click(ui, w.OffSetCHKBX)
            WaitForReading(ui, 35)
        End Using
    End Sub

    <Fact> Public Sub D7_ProcessLimitsMarkersAndAlarmColour()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 30)
            Click(ui, w.SetLimitsCHBX)
            ' The limits are switched on first, then 10 and 20 are set, with Enter on the maximum.
            ' 30 W is above the maximum, so the bar turns red; at 15 W it is back inside and turns
            ' DodgerBlue.
            ui.Run(Sub()
                       w.LimitsMINTXT.Text = "10"
                       UiThread.TypeEnter(w.LimitsMaxTXT, "20")
                   End Sub)
            Assert.True(ui.Run(Function() n.ProcessMaxLine.Visible AndAlso n.ProcessMinLine.Visible))
            ui.WaitFor(Function() n.NumericSlide.ProgressBarColor = Color.Red)
            Plug(";POWER=15")
            ui.WaitFor(Function() n.NumericSlide.ProgressBarColor = Color.DodgerBlue)
        End Using
    End Sub

    <Fact> Public Sub D8_StatisticsContinuousAndSavedToFile()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            Dim stats = ui.Find(Of StatisticsCTRL)("StatisticsCTRL")
            ' In the mode at index 1 the average settles at 30 W while samples keep counting.
            ui.Run(Sub() w.StatModeCMB.SelectedIndex = 1)
            ui.WaitFor(Function() Math.Abs(Parse(stats.AverageLBL.Text) - 30) <= 0.05 AndAlso Parse(stats.SamplesLBL.Text) > 2)

            Dim file = Path.Combine(Folder, "stats.txt")
            ClickLater(ui, w.StatSaveBTN)
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() w.StatSaveBTN.Text = "STOP" AndAlso w.StatSavingLBL.Visible)
            ' Saving is stopped right away, so only the header rows are checked.
            Click(ui, w.StatSaveBTN)
            Assert.Equal("SAVE...", ui.Run(Function() w.StatSaveBTN.Text))
            Dim text = Lines(file)
            ' The head name is padded to eight characters, followed by the serial and 1064 with no
            ' unit, separated by tabs.
            Assert.Equal("P-30    " & vbTab & "130077" & vbTab & "1064", text(1))
            Assert.StartsWith("Date" & vbTab & "Time" & vbTab & "Pmax (W)", text(2))
        End Using
    End Sub

    <Fact> Public Sub D9_LogEverySecondThenViewTheLog()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ' A 1 s period over about 2.5 s gives at least two data rows after three header rows,
            ' hence five lines or more.
            ui.Run(Sub() UiThread.TypeEnter(w.LogSecondsTXT, "1"))
            Dim file = Path.Combine(Folder, "log.txt")
            ClickLater(ui, w.SaveLogBTN)
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() w.SaveLogBTN.Text = "STOP" AndAlso w.LogSavingLBL.Visible)
            Thread.Sleep(2500)
            Click(ui, w.SaveLogBTN)
            Assert.Equal("SAVE...", ui.Run(Function() w.SaveLogBTN.Text))
            Dim text = Lines(file)
            Assert.StartsWith("Date" & vbTab & "Time" & vbTab & "Power (W)", text(2))
            Assert.True(text.Length >= 5)
            ' The first data row shows the 30 W power with one decimal.
            Assert.Equal("30.0", text(3).Split(ControlChars.Tab)(2).Replace(",", "."))

            ClickLater(ui, w.LoadLoggedDataBTN)
            ui.AnswerDialog(fileName:=file)
            ' Only the viewer's opening on the log file is checked.
            Dim viewer = OpenForm(Of LoadDataLogForm)(ui)
            ui.Run(Sub() viewer.Close())
        End Using
    End Sub

    <Fact> Public Sub D10_ResponseAcceleratedAndNatural()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            Assert.Equal("Response Time: NATURAL", ui.Run(Function() w.AccStatusLBL.Text))
            Click(ui, w.AccAccCHBX)
            ' Ticking accelerated clears natural, and the reading stays at 30 W in both response
            ' modes.
            Assert.True(ui.Run(Function() w.AccAccCHBX.Checked AndAlso Not w.AccNaturalCHBX.Checked))
            Assert.Equal("Response Time: ACCELERATED", ui.Run(Function() w.AccStatusLBL.Text))
            WaitForReading(ui, 30)
            Click(ui, w.AccNaturalCHBX)
            Assert.Equal("Response Time: NATURAL", ui.Run(Function() w.AccStatusLBL.Text))
            WaitForReading(ui, 30)
        End Using
    End Sub

    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 30)
            ' The default of one decimal goes to 30.00, back to 30.0, and then to 30 with no
            ' separator.
            Click(ui, w.MoreDecimalsBTN)
            ui.WaitFor(Function() n.NumericValueLBL.Text.Replace(",", ".") = "30.00")
            Click(ui, w.LessDecimalBTN)
            ui.WaitFor(Function() n.NumericValueLBL.Text.Replace(",", ".") = "30.0")
            Click(ui, w.LessDecimalBTN)
            ui.WaitFor(Function() n.NumericValueLBL.Text = "30")
        End Using
    End Sub

    <Fact> Public Sub D12_AveragingTimeAndItsLimits()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ui.Run(Sub() UiThread.TypeEnter(w.AverageTXT, "1"))
            ' A 1 s average shows the label and follows POWER down to 20 W.
            Assert.True(ui.Run(Function() w.AverageLBL.Visible))
            Assert.Equal("Average: 1 s", ui.Run(Function() w.AverageLBL.Text))
            Plug(";POWER=20")
            WaitForReading(ui, 20)

            ' BeginInvoke is used because 100 s is above 99 and is refused with a modal box that
            ' the test thread must answer; 0 then hides the label.
            ui.Form.BeginInvoke(New Action(Sub() UiThread.TypeEnter(w.AverageTXT, "100")))
            Assert.Equal("ERROR!: Average time must be between 0.2s and 99s", ui.AnswerDialog(button:="OK"))
            ui.Run(Sub() UiThread.TypeEnter(w.AverageTXT, "0"))
            Assert.False(ui.Run(Function() w.AverageLBL.Visible))
        End Using
    End Sub

    <Fact> Public Sub D13_MultiplyFactorScalesReadingAndRanges()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ui.Run(Sub() UiThread.TypeEnter(w.MulFactorTXT, "2"))
            ' A factor of 2 gives 60 W and doubles the Range1 caption from 500 to 1000 W.
            WaitForReading(ui, 60)
            Assert.Equal("Scale Factor = 2", ui.Run(Function() w.MulFactorLBL.Text))
            Assert.Equal("0 - 1000 W", ui.Run(Function() w.Range1.Text))
        End Using
    End Sub

    <Fact> Public Sub D14_BeamAreaGivesWattsPerSquareCentimetre()
        Using ui = Open()
            Dim w = Window(ui)
            Dim n = Number(ui)
            WaitForReading(ui, 30)
            Click(ui, w.BeamCircularCHBX)
            ui.Run(Sub() w.BeamCircDiamTXT.Text = "10")
            ' A 10 mm diameter gives 0.7854 cm², so the reading is 30 / 0.7854 ≈ 38.2 W/cm² within
            ' 0.06.
            Assert.Equal("0.7854", ui.Run(Function() w.BeamAreaTXT.Text).Replace(",", "."))
            WaitForReading(ui, 30 / 0.7854, 0.06)
            ' On this window the unit is written on two lines, split by CRLF.
            Assert.Equal("W" & vbCrLf & "/cm2", ui.Run(Function() n.MeasureUnitLBL.Text))
            Click(ui, w.BeamCircularCHBX)
            WaitForReading(ui, 30)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub D15_EepromTableBehindThePassword()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ClickLater(ui, w.EEPROMBTN)
            ' The password dialog has three outcomes: a wrong entry shows WrongPW_LBL, a second
            ' code reveals EnableTempGraphCHBX with the dialog still open, and a third opens
            ' EEPROMForm.
            Dim pw = OpenForm(Of EEPROM_PW)(ui)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1234"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Assert.True(ui.Run(Function() pw.WrongPW_LBL.Visible AndAlso pw.Visible))
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1607"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Assert.True(ui.Run(Function() pw.EnableTempGraphCHBX.Visible AndAlso pw.Visible))
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Dim table = OpenForm(Of EEPROMForm)(ui)
            ' The grid is bound to a DataTable. The lookup maps column 0, the name, to column 2,
            ' the value with comma made point, so Single checks that each name appears once.
            Dim values = ui.Run(Function() DirectCast(table.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToLookup(Function(r) CStr(r(0)), Function(r) CStr(r(2)).Replace(",", ".")))
            ui.Run(Sub() table.Close())
            Assert.Equal("P-30    ", values("HEADN").Single())
            Assert.Equal("PM+ENERGIA", values("KEFUN").Single())
            ' The factors are shown rounded to one decimal: 0.96, 0.975, 1, 1.01 and 1.02 all show
            ' 1.0, and 1.06 shows 1.1.
            Assert.Equal({"1.0", "1.0", "1.0", "1.0", "1.0", "1.1"}, {"CFCO2", "CFERB", "CFYAG", "CFLD", "CFVIS", "CFEXC"}.Select(Function(k) values(k).Single()))
            ' The head keys include no CALDU, and the table has no such row.
            Assert.False(values.Contains("CALDU"))
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotToBmp()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            Dim file = Path.Combine(Folder, "shot.bmp")
            ClickLater(ui, w.ScreenShotBTN)
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() IO.File.Exists(file) AndAlso New FileInfo(file).Length > 0)
            ' A BMP file starts with the two ASCII bytes BM.
            Dim header = IO.File.ReadAllBytes(file).Take(2).ToArray()
            Assert.Equal("BM", Text.Encoding.ASCII.GetString(header))
        End Using
    End Sub

    <Fact> Public Sub D18_SettingsKeptForTheHeadAndRestored()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ui.Run(Sub() UiThread.TypeEnter(w.MulFactorTXT, "2"))
            Click(ui, w.TrendCHKBX)
            ' Tab 2 is selected last. The reopened window restores trend, tab and factor, and
            ' NumberForGraph reads 30 × 2 = 60.
            ui.Run(Sub() w.MainTabCTRL.SelectedIndex = 2)
        End Using
        Using ui = Open()
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.TrendCHKBX.Checked AndAlso w.MainTabCTRL.SelectedIndex = 2))
            Assert.Equal("Scale Factor = 2", ui.Run(Function() w.MulFactorLBL.Text))
            Dim g = ui.Find(Of NumberForGraph)("NumberForGraph")
            ui.WaitFor(Function() Math.Abs(Parse(g.NumValueLBL.Text) - 60) <= 0.05, 15000)
        End Using
    End Sub

    <Fact> Public Sub D19_BoardUnpluggedClosesTheWindow()
        Dim lost As String = Nothing
        ' lost is set by the handler that watch attaches before the window runs.
        Using ui = Open(watch:=Sub(f) AddHandler f.Device_Disconnected, Sub(s) lost = s)
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            Plug(Nothing)
            ' The sampler's thread shows the warning.
            Dim box As Form = Nothing
            Dim sw = Stopwatch.StartNew()
            ' The warning is looked for by caption among Application.OpenForms for up to 10 s.
            Do While box Is Nothing AndAlso sw.ElapsedMilliseconds < 10000
                box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "CRTICAL ERROR")
                Thread.Sleep(50)
            Loop
            Assert.NotNull(box)
            ' The warning is closed through Invoke on its own thread, after which the window
            ' closes itself.
            box.Invoke(New Action(Sub() box.Close()))
            WaitClosed(w)
            Assert.Equal(Serial, lost)
        End Using
    End Sub

    <Fact> Public Sub HeadRemovedRaisesHeadDisconnected()
        Dim removed As String = Nothing
        Using ui = Open(watch:=Sub(f) AddHandler f.Head_Disconnected, Sub(s) removed = s)
            Dim w = Window(ui)
            WaitForReading(ui, 30)
            ' HEAD=0 reports the head as removed while the board stays listed, and the window then
            ' closes, passing the board serial to Head_Disconnected.
            Plug(";HEAD=0")
            WaitClosed(w)
            Assert.Equal(Serial, removed)
        End Using
    End Sub
End Class
