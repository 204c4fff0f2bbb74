' Fills the side tree TVParam according to the current view mode and builds search conditions from
' the ProcurarPor box for articles, cost and entry documents, orders, tools, staff, objects and
' work orders. Each search method checks the box, builds a text fragment of LIKE comparisons from
' it, sets Filtro to True and passes the fragment to the matching loader. A search runs only when
' the box has text and, in every method but ProcurarDocumentoEntrada, its fore colour is black;
' LimparFiltro puts the gray hint text back, so gray marks the placeholder. Several methods turn a
' per-language column expression from DscParam into a translated-column match that falls back to
' the base column when the translated one is null or empty. After a dialog closes, focus returns
' to whichever list ObjPrincipal names.
Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    Public Sub CarregarTreeViewArtigos()
        ' Only the two modes below are handled; any other value of ModoVisualizacaoArtigosTV
        ' leaves the label and the tree unchanged.
        Select Case ModoVisualizacaoArtigosTV
            Case "ArtigosObjeto"
                ' The label text key depends on Principal.Produto: "AWW" or "AWWE" gives one key,
                ' any other product gives the other.
                LBTVParam.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2969", "F2968"))
                With TVParam
                    .Tag = "ArtigosObjeto"
                    .Nodes.Clear()

                    ' The login entity narrows the load: a cost-centre login with a code passes
                    ' "I" plus that code, a client login with a code passes "E" plus that code,
                    ' and any other login uses the user-only overload.
                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        .Nodes.Add(Funções.CarregarArtigosObjeto(Principal.Utilizador, "I", Principal.LoginEntidade.CodeText, "Principal"))
                    ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        .Nodes.Add(Funções.CarregarArtigosObjeto(Principal.Utilizador, "E", Principal.LoginEntidade.CodeText, "Principal"))
                    Else
                        .Nodes.Add(Funções.CarregarArtigosObjeto(Principal.Utilizador, "Principal"))
                    End If

                    ' The loader must leave at least one root node, because Nodes(0) is read
                    ' straight after sorting.
                    .Sort()
                    .Nodes(0).Expand()
                End With

            Case "NormaMateriais"
                LBTVParam.Text = Funções.LoadString("F0232")
                With TVParam
                    .Tag = "NormaMateriais"
                    ' Unlike the branch above, this branch does not clear the nodes itself; it
                    ' hands the whole tree to CarregarNormaMateriais.
                    Funções.CarregarNormaMateriais(TVParam, Principal.Utilizador)

                    .Sort()
                    .Nodes(0).Expand()
                End With
        End Select
    End Sub

    Public Sub CarregarTreeViewObjectos()
        ' The sort and expand after this Select run for every mode, so even an unhandled mode
        ' needs a root node already in the tree.
        Select Case ModoVisualizacaoObjectosTV
            Case "Sistemas"
                LBTVParam.Text = Funções.LoadString("F0236")
                ' A zero system count picks the overload without the user; any other count passes
                ' the user to the loader.
                If Principal.Utilizador.NroSistemas = 0 Then
                    Funções.CarregarSistemas(TVParam, False)
                Else
                    Funções.CarregarSistemas(TVParam, Principal.Utilizador, False)
                End If
                ' Each mode gives the root node its own icon (0, 26, 47 or 48), set for both the
                ' normal and the selected state.
                TVParam.Nodes(0).ImageIndex = 0
                TVParam.Nodes(0).SelectedImageIndex = 0

            Case "CenCusto"
                LBTVParam.Text = Funções.LoadString("F0220")
                If Principal.Utilizador.NroCentrosCusto = 0 Then
                    ' With no cost centres on the user, the login code is passed only for a
                    ' cost-centre login that has a code, and an empty string otherwise; e.g. Tag
                    ' "CenCusto" with CodeText "A1" passes "A1".
                    Funções.CarregarCentrosCusto(TVParam, If(Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "", Principal.LoginEntidade.CodeText, ""), False)
                ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCentrosCusto(TVParam, Principal.LoginEntidade.CodeText, False)
                Else
                    Funções.CarregarCentrosCusto(TVParam, Principal.Utilizador, False)
                End If
                TVParam.Nodes(0).ImageIndex = 26
                TVParam.Nodes(0).SelectedImageIndex = 26

            Case "Clientes"
                LBTVParam.Text = Funções.LoadString("F0221")
                If Principal.Utilizador.NroClientes = 0 Then
                    ' Same rule as for cost centres, keyed on a "Cliente" login instead.
                    Funções.CarregarClientes(TVParam, If(Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "", Principal.LoginEntidade.CodeText, ""))
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarClientes(TVParam, Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarClientes(TVParam, Principal.Utilizador)
                End If
                TVParam.Nodes(0).ImageIndex = 47
                TVParam.Nodes(0).SelectedImageIndex = 47

            Case "Localizacoes"
                LBTVParam.Text = Funções.LoadString("F4089")
                ' Locations are loaded with no user or login argument.
                Funções.CarregarLocalizacoes(TVParam)
                TVParam.Nodes(0).ImageIndex = 48
                TVParam.Nodes(0).SelectedImageIndex = 48

        End Select

        TVParam.Sort()
        TVParam.Nodes(0).Expand()
    End Sub

    Public Sub EstatisticasArtigo()
        Dim FormEstArtigos As EstatisticasArtigo

        ' The statistics dialog is opened modally with the "SelArtigosArmazem" tag and disposed as
        ' soon as it closes.
        FormEstArtigos = New EstatisticasArtigo() With {
            .Tag = "SelArtigosArmazem"
        }

        FormEstArtigos.ShowDialog()
        FormEstArtigos.Dispose()
        FormEstArtigos = Nothing

        ' ObjPrincipal holds the Name of the list that owned focus; if it matches neither list,
        ' focus is left as the dialog left it.
        If ObjPrincipal = LVParam.Name Then
            LVParam.Select()
            LVParam.Focus()

        ElseIf ObjPrincipal = LVSubstitutos.Name Then
            LVSubstitutos.Select()
            LVSubstitutos.Focus()

        End If
    End Sub

    Public Sub ExcluirArtigo()
        With LVParam
            Dim i As Integer
            Dim Artigo As New ObsaRen.Functions.Artigo

            ' Only the first selected row is acted on; with nothing selected an information
            ' message is shown instead.
            If .SelectedItems.Count <> 0 Then
                Cursor = Cursors.WaitCursor

                ' The code comes from the row text and the description from sub-item 1, so the
                ' list needs at least two columns.
                Artigo.CodArtigo = .SelectedItems(0).Text
                Artigo.DscArtigo = .SelectedItems(0).SubItems(1).Text

                ' The row is removed only when ExcluirMaterialMestreArtigos reports success; the
                ' form Name is passed along with the article.
                If ExcluirMaterialMestreArtigos(Artigo, Name) Then
                    ' After removal the item that followed now sits at index i; if the last row
                    ' was deleted, i is clamped to the new last row. Example: 5 rows, delete index
                    ' 4, 4 rows remain, 4 <= 4 so i becomes 3.
                    i = .SelectedItems(0).Index
                    .Items.RemoveAt(i)
                    If .Items.Count <> 0 Then
                        StatusLabel.Text = CStr(.Items.Count) & " " & Funções.LoadString("F0431")
                        If .Items.Count <= i Then i = .Items.Count - 1
                        .Items(i).Selected = True
                        .Items(i).Focused = True
                        .Items(i).EnsureVisible()
                    Else
                        ' The status text is cleared once the list is empty.
                        StatusLabel.Text = ""
                    End If
                End If

                ' The wait cursor is reset whether or not the deletion succeeded.
                Cursor = Cursors.Default

            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If

            ' Focus returns to the list on both the selected and the empty path.
            .Select()
            .Focus()

        End With
    End Sub

    Public Sub FornecedoresArtigos()
        Dim FormFornecedores As FornecedoresArtigo

        ' A null or empty Armazem is replaced with "<-->" before it reaches the dialog.
        FormFornecedores = New FornecedoresArtigo() With {
            .Tag = "SelArtigosArmazem",
            .Armazem = If(String.IsNullOrEmpty(Armazem), "<-->", Armazem)
        }

        FormFornecedores.ShowDialog()
        FormFornecedores = Nothing

        If ObjPrincipal = LVParam.Name Then
            LVParam.Select()
            LVParam.Focus()

        ElseIf ObjPrincipal = LVSubstitutos.Name Then
            LVSubstitutos.Select()
            LVSubstitutos.Focus()

        End If
    End Sub

    Public Sub IncluirArtigoNormaMateriais()
        ' The dialog opens in the "IncluirMaterialNormaMateriais" mode and is prefilled from the
        ' selected tree node.
        Dim FormRegArtigos As New RegMaterialMestreArtigos With {.Tag = "IncluirMaterialNormaMateriais"}

        With TVParam
            If .SelectedNode IsNot Nothing Then
                ' Tree depth maps to the code fields: level 1 is a class, level 2 a family under a
                ' class, level 3 a subfamily; each node's Tag holds its code. Example: a level 3
                ' node fills subfamily from itself, family from its parent and class from its
                ' grandparent. The root or deeper levels leave the fields empty.
                If .SelectedNode.Level = 1 Then
                    FormRegArtigos.CodClasse.Text = CStr(.SelectedNode.Tag)

                ElseIf .SelectedNode.Level = 2 Then
                    FormRegArtigos.CodClasse.Text = CStr(.SelectedNode.Parent.Tag)
                    FormRegArtigos.CodFamilia.Text = CStr(.SelectedNode.Tag)

                ElseIf .SelectedNode.Level = 3 Then
                    FormRegArtigos.CodClasse.Text = CStr(.SelectedNode.Parent.Parent.Tag)
                    FormRegArtigos.CodFamilia.Text = CStr(.SelectedNode.Parent.Tag)
                    FormRegArtigos.CodSubFamilia.Text = CStr(.SelectedNode.Tag)

                End If
            End If
        End With

        FormRegArtigos.ShowDialog()
        FormRegArtigos = Nothing

        With LVParam
            ' After the dialog, the norm view is refreshed only when exactly one row is selected;
            ' the status then shows the row count or is blank.
            If .SelectedItems.Count = 1 Then SeleccionarNormaMateriais()
            StatusLabel.Text = If(.Items.Count <> 0, CStr(.Items.Count) & " " & Funções.LoadString("F0431"), "")

            .Select()
            .Focus()
        End With
    End Sub

    Public Sub LimparFiltro()
        ' Restoring the hint in gray is what makes the search methods skip the box until the user
        ' types real text.
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False
        Filtro = False
        StatusLabel.Text = ""

        LVParam.Items.Clear()
        ' Both lists are emptied and passed to RedimListView after clearing.
        Funções.RedimListView(LVParam)

        LVSubstitutos.Items.Clear()
        Funções.RedimListView(LVSubstitutos)
    End Sub

    Public Sub ProcurarArtigo()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim CodDscArtigo, CondPesquisa As String
            ' The box text goes through ToSearchBox and FixString once, and every LIKE below
            ' reuses this value inside single quotes.
            Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' If DscMestreArtigos returns exactly "MestreArtigos.DscArtigo", no translated column
            ' exists and CodDscArtigo becomes empty; otherwise the leading base column is
            ' stripped, e.g. "MestreArtigos.DscArtigo, T.Dsc" becomes "T.Dsc".
            CodDscArtigo = DscParam.DscMestreArtigos(Idioma) : CondPesquisa = String.Empty
            CodDscArtigo = If(CodDscArtigo <> "MestreArtigos.DscArtigo", CodDscArtigo.Replace("MestreArtigos.DscArtigo, ", ""), "")

            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                ' Matches the article code, then either the base description only where the
                ' translated column is null or empty, or the translated column itself, then the
                ' object code and the órgão terms from ProcurarOrgao. It starts with "AND" so it
                ' appends to VerificarArtigosMestreArtigos.
                CondPesquisa = "AND ((MestreArtigos.CodArtigo LIKE '" & TxtPesquisa & "' OR " &
                               If(CodDscArtigo <> "", "((" & CodDscArtigo & " IS NULL OR " & CodDscArtigo & " = '') AND " &
                               "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') OR " & CodDscArtigo & " LIKE '" & TxtPesquisa & "') ", "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') ") &
                               "OR Objectos.CodObjeto LIKE '" & TxtPesquisa & "' " & ProcurarOrgao(ProcurarPor.Text.ToSearchBox) & ")"

            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                ' The norm view uses the same code and description logic but has no object or
                ' órgão terms.
                CondPesquisa = "AND (MestreArtigos.CodArtigo LIKE '" & TxtPesquisa & "' OR " &
                               If(CodDscArtigo <> "", "((" & CodDscArtigo & " IS NULL OR " & CodDscArtigo & " = '') AND " &
                               "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') OR " & CodDscArtigo & " LIKE '" & TxtPesquisa & "') ", "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') ")

            End If

            ' For a mode other than these two, CondPesquisa stays empty and the loader runs with
            ' only the base condition.
            Filtro = True
            CarregarArtigosMestreArtigos(VerificarArtigosMestreArtigos & CondPesquisa)

        End If
    End Sub

    Public Sub ProcurarArtigoArmazem()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ' A search by warehouse needs a code in CodObjecto.Tag; without one the user is told
            ' and sent to CodObjecto.
            If Not String.IsNullOrEmpty(CStr(CodObjecto.Tag)) Then
                Dim CodDscArtigo, CondPesquisa As String
                Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

                CodDscArtigo = DscParam.DscMestreArtigos(Idioma) : CondPesquisa = String.Empty
                CodDscArtigo = If(CodDscArtigo <> "MestreArtigos.DscArtigo", CodDscArtigo.Replace("MestreArtigos.DscArtigo, ", ""), "")

                If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                    ' Same as the article search, with the location column Artigos.LocLzcArt also
                    ' matched.
                    CondPesquisa = "AND ((MestreArtigos.CodArtigo LIKE '" & TxtPesquisa & "' OR " &
                                   If(CodDscArtigo <> "", "((" & CodDscArtigo & " IS NULL OR " & CodDscArtigo & " = '') AND " &
                                   "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') OR " & CodDscArtigo & " LIKE '" & TxtPesquisa & "') ", "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') ") &
                                   "OR Artigos.LocLzcArt LIKE '" & TxtPesquisa & "' OR Objectos.CodObjeto LIKE '" & TxtPesquisa & "' " & ProcurarOrgao(ProcurarPor.Text.ToSearchBox) & ")"

                ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                    ' The norm view matches code, description and location only.
                    CondPesquisa = "AND ((MestreArtigos.CodArtigo LIKE '" & TxtPesquisa & "' OR " &
                                   If(CodDscArtigo <> "", "((" & CodDscArtigo & " IS NULL OR " & CodDscArtigo & " = '') AND " &
                                   "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') OR " & CodDscArtigo & " LIKE '" & TxtPesquisa & "') ", "MestreArtigos.DscArtigo LIKE '" & TxtPesquisa & "') ") &
                                   "OR Artigos.LocLzcArt LIKE '" & TxtPesquisa & "') "

                End If

                CarregarArtigosArmazem(VerificarArtigosArmazem & CondPesquisa)

            Else
                MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodObjecto.Focus()

            End If
        End If
    End Sub

    Public Sub ProcurarDocumentoCusto()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ' The login filter comes first, so the search text is joined with AND when it already
            ' holds "WHERE" and starts the clause with WHERE otherwise; an empty filter gives
            ' "WHERE (...".
            Dim CondPesquisa As String = FiltroLogin.FiltroLoginDocCusto(False)
            Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' The same five columns are matched twice, joined by OR; the second group also
            ' requires StaDocCst = 'N'.
            CondPesquisa &= If(CondPesquisa.Contains("WHERE"), "AND ", "WHERE ") & "(Gastos.CodDocCst LIKE '" & TxtPesquisa & "' OR Gastos.CodTipMov LIKE '" & TxtPesquisa & "' OR " &
                           "Gastos.CodRefere LIKE '" & TxtPesquisa & "' OR Gastos.CodForNcd LIKE '" & TxtPesquisa & "' OR " &
                           "Gastos.DscGastos LIKE '" & TxtPesquisa & "') OR " &
                           "(Gastos.StaDocCst = 'N' AND (Gastos.CodDocCst LIKE '" & TxtPesquisa & "' OR " &
                           "Gastos.CodTipMov LIKE '" & TxtPesquisa & "' OR Gastos.CodRefere LIKE '" & TxtPesquisa & "' OR " &
                           "Gastos.CodForNcd LIKE '" & TxtPesquisa & "' OR Gastos.DscGastos LIKE '" & TxtPesquisa & "')) "

            Filtro = True
            CarregarDocumentosCusto(CondPesquisa)
        End If
    End Sub

    Public Sub ProcurarDocumentoEntrada()
        ' Only emptiness is checked here; the gray hint colour is not tested.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)
            ' Matches entry code, movement type, document, supplier code and supplier short name.
            Dim CondPesquisa As String = "AND (Entradas.CodEntrda LIKE '" & TxtPesquisa & "' OR Entradas.CodTipMov LIKE '" & TxtPesquisa & "' OR " &
                                         "Entradas.DocEntrda LIKE '" & TxtPesquisa & "' OR Entradas.CodForNcd LIKE '" & TxtPesquisa & "' OR " &
                                         "Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "' OR Entradas.DscEntrda LIKE '" & TxtPesquisa & "') "

            Filtro = True
            CarregarDocumentosEntrada(CondPesquisa)

        End If
    End Sub

    Public Sub ProcurarEncomendas()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ' The search runs only when VerificarEstadoEncomenda returns True.
            If VerificarEstadoEncomenda() Then
                Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

                ' CarregarEncomendas takes no argument, so the condition reaches it only through
                ' the CondEncomenda field, which this line extends rather than replaces.
                CondEncomenda &= "AND (ReqEnc.CodRqcEnc LIKE '" & TxtPesquisa & "' OR ReqEnc.DscRqcEnc LIKE '" & TxtPesquisa & "' OR " &
                                 "ReqEnc.CodForNcd LIKE '" & TxtPesquisa & "' OR Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "') "

                Filtro = True
                CarregarEncomendas()

            End If
        End If
    End Sub

    Public Sub ProcurarFerramentas()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim DscCenCusto, CondPesquisa As String
            Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' Same stripping rule as for articles: an exact "Cencusto.DscCenCst" leaves no
            ' translated column, anything else loses its leading base column.
            DscCenCusto = DscParam.DscCentroCusto(Idioma)
            DscCenCusto = If(DscCenCusto <> "Cencusto.DscCenCst", DscCenCusto.Replace("Cencusto.DscCenCst, ", ""), "")

            ' Matches object code and description, cost-centre code, the cost-centre description
            ' with translated fallback, client code and supplier short name.
            CondPesquisa = "AND (Objectos.CodObjeto LIKE '" & TxtPesquisa & "' OR Objectos.DscObjeto LIKE '" & TxtPesquisa & "' OR " &
                            "Objectos.CodCenCst LIKE '" & TxtPesquisa & "' OR " &
                           If(DscCenCusto <> "", "((" & DscCenCusto & " IS NULL OR " & DscCenCusto & " = '') AND " &
                           "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "') OR " & DscCenCusto & " LIKE '" & TxtPesquisa & "' ", "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "' ") &
                            "OR Objectos.CodCliNte LIKE '" & TxtPesquisa & "' OR Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "') "

            Filtro = True
            CarregarFerramentas(CondPesquisa, True)

        End If
    End Sub

    Public Sub ProcurarFMP()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim CondPesquisa As String
            ' Unlike the other searches, the text is kept unfixed here and FixString is applied at
            ' each use, including on CódigoObjecto, which limits the rows to one object.
            Dim TxtPesquisa As String = ProcurarPor.Text.ToSearchBox

            ' This fragment begins with WHERE, so CarregarFMP receives a whole clause rather than
            ' an extension.
            CondPesquisa = "WHERE (CodFicha_ LIKE '" & Funções.FixString(TxtPesquisa) & "' OR " &
                           "DscFicha_ LIKE '" & Funções.FixString(TxtPesquisa) & "') " &
                           "AND CodObjeto = '" & Funções.FixString(CódigoObjecto) & "' "

            Filtro = True
            CarregarFMP(CondPesquisa)
        End If
    End Sub

    Public Sub ProcurarFuncionario()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim DscCenCusto, CondPesquisa As String
            Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            DscCenCusto = DscParam.DscCentroCusto(Idioma)
            DscCenCusto = If(DscCenCusto <> "Cencusto.DscCenCst", DscCenCusto.Replace("Cencusto.DscCenCst, ", ""), "")

            ' Besides the employee's own columns, employees are also matched through the
            ' CencustoFunc links by cost-centre code or description, and through the ClienteFunc
            ' links by client code or name, where the linked entity must have CodTipEnt = 'C'.
            CondPesquisa = "AND (Funcionario.CodFunCnr LIKE '" & TxtPesquisa & "' OR Funcionario.NomFunCnr LIKE '" & TxtPesquisa & "' OR " &
                           "Funcionario.CodCenCst LIKE '" & TxtPesquisa & "' OR " & If(DscCenCusto <> "", "((" & DscCenCusto & " IS NULL OR " & DscCenCusto & " = '') AND " &
                           "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "') OR " & DscCenCusto & " LIKE '" & TxtPesquisa & "' ", "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "' ") &
                           "OR Funcionario.CodCliNte LIKE '" & TxtPesquisa & "' OR " &
                           "Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "' OR Funcionario.CodFunCnr IN (SELECT CencustoFunc.CodFunCnr FROM (CencustoFunc LEFT JOIN Cencusto ON CencustoFunc.CodCenCst = Cencusto.CodCenCst) " &
                           "WHERE (CencustoFunc.CodCenCst LIKE '" & TxtPesquisa & "' OR " & If(DscCenCusto <> "", "((" & DscCenCusto & " IS NULL OR " & DscCenCusto & " = '') AND " &
                           "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "') OR " & DscCenCusto & " LIKE '" & TxtPesquisa & "')) ", "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "')) ") &
                           "OR Funcionario.CodFunCnr IN (SELECT ClienteFunc.CodFunCnr FROM (ClienteFunc " &
                           "LEFT JOIN Forneced ON ClienteFunc.CodForNcd = Forneced.CodForNcd) " &
                           "WHERE (ClienteFunc.CodForNcd LIKE '" & TxtPesquisa & "' OR Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "') AND Forneced.CodTipEnt = 'C')) "

            Filtro = True
            ' The form Tag picks the loader; any other Tag sets Filtro but loads nothing.
            If Me.Tag = "Funcionarios" Then
                CarregarFuncionarios(CondPesquisa)

            ElseIf Me.Tag = "FuncionariosOT" Then
                CarregarFuncionariosOT(CondPesquisa)

            End If
        End If
    End Sub

    Public Sub ProcurarObjecto()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            Dim DscCenCusto, CondPesquisa As String
            Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' The login filter for objects is the base, and the search is appended with AND
            ' without checking for WHERE, unlike ProcurarDocumentoCusto.
            DscCenCusto = DscParam.DscCentroCusto(Idioma) : CondPesquisa = FiltroLogin.FiltroLoginObjectos(False)
            DscCenCusto = If(DscCenCusto <> "Cencusto.DscCenCst", DscCenCusto.Replace("Cencusto.DscCenCst, ", ""), "")

            ' Adds the responsible employee's code and name to the columns matched in
            ' ProcurarFerramentas.
            CondPesquisa &= "AND (Objectos.CodObjeto LIKE '" & TxtPesquisa & "' OR Objectos.DscObjeto LIKE '" & TxtPesquisa & "' OR " &
                            "Objectos.CodFunCnr LIKE '" & TxtPesquisa & "' OR Funcionario.NomFunCnr LIKE '" & TxtPesquisa & "' OR " &
                            "Objectos.CodCenCst LIKE '" & TxtPesquisa & "' OR " & If(DscCenCusto <> "", "((" & DscCenCusto & " IS NULL OR " & DscCenCusto & " = '') AND " &
                            "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "') OR " & DscCenCusto & " LIKE '" & TxtPesquisa & "' ", "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "' ") &
                            "OR Objectos.CodCliNte LIKE '" & TxtPesquisa & "' OR Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "') "

            Filtro = True
            CarregarObjectos(CondPesquisa)

        End If
    End Sub

    ''' <summary>
    ''' Returns a fragment starting with "OR " that goes inside a parenthesis already opened by the
    ''' caller; FixString is applied here, so callers pass the unfixed text.
    ''' </summary>
    Public Function ProcurarOrgao(TxtPesquisa As String) As String
        Dim DscOrg As String = DscParam.DscOrgao(Idioma)
        ' An exact "Orgaos.CodOrgao_" means no translated column and only the code is matched;
        ' anything else loses its leading base column and gets the null-or-empty fallback.
        DscOrg = If(DscOrg <> "Orgaos.CodOrgao_", DscOrg.Replace("Orgaos.CodOrgao_, ", ""), "")

        Return "OR " & If(DscOrg <> "", "((" & DscOrg & " IS NULL OR " & DscOrg & " = '') AND " &
                "Orgaos.CodOrgao_ LIKE '" & Funções.FixString(TxtPesquisa) & "') OR " & DscOrg & " LIKE '" & Funções.FixString(TxtPesquisa) & "' ", "Orgaos.CodOrgao_ LIKE '" & Funções.FixString(TxtPesquisa) & "' ")
    End Function

    Public Sub ProcurarOT()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ' The search runs only when VerificarEstadoOT returns True.
            If VerificarEstadoOT() Then
                Dim DscCenCusto, CondPesquisa As String
                Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

                DscCenCusto = DscParam.DscCentroCusto(Idioma)
                ' Whole-number input is compared to Calibra.UltOrdClb as a number, anything else
                ' is matched against CodOrdClb. Example: "125" gives "Calibra.UltOrdClb = 125",
                ' while "OT-1" gives a LIKE on the code.
                CondPesquisa = "AND (" & If(Integer.TryParse(ProcurarPor.Text, Nothing), "Calibra.UltOrdClb = " & CStr(CInt(ProcurarPor.Text)) & " ", "Calibra.CodOrdClb LIKE '" & TxtPesquisa & "' ")

                DscCenCusto = If(DscCenCusto <> "Cencusto.DscCenCst", DscCenCusto.Replace("Cencusto.DscCenCst, ", ""), "")

                CondPesquisa &= "OR Calibra.DscOrdClb LIKE '" & TxtPesquisa & "' OR " &
                                "Calibra.CodObjeto LIKE '" & TxtPesquisa & "' OR Objectos.DscObjeto LIKE '" & TxtPesquisa & "' OR " &
                                "Calibra.CodCenCst LIKE '" & TxtPesquisa & "' OR " & If(DscCenCusto <> "", "((" & DscCenCusto & " IS NULL OR " & DscCenCusto & " = '') AND " &
                                "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "') OR " & DscCenCusto & " LIKE '" & TxtPesquisa & "' ", "Cencusto.DscCenCst LIKE '" & TxtPesquisa & "' ") &
                                "OR Calibra.CodCliNte LIKE '" & TxtPesquisa & "' OR Forneced.NomFtsFcd LIKE '" & TxtPesquisa & "') "

                Filtro = True
                ' CondOT comes first and the search fragment is appended to it.
                CarregarOT(CondOT & CondPesquisa)
            End If
        End If
    End Sub

    Public Sub ProcurarOTProjecto()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            If VerificarEstadoOT() Then
                Dim TxtPesquisa As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)
                ' The project view matches only order code, order description, object code and
                ' object description, with no cost-centre or client terms.
                Dim CondOrdemServicos As String = "AND (Calibra.CodOrdClb LIKE '" & TxtPesquisa & "' OR " &
                                                  "Calibra.DscOrdClb LIKE '" & TxtPesquisa & "' OR " &
                                                  "Calibra.CodObjeto LIKE '" & TxtPesquisa & "' OR " &
                                                  "Objectos.DscObjeto LIKE '" & TxtPesquisa & "') "

                Filtro = True
                CarregarOTProjecto(CondOrdemServicos)

            End If
        End If
    End Sub

End Class
