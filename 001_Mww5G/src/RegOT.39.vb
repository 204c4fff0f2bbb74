' Opens the RegOTFactura dialog filled from this form's order fields and, if the dialog reports a
' change, reloads the order's ObsOrdClb text from Calibra into TarefasR.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public Sub FacturaOT()

        Dim FactOT As New RegOTFactura
        With FactOT
            ' RegAlterado is reset before the dialog is shown, so only the dialog can set it to
            ' True.
            .RegAlterado = False
            .CodOT = CodigoOT()
            .OT.Text = CodigoOT() + " - " + DescricaoOT.Text
            .Estado.Text = EstadoOT.Text
            .Objecto.Text = CodObjecto.Text
            .Entidade.Text = CodCenCusto.Text
            .ShowDialog()
            If .RegAlterado Then
                ' Alterar stays False while TarefasR is rewritten from the database, then goes
                ' back to True.
                Alterar = False
                Using Rst = Funções.BDSelect("SELECT ObsOrdClb FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(.CodOT) & "'")
                    If Rst.Tables.Count <> 0 Then
                        If Rst.Tables(0).Rows.Count <> 0 Then
                            Try
                                ' A NULL ObsOrdClb becomes an empty string, and only the first
                                ' matching row is read.
                                TarefasR.Text = If(Not Rst.Tables(0).Rows(0).IsNull("ObsOrdClb"), Rst.Tables(0).Rows(0)("ObsOrdClb"), "")
                            Catch Ex As Exception
                                Dim ERRO As New ObsaRen.Erro
                                ERRO.Produto = Principal.Produto
                                ERRO.CodErro.Text = Ex.Message
                                ERRO.ShowDialog()
                            End Try
                        End If
                    End If
                    Rst.Clear()
                End Using
                Alterar = True
            End If
        End With
        ' ShowDialog does not dispose the form, so it is disposed here.
        FactOT.Dispose()
        FactOT = Nothing

    End Sub

End Class
