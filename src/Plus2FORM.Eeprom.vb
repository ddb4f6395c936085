' Manages the sensor-head parameters and the wavelength choice. It reads the head's stored
' parameters into a table for EEPROMForm, copies them into Plus2Samples1, and picks a spectral
' correction coefficient for the selected wavelength. ReadEEPROM must run first, because it fills
' the coefficient tables (LambdaCoeffArray or LambdaCoeffArrayPD) and howmanyPDlambdas that
' LambdaSelected later reads. The function key KEFUN steers both paths: 9 selects the photodiode
' table built from a start, end and step wavelength, and any other value selects the fixed
' wavelength table. Typed wavelengths reach LambdaSelected through LambdaTextChanged, and the
' parameter grid opens only after the EEPROM_PW dialog returns OK.
Partial Public Class Plus2FORM
    Inherits System.Windows.Forms.Form

    '--------------
    '--------------------
    '----------------------
    ' variables used for PD
    '----------------------
    '-----------------------------------
    '--------------------

    Private Sub LambdaTextChanged(ByVal LambdaValue As String)
        ' Convert.ToInt16 throws on text that is not a whole number or lies outside the Int16
        ' range. The empty Catch discards that, and any exception from LambdaSelected, so the
        ' labels still show the new text while Plus2Samples1.SpectralCoeff keeps its previous
        ' value.
        Try
            LambdaLBL.Text = LambdaValue & "nm"
            LambdaTXT.Text = "Wavelength: " & LambdaValue & "nm"
            LambdaSelected(Convert.ToInt16(LambdaValue))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Colours the wavelength panel, records the choice in the settings, then sets
    ''' Plus2Samples1.SpectralCoeff from the table loaded by ReadEEPROM. Every branch assumes rows
    ''' are in ascending wavelength order, because the first row past Lambda is taken as the upper
    ''' end of the segment. When no row qualifies, SpectralCoeff is left unchanged.
    ''' </summary>
    Private Sub LambdaSelected(ByVal Lambda As Integer)
        '--------------------
        If String.Compare(LambdaLBL.Text, "0nm") = 0 Then
            CustomPanel4.BackColor = Color.Red
            CustomPanel4.BackColor2 = Color.Red
            LambdaTXT.BackColor = Color.Red
            CustomPanel4.Invalidate()
        Else
            CustomPanel4.BackColor = Color.LightSteelBlue
            CustomPanel4.BackColor2 = Color.LightSteelBlue
            LambdaTXT.BackColor = Color.LightSteelBlue
            CustomPanel4.Invalidate()
        End If
        '-------------------
        plus2formSettings.SelectedLambda = CStr(Lambda)
        '------------------------
        If Not Plus2EEPROM1.KEFUN = 9 Then
            ' Inside the interpolation range the coefficient is interpolated between neighbouring
            ' rows; outside it, only an exact wavelength match in the table sets a coefficient.
            If Lambda <= InterpolationLambdaMax And Lambda >= InterpolationLambdaMin Then
                For c = 0 To 16
                    ' Rows 0 to 12 are always searched, but rows 13 to 16 only when their
                    ' coefficient is nonzero, so trailing slots holding zero are passed over.
                    If LambdaCoeffArray(c, 1) <> 0 Or c < 13 Then
                        ' Strictly greater: a Lambda equal to a stored wavelength falls in the
                        ' segment that starts at that row, where the formula returns y1 exactly.
                        If LambdaCoeffArray(c, 0) > Lambda Then
                            Dim y1, y2, x1, x2, x, SpectralCoeff As Double
                            x = Lambda
                            x1 = LambdaCoeffArray(c - 1, 0)
                            x2 = LambdaCoeffArray(c, 0)
                            y1 = LambdaCoeffArray(c - 1, 1)
                            y2 = LambdaCoeffArray(c, 1)
                            ' Linear interpolation through (x1,y1) and (x2,y2). With x1=532,
                            ' y1=1.0, x2=1064, y2=0.9 and x=798: (798-1064)/(532-1064)=0.5 and
                            ' (798-532)/(532-1064)=-0.5, giving 0.5*1.0+0.5*0.9=0.95.
                            SpectralCoeff = ((x - x2) / (x1 - x2)) * y1 - ((x - x1) / (x1 - x2)) * y2
                            Plus2Samples1.SpectralCoeff = SpectralCoeff
                            ' Leaving here means only the first qualifying segment is used and the
                            ' rest of the method is skipped.
                            Exit Sub
                        End If
                    End If
                Next c
            Else
                Dim ii As Integer
                ii = 0
                ' Exact-match search over rows 0 to 15; the test runs after the increment, so row
                ' 15 is the last one checked.
                Do
                    If LambdaCoeffArray(ii, 0) = Lambda Then
                        Dim CoeffPD As Double = LambdaCoeffArray(ii, 1)
                        Plus2Samples1.SpectralCoeff = CoeffPD
                        Exit Sub
                    End If
                    ii = ii + 1
                Loop Until ii > 15
            End If
        Else
            '------------------
            ' INTERPOLAZIONE PD
            '------------------
            For c = 0 To howmanyPDlambdas
                ' Within this loop c never exceeds howmanyPDlambdas, so every row is tested
                ' whatever its coefficient. The loop stops at index howmanyPDlambdas.
                If LambdaCoeffArrayPD(c, 1) <> 0 Or c <= howmanyPDlambdas Then
                    ' Uses >= so a Lambda equal to a stored wavelength becomes x2 of its segment,
                    ' and the formula then yields y2 exactly.
                    If LambdaCoeffArrayPD(c, 0) >= Lambda Then
                        Dim y1, y2, x1, x2, x, SpectralCoeff As Double
                        ' When Lambda is at or below the first wavelength there is no earlier row,
                        ' so rows 0 and 1 form the segment and values below row 0 are extrapolated
                        ' along that line. This needs at least two rows in the table.
                        If c = 0 Then
                            x = Lambda
                            x1 = LambdaCoeffArrayPD(0, 0)
                            x2 = LambdaCoeffArrayPD(1, 0)
                            y1 = LambdaCoeffArrayPD(0, 1)
                            y2 = LambdaCoeffArrayPD(1, 1)
                        Else
                            x = Lambda
                            x1 = LambdaCoeffArrayPD(c - 1, 0)
                            x2 = LambdaCoeffArrayPD(c, 0)
                            y1 = LambdaCoeffArrayPD(c - 1, 1)
                            y2 = LambdaCoeffArrayPD(c, 1)
                        End If
                        SpectralCoeff = ((x - x2) / (x1 - x2)) * y1 - ((x - x1) / (x1 - x2)) * y2
                        ' The interpolated PD value is divided by 1000 before use. For example,
                        ' rows 400→500 and 500→600 at Lambda 450 interpolate to 550, which is
                        ' stored as 0.55.
                        Plus2Samples1.SpectralCoeff = SpectralCoeff / 1000.0
                        Exit Sub
                    End If
                End If
            Next c
        End If
        '----------------------
    End Sub
    ''' <summary>
    ''' Opens EditLambdaForm modally, so this form waits until it closes.
    ''' </summary>
    Private Sub SelectLambdaBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectLambdaBTN.Click
        EditLambdaForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds a three-column parameter table for EEPROMForm, copies the measuring settings into
    ''' Plus2Samples1, loads the coefficient table for LambdaSelected and checks the calibration due
    ''' date. Every added row except T1 to T3 is followed by one progress step. That gives 67 steps
    ''' for a non-PD head and 23 + howmanyPDlambdas for a PD head. ProgressBar.Value throws if a
    ''' step passes Maximum.
    ''' </summary>
    Public Sub ReadEEPROM()
        Me.Cursor = Cursors.WaitCursor
        Dim dtP As New DataTable
        Dim dcP1 As DataColumn = dtP.Columns.Add("PARAMETRO", GetType(String))
        Dim dcP2 As DataColumn = dtP.Columns.Add("DESCRIZIONE", GetType(String))
        Dim dcP3 As DataColumn = dtP.Columns.Add("VALORE", GetType(String))

        ' Only the VALORE column stays editable in the grid; the parameter name and description
        ' are locked.
        dcP1.ReadOnly = True
        dcP2.ReadOnly = True
        dtP.Rows.Add("HEADN", "Nome Testa", Plus2EEPROM1.HEADN)
        HeadName = Plus2EEPROM1.HEADN
        ' Invoke runs the progress update on the thread that owns the form and waits for it, so
        ' each step is painted before the next row is added.
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("EPROM", "Tipo di EEPROM", Plus2EEPROM1.EPROM.ToString)
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("SERNU", "Numero di serie testa", Plus2EEPROM1.SERNU)
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        ' Read once and reused below: 9 selects the photodiode rows and the PD coefficient table,
        ' and any other value selects the energy, FIT, wavelength and correction rows.
        Dim ChiaveFunzione As Integer = Plus2EEPROM1.KEFUN
        Dim ChiaveFunzioneDescrizione As String = String.Empty
        ' A value outside 0 to 9 matches no Case and leaves the KEFUN description empty in the
        ' grid.
        Select Case ChiaveFunzione
            Case 0
                ChiaveFunzioneDescrizione = "PM"
            Case 1
                ChiaveFunzioneDescrizione = "FIT"
            Case 2
                ChiaveFunzioneDescrizione = "ENERGIA"
            Case 3
                ChiaveFunzioneDescrizione = "PM+ENERGIA"
            Case 4
                ChiaveFunzioneDescrizione = "FIT+ENERGIA"
            Case 5
                ChiaveFunzioneDescrizione = "PM New"
            Case 6
                ChiaveFunzioneDescrizione = "PM New + ENERGIA Single Shot"
            Case 7
                ChiaveFunzioneDescrizione = "FIT New"
            Case 8
                ChiaveFunzioneDescrizione = "FIT New + ENERGIA Single Shot"
            Case 9
                ChiaveFunzioneDescrizione = "PD"
        End Select
        dtP.Rows.Add("KEFUN", "Chiave definizione funzionalità software", ChiaveFunzioneDescrizione)
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("VISCA", "Visualizzazione & Scala", Plus2EEPROM1.VISCA.ToString("#0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        ' Only the exact string "0" means no thermistor; any other content sets Termi to True and
        ' shows SI.
        If String.Compare(Plus2EEPROM1.TERMI, "0") = 0 Then
            Termi = False
            dtP.Rows.Add("TERMI", "Presenza termistore", "NO")
        Else
            Termi = True
            dtP.Rows.Add("TERMI", "Presenza termistore", "SI")
        End If
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        ' Shown as stored; the same text is parsed further down to derive the due date.
        dtP.Rows.Add("CALDU", "Data prossima calibrazione", Plus2EEPROM1.CALDU)
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("WSENS", "Sensibilità sensore in mV/W", Plus2EEPROM1.WSENS.ToString)
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("OPDAC", "Output DAC in mV/W", Plus2EEPROM1.OPDAC.ToString("#0.0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("PMSEW", "Potenza massima=nominale sensore", Plus2EEPROM1.PMSEW.ToString("#0.0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("FSDAC", "Fondoscala DAC in W", Plus2EEPROM1.FSDAC.ToString("#0.0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("FSSCH", "Fondoscala scheda in W", Plus2EEPROM1.FSSCH.ToString("#0.0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("KDERP", "Primo parametro accelerazione potenza", Plus2EEPROM1.KDERP.ToString("#0.000"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("HRAPP", "Secondo parametro accelerazione potenza", Plus2EEPROM1.HRAPP.ToString("#0.000"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("PNOMW", "Potenza nominale=massima sensore in W", Plus2EEPROM1.PNOMW.ToString("#0.0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("FSDAC", "Fondo scala ADC in W", Plus2EEPROM1.FSDAC.ToString("#0.0"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        If Not ChiaveFunzione = 9 Then
            dtP.Rows.Add("ENOMJ", "Energia nominale=massima sensore in J", Plus2EEPROM1.ENOMJ.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("JSENS", "Sensibilità sensore in energia in mV/J", Plus2EEPROM1.JSENS.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("ODACJ", "Output DAC in mV/J", Plus2EEPROM1.ODACJ.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("EMSEJ", "Energia massima=nominale sensore in J", Plus2EEPROM1.EMSEJ.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("FSDAJ", "Fondoscala DAC in J", Plus2EEPROM1.FSDAJ.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("FSADJ", "Fondoscala ADC in J", Plus2EEPROM1.FSADJ.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("FSSCJ", "Fondoscala scheda in J", Plus2EEPROM1.FSSCJ.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("KDERE", "Primo parametro accelerazione energia", Plus2EEPROM1.KDERE.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("HRAPE", "Secondo parametro accelerazione energia", Plus2EEPROM1.HRAPE.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("STHEJ", "Soglia START per energia in J", Plus2EEPROM1.STHEJ.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("HOFTE", "Tempo inibizione in s per energia", Plus2EEPROM1.HOFTE.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("COTEB", "Coefficiente di correzione della temperatura B", Plus2EEPROM1.COTEB.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("HOFTF", "Tempo di inibizione in s per FIT", Plus2EEPROM1.HOFTF.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("STHFW", "Soglia di START in W per FIT", Plus2EEPROM1.STHFW.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("WTFIT", "Tempo di attesa dopo start prima della misura FIT", Plus2EEPROM1.WTFIT.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("MTFIT", "Tempo di misura FIT", Plus2EEPROM1.MTFIT.ToString("#0.0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L200", "Valore della 1° lunghezza d'onda", Plus2EEPROM1.L200.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L266", "Valore della 2° lunghezza d'onda", Plus2EEPROM1.L266.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L355", "Valore della 3° lunghezza d'onda", Plus2EEPROM1.L355.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L532", "Valore della 4° lunghezza d'onda", Plus2EEPROM1.L532.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L625", "Valore della 5° lunghezza d'onda", Plus2EEPROM1.L625.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L700", "Valore della 6° lunghezza d'onda", Plus2EEPROM1.L700.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L835", "Valore della 7° lunghezza d'onda", Plus2EEPROM1.L835.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L925", "Valore della 8° lunghezza d'onda", Plus2EEPROM1.L925.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L1064", "Valore della 9° lunghezza d'onda", Plus2EEPROM1.L1064.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L1310", "Valore della 10° lunghezza d'onda", Plus2EEPROM1.L1310.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L1480", "Valore della 11° lunghezza d'onda", Plus2EEPROM1.L1480.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L1550", "Valore della 12° lunghezza d'onda", Plus2EEPROM1.L1550.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L1625", "Valore della 13° lunghezza d'onda", Plus2EEPROM1.L1625.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L2100", "Valore della 14° lunghezza d'onda", Plus2EEPROM1.L2100.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L2940", "Valore della 15° lunghezza d'onda", Plus2EEPROM1.L2940.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("L10600", "Valore della 16° lunghezza d'onda", Plus2EEPROM1.L10600.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF200", "Coefficiente di correzione della 1° lunghezza d'onda", Plus2EEPROM1.CF200.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF266", "Coefficiente di correzione della 2° lunghezza d'onda", Plus2EEPROM1.CF266.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF355", "Coefficiente di correzione della 3° lunghezza d'onda", Plus2EEPROM1.CF355.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF532", "Coefficiente di correzione della 4° lunghezza d'onda", Plus2EEPROM1.CF532.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF625", "Coefficiente di correzione della 5° lunghezza d'onda", Plus2EEPROM1.CF625.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF700", "Coefficiente di correzione della 6° lunghezza d'onda", Plus2EEPROM1.CF700.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF835", "Coefficiente di correzione della 7° lunghezza d'onda", Plus2EEPROM1.CF835.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF925", "Coefficiente di correzione della 8° lunghezza d'onda", Plus2EEPROM1.CF925.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF1064", "Coefficiente di correzione della 9° lunghezza d'onda", Plus2EEPROM1.CF1064.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF1310", "Coefficiente di correzione della 10° lunghezza d'onda", Plus2EEPROM1.CF1310.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF1480", "Coefficiente di correzione della 11° lunghezza d'onda", Plus2EEPROM1.CF1480.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF1550", "Coefficiente di correzione della 12° lunghezza d'onda", Plus2EEPROM1.CF1550.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF1625", "Coefficiente di correzione della 13° lunghezza d'onda", Plus2EEPROM1.CF1625.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF2100", "Coefficiente di correzione della 14° lunghezza d'onda", Plus2EEPROM1.CF2100.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF2940", "Coefficiente di correzione della 15° lunghezza d'onda", Plus2EEPROM1.CF2940.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("CF10600", "Coefficiente di correzione della 16° lunghezza d'onda", Plus2EEPROM1.CF10600.ToString("#0.000"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
        End If
        If ChiaveFunzione = 9 Then
            dtP.Rows.Add("PDLIN", "Valore della prima lunghezza d'onda per fotodiodo", Plus2EEPROM1.PDLIN.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("PDLFI", "Valore dell'ultima lunghezza d'onda per fotodiodo", Plus2EEPROM1.PDLFI.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            dtP.Rows.Add("PDLST", "Valore dello step lunghezza d'onda per fotodiodo", Plus2EEPROM1.PDLST.ToString("#0"))
            Me.Invoke(Sub() UpdateEEPROMProgressBar())
            '      riferisci coefficienti
            howmanyPDlambdas = CInt(CDbl(Plus2EEPROM1.PDLFI - Plus2EEPROM1.PDLIN) / CDbl(Plus2EEPROM1.PDLST))
            ' howmanyPDlambdas is the last index, not the count. PDLIN=400, PDLFI=1100 and
            ' PDLST=50 give 700/50=14, so rows PDS000 to PDS014 (15 wavelengths) follow. CInt
            ' rounds a fractional quotient to the nearest integer. A zero step makes the quotient
            ' infinite or NaN, which CInt rejects with an OverflowException.
            For i As Integer = 0 To howmanyPDlambdas
                ' "#000" pads the index to three digits, so index 7 gives PDS007; the description
                ' counts wavelengths from 1.
                Dim sName As String = "PDS" & i.ToString("#000")
                Dim sDescrizione As String = "Sensibilità spettrale della " & i + 1 & "a lunghezza d'onda"
                ' Plus2EEPROM1(i) reads the i-th value through the object's default indexed
                ' member.
                dtP.Rows.Add(sName, sDescrizione, Plus2EEPROM1(i).ToString("#0"))
                Me.Invoke(Sub() UpdateEEPROMProgressBar())
            Next
        End If
        dtP.Rows.Add("KDER1", "Costante filtro 1 Algo3", Plus2EEPROM1.KDER1.ToString("#0.000"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("KDER2", "Costante filtro 2 Algo3", Plus2EEPROM1.KDER2.ToString("#0.000"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        dtP.Rows.Add("KDER3", "Costante filtro 3 Algo3", Plus2EEPROM1.KDER3.ToString("#0.000"))
        Me.Invoke(Sub() UpdateEEPROMProgressBar())
        ' The three filter times are added without progress steps, so they are not counted on the
        ' bar.
        dtP.Rows.Add("T1", "Tempo filtro 1 Algo3", Plus2EEPROM1.T1.ToString("#0.000"))
        dtP.Rows.Add("T2", "Tempo filtro 2 Algo3", Plus2EEPROM1.T2.ToString("#0.000"))
        dtP.Rows.Add("T3", "Tempo filtro 3 Algo3", Plus2EEPROM1.T3.ToString("#0.000"))
        EEPROMForm.DataGridView1.DataSource = dtP
        EEPROMForm.DataGridView1.Columns(0).Width = 100
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 100
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
        '-------------------
        Plus2EEPROM1.EEPROMRead = True
        '--------------------------------------------------
        Plus2Samples1.PowerSensibility = Plus2EEPROM1.WSENS
        ' Energy sensitivity and threshold are copied for every head, PD included.
        Plus2Samples1.EnergySensibility = Plus2EEPROM1.JSENS
        Plus2Samples1.EnergyThreshold = Plus2EEPROM1.STHEJ
        ' For a PD head the FIT threshold and timings are not touched and keep whatever values
        ' Plus2Samples1 already had.
        If Not ChiaveFunzione = 9 Then
            Plus2Samples1.FITThreshold = Plus2EEPROM1.STHFW
            Plus2Samples1.FITInibitTime = Plus2EEPROM1.HOFTF
            Plus2Samples1.FITWaitForMeas = Plus2EEPROM1.WTFIT
            Plus2Samples1.FITMeasureTime = Plus2EEPROM1.MTFIT
        End If
        ' The nominal power PNOMW feeds two properties, FullScalePower here and PNOMW further
        ' down.
        Plus2Samples1.FullScalePower = Plus2EEPROM1.PNOMW
        Plus2Samples1.T1 = Plus2EEPROM1.T1
        Plus2Samples1.T2 = Plus2EEPROM1.T2
        Plus2Samples1.T3 = Plus2EEPROM1.T3
        Plus2Samples1.KDER1 = Plus2EEPROM1.KDER1
        Plus2Samples1.KDER2 = Plus2EEPROM1.KDER2
        Plus2Samples1.KDER3 = Plus2EEPROM1.KDER3
        Plus2Samples1.COTEB = Plus2EEPROM1.COTEB


        Plus2Samples1.PNOMW = Plus2EEPROM1.PNOMW
        Plus2Samples1.FSSCH = Plus2EEPROM1.FSSCH
        '------------------------------------------------------------
        If Not ChiaveFunzione = 9 Then
            ' LambdaSelected checks the same KEFUN value, so it always reads the table chosen
            ' here.
            LambdaCoeffArray = Plus2EEPROM1.LambdaCoefficients
        Else
            ReDim LambdaCoeffArrayPD(howmanyPDlambdas, 1)
            ' The PD branch of LambdaSelected searches this table from row 0 to howmanyPDlambdas.
            ' Column 0 holds the wavelength compared with Lambda and column 1 the value
            ' interpolated.
            LambdaCoeffArrayPD = Plus2EEPROM1.LambdaCoefficientsPD
        End If
        ' Runs only after the parameter copies and the coefficient table are in place.
        SetLambdaSlideMenu()
        '--------------------------------------------------------------
        Me.Cursor = Cursors.Default
        '--------------------------
        ' CALIBRATION DATE DUE
        '--------------------------
        Dim nextcaldudate As Date = Date.ParseExact(Plus2EEPROM1.CALDU, "dd/MM/yyyy", New System.Globalization.CultureInfo("en-US"))
        ' CALDU is parsed as day/month/year under en-US rules. ParseExact throws FormatException
        ' on any other layout, ending this method before the grid gets its button column. The due
        ' date shown and tested is one year after the stored date.
        Dim Nextyeardate As Date = nextcaldudate.AddYears(1)
        CalDueLBL.Text = Nextyeardate.ToString("MMMM dd, yyyy", New System.Globalization.CultureInfo("en-US"))
        ' Counts as expired only once the due date is strictly earlier than the current local
        ' time.
        If Date.Compare(Nextyeardate, Date.Now) < 0 Then
            caldudateexpired = True
        Else
            caldudateexpired = False
        End If
        ' Red panel for an expired calibration, the normal steel blue otherwise; Invalidate forces
        ' the repaint.
        If caldudateexpired Then
            CalibrationPanel.BackColor = Color.Red
            CalibrationPanel.BackColor2 = Color.Red
            CalibrationPanel.Invalidate()
        Else
            CalibrationPanel.BackColor = Color.LightSteelBlue
            CalibrationPanel.BackColor2 = Color.LightSteelBlue
            CalibrationPanel.Invalidate()
        End If
        ' The expired notice shows only while CalDueCHBX is unchecked; CalDueCHBX_Changed keeps it
        ' in step when the box is toggled later.
        If caldudateexpired And CalDueCHBX.CheckState = CheckState.Unchecked Then
            CalDueExpiredLBL.Visible = True
        Else
            CalDueExpiredLBL.Visible = False
        End If
        ' BOTTONE WRITE SULLA DATAGRIDVIEW
        Dim btn As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        ' With UseColumnTextForButtonValue, every row's button shows "Write" rather than a cell
        ' value.
        btn.Text = "Write"
        btn.HeaderText = "Write.."
        btn.UseColumnTextForButtonValue = True
        ' After rebinding, the generated data columns sit at indices 0 to 2 and the button column
        ' added next takes index 3. The widths and styles below address the columns by those
        ' positions.
        EEPROMForm.DataGridView1.DataSource = dtP
        EEPROMForm.DataGridView1.Columns.Add(btn)
        EEPROMForm.DataGridView1.Columns(0).Width = 100
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 200
        EEPROMForm.DataGridView1.Columns(3).Width = 100
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(2).DefaultCellStyle.BackColor = Color.LightGray
        ' Locking all four columns keeps the widths set above from being dragged.
        EEPROMForm.DataGridView1.Columns(0).Resizable = DataGridViewTriState.False
        EEPROMForm.DataGridView1.Columns(1).Resizable = DataGridViewTriState.False
        EEPROMForm.DataGridView1.Columns(2).Resizable = DataGridViewTriState.False
        EEPROMForm.DataGridView1.Columns(3).Resizable = DataGridViewTriState.False
    End Sub

    ''' <summary>
    ''' Changes the notice only while the date is expired; for a current date the label stays hidden
    ''' as ReadEEPROM left it. DoEvents lets the form repaint at once.
    ''' </summary>
    Public Sub CalDueCHBX_Changed() Handles CalDueCHBX.CheckedChanged
        If caldudateexpired Then
            If CalDueCHBX.Checked Then
                CalDueExpiredLBL.Visible = False
            Else
                CalDueExpiredLBL.Visible = True
            End If
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each call adds one to the oldvalue field, which persists between calls, so a new read
    ''' continues from where the last one stopped unless oldvalue is reset. DoEvents repaints the
    ''' bar while ReadEEPROM is still running.
    ''' </summary>
    Private Sub UpdateEEPROMProgressBar()
        ReadingEEPROMProgBar.Value = 1 + oldvalue
        oldvalue = CInt(ReadingEEPROMProgBar.Value)
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' EEPROMForm opens only when EEPROM_PW closes with DialogResult.OK; any other result, such as
    ''' Cancel, leaves the parameter grid closed.
    ''' </summary>
    Private Sub EEPROMBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EEPROMBTN.Click
        Dim boh As System.Windows.Forms.DialogResult
        boh = EEPROM_PW.ShowDialog()
        If boh = System.Windows.Forms.DialogResult.OK Then
            EEPROMForm.ShowDialog()
        End If
    End Sub

End Class
