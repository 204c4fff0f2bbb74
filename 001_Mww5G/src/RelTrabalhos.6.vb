' Fills the specialty field from a cached specialty record, reloading that record only when the
' code held in the field's Tag has changed, and then shows its text in upper case.
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    '***************************************************************************************************************************
    '*** Carrega Especialidade
    '***************************************************************************************************************************
    Public Sub CarregarEspecialidade()

        With RegEspecialidade
            ' An empty cached code forces a load, while a matching code reuses the record already
            ' held.
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funções.CarregarEspecialidade(RegEspecialidade)
            End If
            ' The Tag is set back from the record, so it holds whatever code the record has after
            ' loading.
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper
        End With
    End Sub

End Class
