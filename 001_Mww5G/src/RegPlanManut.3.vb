' Event handlers for a maintenance-plan form. On load, the handler reads settings into fields,
' sets localized captions, and builds five list views, each with its own sorter. It then sets up
' the screen from the Tag string: three read-only modes, an edit mode, a create mode and a repeat
' mode. The shared flags Alterar and RegBloqueado decide whether an edit re-enables Aplicar. The
' key handlers keep the type prefix in CodTipoObjecto, the five-digit CodEstrutura and the
' combined CodPlanManut text ("prefix-number") in step. Aplicar and Cancelar save, reset or delete
' the record according to the same Tag.
Imports ObsaRen
Imports System.ComponentModel
Imports System.IO

Partial Public Class RegPlanManut
    Inherits Form

#Region " Eventos "

    ''' <summary>
    ''' Runs once when the form loads, before the user can act. Settings are copied into form fields
    ''' first, then captions and lists are prepared, and only at the end does the Tag value pick
    ''' which of the six screen modes applies. A Tag matching none of these strings leaves every
    ''' control enabled and loads no record.
    ''' </summary>
    Private Sub RegPlanManut_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Ler propriedades de ficheiros
        Ficheiros = Propriedades.Ficheiros

        ' Ler propriedades de idioma
        Idioma = Propriedades.Idioma

        ' Propriedades para registar alterações
        RegAlteracoes = Propriedades.RegAlteracoes

        ' Carregar Labels e ToolTips
        With Funções

            ' Each caption comes from LoadString by key. Field labels get a trailing ":" and
            ' buttons, tabs and check boxes do not.
            Me.Text = .LoadString("F2554")
            LBEstrutura.Text = .LoadString("F0199") & ":"
            LBDscTipoObjecto.Text = .LoadString("F0551") & ":"
            LBCodPlanManut.Text = .LoadString("F0181") & ":"
            LBDscPlanManut.Text = .LoadString("F0137") & ":"
            LBTDM.Text = .LoadString("F0277") & ":"
            TipoPrep.Text = .LoadString("F2508")
            LBCriticidade.Text = .LoadString("F2521") & ":"
            CBTarefaPrevia.Text = .LoadString("F5083")
            CBTarefaFinal.Text = .LoadString("F5084")
            CBInactivo.Text = .LoadString("F0703")

            TabTarefas.Text = .LoadString("F0284")
            TabMaoObra.Text = .LoadString("F0044")
            LBCustoMaoObra.Text = .LoadString("F0127") & ":"
            LBCustoTotalMaoObra.Text = .LoadString("F0672") & ":"
            TabArtigos.Text = .LoadString("F0431")
            LBCustoArtigos.Text = .LoadString("F0673") & ":"
            LBCustoTotalArtigos.Text = .LoadString("F0672") & ":"
            TabOutros.Text = .LoadString("F0674")
            LBCustoOutros.Text = .LoadString("F0675") & ":"
            LBCustoTotalOutros.Text = .LoadString("F0672") & ":"
            TabFerramentas.Text = .LoadString("F2976")
            TabDocumentos.Text = .LoadString("F0224")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Ver.Text = .LoadString("F0508")

        End With

        ' Carregar combo
        With CBCriticidade
            ' The list is cleared before the four entries are added, so it never holds duplicate
            ' entries. SelectedIndex 2 makes the third entry the default for a new plan. Setting
            ' it raises SelectedIndexChanged, which only enables Aplicar when Alterar is set and
            ' the record is not locked.
            .Items.Clear()
            .Items.Add(Funções.LoadString("F2522"))
            .Items.Add(Funções.LoadString("F2523"))
            .Items.Add(Funções.LoadString("F1653"))
            .Items.Add(Funções.LoadString("F2524"))
            .SelectedIndex = 2
        End With

        ' Preparar listview de mão-de-obra.
        LV1 = LVMaoObra
        ' Clear removes both columns and items, so the columns are rebuilt from scratch. The list
        ' is sorted as text, not numbers or dates, on its first column in ascending order. LV1
        ' keeps a second reference to this same list.
        With LVMaoObra
            .Clear()
            .Columns.Add(Funções.LoadString("F0273"), 320, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0286"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSMaoObra.Data = False
            CSMaoObra.Numeric = False
            CSMaoObra.SortColumn = 0
            CSMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSMaoObra
            .Sort()
        End With

        ' Called after the columns exist, since it works on the list's column layout.
        Funções.RedimListView(LVMaoObra)

        ' Preparar listview de artigos
        LV2 = LVArtigos
        ' Same pattern as the labour list: a six-column layout, sorted as text on the first column
        ' through its own sorter CSArtigos, with LV2 pointing at it.
        With LVArtigos
            .Clear()
            .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 210, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSArtigos.Data = False
            CSArtigos.Numeric = False
            CSArtigos.SortColumn = 0
            CSArtigos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With

        Funções.RedimListView(LVArtigos)

        ' Preparar listview de outros
        LV3 = LVOutros
        ' Five columns with a text sort on the first one through CSOutros. LV3 refers to this
        ' list.
        With LVOutros
            .Clear()
            .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 230, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSOutros.Data = False
            CSOutros.Numeric = False
            CSOutros.SortColumn = 0
            CSOutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOutros
            .Sort()
        End With

        Funções.RedimListView(LVOutros)

        LV4 = LVFerramentas
        ' The tools list has only two columns and is referenced through LV4, sorted as text on its
        ' first column.
        With LVFerramentas
            .Clear()
            .Columns.Add(Funções.LoadString("F4216"), 430, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0192"), 100, HorizontalAlignment.Right)
            CSFerramentas.Data = False
            CSFerramentas.Numeric = False
            CSFerramentas.SortColumn = 0
            CSFerramentas.Order = SortOrder.Ascending
            .ListViewItemSorter = CSFerramentas
            .Sort()
        End With

        Funções.RedimListView(LVFerramentas)

        ' Preparar listview de documentos.
        LV5 = LVDocumentos
        ' The second column header joins two localized strings with " / ", since that column can
        ' show either kind of value. LV5 refers to this list.
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F1663"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0256") & " / " & Funções.LoadString("F5224"), 400, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
        End With

        Funções.RedimListView(LVDocumentos)

        ' Copiar documentos?
        If Ficheiros.CopiarDocumentos Then

            ' Está ligado à rede?
            IncluirDocumento.Enabled = Directory.Exists(Ficheiros.PastaDocumentos)

        End If

        ' ToolTips.
        With ToolTip
            ' The per-tab small buttons reuse the captions of the general Incluir, Abrir, Excluir
            ' and Ver buttons as tooltips. TipoObjecto gets its own text.
            .SetToolTip(TipoObjecto, Funções.LoadString("F0863"))
            .SetToolTip(IncluirMaoObra, Funções.LoadString("F0047"))
            .SetToolTip(IncluirArtigo, Funções.LoadString("F0047"))
            .SetToolTip(IncluirOutros, Funções.LoadString("F0047"))
            .SetToolTip(IncluirFerramenta, Funções.LoadString("F0047"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirMaoObra, Funções.LoadString("F0086"))
            .SetToolTip(AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(AbrirOutros, Funções.LoadString("F0086"))
            .SetToolTip(AbrirFerramenta, Funções.LoadString("F0086"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirMaoObra, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirArtigo, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirOutros, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirFerramenta, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
            .SetToolTip(VerDocumento, Funções.LoadString("F0508"))
        End With

        ' Carregar UtilizadorNormaMateriais
        UtilizadorNormaMateriais.AddRange(Funções.CarregarUtilizadorNormaMateriais(Utilizador))

        ' Preparar Ecrã.
        If Tag = "AbrirAccao" Then

            ' Desactivar controlos
            CodTipoObjecto.Enabled = False
            ' Read-only mode: key fields, criticality and the three check boxes are locked before
            ' AbrirAccao fills them.
            CodEstrutura.Enabled = False
            CodPlanManut.Enabled = False
            TipoObjecto.Enabled = False
            CBCriticidade.Enabled = False
            CBTarefaPrevia.Enabled = False
            CBTarefaFinal.Enabled = False
            CBInactivo.Enabled = False

            ' Preencher registo
            AbrirAccao()

            ' Activar lista de reg
            RegBloqueado = True

            ' Evitar alterações ao registo
            IncluirMaoObra.Enabled = False
            ' Every add and delete button is disabled and record navigation is hidden. This
            ' includes IncluirDocumento, which overrides the earlier document-folder check. OK and
            ' Aplicar are disabled last, so any Aplicar enabled by change events while the record
            ' was filled is switched off again.
            ExcluirMaoObra.Enabled = False
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirOutros.Enabled = False
            ExcluirOutros.Enabled = False
            IncluirFerramenta.Enabled = False
            ExcluirFerramenta.Enabled = False
            IncluirDocumento.Enabled = False
            ExcluirDocumento.Enabled = False
            Incluir.Enabled = False
            Excluir.Enabled = False
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            Aplicar.Enabled = False
            OK.Enabled = False

        End If

        ' Preparar Ecrã.
        If Tag = "AbrirFMP" Then

            ' Desactivar controlos
            CodTipoObjecto.Enabled = False
            ' Same read-only layout as the AbrirAccao branch, but the record is filled by
            ' AbrirFMP.
            CodEstrutura.Enabled = False
            CodPlanManut.Enabled = False
            TipoObjecto.Enabled = False
            CBCriticidade.Enabled = False
            CBTarefaPrevia.Enabled = False
            CBTarefaFinal.Enabled = False
            CBInactivo.Enabled = False

            ' Preencher registo
            AbrirFMP()

            ' Activar lista de reg
            RegBloqueado = True

            ' Evitar alterações ao registo
            IncluirMaoObra.Enabled = False
            ExcluirMaoObra.Enabled = False
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirOutros.Enabled = False
            ExcluirOutros.Enabled = False
            IncluirFerramenta.Enabled = False
            ExcluirFerramenta.Enabled = False
            IncluirDocumento.Enabled = False
            ExcluirDocumento.Enabled = False
            Incluir.Enabled = False
            Excluir.Enabled = False
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            Aplicar.Enabled = False
            OK.Enabled = False

        End If

        ' Preparar Ecrã.
        If Tag = "AbrirOT" Then

            ' Desactivar controlos
            CodTipoObjecto.Enabled = False
            ' Same read-only layout again, except the plan is loaded through LerPlanManut rather
            ' than an Abrir routine.
            CodEstrutura.Enabled = False
            CodPlanManut.Enabled = False
            TipoObjecto.Enabled = False
            CBCriticidade.Enabled = False
            CBTarefaPrevia.Enabled = False
            CBTarefaFinal.Enabled = False
            CBInactivo.Enabled = False

            ' Ler Plano de Manutenção
            LerPlanManut()

            ' Activar lista de reg
            RegBloqueado = True

            ' Evitar alterações ao registo
            IncluirMaoObra.Enabled = False
            ExcluirMaoObra.Enabled = False
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirOutros.Enabled = False
            ExcluirOutros.Enabled = False
            IncluirFerramenta.Enabled = False
            ExcluirFerramenta.Enabled = False
            IncluirDocumento.Enabled = False
            ExcluirDocumento.Enabled = False
            Incluir.Enabled = False
            Excluir.Enabled = False
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            Aplicar.Enabled = False
            OK.Enabled = False

        End If

        ' Preparar Ecrã.
        If Tag = "AbrirPlanManut" Then

            ' Desactivar controlos
            CodTipoObjecto.Enabled = False
            ' Edit mode: only the identifying code fields are locked. Criticality, the check boxes
            ' and all the lists stay editable.
            CodEstrutura.Enabled = False
            CodPlanManut.Enabled = False
            TipoObjecto.Enabled = False

            ' Abrir plano de manutenção
            AbrirPlanManut()

            ' Activar lista de reg
            RegBloqueado = False

            ' Disabled after the record is filled, so a freshly opened plan counts as unchanged
            ' until the user edits something.
            Aplicar.Enabled = False

        End If

        ' Preparar Ecrã.
        If Tag = "IncluirPlanManut" Then

            ' Create mode uses its own window title. Navigation is hidden because only the new
            ' record is shown.
            Text = Funções.LoadString("F2555")

            ' Desactivar botões
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Incluir registo
            If Not IncluirPlanManut() Then DialogResult = DialogResult.Cancel

            ' Inicializar custos
            TDM.Text = MyExtensions.ToDecimal(0)
            Tarefas.Text = Chr(31)
            CalcularCustoMaoObra()
            CalcularCustoArtigos()
            CalcularCustoOutros()

            ' Activar lista de reg
            RegBloqueado = False

            Aplicar.Enabled = False

        End If

        ' Repetir Plano de Manutenção
        If Tag = "RepetirPlanManut" Then

            ' Repeat mode shows an existing plan first and then calls RepetirPlanManut on it, so
            ' the form starts from that plan's data.
            Text = Funções.LoadString("F2556")

            ' Desactivar botões
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Mostrar os dados do Plano de Manutenção
            AbrirPlanManut()

            ' Repetir Plano de Manutenção
            RepetirPlanManut()

            ' When a type-object prefix is still held in the Tag, the type is reloaded. Otherwise
            ' focus goes straight to the plan code so the user can type one.
            If CodTipoObjecto.Tag <> "" Then

                ' Carregar Tipo de Objecto
                CarregarTipoObjecto()

            Else

                ActiveControl = CodPlanManut

            End If

            RegBloqueado = False

            Aplicar.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' The general Abrir button acts on the selected tab. Indexes 1 to 5 map to labour, articles,
    ''' others, tools and documents. Index 0 or any other value does nothing.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Abrir.Click

        If TB1.SelectedIndex = 1 Then
            AbrirRegMaoObra()
        ElseIf TB1.SelectedIndex = 2 Then
            AbrirRegArtigo()
        ElseIf TB1.SelectedIndex = 3 Then
            AbrirRegOutro()
        ElseIf TB1.SelectedIndex = 4 Then
            AbrirRegFerramenta()
        ElseIf TB1.SelectedIndex = 5 Then
            AbrirRegDocumento()
        End If

    End Sub

    ''' <summary>
    ''' Each per-tab open button calls the same routine the general Abrir button uses for that tab.
    ''' </summary>
    Private Sub AbrirArtigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirArtigo.Click

        AbrirRegArtigo()

    End Sub

    Private Sub AbrirDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirDocumento.Click

        AbrirRegDocumento()

    End Sub

    Private Sub AbrirFerramenta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirFerramenta.Click

        AbrirRegFerramenta()

    End Sub

    Private Sub AbrirMaoObra_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirMaoObra.Click

        AbrirRegMaoObra()

    End Sub

    Private Sub AbrirOutros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirOutros.Click

        AbrirRegOutro()

    End Sub

    ''' <summary>
    ''' Three independent checks on Tag; at most one can match. AndAlso short-circuits, so
    ''' GravarPlanManut runs only after the "WIZ304" access check passes, and Aplicar is disabled
    ''' only when the save succeeds. The cursor is restored at the end only if nothing throws.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Aplicar.Click

        Cursor = Cursors.WaitCursor

        ' Utilizador tem acesso a esta funcionalidade?
        If Tag = "AbrirPlanManut" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) AndAlso GravarPlanManut() Then
            ' After a successful save the record counts as unchanged again until the next edit.
            Aplicar.Enabled = False
        End If

        ' Utilizador tem acesso a esta funcionalidade?
        If Tag = "IncluirPlanManut" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) AndAlso GravarPlanManut() Then

            ' Decrementar Alterar
            Alterar = False

            ' Limpar Ecrã
            CodTipoObjecto.Tag = ""
            ' The Tag is emptied before CarregarTipoObjecto is called, so the type is loaded for
            ' an empty prefix. Alterar is already False here, so the TextChanged handlers neither
            ' enable Aplicar nor rebuild CodPlanManut while the fields are cleared.
            CarregarTipoObjecto()
            CodEstrutura.Text = ""
            CodPlanManut.Text = ""
            DscPlanManut.Text = ""

            ' Limpar custos
            TDM.Text = MyExtensions.ToDecimal(0)
            ' Same starting values as a new plan gets on load: zero TDM and a single Chr(31) in
            ' Tarefas. Lists are emptied before the costs are recalculated, so the totals drop to
            ' their empty-list values.
            Tarefas.Text = Chr(31)
            LVMaoObra.Items.Clear()
            LVArtigos.Items.Clear()
            LVOutros.Items.Clear()
            CalcularCustoMaoObra()
            CalcularCustoArtigos()
            CalcularCustoOutros()

            LVFerramentas.Items.Clear()
            LVDocumentos.Items.Clear()
            ' Documentos is cleared together with the document list, so list and collection stay
            ' consistent for the next plan.
            Documentos.Clear()

            ' Inicializar variáveis
            DscParam = New DscIdioma
            ' Fresh DscIdioma objects, so the next plan does not reuse the previous plan's
            ' description objects.
            DscTarefa = New DscIdioma

            ' Incluir novo registo
            If Not IncluirPlanManut() Then DialogResult = DialogResult.Cancel

            ' A new record is created immediately, keeping the form open for another plan. Aplicar
            ' is switched off before Alterar is turned back on, so the reset itself never counts
            ' as an edit.
            Aplicar.Enabled = False

            ' Incrementar Alterar
            Alterar = True

        End If

        ' Utilizador tem acesso a esta funcionalidade?
        If Tag = "RepetirPlanManut" AndAlso Funções.VerificarAcesso(Utilizador, "WIZ304", True) AndAlso GravarPlanManut() Then

            ' Gravar o registo com novo IDPlano
            RepetirPlanManut()

            ' Gravado
            If CodPlan = -1 Then DialogResult = DialogResult.Cancel

            ' After saving, RepetirPlanManut prepares the next copy. CodPlan = -1 after that call
            ' closes the form with Cancel. Otherwise the type is reloaded when a prefix remains,
            ' ready for another repetition.
            If CodTipoObjecto.Tag <> "" Then CarregarTipoObjecto()

            Aplicar.Enabled = False

        End If

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' In edit mode cancelling just closes the form. In create and repeat modes a record already
    ''' exists from when the form opened, so it is deleted first. If ApagarPlanManut fails,
    ''' DialogResult None keeps the form open. The read-only modes set no result here.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click

        If Tag = "AbrirPlanManut" Then

            DialogResult = DialogResult.Cancel

        End If

        ' Cancelar inclusão
        If Tag = "IncluirPlanManut" Then

            ' Eliminar registo
            If ApagarPlanManut() Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If

        End If

        ' Cancelar repetição
        If Tag = "RepetirPlanManut" Then

            ' Eliminar registo
            If ApagarPlanManut() Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If

        End If

    End Sub

    Private Sub CBCriticidade_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBCriticidade.SelectedIndexChanged

        ' Changes count only when Alterar is on and the record is not locked. In the three
        ' read-only modes RegBloqueado is True, so Aplicar stays off.
        If Alterar And Not RegBloqueado Then Aplicar.Enabled = True

    End Sub

    Private Sub CBInactivo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBInactivo.CheckedChanged, CBTarefaPrevia.CheckedChanged, CBTarefaFinal.CheckedChanged

        ' One handler serves the Inactive, previous-task and final-task check boxes with the same
        ' rule as the criticality combo.
        If Alterar And Not RegBloqueado Then Aplicar.Enabled = True

    End Sub

    ''' <summary>
    ''' Each typed character is passed through ValidarNumeroInteiro and replaced by its result
    ''' before the text box sees it.
    ''' </summary>
    Private Sub CodEstrutura_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodEstrutura.KeyPress

        ' Validar entrada de dados
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)

    End Sub

    Private Sub CodEstrutura_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodEstrutura.LostFocus

        ' Colocar zeros: 1 -> 00001
        If IsNumeric(CodEstrutura.Text) Then

            ' Pads to at least five digits: "12" becomes "00012". A longer number such as "123456"
            ' keeps all its digits.
            CodEstrutura.Text = CInt(CodEstrutura.Text).ToString("00000")

        End If

    End Sub

    ''' <summary>
    ''' Acts only while the box has focus, so values set from code do not rebuild the plan code.
    ''' With Tag "AB" and text "00012" the plan code becomes "AB-00012". With an empty Tag it is
    ''' just "00012".
    ''' </summary>
    Private Sub CodEstrutura_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodEstrutura.TextChanged

        ' Modificar CodTipoObjecto?
        If Alterar And CodEstrutura.Focused Then

            If Not RegBloqueado Then Aplicar.Enabled = True

            CodPlanManut.Text = If(CodTipoObjecto.Tag <> "", CodTipoObjecto.Tag & "-" & CodEstrutura.Text, CodEstrutura.Text)

        End If

    End Sub

    Private Sub CodPlanManut_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodPlanManut.KeyDown

        ' Delete does not produce a KeyPress, so it is caught here instead. It is marked handled
        ' whenever a type prefix exists, wherever the caret is.
        If e.KeyCode = Keys.Delete And RegTipoObjecto.CodTipoObjecto <> "" Then e.Handled = True

    End Sub

    Private Sub CodPlanManut_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodPlanManut.KeyPress

        If RegTipoObjecto.CodTipoObjecto <> "" Then

            ' Prefix length plus one for the dash. Prefix "AB" gives 3, so the first editable
            ' position is index 3, just after "AB-".
            Dim TCodObjecto = RegTipoObjecto.CodTipoObjecto.Length + 1

            ' Evitar alteração ao tipo de objecto
            If CodPlanManut.SelectionStart < TCodObjecto Then
                ' A caret inside the prefix drops the key. A backspace right after the dash is
                ' also dropped, since it would erase the dash.
                e.KeyChar = ChrW(0)
            ElseIf CodPlanManut.SelectionStart = TCodObjecto And e.KeyChar = ChrW(8) Then
                e.KeyChar = ChrW(0)
            End If

            ' Once the prefix is present, characters other than backspace are filtered as
            ' integers. Only five may follow the dash: with prefix "AB" a key is refused once the
            ' text reaches 8 characters, as in "AB-00012".
            If CodPlanManut.Text.Length >= TCodObjecto And e.KeyChar <> ChrW(8) Then
                e.KeyChar = If(CodPlanManut.Text.Length < TCodObjecto + 5, Funções.ValidarNumeroInteiro(e.KeyChar), "")
            End If

        End If

    End Sub

    ''' <summary>
    ''' On leaving the box, the number part is padded and the plan code rebuilt. "AB-12" gives
    ''' CodEstrutura "12", padded to "00012", and the plan code becomes "AB-00012". The prefix here
    ''' comes from RegTipoObjecto, whereas CodEstrutura_TextChanged uses CodTipoObjecto.Tag.
    ''' </summary>
    Private Sub CodPlanManut_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodPlanManut.LostFocus

        If RegTipoObjecto.CodTipoObjecto <> "" Then

            ' Colocar zeros: 1 -> 00001
            If IsNumeric(CodEstrutura.Text) Then
                CodEstrutura.Text = CInt(CodEstrutura.Text).ToString("00000")
            End If

            CodPlanManut.Text = RegTipoObjecto.CodTipoObjecto & "-" & CodEstrutura.Text

        End If

    End Sub

    Private Sub CodPlanManut_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodPlanManut.TextChanged

        ' Only user edits on an unlocked record enable Aplicar and push the number part back into
        ' CodEstrutura.
        If Alterar And Not RegBloqueado Then

            Aplicar.Enabled = True

            If RegTipoObjecto.CodTipoObjecto <> "" Then
                ' CodEstrutura becomes the part after the prefix and dash: "AB-00012" gives
                ' "00012". A text no longer than the prefix (a cut or paste) gives "".
                CodEstrutura.Text = If(CodPlanManut.Text.Length > RegTipoObjecto.CodTipoObjecto.Length, CodPlanManut.Text.Substring(RegTipoObjecto.CodTipoObjecto.Length + 1), "")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shared GotFocus handler for six text boxes. Selecting all the text lets a new value replace
    ''' the old one when typing starts. The cast assumes every sender is a TextBox.
    ''' </summary>
    Private Sub CodTipoObjecto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodPlanManut.GotFocus, DscPlanManut.GotFocus, CodEstrutura.GotFocus, CodTipoObjecto.GotFocus, TDM.GotFocus, CodTipoPrep.GotFocus

        ' Seleccionar tudo quando tem o focus
        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodTipoObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoObjecto.KeyDown

        ' F4 opens the selection routine as an alternative to typing the code.
        If e.KeyCode = Keys.F4 Then SeleccionarTipoObjecto()

    End Sub

    Private Sub CodTipoObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoObjecto.LostFocus

        ' An empty box clears the Tag. If the text still starts with the current Tag, the Tag is
        ' kept: Tag "AB" with text "ABC" stays "AB". Otherwise the typed text becomes the new Tag
        ' before the type is loaded.
        If CodTipoObjecto.Text = "" Then
            CodTipoObjecto.Tag = ""
        ElseIf CodTipoObjecto.Tag <> "" Then
            If Not CodTipoObjecto.Text.StartsWith(CodTipoObjecto.Tag) Then CodTipoObjecto.Tag = CodTipoObjecto.Text
        Else
            CodTipoObjecto.Tag = CodTipoObjecto.Text
        End If

        ' Carregar Tipo de Objecto
        CarregarTipoObjecto()

    End Sub

    Private Sub CodTipoObjecto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoObjecto.TextChanged, CodTipoPrep.TextChanged

        ' Shared by the type-object and preparation-type boxes. As soon as the text no longer
        ' starts with the stored Tag, the Tag is emptied, so the LostFocus handler adopts the
        ' typed text as the new code.
        Dim sTextBox As TextBox = sender

        ' Modificar CodTipoObjecto?
        If Alterar Then

            If Not RegBloqueado Then Aplicar.Enabled = True

            ' Assim que começa a alterar, coloca tag=""
            If sTextBox.Tag IsNot Nothing AndAlso Not sTextBox.Text.StartsWith(sTextBox.Tag) Then sTextBox.Tag = ""

        End If

    End Sub

    Private Sub CodTipoPrep_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoPrep.KeyDown

        ' F4 opens the preparation-type selection, matching the behaviour of the type-object box.
        If e.KeyCode = Keys.F4 Then SeleccionarTipoPreparacao()

    End Sub

    Private Sub CodTipoPrep_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoPrep.LostFocus

        ' Same Tag rules as CodTipoObjecto_LostFocus, followed by loading the preparation type.
        If CodTipoPrep.Text = "" Then
            CodTipoPrep.Tag = ""
        ElseIf CodTipoPrep.Tag <> "" Then
            If Not CodTipoPrep.Text.StartsWith(CodTipoPrep.Tag) Then CodTipoPrep.Tag = CodTipoPrep.Text
        Else
            CodTipoPrep.Tag = CodTipoPrep.Text
        End If

        ' Carregar Tipo de Preparação
        CarregarTipoPreparacao()

    End Sub

    ''' <summary>
    ''' Static keeps the flag between calls to this handler. It is reset once Show returns.
    ''' </summary>
    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' Activar menu
        NoRato = True
        ' Places the menu at the mouse pointer's screen position.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub CustoMaoObra_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles CustoTotalArtigos.Paint, CustoArtigos.Paint, CustoTotalOutros.Paint, CustoOutros.Paint, CustoTotalMaoObra.Paint, CustoMaoObra.Paint, DscTipoObjecto.Paint

        ' The rectangle is one pixel smaller than the control, so the right and bottom edges of
        ' the border fall inside the painted area. Width and height are read late-bound from
        ' sender, which serves seven controls.
        Dim rect As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)

    End Sub

    Private Sub CustoMaoObra_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CustoArtigos.TextChanged, CustoOutros.TextChanged, CustoMaoObra.TextChanged

        ' The total is rebuilt from scratch on each change. Non-numeric text counts as zero:
        ' "120", "" and "30" give 150. CDbl follows the current culture's number format.
        CustoTotal = 0

        If IsNumeric(CustoMaoObra.Text) Then
            CustoTotal += CDbl(CustoMaoObra.Text)
        End If

        If IsNumeric(CustoArtigos.Text) Then
            CustoTotal += CDbl(CustoArtigos.Text)
        End If

        If IsNumeric(CustoOutros.Text) Then
            CustoTotal += CDbl(CustoOutros.Text)
        End If

        ' The same grand total is written to the total label on each of the three cost tabs, so
        ' they always agree.
        CustoTotalMaoObra.Text = MyExtensions.ToDecimal(CustoTotal)
        CustoTotalArtigos.Text = MyExtensions.ToDecimal(CustoTotal)
        CustoTotalOutros.Text = MyExtensions.ToDecimal(CustoTotal)

    End Sub

#End Region

End Class
