Partial Public Class OpenCoverSLide
    Inherits System.Windows.Forms.Form

End Class
