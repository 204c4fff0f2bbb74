' Menu handlers of the main form that open parameter, registration, planning and preference
' dialogs and run the quick search box against the current module. The Param handlers mark the
' selector form as opened for parametrisation, and some of them reset RegAlterado first so the
' tree is rebuilt only when that dialog changed records in a module that shows those types. The
' Procurar handlers share one path: take the search text, clear that module's filter, set Filtro,
' enable LBLVLimpar, build an SQL condition of LIKE clauses and pass it to the module's Carregar
' loader. Most other handlers show a modal form and then give focus back to the list or tree of
' the current view mode.
Imports ObsaRen
Imports System.Data.OleDb
Imports WindowsControl
Imports System.Data.SqlClient
Imports BrightIdeasSoftware

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Public Sub ParamTiposDocumentos()

        ' RegAlterado is cleared before the dialog so that only a change made inside this dialog
        ' can trigger the rebuild below; a stale True from earlier work would force a needless
        ' reload.
        RegAlterado = False
        SelTiposDocumentos.Parametrização = True
        SelTiposDocumentos.ShowDialog(Me)

        ' The tree is rebuilt only while the Custos module is grouped by document type, since no
        ' other shown view is built from these types.
        If RegAlterado And Modulo = "Custos" And TipoCusto = "Documento" Then
            ' Redefinir a árvore
            ActualizarTreeView()
        End If

    End Sub

    Public Sub ParamTiposEncomenda()

        RegAlterado = False
        SelTiposEncomenda.Parametrização = True
        SelTiposEncomenda.ShowDialog(Me)

        ' Only the Encomendas module's tree depends on order types, so other modules skip the
        ' reload even when RegAlterado is True.
        If RegAlterado And Modulo = "Encomendas" Then
            ' Redefinir a árvore
            ActualizarTreeView()
        End If

    End Sub

    Public Sub ParamTiposObjectos()

        SelTiposObjectos.Parametrização = True
        SelTiposObjectos.ShowDialog(Me)
    End Sub

    Public Sub ParamTiposOT()

        SelTiposOT.Parametrização = True
        SelTiposOT.ShowDialog(Me)
    End Sub

    Public Sub ParamTiposPreparacao()

        SelTiposPreparacao.Parametrização = True
        SelTiposPreparacao.ShowDialog(Me)
    End Sub

    Public Sub ParamTiposProjecto()

        SelTiposProjecto.Parametrização = True
        SelTiposProjecto.ShowDialog(Me)
    End Sub

    Public Sub ParamTiposTrabalho()

        RegAlterado = False
        SelTiposTrabalhos.Parametrização = True
        ' MultiTiposTrabalhos is set to False explicitly because the same selector form is reused,
        ' and a value left by another caller would otherwise carry over.
        SelTiposTrabalhos.MultiTiposTrabalhos = False
        SelTiposTrabalhos.ShowDialog(Me)

        If RegAlterado And Modulo = "Trabalhos" Then
            ' Redefinir a árvore
            ActualizarTreeView()
        End If

    End Sub

    Public Sub ParamUnidadesRef()

        SelUndidadesReferência.Parametrização = True
        SelUndidadesReferência.ShowDialog(Me)
    End Sub

    Public Sub PedidosCompraArtigos()
        ' A warehouse must be chosen first, because its code is handed to the purchase request
        ' form; with an empty code only message F1942 is shown.
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            Dim F As New PedidosCmpArtigos
            F.Armazem = MateriaisArmazem.CodeText
            F.ShowDialog()
        Else
            MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        ' Focus returns to the main list on both branches, so the user is back in the list after
        ' the dialog or the message.
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub PerfUtilizador()
        ' User profiles exist only on the SQL engine; any other engine falls through to message
        ' F4334.
        If Propriedades.MotorBD = "SQL" Then
            ' With access WIZ001 the profile form opens and the method ends, so neither message
            ' below is shown.
            If VerificarAcesso(Utilizador, "WIZ001", False) Then
                Dim FUP As New PluginAcessos.UserProfiles
                FUP.ShowDialog(Me)
                Exit Sub
            Else
                ' On denial, focus goes to the first visible view among the list, work order list,
                ' object tree and dashboard, in that order, before message F1114 explains the
                ' refusal.
                If LVPrincipal.Visible Then
                    LVPrincipal.Select()
                    LVPrincipal.Focus()
                ElseIf LVPrincipalOT.Visible Then
                    LVPrincipalOT.Select()
                    LVPrincipalOT.Focus()
                ElseIf TVObjectos.Visible Then
                    TVObjectos.Select()
                    TVObjectos.Focus()
                ElseIf TBLDashboard.Visible Then
                    TBLDashboard.Select()
                    TBLDashboard.Focus()
                End If
                MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020")) : Exit Sub
            End If
        End If

        MsgBox(LoadString("F4334"), MsgBoxStyle.Information, LoadString("F0020")) : Exit Sub

    End Sub

    Public Sub PlaneamentoGrafico()

        Dim FPGrafico As New PlanGrafico

        FPGrafico.ShowDialog()
        ' The graphical planning can alter work orders, so the work order count is refreshed
        ' before focus returns to the work order list.
        ActualizarNumeroOT()
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    Public Sub PlanosManutencao()

        Dim FPManutencao As New PlanosManutencao

        FPManutencao.ShowDialog()
        ' Focus goes back to whichever object view is active; a view mode other than Lista or
        ' Arvore leaves focus unchanged.
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub PlanoTrabalhos()
        If ModoVisualizacaoObjectos = "Lista" Then
            ' Items.Count is used as a Boolean, so any nonzero count opens the report and zero
            ' shows the message.
            If LVPrincipal.Items.Count Then
                ' The report's object label copies the status bar text, which shows the current
                ' object selection or count.
                ImpPlanoTrabalhos.LBObjectos.Text = StatusItem.Text
                ImpPlanoTrabalhos.ShowDialog()
            Else
                ' The message text depends on the product: AWW and AWWE use F2169, every other
                ' product uses F2168.
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2169", "F2168")), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            ' In tree mode a node must be selected and must not be a root node (level 0), since
            ' root nodes are grouping headers rather than objects.
            If TVObjectos.SelectedNode IsNot Nothing AndAlso Not TVObjectos.SelectedNode.Level = 0 Then
                ImpPlanoTrabalhos.LBObjectos.Text = StatusItem.Text
                ImpPlanoTrabalhos.ShowDialog()
            Else
                MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2169", "F2168")), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub PontosLeitura()

        Dim FLeituras As New PontosLeitura

        FLeituras.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If

    End Sub

    Public Sub Preferencias()
        Dim F As New Preferencias
        ' The language is read before the dialog so that a change can be detected once it closes;
        ' without this copy the screen would never be rebuilt in the new language.
        Dim Idioma As Integer = Propriedades.Idioma
        F.ShowDialog(Me)
        If Idioma <> Propriedades.Idioma Then
            ' After a language change the main screen is reloaded first, then the active module's
            ' tree or dashboard is rebuilt so its captions use the new language.
            CarregarEcraPrincipal()
            ' Redefinir a árvore
            If Modulo = "Dashboard" Then
                CarregarDashboard(True)
            ElseIf Modulo = "Parque" Then
                CarregarTreeView()
            ElseIf Modulo = "Trabalhos" Then
                CarregarTreeView()
                ' In Trabalhos the work order list is also reloaded with the last opening
                ' condition, but only when one was stored; an empty CondAbrirOT skips it.
                If CondAbrirOT <> "" Then
                    CarregarOT(CondAbrirOT, True)
                End If
            ElseIf Modulo = "Materiais" Then
                CarregarTreeView()
            ElseIf Modulo = "Custos" Then
                CarregarTreeView()
            End If
        End If
        ' The plugin manager is notified after every close, whether or not the language changed.
        PManager.OptionsChanged()

    End Sub

    Public Sub ProcurarArtigosArmazem()
        Dim ColunasParam As String
        Dim Cond As String
        Dim FltTexto As String

        ' Only black text counts as a search term; an empty box or text in any other colour does
        ' nothing. The And here evaluates both sides.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ' Articles are listed per warehouse, so a search without a chosen warehouse stops with
            ' message F1942 and moves focus to the warehouse picker.
            If String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
                MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
                MateriaisArmazem.Focus()
                Exit Sub
            End If
            ColunasParam = DscParam.DscMestreArtigos(Propriedades.Idioma)
            Cond = String.Empty
            FltTexto = FixString(ProcurarPor.Text.ToSearchBox)
            ' Iniciar os Filtros
            FiltroMateriaisArmazem.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' The warehouse filter caption is recorded only when none is stored yet, so repeated
            ' searches don't add the same parameter and value twice.
            If FMateriaisArmazem = "" Then
                FMateriaisArmazemParam.Add("F3063")
                FMateriaisArmazemValor.Add(MateriaisArmazem.ValueText)
                FMateriaisArmazem = LoadString("F3063") & " " & MateriaisArmazem.ValueText
            End If
            ' Both engines filter out inactive articles; JET compares the flag with False and SQL
            ' Server with 0, and a null flag counts as active.
            If Propriedades.MotorBD = "JET" Then
                Cond = "WHERE Artigos.CodArmaze = '" & FixString(MateriaisArmazem.CodeText) & "' AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cond = "WHERE Artigos.CodArmaze = '" & FixString(MateriaisArmazem.CodeText) & "' AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = 0) "
            End If

            ' If the localised description column is plain DscArtigo, ColunasParam becomes empty
            ' and only DscArtigo is searched; otherwise the DscArtigo prefix is removed, e.g.
            ' "MestreArtigos.DscArtigo, Col" leaves "Col".
            ColunasParam = If(ColunasParam <> "MestreArtigos.DscArtigo", ColunasParam.Replace("MestreArtigos.DscArtigo, ", ""), "") 'Retirar o DscArtigo
            ' A match is on code, on the localised description, or on DscArtigo where the
            ' localised one is null or empty, plus the storage location. With ColunasParam empty
            ' only DscArtigo LIKE is used.
            Cond &= "AND ((Artigos.CodArtigo LIKE '" & FltTexto & "' OR " & If(ColunasParam <> "", "((" & ColunasParam & " IS NULL OR " & ColunasParam & " = '') AND MestreArtigos.DscArtigo LIKE '" & FltTexto & "') OR " & ColunasParam & " LIKE '" & FltTexto & "') ", "MestreArtigos.DscArtigo LIKE '" & FltTexto & "') ") & "OR Artigos.LocLzcArt LIKE '" & FltTexto & "') "
            CarregarArtigosArmazem(Cond, False)
        End If

    End Sub

    Public Sub ProcurarArtigosMestreArtigos()
        Dim ColunasParam As String
        Dim Cond As String
        Dim FltTexto As String

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ColunasParam = DscParam.DscMestreArtigos(Propriedades.Idioma)
            Cond = String.Empty
            FltTexto = FixString(ProcurarPor.Text.ToSearchBox)
            ' Iniciar os Filtros
            FiltroMateriaisMestreArtigos.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' Unlike the warehouse search, no warehouse is required here: the master article list
            ' is filtered only on the inactive flag, written as False for JET and 0 for SQL.
            If Propriedades.MotorBD = "JET" Then
                Cond = "WHERE (MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cond = "WHERE (MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = 0) "
            End If
            ColunasParam = If(ColunasParam <> "MestreArtigos.DscArtigo", ColunasParam.Replace("MestreArtigos.DscArtigo, ", ""), "") 'Retirar o DscArtigo
            ' Same description fallback as in the warehouse search, without the location clause,
            ' since the master list has no per-warehouse location.
            Cond &= "AND (MestreArtigos.CodArtigo LIKE '" & FltTexto & "' OR " & If(ColunasParam <> "", "((" & ColunasParam & " IS NULL OR " & ColunasParam & " = '') AND MestreArtigos.DscArtigo LIKE '" & FltTexto & "') OR " & ColunasParam & " LIKE '" & FltTexto & "') ", "MestreArtigos.DscArtigo LIKE '" & FltTexto & "') ")
            CarregarArtigosMestreArtigos(Cond, False)
        End If

    End Sub

    Public Sub ProcurarDocumentosCusto()

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim Cond As String
            Dim FltTexto As String
            FltTexto = FixString(ProcurarPor.Text.ToSearchBox)
            ' Iniciar os Filtros
            FiltroDocCusto.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' The login filter may or may not already hold a WHERE clause, so the search clause is
            ' joined with AND or starts its own WHERE.
            Cond = FiltroLogin.FiltroLoginDocCusto(False)
            ' The second group repeats the same LIKE tests limited to documents with state N, so
            ' those match on the same fields.
            Cond &= If(Cond.Contains("WHERE"), "AND ", "WHERE ") & "(Gastos.CodDocCst LIKE '" & FltTexto & "' OR Gastos.CodTipMov LIKE '" & FltTexto & "' OR Gastos.CodRefere LIKE '" & FltTexto & "' OR Gastos.CodForNcd LIKE '" & FltTexto & "' OR Gastos.DscGastos LIKE '" & FltTexto & "') OR (Gastos.StaDocCst = 'N' AND (Gastos.CodDocCst LIKE '" & FltTexto & "' OR Gastos.CodTipMov LIKE '" & FltTexto & "' OR Gastos.CodRefere LIKE '" & FltTexto & "' OR Gastos.CodForNcd LIKE '" & FltTexto & "' OR Gastos.DscGastos LIKE '" & FltTexto & "')) "
            CarregarDocumentosCusto(Cond, False)
        End If

    End Sub

    Public Sub ProcurarEncomendas()

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim Cond As String
            Dim FltTexto As String
            ' The text is passed through FixString at each use below rather than once here.
            FltTexto = ProcurarPor.Text.ToSearchBox
            ' Iniciar os Filtros
            FiltroEncomendas.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' The clause starts with AND and holds no WHERE of its own, and it matches order code,
            ' description, supplier code or supplier name.
            Cond = "AND (ReqEnc.CodRqcEnc LIKE '" & FixString(FltTexto) & "' OR ReqEnc.DscRqcEnc LIKE '" & FixString(FltTexto) & "' OR ReqEnc.CodForNcd LIKE '" & FixString(FltTexto) & "' OR Forneced.NomFtsFcd LIKE '" & FixString(FltTexto) & "') "
            CarregarEncomendas(Cond, False)
        End If

    End Sub

    Public Sub ProcurarItensCusto()

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim ColunasParam As String
            Dim Cond As String
            Dim FltTexto As String
            ColunasParam = DscParam.DscMestreArtigos(Propriedades.Idioma)
            FltTexto = FixString(ProcurarPor.Text.ToSearchBox)
            ' Iniciar os Filtros
            FiltroItemCusto.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' Same removal of DscArtigo as in the article searches, so the article description
            ' fallback below works the same way.
            ColunasParam = If(ColunasParam <> "MestreArtigos.DscArtigo", ColunasParam.Replace("MestreArtigos.DscArtigo, ", ""), "") 'Retirar o DscArtigo
            ' Each cost line is matched by fields of its register type: O on its own code and
            ' description, A or M on article code and description, H on employee code and name. A
            ' numeric search such as "42" compares CodOrdClb with '000042'; other text uses LIKE.
            Cond = "AND (Cadap.CodDocCst LIKE '" & FltTexto & "' OR Cadap.CodTipMov LIKE '" & FltTexto & "' OR Cadap.CodRefere LIKE '" & FltTexto & "' OR (Cadap.CodTipReg = 'O' AND (Cadap.CodAptReg LIKE '" & FltTexto & "' OR Cadap.DscAptReg LIKE '" & FltTexto & "')) OR ((Cadap.CodTipReg = 'A' OR Cadap.CodTipReg = 'M') AND (Cadap.CodArtigo LIKE '" & FltTexto & "' OR " & If(ColunasParam <> "", "((" & ColunasParam & " IS NULL OR " & ColunasParam & " = '') AND MestreArtigos.DscArtigo LIKE '" & FltTexto & "') OR " & ColunasParam & " LIKE '" & FltTexto & "') ", "MestreArtigos.DscArtigo LIKE '" & FltTexto & "') ") & ") OR (Cadap.CodTipReg = 'H' AND (Cadap.CodFunCnr LIKE '" & FltTexto & "' OR Funcionario.NomFunCnr LIKE '" & FltTexto & "')) OR Cadap.CodOrdClb " & If(Integer.TryParse(ProcurarPor.Text, Nothing), "= '" & CInt(ProcurarPor.Text).ToString("000000") & "' ", "LIKE '" & FltTexto & "' ") & "OR Cadap.CodObjeto LIKE '" & FltTexto & "' OR Cadap.CodCenCst LIKE '" & FltTexto & "' OR Cadap.CodCliNte LIKE '" & FltTexto & "' OR Cadap.CodConta_ LIKE '" & FltTexto & "') "
            ' The login filter goes in front, so the AND that starts Cond follows it.
            CarregarItensCusto(FiltroLogin.FiltroLoginItensCusto(False) & Cond, False)
        End If

    End Sub

    Public Sub ProcurarObjectos()

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim Idioma As Integer = Propriedades.Idioma
            Dim ColunasParam As String = DscParam.DscCentroCusto(Idioma)
            Dim Cond As String
            Dim FltTexto As String
            FltTexto = FixString(ProcurarPor.Text.ToSearchBox)
            ' Iniciar os Filtros
            FiltroObjectos.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' CarregamentoObjectos is set to 2 before loading.
            CarregamentoObjectos = 2
            ' Iniciar os Filtros
            Cond = FiltroLogin.FiltroLoginObjectos(False) & FiltroParque()
            ' If the localised cost centre description is plain DscCenCst, ColunasParam becomes
            ' empty; otherwise the DscCenCst prefix is removed and the fallback below uses
            ' DscCenCst only where the localised column is null or empty.
            ColunasParam = If(ColunasParam <> "Cencusto.DscCenCst", ColunasParam.Replace("Cencusto.DscCenCst, ", ""), "") 'Retirar a DscCenCst
            Cond &= "AND (Objectos.CodObjeto LIKE '" & FltTexto & "' OR Objectos.DscObjeto LIKE '" & FltTexto & "' OR Objectos.CodFunCnr LIKE '" & FltTexto & "' OR Funcionario.NomFunCnr LIKE '" & FltTexto & "' OR Objectos.CodCenCst LIKE '" & FltTexto & "' OR " & If(ColunasParam <> "", "((" & ColunasParam & " IS NULL OR " & ColunasParam & " = '') AND Cencusto.DscCenCst LIKE '" & FltTexto & "') OR " & ColunasParam & " LIKE '" & FltTexto & "' ", "Cencusto.DscCenCst LIKE '" & FltTexto & "' ") & "OR Objectos.CodCliNte LIKE '" & FltTexto & "' OR Forneced.NomFtsFcd LIKE '" & FltTexto & "') "
            If ModoVisualizacaoObjectosTV = "CenCusto" Then
                Cond &= "AND Objectos.FlgTipEnt = 'I' "
            ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                Cond &= "AND Objectos.FlgTipEnt = 'E' "
            End If
            ' The same condition feeds either the list or the tree loader, depending on the active
            ' view mode; any other mode loads nothing.
            If ModoVisualizacaoObjectos = "Lista" Then
                CarregarObjectosListView(Cond, False)
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                CarregarObjectosTreeView(Cond, False)
            End If
        End If

    End Sub

    Public Sub ProcurarOT()

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim Cond As String
            Dim FltTexto As String
            ' Iniciar os Filtros
            FiltroTrabalhos.LimparFiltro()
            LBLVLimpar.Enabled = True
            Filtro = True
            ' The search runs only when VerificarEstadoOT allows it, and it extends CondAbrirOT so
            ' the state filter already applied to the list is kept.
            If VerificarEstadoOT(False) Then
                Dim ColunasParam As String = DscParam.DscCentroCusto(Propriedades.Idioma)
                Cond = CondAbrirOT
                FltTexto = FixString(ProcurarPor.Text.ToSearchBox)
                ColunasParam = If(ColunasParam <> "Cencusto.DscCenCst", ColunasParam.Replace("Cencusto.DscCenCst, ", ""), "") 'Retirar a DscCenCst
                ' A numeric search such as "42" compares UltOrdClb with 42 as a number; other text
                ' is matched with LIKE on CodOrdClb. Both supplier names are searched: Forneced
                ' for the client and Forneced_1 for the supplier.
                Cond &= "AND (" & If(Integer.TryParse(ProcurarPor.Text, Nothing), "Calibra.UltOrdClb = " & CInt(ProcurarPor.Text).ToString & " ", "Calibra.CodOrdClb LIKE '" & FltTexto & "' ") & "OR Calibra.DscOrdClb LIKE '" & FltTexto & "' OR Calibra.CodObjeto LIKE '" & FltTexto & "' OR Objectos.DscObjeto LIKE '" & FltTexto & "' OR Calibra.CodCenCst LIKE '" & FltTexto & "' OR " & If(ColunasParam <> "", "((" & ColunasParam & " IS NULL OR " & ColunasParam & " = '') AND Cencusto.DscCenCst LIKE '" & FltTexto & "') OR " & ColunasParam & " LIKE '" & FltTexto & "' ", "Cencusto.DscCenCst LIKE '" & FltTexto & "' ") & "OR Calibra.CodCliNte LIKE '" & FltTexto & "' OR Forneced.NomFtsFcd LIKE '" & FltTexto & "' OR Calibra.CodEspCld LIKE '" & FltTexto & "' OR Especialidade.DscEspCld LIKE '" & FltTexto & "' OR Calibra.CodForNcd LIKE '" & FltTexto & "' OR Forneced_1.NomFtsFcd LIKE '" & FltTexto & "' OR Calibra.CodFunCnr LIKE '" & FltTexto & "' OR Funcionario.NomFunCnr LIKE '" & FltTexto & "') "
                CarregarOT(Cond, False)
            End If
        End If

    End Sub

    Public Sub Projectos()

        FProjectos.ShowDialog()

        ' After the projects form closes the work type view is selected again, and the status bar
        ' shows the item count, or is blank when the list is empty.
        SeleccionarTipoTrabalho()
        StatusItem.Text = If(LVPrincipal.Items.Count, LVPrincipal.Items.Count & " " & LoadString("F0432"), "")
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    Public Sub RegistoAlteracoes()

        Dim FRA As New RegAlteracoes

        FRA.ShowDialog(Me)

    End Sub

    Public Sub RegistosAbastecimento()
        Dim F As New RegAbastecimento
        F.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub RegistosArtigo()
        Dim F As New RegArtigos
        ' Novo Artigo
        F.Tag = "Parque"
        F.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub RegistosArtigoOrg()
        Dim F As New RegArtigos
        ' Novo Artigo
        F.Tag = "Org"
        F.ShowDialog()
    End Sub

    Public Sub RegistosArtigoOT()
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            ' The register is linked to the work orders selected in the work order list, so with
            ' nothing selected only message F0756 is shown; Accao picks article, labour or other
            ' entries.
            If LVPrincipalOT.SelectedObjects.Count <> 0 Then
                Dim F As New RegOT
                F.Tag = "AbrirOT"
                F.Accao = "Artigo"
                F.ShowDialog()
                ' The work type selection is re-run so the list shows any change made in the
                ' dialog.
                SeleccionarTipoTrabalho()
                LVPrincipalOT.Select()
                LVPrincipalOT.Focus()
            Else
                MsgBox(LoadString("F0756"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
        End If
    End Sub

    Public Sub RegistosFuncionamento()
        Dim F As New RegFuncionamento
        F.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub RegistosMaoObra()
        Dim F As New RegMaoObra
        F.Tag = "Parque"
        F.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub RegistosMaoObraOrg()
        Dim F As New RegMaoObra
        F.Tag = "Org"
        F.ShowDialog()
    End Sub

    Public Sub RegistosMaoObraOT()
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            If LVPrincipalOT.SelectedObjects.Count <> 0 Then
                Dim F As New RegOT
                F.Tag = "AbrirOT"
                F.Accao = "HH"
                F.ShowDialog()
                SeleccionarTipoTrabalho()
                LVPrincipalOT.Select()
                LVPrincipalOT.Focus()
            Else
                MsgBox(LoadString("F0756"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
        End If
    End Sub

    Public Sub RegistosOutros()
        Dim F As New RegOutros
        F.Tag = "Parque"
        F.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub RegistosOutrosOrg()
        Dim F As New RegOutros
        F.Tag = "Org"
        F.ShowDialog()
    End Sub

    Public Sub RegistosOutrosOT()
        If VerificarAcesso(Utilizador, "MAN001", True) Then
            If LVPrincipalOT.SelectedObjects.Count <> 0 Then
                Dim F As New RegOT
                F.Tag = "AbrirOT"
                F.Accao = "Outro"
                F.ShowDialog()
                SeleccionarTipoTrabalho()
                LVPrincipalOT.Select()
                LVPrincipalOT.Focus()
            Else
                MsgBox(LoadString("F0756"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
        End If
    End Sub

    Public Sub RepetirEncomenda()
        ' Repeating an order needs a selected order in the main list; with none, message F2719 is
        ' shown.
        If LVPrincipal.SelectedItems.Count Then
            Dim F As New RegEncomenda
            F.Tag = "RepetirEncomenda"
            F.ShowDialog()
            ' The order count is refreshed because repeating can add a new order.
            ActualizarNumeroEncomendas()
            With LVPrincipal
                ' The order type detail is reloaded only when exactly one order is selected, and
                ' the status bar shows the item count, or is blank when the list is empty.
                If .SelectedItems.Count = 1 Then SeleccionarTipoEncomenda()
                StatusItem.Text = If(.Items.Count, .Items.Count & " " & LoadString("F2658"), "")
                .Select()
                .Focus()
            End With
        Else
            MsgBox(LoadString("F2719"), MsgBoxStyle.Information, LoadString("F0020")) : Exit Sub
        End If
    End Sub

End Class
