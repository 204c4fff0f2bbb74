' Refreshes the request-maintenance form each time it gains focus. It first copies the main
' window's product code into the shared helper classes and reloads the language and view settings
' from Propriedades. It then sets every caption, tooltip and list column header through
' Funcoes.LoadString. Next it mirrors the saved view settings (PedidosManReg) onto two parallel
' sets of menu items and onto LVPedidos' grouping and sort, and applies the window state and the
' login-entity lock on the filter form FConjuntoPedidos. Loading depends on the PrimeiraVez and
' Conjunto flags: the first activation checks conditions and calls CarregarPedidos directly, and
' later activations start BWPedidosMan.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports ObsaRen
Imports BrightIdeasSoftware


Partial Public Class PedidosMan
  Inherits System.Windows.Forms.Form

#Region " Propriedades "

#Region " Funcoes "

  ''' <summary>
  ''' Runs on every activation, not just the first, so each step here must be safe to repeat. Only
  ''' the window sizing and the direct load are limited to the first pass, through PrimeiraVez.
  ''' </summary>
  Private Sub PedidosMan_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    ' Funcoes, Propriedades and Trabalhos each hold their own Produto value. All three are set
    ' from Principal here, before any LoadString call or settings read below.
    Funcoes.Produto = Principal.Produto

    Propriedades.Produto = Principal.Produto

    Trabalhos.Produto = Principal.Produto

    ' Re-read on every activation so that a language change made elsewhere through Propriedades is
    ' picked up the next time the form gains focus.
    Idioma = Propriedades.Idioma

    ' Both settings objects are taken from Propriedades again on each activation. The grouping
    ' fallbacks below change PedidosManReg.GrupoPed and assign the field back to
    ' Propriedades.PedidosManReg.
    PedidosManParam = Propriedades.PedidosManParam

    PedidosManReg = Propriedades.PedidosManReg

    With Funcoes

      ' The form icon is rebuilt from the bitmap resource on each activation through the library
      ' helper.
      Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.PedManutencao)

      ' Pedidos
      Text = .LoadString("F1659")
      LBPedidos.Text = .LoadString("F1645") ' Pedidos
      ' The width is computed only after the label's text is set, because PreferredSize depends on
      ' the text. The 22 pixels add room beyond the text; for example, a caption measuring 58 px
      ' gives column 3 a width of 80 px.
      TBLPedidosMan.ColumnStyles(3).Width = LBPedidos.PreferredSize.Width + 22
      LBVer.Text = .LoadString("F0508") ' Ver
      ' Column 4 is sized from the "Ver" label, using the same text-plus-22 rule as column 3.
      TBLPedidosMan.ColumnStyles(4).Width = LBVer.PreferredSize.Width + 22
      LBAgrupar.Text = .LoadString("F0082") ' Agrupar
      ' Column 5 is sized from the "Agrupar" label in the same way, so each of the three label
      ' columns follows its translated caption length.
      TBLPedidosMan.ColumnStyles(5).Width = LBAgrupar.PreferredSize.Width + 22
      GBLegenda.Text = .LoadString("F1706") ' Legenda

      CMAgruparPedido.Text = .LoadString("F0925")
      CMAgruparFuncionario.Text = .LoadString("F0122")
      CMAgruparDataPedido.Text = .LoadString("F1664")
      ' The product code selects the resource key: "AWW" or "AWWE" uses F0617, and any other
      ' product uses F0051. The same choice is repeated for every object caption in this method.
      CMAgruparObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      CMAgruparObjectoCriticidade.Text = .LoadString("F2521")
      CMAgruparEntidade.Text = .LoadString("F0105")
      ' This caption joins two resource strings with " / " instead of using a single key. The same
      ' pair is reused for the matching menu items and the column header.
      CMAgruparFuncao.Text = .LoadString("F0273") & " / " & .LoadString("F0013")
      CMAgruparInterventor.Text = .LoadString("F0755")
      CMAgruparGrauUrgencia.Text = .LoadString("F0928")
      CMAgruparEstado.Text = .LoadString("F0095")
      CMAgruparOT.Text = .LoadString("F0050")
      CMAgruparOTResponsavel.Text = .LoadString("F4428")
      CMAgruparNenhum.Text = .LoadString("F1450")

      ' The CMListagem items repeat the label actions and the Pedidos, Ver and Agrupar choices as
      ' a second menu set, with the same resource keys as their CMPedidosMan, CMVer and CMAgrupar
      ' counterparts.
      CMListagemAbrir.Text = .LoadString("F0086")
      CMListagemExcluir.Text = .LoadString("F0089")
      CMListagemImprimir.Text = .LoadString("F0074")

      ' The order-state filter entries use the same key for each state as the CMPedidosMan items
      ' set further down.
      CMListagemPedidos.Text = .LoadString("F1645")
      CMListagemPedidosTodos.Text = .LoadString("F0660")
      CMListagemPedidosComOrc.Text = .LoadString("F2250")
      CMListagemPedidosSemOrc.Text = .LoadString("F2251")
      CMListagemPedidosPendentes.Text = .LoadString("F2252")
      CMListagemPedidosOrcamentados.Text = .LoadString("F2253")
      CMListagemPedidosAprovados.Text = .LoadString("F2254")
      CMListagemPedidosRejeitados.Text = .LoadString("F2255")
      CMListagemPedidosAtendimento.Text = .LoadString("F1671")
      CMListagemPedidosAtendidos.Text = .LoadString("F2256")
      CMListagemPedidosConcluidos.Text = .LoadString("F2257")

      CMListagemVer.Text = .LoadString("F0508")
      CMListagemVerLegenda.Text = .LoadString("F1706")
      CMListagemVerFuniconario.Text = .LoadString("F0122")
      CMListagemVerFuniconarioCod.Text = .LoadString("F0181")
      CMListagemVerFuniconarioNome.Text = .LoadString("F0298")
      ' The combined "code - name" caption is built from two keys with " - " between them. It is
      ' not a separate resource.
      CMListagemVerFuniconarioCodNome.Text = .LoadString("F0181") & " - " & .LoadString("F0298") ' Cód. - Nome
      CMListagemVerObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      CMListagemVerObjectoCod.Text = .LoadString("F0181")
      CMListagemVerObjectoDsc.Text = .LoadString("F0137")
      CMListagemVerObjectoCriticidade.Text = .LoadString("F2521")
      CMListagemVerObjectoCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMListagemVerEntidade.Text = .LoadString("F0105")
      CMListagemVerEntidadeCod.Text = .LoadString("F0181")
      CMListagemVerEntidadeDsc.Text = .LoadString("F0137")
      CMListagemVerEntidadeCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMListagemVerFuncao.Text = .LoadString("F0273") & " / " & .LoadString("F0013")
      CMListagemVerFuncaoCod.Text = .LoadString("F0181")
      CMListagemVerFuncaoDsc.Text = .LoadString("F0137")
      CMListagemVerFuncaoCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMListagemVerInterventor.Text = .LoadString("F0755")
      CMListagemVerInterventorCod.Text = .LoadString("F0181")
      CMListagemVerInterventorDsc.Text = .LoadString("F0298")
      CMListagemVerInterventorCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0298") ' Cód. - Nome
      CMListagemVerGrauUrgencia.Text = .LoadString("F0928")
      CMListagemVerEstadoPedido.Text = .LoadString("F0095")
      CMListagemVerDataConclusao.Text = .LoadString("F1711")
      ' This menu item uses key F5054. The list column for the same aspect uses key F5053 further
      ' down.
      CMListagemVerIndisponibilidade.Text = .LoadString("F5054")
      CMListagemVerOT.Text = .LoadString("F0050")
      CMListagemVerOTCod.Text = .LoadString("F0181")
      CMListagemVerOTDsc.Text = .LoadString("F0137")
      CMListagemVerOTCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMListagemVerOTResponsavel.Text = .LoadString("F4428")
      CMListagemVerOTResponsavelCod.Text = .LoadString("F0181")
      CMListagemVerOTResponsavelDsc.Text = .LoadString("F0137")
      CMListagemVerOTResponsavelCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMListagemVerOTData.Text = .LoadString("F4429")

      CMListagemAgrupar.Text = .LoadString("F0082")
      CMListagemAgruparPedido.Text = .LoadString("F0925")
      CMListagemAgruparFuncionario.Text = .LoadString("F0122")
      CMListagemAgruparDataPedido.Text = .LoadString("F1664")
      CMListagemAgruparObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      CMListagemAgruparObjectoCriticidade.Text = .LoadString("F2521")
      CMListagemAgruparEntidade.Text = .LoadString("F0105")
      CMListagemAgruparFuncao.Text = .LoadString("F0273") & " / " & .LoadString("F0013")
      CMListagemAgruparInterventor.Text = .LoadString("F0755")
      CMListagemAgruparGrauUrgencia.Text = .LoadString("F0928")
      CMListagemAgruparEstado.Text = .LoadString("F0095")
      CMListagemAgruparOT.Text = .LoadString("F0050")
      CMListagemAgruparOTResponsavel.Text = .LoadString("F4428")
      CMListagemAgruparNenhum.Text = .LoadString("F1450")

      ' These three entries match the LBLogPT, LBConjunto and LBLimpar tooltips set below.
      CMListagemLogPT.Text = .LoadString("F5264")
      CMListagemConjunto.Text = .LoadString("F0190")
      CMListagemLimpar.Text = .LoadString("F0002")

      ' This is the second set of order-state filter items, with the same keys as the
      ' CMListagemPedidos entries above. Both sets must be kept in step when a state is added.
      CMPedidosManTodos.Text = .LoadString("F0660")
      CMPedidosManComOrc.Text = .LoadString("F2250")
      CMPedidosManSemOrc.Text = .LoadString("F2251")
      CMPedidosManPendentes.Text = .LoadString("F2252")
      CMPedidosManOrcamentados.Text = .LoadString("F2253")
      CMPedidosManAprovados.Text = .LoadString("F2254")
      CMPedidosManRejeitados.Text = .LoadString("F2255")
      CMPedidosManAtendimento.Text = .LoadString("F1671")
      CMPedidosManAtendidos.Text = .LoadString("F2256")
      CMPedidosManConcluidos.Text = .LoadString("F2257")
      ' The CMVer items repeat every CMListagemVer caption, including the product-dependent object
      ' key. Both Ver menus must therefore be changed together.
      CMVerLegenda.Text = .LoadString("F1706")
      CMVerFuncionario.Text = .LoadString("F0122")
      CMVerFuncionarioCod.Text = .LoadString("F0181")
      CMVerFuncionarioNome.Text = .LoadString("F0298")
      CMVerFuncionarioCodNome.Text = .LoadString("F0181") & " - " & .LoadString("F0298") ' Cód. - Nome
      CMVerObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      CMVerObjectoCod.Text = .LoadString("F0181")
      CMVerObjectoDsc.Text = .LoadString("F0137")
      CMVerObjectoCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMVerObjectoCriticidade.Text = .LoadString("F2521")
      CMVerEntidade.Text = .LoadString("F0105")
      CMVerEntidadeCod.Text = .LoadString("F0181")
      CMVerEntidadeDsc.Text = .LoadString("F0137")
      CMVerEntidadeCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMVerFuncao.Text = .LoadString("F0273") & " / " & .LoadString("F0013")
      CMVerFuncaoCod.Text = .LoadString("F0181")
      CMVerFuncaoDsc.Text = .LoadString("F0137")
      CMVerFuncaoCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMVerInterventor.Text = .LoadString("F0755")
      CMVerInterventorCod.Text = .LoadString("F0181")
      CMVerInterventorDsc.Text = .LoadString("F0298")
      CMVerInterventorCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0298") ' Cód. - Nome
      CMVerGrauUrgencia.Text = .LoadString("F0928")
      CMVerEstadoPedido.Text = .LoadString("F0095")
      CMVerDataConclusao.Text = .LoadString("F1711")
      CMVerIndisponibilidade.Text = .LoadString("F5054")
      CMVerOT.Text = .LoadString("F0050")
      CMVerOTCod.Text = .LoadString("F0181")
      CMVerOTDsc.Text = .LoadString("F0137")
      CMVerOTCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMVerOTResponsavel.Text = .LoadString("F4428")
      CMVerOTResponsavelCod.Text = .LoadString("F0181")
      CMVerOTResponsavelDsc.Text = .LoadString("F0137")
      CMVerOTResponsavelCodDsc.Text = .LoadString("F0181") & " - " & .LoadString("F0137") ' Cód. - Descrição
      CMVerOTData.Text = .LoadString("F4429")

    End With


    With ToolTip
      ' The tooltips give text to the icon labels LBAbrir, LBExcluir and LBImprimir. The keys
      ' match the captions of the corresponding CMListagem actions.
      .SetToolTip(LBAbrir, Funcoes.LoadString("F0086")) ' Abrir
      .SetToolTip(LBExcluir, Funcoes.LoadString("F0089")) ' Excluir
      .SetToolTip(LBImprimir, Funcoes.LoadString("F0074")) ' Imprimir

      .SetToolTip(LBPedidos, Funcoes.LoadString("F1645")) ' Pedidos
      .SetToolTip(LBVer, Funcoes.LoadString("F0508")) ' Ver

      ' LBLogPT, LBConjunto and LBLimpar get the same keys as CMListagemLogPT, CMListagemConjunto
      ' and CMListagemLimpar.
      .SetToolTip(LBLogPT, Funcoes.LoadString("F5264")) ' Log's do Parque Tecnológico
      .SetToolTip(LBConjunto, Funcoes.LoadString("F0190")) ' Condições
      .SetToolTip(LBLimpar, Funcoes.LoadString("F0002")) ' Limpar
    End With

    ' Procurar Por
    If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funcoes.LoadString("F0363")


    ' Pedidos Manutenção
    For Each X As BrightIdeasSoftware.OLVColumn In LVPedidos.AllColumns
      ' Columns are matched by AspectName, not by position, so reordering columns does not break
      ' the headers. AllColumns also covers columns that are currently hidden, so they are
      ' translated too. A column whose aspect is not listed keeps its designer text.
      If X.AspectName = "NroPedido" Then
        X.Text = Funcoes.LoadString("F0925") ' n. Pedido
      ElseIf X.AspectName = "Funcionario" Then
        X.Text = Funcoes.LoadString("F0122") ' Funcionário
      ElseIf X.AspectName = "Titulo" Then
        X.Text = Funcoes.LoadString("F1663") ' Título
      ElseIf X.AspectName = "DatPedido" Then
        X.Text = Funcoes.LoadString("F1664") ' Data do Pedido
      ElseIf X.AspectName = "Objecto" Then
        ' Uses the same product-based choice between F0617 and F0051 as the object menu items.
        X.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) ' Recurso / Edificio
      ElseIf X.AspectName = "ObjectoCriticidade" Then
        X.Text = Funcoes.LoadString("F2521")
      ElseIf X.AspectName = "Entidade" Then
        X.Text = Funcoes.LoadString("F0105") ' Entidades
      ElseIf X.AspectName = "Funcao" Then
        ' Same two-key " / " caption as the Funcao menu entries.
        X.Text = Funcoes.LoadString("F0273") & " / " & Funcoes.LoadString("F0013") ' Funções / WorkFlow
      ElseIf X.AspectName = "Interventor" Then
        X.Text = Funcoes.LoadString("F0755")
      ElseIf X.AspectName = "GrauUrgencia" Then
        X.Text = Funcoes.LoadString("F0928") ' Graus de Urgência
      ElseIf X.AspectName = "EstadoPedido" Then
        X.Text = Funcoes.LoadString("F0095") ' Estado
      ElseIf X.AspectName = "DatPedidoConclu" Then
        X.Text = Funcoes.LoadString("F1711") ' Data da Conclusão
      ElseIf X.AspectName = "Indisponibilidade" Then
        ' The header key F5053 differs from the F5054 used by both Indisponibilidade menu items.
        X.Text = Funcoes.LoadString("F5053") ' Indisponibilidade (horas)
      ElseIf X.AspectName = "OT" Then
        X.Text = Funcoes.LoadString("F0050") ' Ordens de Trabalho
      ElseIf X.AspectName = "OTResponsavel" Then
        X.Text = Funcoes.LoadString("F4428")
      ElseIf X.AspectName = "OTData" Then
        X.Text = Funcoes.LoadString("F4429") ' Data Prevista
      End If
    Next

    ' Listagem : Ver
    CMListagemVerFuniconarioCod.Checked = PedidosManReg.Funcionario = PedidosManReg.Campo.Cod
    ' Funcionario has no parent toggle in this menu. Its three display choices act like radio
    ' items: at most one is checked, the one equal to the Campo value. All three are disabled when
    ' the value is Campo.None. Example: Funcionario = Campo.Name checks only "Nome" and leaves all
    ' three enabled.
    CMListagemVerFuniconarioCod.Enabled = PedidosManReg.Funcionario <> PedidosManReg.Campo.None
    CMListagemVerFuniconarioNome.Checked = PedidosManReg.Funcionario = PedidosManReg.Campo.Name
    CMListagemVerFuniconarioNome.Enabled = PedidosManReg.Funcionario <> PedidosManReg.Campo.None
    CMListagemVerFuniconarioCodNome.Checked = PedidosManReg.Funcionario = PedidosManReg.Campo.CodName
    CMListagemVerFuniconarioCodNome.Enabled = PedidosManReg.Funcionario <> PedidosManReg.Campo.None
    ' The CMVer set gets exactly the same checked and enabled states as the CMListagemVer set, so
    ' the two menus always agree after activation.
    CMVerFuncionarioCod.Checked = PedidosManReg.Funcionario = PedidosManReg.Campo.Cod
    CMVerFuncionarioCod.Enabled = PedidosManReg.Funcionario <> PedidosManReg.Campo.None
    CMVerFuncionarioNome.Checked = PedidosManReg.Funcionario = PedidosManReg.Campo.Name
    CMVerFuncionarioNome.Enabled = PedidosManReg.Funcionario <> PedidosManReg.Campo.None
    CMVerFuncionarioCodNome.Checked = PedidosManReg.Funcionario = PedidosManReg.Campo.CodName
    CMVerFuncionarioCodNome.Enabled = PedidosManReg.Funcionario <> PedidosManReg.Campo.None

    ' For Objecto the parent item is checked whenever the field is not Campo.None. The Cod, Dsc
    ' and CodDsc sub-items then show which form is used. With Campo.None the parent is unchecked
    ' and all three sub-items are disabled and unchecked.
    CMListagemVerObjecto.Checked = PedidosManReg.Objecto <> PedidosManReg.Campo.None
    CMListagemVerObjectoCod.Checked = PedidosManReg.Objecto = PedidosManReg.Campo.Cod
    CMListagemVerObjectoCod.Enabled = PedidosManReg.Objecto <> PedidosManReg.Campo.None
    CMListagemVerObjectoDsc.Checked = PedidosManReg.Objecto = PedidosManReg.Campo.Name
    CMListagemVerObjectoDsc.Enabled = PedidosManReg.Objecto <> PedidosManReg.Campo.None
    CMListagemVerObjectoCodDsc.Checked = PedidosManReg.Objecto = PedidosManReg.Campo.CodName
    CMListagemVerObjectoCodDsc.Enabled = PedidosManReg.Objecto <> PedidosManReg.Campo.None

    CMVerObjecto.Checked = PedidosManReg.Objecto <> PedidosManReg.Campo.None
    CMVerObjectoCod.Checked = PedidosManReg.Objecto = PedidosManReg.Campo.Cod
    CMVerObjectoCod.Enabled = PedidosManReg.Objecto <> PedidosManReg.Campo.None
    CMVerObjectoDsc.Checked = PedidosManReg.Objecto = PedidosManReg.Campo.Name
    CMVerObjectoDsc.Enabled = PedidosManReg.Objecto <> PedidosManReg.Campo.None
    CMVerObjectoCodDsc.Checked = PedidosManReg.Objecto = PedidosManReg.Campo.CodName
    CMVerObjectoCodDsc.Enabled = PedidosManReg.Objecto <> PedidosManReg.Campo.None

    ' ObjectoCriticidade is assigned straight to Checked, so it is a plain on/off setting with no
    ' code/description choice.
    CMListagemVerObjectoCriticidade.Checked = PedidosManReg.ObjectoCriticidade
    CMVerObjectoCriticidade.Checked = PedidosManReg.ObjectoCriticidade

    ' Entidade follows the same parent-plus-three-choices pattern as Objecto.
    CMListagemVerEntidade.Checked = PedidosManReg.Entidade <> PedidosManReg.Campo.None
    CMListagemVerEntidadeCod.Checked = PedidosManReg.Entidade = PedidosManReg.Campo.Cod
    CMListagemVerEntidadeCod.Enabled = PedidosManReg.Entidade <> PedidosManReg.Campo.None
    CMListagemVerEntidadeDsc.Checked = PedidosManReg.Entidade = PedidosManReg.Campo.Name
    CMListagemVerEntidadeDsc.Enabled = PedidosManReg.Entidade <> PedidosManReg.Campo.None
    CMListagemVerEntidadeCodDsc.Checked = PedidosManReg.Entidade = PedidosManReg.Campo.CodName
    CMListagemVerEntidadeCodDsc.Enabled = PedidosManReg.Entidade <> PedidosManReg.Campo.None

    CMVerEntidade.Checked = PedidosManReg.Entidade <> PedidosManReg.Campo.None
    CMVerEntidadeCod.Checked = PedidosManReg.Entidade = PedidosManReg.Campo.Cod
    CMVerEntidadeCod.Enabled = PedidosManReg.Entidade <> PedidosManReg.Campo.None
    CMVerEntidadeDsc.Checked = PedidosManReg.Entidade = PedidosManReg.Campo.Name
    CMVerEntidadeDsc.Enabled = PedidosManReg.Entidade <> PedidosManReg.Campo.None
    CMVerEntidadeCodDsc.Checked = PedidosManReg.Entidade = PedidosManReg.Campo.CodName
    CMVerEntidadeCodDsc.Enabled = PedidosManReg.Entidade <> PedidosManReg.Campo.None


    ' Funcao uses the same pattern. The parent is checked unless Campo.None, and the sub-items are
    ' exclusive on the Campo value.
    CMListagemVerFuncao.Checked = PedidosManReg.Funcao <> PedidosManReg.Campo.None
    CMListagemVerFuncaoCod.Checked = PedidosManReg.Funcao = PedidosManReg.Campo.Cod
    CMListagemVerFuncaoCod.Enabled = PedidosManReg.Funcao <> PedidosManReg.Campo.None
    CMListagemVerFuncaoDsc.Checked = PedidosManReg.Funcao = PedidosManReg.Campo.Name
    CMListagemVerFuncaoDsc.Enabled = PedidosManReg.Funcao <> PedidosManReg.Campo.None
    CMListagemVerFuncaoCodDsc.Checked = PedidosManReg.Funcao = PedidosManReg.Campo.CodName
    CMListagemVerFuncaoCodDsc.Enabled = PedidosManReg.Funcao <> PedidosManReg.Campo.None

    CMVerFuncao.Checked = PedidosManReg.Funcao <> PedidosManReg.Campo.None
    CMVerFuncaoCod.Checked = PedidosManReg.Funcao = PedidosManReg.Campo.Cod
    CMVerFuncaoCod.Enabled = PedidosManReg.Funcao <> PedidosManReg.Campo.None
    CMVerFuncaoDsc.Checked = PedidosManReg.Funcao = PedidosManReg.Campo.Name
    CMVerFuncaoDsc.Enabled = PedidosManReg.Funcao <> PedidosManReg.Campo.None
    CMVerFuncaoCodDsc.Checked = PedidosManReg.Funcao = PedidosManReg.Campo.CodName
    CMVerFuncaoCodDsc.Enabled = PedidosManReg.Funcao <> PedidosManReg.Campo.None

    ' Interventor uses the same pattern. Its "Dsc" item carries the name caption (F0298) rather
    ' than the description key.
    CMListagemVerInterventor.Checked = PedidosManReg.Interventor <> PedidosManReg.Campo.None
    CMListagemVerInterventorCod.Checked = PedidosManReg.Interventor = PedidosManReg.Campo.Cod
    CMListagemVerInterventorCod.Enabled = PedidosManReg.Interventor <> PedidosManReg.Campo.None
    CMListagemVerInterventorDsc.Checked = PedidosManReg.Interventor = PedidosManReg.Campo.Name
    CMListagemVerInterventorDsc.Enabled = PedidosManReg.Interventor <> PedidosManReg.Campo.None
    CMListagemVerInterventorCodDsc.Checked = PedidosManReg.Interventor = PedidosManReg.Campo.CodName
    CMListagemVerInterventorCodDsc.Enabled = PedidosManReg.Interventor <> PedidosManReg.Campo.None

    CMVerInterventor.Checked = PedidosManReg.Interventor <> PedidosManReg.Campo.None
    CMVerInterventorCod.Checked = PedidosManReg.Interventor = PedidosManReg.Campo.Cod
    CMVerInterventorCod.Enabled = PedidosManReg.Interventor <> PedidosManReg.Campo.None
    CMVerInterventorDsc.Checked = PedidosManReg.Interventor = PedidosManReg.Campo.Name
    CMVerInterventorDsc.Enabled = PedidosManReg.Interventor <> PedidosManReg.Campo.None
    CMVerInterventorCodDsc.Checked = PedidosManReg.Interventor = PedidosManReg.Campo.CodName
    CMVerInterventorCodDsc.Enabled = PedidosManReg.Interventor <> PedidosManReg.Campo.None

    ' GrauUrgencia, EstadoPedido, DataConclusao and Indisponibilidade are on/off settings copied
    ' directly into both menus.
    CMListagemVerGrauUrgencia.Checked = PedidosManReg.GrauUrgencia
    CMVerGrauUrgencia.Checked = PedidosManReg.GrauUrgencia

    CMListagemVerEstadoPedido.Checked = PedidosManReg.EstadoPedido
    CMVerEstadoPedido.Checked = PedidosManReg.EstadoPedido

    CMListagemVerDataConclusao.Checked = PedidosManReg.DataConclusao
    CMVerDataConclusao.Checked = PedidosManReg.DataConclusao

    CMListagemVerIndisponibilidade.Checked = PedidosManReg.Indisponibilidade
    CMVerIndisponibilidade.Checked = PedidosManReg.Indisponibilidade

    ' OT uses the parent-plus-three-choices pattern, driven by PedidosManReg.OT.
    CMListagemVerOT.Checked = PedidosManReg.OT <> PedidosManReg.Campo.None
    CMListagemVerOTCod.Checked = PedidosManReg.OT = PedidosManReg.Campo.Cod
    CMListagemVerOTCod.Enabled = PedidosManReg.OT <> PedidosManReg.Campo.None
    CMListagemVerOTDsc.Checked = PedidosManReg.OT = PedidosManReg.Campo.Name
    CMListagemVerOTDsc.Enabled = PedidosManReg.OT <> PedidosManReg.Campo.None
    CMListagemVerOTCodDsc.Checked = PedidosManReg.OT = PedidosManReg.Campo.CodName
    CMListagemVerOTCodDsc.Enabled = PedidosManReg.OT <> PedidosManReg.Campo.None

    CMVerOT.Checked = PedidosManReg.OT <> PedidosManReg.Campo.None
    CMVerOTCod.Checked = PedidosManReg.OT = PedidosManReg.Campo.Cod
    CMVerOTCod.Enabled = PedidosManReg.OT <> PedidosManReg.Campo.None
    CMVerOTDsc.Checked = PedidosManReg.OT = PedidosManReg.Campo.Name
    CMVerOTDsc.Enabled = PedidosManReg.OT <> PedidosManReg.Campo.None
    CMVerOTCodDsc.Checked = PedidosManReg.OT = PedidosManReg.Campo.CodName
    CMVerOTCodDsc.Enabled = PedidosManReg.OT <> PedidosManReg.Campo.None

    ' OTResponsavel uses the same pattern, driven by its own Campo value.
    CMListagemVerOTResponsavel.Checked = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None
    CMListagemVerOTResponsavelCod.Checked = PedidosManReg.OTResponsavel = PedidosManReg.Campo.Cod
    CMListagemVerOTResponsavelCod.Enabled = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None
    CMListagemVerOTResponsavelDsc.Checked = PedidosManReg.OTResponsavel = PedidosManReg.Campo.Name
    CMListagemVerOTResponsavelDsc.Enabled = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None
    CMListagemVerOTResponsavelCodDsc.Checked = PedidosManReg.OTResponsavel = PedidosManReg.Campo.CodName
    CMListagemVerOTResponsavelCodDsc.Enabled = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None

    CMVerOTResponsavel.Checked = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None
    CMVerOTResponsavelCod.Checked = PedidosManReg.OTResponsavel = PedidosManReg.Campo.Cod
    CMVerOTResponsavelCod.Enabled = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None
    CMVerOTResponsavelDsc.Checked = PedidosManReg.OTResponsavel = PedidosManReg.Campo.Name
    CMVerOTResponsavelDsc.Enabled = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None
    CMVerOTResponsavelCodDsc.Checked = PedidosManReg.OTResponsavel = PedidosManReg.Campo.CodName
    CMVerOTResponsavelCodDsc.Enabled = PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None

    ' OTData is an on/off setting, like the other date columns.
    CMListagemVerOTData.Checked = PedidosManReg.OTData
    CMVerOTData.Checked = PedidosManReg.OTData


    ' Listagem : Agrupar
    CMListagemAgruparPedido.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Pedido
    ' GrupoPed holds one Grupo value, so at most one Agrupar item ends up checked. A value not
    ' covered by these comparisons leaves every item unchecked.
    CMListagemAgruparFuncionario.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcionario
    CMListagemAgruparDataPedido.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
    CMListagemAgruparObjecto.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Objecto
    CMListagemAgruparObjectoCriticidade.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.ObjectoCriticidade
    CMListagemAgruparEntidade.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Entidade
    CMListagemAgruparFuncao.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcao
    CMListagemAgruparInterventor.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Interventor
    CMListagemAgruparGrauUrgencia.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.GrauUrgencia
    CMListagemAgruparEstado.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Estado
    CMListagemAgruparOT.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.OT
    CMListagemAgruparOTResponsavel.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.OTResponsavel
    CMListagemAgruparNenhum.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.None

    ' Agrupar : Coluna
    CMAgruparPedido.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Pedido
    ' The column-label Agrupar menu is checked from the same GrupoPed value as the
    ' CMListagemAgrupar set. These checks are set before the fallback below can change GrupoPed,
    ' so the menus show a fallback only on the next activation.
    CMAgruparFuncionario.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcionario
    CMAgruparDataPedido.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
    CMAgruparObjecto.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Objecto
    CMAgruparObjectoCriticidade.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.ObjectoCriticidade
    CMAgruparEntidade.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Entidade
    CMAgruparFuncao.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcao
    CMAgruparInterventor.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Interventor
    CMAgruparGrauUrgencia.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.GrauUrgencia
    CMAgruparEstado.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.Estado
    CMAgruparOT.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.OT
    CMAgruparOTResponsavel.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.OTResponsavel
    CMAgruparNenhum.Checked = PedidosManReg.GrupoPed = PedidosManReg.Grupo.None

    ' Grupo.None turns grouping off but leaves AlwaysGroupByColumn and the primary sort from
    ' earlier activations in place.
    If PedidosManReg.GrupoPed = PedidosManReg.Grupo.None Then
      LVPedidos.ShowGroups = False

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Pedido Then                      'n. Pedido
      LVPedidos.ShowGroups = True
      ' FirstOrDefault returns Nothing if no column has that AspectName, so renaming an aspect
      ' here without changing the column silently removes the grouping column.
      LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "NroPedido")
      LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "NroPedido")
      ' Request numbers are grouped and sorted ascending, lowest number first.
      LVPedidos.PrimarySortOrder = SortOrder.Ascending

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcionario Then            ' Funcionário
      LVPedidos.ShowGroups = True
      ' Grouping by employee uses the Funcionario column, sorted ascending.
      LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcionario")
      LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcionario")
      LVPedidos.PrimarySortOrder = SortOrder.Ascending

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data Then                   'Data
      LVPedidos.ShowGroups = True
      LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
      LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
      ' Date grouping sorts descending, so the most recent request dates appear first. This is
      ' also the fallback used by every conditional branch below.
      LVPedidos.PrimarySortOrder = SortOrder.Descending

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Objecto Then                ' Objecto
      LVPedidos.ShowGroups = True
      ' Grouping by object needs the Objecto column to be shown. If Objecto is Campo.None, the
      ' choice is switched to Data and written back, so a hidden column is never used for
      ' grouping.
      If PedidosManReg.Objecto <> PedidosManReg.Campo.None Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Objecto")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Objecto")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        ' The fallback changes the stored setting itself, not only the view, so the next
        ' activation and other readers of Propriedades see Grupo.Data.
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        ' Assigning back publishes the changed GrupoPed through Propriedades. Without this line
        ' the fallback would affect only this form's field.
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.ObjectoCriticidade Then               ' Objecto Criticidade
      LVPedidos.ShowGroups = True
      ' Criticality is an on/off setting, so the test is the Boolean itself rather than a
      ' comparison with Campo.None. When it is off, grouping falls back to the date column.
      If PedidosManReg.ObjectoCriticidade Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "ObjectoCriticidade")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "ObjectoCriticidade")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Entidade Then               'Entidade
      LVPedidos.ShowGroups = True
      ' Entidade grouping is allowed only while the column is shown. Otherwise it falls back to
      ' descending date groups and the change is stored.
      If PedidosManReg.Entidade <> PedidosManReg.Campo.None Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Entidade")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Entidade")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Funcao Then                ' Funcao
      LVPedidos.ShowGroups = True
      ' Funcao grouping uses the same guard and date fallback as Entidade.
      If PedidosManReg.Funcao <> PedidosManReg.Campo.None Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcao")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Funcao")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Interventor Then           'Interventor
      LVPedidos.ShowGroups = True
      ' Interventor grouping also needs its column to be shown. Example: Interventor = Campo.None
      ' with GrupoPed = Interventor ends as Grupo.Data, sorted descending.
      If PedidosManReg.Interventor <> PedidosManReg.Campo.None Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Interventor")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "Interventor")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.GrauUrgencia Then          ' Grau de Urgência 
      LVPedidos.ShowGroups = True
      ' Urgency grouping checks the on/off GrauUrgencia setting before using the GrauUrgencia
      ' column.
      If PedidosManReg.GrauUrgencia Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "GrauUrgencia")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "GrauUrgencia")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.Estado Then                ' Estado  'EstadoPedido
      LVPedidos.ShowGroups = True
      ' The state group is tested against EstadoPedido (an on/off setting) and groups by the
      ' EstadoPedido column.
      If PedidosManReg.EstadoPedido Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "EstadoPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.OT Then               ' Ordem de Trabalh
      LVPedidos.ShowGroups = True
      ' OT grouping needs the OT column to be shown. Otherwise it takes the shared date fallback.
      If PedidosManReg.OT <> PedidosManReg.Campo.None Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OT")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OT")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If

    ElseIf PedidosManReg.GrupoPed = PedidosManReg.Grupo.OTResponsavel Then
      LVPedidos.ShowGroups = True
      ' This is the last grouping case. A GrupoPed value not matched by any branch leaves grouping
      ' and sort as they were before this activation.
      If PedidosManReg.OTResponsavel <> PedidosManReg.Campo.None Then
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OTResponsavel")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "OTResponsavel")
        LVPedidos.PrimarySortOrder = SortOrder.Ascending
      Else
        PedidosManReg.GrupoPed = PedidosManReg.Grupo.Data
        Propriedades.PedidosManReg = PedidosManReg
        LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X) X.AspectName = "DatPedido")
        LVPedidos.PrimarySortOrder = SortOrder.Descending
      End If
    End If

    ' The legend setting drives both menu checks and the split container. Panel2 of SCPedidosMan
    ' is collapsed when Legenda is False and shown when it is True.
    CMListagemVerLegenda.Checked = PedidosManReg.Legenda
    CMVerLegenda.Checked = PedidosManReg.Legenda
    SCPedidosMan.Panel2Collapsed = Not PedidosManReg.Legenda

    ' Estado da Janela
    If PedidosManReg.EstadoJanela Then
      ' A stored maximized state takes priority, and the saved size is not applied in that case.
      WindowState = FormWindowState.Maximized
    Else
      WindowState = FormWindowState.Normal
      ' The saved size is applied and centred only on the first activation. Later activations
      ' therefore keep whatever size the user has set since. Comprimento is the width and Largura
      ' the height; for example, 1024 and 768 give a 1024x768 window centred on the screen.
      If PrimeiraVez Then
        Size = New System.Drawing.Size(PedidosManReg.Comprimento, PedidosManReg.Largura)
        CenterToScreen()
      End If
    End If

    ' Filtrar
    With FConjuntoPedidos
      ' When the login entity is a cost centre with a code, the cost-centre filter on
      ' FConjuntoPedidos is forced on and locked to that code, and the client filter is turned
      ' off, cleared and locked. With an empty code both check boxes are only re-enabled; their
      ' checked state and values are left as they are.
      If Principal.LoginEntidade.Tag = "CenCusto" Then
        If Principal.LoginEntidade.CodeText <> "" Then
          .CBCentroCusto.Enabled = False
          .CBCentroCusto.Checked = True
          .CenCusto.Enabled = True
          .CodCenCusto.Enabled = True
          ' The code goes in Tag and the display value in Text, matching the CodeText and
          ' ValueText pair on the login entity.
          .CodCenCusto.Tag = Principal.LoginEntidade.CodeText
          .CodCenCusto.Text = Principal.LoginEntidade.ValueText
          .CBCliente.Enabled = False
          .CBCliente.Checked = False
          .Cliente.Enabled = False
          .CodCliente.Enabled = False
          .CodCliente.Tag = ""
          .CodCliente.Text = ""
        Else
          .CBCentroCusto.Enabled = True
          .CBCliente.Enabled = True
        End If
      ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
        ' This is the mirror case for a client login: the client filter is locked on with the
        ' login's code, and the cost-centre filter is cleared and disabled. A Tag other than
        ' "CenCusto" or "Cliente" leaves the filter form untouched.
        If Principal.LoginEntidade.CodeText <> "" Then
          .CBCentroCusto.Enabled = False
          .CBCentroCusto.Checked = False
          .CenCusto.Enabled = False
          .CodCenCusto.Enabled = False
          .CodCenCusto.Tag = ""
          .CodCenCusto.Text = ""
          .CBCliente.Enabled = False
          .CBCliente.Checked = True
          .Cliente.Enabled = True
          .CodCliente.Enabled = True
          ' As with the cost centre, the client code is kept in Tag and its display value in Text.
          .CodCliente.Tag = Principal.LoginEntidade.CodeText
          .CodCliente.Text = Principal.LoginEntidade.ValueText
        Else
          ' Without a client code the user may choose either filter again, but earlier selections
          ' are not cleared here.
          .CBCentroCusto.Enabled = True
          .CBCliente.Enabled = True
        End If
      End If
    End With

    ' On the first activation the list is loaded by calling CarregarPedidos directly, but only if
    ' VerificarCondPedidos(False) returns True. The background worker is not started on this pass.
    If PrimeiraVez Then
      ' Verificar Condicoes
      If VerificarCondPedidos(False) Then

        CarregarPedidos()

      End If

      ' PrimeiraVez is cleared whether or not the conditions passed. Every later activation
      ' therefore takes the worker path below instead.
      PrimeiraVez = False

      ' Returning here keeps the first activation from also starting BWPedidosMan, which would
      ' reload the list a second time.
      Exit Sub
    End If

    ' RunWorkerAsync raises InvalidOperationException if the worker is already running, so a
    ' reload still in progress is left to finish.
    If BWPedidosMan.IsBusy = True Then Exit Sub

    ' While Conjunto is True, activation does not start a reload. Activations during that state
    ' therefore leave the list as it is.
    If Conjunto = True Then Exit Sub

    ' Each later activation reloads in the background. The work runs in BWPedidosMan's DoWork
    ' handler off the UI thread, so this handler returns immediately.
    BWPedidosMan.RunWorkerAsync()

  End Sub

#End Region ' Funcoes

#End Region ' Propriedades

End Class
