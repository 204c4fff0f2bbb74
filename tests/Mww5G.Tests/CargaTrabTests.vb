''' <summary>
''' The workload of the main window's scheduled orders (CargaTrab, opened by Principal.CargaTrabalhos):
''' the orders behind the chosen speciality become the main window's order list.
''' </summary>
<Collection("BaseDados")>
Public Class CargaTrabTests
    Implements IDisposable

    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Janela As New Principal(BaseDados.Produto, "ADMIN")
    Private ReadOnly Ordem As String = "CT" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Public Sub New(BD As BaseDados)
        BD.Entrar()
        BD.Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, "MAN021"))
        For Each N In {"-1", "-2"}
            BD.Inserir("Calibra", ("CodOrdClb", DbType.String, Ordem & N), ("DscOrdClb", DbType.String, "Rever"), ("StaOrdClb", DbType.String, "PR"), ("DatProClb", DbType.DateTime, Now.Date))
        Next
        ' Six hours of a mechanic forecast for the second order only.
        BD.Inserir("PrevisaoPlan", ("UltAptPrv", DbType.Double, New Random().Next()), ("CodOrdClb", DbType.String, Ordem & "-2"),
                   ("CodTipReg", DbType.String, "H"), ("CodEspCld", DbType.String, "MEC"), ("NroHorPrv", DbType.Double, 6))
        ' The main window's list of the two scheduled orders, and the scheduled dates of its filter.
        Principal.LVOTS.Clear()
        Principal.LVOTS.AddRange({New PrincipalOTObjListView With {.Codigo = Ordem & "-1"}, New PrincipalOTObjListView With {.Codigo = Ordem & "-2"}})
        Janela.LVPrincipalOT.SetObjects(Principal.LVOTS)
        Principal.ListViewObj = Janela.LVPrincipalOT
        Principal.NroOTS = New OTNumero With {.Programados = 2}
        Principal.FiltroTrabalhos.ProgramadaDe.DateValue = Now.Date.AddDays(-7).ToShortDateString()
        Principal.FiltroTrabalhos.ProgramadaA.DateValue = Now.Date.AddDays(7).ToShortDateString()
    End Sub

    <Fact>
    Public Sub AEspecialidadeEscolhidaDeixaNaListaPrincipalAsSuasOrdens()
        Dim Listadas As List(Of String) = Nothing
        Resposta.Responder("CargaTrab") = Sub(F)
                                              With DirectCast(F, CargaTrab)
                                                  .OpMaoObra.Checked = True
                                                  .LVCargaTrab.Items(0).Selected = True
                                                  Listadas = .LVOT.Items.Cast(Of ListViewItem).Select(Function(I) CStr(I.Tag)).ToList()
                                                  .ActualizarListagem.PerformClick()
                                              End With
                                          End Sub
        Janela.CargaTrabalhos()
        Assert.Equal({Ordem & "-2"}, Listadas)
        Assert.Equal({Ordem & "-2"}, Principal.LVOTS.Select(Function(O) O.Codigo))
        Assert.Equal("AND (Calibra.CodOrdClb = '" & Ordem & "-2')", Principal.CondAbrirOT)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Principal.FiltroTrabalhos.ProgramadaDe.DateValue = ""
        Principal.FiltroTrabalhos.ProgramadaA.DateValue = ""
        Principal.LVOTS.Clear()
        Janela.Dispose()
        Resposta.Dispose()
    End Sub
End Class
