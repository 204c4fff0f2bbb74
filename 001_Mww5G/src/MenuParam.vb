''' <summary>
''' Menu de Parâmetros: painel encostado à direita da janela Principal, aberto por BFParam (Tag "Param":
''' tabelas e definições) e BFUtilizador (Tag "Utilizador": opções do utilizador). Cada opção chama a
''' rotina da Principal com o mesmo nome; o painel esconde-se ao perder o foco.
''' </summary>
Public Class MenuParam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every option's routine calls through this reference, so it must be set before the panel is
    ''' shown; if it is Nothing, choosing an option raises a NullReferenceException.
    ''' </summary>
    Public FPrincipal As Principal
    ''' <summary>True enquanto o painel está aberto.</summary>
    Public Ver As Boolean
    Dim LBTitulo As New Label With {.Dock = DockStyle.Top, .Height = 32, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Segoe UI", 11.25!, FontStyle.Bold)}
    Dim WithEvents LBOpcoes As New ListBox With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .IntegralHeight = False, .ItemHeight = 22, .Font = New Font("Segoe UI", 9.75!)}
    ''' <summary>
    ''' Kept parallel to LBOpcoes.Items: the list line at index i runs Rotinas(i). Opcao fills both
    ''' and the VisibleChanged handler clears both, so their indexes stay aligned.
    ''' </summary>
    Dim Rotinas As New List(Of Action)

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        BackColor = Color.White
        Width = 280
        ' The list is added before the title so that the title docks to the top first and the
        ' filled list takes only the space below it.
        Controls.Add(LBOpcoes)
        Controls.Add(LBTitulo)
    End Sub

    ''' <summary>
    ''' The options are rebuilt each time the panel becomes visible, so the Tag set before showing
    ''' it decides which menu appears. Hiding the panel changes nothing.
    ''' </summary>
    Private Sub MenuParam_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        LBOpcoes.Items.Clear()
        Rotinas.Clear()
        ' Any Tag other than "Utilizador" gives the parameters menu.
        If Tag = "Utilizador" Then
            LBTitulo.Text = LoadString("F0579")
            Opcao("F1037", Sub() FPrincipal.AlterarPalavraPasse())
            Opcao("F1056", Sub() FPrincipal.Preferencias())
            Opcao("F0250", Sub() FPrincipal.ParamAdminUtilizador())
            Opcao("F0567", Sub() FPrincipal.PerfUtilizador())
            Opcao("F4300", Sub() FPrincipal.RegistoAlteracoes())
            Opcao("F1044", Sub() FPrincipal.BaseDados())
        Else
            LBTitulo.Text = LoadString("F0573")
            Opcao("F0235", Sub() FPrincipal.ParamOrgFuncional())
            Opcao("F4089", Sub() FPrincipal.ParamLocaizacoes())
            Opcao("F0220", Sub() FPrincipal.ParamCentroCusto())
            Opcao("F0221", Sub() FPrincipal.ParamClientes())
            Opcao("F0229", Sub() FPrincipal.ParamFornecedores())
            Opcao("F0243", Sub() FPrincipal.ParamSectores())
            ' Texts that are not keys of the form Fnnnn, like this one and "Causas", are shown as
            ' written.
            Opcao("Especialidades", Sub() FPrincipal.ParamOrganograma())
            Opcao("F0364", Sub() FPrincipal.ParamFuncionarios())
            Opcao("F4486", Sub() FPrincipal.ParamHorariosTrabalho())
            Opcao("F0247", Sub() FPrincipal.ParamTiposObjectos())
            Opcao("F0225", Sub() FPrincipal.ParamFamilias())
            Opcao("F2395", Sub() FPrincipal.ParamParamLeitura())
            Opcao("F1285", Sub() FPrincipal.ParamUnidadesRef())
            Opcao("F2561", Sub() FPrincipal.ParamBibliotecaPlanManut())
            Opcao("F0245", Sub() FPrincipal.ParamTiposTrabalho())
            Opcao("F3053", Sub() FPrincipal.ParamTiposOT())
            Opcao("F2506", Sub() FPrincipal.ParamTiposPreparacao())
            Opcao("F3697", Sub() FPrincipal.ParamTiposProjecto())
            Opcao("Causas", Sub() FPrincipal.ParamCausas())
            Opcao("F1630", Sub() FPrincipal.ParamSintomas())
            Opcao("F2329", Sub() FPrincipal.ParamMotivosRepro())
            Opcao("F2339", Sub() FPrincipal.ParamMotivosTrabPendente())
            Opcao("F0232", Sub() FPrincipal.ParamNormaMateriais())
            Opcao("F1941", Sub() FPrincipal.ParamArmazens())
            Opcao("F2659", Sub() FPrincipal.ParamTiposEncomenda())
            Opcao("F2660", Sub() FPrincipal.ParamLocaisEntrega())
            Opcao("F2661", Sub() FPrincipal.ParamCondPagamento())
            Opcao("F4251", Sub() FPrincipal.ParamNotasAdicionais())
            Opcao("F0244", Sub() FPrincipal.ParamTiposDocumentos())
            Opcao("F0242", Sub() FPrincipal.ParamRubricas())
            Opcao("F3434", Sub() FPrincipal.ParamMoedas())
            Opcao("F5240", Sub() FPrincipal.CamposPersonalizados())
        End If
    End Sub

    ''' <summary>Acrescenta uma opção: o texto é o da chave Fnnnn, ou o próprio texto.</summary>
    Private Sub Opcao(Texto As String, Rotina As Action)
        ' "F####" matches F followed by exactly four digits: "F0235" is looked up with LoadString,
        ' while "Especialidades" is shown unchanged.
        LBOpcoes.Items.Add(If(Texto Like "F####", LoadString(Texto), Texto))
        Rotinas.Add(Rotina)
    End Sub

    Private Sub LBOpcoes_MouseClick(sender As Object, e As MouseEventArgs) Handles LBOpcoes.MouseClick
        Executar()
    End Sub

    Private Sub LBOpcoes_KeyDown(sender As Object, e As KeyEventArgs) Handles LBOpcoes.KeyDown
        If e.KeyCode = Keys.Enter Then Executar()
        ' Escape only hides the panel, through the same path as losing focus.
        If e.KeyCode = Keys.Escape Then MenuParam_Deactivate(Me, EventArgs.Empty)
    End Sub

    Private Sub Executar()
        ' A click that selects nothing, such as one below the last line, does nothing.
        If LBOpcoes.SelectedIndex < 0 Then Return
        ' The routine is read before hiding, and the panel is hidden and Ver cleared before the
        ' routine runs. Any window the routine opens therefore finds the menu already closed.
        Dim Rotina As Action = Rotinas(LBOpcoes.SelectedIndex)
        MenuParam_Deactivate(Me, EventArgs.Empty)
        Rotina()
    End Sub

    ''' <summary>
    ''' Runs when another window takes the focus, so clicking anywhere outside closes the panel and
    ''' resets Ver.
    ''' </summary>
    Private Sub MenuParam_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Ver = False
        Hide()
    End Sub

End Class
