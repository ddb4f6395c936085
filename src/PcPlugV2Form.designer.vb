Partial Class PcPlugV2Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private RangesMultiplyFactorX1 As Double = 1
    Private RangesMeasurePrefixX1 As String = ""

    Private RangesMultiplyFactorX10 As Double = 1
    Private RangesMeasurePrefixX10 As String = ""

    Private COMHandle As Integer = 0
    Dim _deviceserial As String = 0
    Dim _devicenumber As Integer = 0

    Private GlobalErrorFlag As Boolean = False
    Private oldvalue As Integer = 0

    Dim _measureunit As String = "W"
    Dim _decimals As String = String.Empty
    Dim _measureunitprefix As String = String.Empty
    Dim _samplemultiplyfactor As Double = 1
    Dim _gain As Integer = 0
    Dim _selectedgain As Integer = 0
    Dim _statmode As Integer = 0
    Dim _statduration As Integer = 0
    Dim _headserial As String = String.Empty
    Dim _headname As String = String.Empty
    Dim _displaymode As Integer = 0
    Dim _savestatdir As String = String.Empty
    Dim _measuremode As Integer = 0
    Dim _termi As Boolean = True

    '***************************************************************************************************
    '***************************************************************************************************
    'Para PP
    '***************************************************************************************************
    '***************************************************************************************************

    'Para el buffer que almacena el array que contiene los valores de los coeficientes.
    Dim LambdaCoeffArray(15, 1) As Double
    'Para el mínimo y el máximo valor de Lambda en la interpolación
    Dim InterpolationLambdaMin As Integer = 99999
    Dim InterpolationLambdaMax As Integer = 0

    'Variable para almacenar el valor de lambda en KMeasure_UserListLamNum list
    Dim User_Lambda_List As New Generic.List(Of String)

    'Array para almacenar en el buffer los valores de lambda y la respuestividad
    Dim LambdaCoeffArrayPD(65, 1) As Integer

#Region "Variables para esta forma"
    Private _area As Double = 1
    Dim MultiplyFactor As Double = 1
    Dim FitMeasureDoneFlag As Boolean = False
    Dim SampleDEF As Double = 0
    Dim caldudateexpired As Boolean = False
    Dim samplemultiplyfactorold As Double = 0

    Dim ProcessMax As Double = 0
    Dim ProcessMin As Double = 0
    Dim LogSamplingRate As Integer = 0
    Dim LogTimedDuration As Integer = 0
    Dim DeviceDisconnectedFlag As Boolean = False
    Dim AverageVal As Double = 0
    Dim AverageList As New Generic.List(Of Double)
    Dim AverageListCount As Integer = 0
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
