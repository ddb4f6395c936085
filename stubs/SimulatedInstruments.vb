' Stand-in for the instruments behind FTDI's D2XX driver: the boards (Plus2, PCPlug_V2, PC-Plug,
' PC-Link, Calorimetro, PLUS "USB <-> Serial") and the heads plugged into them. D2XX_Unit_NET.vb
' is the driver surface; this file is what answers on the other side of the cable.
'
' The instruments are listed in a plain text file (see devices.txt next to this file for the format
' and the keys). Its path comes from the environment variable GALILEO_DEVICES, or is devices.txt in
' the program's folder. The file is read again whenever it changes (and on every
' FT_GetNumberOfDevices), so adding or removing a line plugs or unplugs an instrument, and changing a
' value changes what the instrument measures.
'
' The PLUS ("USB <-> Serial") program never tells the instrument its mode: it sends *EPOWER: on FIT
' and on closing, *ZERO: for a zero and to arm energy shots, *OUTPM:, *STATUS:, *TEMP:, *SETLAM n: and
' *LAMBDA:. Its mode (power or energy) is set on the meter's own front panel, here the MODE key of its
' line in the devices file.
'
' Everything here is shared by all threads of the program and guarded by one lock (Gate).

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading

Namespace GALILEO

    Friend NotInheritable Class SimulatedInstruments

        Private Sub New()
        End Sub

        ''' <summary>One instrument line of the devices file.</summary>
        Private NotInheritable Class DeviceLine
            Public Description As String
            Public Serial As String
            Public ReadOnly Keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End Class

        ''' <summary>An open handle: which board it talks to and how the port is set up.</summary>
        Private NotInheritable Class OpenHandle
            Public Serial As String
            ' FTDI chips start at 9600 baud until told otherwise.
            Public Baud As Integer = 9600
            Public ReadTimeoutMs As Integer = 500
        End Class

        ''' <summary>
        ''' What a board remembers while it stays plugged in, shared by every handle opened on it. A
        ''' board that disappears from the file loses it (unplugging powers it off).
        ''' </summary>
        Private NotInheritable Class BoardState
            ' Bytes waiting to be read by the PC, and command text not yet ended by ':'.
            Public ReadOnly Rx As New Queue(Of Byte)
            Public ReadOnly Pending As New StringBuilder
            ' *SETX1 n: 0 = x1, 1 = x10, 2 = x100, 3 = auto.
            Public GainCode As Integer = 0
            ' POWER (also *EPOWER:), ENERGY or FIT.
            Public Mode As String = "POWER"
            ' Time (Elapsed seconds) when the last *ZERO: completes; shots are counted from it.
            Public ZeroReadyAt As Double
            ' Time the board was plugged in; the stream's energy pulses are counted from it.
            Public PluggedAt As Double
            ' *SETLAMn: / *SETLAM n: index, 0 while never set (then the LAMBDA key applies).
            Public LambdaIndex As Integer = 0
            ' Binary stream started by *DATA: and stopped by *COMMAND:.
            Public Streaming As Boolean = False
            Public NextFrameAt As Double
            ' WSENS written with *WSENSW........: (kept as text, answered to *WSENS:).
            Public WrittenWsens As String = Nothing
        End Class

        ' ---------------------------------------------------------------------------------------
        ' Constants of the simulation
        ' ---------------------------------------------------------------------------------------

        ' 38400-baud boards put two characters before the value; every reply ends with one
        ' terminator character, which the program drops.
        Private Const ReplyPrefix As String = ">:"
        Private Const Terminator As Char = ChrW(13)

        ' Volts per count of the x1 channel as PcPlugV2SAMPLES converts it (x10: a tenth of it).
        Private Const VoltsPerCountX1 As Double = 0.0003178962895145088
        Private Const FramePeriod As Double = 1.0 / 64.0
        Private Const MaxBacklogFrames As Integer = 256
        Private Const MaxQueueBytes As Integer = 65536
        Private Const MaxCount As Integer = 65535

        ' A *ZERO: takes this long before the "zero done" bit comes back.
        Private Const ZeroSeconds As Double = 1.0

        ' Shot cycle of the 9600-baud boards (s): idle, measuring (bit 1), dead time (bit 4), idle.
        Private Const ShotIdle As Double = 1.0
        Private Const ShotMeasuring As Double = 1.2
        Private Const ShotDeadTime As Double = 1.2
        Private Const ShortestPeriod As Double = 4.0
        ' Energy pulse carried by the 38400-baud stream: starts 1 s into each period, lasts 2 s.
        Private Const PulseStart As Double = 1.0
        Private Const PulseLength As Double = 2.0

        ' Wavelength suffixes of the head's table (Lxxx = wavelength in nm, CFxxx = coefficient).
        Private Shared ReadOnly TableSuffixes As String() =
            {"200", "266", "355", "532", "625", "700", "835", "925", "1064", "1310", "1480", "1550",
             "1625", "2100", "2940", "10600"}

        ' ---------------------------------------------------------------------------------------
        ' Shared state
        ' ---------------------------------------------------------------------------------------

        Private Shared ReadOnly Gate As New Object
        Private Shared ReadOnly Watch As Stopwatch = Stopwatch.StartNew()
        Private Shared Devices As New List(Of DeviceLine)
        Private Shared LoadedStamp As String = Nothing
        Private Shared LastLook As Double = -1
        Private Shared ReadOnly OpenHandles As New Dictionary(Of Integer, OpenHandle)
        Private Shared ReadOnly Boards As New Dictionary(Of String, BoardState)(StringComparer.Ordinal)
        Private Shared NextHandle As Integer = 4096

        Private Shared Function Elapsed() As Double
            Return Watch.Elapsed.TotalSeconds
        End Function

        ' ---------------------------------------------------------------------------------------
        ' The devices file
        ' ---------------------------------------------------------------------------------------

        Private Shared Function DevicesPath() As String
            Dim fromEnvironment As String = Environment.GetEnvironmentVariable("GALILEO_DEVICES")
            If Not String.IsNullOrWhiteSpace(fromEnvironment) Then Return fromEnvironment.Trim()
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "devices.txt")
        End Function

        ''' <summary>
        ''' Reads the devices file again if it changed (always when forced). Looks at the file at
        ''' most every 200 ms unless forced. Caller holds Gate.
        ''' </summary>
        Private Shared Sub Refresh(ByVal force As Boolean)
            Dim nowSeconds As Double = Elapsed()
            If Not force AndAlso LastLook >= 0 AndAlso nowSeconds - LastLook < 0.2 Then Return
            LastLook = nowSeconds

            Dim filePath As String = DevicesPath()
            Try
                Dim info As New FileInfo(filePath)
                Dim stamp As String
                Dim lines As String()
                If info.Exists Then
                    ' A file written a moment ago may still be half written: keep the old list
                    ' and look again on the next call.
                    If LoadedStamp IsNot Nothing AndAlso
                       (DateTime.UtcNow - info.LastWriteTimeUtc).TotalMilliseconds < 100 Then Return
                    stamp = filePath & "|" & info.LastWriteTimeUtc.Ticks.ToString(CultureInfo.InvariantCulture) &
                            "|" & info.Length.ToString(CultureInfo.InvariantCulture)
                    If Not force AndAlso stamp = LoadedStamp Then Return
                    lines = File.ReadAllLines(filePath)
                Else
                    stamp = filePath & "|missing"
                    If Not force AndAlso stamp = LoadedStamp Then Return
                    lines = New String() {}
                End If
                Devices = ParseDevices(lines)
                LoadedStamp = stamp
                ForgetUnpluggedBoards()
            Catch ex As IOException
                ' Busy file: keep the previous list.
            Catch ex As UnauthorizedAccessException
            End Try
        End Sub

        Private Shared Function ParseDevices(ByVal lines As String()) As List(Of DeviceLine)
            Dim result As New List(Of DeviceLine)
            For Each rawLine As String In lines
                Dim line As String = rawLine.Trim()
                If line.Length = 0 OrElse line.StartsWith("#", StringComparison.Ordinal) Then Continue For
                Dim fields As String() = line.Split(";"c)
                If fields.Length < 2 Then Continue For
                Dim device As New DeviceLine With {
                    .Description = fields(0).Trim(),
                    .Serial = fields(1).Trim()}
                If device.Description.Length = 0 OrElse device.Serial.Length = 0 Then Continue For
                If result.Exists(Function(d) d.Serial = device.Serial) Then Continue For
                For i As Integer = 2 To fields.Length - 1
                    Dim equalsAt As Integer = fields(i).IndexOf("="c)
                    If equalsAt <= 0 Then Continue For
                    Dim key As String = fields(i).Substring(0, equalsAt).Trim().ToUpperInvariant()
                    If key.Length = 0 Then Continue For
                    device.Keys(key) = fields(i).Substring(equalsAt + 1).Trim()
                Next
                result.Add(device)
            Next
            Return result
        End Function

        Private Shared Sub ForgetUnpluggedBoards()
            For Each serial As String In Boards.Keys.ToList()
                If FindDevice(serial) Is Nothing Then Boards.Remove(serial)
            Next
        End Sub

        Private Shared Function FindDevice(ByVal serial As String) As DeviceLine
            For Each device As DeviceLine In Devices
                If device.Serial = serial Then Return device
            Next
            Return Nothing
        End Function

        Private Shared Function BoardOf(ByVal device As DeviceLine) As BoardState
            Dim board As BoardState = Nothing
            If Not Boards.TryGetValue(device.Serial, board) Then
                Dim nowSeconds As Double = Elapsed()
                ' A board comes up zeroed.
                board = New BoardState With {.ZeroReadyAt = nowSeconds, .PluggedAt = nowSeconds}
                If OldPlus2(device) Then board.GainCode = 1
                Boards(device.Serial) = board
            End If
            Return board
        End Function

        ''' <summary>Finds the handle, its board and the board's state. Caller holds Gate.</summary>
        Private Shared Function Lookup(ByVal handle As Integer, ByRef openHandle As OpenHandle,
                                       ByRef device As DeviceLine, ByRef board As BoardState) As Integer
            If Not OpenHandles.TryGetValue(handle, openHandle) Then Return D2XX_Unit_NET.FT_INVALID_HANDLE
            Refresh(False)
            device = FindDevice(openHandle.Serial)
            ' The line was removed: the board is unplugged and the handle no longer works.
            If device Is Nothing Then Return D2XX_Unit_NET.FT_IO_ERROR
            board = BoardOf(device)
            Return D2XX_Unit_NET.FT_OK
        End Function

        ' ---------------------------------------------------------------------------------------
        ' Values from the file
        ' ---------------------------------------------------------------------------------------

        ''' <summary>
        ''' Head parameters answered when the file does not give them. Anything else missing is
        ''' answered "0".
        ''' </summary>
        Private Shared Function DefaultValue(ByVal key As String) As String
            Select Case key
                Case "HEADN" : Return "UNKNOWN"
                Case "SERNU" : Return "000000"
                Case "KEFUN" : Return "0"
                Case "EPROM" : Return "66"
                Case "TERMI" : Return "1"
                Case "VISCA" : Return "1"
                Case "WSENS", "JSENS" : Return "1"
                Case "CALDU" : Return DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Case Else : Return "0"
            End Select
        End Function

        Private Shared Function Text(ByVal device As DeviceLine, ByVal key As String) As String
            Dim value As String = Nothing
            If device.Keys.TryGetValue(key, value) Then Return value
            Return DefaultValue(key)
        End Function

        Private Shared Function Number(ByVal device As DeviceLine, ByVal key As String, ByVal fallback As Double) As Double
            Dim value As String = Nothing
            If Not device.Keys.TryGetValue(key, value) Then Return fallback
            Return ParseNumber(value, fallback)
        End Function

        Private Shared Function ParseNumber(ByVal value As String, ByVal fallback As Double) As Double
            Dim result As Double
            If value Is Nothing Then Return fallback
            If Double.TryParse(value.Trim().Replace(","c, "."c), NumberStyles.Float, CultureInfo.InvariantCulture, result) Then
                Return result
            End If
            Return fallback
        End Function

        Private Shared Function WholeNumber(ByVal device As DeviceLine, ByVal key As String) As Integer
            Return CInt(Math.Round(ParseNumber(Text(device, key), 0)))
        End Function

        Private Shared Function IsOn(ByVal device As DeviceLine, ByVal key As String) As Boolean
            Dim value As String = Nothing
            If Not device.Keys.TryGetValue(key, value) Then Return False
            Return value <> "" AndAlso value <> "0"
        End Function

        Private Shared Function HeadPresent(ByVal device As DeviceLine) As Boolean
            Dim value As String = Nothing
            If Not device.Keys.TryGetValue("HEAD", value) Then Return True
            Return value <> "0"
        End Function

        Private Shared Function HasThermistor(ByVal device As DeviceLine) As Boolean
            Return Text(device, "TERMI").Trim() <> "0"
        End Function

        ''' <summary>
        ''' A Plus2 board with the older firmware (heads with KEFUN 0 to 4): it has no x1 range, so
        ''' it comes up at x10 and its auto range moves between x10 and x100 only (*SETX1: then
        ''' answers 1, 2, 4 or 5).
        ''' </summary>
        Private Shared Function OldPlus2(ByVal device As DeviceLine) As Boolean
            Return device.Description = "Plus2" AndAlso WholeNumber(device, "KEFUN") <= 4
        End Function

        Private Shared Function Is38400Board(ByVal device As DeviceLine) As Boolean
            Return device.Description = "Plus2" OrElse device.Description = "PCPlug_V2"
        End Function

        ' ---------------------------------------------------------------------------------------
        ' Driver operations (called by D2XX_Unit_NET)
        ' ---------------------------------------------------------------------------------------

        Friend Shared Function CountDevices() As Integer
            SyncLock Gate
                Refresh(True)
                Return Devices.Count
            End SyncLock
        End Function

        ''' <summary>Description or serial of the index-th line; Nothing when there is none.</summary>
        Friend Shared Function DeviceString(ByVal index As Integer, ByVal wantDescription As Boolean) As String
            SyncLock Gate
                Refresh(False)
                If index < 0 OrElse index >= Devices.Count Then Return Nothing
                Return If(wantDescription, Devices(index).Description, Devices(index).Serial)
            End SyncLock
        End Function

        Friend Shared Function Open(ByVal name As String, ByVal byDescription As Boolean, ByRef handle As Integer) As Integer
            SyncLock Gate
                Refresh(False)
                Dim found As DeviceLine = Nothing
                For Each device As DeviceLine In Devices
                    If (byDescription AndAlso device.Description = name) OrElse
                       (Not byDescription AndAlso device.Serial = name) Then
                        found = device
                        Exit For
                    End If
                Next
                If found Is Nothing Then
                    handle = 0
                    Return D2XX_Unit_NET.FT_DEVICE_NOT_FOUND
                End If
                BoardOf(found)
                NextHandle += 1
                handle = NextHandle
                OpenHandles(handle) = New OpenHandle With {.Serial = found.Serial}
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        Friend Shared Function Close(ByVal handle As Integer) As Integer
            SyncLock Gate
                If Not OpenHandles.Remove(handle) Then Return D2XX_Unit_NET.FT_INVALID_HANDLE
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        ''' <summary>Status of the handle's board, for the set-up calls that change nothing here.</summary>
        Friend Shared Function Check(ByVal handle As Integer) As Integer
            SyncLock Gate
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Return Lookup(handle, openHandle, device, board)
            End SyncLock
        End Function

        Friend Shared Function SetBaudRate(ByVal handle As Integer, ByVal baud As Integer) As Integer
            SyncLock Gate
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Dim status As Integer = Lookup(handle, openHandle, device, board)
                If status <> D2XX_Unit_NET.FT_OK Then Return status
                If baud <= 0 Then Return D2XX_Unit_NET.FT_INVALID_BAUD_RATE
                openHandle.Baud = baud
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        Friend Shared Function SetTimeouts(ByVal handle As Integer, ByVal readTimeoutMs As Integer) As Integer
            SyncLock Gate
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Dim status As Integer = Lookup(handle, openHandle, device, board)
                If status <> D2XX_Unit_NET.FT_OK Then Return status
                openHandle.ReadTimeoutMs = readTimeoutMs
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        Friend Shared Function Purge(ByVal handle As Integer, ByVal mask As Integer) As Integer
            SyncLock Gate
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Dim status As Integer = Lookup(handle, openHandle, device, board)
                If status <> D2XX_Unit_NET.FT_OK Then Return status
                AppendDueFrames(device, board)
                If (mask And D2XX_Unit_NET.FT_PURGE_RX) <> 0 Then board.Rx.Clear()
                If (mask And D2XX_Unit_NET.FT_PURGE_TX) <> 0 Then board.Pending.Clear()
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        Friend Shared Function QueueLength(ByVal handle As Integer, ByRef count As Integer) As Integer
            SyncLock Gate
                count = 0
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Dim status As Integer = Lookup(handle, openHandle, device, board)
                If status <> D2XX_Unit_NET.FT_OK Then Return status
                AppendDueFrames(device, board)
                count = board.Rx.Count
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        Friend Shared Function DeviceInfo(ByVal handle As Integer, ByRef serial As String, ByRef description As String) As Integer
            SyncLock Gate
                serial = ""
                description = ""
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Dim status As Integer = Lookup(handle, openHandle, device, board)
                If status <> D2XX_Unit_NET.FT_OK Then Return status
                serial = device.Serial
                description = device.Description
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        ''' <summary>
        ''' The PC sends text to the board: every command ("*NAME:") is carried out at once and its
        ''' reply is queued in full.
        ''' </summary>
        Friend Shared Function Write(ByVal handle As Integer, ByVal data As String) As Integer
            SyncLock Gate
                Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                Dim status As Integer = Lookup(handle, openHandle, device, board)
                If status <> D2XX_Unit_NET.FT_OK Then Return status
                ' Frames already due were sent before this command arrived.
                AppendDueFrames(device, board)
                board.Pending.Append(data)
                Do
                    Dim pendingText As String = board.Pending.ToString()
                    Dim colonAt As Integer = pendingText.IndexOf(":"c)
                    If colonAt < 0 Then
                        If pendingText.Length > 256 Then board.Pending.Clear()
                        Exit Do
                    End If
                    board.Pending.Remove(0, colonAt + 1)
                    Dim starAt As Integer = pendingText.LastIndexOf("*"c, colonAt)
                    If starAt < 0 Then Continue Do
                    Dim command As String = pendingText.Substring(starAt + 1, colonAt - starAt - 1).Trim().ToUpperInvariant()
                    Execute(openHandle, device, board, command)
                Loop
                Return D2XX_Unit_NET.FT_OK
            End SyncLock
        End Function

        ''' <summary>
        ''' Takes up to count bytes from the board. While the board streams, waits for the frames
        ''' still to come (at most the read timeout); otherwise waits only if waitWhenIdle (then the
        ''' whole timeout, as a port with nothing to send does).
        ''' </summary>
        Friend Shared Function Read(ByVal handle As Integer, ByVal count As Integer, ByVal waitWhenIdle As Boolean,
                                    ByRef data As Byte()) As Integer
            data = New Byte() {}
            Dim deadline As Double = Double.NaN
            Do
                Dim pause As Double
                SyncLock Gate
                    Dim openHandle As OpenHandle = Nothing, device As DeviceLine = Nothing, board As BoardState = Nothing
                    Dim status As Integer = Lookup(handle, openHandle, device, board)
                    If status <> D2XX_Unit_NET.FT_OK Then Return status
                    If count <= 0 Then Return D2XX_Unit_NET.FT_OK
                    AppendDueFrames(device, board)
                    Dim nowSeconds As Double = Elapsed()
                    If Double.IsNaN(deadline) Then
                        ' A read timeout of 0 means "wait as long as it takes".
                        deadline = If(openHandle.ReadTimeoutMs > 0, nowSeconds + openHandle.ReadTimeoutMs / 1000.0, Double.PositiveInfinity)
                    End If
                    If board.Rx.Count >= count OrElse nowSeconds >= deadline OrElse
                       (Not board.Streaming AndAlso Not waitWhenIdle) Then
                        Dim taken As Integer = Math.Min(count, board.Rx.Count)
                        data = New Byte(taken - 1) {}
                        For i As Integer = 0 To taken - 1
                            data(i) = board.Rx.Dequeue()
                        Next
                        Return D2XX_Unit_NET.FT_OK
                    End If
                    Dim wakeAt As Double = If(board.Streaming, Math.Min(board.NextFrameAt, deadline), deadline)
                    pause = wakeAt - nowSeconds
                End SyncLock
                ' Sleep outside the lock, in short steps so an unplug or a *DATA: from another
                ' thread is noticed.
                Thread.Sleep(Math.Max(1, Math.Min(20, CInt(Math.Ceiling(pause * 1000.0)))))
            Loop
        End Function

        ' ---------------------------------------------------------------------------------------
        ' Commands
        ' ---------------------------------------------------------------------------------------

        Private Shared Sub Execute(ByVal openHandle As OpenHandle, ByVal device As DeviceLine, ByVal board As BoardState,
                                   ByVal command As String)
            Select Case command
                Case "COMMAND"
                    ' Back to command mode: the stream stops.
                    board.Streaming = False
                    Answer(openHandle, board, "OK")
                Case "DATA"
                    ' ';' marks the start of the stream, the next byte is dropped by the reader,
                    ' then frames follow.
                    Enqueue(board, ";" & Terminator)
                    board.Streaming = True
                    board.NextFrameAt = Elapsed() + FramePeriod
                Case "STATUS"
                    Answer(openHandle, board, StatusText(device, board))
                Case "OUTPM"
                    Answer(openHandle, board, OutputText(device, board))
                Case "TEMP"
                    Answer(openHandle, board, TemperatureText(device))
                Case "LSEC"
                    Answer(openHandle, board, Number(device, "FLOW", 0).ToString("0.000", CultureInfo.InvariantCulture))
                Case "LAMBDA"
                    Answer(openHandle, board, LambdaText(device, board))
                Case "ZERO"
                    board.ZeroReadyAt = Elapsed() + ZeroSeconds
                    Answer(openHandle, board, "OK")
                Case "POWER", "EPOWER"
                    board.Mode = "POWER"
                    Answer(openHandle, board, "OK")
                Case "ENERGY"
                    board.Mode = "ENERGY"
                    Answer(openHandle, board, "OK")
                Case "FIT"
                    board.Mode = "FIT"
                    Answer(openHandle, board, "OK")
                Case "FAST", "SLOW", "BLON", "BLOFF"
                    Answer(openHandle, board, "OK")
                Case Else
                    If command.StartsWith("SETX1", StringComparison.Ordinal) Then
                        Dim code As Integer = DigitsAfter(command, 5)
                        If code >= 0 AndAlso code <= 3 Then board.GainCode = code
                        If code < 0 Then
                            ' *SETX1: without a value asks the range: 0-2 fixed, 3 auto (Plus2:
                            ' 3, 4, 5 = auto now at x1, x10, x100).
                            Dim range As Integer = board.GainCode
                            If range = 3 AndAlso device.Description = "Plus2" Then range += GainInUse(device, board, CountsX1(device, board, Elapsed()))
                            Answer(openHandle, board, range.ToString(CultureInfo.InvariantCulture))
                        Else
                            Answer(openHandle, board, "OK")
                        End If
                    ElseIf command.StartsWith("SETLAM", StringComparison.Ordinal) Then
                        Dim index As Integer = DigitsAfter(command, 6)
                        If index >= 1 Then board.LambdaIndex = index
                        Answer(openHandle, board, "OK")
                    ElseIf command.StartsWith("WSENSW", StringComparison.Ordinal) AndAlso DigitsAfter(command, 6) >= 0 Then
                        ' The value is sent multiplied by 100000: 00025000 is 0.25.
                        board.WrittenWsens = (DigitsAfter(command, 6) / 100000.0).ToString("0.#####", CultureInfo.InvariantCulture)
                        Answer(openHandle, board, "OK")
                    Else
                        ' Any other *NAME: reads the head parameter NAME.
                        Answer(openHandle, board, ParameterText(device, board, command))
                    End If
            End Select
        End Sub

        ''' <summary>The number written after the command name ("SETX1 1" -> 1); -1 if none.</summary>
        Private Shared Function DigitsAfter(ByVal command As String, ByVal start As Integer) As Integer
            Dim digits As String = command.Substring(start).Trim()
            Dim value As Integer
            If digits.Length > 0 AndAlso digits.All(Function(c) Char.IsDigit(c)) AndAlso
               Integer.TryParse(digits, NumberStyles.None, CultureInfo.InvariantCulture, value) Then Return value
            Return -1
        End Function

        Private Shared Sub Answer(ByVal openHandle As OpenHandle, ByVal board As BoardState, ByVal value As String)
            Dim prefix As String = If(openHandle.Baud >= 38400, ReplyPrefix, "")
            Enqueue(board, prefix & value & Terminator)
        End Sub

        Private Shared Sub Enqueue(ByVal board As BoardState, ByVal data As String)
            For Each c As Char In data
                board.Rx.Enqueue(CByte(AscW(c) And &HFF))
            Next
            ' Like a full USB buffer, the oldest bytes are lost.
            While board.Rx.Count > MaxQueueBytes
                board.Rx.Dequeue()
            End While
        End Sub

        Private Shared Sub Enqueue(ByVal board As BoardState, ByVal data As Byte())
            For Each b As Byte In data
                board.Rx.Enqueue(b)
            Next
            While board.Rx.Count > MaxQueueBytes
                board.Rx.Dequeue()
            End While
        End Sub

        ' ---------------------------------------------------------------------------------------
        ' Replies
        ' ---------------------------------------------------------------------------------------

        Private Shared Function ParameterText(ByVal device As DeviceLine, ByVal board As BoardState, ByVal name As String) As String
            Select Case name
                Case "HEADN"
                    ' Without a head there is no head memory to read: blanks.
                    If Not HeadPresent(device) Then Return Space(8)
                    Return Text(device, "HEADN").PadRight(8)
                Case "SERNU"
                    If Not HeadPresent(device) Then Return Space(6)
                    Return Text(device, "SERNU").PadRight(6)
                Case "KEFUN"
                    ' Read back as two digits (Substring(2, 2) at 38400).
                    Return Text(device, "KEFUN").Trim().PadLeft(2, "0"c)
                Case "EPROM"
                    ' Read back from the second character after the prefix (Substring(3, 2)).
                    Return Text(device, "EPROM").Trim().PadLeft(3, "0"c)
                Case "WSENS"
                    If board.WrittenWsens IsNot Nothing Then Return board.WrittenWsens
                    Return Text(device, "WSENS")
                Case Else
                    Return Text(device, name)
            End Select
        End Function

        Private Shared Function StatusText(ByVal device As DeviceLine, ByVal board As BoardState) As String
            Select Case device.Description
                Case "Plus2"
                    Return Plus2Status(device, board).ToString("00000", CultureInfo.InvariantCulture)
                Case "PCPlug_V2"
                    Return StreamStatus(device, board).ToString("000", CultureInfo.InvariantCulture)
                Case Else
                    Return SerialStatus(device, board).ToString("000", CultureInfo.InvariantCulture)
            End Select
        End Function

        Private Shared Function ZeroDone(ByVal board As BoardState) As Boolean
            Return Elapsed() >= board.ZeroReadyAt
        End Function

        ''' <summary>
        ''' Status of the 9600-baud boards: bit 0 zeroing done, 1 measuring (shot running), 2 head
        ''' present, 3 cool, 4 wait before a new shot (dead time), 6 overflow.
        ''' </summary>
        Private Shared Function SerialStatus(ByVal device As DeviceLine, ByVal board As BoardState) As Integer
            Dim shots As Long
            Dim phase As Integer = ShotPhase(device, board, shots)
            Dim bits As Integer = 0
            If ZeroDone(board) Then bits = bits Or 1
            If phase = 1 Then bits = bits Or 2
            If HeadPresent(device) Then bits = bits Or 4
            If IsOn(device, "COOL") Then bits = bits Or 8
            If phase = 2 Then bits = bits Or 16
            If IsOn(device, "OVERFLOW") Then bits = bits Or 64
            Return bits
        End Function

        ''' <summary>
        ''' Status of the PCPlug_V2 (*STATUS: and every stream frame), low bits of the Plus2's: bit
        ''' 0 head present, 1 thermistor, 2 zero done, 3 cool.
        ''' </summary>
        Private Shared Function StreamStatus(ByVal device As DeviceLine, ByVal board As BoardState) As Integer
            Dim bits As Integer = 0
            If HeadPresent(device) Then
                bits = bits Or 1
                If HasThermistor(device) Then bits = bits Or 2
            End If
            If ZeroDone(board) Then bits = bits Or 4
            If IsOn(device, "COOL") Then bits = bits Or 8
            Return bits
        End Function

        ''' <summary>
        ''' Plus2 status: bits 0-3 as StreamStatus, 4 charger, 5 charging, 6 overload, 7 overflow
        ''' at the current gain, 12/13/14 overflow at x1/x10/x100 (the count would pass 65535).
        ''' </summary>
        Private Shared Function Plus2Status(ByVal device As DeviceLine, ByVal board As BoardState) As Integer
            Dim bits As Integer = StreamStatus(device, board)
            If IsOn(device, "CHARGER") Then bits = bits Or 16
            If IsOn(device, "CHARGING") Then bits = bits Or 32
            If IsOn(device, "OVERLOAD") Then bits = bits Or 64
            Dim x1 As Double = Math.Abs(CountsX1(device, board, Elapsed()))
            Dim over1 As Boolean = x1 > MaxCount
            Dim over10 As Boolean = x1 * 10 > MaxCount
            Dim over100 As Boolean = x1 * 100 > MaxCount
            If over1 Then bits = bits Or &H1000
            If over10 Then bits = bits Or &H2000
            If over100 Then bits = bits Or &H4000
            Dim overNow As Boolean
            Select Case board.GainCode
                Case 1 : overNow = over10
                Case 2 : overNow = over100
                Case Else : overNow = over1
            End Select
            If overNow OrElse IsOn(device, "OVERFLOW") Then bits = bits Or 128
            Return bits
        End Function

        ''' <summary>
        ''' Where the 9600-baud board is in its shot cycle, counted from the end of the last zero:
        ''' 0 idle, 1 measuring, 2 dead time. shots = shots finished so far.
        ''' </summary>
        Private Shared Function ShotPhase(ByVal device As DeviceLine, ByVal board As BoardState, ByRef shots As Long) As Integer
            shots = 0
            If Not HeadPresent(device) Then Return 0
            Dim sinceZero As Double = Elapsed() - board.ZeroReadyAt
            If sinceZero < 0 Then Return 0
            Dim period As Double = Math.Max(ShortestPeriod, Number(device, "PERIOD", ShortestPeriod))
            Dim cycles As Double = Math.Floor(sinceZero / period)
            Dim inCycle As Double = sinceZero - cycles * period
            shots = CLng(cycles) + If(inCycle >= ShotIdle + ShotMeasuring, 1L, 0L)
            If inCycle >= ShotIdle AndAlso inCycle < ShotIdle + ShotMeasuring Then Return 1
            If inCycle >= ShotIdle + ShotMeasuring AndAlso inCycle < ShotIdle + ShotMeasuring + ShotDeadTime Then Return 2
            Return 0
        End Function

        ''' <summary>
        ''' *OUTPM: of the 9600-baud boards, in the window's display unit: W (mW when VISCA is 3 to
        ''' 5), J in energy mode (mJ likewise), times 10 at *SETX1 1: (100 at *SETX1 2:).
        ''' Calorimetro: W, the window shows kW.
        ''' </summary>
        Private Shared Function OutputText(ByVal device As DeviceLine, ByVal board As BoardState) As String
            Dim value As Double = 0
            If HeadPresent(device) Then
                Dim power As Double = Number(device, "POWER", 0)
                If device.Description = "Calorimetro" Then
                    value = power
                Else
                    ' The PLUS's mode is the MODE key (its front panel), not a command.
                    Dim mode As String = If(device.Description = "USB <-> Serial", Text(device, "MODE").ToUpperInvariant(), board.Mode)
                    If mode = "ENERGY" Then
                        ' The result of the last finished shot; nothing before the first one.
                        Dim shots As Long
                        ShotPhase(device, board, shots)
                        value = If(shots > 0, Number(device, "ENERGY", power), 0)
                    Else
                        ' Power, and in FIT mode the power measured over the shot.
                        value = power
                    End If
                    Dim visca As Integer = WholeNumber(device, "VISCA")
                    If visca >= 3 AndAlso visca <= 5 Then value *= 1000
                    Select Case board.GainCode
                        Case 1 : value *= 10
                        Case 2 : value *= 100
                    End Select
                End If
            End If
            Return value.ToString("0.000", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' *TEMP: in tenths of a degree ("253" = 25.3 C). Calorimetro with COVER=0 answers 999
        ''' (99.9, the window's "cover closed").
        ''' </summary>
        Private Shared Function TemperatureText(ByVal device As DeviceLine) As String
            If device.Description = "Calorimetro" AndAlso device.Keys.ContainsKey("COVER") AndAlso
               Not IsOn(device, "COVER") Then Return "999"
            Dim tenths As Long = CLng(Math.Round(Number(device, "TEMP", 25) * 10))
            Return tenths.ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' *LAMBDA: of the PLUS: 01, 02, 04, 08, 16, 32 for the wavelength set by *SETLAM 1: to
        ''' *SETLAM 6: (CO2, Erb, YAG, LD, VIS, EXC); the LAMBDA key until one is set.
        ''' </summary>
        Private Shared Function LambdaText(ByVal device As DeviceLine, ByVal board As BoardState) As String
            If board.LambdaIndex >= 1 AndAlso board.LambdaIndex <= 6 Then
                Return (1 << (board.LambdaIndex - 1)).ToString("00", CultureInfo.InvariantCulture)
            End If
            Dim code As String = Nothing
            If Not device.Keys.TryGetValue("LAMBDA", code) Then code = "04"
            Return code.Trim().PadLeft(2, "0"c)
        End Function

        ' ---------------------------------------------------------------------------------------
        ' The binary stream of the 38400-baud boards
        ' ---------------------------------------------------------------------------------------

        ''' <summary>Adds the frames due since the last call to the board's queue.</summary>
        Private Shared Sub AppendDueFrames(ByVal device As DeviceLine, ByVal board As BoardState)
            If Not board.Streaming Then Return
            Dim nowSeconds As Double = Elapsed()
            ' Nobody read for a long time: only the last frames are still in the chip.
            Dim oldest As Double = nowSeconds - MaxBacklogFrames * FramePeriod
            If board.NextFrameAt < oldest Then board.NextFrameAt = oldest
            While board.NextFrameAt <= nowSeconds
                Enqueue(board, Frame(device, board, board.NextFrameAt))
                board.NextFrameAt += FramePeriod
            End While
        End Sub

        ''' <summary>
        ''' One frame of 15 bytes plus '#': 'A', sign x1, x1 hi, x1 lo, sign x10, x10 hi, x10 lo,
        ''' gain in use ('0' x1, '1' x10, '2' x100), two digits of whole degrees, one of tenths,
        ''' '0', three status digits, '#'. At x100 (Plus2) the second channel carries the x100
        ''' count; the Plus2's status digits are its status bits 0-7 (6 overload, 7 overflow).
        ''' </summary>
        Private Shared Function Frame(ByVal device As DeviceLine, ByVal board As BoardState, ByVal atTime As Double) As Byte()
            Dim x1 As Double = CountsX1(device, board, atTime)
            Dim secondGain As Integer = GainInUse(device, board, x1)
            Dim count1 As Integer = ClampCount(x1)
            Dim count10 As Integer = ClampCount(x1 * If(secondGain = 2, 100, 10))
            Dim frameBytes(15) As Byte
            frameBytes(0) = AsciiByte("A"c)
            PutCount(frameBytes, 1, count1)
            PutCount(frameBytes, 4, count10)
            frameBytes(7) = CByte(48 + secondGain)
            Dim tenths As Integer = FrameTenths(device)
            Dim whole As Integer = tenths \ 10
            frameBytes(8) = CByte(48 + whole \ 10)
            frameBytes(9) = CByte(48 + whole Mod 10)
            frameBytes(10) = CByte(48 + tenths Mod 10)
            frameBytes(11) = AsciiByte("0"c)
            Dim statusBits As Integer = If(device.Description = "Plus2", Plus2Status(device, board) And 255, StreamStatus(device, board))
            Dim status As String = statusBits.ToString("000", CultureInfo.InvariantCulture)
            frameBytes(12) = AsciiByte(status(0))
            frameBytes(13) = AsciiByte(status(1))
            frameBytes(14) = AsciiByte(status(2))
            frameBytes(15) = AsciiByte("#"c)
            Return frameBytes
        End Function

        ''' <summary>
        ''' Gain of the frame's second channel: 0 x1, 1 x10, 2 x100 as set by *SETX1; in auto range
        ''' (3) the highest gain whose count fits (the PCPlug_V2 goes up to x10 only, the older Plus2
        ''' down to x10 only).
        ''' </summary>
        Private Shared Function GainInUse(ByVal device As DeviceLine, ByVal board As BoardState, ByVal x1 As Double) As Integer
            If board.GainCode <> 3 Then Return board.GainCode
            If device.Description = "Plus2" AndAlso Math.Abs(x1 * 100) <= MaxCount Then Return 2
            Return If(Math.Abs(x1 * 10) <= MaxCount OrElse OldPlus2(device), 1, 0)
        End Function

        Private Shared Function AsciiByte(ByVal c As Char) As Byte
            Return CByte(AscW(c))
        End Function

        Private Shared Function ClampCount(ByVal counts As Double) As Integer
            Dim rounded As Double = Math.Round(counts)
            If rounded > MaxCount Then Return MaxCount
            If rounded < -MaxCount Then Return -MaxCount
            Return CInt(rounded)
        End Function

        Private Shared Sub PutCount(ByVal frameBytes As Byte(), ByVal at As Integer, ByVal count As Integer)
            frameBytes(at) = If(count < 0, AsciiByte("-"c), AsciiByte("+"c))
            Dim magnitude As Integer = Math.Abs(count)
            frameBytes(at + 1) = CByte(magnitude \ 256)
            frameBytes(at + 2) = CByte(magnitude Mod 256)
        End Sub

        ''' <summary>Head temperature as carried by the frame, in tenths of a degree (0 to 999).</summary>
        Private Shared Function FrameTenths(ByVal device As DeviceLine) As Integer
            Dim tenths As Double = Math.Round(Number(device, "TEMP", 25) * 10)
            Return CInt(Math.Max(0, Math.Min(999, tenths)))
        End Function

        ''' <summary>
        ''' Unit of the number the program computes from the stream (PcPlugV2Form.DefineNumber,
        ''' Plus2FORM.DefineMeasurementUnit): mW for KEFUN 9 and for VISCA 3 to 5, kW for KEFUN 11,
        ''' W otherwise. Returns how many of those units one W (or J) is.
        ''' </summary>
        Private Shared Function StreamUnitsPerWatt(ByVal device As DeviceLine) As Double
            Dim kefun As Integer = WholeNumber(device, "KEFUN")
            If kefun = 9 Then Return 1000
            If kefun = 11 Then Return 0.001
            Dim visca As Integer = WholeNumber(device, "VISCA")
            If visca >= 3 AndAlso visca <= 5 Then Return 1000
            Return 1
        End Function

        ''' <summary>
        ''' x1 count of the stream at a given time, unrounded (the x10 channel carries ten times
        ''' it). It is the inverse of PcPlugV2SAMPLES' conversion on a steady signal:
        '''   shown = count * k * 3.178962895145088E-4 * coteb * SpectralCoeff / WSENS
        ''' with k = 16 for KEFUN 9 (CalcAlgoLEOPD) and 4 otherwise (CalcAlgoLEO); Plus2FORM does not
        ''' tell its sampler the KEFUN, so a Plus2 stream is read with 4 for a PD head too; and
        ''' coteb = COTEB + (1 - COTEB) / 20 * temperature. So
        '''   count = POWER * units * WSENS / (k * 3.178962895145088E-4 * coteb * c)
        ''' where c is the head's spectral coefficient at the laser's wavelength WAVEL (1 without
        ''' WAVEL). WSENS here is the head's own (file) value, so a WSENS written later rescales
        ''' the reading as on a real head. A non-zero ENERGY adds, every PERIOD seconds, a 2 s
        ''' plateau that the energy conversion (k = 4, JSENS) reads as ENERGY.
        ''' </summary>
        Private Shared Function CountsX1(ByVal device As DeviceLine, ByVal board As BoardState, ByVal atTime As Double) As Double
            If Not HeadPresent(device) Then Return 0
            Dim temperature As Double = FrameTenths(device) / 10.0
            Dim coteA As Double = Number(device, "COTEB", 0)
            Dim coteb As Double = coteA + (1 - coteA) / (105 - 85) * temperature
            Dim spectral As Double = SpectralCoefficient(device)
            If coteb <= 0 OrElse spectral <= 0 Then Return 0
            Dim units As Double = StreamUnitsPerWatt(device)
            Dim perCount As Double = VoltsPerCountX1 * coteb * spectral
            Dim k As Double = If(WholeNumber(device, "KEFUN") = 9 AndAlso device.Description <> "Plus2", 16, 4)

            Dim counts As Double = Number(device, "POWER", 0) * units * Number(device, "WSENS", 1) / (k * perCount)

            Dim energy As Double = Number(device, "ENERGY", 0)
            If energy > 0 Then
                Dim period As Double = Math.Max(ShortestPeriod, Number(device, "PERIOD", ShortestPeriod))
                Dim sincePlug As Double = atTime - board.PluggedAt
                If sincePlug >= 0 Then
                    Dim inCycle As Double = sincePlug - Math.Floor(sincePlug / period) * period
                    If inCycle >= PulseStart AndAlso inCycle < PulseStart + PulseLength Then
                        counts += energy * units * Number(device, "JSENS", 1) / (4 * perCount)
                    End If
                End If
            End If
            Return counts
        End Function

        ''' <summary>
        ''' The head's spectral coefficient at the laser's wavelength (key WAVEL, nm), interpolated
        ''' in the head's table: Lxxx/CFxxx pairs, or for KEFUN 9 PDLIN/PDLST/PDLFI with PDSnnn
        ''' (stored x1000). 1 when WAVEL or the table is missing.
        ''' </summary>
        Private Shared Function SpectralCoefficient(ByVal device As DeviceLine) As Double
            Dim wavelength As Double = Number(device, "WAVEL", Double.NaN)
            If Double.IsNaN(wavelength) Then Return 1
            Dim table As New List(Of KeyValuePair(Of Double, Double))
            If WholeNumber(device, "KEFUN") = 9 Then
                Dim first As Double = Number(device, "PDLIN", 0)
                Dim last As Double = Number(device, "PDLFI", 0)
                Dim stepSize As Double = Number(device, "PDLST", 0)
                If stepSize > 0 AndAlso last > first Then
                    Dim steps As Integer = CInt((last - first) / stepSize)
                    For i As Integer = 0 To steps
                        Dim coefficient As Double = Number(device, "PDS" & i.ToString("000", CultureInfo.InvariantCulture), 0) / 1000
                        If coefficient > 0 Then table.Add(New KeyValuePair(Of Double, Double)(first + i * stepSize, coefficient))
                    Next
                End If
            Else
                For Each suffix As String In TableSuffixes
                    Dim lambda As Double = Number(device, "L" & suffix, 0)
                    Dim coefficient As Double = Number(device, "CF" & suffix, 0)
                    If lambda > 0 AndAlso coefficient > 0 Then table.Add(New KeyValuePair(Of Double, Double)(lambda, coefficient))
                Next
            End If
            If table.Count = 0 Then Return 1
            table.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            If wavelength <= table(0).Key Then Return table(0).Value
            For i As Integer = 1 To table.Count - 1
                If wavelength <= table(i).Key Then
                    Dim x1 As Double = table(i - 1).Key, y1 As Double = table(i - 1).Value
                    Dim x2 As Double = table(i).Key, y2 As Double = table(i).Value
                    Return y1 + (y2 - y1) * (wavelength - x1) / (x2 - x1)
                End If
            Next
            Return table(table.Count - 1).Value
        End Function

    End Class

End Namespace
