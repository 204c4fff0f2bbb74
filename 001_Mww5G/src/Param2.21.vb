' Lets the user add, clear filters on and search the parameter records shown in the LVParam list
' view of the Param2 form. Each Incluir method opens a modal registration form and picks the
' record kind through that form's Tag. After the form closes, the method refreshes the count in
' the status line and returns focus to the list. The LimparFiltro methods put the gray placeholder
' back in ProcurarPor, reset CondImprimir, reload the list with no user filter, clear Item and
' disable the Limpar controls. The Procurar methods turn the search text into a database condition
' string and, for most kinds, a matching Crystal Reports formula in CondImprimir, then reload the
' list and enable Limpar.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports WindowsControl

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ShowDialog blocks until the dialog closes, so the count below is read from LVParam only
    ''' after the dialog has run. An empty list gives an empty label rather than "0 ...". With 7
    ''' rows the label is "7 " followed by the F2661 resource text.
    ''' </summary>
    Public Sub IncluirCondPagamento()
        Dim frm As New Reg1 With {
            .Tag = "IncluirCondPagamento"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2661"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    ''' <summary>
    ''' Same open, count and focus sequence as IncluirCondPagamento, using the same dialog type with
    ''' a different Tag and resource string; the Tag alone tells the dialog which table to add to.
    ''' </summary>
    Public Sub IncluirFamilia()
        Dim frm As New Reg1 With {
            .Tag = "IncluirFamilias"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0225"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    ''' <summary>
    ''' A dedicated RegFuncionario form is used here instead of the shared dialog; the steps after
    ''' it closes are the same.
    ''' </summary>
    Public Sub IncluirFuncionario()
        Dim frm As New RegFuncionario With {
            .Tag = "IncluirFuncionario"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0239"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirHorarioTrabalho()
        Dim frm As New RegHorarioTrab With {
            .Tag = "IncluirHorTrab"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F4486"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirLocalEntrega()
        Dim frm As New RegLocalEnt With {
            .Tag = "IncluirLocalEntrega"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2660"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    ''' <summary>
    ''' The warehouse and article are handed to the lot form before ShowDialog, so they are already
    ''' set when it opens.
    ''' </summary>
    Public Sub IncluirLote()
        Dim frm As New RegLote With {
            .Tag = "IncluirLoteParam",
            .Armazem = CodArmazem
        }
        ' The article code travels in the Tag of the form's CodArtigo control rather than in a
        ' property of the form.
        frm.CodArtigo.Tag = CodArtigo
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F3366"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirMoeda()
        Dim frm As New RegMoeda With {
            .Tag = "IncluirMoeda"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F3434"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirMotivoRepro()
        Dim frm As New Reg1 With {
            .Tag = "IncluirMotivoRepro"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2329"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirNotaAdicional()
        Dim frm As New RegNotaAdicional With {
            .Tag = "IncluirNotaAdc"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F4251"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    ''' <summary>
    ''' RegUndRef also serves IncluirUnidadeReferência; only the Tag string differs between the two
    ''' calls.
    ''' </summary>
    Public Sub IncluirParamLeitura()
        Dim frm As New RegUndRef With {
            .Tag = "IncluirParamLeitura"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2395"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirPlanoManutencao()
        Dim frm As New RegPlanManut With {
            .Tag = "IncluirPlanManut"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2565"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirSector()
        Dim frm As New Reg1 With {
            .Tag = "IncluirSector"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0243"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirSintoma()
        Dim frm As New Reg1 With {
            .Tag = "IncluirSintoma"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F1630"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTipoDocumento()
        Dim frm As New RegTipoDocumento With {
            .Tag = "IncluirTipoDocumento"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0244"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTipoEncomenda()
        Dim frm As New Reg1 With {
            .Tag = "IncluirTipoEncomenda"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2659"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTipoObjecto()
        Dim frm As New RegTipoObjecto With {
            .Tag = "IncluirTipoObjecto"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0247"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTipoOT()
        Dim frm As New Reg1 With {
            .Tag = "IncluirTipoOT"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F3053"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTipoPreparacao()
        Dim frm As New Reg1 With {
            .Tag = "IncluirTipoPreparacao"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2506"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTipoProjecto()
        Dim frm As New RegTipoProjecto With {
            .Tag = "IncluirTipoProjecto"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F3697"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirTrabalhoPendente()
        Dim frm As New Reg1 With {
            .Tag = "IncluirTrabPendente"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2330"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    ''' <summary>
    ''' Shares the RegUndRef form with IncluirParamLeitura; the Tag "IncluirUndRef" selects the
    ''' reference-unit behaviour.
    ''' </summary>
    Public Sub IncluirUnidadeReferência()
        Dim frm As New RegUndRef With {
            .Tag = "IncluirUndRef"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F1285"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub
    Public Sub IncluirUtilizador()
        Dim frm As New RegUtilizador With {
            .Tag = "IncluirUtilizador"
        }
        frm.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0250"), "")
        LVParam.Select()
        LVParam.Focus()
    End Sub

    ''' <summary>
    ''' Restores the cause list to its unsearched state, using the same three-way mode choice as
    ''' ProcurarCausas so the report condition stays in step with what is loaded.
    ''' </summary>
    Public Sub LimparFiltroCausas()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        ' Cleared first so that the append in the object-type branch yields only the type clause,
        ' without the leading AND that ProcurarCausas adds after its search clause.
        CondImprimir = ""
        If Parametrização Then
            CarregarCausas("")
        ElseIf TipObjectoObjecto.Checked Then
            CarregarCausasTipoObjecto("")
            ' The object type is passed through FixString before being placed inside the quotes of
            ' the report formula.
            CondImprimir &= "{TipObjetoCausas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
        Else
            CarregarCausas("")
            CondImprimir = ""
        End If
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    ''' <summary>
    ''' Unlike the other clear methods, CondImprimir is not reset here, and ProcurarContratos does
    ''' not set it either.
    ''' </summary>
    Public Sub LimparFiltroContratos()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CarregarContratos("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    ''' <summary>
    ''' The form's Tag selects which resource text goes into FiltroFuncionário; for any other Tag
    ''' the previous FiltroFuncionário value is kept.
    ''' </summary>
    Public Sub LimparFiltroFuncionário()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CondImprimir = ""
        If Tag = "Pessoal" Then FiltroFuncionário = Funções.LoadString("F0373")
        If Tag = "Utilizadores" Then FiltroFuncionário = Funções.LoadString("F0374")
        CarregarFuncionários("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroLocaisEntrega()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CondImprimir = ""
        CarregarLocaisEntrega("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroParamLeitura()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CondImprimir = ""
        CarregarParamLeitura("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroPedidos()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        ' The second argument True is passed the same way as in ProcurarPedidos.
        CarregarPedidos("", True)
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroPedidosCompra()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CarregarPedidosCompra("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    ''' <summary>
    ''' Here, unlike most of the other clear methods, an empty condition is not passed to the
    ''' loader. A base condition is rebuilt that keeps only active plans, or plans whose FlgActivo
    ''' is null. It also follows TipoObjecto.
    ''' </summary>
    Public Sub LimparFiltroPlanoManutencao()
        Dim Cond As String = String.Empty
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CondImprimir = ""
        FiltroPlanoManut = Funções.LoadString("F2520")
        If String.IsNullOrEmpty(TipoObjecto) Then
            ' The two database engines need different boolean literals: True for JET and 1 for
            ' SQL. If MotorBD is neither, Cond stays empty and the plans load with no condition.
            If Propriedades.MotorBD = "JET" Then
                ' When TipoObjectoFlg is set, only plans with no object type (null or empty
                ' CodTipObj) are kept in addition to the active test.
                Cond = "WHERE " & If(TipoObjectoFlg, "(Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND  ", "") & "(Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cond = "WHERE " & If(TipoObjectoFlg, "(Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND  ", "") & "(Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
            End If
            ' The report formula uses Crystal syntax: IsNull({table.field}) and the literal True.
            ' Both engines share this one version.
            CondImprimir = If(TipoObjectoFlg, "(IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '') AND ", "") & "(IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "
        Else
            If Propriedades.MotorBD = "JET" Then
                ' With an object type set, plans of that type and plans with no type are both
                ' kept. For TipoObjecto "T1" the clause starts WHERE (Biblioteca.CodTipObj = 'T1'
                ' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '').
                Cond = "WHERE (Biblioteca.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cond = "WHERE (Biblioteca.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
            End If
            CondImprimir = "(IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '' OR (Not IsNull({Biblioteca.CodTipObj}) AND {Biblioteca.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "')) AND (IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "
        End If
        CarregarPlanosManutencao(Cond)
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroProjectos()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        ' Both project-type options are re-checked, keeping each toolbar button and its menu item
        ' in the same state, before CarregarProjectos runs.
        TipoProjectoOTCriar.Checked = True
        TipoProjectoOTCriarMenuItem.Checked = True
        TipoProjectoOTGerir.Checked = True
        TipoProjectoOTGerirMenuItem.Checked = True
        CarregarProjectos("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroSintomas()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CondImprimir = ""
        If Parametrização Then
            CarregarSintomas("")
        ElseIf TipObjectoObjecto.Checked Then
            CarregarSintomasTipoObjecto("")
            CondImprimir &= "{TipObjetoSintomas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
        Else
            CarregarSintomas("")
            CondImprimir = ""
        End If
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub
    Public Sub LimparFiltroTipoObjectos()
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        CondImprimir = ""
        CarregarTiposObjectos("")
        Item = ""
        SeleccionarItem()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Searches causes by code and by description in the current language, falling back to the base
    ''' description when the language column is null or empty.
    ''' </summary>
    Public Sub ProcurarCausas()
        Dim Campo As String
        Dim Cond As String
        Dim Formula As String
        ' Gray text is the placeholder written by the clear methods, so a search runs only on
        ' black, user-typed text. Because And is not short-circuiting, both tests are always
        ' evaluated.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Campo = DscParam.DscCausa(Idioma)
            ' The report formula and the SQL condition use separate conversions of the same text,
            ' ToSearchBoxPrint and ToSearchBox, and each result passes through FixString before
            ' being quoted.
            Formula = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint())
            Cond = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            ' If DscParam returns exactly "Causas.DscCausa_", no separate language column exists
            ' and Campo becomes empty. Otherwise the "Causas.DscCausa_, " prefix is removed, so
            ' "Causas.DscCausa_, X" leaves Campo as X.
            Campo = If(Campo <> "Causas.DscCausa_", Campo.Replace("Causas.DscCausa_, ", ""), "")
            ' With Campo set, a row matches on code, on Campo, or on the base description when
            ' Campo is null or empty. With Campo empty, only code and base description are tested.
            Cond = "WHERE (Causas.CodCausa_ LIKE '" & Cond & "' OR " &
                If(Campo <> "", "((" & Campo & " IS NULL OR " & Campo & " = '') AND Causas.DscCausa_ LIKE '" & Cond & "') OR " &
                Campo & " LIKE '" & Cond & "') ", "Causas.DscCausa_ LIKE '" & Cond & "') ")
            CondImprimir = "({Causas.CodCausa_} LIKE '" & Formula & "' OR " &
                If(Campo <> "", "((IsNull({" & Campo & "}) OR {" & Campo & "} = '') AND {Causas.DscCausa_} LIKE '" & Formula & "') OR {" &
                Campo & "} LIKE '" & Formula & "') ", "{Causas.DscCausa_} LIKE '" & Formula & "') ")

            If Parametrização Then
                CarregarCausas(Cond)
            ElseIf TipObjectoObjecto.Checked Then
                ' The object-type loader receives the condition with WHERE turned into AND, so it
                ' reads as an added clause, while the other two branches get it unchanged.
                CarregarCausasTipoObjecto(Replace(Cond, "WHERE", "AND", 1, -1, CompareMethod.Binary))
                ' An AND prefix is needed here because the type clause follows the search clause
                ' already in CondImprimir.
                CondImprimir &= "AND {TipObjetoCausas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
            Else
                CarregarCausas(Cond)
            End If
            Item = ""
            SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' This guard uses IsNullOrWhiteSpace and, unlike the other searches, has no ForeColor test, so
    ''' spaces alone never trigger a search.
    ''' </summary>
    Public Sub ProcurarContratos()
        Dim Campo As String
        Dim Cond As String
        If Not String.IsNullOrWhiteSpace(ProcurarPor.Text) Then
            Campo = DscParam.DscCentroCusto(Idioma)
            Cond = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            ' Same reduction of the cost-centre description column as for causes: an exact
            ' "Cencusto.DscCenCst" leaves Campo empty, otherwise the prefix is stripped.
            Campo = If(Campo <> "Cencusto.DscCenCst", Campo.Replace("Cencusto.DscCenCst, ", ""), "")
            ' The condition starts with AND rather than WHERE. It matches contract code and name,
            ' cost centre code and description, client code and name, and supplier code and name.
            ' The client and supplier names come from the ForCliente and ForFornecedor aliases.
            Cond = "AND (Contratos.CodContra LIKE '" & Cond & "' OR Contratos.NomContra LIKE '" & Cond & "' OR Contratos.CodCenCst LIKE '" & Cond & "' OR " &
                If(Campo <> "", "((" & Campo & " IS NULL OR " & Campo & " = '') AND Cencusto.DscCenCst LIKE '" & Cond & "') OR " & Campo & " LIKE '" & Cond & "' ",
                "Cencusto.DscCenCst LIKE '" & Cond & "' ") &
                "OR Contratos.CodCliNte LIKE '" & Cond & "' OR ForCliente.NomFtsFcd LIKE '" & Cond & "' OR Contratos.CodForNcd LIKE '" & Cond & "' OR ForFornecedor.NomFtsFcd LIKE '" & Cond & "') "
            CarregarContratos(Cond)
            Item = ""
            SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Searches employees by code, name, specialty, own cost centre and client. It also searches
    ''' through two subqueries over the link tables.
    ''' </summary>
    Public Sub ProcurarFuncionário()
        Dim Campo As String
        Dim Cond As String
        Dim Formula As String
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Campo = DscParam.DscCentroCusto(Idioma)
            Formula = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint())
            Cond = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            Campo = If(Campo <> "Cencusto.DscCenCst", Campo.Replace("Cencusto.DscCenCst, ", ""), "")
            ' The first IN subquery keeps employees linked through CencustoFunc to a matching cost
            ' centre. The second keeps employees linked through ClienteFunc to a matching entity
            ' whose CodTipEnt is 'C'.
            Cond = "AND (Funcionario.CodFunCnr LIKE '" & Cond & "' OR Funcionario.NomFunCnr LIKE '" & Cond & "' OR Funcionario.CodEspCld LIKE '" & Cond &
                "' OR Especialidade.DscEspCld LIKE '" & Cond & "' OR Funcionario.CodCenCst LIKE '" & Cond & "' OR " &
                If(Campo <> "", "((" & Campo & " IS NULL OR " & Campo & " = '') AND Cencusto.DscCenCst LIKE '" & Cond & "') OR " & Campo & " LIKE '" &
                Cond & "' ", "Cencusto.DscCenCst LIKE '" & Cond & "' ") & "OR Funcionario.CodCliNte LIKE '" & Cond & "' OR Forneced.NomFtsFcd LIKE '" & Cond &
                "' OR Funcionario.CodFunCnr IN (SELECT CencustoFunc.CodFunCnr FROM (CencustoFunc LEFT JOIN Cencusto ON CencustoFunc.CodCenCst = Cencusto.CodCenCst) " &
                "WHERE (CencustoFunc.CodCenCst LIKE '" & Cond & "' OR " &
                If(Campo <> "", "((" & Campo & " IS NULL OR " & Campo & " = '') AND Cencusto.DscCenCst LIKE '" & Cond & "') OR " & Campo & " LIKE '" & Cond &
                "')) ", "Cencusto.DscCenCst LIKE '" & Cond & "')) ") &
                "OR Funcionario.CodFunCnr IN (SELECT ClienteFunc.CodFunCnr FROM (ClienteFunc LEFT JOIN Forneced ON ClienteFunc.CodForNcd = Forneced.CodForNcd) " &
                "WHERE (ClienteFunc.CodForNcd LIKE '" & Cond & "' OR Forneced.NomFtsFcd LIKE '" & Cond & "') AND Forneced.CodTipEnt = 'C')) "
            ' The report formula repeats these tests against joined tables. The cost centre and
            ' entity reached through the link tables appear as Cencusto_1 and Forneced_1, so
            ' Campo's table name is rewritten to Cencusto_1 for those clauses while the employee's
            ' own cost centre keeps Cencusto.
            CondImprimir = "AND ({Funcionario.CodFunCnr} LIKE '" & Formula & "' OR {Funcionario.NomFunCnr} LIKE '" & Formula & "' OR {Funcionario.CodEspCld} LIKE '" &
                Formula & "' OR {Especialidade.DscEspCld} LIKE '" & Formula & "' OR {CencustoFunc.CodCenCst} LIKE '" & Formula & "' OR " &
                If(Campo <> "", "((IsNull({" & Campo.Replace("Cencusto.DscCenCst", "Cencusto_1.DscCenCst") & "}) OR {" & Campo.Replace("Cencusto.DscCenCst", "Cencusto_1.DscCenCst") & "} = '') AND {Cencusto_1.DscCenCst} LIKE '" &
                Formula & "') OR {" & Campo.Replace("Cencusto.DscCenCst", "Cencusto_1.DscCenCst") & "} LIKE '" & Formula & "' ", "{Cencusto_1.DscCenCst} LIKE '" & Formula & "' ") &
                "OR {ClienteFunc.CodForNcd} LIKE '" & Formula & "' OR {Forneced_1.NomFtsFcd} LIKE '" & Formula & "' OR {Funcionario.CodCenCst} LIKE '" & Formula & "' OR " &
                If(Campo <> "", "((IsNull({" & Campo & "}) OR {" & Campo & "} = '') AND {Cencusto.DscCenCst} LIKE '" & Formula & "') OR {" & Campo & "} LIKE '" & Formula & "' ",
                "{Cencusto.DscCenCst} LIKE '" & Formula & "' ") & "OR {Funcionario.CodCliNte} LIKE '" & Formula & "' OR {Forneced.NomFtsFcd} LIKE '" & Formula & "') "
            CarregarFuncionários(Cond)
            Item = ""
            SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Delivery locations are matched on code or description only. The SQL uses bare column names,
    ''' while the formula qualifies them with LocaisEnt.
    ''' </summary>
    Public Sub ProcurarLocaisEntrega()
        Dim Cond As String
        Dim Formula As String
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Formula = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint())
            Cond = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            Cond = "WHERE (CodLclEnt LIKE '" & Cond & "' OR DscLclEnt LIKE '" & Cond & "') "
            CondImprimir = "({LocaisEnt.CodLclEnt} LIKE '" & Formula & "' OR {LocaisEnt.DscLclEnt} LIKE '" & Formula & "') "
            CarregarLocaisEntrega(Cond)
            Item = ""
            SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Reading parameters are matched on point code, description or unit, with the formula fields
    ''' qualified by ParamLeitura.
    ''' </summary>
    Public Sub ProcurarParamLeitura()
        Dim Cond As String
        Dim Formula As String
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Formula = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint())
            Cond = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            Cond = "WHERE (CodPonto_ LIKE '" & Cond & "' OR DscPonto_ LIKE '" & Cond & "' OR UndPonto_ LIKE '" & Cond & "') "
            CondImprimir = "({ParamLeitura.CodPonto_} LIKE '" & Formula & "' OR {ParamLeitura.DscPonto_} LIKE '" & Formula & "' OR {ParamLeitura.UndPonto_} LIKE '" & Formula & "') "
            CarregarParamLeitura(Cond)
            Item = ""
            SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Searches work requests by number, employee, description, object, cost centre and client.
    ''' CondImprimir is not updated here.
    ''' </summary>
    Public Sub ProcurarPedidos()
        Dim Campo As String
        Dim Cond As String
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Campo = DscParam.DscCentroCusto(Idioma)
            Cond = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            Campo = If(Campo <> "Cencusto.DscCenCst", Campo.Replace("Cencusto.DscCenCst, ", ""), "")
            ' Numeric text matches NroPedTrb exactly after padding to five digits, so "42" becomes
            ' "00042" and 123456 stays "123456". Fractional text, numeric text outside
            ' the Integer range, and any other text use LIKE.
            Cond = "AND (" & If(Integer.TryParse(ProcurarPor.Text, Nothing), "PTs.NroPedTrb = '" & CInt(ProcurarPor.Text).ToString("00000") & "' ", "PTs.NroPedTrb LIKE '" & Cond & "' ") &
                "OR PTs.CodFunCnr LIKE '" & Cond & "' OR Funcionario.NomFunCnr LIKE '" & Cond & "' OR PTs.DscPedTrb LIKE '" & Cond & "' OR PTs.CodObjeto LIKE '" & Cond & "' " &
                "OR Objectos.DscObjeto LIKE '" & Cond & "' OR PTs.CodCenCst LIKE '" & Cond & "' OR " &
                If(Campo <> "", "((" & Campo & " IS NULL OR " & Campo & " = '') AND Cencusto.DscCenCst LIKE '" & Cond & "') OR " & Campo & " LIKE '" & Cond &
                "' ", "Cencusto.DscCenCst LIKE '" & Cond & "' ") & "OR PTs.CodCliNte LIKE '" & Cond & "' " &
                "OR Forneced.NomFtsFcd LIKE '" & Cond & "') "
            ' The condition starts with AND; True is passed as the second argument, as in
            ' LimparFiltroPedidos.
            CarregarPedidos(Cond, True)
            Item = ""
            SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If
    End Sub

End Class
