' Builds cost-centre tree views and fills customer records from the database. The employee-based
' tree loader reads the centres assigned to an employee and climbs each one's ancestor chain
' through a full in-memory cost-centre dataset. It nests every chain under one root node and
' delegates to the code-based loader for the "CYBEREN" account. The code-based loader shows one
' centre or all top-level centres, each with one level of children. The customer loaders copy a
' Forneced row of type 'C' into a Cliente passed by reference and reset it to a "<-->" placeholder
' when nothing loads. Exceptions inside the row-processing blocks go to an Erro dialog and are not
' rethrown.
Imports System.DirectoryServices.AccountManagement
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports Utils.FirstFloor.ModernUI.Windows.Controls
Imports System.Net.Mail
Imports System.Data.Entity
Imports Utils

Imports ObsaRen.Parametros

Partial Public Class Functions

#Region "Métodos"

    ''' <summary>
    ''' Fills TV with a single root whose descendants are the employee's assigned cost centres, each
    ''' under its full ancestor chain. Assigned centres are shown black and bold, ancestors gray.
    ''' Top-level assigned centres also get their direct children.
    ''' </summary>
    Public Sub CarregarCentrosCusto(ByRef TV As TreeView,
                                    RegFuncionario As Funcionario,
                                    Inactivo As Boolean)
        Dim SQLString As String = String.Empty
        Dim DSCentrosCusto As New DataSet
        Dim DscParam As New DscParametros
        Dim Props As New Properties With {.Produto = Produto}
        Dim Idioma As Integer = Props.Idioma
        ' Insere nó Pai 
        Dim NodePai As New TreeNode With {.ForeColor = Color.Black,
                                          .NodeFont = New Font(TV.Font.Name,
                                                               TV.Font.Size,
                                                               FontStyle.Regular),
                                          .Tag = "",
                                          .Text = LoadString("F0220"),
                                          .ImageIndex = 26,
                                          .SelectedImageIndex = 26}
        ' The "CYBEREN" code skips the per-employee query and gets the code-based tree of all
        ' top-level centres, through the empty-code overload.
        If RegFuncionario.CodFuncionario <> "CYBEREN" Then
            ' The assignment itself must always be active. When Inactivo is False the centre must
            ' also have no flag or be active. JET writes the boolean literal as True and SQL
            ' writes it as 1.
            If Props.MotorBD = "JET" Then
                SQLString = "AND CencustoFunc.FlgActivo = True " & If(Inactivo = False, "AND (Cencusto.FlgActivo IS NULL OR Cencusto.FlgActivo = True) ", "")
            ElseIf Props.MotorBD = "SQL" Then
                SQLString = "AND CencustoFunc.FlgActivo = 1 " & If(Inactivo = False, "AND (Cencusto.FlgActivo IS NULL OR Cencusto.FlgActivo = 1) ", "")
            End If
            ' The LEFT JOIN keeps assignments whose centre row is missing; they come back with a
            ' null CodCenPai and are treated as having no parent.
            SQLString = "SELECT CencustoFunc.CodCenCst, Cencusto.CodCenPai FROM (CencustoFunc LEFT JOIN Cencusto ON CencustoFunc.CodCenCst = Cencusto.CodCenCst) WHERE CencustoFunc.CodFunCnr = '" & FixString(RegFuncionario.CodFuncionario) & "' " & SQLString & "ORDER BY CencustoFunc.CodCenCst"
            Using DSFuncionario As DataSet = BDSelect(SQLString)
                ' With no assignments, DSCentrosCusto stays an empty DataSet, so the child pass
                ' below adds nothing and the tree is just the root.
                If DSFuncionario.Tables.Count <> 0 AndAlso DSFuncionario.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Obter todos os centros de custo numa dataset
                        DSCentrosCusto = CarregarCentrosCusto()
                        ' The parameterless overload returns all cost centres. Every ancestor and
                        ' child lookup below runs DataTable.Select on its first table instead of
                        ' issuing new queries.
                        If DSCentrosCusto.Tables.Count <> 0 Then
                            For Each DRFuncionario As DataRow In DSFuncionario.Tables(0).Rows
                                If Not DRFuncionario.IsNull("CodCenCst") AndAlso DRFuncionario("CodCenCst") <> "" Then
                                    ' Cria uma lista para guardar os códigos 
                                    ' de cada centro de custo e dos seus pais
                                    ' Procura a hierarquia do código a inserir
                                    Dim LstCentrosPai As New List(Of String)
                                    ' Adiciona o centro de custo à lista
                                    LstCentrosPai.Add(DRFuncionario("CodCenCst"))
                                    ' Builds the chain leaf-first: the assigned centre, its
                                    ' parent, then each further ancestor found in the in-memory
                                    ' table.
                                    If Not DRFuncionario.IsNull("CodCenPai") AndAlso DRFuncionario("CodCenPai") <> "" Then
                                        LstCentrosPai.Add(DRFuncionario("CodCenPai"))
                                        Dim DRPais() As DataRow = DSCentrosCusto.Tables(0).Select("CodCenCst = '" & FixString(DRFuncionario("CodCenPai")) & "'")
                                        ' Each pass moves one level up. The loop stops when an
                                        ' ancestor row is not found or has an empty parent code.
                                        While DRPais.Length <> 0 AndAlso Not DRPais(0).IsNull("CodCenPai") AndAlso Not String.IsNullOrEmpty(DRPais(0)("CodCenPai"))
                                            DRPais = DSCentrosCusto.Tables(0).Select("CodCenCst = '" & FixString(DRPais(0)("CodCenPai")) & "'")
                                            If DRPais.Length <> 0 AndAlso Not DRPais(0).IsNull("CodCenCst") AndAlso DRPais(0)("CodCenCst") <> "" Then
                                                LstCentrosPai.Add(DRPais(0)("CodCenCst"))
                                            End If
                                        End While
                                        ' Example: assigned C3 has parent C2, C2 has parent C1,
                                        ' and C1 has no parent. The list [C3, C2, C1] becomes [C1,
                                        ' C2, C3], so nodes are inserted from the top down.
                                        LstCentrosPai.Reverse()
                                    End If
                                    ' NodePai was left at the deepest node of the previous chain.
                                    ' It must go back to the root so each chain starts at the top.
                                    While NodePai.Level <> 0
                                        NodePai = NodePai.Parent
                                    End While
                                    ' A code with no row in the dataset is skipped, so the next
                                    ' code attaches to the last level that was inserted.
                                    For Each CodCenCst As String In LstCentrosPai
                                        ' Procura o registo do centro de custo
                                        Dim DRFilhos() As DataRow = DSCentrosCusto.Tables(0).Select("CodCenCst = '" & FixString(CodCenCst) & "'")
                                        If DRFilhos.Length <> 0 Then
                                            ' Only the assigned centre is black and bold. The icon
                                            ' is 44 when FlgActivo is explicitly false and 5
                                            ' otherwise, so a null flag counts as active.
                                            Dim NodeFilho As New TreeNode With {
                                                    .ForeColor = If(CodCenCst = DRFuncionario("CodCenCst"),
                                                                    Color.Black,
                                                                    Color.Gray),
                                                    .NodeFont = New Font(TV.Font.Name,
                                                                         TV.Font.Size,
                                                                         If(CodCenCst = DRFuncionario("CodCenCst"),
                                                                            FontStyle.Bold,
                                                                            FontStyle.Regular)),
                                                    .Tag = CodCenCst,
                                                    .Text = CodCenCst & DscParam.DscCentroCusto(DRFilhos(0), Idioma, True),
                                                    .ImageIndex = If(Not DRFilhos(0).IsNull("FlgActivo") AndAlso Not CBool(DRFilhos(0)("FlgActivo")), 44, 5),
                                                    .SelectedImageIndex = If(Not DRFilhos(0).IsNull("FlgActivo") AndAlso Not CBool(DRFilhos(0)("FlgActivo")), 44, 5)}
                                            ' Adiciona o nó filho ao pai
                                            If NodePai.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(m) m.Tag = NodeFilho.Tag) Is Nothing Then
                                                ' Shared ancestors are added once. A later chain
                                                ' finds the existing node by Tag and descends into
                                                ' it, and that node keeps the colour and font from
                                                ' its first insertion.
                                                NodePai.Nodes.Add(NodeFilho)
                                            End If
                                            ' Selecciona o nó filho para ser o pai 
                                            ' do próximo nó a inserir
                                            NodePai = (NodePai.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(m) m.Tag = NodeFilho.Tag))
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        ' The error message is shown and the build carries on with the nodes
                        ' inserted so far.
                        Dim frmengine As New Erro With {.Produto = Produto}
                        frmengine.CodErro.Text = ex.Message
                        frmengine.ShowDialog()
                    End Try
                End If
                ' Empties the result rows before the Using block disposes the DataSet.
                DSFuncionario.Clear()
            End Using
            ' The child pass starts from the root.
            While NodePai.Level <> 0
                NodePai = NodePai.Parent
            End While
            Try
                ' Inseridos todos os nós possíveis, completa a árvore com nós irmão
                If Props.MotorBD = "JET" Then
                    ' There is no table prefix here because this fragment feeds DataTable.Select
                    ' on the in-memory table, not a database query.
                    SQLString = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = True) ", "")
                ElseIf Props.MotorBD = "SQL" Then
                    SQLString = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = 1) ", "")
                End If
                ' Only the root's direct children are checked. A black bold node there is an
                ' assigned centre with no ancestors. Children of assigned centres deeper in the
                ' tree are not added.
                For Each NodeKid As TreeNode In NodePai.Nodes
                    If NodeKid.ForeColor = Color.Black And NodeKid.NodeFont.Style = FontStyle.Bold Then
                        If DSCentrosCusto.Tables.Count <> 0 Then
                            ' Tag holds the centre code. Example filter: "CodCenPai = 'C1' AND
                            ' (FlgActivo IS NULL OR FlgActivo = 1) ".
                            Dim DRFilhos() As DataRow = DSCentrosCusto.Tables(0).Select("CodCenPai = '" & FixString(NodeKid.Tag) & "' " & SQLString)
                            If DRFilhos.Length <> 0 Then
                                For Each DRFilho As DataRow In DRFilhos
                                    If Not DRFilho.IsNull("CodCenCst") AndAlso DRFilho("CodCenCst") <> "" Then
                                        ' These child nodes set no NodeFont, so they use the
                                        ' TreeView's font. They are gray with icon 44 when
                                        ' explicitly inactive.
                                        Dim NodeFilho As New TreeNode With {
                                                    .ForeColor = If(Not DRFilho.IsNull("FlgActivo") AndAlso Not CBool(DRFilho("FlgActivo")), Color.Gray, Color.Black),
                                                    .Tag = DRFilho("CodCenCst"),
                                                    .Text = DRFilho("CodCenCst") & DscParam.DscCentroCusto(DRFilho, Idioma, True),
                                                    .ImageIndex = If(Not DRFilho.IsNull("FlgActivo") AndAlso Not CBool(DRFilho("FlgActivo")), 44, 5),
                                                    .SelectedImageIndex = If(Not DRFilho.IsNull("FlgActivo") AndAlso Not CBool(DRFilho("FlgActivo")), 44, 5)}
                                        NodeKid.Nodes.Add(NodeFilho)
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                Dim frmengine As New Erro With {.Produto = Produto}
                frmengine.CodErro.Text = ex.Message
                frmengine.ShowDialog()
            End Try
            ' The full cost-centre DataSet is no longer needed once both passes are done.
            DSCentrosCusto.Clear()
            ' Coloca o nó Pai como Principal
            While NodePai.Level <> 0
                NodePai = NodePai.Parent
            End While
            ' TV is replaced only at the end, so it keeps its old content until the build
            ' finishes. It is still replaced after a caught error.
            TV.Nodes.Clear()
            TV.Nodes.Add(NodePai)
        Else
            ' An empty code asks the overload for all top-level centres.
            Call CarregarCentrosCusto(TV, "", Inactivo)
        End If
    End Sub
    ''' <summary>
    ''' Fills TV with a root, then either the single centre CodCenCusto or all top-level centres,
    ''' each with its direct children. Inactive centres are gray with icon 44, and Inactivo False
    ''' filters them out in both queries.
    ''' </summary>
    Public Sub CarregarCentrosCusto(ByRef TV As TreeView,
                                    CodCenCusto As String,
                                    Inactivo As Boolean)
        Dim SQLString As String = String.Empty
        Dim SQLStringPai As String = String.Empty
        Dim DscParam As New DscParametros
        Dim Props As New Properties With {.Produto = Produto}
        Dim Idioma As Integer = Props.Idioma
        ' Insere nó Pai 
        Dim NodePai As New TreeNode With {.ForeColor = Color.Black,
                                          .Tag = "",
                                          .Text = LoadString("F0220"),
                                          .ImageIndex = 26,
                                          .SelectedImageIndex = 26}
        ' The same flag fragment is appended to both queries, so children obey the same active
        ' rule as their parents.
        If Props.MotorBD = "JET" Then
            SQLStringPai = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = True) ", "")
        ElseIf Props.MotorBD = "SQL" Then
            SQLStringPai = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = 1) ", "")
        End If
        ' A top-level centre is one whose CodCenPai is null or empty. The given centre must also
        ' pass the active filter, or the root stays empty.
        SQLString = "SELECT CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", FlgActivo FROM Cencusto WHERE " & If(CodCenCusto <> "",
                                                                                                                     "CodCenCst = '" & FixString(CodCenCusto) & "' ",
                                                                                                                     "(CodCenPai IS NULL OR CodCenPai = '') ") & SQLStringPai & "ORDER BY CodCenCst"
        Using DSCentrosCusto As DataSet = BDSelect(SQLString)
            If DSCentrosCusto.Tables.Count <> 0 Then
                Try
                    For Each DRCentrosCusto As DataRow In DSCentrosCusto.Tables(0).Rows
                        If Not DRCentrosCusto.IsNull("CodCenCst") AndAlso DRCentrosCusto("CodCenCst") <> "" Then
                            Dim NodeCenCst As New TreeNode With {
                                                    .ForeColor = If(Not DRCentrosCusto.IsNull("FlgActivo") AndAlso Not CBool(DRCentrosCusto("FlgActivo")), Color.Gray, Color.Black),
                                                    .Tag = DRCentrosCusto("CodCenCst"),
                                                    .Text = DRCentrosCusto("CodCenCst") & DscParam.DscCentroCusto(DRCentrosCusto, Idioma, True),
                                                    .ImageIndex = If(Not DRCentrosCusto.IsNull("FlgActivo") AndAlso Not CBool(DRCentrosCusto("FlgActivo")), 44, 5),
                                                    .SelectedImageIndex = If(Not DRCentrosCusto.IsNull("FlgActivo") AndAlso Not CBool(DRCentrosCusto("FlgActivo")), 44, 5)}
                            NodePai.Nodes.Add(NodeCenCst)
                        End If
                    Next
                Catch ex As Exception
                    Dim frmengine As New Erro With {.Produto = Produto}
                    frmengine.CodErro.Text = ex.Message
                    frmengine.ShowDialog()
                End Try
            End If
            DSCentrosCusto.Clear()
        End Using
        ' The child query runs only when there are first-level nodes, which keeps the IN list from
        ' being empty.
        If NodePai.Nodes.Count <> 0 Then
            ' Insere os nós filho
            SQLString = ""
            For Each Node As TreeNode In NodePai.Nodes
                ' Builds the quoted IN list from the node Tags. Example: tags A and B give "'A',
                ' 'B'".
                SQLString = SQLString & If(SQLString = "", "'", ", '") & FixString(Node.Tag) & "'"
            Next
            SQLString = "SELECT CodCenPai, CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", FlgActivo FROM Cencusto WHERE CodCenPai IN (" & SQLString & ") " & SQLStringPai & "ORDER BY CodCenCst"
            Using DSCentrosCusto As DataSet = BDSelect(SQLString)
                If DSCentrosCusto.Tables.Count <> 0 Then
                    Try
                        For Each DRCentrosCusto As DataRow In DSCentrosCusto.Tables(0).Rows
                            If Not DRCentrosCusto.IsNull("CodCenCst") AndAlso DRCentrosCusto("CodCenCst") <> "" Then
                                ' Each child is attached to the first-level node whose Tag equals
                                ' its CodCenPai. Children with no matching node are dropped.
                                Dim NodePai1 = NodePai.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(m) m.Tag = DRCentrosCusto("CodCenPai"))
                                If Not NodePai1 Is Nothing Then
                                    Dim NodeCenCst As New TreeNode With {
                                        .ForeColor = If(Not DRCentrosCusto.IsNull("FlgActivo") AndAlso Not CBool(DRCentrosCusto("FlgActivo")), Color.Gray, Color.Black),
                                        .Tag = DRCentrosCusto("CodCenCst"),
                                        .Text = DRCentrosCusto("CodCenCst") & DscParam.DscCentroCusto(DRCentrosCusto, Idioma, True),
                                        .ImageIndex = If(Not DRCentrosCusto.IsNull("FlgActivo") AndAlso Not CBool(DRCentrosCusto("FlgActivo")), 44, 5),
                                        .SelectedImageIndex = If(Not DRCentrosCusto.IsNull("FlgActivo") AndAlso Not CBool(DRCentrosCusto("FlgActivo")), 44, 5)}
                                    NodePai1.Nodes.Add(NodeCenCst)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim frmengine As New Erro With {.Produto = Produto}
                        frmengine.CodErro.Text = ex.Message
                        frmengine.ShowDialog()
                    End Try
                End If
                DSCentrosCusto.Clear()
            End Using
        End If
        ' The view gets the root in one step, even when an error left it with no children.
        TV.Nodes.Clear()
        TV.Nodes.Add(NodePai)
    End Sub

    ''' <summary>
    ''' Loads customer Reg.CodCliente into Reg, within the access rules of Utilizador. It resets Reg
    ''' to a "&lt;--&gt;" placeholder if the customer is not found, is not allowed, or fails to
    ''' load.
    ''' </summary>
    Public Sub CarregarCliente(ByRef Reg As Cliente,
                               Utilizador As Funcionario)
        Dim SQLString As String = String.Empty
        Dim ClienteOK As Boolean = False
        ' An empty code is a deliberate blank. Fields are cleared with Texto "" and no lookup
        ' runs, so the "<-->" reset below is not applied.
        If String.IsNullOrEmpty(Reg.CodCliente) Then
            Reg.Cidade = ""
            Reg.CodCliente = ""
            Reg.CodRegisto = -1
            Reg.CodCenCst = ""
            Reg.CodPostal = ""
            Reg.DscCliente = ""
            Reg.CodMoeda = ""
            Reg.Localidade = ""
            Reg.Morada = ""
            Reg.Pais = ""
            Reg.Texto = ""
            Reg.VlrMoeda = 0
            ClienteOK = True
        End If
        ' A user with no entity count uses the plain lookup with no restriction on the second
        ' code.
        If Utilizador.NroEntidades = 0 Then
            If Not ClienteOK Then
                CarregarCliente(Reg, "")
                ClienteOK = True
            End If
        ElseIf (Utilizador.TipoEntidade = "E" Or Utilizador.TipoEntidade = "A") AndAlso ClienteOK = False Then
            ' Only users whose TipoEntidade is "E" or "A" reach here. With a client count, the
            ' customer must be linked to this employee in ClienteFunc; otherwise any type-'C'
            ' customer with that code qualifies.
            If Utilizador.NroClientes <> 0 Then
                SQLString = "SELECT Forneced.UltCodEnt, Forneced.NomFtsFcd, Forneced.CodCenCst, Cencusto.CodMoeda_, Moedas.VlrMoeda_, Forneced.EndForNcd, Forneced.CodPstFcd, Forneced.LclForNcd, Forneced.CidForNcd, Forneced.PasForNcd FROM (((Forneced LEFT JOIN ClienteFunc ON Forneced.CodForNcd = ClienteFunc.CodForNcd) LEFT JOIN Cencusto ON Forneced.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) WHERE Forneced.CodTipEnt = 'C' AND ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' AND ClienteFunc.CodForNcd = '" & FixString(Reg.CodCliente) & "'"
            Else
                SQLString = "SELECT Forneced.UltCodEnt, Forneced.NomFtsFcd, Forneced.CodCenCst, Cencusto.CodMoeda_, Moedas.VlrMoeda_, Forneced.EndForNcd, Forneced.CodPstFcd, Forneced.LclForNcd, Forneced.CidForNcd, Forneced.PasForNcd FROM ((Forneced LEFT JOIN Cencusto ON Forneced.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) WHERE Forneced.CodTipEnt = 'C' AND Forneced.CodForncd = '" & FixString(Reg.CodCliente) & "'"
            End If
            ' DS is a class-level DataSet that this call overwrites and other methods also use.
            DS = BDSelect(SQLString)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        ' CodRegisto falls back to -1 when UltCodEnt is null.
                        Reg.CodRegisto = If(Not .IsNull("UltCodEnt"), .Item("UltCodEnt"), -1)
                        Reg.CodCenCst = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                        Reg.DscCliente = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")
                        ' Example: code C01 with name Acme gives Texto "C01 - Acme".
                        Reg.Texto = Reg.CodCliente & " - " & Reg.DscCliente
                        Reg.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                        ' Currency fields come from LEFT JOINs, so a customer with no centre or
                        ' currency gets "" and 0.
                        Reg.VlrMoeda = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 0)
                        Reg.Morada = If(Not .IsNull("EndForNcd"), .Item("EndForNcd"), "")
                        Reg.CodPostal = If(Not .IsNull("CodPstFcd"), .Item("CodPstFcd"), "")
                        Reg.Localidade = If(Not .IsNull("LclForNcd"), .Item("LclForNcd"), "")
                        Reg.Cidade = If(Not .IsNull("CidForNcd"), .Item("CidForNcd"), "")
                        Reg.Pais = If(Not .IsNull("PasForNcd"), .Item("PasForNcd"), "")
                    End With
                    ' Set only after every field is copied. An exception leaves it False, and the
                    ' reset below overwrites any partial assignments.
                    ClienteOK = True
                Catch ex As Exception
                    ' The error message is shown, and the record then falls through to the
                    ' placeholder reset.
                    Dim frmengine As New Erro With {.Produto = Produto}
                    frmengine.CodErro.Text = ex.Message
                    frmengine.ShowDialog()
                End Try
            End If
            ' Empties the shared DataSet's rows so stale results do not remain in DS.
            DS.Clear()
        End If
        ' Other user types, a missing row, or a failed copy all end here. CodCliente is cleared
        ' too, so callers lose the code they asked for.
        If Not ClienteOK Then
            Reg.Cidade = ""
            Reg.CodCliente = ""
            Reg.CodRegisto = -1
            Reg.CodCenCst = ""
            Reg.CodPostal = ""
            Reg.DscCliente = ""
            Reg.CodMoeda = ""
            Reg.Localidade = ""
            Reg.Morada = ""
            Reg.Pais = ""
            Reg.Texto = "<-->"
            Reg.VlrMoeda = 0
        End If
    End Sub

    ''' <summary>
    ''' Loads the type-'C' customer Reg.CodCliente into Reg. When CodCliente is given, it also
    ''' requires that code to be the same one.
    ''' </summary>
    Public Sub CarregarCliente(ByRef Reg As Cliente,
                               CodCliente As String)
        Dim SQLString As String = String.Empty
        Dim ClienteOK As Boolean = False
        ' An empty code clears Reg with Texto "" and skips the lookup.
        If String.IsNullOrEmpty(Reg.CodCliente) Then
            Reg.Cidade = ""
            Reg.CodCliente = ""
            Reg.CodRegisto = -1
            Reg.CodCenCst = ""
            Reg.CodPostal = ""
            Reg.DscCliente = ""
            Reg.CodMoeda = ""
            Reg.Localidade = ""
            Reg.Morada = ""
            Reg.Pais = ""
            Reg.Texto = ""
            Reg.VlrMoeda = 0
            ClienteOK = True
        End If
        If Not ClienteOK Then
            ' Without CodCliente the lookup uses Reg.CodCliente alone.
            If String.IsNullOrEmpty(CodCliente) Then
                SQLString = "SELECT Forneced.UltCodEnt, Forneced.NomFtsFcd, Forneced.CodCenCst, Cencusto.CodMoeda_, Moedas.VlrMoeda_, Forneced.EndForNcd, Forneced.CodPstFcd, Forneced.LclForNcd, Forneced.CidForNcd, Forneced.PasForNcd  FROM ((Forneced LEFT JOIN Cencusto ON Forneced.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) WHERE Forneced.CodTipEnt = 'C' AND Forneced.CodForNcd = '" & FixString(Reg.CodCliente) & "'"
            Else
                ' Both conditions test the same column, so a row returns only when the two codes
                ' match. Example: "C01" against "C02" returns nothing, and Reg is reset to "<-->".
                SQLString = "SELECT Forneced.UltCodEnt, Forneced.NomFtsFcd, Forneced.CodCenCst, Cencusto.CodMoeda_, Moedas.VlrMoeda_, Forneced.EndForNcd, Forneced.CodPstFcd, Forneced.LclForNcd, Forneced.CidForNcd, Forneced.PasForNcd  FROM ((Forneced LEFT JOIN Cencusto ON Forneced.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) WHERE Forneced.CodTipEnt = 'C' AND Forneced.CodForNcd = '" & FixString(Reg.CodCliente) & "' AND Forneced.CodForNcd = '" & FixString(CodCliente) & "'"
            End If
            ' Uses the shared class-level DS, whose rows are cleared after the copy.
            DS = BDSelect(SQLString)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        Reg.CodRegisto = If(Not .IsNull("UltCodEnt"), .Item("UltCodEnt"), -1)
                        Reg.CodCenCst = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                        Reg.DscCliente = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")
                        Reg.Texto = Reg.CodCliente & " - " & Reg.DscCliente
                        Reg.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                        Reg.VlrMoeda = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 0)
                        Reg.Morada = If(Not .IsNull("EndForNcd"), .Item("EndForNcd"), "")
                        Reg.CodPostal = If(Not .IsNull("CodPstFcd"), .Item("CodPstFcd"), "")
                        Reg.Localidade = If(Not .IsNull("LclForNcd"), .Item("LclForNcd"), "")
                        Reg.Cidade = If(Not .IsNull("CidForNcd"), .Item("CidForNcd"), "")
                        Reg.Pais = If(Not .IsNull("PasForNcd"), .Item("PasForNcd"), "")
                    End With
                    ' Reaching this line means every field was copied from the row.
                    ClienteOK = True
                Catch ex As Exception
                    Dim frmengine As New Erro With {.Produto = Produto}
                    frmengine.CodErro.Text = ex.Message
                    frmengine.ShowDialog()
                End Try
            End If
            DS.Clear()
        End If
        ' A missing row or failed copy clears every field, including CodCliente, and sets Texto to
        ' "<-->".
        If Not ClienteOK Then
            Reg.Cidade = ""
            Reg.CodCliente = ""
            Reg.CodRegisto = -1
            Reg.CodCenCst = ""
            Reg.CodPostal = ""
            Reg.DscCliente = ""
            Reg.CodMoeda = ""
            Reg.Localidade = ""
            Reg.Morada = ""
            Reg.Pais = ""
            Reg.Texto = "<-->"
            Reg.VlrMoeda = 0
        End If
    End Sub

#End Region


End Class
