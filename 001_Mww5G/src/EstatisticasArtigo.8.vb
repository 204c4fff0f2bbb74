' Loads and shows an article's most recent outgoing movements, clears the statistics fields, lets
' the user pick an article and syncs record navigation with the main list. The current article
' code is kept in CodArtigo.Tag and read by both CarregarSaidas and VerificarArtigo. The current
' warehouse comes from Propriedades.Armazem. SeleccionarArtigo loads the chosen article through
' CarregarArtigo before calling VerificarArtigo, so the position lookup uses the new code.
' VerificarArtigo sets the shared Reg index, which the navigation buttons use.
Imports ObsaRen

Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills LVEstatisticas with at most 15 outgoing movements for the current article and
    ''' warehouse, newest first. It then resizes the list, re-sorts it and updates the status text.
    ''' </summary>
    Public Sub CarregarSaidas()
        Dim SQL As String = String.Empty
        Dim ListaItens As New List(Of ListViewItem)
        Dim qtd As Double = 0
        Dim DscAux As String = String.Empty

        LVEstatisticas.Items.Clear()
        ' The sorter is removed while items are added, so the fill does not sort the list; it is
        ' put back and applied once after loading.
        LVEstatisticas.ListViewItemSorter = Nothing
        SLEstatisticas.Text = ""

        'Favor dar um clear() aos datasets sempre que forem usados!!!!!
        If Propriedades.MotorBD = "JET" Then
            ' Only the boolean literal differs between engines: True for JET and 1 for SQL. The
            ' fragment is kept in SQL and spliced into the full statement built next.
            SQL = "WHERE Movimentos.CodMovMto = 'S' AND Movimentos.FlgCnsLid = True AND NOT Cadap.UltAptReg IS NULL "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQL = "WHERE Movimentos.CodMovMto = 'S' AND Movimentos.FlgCnsLid = 1 AND NOT Cadap.UltAptReg IS NULL "
        End If

        ' TOP 15 with the descending date and UltMovMto ordering keeps the latest saidas. The
        ' client filter admits rows with no client, or clients whose Forneced.CodTipEnt is 'C'.
        ' The last condition drops rows fully returned, where QtdArtigo minus QtdArtDev is 0.
        ' DscParam.DscCentroCusto(Idioma) inserts a language-dependent select-list expression.
        SQL = "SELECT TOP 15 Movimentos.DatMovMto, Gastos.CodDocCst, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " &
              DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Forneced.NomFtsFcd, Cadap.QtdArtigo, Cadap.QtdArtDev, Movimentos.CstMovMto FROM ((((((Movimentos LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " &
              "LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " &
              "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
              "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
              "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
              "LEFT JOIN Forneced ON Cadap.CodCliNte = Forneced.CodForncd) " &
              SQL & "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND Movimentos.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' " &
              "AND (Cadap.QtdArtDev IS NULL OR (NOT Cadap.QtdArtDev IS NULL AND Cadap.QtdArtigo - Cadap.QtdArtDev <> 0)) ORDER BY Movimentos.DatMovMto DESC, Movimentos.UltMovMto DESC"

        Using Dt As DataSet = Funcoes.BDSelect(SQL)
            ' With no result table the list stays empty, but resizing, sorting and the status text
            ' below still run.
            If Dt.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In Dt.Tables(0).Rows
                        Dim LI As New ListViewItem

                        LI.Text = If(Row.IsNull("DatMovMto"), "", CType(Row.Item("DatMovMto"), Date).ToString(Propriedades.DateFormat & " HH:mm"))
                        LI.SubItems.Add(If(Not Row.IsNull("CodDocCst") AndAlso Row.Item("CodDocCst") <> "", Row.Item("CodDocCst"), ""))

                        DscAux = ""
                        ' Builds "code - description". A description is shown only when its code
                        ' is present; an empty code leaves the column empty.
                        If Not Row.IsNull("CodOrdClb") AndAlso Row.Item("CodOrdClb") <> "" Then
                            DscAux = Row.Item("CodOrdClb")

                            If Not Row.IsNull("DscOrdClb") AndAlso Row.Item("DscOrdClb") <> "" Then
                                DscAux = DscAux & " - " & Row.Item("DScOrdClb")
                            End If
                        End If
                        LI.SubItems.Add(DscAux)

                        DscAux = ""
                        If Not Row.IsNull("CodObjeto") AndAlso Row.Item("CodObjeto") <> "" Then
                            DscAux = Row.Item("CodObjeto")

                            If Not Row.IsNull("DscObjeto") AndAlso Row.Item("DscObjeto") <> "" Then
                                DscAux = DscAux & " - " & Row.Item("DscObjeto")
                            End If
                        End If
                        LI.SubItems.Add(DscAux)

                        DscAux = ""
                        ' The FlgTipEnt value is compared in upper case. "I" shows the cost
                        ' centre, "E" shows the client, and any other or null value leaves the
                        ' column empty.
                        If Not Row.IsNull("FlgTipEnt") AndAlso Row.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            'Interno
                            If Not Row.IsNull("CodCenCst") AndAlso Row.Item("CodCenCst") <> "" Then
                                ' The cost-centre text from DscParam is appended directly after
                                ' the code, with no separator added here.
                                DscAux = Row.Item("CodCenCst") & DscParam.DscCentroCusto(Row, Idioma, True)
                            End If
                        ElseIf Not Row.IsNull("FlgTipEnt") AndAlso Row.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            If Not Row.IsNull("CodCliNte") AndAlso Row.Item("CodCliNte") <> "" Then
                                DscAux = Row.Item("CodCliNte")

                                If Not Row.IsNull("NomFtsFcd") AndAlso Row.Item("NomFtsFcd") <> "" Then
                                    DscAux = DscAux & " - " & Row.Item("NomFtsFcd")
                                End If
                            End If
                        End If
                        LI.SubItems.Add(DscAux)

                        ' Net quantity is issued minus returned, with nulls taken as 0. For
                        ' example, QtdArtigo 10 and QtdArtDev 3 give 7; a null QtdArtDev gives 10.
                        qtd = If(Not Row.IsNull("QtdArtigo"), Row.Item("QtdArtigo"), 0)
                        qtd = qtd - If(Not Row.IsNull("QtdArtDev"), Row.Item("QtdArtDev"), 0)

                        LI.SubItems.Add(qtd.ToDecimal())
                        ' The cost is shown with thousands grouping and three decimals, so 1234.5
                        ' appears as 1,234.500 under an English culture.
                        LI.SubItems.Add((If(Not Row.IsNull("CstMovMto"), CDbl(Row.Item("CstMovMto")), CDbl(0))).ToString("#,##0.000"))
                        LI.ForeColor = Drawing.Color.Gray
                        LI.ImageIndex = 1
                        ListaItens.Add(LI)

                    Next
                    ' Rows are added in one AddRange call. Because it sits inside the Try, an
                    ' exception on any row means none of the collected rows are shown; the message
                    ' appears in the Erro dialog instead.
                    LVEstatisticas.Items.AddRange(ListaItens.ToArray)
                Catch ex As Exception
                    Dim F As New Erro
                    F.Produto = Principal.Produto
                    F.CodErro.Text = ex.Message
                    F.ShowDialog()
                End Try
            End If
            ' Clears the dataset as the team's note asks, before Using disposes it.
            Dt.Clear()
        End Using

        Funcoes.RedimListView(LVEstatisticas)
        With LVEstatisticas
            ' Reapplies CSEstatisticas, sorts by its SortColumn and Order, and shows the matching
            ' sort icon. The status text stays empty when no rows were loaded.
            .ListViewItemSorter = CSEstatisticas
            .Sort()
            .SetSortIcon(CSEstatisticas.SortColumn, CSEstatisticas.Order)
            SLEstatisticas.Text = If(.Items.Count <> 0, .Items.Count & " " & Funcoes.LoadString("F1985"), "")
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Empties the list and every statistics label without touching the sorter.
    ''' </summary>
    Public Sub LimparEstatisticas()
        LVEstatisticas.Items.Clear()

        ConsumoAnoAmterior.Text = ""
        ConsumoAnoCorrente.Text = ""
        ConsumoMediaMensal.Text = ""
        CstMedio.Text = ""
        ValStock.Text = ""
        QEE.Text = ""
        PontoEncomenda.Text = ""
        Existencia.Text = ""
        QuantPedidaCompra.Text = ""
        QuantEncomendada.Text = ""
        QuantPedidaArmazem.Text = ""
        Situacao.Text = ""
        StkMaximo.Text = ""
        StkMinimo.Text = ""
        StkSeguranca.Text = ""

        SLEstatisticas.Text = ""
    End Sub
    ''' <summary>
    ''' Reuses the picker from Principal.SelArtigosArmazem, limited to one article in the current
    ''' warehouse, with the warehouse fixed.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        Dim F As Param4

        F = Principal.SelArtigosArmazem
        F.Armazem = Propriedades.Armazem
        F.SelArmazem = False
        F.MultiArtigos = False
        F.CodigoOT = ""
        F.CódigoObjecto = ""

        If F.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' ObjPrincipal tells which list the user confirmed from. The main list supplies the
            ' code from the item's Tag, the substitutes list from its Text. On OK a selected item
            ' is expected in that list.
            If F.ObjPrincipal = F.LVParam.Name Then
                CarregarArtigo(F.LVParam.SelectedItems(0).Tag)
            ElseIf F.ObjPrincipal = F.LVSubstitutos.Name Then
                CarregarArtigo(F.LVSubstitutos.SelectedItems(0).Text)
            End If

            VerificarArtigo()
        End If
        F = Nothing
    End Sub
    ''' <summary>
    ''' Looks up the current article code in the main ListView. If found, it selects that row and
    ''' enables navigation; if not found, or the list is empty, it disables navigation and enables
    ''' LimparFiltro.
    ''' </summary>
    Public Sub VerificarArtigo()
        Dim LV As System.Windows.Forms.ListView
        Dim LI As ListViewItem
        Dim aux As Integer

        LV = Principal.ListView

        If LV.Items.Count <> 0 Then
            LI = LV.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodArtigo.Tag)

            If LI Is Nothing Then
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
                LimparFiltro.Enabled = True  'limpa filtro -> volta a preencher info -> tem filtro rem...
            Else
                If LI.Text = CodArtigo.Tag Then
                    Reg = LI.Index

                    ' Reg is zero-based, so the display adds one; with Reg 0 and TotalReg 20 it
                    ' shows "1 / 20".
                    aux = Reg + 1
                    Registo.Text = aux & " / " & TotalReg

                    LV.Items(Reg).Selected = True
                    LV.Items(Reg).Focused = True

                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                    LimparFiltro.Enabled = False
                End If
            End If
        Else
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
            LimparFiltro.Enabled = True
        End If

        LV = Nothing
    End Sub

End Class
