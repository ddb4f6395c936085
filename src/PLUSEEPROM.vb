''' <summary>
''' The head's parameters of the PLUS ("USB <-> Serial", 9600 baud), read from the instrument when
''' the class is created. The PLUS answers the same *NAME: parameter commands as the PC-Plug, so this
''' reads them the same way; its wavelength is asked apart with *LAMBDA: by the window.
''' </summary>
Public Class PLUSEEPROM
    Inherits PcPlugEEPROM

    '' Costruttore della classe. Richiede come parametro di ingresso l'handle della porta del
    '' dispositivo, già aperta e impostata.
    Public Sub New(ByVal com_handle As Integer)
        MyBase.New(com_handle)
    End Sub

End Class
