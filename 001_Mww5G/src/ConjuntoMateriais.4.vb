' Builds article filters for a materials listing of the warehouse in RegArmazem.CodArmazem. Each
' routine queries the database and collects matching article codes. It joins them with OR into
' condition strings: plain SQL for the form's Condicao, and a brace-wrapped field syntax for
' Principal.CondiçãoImpMateriaisArmazem or for the returned string. Query text is chosen by
' Propriedades.MotorBD: "JET" uses IIF(ISNULL()) and True/False, while "SQL" uses ISNULL(x, 0) and
' 1/0. Every loop sits in an empty Catch, so a failing row stops that loop silently and leaves
' whatever was already appended.
Imports WindowsControl

Imports ObsaRen
Imports GalteTra

Partial Public Class ConjuntoMateriais
    Inherits Form

#Region "Variáveis"

#End Region

#Region "Artigos Abaixo Situacao"

    ''' <summary>
    ''' Keeps articles whose projected stock has reached the minimum. Projected stock is SldExsArt,
    ''' plus outstanding purchase and entry quantities, minus outstanding exit quantities. An
    ''' article is kept when that figure is at or below SitMinArt. Example: stock 10, purchase 5,
    ''' entry 0, exit 12 gives 3, and a minimum of 4 keeps it. Matches are appended to both Condicao
    ''' and Principal.CondiçãoImpMateriaisArmazem.
    ''' </summary>
    Public Sub ProcurarArtigosAbaixoSituacao()
        Dim BdSql As String = String.Empty
        Dim CondicaoReg As String = String.Empty
        Dim Pesquisa As String = String.Empty
        ' Each list holds the outstanding quantity per article code from one source; the grouped
        ' queries give one row per code.
        Dim RequisicoesCompra As New List(Of Artigo)
        Dim RequisicoesEntrada As New List(Of Artigo)
        Dim RequisicoesSaida As New List(Of Artigo)
        Dim AuxiliarRequisicao As Artigo
        Dim QtdArtigo As Double = 0

        'Requisições de Compra
        If Propriedades.MotorBD = "JET" Then
            ' Open purchase requisition lines: header status 'A' or 'E', type 'M', warehouse flag
            ' set, this warehouse, not new, not finished, and ordered quantity not below received.
            ' Total subtracts the quantity already linked in ReqEncCompra, matched on requisition
            ' and item number. Example: ordered 8, linked 3 gives 5.
            Pesquisa = "SELECT ItReqCompra.CodArtigo, SUM(ItReqCompra.QtdArtEnc - IIF(ISNULL(ReqEncCompra.QtdArtEnc), 0, ReqEncCompra.QtdArtEnc)) AS Total " &
                "FROM ((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncArt = ReqEncCompra.ItmCmpArt) " &
                "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E') " &
                "AND ItReqCompra.CodTipReg = 'M' " &
                "AND ItReqCompra.FlgArmaze = True " &
                "AND ItReqCompra.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
                "AND IIF(ISNULL(ItReqCompra.QtdArtEnc), 0, ItReqCompra.QtdArtEnc) >= IIF(ISNULL(ItReqCompra.QtdArtRec), 0, ItReqCompra.QtdArtRec) " &
                "AND (ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = False) " &
                "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) " &
                "GROUP BY ItReqCompra.CodArtigo " &
                "ORDER BY ItReqCompra.CodArtigo"
        ElseIf Propriedades.MotorBD = "SQL" Then
            ' Same filter and total as the JET text in SQL Server syntax; both branches must be
            ' changed together.
            Pesquisa = "SELECT ItReqCompra.CodArtigo, SUM(ItReqCompra.QtdArtEnc - ISNULL(ReqEncCompra.QtdArtEnc, 0)) AS Total " &
                "FROM ((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncArt = ReqEncCompra.ItmCmpArt) " &
                "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E') " &
                "AND ItReqCompra.CodTipReg = 'M' " &
                "AND ItReqCompra.FlgArmaze = 1 " &
                "AND ItReqCompra.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
                "AND ISNULL(ItReqCompra.QtdArtEnc, 0) >= ISNULL(ItReqCompra.QtdArtRec, 0) " &
                "AND (ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = 0) " &
                "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) " &
                "GROUP BY ItReqCompra.CodArtigo " &
                "ORDER BY ItReqCompra.CodArtigo"
        End If

        ' The Tables.Count check skips processing when the select returned no table.
        Using DsPesquisa As DataSet = Funcoes.BDSelect(Pesquisa)
            If DsPesquisa.Tables.Count <> 0 Then
                Try
                    For Each DrPesquisa As DataRow In DsPesquisa.Tables(0).Rows
                        If Not DrPesquisa.IsNull("CodArtigo") AndAlso Not DrPesquisa.IsNull("Total") Then
                            ' Only positive totals count, so fully covered or over-covered lines
                            ' add nothing to projected stock.
                            If DrPesquisa("Total") > 0 Then
                                RequisicoesCompra.Add(New Artigo With {
                                    .CodArtigo = DrPesquisa("CodArtigo"),
                                    .QtdArtigo = DrPesquisa("Total")
                                    })
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DsPesquisa.Clear()
        End Using

        'Requisições de Entrada Aprovadas
        If Propriedades.MotorBD = "JET" Then
            ' Entry requisition lines whose header is neither 'ENC' nor 'REC' and not annulled.
            ' The header join uses both requisition number and supplier code. Total is ordered
            ' minus received, each null taken as 0.
            Pesquisa = "SELECT ReqEncItemConsul.CodArtigo, SUM(IIF(ISNULL(ReqEncItemConsul.QtdArtEnc), 0, ReqEncItemConsul.QtdArtEnc) - IIF(ISNULL(ReqEncItemConsul.QtdArtRec), 0, ReqEncItemConsul.QtdArtRec)) AS Total " &
                "FROM (ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                "WHERE (ReqEnc.StaRqcEnc <> 'ENC' AND ReqEnc.StaRqcEnc <> 'REC') " &
                "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) " &
                "AND ReqEncItemConsul.CodTipReg = 'M' " &
                "AND ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
                "AND IIF(ISNULL(ReqEncItemConsul.QtdArtEnc), 0, ReqEncItemConsul.QtdArtEnc) >= IIF(ISNULL(ReqEncItemConsul.QtdArtRec), 0, ReqEncItemConsul.QtdArtRec) " &
                "AND (ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = False) " &
                "GROUP BY ReqEncItemConsul.CodArtigo " &
                "ORDER BY ReqEncItemConsul.CodArtigo"
        ElseIf Propriedades.MotorBD = "SQL" Then
            ' SQL Server form of the entry-requisition query, kept in step with the JET text
            ' above.
            Pesquisa = "SELECT ReqEncItemConsul.CodArtigo, SUM(ISNULL(ReqEncItemConsul.QtdArtEnc, 0) - ISNULL(ReqEncItemConsul.QtdArtRec, 0)) AS Total " &
                "FROM (ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                "WHERE (ReqEnc.StaRqcEnc <> 'ENC' AND ReqEnc.StaRqcEnc <> 'REC') " &
                "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) " &
                "AND ReqEncItemConsul.CodTipReg = 'M' " &
                "AND ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
                "AND ISNULL(ReqEncItemConsul.QtdArtEnc, 0) >= ISNULL(ReqEncItemConsul.QtdArtRec, 0) " &
                "AND (ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = 0) " &
                "GROUP BY ReqEncItemConsul.CodArtigo " &
                "ORDER BY ReqEncItemConsul.CodArtigo"
        End If

        Using DsPesquisa As DataSet = Funcoes.BDSelect(Pesquisa)
            If DsPesquisa.Tables.Count <> 0 Then
                Try
                    For Each DrPesquisa As DataRow In DsPesquisa.Tables(0).Rows
                        If Not DrPesquisa.IsNull("CodArtigo") AndAlso Not DrPesquisa.IsNull("Total") Then
                            If DrPesquisa("Total") > 0 Then
                                RequisicoesEntrada.Add(New Artigo With {
                                    .CodArtigo = DrPesquisa("CodArtigo"),
                                    .QtdArtigo = DrPesquisa("Total")
                                    })
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DsPesquisa.Clear()
        End Using

        'Requisições de Saida
        If Propriedades.MotorBD = "JET" Then
            ' Exit requisitions filter the warehouse on the header Req_Saida, not on the item.
            ' Total is requested QtdMovArt minus supplied QtdFornec.
            Pesquisa = "SELECT It_Req_Saida.CodArtigo, SUM(IIF(ISNULL(It_Req_Saida.QtdMovArt), 0, It_Req_Saida.QtdMovArt) - IIF(ISNULL(It_Req_Saida.QtdFornec), 0, It_Req_Saida.QtdFornec)) AS Total " &
                "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                "WHERE (Req_Saida.StaPedTrb = 'A' OR Req_Saida.StaPedTrb = 'E') " &
                "AND Req_Saida.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
                "AND IIF(ISNULL(It_Req_Saida.QtdMovArt), 0, It_Req_Saida.QtdMovArt) >= IIF(ISNULL(It_Req_Saida.QtdFornec), 0, It_Req_Saida.QtdFornec) " &
                "AND (It_Req_Saida.FlgNewArt IS NULL OR It_Req_Saida.FlgNewArt = False) " &
                "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False) " &
                "GROUP BY It_Req_Saida.CodArtigo " &
                "ORDER BY It_Req_Saida.CodArtigo"
        ElseIf Propriedades.MotorBD = "SQL" Then
            Pesquisa = "SELECT It_Req_Saida.CodArtigo, SUM(ISNULL(It_Req_Saida.QtdMovArt, 0) - ISNULL(It_Req_Saida.QtdFornec, 0)) AS Total " &
                "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                "WHERE (Req_Saida.StaPedTrb = 'A' OR Req_Saida.StaPedTrb = 'E') " &
                "AND Req_Saida.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
                "AND ISNULL(It_Req_Saida.QtdMovArt, 0) >= ISNULL(It_Req_Saida.QtdFornec, 0) " &
                "AND (It_Req_Saida.FlgNewArt IS NULL OR It_Req_Saida.FlgNewArt = 0) " &
                "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0) " &
                "GROUP BY It_Req_Saida.CodArtigo " &
                "ORDER BY It_Req_Saida.CodArtigo"
        End If

        Using DsPesquisa As DataSet = Funcoes.BDSelect(Pesquisa)
            If DsPesquisa.Tables.Count <> 0 Then
                Try
                    For Each DrPesquisa As DataRow In DsPesquisa.Tables(0).Rows
                        ' The two checks here are joined by AndAlso, so a null code skips the
                        ' Total comparison.
                        If Not DrPesquisa.IsNull("CodArtigo") AndAlso DrPesquisa("Total") > 0 Then
                            RequisicoesSaida.Add(New Artigo With {
                                .CodArtigo = DrPesquisa("CodArtigo"),
                                .QtdArtigo = DrPesquisa("Total")
                                })
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DsPesquisa.Clear()
        End Using

        ' Only articles with a non-null, non-zero SitMinArt are candidates. This text has no
        ' engine-specific syntax, so one version serves both engines.
        Pesquisa = "SELECT CodArtigo, SldExsArt, SitMinArt " &
            "FROM Artigos " &
            "WHERE CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
            "AND (NOT SitMinArt IS NULL AND SitMinArt <> 0) " &
            "ORDER BY CodArtigo"

        Using DsPesquisa As DataSet = Funcoes.BDSelect(Pesquisa)
            If DsPesquisa.Tables.Count <> 0 Then
                Try
                    For Each DrPesquisa As DataRow In DsPesquisa.Tables(0).Rows
                        If Not DrPesquisa.IsNull("CodArtigo") AndAlso DrPesquisa("CodArtigo") <> "" Then
                            ' Projection starts from the stock balance, with a null balance read
                            ' as 0.
                            QtdArtigo = If(Not DrPesquisa.IsNull("SldExsArt"), DrPesquisa("SldExsArt"), 0)

                            'Requisições de Compra Aprovadas
                            AuxiliarRequisicao = RequisicoesCompra.FirstOrDefault(Function(ReqEnt) ReqEnt.CodArtigo = DrPesquisa("CodArtigo"))
                            If AuxiliarRequisicao IsNot Nothing Then
                                ' Codes are unique in each list because the queries group by
                                ' CodArtigo, so FirstOrDefault returns the whole outstanding
                                ' total.
                                QtdArtigo += AuxiliarRequisicao.QtdArtigo
                            End If

                            'Requisições de Entrada Aprovadas
                            AuxiliarRequisicao = RequisicoesEntrada.FirstOrDefault(Function(ReqEnt) ReqEnt.CodArtigo = DrPesquisa("CodArtigo"))
                            If AuxiliarRequisicao IsNot Nothing Then
                                QtdArtigo += AuxiliarRequisicao.QtdArtigo
                            End If

                            'Requisições de Saida Aprovadas
                            AuxiliarRequisicao = RequisicoesSaida.FirstOrDefault(Function(ReqEnt) ReqEnt.CodArtigo = DrPesquisa("CodArtigo"))
                            If AuxiliarRequisicao IsNot Nothing Then
                                ' Outstanding exits are subtracted, since they will draw down
                                ' stock.
                                QtdArtigo -= AuxiliarRequisicao.QtdArtigo
                            End If

                            ' The comparison is inclusive, so stock exactly at the minimum is
                            ' listed. Example: projected 4 with SitMinArt 4 is kept.
                            If QtdArtigo <= CDbl(DrPesquisa("SitMinArt")) Then
                                ' Two parallel lists are kept: SQL syntax here and brace syntax
                                ' below, for the same codes. The first term gets no OR prefix.
                                ' Example: "Artigos.CodArtigo = 'A' OR Artigos.CodArtigo = 'B' ".
                                BdSql &= If(String.IsNullOrEmpty(BdSql), "", "OR ") &
                                    "Artigos.CodArtigo = '" & Funcoes.FixString(DrPesquisa("CodArtigo")) & "' "
                                CondicaoReg &= If(String.IsNullOrEmpty(CondicaoReg), "", "OR ") &
                                    "{Artigos.CodArtigo} = '" & Funcoes.FixString(DrPesquisa("CodArtigo")) & "' "
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DsPesquisa.Clear()
        End Using

        ' Filters are appended only when some article matched; with no match, neither condition is
        ' narrowed by this routine. Parentheses keep the OR list from mixing with earlier AND
        ' terms. WHERE is used if Condicao was empty, AND otherwise.
        If Not String.IsNullOrEmpty(BdSql) Then
            Condicao &= If(Me.Condicao = "", "WHERE ", "AND ") &
                "(" & BdSql.Trim & ") "

            ' Extends the shared print condition the same way, using the brace-syntax list.
            Principal.CondiçãoImpMateriaisArmazem &= If(Principal.CondiçãoImpMateriaisArmazem = "", "", "AND ") &
                "(" & CondicaoReg.Trim & ") "
        End If

        RequisicoesSaida.Clear()
        RequisicoesCompra.Clear()
        RequisicoesEntrada.Clear()
    End Sub

#End Region

#Region "Artigos com Movimentos"

    ''' <summary>
    ''' Keeps articles in this warehouse that have at least one Movimentos row with FlgCnsLid set in
    ''' this warehouse. The rows can be limited by the optional dates. Only
    ''' Principal.CondiçãoImpMateriaisArmazem is extended; Condicao is left unchanged.
    ''' </summary>
    Public Sub ProcurarArtigosComMovimentos()
        Dim BdSql As String = String.Empty

        BdSql = "SELECT CodArtigo FROM Artigos WHERE CodArtigo IN " &
            "(SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' "
        ' An empty date value leaves that side of the range open.
        If DataDeComMovimentos.DateValue <> "" Then
            BdSql &= "AND DatMovMto >= " & Funcoes.FData(DataDeComMovimentos.DateValue) & " "
        End If
        If DataAComMovimentos.DateValue <> "" Then
            BdSql &= "AND DatMovMto <= " & Funcoes.FData(Funcoes.DiaCompleto(DataAComMovimentos.DateValue)) & " "
        End If

        ' The flag clause also closes the IN subquery's parenthesis, so it must come last in the
        ' subquery text.
        If Propriedades.MotorBD = "JET" Then
            BdSql &= "AND FlgCnsLid = True) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            BdSql &= "AND FlgCnsLid = 1) "
        End If

        ' The outer query limits Artigos to this warehouse as well, separately from the subquery's
        ' Movimentos filter.
        Using DsMateriais As DataSet = Funcoes.BDSelect(BdSql &
            "AND Artigos.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
            "ORDER BY CodArtigo")

            ' The row-count check avoids opening a group when no article matched.
            If DsMateriais.Tables.Count <> 0 AndAlso DsMateriais.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Opens a new group, prefixed with AND when the shared condition already has
                    ' content.
                    Principal.CondiçãoImpMateriaisArmazem &= If(Principal.CondiçãoImpMateriaisArmazem = "", "(", "AND (")
                    For Each DrMateriais As DataRow In DsMateriais.Tables(0).Rows
                        If Not DrMateriais.IsNull("CodArtigo") AndAlso DrMateriais("CodArtigo") <> "" Then
                            ' A trailing "(" marks the first code in the group, so it gets no OR.
                            ' Example: "(" becomes "({Artigos.CodArtigo} = 'A' ", and the next
                            ' code adds "OR {Artigos.CodArtigo} = 'B' ".
                            Principal.CondiçãoImpMateriaisArmazem &= If(Principal.CondiçãoImpMateriaisArmazem.EndsWith("("), "", "OR ") &
                                "{Artigos.CodArtigo} = '" & Funcoes.FixString(DrMateriais("CodArtigo")) & "' "
                        End If
                    Next
                    ' Trims the trailing space before closing, giving "(... = 'B') ".
                    Principal.CondiçãoImpMateriaisArmazem = Principal.CondiçãoImpMateriaisArmazem.Trim & ") "
                Catch ex As Exception
                End Try
            End If
            DsMateriais.Clear()
        End Using
    End Sub

