' Builds a per-key cost summary from Cadap and stores it in RelCadap under a fresh key.
' CarregarCustos runs in one pass: it builds a filtered, grouped SQL query, folds the result rows
' into NroCustos entries, can roll those entries up through a second lookup, and then writes them
' with either parameterised inserts or a bulk copy. It reads form state shared with the rest of
' RelTrabalhos: the filter controls, the logged-in user's entity and system assignments, the
' currency settings and the database engine. CodIntRelCustos links successive calls, because each
' call deletes the rows the previous call inserted under that key before taking a new one.
' FiltroRel is rebuilt alongside the WHERE clause as a readable, line-per-filter description of
' the active filters.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.Strings
Imports WinCtrl
Imports MwwFunctions
Imports System.Linq
Imports ObsaRen
Imports Microsoft.VisualBasic

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ordem names the grouping column and must be one of the nine values tested below. The same
    ''' value picks the SELECT/GROUP BY text, the NroCustos field used as the in-memory key, and
    ''' whether a rollup applies. The result is written to RelCadap rather than returned, and every
    ''' inserted row carries the new CodIntRelCustos in UltRegTrb.
    ''' </summary>
    Public Sub CarregarCustos(ByVal Ordem As String)
        Dim DSCustos As DataSet
        Dim Row As DataRow
        Dim Objecto As NroCustos
        Dim Select1 As String = String.Empty
        Dim Where As String = String.Empty
        Dim GroupBy As String = String.Empty
        Dim CodSistem As String = String.Empty
        Dim ListaCustos As New List(Of NroCustos)
        Dim ListaCustosOut As New List(Of NroCustos)

        ' A value of -1 skips the delete. Any other value is the key of the rows a previous call
        ' wrote, and they are removed before a new key is taken.
        If CodIntRelCustos <> -1 Then
            BDDelete("DELETE FROM RelCadap WHERE UltRegTrb = " & CodIntRelCustos)
        End If

        ' FiltroRel is reset here and then grows in step with Where, so the text shown and the
        ' filter applied stay in line.
        FiltroRel = ""
        CodIntRelCustos = CalcularCódigoRelCustos()

        ' Where always opens with the date range. Every later clause starts with "AND " and ends
        ' with a space, so the blocks below can be appended in any combination without fixing up
        ' separators. The end date goes through DiaCompleto before FData.
        Where = "WHERE (Cadap.DatAptReg >= " & FData(DataInicio.DateValue) & " AND Cadap.DatAptReg <= " & FData(DiaCompleto(DataFim.DateValue)) & ") "
        ' The first line of FiltroRel holds the date range. Each filter below adds its own line
        ' through Environment.NewLine.
        FiltroRel = LoadString("F0023") & " " & DataInicio.DateValue & " " & LoadString("F0025") & " " & DataFim.DateValue


        If CBListaObjectos.Checked Then
            ' When CondiçãoObjecto is set, everything from its first "FROM" onward is reused as a
            ' subquery behind SELECT Objectos.CodObjeto. The string must therefore contain "FROM",
            ' or IndexOf gives -1 and Substring throws. The CondObjecto() branch also keeps rows
            ' with no object code.
            If CondiçãoObjecto <> "" Then
                Where &= "AND Cadap.CodObjeto IN (SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") "
                FiltroRel &= Environment.NewLine & FObjecto
            ElseIf CondObjecto() <> "" Then
                Where &= "AND (Cadap.CodObjeto IN (" & CondObjecto() & ") OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') "
            End If
        End If

        ' A code filter matches either the exact code or the LIKE pattern built from code & "."
        ' through ToChildTree. The same two-part test is used for cost centre, account and
        ' specialty below.
        If Not String.IsNullOrEmpty(CodSistema.Tag) Then
            Where &= "AND (Cadap.CodSistem = '" & FixString(CodSistema.Tag) & "' OR Cadap.CodSistem LIKE '" & (FixString(CodSistema.Tag & ".")).ToChildTree & "') "
            FiltroRel &= Environment.NewLine & LoadString("F0626") & " " & CodSistema.Text
        End If

        If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
            ' CenCusto.Tag selects which entity the CodCenCusto value means. "CenCusto" pairs it
            ' with FlgTipEnt 'I' and the cost-centre column. "Cliente" pairs it with FlgTipEnt 'E'
            ' and an exact client match. Any other tag adds no filter.
            If CenCusto.Tag = "CenCusto" Then
                Where &= "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & FixString(CodCenCusto.Tag) & "' OR Cadap.CodCenCst LIKE '" & (FixString(CodCenCusto.Tag & ".")).ToChildTree & "') "
                FiltroRel &= Environment.NewLine & LoadString("F0062") & " " & CodCenCusto.Text
            ElseIf CenCusto.Tag = "Cliente" Then
                Where &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & FixString(CodCenCusto.Tag) & "' "
                FiltroRel &= Environment.NewLine & LoadString("F0063") & " " & CodCenCusto.Text
            End If
        End If

        If Not String.IsNullOrEmpty(CodRubrica.Tag) Then
            Where &= "AND (Cadap.CodConta_ = '" & FixString(CodRubrica.Tag) & "' OR Cadap.CodConta_ LIKE '" & (FixString(CodRubrica.Tag & ".")).ToChildTree & "') "
            FiltroRel &= Environment.NewLine & LoadString("F0064") & " " & CodRubrica.Text
        End If

        If Not String.IsNullOrEmpty(CodTipoTrabalho.Tag) Then
            ' "TipoManut" filters through the TipTrabalho join on CodTipMan, and "TipoTrab"
            ' filters Calibra.CodTipTrb directly. Both use an exact match, with no child pattern.
            If TipoTrabalho.Tag = "TipoManut" Then
                Where &= "AND TipTrabalho.CodTipMan = '" & FixString(CodTipoTrabalho.Tag) & "' "
                FiltroRel &= Environment.NewLine & LoadString("F1091") & " " & CodTipoTrabalho.Text
            ElseIf TipoTrabalho.Tag = "TipoTrab" Then
                Where &= "AND Calibra.CodTipTrb = '" & FixString(CodTipoTrabalho.Tag) & "' "
                FiltroRel &= Environment.NewLine & LoadString("F0640") & " " & CodTipoTrabalho.Text
            End If
        End If

        ' A specialty filter also forces CodTipReg = 'H'. Only CustoMab can then be non-zero for
        ' the grouped keys.
        If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then
            Where &= "AND Cadap.CodTipReg = 'H' AND (Calibra.CodEspCld = '" & FixString(CodEspecialidade.Tag) & "' OR Calibra.CodEspCld LIKE '" & (FixString(CodEspecialidade.Tag & ".")).ToChildTree & "') "
            FiltroRel &= Environment.NewLine & LoadString("F0654") & " " & CodEspecialidade.Text
        End If

        ' The object type filter depends on the Objectos LEFT JOIN added in the FROM clause at the
        ' end.
        If Not String.IsNullOrEmpty(CodTipoObjecto.Tag) Then
            Where &= "AND Objectos.CodTipObj = '" & FixString(CodTipoObjecto.Tag) & "' "
            FiltroRel &= Environment.NewLine & LoadString("F0627") & " " & CodTipoObjecto.Text
        End If

        ' Each Ordem case groups by its key plus CodTipReg. A single key can therefore return up
        ' to four rows (H, M, O, U), which the loop below merges. Rows with a null or empty key
        ' are excluded in SQL.
        If Ordem = "CodTipTrb" Then
            Select1 = "SELECT Calibra.CodTipTrb, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND NOT Calibra.CodTipTrb IS NULL AND Calibra.CodTipTrb <> '' "
            GroupBy = "GROUP BY Calibra.CodTipTrb, Cadap.CodTipReg ORDER BY Calibra.CodTipTrb, Cadap.CodTipReg"
        ElseIf Ordem = "CodOrdClb" Then
            Select1 = "SELECT Cadap.CodOrdClb, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND NOT Cadap.CodOrdClb IS NULL AND Cadap.CodOrdClb <> '' "
            GroupBy = "GROUP BY Cadap.CodOrdClb, Cadap.CodTipReg ORDER BY Cadap.CodOrdClb, Cadap.CodTipReg"
        ElseIf Ordem = "CodObjeto" Then
            Select1 = "SELECT Cadap.CodObjeto, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND NOT Cadap.CodObjeto IS NULL AND Cadap.CodObjeto <> '' "
            GroupBy = "GROUP BY Cadap.CodObjeto, Cadap.CodTipReg ORDER BY Cadap.CodObjeto, Cadap.CodTipReg"
        ElseIf Ordem = "CodSistem" Then
            Select1 = "SELECT Cadap.CodSistem, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND NOT Cadap.CodSistem IS NULL AND Cadap.CodSistem <> '' "
            GroupBy = "GROUP BY Cadap.CodSistem, Cadap.CodTipReg ORDER BY Cadap.CodSistem, Cadap.CodTipReg"
        ElseIf Ordem = "CodCenCst" Then
            ' Grouping by cost centre or by client also forces the matching FlgTipEnt, so internal
            ' and external entries are never mixed in one listing.
            Select1 = "SELECT Cadap.CodCenCst, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND Cadap.FlgTipEnt = 'I' AND NOT Cadap.CodCenCst IS NULL AND Cadap.CodCenCst <> '' "
            GroupBy = "GROUP BY Cadap.CodCenCst, Cadap.CodTipReg ORDER BY Cadap.CodCenCst, Cadap.CodTipReg"
        ElseIf Ordem = "CodCenCst/CodTipTrb" Then
            ' A composite key of cost centre and work type. The SQL keeps rows whose CodTipTrb is
            ' null, but the loop below drops them because it requires both parts to be present.
            Select1 = "SELECT Cadap.CodCenCst, Calibra.CodTipTrb, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND Cadap.FlgTipEnt = 'I' AND NOT Cadap.CodCenCst IS NULL AND Cadap.CodCenCst <> '' "
            GroupBy = "GROUP BY Cadap.CodCenCst, Calibra.CodTipTrb, Cadap.CodTipReg ORDER BY Cadap.CodCenCst, Calibra.CodTipTrb, Cadap.CodTipReg"
        ElseIf Ordem = "CodCliNte" Then
            Select1 = "SELECT Cadap.CodCliNte, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND Cadap.FlgTipEnt = 'E' AND NOT Cadap.CodCliNte IS NULL AND Cadap.CodCliNte <> '' "
            GroupBy = "GROUP BY Cadap.CodCliNte, Cadap.CodTipReg ORDER BY Cadap.CodCliNte, Cadap.CodTipReg"
        ElseIf Ordem = "CodConta_" Then
            Select1 = "SELECT Cadap.CodConta_, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND NOT Cadap.CodConta_ IS NULL AND Cadap.CodConta_ <> '' "
            GroupBy = "GROUP BY Cadap.CodConta_, Cadap.CodTipReg ORDER BY Cadap.CodConta_, Cadap.CodTipReg"
        ElseIf Ordem = "CodCausa_" Then
            Select1 = "SELECT Calibra.CodCausa_, Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc "
            Where &= "AND NOT Calibra.CodCausa_ IS NULL AND Calibra.CodCausa_ <> '' "
            GroupBy = "GROUP BY Calibra.CodCausa_, Cadap.CodTipReg ORDER BY Calibra.CodCausa_, Cadap.CodTipReg"
        End If

        ' An explicit login entity takes precedence. Otherwise, a user with assigned entities
        ' (NroEntidades <> 0) is limited to them by TipoEntidade: 'I' means cost centres, 'E'
        ' means clients, and 'A' means either. Any other TipoEntidade value adds nothing.
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            Where &= "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & FixString(LoginEntidade.CodeText) & "' OR Cadap.CodCenCSt LIKE '" & (FixString(LoginEntidade.CodeText & ".")).ToChildTree & "') "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            Where &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & FixString(LoginEntidade.CodeText) & "' "
        ElseIf Utilizador.NroEntidades <> 0 Then
            ' The subqueries read the user's assignments from CencustoFunc and ClienteFunc, keyed
            ' by CodFunCnr.
            If Utilizador.TipoEntidade = "I" Then
                Where &= "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "E" Then
                Where &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "A" Then
                Where &= "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') OR " & _
                    "Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "')) "
            End If
        End If

        ' A user with assigned systems sees those systems plus any entry with no system code.
        If Utilizador.NroSistemas <> 0 Then
            Where &= "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
        End If

        ' The FROM clause is placed after the accumulated Where, so the final text reads SELECT …
        ' FROM … WHERE … AND … GROUP BY. The fixed conditions come last. Rows with no matching
        ' Calibra row have a null StaOrdClb, so they fail the status test despite the LEFT JOIN.
        Select1 &= "FROM (((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
            Where & _
            "AND Cadap.CodTipReg IN ('H', 'M', 'O', 'U') " & _
            "AND Calibra.StaOrdClb IN ('TM', 'HI') " & _
            GroupBy

        ' One query returns every grouped total. The rest of the method works only on the
        ' in-memory lists.
        DSCustos = BDSelect(Select1)

        Try
            ' A DataSet with no tables leaves ListaCustos empty. The method then still continues
            ' and clears or writes nothing.
            If DSCustos.Tables.Count <> 0 Then
                Try
                    ' Rows arrive ordered by key and then by CodTipReg. Example: key "A" with rows
                    ' H 10, M 5, O 2 and U 3 gives one entry with CustoMab 10, CustoArt 5,
                    ' CustoSrv 5 and CustoTot 20.
                    For Each Row In DSCustos.Tables(0).Rows
                        Objecto = Nothing

                        ' Each case looks up an existing entry by the field that matches Ordem, or
                        ' creates one with only that field set. Objecto stays Nothing when the key
                        ' is null or empty, and that row is then ignored.
                        If Ordem = "CodTipTrb" Then
                            If Not Row.IsNull("CodTipTrb") AndAlso Row("CodTipTrb") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodTipTrb = Row("CodTipTrb"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodTipTrb = Row("CodTipTrb")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodOrdClb" Then
                            If Not Row.IsNull("CodOrdClb") AndAlso Row("CodOrdClb") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodOrdClb = Row("CodOrdClb"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodOrdClb = Row("CodOrdClb")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodObjeto" Then
                            If Not Row.IsNull("CodObjeto") AndAlso Row("CodObjeto") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodObjeto = Row("CodObjeto"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodObjeto = Row("CodObjeto")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodSistem" Then
                            If Not Row.IsNull("CodSistem") AndAlso Row("CodSistem") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodSistem = Row("CodSistem"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodSistem = Row("CodSistem")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCenCst" Then
                            If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodCenCst = Row("CodCenCst"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodCenCst = Row("CodCenCst")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCenCst/CodTipTrb" Then
                            ' Both parts must match for the lookup. The same cost centre paired
                            ' with two work types yields two separate entries.
                            If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" AndAlso Not Row.IsNull("CodTipTrb") AndAlso Row("CodTipTrb") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodCenCst = Row("CodCenCst") AndAlso X.CodTipTrb = Row("CodTipTrb"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodCenCst = Row("CodCenCst"), .CodTipTrb = Row("CodTipTrb")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCliNte" Then
                            If Not Row.IsNull("CodCliNte") AndAlso Row("CodCliNte") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodCliente = Row("CodCliNte"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodCliente = Row("CodCliNte")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodConta_" Then
                            If Not Row.IsNull("CodConta_") AndAlso Row("CodConta_") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodRubrica = Row("CodConta_"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodRubrica = Row("CodConta_")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        ElseIf Ordem = "CodCausa_" Then
                            If Not Row.IsNull("CodCausa_") AndAlso Row("CodCausa_") <> "" Then
                                Objecto = ListaCustos.FirstOrDefault(Function(X) X.CodCausa = Row("CodCausa_"))
                                If Objecto Is Nothing Then
                                    Objecto = New NroCustos With {.CodCausa = Row("CodCausa_")}
                                    ListaCustos.Add(Objecto)
                                End If
                            End If
                        End If

                        ' CodTipReg chooses the bucket: 'H' goes to CustoMab, 'M' to CustoArt, and
                        ' 'O' or 'U' both go to CustoSrv. The comparison is upper-cased, and a
                        ' null total adds 0.
                        If Objecto IsNot Nothing Then
                            If Not Row.IsNull("CodTipReg") AndAlso Row("CodTipReg").ToString.ToUpper = "H" Then
                                ' When MoedaLocal is set and differs from MoedaGlobal, the
                                ' TotalLoc sum is used. Otherwise the Total sum is used. The same
                                ' choice is repeated for every bucket, so one entry never mixes
                                ' the two columns.
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    Objecto.CustoMab += CDbl(If(Not Row.IsNull("TotalLoc"), Row("TotalLoc"), 0))
                                Else
                                    Objecto.CustoMab += CDbl(If(Not Row.IsNull("Total"), Row("Total"), 0))
                                End If
                            ElseIf Not Row.IsNull("CodTipReg") AndAlso Row("CodTipReg").ToString.ToUpper = "M" Then
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    Objecto.CustoArt += CDbl(If(Not Row.IsNull("TotalLoc"), Row("TotalLoc"), 0))
                                Else
                                    Objecto.CustoArt += CDbl(If(Not Row.IsNull("Total"), Row("Total"), 0))
                                End If
                            ElseIf Not Row.IsNull("CodTipReg") AndAlso (Row("CodTipReg").ToString.ToUpper = "O" Or Row("CodTipReg").ToString.ToUpper = "U") Then
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    Objecto.CustoSrv += CDbl(If(Not Row.IsNull("TotalLoc"), Row("TotalLoc"), 0))
                                Else
                                    Objecto.CustoSrv += CDbl(If(Not Row.IsNull("Total"), Row("Total"), 0))
                                End If
                            End If
                            ' CustoTot is recomputed from the three buckets after every row. It
                            ' therefore always equals their sum and never needs a separate
                            ' accumulation.
                            Objecto.CustoTot = Objecto.CustoMab + Objecto.CustoArt + Objecto.CustoSrv
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DSCustos.Clear()
        Finally
            ' Dispose runs in Finally, so the DataSet is released even if Clear throws.
            If Not DSCustos Is Nothing Then DSCustos.Dispose()
        End Try

        'Por Sistema em Ordem Alfabética
        If Ordem = "CodSistem" And CBNVSistemas.SelectedIndex <> 0 Then
            ' Rollup applies only for these three Ordem values, and only when the matching combo
            ' is not on index 0. CarregarSistemas is called first, before the per-code lookups.
            CarregarSistemas()

            ' Sorting by the source code means merged entries are created in ListaCustosOut in
            ' alphabetical order of their first contributing code.
            For Each O In From X In ListaCustos.ToList Order By X.CodSistem
                ' CarregarSistema maps each source system code to the code chosen for the level
                ' named by CBNVSistemas.Text. An empty result drops that entry's costs from the
                ' output entirely.
                CodSistem = CarregarSistema(O.CodSistem, CBNVSistemas.Text)

                If Not String.IsNullOrEmpty(CodSistem) Then
                    Dim X = New NroCustos
                    X = ListaCustosOut.FirstOrDefault(Function(Y) Y.CodSistem = CodSistem)

                    If X Is Nothing Then
                        X = New NroCustos With {
                            .CodSistem = CodSistem
                        }
                        ListaCustosOut.Add(X)
                    End If

                    ' Entries mapping to the same code are summed field by field. Example: two
                    ' entries with CustoTot 20 and 7 that map to one code give 27. Adding CustoTot
                    ' directly matches the sum of the merged buckets.
                    X.CustoMab += O.CustoMab
                    X.CustoArt += O.CustoArt
                    X.CustoSrv += O.CustoSrv
                    X.CustoTot += O.CustoTot
                End If
            Next
            'Por Centro de Custo em Ordem Alfabética
        ElseIf Ordem = "CodCenCst" And CBNVCenCusto.SelectedIndex <> 0 Then
            ' The same rollup is applied to cost centres. CodSistem here holds the mapped
            ' cost-centre code returned by CarregarCentroCusto.
            CarregarCentrosCusto()

            For Each O In From X In ListaCustos.ToList Order By X.CodCenCst
                CodSistem = CarregarCentroCusto(O.CodCenCst, CBNVCenCusto.Text)

                If Not String.IsNullOrEmpty(CodSistem) Then
                    Dim X = New NroCustos
                    X = ListaCustosOut.FirstOrDefault(Function(Y) Y.CodCenCst = CodSistem)

                    If X Is Nothing Then
                        X = New NroCustos With {
                                .CodCenCst = CodSistem
                            }
                        ListaCustosOut.Add(X)
                    End If

                    X.CustoMab += O.CustoMab
                    X.CustoArt += O.CustoArt
                    X.CustoSrv += O.CustoSrv
                    X.CustoTot += O.CustoTot
                End If
            Next
            'Por Rubrica (Conta) em Ordem Alfabética
        ElseIf Ordem = "CodConta_" And CBNVRubricas.SelectedIndex <> 0 Then
            ' The same rollup is applied to accounts. The mapped code from CarregarRubrica is
            ' stored in CodRubrica.
            CarregarRubricas()

            For Each O In From X In ListaCustos.ToList Order By X.CodRubrica
                CodSistem = CarregarRubrica(O.CodRubrica, CBNVRubricas.Text)

                If Not String.IsNullOrEmpty(CodSistem) Then
                    Dim X = New NroCustos
                    X = ListaCustosOut.FirstOrDefault(Function(Y) Y.CodRubrica = CodSistem)

                    If X Is Nothing Then
                        X = New NroCustos With {
                                .CodRubrica = CodSistem
                            }
                        ListaCustosOut.Add(X)
                    End If

                    X.CustoMab += O.CustoMab
                    X.CustoArt += O.CustoArt
                    X.CustoSrv += O.CustoSrv
                    X.CustoTot += O.CustoTot
                End If
            Next
        Else
            ' With no rollup, the entries pass through unchanged. ListaCustosOut then holds the
            ' same NroCustos objects as ListaCustos.
            ListaCustosOut.AddRange(ListaCustos)
        End If

        ' Only "JET" and "SQL" are handled. Any other MotorBD value writes nothing, although the
        ' earlier delete and the new key have already happened.
        If Propriedades.MotorBD = "JET" Then
            ' Param(12) declares 13 slots, indexes 0 to 12. Slot 0 carries the run key, is set
            ' once and is shared by every insert. Slots 1 to 12 are refilled for each entry before
            ' BDInserir reads them.
            Dim Param(12) As Functions.Param
            Param(0).Campo = "UltRegTrb"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = CodIntRelCustos
            Param(1).Campo = "CodTipTrb"
            Param(1).Tipo = DbType.String
            Param(2).Campo = "CodOrdClb"
            Param(2).Tipo = DbType.String
            Param(3).Campo = "CodObjeto"
            Param(3).Tipo = DbType.String
            Param(4).Campo = "CodSistem"
            Param(4).Tipo = DbType.String
            Param(5).Campo = "CodCenCst"
            Param(5).Tipo = DbType.String
            Param(6).Campo = "CodCliNte"
            Param(6).Tipo = DbType.String
            Param(7).Campo = "CodConta_"
            Param(7).Tipo = DbType.String
            Param(8).Campo = "CodCausa_"
            Param(8).Tipo = DbType.String
            Param(9).Campo = "ValAptMab"
            Param(9).Tipo = DbType.Double
            Param(10).Campo = "ValAptArt"
            Param(10).Tipo = DbType.Double
            Param(11).Campo = "ValAptSrv"
            Param(11).Tipo = DbType.Double
            Param(12).Campo = "ValAptTot"
            Param(12).Tipo = DbType.Double

            For Each Obj In ListaCustosOut
                ' Entries whose CustoTot is exactly 0 are not stored. This includes keys whose
                ' rows all held null totals.
                If Obj.CustoTot <> 0 Then
                    Param(1).Valor = Obj.CodTipTrb
                    Param(2).Valor = Obj.CodOrdClb
                    Param(3).Valor = Obj.CodObjeto
                    Param(4).Valor = Obj.CodSistem
                    Param(5).Valor = Obj.CodCenCst
                    Param(6).Valor = Obj.CodCliente
                    Param(7).Valor = Obj.CodRubrica
                    Param(8).Valor = Obj.CodCausa
                    Param(9).Valor = Obj.CustoMab
                    Param(10).Valor = Obj.CustoArt
                    Param(11).Valor = Obj.CustoSrv
                    Param(12).Valor = Obj.CustoTot
                    ' One insert per entry into RelCadap. Fields that are not part of the chosen
                    ' key carry whatever NroCustos holds by default.
                    BDInserir("RelCadap", Param)
                End If
            Next
        ElseIf Propriedades.MotorBD = "SQL" Then
            Dim dt As New DataTable
            ' In the SQL Server path, the rows are staged in a DataTable and sent in one
            ' SqlBulkCopy call instead of one insert per entry.
            Dim cn As New SqlClient.SqlBulkCopy(Propriedades.Conexão)

            With cn
                ' The mappings are by name, and source and destination names are identical. Each
                ' name must exist both as a dt column and as a RelCadap column.
                .ColumnMappings.Add("UltRegTrb", "UltRegTrb")
                .ColumnMappings.Add("CodTipTrb", "CodTipTrb")
                .ColumnMappings.Add("CodOrdClb", "CodOrdClb")
                .ColumnMappings.Add("CodObjeto", "CodObjeto")
                .ColumnMappings.Add("CodSistem", "CodSistem")
                .ColumnMappings.Add("CodCenCst", "CodCenCst")
                .ColumnMappings.Add("CodCliNte", "CodCliNte")
                .ColumnMappings.Add("CodConta_", "CodConta_")
                .ColumnMappings.Add("CodCausa_", "CodCausa_")
                .ColumnMappings.Add("ValAptMab", "ValAptMab")
                .ColumnMappings.Add("ValAptArt", "ValAptArt")
                .ColumnMappings.Add("ValAptSrv", "ValAptSrv")
                .ColumnMappings.Add("ValAptTot", "ValAptTot")
            End With

            With dt
                ' The column names and types mirror the JET parameter list. UltRegTrb and the four
                ' cost values are Double, and the codes are String.
                .Columns.Add(New DataColumn("UltRegTrb", GetType(Double)))
                .Columns.Add(New DataColumn("CodTipTrb", GetType(String)))
                .Columns.Add(New DataColumn("CodOrdClb", GetType(String)))
                .Columns.Add(New DataColumn("CodObjeto", GetType(String)))
                .Columns.Add(New DataColumn("CodSistem", GetType(String)))
                .Columns.Add(New DataColumn("CodCenCst", GetType(String)))
                .Columns.Add(New DataColumn("CodCliNte", GetType(String)))
                .Columns.Add(New DataColumn("CodConta_", GetType(String)))
                .Columns.Add(New DataColumn("CodCausa_", GetType(String)))
                .Columns.Add(New DataColumn("ValAptMab", GetType(Double)))
                .Columns.Add(New DataColumn("ValAptArt", GetType(Double)))
                .Columns.Add(New DataColumn("ValAptSrv", GetType(Double)))
                .Columns.Add(New DataColumn("ValAptTot", GetType(Double)))
            End With

            For Each Obj In ListaCustosOut
                ' The same zero-total rule as the JET path applies, so both engines store the same
                ' set of entries.
                If Obj.CustoTot <> 0 Then
                    Dim TmpRow As DataRow = dt.NewRow()

                    TmpRow("UltRegTrb") = CodIntRelCustos
                    TmpRow("CodTipTrb") = Obj.CodTipTrb
                    TmpRow("CodOrdClb") = Obj.CodOrdClb
                    TmpRow("CodObjeto") = Obj.CodObjeto
                    TmpRow("CodSistem") = Obj.CodSistem
                    TmpRow("CodCenCst") = Obj.CodCenCst
                    TmpRow("CodCliNte") = Obj.CodCliente
                    TmpRow("CodConta_") = Obj.CodRubrica
                    TmpRow("CodCausa_") = Obj.CodCausa
                    TmpRow("ValAptMab") = Obj.CustoMab
                    TmpRow("ValAptArt") = Obj.CustoArt
                    TmpRow("ValAptSrv") = Obj.CustoSrv
                    TmpRow("ValAptTot") = Obj.CustoTot
                    dt.Rows.Add(TmpRow)
                End If
            Next

            ' An exception during the write is shown to the user. In that case the rows
            ' under this key may be missing from RelCadap.
            Try
                ' The destination is set just before the write, inside the Try, so a failure here
                ' is reported the same way as a failure during the write.
                cn.DestinationTableName = "RelCadap"
                cn.WriteToServer(dt)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Finally
                ' The bulk copy is closed in Finally, whether the write succeeds or fails.
                cn.Close()
            End Try
        End If

        ' Both lists are cleared once the rows are stored. Nothing from this call is kept in
        ' memory apart from CodIntRelCustos and FiltroRel.
        ListaCustos.Clear()
        ListaCustosOut.Clear()
    End Sub
End Class
