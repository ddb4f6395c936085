' Polls the device for its status word through the FT_ serial calls and unpacks that word into the
' form's Plus2_Status flags. It also filters what is typed into AverageTXT and applies the
' averaging time when Enter is pressed. ReadStatus sends the *STATUS: command, waits for the reply
' and decodes bits 0 to 14 into the PLUS2STATUS fields, and each call overwrites the flags it
' decodes. The key-press handler uses onlyNumbers2 to drop keys, then turns the text into
' AverageVal, the point counts used by Plus2Samples1OLD, and the label state.
Imports System.Threading
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Runtime.InteropServices

Partial Public Class Plus2FORMOLD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field holds one bit of the status word, in declaration order from bit 0 (TestaPresente)
    ''' to bit 15. ReadStatus sets every field except Notused11 and Notused15, which keep whatever
    ''' value they had.
    ''' </summary>
    Structure PLUS2STATUS
        Dim TestaPresente As Boolean
        Dim TermiPresente As Boolean
        Dim CalFatta As Boolean
        Dim AllarmeCool As Boolean
        Dim CaricaBattCollegato As Boolean
        Dim BatteriaInCarica As Boolean
        Dim Overload As Boolean
        Dim Overflow As Boolean
        Dim ReadyFit As Boolean
        Dim TriggeredFit As Boolean
        Dim WaitFit As Boolean
        Dim Notused11 As Boolean
        Dim OverflowG3 As Boolean
        Dim OverflowG30 As Boolean
        Dim OverflowG300 As Boolean
        Dim Notused15 As Boolean
    End Structure

    Public Sub ReadStatus()                             'chiamo questa sub periodicamente per leggere lo stato del dispositivo
        Dim i As Integer = 0
        Dim NumByteAvailable As Integer = 0
        Dim ReadMasterString As String
        Dim ReadBytes As Integer = 0
        Dim MyPort As Integer = COMHandle
        ' An earlier reply still queued would be read as this one.
        FT_Status = FT_Purge(COMHandle, FT_PURGE_RX)
        FT_Status = FT_Write_String(MyPort, "*STATUS:", 8, i)
        ' The queued bytes are counted every 50 ms until the seven characters that the reply needs
        ' below have come, for at most 1 s. A reply still short leaves the status as it was.
        Dim waited As Integer = 0
        Do
            Thread.Sleep(50)
            FT_Status = FT_GetQueueStatus(COMHandle, NumByteAvailable)
            waited += 50
        Loop Until NumByteAvailable >= 7 Or waited >= 1000
        If NumByteAvailable < 7 Then Exit Sub
        ' The buffer is sized to every byte queued at this moment, so it may hold more than the
        ' seven bytes checked, but only the characters at indexes 2 to 6 are used.
        ReadMasterString = Space(NumByteAvailable)
        FT_Status = FT_Read_String(COMHandle, ReadMasterString, NumByteAvailable, ReadBytes)

        Dim Status As UInt16
        ' Those five characters hold the status word as decimal text. A non-numeric field makes
        ' Convert throw, and nothing in this method catches it.
        Status = Convert.ToInt16(ReadMasterString.Substring(2, 5))
        Dim BinString As String
        ' Padding to 16 digits puts bit 15 at index 0 and bit 0 at index 15, so index 15 - n tests
        ' bit n. For example, a field of 00005 gives 0000000000000101, which makes TestaPresente
        ' and CalFatta True and TermiPresente False.
        BinString = Convert.ToString(Status, 2).PadLeft(16, "0")
        If BinString(15) = "0" Then
            Plus2_Status.TestaPresente = False
        Else
            Plus2_Status.TestaPresente = True
        End If
        If BinString(14) = "0" Then
            Plus2_Status.TermiPresente = False
        Else
            Plus2_Status.TermiPresente = True
        End If
        If BinString(13) = "0" Then
            Plus2_Status.CalFatta = False
        Else
            Plus2_Status.CalFatta = True
        End If
        If BinString(12) = "0" Then
            Plus2_Status.AllarmeCool = False
        Else
            Plus2_Status.AllarmeCool = True
        End If
        If BinString(11) = "0" Then
            Plus2_Status.CaricaBattCollegato = False
        Else
            Plus2_Status.CaricaBattCollegato = True
        End If
        If BinString(10) = "0" Then
            Plus2_Status.BatteriaInCarica = False
        Else
            Plus2_Status.BatteriaInCarica = True
        End If
        If BinString(9) = "0" Then
            Plus2_Status.Overload = False
        Else
            Plus2_Status.Overload = True
        End If
        If BinString(8) = "0" Then
            Plus2_Status.Overflow = False
        Else
            Plus2_Status.Overflow = True
        End If
        If BinString(7) = "0" Then
            Plus2_Status.ReadyFit = False
        Else
            Plus2_Status.ReadyFit = True
        End If
        If BinString(6) = "0" Then
            Plus2_Status.TriggeredFit = False
        Else
            Plus2_Status.TriggeredFit = True
        End If
        If BinString(5) = "0" Then
            Plus2_Status.WaitFit = False
        Else
            Plus2_Status.WaitFit = True
        End If
        ' Index 4 (bit 11) is skipped here, matching Notused11, and index 0 (bit 15) is never
        ' tested either.
        If BinString(3) = "0" Then
            Plus2_Status.OverflowG3 = False
        Else
            Plus2_Status.OverflowG3 = True
        End If
        If BinString(2) = "0" Then
            Plus2_Status.OverflowG30 = False
        Else
            Plus2_Status.OverflowG30 = True
        End If
        If BinString(1) = "0" Then
            Plus2_Status.OverflowG300 = False
        Else
            Plus2_Status.OverflowG300 = True
        End If
    End Sub

    Private Enum ENERGY_TEXT
        BLACK = 1
        WHITE = 2
    End Enum
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum
    Private Enum LED_EN_STATE
        OFF = 0
        O_N = 1

    End Enum
    Private Enum LED_EN_COLOR
        GREEN = 1
        RED = 2
    End Enum
    Private Enum DISPLAY_MODE                                 'display
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4
    End Enum

    ''' <summary>
    ''' Pairs a sample value with a gain.
    ''' </summary>
    Public Structure LASTENERGYFITSAMPLE
        Dim samplevalue As Double
        Dim gain As Integer
    End Structure
    ''' <summary>
    ''' Each of these handlers receives a sensor serial, except
    ''' FormClosedDeviceInsertedEventHandler, which receives a communication handle.
    ''' </summary>
    Public Delegate Sub MeClosedEventHandler(ByVal SensoreSerial As String)
    Public Delegate Sub HighligthInStartEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub Head_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub Device_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub FormClosedDeviceInsertedEventHandler(ByVal CommunicationHDL As Integer)


    ''' <summary>
    ''' Returns True for keys to reject: anything other than a digit, minus sign, period, comma,
    ''' Backspace (8) or Enter (13).
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean
        Dim NumericText As String = "0123456789-.,"
        If NumericText.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same filter without the minus sign, so a negative value cannot be typed.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean
        Dim NumericText As String = "0123456789.,"
        If NumericText.IndexOf(KeyChar) = -1 And Not Asc(KeyChar) = 8 And Not Asc(KeyChar) = 13 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub AverageTXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AverageTXT.KeyPress
        ' Setting Handled to True swallows the key, so only characters that onlyNumbers2 allows
        ' reach the text box.
        e.Handled = onlyNumbers2(e.KeyChar)

        If e.Handled = True Then

        End If
        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(AverageTXT.Text) Then
                Try
                    ' Both '.' and ',' are read as the decimal separator, whatever the culture.
                    AverageVal = CDbl(Double.Parse(AverageTXT.Text.Replace(",", "."), Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture))
                    ' The running average is reset on every Enter with non-blank text, before the
                    ' value is range-checked.
                    Plus2Samples1OLD.ResetAvg()
                    ' Zero switches averaging off: the label and separator are hidden and
                    ' Plus2Samples1OLD falls back to 8 points.
                    If AverageVal = 0 Then
                        AverageLBL.Visible = False
                        ToolStripSeparator2.Visible = False
                        AverageLBL.BackColor = Color.LightSteelBlue
                        AverageLBL.Text = "Average: -- s"
                        Plus2Samples1OLD.AvgNumOfPoints = 8
                    ElseIf AverageVal >= 0.2 And AverageVal <= 99 Then
                        AverageLBL.Visible = True
                        ToolStripSeparator2.Visible = True
                        AverageLBL.BackColor = Color.FromArgb(247, 156, 66)
                        AverageLBL.Text = "Average: " & AverageVal & " s"
                        ' Both counts round up. For 1.5 s the list count is ceil(1500 / 125) = 12
                        ' and the point count is ceil(1.5 * 64) = 96; for 0.2 s they are 2 and 13.
                        AverageListCount = CInt(Math.Ceiling((AverageVal * 1000) / 125))                 ' da 2 a 792
                        TrendGraph.Average = True
                        Plus2Samples1OLD.AvgNumOfPoints = CInt(Math.Ceiling(((AverageVal * 1000) * 64) / 1000))
                    ElseIf AverageVal < 0.2 Or AverageVal > 99 Then

                        AverageLBL.Text = "0"
                        AverageVal = 0
                        MessageBox.Show("Average time must be between 0.2s and 99s", "ERROR!", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    ' Text that the allowed keys can still form but that fails to parse, such as a
                    ' lone separator or two periods, ends up here.
                    MessageBox.Show("Not a number")
                    AverageLBL.Text = "0"
                    AverageVal = 0
                End Try
            End If
        End If
    End Sub

End Class
