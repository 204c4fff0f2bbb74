' Builds the search form for a set of work orders. It fills captions from LoadString and from the
' OTParam settings, then enables, hides or clears filter controls according to check boxes, the
' form's Tag and OTParam flags. Each code text box keeps its confirmed code in its Tag:
' TextChanged drops the Tag once the text no longer starts with it, and LostFocus works the Tag
' out again and calls the matching Carregar method. Enter in most filter fields runs
' ProcurarRegistos, and F4 opens the matching Seleccionar picker. Load renames by index the
' urgency items that the constructor creates, so the two must agree on five entries.
Partial Public Class ConjuntoTrabalhos
    Inherits System.Windows.Forms.Form

    Private WithEvents Funções As New ObsaRen.Functions

    Private WithEvents Parametros As New ObsaRen.Parametros
    Private WithEvents Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Load replaces this instance with Propriedades.OTParam, so every OTParam value read from Load
    ''' onward comes from Propriedades and not from this initial object.
    ''' </summary>
    Private WithEvents OTParam As New ObsaRen.OTParam

    Private WithEvents RegCausa As New ObsaRen.Parametros.Causa
    Private WithEvents RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private WithEvents RegFuncionario As New ObsaRen.Parametros.Funcionario
    Private WithEvents RegLocalizacao As New ObsaRen.Parametros.LocalObjecto
    Private WithEvents RegOrgao As New ObsaRen.Parametros.Orgao
    Private WithEvents RegPedidoMan As New ObsaRen.Parametros.PedidoMan
    Private WithEvents RegSintoma As New ObsaRen.Parametros.Sintoma
    Private WithEvents RegSistema As New ObsaRen.Parametros.Sistema
    Private WithEvents RegTipoManut As New ObsaRen.Parametros.TipoManut
    Private WithEvents RegTipoObjecto As New ObsaRen.Parametros.TipoObjecto
    Private WithEvents RegTipoTrabalho As New ObsaRen.Parametros.TipoTrabalho
    Private WithEvents RegTrabPendente As New ObsaRen.Parametros.TrabPendente

    ''' <summary>
    ''' Work types behind CBTipoTrabalho. Entry n sits at combo index n + 1, and index 0 is handled
    ''' as "no selection". CBTipoTrabalho_LostFocus asks CarregarTipoTrabalho for a typed code that
    ''' is not yet in the list.
    ''' </summary>
    Public CodTipoTrabalho As New List(Of TipTrabalho)

#Region "Declaracões"
    Partial Class TipTrabalho
        Public Preventiva As Boolean
    End Class

#End Region 'Declarações

#Region "Criação"
    ''' <summary>
    ''' Produto is copied from Principal before the LoadString calls below; Load copies it again and
    ''' does the rest of the caption setup.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Five entries are added: a blank at index 0 and four texts at indexes 1 to 4. Load
        ' overwrites indexes 1 to 4 in place, so this count must stay at five.
        With CBUrgencia
            .Items.Add("")
            .Items.Add(Funções.LoadString("F2523")) 'Eq.Parados/Risc. Avarias
            .Items.Add(Funções.LoadString("F3085")) 'Eq. Parados/Baixo Risco
            .Items.Add(Funções.LoadString("F3086")) 'Eq. Funcionam./Risc.Avaria
            .Items.Add(Funções.LoadString("F1653")) ' Eq. Funcionam/Baixo Risco
            .SelectedIndex = 0
        End With

        ' The form opens on the second tab, and the Shown handler checks this same index before
        ' calling VerificarEstadosOT.
        TBConjuntoTrabalhos.SelectedIndex = 1
    End Sub
#End Region 'Criação

