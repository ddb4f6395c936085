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
    Inherits DevicesFolder

    ' A board of its own for each test: a board keeps its range while it stays plugged.
    Private ReadOnly Serial As String = "P2" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpperInvariant()
    ''' <summary>
    ''' Keys and values joined by semicolons. Several of them come back in the tests: the 3000 and
    ''' 300 full scales are D3's range captions, CF2940 is the 0.975 factor in D5, KDER2 and T3 are
    ''' table rows in D15, and POWER and TEMP give the 150 W reading and the 27.4°C shown in D1.
    ''' </summary>
    Private Const Head As String = "HEADN=W3000;SERNU=210417;KEFUN=6;EPROM=66;TERMI=1;VISCA=1;WSENS=0.02;JSENS=0.05;COTEB=0.008;CALDU=01/06/2026;FSSCH=3000;FSSCJ=300;PNOMW=3000;PMSEW=300;ENOMJ=300;EMSEJ=30;STHEJ=1;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=1;KDERP=0.1;HRAPP=1;KDERE=0;HRAPE=1;T1=1;T2=2;T3=3;KDER1=0.1;KDER2=0.2;KDER3=0.3;FSDAC=1;FSDAJ=1;L200=200;L266=266;L355=355;L532=532;L625=625;L700=700;L835=835;L925=925;L1064=1064;L1310=1310;L1480=1480;L1550=1550;L1625=1625;L2100=2100;L2940=2940;L10600=10600;CF200=1.080;CF266=1.060;CF355=1.040;CF532=1.020;CF625=1.010;CF700=1.005;CF835=1.000;CF925=1.000;CF1064=1.000;CF1310=0.995;CF1480=0.990;CF1550=0.990;CF1625=0.985;CF2100=0.980;CF2940=0.975;CF10600=0.960;WAVEL=1064;POWER=150;TEMP=27.4"

#Region "Helpers"

    ''' <summary>Plugs the board in with the head's keys (extra keys after them win), or unplugs it with Nothing.</summary>
    Private Sub Plug(extra As String)
        ' Nothing writes an empty file, which leaves no line for this serial and leads to D19's
        ' lost-communication message. Any string, even empty, writes the full line, so Plug("")
        ' brings back the plain head.
        File.WriteAllText(Devices, If(extra Is Nothing, "", "Plus2;" & Serial & ";" & Head & extra & Environment.NewLine))
        ' The stand-in looks at the file again once it is 200 ms older than its last look.
        Thread.Sleep(300)
    End Sub

    ''' <summary>
    ''' The line is written before the window exists, so the first poll already finds the board.
    ''' Every Open in one test uses the same Serial, which is how D3, D16 and D18 see what an
    ''' earlier window left behind.
    ''' </summary>
    Private Function Open(Optional extra As String = "") As UiThread
        Plug(extra)
        ' The factory builds the form on the UiThread's own thread. After that, each read or write
        ' of its controls in these tests goes through ui.Run or ui.WaitFor.
        Return New UiThread(Function()
                                Dim f As New Plus2FORM
                                f.DeviceSerial = Serial
                                f.DeviceNumber = 1
                                Return f
                            End Function, 60000)
    End Function

    ''' <summary>
    ''' ui.Form is cast back to Plus2FORM, so a factory returning any other form fails here with an
    ''' InvalidCastException.
    ''' </summary>
    Private Shared Function Window(ui As UiThread) As Plus2FORM
        Return DirectCast(ui.Form, Plus2FORM)
    End Function

    ''' <summary>As WindowHelpers.WaitForReading, within 0.5 unless a test says otherwise.</summary>
    Private Shared Sub WaitForReading(ui As UiThread, expected As Double, Optional tolerance As Double = 0.5, Optional timeoutMs As Integer = 15000)
        ' The defaults passed on are 0.5 in the displayed unit and 15 s, which leaves time for
        ' several polls after a Plug.
        WindowHelpers.WaitForReading(ui, expected, tolerance, timeoutMs)
    End Sub

