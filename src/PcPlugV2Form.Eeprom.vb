' Reads the head's stored parameters from PcPlugV2EEPROM1 into a three-column table, pushing the
' progress bar forward through Invoke after each step. ReadEEPROM then copies a subset into
' PcPlugV2Samples1 and the lambda arrays, works out whether calibration has expired, and binds the
' table to EEPROMForm's grid with a Write button column. The KEFUN code decides whether the table
' gets the wavelength and correction-coefficient rows or the photodiode rows, and which arrays are
' loaded. Opening the EEPROM window stops data reading behind a password dialog, and reading
' restarts either on cancel or from EEPROMFormClosed. Also holds the screenshot button and two
' keystroke filters.
Imports System.IO
Imports System.Threading
Imports System.Globalization


Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the parameter table, copies values into the sampling object, and updates the
    ''' calibration UI and the EEPROM grid. With KEFUN other than 9 it calls UpdateEEPROMProgressBar
    ''' 65 times. With KEFUN 9 it makes 19 calls plus one per photodiode row, so the progress bar's
    ''' Maximum must leave room for every increment.
    ''' </summary>
    Public Sub ReadEEPROM()
        ' The wait cursor is restored further down, after the lambda menu is set but before the
        ' calibration date is parsed.
        Cursor = Cursors.WaitCursor
        'carica le variabili
        Dim dt As New DataTable
        ' Only PARAMETRO and DESCRIZIONE are made read-only, so the VALORE cells stay editable.
        ' EEpromGridViewWriteClick reads cells by these exact column names.
        Dim column As DataColumn = dt.Columns.Add("PARAMETRO", GetType(String))
        Dim column1 As DataColumn = dt.Columns.Add("DESCRIZIONE", GetType(String))
        Dim column2 As DataColumn = dt.Columns.Add("VALORE", GetType(String))
        column.ReadOnly = True
        column1.ReadOnly = True

        ' HeadName keeps its own copy of the head name alongside the table row.
        dt.Rows.Add("HEADN", "Nome Testa", PcPlugV2EEPROM1.HEADN) 'nome testa
        HeadName = PcPlugV2EEPROM1.HEADN
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("EPROM", "Tipo di EEPROM", PcPlugV2EEPROM1.EPROM.ToString) 'tipo di EEPROM utilizzata
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("SERNU", "Numero di serie testa", PcPlugV2EEPROM1.SERNU)
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)

        Dim keyfunctionindex As Integer


        ' keyfunctionindex is used three more times in this method, to pick the displayed rows,
        ' the FIT settings and the lambda array, with 9 marking the photodiode layout.
        keyfunctionindex = CInt(PcPlugV2EEPROM1.KEFUN)
        Dim keyfunctiondesc As String = String.Empty

        ' Codes 0 to 9 map to a text description. Any other code falls into Case Else, which
        ' leaves the description empty, and the row is still added.
        Select Case keyfunctionindex
            Case 0
                keyfunctiondesc = "PM"
            Case 1
                keyfunctiondesc = "FIT"
            Case 2
                keyfunctiondesc = "ENERGIA"
            Case 3
                keyfunctiondesc = "PM+ENERGIA"
            Case 4
                keyfunctiondesc = "FIT+ENERGIA"
            Case 5
                keyfunctiondesc = "PM New"
            Case 6
                keyfunctiondesc = "PM New + ENERGIA Single Shot"
            Case 7
                keyfunctiondesc = "FIT New"
            Case 8
                keyfunctiondesc = "FIT New + ENERGIA Single Shot"
            Case 9
                keyfunctiondesc = "PD"
            Case Else
        End Select

        dt.Rows.Add("KEFUN", "Chiave definizione funzionalità software", keyfunctiondesc)
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("VISCA", "Visualizzazione & Scala", PcPlugV2EEPROM1.VISCA.ToString("#0")) 'visualizzazione & scala
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        'verifica se è presente il termistore
        If (String.Compare(PcPlugV2EEPROM1.TERMI, "0") = 0) Then
            ' Only text equal to "0" marks the thermistor as absent. Any other text, an empty one
            ' included, sets Termi True and shows "SI".
            Termi = False
            dt.Rows.Add("TERMI", "Presenza termistore", "NO")
        Else
            Termi = True
            dt.Rows.Add("TERMI", "Presenza termistore", "SI")
        End If
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("CALDU", "Data prossima calibrazione", PcPlugV2EEPROM1.CALDU) 'data prossima calibrazione
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("WSENS", "Sensibilità sensore in mV/W", PcPlugV2EEPROM1.WSENS.ToString) 'sensibilità sensore in mV/W
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)


        ' This Invoke and several later ones add no row, so the bar advances by more steps than
        ' there are rows: 16 steps for the 13 rows before the KEFUN branch.
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)

        dt.Rows.Add("PMSEW", "Potenza massima=nominale sensore", PcPlugV2EEPROM1.PMSEW.ToString("#0.0")) 'pot max sensore W

        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)

        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)

        dt.Rows.Add("FSSCH", "Fondoscala scheda in W", PcPlugV2EEPROM1.FSSCH.ToString("#0.0")) 'fondo scala scheda in W
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("KDERP", "Primo parametro accelerazione potenza", PcPlugV2EEPROM1.KDERP.ToString("#0.000")) 'primo parametro accelerazione potenza
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("HRAPP", "Secondo parametro accelerazione potenza", PcPlugV2EEPROM1.HRAPP.ToString("#0.000")) 'secondo parametro accelerazione potenza
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        dt.Rows.Add("PNOMW", "Potenza nominale=massima sensore in W", PcPlugV2EEPROM1.PNOMW.ToString("#0.0")) 'potenza nominale sensore in W
        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)



        Invoke(Sub()
                   UpdateEEPROMProgressBar()
               End Sub)
        ' This block and the one for code 9 below exclude each other, so a table never holds both
        ' the wavelength/CF rows and the PD rows.
        If keyfunctionindex <> 9 Then


            dt.Rows.Add("ENOMJ", "Energia nominale=massima sensore in J", PcPlugV2EEPROM1.ENOMJ.ToString("#0.0")) 'energia massima sensore
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("JSENS", "Sensibilità sensore in energia in mV/J", PcPlugV2EEPROM1.JSENS.ToString("#0.0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)


            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)

            dt.Rows.Add("EMSEJ", "Energia massima=nominale sensore in J", PcPlugV2EEPROM1.EMSEJ.ToString("#0.0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)

            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)

            dt.Rows.Add("FSADJ", "Fondoscala ADC in J", PcPlugV2EEPROM1.FSADJ.ToString("#0.0")) 'fondoscala in J sull'ADC
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("FSSCJ", "Fondoscala scheda in J", PcPlugV2EEPROM1.FSSCJ.ToString("#0.0")) 'fondoscala scheda in J
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)


            ' KDERE is shown with four decimals while most coefficients use three, so the grid
            ' text is rounded at different precisions.
            dt.Rows.Add("KDERE", "Primo parametro accelerazione energia", PcPlugV2EEPROM1.KDERE.ToString("#0.0000")) 'primo parametro accelerazione energia
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("HRAPE", "Secondo parametro accelerazione energia", PcPlugV2EEPROM1.HRAPE.ToString("#0.000")) 'secondo parametro accelerazione energia
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("STHEJ", "Soglia START per energia in J", PcPlugV2EEPROM1.STHEJ.ToString("#0.000")) 'soglia start per energia in J
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("HOFTE", "Tempo inibizione in s per energia", PcPlugV2EEPROM1.HOFTE.ToString("#0.0")) 'tempo inibizione in s per energia
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("COTEA", "Coefficiente di correzione della temperatura A", PcPlugV2EEPROM1.COTEA.ToString("#0.00000")) 'coefficiente di correzione della temperatura A
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("COTEB", "Coefficiente di correzione della temperatura B", PcPlugV2EEPROM1.COTEB.ToString("#0.00000")) 'coefficiente di correzione della temperatura B
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("HOFTF", "Tempo di inibizione in s per FIT", PcPlugV2EEPROM1.HOFTF.ToString("#0")) 'tempo inibizione in s per fit
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("STHFW", "Soglia di START in W per FIT", PcPlugV2EEPROM1.STHFW.ToString("#0.000")) 'soglia di START in W per FIT
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("WTFIT", "Tempo di attesa dopo start prima della misura FIT", PcPlugV2EEPROM1.WTFIT.ToString("#0.0")) 'tempo di attesa dopo START prima della misura FIT
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("MTFIT", "Tempo di misura FIT", PcPlugV2EEPROM1.MTFIT.ToString("#0.0")) 'tempo di misura del FIT
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L200", "Valore della 1° lunghezza d'onda", PcPlugV2EEPROM1.L200.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L266", "Valore della 2° lunghezza d'onda", PcPlugV2EEPROM1.L266.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L355", "Valore della 3° lunghezza d'onda", PcPlugV2EEPROM1.L355.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L532", "Valore della 4° lunghezza d'onda", PcPlugV2EEPROM1.L532.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L625", "Valore della 5° lunghezza d'onda", PcPlugV2EEPROM1.L625.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L700", "Valore della 6° lunghezza d'onda", PcPlugV2EEPROM1.L700.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L835", "Valore della 7° lunghezza d'onda", PcPlugV2EEPROM1.L835.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L925", "Valore della 8° lunghezza d'onda", PcPlugV2EEPROM1.L925.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L1064", "Valore della 9° lunghezza d'onda", PcPlugV2EEPROM1.L1064.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L1310", "Valore della 10° lunghezza d'onda", PcPlugV2EEPROM1.L1310.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L1480", "Valore della 11° lunghezza d'onda", PcPlugV2EEPROM1.L1480.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L1550", "Valore della 12° lunghezza d'onda", PcPlugV2EEPROM1.L1550.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L1625", "Valore della 13° lunghezza d'onda", PcPlugV2EEPROM1.L1625.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L2100", "Valore della 14° lunghezza d'onda", PcPlugV2EEPROM1.L2100.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L2940", "Valore della 15° lunghezza d'onda", PcPlugV2EEPROM1.L2940.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("L10600", "Valore della 16° lunghezza d'onda", PcPlugV2EEPROM1.L10600.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF200", "Coefficiente di correzione della 1° lunghezza d'onda", PcPlugV2EEPROM1.CF200.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF266", "Coefficiente di correzione della 2° lunghezza d'onda", PcPlugV2EEPROM1.CF266.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF355", "Coefficiente di correzione della 3° lunghezza d'onda", PcPlugV2EEPROM1.CF355.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF532", "Coefficiente di correzione della 4° lunghezza d'onda", PcPlugV2EEPROM1.CF532.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF625", "Coefficiente di correzione della 5° lunghezza d'onda", PcPlugV2EEPROM1.CF625.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF700", "Coefficiente di correzione della 6° lunghezza d'onda", PcPlugV2EEPROM1.CF700.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF835", "Coefficiente di correzione della 7° lunghezza d'onda", PcPlugV2EEPROM1.CF835.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF925", "Coefficiente di correzione della 8° lunghezza d'onda", PcPlugV2EEPROM1.CF925.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF1064", "Coefficiente di correzione della 9° lunghezza d'onda", PcPlugV2EEPROM1.CF1064.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF1310", "Coefficiente di correzione della 10° lunghezza d'onda", PcPlugV2EEPROM1.CF1310.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF1480", "Coefficiente di correzione della 11° lunghezza d'onda", PcPlugV2EEPROM1.CF1480.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF1550", "Coefficiente di correzione della 12° lunghezza d'onda", PcPlugV2EEPROM1.CF1550.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF1625", "Coefficiente di correzione della 13° lunghezza d'onda", PcPlugV2EEPROM1.CF1625.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF2100", "Coefficiente di correzione della 14° lunghezza d'onda", PcPlugV2EEPROM1.CF2100.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF2940", "Coefficiente di correzione della 15° lunghezza d'onda", PcPlugV2EEPROM1.CF2940.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("CF10600", "Coefficiente di correzione della 16° lunghezza d'onda", PcPlugV2EEPROM1.CF10600.ToString("#0.000"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
        End If

        ' The photodiode layout lists a start, an end and a step wavelength, then one
        ' spectral-sensitivity row per step.
        If keyfunctionindex = 9 Then

            dt.Rows.Add("PDLIN", "Valore della prima lunghezza d'onda per fotodiodo", PcPlugV2EEPROM1.PDLIN.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("PDLFI", "Valore dell'ultima lunghezza d'onda per fotodiodo", PcPlugV2EEPROM1.PDLFI.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)
            dt.Rows.Add("PDLST", "Valore dello step lunghezza d'onda per fotodiodo", PcPlugV2EEPROM1.PDLST.ToString("#0"))
            Invoke(Sub()
                       UpdateEEPROMProgressBar()
                   End Sub)

            ' The `/` operator divides as Double and CInt rounds the result. Example: PDLIN 400,
            ' PDLFI 1100, PDLST 10 gives 70. A PDLST of zero gives an infinite or NaN quotient,
            ' and CInt then throws.
            howmanyPDlambdas = CInt((PcPlugV2EEPROM1.PDLFI - PcPlugV2EEPROM1.PDLIN) / PcPlugV2EEPROM1.PDLST)

            ' The loop bound is inclusive, so the example above yields 71 rows, PDS000 to PDS070,
            ' and 71 progress steps.
            For index As Integer = 0 To howmanyPDlambdas
                ' "#000" zero-pads to three digits: index 7 gives "PDS007". An index from 1000 up
                ' gives four digits.
                Dim parnuString As String = "PDS" & (index).ToString("#000")
                ' The parameter name counts from 0 while the description counts from 1, so PDS000
                ' is described as the 1st wavelength.
                Dim parnedString As String = "Sensibilità spettrale della " & (index + 1) & "a lunghezza d'onda"
                ' The value comes from PcPlugV2EEPROM1's default indexed property, read at the
                ' same index as the row name.
                dt.Rows.Add(parnuString, parnedString, PcPlugV2EEPROM1(index).ToString("#0"))
                Invoke(Sub()
                           UpdateEEPROMProgressBar()
                       End Sub)
            Next
        End If


        ' The flag is set only after every row has been built. An exception earlier in the method
        ' leaves it unchanged.
        PcPlugV2EEPROM1.EEPROMRead = True
        'carica alcune variabili dalla eeprom dentro la classe PcPlugV2SAMPLES
        PcPlugV2Samples1.PowerSensibility = PcPlugV2EEPROM1.WSENS
        ' JSENS and STHEJ are copied into the sampler even for code 9, where their rows are not
        ' shown in the table.
        PcPlugV2Samples1.EnergySensibility = PcPlugV2EEPROM1.JSENS
        PcPlugV2Samples1.EnergyThreshold = PcPlugV2EEPROM1.STHEJ
        ' The FIT timing and threshold values are passed on only when the head is not in the
        ' photodiode layout. For code 9 the sampler keeps whatever FIT values it already had.
        If keyfunctionindex <> 9 Then
            PcPlugV2Samples1.FITThreshold = PcPlugV2EEPROM1.STHFW
            PcPlugV2Samples1.FITInibitTime = PcPlugV2EEPROM1.HOFTF
            PcPlugV2Samples1.FITWaitForMeas = PcPlugV2EEPROM1.WTFIT
            PcPlugV2Samples1.FITMeasureTime = PcPlugV2EEPROM1.MTFIT
        End If

        'carica le variabili che servono per la visualizzazione rapida dei plots dei campioni
        PcPlugV2Samples1.FullScalePower = PcPlugV2EEPROM1.PNOMW
        PcPlugV2Samples1.COTEB = PcPlugV2EEPROM1.COTEB
        ' FullScalePower and PNOMW in the sampler both receive the same PNOMW value.
        PcPlugV2Samples1.PNOMW = PcPlugV2EEPROM1.PNOMW
        PcPlugV2Samples1.FSSCH = PcPlugV2EEPROM1.FSSCH
        PcPlugV2Samples1.KDERP = PcPlugV2EEPROM1.KDERP
        PcPlugV2Samples1.HRAPP = PcPlugV2EEPROM1.HRAPP
        PcPlugV2Samples1.KDERE = PcPlugV2EEPROM1.KDERE
        PcPlugV2Samples1.EnergyInibitTime = PcPlugV2EEPROM1.HOFTE
        PcPlugV2Samples1.KEFUN = PcPlugV2EEPROM1.KEFUN
        ' The sampler's correction data comes from LambdaCoefficients for normal heads and from
        ' LambdaCoefficientsPD, sized from howmanyPDlambdas, for code 9.
        If keyfunctionindex <> 9 Then
            LambdaCoeffArray = PcPlugV2EEPROM1.LambdaCoefficients
        Else
            ReDim LambdaCoeffArrayPD(howmanyPDlambdas, 1)
            LambdaCoeffArrayPD = PcPlugV2EEPROM1.LambdaCoefficientsPD
        End If


        'carica le lunghezze d'onda presenti nello slide menu e le mette sul popup
        SetLambdaSlideMenu()

        Cursor = Cursors.Default


        'aggiorna la data di calibrazione

        Dim dateString As String = PcPlugV2EEPROM1.CALDU

        ' CALDU must match exactly two-digit day, two-digit month and four-digit year, split by
        ' slashes. Anything else makes ParseExact throw FormatException, and the grid below is
        ' then never bound.
        Dim format As String = "dd/MM/yyyy"
        Dim provider As New CultureInfo("en-US")
        Dim date1 As DateTime = DateTime.ParseExact(dateString, format, provider)

        ' The label shows the stored date plus one year, in en-US long form. A stored day D/M/Y is
        ' displayed as "MonthName D, Y+1".
        CalDueLBL.Text = date1.AddYears(1).ToString("MMMM dd, yyyy", provider)
        ' The check compares against the local clock including time of day, so the panel turns red
        ' on the anniversary day itself once that moment has passed.
        If date1.AddYears(1) < DateTime.Now Then
            'scaduta la data
            caldudateexpired = True
        Else
            caldudateexpired = False
        End If

        ' Both panel colours are set together and Invalidate asks for a repaint, so the panel
        ' shows the new state straight away.
        If caldudateexpired = True Then
            CalibrationPanel.BackColor = Color.Red
            CalibrationPanel.BackColor2 = Color.Red
            CalibrationPanel.Invalidate()
        Else
            CalibrationPanel.BackColor = Color.LightSteelBlue
            CalibrationPanel.BackColor2 = Color.LightSteelBlue
            CalibrationPanel.Invalidate()
        End If

        ' The warning label shows only when calibration has expired and the checkbox is unchecked.
        ' CalDueCHBX_Changed keeps the same rule when the box is toggled later.
        If caldudateexpired And CalDueCHBX.CheckState = CheckState.Unchecked Then
            CalDueExpiredLBL.Visible = True
        Else
            CalDueExpiredLBL.Visible = False
        End If

        'aggiorna i dati della griglia della finestra EEPROM
        Dim c = New DataGridViewButtonColumn

        c.Text = "Write"
        c.HeaderText = "Write.."


        ' With this flag every button cell shows the column's "Write" text instead of a cell
        ' value.
        c.UseColumnTextForButtonValue = True
        ' Binding comes before Columns.Add, so the three table columns take indexes 0 to 2 and the
        ' button column becomes index 3. The widths and styles below depend on that order.
        EEPROMForm.DataGridView1.DataSource = dt
        EEPROMForm.DataGridView1.Columns.Add(c)
        EEPROMForm.DataGridView1.Columns(0).Width = 100
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 200
        EEPROMForm.DataGridView1.Columns(3).Width = 100
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
        ' Only VALORE, the editable column, gets a different background from the two read-only
        ' columns.
        EEPROMForm.DataGridView1.Columns(2).DefaultCellStyle.BackColor = Color.LightGray
        EEPROMForm.DataGridView1.Columns(0).Resizable = DataGridViewTriState.False
        EEPROMForm.DataGridView1.Columns(1).Resizable = DataGridViewTriState.False
        EEPROMForm.DataGridView1.Columns(2).Resizable = DataGridViewTriState.False
        EEPROMForm.DataGridView1.Columns(3).Resizable = DataGridViewTriState.False
    End Sub
    ''' <summary>
    ''' Reads the PARAMETRO name of the clicked row. Only WSENS is acted on, and a click on any
    ''' other parameter does nothing.
    ''' </summary>
    Private Sub EEpromGridViewWriteClick(ByVal sender As DataGridView, ByVal e As DataGridViewCellEventArgs)
        Dim paramName As String = EEPROMForm.DataGridView1.Rows(e.RowIndex).Cells("PARAMETRO").Value
        If paramName = "WSENS" Then
            ' The cell value is converted implicitly to Double, so it must parse as a number. An
            ' edited cell is read as typed.
            Dim paramValue As Double = EEPROMForm.DataGridView1.Rows(e.RowIndex).Cells("VALORE").Value
            ' The sampler's power sensitivity changes here, before the command is sent, whatever
            ' the device does with the command.
            PcPlugV2Samples1.PowerSensibility = paramValue
            paramValue = paramValue * 100000
            ' Scaling by 100000 and formatting with eight zero digits turns the value into a
            ' fixed-width integer. Example: 0.12345 becomes 12345, then "00012345", giving the
            ' command "*WSENSW00012345:". Extra decimals are rounded away.
            Dim paramValUnit As String = paramValue.ToString("00000000")

            SendSerialCommand("*WSENSW" & paramValUnit & ":")
        End If
    End Sub

    Public Sub CalDueCHBX_Changed() Handles CalDueCHBX.CheckedChanged
        ' The checkbox only matters while the date is expired. When calibration is valid, toggling
        ' it changes nothing.
        If caldudateexpired Then
            If CalDueCHBX.Checked = True Then
                CalDueExpiredLBL.Visible = False
            Else
                CalDueExpiredLBL.Visible = True
            End If
        End If
        Application.DoEvents()
    End Sub
    Private Sub UpdateEEPROMProgressBar()
        ' The new value is one more than oldvalue, not the bar's current Value. oldvalue is shared
        ' across calls and nothing here resets it, so consecutive reads keep counting from where
        ' the last one ended. ProgressBar throws if Value goes above its Maximum.
        ReadingEEPROMProgBar.Value = 1 + oldvalue
        oldvalue = Convert.ToInt32(ReadingEEPROMProgBar.Value)
        Application.DoEvents()
    End Sub
    Private Sub EEPROMProgressBarEnd()
        ' Jumps straight to 100 whatever the running count was. DoEvents lets the full bar paint,
        ' and the 500 ms sleep then blocks the calling thread so it stays visible.
        ReadingEEPROMProgBar.Value = 100
        Application.DoEvents()
        Thread.Sleep(500)
    End Sub

    Private Sub EEPROMBTN_Click(sender As Object, e As EventArgs) Handles EEPROMBTN.Click
        ' Reading is stopped before the password dialog. Cancelling restarts it at once, while on
        ' OK it stays stopped while EEPROMForm is open modally.
        StopReadingData()
        Dim Dialog As DialogResult = EEPROM_PW.ShowDialog()
        If Dialog = Windows.Forms.DialogResult.OK Then
            EEPROMForm.ShowDialog()
        Else
            StartReadingData(True)
        End If
    End Sub
    ''' <summary>
    ''' Restarts data reading when the EEPROM window closes, matching the stop in EEPROMBTN_Click.
    ''' </summary>
    Private Sub EEPROMFormClosed()
        StartReadingData(True)

    End Sub

    Private Sub ScreenShotBTN_Click(sender As Object, e As EventArgs) Handles ScreenShotBTN.Click
        ' Create a bitmap of the form
        Dim C As Rectangle = Bounds
        Dim Image = New Bitmap(C.Width, C.Height)
        Dim G = Graphics.FromImage(Image)
        ' CopyFromScreen copies whatever screen pixels lie inside the form's bounds, borders
        ' included, so any window overlapping the form appears in the image too.
        G.CopyFromScreen(New Point(C.Left, C.Top),
        New Point(0, 0),
        C.Size)
        G.Flush()

        ' Open save file dialog then save
        SaveScreenShotDialog = New SaveFileDialog
        SaveScreenShotDialog.Filter = "BMP Files (*.bmp)|*.bmp"
        SaveScreenShotDialog.ValidateNames = True
        SaveScreenShotDialog.CreatePrompt = False
        SaveScreenShotDialog.OverwritePrompt = True
        SaveScreenShotDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ' The bitmap is captured before the dialog opens, so the dialog itself never appears in
        ' the image. Cancelling discards the capture.
        If SaveScreenShotDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If SaveScreenShotDialog.FileName <> "" Then
                Image.Save(SaveScreenShotDialog.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True for a character to reject: anything outside digits, minus, dot and comma,
    ''' except backspace (8) and Enter (13). Example: "a" gives True, "5" gives False, backspace
    ''' gives False.
    ''' </summary>
    Private Function onlyNumbers(KeyChar As Char) As Boolean
        Dim result As Boolean
        Dim filter As String = "0123456789-.,"
        If (filter.IndexOf(KeyChar) = -1) And (Asc(KeyChar) <> 8) And (Asc(KeyChar) <> 13) Then
            result = True
        Else
            result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Same test as onlyNumbers but without the minus sign, so "-" is rejected here.
    ''' </summary>
    Private Function onlyNumbers2(KeyChar As Char) As Boolean
        Dim result As Boolean
        Dim filter As String = "0123456789.,"
        If (filter.IndexOf(KeyChar) = -1) And (Asc(KeyChar) <> 8) And (Asc(KeyChar) <> 13) Then
            result = True
        Else
            result = False
        End If
        Return result
    End Function
End Class
