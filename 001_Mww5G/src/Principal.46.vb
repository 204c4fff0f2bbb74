' Turns the status checkboxes on the main form into filter text for orders (ReqEnc) and for
' calibration work orders (Calibra). Each method builds two parallel fragments from the same
' choices. One is SQL for opening records (CondEncomenda, CondAbrirOT). The other uses
' {Table.Field} report-formula syntax for printing (CondImpEncomenda, CondiçãoImpOT). Both
' fragments begin with AND, so they only fit after a condition that already exists. Alongside them
' the methods fill resource-key lists and a multi-line caption (FEncomenda, FOT) and mirror the
' choices onto the FiltroEncomendas and FiltroTrabalhos forms. A method returns False after
' showing a message when no status is ticked, and leaves the shared strings untouched in that
' case.
Imports ObsaRen
Imports ObsaRen.GlobalText
Partial Public Class Principal

    Inherits System.Windows.Forms.Form

    'Variaveis globais
    ' Classe Funções
    ' Classe Propriedades

    'Variaveis publicas

    Public Function VerificarEstadoEncomenda() As Boolean

        ' With none of the five order statuses ticked the filter would hold an empty "AND ( ) "
        ' group. The user is told instead and the previous filter state is kept as it was.
        If CBEncDraft.Checked = False And CBEncPrep.Checked = False And CBEncEmitidas.Checked = False And CBEncRecPar.Checked = False And CBEncRecTot.Checked = False Then
            MsgBox(Funções.LoadString("F2693"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return False
        Else

            ' All shared filter state is reset before rebuilding. The blocks below append to it,
            ' so leftovers from an earlier call would otherwise stay in the query.
            CondEncomenda = ""
            CondImpEncomenda = ""

            FEncomendaParam.Clear()
            FEncomendaValor.Clear()
            FEncomenda = ""

            ' Clears the filter form first so that each status block can then set its matching
            ' checkbox to the same state as the one on this form.
            FiltroEncomendas.LimparFiltro()

            ' The first ticked status opens the "AND (" group and the later ones add "OR" terms.
            ' That is why each block tests whether CondEncomenda is still empty. FEncomendaParam
            ' gets one resource key per ticked status, with a matching empty entry in
            ' FEncomendaValor, so both lists stay the same length.
            If CBEncDraft.Checked = True Then
                CondEncomenda = "AND (ReqEnc.StaRqcEnc = 'DRF' "
                CondImpEncomenda = "AND ({ReqEnc.StaRqcEnc} = 'DRF' "
                FEncomendaParam.Add("F5126")
                FEncomendaValor.Add("")
                FEncomenda = Funções.LoadString("F5126")
                FiltroEncomendas.EncPreparacao.Checked = True
            Else
                FiltroEncomendas.EncPreparacao.Checked = False
            End If

            ' Example with Draft and Emitidas ticked. CondEncomenda becomes "AND (ReqEnc.StaRqcEnc
            ' = 'DRF' OR ReqEnc.StaRqcEnc = 'EMI' ) ". FEncomenda holds the two loaded texts
            ' separated by a newline.
            If CBEncPrep.Checked = True Then
                If CondEncomenda <> "" Then
                    CondEncomenda = CondEncomenda & "OR ReqEnc.StaRqcEnc = 'ENC' "
                    CondImpEncomenda = CondImpEncomenda & "OR {ReqEnc.StaRqcEnc} = 'ENC' "
                    FEncomendaParam.Add("F2694")
                    FEncomendaValor.Add("")
                    FEncomenda = FEncomenda & Environment.NewLine & Funções.LoadString("F2694")
                Else
                    CondEncomenda = "AND (ReqEnc.StaRqcEnc = 'ENC' "
                    CondImpEncomenda = "AND ({ReqEnc.StaRqcEnc} = 'ENC' "
                    FEncomendaParam.Add("F2694")
                    FEncomendaValor.Add("")
                    FEncomenda = Funções.LoadString("F2694")
                End If
                FiltroEncomendas.EncPreparadas.Checked = True
            Else
                FiltroEncomendas.EncPreparadas.Checked = False
            End If

            If CBEncEmitidas.Checked = True Then
                If CondEncomenda <> "" Then
                    CondEncomenda = CondEncomenda & "OR ReqEnc.StaRqcEnc = 'EMI' "
                    CondImpEncomenda = CondImpEncomenda & "OR {ReqEnc.StaRqcEnc} = 'EMI' "
                    FEncomendaParam.Add("F2695")
                    FEncomendaValor.Add("")
                    FEncomenda = FEncomenda & Environment.NewLine & Funções.LoadString("F2695")
                Else
                    CondEncomenda = "AND (ReqEnc.StaRqcEnc = 'EMI' "
                    CondImpEncomenda = "AND ({ReqEnc.StaRqcEnc} = 'EMI' "
                    FEncomendaParam.Add("F2695")
                    FEncomendaValor.Add("")
                    FEncomenda = Funções.LoadString("F2695")
                End If
                FiltroEncomendas.EncEmitida.Checked = True
            Else
                FiltroEncomendas.EncEmitida.Checked = False
            End If

            If CBEncRecPar.Checked = True Then
                If CondEncomenda <> "" Then
                    CondEncomenda = CondEncomenda & "OR ReqEnc.StaRqcEnc = 'PAR' "
                    CondImpEncomenda = CondImpEncomenda & "OR {ReqEnc.StaRqcEnc} = 'PAR' "
                    FEncomendaParam.Add("F2696")
                    FEncomendaValor.Add("")
                    FEncomenda = FEncomenda & Environment.NewLine & Funções.LoadString("F2696")
                Else
                    CondEncomenda = "AND (ReqEnc.StaRqcEnc = 'PAR' "
                    CondImpEncomenda = "AND ({ReqEnc.StaRqcEnc} = 'PAR' "
                    FEncomendaParam.Add("F2696")
                    FEncomendaValor.Add("")
                    FEncomenda = Funções.LoadString("F2696")
                End If
                FiltroEncomendas.EncRecPar.Checked = True
            Else
                FiltroEncomendas.EncRecPar.Checked = False
            End If

            If CBEncRecTot.Checked = True Then
                If CondEncomenda <> "" Then
                    CondEncomenda = CondEncomenda & "OR ReqEnc.StaRqcEnc = 'REC' "
                    CondImpEncomenda = CondImpEncomenda & "OR {ReqEnc.StaRqcEnc} = 'REC' "
                    FEncomendaParam.Add("F2697")
                    FEncomendaValor.Add("")
                    FEncomenda = FEncomenda & Environment.NewLine & Funções.LoadString("F2697")
                Else
                    CondEncomenda = "AND (ReqEnc.StaRqcEnc = 'REC' "
                    CondImpEncomenda = "AND ({ReqEnc.StaRqcEnc} = 'REC' "
                    FEncomendaParam.Add("F2697")
                    FEncomendaValor.Add("")
                    FEncomenda = Funções.LoadString("F2697")
                End If
                FiltroEncomendas.EncRecTotal.Checked = True
            Else
                FiltroEncomendas.EncRecTotal.Checked = False
            End If

            ' Closes the group that the first ticked status opened. The guard at the top makes
            ' sure at least one status added a term, so the parentheses always balance.
            CondEncomenda = CondEncomenda & ") "
            CondImpEncomenda = CondImpEncomenda & ") "

            ' The cancelled-flag test is written per database engine: the literal False for JET, 0
            ' for SQL. For any other MotorBD value the SQL fragment gets no cancelled-flag test,
            ' while the print fragment always gets one.
            If Propriedades.MotorBD = "JET" Then
                CondEncomenda = CondEncomenda & "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEncomenda = CondEncomenda & "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) "
            End If
            CondImpEncomenda = CondImpEncomenda & "AND (IsNull({ReqEnc.FlgAnulda}) OR {ReqEnc.FlgAnulda} = False) "

            Return True

        End If

    End Function

    ''' <summary>
    ''' Builds the work-order filters. With ApagarRegistos True, the status group, the print
    ''' formula, the caption and the lists are all rebuilt. With False, only CondAbrirOT is rebuilt,
    ''' and it holds just the entity, system and object restrictions with no status group. The print
    ''' state from the last True call is left as it was, and the method always returns True.
    ''' </summary>
    Public Function VerificarEstadoOT(ApagarRegistos As Boolean) As Boolean

        ' Holds a WHERE clause over Objectos. It is used only inside the subquery added at the
        ' end, and that subquery is left out when the clause stays empty.
        Dim CondObjectos As String = String.Empty

        ' The empty-selection check only applies when rebuilding. With ApagarRegistos False the
        ' status checkboxes are not read, so having none ticked is allowed.
        If ApagarRegistos = True AndAlso (CBOTProgramada.Checked = False And CBOTEmCurso.Checked = False And CBOTExecutada.Checked = False And CBOTAprovada.Checked = False And CBOTTerminada.Checked = False And CBOTNaoRealizada.Checked = False And CBOTEncerrada.Checked = False) Then
            MsgBox(Funções.LoadString("F0433"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return False
        Else

            ' CondAbrirOT is always reset. The print state is reset only when it will be rebuilt
            ' below, so a False call keeps the last printable filter.
            CondAbrirOT = ""
            If ApagarRegistos = True Then
                CondiçãoImpOT = ""
                FOTParam.Clear()
                FOTValor.Clear()
                FOT = ""

                FiltroTrabalhos.LimparFiltro()
            End If

            If CBOTProgramada.Checked = True And ApagarRegistos = True Then
                CondAbrirOT = "AND (Calibra.StaOrdClb = 'PR' "
                CondiçãoImpOT = "AND ({Calibra.StaOrdClb} = 'PR' "
                FOTParam.Add("F0760")
                FOTValor.Add("")
                FOT = Funções.LoadString("F0760")
            End If
            If CBOTEmCurso.Checked = True And ApagarRegistos = True Then
                ' When the Executada or Aprovada checkboxes are visible, 'EM' is split into three
                ' subsets. Em curso covers only rows with no WebOt.StaOrClEx value. Executada
                ' covers 'R' and Aprovada covers 'A'. When both are hidden, Em curso matches every
                ' 'EM' row.
                CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "", "AND (", "OR ") &
                    "(Calibra.StaOrdClb = 'EM' " & If(CBOTExecutada.Visible Or CBOTAprovada.Visible, "AND (WebOt.StaOrClEx IS NULL OR WebOt.StaOrClEx = '')) ", ") ")
                CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND (", "OR ") &
                    "({Calibra.StaOrdClb} = 'EM' " & If(CBOTExecutada.Visible Or CBOTAprovada.Visible, "AND (IsNull({WebOt.StaOrClEx}) OR {WebOt.StaOrClEx} = '')) ", ") ")
                FOTParam.Add("F0761")
                FOTValor.Add("")
                ' FOT gets a newline only before the second and later captions, so a single ticked
                ' status produces one line with no leading break.
                FOT = FOT & If(FOT = "", "", Environment.NewLine) & Funções.LoadString("F0761")
            End If
            If CBOTExecutada.Visible = True And CBOTExecutada.Checked = True And ApagarRegistos = True Then
                ' No inner parentheses are needed here because AND binds tighter than OR. Each
                ' term reads as its own pair of conditions inside the outer group.
                CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "", "AND (", "OR ") &
                    "Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'R' "
                CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND (", "OR ") &
                    "{Calibra.StaOrdClb} = 'EM' AND {WebOt.StaOrClEx} = 'R' "
                FOTParam.Add("F5295")
                FOTValor.Add("")
                FOT = FOT & If(FOT = "", "", Environment.NewLine) & Funções.LoadString("F5295")
            End If
            If CBOTAprovada.Visible = True And CBOTAprovada.Checked = True And ApagarRegistos = True Then
                CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "", "AND (", "OR ") &
                    "Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'A' "
                CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND (", "OR ") &
                    "{Calibra.StaOrdClb} = 'EM' AND {WebOt.StaOrClEx} = 'A' "
                FOTParam.Add("F5296")
                FOTValor.Add("")
                FOT = FOT & If(FOT = "", "", Environment.NewLine) & Funções.LoadString("F5296")
            End If
            If CBOTTerminada.Checked = True And ApagarRegistos = True Then
                CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "", "AND (", "OR ") & "Calibra.StaOrdClb = 'TM' "
                CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND (", "OR ") & "{Calibra.StaOrdClb} = 'TM' "
                FOTParam.Add("F0762")
                FOTValor.Add("")
                FOT = FOT & If(FOT = "", "", Environment.NewLine) & Funções.LoadString("F0762")
            End If
            If CBOTNaoRealizada.Checked = True And ApagarRegistos = True Then
                CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "", "AND (", "OR ") & "Calibra.StaOrdClb = 'NR' "
                CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND (", "OR ") & "{Calibra.StaOrdClb} = 'NR' "
                FOTParam.Add("F2345")
                FOTValor.Add("")
                FOT = FOT & If(FOT = "", "", Environment.NewLine) & Funções.LoadString("F2345")
            End If
            If CBOTEncerrada.Checked = True And ApagarRegistos = True Then
                CondAbrirOT = CondAbrirOT & If(CondAbrirOT = "", "AND (", "OR ") & "Calibra.StaOrdClb = 'HI' "
                CondiçãoImpOT = CondiçãoImpOT & If(CondiçãoImpOT = "", "AND (", "OR ") & "{Calibra.StaOrdClb} = 'HI' "
                FOTParam.Add("F2942")
                FOTValor.Add("")
                FOT = FOT & If(FOT = "", "", Environment.NewLine) & Funções.LoadString("F2942")
            End If
            If ApagarRegistos = True Then
                ' Trim drops the trailing space before the group is closed. Example with only Em
                ' curso ticked and Executada visible: "AND ((Calibra.StaOrdClb = 'EM' AND
                ' (WebOt.StaOrClEx IS NULL OR WebOt.StaOrClEx = ''))) ".
                CondAbrirOT = CondAbrirOT.Trim & ") "
                CondiçãoImpOT = CondiçãoImpOT.Trim & ") "
            End If


            ' A cost-centre entity chosen at login matches its own code, or any code that fits the
            ' LIKE pattern built from the code plus "." through ToChildTree. The print formula
            ' builds its pattern with ToChildTreePrint instead. A client entity is matched by
            ' exact code only.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                CondAbrirOT = CondAbrirOT & "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Calibra.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT &
                        "AND {Calibra.FlgTipEnt} = 'I' AND ({Calibra.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Calibra.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
                End If
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                CondAbrirOT = CondAbrirOT & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT & "AND {Calibra.FlgTipEnt} = 'E' AND {Calibra.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                End If
            Else

                ' Without a login entity, users with assigned entities are limited to them. "I"
                ' limits to cost centres, "E" to clients, and "A" to either one. The SQL side uses
                ' IN subqueries on CencustoFunc and ClienteFunc. The print side compares CodFunCnr
                ' on those tables directly, so the report has to include them.
                If Utilizador.NroEntidades <> 0 Then
                    If Utilizador.TipoEntidade = "I" Then

                        CondAbrirOT = CondAbrirOT & "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        If ApagarRegistos = True Then
                            CondiçãoImpOT = CondiçãoImpOT & "AND {Calibra.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                        End If

                    ElseIf Utilizador.TipoEntidade = "E" Then

                        CondAbrirOT = CondAbrirOT & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        If ApagarRegistos = True Then
                            CondiçãoImpOT = CondiçãoImpOT & "AND {Calibra.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                        End If

                    ElseIf Utilizador.TipoEntidade = "A" Then

                        ' The "A" case does not test FlgTipEnt, so a row passes if either its cost
                        ' centre or its client is assigned to the user.
                        CondAbrirOT = CondAbrirOT & "AND (Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                        If ApagarRegistos = True Then
                            CondiçãoImpOT = CondiçãoImpOT & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        End If

                    End If
                End If
            End If

            ' Restricts orders to the user's systems. Orders with a null or empty CodSistem stay
            ' visible on both the SQL and the print side.
            If Utilizador.NroSistemas <> 0 Then
                CondAbrirOT = CondAbrirOT & "AND (Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT & "AND ((Not IsNull({Calibra.CodSistem}) AND {Calibra.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR IsNull({Calibra.CodSistem}) OR {Calibra.CodSistem} = '') "
                End If
            End If

            ' The view mode picks which Objectos flag must be set. The SQL literal depends on the
            ' engine (True for JET, 1 for SQL), while the print formula always compares with True.
            ' Any other mode adds no flag test.
            If ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjectos = "WHERE Objectos.ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjectos = "WHERE Objectos.ObjEime__ = 1 "
                End If
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT & "AND ((Not IsNull({Calibra.CodObjeto}) AND {Calibra.CodObjeto} <> '' AND {Objectos.ObjEime__} = True) OR IsNull({Calibra.CodObjeto}) OR {Calibra.CodObjeto} = '') "
                End If
            ElseIf ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjectos = "WHERE Objectos.ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjectos = "WHERE Objectos.ObjFrota_ = 1 "
                End If
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT & "AND ((Not IsNull({Calibra.CodObjeto}) AND {Calibra.CodObjeto} <> '' AND {Objectos.ObjFrota_} = True) OR IsNull({Calibra.CodObjeto}) OR {Calibra.CodObjeto} = '') "
                End If
            End If

            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                ' Each clause on Objectos starts with WHERE if it is the first one and with AND
                ' after that, so CondObjectos is always a valid standalone WHERE clause for the
                ' subquery.
                CondObjectos = CondObjectos & If(CondObjectos = "", "WHERE ", "AND ") &
                    "Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "
                If ApagarRegistos = True Then
                    ' In the print formula every object restriction goes straight onto the order
                    ' filter. The login-entity clause here has no null-object exception, while the
                    ' user-entity and system clauses below let orders with no CodObjeto pass.
                    CondiçãoImpOT = CondiçãoImpOT &
                        "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
                End If
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                CondObjectos = CondObjectos & If(CondObjectos = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                End If
            Else

                If Utilizador.NroEntidades <> 0 Then
                    If Utilizador.TipoEntidade = "I" Then

                        CondObjectos = CondObjectos & If(CondObjectos = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        If ApagarRegistos = True Then
                            ' The print side uses the second instances of the linking tables
                            ' (CencustoFunc_1, ClienteFunc_1, SistemasFunc_1). Those instances
                            ' join to Objectos, while the unsuffixed ones join to Calibra.
                            CondiçãoImpOT = CondiçãoImpOT & "AND ((Not IsNull({Objectos.CodObjeto}) AND {Objectos.CodObjeto} <> '' AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR IsNull({Objectos.CodObjeto}) OR {Objectos.CodObjeto} = '') "
                        End If

                    ElseIf Utilizador.TipoEntidade = "E" Then

                        CondObjectos = CondObjectos & If(CondObjectos = "", "WHERE ", "AND ") & "Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        If ApagarRegistos = True Then
                            CondiçãoImpOT = CondiçãoImpOT & "AND ((Not IsNull({Objectos.CodObjeto}) AND {Objectos.CodObjeto} <> '' AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR IsNull({Objectos.CodObjeto}) OR {Objectos.CodObjeto} = '') "
                        End If

                    ElseIf Utilizador.TipoEntidade = "A" Then

                        ' As with the Calibra rule, the "A" case accepts an object linked to
                        ' either an assigned cost centre or an assigned client, with no FlgTipEnt
                        ' test.
                        CondObjectos = CondObjectos & If(CondObjectos = "", "WHERE ", "AND ") & "(Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "

                        If ApagarRegistos = True Then
                            CondiçãoImpOT = CondiçãoImpOT & "AND (((Not IsNull({Objectos.CodObjeto}) AND {Objectos.CodObjeto} <> '' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR IsNull({Objectos.CodObjeto}) OR {Objectos.CodObjeto} = '') OR ((Not IsNull({Objectos.CodObjeto}) AND {Objectos.CodObjeto} <> '' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) OR IsNull({Objectos.CodObjeto}) OR {Objectos.CodObjeto} = '') "
                        End If

                    End If
                End If
            End If

            If Utilizador.NroSistemas <> 0 Then
                ' The Calibra system rule keeps rows with no system, but this object rule has no
                ' such exception. An object with a null or empty CodSistem fails the IN test.
                CondObjectos = CondObjectos & If(CondObjectos = "", "WHERE ", "AND ") & "(Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                If ApagarRegistos = True Then
                    CondiçãoImpOT = CondiçãoImpOT & "AND ((Not IsNull({Objectos.CodObjeto}) AND {Objectos.CodObjeto} <> '' AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR IsNull({Objectos.CodObjeto}) OR {Objectos.CodObjeto} = '') "
                End If
            End If

            If CondObjectos <> "" Then
                ' The object clauses act through a subquery. Orders whose object passes them are
                ' kept, and so are orders with a null or empty CodObjeto, whatever the object
                ' restrictions say.
                CondAbrirOT = CondAbrirOT & "AND (Calibra.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos " & CondObjectos & ") OR Calibra.CodObjeto IS NULL OR Calibra.CodObjeto = '') "
            End If

            ' Reached on every call that gets past the opening guard, including every call with
            ' ApagarRegistos False.
            Return True

        End If

    End Function

End Class
