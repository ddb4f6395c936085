Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>G1-G4: the graph controls of the device windows, fed with samples as the windows feed them.</summary>
Public Class GraphControlsTests

    ''' <summary>Runs a control docked in a form of its own.</summary>
    Private Shared Function Host(create As Func(Of Control)) As UiThread
        Return New UiThread(Function()
                                Dim f As New Form With {.Width = 900, .Height = 600}
                                Dim c = create()
                                c.Dock = DockStyle.Fill
                                f.Controls.Add(c)
                                Return f
                            End Function)
    End Function

    Private Shared Function TrendOf(ui As UiThread) As Graph
        Return ui.Run(Function() CType(ui.Form.Controls(0), Graph))
    End Function

    Private Shared Sub Feed(ui As UiThread, g As Graph, ParamArray values As Double())
        ui.Run(Sub()
                   g.AcquisitionRate = 100
                   For Each v In values
                       g.Sample = v
                   Next
               End Sub)
    End Sub

    <Fact> Public Sub G1_TrendPlotsFreezesAndResets()
        Using ui = Host(Function() New Graph())
            Dim g = TrendOf(ui)
            Dim data = ui.Run(Function() g.Chart1.Series("SerieDati"))
            Feed(ui, g, 1, 2, 3)
            Assert.Equal(3, ui.Run(Function() data.Points.Count))
            Assert.Equal(3.0, ui.Run(Function() data.Points(2).YValues(0)))
            ui.Run(Sub() g.Freeze_CHBX.Checked = True)
            Feed(ui, g, 4, 5)
            Assert.Equal(3, ui.Run(Function() data.Points.Count))
            ui.Run(Sub()
                       g.Freeze_CHBX.Checked = False
                       g.ResetGraphBTN.PerformClick()
                   End Sub)
            ' After a reset only the starting point at zero is left.
            Assert.Equal(1, ui.Run(Function() data.Points.Count))
        End Using
    End Sub

    <Fact> Public Sub G1_XIntervalFixedAndScrolling()
        Using ui = Host(Function() New Graph())
            Dim g = TrendOf(ui)
            Dim axis = ui.Run(Function() g.Chart1.ChartAreas(0).AxisX)
            Dim span = Function() (Date.FromOADate(axis.Maximum) - Date.FromOADate(axis.Minimum)).TotalSeconds
            ui.Run(Sub()
                       g.XXIntervalCMBOX.SelectedIndex = 0
                       UiThread.Fire(g.FIXED_CHBX, "OnClick")
                   End Sub)
            Assert.Equal(10.0, ui.Run(span), 3)
            Assert.True(ui.Run(Function() g.FIXED_CHBX.Checked AndAlso Not g.AUTOSIZING_CHBX.Checked))
            ' Scrolling moves the whole 10 s window along once the trace reaches its end.
            ui.Run(Sub() UiThread.Fire(g.SCROLLING_CHBX, "OnClick"))
            Dim min0 = ui.Run(Function() axis.Minimum)
            Feed(ui, g, Enumerable.Repeat(1.0, 120).ToArray())
            Assert.True(ui.Run(Function() axis.Minimum) > min0)
            Assert.Equal(10.0, ui.Run(span), 3)
            ' Auto-size pins the left edge and widens the window as the trace grows.
            ui.Run(Sub() UiThread.Fire(g.AUTOSIZING_CHBX, "OnClick"))
            Feed(ui, g, Enumerable.Repeat(1.0, 200).ToArray())
            Assert.True(ui.Run(span) > 10.0)
        End Using
    End Sub

    <Fact> Public Sub G1_YLimitsTypedAndAutosize()
        Using ui = Host(Function() New Graph())
            Dim g = TrendOf(ui)
            Dim axis = ui.Run(Function() g.Chart1.ChartAreas(0).AxisY)
            ui.Run(Sub()
                       g.AutosizeCHBX.Checked = False
                       g.YMin_TXTBX.Text = "2"
                       UiThread.TypeEnter(g.YMax_TXTBX, "40")
                   End Sub)
            Assert.Equal(40.0, ui.Run(Function() axis.Maximum))
            Assert.Equal(2.0, ui.Run(Function() axis.Minimum))
            ui.Run(Sub() g.AutosizeCHBX.Checked = True)
            Feed(ui, g, 10, 20, 15, 12)
            ' The axis follows the data with a 10% margin.
            Assert.Equal(22.0, ui.Run(Function() axis.Maximum), 6)
            Assert.False(ui.Run(Function() g.YMax_TXTBX.Enabled))
        End Using
    End Sub

    <Fact> Public Sub G1_ZoomToSelectionAndBack()
        Using ui = Host(Function() New Graph())
            Dim g = TrendOf(ui)
            Feed(ui, g, Enumerable.Range(1, 50).Select(Function(i) CDbl(i)).ToArray())
            Dim axis = ui.Run(Function() g.Chart1.ChartAreas(0).AxisX)
            Dim before = ui.Run(Function() Tuple.Create(axis.Minimum, axis.Maximum))
            LoadDataLogFormTests.Drag(ui, g.Chart1, 0.3, 0.5)
            Assert.True(ui.Run(Function() g.ZoomXCHBX.Enabled))
            ui.Run(Sub() g.ZoomXCHBX.Checked = True)
            ui.Run(Sub()
                       Dim c = g.Chart1.ChartAreas(0).CursorX
                       Assert.Equal(Math.Min(c.SelectionStart, c.SelectionEnd), axis.Minimum)
                       Assert.Equal(Math.Max(c.SelectionStart, c.SelectionEnd), axis.Maximum)
                   End Sub)
            ui.Run(Sub() g.ZoomXCHBX.Checked = False)
            Assert.Equal(before, ui.Run(Function() Tuple.Create(axis.Minimum, axis.Maximum)))
        End Using
    End Sub

    <Fact> Public Sub G1_ScreenshotIsSaved()
        Using ui = Host(Function() New Graph())
            Dim g = TrendOf(ui)
            Dim target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bmp")
            ui.Form.BeginInvoke(New Action(Sub() g.ScreenShotBTN.PerformClick()))
            ui.AnswerDialog(fileName:=target)
            ui.WaitFor(Function() File.Exists(target))
            Using bmp As New Bitmap(target)
                Assert.Equal(ui.Run(Function() ui.Form.Bounds.Size), bmp.Size)
            End Using
        End Using
    End Sub

    <Fact> Public Sub G2_EnergyColumnsLimitsAndAutosize()
        Using ui = Host(Function() New EnergyFitGraph())
            Dim g = ui.Run(Function() CType(ui.Form.Controls(0), EnergyFitGraph))
            Dim area = ui.Run(Function() g.Chart1.ChartAreas(0))
            ui.Run(Sub()
                       g.AutosizeCHBX.Checked = False
                       g.Sample = 3
                       g.Sample = 5
                   End Sub)
            Dim columns = ui.Run(Function() g.Chart1.Series.Cast(Of Series).First(Function(s) s.Points.Count > 0))
            Assert.Equal(2, ui.Run(Function() columns.Points.Count))
            Assert.Equal(SeriesChartType.Column, ui.Run(Function() columns.ChartType))
            ui.Run(Sub()
                       g.YMin_TXTBX.Text = "1"
                       UiThread.TypeEnter(g.YMax_TXTBX, "8")
                       g.XMin_TXT.Text = "2"
                       g.XMax_TXT.Text = "30"
                   End Sub)
            Assert.Equal(8.0, ui.Run(Function() area.AxisY.Maximum))
            Assert.Equal(30.0, ui.Run(Function() area.AxisX.Maximum))
            Assert.Equal(2.0, ui.Run(Function() area.AxisX.Minimum))
            ui.Run(Sub()
                       g.AutosizeCHBX.Checked = True
                       g.Sample = 50
                   End Sub)
            Assert.True(ui.Run(Function() area.AxisY.Maximum) >= 50)
            ' A reset leaves only the starting (0, 0) point.
            ui.Run(Sub() g.ResetGraphBTN.PerformClick())
            Assert.Equal(0.0, ui.Run(Function() columns.Points.Single().YValues(0)))
        End Using
    End Sub

    <Fact> Public Sub G3_NeedleTuningStartStopAndReset()
        Using ui = Host(Function() New NeedleGraph())
            Dim n = ui.Run(Function() CType(ui.Form.Controls(0), NeedleGraph))
            ui.Run(Sub()
                       n.Precision = "#0.00"
                       n.Max = 100
                       n(1) = 40
                       n.StartBTN.PerformClick()
                   End Sub)
            ' Tuning makes the reading the zero of a ±25% scale and tracks the extremes.
            Assert.Equal("STOP TUNING", ui.Run(Function() n.StartBTN.Text))
            ui.Run(Sub()
                       n(1) = 45
                       n(1) = 38
                   End Sub)
            Assert.Equal("45.00", ui.Run(Function() n.MaxLBL.Text))
            Assert.Equal("38.00", ui.Run(Function() n.MinLBL.Text))
            Assert.Equal(-2.0, ui.Run(Function() n(1)), 6)
            ui.Run(Sub() n.ResetBTN.PerformClick())
            Assert.Equal("0.00", ui.Run(Function() n.MaxLBL.Text))
            ui.Run(Sub() n.StartBTN.PerformClick())
            Assert.Equal("START TUNING", ui.Run(Function() n.StartBTN.Text))
            Assert.Equal("------", ui.Run(Function() n.MaxLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub G4_NumberScaleEndsAreEditedByDoubleClick()
        Using ui = Host(Function() New DisplayNumber())
            Dim d = ui.Run(Function() CType(ui.Form.Controls(0), DisplayNumber))
            ui.Run(Sub()
                       d.SlideMinLabel = "0"
                       d.SlideMaxlabel = "10"
                       d.SlideMax = 10
                       UiThread.Fire(d.SlideMaxLBL, "OnDoubleClick")
                   End Sub)
            Assert.True(ui.Run(Function() d.EditableMaxSlideLBL.Visible))
            ui.Run(Sub() UiThread.TypeEnter(d.EditableMaxSlideLBL, "25"))
            Assert.Equal(25.0, ui.Run(Function() d.SlideMax))
            Assert.Equal("25", ui.Run(Function() d.SlideMaxLBL.Text))
            Assert.False(ui.Run(Function() d.EditableMaxSlideLBL.Visible))
            ui.Run(Sub()
                       UiThread.Fire(d.SlideMinLBL, "OnDoubleClick")
                       UiThread.TypeEnter(d.EditableMinSlideLBL, "5")
                   End Sub)
            Assert.Equal(5.0, ui.Run(Function() d.SlideMin))
            ' A minus sign is refused with a message.
            ui.Form.BeginInvoke(New Action(Sub()
                                               UiThread.Fire(d.SlideMinLBL, "OnDoubleClick")
                                               UiThread.Fire(d.EditableMinSlideLBL, "OnKeyPress", New KeyPressEventArgs("-"c))
                                           End Sub))
            Assert.Contains("not a number", ui.AnswerDialog(button:="OK"))
        End Using
    End Sub
End Class
