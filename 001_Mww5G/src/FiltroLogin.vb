' Builds SQL text that limits cost documents, cost items, orders, employees, objects and projects
' to what the current login may see. Each function reads shared state on Principal (view mode, the
' LoginEntidade selection, the Utilizador's entity type and counts) and Propriedades.MotorBD, and
' writes boolean tests as True for JET or 1 for SQL. Five of the functions build two parallel
' strings: Inner for the SQL query, and CondImp, the same restriction in a braced {Table.Field}
' formula syntax that is stored on Principal or Projectos when AlterarCondicaoImp is True. Four
' functions return a complete SELECT, while FiltroLoginFuncionarios and FiltroLoginProjectos
' return only an AND fragment, or an empty string, for the caller to append to its own WHERE
' clause. A LoginEntidade selection with a non-empty code takes precedence over the user's own
' entity links.
Imports ObsaRen

Module FiltroLogin

    ''' <summary>
    ''' Module-level instances shared by every function here. Each function copies Principal.Produto
    ''' into Funções and Propriedades before making any other use of them.
    ''' </summary>
    Private ReadOnly DscParan As DscParametros = New DscParametros
    Private ReadOnly Funções As Functions = New Functions
    Private ReadOnly Propriedades As Properties = New Properties

    ''' <summary>
    ''' Returns a SELECT over Gastos, left-joined through Cadap to Objectos. Its WHERE has the shape
    ''' ((object tests OR no object) AND application tests OR Gastos.FlgFunCnr), so early steps open
    ''' parentheses that later steps close. Because AND binds tighter than OR, a Gastos row with
    ''' FlgFunCnr set passes whatever the other tests say. If no test applies, Inner stays empty and
    ''' the query has no WHERE at all.
    ''' </summary>
    Function FiltroLoginDocCusto(ByVal AlterarCondicaoImp As Boolean) As String

        Dim Inner As String = String.Empty
        Dim CondImp As String = String.Empty
        Dim Sql As String

        'Condição Matricula
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' The view mode decides the object-type flag: DMM tests ObjEime__, Viatura tests
        ' ObjFrota_, and Parque adds nothing to Inner. Each opening 'WHERE ((' leaves two
        ' parentheses for the no-object clause and the final FlgFunCnr clause to close.
        If Principal.ModoVisualizacao = "DMM" Then
            ' With a MotorBD other than JET or SQL, neither branch runs and Inner stays empty
            ' here.
            If Propriedades.MotorBD = "JET" Then
                Inner = "WHERE ((Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "WHERE ((Objectos.ObjEime__ = 1 "
            End If
            ' CondImp also excludes Gastos.StaDocCst = 'N' and requires a non-empty
            ' Cadap.CodObjeto, tests that Inner does not carry. It opens three parentheses and
            ' closes one, leaving two open, as Inner does.
            CondImp = "AND ({Gastos.StaDocCst} <> 'N' AND ((Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' AND {Objectos.ObjEime__} = True) "

        ElseIf Principal.ModoVisualizacao = "Parque" Then
            CondImp = "AND ({Gastos.StaDocCst} <> 'N' AND ((Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '') "

        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Inner = "WHERE ((Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "WHERE ((Objectos.ObjFrota_ = 1 "
            End If
            CondImp = "AND ({Gastos.StaDocCst} <> 'N' AND ((Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' AND {Objectos.ObjFrota_} = True) "

        End If

        ' Only one of these three branches contributes. Each fragment opens with 'WHERE ((' when
        ' Inner is still empty, as in Parque mode, and otherwise continues with AND.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' The cost-centre code matches either exactly or through a LIKE pattern that
            ' MyExtensions.ToChildTree builds from the code with a dot appended. The braced form
            ' uses ToChildTreePrint in its place.
            Inner = Inner & If(Inner = "", "WHERE ((", "AND ") & "Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
            CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & If(Inner = "", "WHERE ((", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = Inner & If(Inner = "", "WHERE ((", "AND ") & "Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = Inner & If(Inner = "", "WHERE ((", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = Inner & If(Inner = "", "WHERE ((", "AND ") & "(Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImp = CondImp & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If

        ' A non-zero NroSistemas also restricts the object to systems linked to the user in
        ' SistemasFunc. This test is independent of the entity branch above and stacks on it.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & If(Inner = "", "WHERE ((", "AND ") & "Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            CondImp = CondImp & "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
        End If

        ' Closes the object group so that application rows with no object (null or empty
        ' Cadap.CodObjeto) pass the object tests. It is added only when something was written, so
        ' an empty Inner stays empty. Example: in Parque mode with LoginEntidade Cliente code C01,
        ' and FixString returning C01 unchanged, Inner at this point is WHERE ((Objectos.FlgTipEnt
        ' = 'E' AND Objectos.CodCliNte = 'C01' OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto =
        ' '').
        Inner &= If(Inner <> "", "OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') ", "")
        CondImp &= If(CondImp <> "", "OR IsNull({Cadap.CodObjeto}) OR {Cadap.CodObjeto} = '') ", "")

        'Condição Aplicação
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & If(Inner = "", "WHERE (", "AND ") & "Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
            CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & If(Inner = "", "WHERE (", "AND ") & "Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = Inner & If(Inner = "", "WHERE (", "AND ") & "Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ' The _1 names keep this application-level test on a separate copy of the link
                ' table, apart from the object-level {CencustoFunc.CodFunCnr} test. The E and A
                ' branches follow the same pattern with ClienteFunc_1.
                CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = Inner & If(Inner = "", "WHERE (", "AND ") & "Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = Inner & If(Inner = "", "WHERE (", "AND ") & "(Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImp = CondImp & "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If

        ' Unlike the object-level systems test, this test lets Cadap rows with a null or empty
        ' CodSistem pass.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & If(Inner = "", "WHERE (", "AND ") & "(Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
            ' The braced form spells out the null and empty alternatives and reads the system link
            ' through the SistemasFunc_1 name.
            CondImp = CondImp & "AND ((Not IsNull({Cadap.CodSistem}) AND {Cadap.CodSistem} <> '' AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "
        End If

        'Condição DocCusto
        If Inner <> "" Then
            If Propriedades.MotorBD = "JET" Then
                Inner = Inner & "OR Gastos.FlgFunCnr = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = Inner & "OR Gastos.FlgFunCnr = 1) "
            End If
        End If
        CondImp &= If(CondImp <> "", "OR {Gastos.FlgFunCnr} = True) ", "")
        ' Replaces Principal.CondiçãoImpDocCusto rather than appending to it. Passing False builds
        ' the query without touching the stored condition.
        If AlterarCondicaoImp = True Then Principal.CondiçãoImpDocCusto = CondImp

        ' DISTINCT is needed because each Gastos row joins once per Cadap record, so several
        ' application rows would otherwise repeat the same document columns.
        Sql = "SELECT DISTINCT Gastos.CodGastos, Gastos.CodDocCst, Gastos.CodTipMov, Gastos.CodRefere, Gastos.DatGastos, Gastos.CodForNcd, Gastos.DscGastos, Gastos.VlrGastos, Gastos.VlrGastosLoc, Gastos.IvaGastos, Gastos.IvaGastosLoc, Gastos.ImpGastos, Gastos.ImpGastosLoc, Gastos.StaDocCst, Gastos.FlgActivo " & "FROM ((Gastos LEFT JOIN Cadap ON Gastos.CodGastos = Cadap.CodGastos) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & Inner
        Return Sql
    End Function

    ''' <summary>
    ''' Returns a SELECT of ReqEnc headers left-joined to Funcionario, Forneced and ReqEncItem. The
    ''' base WHERE keeps headers with no supplier, or whose supplier has CodTipEnt 'F', so every
    ''' fragment in Inner begins with AND. DISTINCT collapses a header that the item join repeats
    ''' once per item.
    ''' </summary>
    Function FiltroLoginEncomendas(ByVal AlterarCondicaoImp As Boolean) As String

        Dim Inner As String = String.Empty
        Dim CondImp As String = String.Empty
        Dim Sql As String

        'Acesso Armazem Material
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' The account whose code is CYBEREN skips the store rules entirely. Inner then stays empty
        ' until the entity tests, which all begin with AND.
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            ' Loads the store access rows for the user. Each non-null, non-empty CodRotAcs is
            ' decrypted with Funções.Desencriptar and passed through FixString. It is then
            ' collected twice: as a quoted IN list in Inner and as an OR chain in CondImp.
            Using DtSet As DataSet = Funções.BDSelect("SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'")
                If DtSet.Tables.Count <> 0 Then
                    ' A failure while reading rows ends the loop, keeping whatever stores were
                    ' gathered before it.
                    Try
                        For Each Row As DataRow In DtSet.Tables(0).Rows
                            If Row.IsNull("CodRotAcs") = False AndAlso Row("CodRotAcs") <> "" Then
                                Dim CodArmaze As String = Funções.FixString(Funções.Desencriptar(CStr(Row("CodRotAcs"))))
                                ' Example: stores A1 and A2 give Inner = 'A1', 'A2'. CondImp
                                ' becomes AND ({ReqEncItem.CodArmaze} = 'A1' OR
                                ' {ReqEncItem.CodArmaze} = 'A2', with its parenthesis still open.
                                Inner &= If(Inner = "", "'", ", '") & CodArmaze & "'"
                                CondImp &= If(CondImp = "", "AND ({ReqEncItem.CodArmaze} = '", "OR {ReqEncItem.CodArmaze} = '") & CodArmaze & "' "
                            End If
                        Next
                    Catch Ex As Exception

                    End Try
                End If
                DtSet.Clear()
            End Using

            ' When at least one store is allowed, an item passes if it is store-flagged and its
            ' store is in the list, or if it is not store-flagged at all. For the example this
            ' yields AND (ReqEncItem.FlgArmaze = True AND ReqEncItem.CodArmaze IN ('A1', 'A2') OR
            ' (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = False)).
            If Inner <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    Inner = "AND (ReqEncItem.FlgArmaze = True AND ReqEncItem.CodArmaze IN (" & Inner & ") OR (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = False)) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Inner = "AND (ReqEncItem.FlgArmaze = 1 AND ReqEncItem.CodArmaze IN (" & Inner & ") OR (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = 0)) "
                End If
                ' Wraps the trimmed OR chain so that its open parenthesis is closed by the ')'
                ' that follows. The result is AND ({ReqEncItem.FlgArmaze} = True AND (store tests)
                ' OR (IsNull(...) OR ... = False)).
                CondImp = "AND ({ReqEncItem.FlgArmaze} = True " & CondImp.Trim & ") OR (IsNull({ReqEncItem.FlgArmaze}) OR {ReqEncItem.FlgArmaze} = False)) "
            Else
                ' With no allowed store, only items not flagged FlgArmaze remain visible.
                If Propriedades.MotorBD = "JET" Then
                    Inner = "AND (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Inner = "AND (ReqEncItem.FlgArmaze IS NULL OR ReqEncItem.FlgArmaze = 0) "
                End If
                CondImp = "AND (IsNull({ReqEncItem.FlgArmaze}) OR {ReqEncItem.FlgArmaze} = False) "
            End If
        End If

        ' Applies entity scope to ReqEncItem. Unlike the cost functions, items whose cost-centre
        ' or client code is null or empty still pass, so only items assigned to another entity are
        ' excluded.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & "AND ReqEncItem.FlgTipEnt = 'I' AND (ReqEncItem.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR ReqEncItem.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "' OR ReqEncItem.CodCenCst IS NULL OR ReqEncItem.CodCenCst = '') "
            CondImp = CondImp & "AND {ReqEncItem.FlgTipEnt} = 'I' AND ({ReqEncItem.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {ReqEncItem.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "' OR IsNull({ReqEncItem.CodCenCst}) OR {ReqEncItem.CodCenCst} = '') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & "AND ReqEncItem.FlgTipEnt = 'E' AND (ReqEncItem.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '') "
            CondImp = CondImp & "AND {ReqEncItem.FlgTipEnt} = 'E' AND ({ReqEncItem.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR IsNull({ReqEncItem.CodCliNte}) OR {ReqEncItem.CodCliNte} = '') "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = Inner & "AND ReqEncItem.FlgTipEnt = 'I' AND (ReqEncItem.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCenCst IS NULL OR ReqEncItem.CodCenCst = '') "
                CondImp = CondImp & "AND {ReqEncItem.FlgTipEnt} = 'I' AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR IsNull({ReqEncItem.CodCenCst}) OR {ReqEncItem.CodCenCst} = '') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = Inner & "AND ReqEncItem.FlgTipEnt = 'E' AND (ReqEncItem.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '') "
                CondImp = CondImp & "AND {ReqEncItem.FlgTipEnt} = 'E' AND ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR IsNull({ReqEncItem.CodCliNte}) OR {ReqEncItem.CodCliNte} = '') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = Inner & "AND ((ReqEncItem.FlgTipEnt = 'I' AND (ReqEncItem.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCenCst IS NULL OR ReqEncItem.CodCenCst = '')) OR (ReqEncItem.FlgTipEnt = 'E' AND (ReqEncItem.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = ''))) "
                CondImp = CondImp & "AND (({ReqEncItem.FlgTipEnt} = 'I' AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR IsNull({ReqEncItem.CodCenCst}) OR {ReqEncItem.CodCenCst} = '')) OR ({ReqEncItem.FlgTipEnt} = 'E' AND ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR IsNull({ReqEncItem.CodCliNte}) OR {ReqEncItem.CodCliNte} = ''))) "
            End If
        End If

        ' Items with no system code pass. Otherwise the system must be linked to the user in
        ' SistemasFunc.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & "AND (ReqEncItem.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ReqEncItem.CodSistem IS NULL OR ReqEncItem.CodSistem = '') "
            CondImp = CondImp & "AND ((NOT IsNull({ReqEncItem.CodSistem}) AND {ReqEncItem.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR (IsNull({ReqEncItem.CodSistem}) OR {ReqEncItem.CodSistem} = '')) "
        End If

        ' Appends to Principal.CondImpEncomenda instead of replacing it. Each call with True
        ' therefore adds another copy of the condition, unless the caller resets that field first.
        If AlterarCondicaoImp = True Then Principal.CondImpEncomenda &= CondImp

        Sql = "SELECT DISTINCT ReqEnc.UltRqcEnc, ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.StaRqcEnc, ReqEnc.DatNcdEnc, ReqEnc.CodMoeda_, ReqEnc.VlrTotEnc, ReqEnc.FlgAnulda " & "FROM (((ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForNcd) LEFT JOIN ReqEncItem ON ReqEnc.UltRqcEnc = ReqEncItem.UltRqcEnc) " & "WHERE (ReqEnc.CodForNCd IS NULL OR ReqEnc.CodForNcd = '' OR (ReqEnc.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " & Inner
        Return Sql
    End Function

    ''' <summary>
    ''' Returns only a WHERE fragment for Funcionario rows, beginning with AND, or an empty string
    ''' when no rule applies. There is no AlterarCondicaoImp parameter and no braced form.
    ''' </summary>
    Function FiltroLoginFuncionarios() As String

        Dim Sql As String = String.Empty

        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Sql = "AND ((Funcionario.FlgTipEnt = 'I' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "')) "
            If Propriedades.MotorBD = "JET" Then
                Sql = Sql & "OR Funcionario.FlgCenCst = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = Sql & "OR Funcionario.FlgCenCst = 1) "
            End If

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            ' For a selected client there is no FlgCenCst alternative. The employee must be of
            ' type E or A and linked to that client in ClienteFunc.
            Sql = "AND (Funcionario.FlgTipEnt = 'E' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "')) "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                ' Uses a two-level subquery: first the cost centres linked to the current user,
                ' then every employee linked to any of them. A user therefore sees colleagues who
                ' share a cost centre. FlgCenCst again admits an employee regardless.
                Sql = "AND ((Funcionario.FlgTipEnt = 'I' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                If Propriedades.MotorBD = "JET" Then
                    Sql = Sql & "OR Funcionario.FlgCenCst = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Sql = Sql & "OR Funcionario.FlgCenCst = 1) "
                End If
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Sql = "AND (Funcionario.FlgTipEnt = 'E' OR Funcionario.FlgTipEnt = 'A') AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                ' Type A unites the shared cost-centre and shared-client sets without testing
                ' Funcionario.FlgTipEnt. It then adds the FlgCenCst alternative, which closes the
                ' outer parenthesis opened by 'AND ((('.
                Sql = "AND (((Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) OR (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')))) "
                If Propriedades.MotorBD = "JET" Then
                    Sql = Sql & "OR Funcionario.FlgCenCst = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Sql = Sql & "OR Funcionario.FlgCenCst = 1) "
                End If
            End If
        End If

        ' For products AWW, IWW and MWW, employees with Op4SnhUsr set are excluded. This also
        ' applies when no entity rule was added, in which case it forms the whole fragment.
        If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
            If Propriedades.MotorBD = "JET" Then
                Sql &= "AND (Funcionario.Op4SnhUsr IS NULL OR Funcionario.Op4SnhUsr = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql &= "AND (Funcionario.Op4SnhUsr IS NULL OR Funcionario.Op4SnhUsr = 0) "
            End If
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Returns a SELECT of Cadap records of types A, H, M and O that belong to a Gastos document,
    ''' joined to Funcionario, Gastos, Objectos, MestreArtigos and ARQ03Func. The object part sits
    ''' in one parenthesis, opened by its first fragment and closed by the no-object clause. The
    ''' application part then follows with plain ANDs.
    ''' </summary>
    Function FiltroLoginItensCusto(ByVal AlterarCondicaoImp As Boolean) As String

        Dim Inner As String = String.Empty
        Dim CondImp As String = String.Empty
        Dim Sql As String

        'Condição Matricula
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Parque mode has no branch here. In that mode the object group opens only if an entity or
        ' systems test applies.
        If Principal.ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                Inner = "AND (Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "AND (Objectos.ObjEime__ = 1 "
            End If
            CondImp = "AND ({Objectos.ObjEime__} = True "

        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Inner = "AND (Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "AND (Objectos.ObjFrota_ = 1 "
            End If
            CondImp = "AND ({Objectos.ObjFrota_} = True "

        End If

        'Condição Aplicação
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' If Inner is still empty, 'AND (' opens the object group. Otherwise the group is
            ' already open from the view-mode test.
            Inner = Inner & If(Inner = "", "AND (", "AND ") & "Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
            CondImp = CondImp & If(CondImp = "", "AND (", "AND ") & "{Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & If(Inner = "", "AND (", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImp = CondImp & If(CondImp = "", "AND (", "AND ") & "{Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = Inner & If(Inner = "", "AND (", "AND ") & "Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & If(CondImp = "", "AND (", "AND ") & "{Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = Inner & If(Inner = "", "AND (", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & If(CondImp = "", "AND (", "AND ") & "{Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = Inner & If(Inner = "", "AND (", "AND ") & "(Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImp = CondImp & If(CondImp = "", "AND (", "AND ") & "({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If

        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & If(Inner = "", "AND (", "AND ") & "Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            CondImp = CondImp & If(CondImp = "", "AND (", "AND ") & "{SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
        End If

        ' Closes the object group and admits records with no object. Example: DMM on SQL with no
        ' entity or system rules gives AND (Objectos.ObjEime__ = 1 OR Cadap.CodObjeto IS NULL OR
        ' Cadap.CodObjeto = '').
        Inner &= If(Inner <> "", "OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') ", "")
        CondImp &= If(CondImp <> "", "OR IsNull({Cadap.CodObjeto}) OR {Cadap.CodObjeto} = '') ", "")

        'Condição Aplicação
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' Applies application scope to Cadap. These fragments start directly with AND because
            ' the group above is closed and the base query has its own WHERE.
            Inner = Inner & "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
            CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = Inner & "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = Inner & "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = Inner & "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                CondImp = CondImp & "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If

        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
            CondImp = CondImp & "AND ((Not IsNull({Cadap.CodSistem}) AND {Cadap.CodSistem} <> '' AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "
        End If

        ' When NroNormaMateriais is non-zero, A and M records must have an article whose class,
        ' family and subfamily are linked to the user in ARQ03Func. H and O records pass without
        ' that check. The ARQ03Func join can return one row per linked user, and DISTINCT then
        ' collapses those rows.
        If Principal.Utilizador.NroNormaMateriais <> 0 Then
            Inner = Inner & "AND (((Cadap.CodTipReg = 'A' OR Cadap.CodTipReg = 'M') AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'O'))"
            CondImp = CondImp & "AND ((({Cadap.CodTipReg} = 'A' OR {Cadap.CodTipReg} = 'M') AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({Cadap.CodTipReg} = 'H' OR {Cadap.CodTipReg} = 'O'))"
        End If
        ' Replaces Principal.CondiçãoImpItemCusto when requested.
        If AlterarCondicaoImp = True Then Principal.CondiçãoImpItemCusto = CondImp

        ' The article description column comes from DscParan.DscMestreArtigos for the current
        ' Idioma and is inserted as-is into the select list.
        Sql = "SELECT DISTINCT Cadap.UltAptReg, Cadap.CodTipReg, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.CodArtigo, " & DscParan.DscMestreArtigos(Propriedades.Idioma) & ", MestreArtigos.UndArtigo, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CodFunCnr, Funcionario.NomFunCnr, Cadap.TotMaobra, Cadap.CodFactor, Cadap.ObjRegAtu, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.DatAptReg, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.FlgArmaze, Gastos.FlgActivo " & "FROM (((((Cadap LEFT JOIN Funcionario ON Cadap.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & "WHERE Cadap.CodTipReg IN ('A', 'H', 'M', 'O') AND (Cadap.CodGastos IS NOT NULL AND Cadap.CodGastos <> '') " & Inner
        Return Sql
    End Function

    ''' <summary>
    ''' Returns a SELECT of Objectos joined to Cencusto, Funcionario, Forneced and the link tables
    ''' CencustoFunc, ClienteFunc and SistemasFunc. The scope tests read the joined link columns
    ''' directly instead of using subqueries, so an object linked to several rows repeats until
    ''' DISTINCT collapses it.
    ''' </summary>
    Function FiltroLoginObjectos(ByVal AlterarCondicaoImp As Boolean) As String

        Dim Inner As String = String.Empty
        Dim CondImp As String = String.Empty
        Dim Sql As String

        'Condição Matricula
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' The first fragment opens the WHERE clause and picks active or inactive objects from the
        ' CBInactivo box on Principal.FiltroObjectos: checked shows FlgActivo false, unchecked
        ' shows FlgActivo true. DMM and Viatura add the same object-type flags as in the cost
        ' functions.
        If Principal.ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                ' Example: DMM on JET with the box unchecked gives WHERE Objectos.FlgActivo = True
                ' AND Objectos.ObjEime__ = True.
                Inner = "WHERE Objectos.FlgActivo = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "False", "True") & " AND Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "WHERE Objectos.FlgActivo = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "0", "1") & " AND Objectos.ObjEime__ = 1 "
            End If
            CondImp = "AND {Objectos.FlgActivo} = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "False", "True") & " AND {Objectos.ObjEime__} = True "

        ElseIf Principal.ModoVisualizacao = "Parque" Then
            If Propriedades.MotorBD = "JET" Then
                Inner = "WHERE Objectos.FlgActivo = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "False ", "True ")
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "WHERE Objectos.FlgActivo = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "0 ", "1 ")
            End If
            CondImp = "AND {Objectos.FlgActivo} = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "False ", "True ")

        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Inner = "WHERE Objectos.FlgActivo = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "False", "True") & " AND Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Inner = "WHERE Objectos.FlgActivo = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "0", "1") & " AND Objectos.ObjFrota_ = 1 "
            End If
            CondImp = "AND {Objectos.FlgActivo} = " & If(Principal.FiltroObjectos.CBInactivo.Checked = True, "False", "True") & " AND {Objectos.ObjFrota_} = True "

        End If

        'Condição Aplicação
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
            CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = Inner & "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            ' Because CencustoFunc is left-joined on the object's cost centre, requiring
            ' CencustoFunc.CodFunCnr to equal the user keeps the objects whose cost centre is
            ' linked to that user.
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = Inner & "AND Objectos.FlgTipEnt = 'I' AND CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = Inner & "AND Objectos.FlgTipEnt = 'E' AND ClienteFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                CondImp = CondImp & "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = Inner & "AND (CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR ClienteFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = CondImp & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If

        ' An object without a system joins no SistemasFunc row, so it fails this equality and is
        ' dropped.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & "AND SistemasFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            CondImp = CondImp & "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
        End If
        ' Replaces Principal.CondiçãoImpObjecto when requested.
        If AlterarCondicaoImp = True Then Principal.CondiçãoImpObjecto = CondImp

        ' For products AWWE, IWWE and MWWE, TOP caps the rows at Principal.PrdLicenciado.Objectos.
        ' The closing test keeps internal objects, and keeps external ones only when their
        ' Forneced entry has CodTipEnt 'C'.
        Sql = "SELECT DISTINCT " & If(Principal.Produto = "AWWE" Or Principal.Produto = "IWWE" Or Principal.Produto = "MWWE", "TOP " & Principal.PrdLicenciado.Objectos & " ", "") & "Objectos.CodObjeto, Objectos.CodPaiObj, Objectos.DscObjeto, Objectos.CodFunCnr, Funcionario.NomFunCnr, Objectos.FlgTipEnt, Objectos.CodCenCst, " & DscParan.DscCentroCusto(Propriedades.Idioma) & ", Objectos.CodCliNte, Forneced.NomFtsFcd, Objectos.CodSistem, Objectos.FlgActivo, Objectos.IndObjeto, Objectos.CodObjLng, Objectos.FlgManute " & "FROM ((((((Objectos LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForNcd) LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " & Inner & "AND (Objectos.FlgTipEnt = 'I' OR (Objectos.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "
        Return Sql
    End Function

    ''' <summary>
    ''' Returns only an AND fragment over Calibra, or an empty string. The braced counterpart is
    ''' appended to Projectos.CondImprimir when requested, so repeated calls accumulate there.
    ''' </summary>
    Function FiltroLoginProjectos(ByVal AlterarCondicaoImp As Boolean) As String

        Dim Inner As String = String.Empty
        Dim CondImp As String = String.Empty

        'Condição Aplicação
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Each branch assigns Inner and CondImp outright, since both are still empty at this
        ' point.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Calibra.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
            CondImp = "AND {Calibra.FlgTipEnt} = 'I' AND ({Calibra.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Calibra.CodCenCst} LIKE '" & MyExtensions.ToChildTreePrint(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Inner = "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImp = "AND {Calibra.FlgTipEnt} = 'E' AND {Calibra.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Inner = "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = "AND {Calibra.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                Inner = "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImp = "AND {Calibra.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Inner = "AND ((Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                CondImp = "AND (({Calibra.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({Calibra.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If

        ' Unlike the other functions, no null-or-empty alternative is offered. In SQL a null
        ' Calibra.CodSistem never satisfies the IN test, and the braced form requires a non-empty
        ' code.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Inner = Inner & "AND Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            CondImp = CondImp & "AND (NOT IsNull({Calibra.CodSistem}) AND {Calibra.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
        End If
        If AlterarCondicaoImp = True Then Projectos.CondImprimir &= CondImp

        Return Inner
    End Function

End Module
