''' <summary>
''' Record forms that stopped on good input: a maintenance request opened from PedidosMan and
''' approved or rejected in EstadoPedido.
''' </summary>
<Collection("BaseDados")>
Public Class Formularios27Tests
    Implements IDisposable

    Private ReadOnly BD As BaseDados
    Private ReadOnly Resposta As New Respostas

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
    End Sub

    Private Sub Conceder(ParamArray Rotinas() As String)
        For Each Rotina In Rotinas
            If BD.F.BDSelect("SELECT * FROM Acessos WHERE CodUser__ = 'ADMIN' AND CodRotAcs = '" & Rotina & "'").Tables(0).Rows.Count = 0 Then
                BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, Rotina))
            End If
        Next
    End Sub

    <Fact>
    Public Sub UmPedidoPendenteEAprovadoEOutroRejeitado()
        Conceder("MAN003", "MAN004")
        BD.Inserir("Cencusto", ("CodCenCst", DbType.String, "CC27"), ("DscCenCst", DbType.String, "Oficina"))
        Dim Pedidos As New List(Of PedidosManObjListView)
        For Each Nro In {27001, 27002}
            BD.Inserir("PTs", ("NroPedTrb", DbType.String, CStr(Nro)), ("DatNcsPed", DbType.DateTime, Now), ("DscPedTrb", DbType.String, "Fuga"),
                       ("StaPedTrb", DbType.String, "P"), ("FlgTipEnt", DbType.String, "I"), ("CodCenCst", DbType.String, "CC27"), ("CodFunCnr", DbType.String, "ADMIN"))
            Pedidos.Add(New PedidosManObjListView With {.NroPedido = Nro, .Estado = "P"})
        Next
        With PedManutenção
            .Show()
            For Each Passo In {(Pedidos(0), "Aprovar"), (Pedidos(1), "Rejeitar")}
                ' The list as the request window's load leaves it (its worker reloads it after each request).
                .LVPedidos.SetObjects(Pedidos)
                Resposta.Responder("EstadoPedido") = Sub(F)
                                                         CType(F.Controls.Find(Passo.Item2, True)(0), Button).PerformClick()
                                                         CType(F, EstadoPedido).OK.PerformClick()
                                                     End Sub
                .LVPedidos.SelectedObject = Passo.Item1
                .AbrirPedido()
            Next
            .Hide()
        End With
        Assert.Equal({"A", "N"}, BD.F.BDSelect("SELECT StaPedTrb FROM PTs WHERE NroPedTrb IN ('27001', '27002') ORDER BY NroPedTrb").Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Resposta.Dispose()
    End Sub
End Class
