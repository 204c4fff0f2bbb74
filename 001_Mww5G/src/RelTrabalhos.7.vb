' Builds a report of planned versus recorded labour hours for a date range, grouped by a key the
' caller picks, and stores it in RelCadapHH under a new run key. CarregarHoras builds two WHERE
' clauses side by side, one for planned rows and one for recorded rows. Each clause gathers the
' user's filters, conditions for the chosen grouping and per-user access limits. Up to two grouped
' queries then run, and their sums merge into one NroHoras entry per key. System or cost-centre
' keys can be rolled up to a chosen tree level, and the rows are written by parameter inserts on
' JET or by SqlBulkCopy on SQL.
Imports System.Data.SqlClient
Imports GalteTra
Imports ObsaRen
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RelTrabalhos
    Inherits Form

#Region "Methods"

    ''' <summary>
    ''' Ordem must exactly match one of the eleven grouping strings tested below, the two composites
    ''' included. It decides the select list, the GROUP BY/ORDER BY text, the non-empty key
    ''' condition and which NroHoras property identifies an entry. CodIntRelHoras and FiltroRel are
    ''' form-level state that this method replaces on each run.
    ''' </summary>
    Public Sub CarregarHoras(ByVal Ordem As String)

        Dim NomNode As String = String.Empty
        Dim Comando As String = String.Empty
        ' CondHorPln and CondHorRel each start with "WHERE (...) ". Every fragment added later
        ' starts with AND and ends with a space, so filter blocks can be appended in any order and
        ' the queries can add further AND terms after them.
        Dim CondHorPln As String = String.Empty
        Dim CondHorRel As String = String.Empty
        ' The GROUP BY strings also hold the ORDER BY. They stay empty for Ordem values that set
        ' no clause. CodFunCnr and the two composites set only the recorded one, because the
        ' planned query is skipped for those keys.
        Dim GrpHorPln As String = String.Empty
        Dim GrpHorRel As String = String.Empty
        ' Itens gets one entry per distinct key from both queries, so planned and recorded sums
        ' for the same key end up in one object. ItensFinais is what gets written: either the same
        ' entries or their rollup to a tree level.
        Dim Itens As New List(Of NroHoras)
        Dim ItensFinais As New List(Of NroHoras)
        Dim HorasPrev As NroHoras
        Dim HorasReal As NroHoras

        ' The previous run's rows are deleted using the old key before a new key is taken;
        ' reversing these steps would leave the old rows orphaned. A value of -1 means this form
        ' has not yet written a run.
        If CodIntRelHoras <> -1 Then
            BDDelete("DELETE FROM RelCadapHH WHERE UltRegTrb = " & CodIntRelHoras)
        End If

        FiltroRel = String.Empty
        ' Every row inserted at the end carries this key in UltRegTrb, which separates this run's
        ' rows from others in RelCadapHH.
        CodIntRelHoras = CalcularCódigoRelHoras()
        ' Planned hours come from orders with StaOrdClb TM or HI whose DatFimClb falls within the
        ' selected dates, with both bounds inclusive. The end date first passes through
        ' DiaCompleto.
        CondHorPln = "WHERE ((Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'HI') AND (Calibra.DatFimClb >= " & FData(DataInicio.DateValue) & " AND Calibra.DatFimClb <= " & FData(DiaCompleto(DataFim.DateValue)) & ")) "
        ' Recorded hours are filtered by the record date Cadap.DatAptReg rather than the order end
        ' date. The TM/HI order status test for this side is added in the recorded query itself.
        CondHorRel = "WHERE (Cadap.DatAptReg >= " & FData(DataInicio.DateValue) & " AND Cadap.DatAptReg <= " & FData(DiaCompleto(DataFim.DateValue)) & ") "

        ' FiltroRel is the readable description of the active filters. Each filter below that adds
        ' text starts a new line with a label from LoadString followed by the control's display
        ' Text.
        FiltroRel = LoadString("F0023") & " " & DataInicio.DateValue & " " & LoadString("F0025") & " " & DataFim.DateValue

#Region "Filtros"

        If CBListaObjectos.Checked = True Then

#Region "Filtro Objectos"

            ' CondiçãoObjecto must contain "FROM". Everything from its first "FROM" onward is
            ' reused as a subquery that selects Objectos.CodObjeto. Without "FROM", IndexOf gives
            ' -1 and Substring throws ArgumentOutOfRangeException.
            If Not CondiçãoObjecto = String.Empty Then

                CondHorPln += "AND Calibra.CodObjeto IN " & "(" & "SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") "
                CondHorRel += "AND Cadap.CodObjeto IN " & "(" & "SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") "
                FiltroRel += Environment.NewLine & FObjecto

            ElseIf CondObjecto() <> String.Empty Then

                ' Fallback when no object query exists. Keys in the CondObjecto() list pass, and
                ' so do rows with a null or empty CodObjeto. CondObjecto() is evaluated again for
                ' each use, and this branch adds nothing to FiltroRel.
                CondHorPln += "AND (Calibra.CodObjeto" & " IN " & "(" & CondObjecto() & ")" & " OR Calibra.CodObjeto IS NULL OR Calibra.CodObjeto = '') "
                CondHorRel += "AND (Cadap.CodObjeto" & " IN " & "(" & CondObjecto() & ")" & " OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') "

            End If

