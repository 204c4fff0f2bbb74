' When the form closes, it calls ApagarRelatorios and then empties the DSCenCusto, DSRubricas and
' DSSistemas data sets.
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    Private Sub RelTrabalhos_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ApagarRelatorios()
        DSCenCusto.Clear()
        DSRubricas.Clear()
        DSSistemas.Clear()
    End Sub
End Class
