' Stand-in for FTDI's D2XX driver wrapper (module D2XX_Unit_NET) and for the instruments behind
' it. The program finds its USB meters, opens them and talks to them through the functions below;
' here no USB is involved: the instruments are simulated (SimulatedInstruments.vb) from the
' devices file described in devices.txt (environment variable GALILEO_DEVICES, or devices.txt in
' the program's folder).
'
' Written from the program's own calls (src/*.vb): the same names,
' argument order and status codes the callers use. Every function returns a status (0 = FT_OK);
' callers keep it in FT_Status. A board whose line was removed from the devices file is unplugged:
' its open handles then fail with FT_IO_ERROR, which is how the windows notice it.
'
' All functions may be called from several threads at once (windows, pollers, stream readers).

Namespace GALILEO

    Public Module D2XX_Unit_NET

#Region "Status codes"
        Public Const FT_OK As Integer = 0
        Public Const FT_INVALID_HANDLE As Integer = 1
        Public Const FT_DEVICE_NOT_FOUND As Integer = 2
        Public Const FT_DEVICE_NOT_OPENED As Integer = 3
        Public Const FT_IO_ERROR As Integer = 4
        Public Const FT_INSUFFICIENT_RESOURCES As Integer = 5
        Public Const FT_INVALID_PARAMETER As Integer = 6
        Public Const FT_INVALID_BAUD_RATE As Integer = 7
        Public Const FT_OTHER_ERROR As Integer = 18

        ''' <summary>The same status codes as an enumeration (PcPlugSAMPLES compares with FT_STATUS_ENUM.FT_OK).</summary>
        Public Enum FT_STATUS_ENUM As Integer
            FT_OK = 0
            FT_INVALID_HANDLE = 1
            FT_DEVICE_NOT_FOUND = 2
            FT_DEVICE_NOT_OPENED = 3
            FT_IO_ERROR = 4
            FT_INSUFFICIENT_RESOURCES = 5
            FT_INVALID_PARAMETER = 6
            FT_INVALID_BAUD_RATE = 7
            FT_OTHER_ERROR = 18
        End Enum
#End Region

#Region "Flags and port settings"
        ' Flags of FT_GetNumberOfDevices / FT_GetDeviceString (Integer: &H80000000 is negative).
        Public Const FT_LIST_NUMBER_ONLY As Integer = &H80000000
        Public Const FT_LIST_BY_INDEX As Integer = &H40000000
        Public Const FT_OPEN_BY_SERIAL_NUMBER As Integer = 1
        Public Const FT_OPEN_BY_DESCRIPTION As Integer = 2

        Public Const FT_DATA_BITS_8 As Byte = 8
        Public Const FT_STOP_BITS_1 As Byte = 0
        Public Const FT_PARITY_NONE As Byte = 0
        Public Const FT_FLOW_NONE As Short = &H0
        Public Const FT_PURGE_RX As Integer = 1
        Public Const FT_PURGE_TX As Integer = 2
#End Region

#Region "Variables the callers share"
        ''' <summary>Last status, written by the callers after each call.</summary>
        Public FT_Status As Integer
        ' Filled by Miniature's disconnect monitor through FT_GetStatus / FT_GetModemStatus.
        Public FT_RxQ_Bytes As Integer
        Public FT_TxQ_Bytes As Integer
        Public FT_EventStatus As Integer
        Public FT_ModemStatus As Integer
#End Region

#Region "Finding and opening devices"
        ''' <summary>Number of instruments plugged in (lines of the devices file, read again now).</summary>
        Public Function FT_GetNumberOfDevices(ByRef NumberOfDevices As Integer, ByVal Unused As String, ByVal Flags As Integer) As Integer
            NumberOfDevices = SimulatedInstruments.CountDevices()
            Return FT_OK
        End Function

        ''' <summary>
        ''' Description (Flags with FT_OPEN_BY_DESCRIPTION) or serial (FT_OPEN_BY_SERIAL_NUMBER) of
        ''' the instrument at Index, followed by Chr(0) as the callers expect. A missing index
        ''' gives just Chr(0) and FT_DEVICE_NOT_FOUND.
        ''' </summary>
        Public Function FT_GetDeviceString(ByVal Index As Integer, ByRef Buffer As String, ByVal Flags As Integer) As Integer
            Dim wantDescription As Boolean = (Flags And FT_OPEN_BY_DESCRIPTION) <> 0
            Dim value As String = SimulatedInstruments.DeviceString(Index, wantDescription)
            If value Is Nothing Then
                Buffer = vbNullChar
                Return FT_DEVICE_NOT_FOUND
            End If
            Buffer = value & vbNullChar
            Return FT_OK
        End Function

        Public Function FT_OpenBySerialNumber(ByVal SerialNumber As String, ByVal Flags As Integer, ByRef Handle As Integer) As Integer
            Return SimulatedInstruments.Open(CleanName(SerialNumber), False, Handle)
        End Function

        Public Function FT_OpenByDescription(ByVal Description As String, ByVal Flags As Integer, ByRef Handle As Integer) As Integer
            Return SimulatedInstruments.Open(CleanName(Description), True, Handle)
        End Function

        Public Function FT_Close(ByVal Handle As Integer) As Integer
            Return SimulatedInstruments.Close(Handle)
        End Function

        ''' <summary>A name may arrive still carrying its Chr(0) terminator.</summary>
        Private Function CleanName(ByVal name As String) As String
            If name Is Nothing Then Return ""
            Dim nullAt As Integer = name.IndexOf(ChrW(0))
            If nullAt >= 0 Then name = name.Substring(0, nullAt)
            Return name
        End Function
#End Region

#Region "Port set-up"
        ''' <summary>9600 or 38400. At 38400 the replies carry the 2-character prefix.</summary>
        Public Function FT_SetBaudRate(ByVal Handle As Integer, ByVal BaudRate As Integer) As Integer
            Return SimulatedInstruments.SetBaudRate(Handle, BaudRate)
        End Function

        Public Function FT_SetDataCharacteristics(ByVal Handle As Integer, ByVal WordLength As Byte, ByVal StopBits As Byte, ByVal Parity As Byte) As Integer
            Return SimulatedInstruments.Check(Handle)
        End Function

        Public Function FT_SetFlowControl(ByVal Handle As Integer, ByVal FlowControl As Short, ByVal XonChar As Byte, ByVal XoffChar As Byte) As Integer
            Return SimulatedInstruments.Check(Handle)
        End Function

        ''' <summary>The read timeout bounds how long FT_Read_Bytes / FT_Read_String wait for data.</summary>
        Public Function FT_SetTimeouts(ByVal Handle As Integer, ByVal ReadTimeout As Integer, ByVal WriteTimeout As Integer) As Integer
            Return SimulatedInstruments.SetTimeouts(Handle, ReadTimeout)
        End Function

        ''' <summary>FT_PURGE_RX empties what the instrument has sent, FT_PURGE_TX half-sent commands.</summary>
        Public Function FT_Purge(ByVal Handle As Integer, ByVal Mask As Integer) As Integer
            Return SimulatedInstruments.Purge(Handle, Mask)
        End Function
#End Region

#Region "Talking to the instrument"
        ''' <summary>
        ''' Sends the first Length characters of Text. Each "*NAME:" command is carried out at once
        ''' and its whole reply is queued.
        ''' </summary>
        Public Function FT_Write_String(ByVal Handle As Integer, ByVal Text As String, ByVal Length As Integer, ByRef BytesWritten As Integer) As Integer
            If Text Is Nothing Then Text = ""
            If Length < 0 Then Length = 0
            If Length < Text.Length Then Text = Text.Substring(0, Length)
            Dim status As Integer = SimulatedInstruments.Write(Handle, Text)
            BytesWritten = If(status = FT_OK, Text.Length, 0)
            Return status
        End Function

        ''' <summary>Bytes waiting to be read (stream frames due by now included).</summary>
        Public Function FT_GetQueueStatus(ByVal Handle As Integer, ByRef RxBytes As Integer) As Integer
            Return SimulatedInstruments.QueueLength(Handle, RxBytes)
        End Function

        ''' <summary>
        ''' Reads up to Count bytes into the start of Buffer (one character per byte). Count 0 reads
        ''' nothing and returns at once. While the instrument streams it waits for the missing bytes
        ''' up to the read timeout; otherwise it returns what is queued.
        ''' </summary>
        Public Function FT_Read_String(ByVal Handle As Integer, ByRef Buffer As String, ByVal Count As Integer, ByRef BytesReturned As Integer) As Integer
            Dim data As Byte() = Nothing
            Dim status As Integer = SimulatedInstruments.Read(Handle, Count, False, data)
            BytesReturned = data.Length
            If data.Length > 0 Then
                Dim chars(data.Length - 1) As Char
                For i As Integer = 0 To data.Length - 1
                    chars(i) = ChrW(data(i))
                Next
                Dim received As New String(chars)
                If Buffer IsNot Nothing AndAlso Buffer.Length > received.Length Then
                    Buffer = received & Buffer.Substring(received.Length)
                Else
                    Buffer = received
                End If
            End If
            Return status
        End Function

        ''' <summary>
        ''' Reads one byte. With nothing queued it waits for the next stream frame, at most the read
        ''' timeout; BytesReturned = 0 on timeout.
        ''' </summary>
        Public Function FT_Read_Bytes(ByVal Handle As Integer, ByRef Buffer As Byte, ByVal Count As Integer, ByRef BytesReturned As Integer) As Integer
            Dim data As Byte() = Nothing
            Dim status As Integer = SimulatedInstruments.Read(Handle, Math.Min(Count, 1), True, data)
            BytesReturned = data.Length
            If data.Length > 0 Then Buffer = data(0)
            Return status
        End Function
#End Region

#Region "Device status (Miniature's disconnect monitor)"
        Public Function FT_GetStatus(ByVal Handle As Integer, ByRef RxBytes As Integer, ByRef TxBytes As Integer, ByRef EventStatus As Integer) As Integer
            TxBytes = 0
            EventStatus = 0
            Return SimulatedInstruments.QueueLength(Handle, RxBytes)
        End Function

        ''' <summary>CTS and DSR are up while the board is plugged in.</summary>
        Public Function FT_GetModemStatus(ByVal Handle As Integer, ByRef ModemStatus As Integer) As Integer
            Dim status As Integer = SimulatedInstruments.Check(Handle)
            ModemStatus = If(status = FT_OK, &H30, 0)
            Return status
        End Function

        ''' <summary>
        ''' Type, USB id, serial and description of the board behind the handle. An unplugged board
        ''' gives a blank serial (and FT_IO_ERROR).
        ''' </summary>
        Public Function FT_GetDeviceInfo(ByVal Handle As Integer, ByRef DeviceType As Integer, ByRef DeviceId As Integer,
                                         ByRef SerialNumber As String, ByRef Description As String, ByVal Unused As Integer) As Integer
            Dim serial As String = ""
            Dim desc As String = ""
            Dim status As Integer = SimulatedInstruments.DeviceInfo(Handle, serial, desc)
            SerialNumber = serial
            Description = desc
            If status = FT_OK Then
                DeviceType = 5          ' an FT232R
                DeviceId = &H4036001    ' USB vendor 0403, product 6001
            Else
                DeviceType = 0
                DeviceId = 0
            End If
            Return status
        End Function
#End Region

    End Module

End Namespace
