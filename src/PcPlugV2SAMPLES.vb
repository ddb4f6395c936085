Public Class PcPlugV2SAMPLES
    Public Event DeviceDisconnected()
    Public Event SetLedColorEnergy(ByVal Ledcolor As Integer, ByVal LedState As Integer, ByVal TextColor As Integer)
    Public Event SetLedColorFIT(ByVal Ledcolor As Integer, ByVal LedState As Boolean)

#Region "DECLARATIONS"
    Private COMHDL As Integer = 0
    Private Enum MEASMODE As Integer
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum
    Private Enum LEDCOLOR As Integer
        GREEN = 1
        RED = 2
    End Enum
    Dim ReadDataThread As System.Threading.Thread
    Dim ReadDataThreadflag As Boolean = False
    Dim _avgNumOfPoints As Integer = 8
    Dim AvgPointsList As New List(Of Double)
    Dim _samplemultiplyfactor As Double = 1
    Dim _powersensibility As Double = 0
    Dim _energysensibility As Double = 0
    Dim _energythreshold As Double = 0
    Dim _spectralcoeff As Double = 1
    Dim _fullscalepower As Double = 0
    Dim _sample As Double = 0
    Dim _selectedgain As Integer = 0
    Dim _autogain As Integer = 1
    Dim _temperature As Double = 0
    Dim _coteb As Double = 0
    Dim _measuremode As Integer = 1
    Dim _acceleration As Boolean = True
    Dim _overflow As Boolean = False
    Dim _overload As Boolean = False
    Dim _cool As Boolean = False
    Dim _pnomw As Double = 0
    Dim _fssch As Double = 0
    Dim _kderp As Double = 0
    Dim _hrapp As Double = 0
    Dim _kdere As Double = 0
    Dim _kefun As Integer = 0
    Dim _Plus2FormStatCTRL As StatisticsCTRL
    'CalcAlgoLEOPD variables
    Dim currentsample As Double = 0
    Dim lastsample As Double = 0
    Dim currentsampleEN As Double = 0
    Dim lastsampleEN As Double = 0
    Dim currentsampleVolt As Double = 0
    Dim currentsampleVoltEN As Double = 0
    Dim currentsampleWatt As Double = 0
    ''' <summary>
    ''' VB array bounds are upper indexes. This gives 32 averaging slots and 64 history slots for
    ''' power and energy, and 2 and 11 for the PD path.
    ''' </summary>
    Dim sampleaverage(31) As Double
    Dim sampleaveragePD(1) As Double
    Dim sampleaverageEN(31) As Double
    Dim sampleaveragepointer As Integer = 0
    Dim sampleaveragepointerPD As Integer = 0
    Dim sampleaveragepointerEN As Integer = 0
    Dim derivate(63) As Double
    Dim derivateEN(63) As Double
    Dim derivatePD(10) As Double
    Dim derivatecopy(63) As Double
    Dim derivatecopyEN(63) As Double
    Dim derivatePDcopy(10) As Double
    Dim derivate_pointer As Integer = 0
    Dim derivate_pointerEN As Integer = 0
    Dim AVGFilled As Boolean = False
    Dim SAMFilled As Boolean = False
    Dim AVGFilledEN As Boolean = False
    Dim SAMFilledEN As Boolean = False
    'EnergyCycle variables
    Dim EnergyInibFlag As Boolean = False
    Dim energy_peak As Double = 0
    Dim EnergyInibitionTimer As System.Timers.Timer
    Dim _status As String
    Dim cond_samples_count As Integer = 0
    Dim conditioned_samples_array(7) As Double
    Dim EnergyOffsetArray(31) As Double
    Dim EnergyOffsetSubArray(9) As Double
    Dim EnergyOffsetCount As Integer = 0
    Dim EnergyOffset As Double = 0
    Dim EnergyAcqInProgress As Boolean = False
    Dim EnergyIntegral As Double = 0
    Dim EnergySamplesList As New List(Of Double)
    Dim _energyinibittime As Integer = 0
    'FITCycle
    Dim _FITthreshold As Double = 0
    Dim _FITInibitTime As Integer = 0
    Dim _FITWaitForMeas As Integer = 0
    Dim _FITMeasureTime As Integer = 0
    Dim FITAcqInProgress As Boolean = False
    Dim FITSamplesList As New List(Of Double)
    Dim FITTimerWait As System.Timers.Timer
    Dim FITTImerMeasuring As System.Timers.Timer
    Dim FITTImerInibition As System.Timers.Timer
    Dim FITTimerWaitFlag As Boolean = True
    Dim FITTimerMeasuringFlag As Boolean = True
    Dim FITTimerInibitionFlag As Boolean = True
    Dim _FITactualsample As Double = 0
    Dim UpdateStats As Boolean = True
    'Data Logging
    Private FILE_NAME As String = "D:\Data.txt"
    Private objwriter As IO.StreamWriter
    Public _dataloggingclass As DataLogging

    'CUSTOM FILTER CONFIG DECLARATIONS
    Dim DF_dt As Double = 1 / 64
    Dim DF_rc As Double = 1 / (2 * Math.PI * 1)
    ''' <summary>
    ''' Smoothing factor of a first-order low-pass filter at 64 samples per second with a 1 Hz
    ''' corner: dt = 0.015625 s and rc = 1/(2π) ≈ 0.1592 s, so alfa ≈ 0.0894. Each new sample moves
    ''' the filtered value about 9% of the way towards it.
    ''' </summary>
    Dim DF_alfa As Double = DF_dt / (DF_dt + DF_rc)
    Dim coeff As Double = 0
    Dim _maxX1 As Double = 0
    Dim _maxX10 As Double = 0
    'ALGORITHM VARIABLE AND CONSTANT DECLARATIONS
    Dim currentIndex As Integer = 0
    Dim filled As Boolean = False
    Dim filled1 As Boolean = False
    Dim currentAverage As Integer = 0
    Dim showingAverage As Integer = 0
    'Local variable of corrected sample for LaserEnergy
    Dim CsampleEN As Single = 0
    Dim LastEN As Single = 0
#End Region
    Public WriteOnly Property AvgNumOfPoints() As Integer
        Set(ByVal value As Integer)
            _avgNumOfPoints = value
        End Set
    End Property
    Public Property DataLoggingClass() As DataLogging
        Get
            Return _dataloggingclass
        End Get
        Set(ByVal value As DataLogging)
            _dataloggingclass = value
        End Set
    End Property
    Public Property StatCTRL() As StatisticsCTRL
        Get
            Return _Plus2FormStatCTRL
        End Get
        Set(ByVal value As StatisticsCTRL)
            _Plus2FormStatCTRL = value
        End Set
    End Property
    Public WriteOnly Property SampleMultiplyFactor() As Double
        Set(ByVal value As Double)
            _samplemultiplyfactor = value
        End Set
    End Property
    Public WriteOnly Property PowerSensibility() As Double
        Set(ByVal value As Double)
            _powersensibility = value
        End Set
    End Property
    Public WriteOnly Property EnergySensibility() As Double
        Set(ByVal value As Double)
            _energysensibility = value
        End Set
    End Property
    Public WriteOnly Property EnergyThreshold() As Double
        Set(ByVal value As Double)
            _energythreshold = value
        End Set
    End Property
    Public WriteOnly Property EnergyInibitTime() As Integer
        Set(ByVal value As Integer)
            _energyinibittime = value
            If _energyinibittime <> 0 Then
                ' Converts seconds to milliseconds, so 2 gives 2000 ms.
                EnergyInibitionTimer = New System.Timers.Timer(_energyinibittime * 1000)
                AddHandler EnergyInibitionTimer.Elapsed, AddressOf EnergyInibitionTimerElapsed
            End If

        End Set
    End Property
    Public WriteOnly Property FITThreshold() As Double
        Set(ByVal value As Double)
            _FITthreshold = value
        End Set
    End Property
    Public WriteOnly Property FITInibitTime() As Integer
        Set(ByVal value As Integer)
            _FITInibitTime = value
            ' System.Timers.Timer throws ArgumentException for an interval of 0 or less, so the
            ' three FIT time setters need positive values. All three must be set before FIT mode,
            ' because FITCycle uses the timers directly.
            FITTImerInibition = New System.Timers.Timer(_FITInibitTime * 1000)
            AddHandler FITTImerInibition.Elapsed, AddressOf FITInibitionElapsed
        End Set
    End Property
    Public WriteOnly Property FITWaitForMeas() As Integer
        Set(ByVal value As Integer)
            _FITWaitForMeas = value
            FITTimerWait = New System.Timers.Timer(_FITWaitForMeas * 1000)
            AddHandler FITTimerWait.Elapsed, AddressOf FitWaitForMeasureElapsed
        End Set
    End Property
    Public WriteOnly Property FITMeasureTime() As Integer
        Set(ByVal value As Integer)
            _FITMeasureTime = value
            FITTImerMeasuring = New System.Timers.Timer(_FITMeasureTime * 1000)
            AddHandler FITTImerMeasuring.Elapsed, AddressOf FitMeasuringElapsed
        End Set
    End Property
    Public Property FITActualSample() As Double
        Get
            Return _FITactualsample
        End Get
        Set(ByVal value As Double)
            _FITactualsample = value

        End Set
    End Property
    Public WriteOnly Property FullScalePower() As Double
        Set(ByVal value As Double)
            _fullscalepower = value
        End Set
    End Property
    Public WriteOnly Property SpectralCoeff() As Double
        Set(ByVal value As Double)
            _spectralcoeff = value
        End Set
    End Property
    Public WriteOnly Property COTEB() As Double
        Set(ByVal value As Double)
            _coteb = value
        End Set
    End Property
    Public WriteOnly Property KDERP() As Double
        Set(ByVal value As Double)
            _kderp = value
        End Set
    End Property
    Public WriteOnly Property HRAPP() As Double
        Set(ByVal value As Double)
            _hrapp = value
        End Set
    End Property
    Public WriteOnly Property KDERE() As Double
        Set(ByVal value As Double)
            _kdere = value
        End Set
    End Property
    Public WriteOnly Property PNOMW() As Double
        Set(ByVal value As Double)
            _pnomw = value
        End Set
    End Property
    Public WriteOnly Property FSSCH() As Double
        Set(ByVal value As Double)
            _fssch = value
        End Set
    End Property
    Public WriteOnly Property KEFUN() As Integer
        Set(ByVal value As Integer)
            _kefun = value
        End Set
    End Property
    Public Property SelectedGain() As Integer
        Get
            Return _selectedgain
        End Get
        Set(ByVal value As Integer)
            _selectedgain = value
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
    Public Property Sample() As Double
        Get
            Return _sample
        End Get
        Set(ByVal value As Double)
            _sample = value
            If _measuremode = 1 Then
                ' Only power mode logs, and DataLoggingClass must be assigned before the first
                ' power reading. Energy and FIT results set Sample without logging.
                DataLoggingClass.Sample = _sample
            End If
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
    Public Property Acceleration() As Boolean
        Get
            Return _acceleration
        End Get
        Set(ByVal value As Boolean)
            _acceleration = value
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
    Public Property Overload() As Boolean
        Get
            Return _overload
        End Get
        Set(ByVal value As Boolean)
            _overload = value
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
    Public WriteOnly Property MaxX1() As Double
        Set(ByVal value As Double)
            _maxX1 = value
        End Set
    End Property
    Public WriteOnly Property MaxX10() As Double
        Set(ByVal value As Double)
            _maxX10 = value
        End Set
    End Property

    Sub New(ByVal com_handle As Integer)

        COMHDL = com_handle
        ReadDataThread = New System.Threading.Thread(AddressOf ReadData)
    End Sub
    Public Sub StartReading(ByVal InitAlgo3flag As Boolean)

        ' A .NET Thread cannot be started twice, so a finished or aborted thread is replaced with
        ' a new one. A running thread is left alone.
        If ReadDataThread.ThreadState = Threading.ThreadState.Unstarted Then
            ReadDataThread.Start()
        End If
        'restart thread if being aborted (ThreadState holds flags: Mono reports "Stopped, AbortRequested")
        If (ReadDataThread.ThreadState And (Threading.ThreadState.Stopped Or Threading.ThreadState.Aborted)) <> 0 Then
            ReadDataThread = New System.Threading.Thread(AddressOf ReadData)
            ReadDataThread.Start()
        End If
    End Sub
    'kill thread, abortion if exception is not handled inside thread
    Public Sub StopReading()
        Dim BYTESWRITTEN As Integer = 0

        ' Clearing the flag first lets the loop end by itself at the next frame; Abort then
        ' interrupts a blocked read.
        ReadDataThreadflag = False

        If ReadDataThread IsNot Nothing Then
            If ReadDataThread.IsAlive Then ReadDataThread.Abort()
        End If

        ' Takes the device out of streaming mode. The caller then blocks for 500 ms.
        FT_Status = FT_Write_String(COMHDL, "*COMMAND:", 9, BYTESWRITTEN)
        System.Threading.Thread.Sleep(500)
    End Sub
    'Reading Data from DAQ
    Private Sub ReadData()

        ' Serial line RX and TX buffers
        Dim rxBuffer(14) As Byte

        ' Status return values
        Dim bytesRead As Integer = 0
        Dim rB As Byte


        Dim currentSample1 As Single = 0
        Dim currentSample10 As Single = 0
        Dim currentSample100 As Single = 0
        Dim endonta As Integer = 0
        'Variable used to exit  loop with true condition
        Dim loopflag As Boolean = False
        'Variables to store converted value of sample from bit to V before calculating laser Power and Energy
        Dim CalcSensLED As Double
        Dim CalcSensLED1 As Double
        Dim CalcSensLED10 As Double
        Dim CalcSensLED100 As Double
        'Set read mode
        Dim BYTESWRITTEN As Integer = 0

        ' Starts streaming. The count passed (6) matches the command's length, as 9 does for
        ' "*COMMAND:" in StopReading.
        FT_Status = FT_Write_String(COMHDL, "*DATA:", 6, BYTESWRITTEN)
        'Searching for start of message character
        While endonta <> 59
            ' Bytes are skipped one at a time until the sync value 59 arrives. A read failure here
            ' goes straight to the device-lost warning.
            FT_Status = FT_Read_Bytes(COMHDL, endonta, 1, bytesRead)
            If FT_Status <> FT_OK Then
                GoTo errormanagment_label
            End If
        End While
        ' The byte following the sync value is read and dropped before framing begins.
        FT_Status = FT_Read_Bytes(COMHDL, endonta, 1, bytesRead)
        ReadDataThreadflag = True
        cond_samples_count = 0
        While ReadDataThreadflag
            ' Each frame is 15 bytes, and byte 0 must be 65; anything else abandons the frame and
            ' resynchronises on the end-of-message byte. Layout used below: sign bytes 1 and 4;
            ' high/low magnitude pairs 2–3 (gain 1) and 5–6 (gain 10); temperature digits 8–10;
            ' status digits 12–14.
            For i As Integer = 0 To 14 Step 1
                FT_Status = FT_Read_Bytes(COMHDL, rB, 1, bytesRead)
                If FT_Status <> FT_OK Then
                    GoTo errormanagment_label
                ElseIf i = 0 And rB <> 65 Then
                    'if i=0 and the first byte is not the start of message character move on
                    GoTo endloop_label
                Else
                    rxBuffer(i) = rB
                End If
            Next
            Try
                Dim arrayTEP1() As Byte = {rxBuffer(8), rxBuffer(9)}
                Dim arrayTEP2() As Byte = {rxBuffer(10)}
                ' Under Option Strict Off, the digit text is converted and added numerically. For
                ' example, "25" and "3" give 25 + 0.3 = 25.3. If the digits don't parse,
                ' Temperature keeps its previous value.
                Temperature = System.Text.Encoding.ASCII.GetString(arrayTEP1) + System.Text.Encoding.ASCII.GetString(arrayTEP2) * 0.1
            Catch exTemp As Exception
            End Try

            Dim arrayST() As Byte = {rxBuffer(12), rxBuffer(13), rxBuffer(14)}
            Dim stringpippo As String = System.Text.Encoding.ASCII.GetString(arrayST)
            Dim statusmessage As UShort
            Try
                ' Non-numeric status digits end the read loop, which falls through to the
                ' device-lost warning.
                statusmessage = Convert.ToInt16(stringpippo)
            Catch exstatus As Exception
                Exit While
            End Try

            ' Only the low 4 bits of the status value are kept. Example: "013" → 13 → "1101";
            ' shorter values are left-padded, so 5 → "0101".
            Dim statusmessageString = Convert.ToString(statusmessage, 2).PadLeft(4, "0")
            statusmessageString = statusmessageString.Substring(statusmessageString.Length - 4, 4)
            ManageStatus(statusmessageString)
            ManageFrame(rxBuffer)


            'convert received bytes to sample values
            currentSample1 = rxBuffer(2) * 256 + rxBuffer(3)
            ' Magnitudes range 0–65535, high byte first; a sign byte of 45 negates the magnitude.
            If rxBuffer(1) = 45 Then
                currentSample1 = -currentSample1
            End If

            currentSample10 = rxBuffer(5) * 256 + rxBuffer(6)
            If rxBuffer(4) = 45 Then
                currentSample10 = -currentSample10

            End If

            If MeasureMode = 1 And Cool = False Then
                ' Only gains 1 and 10 are handled. Any other value leaves CalcSensLED at the
                ' previous frame's value, which is still added to the average.
                ' Gain 100 reads the second channel as gain 10 does.
                Select Case ConversionGain
                    Case 1
                        ' The PD path is fed the count × 16; the other power and energy paths get
                        ' × 4.
                        If _kefun = 9 Then
                            'use LEOPD algo defaults
                            CalcSensLED = CalcAlgoLEOPD(currentSample1 * 16)
                        Else
                            'Use LED1 algo defaults
                            CalcSensLED = CalcAlgoLEO(currentSample1 * 4)
                        End If

                        ' Overflow compares the processed reading, not the raw count, against the
                        ' limit for the selected gain.
                        If CalcSensLED > _maxX1 Then
                            _overflow = True
                        Else
                            _overflow = False
                        End If
                    Case 10, 100
                        If _kefun = 9 Then
                            'use LEOPD algo defaults
                            CalcSensLED = CalcAlgoLEOPD(currentSample10 * 16)
                        Else
                            'Use LED10 algo defaults
                            CalcSensLED = CalcAlgoLEO(currentSample10 * 4)
                        End If
                        If CalcSensLED > _maxX10 Then
                            _overflow = True
                        Else
                            _overflow = False
                        End If
                End Select

                ' StatCTRL must be assigned before readings start; the energy and FIT cycles use
                ' it too.
                StatCTRL.StatLastSample = CalcSensLED
                AvgPointsList.Add(CalcSensLED)
                ' This is a block average, not a sliding one. Sample changes once every
                ' _avgNumOfPoints frames (8 by default), then the list starts over. ResetAvg drops
                ' a partly filled block.
                If AvgPointsList.Count = _avgNumOfPoints Then
                    Sample = AvgPointsList.Average()
                    AvgPointsList.Clear()
                End If
            End If

            If MeasureMode = 2 And Cool = False Then
                Select Case ConversionGain
                    Case 1
                        'use LEOEx1 algo
                        CalcSensLED = CalcAlgoLEOEnergy(currentSample1 * 4)

                        If CalcSensLED > _maxX1 Then
                            _overflow = True
                        Else
                            _overflow = False
                        End If
                        EnergyCycle(CalcSensLED)
                    Case 10, 100

                        'use LEOEx10 algo
                        CalcSensLED = CalcAlgoLEOEnergy(currentSample10 * 4)
                        If CalcSensLED > _maxX10 Then
                            _overflow = True
                        Else
                            _overflow = False
                        End If
                        EnergyCycle(CalcSensLED)
                End Select
            End If

            If MeasureMode = 3 And Cool = False Then
                Select Case ConversionGain
                    Case 1
                        'use LED2 algo
                        CalcSensLED = CalcAlgoLEO(currentSample1 * 4)
                        FITCycle(CalcSensLED)
                    Case 10, 100
                        'use LED11 algo
                        CalcSensLED = CalcAlgoLEO(currentSample10 * 4)
                        FITCycle(CalcSensLED)
                End Select
            End If
            'searching for end of message character
endloop_label:
            ' After a full frame, rB holds byte 14, so this loop also consumes bytes up to the
            ' end-of-message value 35. A read returning zero bytes counts as lost communication.
            While rB <> 35
                FT_Status = FT_Read_Bytes(COMHDL, rB, 1, bytesRead)

                If FT_Status <> FT_OK Then
                    GoTo errormanagment_label
                End If
                If bytesRead = 0 Then
                    GoTo errormanagment_label
                End If

            End While
        End While

' Reached on a read failure, an unparsable status, or a status with its lowest bit clear. The
' message box blocks this thread until dismissed. DeviceDisconnected is raised after that, on this
' same thread.
errormanagment_label:
        ReadDataThreadflag = False
        CommunicationLost()

    End Sub
    ''' <summary>Shows that the device is lost and reports it (end of the read thread).</summary>
    Protected Overridable Sub CommunicationLost()
        MessageBox.Show("WARNING! Communication with device lost!", "CRTICAL ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        RaiseEvent DeviceDisconnected()
    End Sub
    ''' <summary>Called with each whole frame after its status; the PC-Plug V2 needs nothing more from it.</summary>
    Protected Overridable Sub ManageFrame(ByVal Frame As Byte())
    End Sub
    ''' <summary>The gain whose channel and coefficient convert the frames: the selected one.</summary>
    Protected Overridable ReadOnly Property ConversionGain() As Integer
        Get
            Return SelectedGain
        End Get
    End Property
    ''' <summary>
    ''' The accelerated power reading, from its natural value (the latest average) and the value
    ''' CalcAlgoLEO accelerates with KDERP and HRAPP; called once a frame once the averages are
    ''' filled. The PC-Plug V2 keeps the latter.
    ''' </summary>
    Protected Overridable Function Accelerate(ByVal natural As Double, ByVal accelerated As Double) As Double
        Return accelerated
    End Function
    Public Sub ResetAvg()
        AvgPointsList.Clear()

    End Sub
#Region "CALCULATION ALGORITHMS"

#Region "ENERGY ALGORITHM"
    'function to calculate the sample in double form in mW.
    Private Function CalcAlgoLEOEnergy(SampleBitEN As Single) As Double
        'elaboro il campione
        Dim CurTemp As Double = 0
        Dim derivative As Double = 0
        'calcola la curva di equiload e guadagno
        'coteb personalizzabile 0.01 (o 0.008)
        Dim coteb As Double = 0
        'coteb è 0.008 per la centralina LEO
        coteb = _coteb + (1 - _coteb) / (105 - 85) * Temperature
        'SE SELEZIONO PD PER SINGOLO CAMPIONE
        'qua esegue anche media tra campioni e derivata prima del campione moltiplicata per costante
        'fare media tra coppie di campioni invece che tutti, braccio di leva minore quindi velocita maggiore
        currentsampleEN = SampleBitEN
        ' Energy mode keeps its own filter state in the EN fields, so it leaves the power filter
        ' untouched.
        currentsampleEN = lastsampleEN + DF_alfa * (currentsampleEN - lastsampleEN)
        lastsampleEN = currentsampleEN


        If _selectedgain = 1 Then

            coeff = 3.178962895145088 * 10 ^ -4
        Else
            coeff = 3.178962895145088 * 10 ^ -4 / ConversionGain
        End If

        currentsampleVoltEN = currentsampleEN * coeff

        'ciclo for per riempire array di 32 punti che vengono mediati. Media salvata come ultimo elemento del campione originale (1-31)
        sampleaverageEN(sampleaveragepointerEN) = currentsampleVoltEN
        If sampleaveragepointerEN = 31 Then
            sampleaveragepointerEN = 0
            AVGFilledEN = True
        Else
            sampleaveragepointerEN += 1
        End If
        'calcolo della derivata sulla base della media effettuata, ok
        'sommo tutti i campioni nell'array media e ne calcolo la media salvandola nell'array media ultimo elemento
        If AVGFilledEN Then
            'sommo tutti gli elementi dell'array media e calcolo la media
            derivateEN(derivateEN.Length - 1) = sampleaverageEN.Average()
            'calcolo della derivata sul array media e memorizzo il risultato
            'facendo la media dei campioni originali si evita che i transitori con campionamento a 512Hz e media fatta da tutti i miei
            'campioni (EX: 16 campioni ripetuti = 32 campioni) facciano impazzire l'algoritmo
            If derivate_pointerEN = 63 Then
                SAMFilledEN = True
            Else
                derivate_pointerEN += 1
            End If
            'dopo 32 + 64 campioni comincio a mediare e ricavare campione
            If SAMFilledEN = True Then
                Dim derivateEN_temp As Double
                ' Plain linear extrapolation: the change over 63 averages times _kdere is added,
                ' with no weight and no Acceleration switch. _energysensibility must be nonzero,
                ' as in the power path.
                derivateEN_temp = derivateEN(63) + ((derivateEN(63) - derivateEN(0)) * _kdere)
                CurTemp = derivateEN_temp
                'carico il buffer derivate parziale nel buffer derivate completo
                Array.Copy(derivateEN, 1, derivatecopyEN, 0, derivateEN.Length - 1)
                Array.Clear(derivateEN, 0, derivateEN.Length)
                Array.Copy(derivatecopyEN, derivateEN, derivatecopyEN.Length)
                derivative = Math.Round(CurTemp * (coteb * _spectralcoeff / _energysensibility), 5)
            Else
                Array.Copy(derivateEN, 1, derivatecopyEN, 0, derivateEN.Length - 1)
                Array.Clear(derivateEN, 0, derivateEN.Length)
                Array.Copy(derivatecopyEN, derivateEN, derivatecopyEN.Length)
            End If

        End If
        Return derivative
        'fine calcolo derivata
        '********************************************************************************************
        'fine function calcolo potenza con sample in percentuale
    End Function
    'Algorithm to manage measure of Energy
    Private Sub EnergyCycle(ByVal energysample As Double)

        ' Peak detector with hold-off. At or above _energythreshold, energy_peak follows rising
        ' samples. The first sample not above the peak publishes energy_peak. Example with
        ' threshold 1.0: 0.5 is idle, 1.2 and 1.5 raise the peak, and 1.4 publishes 1.5.
        If energysample < _energythreshold And EnergyInibFlag = False And energy_peak = 0 Then
            'riporta stato led ad idle
            RaiseEvent SetLedColorEnergy(LEDCOLOR.GREEN, 1, 1)
            Exit Sub
        End If
        ' While inhibited, EnergyInibFlag and EnergyAcqInProgress are both True, so this branch
        ' and the idle branch above are both skipped.
        If (energysample >= _energythreshold Or energy_peak > 0) And EnergyAcqInProgress = False Then
            RaiseEvent SetLedColorEnergy(LEDCOLOR.RED, 1, 2)
            If energysample > energy_peak Then
                'se insirsce il campione il le viene aggiornato.
                energy_peak = energysample
                EnergyAcqInProgress = False
                Exit Sub
            Else
                EnergyAcqInProgress = True
            End If
            'se il campione corrente scende e da poco superato soglia (EnergyAcqInProgress = True) abbiamo il picco calcolato
            If EnergyAcqInProgress Then
                Sample = energy_peak
                StatCTRL.StatLastSample = energy_peak
                RaiseEvent SetLedColorEnergy(LEDCOLOR.RED, 1, 1)
                ' EnergyInibitTime must be set nonzero before energy mode, because the timer is
                ' created only for a nonzero value.
                EnergyInibitionTimer.Enabled = True
                EnergyInibFlag = True
            End If
        Else

        End If

    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread, not the read thread. AutoReset stays at its default True, so
    ''' the timer is disabled here to fire once per peak. Clearing energy_peak makes the next pulse
    ''' start from 0.
    ''' </summary>
    Private Sub EnergyInibitionTimerElapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        EnergyInibitionTimer.Enabled = False
        energy_peak = 0
        EnergyInibFlag = False
        EnergyAcqInProgress = False
        RaiseEvent SetLedColorEnergy(LEDCOLOR.GREEN, 1, 1)
    End Sub
#End Region
#Region "FIT ALGORITHM"

    ''' <summary>
    ''' Timed measurement in three phases. Crossing _FITthreshold starts the wait timer. Once it
    ''' elapses, samples are collected until the measuring timer elapses. Their average is then
    ''' published on every frame until the inhibition timer elapses and clears the list for the next
    ''' cycle.
    ''' </summary>
    Private Sub FITCycle(ByVal FITsample As Double)

        ' Updated on every frame, whatever the phase.
        FITActualSample = FITsample

        ' Idle only while all three flags are True. A sample below threshold during the wait phase
        ' also lands here and turns the LED green, but the wait timer keeps running.
        If FITsample < _FITthreshold And FITTimerWaitFlag = True And FITTimerMeasuringFlag = True And FITTimerInibitionFlag = True Then
            UpdateStats = True
            RaiseEvent SetLedColorFIT(LEDCOLOR.GREEN, True)
        Else
            If FITsample >= _FITthreshold And FITTimerWaitFlag = True Then
                If FITTimerWait.Enabled = False Then
                    FITTimerWait.Enabled = True
                End If
                RaiseEvent SetLedColorFIT(3, True)
            Else
                'start timerwaitformeasure if reached threshold
                If FITTimerWaitFlag = False And FITTimerMeasuringFlag = True Then
                    If FITTImerMeasuring.Enabled = False Then
                        FITTImerMeasuring.Enabled = True
                    End If
                    ' Collection stops at _FITMeasureTime × 64 + 1 samples, which is 64 per
                    ' second, the rate DF_dt assumes. For example, 2 caps the list at 129.
                    If FITSamplesList.Count > (_FITMeasureTime * 64) Then
                        Exit Sub
                    Else
                        FITSamplesList.Add(FITsample)

                    End If

                Else

                    If FITTimerWaitFlag = False And FITTimerMeasuringFlag = False And FITTimerInibitionFlag = True Then
                        'active beep and led

                        If FITTImerInibition.Enabled = False Then
                            FITTImerInibition.Enabled = True
                        End If
                        ' Recomputed on every frame of the inhibition phase. Average throws
                        ' InvalidOperationException if no sample was collected. UpdateStats lets
                        ' StatCTRL receive the result once per cycle, and it is re-armed only in
                        ' the idle branch.
                        SyncLock FITSamplesList
                            If FITTimerMeasuringFlag = False Then
                                Sample = FITSamplesList.Average()
                            End If
                        End SyncLock
                        If UpdateStats Then
                            StatCTRL.StatLastSample = Sample
                            UpdateStats = False
                        End If
                        RaiseEvent SetLedColorFIT(LEDCOLOR.RED, True)

                    End If

                End If
            End If
        End If
    End Sub
    Private Sub FitWaitForMeasureElapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        FITTimerWait.Enabled = False
        FITTimerWaitFlag = False
    End Sub
    Private Sub FitMeasuringElapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        FITTImerMeasuring.Enabled = False
        FITTimerMeasuringFlag = False

    End Sub
    Private Sub FITInibitionElapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)

        FITTImerInibition.Enabled = False
        SyncLock FITSamplesList
            FITSamplesList.Clear()
            FITTimerWaitFlag = True
            FITTimerMeasuringFlag = True
            FITTimerInibitionFlag = True
        End SyncLock
    End Sub
