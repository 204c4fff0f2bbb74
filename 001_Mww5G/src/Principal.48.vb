' Rebuilds the row filters that limit the maintenance requests and material requests polled from
' the main form, and syncs the entity selector that those filters read. Each Verificar method
' stops its request object's timer, clears its filter and new-request state, and builds two
' parallel strings: a SQL fragment in CondLoginEntidade and a formula version with {Table.Field}
' references in CondImpLoginEntidade. The filter is built in a fixed order: the request's own
' entity, then its system, then a condition on the linked object from Objectos. The timer is
' restarted only after both strings are complete. VerificarTipoEntidade sets LoginEntidade.Tag and
' CodeText, which decide the entity branch the two builders take.
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Atributos"

    'PARQUE MAQUINAS VARIÁVEIS

    'Dash Materiais

    'Dash Manutencao

#End Region 'Atributos

#Region "Métodos"

    Sub VerificarPedidosManutencao()

        ' Holds the WHERE clause of the Objectos subquery. The display mode and database engine
        ' set it, then the object's entity and system conditions are appended to it.
        Dim CondSistema As String = String.Empty

        With PedManutenção

            ' The timer stays stopped while the filter and new-request state are reset and
            ' rebuilt. It restarts only after both strings are complete.
            .TPedidosMan.Stop()
            .LimparFiltro()
            .VerificarCondPedidos(False)
            .CondLoginEntidade = ""
            .CondImpLoginEntidade = ""

            ' These values reset the tracking of new requests, so the next timer load starts again
            ' as a first load under the new filter.
            .CarregarNovosPedidos = True
            .NovosPedidos.Clear()
            .PrimeiraVez = True

            ' An explicit cost centre or client in the login selector takes precedence over the
            ' user's assigned entities. The user's list is used only when the selector is empty or
            ' has another tag. Every fragment starts with "AND " and ends with a space, so the
            ' fragments can be chained after an existing condition.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                ' Matches the cost centre itself or, through the LIKE pattern, the codes below it.
                ' ToChildTree builds that pattern from the code with a "." appended. The formula
                ' line uses ToChildTreePrint on the same input.
                .CondLoginEntidade &= "AND PTs.FlgTipEnt = 'I' AND (PTs.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR PTs.CodCenCst LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
                .CondImpLoginEntidade &= "AND {PTs.FlgTipEnt} = 'I' AND ({PTs.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {PTs.CodCenCst} LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                .CondLoginEntidade &= "AND PTs.FlgTipEnt = 'E' AND PTs.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                .CondImpLoginEntidade &= "AND {PTs.FlgTipEnt} = 'E' AND {PTs.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            ElseIf Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    ' Type "I" users see only cost centres linked to their employee code in
                    ' CencustoFunc. The formula version compares the joined CencustoFunc field
                    ' directly instead of using a subquery.
                    .CondLoginEntidade &= "AND PTs.FlgTipEnt = 'I' AND PTs.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {PTs.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    .CondLoginEntidade &= "AND PTs.FlgTipEnt = 'E' AND PTs.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {PTs.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    ' Type "A" users match either a linked cost centre or a linked client, and no
                    ' FlgTipEnt condition is added. Any other TipoEntidade value adds no entity
                    ' restriction.
                    .CondLoginEntidade &= "AND (PTs.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " &
                                                "PTs.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    .CondImpLoginEntidade &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If 'Utilizador.TipoEntidade = "I"
            End If 'LoginEntidade.Tag = "CenCusto"
            ' A request with no system (NULL or empty) always passes. A request with a system
            ' passes only if that system is linked to the employee in SistemasFunc.
            If Utilizador.NroSistemas <> 0 Then
                .CondLoginEntidade &= "AND (PTs.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR PTs.CodSistem IS NULL OR PTs.CodSistem = '') "
                .CondImpLoginEntidade &= "AND ((Not IsNull({PTs.CodSistem}) AND {PTs.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " &
                    "IsNull({PTs.CodSistem}) OR {PTs.CodSistem} = '') "
            End If
            ' Boolean flags are written as True for the JET engine and as 1 for SQL. The formula
            ' version always uses True.
            If ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    CondSistema = "WHERE Objectos.FlgActivo = True AND Objectos.ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondSistema = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjEime__ = 1 "
                End If
                ' The formula opens a group here with "AND ((". The inner part (has an object,
                ' object active, mode flag) closes at once, and the outer parenthesis stays open
                ' for the object conditions that follow. It closes at the end of the method.
                .CondImpLoginEntidade &= "AND ((Not IsNull({PTs.CodObjeto}) AND {PTs.CodObjeto} <> '' AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True) "
            ElseIf ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    CondSistema = "WHERE Objectos.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondSistema = "WHERE Objectos.FlgActivo = 1 "
                End If
                .CondImpLoginEntidade &= "AND ((Not IsNull({PTs.CodObjeto}) AND {PTs.CodObjeto} <> '' AND {Objectos.FlgActivo} = True) "
            ElseIf ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    CondSistema = "WHERE Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondSistema = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
                End If
                .CondImpLoginEntidade &= "AND ((Not IsNull({PTs.CodObjeto}) AND {PTs.CodObjeto} <> '' AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True) "
            End If

            ' Applies to the request's linked object the same entity rule used for the request. A
            ' request with an object passes only if the object also belongs to the allowed cost
            ' centre or client.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                CondSistema &= " AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCSt LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
                .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                CondSistema &= " AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            ElseIf Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    CondSistema &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    ' The _1 aliases refer to a second instance of the table. This keeps the
                    ' object's check separate from the request's own entity check made with
                    ' CencustoFunc and ClienteFunc.
                    .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    CondSistema &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    CondSistema &= "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " &
                                        "Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    .CondImpLoginEntidade &= "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If
            End If
            ' Unlike the request-level rule, this object condition has no exception for an empty
            ' system. Objects without a linked system are left out of the subquery.
            If Utilizador.NroSistemas <> 0 Then
                CondSistema &= "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                .CondImpLoginEntidade &= "AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            End If
            ' The request is kept if its object is in the filtered Objectos set, or if it has no
            ' object at all. For example, in "Parque" mode on SQL the subquery is "SELECT
            ' Objectos.CodObjeto FROM Objectos WHERE Objectos.FlgActivo = 1", followed by any
            ' entity and system conditions.
            .CondLoginEntidade &= "AND (PTs.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos " & CondSistema & ") OR PTs.CodObjeto IS NULL OR PTs.CodObjeto ='') "
            ' Closes the group opened for the display mode. The formula then reads as (object
            ' matches AND object entity AND object system) OR no object OR empty object, because
            ' AND binds tighter than OR.
            .CondImpLoginEntidade &= "OR IsNull({PTs.CodObjeto}) OR {PTs.CodObjeto} = '') "

            ' Polling resumes only now, once both filter strings are complete.
            .TPedidosMan.Start()

        End With

    End Sub

    ''' <summary>
    ''' Builds the same kind of filter as VerificarPedidosManutencao, but for Req_Saida rows on the
    ''' material request object. The extra steps set the load origin and the warehouse code.
    ''' </summary>
    Sub VerificarPedidosMateriais()

        Dim CondSistema As String = String.Empty

        With PedArmazem

            ' The timer stays stopped while the warehouse, the filter and the new-request state
            ' are reset. It restarts only after both strings are complete.
            .TPedidos.Stop()
            .LimparFiltro()
            ' The load origin and the warehouse taken from Propriedades are assigned before
            ' VerificarCondPedidos runs.
            .CarregamentoPedidos = "Principal"
            .CodArmazem = Propriedades.Armazem
            .VerificarCondPedidos(False)
            .CondLoginEntidade = ""
            .CondImpLoginEntidade = ""

            .CarregarNovosPedidos = True
            .NovosPedidos.Clear()
            .PrimeiraVez = True

            ' The login selector takes precedence over the user's assigned entities, just as in
            ' the maintenance filter. Descendant cost centres are matched through the ToChildTree
            ' pattern.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                .CondLoginEntidade &= "AND Req_Saida.FlgTipEnt = 'I' AND (Req_Saida.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Req_Saida.CodCenCst LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
                .CondImpLoginEntidade &= "AND {Req_Saida.FlgTipEnt} = 'I' AND ({Req_Saida.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Req_Saida.CodCenCst} LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                .CondLoginEntidade &= "AND Req_Saida.FlgTipEnt = 'E' AND Req_Saida.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                .CondImpLoginEntidade &= "AND {Req_Saida.FlgTipEnt} = 'E' AND {Req_Saida.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            ElseIf Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    .CondLoginEntidade &= "AND Req_Saida.FlgTipEnt = 'I' AND Req_Saida.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {Req_Saida.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    .CondLoginEntidade &= "AND Req_Saida.FlgTipEnt = 'E' AND Req_Saida.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {Req_Saida.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    .CondLoginEntidade &= "AND (Req_Saida.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " &
                                                "Req_Saida.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    .CondImpLoginEntidade &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If 'Utilizador.TipoEntidade = "I"
            End If 'LoginEntidade.Tag = "CenCusto"
            ' A material request with no system passes, and one with a system must have that
            ' system linked to the employee.
            If Utilizador.NroSistemas <> 0 Then
                .CondLoginEntidade &= "AND (Req_Saida.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Req_Saida.CodSistem IS NULL OR Req_Saida.CodSistem = '') "
                .CondImpLoginEntidade &= "AND ((Not IsNull({Req_Saida.CodSistem}) AND {Req_Saida.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " &
                    "IsNull({Req_Saida.CodSistem}) OR {Req_Saida.CodSistem} = '') "
            End If
            ' The mode sets the base WHERE clause for the object subquery, with the flag syntax
            ' chosen per engine. The formula opens the outer group that is closed at the end of
            ' the method.
            If ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    CondSistema = "WHERE Objectos.FlgActivo = True AND Objectos.ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondSistema = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjEime__ = 1 "
                End If
                .CondImpLoginEntidade &= "AND ((Not IsNull({Req_Saida.CodObjeto}) AND {Req_Saida.CodObjeto} <> '' AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True) "
            ElseIf ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    CondSistema = "WHERE Objectos.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondSistema = "WHERE Objectos.FlgActivo = 1 "
                End If
                .CondImpLoginEntidade &= "AND ((Not IsNull({Req_Saida.CodObjeto}) AND {Req_Saida.CodObjeto} <> '' AND {Objectos.FlgActivo} = True) "
            ElseIf ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    CondSistema = "WHERE Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondSistema = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
                End If
                .CondImpLoginEntidade &= "AND ((Not IsNull({Req_Saida.CodObjeto}) AND {Req_Saida.CodObjeto} <> '' AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True) "
            End If
            ' Restricts the request's object to the same entity as the request. The WHERE clause
            ' already ends with a space, so no leading space is needed here.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                CondSistema &= "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCSt LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
                .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & (Funções.FixString(LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                CondSistema &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            ElseIf Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    CondSistema &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    CondSistema &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    CondSistema &= "AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " &
                                        "Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    .CondImpLoginEntidade &= "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If
            End If
            ' Objects must have a system linked to the employee. There is no exception here for an
            ' empty system.
            If Utilizador.NroSistemas <> 0 Then
                CondSistema &= "AND Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                .CondImpLoginEntidade &= "AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            End If
            ' Keeps a material request whose object passes the subquery, or one with no object.
            ' The next formula line closes the group opened for the display mode.
            .CondLoginEntidade &= "AND (Req_Saida.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos " & CondSistema & ") OR Req_Saida.CodObjeto IS NULL OR Req_Saida.CodObjeto ='') "
            .CondImpLoginEntidade &= "OR IsNull({Req_Saida.CodObjeto}) OR {Req_Saida.CodObjeto} = '') "
            .TPedidos.Start()

        End With

    End Sub

    ''' <summary>
    ''' Copies the entity chosen in ParqueEntidade into LoginEntidade, which drives the branch
    ''' choice in both filter builders. It then decides whether the selector's split button is
    ''' offered.
    ''' </summary>
    Sub VerificarTipoEntidade()


        ' If the tag is neither "CenCusto" nor "Cliente", nothing is copied and LoginEntidade
        ' keeps its previous values.
        If ParqueEntidade.Tag = "CenCusto" Then
            LoginEntidade.Tag = "CenCusto"
            ParqueEntidade.Image = My.Resources.CenCusto
            ParqueEntidade.LabelText = Funções.LoadString("F0052")
            ' A null or empty code or description becomes "". Descriptions are upper-cased, and
            ' the same values go to both selectors.
            ParqueEntidade.CodeText = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            ParqueEntidade.ValueText = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            LoginEntidade.CodeText = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            LoginEntidade.ValueText = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            ' The cost centre selector allows a value of length 20, while the client branch sets
            ' 10.
            ParqueEntidade.ValueLenght = 20
            CarregarCentroCustoUtilizador(True)
        ElseIf ParqueEntidade.Tag = "Cliente" Then
            LoginEntidade.Tag = "Cliente"
            ParqueEntidade.Image = My.Resources.Clientes
            ParqueEntidade.LabelText = Funções.LoadString("F0053")
            ParqueEntidade.CodeText = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            ParqueEntidade.ValueText = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            LoginEntidade.CodeText = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            LoginEntidade.ValueText = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            ParqueEntidade.ValueLenght = 10
            CarregarClienteUtilizador(True)
        End If 'ParqueEntidade.Tag = "CenCusto"
        ' This specific employee code always gets the split button, whatever entities are
        ' assigned.
        If Utilizador.CodFuncionario = "CYBEREN" Then
            ParqueEntidade.ShowSplit = True
        Else
            ' The split button is hidden when the user is limited to at least one cost centre
            ' (type "I") or at least one client (type "E"). In every other case, including type
            ' "A", it is shown.
            If (Utilizador.TipoEntidade = "I" And Utilizador.NroCentrosCusto <> 0) Then
                ParqueEntidade.ShowSplit = False
            ElseIf (Utilizador.TipoEntidade = "E" And Utilizador.NroClientes <> 0) Then
                ParqueEntidade.ShowSplit = False
            Else
                ParqueEntidade.ShowSplit = True
            End If
        End If

    End Sub

#End Region 'Métodos

#Region "Classes"

    ''' <summary>
    ''' Data holder pairing a warehouse code with a currency code.
    ''' </summary>
    Public Class DashBoardArmazem
        Public Property CodArmazem As String
        Public Property CodMoeda As String
    End Class

    ''' <summary>
    ''' Data holder for a maintenance type with its code, description, display text and an integer
    ''' total.
    ''' </summary>
    Public Class DashBoardTipManut
        Public Property CodTipoManut As String
        Public Property DscTipoManut As String
        Public Property Texto As String
        Public Property Total As Integer
    End Class

#End Region 'Classes

End Class
