' Fills Windows Forms trees and a combo box from database lookup tables: systems, energy types,
' order types, document types and maintenance and work types. Each loader builds a SELECT, runs it
' through BDSelect, walks the first table of the returned DataSet and skips rows whose code column
' is null or empty. Nodes are tagged with that code and labelled with the code followed by text
' from DscParametros for the language id in Properties.Idioma, except in the order-type loader,
' which joins its own description column. Exceptions while building are shown in an Erro dialog
' with the message, and any nodes added before the failure stay in place. The employee overload of
' CarregarSistemas uses the parameterless CarregarSistemas for the full system table and falls
' back to the two-argument overload for the CYBEREN code.
Imports System.Security.Permissions
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports Microsoft.VisualBasic.FileIO
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement


Partial Public Class Functions

    ''' <summary>
    ''' Replaces the tree's contents with a root node and at most two levels below it: top-level
    ''' systems (CodGraGrp null or empty) and, under each, the systems whose CodGraGrp equals its
    ''' code. A system that sits three levels deep is never added, because the second query only
    ''' asks for children of the first level. With Inactivo False, systems with FlgActivo false are
    ''' excluded by the query; null FlgActivo counts as active.
    ''' </summary>
    Public Sub CarregarSistemas(ByRef TV As TreeView, ByVal Inactivo As Boolean)
        Dim Sql As String = String.Empty
        Dim WhereActivo As String = String.Empty
        Dim Param As New DscParametros
        Dim Prop As New Properties With {.Produto = Produto}
        Dim RootNode As New TreeNode With {.ForeColor = Color.Black, .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular), .Tag = "", .Text = LoadString("F1454")}
        Dim LanguageID As Integer = Prop.Idioma

        If VerificarIndisponibilidadeOrgFuncional() = True Then
            RootNode.ImageIndex = 27
            RootNode.SelectedImageIndex = 27
        Else
            RootNode.ImageIndex = 0
            RootNode.SelectedImageIndex = 0
        End If

        ' The boolean literal differs by engine: True for JET, 1 for SQL. If MotorBD is neither
        ' value, WhereActivo stays empty and inactive systems are not filtered out.
        If Prop.MotorBD = "JET" Then
            WhereActivo = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = True) ", "")
        ElseIf Prop.MotorBD = "SQL" Then
            WhereActivo = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = 1) ", "")
        End If
        ' DscSistema(LanguageID) supplies the description column for the selected language; the
        ' same helper, called with the row, builds the label suffix below.
        Sql = "SELECT CodSistem, " & Param.DscSistema(LanguageID) & ", IndSistem, FlgActivo " &
            "FROM Sistemas " &
            "WHERE (CodGraGrp IS NULL OR CodGraGrp = '') " & WhereActivo &
            "ORDER BY CodSistem"
        Using DS As DataSet = BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If Not R.IsNull("CodSistem") AndAlso R("CodSistem") <> "" Then
                            Dim Node As New TreeNode With {.ForeColor = Color.Black, .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular), .Tag = R("CodSistem"), .Text = R("CodSistem") & Param.DscSistema(R, LanguageID, True)}
                            ' Icon precedence: an explicit FlgActivo of False wins and greys the
                            ' node (icon 44), otherwise IndSistem True picks icon 6 and anything
                            ' else picks icon 5. The second query and the employee overload repeat
                            ' the same rule.
                            If Not R.IsNull("FlgActivo") AndAlso CBool(R("FlgActivo")) = False Then
                                Node.ForeColor = Color.Gray
                                Node.ImageIndex = 44
                                Node.SelectedImageIndex = 44
                            Else
                                If Not R.IsNull("IndSistem") AndAlso CBool(R("IndSistem")) = True Then
                                    Node.ImageIndex = 6
                                    Node.SelectedImageIndex = 6
                                Else
                                    Node.ImageIndex = 5
                                    Node.SelectedImageIndex = 5
                                End If
                            End If
                            RootNode.Nodes.Add(Node)
                        End If
                    Next
                Catch ex As Exception
                    Dim Err As New Erro With {.Produto = Produto}
                    Err.CodErro.Text = ex.Message
                    Err.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        ' The child query runs only when at least one top-level system was found, because an empty
        ' IN () list would not be valid SQL.
        If RootNode.Nodes.Count <> 0 Then
            Sql = ""
            For Each N As TreeNode In RootNode.Nodes
                ' Builds the IN list from the node tags; for tags A and B the loop yields 'A',
                ' 'B'. Each tag passes through FixString before being quoted.
                Sql = Sql & If(Sql = "", "'", ", '") & FixString(N.Tag) & "'"
            Next
            Sql = "SELECT CodGraGrp, CodSistem, " & Param.DscSistema(LanguageID) & ", IndSistem, FlgActivo " &
                "FROM Sistemas " &
                "WHERE CodGraGrp IN (" & Sql & ") " & WhereActivo &
                "ORDER BY CodSistem"
            Using DS As DataSet = BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each R As DataRow In DS.Tables(0).Rows
                            If Not R.IsNull("CodGraGrp") AndAlso R("CodGraGrp") <> "" Then
                                ' Matches the child to its first-level node by tag; rows whose
                                ' CodGraGrp names a system not found by the first query are
                                ' dropped silently.
                                Dim Parent As TreeNode = RootNode.Nodes.OfType(Of TreeNode)().FirstOrDefault(Function(T) T.Tag = R("CodGraGrp"))
                                If Parent IsNot Nothing Then
                                    Dim Node As New TreeNode With {.ForeColor = Color.Black, .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular), .Tag = R("CodSistem"), .Text = R("CodSistem") & Param.DscSistema(R, LanguageID, True)}
                                    If Not R.IsNull("FlgActivo") AndAlso CBool(R("FlgActivo")) = False Then
                                        Node.ForeColor = Color.Gray
                                        Node.ImageIndex = 44
                                        Node.SelectedImageIndex = 44
                                    Else
                                        If Not R.IsNull("IndSistem") AndAlso CBool(R("IndSistem")) = True Then
                                            Node.ImageIndex = 6
                                            Node.SelectedImageIndex = 6
                                        Else
                                            Node.ImageIndex = 5
                                            Node.SelectedImageIndex = 5
                                        End If
                                    End If
                                    Parent.Nodes.Add(Node)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim Err As New Erro With {.Produto = Produto}
                        Err.CodErro.Text = ex.Message
                        Err.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using
        End If

        ' The tree is cleared only after both queries finish, so the control keeps its old
        ' contents while the root is being built.
        TV.Nodes.Clear()
        TV.Nodes.Add(RootNode)
    End Sub

    ''' <summary>
    ''' Builds the tree from the systems assigned to one employee in SistemasFunc. Each assigned
    ''' system is shown inside its full chain of CodGraGrp ancestors: ancestors in gray regular
    ''' type, the assigned system in black bold. A second pass then adds the direct children of
    ''' top-level assigned systems. Only assignments whose SistemasFunc.FlgActivo is active are
    ''' read; Inactivo controls whether inactive Sistemas rows are kept. Any code other than CYBEREN
    ''' takes this path.
    ''' </summary>
    Public Sub CarregarSistemas(ByRef TV As TreeView, RegFuncionario As Parametros.Funcionario, ByVal Inactivo As Boolean)
        Dim Sql As String = String.Empty
        Dim Param As New DscParametros
        Dim Sistemas As New DataSet
        Dim Prop As New Properties With {.Produto = Produto}
        Dim RootNode As New TreeNode With {.ForeColor = Color.Black, .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular), .Tag = "", .Text = LoadString("F1454")}
        Dim LanguageID As Integer = Prop.Idioma

        ' The CYBEREN code bypasses the per-employee filter and gets the full tree from the other
        ' overload.
        If RegFuncionario.CodFuncionario <> "CYBEREN" Then
            If VerificarIndisponibilidadeOrgFuncional() = True Then
                RootNode.ImageIndex = 27
                RootNode.SelectedImageIndex = 27
            Else
                RootNode.ImageIndex = 0
                RootNode.SelectedImageIndex = 0
            End If

            If Prop.MotorBD = "JET" Then
                ' Sql first holds only the extra WHERE fragment and is then wrapped into the full
                ' query. The SistemasFunc filter is always applied, while the Sistemas filter
                ' depends on Inactivo. Because of the LEFT JOIN, an assignment with no matching
                ' Sistemas row has a null Sistemas.FlgActivo, passes the filter and has a null
                ' CodGraGrp.
                Sql = "AND SistemasFunc.FlgActivo = True " & If(Inactivo = False, "AND (Sistemas.FlgActivo IS NULL OR Sistemas.FlgActivo = True) ", "")
            ElseIf Prop.MotorBD = "SQL" Then
                Sql = "AND SistemasFunc.FlgActivo = 1 " & If(Inactivo = False, "AND (Sistemas.FlgActivo IS NULL OR Sistemas.FlgActivo = 1) ", "")
            End If
            Sql = "SELECT SistemasFunc.CodSistem, Sistemas.CodGraGrp " &
                  "FROM (SistemasFunc LEFT JOIN Sistemas ON SistemasFunc.CodSistem = Sistemas.CodSistem) " &
                  "WHERE SistemasFunc.CodFunCnr = '" & FixString(RegFuncionario.CodFuncionario) & "' " & Sql &
                  "ORDER BY SistemasFunc.CodSistem"
            Using DS As DataSet = BDSelect(Sql)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The parameterless overload supplies the full system table; every
                        ' ancestor lookup and the second pass search its first table with
                        ' DataTable.Select instead of querying again.
                        Sistemas = CarregarSistemas()

                        If Sistemas.Tables.Count <> 0 Then
                            For Each R As DataRow In DS.Tables(0).Rows
                                If Not R.IsNull("CodSistem") AndAlso R("CodSistem") <> "" Then
                                    ' Sistemas_c collects the path from the assigned system
                                    ' upwards, starting with the system itself.
                                    Dim Sistemas_c As New List(Of String) From {R.Item("CodSistem")}

                                    If Not R.IsNull("CodGraGrp") AndAlso R("CodGraGrp") <> "" Then
                                        Sistemas_c.Add(R.Item("CodGraGrp"))
                                        Dim R_Param() As DataRow = Sistemas.Tables(0).Select("CodSistem = '" & FixString(R.Item("CodGraGrp")) & "'")
                                        ' Follows CodGraGrp links upwards until a row has none or
                                        ' the code is not found. Example: assigned B2 with group
                                        ' B, where B has group A and A has none: the list becomes
                                        ' B2, B, A. The loop would not end if the links formed a
                                        ' cycle.
                                        Do While R_Param.Length <> 0 AndAlso R_Param(0).IsNull("CodGraGrp") = False AndAlso String.IsNullOrEmpty(R_Param(0).Item("CodGraGrp")) = False
                                            R_Param = Sistemas.Tables(0).Select("CodSistem = '" & FixString(R_Param(0).Item("CodGraGrp")) & "'")

                                            If R_Param.Length <> 0 AndAlso R_Param(0).IsNull("CodSistem") = False AndAlso R_Param(0).Item("CodSistem") <> "" Then
                                                Sistemas_c.Add(R_Param(0).Item("CodSistem"))
                                            End If
                                        Loop

                                        ' Reversing gives root-to-leaf order, for example A, B,
                                        ' B2, so each code can be nested under the previous one.
                                        Sistemas_c.Reverse()
                                    End If

                                    ' RootNode is used as a cursor that descends while a path is
                                    ' placed, so it is moved back to the real root before each
                                    ' assignment.
                                    While RootNode.Level <> 0
                                        RootNode = RootNode.Parent
                                    End While

                                    For Each S As String In Sistemas_c
                                        Dim R_Sistemas() As DataRow = Sistemas.Tables(0).Select("CodSistem = '" & FixString(S) & "'")

                                        If R_Sistemas.Length <> 0 Then
                                            Dim SGrp As New TreeNode With {.Tag = S, .Text = S & Param.DscSistema(R_Sistemas(0), LanguageID, True)}

                                            If R_Sistemas(0).IsNull("FlgActivo") = False AndAlso CBool(R_Sistemas(0).Item("FlgActivo")) = False Then
                                                SGrp.ImageIndex = 44
                                                SGrp.SelectedImageIndex = 44
                                            Else
                                                If R_Sistemas(0).IsNull("IndSistem") = False AndAlso CBool(R_Sistemas(0).Item("IndSistem")) = True Then
                                                    SGrp.ImageIndex = 6
                                                    SGrp.SelectedImageIndex = 6
                                                Else
                                                    SGrp.ImageIndex = 5
                                                    SGrp.SelectedImageIndex = 5
                                                End If
                                            End If

                                            ' Only the assigned system is black and bold; its
                                            ' ancestors are gray and regular. The second pass
                                            ' relies on this style to recognise assigned nodes.
                                            SGrp.ForeColor = If(S = R.Item("CodSistem"), Color.Black, Color.Gray)
                                            SGrp.NodeFont = New Font(TV.Font.Name, TV.Font.Size, If(S = R.Item("CodSistem"), FontStyle.Bold, FontStyle.Regular))
                                            Dim ChildNode As TreeNode = RootNode.Nodes.OfType(Of TreeNode)().FirstOrDefault(Function(N) N.Tag = S)

                                            ' When a node with the same tag already exists at this
                                            ' level it is reused and keeps its original colour and
                                            ' font; the freshly built SGrp is discarded. Two
                                            ' assignments sharing ancestors therefore merge into
                                            ' one branch.
                                            If ChildNode Is Nothing Then
                                                RootNode.Nodes.Add(SGrp)
                                            End If

                                            ' Moves the cursor into the node for S, whether new or
                                            ' reused, so the next code in the path is added
                                            ' beneath it. If a code has no row in the full table
                                            ' it is skipped and the following codes attach one
                                            ' level higher.
                                            RootNode = RootNode.Nodes.OfType(Of TreeNode)().FirstOrDefault(Function(N) N.Tag = S)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        Dim Err As New Erro With {.Produto = Produto}
                        Err.CodErro.Text = ex.Message
                        Err.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using
            ' The cursor may still point deep inside the last path, so it is returned to the root
            ' before the second pass.
            While RootNode.Level <> 0
                RootNode = RootNode.Parent
            End While

            Try
                ' Reuses Sql for a DataTable.Select filter fragment; with Inactivo True it is
                ' empty and all children qualify.
                If Prop.MotorBD = "JET" Then
                    Sql = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = True) ", "")
                ElseIf Prop.MotorBD = "SQL" Then
                    Sql = If(Inactivo = False, "AND (FlgActivo IS NULL OR FlgActivo = 1) ", "")
                End If

                For Each Node As TreeNode In RootNode.Nodes
                    ' FontStyle.Regular is zero, so the combined value equals Bold: only top-level
                    ' nodes drawn black and bold, meaning assigned systems with no ancestor path,
                    ' get their direct children added. Assigned systems nested under a group get
                    ' no children from this pass.
                    If Node.ForeColor = Color.Black And Node.NodeFont.Style = (FontStyle.Regular Or FontStyle.Bold) Then
                        If Sistemas.Tables.Count <> 0 Then
                            Dim R_sistemas() As DataRow = Sistemas.Tables(0).Select("CodGraGrp = '" & FixString(Node.Tag) & "' " & Sql)
                            If R_sistemas.Length <> 0 Then
                                For Each R As DataRow In R_sistemas
                                    If Not R.IsNull("CodSistem") AndAlso R("CodSistem") <> "" Then
                                        Dim ChildNode As New TreeNode With {.ForeColor = Color.Black, .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular), .Tag = R("CodSistem"), .Text = R("CodSistem") & Param.DscSistema(R, LanguageID, True)}
                                        If Not R.IsNull("FlgActivo") AndAlso CBool(R("FlgActivo")) = False Then
                                            ChildNode.ForeColor = Color.Gray
                                            ChildNode.ImageIndex = 44
                                            ChildNode.SelectedImageIndex = 44
                                        Else
                                            If Not R.IsNull("IndSistem") AndAlso CBool(R("IndSistem")) = True Then
                                                ChildNode.ImageIndex = 6
                                                ChildNode.SelectedImageIndex = 6
                                            Else
                                                ChildNode.ImageIndex = 5
                                                ChildNode.SelectedImageIndex = 5
                                            End If
                                        End If
                                        Node.Nodes.Add(ChildNode)
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                Dim Err As New Erro With {.Produto = Produto}
                Err.CodErro.Text = ex.Message
                Err.ShowDialog()
            End Try

            ' Only the rows are cleared; the DataSet from the parameterless overload is not
            ' disposed here.
            Sistemas.Clear()

            While RootNode.Level <> 0
                RootNode = RootNode.Parent
            End While

            TV.Nodes.Clear()
            TV.Nodes.Add(RootNode)
        Else
            Call CarregarSistemas(TV, Inactivo)
        End If
    End Sub

    ''' <summary>
    ''' Clears the combo first, then adds each distinct non-null ObjTipEng from GestEngContador in
    ''' ascending order; GROUP BY supplies the distinct values.
    ''' </summary>
    Public Sub CarregarTipoEnergia(ByRef Combo As ComboBox)
        Dim Sql As String = String.Empty
        Combo.Items.Clear()
        Sql = "SELECT ObjTipEng " &
              "FROM GestEngContador GROUP BY ObjTipEng " &
              "ORDER BY ObjTipEng"
        ' DS is not declared in this method, so the query result goes into a variable outside it
        ' and is only emptied by DS.Clear() at the end, not disposed.
        DS = BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each R As DataRow In DS.Tables(0).Rows
                    If Not R.IsNull("ObjTipEng") Then
                        Combo.Items.Add(R.Item("ObjTipEng"))
                    End If
                Next
            Catch ex As Exception
                Dim Err As New Erro With {.Produto = Produto}
                Err.CodErro.Text = ex.Message
                Err.ShowDialog()
            End Try
        End If
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Returns a one-level tree of requisition types from TiposReq without attaching it to a
    ''' control, so the caller decides where it goes.
    ''' </summary>
    Public Function CarregarTiposEncomendas() As TreeNode
        Dim Sql As String
        Dim RootNode As New TreeNode With {.Tag = "", .Text = LoadString("F2659"), .ImageIndex = 36, .SelectedImageIndex = 36}

        Sql = "SELECT CodTipRqc, DscTipRqc " &
              "FROM TiposReq " &
              "ORDER BY CodTipRqc"
        Using DS As DataSet = BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If Not R.IsNull("CodTipRqc") AndAlso R("CodTipRqc") <> "" Then
                            ' The label appends " - " and the description only when DscTipRqc is
                            ' non-empty; code X1 with description Y gives "X1 - Y", and with no
                            ' description just "X1".
                            RootNode.Nodes.Add(New TreeNode With {.Tag = R.Item("CodTipRqc"), .Text = R.Item("CodTipRqc") & If(Not R.IsNull("DscTipRqc") AndAlso R("DscTipRqc") <> "", " - " & R.Item("DscTipRqc"), ""), .ImageIndex = 5, .SelectedImageIndex = 5})
                        End If
                    Next
                Catch ex As Exception
                    Dim Err As New Erro With {.Produto = Produto}
                    Err.CodErro.Text = ex.Message
                    Err.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        Return RootNode
    End Function

    ''' <summary>
    ''' Returns a one-level tree of TipMovimento codes in code order; DscTipDocumento provides both
    ''' the language-specific column in the query and the label suffix.
    ''' </summary>
    Public Function CarregarTiposDocumentos() As TreeNode
        Dim Param As New DscParametros
        Dim Prop As New Properties
        Prop.Produto = Produto
        Dim Sql As String = String.Empty
        Dim RootNode As New TreeNode With {.Tag = "", .Text = LoadString("F0244"), .ImageIndex = 3, .SelectedImageIndex = 3}
        Dim LanguageID As Integer = Prop.Idioma

        Sql = "SELECT CodTipMov, " & Param.DscTipDocumento(LanguageID) & " " &
            "FROM TipMovimento " &
            "ORDER BY CodTipMov"
        Using DS As DataSet = BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If Not R.IsNull("CodTipMov") AndAlso R("CodTipMov") <> "" Then
                            RootNode.Nodes.Add(New TreeNode With {.Tag = R.Item("CodTipMov"), .Text = R.Item("CodTipMov") & Param.DscTipDocumento(R, LanguageID, True), .ImageIndex = 5, .SelectedImageIndex = 5})
                        End If
                    Next
                Catch ex As Exception
                    Dim Err As New Erro With {.Produto = Produto}
                    Err.CodErro.Text = ex.Message
                    Err.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        Return RootNode
    End Function

    ''' <summary>
    ''' Returns a two-level tree: maintenance types from TipManut, each holding the TipTrabalho rows
    ''' with the same CodTipMan. The work-type query runs only after the groups exist, because
    ''' children are attached by looking up their group's tag.
    ''' </summary>
    Public Function CarregarTiposTrabalho() As TreeNode
        Dim Param As New DscParametros
        Dim Prop As New Properties
        Prop.Produto = Produto
        Dim Sql As String = String.Empty
        Dim RootNode As New TreeNode With {.Tag = "", .Text = LoadString("F0245"), .ImageIndex = 1, .SelectedImageIndex = 1}
        Dim LanguageID As Integer = Prop.Idioma

        Sql = "SELECT TipManut.CodTipMan, " & Param.DscTipManut(LanguageID) & " " &
              "FROM TipManut " &
              "ORDER BY TipManut.CodTipMan"
        Using DS As DataSet = BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If Not R.IsNull("CodTipMan") AndAlso R("CodTipMan") <> "" Then
                            RootNode.Nodes.Add(New TreeNode With {.Tag = R.Item("CodTipMan"), .Text = R.Item("CodTipMan") & Param.DscTipManut(R, LanguageID, True), .ImageIndex = 5, .SelectedImageIndex = 5})
                        End If
                    Next
                Catch ex As Exception
                    Dim Err As New Erro With {.Produto = Produto}
                    Err.CodErro.Text = ex.Message
                    Err.ShowDialog()
                    DS.Clear()

                    ' An error while reading maintenance types returns the root at once, so no
                    ' work types are loaded under a partial set of groups.
                    Return RootNode
                End Try
            End If
            DS.Clear()
        End Using

        Sql = "SELECT TipTrabalho.CodTipMan, TipTrabalho.CodTipTrb, " & Param.DscTipTrabalho(LanguageID) & " " &
              "FROM TipTrabalho " &
              "ORDER BY TipTrabalho.CodTipMan, TipTrabalho.CodTipTrb"
        Using DS As DataSet = BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each R As DataRow In DS.Tables(0).Rows
                        If Not R.IsNull("CodTipMan") AndAlso R("CodTipMan") <> "" Then
                            ' Work types whose CodTipMan matches no loaded group are dropped.
                            Dim Grupo As TreeNode = RootNode.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(N) N.Tag = R("CodTipMan"))
                            If Grupo IsNot Nothing Then
                                ' The child tag holds only CodTipTrb, so the same work code under
                                ' two maintenance types gives equal tags; a caller must read the
                                ' parent's tag to tell them apart.
                                Grupo.Nodes.Add(New TreeNode With {.Tag = R("CodTipTrb"), .Text = R("CodTipTrb") & Param.DscTipTrabalho(R, LanguageID, True), .ImageIndex = 5, .SelectedImageIndex = 5})
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim Err As New Erro With {.Produto = Produto}
                    Err.CodErro.Text = ex.Message
                    Err.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        Return RootNode
    End Function

End Class
