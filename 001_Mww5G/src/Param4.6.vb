' A multi-purpose picker form whose behaviour depends entirely on the string in its Tag, so the
' caller must set Tag before the form is used. The tree view TVParam narrows the content: pressing
' Enter, or double-clicking a leaf node, runs the loader that matches the Tag and fills LVParam.
' The Go-to commands check the current selection for that mode, copy the code held in
' CodObjecto.Tag into CódigoViatura, and set DialogResult to OK. If the selection is not valid,
' they show a message instead. CarregarArmazem refreshes the warehouse header and the
' currency-suffixed column titles, and CarregarArtigosArmazem runs the stock query and rebuilds
' the list with stock-level icons.
Imports ObsaRen

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter reloads whatever node is selected, leaf or not, unlike double-click. The Ifs are
    ''' independent, but Tag holds one value, so at most one loader runs. The Funcionarios and
    ''' FuncionariosOT modes share a loader, and an unrecognised Tag does nothing.
    ''' </summary>
    Private Sub TVParam_KeyDown(sender As Object, e As KeyEventArgs) Handles TVParam.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.Tag = "ArtigosArmazem" Then CarregarDadosArmazem()
            If Me.Tag = "DocumentosCusto" Then CarregarDadosDocumentosCusto()
            If Me.Tag = "DocumentosEntrada" Then CarregarDadosDocumentosEntrada()
            If Me.Tag = "Encomendas" Then CarregarDadosEncomendas()
            If Me.Tag = "Ferramentas" Then CarregarDadosFerramentas()
            If Me.Tag = "FMP" Then CarregarDadosFMP()
            If Me.Tag = "Funcionarios" Or Me.Tag = "FuncionariosOT" Then CarregarDadosFuncionarios()
            If Me.Tag = "NormaMateriais" Then CarregarDadosMateriais()
            If Me.Tag = "Objectos" Then CarregarDadosObjectos()
            If Me.Tag = "OT" Then CarregarDadosOT()
            If Me.Tag = "OTProjecto" Then CarregarDadosOTProjecto()
        End If
    End Sub

    ''' <summary>
    ''' The reload happens only for leaf nodes (no children), so double-clicking a branch node keeps
    ''' the tree's normal expand or collapse behaviour without querying anything.
    ''' </summary>
    Private Sub TVParam_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TVParam.MouseDoubleClick
        If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Nodes.Count = 0 Then
            If Me.Tag = "ArtigosArmazem" Then CarregarDadosArmazem()
            If Me.Tag = "DocumentosCusto" Then CarregarDadosDocumentosCusto()
            If Me.Tag = "DocumentosEntrada" Then CarregarDadosDocumentosEntrada()
            If Me.Tag = "Encomendas" Then CarregarDadosEncomendas()
            If Me.Tag = "Ferramentas" Then CarregarDadosFerramentas()
            If Me.Tag = "FMP" Then CarregarDadosFMP()
            If Me.Tag = "Funcionarios" Or Me.Tag = "FuncionariosOT" Then CarregarDadosFuncionarios()
            If Me.Tag = "NormaMateriais" Then CarregarDadosMateriais()
            If Me.Tag = "Objectos" Then CarregarDadosObjectos()
            If Me.Tag = "OT" Then CarregarDadosOT()
            If Me.Tag = "OTProjecto" Then CarregarDadosOTProjecto()
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection to the node under the pointer on any button release, so a right-click
    ''' menu such as VaiParaTVMenuItem acts on the node that was clicked. Over empty space GetNodeAt
    ''' returns Nothing, which clears the selection.
    ''' </summary>
    Private Sub TVParam_MouseUp(sender As Object, e As MouseEventArgs) Handles TVParam.MouseUp
        TVParam.SelectedNode = TVParam.GetNodeAt(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Shared by the toolbar button and the menu item. Each mode block either sets DialogResult,
    ''' which ends a ShowDialog call so the caller can read CódigoViatura, or explains why nothing
    ''' was chosen.
    ''' </summary>
    Private Sub VaiPara_Click(sender As Object, e As EventArgs) Handles VaiPara.Click, VaiParaMenuItem.Click
        If Me.Tag = "ArtigosArmazem" Then
            ' Either list may supply the pick, but only the one that has focus and a selected row.
            ' If neither qualifies, the user gets a message.
            If LVParam.Focused And LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            ElseIf LVSubstitutos.Focused And LVSubstitutos.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "DocumentosCusto" Then
            ' While the tree has focus, and unless VaiParaInactivo blocks it, a tree node is
            ' accepted. Root-level nodes (Level 0) are refused. This path closes without assigning
            ' CódigoViatura.
            If TVParam.Focused And VaiParaInactivo = False Then
                If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Level <> 0 Then
                    Me.DialogResult = DialogResult.OK
                Else
                    MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            ElseIf LVParam.SelectedItems.Count <> 0 Then
                ' When NaoFornecedor is set, VerificarNaoFornecedorDocCusto returning True refuses
                ' the pick. The message is chosen by comparing the owner form's Name with
                ' RegFuncionario, then RegUtilizador, and otherwise falls back to a general text.
                If NaoFornecedor Then
                    If VerificarNaoFornecedorDocCusto() Then
                        If (Me.Owner IsNot Nothing AndAlso Me.Owner.Name = RegFuncionario.Name) Then
                            MsgBox(Funções.LoadString("F4306"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf (Me.Owner IsNot Nothing AndAlso Me.Owner.Name = RegUtilizador.Name) Then
                            MsgBox(Funções.LoadString("F4307"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            MsgBox(Funções.LoadString("F2166"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If
                    Else
                        CódigoViatura = CodObjecto.Tag
                        Me.DialogResult = DialogResult.OK
                    End If
                Else
                    CódigoViatura = CodObjecto.Tag
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        ' Same tree-or-list rule as DocumentosCusto, but without the VaiParaInactivo switch or the
        ' supplier check.
        If Me.Tag = "DocumentosEntrada" Then
            If TVParam.Focused Then
                If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Level <> 0 Then
                    Me.DialogResult = DialogResult.OK
                Else
                    MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            ElseIf LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F3870"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        ' This mode and the following ones share one rule: any selected row in LVParam is enough,
        ' and only the message key differs.
        If Me.Tag = "Encomendas" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "Ferramentas" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F4225"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "FMP" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0429"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "Funcionarios" Or Me.Tag = "FuncionariosOT" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0366"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "NormaMateriais" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "Objectos" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                ' The message key is chosen from Principal.Produto, so the same empty-selection
                ' case reads differently depending on that value.
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "OT" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "OTProjecto" Then
            If LVParam.SelectedItems.Count <> 0 Then
                CódigoViatura = CodObjecto.Tag
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tree's context menu accepts a node without checking focus, because the menu is opened on
    ''' the tree itself. Only the two document modes react, and each refuses root-level nodes.
    ''' </summary>
    Private Sub VaiParaTVMenuItem_Click(sender As Object, e As EventArgs) Handles VaiParaTVMenuItem.Click
        If Me.Tag = "DocumentosCusto" Then
            If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Level <> 0 Then
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "DocumentosEntrada" Then
            If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Level <> 0 Then
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the article master form modally in the mode named by its Tag. Afterwards, if a row is
    ''' still selected, SeleccionarNormaMateriais runs again so the details reflect any edits, and
    ''' focus returns to the list.
    ''' </summary>
    Public Sub AbrirArtigoNormaMateriais()
        Dim RegMaterial As New RegMaterialMestreArtigos() With {.Tag = "AbrirMaterialNormaMateriais"}
        RegMaterial.ShowDialog()
        If LVParam.SelectedItems.Count <> 0 Then
            SeleccionarNormaMateriais()
        End If
        LVParam.Select()
        LVParam.Focus()
    End Sub

    Public Sub CarregarArmazem()
        ' The old code is compared before it is overwritten, so the filter is cleared only when
        ' the warehouse really changes.
        Dim ArmazemAlterado As Boolean = False
        With RegArmazem
            If .CodArmazem <> CodObjecto.Tag Then ArmazemAlterado = True
            .CodArmazem = CodObjecto.Tag
            ' Parametros.CarregarArmazem fills RegArmazem from the code. The code it leaves in
            ' RegArmazem is then written back to CodObjecto, so the control and the record stay in
            ' step.
            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            CodObjecto.Tag = .CodArmazem
            CodObjecto.Text = .Texto
            CodObjecto.ForeColor = SystemColors.WindowText
            ' The price column title gets the currency suffix, for example CodMoeda "EUR" gives
            ' the F0200 text followed by " (EUR)", and an empty CodMoeda gives the bare text. The
            ' cost column is index 7 in ArtigosObjeto mode, which adds the object and organ
            ' columns, and index 5 in NormaMateriais mode. The column-count check skips this
            ' before the columns exist.
            If Me.Tag = "ArtigosArmazem" And LVParam.Columns.Count <> 0 Then
                If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                    LVParam.Columns(7).Text = Funções.LoadString("F0200") & If(.CodMoeda <> "", " (" & .CodMoeda & ")", "")
                ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                    LVParam.Columns(5).Text = Funções.LoadString("F0200") & If(.CodMoeda <> "", " (" & .CodMoeda & ")", "")
                End If
                LVSubstitutos.Columns(5).Text = Funções.LoadString("F0200") & If(.CodMoeda <> "", " (" & .CodMoeda & ")", "")
            ElseIf Me.Tag = "DocumentosEntrada" And LVParam.Columns.Count <> 0 Then
                LVParam.Columns(4).Text = Funções.LoadString("F0103") & If(.CodMoeda <> "", " (" & .CodMoeda & ")", "")
            End If
        End With
        ' LimparFiltro runs after the header has been updated.
        If ArmazemAlterado Then LimparFiltro()
    End Sub

    ''' <summary>
    ''' Condicao is inserted right after the FROM clause and the employee restriction is appended
    ''' with no separator. Condicao must therefore supply the WHERE part and end with a space
    ''' whenever NroNormaMateriais is nonzero. That restriction keeps only article class, family and
    ''' subfamily combinations that ARQ03Func links to the current employee.
    ''' </summary>
    Public Sub CarregarArtigosArmazem(Condicao As String)
        Dim SQLQuery As String = String.Empty
        Dim LVItemCollection As New List(Of ListViewItem)
        Dim LVItem As ListViewItem
        Dim QtdSld As Double = 0
        Dim LmtMin As Double = 0
        Dim StkSeg As Double = 0
        Dim CstMed As Double = 0

        ' The sorter is removed and redrawing is suspended before the bulk load. DoEvents lets the
        ' wait cursor and the blank status label paint before the query blocks.
        Cursor = Cursors.WaitCursor
        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
            SQLQuery = "SELECT DISTINCT Objectos.CodObjeto, Auxpeca.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", " & DscParam.DscOrgao(Idioma) & ", Artigos.LocLzcArt, Artigos.SldExsArt, MestreArtigos.UndArtigo, Artigos.CstMedArt, Artigos.SitMinArt, Artigos.SitMaxArt, Artigos.StkSegArt, Artigos.FlgArtIna " &
                "FROM (((((Auxpeca LEFT JOIN Objectos ON Auxpeca.CodObjeto = Objectos.CodObjeto) LEFT JOIN Orgaos ON Auxpeca.UltAptOrg = Orgaos.UltAptOrg) LEFT JOIN MestreArtigos ON Auxpeca.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Artigos ON Auxpeca.CodArtigo = Artigos.CodArtigo) LEFT JOIN ARQ03Func " &
                "ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Condicao &
                If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'", "")
        ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
            SQLQuery = "SELECT DISTINCT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Artigos.LocLzcArt, Artigos.SldExsArt, MestreArtigos.UndArtigo, Artigos.CstMedArt, Artigos.SitMinArt, Artigos.SitMaxArt, Artigos.StkSegArt, Artigos.FlgArtIna " &
                "FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Condicao &
                If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'", "")
        End If

        ' The DataSet is disposed by Using, and a result with no tables leaves the list empty.
        Using Tbl As DataSet = Funções.BDSelect(SQLQuery)
            If Tbl.Tables.Count <> 0 Then
                Try
                    For Each Rst As DataRow In Tbl.Tables(0).Rows
                        ' Tag always holds the article code, while Text is the object code in
                        ' ArtigosObjeto mode, so code reading the selection should use Tag.
                        LVItem = New ListViewItem With {
                            .Tag = If(Not Rst.IsNull("CodArtigo"), Rst("CodArtigo"), "")
                        }
                        If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                            LVItem.Text = If(Not Rst.IsNull("CodObjeto"), Rst("CodObjeto"), "")
                            LVItem.SubItems.Add(If(Not Rst.IsNull("CodArtigo"), Rst("CodArtigo"), ""))
                        ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                            LVItem.Text = If(Not Rst.IsNull("CodArtigo"), Rst("CodArtigo"), "")
                        End If
                        ' The subitem order here must match the column indexes that
                        ' CarregarArmazem relabels.
                        LVItem.SubItems.Add(DscParam.DscMestreArtigos(Rst, Idioma, False))
                        If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then LVItem.SubItems.Add(DscParam.DscOrgao(Rst, Idioma, False))
                        LVItem.SubItems.Add(If(Not Rst.IsNull("LocLzcArt"), Rst("LocLzcArt"), ""))
                        ' Null quantities and limits become 0, which feeds directly into the icon
                        ' thresholds below.
                        QtdSld = If(Not Rst.IsNull("SldExsArt"), Rst("SldExsArt"), 0)
                        LVItem.SubItems.Add(QtdSld.ToString("#,##0.00"))
                        LmtMin = If(Not Rst.IsNull("SitMinArt"), Rst("SitMinArt"), 0)
                        StkSeg = If(Not Rst.IsNull("StkSegArt"), Rst("StkSegArt"), 0)
                        LVItem.SubItems.Add(If(Not Rst.IsNull("UndArtigo"), Rst("UndArtigo"), ""))
                        CstMed = If(Not Rst.IsNull("CstMedArt"), Rst("CstMedArt"), 0)
                        LVItem.SubItems.Add(CstMed.ToString("#,##0.000"))
                        ' Icon choice: inactive articles get gray text and icon 29. Otherwise, a
                        ' zero minimum gives 35, above the minimum gives 30, between safety stock
                        ' and the minimum gives 31, and at or below safety stock gives 32. With
                        ' minimum 10 and safety 4, quantity 12 gives 30, 10 gives 31 and 4 gives
                        ' 32. If safety stock is at or above the minimum, 31 is never reached.
                        If Not Rst.IsNull("FlgArtIna") AndAlso Rst("FlgArtIna") Then
                            LVItem.ForeColor = Color.Gray
                            LVItem.ImageIndex = 29
                        Else
                            LVItem.ForeColor = SystemColors.ControlText
                            If LmtMin = 0 Then
                                LVItem.ImageIndex = 35
                            ElseIf QtdSld > LmtMin Then
                                LVItem.ImageIndex = 30
                            ElseIf QtdSld <= LmtMin And QtdSld > StkSeg Then
                                LVItem.ImageIndex = 31
                            ElseIf QtdSld <= StkSeg Then
                                LVItem.ImageIndex = 32
                            End If
                        End If
                        ' Rows are collected and added in one AddRange call instead of one insert
                        ' per row.
                        LVItemCollection.Add(LVItem)
                    Next
                    LVParam.Items.AddRange(LVItemCollection.ToArray)
                Catch ex As Exception
                    Dim FrmErro As New Erro() With {.Produto = Principal.Produto}
                    FrmErro.ShowDialog()
                End Try
            End If
            Tbl.Clear()
        End Using

        ' The comparer is reattached, so the rows are sorted once and the header arrow matches
        ' CSParam's column and order.
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            ' The status count and both Clear commands follow the row count, and an empty result
            ' also shows an information message.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0431"), "")
            Limpar.Enabled = .Items.Count <> 0
            LimparMenuItem.Enabled = .Items.Count <> 0
            If .Items.Count = 0 Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End With

        ' Runs after EndUpdate, when the rows are in place, so it sees the final contents.
        Funções.RedimListView(LVParam)
        ' The cursor is restored on every path, including after a caught error, because the Catch
        ' block does not leave the method.
        Cursor = Cursors.Default
    End Sub

End Class