#End Region

        End If

        ' The Tag holds the selected code and the Text holds what the user sees. A row matches on
        ' the exact code, or on the LIKE pattern that ToChildTree builds from the code plus a dot.
        ' Both sides escape the code with FixString.
        If Not String.IsNullOrEmpty(CodSistema.Tag) Then
            CondHorPln += "AND (Calibra.CodSistem" & " = " & "'" & FixString(CodSistema.Tag) & "'" & " OR " & "Calibra.CodSistem LIKE " & "'" & (FixString(CodSistema.Tag & ".")).ToChildTree & "'" & ") "
            CondHorRel += "AND (Cadap.CodSistem" & " = " & "'" & FixString(CodSistema.Tag) & "'" & " OR " & "Cadap.CodSistem LIKE " & "'" & (FixString(CodSistema.Tag & ".")).ToChildTree & "'" & ") "
            FiltroRel += Environment.NewLine & LoadString("F0626") & " " & CodSistema.Text
        End If

        ' CenCusto.Tag tells what CodCenCusto holds. "CenCusto" means an internal cost centre
        ' (FlgTipEnt I, code or LIKE pattern); "Cliente" means an external client (FlgTipEnt E,
        ' exact match only). Any other tag adds no condition.
        If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then

            If CenCusto.Tag = "CenCusto" Then
                CondHorPln += "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst" & " = " & "'" & FixString(CodCenCusto.Tag) & "'" & " OR " & "Calibra.CodCenCst LIKE " & "'" & (FixString(CodCenCusto.Tag & ".")).ToChildTree & "'" & ") "
                CondHorRel += "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst" & " = " & "'" & FixString(CodCenCusto.Tag) & "'" & " OR " & "Cadap.CodCenCst LIKE " & "'" & (FixString(CodCenCusto.Tag & ".")).ToChildTree & "'" & ") "
                FiltroRel += Environment.NewLine & LoadString("F0062") & " " & CodCenCusto.Text
            ElseIf CenCusto.Tag = "Cliente" Then
                CondHorPln += "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = " & "'" & FixString(CodCenCusto.Tag) & "' "
                CondHorRel += "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = " & "'" & FixString(CodCenCusto.Tag) & "' "
                FiltroRel += Environment.NewLine & LoadString("F0063") & " " & CodCenCusto.Text
            End If

        End If

        ' "TipoManut" filters on the maintenance type through the TipTrabalho join. "TipoTrab"
        ' compares the work type on Calibra directly. Both queries LEFT JOIN Calibra and
        ' TipTrabalho, so both columns can be used on either side.
        If Not String.IsNullOrEmpty(CodTipoTrabalho.Tag) Then

            If TipoTrabalho.Tag = "TipoManut" Then
                CondHorPln += "AND TipTrabalho.CodTipMan = " & "'" & FixString(CodTipoTrabalho.Tag) & "'" & " "
                CondHorRel += "AND TipTrabalho.CodTipMan = " & "'" & FixString(CodTipoTrabalho.Tag) & "'" & " "
                FiltroRel += Environment.NewLine & LoadString("F1091") & " " & CodTipoTrabalho.Text
            ElseIf TipoTrabalho.Tag = "TipoTrab" Then
                CondHorPln += "AND Calibra.CodTipTrb = " & "'" & FixString(CodTipoTrabalho.Tag) & "'" & " "
                CondHorRel += "AND Calibra.CodTipTrb = " & "'" & FixString(CodTipoTrabalho.Tag) & "'" & " "
                FiltroRel += Environment.NewLine & LoadString("F0640") & " " & CodTipoTrabalho.Text
            End If

        End If

        ' Both clauses test Calibra.CodEspCld, even though the CodEspCld grouping uses
        ' PrevisaoPlan or Cadap columns. The filter therefore follows the order's speciality, not
        ' the speciality of the hours line.
        If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then
            CondHorPln += "AND (Calibra.CodEspCld" & " = " & "'" & FixString(CodEspecialidade.Tag) & "'" & " OR " & "Calibra.CodEspCld LIKE " & "'" & (FixString(CodEspecialidade.Tag & ".")).ToChildTree & "'" & ") "
            CondHorRel += "AND (Calibra.CodEspCld" & " = " & "'" & FixString(CodEspecialidade.Tag) & "'" & " OR " & "Calibra.CodEspCld LIKE " & "'" & (FixString(CodEspecialidade.Tag & ".")).ToChildTree & "'" & ") "
            FiltroRel += Environment.NewLine & LoadString("F0654") & " " & CodEspecialidade.Text
        End If

        ' Objectos is LEFT JOINed in both queries. Rows with no matching object have a null
        ' CodTipObj and fail this equality.
        If Not String.IsNullOrEmpty(CodTipoObjecto.Tag) Then
            CondHorPln += "AND Objectos.CodTipObj = " & "'" & FixString(CodTipoObjecto.Tag) & "'" & " "
            CondHorRel += "AND Objectos.CodTipObj = " & "'" & FixString(CodTipoObjecto.Tag) & "'" & " "
            FiltroRel += Environment.NewLine & LoadString("F0627") & " " & CodTipoObjecto.Text
        End If

