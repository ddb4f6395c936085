''' <summary>
''' Turns the parameters exposed by a PcPlugV2EEPROM object into a three-column string table of
''' code, Italian description and formatted value, then shows it in EEPROMForm.DataGridView1 with a
''' "Write" button column appended. StartRead adds one row per parameter and raises UpdatePROG after
''' each row, so a listener can advance a progress display while the table fills. The KEFUN value
''' picks both the text shown for that key and whether the energy, timing, wavelength and
''' correction-coefficient rows are added. When every row is in place, StartRead calls CompleteTAB,
''' which binds the grid and sets its layout.
''' </summary>
Public Class PcPlugV2EepromTable
    ''' <summary>
    ''' Raised once after each row is added, with no arguments. That gives 60 raises when KEFUN is
    ''' not 9 and 13 when it is 9, so a progress maximum must follow the same rule.
    ''' </summary>
    Public Event UpdatePROG()
    ''' <summary>
    ''' The columns are not defined here; StartRead adds them before any row, and CompleteTAB binds
    ''' this same instance to the grid.
    ''' </summary>
    Dim EEPROMTable As New DataTable

    ''' <summary>
    ''' Every value is turned into a String before it is stored, so the grid shows exactly the
    ''' formatted text built here rather than the raw number.
    ''' </summary>
    Sub StartRead(ByVal PcPlugEEPROMClass As PcPlugV2EEPROM)
        ' All three columns are typed String, so numeric parameters must be pre-formatted with
        ' ToString, and edits in VALORE stay text.
        Dim ParameterColumn As DataColumn = EEPROMTable.Columns.Add("PARAMETRO", GetType(String))
        Dim DeSCRIZIONEColumn As DataColumn = EEPROMTable.Columns.Add("DESCRIZIONE", GetType(String))
        Dim ValueColumn As DataColumn = EEPROMTable.Columns.Add("VALORE", GetType(String))
        ' Only PARAMETRO and DESCRIZIONE are read-only, so VALORE is the only column a grid user
        ' can edit, because the bound grid honours DataColumn.ReadOnly.
        ParameterColumn.ReadOnly = True
        DeSCRIZIONEColumn.ReadOnly = True
        EEPROMTable.Rows.Add(New Object() {"HEADN", "Nome Testa", PcPlugEEPROMClass.HEADN})

        RaiseEvent UpdatePROG()

        EEPROMTable.Rows.Add(New Object() {"EPROM", "Tipo di EEPROM", PcPlugEEPROMClass.EPROM.ToString})
        RaiseEvent UpdatePROG()
        EEPROMTable.Rows.Add(New Object() {"SERNU", "Numero di serie testa", PcPlugEEPROMClass.SERNU})

        RaiseEvent UpdatePROG()
        ' Copied into a local because it is used twice: to choose the label below and to decide at
        ' the If further down whether the 47 energy and wavelength rows are added.
        Dim KEFUN As Integer = PcPlugEEPROMClass.KEFUN
        Dim TESTOKEFUN As String = String.Empty


        ' Codes 0 to 9 each map to a label, for example 6 gives "PM New + ENERGIA Single Shot".
        ' Any other value matches no Case, leaves TESTOKEFUN empty and shows a blank value in the
        ' KEFUN row.
        Select Case KEFUN
            Case = 0
                TESTOKEFUN = "PM"
            Case = 1 'FIT
                TESTOKEFUN = "FIT"
            Case = 2 'ENERGIA
                TESTOKEFUN = "ENERGIA"
            Case = 3
                TESTOKEFUN = "PM+ENERGIA"
            Case = 4
                TESTOKEFUN = "FIT+ENERGIA"
            Case = 5
                TESTOKEFUN = "PM New"
            Case = 6
                TESTOKEFUN = "PM New + ENERGIA Single Shot"
            Case = 7
                TESTOKEFUN = "FIT New"
            Case = 8
                TESTOKEFUN = "FIT New + ENERGIA Single Shot"
            Case = 9
                TESTOKEFUN = "PD"
        End Select


        ' The row holds the label chosen above, not the numeric code, so the grid cannot show
        ' which number an unmatched code had.
        EEPROMTable.Rows.Add(New Object() {"KEFUN", "Chiave definizione funzionalità software", TESTOKEFUN})
        RaiseEvent UpdatePROG()
        ' The "#0" format gives at least one digit and no decimals. A fractional value would be
        ' rounded, so 2.6 shows as "3".
        EEPROMTable.Rows.Add(New Object() {"VISCA", "Visualizzazione & Scala", PcPlugEEPROMClass.VISCA.ToString("#0")})
        RaiseEvent UpdatePROG()
        ' String.Compare returns 0 only for a string equal to "0". Anything else, including an
        ' empty string, "00" or Nothing, falls through to "SI".
        If String.Compare(PcPlugEEPROMClass.TERMI, "0") = 0 Then
            EEPROMTable.Rows.Add(New Object() {"TERMI", "Presenza termistore", "NO"})
        Else
            EEPROMTable.Rows.Add(New Object() {"TERMI", "Presenza termistore", "SI"})
        End If
        RaiseEvent UpdatePROG()

        ' CALDU is stored exactly as the object returns it, with no formatting.
        EEPROMTable.Rows.Add(New Object() {"CALDU", "Data prossima calibrazione", PcPlugEEPROMClass.CALDU})
        RaiseEvent UpdatePROG()

        EEPROMTable.Rows.Add(New Object() {"WSENS", "Sensibilità sensore in mV/W", PcPlugEEPROMClass.WSENS.ToString})
        RaiseEvent UpdatePROG()
        ' "#0.0" keeps one decimal, so 12.34 shows as "12.3". The decimal separator follows the
        ' current culture.
        EEPROMTable.Rows.Add(New Object() {"PMSEW", "Potenza massima=nominale sensore", PcPlugEEPROMClass.PMSEW.ToString("#0.0")})
        RaiseEvent UpdatePROG()
        EEPROMTable.Rows.Add(New Object() {"FSSCH", "Fondoscala scheda in W", PcPlugEEPROMClass.FSSCH.ToString("#0.0")})
        RaiseEvent UpdatePROG()
        ' Both acceleration-power parameters use three decimals, so 0.12345 shows as "0.123".
        EEPROMTable.Rows.Add(New Object() {"KDERP", "Primo parametro accelerazione potenza", PcPlugEEPROMClass.KDERP.ToString("#0.000")})
        RaiseEvent UpdatePROG()
        EEPROMTable.Rows.Add(New Object() {"HRAPP", "Secondo parametro accelerazione potenza", PcPlugEEPROMClass.HRAPP.ToString("#0.000")})
        RaiseEvent UpdatePROG()
        EEPROMTable.Rows.Add(New Object() {"PNOMW", "Potenza nominale=massima sensore in W", PcPlugEEPROMClass.PNOMW.ToString("#0.0")})
        RaiseEvent UpdatePROG()
        ' KEFUN 9 (the "PD" label) skips every row up to End If, so the table stops after PNOMW
        ' with 13 rows. Any other code, including unmatched ones, gets all 60 rows.
        If KEFUN <> 9 Then
            EEPROMTable.Rows.Add(New Object() {"ENOMJ", "Energia nominale=massima sensore in J", PcPlugEEPROMClass.ENOMJ.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"JSENS", "Sensibilità sensore in energia in mV/J", PcPlugEEPROMClass.JSENS.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"EMSEJ", "Energia massima=nominale sensore in J", PcPlugEEPROMClass.EMSEJ.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"FSADJ", "Fondoscala ADC in J", PcPlugEEPROMClass.FSADJ.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"FSSCJ", "Fondoscala scheda in J", PcPlugEEPROMClass.FSSCJ.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            ' KDERE is the only parameter here with four decimals, while HRAPE beside it uses
            ' three, so 0.00567 shows as "0.0057".
            EEPROMTable.Rows.Add(New Object() {"KDERE", "Primo parametro accelerazione energia", PcPlugEEPROMClass.KDERE.ToString("#0.0000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"HRAPE", "Secondo parametro accelerazione energia", PcPlugEEPROMClass.HRAPE.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"STHEJ", "Soglia START per energia in J", PcPlugEEPROMClass.STHEJ.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"HOFTE", "Tempo inibizione in s per energia", PcPlugEEPROMClass.HOFTE.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            ' The two temperature-correction coefficients keep five decimals, so 0.000123 shows as
            ' "0.00012".
            EEPROMTable.Rows.Add(New Object() {"COTEA", "Coefficiente di correzione della temperatura A", PcPlugEEPROMClass.COTEA.ToString("#0.00000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"COTEB", "Coefficiente di correzione della temperatura B", PcPlugEEPROMClass.COTEB.ToString("#0.00000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"HOFTF", "Tempo di inibizione in s per FIT", PcPlugEEPROMClass.HOFTF.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"STHFW", "Soglia di START in W per FIT", PcPlugEEPROMClass.STHFW.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"WTFIT", "Tempo di attesa dopo start prima della misura FIT", PcPlugEEPROMClass.WTFIT.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"MTFIT", "Tempo di misura FIT", PcPlugEEPROMClass.MTFIT.ToString("#0.0")})
            RaiseEvent UpdatePROG()
            ' The 16 L rows use the integer "#0" format and run in the same suffix order as the 16
            ' CF rows after them. The nth L row and the nth CF row therefore share a wavelength
            ' suffix.
            EEPROMTable.Rows.Add(New Object() {"L200", "Valore della 1° lunghezza d'onda", PcPlugEEPROMClass.L200.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L266", "Valore della 2° lunghezza d'onda", PcPlugEEPROMClass.L266.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L355", "Valore della 3° lunghezza d'onda", PcPlugEEPROMClass.L355.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L532", "Valore della 4° lunghezza d'onda", PcPlugEEPROMClass.L532.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L625", "Valore della 5° lunghezza d'onda", PcPlugEEPROMClass.L625.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L700", "Valore della 6° lunghezza d'onda", PcPlugEEPROMClass.L700.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L835", "Valore della 7° lunghezza d'onda", PcPlugEEPROMClass.L835.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L925", "Valore della 8° lunghezza d'onda", PcPlugEEPROMClass.L925.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L1064", "Valore della 9° lunghezza d'onda", PcPlugEEPROMClass.L1064.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L1310", "Valore della 10° lunghezza d'onda", PcPlugEEPROMClass.L1310.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L1480", "Valore della 11° lunghezza d'onda", PcPlugEEPROMClass.L1480.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L1550", "Valore della 12° lunghezza d'onda", PcPlugEEPROMClass.L1550.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L1625", "Valore della 13° lunghezza d'onda", PcPlugEEPROMClass.L1625.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L2100", "Valore della 14° lunghezza d'onda", PcPlugEEPROMClass.L2100.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L2940", "Valore della 15° lunghezza d'onda", PcPlugEEPROMClass.L2940.ToString("#0")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"L10600", "Valore della 16° lunghezza d'onda", PcPlugEEPROMClass.L10600.ToString("#0")})
            RaiseEvent UpdatePROG()
            ' Correction coefficients keep three decimals, so 1.0456 shows as "1.046".
            EEPROMTable.Rows.Add(New Object() {"CF200", "Coefficiente di correzione della 1° lunghezza d'onda", PcPlugEEPROMClass.CF200.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF266", "Coefficiente di correzione della 2° lunghezza d'onda", PcPlugEEPROMClass.CF266.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF355", "Coefficiente di correzione della 3° lunghezza d'onda", PcPlugEEPROMClass.CF355.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF532", "Coefficiente di correzione della 4° lunghezza d'onda", PcPlugEEPROMClass.CF532.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF625", "Coefficiente di correzione della 5° lunghezza d'onda", PcPlugEEPROMClass.CF625.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF700", "Coefficiente di correzione della 6° lunghezza d'onda", PcPlugEEPROMClass.CF700.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF835", "Coefficiente di correzione della 7° lunghezza d'onda", PcPlugEEPROMClass.CF835.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF925", "Coefficiente di correzione della 8° lunghezza d'onda", PcPlugEEPROMClass.CF925.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF1064", "Coefficiente di correzione della 9° lunghezza d'onda", PcPlugEEPROMClass.CF1064.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF1310", "Coefficiente di correzione della 10° lunghezza d'onda", PcPlugEEPROMClass.CF1310.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF1480", "Coefficiente di correzione della 11° lunghezza d'onda", PcPlugEEPROMClass.CF1480.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF1550", "Coefficiente di correzione della 12° lunghezza d'onda", PcPlugEEPROMClass.CF1550.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF1625", "Coefficiente di correzione della 13° lunghezza d'onda", PcPlugEEPROMClass.CF1625.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF2100", "Coefficiente di correzione della 14° lunghezza d'onda", PcPlugEEPROMClass.CF2100.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF2940", "Coefficiente di correzione della 15° lunghezza d'onda", PcPlugEEPROMClass.CF2940.ToString("#0.000")})
            RaiseEvent UpdatePROG()
            EEPROMTable.Rows.Add(New Object() {"CF10600", "Coefficiente di correzione della 16° lunghezza d'onda", PcPlugEEPROMClass.CF10600.ToString("#0.000")})
            RaiseEvent UpdatePROG()
        End If
        ' Runs only after every row exists, so the grid is bound once to a complete table.
        CompleteTAB()

    End Sub

    ''' <summary>
    ''' Works directly on the grid of EEPROMForm, so that form must exist when StartRead finishes.
    ''' </summary>
    Private Sub CompleteTAB()
        ' With UseColumnTextForButtonValue set, every row's button shows "Write" instead of a cell
        ' value.
        Dim column1 As New DataGridViewButtonColumn()
        column1.Text = "Write"
        column1.HeaderText = "Write.."
        column1.UseColumnTextForButtonValue = True
        With EEPROMForm.DataGridView1
            ' Binding first lets the grid generate the three data columns at indices 0 to 2, so
            ' the button column added next lands at index 3. The width and style indices below
            ' rely on that order.
            .DataSource = EEPROMTable
            .Columns.Add(column1)
            .Columns(0).Width = 100
            .Columns(1).Width = 250
            .Columns(2).Width = 200
            .Columns(3).Width = 100
            ' The read-only code and description columns are shaded green and the editable VALORE
            ' column gray. The button column keeps the default style.
            .Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
            .Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
            .Columns(2).DefaultCellStyle.BackColor = Color.LightGray
            ' All four columns get fixed widths, so the sizes set above cannot be changed by
            ' dragging.
            .Columns(0).Resizable = DataGridViewTriState.False
            .Columns(1).Resizable = DataGridViewTriState.False
            .Columns(2).Resizable = DataGridViewTriState.False
            .Columns(3).Resizable = DataGridViewTriState.False
        End With

    End Sub

End Class
