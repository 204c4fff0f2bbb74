' Loads purchase orders from the database into the main list view and sets the default state of
' the print, selection, indicator and material-filter forms held by the main form.
' CarregarEncomendas runs one query built from the login filter plus a caller condition. It either
' rebuilds LVPrincipal from scratch or merges the result into the rows already shown. While it
' does so it keeps per-status counts in NroEncomendas and, in merge mode, extends the report
' condition CondImpEncomenda. CarregarFormularios only assigns option buttons, Tag strings, sizes
' and layout on forms that already exist, and runs no queries.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Resources
Imports Mww5G.Funções
Imports System.Windows.Forms
Imports System.Drawing
Imports ObsaRen
Imports ObsaRen.Encomendas

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two modes: with ApagarListagem True the list and counters start empty and every returned row
    ''' is added; with False existing rows stay, rows already shown are only reselected, and new
    ''' rows are added selected. Condicao is appended as raw text to whatever
    ''' FiltroLoginEncomendas(ApagarListagem) returns, so it must read as a continuation of that
    ''' filter.
    ''' </summary>
    Public Sub CarregarEncomendas(ByVal Condicao As String, ByVal ApagarListagem As Boolean)

        Dim LI As ListViewItem
        ' True means the row's code was found already in the list, so the row is not built or
        ' added again.
        Dim AdicionarItem As Boolean
        Dim DescrAux As String
        ' New items are gathered here and inserted with a single AddRange after the loop instead
        ' of one by one.
        Dim Lista As New List(Of ListViewItem)

        ' The wait cursor is put back to the default at the end of the method.
        Me.Cursor = Cursors.WaitCursor

        If ApagarListagem = True Then
            'se for para apagar limpa toda a listagem
            LVPrincipal.Items.Clear()
            ' Counters are reset only in clear mode; in merge mode the counts of the new rows are
            ' added on top of the previous totals.
            NroEncomendas = New EncomendasNumero
        Else
            'se não for para limpar faz uncheck aos items selecionados
            LVPrincipal.SelectedItems.Clear()
        End If

        'reset ao sorter actual
        LVPrincipal.ListViewItemSorter = Nothing

        'começa o update do form
        LVPrincipal.BeginUpdate()

        'mostra aspecto no status
        StatusItem.Text = ""
        ' Lets the cleared status text and the wait cursor paint before the query blocks the UI
        ' thread.
        Application.DoEvents()

        Using BD As DataSet = BDSelect(FiltroLoginEncomendas(ApagarListagem) & Condicao)
            ' With no table nothing is added, but the sort, status text, empty-list message and
            ' counter refresh below still run.
            If BD.Tables.Count <> 0 Then
                Try
                    ' Read once before the loop; it is the currency shown for rows with no
                    ' currency code of their own.
                    Dim UME As String = Propriedades.UnidadeMonetária
                    'mete todas as fichas contidas no dataset
                    For Each Coluna As DataRow In BD.Tables(0).Rows
                        ' A row lacking either key is skipped entirely: it is not shown, not
                        ' counted and not added to the report condition.
                        If Not Coluna.IsNull("UltRqcEnc") And Not Coluna.IsNull("CodRqcEnc") Then
                            ' This placeholder is always replaced, either by the item found in the
                            ' list or by the new item built below.
                            LI = New ListViewItem
                            AdicionarItem = False
                            ' The lookup compares CodRqcEnc with item text only, not subitems, and
                            ' is not a prefix search. The empty-list guard is needed because
                            ' FindItemWithText rejects a start index of 0 when the list has no
                            ' items.
                            If ApagarListagem = False Then
                                'só procura o item se não apagou
                                LI = If(LVPrincipal.Items.Count = 0, Nothing, LVPrincipal.FindItemWithText(Coluna("CodRqcEnc").ToString(), False, 0, False))
                                If LI IsNot Nothing Then
                                    'se existir coloca-a como selecionada
                                    LI.Selected = True
                                    LI.Focused = True
                                    ' An existing row keeps the columns and icon from its earlier
                                    ' load, is not counted again and adds nothing to
                                    ' CondImpEncomenda.
                                    AdicionarItem = True
                                End If
                            End If
                            ' Columns in order: code (item text, with UltRqcEnc in Tag),
                            ' description, supplier, status, date, currency, total value.
                            If AdicionarItem = False Then
                                'adiciona item
                                LI = New ListViewItem With {.Tag = Coluna("UltRqcEnc"), .Text = If(Not Coluna.IsNull("CodRqcEnc"), Coluna("CodRqcEnc"), "")}
                                LI.SubItems.Add(If(Not Coluna.IsNull("DscRqcEnc"), Coluna("DscRqcEnc"), ""))
                                ' Supplier column is "code - name", or just the code when the name
                                ' is null or empty; for code F01 and name ABC it shows "F01 -
                                ' ABC", and with no supplier code it is empty.
                                DescrAux = ""
                                If Not Coluna.IsNull("CodForNcd") Then
                                    If Coluna("CodForNcd") <> "" Then
                                        DescrAux = Coluna("CodForNcd") & If(Not Coluna.IsNull("NomFtsFcd") AndAlso Coluna("NomFtsFcd") <> "", " - " & Coluna("NomFtsFcd"), "")
                                    End If
                                End If
                                LI.SubItems.Add(DescrAux)
                                ' Status codes are compared case-insensitively. Each of the five
                                ' codes adds a localized label, keeps the raw code in that
                                ' subitem's Tag, picks an icon and increments its own counter in
                                ' NroEncomendas.
                                If Not Coluna.IsNull("StaRqcEnc") AndAlso Coluna("StaRqcEnc").ToString().ToUpper() = "DRF" Then
                                    LI.SubItems.Add(LoadString("F5125"))
                                    LI.SubItems(3).Tag = "DRF"
                                    LI.ImageIndex = 47
                                    With NroEncomendas
                                        .EmPreparacao += 1
                                    End With
                                ElseIf Not Coluna.IsNull("StaRqcEnc") AndAlso Coluna("StaRqcEnc").ToString().ToUpper() = "ENC" Then
                                    LI.SubItems.Add(LoadString("F2699"))
                                    LI.SubItems(3).Tag = "ENC"
                                    LI.ImageIndex = 37
                                    With NroEncomendas
                                        .Preparadas += 1
                                    End With
                                ElseIf Not Coluna.IsNull("StaRqcEnc") AndAlso Coluna("StaRqcEnc").ToString().ToUpper() = "EMI" Then
                                    LI.SubItems.Add(LoadString("F2700"))
                                    LI.SubItems(3).Tag = "EMI"
                                    ' Icon 50 when the order date is strictly before today, else
                                    ' 49: a date on day 10 gives day 11, so it shows 50 from day
                                    ' 11 on and 49 on day 10 itself. A null date always gives 49.
                                    LI.ImageIndex = If(Not Coluna.IsNull("DatNcdEnc") AndAlso CDate(Coluna("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 49)
                                    With NroEncomendas
                                        .Emitidas += 1
                                    End With
                                ElseIf Not Coluna.IsNull("StaRqcEnc") AndAlso Coluna("StaRqcEnc").ToString().ToUpper() = "PAR" Then
                                    LI.SubItems.Add(LoadString("F2701"))
                                    LI.SubItems(3).Tag = "PAR"
                                    ' Same date rule as for EMI, with 40 instead of 49 when the
                                    ' date is today or later or missing.
                                    LI.ImageIndex = If(Not Coluna.IsNull("DatNcdEnc") AndAlso CDate(Coluna("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 40)
                                    With NroEncomendas
                                        .RecParcial += 1
                                    End With
                                ElseIf Not Coluna.IsNull("StaRqcEnc") AndAlso Coluna("StaRqcEnc").ToString().ToUpper() = "REC" Then
                                    LI.SubItems.Add(LoadString("F2702"))
                                    LI.SubItems(3).Tag = "REC"
                                    LI.ImageIndex = 42
                                    With NroEncomendas
                                        .RecTotal += 1
                                    End With
                                End If
                                ' Date shown in the configured format, empty when null.
                                LI.SubItems.Add(If(Coluna.IsNull("DatNcdEnc"), "", CDate(Coluna("DatNcdEnc")).ToString(Propriedades.DateFormat)))
                                ' Falls back to the currency read before the loop when the row's
                                ' currency code is null or empty.
                                LI.SubItems.Add(If(Not Coluna.IsNull("CodMoeda_") AndAlso Coluna("CodMoeda_") <> "", Coluna("CodMoeda_"), UME))
                                ' The total is converted to Double before ToDecimal, so a
                                ' non-numeric value raises an error that the Catch below reports.
                                LI.SubItems.Add(If(Not Coluna.IsNull("VlrTotEnc"), CDbl(Coluna("VlrTotEnc")).ToDecimal(), ""))
                                ' An annulled order is greyed and gets icon 51, replacing the
                                ' status icon; its status counter has already been incremented
                                ' above.
                                If Not Coluna.IsNull("FlgAnulda") AndAlso CBool(Coluna("FlgAnulda")) Then
                                    LI.ForeColor = Drawing.Color.Gray
                                    LI.ImageIndex = 51
                                Else
                                    LI.ForeColor = System.Drawing.SystemColors.WindowText
                                End If
                                ' In clear mode new rows are only collected; selection is left
                                ' untouched.
                                If ApagarListagem Then
                                    Lista.Add(LI)
                                Else
                                    ' In merge mode new rows come in selected and focused next to
                                    ' the reselected existing ones, and their keys feed the report
                                    ' condition.
                                    LI.Selected = True
                                    LI.Focused = True
                                    Lista.Add(LI)
                                    ' The first key starts the text with AND and later keys join
                                    ' with OR, so keys 5 then 7 give "AND {ReqEnc.UltRqcEnc} = 5
                                    ' OR {ReqEnc.UltRqcEnc} = 7 ". This method never resets
                                    ' CondImpEncomenda, so keys from separate merge calls
                                    ' accumulate.
                                    CondImpEncomenda &= If(CondImpEncomenda = "", "AND ", "OR ") & "{ReqEnc.UltRqcEnc} = " & LI.Tag & " "
                                End If
                            End If
                        End If
                    Next
                    ' Reached only when the whole loop succeeds. If a row throws, the items
                    ' gathered so far are not inserted, although the counters already raised for
                    ' them stay.
                    If Lista.Count <> 0 Then
                        LVPrincipal.Items.AddRange(Lista.ToArray)
                    End If
                Catch ex As Exception
                    ' The exception message is shown in the modal error form and loading goes on
                    ' with the steps after the query.
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            ' Empties the dataset before Using disposes it.
            BD.Clear()
        End Using

        'mete os items na listview
        SaveListView()
        ' The sorter was removed before loading so inserts were not sorted one at a time.
        ' Reinstating it here and calling Sort orders all rows once, including the reselected
        ' ones.
        LVPrincipal.ListViewItemSorter = CSEncomendas
        LVPrincipal.Sort()

        ' Called while updates are still suspended, after sorting, so the list repaints once at
        ' EndUpdate.
        RedimListView(LVPrincipal)

        'acaba o update do form
        LVPrincipal.EndUpdate()
        If LVPrincipal.Items.Count <> 0 Then
            ' The count is the total number of rows in the list, not only those loaded by this
            ' call.
            StatusItem.Text = LVPrincipal.Items.Count & " " & LoadString("F2658")
            LBLVLimpar.Enabled = True
        Else
            StatusItem.Text = ""
            LBLVLimpar.Enabled = False
            ' Shown whenever the list ends up empty, in either mode.
            MsgBox(LoadString("F1090"), MsgBoxStyle.Information, LoadString("F0020"))

        End If
        ' Runs after every counter in NroEncomendas has been updated by this load.
        ActualizarNumeroEncomendas()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets startup defaults on the print, selection, indicator and material-filter forms. Tag
    ''' strings set here identify which listing or table each form works with, and several forms
    ''' share a Tag value. Sizes are set on each call, so calling this again undoes any resizing the
    ''' user did.
    ''' </summary>
    Sub CarregarFormularios()

        'impressões

        'formularios de impressao da equipa
        With ImpObjecto
            ' Each print form gets a default option pair and output to screen; option control
            ' names vary between forms (OpUm, Opção3, Opcao3, Opcao1).
            .OpUm.Checked = True
            .Opção3.Checked = True
            .ParaEcrã.Checked = True
        End With
        With ImpPlanoTrabalhos
            ' The current year is assigned as a number and converted to text by the implicit
            ' conversion.
            .Ano.Text = Now.Year
            .CBSistematico.Checked = True
            .OpPlanoTrabalhos.Checked = True
            .ParaEcra.Checked = True
        End With
        'de OT
        With ImpOT
            ' The four OT print forms differ only by Tag, which separates work orders, OT history,
            ' fleet and requests.
            .Tag = "Trabalhos"
            .OpUm.Checked = True
            .Opcao3.Checked = True
            .ParaEcrã.Checked = True
        End With
        With ImpOTHistOT
            .Tag = "HistOT"
            .OpUm.Checked = True
            .Opcao3.Checked = True
            .ParaEcrã.Checked = True
        End With
        With ImpOTParque
            .Tag = "Parque"
            .OpUm.Checked = True
            .Opcao3.Checked = True
            .ParaEcrã.Checked = True
        End With
        With ImpOTPed
            .Tag = "Pedidos"
            .OpUm.Checked = True
            .Opcao3.Checked = True
            .ParaEcrã.Checked = True
        End With

        ' The Tag values "Armazem" and "MestreArtigos" are also used by the two material filter
        ' forms set at the end of this method.
        With ImpArtigoArmazem
            .Tag = "Armazem"
            .OpUm.Checked = True
            .Opção3.Checked = True
            .ParaEcrã.Checked = True
        End With
        With ImpArtigoMestreArtigos
            .Tag = "MestreArtigos"
            .OpUm.Checked = True
            .Opção3.Checked = True
            .ParaEcrã.Checked = True
            ' Keeps the current width and sets only the height to 372.
            .Size = New Drawing.Size(.Width, 372)
        End With

        'economat
        With ImpEncomenda
            .OpUm.Checked = True
            .Opção3.Checked = True
            .ParaEcrã.Checked = True
        End With

        'custos
        With ImpDocCusto
            ' The Tag "DocumentosCusto" is also set on SelDocumentosCusto below.
            .Tag = "DocumentosCusto"
            .OpUm.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpItensCusto
            .Tag = "ItensCusto"
            .OpUm.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With
        ' The contracts print form gets no Tag.
        With ImpContratos
            .OpUm.Checked = True
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With

        'registos
        With ImpRegHOrg
            ' The record print forms set Opcao1 and screen output; only the return and entry forms
            ' further down also set OpUm.
            .Tag = "RegHOrg"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpRegMOrg
            .Tag = "RegMOrg"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpRegOOrg
            .Tag = "RegOOrg"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpRegAbastecimento
            .Tag = "RegAbastecimento"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpRegArtigo
            .Tag = "RegArtigo"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpRegHH
            .Tag = "RegHH"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpRegOutros
            .Tag = "RegOutros"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpDevArmazem
            .Tag = "DevArmazem"
            .OpUm.Checked = True
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpDevFornecedores
            .Tag = "DevFornecedores"
            .OpUm.Checked = True
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpEntArmazem
            .Tag = "EntradasArmazem"
            .OpUm.Checked = True
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpEntArmazemArtigo
            .Tag = "EntradasArmazemArtigo"
            .OpUm.Checked = True
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpSaidasArmazemAbastecimento
            .Tag = "SaidasArmazemAbastecimento"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpSaidasArmazemArtigo
            .Tag = "SaidasArmazemArtigo"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpInventarios
            .Tag = "Inventarios"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpTransferArmazem
            .Tag = "TransferenciasArmazem"
            .Opcao1.Checked = True
            .ParaEcra.Checked = True
        End With

        'análises
        With ImpGestEnergia
            ' The five analysis print forms get no Tag and share the Opcao1 plus Opcao3 defaults.
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpIndEconómico
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpIndOrganizacional
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpIndTécnico
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With
        With ImpIndPersonalizado
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With

        With IndRelTrabalhos
            .OpPed.Checked = True
            .ParaEcrã.Checked = True
        End With

        With IndDesProgramados
            .ParaEcra.Checked = True
        End With

        'formularios de selecção
        'Ao alterar NormaMateriais para ArtigosActuais
        'as selecções de NormaMateriais passaram a aparecer com a listagem no separador Artigos Actuais em vez de aparecerem no separador listagem
        SelArtigos.Tag = "NormaMateriais"
        ' Shares the Tag "NormaMateriais" with SelNormaMateriais, set further down.
        SelArtigos.Size = New Size(950, 620)
        SelArtigos.ArtigosTodos.Checked = True

        With SelArtigosArmazem
            .Tag = "ArtigosArmazem"
            .Size = New Size(950, 620)
            .ArtigosTodos.Checked = True
        End With
        With SelContratos
            .Tag = "Contratos"
            .Size = New Size(808, 384)
        End With
        With SelDocumentosCusto
            .Tag = "DocumentosCusto"
            .Size = New Size(950, 620)
        End With
        With SelDocumentosEntrada
            .Tag = "DocumentosEntrada"
            .Size = New Size(1000, 620)
        End With
        With SelFMP
            .Tag = "FMP"
        End With
        With SelFerramentas
            .Tag = "Ferramentas"
            .Size = New Size(950, 620)
        End With
        With SelFuncionarios
            .Tag = "Funcionarios"
            .Size = New Size(950, 620)
        End With
        With SelFuncionariosOT
            .Tag = "FuncionariosOT"
            .Size = New Size(950, 620)
        End With
        With SelPedidos
            .Tag = "Pedidos"
            .Size = New Size(888, 484)
        End With
        With SelPedidosCompra
            .Tag = "PedidosCompra"
            .Size = New Size(808, 384)
        End With
        With SelProjectos
            .Tag = "Projectos"
            .Size = New Size(908, 484)
            ' All three project type filters start checked, both as check boxes and as menu items.
            .TipoProjectoOTCriar.Checked = True
            .TipoProjectoOTGerir.Checked = True
            .TipoProjectoOTAgrupar.Checked = True
            .TipoProjectoOTCriarMenuItem.Checked = True
            .TipoProjectoOTGerirMenuItem.Checked = True
            .TipoProjectoOTAgruparMenuItem.Checked = True
        End With
        With SelTiposTrabalho
            .Tag = "OT"
            .Size = New Size(950, 620)
        End With
        With SelObjectos
            .Tag = "Objectos"
            .Size = New Size(950, 620)
        End With
        With SelOTProjecto
            .Tag = "OTProjecto"
            .Size = New Size(950, 620)
        End With

        With SelCentrosCusto
            .Tag = "CentrosCusto"
            ' Filtering on, multiple selection off; this form and SelCCustoIndicador keep their
            ' designer size.
            .Filtro = True
            .MultiCentrosCusto = False
        End With
        With SelCentrosCustoCaract
            .Tag = "CentrosCustoCaract"
            ' MinimumSize is set after Size here and before it elsewhere; each given size exceeds
            ' its minimum, so the order has no effect.
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelCCustoIndicador
            .Tag = "CCustoIndicador"
            .Filtro = True
            .MultiCentrosCusto = False
        End With
        With SelFornecedor
            .Tag = "Fornecedores"
            ' Only multiple selection is turned off; size and filter stay as designed.
            .MultiFornecedor = False
        End With
        With SelCliente
            .Tag = "Clientes"
            .MultiCliente = False
            ' Unlike the cost centre and system selectors, the client selector starts with
            ' filtering off.
            .Filtro = False
        End With

        With SelPessoal
            .Tag = "Pessoal"
            .Size = New Size(888, 440)
            .MinimumSize = New Size(660, 250)
        End With
        With SelSectores
            .Tag = "Sectores"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelSistemas
            .Tag = "OrgFunc"
            ' System selectors start filtered and single-select, like the cost centre ones.
            .Filtro = True
            .MultiSistemas = False
        End With
        With SelSistIndicador
            .Tag = "OrgFuncIndicador"
            .Filtro = True
            .MultiSistemas = False
        End With
        With SelEspecialidade
            .Tag = "OrgPessoal"
            .MinimumSize = New Size(300, 250)
            .Size = New Size(508, 384)
        End With
        With SelHorariosTrab
            .Tag = "HorTrab"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelFamílias
            .Tag = "Famílias"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelOrgãos
            .Tag = "Orgaos"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelTiposObjectos
            .Tag = "TiposObjectos"
            .Size = New Size(580, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelParamLeitura
            .Tag = "ParamLeitura"
            .Size = New Size(580, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelLocalizacoes
            .Tag = "Localizacoes"
            .MinimumSize = New Size(300, 250)
            .Size = New Size(508, 384)
        End With

        With SelBiblioPlanManut
            .Tag = "BiblioPlanManut"
            .Size = New Size(858, 440)
            .MinimumSize = New Size(660, 250)
        End With

        With SelTiposPreparacao
            .Tag = "TiposPreparacao"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelTiposTrabalhos
            .Tag = "TiposTrabalho"
            .MinimumSize = New Size(300, 250)
            .Size = New Size(508, 384)
        End With
        'O formulário SelTiposOT, apesar de ter o mesmo nome de SelTiposTrabalhos, destina-se a selecionar a pasta TiposOT
        'enquanto que o SelTiposTrabalhos destina-se a selecionar TiposTrabalhos apenas de OP,PAR,ELE,MET
        With SelTiposOT
            .Tag = "TiposOT"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelTiposProjecto
            .Tag = "TiposProjecto"
            .Size = New Size(620, 420)
            .MinimumSize = New Size(400, 250)
        End With

        With SelMotivosRepro
            .Tag = "MotivosRepro"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With
        With SelMotivosTrabPendente
            .Tag = "TrabPendente"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelNormaMateriais
            .Tag = "NormaMateriais"
            .MinimumSize = New Size(300, 250)
            .Size = New Size(508, 384)
        End With

        With SelArmazens
            .Tag = "Armazens"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelLotes
            .Tag = "Lotes"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelTiposEncomenda
            .Tag = "TiposEncomenda"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelLocaisEntrega
            .Tag = "LocaisEntrega"
            .Size = New Size(580, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelCondPagamento
            .Tag = "CondPagamento"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelNotasAdicionais
            .Tag = "NotasAdc"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelRubricas
            .Tag = "Rubricas"
            ' Both rubric selectors allow a single rubric only.
            .MultiRubricas = False
            .MinimumSize = New Size(300, 250)
            .Size = New Size(508, 384)
        End With

        With SelRubIndicador
            .Tag = "RubIndicador"
            .MultiRubricas = False
            .MinimumSize = New Size(300, 250)
            .Size = New Size(508, 384)
        End With

        With SelTiposDocumentos
            .Tag = "TiposDocumentos"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelMoedas
            .Tag = "Moedas"
            .Size = New Size(580, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelUndidadesReferência
            .Tag = "UndRef"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        With SelParamAuto
            .Tag = "ParamAuto"
            .Size = New Size(500, 460)
            .MinimumSize = New Size(400, 250)
        End With

        With SelUtilizadores
            .Tag = "Utilizadores"
            .Size = New Size(888, 440)
            .MinimumSize = New Size(660, 250)
        End With

        'form do objecto PontosLeituraObj
        With PontosLeituraObj
            ' The reading points form of the object is configured here together with the selection
            ' forms.
            .Tag = "PontosLeituraObj"
            .Size = New Size(500, 380)
            .MinimumSize = New Size(400, 250)
        End With

        'está nos indicadores
        With IndicadorGestEnergetica
            ' Each indicator form is marked only with its Tag.
            .Tag = "Energia"
        End With

        With IndicadorE
            .Tag = "IndE"
        End With

        With IndicadorT
            .Tag = "IndT"
        End With

        With IndicadorO
            .Tag = "IndO"
        End With

        With IndicadorP
            .Tag = "IndP"
        End With

        'formularios de selecção de materiais
        With FiltroMateriaisArmazem
            .Tag = "Armazem"
            ' Opens on the second tab of the materials tab control.
            .TBMateriais.SelectedIndex = 1
        End With

        With FiltroMateriaisMestreArtigos
            .Tag = "MestreArtigos"
            ' The master articles filter hides the location field and label and moves the unit
            ' label and field to X 445 and 448, keeping their vertical positions.
            .LBLocalizacao.Visible = False
            .Localizacao.Visible = False
            .LBUndArtigo.Location = New Drawing.Point(445, .LBUndArtigo.Location.Y)
            .UndArtigo.Location = New Drawing.Point(448, .UndArtigo.Location.Y)
            ' The description box is resized to 426 by 20.
            .DscArtigo.Size = New Drawing.Size(426, 20)
            ' The warehouse tab is removed before the selection, so index 1 refers to the second
            ' of the remaining tabs; at least two tabs must remain or setting the index throws.
            .TBMateriais.TabPages.RemoveByKey("TBArmazem")
            .TBMateriais.SelectedIndex = 1
        End With

    End Sub

End Class