#End Region

#Region "Propriedades"

        If Ordem = "CodTipTrb" Then
            CondHorPln += "AND NOT Calibra.CodTipTrb IS NULL AND Calibra.CodTipTrb <> '' "
            GrpHorPln = "GROUP BY Calibra.CodTipTrb " & Environment.NewLine & "ORDER BY Calibra.CodTipTrb"
            CondHorRel += "AND NOT Calibra.CodTipTrb IS NULL AND Calibra.CodTipTrb <> '' "
            GrpHorRel = "GROUP BY Calibra.CodTipTrb " & Environment.NewLine & "ORDER BY Calibra.CodTipTrb"
        ElseIf Ordem = "CodOrdClb" Then
            CondHorPln += "AND NOT Calibra.CodOrdClb IS NULL AND Calibra.CodOrdClb <> '' "
            ' The planned side filters on Calibra.CodOrdClb but groups on PrevisaoPlan.CodOrdClb.
            ' The LEFT JOIN is on these two columns, so any row with a non-null Calibra value has
            ' equal values in both.
            GrpHorPln = "GROUP BY PrevisaoPlan.CodOrdClb " & Environment.NewLine & "ORDER BY PrevisaoPlan.CodOrdClb"
            CondHorRel += "AND NOT Cadap.CodOrdClb IS NULL AND Cadap.CodOrdClb <> '' "
            GrpHorRel = "GROUP BY Cadap.CodOrdClb " & Environment.NewLine & "ORDER BY Cadap.CodOrdClb"
        ElseIf Ordem = "CodEspCld" Then
            CondHorPln += "AND NOT PrevisaoPlan.CodEspCld IS NULL AND PrevisaoPlan.CodEspCld <> '' "
            GrpHorPln = "GROUP BY PrevisaoPlan.CodEspCld " & Environment.NewLine & "ORDER BY PrevisaoPlan.CodEspCld"
            CondHorRel += "AND NOT Cadap.CodEspCld IS NULL AND Cadap.CodEspCld <> '' "
            GrpHorRel = "GROUP BY Cadap.CodEspCld " & Environment.NewLine & "ORDER BY Cadap.CodEspCld"
        ElseIf Ordem = "CodFunCnr" Then
            CondHorRel += "AND NOT Cadap.CodFunCnr IS NULL AND Cadap.CodFunCnr <> '' "
            GrpHorRel = "GROUP BY Cadap.CodFunCnr " & Environment.NewLine & "ORDER BY Cadap.CodFunCnr"
        ElseIf Ordem = "CodObjeto" Then
            CondHorPln += "AND NOT Calibra.CodObjeto IS NULL AND Calibra.CodObjeto <> '' "
            GrpHorPln = "GROUP BY Calibra.CodObjeto " & Environment.NewLine & "ORDER BY Calibra.CodObjeto"
            CondHorRel += "AND NOT Cadap.CodObjeto IS NULL AND Cadap.CodObjeto <> '' "
            GrpHorRel = "GROUP BY Cadap.CodObjeto " & Environment.NewLine & "ORDER BY Cadap.CodObjeto"
        ElseIf Ordem = "CodObjeto/CodTipTrb" Then
            CondHorRel += "AND NOT Cadap.CodObjeto IS NULL AND Cadap.CodObjeto <> '' "
            GrpHorRel = "GROUP BY Cadap.CodObjeto, Calibra.CodTipTrb " & Environment.NewLine & "ORDER BY Cadap.CodObjeto, Calibra.CodTipTrb"
        ElseIf Ordem = "CodSistem" Then
            CondHorPln += "AND NOT Calibra.CodSistem IS NULL AND Calibra.CodSistem <> '' "
            GrpHorPln = "GROUP BY Calibra.CodSistem " & Environment.NewLine & "ORDER BY Calibra.CodSistem"
            CondHorRel += "AND NOT Cadap.CodSistem IS NULL AND Cadap.CodSistem <> '' "
            GrpHorRel = "GROUP BY Cadap.CodSistem " & Environment.NewLine & "ORDER BY Cadap.CodSistem"
        ElseIf Ordem = "CodCenCst" Then
            CondHorPln += "AND Calibra.FlgTipEnt = 'I' AND NOT Calibra.CodCenCst IS NULL AND Calibra.CodCenCst <> '' "
            GrpHorPln = "GROUP BY Calibra.CodCenCst " & Environment.NewLine & "ORDER BY Calibra.CodCenCst"
            CondHorRel += "AND Cadap.FlgTipEnt = 'I' AND NOT Cadap.CodCenCst IS NULL AND Cadap.CodCenCst <> '' "
            GrpHorRel = "GROUP BY Cadap.CodCenCst " & Environment.NewLine & "ORDER BY Cadap.CodCenCst"
        ElseIf Ordem = "CodCenCst/CodTipTrb" Then
            CondHorRel += "AND Cadap.FlgTipEnt = 'I' AND NOT Cadap.CodCenCst IS NULL AND Cadap.CodCenCst <> '' "
            GrpHorRel = "GROUP BY Cadap.CodCenCst, Calibra.CodTipTrb " & Environment.NewLine & "ORDER BY Cadap.CodCenCst, Calibra.CodTipTrb"
        ElseIf Ordem = "CodCliNte" Then
            CondHorPln += "AND Calibra.FlgTipEnt = 'E' AND NOT Calibra.CodCliNte IS NULL AND Calibra.CodCliNte <> '' "
            GrpHorPln = "GROUP BY Calibra.CodCliNte " & Environment.NewLine & "ORDER BY Calibra.CodCliNte"
            CondHorRel += "AND Cadap.FlgTipEnt = 'E' AND NOT Cadap.CodCliNte IS NULL AND Cadap.CodCliNte <> '' "
            GrpHorRel = "GROUP BY Cadap.CodCliNte " & Environment.NewLine & "ORDER BY Cadap.CodCliNte"
        ElseIf Ordem = "CodConta_" Then
            CondHorPln += "AND NOT PrevisaoPlan.CodConta_ IS NULL AND PrevisaoPlan.CodConta_ <> '' "
            GrpHorPln = "GROUP BY PrevisaoPlan.CodConta_ " & Environment.NewLine & "ORDER BY PrevisaoPlan.CodConta_"
            CondHorRel += "AND NOT Cadap.CodConta_ IS NULL AND Cadap.CodConta_ <> '' "
            GrpHorRel = "GROUP BY Cadap.CodConta_ " & Environment.NewLine & "ORDER BY Cadap.CodConta_"
        End If

