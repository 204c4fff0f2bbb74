Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Win32

''' <summary>
''' The enquiry report (Imprimir, Tag EncConsulta) from a report folder of its own, shown on screen and then sent
''' to the printer (its print dialog cancelled): each returns to the dialog without an error. The label of one
''' article (ImprimirMaterial) selects that article even when its code holds an apostrophe. The listing of orders by
''' currency (ImprimirEncomenda) shows an order without a responsible person. The work report screen (RelTrabalhos)
''' offers the chart for every hours grouping but 3.
''' </summary>
<Collection("BaseDados")>
Public Class ImprimirTests
    Implements IDisposable

    Private ReadOnly Resposta As New Respostas
    Private ReadOnly Chave As String = New ObsaRen.Properties With {.Produto = BaseDados.Produto}.RegKeyPrincipal
    Private ReadOnly Pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "Rpt" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly Anterior As Object
    Private ReadOnly BD As BaseDados

    Public Sub New(BD As BaseDados)
        Me.BD = BD
        BD.Entrar()
        IO.Directory.CreateDirectory(Pasta)
        IO.File.WriteAllText(IO.Path.Combine(Pasta, "EncC_sqlodb.rpt"), "")
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            Anterior = Reg.GetValue("ini_LocRpt")
            Reg.SetValue("ini_LocRpt", Pasta)
        End Using
    End Sub

    <Fact>
    Public Sub AConsultaMostraSeNoEcraEImprimeSe()
        Dim Mostrado As String = Nothing
        Resposta.Responder("ImpRel") = Sub(F)
                                           Mostrado = CType(CType(F, ImpRel).CRViewer.ReportSource, ReportDocument).Name
                                           F.Close()
                                       End Sub
        For Each Impressora In {False, True}
            Using Janela As New Imprimir With {.Tag = "EncConsulta", .Condição = "AND {ReqEnc.UltRqcEnc} = 1"}
                Janela.Show()
                Janela.ParaImpressora.Checked = Impressora
                Janela.OK.PerformClick()
            End Using
        Next
        Assert.Equal("EncC_sqlodb", Mostrado)
        Assert.Equal({"ImpRel", "DialogForm"}, Resposta.Abertas)
    End Sub

    <Fact>
    Public Sub AEtiquetaDeUmArtigoComApostrofoMostraSoEsseArtigo()
        For Each Artigo In {"O'RING", "ORING"}
            BD.Inserir("Artigos", ("CodArtigo", DbType.String, Artigo), ("CodArmaze", DbType.String, "ETQ"))
        Next
        IO.File.WriteAllText(IO.Path.Combine(Pasta, "EtqArt_sqlodb.rpt"), "")
        Dim Linhas As DataTable = Nothing
        Resposta.Responder("ImpRel") = Sub(F)
                                           Linhas = CType(CType(F, ImpRel).CRViewer.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
                                           F.Close()
                                       End Sub
        Using Janela As New ImprimirMaterial With {.Tag = "Armazem", .Armazem = "ETQ"}
            Janela.Show()
            Janela.OpUm.Tag = "O'RING"
            Janela.OpUm.Checked = True
            Janela.Opção4.Checked = True
            Janela.ParaEcrã.Checked = True
            Janela.OK.PerformClick()
        End Using
        Assert.Equal({"O'RING"}, Linhas.Rows.Cast(Of DataRow)().Select(Function(R) CStr(R("CodArtigo"))))
    End Sub

    <Fact>
    Public Sub AListagemPorMoedaMostraAEncomendaSemResponsavel()
        BD.Inserir("ReqEnc", ("CodRqcEnc", DbType.String, "MOE-000001"), ("CodMoeda_", DbType.String, "EUR"), ("CodFunCnr", DbType.String, "ADMIN"))
        BD.Inserir("ReqEnc", ("CodRqcEnc", DbType.String, "MOE-000002"), ("CodMoeda_", DbType.String, "EUR"))
        IO.File.WriteAllText(IO.Path.Combine(Pasta, "Enc2_sqlodb.rpt"), "")
        Dim Linhas As DataTable = Nothing
        Resposta.Responder("ImpRel") = Sub(F)
                                           Linhas = CType(CType(F, ImpRel).CRViewer.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
                                           F.Close()
                                       End Sub
        Using Janela As New ImprimirEncomenda
            Janela.Show()
            Janela.CBGrupo.SelectedIndex = 6
            Janela.Opção6.Checked = True
            Janela.OpTodos.Checked = True
            Janela.ParaEcrã.Checked = True
            Janela.OK.PerformClick()
        End Using
        Assert.Equal({"MOE-000001", "MOE-000002"}, Linhas.Rows.Cast(Of DataRow)().Select(Function(R) Convert.ToString(R("CodRqcEnc"))).Where(Function(C) C.StartsWith("MOE")).OrderBy(Function(C) C))
    End Sub

    ''' <summary>The work report screen: hours grouping 3 has no chart; choosing another hours grouping enables the chart again.</summary>
    <Fact>
    Public Sub OGraficoDosRelatoriosDeHorasSoFicaDesligadoNoAgrupamento3()
        Using Janela As New RelTrabalhos
            Janela.Show()
            Janela.OpOT.Checked = True
            Janela.CBHoras.SelectedIndex = 3
            Assert.False(Janela.CBGrafico.Enabled)
            Janela.CBHoras.SelectedIndex = 5
            Assert.True(Janela.CBGrafico.Enabled)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            If Anterior Is Nothing Then Reg.DeleteValue("ini_LocRpt", False) Else Reg.SetValue("ini_LocRpt", Anterior)
        End Using
        IO.Directory.Delete(Pasta, True)
        Resposta.Dispose()
    End Sub
End Class
