' Sets up the order registration form when it loads, and routes the form's open commands to the
' matching handler. The load handler first copies the order, file and language settings into form
' fields. It then fills every caption from localized strings, chooses between a combo box and a
' text box for each of the two configurable order codes, and builds the columns and sorters of
' each list view. It also loads the current user's permission lists. Finally it runs setup steps
' chosen by Me.Tag (open, open with an action, new, new from a purchase request, or repeat). The
' click handlers open the selected row, picking the ordered or received list from the order's
' state tag or from which list view has focus.
Imports System.ComponentModel
Imports Mww5G.struct

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"

#End Region

#Region "ControlarFormulário"
    ''' <summary>
    ''' The order of steps matters. The settings are copied first because the layout and captions
    ''' below read EncParam. The list views are built before any Tag branch runs LerEncomenda,
    ''' AbrirEncomenda or RepetirEncomenda. Each Tag check is a separate If that compares the whole
    ''' string, so only the block whose text matches exactly runs. A Tag that matches none leaves
    ''' the form with captions and empty lists only.
    ''' </summary>
    Private Sub RegEncomenda_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' EncParam must be assigned here, before the code-label, Emitir-caption and tooltip logic
        ' further down reads its flags.
        EncParam = Propriedades.EncomendaParam
        Ficheiros = Propriedades.Ficheiros
        Idioma = Propriedades.Idioma

        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Encomenda)
            Text = .LoadString("F2688")

            LBEstrutura.Text = .LoadString("F0199") + ":"
            LBDscTipoEncomenda.Text = .LoadString("F2663") + ":"
            LBDscEncomenda.Text = .LoadString("F0137") + ":"
            LBMoedaEnc.Text = .LoadString("F1808") + ":"

            TBIdentificacao.Text = .LoadString("F0291")
            Responsavel.Text = .LoadString("F0908")
            Fornecedor.Text = .LoadString("F0013")
            LocalEntrega.Text = .LoadString("F2703")
            CondPagamento.Text = .LoadString("F2704")
            Moeda.Text = .LoadString("F3437")

            LBDataEnc.Text = .LoadString("F0104") + ":"
            LBPrioridade.Text = .LoadString("F2705") + ":"
            LBDataEncNcs.Text = .LoadString("F2706") + ":"
            LBRefFornecedor.Text = .LoadString("F0113") + ":"
            LBCondEspeciais.Text = .LoadString("F2707") + ":"

            ' The label uses the configured code name when one is set, otherwise a generic
            ' localized word plus the number. For example, CodEnc01 = "Projeto" gives "Projeto:",
            ' and an empty CodEnc01 gives the F0711 text followed by " 01:".
            LBCodEnc01.Text = If(EncParam.CodEnc01 <> "", EncParam.CodEnc01 & ":", Funções.LoadString("F0711") & " 01:")
            ' A mandatory code is shown in bold brown, and an optional one in regular weight with
            ' the system text colour, so the user can see which fields must be filled.
            LBCodEnc01.Font = New Font(LBCodEnc01.Font.Name, LBCodEnc01.Font.Size, If(EncParam.CodEnc01Obrigatorio, FontStyle.Bold, FontStyle.Regular))
            LBCodEnc01.ForeColor = If(EncParam.CodEnc01Obrigatorio, Color.Brown, System.Drawing.SystemColors.ControlText)
            ' Only one control of the pair stays visible. When values aggregate, the combo box is
            ' used and filled by CarregarCodEncomenda01; otherwise the text box is used. Both
            ' branches place the visible control at (470,152) with size 337x21, so either choice
            ' occupies the same slot.
            If EncParam.CodEnc01AgregaValores Then
                TBCodEnc01.Visible = False
                CBCodEnc01.Location = New Point(470, 152)
                CBCodEnc01.Size = New Size(337, 21)
                CarregarCodEncomenda01()
            Else
                CBCodEnc01.Visible = False
                TBCodEnc01.Location = New Point(470, 152)
                TBCodEnc01.Size = New Size(337, 21)
            End If

            LBCodEnc02.Text = If(EncParam.CodEnc02 <> "", EncParam.CodEnc02 & ":", Funções.LoadString("F0711") & " 02:")
            LBCodEnc02.Font = New Font(LBCodEnc02.Font.Name, LBCodEnc02.Font.Size, If(EncParam.CodEnc02Obrigatorio, FontStyle.Bold, FontStyle.Regular))
            LBCodEnc02.ForeColor = If(EncParam.CodEnc02Obrigatorio, Color.Brown, System.Drawing.SystemColors.ControlText)
            ' This repeats the rule used for code 01, at y = 192, which is 40 pixels below the
            ' code 01 slot, and fills the combo box through CarregarCodEncomenda02.
            If EncParam.CodEnc02AgregaValores Then
                TBCodEnc02.Visible = False
                CBCodEnc02.Location = New Point(470, 192)
                CBCodEnc02.Size = New Size(337, 21)
                CarregarCodEncomenda02()
            Else
                CBCodEnc02.Visible = False
                TBCodEnc02.Location = New Point(470, 192)
                TBCodEnc02.Size = New Size(337, 21)
            End If

            LBObservacoes.Text = .LoadString("F0134") + ":"

            TBArtigos.Text = .LoadString("F0431")
            LBEncArtigo.Text = .LoadString("F2721") + ":"
            LBRecArtigo.Text = .LoadString("F2722") + ":"
            LBConsultaArt.Text = .LoadString("F0013") + ":"

            LBSubTotEncArtigo.Text = .LoadString("F2723") + ":"
            LBSubTotRecArtigo.Text = .LoadString("F2724") + ":"

            TBOutros.Text = .LoadString("F0674")
            LBEncOutros.Text = .LoadString("F2721") + ":"
            LBRecOutros.Text = .LoadString("F2722") + ":"
            LBConsultaOutros.Text = .LoadString("F0013") + ":"

            LBSubTotEncOutros.Text = .LoadString("F2723") + ":"
            LBSubTotRecOutros.Text = .LoadString("F2724") + ":"

            TBCustos.Text = .LoadString("F0577")
            LBCustos.Text = .LoadString("F2711") + ":"
            LBTotArtigos.Text = .LoadString("F2709") + ":"
            LBTotOutros.Text = .LoadString("F2710") + ":"
            LBTotCustos.Text = .LoadString("F2712") + ":"
            LBTotal.Text = .LoadString("F0672") + ":"

            TBConsultas.Text = .LoadString("F2713")
            SelFornecedor.Text = .LoadString("F2720")

            TBPedidos.Text = .LoadString("F3273")
            TBDocumentos.Text = .LoadString("F0224")

            TBNotasAdc.Text = .LoadString("F4251")

            ' The Emitir caption depends on PreparacaoAutomatica. Its tooltip further down uses
            ' the same flag, so the caption and the hint always refer to the same mode.
            Emitir.Text = .LoadString(If(EncParam.PreparacaoAutomatica, "F0975", "F5128"))
            Reverter.Text = .LoadString("F4066")
            Anular.Text = .LoadString("F4075")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            ' MenuItens
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            RemessaFinalMenuItem.Text = .LoadString("F2811")
            SubstituirArtigoMenuItem.Text = .LoadString("F4473")
            ImprimirMenuItem.Text = .LoadString("F0074")
            SelFornecedorMenuItem.Text = .LoadString("F2720")

            IncluirNotaAdcMenuItem.Text = .LoadString("F0047")
            ExcluirNotaAdcMenuItem.Text = .LoadString("F0089")
            VerNotaAdcMenuItem.Text = .LoadString("F4256")
            NotaAdcCimaMenuItem.Text = .LoadString("F2525")
            NotaAdcBaixoMenuItem.Text = .LoadString("F2526")
        End With

        ' The Add order fixes the index of each priority. SelectedIndex = 2 preselects the third
        ' entry (F1653) as the default, and any code that reads the priority by index depends on
        ' this order.
        With CBPrioridade
            .Items.Add(Funções.LoadString("F2522"))
            .Items.Add(Funções.LoadString("F2523"))
            .Items.Add(Funções.LoadString("F1653"))
            .Items.Add(Funções.LoadString("F2524"))
            .SelectedIndex = 2
        End With

        ' LV1 to LV7 keep references to the list views for use elsewhere in the class. Clear
        ' removes items and columns, so the columns are not duplicated. The order in which columns
        ' are added fixes which subitem index shows under which heading.
        LV1 = LVArtigosEnc
        With LVArtigosEnc
            .Clear()
            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0045"), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3944"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2725"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2726"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 45, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0118"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2715") & " %", 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2727"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2728"), 90, HorizontalAlignment.Right)

            ' The ordered-articles list sorts on column 0 in ascending order, with its sorter's
            ' Numeric flag on and Data flag off. The sorter is attached before Sort is called, so
            ' Sort applies these settings.
            CSArtigosEnc.Data = False
            CSArtigosEnc.Numeric = True
            CSArtigosEnc.Order = SortOrder.Ascending
            CSArtigosEnc.SortColumn = 0
            .ListViewItemSorter = CSArtigosEnc
            .Sort()
        End With

        ' The received-articles list sorts on column 0 with Data on and Numeric off, unlike the
        ' ordered list. RedimListView runs after the columns exist, so it works on the final
        ' column set.
        LV2 = LVArtigosRec
        With LVArtigosRec
            .Clear()
            .Columns.Add(Funções.LoadString("F0104"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0045"), 165, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 45, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0100"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1943"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 90, HorizontalAlignment.Left)
            CSArtigosRec.Data = True
            CSArtigosRec.Numeric = False
            CSArtigosRec.Order = SortOrder.Ascending
            CSArtigosRec.SortColumn = 0
            .ListViewItemSorter = CSArtigosRec
            .Sort()
            Funções.RedimListView(LVArtigosRec)
        End With

        ' The ordered-others list uses the same sorter settings as the ordered-articles list:
        ' column 0, Numeric on, Data off.
        LV3 = LVOutrosEnc
        With LVOutrosEnc
            .Clear()
            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 320, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3944"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2715") & " %", 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2727"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2728"), 90, HorizontalAlignment.Right)

            CSOutrosEnc.Data = False
            CSOutrosEnc.Numeric = True
            CSOutrosEnc.Order = SortOrder.Ascending
            CSOutrosEnc.SortColumn = 0
            .ListViewItemSorter = CSOutrosEnc
            .Sort()
        End With

        ' The received-others list sorts like the received-articles list (Data on, Numeric off)
        ' and is resized once its columns are added.
        LV4 = LVOutrosRec
        With LVOutrosRec
            .Columns.Add(Funções.LoadString("F0104"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 360, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0100"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0105"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 90, HorizontalAlignment.Left)
            CSOutrosRec.Data = True
            CSOutrosRec.Numeric = False
            CSOutrosRec.Order = SortOrder.Ascending
            CSOutrosRec.SortColumn = 0
            .ListViewItemSorter = CSOutrosRec
            .Sort()
            Funções.RedimListView(LVOutrosRec)
        End With

        LV5 = LVCustos
        With LVCustos
            .Clear()
            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 500, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 120, HorizontalAlignment.Right)
            ' The percentage column heading is a literal "%" and is not taken from the localized
            ' strings.
            .Columns.Add("%", 120, HorizontalAlignment.Right)
            CSCustos.Data = False
            CSCustos.Numeric = False
            CSCustos.Order = SortOrder.Ascending
            CSCustos.SortColumn = 0
            .ListViewItemSorter = CSCustos
            .Sort()
        End With

        LV6 = LVConsultas
        With LVConsultas
            .Clear()
            .Columns.Add(Funções.LoadString("F0013"), 430, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2709"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2710"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 120, HorizontalAlignment.Right)
            CSConsultas.Data = False
            CSConsultas.Numeric = False
            CSConsultas.Order = SortOrder.Ascending
            CSConsultas.SortColumn = 0
            .ListViewItemSorter = CSConsultas
            .Sort()
        End With

        ' Purchase requests are the only list here whose first sort is not on column 0. They sort
        ' on column 3 (the F3183 heading), with Data on.
        LV7 = LVPedidos
        With LVPedidos
            .Clear()
            .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 220, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1663"), 250, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 120, HorizontalAlignment.Left)
            CSPedidos.Data = True
            CSPedidos.Numeric = False
            CSPedidos.Order = SortOrder.Ascending
            CSPedidos.SortColumn = 3
            .ListViewItemSorter = CSPedidos
            .Sort()
        End With

        ' The documents list has a single 790-pixel column, and no LV field is assigned to it.
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 790, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.Order = SortOrder.Ascending
            CSDocumentos.SortColumn = 0
            .ListViewItemSorter = CSDocumentos
            .Sort()
        End With

        ' The folder check only runs when document copying is enabled. In that case, the
        ' include-document button is enabled only if PastaDocumentos exists at load time;
        ' otherwise its designer state is kept.
        If Ficheiros.CopiarDocumentos = True Then IncluirDocumento.Enabled = IO.Directory.Exists(Ficheiros.PastaDocumentos)

        With LVNotasAdc
            .Clear()
            .Columns.Add(Funções.LoadString("F0926"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1663"), 710, HorizontalAlignment.Left)
            CSNotasAdc.Data = False
            CSNotasAdc.Numeric = False
            CSNotasAdc.SortColumn = 0
            CSNotasAdc.Order = SortOrder.Ascending
            .ListViewItemSorter = CSNotasAdc
            .Sort()
            ' The notes tab's Tag holds the name of its list view.
            TBNotasAdc.Tag = .Name
        End With
        ' The second panel of the notes splitter starts collapsed, so only the notes list is
        ' visible at first.
        SCNotasAdc.Panel2Collapsed = True

        With ToolTip
            .SetToolTip(TipoEncomenda, Funções.LoadString("F2717"))
            .SetToolTip(Emitir, Funções.LoadString(If(EncParam.PreparacaoAutomatica, "F2716", "F5129")))
            .SetToolTip(Reverter, Funções.LoadString("F4067"))
            .SetToolTip(Anular, Funções.LoadString("F4070"))

            .SetToolTip(IncluirArtigo, Funções.LoadString("F0047"))
            .SetToolTip(IncluirConsulta, Funções.LoadString("F0047"))
            .SetToolTip(IncluirCusto, Funções.LoadString("F0047"))
            .SetToolTip(IncluirOutros, Funções.LoadString("F0047"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(IncluirNotaAdc, Funções.LoadString("F0047"))

            .SetToolTip(AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(AbrirCusto, Funções.LoadString("F0086"))
            .SetToolTip(AbrirOutros, Funções.LoadString("F0086"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))

            .SetToolTip(ExcluirArtigo, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirConsulta, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirCusto, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirOutros, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirNotaAdc, Funções.LoadString("F0089"))

            .SetToolTip(NotaAdcCima, Funções.LoadString("F2525"))
            .SetToolTip(NotaAdcBaixo, Funções.LoadString("F2526"))
            .SetToolTip(NotaAdcVer, Funções.LoadString("F4256"))

            .SetToolTip(ImprimirConsulta, Funções.LoadString("F0074"))
        End With

        ' The permission lists of Principal.Utilizador are appended to the form's collections once
        ' per load, before any Tag branch reads an order.
        UtilizadorArmazens.AddRange(Funções.CarregarUtilizadorArmazens(Principal.Utilizador))
        UtilizadorCentrosCusto.AddRange(Funções.CarregarUtilizadorCentrosCusto(Principal.Utilizador))
        UtilizadorClientes.AddRange(Funções.CarregarUtilizadorClientes(Principal.Utilizador))
        UtilizadorNormaMateriais.AddRange(Funções.CarregarUtilizadorNormaMateriais(Principal.Utilizador))
        UtilizadorSistemas.AddRange(Funções.CarregarUtilizadorSistemas(Principal.Utilizador))

        ' When an existing order is opened, its type and structure fields are locked. Aplicar
        ' starts disabled, and an edit is expected to enable it again.
        If Me.Tag = "AbrirEncomenda" Then
            CodTipoEncomenda.Enabled = False
            CodEstrutura.Enabled = False
            TipoEncomenda.Enabled = False
            AbrirEncomenda()
            Aplicar.Enabled = False
            ' The form is shown and pending messages are processed before the requested action
            ' runs, so the order is visible on screen. The action then waits 100 ms on the UI
            ' thread.
            Me.Show()
            System.Windows.Forms.Application.DoEvents()
            If Accao = "Emitir" Then
                System.Threading.Thread.Sleep(100)
                ' AndAlso stops at the first failure: VerificarEmissaoEncomenda runs only if
                ' ValidarDados passes, and EmitirEncomenda runs only if both return True. Any
                ' Accao value other than these three runs no action.
                If ValidarDados() AndAlso VerificarEmissaoEncomenda() Then EmitirEncomenda()
            ElseIf Accao = "Reverter" Then
                System.Threading.Thread.Sleep(100)
                ReverterEmissaoEncomenda()
            ElseIf Accao = "Anular" Then
                System.Threading.Thread.Sleep(100)
                AnularEncomenda()
            End If
        End If

        ' The statistics and purchase-request open modes lock the same fields as the plain open
        ' mode but run no follow-up action.
        If Me.Tag = "AbrirEncomendaEstatisticas" Then
            CodTipoEncomenda.Enabled = False
            CodEstrutura.Enabled = False
            TipoEncomenda.Enabled = False
            AbrirEncomendaEstatisticas()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirEncomendaPedCompra" Then
            CodTipoEncomenda.Enabled = False
            CodEstrutura.Enabled = False
            TipoEncomenda.Enabled = False
            AbrirEncomendaPedCompra()
            Aplicar.Enabled = False
        End If

        ' The form opens on one order without the navigation controls. After LerEncomenda it
        ' switches to tab 1 here, and to tab 2 in the following "Outro" variant.
        If Me.Tag = "AbrirEncomendaPedCompraArtigo" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodTipoEncomenda.Enabled = False
            CodEstrutura.Enabled = False
            TipoEncomenda.Enabled = False
            LerEncomenda()
            TBEncomenda.SelectedIndex = 1
            System.Windows.Forms.Application.DoEvents()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirEncomendaPedCompraOutro" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodTipoEncomenda.Enabled = False
            CodEstrutura.Enabled = False
            TipoEncomenda.Enabled = False
            LerEncomenda()
            TBEncomenda.SelectedIndex = 2
            System.Windows.Forms.Application.DoEvents()
            Aplicar.Enabled = False
        End If

        ' New order mode. If IncluirEncomenda returns False, DialogResult is set to Cancel, but
        ' the rest of this block still runs: the types load, the defaults are applied and the
        ' buttons are set.
        If Me.Tag = "IncluirEncomenda" Then
            Text = Funções.LoadString("F2718")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not IncluirEncomenda() Then DialogResult = System.Windows.Forms.DialogResult.Cancel
            CarregarTipoEncomenda()
            MoedaEnc.Text = UnidadeMonetária
            ' The current employee is preset as responsible, except for the code CYBEREN.
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                ' The employee code is placed in the Tag of CodResponsavel before
                ' CarregarResponsavel is called.
                CodResponsavel.Tag = Principal.Utilizador.CodFuncionario
                CarregarResponsavel()
            End If
            ' The supplier's internal code starts empty, so no supplier is linked to a new order.
            CodIntFornecedor = ""
            ' The last delivery location is preloaded only when the UltimoLocalEntrega parameter
            ' is set.
            If EncParam.UltimoLocalEntrega Then CarregarLocalEntregaUltimo()
            DscNotaAdc.Text = ""
            ' The note text starts empty and read-only until a note is chosen.
            DscNotaAdc.ReadOnly = True
            ' DataEnc gets today's date without the time, formatted with DateFormat.
            ' DataFunInserir keeps the full current timestamp.
            DataEnc.DateValue = Now.Date.ToString(DateFormat)
            DataFunInserir = Now
            ' Reverting and cancelling do not apply to an order that has not been saved yet.
            Reverter.Enabled = False
            Anular.Enabled = False
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirEncomendaPedCompra" Then
            Text = Funções.LoadString("F2718")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            LerEncomenda()
            ' The order data comes from LerEncomenda. The last delivery location fills in only
            ' when LerEncomenda left no location in the Tag and the parameter is on. Both
            ' conditions are evaluated because And does not short-circuit.
            If String.IsNullOrEmpty(CodLocalEntrega.Tag) And EncParam.UltimoLocalEntrega Then CarregarLocalEntregaUltimo()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirEncomendaPedCompraArtigo" Then
            Text = Funções.LoadString("F2718")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            LerEncomenda()
            If String.IsNullOrEmpty(CodLocalEntrega.Tag) And EncParam.UltimoLocalEntrega Then CarregarLocalEntregaUltimo()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirEncomendaPedCompraOutro" Then
            Text = Funções.LoadString("F2718")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            LerEncomenda()
            If String.IsNullOrEmpty(CodLocalEntrega.Tag) And EncParam.UltimoLocalEntrega Then CarregarLocalEntregaUltimo()
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If

        ' Repeat mode. RepetirEncomenda runs after IncluirEncomenda, and the order date is reset
        ' to today afterwards, so any date the repeated data brings in is replaced.
        If Me.Tag = "RepetirEncomenda" Then
            Text = Funções.LoadString("F2814")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not IncluirEncomenda() Then DialogResult = System.Windows.Forms.DialogResult.Cancel
            RepetirEncomenda()
            DataEnc.DateValue = Now.Date.ToString(DateFormat)
            DataFunInserir = Now
            Aplicar.Enabled = False
        End If

    End Sub

#End Region

#Region "Menu"
    Private Sub AbrirArtigo_Click(sender As Object, e As EventArgs) Handles AbrirArtigo.Click
        ' The states "DRF" and "ENC" open the selected ordered article. Any other state, including
        ' an empty tag, opens the selected received article.
        If EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC" Then AbrirArtigoEnc() Else AbrirArtigoRec()
    End Sub

    Private Sub AbrirCusto_Click(sender As Object, e As EventArgs) Handles AbrirCusto.Click
        AbrirCustoEnc()
    End Sub

    Private Sub AbrirDocumento_Click(sender As Object, e As EventArgs) Handles AbrirDocumento.Click
        AbrirRegDocumento()
    End Sub

    ''' <summary>
    ''' The open menu item acts on whichever list view has focus, checked in this order. If the
    ''' consultations list, the notes list, or no list has focus, nothing is opened.
    ''' </summary>
    Private Sub AbrirMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirMenuItem.Click
        If LVArtigosEnc.Focused Then
            AbrirArtigoEnc()
        ElseIf LVArtigosRec.Focused Then
            AbrirArtigoRec()
        ElseIf LVOutrosEnc.Focused Then
            AbrirOutroEnc()
        ElseIf LVOutrosRec.Focused Then
            AbrirOutroRec()
        ElseIf LVCustos.Focused Then
            AbrirCustoEnc()
        ElseIf LVPedidos.Focused Then
            AbrirPedidoCompra()
        ElseIf LVDocumentos.Focused Then
            AbrirRegDocumento()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same state rule as the article button: "DRF" or "ENC" opens the ordered line, and
    ''' any other state opens the received line.
    ''' </summary>
    Private Sub AbrirOutros_Click(sender As Object, e As EventArgs) Handles AbrirOutros.Click
        If EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC" Then AbrirOutroEnc() Else AbrirOutroRec()
    End Sub

    Private Sub AbrirPedido_Click(sender As Object, e As EventArgs) Handles AbrirPedido.Click
        AbrirPedidoCompra()
    End Sub


#End Region

End Class