#End Region

#Region "Utilizador"

        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> String.Empty Then

            CondHorPln += "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst" & " = " & "'" & FixString(LoginEntidade.CodeText) & "'" & " OR " & "Calibra.CodCenCSt LIKE " & "'" & (FixString(LoginEntidade.CodeText & ".")).ToChildTree & "'" & ") "
            CondHorRel += "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst" & " = " & "'" & FixString(LoginEntidade.CodeText) & "'" & " OR " & "Cadap.CodCenCSt LIKE " & "'" & (FixString(LoginEntidade.CodeText & ".")).ToChildTree & "'" & ") "

        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> String.Empty Then

            CondHorPln += "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = " & "'" & FixString(LoginEntidade.CodeText) & "'" & " "
            CondHorRel += "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = " & "'" & FixString(LoginEntidade.CodeText) & "'" & " "

        ElseIf Utilizador.NroEntidades <> 0 Then

            If Utilizador.TipoEntidade = "I" Then
                CondHorPln += "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN " & "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
                CondHorRel += "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN " & "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "E" Then
                CondHorPln += "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN " & "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
                CondHorRel += "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN " & "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "A" Then
                CondHorPln += "AND (Calibra.CodCenCst IN " & "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') OR " _
                    & "Calibra.CodCliNte IN " & "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "')" & ") "
                CondHorRel += "AND (Cadap.CodCenCst IN " & "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') OR " _
                    & "Cadap.CodCliNte IN " & "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "')" & ") "
            End If

        End If

        ' The system limit is separate from the entity limit and applies in addition to it. Rows
        ' with no system at all stay visible.
        If Utilizador.NroSistemas <> 0 Then
            CondHorPln += "AND (Calibra.CodSistem IN " & "(SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') " _
                & "OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "
            CondHorRel += "AND (Cadap.CodSistem IN " & "(SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') " _
                & "OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
        End If

#End Region

        ' Planned hours are queried only for keys that exist on the planned side. For CodFunCnr
        ' and the two composite keys, every entry comes from the recorded query and keeps
        ' HorasPlaneadas at zero.
        If Not Ordem = "CodFunCnr" And Not Ordem = "CodObjeto/CodTipTrb" And Not Ordem = "CodCenCst/CodTipTrb" Then