#Region "Carregamento"
    Private Sub ConjuntoTrabalhos_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyDown
        ' Setting DialogResult on a form shown with ShowDialog closes it, so Escape dismisses the
        ' search form as cancelled.
        If e.KeyCode = Keys.Escape Then _
            DialogResult = Windows.Forms.DialogResult.Cancel
        Exit Sub
    End Sub

    Private Sub ConjuntoTrabalhos_Load(
            sender As Object,
            e As System.EventArgs) _
            Handles Me.Load
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' From here on, OTParam is the instance held by Propriedades; the CodOT labels, urgency
        ' names and Estado flags below all come from it.
        OTParam = Propriedades.OTParam

        With Funções
            'Definição do Icon
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)

            'Definição do Título
            Me.Text = .LoadString("F0905")

            'Definição dos Botões
            Me.Limpar.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")

            'Definição dos Rótulos
            Me.LBCodigoOT.Text = .LoadString("F0906") & ":"
            Me.LBDescricaoOT.Text = .LoadString("F0907") & ":"
            Me.LBUrgencia.Text = .LoadString("F0928") & ":"
            Me.TBOrigem.Text = .LoadString("F0978")

            'GBCodOT
            Me.GBCodOT.Text = .LoadString("F2634")
            ' A non-empty CodOT01 such as "Area" gives the label "Area:". An empty one falls back
            ' to the LoadString text followed by " 01:"; CodOT02 works the same way.
            Me.LBCodOT1.Text = If(OTParam.CodOT01 <> "", OTParam.CodOT01 & ":", .LoadString("F1768") & " 01:")
            Me.LBCodOT2.Text = If(OTParam.CodOT02 <> "", OTParam.CodOT02 & ":", .LoadString("F1768") & " 02:")

            'GBEntidade
            Me.GBEntidade.Text = .LoadString("F0105")
            ' The Produto values "AWW" and "AWWE" get a different set of texts for the listing
            ' box, the object button and the descendants box.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.CBListagem.Text = .LoadString("F1522")
                Me.Objecto.Text = .LoadString("F0617")
                Me.CBObjDescendentes.Text = .LoadString("F2918")
            Else
                Me.CBListagem.Text = .LoadString("F1084")
                Me.Objecto.Text = .LoadString("F0051")
                Me.CBObjDescendentes.Text = .LoadString("F2917")
            End If
            Me.Sistema.Text = .LoadString("F0528")
            Me.CenCusto.Text = .LoadString("F0052")
            Me.Cliente.Text = .LoadString("F0053")
            Me.Local.Text = .LoadString("F4092")

            'GBTipoTrabalho
            Me.GBTipoTrabalho.Text = .LoadString("F0276")
            Me.TipoTrabalho.Text = .LoadString("F1296")
            Me.FMP.Text = .LoadString("F0671")
            Me.Projecto.Text = .LoadString("F3710")

            'GBInterventor
            Me.GBInterventor.Text = .LoadString("F0755")
            Me.Especialidade.Text = .LoadString("F0273")
            Me.Fornecedor.Text = .LoadString("F0013")
            Me.Responsavel.Text = .LoadString("F0908")

            'GBPedidos
            Me.GBPedidos.Text = .LoadString("F1645")
            Me.TBGestao.Text = .LoadString("F0983")

            'GBEstadoOT
            Me.GBEstadoOT.Text = .LoadString("F0416")
            Me.LBDe.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"

            Me.OTProgramada.Text = .LoadString("F0417")
            Me.OTCurso.Text = .LoadString("F0418")
            Me.OTExecutada.Text = .LoadString("F4019")
            Me.OTAprovada.Text = .LoadString("F4020")

            Me.CBDataLimiteCurso.Text = .LoadString("F2378")
            Me.OTTerminada.Text = .LoadString("F0419")
            Me.CBDataLimiteTerminada.Text = .LoadString("F2379")

            'GBDiagnostico
            Me.OTNaoRealizada.Text = .LoadString("F2349")
            Me.OTEncerrada.Text = .LoadString("F2943")
            Me.TBDiagnostico.Text = .LoadString("F1666")
            Me.GBDiagnostico.Text = .LoadString("F1666")
            Me.TipoObjecto.Text = .LoadString("F0551")
            Me.Orgao.Text = .LoadString("F1639")
            Me.Sintoma.Text = .LoadString("F1632")
            Me.Causa.Text = .LoadString("F1624")

            'GBTrabPendente
            Me.GBTrabPendente.Text = .LoadString("F2339")
            Me.TrabPendente.Text = .LoadString("F2346")

            'GBTarefas
            Me.TBTarefas.Text = .LoadString("F0284")
            Me.LBTarefasP.Text = .LoadString("F0303") & ":"
            Me.LBTarefasR.Text = .LoadString("F0996") & ":"
        End With

        'Definição dos Rótulos
        With CBUrgencia
            ' Items are renamed in place, so this relies on the constructor having created all
            ' five; a shorter list would throw ArgumentOutOfRangeException.
            .Items(0) = ""
            .Items(1) = OTParam.GrauUrgencia01
            .Items(2) = OTParam.GrauUrgencia02
            .Items(3) = OTParam.GrauUrgencia03
            .Items(4) = OTParam.GrauUrgencia04
        End With

        ' A missing Tag becomes an empty string, so the String.IsNullOrEmpty check below and the
        ' Tag comparisons in the handlers always get a string.
        If CodObjecto.Tag Is Nothing Then CodObjecto.Tag = ""

        ' This is called before the FMP block below, which reads CodObjecto.Tag to decide whether
        ' FMP and the descendants box are usable.
        CarregarObjecto()

        'Activar/desactivar das Chek Box
        Me.CenCusto.Enabled = Not CBListagem.Checked AndAlso Me.CBCentroCusto.Checked
        Me.CodCenCusto.Enabled = Not CBListagem.Checked AndAlso Me.CBCentroCusto.Checked
        Me.Cliente.Enabled = Not CBListagem.Checked AndAlso Me.CBCliente.Checked
        Me.CodCliente.Enabled = Not CBListagem.Checked AndAlso Me.CBCliente.Checked

        'Activar/desactivar controles da FMP
        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
            CBObjDescendentes.Enabled = True
            Me.FMP.Enabled = True
            Me.CodFMP.Enabled = True
        Else
            CBObjDescendentes.Enabled = False
            Me.FMP.Enabled = False
            Me.CodFMP.Enabled = False
            Me.CodFMP.Tag = ""
            Me.CodFMP.Text = ""
        End If

        Me.Especialidade.Enabled = Me.CBInterno.Checked
        Me.CodEspecialidade.Enabled = Me.CBInterno.Checked

        Me.Fornecedor.Enabled = Me.CBExterno.Checked
        Me.CodFornecedor.Enabled = Me.CBExterno.Checked

        Me.CodPedido.Enabled = Me.CBPedidos.Checked

        'Verificar se as datas são activadas
        Me.OTExecutada.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoExecutar
        Me.ExecutadaDe.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoExecutar
        Me.HoraExecutadaDe.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoExecutar
        Me.ExecutadaA.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoExecutar
        Me.HoraExecutadaA.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoExecutar
        ' Hidden date and hour fields are emptied so they keep no value that the user cannot see
        ' or change.
        If OTExecutada.Visible = False Then
            ExecutadaDe.DateValue = ""
            HoraExecutadaDe.Text = ""
            ExecutadaA.DateValue = ""
            HoraExecutadaA.Text = ""
        End If

        ' The approval dates follow the same rule as the executed dates, but are gated by
        ' OTParam.EstadoAprovar.
        Me.OTAprovada.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoAprovar
        Me.AprovadaDe.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoAprovar
        Me.HoraAprovadaDe.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoAprovar
        Me.AprovadaA.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoAprovar
        Me.HoraAprovadaA.Visible = (Me.Tag = "Trabalhos" Or Me.Tag = "Parque") And OTParam.EstadoAprovar
        If OTAprovada.Visible = False Then
            AprovadaDe.DateValue = ""
            HoraAprovadaDe.Text = ""
            AprovadaA.DateValue = ""
            HoraAprovadaA.Text = ""
        End If
        'Estados das Datas
        Me.CBOTProgVerde.Enabled = Me.OTProgramada.Checked
        Me.CBOTProgAmarela.Enabled = Me.OTProgramada.Checked
        Me.CBOTProgLaranja.Enabled = Me.OTProgramada.Checked
        Me.CBOTProgVermelha.Enabled = Me.OTProgramada.Checked

        Me.CBDataLimiteCurso.Enabled = Me.OTCurso.Checked
        Me.CBDataLimiteTerminada.Enabled = Me.OTTerminada.Checked

        'Activar/desactivar controles do Orgão
        If Not String.IsNullOrEmpty(CodTipoObjecto.Tag) Then
            Me.Orgao.Enabled = True
            Me.CodOrgao.Enabled = True
        Else
            Me.Orgao.Enabled = False
            Me.CodOrgao.Enabled = False
            Me.CodOrgao.Tag = ""
            Me.CodOrgao.Text = ""
        End If

        Me.TrabPendente.Enabled = Me.CBTrabPendente.Checked
        Me.CodTrabPendente.Enabled = Me.CBTrabPendente.Checked

    End Sub

    Private Sub ConjuntoTrabalhos_Shown(
            sender As Object,
            e As System.EventArgs) _
            Handles Me.Shown

        ' VerificarEstadosOT runs only if the second tab is still the selected one when the form
        ' first appears.
        If Me.TBConjuntoTrabalhos.SelectedIndex = 1 Then
            VerificarEstadosOT()
        End If
    End Sub

    Private Sub AprovadaA_LostFocus(
        sender As Object,
        e As EventArgs) _
        Handles AprovadaA.LostFocus
        ' An approval end date given without an hour gets 23:59 (today at midnight plus 23 h 59
        ' min, formatted as HH:mm), so the range reaches the end of that day.
        If IsDate(AprovadaA.DateValue) And String.IsNullOrEmpty(HoraAprovadaA.Text) Then
            HoraAprovadaA.Text = Now.Date.AddHours(23).AddMinutes(59).ToString("HH:mm")
        End If
    End Sub

    Private Sub AprovadaDe_LostFocus(
        sender As Object,
        e As EventArgs) _
        Handles AprovadaDe.LostFocus
        If IsDate(AprovadaDe.DateValue) And String.IsNullOrEmpty(HoraAprovadaDe.Text) Then
            ' Now.Date is midnight, so a start date given without an hour gets "00:00", the start
            ' of that day.
            HoraAprovadaDe.Text = Now.Date.ToString("HH:mm")
        End If
    End Sub

    Private Sub Causa_Click(
            sender As Object,
            e As System.EventArgs) _
            Handles Causa.Click
        SeleccionarCausa()
        ' Focus goes back to the code box after the picker, so its Enter, F4 and LostFocus
        ' handlers apply next.
        Me.CodCausa.Focus()
        Exit Sub

    End Sub

