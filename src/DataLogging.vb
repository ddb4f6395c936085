' Writes tab-separated measurement logs to a text file the user picks. Callers push the latest
' readings and status through the write-only properties. Save opens the file, writes a head-info
' block and a column header, and starts logging. In POWER mode a form timer writes one row per
' tick from the last stored values, while in ENERGY and FIT modes the Sample setter appends a row
' as each value arrives. StopSave ends logging, and a timed log stops itself after enough ticks
' and raises TimedLogStopped. SampleRate, Precision, MeasureMode and IsCalorimetro should be set
' before Save, because the header and row layout are chosen from them.
Imports System.Threading
Imports System.IO
Public Class DataLogging

    'Data saving propierties
    Private SaveLogFileDialog As SaveFileDialog
    Private LogSaveFileName As String = String.Empty
    Private _savefilelogdirectory As String = String.Empty
    ''' <summary>
    ''' Kept open between ticks only for power-mode logs with a period under 10 s; otherwise Save
    ''' closes it and each row is appended by reopening the file by name.
    ''' </summary>
    Private SaveLogFileStream As StreamWriter
    Private _sample As Double = 0
    ''' <summary>
    ''' True from a successful Save until StopSave; the Sample setter writes rows only while it is
    ''' set.
    ''' </summary>
    Private SaveLoggingFlag As Boolean = False
    ''' <summary>
    ''' Sample period in milliseconds; it drives the timer interval, the timestamp step in
    ''' TimerSaveLog_Tick and the timed-log sample count.
    ''' </summary>
    Private _samplerate As Integer = 0
    Private _precision As String = String.Empty
    Private _measurementunit As String = String.Empty
    ''' <summary>
    ''' Unit used by the last written column header; MeasurementUnit compares against it to decide
    ''' whether a new header line is needed.
    ''' </summary>
    Private measureunitold As String = String.Empty
    Private _gain As Integer = 0
    Private _gainstring As String = String.Empty
    Private _temperature As Double = 0
    Private _temperaturestring As String = String.Empty
    ''' <summary>
    ''' Timed-log length in seconds, already padded by one sample period by TimedDuration.
    ''' </summary>
    Private _timedloggingduration As Integer = 0
    Private _measuremode As Integer = 0
    Private WithEvents TimerSaveLog As New System.Windows.Forms.Timer
    Private TimersThread As Thread
    Private samplecounter As Integer = 0
    Private _coolalarm As Boolean = False
    Private _overloadalarm As Boolean = False
    Private _overflowalarm As Boolean = False
    Private coolalarmstring As String = String.Empty
    Private overloadalarmstring As String = String.Empty
    Private overflowalarmstring As String = String.Empty

    ''' <summary>
    ''' Scaling defaults of 1 and an offset of 0 leave power samples unchanged until callers set
    ''' them.
    ''' </summary>
    Private _area As Double = 1
    Private _multiplyfactor As Double = 1
    Private _samplemultiplyfactor As Double = 1
    Private _offset As Double = 0
    Private format As String = 0
    Private _processlimitmax As Double = 0
    Private _processlimitmin As Double = 0
    Private _processactive As Boolean = False
    Private _isCalorimetro As Boolean = False
    Private _fluxalarm As Boolean = False
    Private fluxalarmstring As String = String.Empty
    Private _waterflux As Double = 0
    Private _waterfluxstring As String = String.Empty
    ''' <summary>
    ''' HIGH, LOW or empty; set by the Sample setter and copied into the Limit column of each row.
    ''' </summary>
    Private LimitAlarm As String = String.Empty
    ''' <summary>
    ''' Timestamp of the next row; in power mode it advances by exactly one sample period per tick
    ''' instead of reading the clock.
    ''' </summary>
    Private StartingTime As Date
    Private _timedlogFlag As Boolean = False

    ''' <summary>
    ''' Values match the integers stored in MeasureMode.
    ''' </summary>
    Private Enum MEASUMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum

    Sub New()
        ' The timer stays off until Save starts a power-mode log.
        TimerSaveLog.Enabled = False
    End Sub

    Public WriteOnly Property TimedLogFlag As Boolean
        Set(ByVal value As Boolean)
            _timedlogFlag = value
        End Set
    End Property
    Public Property SaveFileLogDirectory As String
        Get
            Return _savefilelogdirectory
        End Get
        Set(ByVal value As String)
            _savefilelogdirectory = value
        End Set
    End Property

    ''' <summary>
    ''' The timer fires 5 ms earlier than the period, so 1000 ms gives an interval of 995 and the
    ''' rate must exceed 5 ms. format receives its time pattern only here, so SampleRate must be set
    ''' before any row is written.
    ''' </summary>
    Public WriteOnly Property SampleRate As Integer
        Set(ByVal value As Integer)
            _samplerate = value
            TimerSaveLog.Interval = _samplerate - 5
            format = "HH:mm:ss"
        End Set
    End Property

    Public WriteOnly Property Precision As String
        Set(ByVal value As String)
            _precision = value
        End Set
    End Property

    Public WriteOnly Property Area As Double
        Set(ByVal value As Double)
            _area = value
        End Set
    End Property

    Public WriteOnly Property MultiplyFactor As Double
        Set(ByVal value As Double)
            _multiplyfactor = value
        End Set
    End Property

    Public WriteOnly Property SampleMultiplyFactor As Double
        Set(ByVal value As Double)
            _samplemultiplyfactor = value
        End Set
    End Property

    Public WriteOnly Property Offset As Double
        Set(ByVal value As Double)
            _offset = value
        End Set
    End Property

    Public WriteOnly Property ProcessLimitMax As Double
        Set(ByVal value As Double)
            _processlimitmax = value
        End Set
    End Property

    Public WriteOnly Property ProcessLimitMin As Double
        Set(ByVal value As Double)
            _processlimitmin = value
        End Set
    End Property

    Public WriteOnly Property ProcessActive As Boolean
        Set(ByVal value As Boolean)
            _processactive = value
        End Set
    End Property

    Public WriteOnly Property IsCalorimetro() As Boolean
        Set(ByVal value As Boolean)
            _isCalorimetro = value
        End Set
    End Property

    Public WriteOnly Property WaterFlux As Double
        Set(ByVal value As Double)
            _waterflux = value
            _waterfluxstring = _waterflux.ToString("#0.0")
        End Set
    End Property


    ''' <summary>
    ''' When the unit changes while the log stream is still open, a fresh column header is written
    ''' mid-file so the following rows are labelled correctly. Once the writer is closed its
    ''' BaseStream is Nothing, so no header is written and measureunitold keeps the old unit.
    ''' </summary>
    Public WriteOnly Property MeasurementUnit As String
        Set(ByVal value As String)
            _measurementunit = value
            Dim compareresult As Integer = String.Compare(measureunitold, _measurementunit)
            If SaveLogFileStream IsNot Nothing Then
                If (SaveLogFileStream.BaseStream IsNot Nothing) And (String.Compare(measureunitold, _measurementunit) <> 0) Then
                    If _isCalorimetro = True Then
                        SaveLogFileStream.WriteLine("Date" + ControlChars.Tab + "Time" + ControlChars.Tab + "Power (" + _measurementunit + ")" & ControlChars.Tab + "Temp (°C)" + ControlChars.Tab + "Water Flux (l/min)" + ControlChars.Tab + "Gain" & ControlChars.Tab & "Limit" + ControlChars.Tab + "Alarms")
                    Else
                        If (MeasureMode = MEASUMODE.POWER) Or (MeasureMode = MEASUMODE.FIT) Then
                            SaveLogFileStream.WriteLine("Date" + ControlChars.Tab + "Time" + ControlChars.Tab + "Power (" + _measurementunit + ")" + ControlChars.Tab + "Temp (°C)" + ControlChars.Tab + "Gain" + ControlChars.Tab + "Limit" + ControlChars.Tab + "Alarms")
                        Else
                            SaveLogFileStream.WriteLine("Date" + ControlChars.Tab + "Time" + ControlChars.Tab + "Energy (" + _measurementunit + ")" + ControlChars.Tab + "Temp (°C)" + ControlChars.Tab + "Gain" + ControlChars.Tab + "Limit" + ControlChars.Tab + "Alarms")
                        End If
                    End If
                    measureunitold = _measurementunit
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only 1, 10, 100 and 2 (logged as Auto) are mapped; any other value leaves the previous gain
    ''' text in place.
    ''' </summary>
    Public WriteOnly Property Gain As Integer
        Set(ByVal value As Integer)
            _gain = value
            Select Case _gain
                Case 1
                    _gainstring = "x1"
                Case 10
                    _gainstring = "x10"
                Case 100
                    _gainstring = "x100"
                Case 2
                    _gainstring = "Auto"
            End Select
        End Set
    End Property

    Public WriteOnly Property Temperature As Double
        Set(ByVal value As Double)
            _temperature = value
            ' -999 is treated as a missing reading and logged as N.A instead of a number.
            If _temperature = -999 Then
                _temperaturestring = "N.A"
            Else
                _temperaturestring = _temperature.ToString("#0.0")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Adds one sample period in seconds to the requested duration and stores the sum as an
    ''' Integer. For example, 60 with SampleRate 1000 stores 61, which the tick handler turns into
    ''' 61 rows.
    ''' </summary>
    Public WriteOnly Property TimedDuration
        Set(ByVal value)
            _timedloggingduration = value + (_samplerate / 1000.0)
        End Set
    End Property


    Public Property MeasureMode As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal value As Integer)
            _measuremode = value
        End Set
    End Property
    ''' <summary>
    ''' Each alarm setter stores either a fixed text or an empty string. Rows join these texts with
    ''' no separator, so cool and overload together are logged as COOL HEADOVERLOAD.
    ''' </summary>
    Public WriteOnly Property CoolAlarm As Boolean
        Set(ByVal value As Boolean)
            _coolalarm = value
            If _coolalarm = True Then
                coolalarmstring = "COOL HEAD"
            Else
                coolalarmstring = ""
            End If
        End Set
    End Property
    Public WriteOnly Property OverloadAlarm As Boolean
        Set(ByVal value As Boolean)
            _overloadalarm = value
            If _overloadalarm = True Then
                overloadalarmstring = "OVERLOAD"
            Else
                overloadalarmstring = ""
            End If
        End Set
    End Property

    Public WriteOnly Property OverFlowAlarm As Boolean
        Set(ByVal value As Boolean)
            _overflowalarm = value
            If _overflowalarm = True Then
                overflowalarmstring = "OVERFLOW"
            Else
                overflowalarmstring = ""
            End If
        End Set

    End Property

    ''' <summary>
    ''' This alarm text is written only by the timer rows in calorimeter mode.
    ''' </summary>
    Public WriteOnly Property FluxAlarm As Boolean
        Set(ByVal value As Boolean)
            _fluxalarm = value
            If _fluxalarm = True Then
                fluxalarmstring = "WATER FLUX TOO LOW"
            Else
                fluxalarmstring = ""
            End If
        End Set

    End Property

    ''' <summary>
    ''' In POWER mode the raw value is divided by area, multiplied by both factors, and then has the
    ''' offset subtracted. For example, 2.0 with area 0.5, factors 1 and 1000 and offset 0 stores
    ''' 4000. Other modes store the value unchanged.
    ''' </summary>
    Public WriteOnly Property Sample As Double
        Set(ByVal value As Double)
            If MeasureMode = MEASUMODE.POWER Then
                _sample = value / _area * _multiplyfactor * _samplemultiplyfactor - _offset
            Else
                _sample = value
            End If
            'PROCESS LIMIT CHECKING
            If _processactive = True Then
                Select Case _sample
                    Case Is > _processlimitmax
                        LimitAlarm = "HIGH"
                    Case Is < _processlimitmin
                        LimitAlarm = "LOW"
                    Case Else
                        LimitAlarm = ""
                End Select
            Else
                LimitAlarm = ""
            End If
            ' Outside POWER mode there is no timer, so each sample becomes a row at once, stamped
            ' with the current time and appended by reopening the file. These rows carry no
            ' water-flux column and no flux alarm.
            If MeasureMode <> MEASUMODE.POWER Then
                If SaveLoggingFlag = True Then
                    StartingTime = Date.Now
                    Dim logwriter As StreamWriter = File.AppendText(LogSaveFileName)
                    logwriter.WriteLine(StartingTime.ToString("D") + ControlChars.Tab + StartingTime.ToString(format) + ControlChars.Tab + _sample.ToString(_precision) + ControlChars.Tab + _temperaturestring + ControlChars.Tab + _gainstring + ControlChars.Tab + LimitAlarm + ControlChars.Tab + coolalarmstring + overloadalarmstring + overflowalarmstring)
                    logwriter.Close()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns False only when the dialog is cancelled; OK with an empty file name still returns
    ''' True without starting a log. The header layout follows IsCalorimetro and MeasureMode as they
    ''' stand at this moment.
    ''' </summary>
    Public Function Save(ByVal HeadName As String, ByVal HeadSerial As String, ByVal HeadLambda As String) As Boolean
        SaveLogFileDialog = New SaveFileDialog
        SaveLogFileDialog.Filter = "TXT Files (*.txt*)|*.txt"
        SaveLogFileDialog.ValidateNames = True
        SaveLogFileDialog.CreatePrompt = False
        SaveLogFileDialog.OverwritePrompt = True
        If SaveFileLogDirectory = "" Then 'Mis documentos
            SaveLogFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments()
        Else
            SaveLogFileDialog.InitialDirectory = SaveFileLogDirectory         'Directorio seleccionado en opciones elegido
        End If
        If SaveLogFileDialog.ShowDialog = DialogResult.OK Then
            ' Save the data to the file 
            If SaveLogFileDialog.FileName <> "" Then
                ' LogSaveFileName is kept so later writes can reopen the file for appending after
                ' this writer has been closed.
                SaveLogFileStream = New StreamWriter(SaveLogFileDialog.OpenFile)
                LogSaveFileName = SaveLogFileDialog.FileName

                SaveLogFileStream.WriteLine("Head Name" + ControlChars.Tab + "Serial Number" + ControlChars.Tab + "Wavelength")
                SaveLogFileStream.WriteLine(HeadName + ControlChars.Tab + HeadSerial + ControlChars.Tab + HeadLambda)

                If _isCalorimetro = True Then
                    SaveLogFileStream.WriteLine("Date" + ControlChars.Tab + "Time" + ControlChars.Tab + "Power (" + _measurementunit + ")" & ControlChars.Tab + "Temp (°C)" + ControlChars.Tab + "Water Flux (l/min)" + ControlChars.Tab + "Gain" & ControlChars.Tab & "Limit" + ControlChars.Tab + "Alarms")
                Else
                    If (MeasureMode = MEASUMODE.POWER) Or (MeasureMode = MEASUMODE.FIT) Then
                        SaveLogFileStream.WriteLine("Date" + ControlChars.Tab + "Time" + ControlChars.Tab + "Power (" + _measurementunit + ")" + ControlChars.Tab + "Temp (°C)" + ControlChars.Tab + "Gain" + ControlChars.Tab + "Limit" + ControlChars.Tab + "Alarms")
                    Else
                        SaveLogFileStream.WriteLine("Date" + ControlChars.Tab + "Time" + ControlChars.Tab + "Energy (" + _measurementunit + ")" + ControlChars.Tab + "Temp (°C)" + ControlChars.Tab + "Gain" + ControlChars.Tab + "Limit" + ControlChars.Tab + "Alarms")
                    End If
                End If
                measureunitold = _measurementunit
                SaveLoggingFlag = True
                If MeasureMode = MEASUMODE.POWER Then TimerSaveLog.Enabled = True
                StartingTime = Date.Now
                ' For periods of 10 s or more, and in modes written by the Sample setter, the file
                ' is not held open; later writes go through File.AppendText by name.
                If _samplerate >= 10000 Or MeasureMode <> MEASUMODE.POWER Then SaveLogFileStream.Close()
            End If
            ' Raised after any accepted dialog when TimedLogFlag is set, so the graph can be sized
            ' to the padded duration.
            If _timedlogFlag = True Then RaiseEvent SetGraphForTimedLog(_timedloggingduration)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The argument is the padded duration in seconds stored by TimedDuration.
    ''' </summary>
    Public Event SetGraphForTimedLog(ByVal Timedloggingduration As Integer)

    ''' <summary>
    ''' MainClassError adds a final error line, but only if a log was running when StopSave was
    ''' called.
    ''' </summary>
    Public Sub StopSave(ByVal MainClassError As Boolean)
        ' The flag is read before being cleared so the error line is written only for a log that
        ' was active.
        Dim wasLogging As Boolean = SaveLoggingFlag
        SaveLoggingFlag = False
        TimerSaveLog.Enabled = False
        samplecounter = 0
        ' The error line is written before closing so it is the last line of the file of a log
        ' that was running.
        If MainClassError = True AndAlso wasLogging Then
            If SaveLogFileStream IsNot Nothing Then
                If SaveLogFileStream.BaseStream IsNot Nothing Then
                    SaveLogFileStream.WriteLine("Communication error found. Device may have been disconnected")
                Else
                    ' A closed StreamWriter reports BaseStream as Nothing, so the line is appended
                    ' by reopening the file instead.
                    Dim logwriter As StreamWriter = File.AppendText(LogSaveFileName)
                    logwriter.WriteLine("Communication error found. Device may have been disconnected")
                    logwriter.Close()
                End If
            End If
        End If
        ' Reset so that a later timed log must set TimedDuration again.
        _timedloggingduration = 0
        ' Close sits in a Try so StopSave also returns normally when Save never created a stream.
        Try
            SaveLogFileStream.Close()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes one row from the most recently stored values. A sample that changed several times
    ''' between ticks is logged once, and a tick with no new sample repeats the last one.
    ''' </summary>
    Private Sub TimerSaveLog_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSaveLog.Tick
        Try
            If _isCalorimetro = True Then
                SaveLogFileStream.WriteLine(StartingTime.ToString("D") + ControlChars.Tab + StartingTime.ToString(format) + ControlChars.Tab + _sample.ToString(_precision) + ControlChars.Tab + _temperaturestring + ControlChars.Tab + _waterfluxstring + ControlChars.Tab + _gainstring + ControlChars.Tab + LimitAlarm + ControlChars.Tab + coolalarmstring + overloadalarmstring + overflowalarmstring + fluxalarmstring)
            Else
                SaveLogFileStream.WriteLine(StartingTime.ToString("D") + ControlChars.Tab + StartingTime.ToString(format) + ControlChars.Tab + _sample.ToString(_precision) + ControlChars.Tab + _temperaturestring + ControlChars.Tab + _gainstring + ControlChars.Tab + LimitAlarm + ControlChars.Tab + coolalarmstring + overloadalarmstring + overflowalarmstring)
            End If
        Catch ex As Exception
            ' Reached when Save has already closed the writer for long periods; the same row is
            ' appended by reopening the file by name.
            Dim logwriter As StreamWriter = File.AppendText(LogSaveFileName)
            If _isCalorimetro = True Then
                logwriter.WriteLine(StartingTime.ToString("D") + ControlChars.Tab + StartingTime.ToString(format) + ControlChars.Tab + _sample.ToString(_precision) + ControlChars.Tab + _temperaturestring + ControlChars.Tab + _waterfluxstring + ControlChars.Tab + _gainstring + ControlChars.Tab + LimitAlarm + ControlChars.Tab + coolalarmstring + overloadalarmstring + overflowalarmstring + fluxalarmstring)
            Else
                logwriter.WriteLine(StartingTime.ToString("D") + ControlChars.Tab + StartingTime.ToString(format) + ControlChars.Tab + _sample.ToString(_precision) + ControlChars.Tab + _temperaturestring + ControlChars.Tab + _gainstring + ControlChars.Tab + LimitAlarm + ControlChars.Tab + coolalarmstring + overloadalarmstring + overflowalarmstring)
            End If

            logwriter.Close()
        End Try

        ' Timestamps step by the nominal period whatever the timer's real firing times, giving
        ' 10:00:00, 10:00:01 and 10:00:02 at 1000 ms.
        StartingTime = StartingTime.AddMilliseconds(_samplerate)
        samplecounter += 1
        If _timedlogFlag = True Then
            ' Divides the duration in seconds by the period in seconds: 61 s at 1000 ms gives 61
            ' rows, and at 500 ms gives 122 rows.
            Dim samplelimit As Integer = (_timedloggingduration / (_samplerate / 1000))

            If samplecounter >= samplelimit Then
                ' The timer is stopped before StopSave, and then listeners are told that the timed
                ' log finished.
                TimerSaveLog.Enabled = False
                StopSave(False)
                RaiseEvent TimedLogStopped()
            End If
        End If
    End Sub
    Public Event TimedLogStopped()
End Class
