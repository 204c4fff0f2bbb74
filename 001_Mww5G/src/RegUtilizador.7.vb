Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Collections.Generic
Imports ObsaRen
Imports ObsaRen.Parametros
Imports ObsaRen.License

Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The query reads the subfamilies of one class, so a family comes back once per subfamily. It
    ''' is found again rather than added twice, and a family with no subfamily rows is not loaded.
    ''' Rows hang under the root's child tagged CodClasse and are ignored when there is none.
    ''' </summary>
    Public Sub CarregarTreeNodeFamilias(ByRef TVNode As TreeNode, ByVal CodClasse As String)
        Dim strselect As String = "SELECT ARQ03.CodFamLia, " & DscParam.DscNormaMatFamilia(Idioma) & ", ARQ03.CodSubFml, " &
                DscParam.DscNormaMatSubFamilia(Idioma) &
                " FROM (ARQ03 LEFT JOIN ARQ02 ON ARQ03.CodClasse = ARQ02.CodClasse AND ARQ03.CodFamLia = ARQ02.CodFamLia) WHERE ARQ03.CodClasse = '" & Funções.FixString(CodClasse) & "'"
        Using DtSet As DataSet = Funções.BDSelect(strselect)
            If DtSet.Tables.Count <> 0 Then
                Try
                    For Each RowNode As DataRow In DtSet.Tables(0).Rows
                        ' TVNode is ByRef, so climbing to the root also leaves the caller's node
                        ' at the root.
                        While TVNode.Level <> 0
                            TVNode = TVNode.Parent()
                        End While
                        If Not RowNode.IsNull("CodFamLia") AndAlso RowNode.Item("CodFamLia") <> "" Then
                            Dim addnode As TreeNode = TVNode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(nd) nd.Tag.ToString = CodClasse)
                            If addnode IsNot Nothing Then
                                Dim chnode As TreeNode = addnode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(chnd) chnd.Tag.ToString = RowNode.Item("CodFamLia").ToString)
                                If chnode IsNot Nothing Then
                                    chnode.ForeColor = Color.Black
                                    ' Existing and new nodes alike end black and regular. Regular
                                    ' saves as inactive in GravarNormaMateriais until the node is
                                    ' made bold.
                                    chnode.NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular)
                                Else
                                    addnode.Nodes.Add(New TreeNode() With {
                                        .Tag = RowNode.Item("CodFamLia"),
                                        .Text = RowNode.Item("CodFamLia") & DscParam.DscNormaMatFamilia(RowNode, Idioma, True),
                                        .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular),
                                        .ImageIndex = 5, .SelectedImageIndex = 5
                                    })
                                    ' The node is found again so the subfamily goes under the one
                                    ' just added.
                                    chnode = addnode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(nd) nd.Tag.ToString = RowNode.Item("CodFamLia").ToString)
                                End If
                                Dim chldnode As TreeNode = chnode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(chnd) chnd.Tag.ToString = RowNode.Item("CodSubFml").ToString)
                                If chldnode IsNot Nothing Then
                                    chldnode.ForeColor = Color.Black
                                    chldnode.NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular)
                                Else
                                    chnode.Nodes.Add(New TreeNode() With {
                                        .Tag = RowNode.Item("CodSubFml"),
                                        .Text = RowNode.Item("CodSubFml") & DscParam.DscNormaMatSubFamilia(RowNode, Idioma, True),
                                        .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular),
                                        .ImageIndex = 5, .SelectedImageIndex = 5
                                    })
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' An error stops the remaining rows, and nodes already added stay.
                    Dim MsgErr As Erro = New Erro() With {.Produto = Principal.Produto}
                    MsgErr.CodErro.Text = ex.Message
                    MsgErr.ShowDialog()
                End Try
            End If
            DtSet.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Each bold node without children, at any depth, goes to ActivarTreeNodesSistemas.
    ''' </summary>
    Public Sub CarregarTreeNodeSistemas(ByRef Node As TreeNode)
        For Each ChldNode As TreeNode In Node.Nodes
            If ChldNode.NodeFont.Style = FontStyle.Bold And ChldNode.Nodes.Count = 0 Then
                ActivarTreeNodesSistemas(ChldNode)
            End If
            CarregarTreeNodeSistemas(ChldNode)
        Next
    End Sub


    ''' <summary>
    ''' This works like CarregarTreeNodeFamilias for one family. Rows are ignored unless the class
    ''' and family nodes already exist.
    ''' </summary>
    Public Sub CarregarTreeNodeSubFamilias(ByRef TVNode As TreeNode, ByVal CodClasse As String, ByVal CodFamilia As String)
        Dim strselect As String = "SELECT CodSubFml, " & DscParam.DscNormaMatSubFamilia(Idioma) & " FROM ARQ03 WHERE CodClasse = '" &
                                        Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia) & "'"
        Using DtSet As DataSet = Funções.BDSelect(strselect)
            If DtSet.Tables.Count <> 0 Then
                Try
                    For Each RowNode As DataRow In DtSet.Tables(0).Rows
                        ' As in CarregarTreeNodeFamilias, the caller's node ends at the root.
                        While TVNode.Level <> 0
                            TVNode = TVNode.Parent
                        End While
                        If Not RowNode.IsNull("CodSubFml") AndAlso RowNode.Item("CodSubFml") <> "" Then
                            Dim addnode As TreeNode = TVNode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(nd) nd.Tag.ToString = CodClasse)
                            If addnode IsNot Nothing Then
                                Dim chnode As TreeNode = addnode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(nd) nd.Tag.ToString = CodFamilia)
                                If chnode IsNot Nothing Then
                                    Dim chldnode As TreeNode = chnode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(chnd) chnd.Tag.ToString = RowNode.Item("CodSubFml").ToString)
                                    If chldnode IsNot Nothing Then
                                        chldnode.ForeColor = Color.Black
                                        chldnode.NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular)
                                    Else
                                        chnode.Nodes.Add(New TreeNode() With {
                                            .Tag = RowNode.Item("CodSubFml"),
                                            .Text = RowNode.Item("CodSubFml") & DscParam.DscNormaMatSubFamilia(RowNode, Idioma, True),
                                            .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular),
                                            .ImageIndex = 5, .SelectedImageIndex = 5
                                        })
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim MsgErr As Erro = New Erro() With {.Produto = Principal.Produto}
                    MsgErr.CodErro.Text = ex.Message
                    MsgErr.ShowDialog()
                End Try
            End If
            DtSet.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' This clears FlgCenCst for RegFuncionario, not for the code typed in CodUtilizador.
    ''' </summary>
    Public Sub DesactivarVerTodos()
        Dim Parametros(0) As Functions.Param
        Parametros(0).Campo = "FlgCenCst"
        Parametros(0).Tipo = DbType.Boolean
        Parametros(0).Valor = False
        Funções.BDActualizar("Funcionario", Parametros, "CodFunCnr = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "'")
    End Sub

    ''' <summary>
    ''' Only the first selected item is removed.
    ''' </summary>
    Public Sub ExcluirRegDocumento()
        Dim NomDocMto As String = String.Empty
        Dim Item As Int32 = 0
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).Text & " ?",
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Item = .SelectedItems(0).Index
                    .Items.RemoveAt(Item)
                    If .Items.Count <> 0 Then
                        ' Selection moves to the item that took its place, or to the new last one.
                        ' Example: removing index 2 of 3 selects index 1.
                        If Item >= .Items.Count Then Item = .Items.Count - 1
                        .Items(Item).Selected = True
                        .Items(Item).Focused = True
                    End If

                    ' Only the list changes here. Aplicar is enabled so the removal can be
                    ' applied.
                    Funções.RedimListView(LVDocumentos)
                    Aplicar.Enabled = True
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Licensed web users are numbered 1, 2, … in NroMwwWeb order. The first PostosTorneLinWeb
    ''' users get a key with the main licence end date. The next PostosTorneLinWebEmp users get one
    ''' with the Emp end date. Everyone after that has key and number cleared. Example: with 3 and 2
    ''' posts and 6 users, positions 1-3 get the main date, 4-5 the Emp date, and 6 is cleared.
    ''' </summary>
    Public Sub GravarAcessosTorneLinWeb()
        Dim Nome As String = String.Empty
        Dim Parametros(1) As Functions.Param
        Dim MySQL As String = "SELECT CodFunCnr, NroMwwWeb FROM Funcionario WHERE NOT CodMwwWeb IS NULL AND CodMwwWeb <> '' ORDER BY NroMwwWeb"
        Dim TotalUtz As Integer = 1

        If PrdLicenciado.TipoLicTorneLinWeb <> TipoLic.USEIT Then Exit Sub

        Using DtSet As DataSet = Funções.BDSelect(MySQL)
            If DtSet.Tables.Count <> 0 Then
                ' Any failure stops the loop without a message, and rows already updated stay
                ' updated.
                Try
                    If DtSet.Tables(0).Rows.Count <> 0 Then Nome = Propriedades.NomeEmpresa
                    Parametros(0).Campo = "CodMwwWeb"
                    Parametros(0).Tipo = DbType.String
                    Parametros(1).Campo = "NroMwwWeb"
                    Parametros(1).Tipo = DbType.Double
                    For Each RowPrd As DataRow In DtSet.Tables(0).Rows
                        ' Rows without CodFunCnr take no position.
                        If Not RowPrd.IsNull("CodFunCnr") AndAlso RowPrd("CodFunCnr") <> "" Then
                            If TotalUtz <= PrdLicenciado.PostosTorneLinWeb Then
                                ' A user already at this position is not rewritten and keeps the
                                ' key it has.
                                If RowPrd.IsNull("NroMwwWeb") OrElse CInt(RowPrd("NroMwwWeb")) <> TotalUtz Then
                                    ' The key's plaintext is the user code, the end date as
                                    ' dd-MM-yyyy and the company name, joined by "ÿ".
                                    Parametros(0).Valor = Funções.Encriptar(RowPrd("CodFunCnr") & "ÿ" & PrdLicenciado.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & Nome)
                                    Parametros(1).Valor = TotalUtz
                                    Funções.BDActualizar("Funcionario", Parametros, "CodFunCnr = '" & Funções.FixString(CStr(RowPrd("CodFunCnr"))) & "'")
                                End If
                            ElseIf TotalUtz > PrdLicenciado.PostosTorneLinWeb And TotalUtz <= (PrdLicenciado.PostosTorneLinWeb + PrdLicenciado.PostosTorneLinWebEmp) Then
                                If RowPrd.IsNull("NroMwwWeb") OrElse CInt(RowPrd("NroMwwWeb")) <> TotalUtz Then
                                    Parametros(0).Valor = Funções.Encriptar(RowPrd("CodFunCnr") & "ÿ" & PrdLicenciado.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & Nome)
                                    Parametros(1).Valor = TotalUtz
                                    Funções.BDActualizar("Funcionario", Parametros, "CodFunCnr = '" & Funções.FixString(CStr(RowPrd("CodFunCnr"))) & "'")
                                End If
                            Else
                                ' Clearing CodMwwWeb drops the user from this query on the next
                                ' run.
                                Parametros(0).Valor = ""
                                Parametros(1).Valor = ""
                                Funções.BDActualizar("Funcionario", Parametros, "CodFunCnr = '" & Funções.FixString(CStr(RowPrd("CodFunCnr"))) & "'")
                            End If
                            TotalUtz += 1
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DtSet.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' This walks the tree depth-first, handling a parent before its children. NroEntidades and
    ''' RegCentroCustoFinal are only added to here, never reset, so a save must start them empty.
    ''' RegCentroCustoFinal ends as the last bold node counted.
    ''' </summary>
    Public Sub GravarCentrosCusto(ByVal Nodes As TreeNode)
        Dim Parametros(2) As Functions.Param, LogCentroCusto As String
        Parametros(0).Campo = "CodFunCnr"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUtilizador.Text
        Parametros(1).Campo = "CodCenCst"
        Parametros(1).Tipo = DbType.String
        Parametros(2).Campo = "FlgActivo"
        Parametros(2).Tipo = DbType.Boolean

        For Each Node As TreeNode In Nodes.Nodes
            ' Bold nodes count as entities when cost centres are chosen or neither box is checked.
            ' With only clients chosen they are not counted.
            If Node.NodeFont.Style = FontStyle.Bold Then
                If CBCenCustos.Checked Then
                    RegCentroCustoFinal.CodCenCusto = CStr(Node.Tag)
                    RegCentroCustoFinal.Texto = Node.Text
                    NroEntidades += 1
                ElseIf Not CBCenCustos.Checked And Not CBClientes.Checked Then
                    RegCentroCustoFinal.CodCenCusto = CStr(Node.Tag)
                    RegCentroCustoFinal.Texto = Node.Text
                    NroEntidades += 1
                End If
            End If
            ' Only black, bold nodes with a tag are written.
            If Node.ForeColor = Color.Black And Node.NodeFont.Style = FontStyle.Bold And Not String.IsNullOrEmpty(CStr(Node.Tag)) Then
                Parametros(1).Valor = Node.Tag
                Parametros(2).Valor = True
                ' When the node's row goes in, every cost centre matching the tag-plus-"." pattern
                ' is also added for the user with FlgActivo 0, and the tag is logged. A failed
                ' insert skips both.
                If Funções.BDInserir("CencustoFunc", Parametros) Then
                    LogCentroCusto = "INSERT INTO CencustoFunc (CodFunCnr, CodCenCst, FlgActivo) SELECT '" & Funções.FixString(CodUtilizador.Text) & "', " &
                            "CodCenCst, 0 FROM Cencusto WHERE CodCenCst LIKE '" & Funções.FixString(CStr(Node.Tag & ".")).ToChildTree & "'"
                    Funções.BDInserir(LogCentroCusto)
                    LogCentrosCustoDestino.Add(CStr(Node.Tag))
                End If
            End If
            GravarCentrosCusto(Node)
        Next
    End Sub

    ''' <summary>
    ''' Every list item is inserted. It counts as an entity when clients are chosen or neither box
    ''' is checked. Only items whose insert succeeds are logged.
    ''' </summary>
    Public Sub GravarClientes()
        Dim Parametros(1) As Functions.Param
        Parametros(0).Campo = "CodFunCnr"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUtilizador.Text
        Parametros(1).Campo = "CodForNcd"
        Parametros(1).Tipo = DbType.String
        With LVClientes
            For Each item As ListViewItem In .Items
                If CBClientes.Checked Then
                    NroEntidades += 1
                ElseIf Not CBCenCustos.Checked And Not CBClientes.Checked Then
                    NroEntidades += 1
                End If
                Parametros(1).Valor = item.Text
                If Funções.BDInserir("ClienteFunc", Parametros) Then
                    LogClientesDestino.Add(item.Text)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' One LinksFuncionario row is inserted per listed document, and insert results are not
    ''' checked.
    ''' </summary>
    Public Sub GravarDocumentos()
        Dim Parametros(1) As Functions.Param
        Parametros(0).Campo = "CodFunCnr"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUtilizador.Text
        Parametros(1).Campo = "NomDocMto"
        Parametros(1).Tipo = DbType.String
        With LVDocumentos
            For Each item As ListViewItem In .Items
                Parametros(1).Valor = item.Text
                Funções.BDInserir("LinksFuncionario", Parametros)
            Next
        End With
    End Sub

    ''' <summary>
    ''' The counts are read when this runs. It therefore belongs after GravarCentrosCusto,
    ''' GravarClientes and GravarNormaMateriais, which add to NroEntidades and NroNormaMateriais.
    ''' </summary>
    Public Sub GravarEntidadesFuncionario()
        Dim Parametros(6) As Functions.Param
        Parametros(0).Campo = "FlgTipEnt"
        Parametros(0).Tipo = DbType.String
        Parametros(1).Campo = "CodCenCst"
        Parametros(1).Tipo = DbType.String
        Parametros(2).Campo = "CodCliNte"
        Parametros(2).Tipo = DbType.String
        Parametros(3).Campo = "NroEntAss"
        Parametros(3).Tipo = DbType.Double
        Parametros(3).Valor = NroEntidades
        Parametros(4).Campo = "NroSisAss"
        Parametros(4).Tipo = DbType.Double
        Parametros(4).Valor = NroSistemas
        Parametros(5).Campo = "NroArqAss"
        Parametros(5).Tipo = DbType.Double
        Parametros(5).Valor = NroNormaMateriais
        Parametros(6).Campo = "FlgEntUpd"
        Parametros(6).Tipo = DbType.Boolean
        Parametros(6).Valor = True
        If NroEntidades = 0 Then
            ' CBCenCustos wins when both boxes are checked: "I", then "E" for clients, "A"
            ' otherwise.
            If CBCenCustos.Checked Then
                Parametros(0).Valor = "I"
            ElseIf CBClientes.Checked Then
                Parametros(0).Valor = "E"
            Else
                Parametros(0).Valor = "A"
            End If
            Parametros(1).Valor = ""
            Parametros(2).Valor = ""
        ElseIf NroEntidades = 1 Then
            If CBCenCustos.Checked Then
                Parametros(0).Valor = "I"
                Parametros(1).Valor = RegCentroCustoFinal.CodCenCusto
                Parametros(2).Valor = ""
            ElseIf CBClientes.Checked Then
                Parametros(0).Valor = "E"
                Parametros(1).Valor = ""
                Parametros(2).Valor = LVClientes.Items(0).Text
            ElseIf Not String.IsNullOrEmpty(RegCentroCustoFinal.CodCenCusto) Then
                Parametros(0).Valor = "A"
                Parametros(1).Valor = RegCentroCustoFinal.CodCenCusto
                Parametros(2).Valor = ""
            ElseIf LVClientes.Items.Count <> 0 Then
                Parametros(0).Valor = "A"
                Parametros(1).Valor = ""
                Parametros(2).Valor = LVClientes.Items(0).Text
            Else
                Parametros(0).Valor = "A"
                Parametros(1).Valor = ""
                Parametros(2).Valor = ""
            End If
        Else
            ' With several entities both codes stay blank and only the type flag is kept.
            If CBCenCustos.Checked Then
                Parametros(0).Valor = "I"
            ElseIf CBClientes.Checked Then
                Parametros(0).Valor = "E"
            Else
                Parametros(0).Valor = "A"
            End If
            Parametros(1).Valor = ""
            Parametros(2).Valor = ""
        End If
        Funções.BDActualizar("Funcionario", Parametros, "CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'")
    End Sub

    ''' <summary>
    ''' Every node of the three levels under the root (class, family, subfamily) is written, with
    ''' FlgActivo 1 for bold and 0 otherwise, as one multi-row INSERT per table. Example: one bold
    ''' class with two families, one bold, and three plain subfamilies gives 1, 2 and 3 rows and
    ''' adds 2 to NroNormaMateriais.
    ''' </summary>
    Public Sub GravarNormaMateriais()
        Dim SQArq01 As String = String.Empty, SQArq02 As String = String.Empty, SQArq03 As String = String.Empty
        ' Nodes(0) throws on an empty tree, so a root node is required.
        For Each Node1 As TreeNode In TVNormaMateriais.Nodes(0).Nodes
            SQArq01 &= If(SQArq01 <> "", ", ", "") & "('" & Funções.FixString(CodUtilizador.Text) & "', '" &
                Funções.FixString(CStr(Node1.Tag)) & "', " & If(Node1.NodeFont.Style = FontStyle.Bold, 1, 0) & ")"
            NroNormaMateriais += If(Node1.NodeFont.Style = FontStyle.Bold, 1, 0)

            For Each Node2 As TreeNode In Node1.Nodes
                SQArq02 &= If(SQArq02 <> "", ", ", "") & "('" & Funções.FixString(CodUtilizador.Text) & "', '" &
                    Funções.FixString(CStr(Node1.Tag)) & "', '" & Funções.FixString(CStr(Node2.Tag)) & "', " & If(Node2.NodeFont.Style = FontStyle.Bold, 1, 0) & ")"
                NroNormaMateriais += If(Node2.NodeFont.Style = FontStyle.Bold, 1, 0)

                For Each Node3 As TreeNode In Node2.Nodes
                    SQArq03 &= If(SQArq03 <> "", ", ", "") & "('" & Funções.FixString(CodUtilizador.Text) & "', '" & Funções.FixString(CStr(Node1.Tag)) & "', '" &
                        Funções.FixString(CStr(Node2.Tag)) & "', '" & Funções.FixString(CStr(Node3.Tag)) & "', " & If(Node3.NodeFont.Style = FontStyle.Bold, 1, 0) & ")"
                    NroNormaMateriais += If(Node3.NodeFont.Style = FontStyle.Bold, 1, 0)
                Next
            Next
        Next

        ' A level with no nodes sends no statement.
        If SQArq01 <> "" Then Funções.BDInserir("INSERT INTO ARQ01Func (CodFunCnr, CodClasse, FlgActivo) VALUES " & SQArq01)
        If SQArq02 <> "" Then Funções.BDInserir("INSERT INTO ARQ02Func (CodFunCnr, CodClasse, CodFamLia, FlgActivo) VALUES " & SQArq02)
        If SQArq03 <> "" Then Funções.BDInserir("INSERT INTO ARQ03Func (CodFunCnr, CodClasse, CodFamLia, CodSubFml, FlgActivo) VALUES " & SQArq03)
    End Sub

End Class
