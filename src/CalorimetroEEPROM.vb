''' <summary>
''' The head's parameters of the calorimeter board, read from the instrument when the class is
''' created. It talks at 9600 baud like the PC-Plug and keeps the same parameters, so it reads them
''' the same way.
''' </summary>
Public Class CalorimetroEEPROM
    Inherits PcPlugEEPROM

    '' Costruttore della classe. Richiede come parametro di ingresso l'handle della porta del
    '' dispositivo, già aperta e impostata.
    Public Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
    End Sub

End Class
