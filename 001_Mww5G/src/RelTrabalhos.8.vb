' Builds a work-order count report for a chosen date range and stores the result in the RelCalibra
' table under a new batch code kept in CodIntRelOT. CarregarOTS deletes the previous batch and
' assembles a grouped COUNT query over Calibra from the form's filter controls and the logged-in
' user's entity and system restrictions. It folds the returned rows into NroOTS records keyed by
' CodTipMan, CodTipTrb and the dimension named by Ordem, and can roll system or cost-centre codes
' up to a chosen level. It then writes the totals either row by row (JET) or with SqlBulkCopy
' (SQL), while FiltroRel collects a readable description of the filters applied.
Imports System.Data.SqlClient
Imports ObsaRen

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

#Region "Código"
    ''' <summary>
    ''' Ordem names the column the counts are broken down by. Only the eleven values tested below
    ''' give Sql a SELECT list and Grp a GROUP BY; any other value leaves both empty. The method
    ''' returns nothing: its results are the RelCalibra rows tagged with CodIntRelOT and the text
    ''' left in FiltroRel.
    ''' </summary>
    Public Sub CarregarOTS(Ordem As String)
        Dim DadosNivel As String = String.Empty, Sql As String = String.Empty, Where As String = String.Empty,
            Grp As String = String.Empty
        ' Param has fourteen slots (indices 0 to 13), one per RelCalibra column written in the JET
        ' branch. Lista gathers one NroOTS per grouping key from the query. Totais holds what is
        ' finally written, either Lista itself or its rolled-up version.
        Dim BDOTS As System.Data.DataSet, Lista As New List(Of NroOTS), Totais As New List(Of NroOTS), Param(13) As Functions.Param

        If CodIntRelOT <> -1 Then
            Funções.BDDelete("DELETE FROM RelCalibra WHERE UltRegTrb = " & CodIntRelOT)
        End If

        ' FiltroRel is rebuilt from scratch and grows one line per filter that is applied.
        FiltroRel = ""
        ' The new batch code stamps every row inserted below, so it must be set before the insert
        ' loops run.
        CodIntRelOT = Funções.CalcularCódigoRelOTS()

        ' Base condition: only rows with status TM or HI whose DatFimClb lies between the two
        ' dates, both bounds inclusive; the end date goes through Funções.DiaCompleto before
        ' formatting. Each fragment appended later starts with "AND" and ends with a space, so the
        ' pieces concatenate into valid SQL.
        Where = "WHERE ((Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'HI') AND (Calibra.DatFimClb >= " & Funções.FData(DataInicio.DateValue) & " AND Calibra.DatFimClb <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ")) "
        ' The readable filter text uses localized strings fetched by key with Funções.LoadString,
        ' so the wording comes from the resource table and not from this code.
        FiltroRel = Funções.LoadString("F0023") & " " & DataInicio.DateValue & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue

        'Verifica se foi necessário pedir a sub-condição do Objecto.
        If CBListaObjectos.Checked Then
            ' A non-empty Principal.CondiçãoObjecto is reused as a subquery: everything from its
            ' first "FROM" onward follows "SELECT Objectos.CodObjeto". The string must therefore
            ' contain "FROM", because IndexOf returns -1 otherwise and Substring then throws
            ' ArgumentOutOfRangeException.
            If Principal.CondiçãoObjecto <> "" Then 'Se foram escolhidos vários objectos de diferentes familias e/ou tipos
                Where = Where & "AND Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                ' Only this branch adds a line to FiltroRel; the CondObjecto branch below narrows
                ' the query without describing it.
                FiltroRel += Environment.NewLine & Principal.FObjecto
            ElseIf CondObjecto() <> "" Then
                'Se Foi escolhida uma familia e um tipo então pegar em todos os objectos do Tipo
                Where = Where & "AND (Calibra.CodObjeto IN (" & CondObjecto() & ") OR Calibra.CodObjeto IS NULL OR Calibra.CodObjeto = '') "
            End If
        End If

        ' Each control's Tag holds the code used in SQL, and Text holds the label shown in
        ' FiltroRel. A match is either the exact code or the LIKE pattern that
        ' MyExtensions.ToChildTree builds from the code plus a dot, so codes nested beneath the
        ' chosen system are counted too.
        If Not String.IsNullOrEmpty(CodSistema.Tag) Then
            Where = Where & "AND (Calibra.CodSistem = '" & Funções.FixString(CodSistema.Tag) & "' OR Calibra.CodSistem LIKE '" & MyExtensions.ToChildTree(Funções.FixString(CodSistema.Tag & ".")) & "') "
            FiltroRel += Environment.NewLine & Funções.LoadString("F0626") & " " & CodSistema.Text
        End If

        ' CenCusto.Tag decides how the code in CodCenCusto.Tag is read. "CenCusto" means an
        ' internal cost centre (FlgTipEnt 'I', hierarchical match), "Cliente" means an external
        ' client (FlgTipEnt 'E', exact match only). Any other Tag adds no condition and no text.
        If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
            If CenCusto.Tag = "CenCusto" Then
                Where = Where & "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' OR Calibra.CodCenCst LIKE '" & MyExtensions.ToChildTree(Funções.FixString(CodCenCusto.Tag & ".")) & "') "
                FiltroRel += Environment.NewLine & Funções.LoadString("F0062") & " " & CodCenCusto.Text
            ElseIf CenCusto.Tag = "Cliente" Then
                Where = Where & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funções.FixString(CodCenCusto.Tag) & "' "
                FiltroRel += Environment.NewLine & Funções.LoadString("F0063") & " " & CodCenCusto.Text
            End If
        End If

        If Not String.IsNullOrEmpty(CodTipoTrabalho.Tag) Then
            ' "TipoManut" filters on the maintenance type reached through the TipTrabalho join,
            ' and "TipoTrab" on the work type stored on Calibra itself.
            If TipoTrabalho.Tag = "TipoManut" Then
                Where = Where & "AND TipTrabalho.CodTipMan = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
                FiltroRel += Environment.NewLine & Funções.LoadString("F1091") & " " & CodTipoTrabalho.Text
            ElseIf TipoTrabalho.Tag = "TipoTrab" Then
                Where = Where & "AND Calibra.CodTipTrb = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
                FiltroRel += Environment.NewLine & Funções.LoadString("F0640") & " " & CodTipoTrabalho.Text
            End If
        End If

        If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then
            ' The boolean literal depends on the engine: JET takes True and SQL Server takes 1. If
            ' MotorBD is neither, no condition is added, but the filter line below is still
            ' written to FiltroRel.
            If Propriedades.MotorBD = "JET" Then
                Where = Where & "AND Calibra.FlgIntExt = True AND (Calibra.CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' OR Calibra.CodEspCld LIKE '" & MyExtensions.ToChildTree(Funções.FixString(CodEspecialidade.Tag & ".")) & "') "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = Where & "AND Calibra.FlgIntExt = 1 AND (Calibra.CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' OR Calibra.CodEspCld LIKE '" & MyExtensions.ToChildTree(Funções.FixString(CodEspecialidade.Tag & ".")) & "') "
            End If
            FiltroRel += Environment.NewLine & Funções.LoadString("F0654") & " " & CodEspecialidade.Text
        End If

        ' Objectos comes from a LEFT JOIN, so Calibra rows with no matching object have NULL here
        ' and drop out whenever this filter is set.
        If Not String.IsNullOrEmpty(CodTipoObjecto.Tag) Then
            Where = Where & "AND Objectos.CodTipObj = '" & Funções.FixString(CodTipoObjecto.Tag) & "' "
            FiltroRel += Environment.NewLine & Funções.LoadString("F0627") & " " & CodTipoObjecto.Text
        End If

        ' Each branch sets three things that must agree: the SELECT list (CodTipMan, CodTipTrb,
        ' the grouping column and COUNT as Total), a condition that excludes a NULL or empty
        ' grouping value, and the matching GROUP BY / ORDER BY. The column names selected here are
        ' the ones the row loop reads, so a change to one side must be made on the other.
        If Ordem = "CodTipTrb" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodTipTrb IS NULL AND Calibra.CodtipTrb <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb"
        ElseIf Ordem = "CodTipObj" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Objectos.CodTipObj, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Objectos.CodTipObj ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Objectos.CodTipObj"
        ElseIf Ordem = "CodObjeto" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodObjeto, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodObjeto ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodObjeto"
        ElseIf Ordem = "CodSistem" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodSistem, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodSistem IS NULL AND Calibra.CodSistem <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodSistem ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodSistem"
        ElseIf Ordem = "CodCenCst" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCenCst, COUNT(CodOrdClb) AS Total "
            ' Grouping by cost centre also limits rows to internal ones (FlgTipEnt 'I'); the
            ' client grouping below limits them to external ones ('E').
            Where = Where & "AND Calibra.FlgTipEnt = 'I' AND NOT Calibra.CodCenCst IS NULL AND Calibra.CodCenCst <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCenCst ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCenCst"
        ElseIf Ordem = "CodCliNte" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCliNte, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND Calibra.FlgTipEnt = 'E' AND NOT Calibra.CodCliNte IS NULL AND Calibra.CodCliNte <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCliNte ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCliNte"
        ElseIf Ordem = "CodForNcd" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodForNcd, COUNT(CodOrdClb) AS Total "
            ' Grouping by CodForNcd keeps only rows with FlgIntExt false (JET) or 0 (SQL), the
            ' opposite of the specialty filter above, which requires true or 1.
            If Propriedades.MotorBD = "JET" Then
                Where = Where & "AND (Calibra.FlgIntExt = False AND NOT Calibra.CodForNcd IS NULL AND Calibra.CodForNcd <> '') "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = Where & "AND (Calibra.FlgIntExt = 0 AND NOT Calibra.CodForNcd IS NULL AND Calibra.CodForNcd <> '') "
            End If
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodForNcd ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodForNcd"
        ElseIf Ordem = "CodFunCnr" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodFunCnr, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodFunCnr IS NULL AND Calibra.CodFunCnr <> '' "
            Grp = "Calibra.CodFunCnr"
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodFunCnr ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodFunCnr"
        ElseIf Ordem = "CodOrgao_" Then
            ' This grouping is the only one with two extra key columns, the object type and
            ' CodOrgao_, and the loop below builds its key from both of them.
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Objectos.CodTipObj, Calibra.CodOrgao_, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodOrgao_ IS NULL AND Calibra.CodOrgao_ <> '' "
            Grp = "Objectos.CodTipObj, Calibra.CodOrgao_"
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Objectos.CodTipObj, Calibra.CodOrgao_ ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Objectos.CodTipObj, Calibra.CodOrgao_"
        ElseIf Ordem = "CodSintom" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodSintom, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodSintom IS NULL AND Calibra.CodSintom <> '' "
            Grp = "Calibra.CodSintom"
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodSintom ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodSintom"
        ElseIf Ordem = "CodCausa_" Then
            Sql = "SELECT TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCausa_, COUNT(CodOrdClb) AS Total "
            Where = Where & "AND NOT Calibra.CodCausa_ IS NULL AND Calibra.CodCausa_ <> '' "
            Grp = "GROUP BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCausa_ ORDER BY TipTrabalho.CodTipMan, Calibra.CodTipTrb, Calibra.CodCausa_"
        End If

        ' Access restrictions from the session are appended last, whatever filters the user
        ' picked. A login entity with a code takes precedence. Otherwise, if the user has assigned
        ' entities, TipoEntidade chooses cost centres ('I'), clients ('E') or either of the two
        ' ('A') through the CencustoFunc and ClienteFunc link tables.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Where = Where & "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Calibra.CodCenCSt LIKE '" & MyExtensions.ToChildTree(Funções.FixString(Principal.LoginEntidade.CodeText & ".")) & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Where = Where & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                Where = Where & "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                ' ClienteFunc stores the client code in its CodForNcd column, which is why that
                ' column is compared with Calibra.CodCliNte.
                Where = Where & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                Where = Where & "AND (Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If
        ' When the user is limited to certain systems, rows with a NULL or empty CodSistem still
        ' pass, so work orders not tied to any system are never hidden by this restriction.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Where = Where & "AND (Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "
        End If

        ' Calibra is left-joined to TipTrabalho and Objectos so that rows missing either match
        ' still reach the WHERE. The nested parentheses are the form JET requires for more than
        ' one join, and SQL Server accepts it as well. The statement ends with Grp, so Where must
        ' not already hold GROUP BY text.
        Sql = Sql & "FROM ((Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " & Where & Grp
        BDOTS = Funções.BDSelect(Sql)

        ' The outer Try/Finally makes sure the DataSet is disposed once its rows have been read.
        ' The inner Catch has an empty handler, so an exception while folding rows leaves Lista
        ' holding whatever was added before it.
        Try
            If BDOTS.Tables.Count <> 0 Then
                Try

                    ' The query is already grouped, but each row is still looked up in Lista, so
                    ' rows whose keys compare equal add into one NroOTS instead of creating a
                    ' second entry.
                    For Each DataRow As DataRow In BDOTS.Tables(0).Rows

                        Dim Objecto As NroOTS = Nothing

                        If Ordem = "CodTipTrb" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodTipObj" Then
                            ' Object-type grouping needs Objectos.CodTipObj as well, so work
                            ' orders whose object has no type are left out here even though the
                            ' SQL only excluded rows with an empty CodObjeto.
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodTipObj") AndAlso DataRow("CodTipObj") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodTipObj = DataRow("CodTipObj"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodTipObj = DataRow("CodTipObj")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodObjeto" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodObjeto") AndAlso DataRow("CodObjeto") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodObjeto = DataRow("CodObjeto"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodObjeto = DataRow("CodObjeto")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodSistem" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodSistem") AndAlso DataRow("CodSistem") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodSistem = DataRow("CodSistem"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodSistem = DataRow("CodSistem")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCenCst" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                 Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                 Not DataRow.IsNull("CodCenCst") AndAlso DataRow("CodCenCst") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodCenCst = DataRow("CodCenCst"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodCenCst = DataRow("CodCenCst")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCliNte" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                 Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                 Not DataRow.IsNull("CodCliNte") AndAlso DataRow("CodCliNte") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodCliNte = DataRow("CodCliNte"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodCliNte = DataRow("CodCliNte")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodForNcd" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                 Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                 Not DataRow.IsNull("CodForNcd") AndAlso DataRow("CodForNcd") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodForNcd = DataRow("CodForNcd"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodForNcd = DataRow("CodForNcd")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodFunCnr" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodFunCnr") AndAlso DataRow("CodFunCnr") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodFunCnr = DataRow("CodFunCnr"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodFunCnr = DataRow("CodFunCnr")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodOrgao_" Then
                            ' The key has four parts, so the lookup and the new record both carry
                            ' CodTipObj as well as CodOrgao. The result column is read as
                            ' "CodOrgao_" but stored in the property CodOrgao.
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodTipObj") AndAlso DataRow("CodTipObj") <> "" AndAlso
                                Not DataRow.IsNull("CodOrgao_") AndAlso DataRow("CodOrgao_") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodTipObj = DataRow("CodTipObj") AndAlso
                                                              X.CodOrgao = DataRow("CodOrgao_"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodTipObj = DataRow("CodTipObj")
                                    Objecto.CodOrgao = DataRow("CodOrgao_")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodSintom" Then
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodSintom") AndAlso DataRow("CodSintom") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodSintom = DataRow("CodSintom"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodSintom = DataRow("CodSintom")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCausa_" Then
                            ' The cause code is read from column "CodCausa_" and stored in the
                            ' property CodCausa, just as CodOrgao_ is above.
                            If Not DataRow.IsNull("CodTipMan") AndAlso DataRow("CodTipMan") <> "" AndAlso
                                Not DataRow.IsNull("CodTipTrb") AndAlso DataRow("CodTipTrb") <> "" AndAlso
                                Not DataRow.IsNull("CodCausa_") AndAlso DataRow("CodCausa_") <> "" Then
                                Objecto = Lista.
                                           FirstOrDefault(Function(X) _
                                                              X.CodTipMan = DataRow("CodTipMan") AndAlso
                                                              X.CodTipTrb = DataRow("CodTipTrb") AndAlso
                                                              X.CodCausa = DataRow("CodCausa_"))

                                If Objecto Is Nothing Then
                                    Objecto = New NroOTS
                                    Objecto.CodTipMan = DataRow("CodTipMan")
                                    Objecto.CodTipTrb = DataRow("CodTipTrb")
                                    Objecto.CodCausa = DataRow("CodCausa_")
                                    Lista.Add(Objecto)
                                End If
                            End If
                        End If

                        ' The count is added instead of assigned, so merged rows sum. For example,
                        ' rows (K, T1, 5) and (K, T1, 3) folded into one key give NroOTS 8. A NULL
                        ' Total counts as 0.
                        If Objecto IsNot Nothing Then
                            Objecto.NroOTS += If(DataRow.IsNull("Total"), 0, DataRow("Total"))
                        End If
                    Next

                Catch exc As Exception
                End Try
            End If
            ' The DataSet is cleared before the Finally block disposes of it, and the row loop has
            ' already copied everything it needs into Lista.
            BDOTS.Clear()
        Finally
            If BDOTS IsNot Nothing Then
                DirectCast(BDOTS, System.IDisposable).Dispose()
            End If
        End Try

        ' A non-zero SelectedIndex in the level combo means the user asked for totals at a coarser
        ' system level. CarregarSistemas runs first because CarregarSistema uses what it loads.
        ' Each code is mapped to the code at the level named by CBNVSistemas.Text, and an empty
        ' result drops that entry from the report.
        If Ordem = "CodSistem" And CBNVSistemas.SelectedIndex <> 0 Then
            CarregarSistemas()

            ' ToList takes a snapshot of Lista, and sorting by code sets the order in which new
            ' keys are appended to Totais.
            For Each Componente In Lista.ToList().OrderBy(Function(X) X.CodSistem)
                DadosNivel = CarregarSistema(Componente.CodSistem, CBNVSistemas.Text)
                If Not String.IsNullOrEmpty(DadosNivel) Then
                    ' Totals are keyed by the mapped level code together with CodTipMan and
                    ' CodTipTrb. For example, two system codes that both map to X, with 4 and 6
                    ' orders under the same work type, become one X entry of 10.
                    Dim TotObjecto As NroOTS = Totais.
                                    FirstOrDefault(Function(X) _
                                                       X.CodSistem = DadosNivel AndAlso
                                                       X.CodTipMan = Componente.CodTipMan AndAlso
                                                       X.CodTipTrb = Componente.CodTipTrb)

                    If TotObjecto Is Nothing Then
                        TotObjecto = New NroOTS
                        TotObjecto.CodSistem = DadosNivel
                        TotObjecto.CodTipMan = Componente.CodTipMan
                        TotObjecto.CodTipTrb = Componente.CodTipTrb
                        Totais.Add(TotObjecto)
                    End If
                    TotObjecto.NroOTS += Componente.NroOTS
                End If
            Next
        ElseIf Ordem = "CodCenCst" And CBNVCenCusto.SelectedIndex <> 0 Then
            ' The same roll-up applied to cost centres, using CarregarCentrosCusto,
            ' CarregarCentroCusto and the level named in CBNVCenCusto.
            CarregarCentrosCusto()

            For Each Componente In Lista.ToList().OrderBy(Function(X) X.CodCenCst)
                DadosNivel = CarregarCentroCusto(Componente.CodCenCst, CBNVCenCusto.Text)
                If Not String.IsNullOrEmpty(DadosNivel) Then
                    Dim TotObjecto As NroOTS = Totais.
                                    FirstOrDefault(Function(X) _
                                                       X.CodCenCst = DadosNivel AndAlso
                                                       X.CodTipMan = Componente.CodTipMan AndAlso
                                                       X.CodTipTrb = Componente.CodTipTrb)

                    If TotObjecto Is Nothing Then
                        TotObjecto = New NroOTS
                        TotObjecto.CodCenCst = DadosNivel
                        TotObjecto.CodTipMan = Componente.CodTipMan
                        TotObjecto.CodTipTrb = Componente.CodTipTrb
                        Totais.Add(TotObjecto)
                    End If
                    TotObjecto.NroOTS += Componente.NroOTS
                End If
            Next
        Else
            ' Without a roll-up, the grouped counts are written exactly as collected.
            Totais.AddRange(Lista)
        End If

        ' JET path: the field names and types are set once, Param(0) carries the batch code for
        ' every row, and only the values of slots 1 to 13 change per record before each single-row
        ' Funções.BDInserir.
        If Propriedades.MotorBD = "JET" Then
            Param(0).Campo = "UltRegTrb" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodIntRelOT
            Param(1).Campo = "CodTipMan" : Param(1).Tipo = DbType.[String]
            Param(2).Campo = "CodTipTrb" : Param(2).Tipo = DbType.[String]
            Param(3).Campo = "CodObjeto" : Param(3).Tipo = DbType.[String]
            Param(4).Campo = "CodSistem" : Param(4).Tipo = DbType.[String]
            Param(5).Campo = "CodCenCst" : Param(5).Tipo = DbType.[String]
            Param(6).Campo = "CodCliNte" : Param(6).Tipo = DbType.[String]
            Param(7).Campo = "CodForNcd" : Param(7).Tipo = DbType.[String]
            Param(8).Campo = "CodFunCnr" : Param(8).Tipo = DbType.[String]
            Param(9).Campo = "CodTipObj" : Param(9).Tipo = DbType.[String]
            Param(10).Campo = "CodOrgao_" : Param(10).Tipo = DbType.[String]
            Param(11).Campo = "CodSintom" : Param(11).Tipo = DbType.[String]
            Param(12).Campo = "CodCausa_" : Param(12).Tipo = DbType.[String]
            Param(13).Campo = "NroOrdClb" : Param(13).Tipo = DbType.[Double]

            For Each DataRow As NroOTS In Totais

                ' Entries whose total is 0 are not written, both here and in the SQL path.
                If DataRow.NroOTS <> 0 Then
                    Param(1).Valor = DataRow.CodTipMan
                    Param(2).Valor = DataRow.CodTipTrb
                    ' Only the key properties set by the current Ordem (and by the roll-up) hold
                    ' codes. The others keep whatever value a new NroOTS starts with, and are
                    ' written as such.
                    Param(3).Valor = DataRow.CodObjeto
                    Param(4).Valor = DataRow.CodSistem
                    Param(5).Valor = DataRow.CodCenCst
                    Param(6).Valor = DataRow.CodCliNte
                    Param(7).Valor = DataRow.CodForNcd
                    Param(8).Valor = DataRow.CodFunCnr
                    Param(9).Valor = DataRow.CodTipObj
                    Param(10).Valor = DataRow.CodOrgao
                    Param(11).Valor = DataRow.CodSintom
                    Param(12).Valor = DataRow.CodCausa
                    Param(13).Valor = DataRow.NroOTS
                    Funções.BDInserir("RelCalibra", Param)
                End If
            Next
        ElseIf Propriedades.MotorBD = "SQL" Then
            ' SQL path: rows are staged in an in-memory DataTable and sent in one bulk copy
            ' instead of one insert per row.
            Dim Tabela As New DataTable
            Dim sqlBulk As New SqlBulkCopy(Propriedades.Conexão)

            With sqlBulk
                ' The mappings pair columns by name, so the DataTable's column order does not have
                ' to match RelCalibra's. Every name here must exist both in Tabela and in the
                ' destination table, otherwise WriteToServer fails.
                .ColumnMappings.Add("UltRegTrb", "UltRegTrb")
                .ColumnMappings.Add("CodTipMan", "CodTipMan")
                .ColumnMappings.Add("CodTipTrb", "CodTipTrb")
                .ColumnMappings.Add("CodObjeto", "CodObjeto")
                .ColumnMappings.Add("CodSistem", "CodSistem")
                .ColumnMappings.Add("CodCenCst", "CodCenCst")
                .ColumnMappings.Add("CodCliNte", "CodCliNte")
                .ColumnMappings.Add("CodForNcd", "CodForNcd")
                .ColumnMappings.Add("CodFunCnr", "CodFunCnr")
                .ColumnMappings.Add("CodTipObj", "CodTipObj")
                .ColumnMappings.Add("CodOrgao_", "CodOrgao_")
                .ColumnMappings.Add("CodSintom", "CodSintom")
                .ColumnMappings.Add("CodCausa_", "CodCausa_")
                .ColumnMappings.Add("NroOrdClb", "NroOrdClb")
            End With

            With Tabela
                ' The column types mirror the JET parameters: Double for the batch code and the
                ' count, String for every code.
                .Columns.Add(New DataColumn("UltRegTrb", GetType(Double)))
                .Columns.Add(New DataColumn("CodTipMan", GetType(String)))
                .Columns.Add(New DataColumn("CodTipTrb", GetType(String)))
                .Columns.Add(New DataColumn("CodObjeto", GetType(String)))
                .Columns.Add(New DataColumn("CodSistem", GetType(String)))
                .Columns.Add(New DataColumn("CodCenCst", GetType(String)))
                .Columns.Add(New DataColumn("CodCliNte", GetType(String)))
                .Columns.Add(New DataColumn("CodForNcd", GetType(String)))
                .Columns.Add(New DataColumn("CodFunCnr", GetType(String)))
                .Columns.Add(New DataColumn("CodTipObj", GetType(String)))
                .Columns.Add(New DataColumn("CodOrgao_", GetType(String)))
                .Columns.Add(New DataColumn("CodSintom", GetType(String)))
                .Columns.Add(New DataColumn("CodCausa_", GetType(String)))
                .Columns.Add(New DataColumn("NroOrdClb", GetType(Double)))

                For Each DataRow As NroOTS In Totais
                    If DataRow.NroOTS <> 0 Then
                        Dim Rw As System.Data.DataRow = Tabela.NewRow
                        Rw("UltRegTrb") = CodIntRelOT
                        Rw("CodTipMan") = DataRow.CodTipMan
                        Rw("CodTipTrb") = DataRow.CodTipTrb
                        Rw("CodObjeto") = DataRow.CodObjeto
                        Rw("CodSistem") = DataRow.CodSistem
                        Rw("CodCenCst") = DataRow.CodCenCst
                        Rw("CodCliNte") = DataRow.CodCliNte
                        Rw("CodForNcd") = DataRow.CodForNcd
                        Rw("CodFunCnr") = DataRow.CodFunCnr
                        Rw("CodTipObj") = DataRow.CodTipObj
                        Rw("CodOrgao_") = DataRow.CodOrgao
                        Rw("CodSintom") = DataRow.CodSintom
                        Rw("CodCausa_") = DataRow.CodCausa
                        Rw("NroOrdClb") = DataRow.NroOTS
                        Tabela.Rows.Add(Rw)
                    End If
                Next

                ' A failed bulk copy is reported in a message box and the method goes on, so in
                ' that case none of the staged rows reach RelCalibra. Close runs in every case and
                ' releases the bulk-copy object.
                Try
                    sqlBulk.DestinationTableName = "RelCalibra"
                    sqlBulk.WriteToServer(Tabela)
                Catch exc As Exception
                    MsgBox(exc.Message, MsgBoxStyle.Exclamation)
                Finally
                    sqlBulk.Close()
                End Try
            End With
        End If

        ' The lists are emptied before the method returns; the report data now lives only in
        ' RelCalibra under CodIntRelOT.
        Lista.Clear()
        Totais.Clear()

    End Sub

#End Region

End Class
