' Declares the form's two WithEvents controls, a ListViewMWW and a text box, so Handles clauses
' can attach to their events.
Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    Public WithEvents LVDocCusto As WindowsControl.ListViewMWW
    Public WithEvents DscDocumento As System.Windows.Forms.TextBox
End Class