#End Region 'Carregamento

#Region "Opções_de_Pesquisa"

    Private Sub CBCentroCusto_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBCentroCusto.CheckedChanged

        Me.CenCusto.Enabled = Me.CBCentroCusto.Checked
        Me.CodCenCusto.Enabled = Me.CBCentroCusto.Checked
        Exit Sub

    End Sub

    ''' <summary>
    ''' One handler serves eight check boxes: Enter in any of them runs the search.
    ''' </summary>
    Private Sub CBCentroCusto_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CBCentroCusto.KeyDown, CBPedidos.KeyDown, CBInterno.KeyDown,
            CBExterno.KeyDown, CBCliente.KeyDown, CBObjDescendentes.KeyDown,
            CBListagem.KeyDown, CBTrabPendente.KeyDown

        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
        Exit Sub

    End Sub

    Private Sub CBCliente_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBCliente.CheckedChanged

        Me.Cliente.Enabled = Me.CBCliente.Checked
        Me.CodCliente.Enabled = Me.CBCliente.Checked
        Exit Sub

    End Sub

    Private Sub CBExterno_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBExterno.CheckedChanged

        Me.Fornecedor.Enabled = Me.CBExterno.Checked
        Me.CodFornecedor.Enabled = Me.CBExterno.Checked
        Exit Sub

    End Sub

    Private Sub CBInterno_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBInterno.CheckedChanged
        Me.Especialidade.Enabled = Me.CBInterno.Checked
        Me.CodEspecialidade.Enabled = Me.CBInterno.Checked

        Exit Sub

    End Sub

    ''' <summary>
    ''' Checking the listing box disables the object, system, cost centre, client and location
    ''' filters. Unchecking it restores each control under its own condition rather than enabling
    ''' everything.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBListagem.CheckedChanged

        Me.Objecto.Enabled = Not Me.CBListagem.Checked
        Me.CodObjecto.Enabled = Not Me.CBListagem.Checked
        ' The descendants box also needs a confirmed object code in CodObjecto.Tag, as it does in
        ' Load.
        Me.CBObjDescendentes.Enabled = Not Me.CBListagem.Checked AndAlso Not String.IsNullOrEmpty(CodObjecto.Tag)
        Me.Sistema.Enabled = Not Me.CBListagem.Checked
        Me.CodSistema.Enabled = Not Me.CBListagem.Checked
        Me.CBCentroCusto.Enabled = Not Me.CBListagem.Checked
        Me.CenCusto.Enabled = Not Me.CBListagem.Checked AndAlso Me.CBCentroCusto.Checked
        Me.CodCenCusto.Enabled = Not Me.CBListagem.Checked AndAlso Me.CBCentroCusto.Checked
        Me.CBCliente.Enabled = Not Me.CBListagem.Checked
        Me.Cliente.Enabled = Not Me.CBListagem.Checked AndAlso Me.CBCliente.Checked
        Me.CodCliente.Enabled = Not Me.CBListagem.Checked AndAlso Me.CBCliente.Checked
        Me.Local.Enabled = Not Me.CBListagem.Checked
        Me.CodLocal.Enabled = Not Me.CBListagem.Checked

        Exit Sub

    End Sub

    Private Sub CBPedidos_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBPedidos.CheckedChanged

        Me.CodPedido.Enabled = Me.CBPedidos.Checked
        ' Focus moves to the request code only when the box becomes checked, ready for typing.
        If Me.CBPedidos.Checked Then Me.CodPedido.Focus()
        Exit Sub

    End Sub

    Private Sub CBTipoTrabalho_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CBTipoTrabalho.KeyDown

        ' Enter searches and F4 opens the work type picker; other keys reach the combo unchanged.
        Select Case e.KeyCode
            Case Keys.Enter
                ProcurarRegistos()
            Case Keys.F4
                SeleccionarTipoTrabalho()
        End Select
        Exit Sub

    End Sub

    Private Sub CBTipoTrabalho_KeyPress(sender As Object, e As KeyPressEventArgs) _
        Handles CBTipoTrabalho.KeyPress
        ' Each typed character is upper-cased; the String returned by ToUpper is converted back
        ' into the Char, so typed characters go in as upper case.
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    Private Sub CBTipoTrabalho_LostFocus(
            sender As Object,
            e As System.EventArgs) _
            Handles CBTipoTrabalho.LostFocus

        ' This acts only when text was typed without a real selection, that is index -1 or the
        ' blank index 0.
        If (CBTipoTrabalho.SelectedIndex = -1 Or CBTipoTrabalho.SelectedIndex = 0) AndAlso CBTipoTrabalho.Text <> "" Then
            'Verificamos se temos o tipo de OT
            If CodTipoTrabalho.FirstOrDefault(Function(X) X.CodTipoTrabalho = CBTipoTrabalho.Text) Is Nothing Then
                'Carregamos com os tipos de Trabalhos todos
                CarregarTipoTrabalho(CBTipoTrabalho.Text)

                ' The lookup is retried after CarregarTipoTrabalho. A hit selects list index + 1:
                ' for example, a code found at list position 2 selects combo index 3.
                If CodTipoTrabalho.FirstOrDefault(Function(X) X.CodTipoTrabalho = CBTipoTrabalho.Text) IsNot Nothing Then
                    CBTipoTrabalho.SelectedIndex =
                        CodTipoTrabalho.FindIndex(Function(X) X.CodTipoTrabalho = CBTipoTrabalho.Text) + 1
                    Exit Sub

                Else
                    ' An unknown code is replaced by the text "<-->", and no entry is selected.
                    CBTipoTrabalho.Text = "<-->"
                    Exit Sub

                End If

            Else
                ' A code already in the list is selected directly, without reloading.
                CBTipoTrabalho.SelectedIndex =
                    CodTipoTrabalho.FindIndex(Function(X) X.CodTipoTrabalho = CBTipoTrabalho.Text) + 1
                Exit Sub

            End If

        End If

        Exit Sub

    End Sub

    Private Sub CBTipoTrabalho_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CBTipoTrabalho.SelectedIndexChanged
        ' With a blank or missing selection the combo stays editable (DropDown) so that a code can
        ' be typed. Any real selection switches it to DropDownList, which allows only picking from
        ' the list.
        CBTipoTrabalho.DropDownStyle = If(CBTipoTrabalho.SelectedIndex = -1 Or CBTipoTrabalho.SelectedIndex = 0, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
    End Sub

    Private Sub CBTrabPendente_CheckedChanged(
            sender As Object,
            e As System.EventArgs) _
            Handles CBTrabPendente.CheckedChanged

        Me.TrabPendente.Enabled = CBTrabPendente.Checked
        Me.CodTrabPendente.Enabled = CBTrabPendente.Checked
        Exit Sub

    End Sub

    Private Sub CBUrgencia_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CBUrgencia.KeyDown

        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
        Exit Sub

    End Sub

    Private Sub CenCusto_Click(
            sender As Object,
            e As System.EventArgs) _
            Handles CenCusto.Click

        SeleccionarCentroCusto()
        Me.CodCenCusto.Focus()
        Exit Sub

    End Sub

    ''' <summary>
    ''' The client picker follows the same pattern: after the selection, focus returns to the code
    ''' box.
    ''' </summary>
    Private Sub Cliente_Click(sender As Object, e As EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        Me.CodCliente.Focus()
        Exit Sub

    End Sub

    ''' <summary>
    ''' One GotFocus handler serves fourteen code boxes; selecting all the text lets a new code
    ''' replace the old one as soon as typing starts.
    ''' </summary>
    Private Sub CodCausa_GotFocus(
            sender As Object,
            e As System.EventArgs) _
            Handles CodCenCusto.GotFocus, CodFMP.GotFocus, CodEspecialidade.GotFocus,
            CodResponsavel.GotFocus, CodFornecedor.GotFocus, CodSistema.GotFocus,
            CodCliente.GotFocus, CodTrabPendente.GotFocus, CodProjecto.GotFocus,
            CodTipoObjecto.GotFocus, CodCausa.GotFocus, CodSintoma.GotFocus,
            CodPedido.GotFocus, CodLocal.GotFocus
        ' The cast assumes that every listed sender is a TextBox.
        CType(sender, TextBox).SelectAll()
        Exit Sub

    End Sub

    Private Sub CodCausa_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CodCausa.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ProcurarRegistos()
            Case Keys.F4
                SeleccionarCausa()
        End Select
        Exit Sub

    End Sub

    Private Sub CodCausa_LostFocus(
            sender As Object,
            e As System.EventArgs) _
            Handles CodCausa.LostFocus

        ' The confirmed code in Tag is worked out again before CarregarCausa. Empty text clears
        ' it. A Tag that still starts the text is kept (Tag "AB" with text "ABC" stays "AB").
        ' Otherwise the whole text becomes the Tag (text "XY" gives Tag "XY").
        If CodCausa.Text = "" Then
            CodCausa.Tag = ""
        ElseIf CodCausa.Tag <> "" Then
            If Not CodCausa.Text.StartsWith(CodCausa.Tag) Then
                CodCausa.Tag = CodCausa.Text
            End If
        Else
            CodCausa.Tag = CodCausa.Text
        End If
        ' CarregarCausa runs on every LostFocus, including after the text was cleared.
        CarregarCausa()

        Exit Sub

    End Sub

    ''' <summary>
    ''' One TextChanged handler serves fifteen code boxes (the fourteen above plus CodObjecto), and
    ''' it keeps Tag as a prefix of the text.
    ''' </summary>
    Private Sub CodCausa_TextChanged(sender As Object, e As EventArgs) _
        Handles CodCenCusto.TextChanged, CodFMP.TextChanged, CodObjecto.TextChanged,
        CodEspecialidade.TextChanged, CodResponsavel.TextChanged, CodFornecedor.TextChanged,
        CodSistema.TextChanged, CodCliente.TextChanged, CodTrabPendente.TextChanged,
        CodProjecto.TextChanged, CodTipoObjecto.TextChanged, CodCausa.TextChanged,
        CodSintoma.TextChanged, CodPedido.TextChanged, CodLocal.TextChanged
        With CType(sender, TextBox)
            ' A Tag of Nothing is skipped, so StartsWith never receives Nothing; this is why Load
            ' sets CodObjecto.Tag to "".
            If .Tag Is Nothing = False Then
                ' Once the text stops starting with the Tag, the Tag is cleared, and LostFocus
                ' then takes the whole text as the new code. An empty Tag starts every text, so it
                ' simply stays empty.
                If Not .Text.StartsWith(.Tag) Then
                    .Tag = ""
                End If
            End If
        End With    'CodCausa

        Exit Sub

    End Sub

    Private Sub CodCenCusto_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CodCenCusto.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ProcurarRegistos()
            Case Keys.F4
                SeleccionarCentroCusto()
        End Select
        Exit Sub

    End Sub

    Private Sub CodCenCusto_KeyPress(
            sender As Object,
            e As System.Windows.Forms.KeyPressEventArgs) _
            Handles CodCenCusto.KeyPress

        ' A dot clears the Tag even while the text still starts with it. With Tag "10", typing "."
        ' and then "5" makes LostFocus store "10.5". Typing "5" alone gives "105", which still
        ' starts with "10", so the Tag stays "10".
        If e.KeyChar = "." Then CodCenCusto.Tag = ""
        Exit Sub

    End Sub

    Private Sub CodCenCusto_LostFocus(
            sender As Object,
            e As System.EventArgs) _
            Handles CodCenCusto.LostFocus

        ' The same Tag rule as CodCausa_LostFocus is applied, then CarregarCentroCusto loads the
        ' cost centre.
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        CarregarCentroCusto()

        Exit Sub

    End Sub

    Private Sub CodCliente_KeyDown(
                 sender As Object,
                 e As System.Windows.Forms.KeyEventArgs) _
                 Handles CodCliente.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ProcurarRegistos()
            Case Keys.F4
                SeleccionarCliente()
        End Select
        Exit Sub

    End Sub

    Private Sub CodCliente_LostFocus(sender As Object, e As EventArgs) Handles CodCliente.LostFocus
        ' The client code uses the same Tag rule before CarregarCliente.
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        ElseIf CodCliente.Tag <> "" Then
            If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then
                CodCliente.Tag = CodCliente.Text
            End If
        Else
            CodCliente.Tag = CodCliente.Text
        End If
        CarregarCliente()

        Exit Sub

    End Sub

    Private Sub CodEspecialidade_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CodEspecialidade.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ProcurarRegistos()
            Case Keys.F4
                SeleccionarEspecialidade()
        End Select
        Exit Sub

    End Sub

    Private Sub CodEspecialidade_KeyPress(
            sender As Object,
            e As System.Windows.Forms.KeyPressEventArgs) _
            Handles CodEspecialidade.KeyPress

        ' As with the cost centre, a dot forces LostFocus to take the full text as the specialty
        ' code.
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
        Exit Sub

    End Sub

    Private Sub CodEspecialidade_LostFocus(
                 sender As Object,
                 e As System.EventArgs) _
                 Handles CodEspecialidade.LostFocus
        ' The same Tag rule is applied, then CarregarEspecialidade runs.
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If
        CarregarEspecialidade()

        Exit Sub

    End Sub

    Private Sub CodFMP_KeyDown(
            sender As Object,
            e As System.Windows.Forms.KeyEventArgs) _
            Handles CodFMP.KeyDown
        ' Enter searches and F4 opens the FMP picker, the same key map as the other code boxes.
        Select Case e.KeyCode
            Case Keys.Enter
                ProcurarRegistos()
            Case Keys.F4
                SeleccionarFMP()
        End Select
        Exit Sub

    End Sub
#End Region 'Opções_de_Pesquisa

End Class
