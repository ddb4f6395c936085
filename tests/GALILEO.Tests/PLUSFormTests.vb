Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>The PLUS ("USB &lt;-&gt; Serial") window against the simulated PLUS, opened as the program
''' opens it: MainWindow (the /mdi start) finds the board and its Miniature opens the window as an
''' MDI child, maximized as the only sensor. Jobs D1-D4, D6-D9, D11-D15, D17-D19 (JOBS.md).</summary>
Public Class PLUSFormTests
    Inherits DevicesFolder

    ''' <summary>
    ''' The one devices-file line for a PLUS: a board name and serial, then semicolon-separated
    ''' KEY=VALUE pairs that Plug rewrites per test. POWER=45 and ENERGY=12 are the readings the
    ''' tests wait for (45 W, 12 J); HEADN and SERNU come back in the log header and the EEPROM
    ''' table.
    ''' </summary>
    Private Const PlusLine As String = "USB <-> Serial;PLS00042;HEADN=W200;SERNU=180042;KEFUN=3;TERMI=1;VISCA=0;WSENS=0.1;JSENS=0.2;FSSCH=200;FSSCJ=50;PNOMW=200;PMSEW=20;ENOMJ=50;EMSEJ=5;STHEJ=250;STHFW=5;HOFTE=2;HOFTF=2;WTFIT=1;MTFIT=2;FSADJ=1;LAMBDA=04;POWER=45;ENERGY=12;TEMP=28.0"

    Public Sub New()
        ' Each test starts from the plain line; a test that needs other keys calls Plug again
        ' before OpenPlus, as the FIT and alarm tests do.
        Plug()
    End Sub

    ''' <summary>Writes the devices file with the PLUS line, its keys changed or added as given
    ''' (KEY=VALUE); Nothing unplugs it.</summary>
    Private Sub Plug(ParamArray keys As String())
        ' Each call starts again from the constant, so keys set by an earlier Plug are dropped:
        ' Plug() with no arguments restores the plain line, which is how MODE=ENERGY and COOL=1
        ' are undone.
        Dim line = PlusLine
        ' Plug(Nothing) passes no array at all and writes a file holding only a line feed, which
        ' unplugs the board. Plug() passes an empty array and writes the plain line.
        If keys Is Nothing Then
            line = ""
        Else
            For Each kv In keys
                ' The key name is the text before the first "=": for "POWER=50" it is "POWER".
                Dim name = kv.Split("="c)(0)
                ' The pattern includes the leading ";", so the name must start a pair: a name such
                ' as NERGY does not match inside ";ENERGY=12".
                Dim found = Text.RegularExpressions.Regex.Match(line, ";" & name & "=[^;]*")
                ' For POWER=50 the match ";POWER=45" is replaced in place by ";POWER=50".
                ' MODE=ENERGY finds no ";MODE=" and is appended at the end of the line.
                line = If(found.Success, line.Replace(found.Value, ";" & kv), line & ";" & kv)
            Next
        End If
        ' The file is rewritten whole each time; OpenPlus holds off 150 ms before the scan so that
        ' the new file is taken.
        IO.File.WriteAllText(Devices, line & vbLf)
    End Sub

    ''' <summary>Starts MainWindow as the /mdi start does, on the first UI thread as the program's
    ''' start form; its scan makes the Miniature, which opens the window. Returns once Run has run.</summary>
    Private Function OpenPlus() As UiThread
        ' The stand-in takes a devices file once it is 100 ms old.
        Thread.Sleep(150)
        ' onFirstThread starts MainWindow on the first UI thread, as the program's start form. Its
        ' scan reads the file the constructor or Plug wrote.
        Dim ui As New UiThread(Function() Global.GALILEO.My.MyProject.Forms.MainWindow, onFirstThread:=True)
        ' Run ends by showing the scale factor.
        ui.WaitFor(Function() CType(ui.Form, MainWindow).MdiChildren.OfType(Of PLUSForm)().Any(Function(f) f.MulFactorLBL.Text.StartsWith("Scale Factor =")), 60000)
        ' Returned only after the window has shown its scale factor, so a test may read and click
        ' the window at once. WaitFor gives up after 60 s.
        Return ui
    End Function

    ''' <summary>The shell's PLUS window.</summary>
    Private Shared Function Plus(ui As UiThread) As PLUSForm
        ' Looked up anew on every call, on the UI thread. Single throws if the shell holds no PLUS
        ' window or more than one, so it is not called after CloseWindow.
        Return ui.Run(Function() CType(ui.Form, MainWindow).MdiChildren.OfType(Of PLUSForm)().Single())
    End Function

    ''' <summary>A private part of the window (its display controls are private fields).</summary>
    Private Shared Function Part(Of T)(ui As UiThread, name As String) As T
        ' The field is found by its exact name. A name PLUSForm lacks makes GetField return
        ' Nothing, and the GetValue call on it throws.
        Return CType(GetType(PLUSForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Plus(ui)), T)
    End Function

    Private Shared Function Shown(ui As UiThread) As String
        ' The reading as the number display prints it, decimals included: "45", or "45.0" after
        ' one more decimal.
        Return ui.Run(Function() Number(ui).NumericValueLBL.Text)
    End Function

    ''' <summary>Closes the window as its close box does and waits until it is gone; Using then
    ''' closes the shell.</summary>
    Private Shared Sub CloseWindow(ui As UiThread)
        ' The window is taken before it closes; once it is disposed, Plus would no longer find it.
        Dim f = Plus(ui)
        ' First the acquisition tick is stopped, twice, since a running energy or FIT tick (up to
        ' 2 s) restarts it; a close from inside a tick leaves it restarted on the closed window.
        For i = 1 To 2
            ui.Run(Sub() f.TimerAcquisition.Enabled = False)
            ' With MeasureMode 1 the wait is 300 ms; in any other mode it is 2.2 s, longer than
            ' the tick of up to 2 s named above.
            Thread.Sleep(If(f.MeasureMode = 1, 300, 2200))
        Next
        ' BeginInvoke queues the close without waiting on it; WaitFor then polls until the form is
        ' disposed.
        ui.Form.BeginInvoke(New Action(Sub() f.Close()))
        ui.WaitFor(Function() f.IsDisposed)
    End Sub

    ''' <summary>Saves to a new file: the Save click opens the dialog's own "create the file?" question.</summary>
    Private Shared Sub SaveAsNewFile(ui As UiThread, file As String)
        ' The save dialog gets the file name. Because the file does not exist yet, its Save click
        ' leads to a second modal box.
        ui.AnswerDialog(file, clickLater:=True)
        ' Two visible modal forms means the question stands over the dialog. The InvokeRequired
        ' test keeps only forms owned by the thread the check runs on.
        ui.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Count(Function(f) f.Modal AndAlso f.Visible AndAlso Not f.InvokeRequired) > 1)
        ' OK answers the "create the file?" question, and only then is the file written.
        ui.AnswerDialog(button:="OK")
    End Sub

    <Fact> Public Sub D1_MeasuresLive_NumberTrendNeedleUnitTemperature()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            Dim number = WindowHelpers.Number(ui)
            Assert.True(ui.Run(Function() number.Visible AndAlso number.MeasureUnitLBL.Text = "W"))
            Assert.Equal("YAG", ui.Run(Function() Plus(ui).LambdaLBL.Text))
            ' The thermometer comes to show TEMP=28.0 from the devices line.
            ui.WaitFor(Function() Part(Of Thermometer2)(ui, "Thermo2").Value = 28.0)
            ' Trend graph: points come in.
            Click(ui, Plus(ui).TrendCHKBX)
            Dim trend = Part(Of Graph)(ui, "TrendGraph")
            ' More than two points shows that the trend keeps adding readings over time, not just
            ' one drawn point.
            ui.WaitFor(Function() trend.Visible AndAlso trend.Chart1.Series("SerieDati").Points.Count > 2)
            Assert.Equal(45.0, ui.Run(Function() trend.Chart1.Series("SerieDati").Points.Last().YValues(0)))
            ' Needle.
            Click(ui, Plus(ui).NeedleCHKBX)
            Dim needle = Part(Of NeedleGraph)(ui, "NeedleGraph1")
            ' Checking the needle hides the trend graph, so both conditions are awaited together.
            ui.WaitFor(Function() needle.Visible AndAlso Not trend.Visible)
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D2_EnergyShotIsMeasuredAndLatchedWithRedLed_PowerComesBack()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            Dim number = WindowHelpers.Number(ui)
            ' KEFUN 3: power and energy offered, no FIT.
            Assert.True(ui.Run(Function() Plus(ui).EnergyCHBX.Visible AndAlso Not Plus(ui).FitCHBX.Visible))
            ' The program never tells the PLUS its mode: the user sets the meter to energy on its
            ' front panel (its MODE key), then the window.
            Plug("MODE=ENERGY")
            Click(ui, Plus(ui).EnergyCHBX)
            Assert.Equal("J", ui.Run(Function() number.MeasureUnitLBL.Text))
            ' The instrument runs the shot: the result (ENERGY=12 J) is shown once it is over.
            ui.WaitFor(Function() Shown(ui) = "12" AndAlso number.EnergyLed1.LedColor = Color.Red, 15000)
            Dim chart = Part(Of EnergyFitGraph)(ui, "EnergyFitChart")
            ' The first series that holds points carries the shot; its last value is ENERGY=12.
            Assert.Equal(12.0, ui.Run(Function() chart.Chart1.Series.Cast(Of Series).First(Function(x) x.Points.Count > 0).Points.Last().YValues(0)))
            ' Plug() drops MODE=ENERGY, so after the Power click the reading goes back to 45 W.
            Plug()
            Click(ui, Plus(ui).PowerCHBX)
            ui.WaitFor(Function() Shown(ui) = "45" AndAlso number.MeasureUnitLBL.Text = "W")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D2_FitHeadStartsInFitAndShowsThePowerOfTheShot()
        ' KEFUN=4 replaces the line's KEFUN=3 before the window opens. With it the window starts
        ' in FIT and hides the Power box.
        Plug("KEFUN=4")
        Using ui = OpenPlus()
            Assert.True(ui.Run(Function() Plus(ui).FitCHBX.Checked AndAlso Plus(ui).EnergyCHBX.Visible AndAlso Not Plus(ui).PowerCHBX.Visible))
            Dim number = WindowHelpers.Number(ui)
            ui.WaitFor(Function() Shown(ui) = "45" AndAlso number.EnergyLed1.LedColor = Color.Red, 15000)
            ' During FIT the unit stays W while the shot is latched.
            Assert.Equal("W", ui.Run(Function() number.MeasureUnitLBL.Text))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D3_TheOneRangeIsTheHeadsNominalPower()
        Using ui = OpenPlus()
            ' The range label and the trend graph's value at index 1 both give 200 for this head.
            ui.WaitFor(Function() Plus(ui).Range1.Text = "0 - 200 W")
            Assert.Equal(200.0, ui.Run(Function() Part(Of Graph)(ui, "TrendGraph")(1)))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D4_ZeroAdcShowsTheNoticeThenDoneAndClearsTheOffset()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ' The offset is turned on first so that the test can see the zeroing turn it off.
            ui.Run(Sub() Plus(ui).OffSetCHKBX.Checked = True)
            ClickLater(ui, Plus(ui).ZeroADCBTN)
            ' AnswerDialog returns the box's text, so the confirmation wording is checked as it is
            ' answered.
            Assert.Equal("WARNING: Do you really want to reset ADC?", ui.AnswerDialog(button:="OK"))
            WatchZeroing(ui)
            Assert.False(ui.Run(Function() Plus(ui).OffSetCHKBX.Checked))
            WaitForReading(ui, 45)
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D1_AlarmsCoolHeadAndOverflow()
        Plug("COOL=1")
        Using ui = OpenPlus()
            Dim stat = Part(Of StatisticsCTRL)(ui, "StatisticsCTRL1")
            ' While the head is too hot, the statistics control shows the alarm and the number
            ' shows dashes instead of a value.
            ui.WaitFor(Function() stat.OverflowLBL.Visible AndAlso stat.OverflowLBL.Text = "COOL HEAD!!" AndAlso Shown(ui) = "-----")
            Plug()
            ' Plug() clears COOL, and the plain reading comes back.
            ui.WaitFor(Function() Not stat.OverflowLBL.Visible AndAlso Shown(ui) = "45")
            Plug("OVERFLOW=1")
            ui.WaitFor(Function() stat.OverflowLBL.Visible AndAlso Shown(ui) = "-----")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D6_OffsetFromTheCurrentReading()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ui.Run(Sub() Plus(ui).OffSetCHKBX.Checked = True)
            Assert.True(ui.Run(Function() WindowHelpers.Number(ui).OffsetLBL.Visible))
            ' The offset is the reading at the moment the box is checked, 45, so the display drops
            ' to 0. With POWER=50 it shows 50 − 45 = 5.
            WaitForReading(ui, 0)
            Plug("POWER=50")
            WaitForReading(ui, 5)
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D7_ProcessLimitsMarkersAndAlarmColour()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            Dim number = WindowHelpers.Number(ui)
            ui.Run(Sub()
                       Plus(ui).LimitsMaxTXT.Text = "40"
                       Plus(ui).LimitsMINTXT.Text = "10"
                       ' The limits typed into the boxes are taken when the box is checked: 45
                       ' lies above the maximum of 40, so the slide turns red.
                       Plus(ui).SetLimitsCHBX.Checked = True
                   End Sub)
            Assert.True(ui.Run(Function() number.ProcessMaxLine.Visible AndAlso number.ProcessMinLine.Visible))
            ui.WaitFor(Function() number.NumericSlide.ProgressBarColor = Color.Red)
            ' TypeEnter commits the new maximum with Enter. At 50, the reading of 45 lies inside
            ' 10–50 and the colour goes back to DodgerBlue.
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
                       ' "Continuos" must match the combo item's text exactly as the item is
                       ' spelled.
                       Plus(ui).StatModeCMB.SelectedItem = "Continuos"
                   End Sub)
            ' Max and min both at 45 with more than one sample shows that the statistics run over
            ' several readings.
            ui.WaitFor(Function() stat.MaxLBL.Text = "45" AndAlso stat.MinLBL.Text = "45" AndAlso Val(stat.SamplesLBL.Text) > 1)
            ui.Run(Sub() Plus(ui).ResetStatBTN.PerformClick())
            ' Reset shows dashes at once, with no wait for a new reading.
            Assert.Equal("-----", ui.Run(Function() stat.MaxLBL.Text))
            ClickLater(ui, Plus(ui).StatSaveBTN)
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() Plus(ui).StatSaveBTN.Text = "STOP")
            ' 4.5 s covers more than two 2 s statistics periods, so the file gets at least one
            ' data row.
            Thread.Sleep(4500)
            ui.Run(Sub() Plus(ui).StatSaveBTN.PerformClick())
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Contains(lines, Function(l) l.StartsWith("Date" & vbTab & "Time" & vbTab & "Pmax (W)"))
            ' The third column is Pmax; at least one row holds 45.
            Assert.Contains(lines, Function(l) l.Split(ControlChars.Tab).Length > 4 AndAlso l.Split(ControlChars.Tab)(2) = "45")
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D9_LogToFileThenViewIt()
        Dim file = IO.Path.Combine(Folder, "log.txt")
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ui.Run(Sub()
                       Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).StatLogTab
                       ' With a 0.5 s interval, the 2 s below give about four rows; the check asks
                       ' for at least two.
                       UiThread.TypeEnter(Plus(ui).LogSecondsTXT, "0.5")
                   End Sub)
            ClickLater(ui, Plus(ui).SaveLogBTN)
            ui.AnswerDialog(fileName:=file)
            ui.WaitFor(Function() Plus(ui).SaveLogBTN.Text = "STOP" AndAlso Plus(ui).LogSavingLBL.Visible)
            Thread.Sleep(2000)
            ui.Run(Sub() Plus(ui).SaveLogBTN.PerformClick())
            Assert.Equal("SAVE...", ui.Run(Function() Plus(ui).SaveLogBTN.Text))
            Dim lines = IO.File.ReadAllLines(file)
            ' The second line holds head, serial and wavelength name under the header line, the
            ' layout the log viewer reads back.
            Assert.Equal("W200" & vbTab & "180042" & vbTab & "YAG", lines(1).Trim())
            Assert.True(lines.Count(Function(l) l.Split(ControlChars.Tab).Length > 2 AndAlso l.Split(ControlChars.Tab)(2) = "45") >= 2)
            ' View it.
            ClickLater(ui, Plus(ui).LoadLoggedDataBTN)
            ui.AnswerDialog(fileName:=file)
            Dim viewer = OpenForm(Of LoadDataLogForm)(ui)
            ui.Run(Sub() viewer.Close())
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D11_MoreAndFewerDecimals()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ui.Run(Sub()
                       Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).AdvancedTab
                       Plus(ui).MoreDecimalsBTN.PerformClick()
                   End Sub)
            ' Each More click adds one decimal: 45 → 45.0 → 45.00; Less removes one again.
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
            WaitForReading(ui, 45)
            ui.Run(Sub() UiThread.TypeEnter(Plus(ui).AverageTXT, "1"))
            ' The label confirms the averaging time as typed, in seconds.
            Assert.True(ui.Run(Function() Plus(ui).AverageLBL.Visible AndAlso Plus(ui).AverageLBL.Text = "Average: 1 s"))
            Plug("POWER=55")
            ' Averages of 45 and 55 first, then 55.
            WaitForReading(ui, 55)
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D13_MultiplyFactor()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ui.Run(Sub() UiThread.TypeEnter(Plus(ui).MulFactorTXT, "2"))
            ' The factor multiplies the reading: 45 × 2 = 90.
            WaitForReading(ui, 90)
            Assert.Equal("Scale Factor = 2", ui.Run(Function() Plus(ui).MulFactorLBL.Text))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D14_BeamAreaOnGivesWattsPerSquareCentimetre_OffGivesWattsAgain()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ' The unit label can run over two lines; line breaks are removed so that "W/cm2"
            ' compares as one string.
            Dim unit = Function() ui.Run(Function() WindowHelpers.Number(ui).MeasureUnitLBL.Text.Replace(vbCrLf, ""))
            Click(ui, Plus(ui).BeamCircularCHBX)
            ui.Run(Sub() Plus(ui).BeamCircDiamTXT.Text = "20")
            ' A diameter of 20 gives a radius of 1 cm, so the area is π·1² = 3.1416 cm².
            Assert.Equal("3.1416", ui.Run(Function() Plus(ui).BeamAreaTXT.Text))
            ' 45 W over pi cm2.
            WaitForReading(ui, 14)
            Assert.Equal("W/cm2", unit())
            Click(ui, Plus(ui).BeamCircularCHBX)
            ' Unchecking the beam box brings back the plain 45 W.
            WaitForReading(ui, 45)
            Assert.Equal("W", unit())
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D15_EepromTableBehindThePassword()
        Using ui = OpenPlus()
            ui.Run(Sub() Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).ExtrasTab)
            ClickLater(ui, Plus(ui).EEPROMBTN)
            Dim pw = OpenForm(Of EEPROM_PW)(ui)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Dim table = Part(Of EEPROMForm)(ui, "EEPROMForm")
            ui.WaitFor(Function() table.Visible)
            ' Rows are keyed by their first cell, with the third cell as value; a key repeated in
            ' the table would make ToDictionary throw.
            Dim rows = ui.Run(Function() table.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CStr(r.Cells(2).Value)))
            Assert.Equal("W200", rows("HEADN"))
            Assert.Equal("180042", rows("SERNU"))
            ' The nominal power is shown with one decimal, "200.0", though the line gives "200".
            Assert.Equal("200.0", rows("PNOMW"))
            ui.Run(Sub() table.Close())
            CloseWindow(ui)
        End Using
    End Sub

    ''' <summary>Get Screen saves a picture of the window as it stands on the screen: its client
    ''' area, as the screen showed it just before the click, sits inside the picture below the
    ''' title bar.</summary>
    Private Sub AssertScreenshotHoldsTheWindow(ui As UiThread, file As String)
        Dim f = Plus(ui)
        Dim client = ui.Run(Function()
                                ' The client area is copied from the screen before the click, so
                                ' it can be compared with what the saved picture holds.
                                Dim r = f.RectangleToScreen(f.ClientRectangle)
                                Dim b As New Bitmap(r.Width, r.Height)
                                Using g = Graphics.FromImage(b)
                                    g.CopyFromScreen(r.Location, Point.Empty, r.Size)
                                End Using
                                Return b
                            End Function)
        ' This takes the side borders to be equal. For example, a width of 816 with a client width
        ' of 800 gives a border of 8.
        Dim border = ui.Run(Function() (f.Width - f.ClientSize.Width) \ 2)
        ' Title bar plus top border: a height of 639 with a client height of 600 and a border of 8
        ' gives 31.
        Dim top = ui.Run(Function() f.Height - f.ClientSize.Height - border)
        ClickLater(ui, f.ScreenShotBTN)
        SaveAsNewFile(ui, file)
        ui.WaitFor(Function() IO.File.Exists(file) AndAlso New IO.FileInfo(file).Length > 0)
        Thread.Sleep(500)
        Using shot As New Bitmap(file)
            Assert.Equal(ui.Run(Function() f.Size), shot.Size)
            Dim same = 0, all = 0
            ' Every tenth pixel in each direction is sampled; at least 90 % must match exactly.
            For x = 0 To client.Width - 1 Step 10
                For y = 0 To client.Height - 1 Step 10
                    all += 1
                    If shot.GetPixel(x + border, y + top).ToArgb() = client.GetPixel(x, y).ToArgb() Then same += 1
                Next
            Next
            Assert.True(same > all * 0.9, same & " of " & all & " pixels as on the screen")
        End Using
    End Sub

    <Fact> Public Sub D17_ScreenshotHoldsTheWindow_MaximizedAndCascaded()
        Using ui = OpenPlus()
            ui.Run(Sub() Plus(ui).MainTabCTRL.SelectedTab = Plus(ui).StatLogTab)
            ' As the only sensor, the window opens maximized.
            Assert.Equal(FormWindowState.Maximized, ui.Run(Function() Plus(ui).WindowState))
            AssertScreenshotHoldsTheWindow(ui, IO.Path.Combine(Folder, "maximized.bmp"))
            ' Restored, the one window stands where Cascade puts it, at the top left of the shell.
            ui.Run(Sub() Plus(ui).WindowState = FormWindowState.Normal)
            AssertScreenshotHoldsTheWindow(ui, IO.Path.Combine(Folder, "cascaded.bmp"))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D18_SettingsKeptForTheHeadAndRestored()
        Using ui = OpenPlus()
            ui.Run(Sub()
                       UiThread.TypeEnter(Plus(ui).MulFactorTXT, "2")
                       ' OnClick is fired directly rather than through Click; the needle is still
                       ' expected checked after the reopen.
                       UiThread.Fire(Plus(ui).NeedleCHKBX, "OnClick")
                       ' The maximum is set without Enter, yet it comes back after the reopen.
                       Plus(ui).LimitsMaxTXT.Text = "77"
                   End Sub)
            CloseWindow(ui)
        End Using
        ' The devices file and settings folder are unchanged, so the same head is found and its
        ' kept settings are read.
        Using ui = OpenPlus()
            Assert.Equal("Scale Factor = 2", ui.Run(Function() Plus(ui).MulFactorLBL.Text))
            Assert.True(ui.Run(Function() Plus(ui).NeedleCHKBX.Checked AndAlso Part(Of NeedleGraph)(ui, "NeedleGraph1").Visible))
            Assert.Equal("77", ui.Run(Function() Plus(ui).LimitsMaxTXT.Text))
            CloseWindow(ui)
        End Using
    End Sub

    <Fact> Public Sub D19_BoardUnpluggedClosesTheWindowAndTellsMiniature()
        Using ui = OpenPlus()
            WaitForReading(ui, 45)
            ' With the board gone, both the window and its Miniature leave the shell; the wait
            ' allows 15 s.
            Plug(Nothing)
            ' The window closes and its Miniature leaves the shell.
            ui.WaitFor(Function() CType(ui.Form, MainWindow).MdiChildren.Length = 0 AndAlso CType(ui.Form, MainWindow).TableMiniatures.Controls.Count = 0, 15000)
        End Using
    End Sub

End Class
