' Reads and decodes the instrument's status word and handles two form actions: saving a screenshot
' and setting the averaging time. ReadStatus sends "*STATUS:" through the D2XX handle COMHandle
' and polls the receive queue. It then reads the reply and turns five of its characters into a
' 16-bit word whose bits fill the shared Plus2_Status structure. The screenshot handler copies the
' form's screen area to a bitmap and lets the user save it as BMP. The averaging text box uses a
' key filter and applies its value on Enter, turning a time in seconds into a point count for
' Plus2Samples1.
Imports System.Math
Imports System.Threading
Imports System.Windows.forms.DataVisualization.Charting

Partial Public Class Plus2FORM
    Inherits System.Windows.Forms.Form

#Region "EXTERNAL SUBS DECLARATION"
    Public Delegate Sub Device_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub Device_TurnedOffEventHandler()
    Public Delegate Sub Head_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub HighligthInStartEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub MeClosedEventHandler(ByVal SensoreSerial As String)
#End Region

#Region "VARIABLE DECLARATION"



    ''' <summary>
    ''' Members start at 1, so a variable of this type left at its default of 0 matches none of
    ''' them.
    ''' </summary>
    Private Enum DISPLAY_MODE As Integer
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4
    End Enum


    Private Enum MEASMODE As Integer
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum


    Public Structure LASTENERGYFITSAMPLE
        Public samplevalue As Double
        Public gain As Integer
    End Structure


    ''' <summary>
    ''' Each field maps to one bit of the status word, in declaration order: TestaPresente is bit 0
    ''' and Notused15 is bit 15. ReadStatus never writes Notused11 or Notused15, so they keep
    ''' whatever value they had.
    ''' </summary>
    Public Structure PLUS2STATUS
        Public TestaPresente As Boolean
        Public TermiPresente As Boolean
        Public CalFatta As Boolean
        Public AllarmeCool As Boolean
        Public CaricaBattCollegato As Boolean
        Public BatteriaInCarica As Boolean
        Public Overload As Boolean
        Public Overflow As Boolean
        Public ReadyFit As Boolean
        Public TriggeredFit As Boolean
        Public WaitFit As Boolean
        Public Notused11 As Boolean
        Public OverflowG3 As Boolean
        Public OverflowG30 As Boolean
        Public OverflowG300 As Boolean
        Public Notused15 As Boolean
    End Structure


#End Region

#Region " EXPORT SCREENSHOT "
    Private Sub ScreenShotBTN_Click(sender As Object, e As EventArgs) Handles ScreenShotBTN.Click

        ' For a top-level form, Bounds is in screen coordinates, so CopyFromScreen captures
        ' whatever is visible in that rectangle, including any window lying over the form.
        Dim myRect As Rectangle
        myRect = Me.Bounds
        Dim myImage As New Bitmap(myRect.Width, myRect.Height)
        Dim myGraphic As Graphics = Graphics.FromImage(myImage)
        myGraphic.CopyFromScreen(New Point(myRect.Left, myRect.Top), New Point(0, 0), myRect.Size)
        myGraphic.Flush()
        ' The Graphics is released before the dialog opens, so only the bitmap stays alive while
        ' the user picks a file.
        myGraphic.Dispose()

        Dim saveFile As New SaveFileDialog

        saveFile.Filter = "BMP Files (*.bmp)|*.bmp"
        saveFile.ValidateNames = True
        saveFile.CreatePrompt = False
        saveFile.OverwritePrompt = True
        saveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments


        If saveFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The bitmap is written only when a file name came back; on Cancel it is simply
            ' disposed below.
            If Not saveFile.FileName = "" Then
                myImage.Save(saveFile.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If

        saveFile.Dispose()
        myImage.Dispose()

    End Sub
#End Region

    ''' <summary>
    ''' Returns True when the key must be rejected, so its result can go straight into e.Handled.
    ''' Digits, '-', '.', ',', backspace (8) and Enter (13) pass: 'a' gives True and '5' gives
    ''' False.
    ''' </summary>
    Private Function onlyNumbers(ByVal KeyChar As Char) As Boolean

        Dim allowedCharacters As String = "0123456789-.,"

        If allowedCharacters.IndexOf(KeyChar) = -1 And _
           Not Asc(KeyChar) = 8 And _
           Not Asc(KeyChar) = 13 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Same filter as onlyNumbers but without '-', so a minus sign cannot be typed.
    ''' </summary>
    Private Function onlyNumbers2(ByVal KeyChar As Char) As Boolean

        Dim allowedCharacters As String = "0123456789.,"

        If allowedCharacters.IndexOf(KeyChar) = -1 And _
           Not Asc(KeyChar) = 8 And _
           Not Asc(KeyChar) = 13 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Updates the shared Plus2_Status in place; any field not decoded keeps its earlier value.
    ''' </summary>
    Sub ReadStatus()

        Dim ip = 0
        Dim qp = 0
        Dim dwBytesRead = 0
        Dim sResponse As String
        Dim dstr As UInt16
        Dim bin_value As String

        Dim comando As String

        comando = "*STATUS:"
        ' An earlier reply still queued would be read as this one.
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Purge(COMHandle, FT_PURGE_RX)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Write_String(COMHandle, comando, Len(comando), ip)

        ' The waiting byte count is read into qp every 50 ms until the seven characters that the
        ' reply needs below have come, for at most 1 s. A reply still short leaves the status as
        ' it was.
        Dim waited As Integer = 0
        Do
            Thread.Sleep(50)
            D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_GetQueueStatus(COMHandle, qp)
            waited += 50
        Loop Until qp >= 7 Or waited >= 1000
        If qp < 7 Then Exit Sub


        ' The buffer is sized to everything waiting in the queue, so the whole reply is taken in
        ' one read.
        sResponse = Space(qp)
        D2XX_Unit_NET.FT_Status = D2XX_Unit_NET.FT_Read_String(COMHandle, sResponse, qp, dwBytesRead)


        ' Characters 2 to 6 are read as a signed 16-bit number. A value above 32767 or below zero
        ' raises an OverflowException here, and nothing in this method catches it.
        dstr = Convert.ToInt16(sResponse.Substring(2, 5))
        ' After padding to 16 characters, string index i holds bit 15 - i. For example, "00005"
        ' gives "0000000000000101": index 15 is '1' (TestaPresente), index 14 is '0'
        ' (TermiPresente) and index 13 is '1' (CalFatta).
        bin_value = Convert.ToString(dstr, 2).PadLeft(16, "0"c)


        If bin_value(15) = "0" Then
            Plus2_Status.TestaPresente = False
        Else
            Plus2_Status.TestaPresente = True
        End If

        If bin_value(14) = "0" Then
            Plus2_Status.TermiPresente = False
        Else
            Plus2_Status.TermiPresente = True
        End If

        If bin_value(13) = "0" Then
            Plus2_Status.CalFatta = False
        Else
            Plus2_Status.CalFatta = True
        End If

        If bin_value(12) = "0" Then
            Plus2_Status.AllarmeCool = False
        Else
            Plus2_Status.AllarmeCool = True
        End If

        If bin_value(11) = "0" Then
            Plus2_Status.CaricaBattCollegato = False
        Else
            Plus2_Status.CaricaBattCollegato = True
        End If

        If bin_value(10) = "0" Then
            Plus2_Status.BatteriaInCarica = False
        Else
            Plus2_Status.BatteriaInCarica = True
        End If

        If bin_value(9) = "0" Then
            Plus2_Status.Overload = False
        Else
            Plus2_Status.Overload = True
        End If

        If bin_value(8) = "0" Then
            Plus2_Status.Overflow = False
        Else
            Plus2_Status.Overflow = True
        End If

        If bin_value(7) = "0" Then
            Plus2_Status.ReadyFit = False
        Else
            Plus2_Status.ReadyFit = True
        End If

        If bin_value(6) = "0" Then
            Plus2_Status.TriggeredFit = False
        Else
            Plus2_Status.TriggeredFit = True
        End If

        If bin_value(5) = "0" Then
            Plus2_Status.WaitFit = False
        Else
            Plus2_Status.WaitFit = True
        End If

        ' Index 4 (bit 11) and index 0 (bit 15) are skipped, which matches the Notused11 and
        ' Notused15 fields.
        If bin_value(3) = "0" Then
            Plus2_Status.OverflowG3 = False
        Else
            Plus2_Status.OverflowG3 = True
        End If

        If bin_value(2) = "0" Then
            Plus2_Status.OverflowG30 = False
        Else
            Plus2_Status.OverflowG30 = True
        End If

        If bin_value(1) = "0" Then
            Plus2_Status.OverflowG300 = False
        Else
            Plus2_Status.OverflowG300 = True
        End If


    End Sub
