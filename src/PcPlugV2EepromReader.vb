''' <summary>
''' Form that opens a D2XX USB serial device on Load, sets its line parameters and queries its name
''' and serial number, which it shows in the title bar. On Shown it builds the EEPROM table and
''' device wrapper from the opened handle, then runs a read that advances a progress bar on each
''' UpdatePROG event. Load always runs before Shown, so COMHandle is set before the wrapper receives
''' it. COMHandle and oldvalue are the state shared across the handlers.
''' </summary>
Public Class PcPlugV2EepromReader
    Private COMHandle As Integer = Nothing
    Private EEPROMClass As PcPlugV2EepromTable
    ''' <summary>
    ''' Last progress-bar value; each UpdatePROG event adds one to it, so the bar counts events
    ''' since the form was created.
    ''' </summary>
    Private oldvalue As Integer = 0

    Private PcPlugV2EEPROM1 As PcPlugV2EEPROM
    Private Sub PcPlugV2EepromReader_Load(sender As Object, e As EventArgs) Handles Me.Load
        OpenCommunicationPCPlugV2()
    End Sub

    Private Sub PcPlugV2EepromReader_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.EEPROMClass = New PcPlugV2EepromTable
        Me.PcPlugV2EEPROM1 = New PcPlugV2EEPROM(COMHandle)
        ' The handler is attached before Run so that the read's first progress event already
        ' reaches the bar.
        AddHandler Me.EEPROMClass.UpdatePROG, AddressOf UpdateEEPROMProgressBar
        Run()

    End Sub

    Private Sub OpenCommunicationPCPlugV2()
        '*********OPEN COMMUNICATION WITH PCPLUG V2*********
        Dim WriteNumberOfBytes As Integer = 0
        Dim BytesAvaiableCount As Integer = 0
        ' Nine-space buffer used only for the flush read below.
        Dim ReadString As String = Space(9)
        Dim ReadNumberOfBytes As Integer = 0

        ' On success the opened device handle is written into COMHandle, which every later call
        ' uses.
        FT_Status = FT_OpenBySerialNumber("12VSFWIU", 1, COMHandle)
        If FT_Status <> D2XX_Unit_NET.FT_OK Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
        FT_Status = FT_SetBaudRate(COMHandle, 38400) '9600 as factory default
        FT_Status = FT_SetDataCharacteristics(COMHandle, 8, 0, 0)
        FT_Status = FT_SetFlowControl(COMHandle, 0, 0, 0)
        FT_Status = FT_SetTimeouts(COMHandle, 500, 100)
        ' Purging both queues and then reading discards any bytes left over from an earlier
        ' session before the first command is sent.
        FT_Status = FT_Purge(COMHandle, FT_PURGE_RX Or FT_PURGE_TX) 'clean old string to rx and tx   
        If FT_Status <> D2XX_Unit_NET.FT_OK Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
        FT_Read_String(COMHandle, ReadString, BytesAvaiableCount, ReadNumberOfBytes) 'to delete old string


        ' Each query writes a command, waits 50 ms, asks how many bytes are queued, sizes the
        ' buffer to that count and reads; an empty queue gives an empty string, which the
        ' whitespace check catches.
        FT_Status = FT_Write_String(COMHandle, "*COMMAND:", 9, WriteNumberOfBytes)
        Threading.Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, BytesAvaiableCount)
        ReadString = Space(BytesAvaiableCount)
        FT_Status = FT_Read_String(COMHandle, ReadString, BytesAvaiableCount, ReadNumberOfBytes)
        If String.IsNullOrWhiteSpace(ReadString) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
        Threading.Thread.Sleep(50)


        FT_Status = FT_Write_String(COMHandle, "*HEADN:", 7, WriteNumberOfBytes)
        Threading.Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, BytesAvaiableCount)
        ReadString = Space(BytesAvaiableCount)
        FT_Status = FT_Read_String(COMHandle, ReadString, BytesAvaiableCount, ReadNumberOfBytes)
        If String.IsNullOrWhiteSpace(ReadString) Then
            MessageBox.Show("Critical Error in communication with sensor. GALILEO will be closed", "COM ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
        Threading.Thread.Sleep(50)
        ' The reply must be at least 10 characters long, or Substring throws
        ' ArgumentOutOfRangeException.
        Dim SensorName As String = ReadString.Substring(2, 8)

        FT_Status = FT_Write_String(COMHandle, "*SERNU:", 7, WriteNumberOfBytes)
        Threading.Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, BytesAvaiableCount)
        ReadString = Space(BytesAvaiableCount)
        FT_Status = FT_Read_String(COMHandle, ReadString, BytesAvaiableCount, ReadNumberOfBytes)
        ' A missing serial-number reply only leaves the title unchanged instead of closing the
        ' form.
        If String.IsNullOrWhiteSpace(ReadString) Then
            Return
        End If
        Threading.Thread.Sleep(50)
        Dim SerialNumber As String = ReadString.Substring(2, 6)

        Me.Text = ("GALILEO      " & "Sensor Name: " & SensorName & "  " & "Sensor Serial Number: " & SerialNumber)
    End Sub

    Private Sub Run()
        Me.Cursor = Cursors.WaitCursor
        ' StartRead runs synchronously on the UI thread, so the wait cursor stays until the whole
        ' read returns.
        Me.EEPROMClass.StartRead(Me.PcPlugV2EEPROM1)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub UpdateEEPROMProgressBar()
        ' For example, oldvalue 3 gives Value 4, and oldvalue then becomes 4.
        Me.ReadingEEPROMProgBar.Value = 1 + oldvalue
        oldvalue = CInt(Me.ReadingEEPROMProgBar.Value)
        ' DoEvents lets the bar repaint while the synchronous read is still holding the UI thread.
        Application.DoEvents()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        EEPROMForm.Show()
    End Sub
End Class
