Partial Public Class OT
    Inherits System.Windows.Forms.Form

End Class
