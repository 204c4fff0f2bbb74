''' <summary>
''' Lists that showed the wrong rows: the transfers listed as blocking a deletion (a transfer with no
''' destination warehouse showed its own code in that column).
''' </summary>
<Collection("BaseDados")>
Public Class ListasTests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    <Fact>
    Public Sub UmaTransferenciaSemArmazemDeDestinoTemEssaColunaVazia()
        Dim DS As New DataSet
        With DS.Tables.Add()
            For Each Coluna In {"CodTrfcia", "CodTipMov", "DocTrfcia", "CodArz02_", "DscArmaze", "CodFunCnr", "NomFunCnr", "DscTrfcia"}
                .Columns.Add(Coluna, GetType(String))
            Next
            .Columns.Add("UltTrfcia", GetType(Integer))
            .Columns.Add("DatTrfcia", GetType(Date))
            .Columns.Add("FlgCnsLid", GetType(Boolean))
            .Rows.Add("TR1", Nothing, Nothing, Nothing, Nothing, "ADMIN", "Administrador", "Sem destino", 1, Now, False)
        End With
        Using Janela As New ApagarRegisto With {.Tag = "TransferenciasArmazem", .DS = DS}
            Janela.Show()
            Application.DoEvents()
            Assert.Equal({"TR1", ""}, {Janela.LVErro.Items(0).Text, Janela.LVErro.Items(0).SubItems(2).Text})
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
