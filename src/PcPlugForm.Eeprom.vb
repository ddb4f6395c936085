' Reads the sensor head's EEPROM parameters from PcPlugEEPROM1 into a three-column table shown on
' EEPROMForm, advancing a progress bar once per row, then passes FSSCH, the lambda coefficients
' and the lambda names to the objects that use them. The same form also keeps the Decimals format
' string in step with the numeric display, saves a screenshot of the form's screen area as a BMP,
' and turns the typed averaging time into settings for TrendGraph and AverageListCount.
' SendSerialCommand does a single write-then-read exchange on COMHandle. StartReadingData and
' StopReadingData switch the form's acquisition timer and the 200 ms sampling timer inside
' PcPlugSamples1 together. The key filters return True to reject a character.
Imports System.IO
Imports System.Threading
Imports System.Data
Imports System.Globalization
Imports System.Diagnostics.Process
Imports System.Threading.Thread

Partial Public Class PcPlugForm
    Inherits System.Windows.Forms.Form

    ' ******** VARIABLES ********

#Region "Form Load"
    ' ++++++++++++++++++++++++++++++++
    ' ******** EEPROM FUNCTIONS ********
    ' ++++++++++++++++++++++++++++++++
    Public Sub ReadEEPROM()

        ' The wait cursor set here is put back to the default only by the last statement of this
        ' method.
        Me.Cursor = Cursors.WaitCursor

        Dim EEPROMDataTable As New DataTable
        ' Crea colonne
        Dim parameter As DataColumn = EEPROMDataTable.Columns.Add("PARAMETRO", GetType(System.String))
        Dim description As DataColumn = EEPROMDataTable.Columns.Add("DESCRIZIONE", GetType(System.String))
        ' Only PARAMETRO and DESCRIZIONE are made read-only below, so VALORE is the one column the
        ' grid lets the user edit.
        Dim value As DataColumn = EEPROMDataTable.Columns.Add("VALORE", GetType(System.String))

        ' Seleziona le colonne da renderle non editabili

        parameter.ReadOnly = True
        description.ReadOnly = True

        'Aggiunge le righe con i vari parametri dell'EEPROM
        EEPROMDataTable.Rows.Add("HEADN", "Nome Testa", PcPlugEEPROM1.HEADN)
        HeadName = PcPlugEEPROM1.HEADN
        ' Invoke runs the update on the form's UI thread and waits for it to finish, so the bar
        ' moves one step for each row added. The form's window handle must already exist when this
        ' runs.
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("SERNU", "Serial number della testa", PcPlugEEPROM1.SERNU)
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("KEFUN", "Chiave definizione funzionalità software", PcPlugEEPROM1.KEFUN.ToString)
        Invoke(Sub() UpdateEEPROMProgressBar())
        Dim LKEFUN As Integer = PcPlugEEPROM1.KEFUN
        EEPROMDataTable.Rows.Add("VISCA", "Visualizzazione & Scala", PcPlugEEPROM1.VISCA.ToString("#0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("TERMI", "Presenza termistore", PcPlugEEPROM1.TERMI)
        ' Termi becomes False only when TERMI is exactly "0"; any other text sets it True.
        If String.Compare(PcPlugEEPROM1.TERMI, "0") = 0 Then
            Termi = False
        Else
            Termi = True
        End If
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("WSENS", "Sensibilità sensore in mV/W", PcPlugEEPROM1.WSENS.ToString)
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("PMSEW", "Potenza massima=nominale sensore", PcPlugEEPROM1.PMSEW.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("FSSCH", "Fondoscala scheda in W", PcPlugEEPROM1.FSSCH.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("PNOMW", "Potenza nominale=massima sensore in W", PcPlugEEPROM1.PNOMW.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("ENOMJ", "Energia nominale=massima sensore in J", PcPlugEEPROM1.ENOMJ.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("JSENS", "Sensibilità sensore in energia in mV/J", PcPlugEEPROM1.JSENS.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("EMSEJ", "Energia massima=nominale sensore in J", PcPlugEEPROM1.EMSEJ.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("FSADJ", "Fondoscala ADC in J", PcPlugEEPROM1.FSADJ.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("FSSCJ", "Fondoscala scheda in J", PcPlugEEPROM1.FSSCJ.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("STHEJ", "Soglia START per energia in J", PcPlugEEPROM1.STHEJ.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("HOFTE", "Tempo inibizione in s per energia", PcPlugEEPROM1.HOFTE.ToString("#0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("HOFTF", "Tempo di inibizione in s per FIT", PcPlugEEPROM1.HOFTF.ToString("#0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("STHFW", "Soglia di START in W per FIT", PcPlugEEPROM1.STHFW.ToString("#0.000"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("WTFIT", "Tempo di attesa dopo start prima della misura FIT", PcPlugEEPROM1.WTFIT.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("MTFIT", "Tempo di misura FIT", PcPlugEEPROM1.MTFIT.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("CFWL1", "Spectral correction factor for Lambda1", PcPlugEEPROM1.CFWL1.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("CFWL2", "Spectral correction factor for Lambda2", PcPlugEEPROM1.CFWL2.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("CFWL3", "Spectral correction factor for Lambda3", PcPlugEEPROM1.CFWL3.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("CFWL4", "Spectral correction factor for Lambda4", PcPlugEEPROM1.CFWL4.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("CFWL5", "Spectral correction factor for Lambda5", PcPlugEEPROM1.CFWL5.ToString("#0.0"))
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("NOML1", "Name of Lambda1", PcPlugEEPROM1.NOML1)
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("NOML2", "Name of Lambda2", PcPlugEEPROM1.NOML2)
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("NOML3", "Name of Lambda3", PcPlugEEPROM1.NOML3)
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("NOML4", "Name of Lambda4", PcPlugEEPROM1.NOML4)
        Invoke(Sub() UpdateEEPROMProgressBar())
        EEPROMDataTable.Rows.Add("NOML5", "Name of Lambda5", PcPlugEEPROM1.NOML5)
        Invoke(Sub() UpdateEEPROMProgressBar())

        ' Collegamento del DataSource con il DataGrid
        EEPROMForm.DataGridView1.DataSource = EEPROMDataTable

        ' Cambio delle larghezze delle colonne
        EEPROMForm.DataGridView1.Columns(0).Width = 100
        ' Column indexes 0–2 follow the order in which the columns were added to the table.
        EEPROMForm.DataGridView1.Columns(1).Width = 250
        EEPROMForm.DataGridView1.Columns(2).Width = 100
        ' --- IMPOSTA IL COLORE DI SFONDO DELLE PRIME DUE COLONNE ---
        EEPROMForm.DataGridView1.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
        EEPROMForm.DataGridView1.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen

        ' The EEPROMRead flag is set only after every row has been added and the grid has been
        ' bound.
        PcPlugEEPROM1.EEPROMRead = True     ' Segnala che l'EEPROM è stato letto
        'Trasferimento variabili utili per comandi pannello
        PcPlugSamples1.FSSCH = PcPlugEEPROM1.FSSCH

        ' Both arrays are assigned before SetLambdaSlideMenu is called, because the menu is built
        ' after these fields are set.
        LambdaCoeffArray = PcPlugEEPROM1.LambdaCoefficients
        LambdaNamesArray = PcPlugEEPROM1.Lambda_Names
        Call SetLambdaSlideMenu()


        Me.Cursor = Cursors.Default

    End Sub

    ' ********** UPDATE PROGRESS BAR (EEPROM Read) **********
    Private Sub UpdateEEPROMProgressBar()
        ' Each call sets the bar to the floor of the next multiple of 2.5 above oldvalue. Starting
        ' from 0, the values are 2, 5, 7, 10, and so on, so after n calls the bar shows
        ' floor(2.5·n). ReadEEPROM makes 30 calls, which ends at 75. The bar's Maximum must be at
        ' least that value, or setting Value throws.
        Me.ReadingEEPROMProgBar.Value = CInt(Math.Floor(2.5 * (Math.Ceiling(oldvalue / 2.5) + 1)))
        oldvalue = Me.ReadingEEPROMProgBar.Value
        ' DoEvents processes pending messages so the bar repaints while the read is still running.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Adds one digit to the Decimals format, limited so that integer digits plus decimals stay at
    ''' five. For example, with the display at "12.34" the integer part "12" has length 2, so the
    ''' limit is 3; "#0.00" then becomes "#0.000", and one more press leaves it unchanged. If the
    ''' integer part has more than four digits, NumCharFloor stays 0 and nothing is added. If the
    ''' display has no separator, the format resets to "#0.0".
    ''' </summary>
    Private Sub MoreDecimalsBTN_Click(sender As Object, e As System.EventArgs) Handles MoreDecimalsBTN.Click
        Dim FloorS As String = String.Empty
        Dim NumCharFloor As Integer
        Dim point_index As Integer
        Dim NewFloor, FloorDec As String

        ' *** TOLGO IL SEGNO MENO DAL VALORE DEL DISPLAY ***
        If Number.NumericValueLBL.Text.Chars(0) = "-" Then
            FloorS = Number.NumericValueLBL.Text.Substring(1)
        Else
            FloorS = Number.NumericValueLBL.Text
        End If
        ' *** CERCO IL PUNTO NELLA STRINGA ***
        point_index = FloorS.IndexOfAny(New Char() {".", ","})
        ' *** SE NON C'È IL PUNTO ALLORA IL VALORE NON HA CIFRE DECIMALI ***
        If point_index = -1 Then
            NewFloor = FloorS
        Else
            NewFloor = FloorS.Remove(point_index)
        End If

        ' *** CONTO IL NUMERO DI CIFRE DEL FONDO SCALA AL DI SOPRA DEL PUNTO DECIMALE ***
        Select Case NewFloor.Length
            Case 1
                NumCharFloor = 4
            Case 2
                NumCharFloor = 3
            Case 3
                NumCharFloor = 2
            Case 4
                NumCharFloor = 1
        End Select
        ' The Substring(3) below assumes that Decimals starts with the three characters "#0." so
        ' that only the decimal placeholders remain.
        If point_index <> -1 Then
            ' *** SE ESISTE IL PUNTO ALLORA IL FONDO SCALA HA DELLE CIFRE DECIMALI ***
            FloorDec = Decimals.Substring(3)
            If FloorDec.Length < NumCharFloor Then
                Decimals = Decimals & "0"
            End If
        Else
            ' *** NESSUN PUNTO. IMPOSTO UNA CIFRA DECIMALE COME MINIMO ***
            Decimals = "#0.0"
        End If

    End Sub

    ''' <summary>
    ''' Whenever the display shows a separator, this drops the last character of Decimals, so
    ''' "#0.000" becomes "#0.00".
    ''' </summary>
    Private Sub LessDecimalBTN_Click(sender As Object, e As System.EventArgs) Handles LessDecimalBTN.Click
        Dim actual_value As String = Number.NumericValueLBL.Text
        Dim point_index As Integer
        point_index = actual_value.IndexOfAny(New Char() {".", ","})
        If point_index <> -1 Then
            Decimals = Decimals.Remove(Decimals.Length - 1)
        End If

    End Sub

    ''' <summary>
    ''' Enforces the same five-digit limit used by MoreDecimalsBTN_Click for two integer digits. For
    ''' example, "-12.3456" is stripped to "12.3456", whose separator is at index 2, so "#0.0000" is
    ''' reduced to "#0.000".
    ''' </summary>
    Private Sub CheckDecimals()
        Dim Val As String = String.Empty
        Dim LastPointIndex As Integer

        'Check decimali per impedire visualizzazioni del tipo 0.01s
        If String.Compare(Decimals, "#0.0000") = 0 Then
            If Number.NumericValueLBL.Text.Chars(0) = "-" Then
                Val = Number.NumericValueLBL.Text.Substring(1)
            Else
                Val = Number.NumericValueLBL.Text
            End If
            ' Both '.' and ',' are searched here, as in MoreDecimalsBTN_Click.
            LastPointIndex = Val.LastIndexOfAny(New Char() {".", ","})
            If LastPointIndex = 2 Then
                Decimals = "#0.000"

            End If

        End If
    End Sub

    ''' <summary>
    ''' Captures the screen pixels inside the form's bounds, so any window lying on top of the form
    ''' appears in the image as well.
    ''' </summary>
    Private Sub ScreenShotBTN_Click(sender As Object, e As System.EventArgs) Handles ScreenShotBTN.Click
        ' EFFETTUA UNO SCREENSHOT DELLO SCHERMO DELLO STRUMENTO

        Dim bmpScreenShot As Drawing.Bitmap
        Dim imgScreenShot As Drawing.Graphics
        Dim r As Rectangle

        ' For a top-level form, Bounds is given in screen coordinates, which is what
        ' CopyFromScreen expects as its source point.
        r = Me.Bounds

        bmpScreenShot = New Drawing.Bitmap(r.Width, r.Height)
        imgScreenShot = Graphics.FromImage(bmpScreenShot)
        imgScreenShot.CopyFromScreen(New Point(r.Left, r.Top), New Point(0, 0), r.Size)
        ' The Graphics object is flushed and disposed before the dialog opens; the bitmap itself
        ' stays alive until after the save.
        imgScreenShot.Flush()
        imgScreenShot.Dispose()

        ' AVVIA FINESTRA DI DIALOGO PER IL SALVATAGGIO DEI FILES
        SaveScreenShotDialog = New SaveFileDialog
        With SaveScreenShotDialog
            .Filter = "BMP Files (*.bmp)|*.bmp"
            .ValidateNames = True
            .CreatePrompt = False
            .OverwritePrompt = True
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End With

        ' VERIFICA DEL NOME DEL FILES
        If SaveScreenShotDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Write the contents of the file
            If SaveScreenShotDialog.FileName <> "" Then
                bmpScreenShot.Save(SaveScreenShotDialog.FileName, Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If
        ' Both the dialog and the bitmap are disposed whatever the dialog result was.
        SaveScreenShotDialog.Dispose()
        bmpScreenShot.Dispose()

    End Sub

    Private Sub AverageTXT_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles AverageTXT.KeyPress
        ' onlyNumbers2 returns True for characters that are not allowed, and setting Handled to
        ' True stops the TextBox from receiving them.
        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled = True Then

        End If
        ' Only Enter (code 13) applies the value; every other accepted key just edits the text.
        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(AverageTXT.Text) Then
                ' Commas are replaced with dots before parsing with the invariant culture, so
                ' "0,5" and "0.5" both give 0.5.
                Try
                    ' Both '.' and ',' are read as the decimal
                    ' separator.
                    AverageVal = Double.Parse(AverageTXT.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)

                    ' Zero turns averaging off: the label is hidden and the graph rate goes back
                    ' to the acquisition timer's interval.
                    If AverageVal = 0 Then
                        AverageLBL.Visible = False
                        ToolStripSeparator2.Visible = False
                        AverageLBL.BackColor = Color.LightSteelBlue
                        AverageLBL.Text = "Average: -- s"
                        TrendGraph.AcquisitionRate = TimerAcquisition.Interval
                    ElseIf AverageVal >= 0.2 And AverageVal <= 99 Then
                        AverageLBL.Visible = True
                        ToolStripSeparator2.Visible = True
                        AverageLBL.BackColor = Color.FromArgb(247, 156, 66)
                        AverageLBL.Text = "Average: " & AverageVal & " s"
                        ' The count is the averaging time in milliseconds divided by 125 and
                        ' rounded up. For example, 0.5 s gives 4 and 0.3 s gives 3.
                        AverageListCount = Math.Ceiling(AverageVal * 1000 / 125)
                        'Valori provvisori, pieno regime AverageListCount * Timer.Interval
                        TrendGraph.AcquisitionRate = AverageVal * 1000
                        TrendGraph.Average = True
                    ElseIf AverageVal < 0.2 Or AverageVal > 99 Then
                        AverageLBL.Text = "0"
                        AverageVal = 0
                        MessageBox.Show("Average time must be between 0.2s and 99s", "ERROR!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

                    End If

                Catch ex As Exception
                    ' Reached when the text is not a valid number, for example "1.2.3".
                    MessageBox.Show("Not a number")
                    AverageLBL.Text = "0"
                    AverageVal = 0
                End Try
            End If

        End If

    End Sub
#End Region

#Region "PC PLUG SCHEDE EVOLUTE"
    ' *********** PC PLUG SCHEDE EVOLUTE FUNCTIONS ***********
    Private Enum MEASMODE
        ''' <summary>
        ''' These values are the same as those of the MEASMODE enum nested in PcPlugSAMPLES, whose
        ''' MeasureMode property stores them as a plain Integer.
        ''' </summary>
        POWER = 1   ' Guadagno * Potenza
        ENERGY = 2   ' Guadagno * Energia
        FIT = 3     ' Valore Intero su 16 bit
    End Enum

    Private Enum LED_EN_COLOR
        GREEN = 1
        RED = 2
    End Enum

    Private Enum LED_EN_STATE
        OFF = 0
        O_N = 1
    End Enum

    Private Enum ENERGY_TEXT
        BLACK = 1
        WHITE = 2
    End Enum

    Private Enum DISPLAY_MODE
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4
    End Enum

    Public Structure LASTENERGYFITSAMPLE
        Public samplevalue As Double
        Public gain As Integer
    End Structure

    Public Delegate Sub Device_DisconnectedEventHandler(SensorSerial As String)
    Public Delegate Sub HighligthInStartEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub MeClosedEventHandler(SensoreSerial As String)
    Public Delegate Sub FormClosedDeviceInsertedEventHandler(CommunicationHDL As Integer)

    ' Function to send serial command 
    Public Function SendSerialCommand(Command As String) As String
        ' Writes the command, waits 50 ms, then reads exactly the bytes queued at that moment, so
        ' the reply is only whatever arrived during that pause. FT_Status is overwritten by each
        ' call and is not checked here.
        Dim l1 As Integer = 0
        Dim tempocoda As Integer = 0
        Dim response As String
        Dim i As Integer = 0
        FT_Status = FT_Write_String(COMHandle, Command, Command.Length, l1)
        Thread.Sleep(50)
        FT_Status = FT_GetQueueStatus(COMHandle, tempocoda)
        ' The buffer is sized to the queued byte count, so the read fills it completely.
        response = Space(tempocoda)
        FT_Status = FT_Read_String(COMHandle, response, tempocoda, i)
        Thread.Sleep(50)
        Return response
    End Function

#Region "DataAcquisitionRoutine"
    ''' <summary>
    ''' The form timer is enabled before the sampler's timer, which calls ReadData every 200 ms.
    ''' </summary>
    Public Sub StartReadingData()
        TimerAcquisition.Enabled = True
        PcPlugSamples1.StartReading()
    End Sub

    ''' <summary>
    ''' StopReading blocks for 500 ms after disabling the sampler's timer, so the form timer is
    ''' disabled only after that pause.
    ''' </summary>
    Public Sub StopReadingData()
        ' Ferma la routine ReadData
        PcPlugSamples1.StopReading()

        TimerAcquisition.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns True to reject a character. It allows digits, minus, dot, comma, Backspace (8) and
    ''' Enter (13).
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim numbers As String = "0123456789-.,"

        If numbers.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same as onlyNumbers but without the minus sign, so averaging times entered through this
    ''' filter cannot be negative.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim numbers As String = "0123456789.,"

        If numbers.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then
            Return True
        End If
        Return False
    End Function
#End Region
#End Region
End Class