#Region "Horas Planeadas"

            ' The first selected column is named like the key that the loop below reads by its
            ' unqualified name. For example, Calibra.CodTipTrb is read as D("CodTipTrb").
            If Ordem = "CodTipTrb" Then
                Comando = "SELECT Calibra.CodTipTrb, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodOrdClb" Then
                Comando = "SELECT PrevisaoPlan.CodOrdClb, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodEspCld" Then
                Comando = "SELECT PrevisaoPlan.CodEspCld, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodObjeto" Then
                Comando = "SELECT Calibra.CodObjeto, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodSistem" Then
                Comando = "SELECT Calibra.CodSistem, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodCenCst" Then
                Comando = "SELECT Calibra.CodCenCst, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodCliNte" Then
                Comando = "SELECT Calibra.CodCliNte, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            ElseIf Ordem = "CodConta_" Then
                Comando = "SELECT PrevisaoPlan.CodConta_, SUM(PrevisaoPlan.NroHorPrv) AS NroHorPrv "
            End If

            ' The joins run in this order because TipTrabalho joins on a Calibra column.
            ' CondHorPln supplies the WHERE clause, the AND adds the H record-type condition, and
            ' GrpHorPln ends the statement.
            Comando += _
                "FROM (((PrevisaoPlan LEFT JOIN Calibra ON PrevisaoPlan.CodOrdClb = Calibra.CodOrdClb) " & _
                "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                "LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " & _
                CondHorPln & _
                "AND PrevisaoPlan.CodTipReg = 'H' " & _
                GrpHorPln

            ' BDSelect returns a DataSet, released by the Using block.
            Using PrevHoras = BDSelect(Comando)

                ' If no table comes back, nothing is added and the method continues with the
                ' recorded hours.
                If PrevHoras.Tables.Count <> 0 Then
                    Try
                        ' Each row either finds the entry with its key or creates and appends one,
                        ' so the recorded loop later adds into the same object. For example,
                        ' planned X=10 followed by recorded X=8 and Y=3 gives X (10, 8) and Y (0,
                        ' 3).
                        For Each D As DataRow In PrevHoras.Tables(0).Rows
                            HorasPrev = Nothing
                            If Ordem = "CodTipTrb" Then
                                ' In this single-line If, everything after Then, including the
                                ' nested If and its Itens.Add, runs only for a non-null, non-empty
                                ' key. The key comparisons are late-bound because the row values
                                ' are Object.
                                If D.IsNull("CodTipTrb") = False AndAlso D("CodTipTrb") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodTipTrb = D("CodTipTrb")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodTipTrb = D("CodTipTrb")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodOrdClb" Then
                                If D.IsNull("CodOrdClb") = False AndAlso D("CodOrdClb") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodOrdClb = D("CodOrdClb")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodOrdClb = D("CodOrdClb")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodEspCld" Then
                                If D.IsNull("CodEspCld") = False AndAlso D("CodEspCld") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodEspCld = D("CodEspCld")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodEspCld = D("CodEspCld")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodObjeto" Then
                                If D.IsNull("CodObjeto") = False AndAlso D("CodObjeto") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodObjeto = D("CodObjeto")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodObjeto = D("CodObjeto")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodSistem" Then
                                If D.IsNull("CodSistem") = False AndAlso D("CodSistem") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodSistem = D("CodSistem")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodSistem = D("CodSistem")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodCenCst" Then
                                If D.IsNull("CodCenCst") = False AndAlso D("CodCenCst") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodCenCst = D("CodCenCst")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodCenCst = D("CodCenCst")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodCliNte" Then
                                ' Column CodCliNte is stored in property CodCliente and CodConta_
                                ' in CodRubrica. The same mapping is used on the recorded side and
                                ' when writing.
                                If D.IsNull("CodCliNte") = False AndAlso D("CodCliNte") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodCliente = D("CodCliNte")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodCliente = D("CodCliNte")} : Itens.Add(HorasPrev)
                            ElseIf Ordem = "CodConta_" Then
                                If D.IsNull("CodConta_") = False AndAlso D("CodConta_") <> String.Empty Then HorasPrev = Itens.FirstOrDefault(Function(X) X.CodRubrica = D("CodConta_")) : If HorasPrev Is Nothing Then HorasPrev = New NroHoras With {.CodRubrica = D("CodConta_")} : Itens.Add(HorasPrev)
                            End If
                            ' Rows skipped by the key test leave HorasPrev as Nothing, so their
                            ' hours are dropped. A null sum counts as 0.
                            If HorasPrev IsNot Nothing Then HorasPrev.HorasPlaneadas += If(D.IsNull("NroHorPrv") = False, CDbl(D("NroHorPrv")), 0)
                        Next
                    Catch Ex As Exception
                    End Try
                End If

                ' The DataSet's tables are emptied before the Using block disposes it.
                PrevHoras.Clear()

            End Using

#End Region

        End If

