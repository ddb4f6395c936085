Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Public Class LoadDataLogForm

    ''' <summary>
    ''' closed either in the Catch on a failed load or at the end of Load
    ''' </summary>
    Private sr As StreamReader
    Private line As String = String.Empty
    Private DataSeries As Series = New Series("Logged Data")
    Private data() As String
    Private SamplesList As New List(Of Double)
    Private AcquisitionDate As New List(Of DateTime)
    ''' <summary>
    ''' fixed origin for the X axis; every plotted time is an offset from it and cursor positions
    ''' are mapped back by adding that offset to AcquisitionDate(0)
    ''' </summary>
    Private OriginTime As New DateTime(2013, 8, 21, 0, 0, 0)
    Private _loggeddatafilename As String = String.Empty

    Private sumofsquaresamples As Double
    Private sigma As Double
    Private ptp As Double
    Private rms As Double
    Private sigmasel As Double
    Private ptpsel As Double
    Private rmssel As Double
    Private sumofsquaresamplesel As Double
    Private precision As String = String.Empty
    Private measureunit As String = String.Empty
    Private previousinterval As Double = 0
    Private previouslabelformat As String = String.Empty
    Private previoustitle As String = String.Empty
    Private labeltextformat As String
    Private acquisitionrate As Double


    ''' <summary>
    ''' must be set before the form is shown, since Load opens this file
    ''' </summary>
    Public WriteOnly Property LoggedDataFileName() As String
        Set(ByVal value As String)
            _loggeddatafilename = value
        End Set
    End Property

    Private Sub LoadDataLogForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try
            'opens the selected file to be read.
            sr = New StreamReader(_loggeddatafilename)
            FileNameLBL.Text = Path.GetFileName(_loggeddatafilename)
            'lets us read the headers and extracts all of the information that we need
            line = sr.ReadLine()
            ' the first line is discarded; the second holds head model, serial and wavelength
            ' separated by tabs
            line = sr.ReadLine()
            Dim FirstArrayForSample() As String = line.Split(vbTab)
            HeadLBL.Text = FirstArrayForSample(0)
            SerialLBL.Text = FirstArrayForSample(1)
            WavelengthLBL.Text = FirstArrayForSample(2)
            line = sr.ReadLine()
            Dim ArrayForLabels() As String = line.Split(vbTab)
            Dim parenthesisIndex As Integer = ArrayForLabels(2).IndexOf("(")
            ' takes two characters after "(", so "(mW)" gives "mW" and "(W)" gives "W)", trimmed
            ' below to "W"
            measureunit = ArrayForLabels(2).Substring(parenthesisIndex + 1, 2)

            If (measureunit.Chars(1) = ")") Then
                measureunit = measureunit.Substring(0, 1)
            End If

            Label9.Text = "MAX [" + measureunit + "]"
            Label10.Text = "MIN [" + measureunit + "]"
            Label12.Text = "Average [" + measureunit + "]"
            Label7.Text = "σ [" + measureunit + "]"
            Label36.Text = "MAX [" + measureunit + "]"
            Label37.Text = "MIN [" + measureunit + "]"
            Label35.Text = "Average [" + measureunit + "]"
            Label34.Text = "σ [" + measureunit + "]"
            Chart1.ChartAreas(0).AxisY.Title = "Power [" + measureunit + "]"

            line = sr.ReadLine()
            data = line.Split(vbTab)
            DateLBL.Text = data(0)
            TimeLBL.Text = data(1)
            ' the decimals of the first sample set the display precision for all values; "12.345"
            ' gives "#0.000". Four or more decimals give "#0.0000"
            Dim punto As Integer = data(2).IndexOfAny({"."c, ","c})

            If punto = -1 Then
                precision = "#0"
            Else
                Select Case data(2).Substring(punto + 1).Length
                    Case 1
                        precision = "#0.0"
                    Case 2
                        precision = "#0.00"
                    Case 3
                        precision = "#0.000"
                    Case Is >= 4
                        precision = "#0.0000"
                End Select
            End If
            ' the sample must use the current culture's number format, since the same culture
            ' parses every row
            Dim dat As Double = Double.Parse(data(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
            SamplesList.Add(dat)

            Dim Total As String = data(1)
            Dim ParsingType As String
            ' a ".", as in "15.29.30" or "9.29.30", selects the dotted time format; the format found
            ' here is reused for every row
            If Total.Contains(".") Then
                ParsingType = "H.mm.ss"
            Else
                ParsingType = "H:mm:ss"
            End If
            Dim date1 As DateTime = DateTime.ParseExact(data(1), ParsingType, Nothing)
            Dim date2 As DateTime = DateTime.Parse(data(0))
            ' the sample timestamp is the date column plus the time of day from the time column
            Dim date3 As DateTime = date2.Add(date1.TimeOfDay)
            AcquisitionDate.Add(date3)

            ' as long as we read data the array data has values and the procedure continues to get the data
            Do
                'read a line
                line = sr.ReadLine()
                ' ReadLine returns Nothing at end of file; any malformed row throws and the whole
                ' load is abandoned in the Catch
                If Not (line Is Nothing) Then
                    ' process the line
                    data = line.Split(vbTab)
                    dat = Double.Parse(data(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture)
                    SamplesList.Add(dat)
                    Dim date11 As DateTime = DateTime.ParseExact(data(1), ParsingType, Nothing)
                    Dim date22 As DateTime = DateTime.Parse(data(0))
                    Dim date33 As DateTime = date22.Add(date11.TimeOfDay)
                    AcquisitionDate.Add(date33)

                End If
            Loop Until line Is Nothing

        Catch ex As Exception
            'if anything goes wrong warn the user that the file is corrupted and abort procedure
            MessageBox.Show("Logged data file corrupted. Please contact Symedor", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If sr IsNot Nothing Then sr.Close()
            ' Exit Sub after Close keeps the code below from running on empty lists
            Me.Close()
            Exit Sub
        End Try

        'in case all data has been read this procedure starts
        InizializeGraph()

        'computes the total acquisition time
        Dim TotalAqqTime As TimeSpan = AcquisitionDate(AcquisitionDate.Count - 1).Subtract(AcquisitionDate(0))
        ' Hours and Minutes are TimeSpan components, not totals, so days are not considered here
        If Not (TotalAqqTime.Hours = 0) Then
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "H:mm:ss"
            Chart1.ChartAreas(0).AxisX.Title = "Time [hrs:min:sec]"
        ElseIf TotalAqqTime.Hours = 0 And Not TotalAqqTime.Minutes = 0 Then
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "mm:ss"
            Chart1.ChartAreas(0).AxisX.Title = "Time [min:sec]"
        Else
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "ss"
            Chart1.ChartAreas(0).AxisX.Title = "Time [sec]"
        End If

        ' average seconds between samples; 10 samples over 90 s give 10 s. A single sample gives 0
        acquisitionrate = TotalAqqTime.TotalSeconds / Math.Max(1, SamplesList.Count - 1)

        'converts the total acquisition time according to acquisitions rate
        Dim hoursrate As Integer = CInt(Math.Truncate(acquisitionrate / 3600))
        Dim minutesrate As Integer = CInt(Math.Truncate((acquisitionrate - hoursrate * 3600) / 60))
        ' secondsrate is what is left after hours and minutes; 75 s gives 1 min and 15 s
        Dim secondsrate As Single = CSng(acquisitionrate - hoursrate * 3600 - minutesrate * 60)

        If hoursrate = 0 Then
            If minutesrate = 0 Then
                SampleRateLBL.Text = " " + secondsrate.ToString("#0.00") + "s"
                ' the X cursor snaps to 1 s steps for sub-minute rates, otherwise to whole minutes
                ' or hours of the rate
                Chart1.ChartAreas(0).CursorX.IntervalType = DateTimeIntervalType.Seconds
                Chart1.ChartAreas(0).CursorX.Interval = 1
            Else
                Chart1.ChartAreas(0).CursorX.Interval = CInt(minutesrate)
                Chart1.ChartAreas(0).CursorX.IntervalType = DateTimeIntervalType.Minutes
                SampleRateLBL.Text = minutesrate.ToString("#00") + "min : " + secondsrate.ToString("#0.00") + "sec"
            End If
        Else
            Chart1.ChartAreas(0).CursorX.Interval = CInt(hoursrate)
            Chart1.ChartAreas(0).CursorX.IntervalType = DateTimeIntervalType.Hours
            SampleRateLBL.Text = hoursrate.ToString("#00") + "hrs : " + minutesrate.ToString("#00") + "min : " + secondsrate.ToString("#0.00") + "sec"
        End If

        If TotalAqqTime.Days = 0 Then
            If TotalAqqTime.Hours = 0 Then
                If TotalAqqTime.Minutes = 0 Then
                    ' Seconds is a whole number, so "#0.0" always ends in ".0"
                    TotalAcqTimeLBL.Text = TotalAqqTime.Seconds.ToString("#0.0") + "sec"
                Else
                    TotalAcqTimeLBL.Text = TotalAqqTime.Minutes.ToString("#00") + "min : " + TotalAqqTime.Seconds.ToString("#0.0") + "sec"
                End If
            Else
                TotalAcqTimeLBL.Text = TotalAqqTime.Hours.ToString("#00") + "hrs : " + TotalAqqTime.Minutes.ToString("#00") + "min : " + TotalAqqTime.Seconds.ToString("#0.0") + "sec"
            End If

        Else
            TotalAcqTimeLBL.Text = TotalAqqTime.Days.ToString("#00") + " days " + TotalAqqTime.Hours.ToString("#00") + "hrs : " + TotalAqqTime.Minutes.ToString("#00") + "min : " + TotalAqqTime.Seconds.ToString("#0.0") + "sec"
        End If

        'sets the initial values for the axes
        Chart1.ChartAreas(0).AxisX.Minimum = OriginTime.ToOADate
        ' the X axis runs 10% past the last sample; a 600 s log gives a 660 s axis
        Chart1.ChartAreas(0).AxisX.Maximum = OriginTime.AddSeconds(TotalAqqTime.TotalSeconds + TotalAqqTime.TotalSeconds * 0.1).ToOADate
        ' the lower limit drops by 10% of the absolute minimum; min 2 and max 5 give a range of
        ' 1.8 to 5.5
        Chart1.ChartAreas(0).AxisY.Minimum = SamplesList.Min - Math.Abs(SamplesList.Min * 0.1)
        Chart1.ChartAreas(0).AxisY.Maximum = SamplesList.Max + SamplesList.Max * 0.1
        ' twelve divisions rounded to whole seconds; a 660 s axis gives 55 s
        Chart1.ChartAreas(0).AxisX.Interval = Math.Round((TotalAqqTime.TotalSeconds + TotalAqqTime.TotalSeconds * 0.1) / 12)
        Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = Chart1.ChartAreas(0).AxisX.Interval
        ' SetLabels reads the axis limits just set and fills labeltextformat, which the next two
        ' lines use
        Call SetLabels()
        YMax_TXT.Text = Chart1.ChartAreas(0).AxisY.Maximum.ToString(labeltextformat)
        YMin_TXT.Text = Chart1.ChartAreas(0).AxisY.Minimum.ToString(labeltextformat)


        'fills the graph with samples gathered from file
        Dim originforsamples As DateTime = OriginTime

        ' points are spaced evenly at the average rate from OriginTime, not at their recorded
        ' timestamps
        For i As Integer = 0 To SamplesList.Count - 1
            DataSeries.Points.AddXY(originforsamples, SamplesList(i))
            originforsamples = originforsamples.AddSeconds(acquisitionrate)
        Next

        'memorizes data that are needed to be used in the calculations
        For Each element In SamplesList
            sumofsquaresamples += element * element
        Next

        ' one-pass population standard deviation, sqrt(N*sum(x^2) - (sum x)^2) / N; for samples 1,
        ' 2, 3 that is sqrt(3*14 - 36) / 3 = sqrt(6) / 3, about 0.816
        sigma = Math.Sqrt(Math.Max(0, SamplesList.Count * sumofsquaresamples - SamplesList.Sum * SamplesList.Sum)) / SamplesList.Count
        ' rms is the deviation as a percentage of the mean, so 1, 2, 3 give 0.816 / 2 * 100 = 40.8
        rms = sigma / SamplesList.Average * 100
        ' peak-to-peak is a percentage of the maximum, so 1, 2, 3 give (3 - 1) / 3 * 100 = 66.667;
        ' all-zero samples make this 0/0
        ptp = (SamplesList.Max - SamplesList.Min) / SamplesList.Max * 100

        MaxLBL.Text = SamplesList.Max.ToString(precision)
        MinLBL.Text = SamplesList.Min.ToString(precision)
        ' appending "0" gives one more digit for mean and deviation; "#0.000" becomes "#0.0000"
        ' and "#0" becomes "#00"
        AverageLBL.Text = SamplesList.Average.ToString(precision + "0")
        StandDevLBL.Text = sigma.ToString(precision + "0")
        PTPLBL.Text = ptp.ToString("#0.000")
        RMSLBL.Text = rms.ToString("#0.000")
        NumSamplesLBL.Text = SamplesList.Count

        sr.Close()

    End Sub

    Private Sub SetLabels()
        'Labels on Y axes must change according to the numbers it has to show and Labels set to zoomabel false

        'calculates how to divide the available space of the graph
        Dim min As Double = Chart1.ChartAreas(0).AxisY.Minimum
        Dim max As Double = Chart1.ChartAreas(0).AxisY.Maximum
        ' five intervals give six labels; a 0 to 10 range gives labels every 2
        Dim interval As Double = (max - min) / 5

        ' in this mode the thresholds compare interval * 1000 while the label values themselves
        ' are not scaled; an interval of 0.0005 gives "#0.0"
        If MainForm.Range100.CheckState = CheckState.Checked And MainForm.RangeAuto.Visible Then
            'when Manual Range and auto-Range 100 mW are used

            If interval * 1000 > 1 Then
                labeltextformat = "#0"
            ElseIf interval * 1000 <= 1 And interval * 1000 > 0.1 Then
                labeltextformat = "#0.0"
            ElseIf interval * 1000 <= 0.1 And interval * 1000 > 0.002 Then
                labeltextformat = "#0.00"
            ElseIf interval * 1000 <= 0.002 Then
                labeltextformat = "#0.000"
            End If
        Else
            'for uW and mW range
            If interval > 1 Then
                labeltextformat = "#0"
            ElseIf interval <= 1 And interval > 0.1 Then
                labeltextformat = "#0.0"
            ElseIf interval <= 0.1 And interval > 0.002 Then
                labeltextformat = "#0.00"
            ElseIf interval <= 0.002 Then
                labeltextformat = "#0.000"
            End If
        End If

        Chart1.ChartAreas(0).AxisY.Interval = interval
        Chart1.ChartAreas(0).CursorY.Interval = interval

        'Y axis must have custom labels that need to be updated every time the range changes
        Chart1.ChartAreas(0).AxisY.CustomLabels.Clear()
        For p = 0 To 5
            Dim label As New CustomLabel()
            label.ForeColor = Color.Black
            label.GridTicks = GridTickTypes.TickMark
            label.Text = (interval * p + min).ToString(labeltextformat)
            ' each custom label covers a fixed 0.5 axis units either side of its tick, whatever
            ' the interval
            label.FromPosition = interval * p - 0.5 + min
            label.ToPosition = interval * p + 0.5 + min
            Chart1.ChartAreas(0).AxisY.CustomLabels.Add(label)
        Next
    End Sub

    ''' <summary>
    ''' while zoom is checked cursor changes are ignored, so the selection statistics stay frozen
    ''' </summary>
    Private Sub Chart1_CursorPositionChanged(ByVal sender As Object, ByVal e As CursorEventArgs) Handles Chart1.CursorPositionChanged
        'upon user input on the graph starts the autozoom process and consequent calculation of data

        If ZoomSel_CHBX.CheckState = CheckState.Unchecked Then


            ' selection limits are OADate values; equal limits mean a click without a drag
            Dim Segment1 As Double = Chart1.ChartAreas(0).CursorX.SelectionStart
            Dim Segment2 As Double = Chart1.ChartAreas(0).CursorX.SelectionEnd

            'checks if the zoom selection button is enable to be pressed
            If Segment1 = Segment2 Then
                ResetAllLabels()
            Else
                ZoomSel_CHBX.Enabled = True
                'if data is selected in the graph extracts things as the position of the cursor and the date
            End If

            'information needed for the labels showing the position of the cursours
            Dim dateofselection1 As DateTime = DateTime.FromOADate(Segment1)
            'gets how many seconds elapsed between starting acquisition and the selected point
            Dim TimeSpanFirstDate As TimeSpan = dateofselection1.Subtract(OriginTime)
            'now we consider that starting acquisition time and add the elapsed seconds
            Dim timeofselection1 As DateTime = AcquisitionDate(0).Add(TimeSpanFirstDate)
            Dim TheoricDate1 As DateTime
            ' for rates of one second or more the cursor time is moved up to the next multiple of
            ' the rate from the first sample; with a 2 s rate an offset of 5.3 s becomes 6 s and
            ' an exact 6 s becomes 8 s
            If acquisitionrate >= 1 Then
                'looking for the closest date in the dates list
                'Depending to acquisition rate
                Dim TotalSeconds As TimeSpan = timeofselection1.Subtract(AcquisitionDate(0))
                Dim RestOfSeconds As Single = TotalSeconds.TotalSeconds Mod acquisitionrate
                TheoricDate1 = timeofselection1.AddSeconds(acquisitionrate - RestOfSeconds)

            Else
                TheoricDate1 = timeofselection1
            End If
            ' the points are plotted evenly at the average rate, so the index is the time from the
            ' first sample over that rate, and Count past the last sample; a rate of 0 (one sample, or
            ' all in one second) gives 0
            Dim StartSelectionInList As Integer = CInt(Math.Min(SamplesList.Count, If(acquisitionrate > 0, TheoricDate1.Subtract(AcquisitionDate(0)).TotalSeconds / acquisitionrate, 0)))

            'once we found the date in the list, the value of its same index is the position of the cursor
            Dim dateofselection2 As DateTime = DateTime.FromOADate(Segment2)
            Dim TimeSpanSecondDate As TimeSpan = dateofselection2.Subtract(OriginTime)
            Dim timeofselection2 As DateTime = AcquisitionDate(0).Add(TimeSpanSecondDate)
            Dim TheoricDate2 As DateTime
            If acquisitionrate >= 1 Then
                Dim TotalSeconds As TimeSpan = timeofselection2.Subtract(AcquisitionDate(0))
                Dim RestOfSeconds As Single = TotalSeconds.TotalSeconds Mod acquisitionrate
                TheoricDate2 = timeofselection2.AddSeconds(acquisitionrate - RestOfSeconds)
            Else
                TheoricDate2 = timeofselection2
            End If

            If Not (Segment1 = Segment2) Then
                CursorStartPosLBL.Text = dateofselection1.ToString("T")
                CursorEndPosLBL.Text = dateofselection2.ToString("T")
            End If

            Dim EndSelectionInList As Integer = CInt(Math.Min(SamplesList.Count, If(acquisitionrate > 0, TheoricDate2.Subtract(AcquisitionDate(0)).TotalSeconds / acquisitionrate, 0)))

            ' an index of -1 becomes Count, one past the last sample
            If EndSelectionInList = -1 Then
                EndSelectionInList = SamplesList.Count
            End If

            ' if both are -1 both become Count and the range below is empty
            If StartSelectionInList = -1 Then
                StartSelectionInList = SamplesList.Count
            End If

            'we need to make sure that no matter in which direction we select the data the start point is always before the end point
            If StartSelectionInList > EndSelectionInList Then
                Dim temp As Integer = StartSelectionInList
                StartSelectionInList = EndSelectionInList
                EndSelectionInList = temp
            End If

            'once we have the indexes of the start and end point we can extract the list of data selected
            Dim SelectionList As New List(Of Double)
            ' GetRange takes a start and a count, so the end index is exclusive; start 3 and end 7
            ' give samples 3 to 6, four values
            SelectionList = SamplesList.GetRange(StartSelectionInList, Math.Abs(EndSelectionInList - StartSelectionInList))

            'if data are found in the selection data are displayed and stats are computed
            If Not (SelectionList.Count = 0) Then
                GroupBox3.BackColor = Color.LemonChiffon

                For i As Integer = 0 To SelectionList.Count - 1
                    ' sumofsquaresamplesel is a field and must be zero on entry, which is why it
                    ' is reset after the labels are written
                    sumofsquaresamplesel += SelectionList(i) * SelectionList(i)
                Next

                sigmasel = Math.Sqrt(Math.Max(0, SelectionList.Count * sumofsquaresamplesel - SelectionList.Sum * SelectionList.Sum)) / SelectionList.Count
                rmssel = sigmasel / SelectionList.Average * 100
                ptpsel = (SelectionList.Max - SelectionList.Min) / SelectionList.Max * 100

                MaxSelLBL.Text = SelectionList.Max.ToString(precision)
                MinSelLBL.Text = SelectionList.Min.ToString(precision)
                AverSelLBL.Text = SelectionList.Average.ToString(precision + "0")
                SamplesSelLBL.Text = SelectionList.Count
                SigmaSelLBL.Text = sigmasel.ToString(precision + "0")
                PTPSelLBL.Text = ptpsel.ToString("#0.000")
                RMSSelLBL.Text = rmssel.ToString("#0.000")

                'when the new data are displayed then the memorized data are cleared
                SelectionList.Clear()
                sumofsquaresamplesel = 0
                sigmasel = 0
            End If
        End If

    End Sub

    Private Sub ZoomSel_CHBX_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomSel_CHBX.CheckedChanged
        'starts the zomm data selection
        If ZoomSel_CHBX.CheckState = CheckState.Checked Then
            'if the button is activated then zoom is performed
            'Intervals and labels need to be changed
            previousinterval = Chart1.ChartAreas(0).AxisX.Interval
            ' the current X settings are saved so that unchecking can restore them; each check
            ' overwrites them
            previouslabelformat = Chart1.ChartAreas(0).AxisX.LabelStyle.Format
            previoustitle = Chart1.ChartAreas(0).AxisX.Title


            Dim Segment1 As Double = Chart1.ChartAreas(0).CursorX.SelectionStart
            Dim Segment2 As Double = Chart1.ChartAreas(0).CursorX.SelectionEnd
            If Segment1 < Segment2 Then
                Chart1.ChartAreas(0).AxisX.Maximum = Segment2
                Chart1.ChartAreas(0).AxisX.Minimum = Segment1
            Else
                Chart1.ChartAreas(0).AxisX.Maximum = Segment1
                Chart1.ChartAreas(0).AxisX.Minimum = Segment2
            End If

            Dim startingdatezoom As DateTime = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Minimum)
            Dim timezoom As TimeSpan = DateTime.FromOADate(Chart1.ChartAreas(0).AxisX.Maximum).Subtract(startingdatezoom)
            Chart1.ChartAreas(0).AxisX.Interval = Math.Round(timezoom.TotalSeconds / 12)
            Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = Math.Round(timezoom.TotalSeconds / 12)
            Chart1.ChartAreas(0).CursorX.SelectionColor = Color.Transparent

            ' a span under one second matches no branch and keeps the previous format and title
            If Not (timezoom.Hours = 0) Then
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "H:mm"
                Chart1.ChartAreas(0).AxisX.Title = "Time [hrs:min]"
            ElseIf timezoom.Hours = 0 And Not timezoom.Minutes = 0 Then
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "mm:ss"
                Chart1.ChartAreas(0).AxisX.Title = "Time [min:sec]"
            ElseIf timezoom.Hours = 0 And timezoom.Minutes = 0 And Not timezoom.Seconds = 0 Then
                Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "ss:ff"
                Chart1.ChartAreas(0).AxisX.Title = "Time [sec:millisec]"
            End If
        Else
            ' if the zoomselection button is deactivated to reset the screen
            'also in this case Intervals and labels need to be changed
            Dim TotalTime As TimeSpan = AcquisitionDate(AcquisitionDate.Count - 1).Subtract(AcquisitionDate(0))
            ' limits are recomputed from the data exactly as on load
            Chart1.ChartAreas(0).AxisX.Minimum = OriginTime.ToOADate
            Chart1.ChartAreas(0).AxisX.Maximum = OriginTime.AddSeconds(TotalTime.TotalSeconds + TotalTime.TotalSeconds * 0.1).ToOADate
            Chart1.ChartAreas(0).AxisX.Interval = previousinterval
            Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = previousinterval
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = previouslabelformat
            Chart1.ChartAreas(0).AxisX.Title = previoustitle
            Chart1.ChartAreas(0).CursorX.SelectionColor = Color.LemonChiffon

        End If

    End Sub

    Private Sub ResetAllLabels()
        'resets all labels when new data are slected or previous selection is erased
        MaxSelLBL.Text = "------"
        MinSelLBL.Text = "------"
        AverSelLBL.Text = "------"
        SamplesSelLBL.Text = "------"
        SigmaSelLBL.Text = "------"
        PTPSelLBL.Text = "------"
        RMSSelLBL.Text = "------"
        CursorStartPosLBL.Text = "------"
        CursorEndPosLBL.Text = "------"
        GroupBox3.BackColor = Color.Transparent
        ' the checkbox stays enabled while checked so that the zoom can still be undone
        If ZoomSel_CHBX.CheckState = CheckState.Unchecked Then
            ZoomSel_CHBX.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' onlyNumbers returns True for a rejected key, and setting Handled drops that key from the
    ''' textbox
    ''' </summary>
    Private Sub YMax_TXTBX_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles YMax_TXT.KeyPress, YMin_TXT.KeyPress
        'the procedure controls the type of character inserted by the user
        e.Handled = onlyNumbers(e.KeyChar)

        'If a letter, or any other character that we don't want is typed, then we cancel the textbox entry (don't even show it)

        If e.Handled Then
            MessageBox.Show("Character typed is not a number", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf Asc(e.KeyChar) = 13 Then
            Call SetNumber()
        End If
    End Sub

    Private Sub YMin_TXT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YMax_TXT.LostFocus, YMin_TXT.LostFocus
        Call SetNumber()
    End Sub

    Private Sub SetNumber()
        If Not (String.IsNullOrEmpty(YMax_TXT.Text)) And Not (String.IsNullOrEmpty(YMin_TXT.Text)) Then
            Dim YMax As Double
            Dim YMin As Double

            ' the new range is applied only when both boxes hold a number and max is above min;
            ' otherwise the typed text stays and the axis is unchanged
            If Double.TryParse(YMax_TXT.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, YMax) AndAlso Double.TryParse(YMin_TXT.Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, YMin) AndAlso YMax > YMin Then
                Chart1.ChartAreas(0).AxisY.Maximum = YMax
                Chart1.ChartAreas(0).AxisY.Minimum = YMin
                Call SetLabels()
            End If
        End If
    End Sub

    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim allowchar As String = "0123456789-.,"
        ' backspace (8) and Enter (13) pass so that editing and confirming still work
        If allowchar.IndexOf(KeyChar) = -1 And Asc(KeyChar) <> 8 And Asc(KeyChar) <> 13 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub InizializeGraph()
        'All axes and cursors characteristics are set. In this way only relevant ones can be modified to keep the code as clear as possible
        With Chart1.ChartAreas(0).AxisX
            .IntervalType = DateTimeIntervalType.Seconds
            .Crossing = 0
            .MajorGrid.LineWidth = 1
            .MajorGrid.LineColor = Color.LightGray
            .IsMarksNextToAxis = False
            .LabelStyle.Format = "H:mm:ss"
            .Title = "Time [min:sec]"
        End With

        With Chart1.ChartAreas(0).AxisY
            .Crossing = 0
            .IntervalType = DateTimeIntervalType.Number
            .MajorGrid.LineWidth = 1
            .MajorGrid.LineColor = Color.LightGray
            .LabelStyle.Format = "#0"
        End With

        Chart1.ChartAreas(0).CursorX.IsUserEnabled = True
        Chart1.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
        With Chart1.ChartAreas(0).CursorX
            .LineWidth = 1
            .LineDashStyle = ChartDashStyle.Solid
            .LineColor = Color.Red
            .SelectionColor = Color.LemonChiffon

        End With

        DataSeries.ChartType = SeriesChartType.FastLine
        DataSeries.Color = Color.Blue
        DataSeries.BorderWidth = 1
        DataSeries.XValueType = ChartValueType.DateTime
        ' this minimum is replaced once the data limits are set after loading
        Chart1.ChartAreas(0).AxisY.Minimum = 0
        ' the designer's Series1 stays in the chart alongside this series
        Chart1.Series.Add(DataSeries)

    End Sub

    Private Sub ScreenShot_Click(sender As Object, e As EventArgs) Handles ScreenShot.Click
        Const filterstring As String = "BMP Files (*.bmp*)|*.bmp"

        'on-the-fly screenshot to save a bmp file

        'take a screenshot
        Dim rectangle As Rectangle = Bounds
        ' Bounds is the whole form on screen including its border, and CopyFromScreen captures
        ' whatever is visible there
        Dim bitmap As Bitmap = New Bitmap(rectangle.Width, rectangle.Height)
        Dim g As Graphics = Graphics.FromImage(bitmap)
        g.CopyFromScreen(New Point(rectangle.Left, rectangle.Top), New Point(0, 0), rectangle.Size)
        g.Flush()

        'configure and display save dialog
        Dim savedialog As New SaveFileDialog
        savedialog.Filter = filterstring
        savedialog.ValidateNames = True
        savedialog.CreatePrompt = False
        savedialog.OverwritePrompt = True
        savedialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If savedialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            If savedialog.FileName <> "" Then
                'save chart
                bitmap.Save(savedialog.FileName)
            End If
        End If

    End Sub
End Class
