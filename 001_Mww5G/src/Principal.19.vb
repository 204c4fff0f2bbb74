' Applies the client choice and the tree selections of the main form to its filters, then reloads
' the matching lists. The client routine mirrors the loaded client record into the entity boxes
' and, after a change, saves the client to the employee row. The work-order routine sends seven
' status checkboxes through a dialog and back. The cost and order routines turn the selected tree
' nodes into SQL conditions, print conditions in brace field syntax, and caption lists. They clear
' an active filter through LimparFiltro before building and set Filtro afterwards.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' RegAlterado marks a changed client selection. Only then is RegCliente reloaded, the employee
    ''' row written and object loading rechecked; with False the boxes are only refreshed from the
    ''' record already held.
    ''' </summary>
    Public Sub CarregarClienteUtilizador(ByVal RegAlterado As Boolean)

        ' Three update parameters, indices 0 to 2, are filled only when the employee row is
        ' written.
        Dim P(2) As ObsaRen.Functions.Param

        With RegCliente
            If RegAlterado Then Funções.CarregarCliente(RegCliente, Utilizador)
            ' Everything below runs only while the entity box is in client mode; otherwise not
            ' even the local currency is updated.
            If ParqueEntidade.Tag = "Cliente" Then
                ParqueEntidade.CodeText = .CodCliente
                LoginEntidade.CodeText = .CodCliente

                ' An empty client code leaves the name blank instead of showing the record's text.
                ParqueEntidade.ValueText = If(.CodCliente <> "", .Texto.ToUpper, "")
                LoginEntidade.ValueText = If(.CodCliente <> "", .Texto.ToUpper, "")

                ' Cost-centre choice is offered only when no client is fixed and the entity box
                ' shows its split; picking a client locks all three filter combos.
                FiltroObjectos.CBCodCenCusto.Enabled = .CodCliente = "" And ParqueEntidade.ShowSplit
                FiltroTrabalhos.CBCentroCusto.Enabled = .CodCliente = "" And ParqueEntidade.ShowSplit
                FiltroItemCusto.CBCentroCusto.Enabled = .CodCliente = "" And ParqueEntidade.ShowSplit

                ' The user record is never written for the code "CYBEREN".
                If RegAlterado And Utilizador.CodFuncionario <> "CYBEREN" Then
                    ' The entity type is saved as "A" when the user's type is "A" and as "E" for
                    ' any other value. The cost centre is saved empty alongside the new client
                    ' code.
                    P(0).Campo = "FlgTipEnt"
                    P(0).Tipo = DbType.String
                    P(0).Valor = If(Utilizador.TipoEntidade = "A", "A", "E")

                    P(1).Campo = "CodCenCst"
                    P(1).Tipo = DbType.String
                    P(1).Valor = ""

                    P(2).Campo = "CodCliNte"
                    P(2).Tipo = DbType.String
                    P(2).Valor = .CodCliente

                    ' The employee code goes through FixString before it is embedded in the WHERE
                    ' text of the Funcionario update.
                    Funções.BDActualizar("Funcionario", P, "CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "'")
                End If
                MoedaLocal = If(.CodMoeda <> "", .CodMoeda, "")

                ' Object loading is rechecked only after a real change of client.
                If RegAlterado Then VerificarCarregamentoObjectos()
            End If
        End With
    End Sub

    Public Sub CarregarConjuntoTrabalhos()

        ' Seeds the dialog from the form's seven status checkboxes; on cancel they keep their
        ' values and nothing reloads.
        With FiltroTrabalhos
            .OTProgramada.Checked = CBOTProgramada.Checked
            .OTCurso.Checked = CBOTEmCurso.Checked
            .OTExecutada.Checked = CBOTExecutada.Checked
            .OTAprovada.Checked = CBOTAprovada.Checked
            .OTTerminada.Checked = CBOTTerminada.Checked
            .OTNaoRealizada.Checked = CBOTNaoRealizada.Checked
            .OTEncerrada.Checked = CBOTEncerrada.Checked

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                LBLVLimpar.Enabled = True
                Filtro = True
                CBOTProgramada.Checked = .OTProgramada.Checked
                CBOTEmCurso.Checked = .OTCurso.Checked
                CBOTExecutada.Checked = .OTExecutada.Checked
                CBOTAprovada.Checked = .OTAprovada.Checked
                CBOTTerminada.Checked = .OTTerminada.Checked
                CBOTNaoRealizada.Checked = .OTNaoRealizada.Checked
                CBOTEncerrada.Checked = .OTEncerrada.Checked
                ' Reloads work orders with CondAbrirOT once the chosen statuses have been copied
                ' back.
                CarregarOT(CondAbrirOT, True)
            End If
        End With
    End Sub

    Public Sub CarregarDadosCustos()

        ' Nothing happens without at least one selected tree node.
        If TVPrincipal.SelectedNodes.Count = 0 Then Exit Sub

        ' An active filter is cleared before a new condition is built from the tree.
        If Filtro Then LimparFiltro()

        If TipoCusto = "Documento" Then

            ' Caption lists and the filter dialog are reset so they describe only the current
            ' selection.
            FDocCustoParam.Clear()
            FDocCustoValor.Clear()
            FDocCusto = ""

            FiltroDocCusto.LimparFiltro()

            Dim CondWhere As String = String.Empty
            Dim CondPrint As String = String.Empty

            ' The bracket opens only if some selected node is below the root, so a root-only
            ' selection gets no type clause. For example, tags FT and NC give WHERE
            ' (Gastos.CodTipMov = 'FT' OR Gastos.CodTipMov = 'NC').
            If TVPrincipal.SelectedNodes.Cast(Of TreeNode)().FirstOrDefault(Function(X) X.Level <> 0) IsNot Nothing Then
                CondWhere = "WHERE ("
                CondPrint = "AND ("
            End If

            For Each Nodo As TreeNode In TVPrincipal.SelectedNodes
                ' A root node stands for all document types: it adds only the F0039 caption and
                ' replaces any caption text gathered so far.
                If Nodo.Level = 0 Then
                    FDocCustoParam.Add("F0039")
                    FDocCustoValor.Add("")
                    FDocCusto = Funções.LoadString("F0039")
                Else
                    FiltroDocCusto.TiposDocumentos.Add(CStr(Nodo.Tag))
                    FiltroDocCusto.CodTipoDocumento.Text = FiltroDocCusto.CodTipoDocumento.Text & Nodo.Tag & "; "

                    ' The first term follows the opening bracket directly; later terms are joined
                    ' with OR.
                    CondWhere = CondWhere & If(CondWhere = "WHERE (", "", "OR ") & "Gastos.CodTipMov = '" & Funções.FixString(Nodo.Tag) & "' "
                    CondPrint = CondPrint & If(CondPrint = "AND (", "", "OR ") & "{Gastos.CodTipMov} = '" & Funções.FixString(Nodo.Tag) & "' "

                    FDocCustoParam.Add("F0026")
                    FDocCustoValor.Add(Nodo.Text)
                    FDocCusto = FDocCusto & If(FDocCusto = "", "", Environment.NewLine) & Funções.LoadString("F0026") & " " & Nodo.Text
                End If
            Next

            If TVPrincipal.SelectedNodes.Cast(Of TreeNode)().FirstOrDefault(Function(X) X.Level <> 0) IsNot Nothing Then
                CondWhere = CondWhere.Trim & ") "
                CondPrint = CondPrint.Trim & ") "
            End If

            ' Only rows that are active, have no flag, or have FlgFunCnr set pass. JET compares
            ' with True and SQL with 1; any other engine value adds nothing.
            If Propriedades.MotorBD = "JET" Then
                CondWhere = CondWhere & If(CondWhere <> "", "AND ", "WHERE ") & "(Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True OR Gastos.FlgFunCnr = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondWhere = CondWhere & If(CondWhere <> "", "AND ", "WHERE ") & "(Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1 OR Gastos.FlgFunCnr = 1) "
            End If

            CondiçãoDocCusto = FiltroLogin.FiltroLoginDocCusto(True)

            ' Substring(5) drops the leading WHERE so the clause can follow the login filter's own
            ' WHERE after AND. The OR branch adds rows with StaDocCst 'N' that satisfy the same
            ' clause.
            If CondiçãoDocCusto.Contains("WHERE") Then
                CondiçãoDocCusto = CondiçãoDocCusto & "AND " & CondWhere.Substring(5) & "OR (Gastos.StaDocCst = 'N' AND " & CondWhere.Substring(5) & ") "
            Else
                CondiçãoDocCusto = CondiçãoDocCusto & CondWhere & "OR (Gastos.StaDocCst = 'N' AND " & CondWhere.Substring(5) & ") "
            End If

            ' The print condition is appended to its current value and repeats the type and active
            ' tests in brace field syntax.
            CondiçãoImpDocCusto = CondiçãoImpDocCusto & CondPrint & "AND (IsNull({Gastos.FlgActivo}) OR {Gastos.FlgActivo} = True OR {Gastos.FlgFunCnr} = True)) OR ({Gastos.StaDocCst} = 'N' " &
                CondPrint & "AND (IsNull({Gastos.FlgActivo}) OR {Gastos.FlgActivo} = True OR {Gastos.FlgFunCnr} = True)) "

            CarregarDocumentosCusto(CondiçãoDocCusto, True)
            Filtro = True
        End If

        If TipoCusto = "Item" Then

            FItemCustoParam.Clear()
            FItemCustoValor.Clear()
            FItemCusto = ""

            FiltroItemCusto.LimparFiltro()

            Dim CondWhere As String = String.Empty
            Dim CondPrint As String = String.Empty

            ' Here the clause starts with AND because it is appended after the login item filter.
            If TVPrincipal.SelectedNodes.Cast(Of TreeNode)().FirstOrDefault(Function(X) X.Level <> 0) IsNot Nothing Then
                CondWhere = "AND ("
                CondPrint = "AND ("
            End If

            For Each Nodo As TreeNode In TVPrincipal.SelectedNodes
                If Nodo.Level = 0 Then
                    FItemCustoParam.Add("F0065")
                    FItemCustoValor.Add("")
                    FItemCusto = Funções.LoadString("F0065")
                Else
                    ' Each account is added to the dialog combo and selected, so the last selected
                    ' node is the one left shown.
                    FiltroItemCusto.CodRubrica.Add(CStr(Nodo.Tag))
                    FiltroItemCusto.CBRubrica.Items.Add(Nodo.Text)
                    FiltroItemCusto.CBRubrica.SelectedIndex = FiltroItemCusto.CBRubrica.Items.IndexOf(Nodo.Text)

                    ' A node matches its own account code and also, through the LIKE pattern that
                    ' ToChildTree builds from the code plus a dot, its sub-accounts.
                    CondWhere = CondWhere & If(CondWhere = "AND (", "", "OR ") & "(Cadap.CodConta_ = '" & Funções.FixString(Nodo.Tag) &
                        "' OR Cadap.CodConta_ LIKE '" & Funções.FixString(Nodo.Tag & ".").ToChildTree & "') "

                    CondPrint = CondPrint & If(CondPrint = "AND (", "", "OR ") & "({Cadap.CodConta_} = '" & Funções.FixString(Nodo.Tag) &
                        "' OR {Cadap.CodConta_} LIKE '" & Funções.FixString(Nodo.Tag & ".").ToChildTreePrint & "') "

                    FItemCustoParam.Add("F0799")
                    FItemCustoValor.Add(Nodo.Text)
                    FItemCusto = FItemCusto & If(FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0799") & " " & Nodo.Text
                End If
            Next

            If TVPrincipal.SelectedNodes.Cast(Of TreeNode)().FirstOrDefault(Function(X) X.Level <> 0) IsNot Nothing Then
                CondWhere = CondWhere.Trim & ") "
                CondPrint = CondPrint.Trim & ") "
            End If

            ' Unlike documents, items are tested on FlgActivo alone; FlgFunCnr is not checked.
            If Propriedades.MotorBD = "JET" Then
                CondWhere = CondWhere & "AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondWhere = CondWhere & "AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1) "
            End If


            CondPrint = CondPrint & "AND (IsNull({Gastos.FlgActivo}) OR {Gastos.FlgActivo} = True) "

            CarregarItensCusto(FiltroLogin.FiltroLoginItensCusto(True) & CondWhere, True)
            CondiçãoImpItemCusto = CondiçãoImpItemCusto & CondPrint

            Filtro = True
        End If
    End Sub

    Public Sub CarregarDadosEncomendas()

        ' Orders need a selected node; otherwise the user gets the F2662 message.
        If TVPrincipal.SelectedNode Is Nothing Then
            MsgBox(Funções.LoadString("F2662"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ' VerificarEstadoEncomenda can stop the load before any filter is touched.
        If Not VerificarEstadoEncomenda() Then Exit Sub

        If Filtro Then LimparFiltro()

        ' Only a type node narrows the order condition; a root node reloads with CondEncomenda as
        ' it stands after clearing.
        If TVPrincipal.SelectedNode.Level <> 0 Then
            With FiltroEncomendas
                .CodTipoEncomenda.Tag = TVPrincipal.SelectedNode.Tag
                .CodTipoEncomenda.Text = CStr(TVPrincipal.SelectedNode.Tag)
            End With

            CondEncomenda = CondEncomenda &
                "AND ReqEnc.CodTipRqc = '" & Funções.FixString(CStr(TVPrincipal.SelectedNode.Tag)) & "' "

            CondImpEncomenda = CondImpEncomenda & "AND {ReqEnc.CodTipRqc} = '" &
                Funções.FixString(CStr(TVPrincipal.SelectedNode.Tag)) & "' "

            FEncomendaParam.Add("F2698")
            FEncomendaValor.Add(TVPrincipal.SelectedNode.Text)
            ' The caption is always preceded by a newline, even when FEncomenda is empty.
            FEncomenda = FEncomenda & Environment.NewLine & Funções.LoadString("F2698") & " " & TVPrincipal.SelectedNode.Text
        End If

        CarregarEncomendas(CondEncomenda, True)
        Filtro = True
    End Sub
End Class
