Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Events "

#End Region

End Class
