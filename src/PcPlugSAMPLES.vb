Imports System.Threading
Imports System.IO
Imports System.Threading.Thread
Imports System.Timers
Imports System.ComponentModel


''' <summary>
''' Polls the head every 200 ms on a timer thread and keeps the latest sample, temperature and
''' status flags in properties. Every device exchange in ReadData goes through AccessBlockCOM.
''' </summary>
Public Class PcPlugSAMPLES
    Dim SerialComLock As New Object
    Private COMHDL As Integer = 0
    ''' <summary>
    ''' Upper bound 8 gives nine elements.
    ''' </summary>
    Dim temperaturelist(8) As Double 'array per lettura temperatura. Media limitata ai 16 valori precedenti.
    Dim tempcounter As Integer = 0
    Private _fssch As Double = 0.0
    Private _termistor As Boolean = True
    Dim ReadDataThread As Thread
    Dim ReadDataThreadflag As Boolean = False
    Private _PcPlugFormStatCTRL As StatisticsCTRL
    Private _sample As Double = 0.0
    Private _selectedgain As Integer = 0
    Private _autogain As Integer = 1
    Private _temperature As Double = 0.0
    Private _measuremode As Integer = MEASMODE.POWER
    Private _overflow As Boolean = False
    Private _cool As Boolean = False
    Private _roundprecision As Integer = 0
    Private _zeroingdone As Boolean = False
    Private _measurerunning As Boolean = False
    Private _waitbeforenewmeasure As Boolean = False
    Private _status As String
    Public Event DeviceDisconnected()
    Dim FILE_NAME As String = "D:\Data.txt"
    Dim objwriter As StreamWriter
    Private Readingtimer As Timers.Timer


    Public Property StatCTRL() As StatisticsCTRL
        Get
            'Return the private member data associated with the property

            Return _PcPlugFormStatCTRL
        End Get

        Set(ByVal Value As StatisticsCTRL)

            'Store the value the the private member data
            _PcPlugFormStatCTRL = Value
        End Set
    End Property

    Public Property SelectedGain() As Integer
        Get
            'Return the private member data associated with the Property
            Return _selectedgain
        End Get
        Set(ByVal Value As Integer)
            'Store the value in the private member data
            _selectedgain = Value
        End Set
    End Property

    Public Property AutoGain() As Integer
        Get
            Return _autogain
        End Get
        Set(ByVal value As Integer)
            _autogain = value
        End Set
    End Property

    Public ReadOnly Property Sample() As Double
        Get
            Return _sample
        End Get
    End Property

    Public Property RoundPrecision() As Integer
        Get
            Return _roundprecision
        End Get
        Set(ByVal value As Integer)
            _roundprecision = value
        End Set
    End Property

    Public Property Temperature() As Double
        Get
            Return _temperature
        End Get
        Set(ByVal value As Double)
            _temperature = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property

    Public Property MeasureMode() As Integer
        Get
            Return _measuremode
        End Get
        Set(ByVal value As Integer)
            _measuremode = value
        End Set
    End Property

    Public Property Overflow() As Boolean
        Get
            Return _overflow
        End Get
        Set(ByVal value As Boolean)
            _overflow = value
        End Set
    End Property

    Public Property Cool() As Boolean
        Get
            Return _cool
        End Get
        Set(ByVal value As Boolean)
            _cool = value
        End Set
    End Property

    Public ReadOnly Property ZeroingDone() As Boolean
        Get
            Return _zeroingdone
        End Get
    End Property

    Public ReadOnly Property MeasureRunning() As Boolean
        Get
            Return _measurerunning
        End Get
    End Property

    Public ReadOnly Property WaitBeforeNewMeasure() As Boolean
        Get
            Return _waitbeforenewmeasure
        End Get
    End Property
    '' Enum to identify the status of the measurement
    Private Enum MEASMODE
        POWER = 1   ' Guadagno * Potenza
        ENERGY = 2   ' Guadagno * Energia
        FIT = 3     ' Valore Intero su 16 bit
    End Enum

    Public WriteOnly Property FSSCH() As Double

        Set(ByVal value As Double)
            _fssch = value
        End Set

    End Property

    Public WriteOnly Property TERMI() As Boolean

        Set(ByVal value As Boolean)
            _termistor = value
        End Set

    End Property


    '' Costruttore della classe PcPlugSamples. Richiede come paramero di ingresso 
    '' il numero identificativo della porta COM utilizzata dal dispositivo.
    Public Sub New(ByVal com_handle As Integer)
        COMHDL = com_handle


        ' Elapsed fires on a thread-pool thread, not the UI thread. A full poll spends at least
        ' 150 ms in fixed waits (three commands at 50 ms each), close to the 200 ms period, so
        ' ticks can overlap.
        Readingtimer = New Timers.Timer(200)


        ' Hook up the Elapsed event for the timer.
        AddHandler Readingtimer.Elapsed, AddressOf ReadData
    End Sub

    '' Function to enable the read data timer
    Public Sub StartReading()

        Readingtimer.Enabled = True

    End Sub

    '' Function to disable the read data timer
    Public Sub StopReading()

        Readingtimer.Enabled = False
        ' Disabling the timer does not stop a ReadData call already running; the 500 ms wait lets
        ' it finish before the caller continues.
        Thread.Sleep(500)

    End Sub

    ''' <summary>
    ''' Any exception, including a Nothing reply from AccessBlockCOM after a lost connection, ends
    ''' the poll early and leaves the remaining values at their last readings.
    ''' </summary>
    Private Sub ReadData()
        Dim empty As Integer = 0

        Try


            If MeasureMode = MEASMODE.POWER Or MeasureMode = MEASMODE.ENERGY Then
                '#################################### POWER or ENERGY MEASURING ################################
                Dim OutpmStr As String = AccessBlockCOM("*OUTPM:", 7)
                ' Rimozione spazio finale

                OutpmStr = OutpmStr.Substring(0, OutpmStr.Length - 1)

                ' Only gains 1 and 10 are handled, and any other gain leaves _sample at its
                ' previous value. At gain 10 the reading is divided by 10, so "123.4" gives 12.34.
                Select Case _selectedgain
                    Case 1
                        ' The invariant culture makes '.' the decimal separator whatever the PC's
                        ' regional settings.
                        _sample = Convert.ToDouble(OutpmStr, System.Globalization.CultureInfo.InvariantCulture)

                    Case 10
                        _sample = (Convert.ToDouble(OutpmStr, System.Globalization.CultureInfo.InvariantCulture)) / 10

                End Select

                ' Only power readings reach the statistics control.
                If MeasureMode = MEASMODE.POWER Then
                    StatCTRL.StatLastSample = _sample
                End If

            End If

            ' *** LETTURA DELLO STATO DELLO STRUMENTO ***
            Dim strStatus As String = AccessBlockCOM("*STATUS:", 8)
            ' The first three characters hold the status as a decimal number. For example, "005"
            ' gives 5, which becomes "00000101".
            Dim statusint As UShort = Convert.ToInt16(strStatus.Substring(0, 3))

            'Conversione del valore intero in una stringa binaria di 8 caratteri
            Dim statusbinary As String = Convert.ToString(statusint, 2).PadLeft(8, "0")
            ManageStatus(statusbinary)
            ' *** LETTURA DELLA TEMPERATURA ***
            If _termistor = True Then
                Dim strTemperature As String = AccessBlockCOM("*TEMP:", 6)
                ' Rimozione spazio finale
                strTemperature = strTemperature.Substring(0, strTemperature.Length - 1)
                ' The reply is divided by 10, so "253" gives 25.3.
                _temperature = Double.Parse(strTemperature, System.Globalization.CultureInfo.InvariantCulture) / 10
            End If
        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' With index 7 as bit 0: bit 0 is zeroing done, bit 1 is measurement running, a clear bit 2
    ''' resets ReadDataThreadflag, bit 3 is Cool, bit 4 is wait before new measure, and bit 6 is
    ''' Overflow. Bits 5 and 7 are not read.
    ''' </summary>
    Private Sub ManageStatus(ByVal StatusString)

        'Impostazione variabili di stato
        If String.Compare(StatusString(7), "1") = 0 Then
            _zeroingdone = True
        Else : _zeroingdone = False
        End If
        If String.Compare(StatusString(6), "1") = 0 Then
            _measurerunning = True
        Else : _measurerunning = False
        End If
        If String.Compare(StatusString(5), "0") = 0 Then
            ReadDataThreadflag = False
        End If

        If String.Compare(StatusString(4), "1") = 0 Then
            Cool = True
        Else : Cool = False
        End If
        If String.Compare(StatusString(3), "1") = 0 Then
            _waitbeforenewmeasure = True
        Else : _waitbeforenewmeasure = False
        End If

        If String.Compare(StatusString(1), "1") = 0 Then
            Overflow = True
        Else : Overflow = False
        End If

    End Sub

    '' Function to read answer of scheda evoluta pc plug

    Public Function AccessBlockCOM(ByVal Command As String, ByVal Spaces As Integer) As String 'Accesso a blocco risorsa COM tramite sincronizzazione
        ' Serialises each command and reply pair, since timer ticks can overlap and each exchange
        ' needs its 50 ms gap without another write in between.
        Try 'Monitor.TryEnter limita il tempo di attesa per l'acquisizione del lock
            If Not Monitor.TryEnter(SerialComLock, 500) Then Exit Function 'Acquisizione lock per risorsa COM, con timeout
            Try ' Con blocco finally così da assicurarsi che comunque alla fine il lock sia rilasciato anche in caso di errore
                Dim l1 As Integer = 0 ' Numero byte scritti in COM
                Dim response As String = ""
                Dim tempocoda As Integer = 0 'Dati in coda porta COM
                Dim l2 As Integer = 0 ' numero bytes letti da porta COM
                Dim i As Integer = 0
                'Inizio lavoro thread sicuro
                FT_Status = FT_Write_String(COMHDL, Command, Command.Length, l1)
                Thread.Sleep(50) '!ATTENZIONE SE NO VA IN ERRORE SE LEGGE LA COMMAND INVECE DELL'OUTPUT

                ' Leggo risposta in status
                If FT_Status <> FT_STATUS_ENUM.FT_OK Then
                    ' Ferma la routine ReadData
                    Readingtimer.Enabled = False

                    ' MessageBox.Show blocks this timer thread until dismissed; the timer is
                    ' already off, so no new ticks start meanwhile.
                    MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RaiseEvent DeviceDisconnected()


                    ' Leaving here returns Nothing, and the error it causes in ReadData is
                    ' absorbed by that method's Catch.
                    Exit Function
                End If
                response = Space(Spaces)
                FT_Status = FT_GetQueueStatus(COMHDL, tempocoda)
                ' The buffer is sized to the byte count queued at this moment.
                response = Space(tempocoda)
                FT_Status = FT_Read_String(COMHDL, response, tempocoda, l2)

                ' Leggo risposta in status
                If FT_Status <> FT_STATUS_ENUM.FT_OK Then
                    ' Ferma la routine ReadData
                    Readingtimer.Enabled = False
                    ' Display dell'errore
                    MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RaiseEvent DeviceDisconnected()

                    Exit Function

                End If
                AccessBlockCOM = response
                'Fine lavoro thread sicuro senza accessi condivisi alla risorsa COM
            Finally
                Monitor.Exit(SerialComLock) 'Rilascio lock in tutti i casi
            End Try
        Catch ex As SynchronizationLockException
            'Gestione errore
            Console.WriteLine("A SynchronizationLockException occurred. Message:")
            Console.WriteLine(ex.Message)
        End Try
    End Function

End Class