#Region " AVERAGE SAMPLES COMMAND "
    Private Sub AverageTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AverageTXT.KeyPress

        ' Setting Handled to True drops the key before it reaches the box, so only digits,
        ' separators, backspace and Enter get through.
        e.Handled = onlyNumbers2(e.KeyChar)
        If e.Handled Then
        End If

        ' Enter passes the filter and is the only key that applies the typed value.
        If Asc(e.KeyChar) = 13 Then
            If Not String.IsNullOrWhiteSpace(AverageTXT.Text) Then


                Try
                    ' Both '.' and ',' are read as the decimal separator, so "0,5" and "0.5" are
                    ' the same.
                    AverageVal = Double.Parse(AverageTXT.Text.Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
                    ' The running average is reset before the range check, so even a rejected
                    ' value clears it.
                    Plus2Samples1.ResetAvg()

                    ' A value of zero switches averaging off: the label is hidden and the point
                    ' count goes back to 8. TrendGraph.Average is left as it was.
                    If AverageVal = 0 Then
                        AverageLBL.Visible = False
                        ToolStripSeparator2.Visible = False
                        AverageLBL.BackColor = Color.LightSteelBlue
                        AverageLBL.Text = "Average: -- s"
                        Plus2Samples1.AvgNumOfPoints = 8
                        Exit Sub
                    ElseIf AverageVal >= 0.2 And AverageVal <= 99 Then
                        AverageLBL.Visible = True
                        ToolStripSeparator2.Visible = True
                        AverageLBL.BackColor = Color.FromArgb(247, 156, 66)
                        AverageLBL.Text = "Average: " & AverageVal & " s"
                        TrendGraph.Average = True

                        ' Assumes 64 points per second, so the count is AverageVal * 64 rounded
                        ' up. For example, 0.2 s gives 12.8, which becomes 13, and 99 s gives
                        ' 6336.
                        Plus2Samples1.AvgNumOfPoints = CInt(Ceiling(AverageVal * 1000 * 64 / 1000))

                        Exit Sub
                    ElseIf AverageVal < 0.2 Or AverageVal > 99 Then
                        AverageLBL.Text = "0"
                        AverageVal = 0
                        MessageBox.Show("Average time must be between 0.2s and 99s", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                Catch ex As Exception
                    MessageBox.Show("Not a number")
                    AverageLBL.Text = "0"
                    AverageVal = 0
                End Try

            End If
        End If
    End Sub
#End Region

End Class
