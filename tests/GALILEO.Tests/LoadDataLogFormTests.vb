Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>L1-L6: the log viewer on a file in the format DataLogging writes.</summary>
Public Class LoadDataLogFormTests

    ''' <summary>A power log of 1 sample every given seconds: values 1 .. count, in W. From sample lateAt on, the
    ''' samples come one second later.</summary>
    Friend Shared Function WriteLog(count As Integer, Optional lateAt As Integer = 0, Optional seconds As Integer = 1, Optional valueFormat As String = "#0.00") As String
        Dim path = IO.Path.GetTempFileName()
        Dim start As New Date(2026, 12, 15, 10, 0, 0)
        Using w As New StreamWriter(path)
            w.WriteLine("Head Name" & vbTab & "Serial Number" & vbTab & "Wavelength")
            w.WriteLine("W3000" & vbTab & "123456" & vbTab & "1064")
            w.WriteLine("Date" & vbTab & "Time" & vbTab & "Power (W)" & vbTab & "Temp (°C)" & vbTab & "Gain" & vbTab & "Limit" & vbTab & "Alarms")
            For i = 1 To count
                Dim t = start.AddSeconds((i - 1) * seconds + If(lateAt > 0 AndAlso i >= lateAt, 1, 0))
                w.WriteLine(t.ToString("D") & vbTab & t.ToString("HH:mm:ss") & vbTab & i.ToString(valueFormat) & vbTab & "25.0" & vbTab & "x1" & vbTab & "" & vbTab & "")
            Next
        End Using
        Return path
    End Function

    Private Shared Function Open(path As String) As UiThread
        Return New UiThread(Function() New LoadDataLogForm With {.LoggedDataFileName = path})
    End Function

    ''' <summary>Drags the mouse across the chart from one fraction of its width to another.</summary>
    Friend Shared Sub Drag(ui As UiThread, chart As Chart, fromX As Double, toX As Double)
        ui.Run(Sub()
                   chart.Refresh()
                   Dim y = chart.Height \ 2
                   Dim send = Sub(name As String, x As Double) UiThread.Fire(chart, name, New MouseEventArgs(MouseButtons.Left, 1, CInt(chart.Width * x), y, 0))
                   send("OnMouseDown", fromX)
                   send("OnMouseMove", (fromX + toX) / 2)
                   send("OnMouseMove", toX)
                   send("OnMouseUp", toX)
               End Sub)
    End Sub

    <Fact> Public Sub L1_LoadShowsHeaderCurveAndStatistics()
        Using ui = Open(WriteLog(11))
            Dim f = CType(ui.Form, LoadDataLogForm)
            ui.Run(Sub()
                       Assert.Equal("W3000", f.HeadLBL.Text)
                       Assert.Equal("123456", f.SerialLBL.Text)
                       Assert.Equal("1064", f.WavelengthLBL.Text)
                       Assert.Equal("MAX [W]", f.Label9.Text)
                       Assert.Equal(11, f.Chart1.Series("Logged Data").Points.Count)
                       Assert.Equal("11.00", f.MaxLBL.Text)
                       Assert.Equal("1.00", f.MinLBL.Text)
                       Assert.Equal("6.000", f.AverageLBL.Text)
                       Assert.Equal(Math.Sqrt(10).ToString("#0.000"), f.StandDevLBL.Text)
                       Assert.Equal((10 / 11 * 100).ToString("#0.000"), f.PTPLBL.Text)
                       Assert.Equal("11", f.NumSamplesLBL.Text)
                       Assert.Equal(" 1.00s", f.SampleRateLBL.Text)
                       Assert.Equal("10.0sec", f.TotalAcqTimeLBL.Text)
                   End Sub)
        End Using
        ' A single sample has no interval; a range dragged over it selects nothing.
        Using ui = Open(WriteLog(1))
            Dim f = CType(ui.Form, LoadDataLogForm)
            Drag(ui, f.Chart1, 0.5, 0)
            Assert.Equal("1", ui.Run(Function() f.NumSamplesLBL.Text))
        End Using
        ' 75 s between samples is 1 min 15 s; five decimals keep the mean's decimals; a dotted time
        ' with a one-digit hour is read.
        Dim path = WriteLog(2, seconds:=75, valueFormat:="#0.00000")
        File.WriteAllText(path, File.ReadAllText(path).Replace(vbTab & "10:", vbTab & "9:").Replace(":", "."))
        Using ui = Open(path)
            Dim f = CType(ui.Form, LoadDataLogForm)
            Assert.Equal(Tuple.Create("9.00.00", "01min : 15.00sec", "1.50000"), ui.Run(Function() Tuple.Create(f.TimeLBL.Text, f.SampleRateLBL.Text, f.AverageLBL.Text)))
        End Using
    End Sub

    <Fact> Public Sub L2_L3_DraggedRangeGivesItsStatisticsAndZoomsAndBack()
        ' One sample a second late: the points are spaced at the average rate, no whole second.
        Using ui = Open(WriteLog(61, lateAt:=10))
            Dim f = CType(ui.Form, LoadDataLogForm)
            Drag(ui, f.Chart1, 0.3, 0.6)
            ui.Run(Sub()
                       Dim count = CInt(f.SamplesSelLBL.Text)
                       Assert.InRange(count, 2, 60)
                       ' The values are 1, 2, 3 ...: a run of samples spans max - min + 1 of them.
                       Assert.Equal(count, CInt(CDbl(f.MaxSelLBL.Text) - CDbl(f.MinSelLBL.Text)) + 1)
                       Assert.True(f.ZoomSel_CHBX.Enabled)
                   End Sub)
            Dim axis = ui.Run(Function() f.Chart1.ChartAreas(0).AxisX)
            Dim fullMax = ui.Run(Function() axis.Maximum)
            ui.Run(Sub() f.ZoomSel_CHBX.Checked = True)
            ui.Run(Sub()
                       Dim cursor = f.Chart1.ChartAreas(0).CursorX
                       Assert.Equal(Math.Max(cursor.SelectionStart, cursor.SelectionEnd), axis.Maximum)
                       Assert.Equal(Math.Min(cursor.SelectionStart, cursor.SelectionEnd), axis.Minimum)
                   End Sub)
            ui.Run(Sub() f.ZoomSel_CHBX.Checked = False)
            ui.Run(Sub() Assert.Equal(fullMax, axis.Maximum))
            ' A click without a drag clears the range statistics.
            Drag(ui, f.Chart1, 0.5, 0.5)
            ui.Run(Sub() Assert.Equal("------", f.SamplesSelLBL.Text))
        End Using
    End Sub

    <Fact> Public Sub L4_TypedYLimitsSetTheAxis()
        Using ui = Open(WriteLog(11))
            Dim f = CType(ui.Form, LoadDataLogForm)
            ui.Run(Sub()
                       f.YMin_TXT.Text = "-5"
                       UiThread.TypeEnter(f.YMax_TXT, "20")
                       Assert.Equal(20.0, f.Chart1.ChartAreas(0).AxisY.Maximum)
                       Assert.Equal(-5.0, f.Chart1.ChartAreas(0).AxisY.Minimum)
                       ' A maximum under the minimum is not taken.
                       f.YMax_TXT.Text = "-10"
                       UiThread.Fire(f.YMin_TXT, "OnLostFocus")
                       Assert.Equal(20.0, f.Chart1.ChartAreas(0).AxisY.Maximum)
                       ' Nor is a box that holds no number, such as a lone minus sign.
                       f.YMax_TXT.Text = "-"
                       UiThread.Fire(f.YMin_TXT, "OnLostFocus")
                       Assert.Equal(20.0, f.Chart1.ChartAreas(0).AxisY.Maximum)
                   End Sub)
            ' A letter is refused with a message.
            ui.Form.BeginInvoke(New Action(Sub() UiThread.Fire(f.YMax_TXT, "OnKeyPress", New KeyPressEventArgs("a"c))))
            Assert.Contains("not a number", ui.AnswerDialog(button:="OK"))
        End Using
    End Sub

    <Fact> Public Sub L5_ScreenshotIsSavedAsBitmap()
        Using ui = Open(WriteLog(11))
            Dim f = CType(ui.Form, LoadDataLogForm)
            Dim target = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bmp")
            ui.Form.BeginInvoke(New Action(Sub() f.ScreenShot.PerformClick()))
            ui.AnswerDialog(fileName:=target)
            ui.WaitFor(Function() File.Exists(target))
            Using bmp As New Bitmap(target)
                Assert.Equal(ui.Run(Function() f.Bounds.Size), bmp.Size)
            End Using
        End Using
    End Sub

    <Fact> Public Sub L6_CorruptFileIsRefusedWithItsMessage()
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllText(path, "Head Name" & vbCrLf & "no tabs here" & vbCrLf)
        Dim message As String = Nothing
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim t = Threading.Tasks.Task.Run(Sub()
                                             Using ui = Open(path)
                                             End Using
                                         End Sub)
        ' The message box opens while the form loads, before it is shown.
        Dim sw = Stopwatch.StartNew()
        Do
            Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso Not before.Contains(f))
            If box IsNot Nothing Then
                message = box.Text
                box.Invoke(New Action(Sub() box.Close()))
                Exit Do
            End If
            Threading.Thread.Sleep(50)
        Loop Until sw.ElapsedMilliseconds > 10000
        Assert.Equal("ERROR", message)
        Assert.True(t.Wait(10000))
    End Sub
End Class
