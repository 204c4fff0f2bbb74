Imports ObsaRen

''' <summary>
''' The loaders of Parametros as the forms call them when a code box is left: a record filled from
''' its code, or cleared with Texto "" for no code and "&lt;--&gt;" for a code not found.
''' </summary>
<Collection("BaseDados")>
Public Class ParametrosTests
    Inherits TesteBD

    Private ReadOnly F As New Functions With {.Produto = BaseDados.Produto}
    Private ReadOnly P As New Parametros With {.Produto = BaseDados.Produto}

    Private Shared Function Campo(Nome As String, Valor As String) As Functions.Param
        Return New Functions.Param With {.Campo = Nome, .Tipo = DbType.String, .Valor = Valor}
    End Function

    <Fact>
    Public Sub CarregarPedidoManPoeZerosNoNumeroENaoAchaUmNumeroLongoDemais()
        Assert.True(F.BDInserir("PTs", {Campo("NroPedTrb", "00042"), Campo("DscPedTrb", "Fuga de água")}))

        Dim Pedido As New Parametros.PedidoMan With {.NroPedido = "42"}
        P.CarregarPedidoMan(Pedido)
        Assert.Equal("00042 - Fuga de água", Pedido.Texto)

        Dim Longo As New Parametros.PedidoMan With {.NroPedido = "123456789012"}
        P.CarregarPedidoMan(Longo)
        Assert.Equal("<-->", Longo.Texto)
    End Sub

    <Fact>
    Public Sub CarregarArmazemSemCodigoLimpaAMoedaDoArmazemAnterior()
        Assert.True(F.BDInserir("Armazem", {Campo("CodArmaze", "AUS"), Campo("DscArmaze", "Dólares"), Campo("CodMoeda_", "USD"),
                                           New Functions.Param With {.Campo = "FlgActivo", .Tipo = DbType.Boolean, .Valor = True}}))
        Dim Armazem As New Parametros.Armazem With {.CodArmazem = "AUS"}
        P.CarregarArmazem(Armazem, New Parametros.Funcionario With {.CodFuncionario = "CYBEREN"}, False)
        Assert.Equal("USD", Armazem.CodMoeda)

        Armazem.CodArmazem = ""
        P.CarregarArmazem(Armazem, New Parametros.Funcionario With {.CodFuncionario = "CYBEREN"}, False)
        Assert.Equal("", Armazem.Texto)
        Assert.Equal("", Armazem.CodMoeda)
    End Sub

End Class