#End Region
    ''' <summary>
    ''' StatusString is the 4-character binary text built in ReadData, most significant bit first.
    ''' </summary>
    Private Sub ManageStatus(ByVal StatusString As Object)
        ' Index 3 is the lowest status bit. When it is 0, the current frame is still finished,
        ' then the read loop ends and the device-lost warning is shown.
        If StatusString(3) = "0" Then

            ReadDataThreadflag = False
        End If
        ' Index 0 is bit 3 (value 8). When it is set, Cool skips all measurement processing for
        ' that frame.
        If String.Compare(StatusString(0), "1") = 0 Then
            Cool = True
        Else
            Cool = False
        End If
    End Sub
#Region "FUNCTION NOT USED"
    Private Sub InitCalcAlgoLEO()
        currentsample = 0
        lastsample = 0
        AVGFilled = False
        SAMFilled = False
        sampleaveragepointer = 0
        sampleaveragepointerPD = 0
        derivate_pointer = 0
        Array.Clear(sampleaverage, 0, sampleaverage.Length)
        Array.Clear(derivate, 0, derivate.Length)
        Array.Clear(derivatecopy, 0, derivatecopy.Length)
    End Sub
#End Region
#End Region
#Region "POWER ALGORITHM"
    'LED1 perche 1 guadagno, facendo la cal LED1 e led10 viene uguale
    'elaboro il campione
    'function to calculate the sample in double format in mW FROM
    Private Function CalcAlgoLEO(SampleBit As Single) As Double

        Dim CurTemp As Double = 0
        Dim derivative As Double = 0
        'calcola la curva di equiload e guadagno
        'coteb personalizzabile 0.01 (o 0.008)
        Dim coteb As Double = 0
        'coteb è 0.008 per la centralina LEO
        coteb = _coteb + (1 - _coteb) / (105 - 85) * Temperature
        'SE SELEZIONO PD PER SINGOLO CAMPIONE
        'qua esegue anche media tra campioni e derivata prima del campione moltiplicata per costante
        'fare media tra coppie di campioni invece che tutti, braccio di leva minore quindi velocita maggiore
        currentsample = SampleBit
        ' Low-pass step using DF_alfa. lastsample carries the filter state between calls, and
        ' CalcAlgoLEOPD updates the same two fields, so switching between the two algorithms
        ' continues from the other one's filtered value.
        currentsample = lastsample + DF_alfa * (currentsample - lastsample)
        lastsample = currentsample

        ' The gain 1 coefficient is ten times the gain 10 one: 3.179e-4 against 3.179e-5 per
        ' filtered count.
        If _selectedgain = 1 Then

            coeff = 3.178962895145088 * 10 ^ -4


        Else

            coeff = 3.178962895145088 * 10 ^ -4 / ConversionGain
        End If

        currentsampleVolt = currentsample * coeff
        'ciclo for per riempire array di 32 punti che vengono mediati. Media salvata come ultimo elemento del campione originale (1-31)
        sampleaverage(sampleaveragepointer) = currentsampleVolt
        ' Circular buffer of 32 filtered values. AVGFilled turns True on the 32nd sample, so the
        ' average is taken only once every slot has been written. CalcAlgoLEOPD sets the same
        ' flag.
        If sampleaveragepointer = 31 Then
            sampleaveragepointer = 0
            AVGFilled = True

        Else
            sampleaveragepointer += 1
        End If
        'calcolo della derivata sulla base della media effettuata, ok
        'sommo tutti i campioni nell'array media e ne calcolo la media salvandola nell'array media ultimo elemento
        If AVGFilled Then
            'sommo tutti gli elementi dell'array media e calcolo la media
            derivate(derivate.Length - 1) = sampleaverage.Average()
            'calcolo della derivata sul array media e memorizzo il risultato
            'facendo la media dei campioni originali si evita che i transitori con campionamento a 512Hz e media fatta da tutti i miei
            'campioni (EX: 16 campioni ripetuti = 32 campioni) facciano impazzire l'algoritmo
            If derivate_pointer = 63 Then
                ' SAMFilled becomes True once 64 averages have entered the history. Counting from
                ' the first sample, the first nonzero result comes on sample 95: 32 to fill the
                ' average, then 63 more. Every call before that returns 0.
                SAMFilled = True
            Else
                derivate_pointer += 1
            End If
            'dopo 32 + 64 campioni comincio a mediare e ricavare campione
            If SAMFilled Then
                Dim derivate_bra As Double
                Dim derivate_brab As Double
                Dim derivate_temp As Double
                Dim derivative_act As Double
                ' This is the acceleration weight. The 0.1 keeps the divisor above zero on a flat
                ' signal. Example: derivate(63) = 1.0 and derivate(0) = 0.5 give 1.0 / 0.6 ≈
                ' 1.667. With _hrapp = 1 the weight is 1.767, and with _kderp = 0.1 the output is
                ' 1.0 + 0.5 × 0.1 × 1.767 ≈ 1.088.
                derivate_bra = Math.Abs(derivate(63)) / (Math.Abs(derivate(63) - derivate(0)) + 0.1)
                derivate_brab = Math.Pow(0.1 + derivate_bra, _hrapp)
                ' The change over the last 63 averages is added back, scaled by _kderp and the
                ' weight, so a rising input reads higher than the lagging average. On a steady
                ' signal the difference is 0 and only derivate(63) remains.
                derivate_temp = derivate(63) + ((derivate(63) - derivate(0)) * _kderp * derivate_brab)
                derivate_temp = Accelerate(derivate(63), derivate_temp)
                derivative_act = derivate(63)
                If _acceleration = True Then
                    CurTemp = derivate_temp
                Else
                    CurTemp = derivative_act
                End If
                'carico il buffer derivate parziale nel buffer derivate completo
                Array.Copy(derivate, 1, derivatecopy, 0, derivate.Length - 1)
                Array.Clear(derivate, 0, derivate.Length)
                Array.Copy(derivatecopy, derivate, derivatecopy.Length)
                ' Scales to the output unit and rounds to 5 decimals. _powersensibility must be
                ' set nonzero first, because Double division by the default 0 yields Infinity or
                ' NaN instead of an exception.
                derivative = Math.Round(CurTemp * (coteb * _spectralcoeff / _powersensibility), 5)
            Else
                Array.Copy(derivate, 1, derivatecopy, 0, derivate.Length - 1)
                Array.Clear(derivate, 0, derivate.Length)
                Array.Copy(derivatecopy, derivate, derivatecopy.Length)
            End If
        End If
        '********************************************************************************************
        'fine function calcolo potenza con sample in percentuale
        Return derivative
    End Function
    'function to calculate the sample in double format in Volt FROM
    'PD PER VOLT
    Private Function CalcAlgoLEOPD(SampleBit As Single) As Double
        Dim CurTemp As Double = 0
        Dim derivative As Double = 0

        Dim coteb As Double = 0
        'coteb è 0.008 per la centralina LEO
        coteb = _coteb + (1 - _coteb) / (105 - 85) * Temperature

        'qua esegue anche media tra campioni e derivata prima del campione moltiplicata per costante
        'fare media tra coppie di campioni invece che tutti, braccio di leva minore quindi velocita maggiore
        currentsample = SampleBit
        ' Same filter state as CalcAlgoLEO: currentsample and lastsample are shared.
        currentsample = lastsample + DF_alfa * (currentsample - lastsample)
        lastsample = currentsample

        If _selectedgain = 1 Then
            coeff = 3.178962895145088 * 10 ^ -4   '(3.3/1024/2/0.34*1000/2.53)
        Else
            coeff = 3.178962895145088 * 10 ^ -4 / ConversionGain  '(3.3/1024/2/1.7*1000/2.53)
        End If

        currentsampleVolt = currentsample * coeff
        'ciclo for per riempire array di 2 punti che vengono mediati. Media salvata come ultimo elemento del campione originale (1)
        sampleaveragePD(sampleaveragepointerPD) = currentsampleVolt
        ' Two-slot ring, so each average covers only the last two filtered values. AVGFilled and
        ' SAMFilled are shared with CalcAlgoLEO.
        If sampleaveragepointerPD = 1 Then
            sampleaveragepointerPD = 0
            AVGFilled = True

        Else
            sampleaveragepointerPD += 1
        End If
        'calcolo della derivata sulla base della media effettuata, ok
        'sommo tutti i campioni nell'array media e ne calcolo la media salvandola nell'array media ultimo elemento
        If AVGFilled Then
            'sommo tutti gli elementi dell'array media e calcolo la media
            derivatePD(derivatePD.Length - 1) = sampleaveragePD.Average()
            'calcolo della derivata sul array media e memorizzo il risultato
            'facendo la media dei campioni originali si evita che i transitori con campionamento a 512Hz e media fatta da tutti i miei
            'campioni (EX: 16 campioni ripetuti = 32 campioni) facciano impazzire l'algoritmo
            If derivate_pointer = 10 Then
                ' derivatePD has 11 slots, so slot 0 holds the average from 10 calls before slot
                ' 10. derivate_pointer is the same counter CalcAlgoLEO uses.
                SAMFilled = True
            Else
                derivate_pointer += 1
            End If
            If SAMFilled Then

                Dim derivate_bra As Double
                Dim derivate_brab As Double
                Dim derivate_temp As Double
                Dim derivative_act As Double
                derivate_bra = Math.Abs(derivatePD(10)) / (Math.Abs(derivatePD(10) - derivatePD(0)) + 0.1)
                derivate_brab = Math.Pow(0.1 + derivate_bra, _hrapp)
                derivate_temp = derivatePD(10) + ((derivatePD(10) - derivatePD(0)) * _kderp * derivate_brab)
                derivative_act = derivatePD(10)
                'servo per far scegliere accelerazione o snello
                If _acceleration = True Then
                    CurTemp = derivate_temp
                Else
                    CurTemp = derivative_act
                End If
                'carico il buffer derivate parziale nel buffer derivate completo
                Array.Copy(derivatePD, 1, derivatePDcopy, 0, derivatePD.Length - 1)
                Array.Clear(derivatePD, 0, derivatePD.Length)
                Array.Copy(derivatePDcopy, derivatePD, derivatePDcopy.Length)
                derivative = Math.Round(CurTemp * (coteb * _spectralcoeff / _powersensibility), 5)


            Else
                Array.Copy(derivatePD, 1, derivatePDcopy, 0, derivatePD.Length - 1)
                Array.Clear(derivatePD, 0, derivatePD.Length)
                Array.Copy(derivatePDcopy, derivatePD, derivatePDcopy.Length)
            End If
        End If
        '********************************************************************************************
        'fine function calcolo potenza con sample in percentuale od nuove
        Return derivative
    End Function
#End Region

End Class
