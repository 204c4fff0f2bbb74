' Reloads the work-order grid when the refresh menu item is clicked, showing the wait cursor while
' CarregarGridOT runs.
Partial Public Class Contratos
    Private Sub MenuItemOTContratoRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemOTContratoRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        CarregarGridOT()
        Me.Cursor = Cursors.Default
    End Sub
End Class