#End Region

#Region "Artigos sem Movimentos"

    ''' <summary>
    ''' Mirror of ProcurarArtigosComMovimentos using NOT IN. Keeps warehouse articles with no
    ''' consolidated movement in this warehouse within the optional date range, and extends the same
    ''' shared print condition.
    ''' </summary>
    Public Sub ProcurarArtigosSemMovimentos()
        Dim BdSql As String = String.Empty

        BdSql = "SELECT CodArtigo FROM Artigos WHERE CodArtigo NOT IN " &
            "(SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' "
        ' As above, an empty date value leaves that bound open.
        If DataDeSemMovimentos.DateValue <> "" Then
            BdSql &= "AND DatMovMto >= " & Funcoes.FData(DataDeSemMovimentos.DateValue) & " "
        End If
        If DataASemMovimentos.DateValue <> "" Then
            BdSql &= "AND DatMovMto <= " & Funcoes.FData(Funcoes.DiaCompleto(DataASemMovimentos.DateValue)) & " "
        End If

        ' This clause closes the NOT IN subquery, so it must stay the last part of it.
        If Propriedades.MotorBD = "JET" Then
            BdSql &= "AND FlgCnsLid = True) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            BdSql &= "AND FlgCnsLid = 1) "
        End If

        Using DsMateriais As DataSet = Funcoes.BDSelect(BdSql &
            "AND Artigos.CodArmaze = '" & Funcoes.FixString(RegArmazem.CodArmazem) & "' " &
            "ORDER BY CodArtigo")

            ' Opens no group when the query returned no rows.
            If DsMateriais.Tables.Count <> 0 AndAlso DsMateriais.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Same grouping and OR joining as the movements routine; the EndsWith("(")
                    ' test detects the first code.
                    Principal.CondiçãoImpMateriaisArmazem &= If(Principal.CondiçãoImpMateriaisArmazem = "", "(", "AND (")
                    For Each DrMateriais As DataRow In DsMateriais.Tables(0).Rows
                        If Not DrMateriais.IsNull("CodArtigo") AndAlso DrMateriais("CodArtigo") <> "" Then
                            Principal.CondiçãoImpMateriaisArmazem &= If(Principal.CondiçãoImpMateriaisArmazem.EndsWith("("), "", "OR ") &
                                "{Artigos.CodArtigo} = '" & Funcoes.FixString(DrMateriais("CodArtigo")) & "' "
                        End If
                    Next
                    Principal.CondiçãoImpMateriaisArmazem = Principal.CondiçãoImpMateriaisArmazem.Trim & ") "
                Catch ex As Exception
                End Try
            End If
            DsMateriais.Clear()
        End Using
    End Sub

#End Region

#Region "Filtro objectos"

    ''' <summary>
    ''' Returns a brace-syntax condition on MestreArtigos for articles listed in Auxpeca. When
    ''' CodObjecto.Tag is non-empty, only that object's articles count; otherwise every article in
    ''' Auxpeca counts. Returns "" when nothing matched, so callers can test for an empty result.
    ''' Example: codes A and B give "({MestreArtigos.CodArtigo} = 'A' OR {MestreArtigos.CodArtigo} =
    ''' 'B') ".
    ''' </summary>
    Private Function ProcurarObjectosAplicados() As String
        Dim BdSql As String = String.Empty
        Dim Pesquisa As String

        ' GROUP BY in the subquery lists each Auxpeca article once.
        Pesquisa = "SELECT CodArtigo FROM MestreArtigos WHERE CodArtigo IN " &
            "(SELECT CodArtigo FROM Auxpeca " & If(CodObjecto.Tag <> "", "WHERE CodObjeto = '" & Funcoes.FixString(CodObjecto.Tag) & "' ", "") &
            "GROUP BY CodArtigo)"

        Using DsPesquisa As DataSet = Funcoes.BDSelect(Pesquisa)
            If DsPesquisa.Tables.Count <> 0 Then
                Try
                    For Each Dr As DataRow In DsPesquisa.Tables(0).Rows
                        If Not Dr.IsNull("CodArtigo") AndAlso Dr("CodArtigo") <> "" Then
                            ' The first code opens the parenthesis; later codes are joined with
                            ' OR.
                            BdSql &= If(String.IsNullOrEmpty(BdSql), "(", "OR ") &
                                "{MestreArtigos.CodArtigo} = '" & Funcoes.FixString(Dr("CodArtigo")) & "' "
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DsPesquisa.Clear()
        End Using

        ' An empty result returns "" rather than "()", so no empty group reaches the caller.
        If String.IsNullOrEmpty(BdSql) Then Return ""

        ' Trims the trailing space and closes the group opened by the first code.
        Return BdSql.Trim & ") "
    End Function

#End Region

End Class
