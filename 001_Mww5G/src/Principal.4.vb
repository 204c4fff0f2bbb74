' Runs the main form's lifecycle and toolbar commands, all driven by the shared string state
' Modulo, with TipoMaterial and TipoCusto refining the Materiais and Custos modules. Load turns
' the numbers stored in Propriedades into these strings, builds the screen and starts the timers
' and background workers. Shown then runs the follow-up checks and starts BWTarefas and the
' indicator worker. FormClosing cancels workers, disposes helper objects, saves settings and
' either restarts or exits. The Novo, Abrir, Repetir, Excluir and Imprimir handlers dispatch on
' Modulo and gate most actions behind access checks, while the Novo menu items first switch module
' when needed, in a fixed save-clear-reload order.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Private Sub Principal_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Mono's Application.Exit (also through Restart) raises FormClosing again on this closing form: the work runs once.
        Static Fechando As Boolean
        ' The flag is set before any work and is never cleared, so a repeat FormClosing returns
        ' here without touching e, and that close goes ahead unhindered.
        If Fechando Then Exit Sub
        Fechando = True

        ' IsBusy guards each call, so only running workers get a request. CancelAsync only sets
        ' CancellationPending and does not wait, so these workers may still be finishing when Exit
        ' or Restart runs below.
        If FAguardarIndicadores.BWCalcTempos.IsBusy Then FAguardarIndicadores.BWCalcTempos.CancelAsync()
        If FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.CancelAsync()
        If FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then FAguardarIndicadores.BWIndIndisponibilidades.CancelAsync()
        If FAguardarIndicadores.BWIndOT.IsBusy Then FAguardarIndicadores.BWIndOT.CancelAsync()
        If FAguardarIndicadores.BWIndPT.IsBusy Then FAguardarIndicadores.BWIndPT.CancelAsync()

        ' TDataLic is stopped before BWDataLic gets one more run. The IsBusy check avoids the
        ' InvalidOperationException that RunWorkerAsync raises on a worker that is already
        ' running.
        TDataLic.Stop()
        If Not BWDataLic.IsBusy Then BWDataLic.RunWorkerAsync()

        TInactividade.Stop()
        ' On NT-family Windows, calling SetThreadExecutionState with ES_CONTINUOUS alone clears
        ' any earlier system- or display-required flags, so normal sleep rules apply again. The
        ' platform test keeps this Win32 call off other systems.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then SetThreadExecutionState(EXECUTION_STATE.ES_CONTINUOUS)

        ' These four objects are disposed before settings are saved and the application ends, and
        ' nothing later in this handler uses them.
        PedManutenção.Dispose()
        PedArmazem.Dispose()
        PedCompra.Dispose()
        PManager.Dispose()

        ' Settings are written before the branch below, so both the restart path and the exit path
        ' save them.
        GravarDefinicoesAplicacao()

        ' When AlterarBD is set, the form is hidden and the flag cleared before
        ' Application.Restart starts a new instance and closes this one; otherwise
        ' Application.Exit closes every form. Either call raises FormClosing again, and the Static
        ' guard above turns that into a no-op.
        If AlterarBD = True Then
            Me.Hide()
            AlterarBD = False
            Application.Restart()
        Else
            Application.Exit()
        End If

    End Sub

    Private Sub Principal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Licensing is resolved first, so PrdLicenciado and DataFimLicenciamento hold values
        ' before TDataLic starts ticking and before the other forms are loaded.
        PrdLicenciado = VerificarLicenciamento(ChaveLicenciamento)
        DataFimLicenciamento = Licenciamento.DataFimLicenciamento
        TDataLic.Start()
        CarregarFormularios()
        ' The stored number maps to a mode name: 0 gives "Parque", 1 "Viatura", 2 "DMM". Any other
        ' value leaves ModoVisualizacao unchanged, and ActualizarModoVisualizacao applies whatever
        ' it holds.
        Select Case Propriedades.ModoVer
            Case 0
                ModoVisualizacao = "Parque"
            Case 1
                ModoVisualizacao = "Viatura"
            Case 2
                ModoVisualizacao = "DMM"
        End Select
        ActualizarModoVisualizacao()
        ' Only 0 ("Sistemas") enables the Tempos context item, and only 3 ("Localizacoes") also
        ' disables Parametros. A value outside 0 to 3 changes neither the mode nor either item.
        Select Case Propriedades.ModoVerObjTV
            Case 0
                ModoVisualizacaoObjectosTV = "Sistemas"
                CMTVPrincipalTempos.Enabled = True
                CMTVPrincipalParametros.Enabled = True
            Case 1
                ModoVisualizacaoObjectosTV = "CenCusto"
                CMTVPrincipalTempos.Enabled = False
                CMTVPrincipalParametros.Enabled = True
            Case 2
                ModoVisualizacaoObjectosTV = "Clientes"
                CMTVPrincipalTempos.Enabled = False
                CMTVPrincipalParametros.Enabled = True
            Case 3
                ModoVisualizacaoObjectosTV = "Localizacoes"
                CMTVPrincipalTempos.Enabled = False
                CMTVPrincipalParametros.Enabled = False
        End Select
        ' 0 maps to "Lista" and 1 to "Arvore"; other values keep the previous
        ' ModoVisualizacaoObjectos.
        Select Case Propriedades.ModoVerObj
            Case 0
                ModoVisualizacaoObjectos = "Lista"
            Case 1
                ModoVisualizacaoObjectos = "Arvore"
        End Select
        ' The stored numbers are not in order: 6 selects the Armazem materials view and 3 the
        ' MestreArtigos one. Cases 4, 5 and 7 fall back to "Dashboard" when their access check
        ' fails, and they pass False where the button handlers pass True. Values with no Case,
        ' such as 2, leave Modulo, TipoMaterial and TipoCusto as they were.
        Select Case Propriedades.Modulo
            Case 0
                Modulo = "Parque"
                TipoMaterial = ""
                TipoCusto = ""
            Case 1
                Modulo = "Trabalhos"
                TipoMaterial = ""
                TipoCusto = ""
            Case 6
                Modulo = "Materiais"
                TipoMaterial = "Armazem"
                TipoCusto = ""
            Case 3
                Modulo = "Materiais"
                TipoMaterial = "MestreArtigos"
                TipoCusto = ""
            ' Example: a stored 4 with CST010 granted gives Modulo "Custos" and TipoCusto
            ' "Documento"; without it, Modulo becomes "Dashboard" and TipoCusto is empty.
            ' TipoMaterial is emptied either way.
            Case 4
                TipoMaterial = ""
                If VerificarAcesso(Utilizador, "CST010", False) Then
                    Modulo = "Custos"
                    TipoCusto = "Documento"
                Else
                    Modulo = "Dashboard"
                    TipoCusto = ""
                End If

            ' Same as case 4, but a granted CST010 gives TipoCusto "Item".
            Case 5
                TipoMaterial = ""
                If VerificarAcesso(Utilizador, "CST010", False) Then
                    Modulo = "Custos"
                    TipoCusto = "Item"
                Else
                    Modulo = "Dashboard"
                    TipoCusto = ""
                End If
            Case 7
                ' TipoMaterial and TipoCusto are emptied whatever the ENC007 result is.
                If VerificarAcesso(Utilizador, "ENC007", False) Then Modulo = "Encomendas" Else Modulo = "Dashboard"
                TipoMaterial = ""
                TipoCusto = ""
            Case 8
                Modulo = "Dashboard"
                TipoMaterial = ""
                TipoCusto = ""
        End Select
        ' The display is built only once Modulo and its subtypes are settled above, in this order:
        ' window, module, user, tree, list, main screen.
        ActualizarJanelaPrincipal()
        ActualizarModulo()
        CarregarUtilizador()
        CarregarTreeView()
        CarregarListView()
        CarregarEcraPrincipal()

        ' The dashboard loads directly; every other module gives focus to the tree instead.
        If Modulo = "Dashboard" Then
            CarregarDashboard(True)
        Else
            TVPrincipal.Select()
        End If

        ' The update worker starts only for Produto AWW, IWW or MWW. TInactividade starts last,
        ' after all loading is done.
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then BWActualizarSoftware.RunWorkerAsync()
        TInactividade.Start()

    End Sub

    Private Sub Principal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' On every resize, the splitter is set back to the stored Propriedades.SCPrincipal. After
        ' that, only the list views of the current module are resized.
        SC1.SplitterDistance = Propriedades.SCPrincipal
        If Modulo = "Dashboard" Then
            RedimListView(LVDashboardParqueTrabalhos)
            RedimListView(LVDashboardParqueCustos)
            For Each Control As Object In TBLLVDashboardParametros.Controls
                ' The exact type test with Is skips controls whose type only derives from
                ' ListViewMWW. Other controls in the table are left alone.
                If Control.GetType Is GetType(WindowsControl.ListViewMWW) Then RedimListView(Control)
            Next
        ElseIf Modulo = "Trabalhos" Then
            RedimListView(LVPrincipalOT)
        Else
            RedimListView(LVPrincipal)
        End If
    End Sub

    Private Sub Principal_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' DoEvents lets pending paint and layout messages run, so the form is drawn before it is
        ' brought forward and activated and before the checks below open any dialogs.
        Application.DoEvents()
        Me.BringToFront()
        Activate()
        'VERIFICAR CONTRATO SAT  (Código 2015.04.29)
        VerificarContratoSAT()

        ' With MoedaGlobal empty, the user sees a localized message and ParamMoedas is called
        ' before any background work starts here.
        If MoedaGlobal = String.Empty Then
            MsgBox(LoadString("F4242"), MsgBoxStyle.Information + vbOKOnly, LoadString("F0020"))
            Call ParamMoedas()
        End If
        ' BWTarefas and the BWCalcTempos indicator worker start only after the currency prompt
        ' above returns. Produto is handed to FAguardarIndicadores before its worker starts.
        BWTarefas.RunWorkerAsync()

        FAguardarIndicadores.Produto = Produto
        FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Novo acts on the current Modulo, and AndAlso skips the second access check when the first
    ''' fails. In Parque, Produto AWW or AWWE calls IncluirViatura and any other product calls
    ''' IncluirObjecto. In Custos, only TipoCusto "Documento" creates directly; any other subtype
    ''' opens the button's drop-down, whose item-cost entries are handled below. Materiais with
    ''' neither subtype, and Dashboard, do nothing.
    ''' </summary>
    Private Sub BFNovo_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovo.ButtonClick
        If Modulo = "Parque" Then
            If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR018", True) Then
                If Produto = "AWW" Or Produto = "AWWE" Then
                    IncluirViatura()
                Else
                    IncluirObjecto()
                End If
            End If
        ElseIf Modulo = "Trabalhos" Then
            If VerificarAcesso(Utilizador, "MAN001", True) AndAlso VerificarAcesso(Utilizador, "MAN024", True) Then
                IncluirOT()
            End If
        ElseIf Modulo = "Materiais" Then
            If TipoMaterial = "Armazem" Then
                If VerificarMATS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "MAT004", True) Then
                    IncluirMaterialArmazem()
                End If
            ElseIf TipoMaterial = "MestreArtigos" Then
                If VerificarAcesso(Utilizador, "MAT001", True) Then
                    IncluirMaterialMestreArtigos()
                End If
            End If
        ElseIf Modulo = "Encomendas" Then
            If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then
                IncluirEncomenda()
            End If
        ElseIf Modulo = "Custos" Then
            If TipoCusto = "Documento" Then
                If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) Then
                    IncluirDocumentoCusto()
                End If
            Else
                BFNovo.ShowDropDown()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each Novo menu item first switches to its own module when needed. SaveListView runs while
    ''' Modulo still names the old module; then the list and tree are cleared, ActualizarModulo
    ''' applies the new module, and the tree is rebuilt and selected before CarregarListView and
    ''' LoadListView fill the list. Creation then uses the same checks as BFNovo.
    ''' </summary>
    Private Sub BFNovoObjectoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoObjectoMenuItem.Click
        ' The switch happens before, and regardless of, the access checks below, so a user refused
        ' PAR001 or PAR018 still ends up in Parque.
        If Modulo <> "Parque" Then
            SaveListView()
            Modulo = "Parque"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR018", True) Then
            If Produto = "AWW" Or Produto = "AWWE" Then
                IncluirViatura()
            Else
                IncluirObjecto()
            End If
        End If
    End Sub

    Private Sub BFNovoOTMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoOTMenuItem.Click
        ' As with Parque, the switch to Trabalhos does not depend on the MAN001 and MAN024 checks
        ' that follow.
        If Modulo <> "Trabalhos" Then
            SaveListView()
            Modulo = "Trabalhos"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If VerificarAcesso(Utilizador, "MAN001", True) AndAlso VerificarAcesso(Utilizador, "MAN024", True) Then
            IncluirOT()
        End If
    End Sub

    Private Sub BFNovoArtigoMestreArtigosMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoArtigoMestreArtigosMenuItem.Click
        ' Or triggers a switch when either the module or the material subtype differs. For
        ' example, moving from Materiais/Armazem to Materiais/MestreArtigos reloads the lists.
        If Modulo <> "Materiais" Or TipoMaterial <> "MestreArtigos" Then
            SaveListView()
            Modulo = "Materiais"
            TipoMaterial = "MestreArtigos"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If VerificarAcesso(Utilizador, "MAT001", True) Then
            IncluirMaterialMestreArtigos()
        End If
    End Sub

    Private Sub BFNovoArtigoArmazemMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoArtigoArmazemMenuItem.Click

        ' Same switch rule, aimed at the Armazem subtype; creation then needs both VerificarMATS
        ' and MAT004.
        If Modulo <> "Materiais" Or TipoMaterial <> "Armazem" Then
            SaveListView()
            Modulo = "Materiais"
            TipoMaterial = "Armazem"
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            TVPrincipal.Select()
            CarregarListView()
            LoadListView()
        End If
        If VerificarMATS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "MAT004", True) Then
            IncluirMaterialArmazem()
        End If
    End Sub

    Private Sub BFNovoEncomendaMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoEncomendaMenuItem.Click
        ' Unlike the items above, the switch itself is gated by ENC007. Creation runs only if
        ' Modulo ended up as "Encomendas", so a refused switch does nothing further.
        If Modulo <> "Encomendas" Then
            If VerificarAcesso(Utilizador, "ENC007", True) Then
                SaveListView()
                Modulo = "Encomendas"
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                TVPrincipal.Select()
                CarregarListView()
                LoadListView()
            End If
        End If
        If Modulo = "Encomendas" Then
            If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then IncluirEncomenda()
        End If
    End Sub

    Private Sub BFNovoDocCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoDocCustoMenuItem.Click
        ' The switch into Custos/Documento is gated by CST010. The second test re-reads the state,
        ' so creation runs only if the switch happened or was not needed.
        If Modulo <> "Custos" Or TipoCusto <> "Documento" Then
            If VerificarAcesso(Utilizador, "CST010", True) Then
                SaveListView()
                Modulo = "Custos"
                TipoCusto = "Documento"
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                TVPrincipal.Select()
                CarregarListView()
                LoadListView()
            End If
        End If
        If Modulo = "Custos" AndAlso TipoCusto = "Documento" Then
            If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) Then
                IncluirDocumentoCusto()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The four item-cost menu handlers share the same CST010-gated switch into Custos/Item and
    ''' differ only in the Incluir call at the end.
    ''' </summary>
    Private Sub BFNovoICAbastecimentoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoICAbastecimentoMenuItem.Click
        If Modulo <> "Custos" Or TipoCusto <> "Item" Then
            If VerificarAcesso(Utilizador, "CST010", True) Then
                SaveListView()
                Modulo = "Custos"
                TipoCusto = "Item"
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                TVPrincipal.Select()
                CarregarListView()
                LoadListView()
            End If
        End If
        If Modulo = "Custos" AndAlso TipoCusto = "Item" Then
            If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) Then
                IncluirItemCustoAbastecimento()
            End If
        End If
    End Sub
    Private Sub BFNovoICMaoObraMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoICMaoObraMenuItem.Click
        ' Coming from Custos/Documento, Or still triggers the switch, so CST010 is checked again
        ' and the list reloads as Item before the labour cost is added.
        If Modulo <> "Custos" Or TipoCusto <> "Item" Then
            If VerificarAcesso(Utilizador, "CST010", True) Then
                SaveListView()
                Modulo = "Custos"
                TipoCusto = "Item"
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                TVPrincipal.Select()
                CarregarListView()
                LoadListView()
            End If
        End If
        If Modulo = "Custos" AndAlso TipoCusto = "Item" Then
            If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) Then
                IncluirItemCustoMaoObra()
            End If
        End If
    End Sub
    Private Sub BFNovoICArtigoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoICArtigoMenuItem.Click
        If Modulo <> "Custos" Or TipoCusto <> "Item" Then
            If VerificarAcesso(Utilizador, "CST010", True) Then
                SaveListView()
                Modulo = "Custos"
                TipoCusto = "Item"
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                TVPrincipal.Select()
                CarregarListView()
                LoadListView()
            End If
        End If
        If Modulo = "Custos" AndAlso TipoCusto = "Item" Then
            If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) Then
                IncluirItemCustoArtigo()
            End If
        End If
    End Sub
    Private Sub BFNovoICOutroMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFNovoICOutroMenuItem.Click
        If Modulo <> "Custos" Or TipoCusto <> "Item" Then
            If VerificarAcesso(Utilizador, "CST010", True) Then
                SaveListView()
                Modulo = "Custos"
                TipoCusto = "Item"
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                TVPrincipal.Select()
                CarregarListView()
                LoadListView()
            End If
        End If
        If Modulo = "Custos" AndAlso TipoCusto = "Item" Then
            If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) Then
                IncluirItemCustoOutro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the toolbar button and five context-menu items. It prints by the current
    ''' Modulo, not by the menu that was clicked, and makes no access check; Parque prints through
    ''' ImprimirObjectos for every product.
    ''' </summary>
    Private Sub BFImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFImprimir.Click, CMLVParqueImprimirMenuItem.Click, CMLVTrabalhosImprimirMenuItem.Click, CMLVMateriaisImprimirMenuItem.Click, CMLVEncomendasImprimirMenuItem.Click, CMLVCustosImprimirMenuItem.Click
        If Modulo = "Parque" Then
            ImprimirObjectos()
        ElseIf Modulo = "Trabalhos" Then
            ImprimirOT()
        ElseIf Modulo = "Materiais" Then
            If TipoMaterial = "Armazem" Then
                ImprimirArtigosArmazem()
            ElseIf TipoMaterial = "MestreArtigos" Then
                ImprimirArtigosMestreArtigos()
            End If
        ElseIf Modulo = "Encomendas" Then
            ImprimirEncomendas()
        ElseIf Modulo = "Custos" Then
            If TipoCusto = "Documento" Then
                ImprimirDocumentosCusto()
            ElseIf TipoCusto = "Item" Then
                ImprimirItensCusto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opening makes no access check. Custos calls AbrirCusto for both subtypes, while Materiais
    ''' with neither subtype and Dashboard do nothing.
    ''' </summary>
    Private Sub BFAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFAbrir.Click
        If Modulo = "Parque" Then
            If Produto = "AWW" Or Produto = "AWWE" Then
                AbrirViatura()
            Else
                AbrirObjecto()
            End If
        ElseIf Modulo = "Trabalhos" Then
            AbrirOT()
        ElseIf Modulo = "Materiais" Then
            If TipoMaterial = "Armazem" Then
                AbrirMaterialArmazem()
            ElseIf TipoMaterial = "MestreArtigos" Then
                AbrirMaterialMestreArtigos()
            End If
        ElseIf Modulo = "Encomendas" Then
            AbrirEncomenda()
        ElseIf Modulo = "Custos" Then
            AbrirCusto()
        End If
    End Sub

    ''' <summary>
    ''' Repeat follows narrower rules than Novo: Parque needs only PAR001, Materiais always repeats
    ''' a MestreArtigos article whatever TipoMaterial is, and Custos repeats only for TipoCusto
    ''' "Item", tested after both access checks.
    ''' </summary>
    Private Sub BFRepetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFRepetir.Click
        If Modulo = "Parque" Then
            If VerificarAcesso(Utilizador, "PAR001", True) Then
                If Produto = "AWW" Or Produto = "AWWE" Then
                    RepetirViatura()
                Else
                    RepetirObjecto()
                End If
            End If
        ElseIf Modulo = "Trabalhos" Then
            If VerificarAcesso(Utilizador, "MAN001", True) Then
                RepetirOT()
            End If
        ElseIf Modulo = "Materiais" Then
            If VerificarAcesso(Utilizador, "MAT001", True) Then
                RepetirMaterialMestreArtigos()
            End If
        ElseIf Modulo = "Encomendas" Then
            If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then
                RepetirEncomenda()
            End If
        ElseIf Modulo = "Custos" Then
            If VerificarCORC(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "CST001", True) AndAlso TipoCusto = "Item" Then
                RepetirItemCusto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Custos deletion needs only VerificarCORC, with no VerificarAcesso code, and Trabalhos needs
    ''' only MAN001. Parque calls ExcluirObjecto for every product.
    ''' </summary>
    Private Sub BFExcluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFExcluir.Click
        If Modulo = "Parque" Then
            If VerificarAcesso(Utilizador, "PAR001", True) AndAlso VerificarAcesso(Utilizador, "PAR020", True) Then
                ExcluirObjecto()
            End If
        ElseIf Modulo = "Trabalhos" Then
            If VerificarAcesso(Utilizador, "MAN001", True) Then
                ExcluirOT()
            End If
        ElseIf Modulo = "Materiais" Then
            If TipoMaterial = "Armazem" Then
                If VerificarMATS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "MAT004", True) Then
                    ExcluirMaterialArmazem()
                End If
            ElseIf TipoMaterial = "MestreArtigos" Then
                If VerificarAcesso(Utilizador, "MAT001", True) Then
                    ExcluirMaterialMestreArtigos()
                End If
            End If
        ElseIf Modulo = "Encomendas" Then
            If VerificarENCS(Utilizador, True) AndAlso VerificarAcesso(Utilizador, "ENC001", True) Then
                ExcluirEncomenda()
            End If
        ElseIf Modulo = "Custos" Then
            If VerificarCORC(Utilizador, True) Then
                If TipoCusto = "Documento" Then
                    ExcluirDocumentoCusto()
                ElseIf TipoCusto = "Item" Then
                    ExcluirItemCusto()
                End If
            End If
        End If
    End Sub


    Private Sub BFIndicadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFIndicadores.Click
        ' Clicking the button opens its menu; each indicator item below shows its form modally.
        BFIndicadores.ShowDropDown()
    End Sub

    Private Sub BFIndicadoresEconomicosMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFIndicadoresEconomicosMenuItem.Click
        ' ShowDialog blocks until the indicator form closes. None of these indicator items checks
        ' access, unlike BFRelTrabalhos below.
        IndicadorE.ShowDialog()
    End Sub

    Private Sub BFIndicadoresTecnicosMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFIndicadoresTecnicosMenuItem.Click
        IndicadorT.ShowDialog()
    End Sub

    Private Sub BFIndicadoresOrganizacionaisMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFIndicadoresOrganizacionaisMenuItem.Click
        IndicadorO.ShowDialog()
    End Sub

    Private Sub BFIndicadoresPersonalizadosMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFIndicadoresPersonalizadosMenuItem.Click
        IndicadorP.ShowDialog()
    End Sub

    Private Sub BFIndicadoresGestEnergeticaMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFIndicadoresGestEnergeticaMenuItem.Click
        IndicadorGestEnergetica.ShowDialog()
    End Sub

    Private Sub BFRelTrabalhos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BFRelTrabalhos.Click
        If VerificarAcesso(Utilizador, "ANE005", True) Then IndRelTrabalhos.ShowDialog()
    End Sub

    Private Sub BFVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFVer.Click
        BFVer.ShowDropDown()
    End Sub

    Private Sub BFVerParqueMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFVerParqueMenuItem.Click
        ' Each view item re-applies a mode only when it changes, so choosing the current mode does
        ' nothing. These handlers do not write Propriedades, unlike the OT grouping items below.
        If ModoVisualizacao <> "Parque" Then
            ModoVisualizacao = "Parque"
            ActualizarModoVisualizacao()
        End If
    End Sub

    Private Sub BFVerViaturaMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFVerViaturaMenuItem.Click
        If ModoVisualizacao <> "Viatura" Then
            ModoVisualizacao = "Viatura"
            ActualizarModoVisualizacao()
        End If
    End Sub

    Private Sub BFVeEMMMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFVerEMMenuItem.Click
        If ModoVisualizacao <> "DMM" Then
            ModoVisualizacao = "DMM"
            ActualizarModoVisualizacao()
        End If
    End Sub

    Private Sub BFVerObjectoListaMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFVerObjectoListaMenuItem.Click
        ' Load maps Propriedades.ModoVerObj to these same two strings, and
        ' ActualizarModoVisualizacaoObjectos applies the new one.
        If ModoVisualizacaoObjectos <> "Lista" Then
            ModoVisualizacaoObjectos = "Lista"
            ActualizarModoVisualizacaoObjectos()
        End If
    End Sub

    Private Sub BFVerObjectoArvoreMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFVerObjectoArvoreMenuItem.Click
        If ModoVisualizacaoObjectos <> "Arvore" Then
            ModoVisualizacaoObjectos = "Arvore"
            ActualizarModoVisualizacaoObjectos()
        End If
    End Sub

    Private Sub BFVerAgruparOTObjetoMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BFVerAgruparOTObjetoMenuItem.Click
        ' The setting is stored in Propriedades, so it persists with the application settings.
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Objeto Then
            ' The grouping is stored before ActualizarAgrupamentoOT runs. The OT list is reloaded
            ' only when CondAbrirOT is non-empty, and CarregarOT is then called with that
            ' condition and True.
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Objeto
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Objeto)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

    Private Sub BFVerAgruparOTLocalizacaoMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BFVerAgruparOTLocalizacaoMenuItem.Click
        ' Same flow for Localizacao grouping; choosing the grouping already in use does nothing.
        If Propriedades.OTModoAgrupar <> Enumeradores.OTAgrupamento.Localizacao Then
            Propriedades.OTModoAgrupar = Enumeradores.OTAgrupamento.Localizacao
            ActualizarAgrupamentoOT(Enumeradores.OTAgrupamento.Localizacao)
            If CondAbrirOT <> "" Then CarregarOT(CondAbrirOT, True)
        End If
    End Sub

End Class