#Region "Horas Realizadas"

        ' Recorded hours are the summed TotMaobra for each key. The composite groupings select
        ' both key columns, and each entry is matched on the pair.
        If Ordem = "CodTipTrb" Then
            Comando = "SELECT Calibra.CodTipTrb, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodOrdClb" Then
            Comando = "SELECT Cadap.CodOrdClb, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodEspCld" Then
            Comando = "SELECT Cadap.CodEspCld, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodFunCnr" Then
            Comando = "SELECT Cadap.CodFunCnr, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodObjeto" Then
            Comando = "SELECT Cadap.CodObjeto, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodObjeto/CodTipTrb" Then
            Comando = "SELECT Cadap.CodObjeto, Calibra.CodTipTrb, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodSistem" Then
            Comando = "SELECT Cadap.CodSistem, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodCenCst" Then
            Comando = "SELECT Cadap.CodCenCst, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodCenCst/CodTipTrb" Then
            Comando = "SELECT Cadap.CodCenCst, Calibra.CodTipTrb, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodCliNte" Then
            Comando = "SELECT Cadap.CodCliNte, SUM(Cadap.TotMaobra) AS TotMaobra "
        ElseIf Ordem = "CodConta_" Then
            Comando = "SELECT Cadap.CodConta_, SUM(Cadap.TotMaobra) AS TotMaobra "
        End If

        ' Calibra is LEFT JOINed, but the status test on Calibra.StaOrdClb drops any Cadap row
        ' without a matching order in status TM or HI. Only H-type records are summed.
        Comando += _
          "FROM (((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
          "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " & _
          "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & CondHorRel & _
          "AND (Cadap.CodTipReg = 'H') AND (Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'HI') " & GrpHorRel

        ' Same pattern as the planned read: the DataSet is disposed by Using and a missing table
        ' skips the loop.
        Using CadapHoras = BDSelect(Comando)

            If CadapHoras.Tables.Count <> 0 Then
                Try
                    For Each D As DataRow In CadapHoras.Tables(0).Rows
                        HorasReal = Nothing
                        If Ordem = "CodTipTrb" Then
                            If D.IsNull("CodTipTrb") = False AndAlso D("CodTipTrb") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodTipTrb = D("CodTipTrb")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodTipTrb = D("CodTipTrb")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodOrdClb" Then
                            If D.IsNull("CodOrdClb") = False AndAlso D("CodOrdClb") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodOrdClb = D("CodOrdClb")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodOrdClb = D("CodOrdClb")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodEspCld" Then
                            If D.IsNull("CodEspCld") = False AndAlso D("CodEspCld") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodEspCld = D("CodEspCld")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodEspCld = D("CodEspCld")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodFunCnr" Then
                            If D.IsNull("CodFunCnr") = False AndAlso D("CodFunCnr") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodFunCnr = D("CodFunCnr")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodFunCnr = D("CodFunCnr")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodObjeto" Then
                            If D.IsNull("CodObjeto") = False AndAlso D("CodObjeto") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodObjeto = D("CodObjeto")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodObjeto = D("CodObjeto")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodObjeto/CodTipTrb" Then
                            ' Both parts of the composite key must be non-null and non-empty, and
                            ' lookup requires both to match. Rows missing either part contribute
                            ' nothing.
                            If D.IsNull("CodObjeto") = False AndAlso D("CodObjeto") <> String.Empty AndAlso D.IsNull("CodTipTrb") = False AndAlso D("CodTipTrb") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodObjeto = D("CodObjeto") AndAlso X.CodTipTrb = D("CodTipTrb")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodObjeto = D("CodObjeto"), .CodTipTrb = D("CodTipTrb")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodSistem" Then
                            If D.IsNull("CodSistem") = False AndAlso D("CodSistem") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodSistem = D("CodSistem")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodSistem = D("CodSistem")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodCenCst" Then
                            If D.IsNull("CodCenCst") = False AndAlso D("CodCenCst") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodCenCst = D("CodCenCst")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodCenCst = D("CodCenCst")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodCenCst/CodTipTrb" Then
                            If D.IsNull("CodCenCst") = False AndAlso D("CodCenCst") <> String.Empty AndAlso D.IsNull("CodTipTrb") = False AndAlso D("CodTipTrb") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodCenCst = D("CodCenCst") AndAlso X.CodTipTrb = D("CodTipTrb")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodCenCst = D("CodCenCst"), .CodTipTrb = D("CodTipTrb")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodCliNte" Then
                            If D.IsNull("CodCliNte") = False AndAlso D("CodCliNte") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodCliente = D("CodCliNte")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodCliente = D("CodCliNte")} : Itens.Add(HorasReal)
                        ElseIf Ordem = "CodConta_" Then
                            If D.IsNull("CodConta_") = False AndAlso D("CodConta_") <> String.Empty Then HorasReal = Itens.FirstOrDefault(Function(X) X.CodRubrica = D("CodConta_")) : If HorasReal Is Nothing Then HorasReal = New NroHoras With {.CodRubrica = D("CodConta_")} : Itens.Add(HorasReal)
                        End If
                        ' Recorded hours add into the same entry a planned row may already have
                        ' filled, so one NroHoras holds both totals for its key.
                        If HorasReal IsNot Nothing Then HorasReal.HorasRealizadas += If(D.IsNull("TotMaobra") = False, CDbl(D("TotMaobra")), 0)
                    Next
                Catch Ex As Exception
                End Try
            End If

            CadapHoras.Clear()

        End Using

