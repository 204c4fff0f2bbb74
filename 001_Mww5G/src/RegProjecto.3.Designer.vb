Partial Class RegProjecto
    Inherits System.Windows.Forms.Form

    Public WithEvents TDMPrevisto As System.Windows.Forms.TextBox
End Class
