' ReadStatus sends the "*STATUS:" query on the device handle, waits, reads whatever bytes are
' queued and decodes five characters of the reply into a 16-bit number. Each bit of that number
' becomes one Boolean flag in Plus2_Status, whose layout is the PLUS2STATUS structure. The enums,
' sample structure and delegates declared here hold LED, measurement-mode, display and text-colour
' codes and event signatures keyed by a sensor serial. AverageTXT_KeyPress turns a typed averaging
' time into the point count used by PcPlugV2Samples1.
Imports GALILEO.D2XX_Unit_NET
Imports GALILEO.PcPLUG_FIT
Imports System.Threading
Imports System.Globalization
Imports System.Exception
Imports System.Runtime.CompilerServices
Imports System.Timers

Imports System.Windows.Forms.ToolStripManager
Imports System.Array
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

#Region "Common Control declaration"

#End Region

#Region "Local Control declaration"



    Public Sub ReadStatus()

        Dim BytesWritten As Integer = 0
        Dim BytesReaded As Integer = 0
        Dim bytesreceived As Integer = 0

        Dim Status As UInt16
        Dim value As String


        ' The length argument 8 is exactly the length of "*STATUS:", so the whole command is sent.
        FT_Status = FT_Write_String(COMHandle, "*STATUS:", 8, BytesWritten)
        ' Gives the device time to answer before the queue is checked, so that BytesReaded counts
        ' the reply and is not zero.
        Thread.Sleep(50)


        FT_Status = FT_GetQueueStatus(COMHandle, BytesReaded)

        ' The buffer is sized to the queued byte count, so the read takes everything waiting in
        ' one call.
        Dim r1 As String = Space(BytesReaded)
        FT_Status = FT_Read_String(COMHandle, r1, BytesReaded, bytesreceived)

        ' The reply must be at least seven characters long, with characters 2 to 6 forming a
        ' decimal number. A shorter or non-numeric reply throws, and the exception leaves
        ' ReadStatus with no flags updated.
        Status = Convert.ToInt16(r1.Substring(2, 5))
        ' Padding to 16 digits makes string index 15 bit 0 and index 0 bit 15. For example, a
        ' status of 5 gives "0000000000000101": TestaPresente and CalFatta become True and
        ' TermiPresente becomes False.
        value = Convert.ToString(Status, 2).PadLeft(16, "0")

        If value(15) = "0" Then
            Plus2_Status.TestaPresente = False      'alla pos 15 (primo) c'è PCG
        Else
            Plus2_Status.TestaPresente = True
        End If

        If value(14) = "0" Then                     'alla pos 14 c'è il termistore NTC10
            Plus2_Status.TermiPresente = False
        Else
            Plus2_Status.TermiPresente = True
        End If

        If value(13) = "0" Then             'calfatta
            Plus2_Status.CalFatta = False
        Else
            Plus2_Status.CalFatta = True
        End If

        If value(12) = "0" Then             'alarm
            Plus2_Status.AllarmeCool = False
        Else
            Plus2_Status.AllarmeCool = True
        End If

        If value(11) = "0" Then             'battery connected
            Plus2_Status.CaricaBattCollegato = False
        Else
            Plus2_Status.CaricaBattCollegato = True
        End If

        If value(10) = "0" Then             'battery charging
            Plus2_Status.BatteriaInCarica = False
        Else
            Plus2_Status.BatteriaInCarica = True
        End If

        If value(9) = "0" Then             'overload
            Plus2_Status.Overload = False
        Else
            Plus2_Status.Overload = True
        End If

        If value(8) = "0" Then             'Overflow
            Plus2_Status.Overflow = False
        Else
            Plus2_Status.Overflow = True
        End If

        If value(7) = "0" Then             'Ready Fit
            Plus2_Status.ReadyFit = False
        Else
            Plus2_Status.ReadyFit = True
        End If

        If value(6) = "0" Then             'triggered Fit
            Plus2_Status.TriggeredFit = False
        Else
            Plus2_Status.TriggeredFit = True
        End If

        If value(5) = "0" Then             'Waiting Fit
            Plus2_Status.WaitFit = False
        Else
            Plus2_Status.WaitFit = True
        End If


        ' Index 4 (bit 11) is skipped here, as is index 0 (bit 15) below. These match the
        ' Notused11 and Notused15 fields.
        If value(3) = "0" Then             'Overflow G3
            Plus2_Status.OverflowG3 = False
        Else
            Plus2_Status.OverflowG3 = True
        End If
        If value(2) = "0" Then             'Overflow G30
            Plus2_Status.OverflowG30 = False
        Else
            Plus2_Status.OverflowG30 = True
        End If
        If value(1) = "0" Then             'Overflow G300
            Plus2_Status.OverflowG300 = False
        Else
            Plus2_Status.OverflowG300 = True
        End If


    End Sub

    ''' <summary>
    ''' The fields are listed in bit order from bit 0 to bit 15, and each one is set from the
    ''' matching bit in ReadStatus.
    ''' </summary>
    Public Structure PLUS2STATUS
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

    Private Enum LED_EN_STATE
        OFF = 0
        O_N = 1
    End Enum
    Private Enum LED_EN_COLOR
        GREEN = 1
        RED = 2
    End Enum
    Private Enum MEASMODE
        POWER = 1
        ENERGY = 2
        FIT = 3
    End Enum

    Private Enum DISPLAY_MODE
        NUMBER = 1
        GRAPH = 2
        NEEDLE = 3
        BARS = 4

    End Enum

    ''' <summary>
    ''' Pairs a sample value with the gain it was taken at.
    ''' </summary>
    Structure LASTENERGYFITSAMPLE

        Dim samplevalue As Double
        Dim gain As Integer

    End Structure

    Private Enum ENERGY_TEXT
        BLACK = 1
        WHITE = 2
    End Enum

    ''' <summary>
    ''' These signatures pass the sensor's serial string, so a handler can tell which device raised
    ''' the event.
    ''' </summary>
    Public Delegate Sub Device_DisconnectedEventHandler(ByVal SensorSerial As String)
    Public Delegate Sub MeClosedEventHandler(ByVal SensoreSerial As String)
    Public Delegate Sub HighligthInStartEventHandler(ByVal SensorSerial As String)

#End Region


    Private Sub AverageTXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AverageTXT.KeyPress

        ' Key filtering is left to onlyNumbers2. The value is only parsed when Enter (character
        ' code 13) is pressed.
        e.Handled = onlyNumbers2(e.KeyChar)
        If Not Asc(e.KeyChar) = 13 Then

        Else
            If Not String.IsNullOrWhiteSpace(AverageTXT.Text) Then
                Try
                    ' Both '.' and ',' are read as the decimal separator, so "0,5" and "0.5" are
                    ' the same.
                    AverageVal = Double.Parse(AverageTXT.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)
                    ' The running average is reset on every accepted entry, before the new point
                    ' count takes effect.
                    PcPlugV2Samples1.ResetAvg()
                    ' Zero switches averaging off: the label and separator are hidden and the
                    ' point count falls back to 8.
                    If AverageVal = 0 Then
                        AverageLBL.Visible = False
                        ToolStripSeparator2.Visible = False
                        AverageLBL.BackColor = System.Drawing.Color.LightSteelBlue
                        AverageLBL.Text = "Average: -- s"

                        PcPlugV2Samples1.AvgNumOfPoints = 8
                    ElseIf AverageVal >= 0.2 And AverageVal <= 99 Then
                        AverageLBL.Visible = True
                        ToolStripSeparator2.Visible = True
                        AverageLBL.BackColor = System.Drawing.Color.FromArgb(247, 156, 66)
                        AverageLBL.Text = "Average: " & AverageVal & " s"
                        TrendGraph.Average = True

                        ' The *1000 and /1000 cancel, so this is 64 points per second, rounded up.
                        ' For example, 0.5 s gives 32 points and 0.2 s gives 12.8, which rounds up
                        ' to 13.
                        PcPlugV2Samples1.AvgNumOfPoints = CInt(Math.Ceiling(AverageVal * 1000 * 64 / 1000))
                    ElseIf AverageVal < 0.2 Or AverageVal > 99 Then
                        AverageLBL.Text = "0"
                        AverageVal = 0
                        MessageBox.Show("Average time must be between 0.2s and 99s", "ERROR!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                Catch ex As Exception
                    MessageBox.Show("Not a number")
                    AverageLBL.Text = "0"
                    AverageVal = 0
                End Try


            End If
        End If


    End Sub


End Class
