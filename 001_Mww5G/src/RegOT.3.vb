' Declares six text box fields on a Windows Forms form, each WithEvents so methods of this class
' can handle their events through Handles clauses.
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Public WithEvents CodSistema As System.Windows.Forms.TextBox
    Public WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Public WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Public WithEvents CodFMP As System.Windows.Forms.TextBox
    Public WithEvents TDMPrevisto As System.Windows.Forms.TextBox
End Class