#End Region

        ' A selection other than index 0 rolls keys up to a tree level. CarregarSistema maps each
        ' system code to a node name for the chosen level, and entries with the same node are
        ' summed. For example, codes mapping to node N with (5,2) and (3,1) become N (8,3). Codes
        ' that map to an empty name are dropped.
        If Ordem = "CodSistem" And CBNVSistemas.SelectedIndex <> 0 Then

            CarregarSistemas()

            ' Entries are sorted by system code first, so ItensFinais lists nodes in the order
            ' their first code appears. The cost-centre branch below keeps the order the queries
            ' produced.
            For Each HH As NroHoras In Itens.ToList().OrderBy(Function(X) X.CodSistem)
                NomNode = CarregarSistema(HH.CodSistem, CBNVSistemas.Text)
                If String.IsNullOrEmpty(NomNode) = False Then
                    Dim HH2 As New NroHoras
                    HH2 = ItensFinais.FirstOrDefault(Function(x) x.CodSistem = NomNode)
                    If HH2 Is Nothing Then HH2 = New NroHoras With {.CodSistem = NomNode} : ItensFinais.Add(HH2)
                    HH2.HorasPlaneadas += HH.HorasPlaneadas
                    HH2.HorasRealizadas += HH.HorasRealizadas
                End If
            Next

        ElseIf Ordem = "CodCenCst" And CBNVCenCusto.SelectedIndex <> 0 Then

            ' Same rollup for cost centres. CarregarCentrosCusto is called before the per-entry
            ' CarregarCentroCusto lookups, and entries whose lookup returns an empty name are not
            ' written.
            CarregarCentrosCusto()
            For Each HH As NroHoras In Itens
                NomNode = CarregarCentroCusto(HH.CodCenCst, CBNVCenCusto.Text)
                If String.IsNullOrEmpty(NomNode) = False Then
                    Dim HH2 As New NroHoras
                    HH2 = ItensFinais.FirstOrDefault(Function(x) x.CodCenCst = NomNode)
                    If HH2 Is Nothing Then HH2 = New NroHoras With {.CodCenCst = NomNode} : ItensFinais.Add(HH2)
                    HH2.HorasPlaneadas += HH.HorasPlaneadas
                    HH2.HorasRealizadas += HH.HorasRealizadas
                End If
            Next

        Else
            ' With no rollup, ItensFinais holds references to the same NroHoras objects as Itens.
            ItensFinais.AddRange(Itens)
        End If

        ' Propriedades.MotorBD picks the write path. A value other than "JET" or "SQL" writes no
        ' rows, and the old run's rows are already deleted.
        If Propriedades.MotorBD = "JET" Then

            ' Parms(11) holds twelve elements, one per RelCadapHH column. Param is a structure, so
            ' its fields can be set on array elements without New. Names and types are set once
            ' here, and only the values change for each row.
            Dim Parms(11) As Functions.Param
            Parms(0).Campo = "UltRegTrb" : Parms(0).Tipo = DbType.Double : Parms(0).Valor = CodIntRelHoras
            Parms(1).Campo = "CodTipTrb" : Parms(1).Tipo = DbType.String
            Parms(2).Campo = "CodOrdClb" : Parms(2).Tipo = DbType.String
            Parms(3).Campo = "CodEspCld" : Parms(3).Tipo = DbType.String
            Parms(4).Campo = "CodFunCnr" : Parms(4).Tipo = DbType.String
            Parms(5).Campo = "CodObjeto" : Parms(5).Tipo = DbType.String
            Parms(6).Campo = "CodSistem" : Parms(6).Tipo = DbType.String
            Parms(7).Campo = "CodCenCst" : Parms(7).Tipo = DbType.String
            Parms(8).Campo = "CodCliNte" : Parms(8).Tipo = DbType.String
            Parms(9).Campo = "CodConta_" : Parms(9).Tipo = DbType.String
            Parms(10).Campo = "NroHorPln" : Parms(10).Tipo = DbType.Double
            Parms(11).Campo = "NroHorRel" : Parms(11).Tipo = DbType.Double

            For Each HH As NroHoras In ItensFinais
                ' Entries with zero planned and zero recorded hours are not stored, whichever
                ' write path is used.
                If HH.HorasPlaneadas <> 0 Or HH.HorasRealizadas <> 0 Then
                    Parms(1).Valor = HH.CodTipTrb
                    Parms(2).Valor = HH.CodOrdClb
                    Parms(3).Valor = HH.CodEspCld
                    Parms(4).Valor = HH.CodFunCnr
                    Parms(5).Valor = HH.CodObjeto
                    Parms(6).Valor = HH.CodSistem
                    Parms(7).Valor = HH.CodCenCst
                    Parms(8).Valor = HH.CodCliente
                    Parms(9).Valor = HH.CodRubrica
                    Parms(10).Valor = HH.HorasPlaneadas
                    Parms(11).Valor = HH.HorasRealizadas
                    ' One BDInserir call per entry writes the shared Parms array with the values
                    ' set above.
                    BDInserir("RelCadapHH", Parms)
                End If
            Next

        ElseIf Propriedades.MotorBD = "SQL" Then

            ' The SQL path fills a DataTable and streams it in one SqlBulkCopy call over the
            ' shared Conexão, which must already be open for WriteToServer. The mappings pair
            ' columns by name, so the DataTable's column order does not have to match the table's.
            Dim DT As New DataTable
            Dim BcVnd As SqlBulkCopy = New SqlBulkCopy(Conexão)
            With BcVnd
                .ColumnMappings.Add("UltRegTrb", "UltRegTrb") : .ColumnMappings.Add("CodTipTrb", "CodTipTrb") : .ColumnMappings.Add("CodOrdClb", "CodOrdClb") : .ColumnMappings.Add("CodEspCld", "CodEspCld")
                .ColumnMappings.Add("CodFunCnr", "CodFunCnr") : .ColumnMappings.Add("CodObjeto", "CodObjeto") : .ColumnMappings.Add("CodSistem", "CodSistem") : .ColumnMappings.Add("CodCenCst", "CodCenCst")
                .ColumnMappings.Add("CodCliNte", "CodCliNte") : .ColumnMappings.Add("CodConta_", "CodConta_")
                .ColumnMappings.Add("NroHorPln", "NroHorPln") : .ColumnMappings.Add("NroHorRel", "NroHorRel")
            End With

            With DT
                ' Column types mirror the JET parameters: Double for the run key and both hour
                ' totals, String for the key fields.
                .Columns.Add(New DataColumn("UltRegTrb", GetType(Double))) : .Columns.Add(New DataColumn("CodTipTrb", GetType(String))) : .Columns.Add(New DataColumn("CodOrdClb", GetType(String))) : .Columns.Add(New DataColumn("CodEspCld", GetType(String)))
                .Columns.Add(New DataColumn("CodFunCnr", GetType(String))) : .Columns.Add(New DataColumn("CodObjeto", GetType(String))) : .Columns.Add(New DataColumn("CodSistem", GetType(String))) : .Columns.Add(New DataColumn("CodCenCst", GetType(String)))
                .Columns.Add(New DataColumn("CodCliNte", GetType(String))) : .Columns.Add(New DataColumn("CodConta_", GetType(String)))
                .Columns.Add(New DataColumn("NroHorPln", GetType(Double))) : .Columns.Add(New DataColumn("NroHorRel", GetType(Double)))
            End With

            For Each HH As NroHoras In ItensFinais
                If HH.HorasPlaneadas <> 0 Or HH.HorasRealizadas <> 0 Then
                    Dim R As DataRow = DT.NewRow
                    ' Each row carries every key field of the entry. Fields that do not belong to
                    ' the current grouping are written as whatever the entry holds.
                    R("UltRegTrb") = CodIntRelHoras : R("CodTipTrb") = HH.CodTipTrb : R("CodOrdClb") = HH.CodOrdClb : R("CodEspCld") = HH.CodEspCld
                    R("CodFunCnr") = HH.CodFunCnr : R("CodObjeto") = HH.CodObjeto : R("CodSistem") = HH.CodSistem : R("CodCenCst") = HH.CodCenCst
                    R("CodCliNte") = HH.CodCliente : R("CodConta_") = HH.CodRubrica
                    R("NroHorPln") = HH.HorasPlaneadas : R("NroHorRel") = HH.HorasRealizadas
                    DT.Rows.Add(R)
                End If
            Next

            ' A failed bulk copy is shown to the user, and can leave this run's key with no rows in
            ' RelCadapHH.
            Try
                BcVnd.DestinationTableName = "RelCadapHH" : BcVnd.WriteToServer(DT)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Exclamation)
            Finally
                ' Closing the bulk copy in Finally releases it after success or failure. A
                ' SqlBulkCopy built on an existing connection leaves that connection open.
                BcVnd.Close()
            End Try

        End If

        ' Both lists are local, so clearing them only drops their entries before return. The
        ' report data stays in RelCadapHH under CodIntRelHoras until the next run deletes it.
        Itens.Clear()
        ItensFinais.Clear()

    End Sub

#End Region

End Class
