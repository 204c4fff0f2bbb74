' Most of these methods keep the tree view TVParam in step with the item picked in the list view
' LVParam. They read that item's grouping codes from the database, then select the node reached by
' following matching Tag values down from the root node, falling back to the root whenever a level
' has no match. SeleccionarArmazem and SeleccionarObjecto work differently: they open a picker
' dialog, store the chosen code in CodObjecto.Tag, then reload and clear the filter. Every lookup
' reads LVParam.SelectedItems(0) without checking it, so a list item must be selected before any
' of them is called.
Imports ObsaRen
Imports WindowsControl

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

#Region "Seleccionar Elementos"

    ''' <summary>
    ''' Reads CodTipMov for the selected item and moves TVParam to the first-level node with that
    ''' Tag. The cost record is looked up by the list item's Tag, not its Text.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()
        Dim TipMov As String = String.Empty, Documento As Boolean
        ' The key goes through Funções.FixString before it is placed inside the quoted SQL
        ' literal. With no list item selected, SelectedItems(0) throws here.
        Using Ds As DataSet = Funções.BDSelect("SELECT CodTipMov FROM Gastos WHERE CodGastos = '" & Funções.FixString(LVParam.SelectedItems(0).Tag) & "'")
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    With Ds.Tables(0).Rows(0)
                        Try 'TIPO DE MOVIMENTO
                            ' A failed read is swallowed and leaves TipMov empty, so the tree is
                            ' then left as it is.
                            TipMov = If(Not .IsNull("CodTipMov"), CType(.Item("CodTipMov"), String), "")
                        Catch ex As Exception
                        End Try
                    End With
                End If
            End If
            ' The rows are cleared before the Using block disposes the DataSet.
            Ds.Clear()
        End Using
        If Not TipMov = "" Then
            If TVParam.SelectedNode IsNot Nothing Then 'Nivel 0
                ' If the node already selected, at any level, carries the same code, the selection
                ' is kept and the tree is not rebuilt.
                If TVParam.SelectedNode.Tag = TipMov Then Documento = True
            End If
            If Not Documento Then
                Try
                    ' The root is selected first so the next line searches only its direct
                    ' children. First throws when no child matches, and the catch puts the
                    ' selection back on the root.
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = TipMov)
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as SeleccionarDocumentoCusto, but the movement type comes from Entradas, matched
    ''' on UltEntrda against the list item's Tag.
    ''' </summary>
    Public Sub SeleccionarDocumentoEntrada()
        Dim TipMov As String = String.Empty, Documento As Boolean
        Using Ds As DataSet = Funções.BDSelect("SELECT CodTipMov FROM Entradas WHERE UltEntrda = '" & Funções.FixString(LVParam.SelectedItems(0).Tag) & "'")
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    With Ds.Tables(0).Rows(0)
                        Try 'TIPO DE MOVIMENTO
                            TipMov = If(Not .IsNull("CodTipMov"), CType(.Item("CodTipMov"), String), "")
                        Catch ex As Exception
                        End Try
                    End With
                End If
            End If
            Ds.Clear()
        End Using
        If Not TipMov = "" Then
            If TVParam.SelectedNode IsNot Nothing Then 'Nivel 0
                If TVParam.SelectedNode.Tag = TipMov Then Documento = True
            End If
            If Not Documento Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = TipMov)
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the dialog from Principal.SelArmazens in selection mode, with Parametrização off and
    ''' ValidarArmazem on. It pre-selects the current code when CodObjecto.Tag holds one.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        Dim Form As Param2 = Principal.SelArmazens
        Form.Parametrização = False
        Form.ValidarArmazem = True
        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then Form.Item = CType(CodObjecto.Tag, String)
        Select Case Form.ShowDialog
            Case DialogResult.OK
                ' Reloading and clearing the filter happen only when OK returns a code different
                ' from the stored one. Confirming the same code changes nothing.
                If CodObjecto.Tag <> Form.LVParam.SelectedItems(0).Text Then
                    CodObjecto.Tag = Form.LVParam.SelectedItems(0).Text
                    CarregarArmazem()
                    LimparFiltro()
                End If
        End Select
        Form = Nothing
    End Sub
    ''' <summary>
    ''' Selects a two-level path: the CodTipMan node under the root, then its CodTipTrb child. The
    ''' record must match both the selected card code and CódigoObjecto.
    ''' </summary>
    Public Sub SeleccionarFMP()
        Dim CodTipMan As String = String.Empty, CodTipTrb As String = String.Empty, SQL As String = String.Empty, Seleccionado As Boolean
        ' The LEFT JOIN keeps the card row even when its CodTipTrb has no TipTrabalho row.
        ' CodTipMan then reads as empty and no selection happens.
        SQL = "SELECT Fichas.CodTipTrb, TipTrabalho.CodTipMan FROM (Fichas LEFT JOIN TipTrabalho ON Fichas.CodTipTrb = TipTrabalho.CodTipTrb) WHERE Fichas.CodFicha_ = '" &
            Funções.FixString(LVParam.SelectedItems(0).Text) & "' AND Fichas.CodObjeto = '" & Funções.FixString(CódigoObjecto) & "'"
        Using Ds As DataSet = Funções.BDSelect(SQL)
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            CodTipTrb = If(Not .IsNull("CodTipTrb"), CType(.Item("CodTipTrb"), String), "")
                            CodTipMan = If(Not .IsNull("CodTipMan"), CType(.Item("CodTipMan"), String), "")
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        ' Both codes must be non-empty. A path cannot be built from only one of them.
        If Not CodTipMan = "" And Not CodTipTrb = "" Then
            If TVParam.SelectedNode IsNot Nothing Then 'Nivel 0
                ' The current selection counts as correct only on a level-2 node whose own Tag and
                ' whose parent's Tag both match.
                If TVParam.SelectedNode.Level = 2 Then
                    If TVParam.SelectedNode.Tag = CodTipTrb AndAlso TVParam.SelectedNode.Parent.Tag = CodTipMan Then Seleccionado = True
                End If
            End If
            If Not Seleccionado Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodTipMan)
                    ' If the CodTipMan node is found but has no CodTipTrb child, this First
                    ' throws. The catch then resets the selection to the root rather than leaving
                    ' it on the level-1 node.
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodTipTrb)
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the chain of specialty codes from the employee's own specialty up through its
    ''' CodDepartamento links, then walks TVParam down that chain, expanding each node.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        Dim SQL As String = String.Empty, Seleccionado As Boolean, Esp As New Functions.Especialidade
        Dim CodEsp As New List(Of String)
        SQL = "SELECT Funcionario.CodEspCld, Especialidade.CodDepto_ FROM (Funcionario LEFT JOIN Especialidade ON Funcionario.CodEspCld = Especialidade.CodEspCld) WHERE Funcionario.CodFunCnr = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        Using Ds As DataSet = Funções.BDSelect(SQL)
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            If Not .IsNull("CodEspCld") Then
                                ' An empty specialty code is treated like a null one, so nothing
                                ' is added to CodEsp.
                                If .Item("CodEspCld") <> "" Then
                                    Esp.CodEspecialidade = .Item("CodEspCld")
                                    Esp.CodDepartamento = If(Not .IsNull("CodDepto_"), CType(.Item("CodDepto_"), String), "")
                                    CodEsp.Add(Esp.CodEspecialidade)
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        If TVParam.SelectedNode IsNot Nothing Then 'Nivel 0
            ' A node already selected with the employee's specialty is expanded and kept. Unlike
            ' the other lookups, its parents are not checked.
            If TVParam.SelectedNode.Tag = Esp.CodEspecialidade Then
                TVParam.SelectedNode.Expand()
                Seleccionado = True
            End If
        End If
        If Not Seleccionado Then
            ' Each pass loads the parent specialty through Funções.CarregarEspecialidade and
            ' records it. The loop stops only when the loaded record's CodDepartamento is empty.
            While Not String.IsNullOrEmpty(Esp.CodDepartamento)
                Esp.CodEspecialidade = Esp.CodDepartamento
                Funções.CarregarEspecialidade(Esp)
                CodEsp.Add(Esp.CodEspecialidade)
            End While
            ' Example: the employee has specialty A, A's department is B, and B has none. CodEsp
            ' goes from [A, B] to [B, A], so the walk below is root, then B, then A.
            CodEsp.Reverse()
            ' With no specialty loaded, CodEsp is empty and the tree is left untouched.
            If CodEsp.Count <> 0 Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                    For Each Item In CodEsp
                        ' Each step searches only the children of the node selected in the
                        ' previous step. A missing level throws, and the catch returns to the
                        ' root.
                        TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = Item)
                        TVParam.SelectedNode.Expand()
                    Next
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects the three-level path CodClasse, then CodFamLia, then CodSubFml for the article.
    ''' There is no early exit on empty codes: the search always runs and falls back to the root.
    ''' </summary>
    Public Sub SeleccionarNormaMateriais()
        Dim CodClasse As String = String.Empty, CodFamLia As String = String.Empty, CodSubFml As String = String.Empty, SQL As String = String.Empty, Seleccionado As Boolean
        SQL = "SELECT CodClasse, CodFamLia, CodSubFml FROM MestreArtigos WHERE CodArtigo = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        Using Ds As DataSet = Funções.BDSelect(SQL)
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            CodClasse = If(Not .IsNull("CodClasse"), CType(.Item("CodClasse"), String), "")
                            CodFamLia = If(Not .IsNull("CodFamLia"), CType(.Item("CodFamLia"), String), "")
                            CodSubFml = If(Not .IsNull("CodSubFml"), CType(.Item("CodSubFml"), String), "")
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        If TVParam.SelectedNode IsNot Nothing Then
            ' Only a level-3 node can already be the right one, and its two ancestors are compared
            ' as well.
            If TVParam.SelectedNode.Level = 3 Then
                If TVParam.SelectedNode.Tag = CodSubFml And TVParam.SelectedNode.Parent.Tag = CodFamLia And TVParam.SelectedNode.Parent.Parent.Tag = CodClasse Then Seleccionado = True
            End If
        End If
        If Not Seleccionado Then
            Try
                ' The chained lookups run before any assignment. If one level is missing, the
                ' selection is never set to a partial path, and the catch selects the root.
                TVParam.SelectedNode = TVParam.Nodes(0).Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodClasse).Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodFamLia).Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodSubFml)
                TVParam.SelectedNode.Expand()
            Catch ex As Exception
                TVParam.SelectedNode = TVParam.Nodes(0) 'Root
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens a second Param4 from Principal.SelObjectos, with MultiObjectos off so one object is
    ''' picked. Unlike SeleccionarArmazem, OK always reloads and clears the filter, even for the
    ''' same code.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        Dim Form As Param4 = Principal.SelObjectos
        Form.MultiObjectos = False
        Select Case Form.ShowDialog
            Case DialogResult.OK
                CodObjecto.Tag = Form.LVParam.SelectedItems(0).Text
                CarregarObjecto()
                LimparFiltro()
        End Select
        Form = Nothing
    End Sub
    ''' <summary>
    ''' Same two-level CodTipMan/CodTipTrb selection as SeleccionarFMP, but read from Calibra by
    ''' CodOrdClb with no object filter.
    ''' </summary>
    Public Sub SeleccionarOT()
        Dim CodTipMan As String = String.Empty, CodTipTrb As String = String.Empty, SQL As String = String.Empty, Seleccionado As Boolean
        SQL = "SELECT Calibra.CodTipTrb, TipTrabalho.CodTipMan FROM (Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE Calibra.CodOrdClb = '" &
            Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        Using Ds As DataSet = Funções.BDSelect(SQL)
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            CodTipTrb = If(Not .IsNull("CodTipTrb"), CType(.Item("CodTipTrb"), String), "")
                            CodTipMan = If(Not .IsNull("CodTipMan"), CType(.Item("CodTipMan"), String), "")
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        If Not CodTipMan = "" And Not CodTipTrb = "" Then
            If TVParam.SelectedNode IsNot Nothing Then 'Nivel 0
                If TVParam.SelectedNode.Level = 2 Then
                    If TVParam.SelectedNode.Tag = CodTipTrb AndAlso TVParam.SelectedNode.Parent.Tag = CodTipMan Then Seleccionado = True
                End If
            End If
            If Not Seleccionado Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodTipMan)
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodTipTrb)
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collects the object's cost centre and its ancestors through CodCenPai, then walks TVParam
    ''' from the top ancestor down, expanding each node.
    ''' </summary>
    Public Sub SeleccionarObjCenCusto()
        Dim SQL As String = String.Empty, Seleccionado As Boolean, CC As New Parametros.CentroCusto
        Dim CodCC As New List(Of String)
        SQL = "SELECT Objectos.CodCenCst, Cencusto.CodCenPai FROM (Objectos LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) WHERE Objectos.CodObjeto = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        Using Ds As DataSet = Funções.BDSelect(SQL)
            If Not Ds.Tables.Count = 0 Then
                If Not Ds.Tables(0).Rows.Count = 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            If Not .IsNull("CodCenCst") Then
                                ' An empty CodCenCst is skipped, leaving CodCC empty, so the tree
                                ' is not moved below.
                                If .Item("CodCenCst") <> "" Then
                                    CC.CodCenCusto = .Item("CodCenCst")
                                    CC.CodCenCustoPai = If(Not .IsNull("CodCenPai"), CType(.Item("CodCenPai"), String), "")
                                    CodCC.Add(CC.CodCenCusto)
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
        If TVParam.SelectedNode IsNot Nothing Then 'Nivel 0
            If TVParam.SelectedNode.Tag = CC.CodCenCusto Then
                TVParam.SelectedNode.Expand()
                Seleccionado = True
            End If
        End If
        If Not Seleccionado Then
            ' Each pass reloads through Parametros.CarregarCentroCusto, and the loop ends once
            ' CodCenCustoPai comes back empty. Example: C1 with parent P and P with no parent
            ' gives [C1, P], then reversed [P, C1].
            While Not String.IsNullOrEmpty(CC.CodCenCustoPai)
                CC.CodCenCusto = CC.CodCenCustoPai
                Parametros.CarregarCentroCusto(CC, "")
                CodCC.Add(CC.CodCenCusto)
            End While
            CodCC.Reverse()
            If CodCC.Count <> 0 Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                    For Each Item In CodCC
                        TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = Item)
                        TVParam.SelectedNode.Expand()
                    Next
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects the root child whose Tag equals the object's CodCliNte and expands it.
    ''' </summary>
    Public Sub SeleccionarObjCliente()
        Dim SQL As String = String.Empty, CodCliNte As String = String.Empty
        SQL = "SELECT CodCliNte FROM Objectos WHERE CodObjeto = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        If Not String.IsNullOrEmpty(SQL) Then
            Using Ds As DataSet = Funções.BDSelect(SQL)
                If Not Ds.Tables.Count = 0 Then
                    If Not Ds.Tables(0).Rows.Count = 0 Then
                        Try
                            With Ds.Tables(0).Rows(0)
                                CodCliNte = If(Not .IsNull("CodCliNte"), CType(.Item("CodCliNte"), String), "")
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                End If
                Ds.Clear()
            End Using
            If Not CodCliNte = "" Then
                Try
                    ' There is no check of the current selection here, so a matching node is
                    ' always selected again. An unknown client makes First throw, and the catch
                    ' selects the root.
                    TVParam.SelectedNode = TVParam.Nodes(0).Nodes.OfType(Of TreeNode).First(Function(e) e.Tag = CodCliNte)
                    TVParam.SelectedNode.Expand()
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0) 'Root
                End Try
            End If
        End If
    End Sub

#End Region

End Class