#End Region

    ''' <summary>
    ''' Each Plug rewrites the whole line, so COOL=1 also drops the OVERLOAD=1 set before it, and
    ''' Plug("") drops every alarm key at once.
    ''' </summary>
    <Fact> Public Sub D1_LiveReadingWithUnitTemperatureAndAlarms()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            Dim n = Number(ui)
            Assert.Equal("W", ui.Run(Function() n.MeasureUnitLBL.Text))
            Assert.Contains("W3000", ui.Run(Function() w.Text))
            Dim thermo = ui.Find(Of Thermometer2)("Thermometer2")
            ' TEMP=27.4 appears with one decimal and the °C suffix.
            Assert.Equal("27.4°C", ui.Run(Function() thermo.Val_NumberLBL.Text))

            Plug(";OVERLOAD=1")
            ' Overload is seen only through the digits turning red.
            ui.WaitFor(Function() n.NumericValueLBL.ForeColor = Color.Red)
            Plug(";COOL=1")
            ui.WaitFor(Function() w.PanelCOOL.Visible)
            Dim stats = ui.Find(Of StatisticsCTRL)("StatisticsCTRL")
            ' The cool panel and the label text come together, so reading the text right after the
            ' panel wait is enough.
            Assert.Equal("COOL HEAD!!", ui.Run(Function() stats.OverflowLBL.Text))
            Plug(";OVERFLOW=1")
            ' OVERFLOW=1 replaces the cool text on the same label, so both alarms share it.
            ui.WaitFor(Function() stats.OverflowLBL.Text = "OVERFLOW ADC")
            Plug("")
            ' With no alarm key left, the label is hidden rather than emptied, and the reading
            ' returns to 150.
            ui.WaitFor(Function() Not stats.OverflowLBL.Visible)
            WaitForReading(ui, 150)
        End Using
    End Sub

    <Fact> Public Sub D2_EnergyShotsLatchedOneAfterAnother()
        ' POWER=0 keeps the power reading low enough for the switch to energy to be accepted; the
        ' refused test below shows it fails at 150 W. ENERGY=2.4 is the value each shot should
        ' latch.
        Using ui = Open(";POWER=0;ENERGY=2.4;PERIOD=5")
            Dim w = Window(ui)
            WaitForReading(ui, 0)
            Click(ui, w.EnergyCHBX)
            ' Mode 2 is energy; power stays 1 in the refused test, and KEFUN=8 opens in 3.
            Assert.Equal(2, ui.Run(Function() w.MeasureMode))
            Dim n = Number(ui)
            Assert.Equal("J", ui.Run(Function() n.MeasureUnitLBL.Text))
            ' Each shot's result is latched with the LED red, and stays shown once the LED is green
            ' again, waiting for the next shot.
            For shot = 1 To 3
                ' Each pass waits for both halves of one shot: the latched value with the LED red,
                ' then the LED leaving red. Without the second wait, the next pass could match the
                ' same shot again.
                ui.WaitFor(Function() Math.Abs(Parse(n.NumericValueLBL.Text) - 2.4) <= 0.05 AndAlso n.EnergyLed1.LedColor = Color.Red, 10000)
                ui.WaitFor(Function() n.EnergyLed1.LedColor <> Color.Red, 10000)
                ' A precision of 2 compares after rounding to two decimals, so the held value must
                ' still read 2.40 with the LED no longer red.
                Assert.Equal(2.4, ui.Run(Function() Parse(n.NumericValueLBL.Text)), 2)
            Next
        End Using
    End Sub

    <Fact> Public Sub D2_EnergyRefusedWhileThePowerReadsAboveTheThreshold()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ' The click is queued with ClickLater so the refusal box can be answered; AnswerDialog
            ' returns its text for comparison.
            ClickLater(ui, w.EnergyCHBX)
            Assert.Equal("ERROR: ZEROING necessary before switching to energy mode", ui.AnswerDialog(button:="OK"))
            ' After the refusal the form stays in power mode 1.
            Assert.Equal(1, ui.Run(Function() w.MeasureMode))
        End Using
    End Sub

    <Fact> Public Sub D2_FitResultLatched()
        ' KEFUN=8 opens straight in mode 3 with the power checkbox hidden. The fit result is
        ' checked like a shot: about 150 with the LED red, within up to 20 s.
        Using ui = Open(";KEFUN=8")
            Dim w = Window(ui)
            Assert.Equal(3, ui.Run(Function() w.MeasureMode))
            Assert.False(ui.Run(Function() w.PowerCHBX.Visible))
            Dim n = Number(ui)
            ui.WaitFor(Function() Math.Abs(Parse(n.NumericValueLBL.Text) - 150) <= 1 AndAlso n.EnergyLed1.LedColor = Color.Red, 20000)
        End Using
    End Sub

    <Fact> Public Sub D3_RangesX1X10X100AndAuto()
        Using ui = Open(";POWER=20")
            Dim w = Window(ui)
            ' A new board starts on x1.
            Assert.True(ui.Run(Function() w.Range1.Checked))
            Assert.Equal("0 - 3000 W", ui.Run(Function() w.Range1.Text))
            Assert.Equal("0 - 300 W", ui.Run(Function() w.Range100.Text))
            WaitForReading(ui, 20)
            Click(ui, w.Range10)
            Assert.Equal(10, ui.Run(Function() w.Gain))
            ' The tolerance narrows with the gain, from 0.5 at x1 to 0.2 at x10 and 0.05 at x100,
            ' so higher ranges must also read finer.
            WaitForReading(ui, 20, 0.2)
            Click(ui, w.Range100)
            Assert.Equal(100, ui.Run(Function() w.Gain))
            ' The range buttons are exclusive: checking x100 unchecks x10.
            Assert.False(ui.Run(Function() w.Range10.Checked))
            WaitForReading(ui, 20, 0.05)
            ' Auto: the board takes x100 while the count fits, x10 above.
            Click(ui, w.RangeAuto)
            ' Gain follows the board, so it is awaited rather than asserted after the auto click.
            ui.WaitFor(Function() w.Gain = 100)
            WaitForReading(ui, 20, 0.05)
            ' At 150 W the count no longer fits x100, so auto drops to x10 with no click.
            Plug(";POWER=150")
            ui.WaitFor(Function() w.Gain = 10)
            WaitForReading(ui, 150)
        End Using
    End Sub

    <Fact> Public Sub D3_AutoRangeKeptOnTheBoardIsShownAtOpen()
        Using ui = Open(";POWER=20")
            Dim w = Window(ui)
            ' Only auto is set. Disposing ui closes the window, while the board line stays in the
            ' file.
            Click(ui, w.RangeAuto)
        End Using
        ' The board stays plugged and keeps its range: the next window reads it back (code 5,
        ' auto at x100).
        Using ui = Open(";POWER=20")
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.RangeAuto.Checked))
            Assert.Equal(2, ui.Run(Function() w.SelectedGain))
            ' Gain comes from the board's reading, so it is awaited even though the auto button is
            ' already checked at open.
            ui.WaitFor(Function() w.Gain = 100)
            WaitForReading(ui, 20, 0.05)
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroTheAdc()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ClickLater(ui, w.ZeroADCBTN)
            ' The confirmation must be answered OK before zeroing starts.
            Assert.Equal("WARNING: Do you really want to reset ADC?", ui.AnswerDialog(button:="OK"))
            Dim started = Stopwatch.StartNew()
            Dim zeroing = OpenForm(ui, "ZeroingForm")
            ' The notice stays until the board's zero-done bit is back (1 s), then shows it is done
            ' for 1 s and hides.
            ui.WaitFor(Function() Not zeroing.Visible, 15000)
            ' The 2000 ms floor is the two 1 s stages added together, counted from the OK.
            Assert.True(started.ElapsedMilliseconds >= 2000)
            WaitForReading(ui, 150)
        End Using
    End Sub

    <Fact> Public Sub D5_WavelengthFromTheHeadsTable()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ' WAVEL=1064 shows with nm appended and no space.
            Assert.Equal("1064nm", ui.Run(Function() w.LambdaLBL.Text))
            ClickLater(ui, w.SelectLambdaBTN)
            Dim edit = CType(OpenForm(ui, "LambdaEdit"), LambdaEdit)
            ' Rows past the interpolation block (2100 nm) are the fixed buttons.
            Assert.Equal("2940", ui.Run(Function() edit.FixedLambdaBTN1.Text))
            Click(ui, edit.FixedLambdaBTN1)
            Assert.Equal("2940nm", ui.Run(Function() w.LambdaLBL.Text))
            ' At 2940 nm CF2940=0.975 applies: 150 × 0.975 = 146.25, within 0.3. At 1064 nm
            ' CF1064=1.000 left the reading at 150.
            WaitForReading(ui, 150 * 0.975, 0.3)
        End Using
    End Sub

    <Fact> Public Sub D1_D5_PhotodiodeHeadReadsItsPower()
        ' PD head: mW, sensitivities PDS000.. every 100 nm from 400 to 1100 nm (x 1000); the laser is at 800 nm.
        Using ui = Open(";HEADN=PD300;KEFUN=9;POWER=0.0123;WAVEL=800;PDLIN=400;PDLFI=1100;PDLST=100;PDS000=200;PDS001=350;PDS002=500;PDS003=650;PDS004=800;PDS005=900;PDS006=950;PDS007=700")
            Dim w = Window(ui)
            Assert.Equal("mW", ui.Run(Function() Number(ui).MeasureUnitLBL.Text))
            ClickLater(ui, w.SelectLambdaBTN)
            Dim edit = CType(OpenForm(ui, "LambdaEdit"), LambdaEdit)
            ' The second user row must be unlocked for editing, typed with Enter, then chosen with
            ' its own button.
            Click(ui, edit.EditUserLambdaBTN2)
            ui.Run(Sub() UiThread.TypeEnter(edit.UserLambdaTXT2, "800"))
            Click(ui, edit.UserLambdaBTN2)
            Assert.Equal("800nm", ui.Run(Function() w.LambdaLBL.Text))
            ' POWER=0.0123 is expected to show as 12.3 in mW.
            WaitForReading(ui, 12.3, 0.1)
        End Using
    End Sub

    <Fact> Public Sub D6_D7_OffsetAndProcessLimits()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ' Checking the offset takes the present reading as zero: the display drops to 0 while
            ' the input stays 150, and unchecking restores 150.
            ui.Run(Sub() w.OffSetCHKBX.Checked = True)
            Dim n = Number(ui)
            Assert.True(ui.Run(Function() n.OffSetValLBL.Visible))
            WaitForReading(ui, 0, 0.5)
            ui.Run(Sub() w.OffSetCHKBX.Checked = False)
            WaitForReading(ui, 150)

            ' Both limits are filled in the same UI call before the checkbox is checked, so the
            ' checkbox sees both values.
            ui.Run(Sub()
                       w.LimitsMaxTXT.Text = "100"
                       w.LimitsMINTXT.Text = "50"
                       w.SetLimitsCHBX.Checked = True
                   End Sub)
            Assert.True(ui.Run(Function() n.ProcessMaxLine.Visible))
        End Using
    End Sub

    <Fact> Public Sub D8_StatisticsSavedToFile()
        ' Folder outlives the window, so the file can be read after the Using block ends.
        Dim target = Path.Combine(Folder, "stat.txt")
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ui.Run(Sub()
                       w.StatSecTXT.Text = "2"
                       w.StatModeCMB.SelectedIndex = 1
                   End Sub)
            Dim stats = ui.Find(Of StatisticsCTRL)("StatisticsCTRL")
            ui.WaitFor(Function() Math.Abs(Parse(stats.AverageLBL.Text) - 150) <= 1, 15000)
            ClickLater(ui, w.StatSaveBTN)
            ui.AnswerDialog(fileName:=target)
            ' The caption switches to STOP only once a file name has been accepted and saving is
            ' running.
            ui.WaitFor(Function() w.StatSaveBTN.Text = "STOP")
            Click(ui, w.ResetStatBTN)
            ' Statistics are reset while saving, and the average must climb back to 150 before the
            ' stop, so rows come after the reset.
            ui.WaitFor(Function() Math.Abs(Parse(stats.AverageLBL.Text) - 150) <= 1, 15000)
            Click(ui, w.StatSaveBTN)
            Assert.Equal("SAVE...", ui.Run(Function() w.StatSaveBTN.Text))
        End Using
        Dim saved = Lines(target)
        ' Only the second and third lines are checked: the head name, then a header holding the
        ' average power column.
        Assert.StartsWith("W3000", saved(1))
        Assert.Contains("Pavg (W)", saved(2))
    End Sub

    <Fact> Public Sub D9_DataLogWrittenAndViewed()
        Dim target = Path.Combine(Folder, "log.txt")
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ui.Run(Sub()
                       w.LogHoursTXT.Text = "00"
                       w.LogMinutesTXT.Text = "00"
                       ' Logging every 0.5 s gives about 6 rows over the 3 s sleep below.
                       w.LogSecondsTXT.Text = "0.5"
                   End Sub)
            ClickLater(ui, w.SaveLogBTN)
            ui.AnswerDialog(fileName:=target)
            ui.WaitFor(Function() w.SaveLogBTN.Text = "STOP")
            ' Rows are buffered until the log stops: about 6 rows in 3 s.
            Thread.Sleep(3000)
            Click(ui, w.SaveLogBTN)
            ' That is 3 leading lines plus 4 to 8 rows, bounds included, around the expected 6.
            Assert.InRange(Lines(target).Length, 3 + 4, 3 + 8)
            Assert.Equal("SAVE...", ui.Run(Function() w.SaveLogBTN.Text))
            ClickLater(ui, w.LoadLoggedDataBTN)
            ui.AnswerDialog(fileName:=target)
            ' Loading reads the same file back through an open dialog into LoadDataLogForm, which
            ' is closed directly.
            Dim viewer = OpenForm(ui, "LoadDataLogForm")
            ui.Run(Sub() viewer.Close())
        End Using
        ' Checked after the Using block, so the window has closed by then.
        Assert.Contains(Lines(target), Function(l) l.Contains("150"))
    End Sub

    ''' <summary>Steps the power from 70.12 to 90 W and back; returns how long the reading took to climb from the old value to the new one.</summary>
    Private Function RiseTime(ui As UiThread) As Double
        Dim n = Number(ui)
        ' Plug sleeps 300 ms, so it runs on another task while this thread watches the climb from
        ' the very first change.
        Dim plugging = Task.Run(Sub() Plug(";POWER=90"))
        ' Timing starts once the reading passes 70.5, not at the file write, so the poll delay is
        ' left out.
        ui.WaitFor(Function() Parse(n.NumericValueLBL.Text) > 70.5, 15000)
        Dim rise = Stopwatch.StartNew()
        ' It stops at 89.5, within 0.5 of 90.
        ui.WaitFor(Function() Parse(n.NumericValueLBL.Text) >= 89.5, 15000)
        rise.Stop()
        ' The write must be finished before the next Plug, or the two file writes could overlap.
        plugging.Wait()
        Plug(";POWER=70.12")
        ' Back at 70.12, so the second measurement starts from the same value as the first.
        WaitForReading(ui, 70.12, 0.1)
        Return rise.Elapsed.TotalSeconds
    End Function

    <Fact> Public Sub D10_D11_ResponseAndDecimals()
        Using ui = Open(";POWER=70.12")
            Dim w = Window(ui)
            WaitForReading(ui, 70.12, 0.1)
            ' Natural and accelerated are timed over the same 70.12-to-90 step, which makes the
            ' two times comparable.
            Click(ui, w.AccNaturalCHBX)
            Assert.Equal("Response Time: NATURAL", ui.Run(Function() w.AccStatusLBL.Text))
            Dim natural = RiseTime(ui)
            Click(ui, w.AccAccCHBX)
            Assert.Equal("Response Time: ACCELERATED", ui.Run(Function() w.AccStatusLBL.Text))
            Dim accelerated = RiseTime(ui)
            Assert.True(accelerated < natural, "accelerated " & accelerated & " s, natural " & natural & " s")
            Assert.Equal("#0.0", ui.Run(Function() w.Decimals))
            Click(ui, w.MoreDecimalsBTN)
            Assert.Equal("#0.00", ui.Run(Function() w.Decimals))
            Dim n = Number(ui)
            ' With "#0.00", two digits follow the separator: "70.12" has length 5 and its point at
            ' index 2, and 5 − 2 = 3. Both "." and "," are accepted so the check works in any
            ' culture.
            ui.WaitFor(Function() n.NumericValueLBL.Text.Length - n.NumericValueLBL.Text.IndexOfAny({"."c, ","c}) = 3)
            Click(ui, w.LessDecimalBTN)
            Assert.Equal("#0.0", ui.Run(Function() w.Decimals))
        End Using
    End Sub

    <Fact> Public Sub D12_D13_D14_AveragingFactorAndBeamArea()
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ui.Run(Sub() UiThread.TypeEnter(w.AverageTXT, "1"))
            ' A 1 s average leaves a steady 150 unchanged.
            Assert.Equal("Average: 1 s", ui.Run(Function() w.AverageLBL.Text))
            WaitForReading(ui, 150)

            ui.Run(Sub() UiThread.TypeEnter(w.MulFactorTXT, "2"))
            Assert.Equal("Scale Factor = 2", ui.Run(Function() w.MulFactorLBL.Text))
            ' A scale factor of 2 doubles 150 to 300.
            WaitForReading(ui, 300)
            ' Set back to 1 so the beam-area reading below is not doubled.
            ui.Run(Sub() UiThread.TypeEnter(w.MulFactorTXT, "1"))

            ' A 10 mm circle is 0.7854 cm2.
            ui.Run(Sub()
                       w.BeamCircDiamTXT.Text = "10"
                       w.BeamCircularCHBX.Checked = True
                   End Sub)
            Dim n = Number(ui)
            ' The unit label breaks across two lines, so vbCrLf is removed before comparing.
            Assert.Equal("W/cm2", ui.Run(Function() n.MeasureUnitLBL.Text.Replace(vbCrLf, "")))
            ' 150 / 0.7854 ≈ 190.99 W/cm2.
            WaitForReading(ui, 150 / 0.7854, 0.5)
        End Using
    End Sub

    <Fact> Public Sub D15_EepromTableBehindThePassword()
        Using ui = Open()
            Dim w = Window(ui)
            ClickLater(ui, w.EEPROMBTN)
            Dim pw = CType(OpenForm(ui, "EEPROM_PW"), EEPROM_PW)
            ' Waiting for Modal makes sure the dialog's loop is running before OK is clicked.
            ui.WaitFor(Function() pw.Modal)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Dim table = CType(OpenForm(ui, "EEPROMForm"), EEPROMForm)
            ' Closed only once its modal loop runs.
            ui.WaitFor(Function() table.Modal)
            Dim rows As New Dictionary(Of String, String)
            ui.Run(Sub()
                       ' The grid's blank new row is skipped, and each PARAMETRO cell is mapped to
                       ' its VALORE cell.
                       For Each r In table.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(x) Not x.IsNewRow)
                           rows(CStr(r.Cells("PARAMETRO").Value)) = CStr(r.Cells("VALORE").Value)
                       Next
                   End Sub)
            ' The name is trimmed, since its cell may carry padding.
            Assert.Equal("W3000", rows("HEADN").Trim())
            ' KEFUN=6 is shown by its function name, not its number, and numeric values keep three
            ' decimals: 0.2 becomes "0.200" and 3 becomes "3.000".
            Assert.Equal("PM New + ENERGIA Single Shot", rows("KEFUN"))
            Assert.Equal("0.200", rows("KDER2"))
            Assert.Equal("3.000", rows("T3"))
            ui.Run(Sub() table.Close())
        End Using
    End Sub

    <Fact> Public Sub D15_WrongPasswordRefused()
        Using ui = Open()
            Dim w = Window(ui)
            ClickLater(ui, w.EEPROMBTN)
            Dim pw = CType(OpenForm(ui, "EEPROM_PW"), EEPROM_PW)
            ui.WaitFor(Function() pw.Modal)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1234"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            ' A wrong code leaves the dialog open with the warning label shown.
            Assert.True(ui.Run(Function() pw.WrongPW_LBL.Visible))
            ui.Run(Sub() pw.EXIT_BTN.PerformClick())
            ui.WaitFor(Function() Not pw.Visible)
            ' After EXIT, no visible EEPROMForm may be among the application's open forms.
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Name = "EEPROMForm" AndAlso f.Visible)
        End Using
    End Sub

    <Fact> Public Sub D16_CalibrationDueWithDontRemindMe()
        Using ui = Open(";CALDU=01/03/2020")
            Dim w = Window(ui)
            ' The due caption is one year after CALDU, with the day read first.
            Assert.Equal("March 01, 2021", ui.Run(Function() w.CalDueLBL.Text))
            ' That date has passed, so the expired label shows until the box is checked.
            Assert.True(ui.Run(Function() w.CalDueExpiredLBL.Visible))
            ui.Run(Sub() w.CalDueCHBX.Checked = True)
            Assert.False(ui.Run(Function() w.CalDueExpiredLBL.Visible))
        End Using
        ' Kept for this head: the warning stays hidden next time.
        Using ui = Open(";CALDU=01/03/2020")
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.CalDueCHBX.Checked))
            Assert.False(ui.Run(Function() w.CalDueExpiredLBL.Visible))
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotToBmp()
        Dim target = Path.Combine(Folder, "shot.bmp")
        Using ui = Open()
            Dim w = Window(ui)
            WaitForReading(ui, 150)
            ClickLater(ui, w.ScreenShotBTN)
            ui.AnswerDialog(fileName:=target)
            ui.WaitFor(Function() File.Exists(target))
        End Using
        Using image As New Bitmap(target)
            Assert.True(image.Width > 100)
        End Using
    End Sub

    <Fact> Public Sub D18_SettingsKeptPerHeadSerial()
        Using ui = Open()
            Dim w = Window(ui)
            ' Both settings are changed and then the window is closed; the next Open, with the
            ' same board and head serial, must bring them back.
            Click(ui, w.AccNaturalCHBX)
            ui.Run(Sub() UiThread.TypeEnter(w.MulFactorTXT, "3"))
        End Using
        Using ui = Open()
            Dim w = Window(ui)
            Assert.True(ui.Run(Function() w.AccNaturalCHBX.Checked))
            Assert.Equal("Response Time: NATURAL", ui.Run(Function() w.AccStatusLBL.Text))
            Assert.Equal("Scale Factor = 3", ui.Run(Function() w.MulFactorLBL.Text))
        End Using
        ' Another head on the same board starts from the defaults.
        Using ui = Open(";SERNU=999999")
            Dim w = Window(ui)
            Assert.Equal("Scale Factor = 1", ui.Run(Function() w.MulFactorLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub D19_BoardUnpluggedClosesTheWindow()
        Using ui = Open()
            Dim w = Window(ui)
            Dim lost As String = Nothing
            ' The handler is added on the UI thread and records the serial the event passes.
            ui.Run(Sub() AddHandler w.Device_Disconnected, Sub(s) lost = s)
            WaitForReading(ui, 150)
            Plug(Nothing)
            ' The message is compared exactly as the form shows it.
            Assert.Equal("CRTICAL ERROR: WARNING! Communication with device lost!", ui.AnswerDialog(button:="OK"))
            ' Either a disposed or a hidden form counts as closed.
            ui.WaitFor(Function() w.IsDisposed OrElse Not w.Visible, 15000)
            Assert.Equal(Serial, lost)
        End Using
    End Sub

    <Fact> Public Sub HeadRemovedRaisesHeadDisconnectedAndCloses()
        Using ui = Open()
            Dim w = Window(ui)
            Dim removed As String = Nothing
            Dim lost As String = Nothing
            ui.Run(Sub()
                       AddHandler w.Head_Disconnected, Sub(s) removed = s
                       AddHandler w.Device_Disconnected, Sub(s) lost = s
                   End Sub)
            WaitForReading(ui, 150)
            ' With the board still present and HEAD=0, only Head_Disconnected is raised; lost
            ' staying Nothing shows that Device_Disconnected was not.
            Plug(";HEAD=0")
            ui.WaitFor(Function() w.IsDisposed OrElse Not w.Visible, 15000)
            Assert.Equal(Serial, removed)
            Assert.Null(lost)
        End Using
    End Sub

End Class
