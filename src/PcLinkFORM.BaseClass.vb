Partial Public Class PcLinkFORM
    Inherits System.Windows.Forms.Form

End Class
