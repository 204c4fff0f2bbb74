' Resolves the codes chosen in a filter form's fields into loaded records, resets the filter, and
' builds selection clauses for calibration orders. Each field keeps its code in the control's Tag.
' A Seleccionar method opens a picker dialog taken from Principal and writes the chosen code into
' Tag. The matching Carregar method then loads the record only when its cached key is empty or
' differs from Tag. It writes the record's code back to Tag and its upper-cased text to Text.
' LimparFiltro blanks every field but pre-fills the cost centre or client locked by the login
' entity. ProcurarPedidos and ProcurarTarefasImpressao query the database and turn matching
' CodOrdClb values into {Calibra.CodOrdClb} clauses.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Linq
Imports ObsaRen.Parametros
Imports ObsaRen.Functions
Imports ObsaRen.Calibração

Partial Public Class ConjuntoTrabalhos
    Inherits Form

    ''' <summary>
    ''' The object lookup is scoped by the login entity: "I" with the cost centre code, "E" with the
    ''' client code, otherwise by the current user. The FMP controls are enabled only while an
    ''' object code is present.
    ''' </summary>
    Public Sub CarregarObjecto()
        ' Reset stays False when the cached record already matches Tag, so a previously chosen FMP
        ' survives reloading the same object and is cleared only after a real object change.
        Dim Reset As Boolean = False
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                'Filtrar por Entidade:
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                Else
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                    Else
                        Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                    End If
                End If
                Reset = True
            End If
            ' Tag is rewritten from the record's code as the loader left it, and the
            ' enable/disable branch below tests that value rather than the code originally placed
            ' in Tag.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Inactive objects are shown in grey but remain selected.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            If CodObjecto.Tag <> "" Then
                CBObjDescendentes.Enabled = True
                FMP.Enabled = True
                CodFMP.Enabled = True
                If Reset Then
                    CodFMP.Tag = ""
                    CodFMP.Text = ""
                End If
            Else
                ' With no object the descendants option and the FMP field are unchecked, cleared
                ' and disabled, since FMP is only offered once an object is chosen.
                CBObjDescendentes.Checked = False
                CBObjDescendentes.Enabled = False
                FMP.Enabled = False
                CodFMP.Enabled = False
                CodFMP.Tag = ""
                CodFMP.Text = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' The organ record is keyed by the pair of object type and organ description, so it reloads
    ''' when either part changes. It reads RegTipoObjecto, so CarregarTipoObjecto must have run
    ''' first.
    ''' </summary>
    Public Sub CarregarOrgao()
        With RegOrgao
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse String.IsNullOrEmpty(.DscOrgao) OrElse .CodTipoObjecto <> RegTipoObjecto.CodTipoObjecto OrElse .DscOrgao <> CodOrgao.Tag Then
                .CodTipoObjecto = RegTipoObjecto.CodTipoObjecto
                .DscOrgao = CodOrgao.Tag
                Parametros.CarregarOrgao(RegOrgao)
            End If
            CodOrgao.Tag = .DscOrgao
            CodOrgao.Text = .DscOrgao.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same load-if-changed pattern as the other loaders: a cached record whose NroPedido equals
    ''' Tag is reused without a database call.
    ''' </summary>
    Public Sub CarregarPedido()
        With RegPedidoMan
            If String.IsNullOrEmpty(.NroPedido) OrElse .NroPedido <> CodPedido.Tag Then
                .NroPedido = CodPedido.Tag
                Parametros.CarregarPedidoMan(RegPedidoMan)
            End If
            CodPedido.Tag = .NroPedido
            CodPedido.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarProjecto()
        With RegProjecto
            If String.IsNullOrEmpty(.CodProjecto) OrElse .CodProjecto <> CodProjecto.Tag Then
                .CodProjecto = CodProjecto.Tag
                Funções.CarregarProjecto(RegProjecto)
            End If
            CodProjecto.Tag = .CodProjecto
            CodProjecto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The employee lookup uses the same login-entity scoping as CarregarObjecto ("I" cost centre,
    ''' "E" client, otherwise the user).
    ''' </summary>
    Public Sub CarregarResponsavel()
        With RegFuncionario
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then
                .CodFuncionario = CodResponsavel.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
                Else
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
                    Else
                        Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
                    End If
                End If
            End If
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' The grey colour for an inactive employee applies only when Principal.Produto is AWW,
            ' IWW or MWW. For any other product the text stays ControlText even if inactive.
            CodResponsavel.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    Public Sub CarregarSintoma()
        With RegSintoma
            If String.IsNullOrEmpty(.CodSintoma) OrElse .CodSintoma <> CodSintoma.Tag Then
                .CodSintoma = CodSintoma.Tag
                Parametros.CarregarSintoma(RegSintoma)
            End If
            CodSintoma.Tag = .CodSintoma
            CodSintoma.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The system lookup is always scoped by the current user, with no login-entity branch.
    ''' </summary>
    Public Sub CarregarSistema()
        With RegSistema
            If String.IsNullOrEmpty(.CodSistema) OrElse .CodSistema <> CodSistema.Tag Then
                .CodSistema = CodSistema.Tag
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
            End If
            CodSistema.Tag = .CodSistema
            CodSistema.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Organs belong to an object type, so changing the type clears the organ, refills the organ
    ''' list for the new type and moves focus to the organ field. An empty type clears and disables
    ''' the organ controls.
    ''' </summary>
    Public Sub CarregarTipoObjecto()
        With RegTipoObjecto
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse .CodTipoObjecto <> CodTipoObjecto.Tag Then
                .CodTipoObjecto = CodTipoObjecto.Tag
                Parametros.CarregarTipoObjecto(RegTipoObjecto)
            End If
            CodTipoObjecto.Tag = .CodTipoObjecto
            CodTipoObjecto.Text = .Texto.ToUpper
            If .CodTipoObjecto <> "" Then
                ' This comparison must run before RegOrgao.CodTipoObjecto is overwritten below;
                ' otherwise it could never detect a type change and a stale organ would stay
                ' selected.
                If RegOrgao.CodTipoObjecto <> .CodTipoObjecto Then
                    CodOrgao.Tag = ""
                    CodOrgao.Text = ""
                End If
                RegOrgao.CodTipoObjecto = .CodTipoObjecto
                CodOrgao.Items.Clear()
                CodOrgao.Items.AddRange(Parametros.CarregarOrgaos(RegOrgao.CodTipoObjecto))
                Orgao.Enabled = True
                CodOrgao.Enabled = True
                Orgao.Focus()
            Else
                RegOrgao.CodTipoObjecto = ""
                CodOrgao.Tag = ""
                CodOrgao.Text = ""
                Orgao.Enabled = False
                CodOrgao.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' CodTipoTrabalho is an in-memory list of known work types that grows as codes are loaded. An
    ''' unknown code is looked up first among maintenance types (FlgTipoManut True), then among work
    ''' types. If neither finds it, nothing is added, but the combo is still rebuilt.
    ''' </summary>
    Public Sub CarregarTipoTrabalho(ByVal CodTipTrabalho As String)
        If CodTipoTrabalho.FirstOrDefault(Function(drf) drf.CodTipoTrabalho = CodTipTrabalho) Is Nothing Then
            'Em primeiro pela tabela TipoMan:
            RegTipoManut.CodTipoManut = CodTipTrabalho
            Parametros.CarregarTipoManutencao(RegTipoManut)
            If RegTipoManut.CodTipoManut <> "" Then
                CodTipoTrabalho.Add(New ConjuntoTrabalhos.TipTrabalho With {.CodTipoTrabalho = RegTipoManut.CodTipoManut, .FlgTipoManut = True, .Texto = RegTipoManut.Texto})
            Else
                'Em seguida pela tabela TipoTrab:
                RegTipoTrabalho.CodTipoTrabalho = CodTipTrabalho
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
                If RegTipoTrabalho.CodTipoTrabalho <> "" Then
                    CodTipoTrabalho.Add(New ConjuntoTrabalhos.TipTrabalho With {.CodTipoTrabalho = RegTipoTrabalho.CodTipoTrabalho, .FlgTipoManut = False, .Texto = RegTipoTrabalho.Texto})
                End If
            End If
        End If
        ' After sorting by code, the combo is rebuilt with a blank first item. Combo index i
        ' therefore matches list entry i-1. For example, codes "B","A" become "", "A-text",
        ' "B-text".
        CodTipoTrabalho = CodTipoTrabalho.OrderBy(Function(X) X.CodTipoTrabalho).ToList
        CBTipoTrabalho.Items.Clear()
        CBTipoTrabalho.Items.Add("")
        CBTipoTrabalho.Items.AddRange(CodTipoTrabalho.Select(Function(X) X.Texto.ToUpper).ToArray)
    End Sub

    ''' <summary>
    ''' Unlike the one-argument overload, an entry matches only on both code and flag, so one code
    ''' can be held twice, once as a maintenance type and once as a work type. Only the table
    ''' selected by TipManut is queried.
    ''' </summary>
    Public Sub CarregarTipoTrabalho(ByVal CodTipTrabalho As String, ByVal TipManut As Boolean)
        If CodTipoTrabalho.FirstOrDefault(Function(drf) drf.CodTipoTrabalho = CodTipTrabalho And drf.FlgTipoManut = TipManut) Is Nothing Then
            'Em primeiro pela tabela TipoMan:
            If TipManut Then
                RegTipoManut.CodTipoManut = CodTipTrabalho
                Parametros.CarregarTipoManutencao(RegTipoManut)
                If RegTipoManut.CodTipoManut <> "" Then
                    CodTipoTrabalho.Add(New ConjuntoTrabalhos.TipTrabalho With {.CodTipoTrabalho = RegTipoManut.CodTipoManut, .FlgTipoManut = True, .Texto = RegTipoManut.Texto})
                End If
            Else
                'Em seguida pela tabela TipoTrab:
                RegTipoTrabalho.CodTipoTrabalho = CodTipTrabalho
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
                If RegTipoTrabalho.CodTipoTrabalho <> "" Then
                    CodTipoTrabalho.Add(New ConjuntoTrabalhos.TipTrabalho With {.CodTipoTrabalho = RegTipoTrabalho.CodTipoTrabalho, .FlgTipoManut = False, .Texto = RegTipoTrabalho.Texto})
                End If
            End If
        End If
        CodTipoTrabalho = CodTipoTrabalho.OrderBy(Function(X) X.CodTipoTrabalho).ToList
        CBTipoTrabalho.Items.Clear()
        CBTipoTrabalho.Items.Add("")
        CBTipoTrabalho.Items.AddRange(CodTipoTrabalho.Select(Function(X) X.Texto.ToUpper).ToArray)
    End Sub

    ''' <summary>
    ''' The text shown is the pending-work code itself upper-cased, not a separate description
    ''' field.
    ''' </summary>
    Public Sub CarregarTrabPendente()
        With RegTrabPendente
            If String.IsNullOrEmpty(.TrabPendente) OrElse .TrabPendente <> CodTrabPendente.Tag Then
                .TrabPendente = CodTrabPendente.Tag
                Parametros.CarregarTrabPendente(RegTrabPendente)
            End If
            CodTrabPendente.Tag = .TrabPendente
            CodTrabPendente.Text = .TrabPendente.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The product is copied to the Funções, Parametros and Propriedades modules before anything
    ''' else, so lookups triggered here use the current product.
    ''' </summary>
    Public Sub LimparFiltro()
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        'Dados Gerais
        CodigoOT.Text = ""
        DescricaoOT.Text = ""
        CBUrgencia.SelectedIndex = 0 'Blanck.
        CodOT1.Text = ""
        CodOT2.Text = ""
        CBListagem.Checked = False

        'Características
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        CBObjDescendentes.Checked = False
        CodSistema.Tag = ""
        CodSistema.Text = ""
        'Filtrar por Entidade:
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CBCentroCusto.Checked = True
            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = ""
            CodCenCusto.Text = ""
        End If
        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CBCliente.Checked = True
            CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()
        Else
            CBCliente.Checked = False
            CodCliente.Tag = ""
            CodCliente.Text = ""
        End If
        CodLocal.Tag = ""
        CodLocal.Text = ""

        'Tipo Trabalho
        CodTipoTrabalho.Clear()
        CBTipoTrabalho.Items.Clear()
        CBTipoTrabalho.Items.Add("")
        CBTipoTrabalho.Text = ""
        CodFMP.Tag = ""
        CodFMP.Text = ""
        FMP.Enabled = False
        CodFMP.Enabled = False
        CodProjecto.Tag = ""
        CodProjecto.Text = ""

        'Responsável
        CBInterno.Checked = False
        CodEspecialidade.Tag = ""
        CodEspecialidade.Text = ""
        CBExterno.Checked = False
        CodFornecedor.Tag = ""
        CodFornecedor.Text = ""
        CodResponsavel.Tag = ""
        CodResponsavel.Text = ""

        'Pedidos Trabalho
        CBPedidos.Checked = False
        CodPedido.Tag = ""
        CodPedido.Text = ""

        'Estado
        OTProgramada.Checked = False
        ' Each state has a date range and a time range, and all four values are blanked along with
        ' the state checkbox.
        ProgramadaDe.DateValue = ""
        HoraProgramadaDe.Text = ""
        ProgramadaA.DateValue = ""
        HoraProgramadaA.Text = ""
        CBOTProgVerde.Checked = False
        CBOTProgAmarela.Checked = False
        CBOTProgLaranja.Checked = False
        CBOTProgVermelha.Checked = False
        OTCurso.Checked = False
        CursoDe.DateValue = ""
        HoraCursoDe.Text = ""
        CursoA.DateValue = ""
        HoraCursoA.Text = ""
        CBDataLimiteCurso.Checked = False
        OTExecutada.Checked = False
        ExecutadaDe.DateValue = ""
        HoraExecutadaDe.Text = ""
        ExecutadaA.DateValue = ""
        HoraExecutadaA.Text = ""
        OTAprovada.Checked = False
        AprovadaDe.DateValue = ""
        HoraAprovadaDe.Text = ""
        AprovadaA.DateValue = ""
        HoraAprovadaA.Text = ""
        OTTerminada.Checked = False
        TerminadaDe.DateValue = ""
        HoraTerminadaDe.Text = ""
        TerminadaA.DateValue = ""
        HoraTerminadaA.Text = ""
        CBDataLimiteTerminada.Checked = False
        OTNaoRealizada.Checked = False
        NaoRealizadaDe.DateValue = ""
        HoraNaoRealizadaDe.Text = ""
        NaoRealizadaA.DateValue = ""
        HoraNaoRealizadaA.Text = ""
        OTEncerrada.Checked = False
        EncerradaDe.DateValue = ""
        HoraEncerradaDe.Text = ""
        EncerradaA.DateValue = ""
        HoraEncerradaA.Text = ""

        'Avarias
        CodTipoObjecto.Tag = ""
        CodTipoObjecto.Text = ""
        CodOrgao.Tag = ""
        CodOrgao.Text = ""
        CodOrgao.Items.Clear()
        Orgao.Enabled = False
        CodOrgao.Enabled = False
        CodSintoma.Tag = ""
        CodSintoma.Text = ""
        CodCausa.Tag = ""
        CodCausa.Text = ""

        'Trabalho Pendente
        CBTrabPendente.Checked = False
        CodTrabPendente.Tag = ""
        CodTrabPendente.Text = ""

        'Tarefas
        TarefasP.Text = ""
        TarefasR.Text = ""
    End Sub

    ''' <summary>
    ''' Returns an "AND (...) " clause listing the calibration orders that have task rows in
    ''' CalibraPTs, limited to the chosen request number when CodPedido.Tag is set. It returns ""
    ''' when no order matches.
    ''' </summary>
    Public Function ProcurarPedidos() As String
        Dim Pesquisa As String = String.Empty

        Dim SQL As String = "SELECT CodOrdClb FROM Calibra WHERE CodOrdClb IN (SELECT CodOrdClb FROM CalibraPTs " & If(CodPedido.Tag <> "", "WHERE NroPedTrb = '" & FixString(CodPedido.Tag) & "' ", "") & "GROUP BY CodOrdClb)"
        ' Only five states map to status codes: Programada PR, Curso EM, Terminada TM,
        ' NaoRealizada NR, Encerrada HI. OR is prepended unless the text still ends with "AND (".
        ' With PR and TM checked the tail becomes "AND (StaOrdClb = 'PR' OR StaOrdClb = 'TM') ".
        If OTProgramada.Checked Or OTCurso.Checked Or OTTerminada.Checked Or OTNaoRealizada.Checked Or OTEncerrada.Checked Then
            SQL &= "AND ("
            If OTProgramada.Checked Then SQL = SQL & "StaOrdClb = 'PR' "
            If OTCurso.Checked Then SQL = SQL & If(SQL.EndsWith("AND ("), "", "OR ") & "StaOrdClb = 'EM' "
            If OTTerminada.Checked Then SQL = SQL & If(SQL.EndsWith("AND ("), "", "OR ") & "StaOrdClb = 'TM' "
            If OTNaoRealizada.Checked Then SQL = SQL & If(SQL.EndsWith("AND ("), "", "OR ") & "StaOrdClb = 'NR' "
            If OTEncerrada.Checked Then SQL = SQL & If(SQL.EndsWith("AND ("), "", "OR ") & "StaOrdClb = 'HI' "
            SQL = SQL.Trim & ") "
        End If
        ' Any exception while reading rows is caught and ignored, keeping the clauses built so
        ' far. Null or empty codes are skipped.
        Using Dt As DataSet = BDSelect(SQL)
            If Dt.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In Dt.Tables(0).Rows
                        If Not dr.IsNull("CodOrdClb") Then
                            ' The first order opens the group with "AND (" and later ones add "OR
                            ' ". Orders A and B give "AND ({Calibra.CodOrdClb} = 'A' OR
                            ' {Calibra.CodOrdClb} = 'B') " after the closing step below.
                            If dr("CodOrdClb") <> "" Then Pesquisa &= If(String.IsNullOrEmpty(Pesquisa), "AND (", "OR ") & "{Calibra.CodOrdClb} = '" & FixString(dr("CodOrdClb")) & "' "
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Dt.Clear()
        End Using
        If String.IsNullOrEmpty(Pesquisa) Then
            Return ""
        Else
            Return Pesquisa.Trim & ") "
        End If
    End Function

    ''' <summary>
    ''' The search text is normalised by ValidarTextoPesquisa and then matched with LIKE against
    ''' task text, task plan code and the library plan description. The left join still matches
    ''' tasks without a library entry through the first two columns.
    ''' </summary>
    Public Function ProcurarTarefasImpressao(ByVal Pesquisa As String) As String
        Dim Resultado As String = String.Empty
        Pesquisa = ValidarTextoPesquisa(Pesquisa)
        Dim SQL As String = "SELECT TarefasOts.CodOrdClb FROM (TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " & _
                                        "WHERE TarefasOts.TxtPlnMan LIKE '" & FixString(Pesquisa) & "' OR TarefasOts.CodPlnMan LIKE '" & FixString(Pesquisa) & "' OR Biblioteca.DscPlnMan LIKE '" & _
                                        FixString(Pesquisa) & "' GROUP BY TarefasOts.CodOrdClb ORDER BY TarefasOts.CodOrdClb"
        Using Dt As DataSet = BDSelect(SQL)
            If Dt.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In Dt.Tables(0).Rows
                        If Not dr.IsNull("CodOrdClb") Then
                            ' Every clause starts with "OR " and no parentheses are added. Orders
                            ' X and Y give "OR {Calibra.CodOrdClb} = 'X' OR {Calibra.CodOrdClb} =
                            ' 'Y'", so the caller must join this to an existing condition. No
                            ' match gives "".
                            If dr("CodOrdClb") <> "" Then Resultado = Resultado & "OR {Calibra.CodOrdClb} = '" & FixString(dr("CodOrdClb")) & "' "
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Dt.Clear()
        End Using
        Return Resultado.Trim
    End Function

    ''' <summary>
    ''' Each picker follows one sequence: set its options, preselect the current Tag, show it
    ''' modally, and on OK store the first selected item's text as the code, then call the loader to
    ''' fill Text.
    ''' </summary>
    Public Sub SeleccionarCausa()
        Dim Prm As Param2 = Principal.SelCausas
        With Prm
            .Parametrização = False
            .TipoObjecto = ""
            If (CodCausa.Tag <> "") Then .Item = CodCausa.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodCausa.Tag = .LVParam.SelectedItems(0).Text
                CarregarCausa()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The cost centre picker is a tree, so the chosen code comes from the selected node's Tag
    ''' rather than from a list item.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        Dim Prm As Param1 = Principal.SelCentrosCusto
        With Prm
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The client picker uses a list, and the code is the text of the first selected item.
    ''' </summary>
    Public Sub SeleccionarCliente()
        Dim Prm As Param3 = Principal.SelCliente
        With Prm
            .Filtro = True
            .Parametrização = False
            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodCliente.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' This picker sets neither Filtro nor a multi-selection option, only Parametrização and the
    ''' preselected node.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        Dim Prm As Param1 = Principal.SelEspecialidade
        With Prm
            .Parametrização = False
            If CodEspecialidade.Tag <> "" Then .Nível1 = CodEspecialidade.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodEspecialidade.Tag = .TVParam.SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

End Class
