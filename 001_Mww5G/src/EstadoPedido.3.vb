' Sets up and drives a form for viewing and editing one maintenance request. On load it localizes
' every caption from string codes and marks mandatory fields in bold brown according to the
' request parameters. It chooses whether the entity button works on cost centres or clients, and
' whether each user code field is a combo box or a text box. It then builds the document, budget,
' work-order and message lists, gives each its column sorter, fills the form through AbrirPedido
' and disables Aplicar. The event handlers send clicks to the open, approve, attend and lookup
' routines, each behind a VerificarAcesso permission check. Edit handlers enable Aplicar only
' while Alterar is True, and Aplicar saves through GravarPedido.
Imports System.IO

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Private Sub EstadoPedido_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Settings are copied into form-level fields first because every styling decision below
        ' reads ParamPedido, so this must happen before anything else in the handler.
        Ficheiros = Propriedades.Ficheiros
        ParamPedido = Propriedades.PedidosManParam
        Idioma = Propriedades.Idioma

        With Funções
            'form e botões
            Me.Text = .LoadString("F0925")
            LBTitulo.Text = .LoadString("F1685") & ":" 'Código
            ' Title parameters are loaded only when TituloPedido is set; otherwise TituloParams is
            ' left as it was.
            If ParamPedido.TituloPedido Then TituloParams = .CarregarPedManTituloParam()
            LBNroPedido.Text = .LoadString("F0966") & ":" 'Nr. Ped.
            LBDataPedido.Text = .LoadString("F1664") & ":" 'Data/Hora
            LBGrauUrgencia.Text = .LoadString("F0928") & ":" 'Grau Urgência
            LBEstado.Text = .LoadString("F0095") & ":" 'Estado
            LBDataConclusao.Text = .LoadString("F1711") & ":" 'Data Conclusão
            LBFuncionario.Text = .LoadString("F0122") & ":" 'Funcionário
            LBGrauSatisf.Text = .LoadString("F2901") & ":" 'Grau Satisfação 
            CBOrcamento.Text = .LoadString("F2216") 'Orçamento

            'botões menus (segundo menu)
            Aprovar.Text = .LoadString("F1697") 'Aprovar
            Rejeitar.Text = .LoadString("F1698") 'Rejeitar
            Atender.Text = .LoadString("F3620") 'Atender

            'tabs
            TabPedido.Text = .LoadString("F0925") 'Pedido
            TBPedDescricao.Text = .LoadString("F0137") 'Texto do Ped.
            TBPedDestino.Text = .LoadString("F1704") 'Requisição
            OPInterno.Text = .LoadString("F0981") 'Interna
            OPExterno.Text = .LoadString("F0982") 'Ext.
            ' A mandatory field is shown in bold with a brown fore colour and an optional one in
            ' the regular style with the system text colour; the same pair of If expressions is
            ' repeated for each configurable field below.
            Especialidade.Font = New System.Drawing.Font(Especialidade.Font.Name, Especialidade.Font.Size, If(ParamPedido.SolicitanteObrigatorio, FontStyle.Bold, FontStyle.Regular))
            Especialidade.ForeColor = If(ParamPedido.SolicitanteObrigatorio, Color.Brown, SystemColors.ControlText)
            Especialidade.Text = .LoadString("F0273") 'Especialidade Espec.
            ' CampoObrigatorio picks which of the two fields is mandatory: 0 highlights Objecto
            ' and 1 highlights Sistema. Any other value leaves both in the regular style.
            Objecto.Font = New System.Drawing.Font(Objecto.Font.Name, Objecto.Font.Size, If(ParamPedido.CampoObrigatorio = 0, FontStyle.Bold, FontStyle.Regular))
            Objecto.ForeColor = If(ParamPedido.CampoObrigatorio = 0, Color.Brown, SystemColors.ControlText)
            ' The caption depends on the product code: "AWW" or "AWWE" get one string, and every
            ' other product gets the other.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))

            LBRegTotal.Text = .LoadString("F2462") & ":" 'Reg. Total
            LBRegParcial.Text = .LoadString("F2460") & ":" 'Reg. Parc.
            ' The partial register field and the unavailable check box both start disabled when
            ' the form loads.
            RegParcial.Enabled = False
            CBObjectoIndisponivel.Text = .LoadString("F1256") 'Indisp.
            CBObjectoIndisponivel.Enabled = False

            Sistema.Font = New System.Drawing.Font(Sistema.Font.Name, Sistema.Font.Size, If(ParamPedido.CampoObrigatorio = 1, FontStyle.Bold, FontStyle.Regular))
            Sistema.ForeColor = If(ParamPedido.CampoObrigatorio = 1, Color.Brown, SystemColors.ControlText)
            Sistema.Text = .LoadString("F0528") 'Sistema

            'botões das Entidades (Dono das Obras / CentroCusto)
            If String.IsNullOrEmpty(Principal.LoginEntidade.Tag) Or Principal.LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052") 'Cen.Cust.
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                End If
            End If
            If Principal.LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053") 'Cliente
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                End If
            End If

            'Utilizadores
            LBCodUtilizador01.Text = If(ParamPedido.CodUtilizador01 <> "", ParamPedido.CodUtilizador01 & ":", .LoadString("F0711") & " 01:")
            LBCodUtilizador01.Font = New System.Drawing.Font(LBCodUtilizador01.Font.Name, LBCodUtilizador01.Font.Size, If(ParamPedido.CodUtilizador01Obrigatorio, FontStyle.Bold, FontStyle.Regular))
            LBCodUtilizador01.ForeColor = If(ParamPedido.CodUtilizador01Obrigatorio, Color.Brown, SystemColors.ControlText)
            ' Only one of the two controls for user code 01 is shown, and it takes the same slot
            ' at (108, 212) with a width of 280. The combo box is used when either aggregate
            ' option is on. AgregarValoresSel makes it a DropDownList, which allows only the
            ' loaded values, while the other option still allows free text.
            If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                TBCodUtilizador01.Visible = False
                CBCodUtilizador01.Location = New Point(108, 212)
                CBCodUtilizador01.Size = New Size(280, 21)
                CBCodUtilizador01.Items.AddRange(.CarregarPedManCodUtilizador01().ToArray)
                CBCodUtilizador01.DropDownStyle = If(ParamPedido.CodUtilizador01AgregarValoresSel, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            Else
                CBCodUtilizador01.Visible = False
                TBCodUtilizador01.Location = New Point(108, 212)
                TBCodUtilizador01.Size = New Size(280, 20)
            End If
            LBCodUtilizador02.Text = If(ParamPedido.CodUtilizador02 <> "", ParamPedido.CodUtilizador02 & ":", .LoadString("F0711") & " 02:")
            LBCodUtilizador02.Font = New System.Drawing.Font(LBCodUtilizador02.Font.Name, LBCodUtilizador02.Font.Size, If(ParamPedido.CodUtilizador02Obrigatorio, FontStyle.Bold, FontStyle.Regular))
            LBCodUtilizador02.ForeColor = If(ParamPedido.CodUtilizador02Obrigatorio, Color.Brown, SystemColors.ControlText)
            ' Same layout rule as user code 01, except the slot for user code 02 is at x = 408.
            If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                TBCodUtilizador02.Visible = False
                CBCodUtilizador02.Location = New Point(408, 212)
                CBCodUtilizador02.Size = New Size(280, 21)
                CBCodUtilizador02.Items.AddRange(.CarregarPedManCodUtilizador02().ToArray)
                CBCodUtilizador02.DropDownStyle = If(ParamPedido.CodUtilizador02AgregarValoresSel, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            Else
                CBCodUtilizador02.Visible = False
                TBCodUtilizador02.Location = New Point(408, 212)
                TBCodUtilizador02.Size = New Size(280, 20)
            End If

            TBPedDiagnostico.Text = .LoadString("F1666") 'Diagnóstico
            Sintoma.Text = .LoadString("F1632") 'Sintoma
            Causa.Text = .LoadString("F1624") 'Causa
            Orgao.Text = .LoadString("F1639") 'Orgão
            TBPedDocumentos.Text = .LoadString("F0224") 'Docum.

            'tab orçamento, mão de obra, artigos, etc.
            TabOrcamento.Text = .LoadString("F2216") 'Orçamento
            FMP.Text = .LoadString("F0671") '&FMP
            LBTDM.Text = .LoadString("F0277") & ":" 'MVV
            TBOrcTarefas.Text = .LoadString("F0284") 'Tare&fas
            TBOrcMaoObra.Text = .LoadString("F0044") 'Mão de Obra
            LBCustoMaoObra.Text = .LoadString("F0127") & ":" 'Custo
            LBCustoTotalMaoObra.Text = .LoadString("F0672") & ":" 'Total
            LBPrecoMaoObra.Text = .LoadString("F2218") & ":" 'Preço
            LBPrecoTotalMaoObra.Text = .LoadString("F2219") & ":" 'Total
            TBOrcArtigos.Text = .LoadString("F0431") '&Artigos
            LBCustoArtigos.Text = .LoadString("F0673") & ":" 'unit/cst
            LBCustoTotalArtigos.Text = .LoadString("F0672") & ":" 'Total
            LBPrecoArtigos.Text = .LoadString("F2220") & ":" 'Venda
            LBPrecoTotalArtigos.Text = .LoadString("F2219") & ":" 'Total
            TBOrcOutros.Text = .LoadString("F0674") 'Outr&os
            LBCustoOutros.Text = .LoadString("F0675") & ":" 'cst. Calibra.
            LBCustoTotalOutros.Text = .LoadString("F0672") & ":" 'Total
            LBPrecoOutros.Text = .LoadString("F2221") & ":" 'Preço Calibra.
            LBPrecoTotalOutros.Text = .LoadString("F2219") & ":" 'Total

            TBOrcDocumentos.Text = .LoadString("F0224") 'Documentos

            TabOT.Text = .LoadString("F0432") 'Ordem de Trabalho
            Me.ImprimirOT.Text = .LoadString("F0074") 'Imprimir
            TabMensagens.Text = .LoadString("F2217") 'Mensagens
            OK.Text = .LoadString("F0075") '&OK
            Cancelar.Text = .LoadString("F0076") '&Cancelar
            Aplicar.Text = .LoadString("F0011") '&Aplicar

            'menus de contexto
            CenCustoMenuItem.Text = .LoadString("F0141") 'Centro de Custos
            ClienteMenuItem.Text = .LoadString("F0053") 'Cliente
            CMDocumentosIncluir.Text = .LoadString("F0047") 'Incluir Documentos
            CMDocumentosAbrir.Text = .LoadString("F0086") 'Abrir Documento
            CMDocumentosExcluir.Text = .LoadString("F0089") 'Excluir Documentos
            IncluirOrcMenuItem.Text = .LoadString("F0047") 'Incluir
            AbrirOrcMenuItem.Text = .LoadString("F0086") 'Abrir
            ExcluirOrcMenuItem.Text = .LoadString("F0089") 'Excluir
            IncluirOTMenuItem.Text = .LoadString("F0047") 'Incluir
            NovaOTMenuItem.Text = .LoadString("F1699") 'Nova O.T.
            SelOTMenuItem.Text = .LoadString("F1700") 'Selecionar O.T.
            AbrirOTMenuItem.Text = .LoadString("F0086") 'Abrir
            ExcluirOTMenuItem.Text = .LoadString("F0089") 'Excluir
            ImprimirOTMenuItem.Text = .LoadString("F0074") 'Imprimir
            CMOTIncluirOT.Text = .LoadString("F1699") 'Nova O.T.
            CMOTSelOT.Text = .LoadString("F1700") 'Selecionar O.T.
            IncluirMensagemMenuItem.Text = .LoadString("F0047") 'Incluir
            AbrirMensagemMenuItem.Text = .LoadString("F0086") 'Abrir
            ResponderMensagemMenuItem.Text = .LoadString("F2242") 'Responder
            ExcluirMensagemMenuItem.Text = .LoadString("F0089") 'Excluir
        End With

        ' The Atender button stays visible only when the parameters allow requests without a work
        ' order.
        If Not ParamPedido.PedidosSemOT Then Atender.Visible = False

        'Inicializar Lists
        'Lista de Documentos do Pedido
        With LVDocumentos 'fica no Pedido
            .Columns.Add(Funções.LoadString("F0659"), 680, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
        End With

        'Lista de Mão de obra (custos e valores)
        LVOrc1 = LVMaoObra 'criado para permitir formulários independentes usar as mesmas variáveis
        With LVMaoObra
            .Columns.Add(Funções.LoadString("F0273"), 310, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0286"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right) 'custo unitário
            .Columns.Add(Funções.LoadString("F2222"), 100, HorizontalAlignment.Right) 'preço unitário
            .Columns.Add(Funções.LoadString("F0054"), 100, HorizontalAlignment.Left)
            CSMaoObra.Data = False
            CSMaoObra.Numeric = False
            CSMaoObra.SortColumn = 0
            CSMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSMaoObra
            .Sort()
        End With

        'Lista dos Artigos / Consumos
        LVOrc2 = LVArtigos
        With LVArtigos
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'ref
            .Columns.Add(Funções.LoadString("F0137"), 170, HorizontalAlignment.Left) 'descrição
            .Columns.Add(Funções.LoadString("F0117"), 60, HorizontalAlignment.Right) 'qtd
            .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left) 'unid
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right) 'custo unitário
            .Columns.Add(Funções.LoadString("F2222"), 100, HorizontalAlignment.Right) 'preço unitário
            .Columns.Add(Funções.LoadString("F0054"), 100, HorizontalAlignment.Left) '% dto
            CSArtigos.Data = False
            CSArtigos.Numeric = False
            CSArtigos.SortColumn = 0
            CSArtigos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With

        'Lista dos outros custos
        LVOrc3 = LVOutros
        With LVOutros
            .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left) 'ref
            .Columns.Add(Funções.LoadString("F0013"), 100, HorizontalAlignment.Left) 'tipo
            .Columns.Add(Funções.LoadString("F0137"), 210, HorizontalAlignment.Left) 'descrição
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right) 'custo
            .Columns.Add(Funções.LoadString("F2222"), 100, HorizontalAlignment.Right) 'preço venda
            .Columns.Add(Funções.LoadString("F0054"), 100, HorizontalAlignment.Left) '% dto
            CSOutros.Data = False
            CSOutros.Numeric = False
            CSOutros.SortColumn = 0
            CSOutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOutros
            .Sort()
        End With

        'Lista de Documentos do Artigos
        With LVOrcDocumentos
            .Columns.Add(Funções.LoadString("F0659"), 680, HorizontalAlignment.Left)
            CSOrcDocumentos.Data = False
            CSOrcDocumentos.Numeric = False
            CSOrcDocumentos.SortColumn = 0
            CSOrcDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOrcDocumentos
            .Sort()
        End With
        ' The button for adding a budget document is switched on or off by whether the documents
        ' folder exists only when CopiarDocumentos is set; otherwise it keeps its designer state.
        If Ficheiros.CopiarDocumentos Then IncluirOrcDoc.Enabled = Directory.Exists(Ficheiros.PastaDocumentos)

        'Lista de O.T.
        LVOT1 = LVOT 'usadas nos formularios dos menus
        With LVOT
            .Columns.Add(Funções.LoadString("F0050"), 100, HorizontalAlignment.Left) 'Nro
            .Columns.Add(Funções.LoadString("F0137"), 160, HorizontalAlignment.Left) 'Texto
            .Columns.Add(Funções.LoadString("F0105"), 120, HorizontalAlignment.Left) 'Dossiê
            .Columns.Add(Funções.LoadString("F0095"), 90, HorizontalAlignment.Left) 'Estado
            .Columns.Add(Funções.LoadString("F0417"), 90, HorizontalAlignment.Left) 'Técnico
            .Columns.Add(Funções.LoadString("F0123"), 90, HorizontalAlignment.Left) 'Data Previsão
            .Columns.Add(Funções.LoadString("F0124"), 90, HorizontalAlignment.Left) 'Data Conclusão
            ' This sorter starts on column index 4, ascending, with Data set to True.
            CSOT.Data = True
            CSOT.Numeric = False
            CSOT.SortColumn = 4
            CSOT.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOT
            .Sort()
        End With

        'variável usada com ordenação de impressão de OT
        With OrdemImprimir
            .Tabela = "Calibra" 'nome tabela
            .Campo = "DatProClb"
            .Ordem = 1 'Crescent
        End With

        'Lista de Mensagens
        LVMsg = LVMensagens
        With LVMensagens
            .Columns.Add(Funções.LoadString("F0122"), 200, HorizontalAlignment.Left) 'funcionário
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left) 'Data
            .Columns.Add(Funções.LoadString("F2223"), 410, HorizontalAlignment.Left) 'Nro. DocumentoOrigem
            ' Messages sort on column 1, the date column, in descending order, with Data set to
            ' True.
            CSMensagens.Data = True
            CSMensagens.Numeric = False
            CSMensagens.SortColumn = 1
            CSMensagens.Order = SortOrder.Descending
            .ListViewItemSorter = CSMensagens
            .Sort()
        End With

        'Tooltips do Form
        With ToolTip
            .SetToolTip(IncluirPedDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirPedDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirPedDocumento, Funções.LoadString("F0089"))
            .SetToolTip(IncluirOrcMaoObra, Funções.LoadString("F0047"))
            .SetToolTip(AbrirOrcMaoObra, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirOrcMaoObra, Funções.LoadString("F0089"))
            .SetToolTip(IncluirOrcArtigo, Funções.LoadString("F0047"))
            .SetToolTip(AbrirOrcArtigo, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirOrcArtigo, Funções.LoadString("F0089"))
            .SetToolTip(IncluirOrcOutros, Funções.LoadString("F0047"))
            .SetToolTip(AbrirOrcOutros, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirOrcOutros, Funções.LoadString("F0089"))
            .SetToolTip(IncluirOrcDoc, Funções.LoadString("F0047"))
            .SetToolTip(AbrirOrcDoc, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirOrcDoc, Funções.LoadString("F0089"))
            .SetToolTip(IncluirOT, Funções.LoadString("F0047"))
            .SetToolTip(AbrirOT, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirOT, Funções.LoadString("F0089"))
            .SetToolTip(IncluirMensagem, Funções.LoadString("F0047"))
            .SetToolTip(AbrirMensagem, Funções.LoadString("F0086"))
            .SetToolTip(ResponderMensagem, Funções.LoadString("F2242"))
            .SetToolTip(ExcluirMensagem, Funções.LoadString("F0089"))
        End With

        ' AbrirPedido is called only after every list and control has been configured, because it
        ' fills them.
        AbrirPedido()

        ' Filling the form can raise change events that enable Aplicar, so it is switched off
        ' here. The form then opens with nothing pending.
        Aplicar.Enabled = False

    End Sub

    Private Sub AbrirMensagem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirMensagem.Click, AbrirMensagemMenuItem.Click
        AbrirMensagemPedido()
    End Sub

    Private Sub AbrirOrcArtigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOrcArtigo.Click
        AbrirOrcamentoArtigo()
    End Sub

    Private Sub AbrirOrcDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOrcDoc.Click
        AbrirOrcamentoDocumento()
    End Sub

    Private Sub AbrirOrcMaoObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOrcMaoObra.Click
        AbrirOrcamentoMaoObra()
    End Sub

    ''' <summary>
    ''' The single budget context menu serves four lists and acts on whichever one has focus. If
    ''' none of them is focused, nothing opens.
    ''' </summary>
    Private Sub AbrirOrcMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOrcMenuItem.Click
        If LVMaoObra.Focused Then AbrirOrcamentoMaoObra()
        If LVArtigos.Focused Then AbrirOrcamentoArtigo()
        If LVOutros.Focused Then AbrirOrcamentoOutros()
        If LVOrcDocumentos.Focused Then AbrirOrcamentoDocumento()
    End Sub

    Private Sub AbrirOrcOutros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOrcOutros.Click
        AbrirOrcamentoOutros()
    End Sub

    Private Sub AbrirOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOT.Click, AbrirOTMenuItem.Click
        AbrirOTPedido()
    End Sub

    Private Sub AbrirPedDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPedDocumento.Click, CMDocumentosAbrir.Click
        AbrirPedidoDocumento()
    End Sub

    'MAN003 "Alterar Pedido"
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' If GravarPedido fails, Aplicar stays enabled so the user can try to save again.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            If GravarPedido() Then
                Aplicar.Enabled = False
            End If
        End If

    End Sub

    Private Sub Aprovar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aprovar.Click

        ' The button has two roles. With the budget box checked, it records the "budgeted" step
        ' under MAN005: state tag "O", status index 1 and DatOrcPedido. Without it, it approves
        ' under MAN004: state tag "A", status index 2 and DatAprPedido. In both cases the current
        ' user is stored in AprovadoPor and Aplicar is enabled.
        If CBOrcamento.Checked Then
            'apenas para efeitos do tag do combobox (que seja óbvio que não foi aprovado, mas que o combobox foi alterado)
            'Apenas aceita aprovar/rejeitar, um pedido com estado orçamento
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                Estado.Tag = "O"
                TBEstadoPedido.SelectedIndex = 1
                VerificarEstadoPedido()
                LBAprovadoPor.Text = Funções.LoadString("F3604") & ":" 'Orçamentado por
                AprovadoPor.Tag = Principal.Utilizador.CodFuncionario
                AprovadoPor.Text = Principal.Utilizador.Texto
                DatOrcPedido = Now
                Aplicar.Enabled = True
            End If

        Else

            'Verificar se o Pedido já teve avaliação no SIGA 
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN004", True) Then
                ' vResultado stays False unless the lookup below finds an approval record, so on
                ' any engine other than "SQL" the approval goes ahead without a check.
                Dim vResultado As Boolean = False

                If Propriedades.MotorBD = "SQL" Then
                    ' The query first checks that the WaAprovacao table exists, so a database
                    ' without that table returns 0 instead of an error. CodPedido is passed
                    ' through FixString before it is placed inside the quoted literal.
                    Dim vSQL As String = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = 'dbo' AND TABLE_NAME = 'WaAprovacao') " _
                            & "(SELECT CASE WHEN EXISTS(SELECT * FROM dbo.WaAprovacao WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "') THEN CAST(1 AS BIT) ELSE CAST(0 AS BIT) END AS Aprova) " _
                            & "ELSE " _
                            & "SELECT CAST(0 AS BIT) AS Aprova"
                    Using vDataSet As DataSet = Funções.BDSelect(vSQL)
                        ' Any failure while reading or converting the Aprova column is swallowed,
                        ' which leaves vResultado False and lets the approval continue.
                        Try
                            If vDataSet.Tables.Count <> 0 AndAlso vDataSet.Tables(0).Rows.Count <> 0 Then
                                vResultado = CBool(vDataSet.Tables(0).Rows(0).Item("Aprova"))
                            End If
                        Catch ex As Exception
                        End Try
                        vDataSet.Clear()
                    End Using
                End If

                ' An existing approval record blocks the state change and shows a warning;
                ' otherwise the request is marked approved.
                If Not vResultado Then
                    Estado.Tag = "A"
                    TBEstadoPedido.SelectedIndex = 2
                    VerificarEstadoPedido()
                    LBAprovadoPor.Text = Funções.LoadString("F2467") & ":" 'Aprovado/Rejeitado por
                    AprovadoPor.Tag = Principal.Utilizador.CodFuncionario
                    AprovadoPor.Text = Principal.Utilizador.Texto
                    DatAprPedido = Now
                    Aplicar.Enabled = True
                Else
                    MsgBox(Funções.LoadString("F5106"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Não é possivel alterar o estado deste pedido. Já foi efetuada avaliação no SIGA
                End If

            End If
        End If

    End Sub

    Private Sub Atender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Atender.Click

        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            ' The confirmation defaults to No (DefaultButton2), so pressing Enter does not attend
            ' the request by accident.
            If (MsgBox(Funções.LoadString("F3621"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes) Then
                ' Attending sets state tag "T" and stamps both the attended time and the
                ' conclusion time. The displayed date uses Propriedades.DateFormat and the time
                ' uses the 24-hour "HH:mm" pattern, both taken from DataConcluPedido.
                Estado.Tag = "T"
                VerificarEstadoPedido()
                DatAtnPedido = Now
                DataConcluPedido = Now
                DataConclusao.Text = DataConcluPedido.ToString(Propriedades.DateFormat)
                HoraConclusao.Text = DataConcluPedido.ToString("HH:mm")
                Aplicar.Enabled = True
            End If
        End If

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        'se a nova OT criada não for gravada, apaga as ordens de trabalho criadas
        If ApagarOrdensTrabalho() Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = Windows.Forms.DialogResult.None
        End If

    End Sub

    ''' <summary>
    ''' After the lookup, focus goes to CodCausa, so its LostFocus handler later runs and reloads
    ''' the cause from the code.
    ''' </summary>
    Private Sub Causa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Causa.Click
        SeleccionarCausa()
        CodCausa.Focus()
    End Sub

    ''' <summary>
    ''' Both the index and text events enable Aplicar, so either choosing a list entry or typing in
    ''' the combo box marks the request as changed.
    ''' </summary>
    Private Sub CBCodUtilizador01_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCodUtilizador01.SelectedIndexChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBCodUtilizador01_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCodUtilizador01.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBObjectoIndisponivel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBObjectoIndisponivel.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Toggling the budget box also re-checks the request state, because the Aprovar button behaves
    ''' differently depending on this box.
    ''' </summary>
    Private Sub CBOrcamento_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBOrcamento.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True
            VerificarEstadoPedido()
        End If
    End Sub

    ''' <summary>
    ''' The button's Tag decides which lookup opens. With any other Tag no lookup runs, but focus
    ''' still moves to the code box.
    ''' </summary>
    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Switching the entity type through the split menu only changes the Tag; VerificarEntidade
    ''' applies the change to the form.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarEntidade()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarEntidade()
    End Sub

    ''' <summary>
    ''' One handler serves all four context menus, so the Static flag is shared between them. The
    ''' outer call shows the menu at the current mouse position, and the flag makes the nested
    ''' Opening raised by Show return at once instead of looping.
    ''' </summary>
    Private Sub CMMensagems_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMOT.Opening, CMOrcamento.Opening, CMMensagems.Opening, CMDocumentos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CType(sender, ContextMenuStrip).Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False
    End Sub

    'Tab Pedido - ManWin - menu de contexto
    'Adicionar uma nova ordem de trabalho
    'Nova ordem de trabalho dentro de Pedidos
    Private Sub CMOTIncluirOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NovaOTMenuItem.Click, CMOTIncluirOT.Click
        ' AndAlso means the MAN024 check runs only after MAN003 passes, so a user who lacks both
        ' gets only one refusal.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then
            NovaOT()
        End If
    End Sub

    Private Sub CMOTSelOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelOTMenuItem.Click, CMOTSelOT.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then SeleccionarOT()
    End Sub

    Private Sub CodCausa_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.GotFocus, CodSistema.GotFocus, CodObjecto.GotFocus, CodEspecialidade.GotFocus, CodCausa.GotFocus, CodSintoma.GotFocus, CodFMP.GotFocus
        ' Selecting all the text on focus lets a new code be typed straight over the old one.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCausa_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCausa.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarCausa()
    End Sub

    ''' <summary>
    ''' The Tag is kept in step with the typed code. Empty text clears it. A Tag that is no longer a
    ''' prefix of the text is replaced: with Tag "C01", the text "C01X" keeps "C01" but "D02" sets
    ''' it to "D02". An empty Tag takes the text. CarregarCausa then resolves whatever code is left.
    ''' </summary>
    Private Sub CodCausa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCausa.LostFocus
        If CodCausa.Text = "" Then
            CodCausa.Tag = ""
        ElseIf CodCausa.Tag <> "" Then
            If Not CodCausa.Text.StartsWith(CStr(CodCausa.Tag)) Then
                CodCausa.Tag = CodCausa.Text
            End If
        Else
            CodCausa.Tag = CodCausa.Text
        End If

        CarregarCausa()

    End Sub

    ''' <summary>
    ''' This handler is shared by the code boxes and, unlike the GotFocus handler, also covers
    ''' CodOrgao. While Alterar is True, any edit enables Aplicar, and the Tag is cleared once the
    ''' text stops starting with it. For example, Tag "AB" survives the text "ABC" but is cleared by
    ''' "XB". An empty Tag is never cleared because every string starts with "".
    ''' </summary>
    Private Sub CodCausa_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCenCusto.TextChanged, CodSistema.TextChanged, CodObjecto.TextChanged, CodEspecialidade.TextChanged, CodCausa.TextChanged, CodSintoma.TextChanged, CodFMP.TextChanged, CodOrgao.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            Dim vControl As TextBox = DirectCast(sender, TextBox)
            If vControl.Tag IsNot Nothing Then
                If Not vControl.Text.StartsWith(CStr(vControl.Tag)) Then
                    vControl.Tag = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the same lookup as the entity button, chosen by CenCusto.Tag, but unlike the button
    ''' it does not move focus.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

End Class
