' Configures a print/convert options dialog when it loads: it passes the main product value to
' three helper objects, fills every caption from localized strings, and then rebuilds the layout
' for whichever listing the caller named in the form's Tag. The Tag cases fall into three shapes.
' Single-list cases hide all choices and show only a caption. Two-choice cases relabel the first
' two options. Grouped cases enlarge the form, show a third option with a grouping combo and move
' the lower controls down. The code also strips a marker from the shared Condição string.
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything here runs once per load and only sets controls. The Tag must already be set by
    ''' the caller, because it alone picks the layout branch below.
    ''' </summary>
    Private Sub Imprimir_Load(Sender As Object, e As EventArgs) Handles MyBase.Load
        ' Produto is copied to Funções, Indicadores and Propriedades before any LoadString call
        ' below, so every lookup in this handler runs after all three share the main form's
        ' product value.
        Funções.Produto = Principal.Produto
        Indicadores.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Each load starts with ParaEcrã checked, whatever was chosen the last time the form was
        ' shown.
        ParaEcrã.Checked = True

        ' All general captions come from LoadString keys rather than literals, so translation
        ' changes need no code edits here.
        With Funções
            Text = .LoadString("F0074") 'Imprimir/Converter
            Texto.text = .LoadString("F0071") 'Ordenação
            GBListagem.Text = .LoadString("F0072") 'Tipo
            ParaEcrã.Text = .LoadString("F0073") 'Ecrã

            ParaImpressora.Text = .LoadString("F0074") 'Imprimir/Converter
            OK.Text = .LoadString("F0075") 'Ok
            Cancelar.Text = .LoadString("F0076") 'Cancelar
        End With

        ' Every occurrence of the marker "///<-->///" is removed from Condição, and the cleaned
        ' string is stored back into the same field that other code reads. Replace is an instance
        ' call, so Condição must not be Nothing when the form loads, or this line throws before
        ' any layout work is done.
        Condição = Condição.Replace("///<-->///", "")

        ' Tag is an Object and is compared with string literals. A Tag that matches none of these
        ' cases skips the whole block and leaves the designer layout and default captions in
        ' place.
        Select Case Me.Tag
            ' Single-list shape, repeated by most cases below: the three options and CBAgrupado
            ' are hidden, and LB1 is moved to (18, 20) and given a caption. When adding a new list
            ' of this kind, copy all six lines, because a missed Visible = False leaves a stray
            ' designer option on screen.
            Case "AnaliseABCArtCustoUnitario"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                ' The caption joins two strings with " - ". The first key is shared by all four
                ' ABC analysis cases, and the second key tells them apart.
                Me.LB1.Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F0200") 'Análise ABC de Artigos por custo unitário
            Case "AnaliseABCArtValoresStock"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F2176") 'Análise ABC de Artigos por valores em stock
            Case "AnaliseABCObjAvarias"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F3833") 'Análise ABC de Objectos por número de avarias
            Case "AnaliseABCObjCustos"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F3834") 'Análise ABC de Objectos por custos totais
            Case "Armazens"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F1941") 'Armazéns
            Case "ArtigosAplicados"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0219") 'Artigos Aplicados em
            Case "ArtigosFornecedor"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                ' Same single-list shape as above. Only the caption key differs.
                Me.LB1.Text = Funções.LoadString("F2197")
            Case "ArtigosSubstitutos"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3159") 'Artigos
            ' Two-choice shape: GB1 and the first two options get new captions, while Opção3,
            ' CBAgrupado and LB1 are hidden. The form keeps its designer size because no third row
            ' is shown.
            Case "BiblioPlanManut"
                Me.GB1.Text = Funções.LoadString("F2561") 'Biblioteca do Plano de Manutenção 
                Me.Opção1.Text = Funções.LoadString("F0227") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F2563") 'Listagem do Plano de Manutenção
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            Case "Causas"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F1622") 'Tipos de Anomalias:
            ' Here LB1 is hidden before the options are relabelled. Statement order within these
            ' blocks does not matter, since each line sets a separate property.
            Case "CentrosCusto"
                Me.GB1.Text = Funções.LoadString("F0220") 'Centros de Custo
                Me.LB1.Visible = False
                Me.Opção1.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F0623") 'Listagem com Caracterização
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
            ' Both the group caption and the second option are built by joining two keys with " -
            ' ", so one base key serves both Centros de Custo cases.
            Case "CentrosCustoCaract"
                Me.GB1.Text = Funções.LoadString("F0220") & " - " & Funções.LoadString("F0623") 'Centros de Custo - Caracterização
                Me.LB1.Visible = False
                Me.Opção1.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F0623") & " - " & Funções.LoadString("F0141") 'Caracterização - Histórico
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
            ' Grouped shape, shared with ControloOrc, Fornecedores, HistUtilizacao,
            ' NormaMateriais, Pessoal, PontosLeitura and Utilizadores. The form height becomes
            ' 258, GB1 becomes 296 by 92 to hold a third row, and the controls below are pushed
            ' down.
            Case "Clientes"
                ' Only the height changes. Me.Width is passed back so the designer width is kept.
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F0221") 'Clientes
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F0078") 'Listagem de Fichas Completas
                Me.Opção2.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção3.Text = Funções.LoadString("F0082") & ":" 'Agrupado por
                ' Opção3 is placed at x = 18, the same left edge used for LB1 in the single-list
                ' cases.
                Me.Opção3.Location = New Point(18, 60)

                ' The combo is placed at x = 128, to the right of the "Agrupado por:" option, so
                ' the two read as one row.
                With Me.CBAgrupado
                    .Location = New Point(128, 58)
                    .Items.Add(Funções.LoadString("F0270")) 'Empresa
                    .Items.Add(Funções.LoadString("F0266")) 'Cidades
                    .Items.Add(Funções.LoadString("F0268")) 'Distritos
                    ' SelectedIndex can only be set after the items are added. Setting 0 on an
                    ' empty combo throws ArgumentOutOfRangeException, so keep this line last in
                    ' the With block.
                    .SelectedIndex = 0
                End With

                Me.LB1.Visible = False
                ' GBListagem moves to y = 108, which sits just under the taller GB1. Texto, OK and
                ' Cancelar all share y = 186, which fits inside the new form height of 258.
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            Case "FiltroCentrosCusto"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2390") 'Filtros de Centros de Custo:
            ' Grouped shape with two grouping entries instead of three. The grouping option's
            ' label uses its own key rather than the shared "Agrupado por" key.
            Case "ControloOrc"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F2484") 'Controlo Orçamental
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F2503") 'Listagem Resumo
                Me.Opção2.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção3.Text = Funções.LoadString("F2502") & ":" 'Agrupado por
                Me.Opção3.Location = New Point(18, 60)

                With Me.CBAgrupado
                    .Location = New Point(128, 58)
                    ' These two keys have no caption comments in the code. The combo's item order
                    ' (0 and 1) is the order in which they are added here.
                    .Items.Add(Funções.LoadString("F2621"))
                    .Items.Add(Funções.LoadString("F3001"))
                    .SelectedIndex = 0
                End With

                ' This is the only grouped case that checks an option at load, so the summary
                ' listing starts selected here. The other grouped cases keep whatever check state
                ' the designer set.
                Me.Opção1.Checked = True
                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            ' Single-list shape. The caption key for this case has no translation note in the
            ' code.
            Case "CondPagamento"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2661")
            Case "DocumentosArtigo"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0224") 'Documentos de :
            Case "DocumentosObjecto"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0224") 'Documentos de :
            Case "EncConsulta"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2834") 'Encomendas de Consulta
            ' Same single-list shape. The blank line inside the block has no effect.
            Case "Famílias"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False

                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0225") 'Famílias:
            ' Two-choice shape with LB1 hidden. The first option reuses the key from
            ' BiblioPlanManut, HorTrab, ParamLeitura and UndRef.
            Case "FMP"
                Me.GB1.Text = Funções.LoadString("F0226") 'Ficha de Material Polivalente
                Me.Opção1.Text = Funções.LoadString("F0227") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F0228") 'Com valores Materiais/Serviços
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            ' Grouped shape identical to Clientes, including the same three grouping keys and
            ' default index 0. Edits meant for both lists must be made in both blocks.
            Case "Fornecedores"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F0229") 'Fornecedores de Material e Serviço
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F0078") 'Listagem de Fichas Completas
                Me.Opção2.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção3.Text = Funções.LoadString("F0082") & ":" 'Agrupado por
                Me.Opção3.Location = New Point(18, 60)

                With Me.CBAgrupado
                    .Location = New Point(128, 58)
                    .Items.Add(Funções.LoadString("F0270")) 'Empresa
                    .Items.Add(Funções.LoadString("F0266")) 'Cidades
                    .Items.Add(Funções.LoadString("F0268")) 'Distritos
                    .SelectedIndex = 0
                End With

                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            Case "FornecedoresArtigo"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2182") 'Fornecedores do Artigo:
            Case "GuiasTransporte"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F4261") 'Guias de Transporte:
            ' Grouped shape with six grouping entries. Their index order, 0 to 5, follows the Add
            ' calls below.
            Case "HistUtilizacao"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F2277") 'Histórico de Utilização de Objectos/Artigos
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F0078") 'Listagem de Fichas Completas
                Me.Opção2.Text = Funções.LoadString("F0227") 'Listagem
                Me.Opção3.Text = Funções.LoadString("F0082") & ":" 'Agrupado por
                Me.Opção3.Location = New Point(18, 60)

                With Me.CBAgrupado
                    .Location = New Point(128, 58)
                    .Items.Add(Funções.LoadString("F0528")) 'Sistema de Manutenção:
                    .Items.Add(Funções.LoadString("F0141")) 'Histórico
                    .Items.Add(Funções.LoadString("F0053")) 'Localização
                    ' The fourth entry, index 3, depends on the product. When Principal.Produto is
                    ' "AWW" or "AWWE" it loads F0115, otherwise F0300. If() evaluates only the
                    ' chosen key.
                    .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300"))) 'Objecto/Artigo
                    .Items.Add(Funções.LoadString("F0162")) 'Categoria
                    .Items.Add(Funções.LoadString("F4092")) 'Localização
                    ' Index 0 selects the first entry added, the F0528 item.
                    .SelectedIndex = 0
                End With

                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            ' Two-choice shape with its own group caption key and the shared F0227 first option.
            Case "HorTrab"
                Me.GB1.Text = Funções.LoadString("F4486") 'Directório
                Me.Opção1.Text = Funções.LoadString("F0227") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F4498") 'Listagem com posição horários
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            ' Single-list shape that also sets a GB1 caption, which plain single-list cases leave
            ' as designed.
            Case "ObjectoInd"
                Me.GB1.Text = Funções.LoadString("F0951") 'Denominação Indicadores
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                ' The LB1 caption depends on the product. "AWW" or "AWWE" gives F0617, and any
                ' other product gives F0051. The same test appears in ObjectosAplicados,
                ' PontosLeitura, ObjectoFunc and ObjectoReq.
                Me.LB1.text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) 'Centros de Custo:
            Case "SistemaInd"
                Me.GB1.Text = Funções.LoadString("F0951") 'Denominação Indicadores
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0528") 'Sistemas de Manutenção:
            Case "LocaisEntrega"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2660")
            Case "Localizacoes"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F4089") 'Localizações
            Case "Moedas"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3434") 'Moedas:
            ' Two-choice shape. Opção1 uses key F2870 here instead of the F0079 or F0227 keys the
            ' other lists use.
            Case "ACorrectivas"
                Me.GB1.Text = Funções.LoadString("F2868") 'Ações Correctivas
                Me.Opção1.Text = Funções.LoadString("F2870") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F2877") 'Listagem com Histórico
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            Case "ArvFmea"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2869") 'FMEA
            Case "MotivosRepro"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2329") 'Motivos de Reprovação:
            Case "TrabPendente"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2330") 'Motivos de Trabalho Pendente:
            Case "MovArtigo"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2141") 'Movimentos de Artigos
            ' Uses the grouped-shape sizing, but Opção3 is a plain third option and the combo
            ' stays hidden. This gives three options with no grouping choice.
            Case "NormaMateriais"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F0232") 'Normas de Preparação de Materiais
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F0233") 'Listagem de Normas
                Me.Opção2.Text = Funções.LoadString("F0225") 'Famílias
                Me.Opção3.Text = Funções.LoadString("F0234") 'Normas
                Me.CBAgrupado.Visible = False
                ' Opção3 still has to be moved to y = 60 even with no combo, because the taller
                ' GB1 leaves that row free.
                Me.Opção3.Location = New Point(18, 60)
                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            Case "NotasAdc"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F4251")
            Case "ObjectosAplicados"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False

                Me.LB1.Location = New Point(18, 20)
                ' Product-dependent caption, like ObjectoInd, but with keys F1521 and F0185.
                Me.LB1.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1521", "F0185")) 'Centros de Custo de
            Case "OrcManut"
                Me.GB1.Text = Funções.LoadString("F2469") 'Orçamentos de Manutenção
                Me.Opção1.Text = Funções.LoadString("F0078") 'Listagem de Fichas Completas
                Me.Opção2.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            Case "OrgFunc"
                Me.GB1.Text = Funções.LoadString("F0235") 'Organização Funcional
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0236") 'Sistemas com: 
            Case "OrgPessoal"
                Me.GB1.Text = Funções.LoadString("F0237") 'Equipas
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0238") 'Profissionais com: 
            Case "OTFactura"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3423") 'Ordens de Trabalho para Facturar:
            ' Two-choice shape whose second option depends on TipoEntidade, which is set outside
            ' this handler.
            Case "Parametros"
                Me.GB1.Text = Funções.LoadString("F1223") 'Tabelas de Aplicação 
                Me.Opção1.Text = Funções.LoadString("F1409") 'Listagem
                ' When TipoEntidade is "M" or "T", Opção2 is hidden and only Opção1 stays visible.
                ' Any other value, including an empty one, relabels it with F1410.
                If TipoEntidade = "M" Or TipoEntidade = "T" Then
                    Me.Opção2.Visible = False
                Else
                    Me.Opção2.Text = Funções.LoadString("F1410") 'Físico
                End If
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            Case "ParamLeitura"
                Me.GB1.Text = Funções.LoadString("F2395") 'Parametros de Leitura
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0227") 'Listagem
            ' Grouped shape whose combo defaults to index 1, the second item, instead of index 0.
            Case "Pessoal"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F0239") 'Profissionais
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F0078") 'Listagem de Fichas Completas
                Me.Opção2.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção3.Text = Funções.LoadString("F0082") & ":" 'Agrupado por
                Me.Opção3.Location = New Point(18, 60)

                With Me.CBAgrupado
                    .Location = New Point(128, 58)
                    .Items.Add(Funções.LoadString("F0105")) 'Código
                    .Items.Add(Funções.LoadString("F0273")) 'Nome
                    .Items.Add(Funções.LoadString("F0054")) 'Equipa
                    ' Index 1 picks the F0273 entry, the second of the three items added above.
                    ' Changing the Add order changes which item starts selected.
                    .SelectedIndex = 1
                End With

                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            ' Grouped shape in which both the group and Opção1 use key F2396. The grouping option
            ' uses its own key, F2455.
            Case "PontosLeitura"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F2396") 'Pontos de Leitura
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F2396") 'Pontos de Leitura
                Me.Opção2.Text = Funções.LoadString("F2410") 'Leituras
                Me.Opção3.Text = Funções.LoadString("F2455") & ":" 'Agrupado por
                Me.Opção3.Location = New Point(18, 60)

                With Me.CBAgrupado
                    ' The combo is placed at x = 138, 10 pixels further right than the 128 used by
                    ' the other grouped cases.
                    .Location = New Point(138, 58)
                    .Items.Add(Funções.LoadString("F2293")) 'Tipo
                    ' The second grouping entry uses the same product test and keys as ObjectoInd.
                    .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) 'Centros de Custo
                    .Items.Add(Funções.LoadString("F1234")) 'Localização
                    .SelectedIndex = 0
                End With

                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            Case "RegAlteracoes"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F4300") 'Registo de Alterações
            Case "RegFuncionamento"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0241") 'Registo de Funcionamento dos Objectos
            Case "Rubricas"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0242") 'Rubricas
            Case "Sectores"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0243") 'Sectores
            Case "Sintomas"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F1630") 'Sintomas de Problemas
            Case "StockArmazens"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F1973") 'Stocks nos Armazéns
            Case "TrfPendentes"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2540") 'Transferências de Artigos Pendentes:
            Case "ObjectoFunc"
                ' The Func and Req cases come in pairs that share a GB1 key. The Objecto variant
                ' of each pair gets the product-dependent caption, and the Sistema variant gets
                ' F0528.
                Me.GB1.Text = Funções.LoadString("F1465") '--------Miscelânea--------
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Case "SistemaFunc"
                Me.GB1.Text = Funções.LoadString("F1465") '--------Miscelânea--------
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0528")
            Case "ObjectoReq"
                Me.GB1.Text = Funções.LoadString("F1466") '--------Requisições--------
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Case "SistemaReq"
                Me.GB1.Text = Funções.LoadString("F1466") '--------Requisições--------
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0528")
            Case "TiposDocumentos"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0244") 'Tipos de Documentos:
            Case "TiposEncomenda"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2659")
            Case "TiposOT"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3053")
            Case "TiposPreparacao"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2506")
            Case "TiposProjecto"
                Me.Opção1.visible = False
                Me.Opção2.visible = False
                Me.Opção3.visible = False
                Me.CBAgrupado.visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F3697")
            Case "TiposTrabalho"
                Me.GB1.Text = Funções.LoadString("F0245") 'Tipos de Trabalho Habituais
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0246") 'Tipos de Trabalho Habituais:
            Case "TiposObjectos"
                Me.GB1.Text = Funções.LoadString("F0247") 'Tipos de Objectos
                Me.Opção1.Text = Funções.LoadString("F0248") 'Listagem
                Me.Opção2.Text = Funções.LoadString("F0249") 'Listagem com distribuição de características
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Visible = False
            ' Single-list shape. It uses the same GB1 key as Parametros, but here every option is
            ' hidden.
            Case "UndRef"
                Me.GB1.Text = Funções.LoadString("F1223") 'Tabelas de Aplicação
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F0227") 'Listagem
            ' Same layout and items as Pessoal, including default index 1. The two blocks must be
            ' edited together to stay alike.
            Case "Utilizadores"
                Me.Size = New Size(Me.Width, 258)
                Me.GB1.Text = Funções.LoadString("F0250") 'Utilizadores
                Me.GB1.Size = New Size(296, 92)
                Me.Opção1.Text = Funções.LoadString("F0078") 'Listagem de Fichas Completas
                Me.Opção2.Text = Funções.LoadString("F0079") 'Listagem
                Me.Opção3.Text = Funções.LoadString("F0082") & ":" 'Agrupado por
                Me.Opção3.Location = New Point(18, 60)

                With Me.CBAgrupado
                    .Location = New Point(128, 58)
                    .Items.Add(Funções.LoadString("F0105")) 'Código
                    .Items.Add(Funções.LoadString("F0273")) 'Nome
                    .Items.Add(Funções.LoadString("F0054")) 'Equipa
                    .SelectedIndex = 1
                End With

                Me.LB1.Visible = False
                Me.GBListagem.Location = New Point(10, 108)
                Me.Texto.Location = New Point(10, 186)
                Me.OK.Location = New Point(150, 186)
                Me.Cancelar.Location = New Point(231, 186)
            ' Four stock-value tags end the Select. They all produce the same layout and the same
            ' F2176 caption, so this form does not tell them apart. Any difference between them
            ' comes from the caller reading the Tag.
            Case "ValStock"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2176") 'Valor de Stock:
            Case "ValStockData"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2176") 'Valor de Stock:
            Case "ValStockTodos"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                Me.LB1.Text = Funções.LoadString("F2176") 'Valor de Stock:
            Case "ValStockTodosData"
                Me.Opção1.Visible = False
                Me.Opção2.Visible = False
                Me.Opção3.Visible = False
                Me.CBAgrupado.Visible = False
                Me.LB1.Location = New Point(18, 20)
                ' The last stock-value variant. Since these four blocks are identical, a change to
                ' one usually has to be made in all four.
                Me.LB1.Text = Funções.LoadString("F2176") 'Valor de Stock:
        End Select
    End Sub

End Class
