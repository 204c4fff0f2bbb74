' Loads reference data from the database into a TreeView, or into a record passed by reference.
' The data covers work locations as a two-level tree, the dates, balance and cost of a batch, and
' the class/family/subfamily chain of the internal materials standard, either as a record or as a
' three-level tree. Each method builds a SQL string, runs it through BDSelect and reads the first
' table. Any exception message is shown in an Erro dialog rather than rethrown. The record loaders
' use a MsgErro flag that becomes True once a lookup succeeds or the key was blank; when it stays
' False, the record is reset and a text field gets "<-->". The tree loaders build the whole
' hierarchy off-screen, matching each level to its parent through node Tags that hold codes, and
' only then replace the TreeView's nodes.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports CrystalDecisions.Shared
Imports ObsaRen.Functions

Partial Public Class Functions

#Region "Moeda"
#Region "Locais de Obra"
    ''' <summary>
    ''' Builds a root node with two levels of locations. The first query reads the top locations,
    ''' whose parent code is NULL or empty; a second query reads their direct children. Deeper
    ''' levels are not read, and the TreeView is only touched at the end.
    ''' </summary>
    Public Sub CarregarLocalizacoes(ByRef TV As TreeView)
        Dim Qry As String = String.Empty
        Dim MsgErro As Boolean = False
        Dim NodeL0 As New TreeNode

        ' The root's Tag is an empty string, so it never matches a location code, since empty
        ' codes are skipped below.
        NodeL0.Tag = ""
        NodeL0.Text = LoadString("F4089")
        NodeL0.ImageIndex = 43
        NodeL0.SelectedImageIndex = 43

        ' Nodes are appended in row order, so sorting by code keeps siblings in code order.
        Qry = "SELECT CodLocObj, DscLocObj FROM LocaisObj WHERE (CodPaiLoc IS NULL OR CodPaiLoc = '') ORDER BY CodLocObj"
        Using _DsLoc As DataSet = BDSelect(Qry)

            ' Guards against a DataSet with no table; in that case the root is added with no
            ' children.
            If _DsLoc.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In _DsLoc.Tables(0).Rows
                        ' Rows with a null or empty code are skipped. The code becomes both the
                        ' Tag used later to attach children and the start of the label.
                        If Not DR.IsNull("CodLocObj") AndAlso DR("CodLocObj") <> "" Then
                            Dim NodeLoc As New TreeNode With {.Tag = DR("CodLocObj"), .Text = CStr(DR("CodLocObj"))}
                            ' Code "L1" with description "Top" gives the label "L1 - Top"; without
                            ' a description the label is just "L1".
                            If Not DR.IsNull("DscLocObj") AndAlso DR("DscLocObj") <> "" Then NodeLoc.Text = NodeLoc.Text & " - " & DR("DscLocObj")
                            NodeLoc.ImageIndex = 5
                            NodeLoc.SelectedImageIndex = 5
                            NodeL0.Nodes.Add(NodeLoc)
                        End If
                    Next
                Catch ex As Exception
                    Dim Msg As New Erro With {.Produto = Produto}
                    Msg.CodErro.Text = ex.Message
                    Msg.ShowDialog()
                    ' Marks the failure so the child query is skipped; nodes added before the
                    ' exception stay in the tree.
                    MsgErro = True
                End Try
            End If

            ' Empties the DataSet's rows before the Using block disposes it.
            _DsLoc.Clear()

        End Using

        ' The child query runs only when the first pass raised no exception and found at least one
        ' top location, so the IN list built below is never empty.
        If Not MsgErro And NodeL0.Nodes.Count <> 0 Then
            'termina de preencher a estrutura....
            Qry = ""
            For Each NodeGuia As TreeNode In NodeL0.Nodes
                If Qry = "" Then
                    ' Builds a quoted, comma-separated list of the top codes, each passed through
                    ' FixString; tags A and B give 'A', 'B'.
                    Qry = "'" & FixString(CStr(NodeGuia.Tag)) & "'"
                Else
                    Qry = Qry & ", '" & FixString(CStr(NodeGuia.Tag)) & "'"
                End If
            Next
            ' One query fetches the children of every top location at once instead of one query
            ' per parent.
            Qry = "SELECT CodPaiLoc, CodLocObj, DscLocObj FROM LocaisObj WHERE CodPaiLoc IN (" & Qry & ") ORDER BY CodLocObj"
            Using _DsLoc As DataSet = BDSelect(Qry)

                If _DsLoc.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In _DsLoc.Tables(0).Rows
                            If Not DR.IsNull("CodLocObj") AndAlso DR("CodLocObj") <> "" Then
                                For Each NodeGuia As TreeNode In NodeL0.Nodes
                                    ' Each child goes under the first top node whose Tag equals
                                    ' its CodPaiLoc, and Exit For ends the scan at that match.
                                    ' Child rows whose parent matches no node are dropped.
                                    If NodeGuia.Tag = DR("CodPaiLoc") Then
                                        Dim NodeLoc As New TreeNode With {.Tag = DR("CodLocObj"), .Text = CStr(DR("CodLocObj"))}
                                        If Not DR.IsNull("DscLocObj") AndAlso DR("DscLocObj") <> "" Then NodeLoc.Text = NodeLoc.Text & " - " & DR("DscLocObj")
                                        NodeLoc.ImageIndex = 5
                                        NodeLoc.SelectedImageIndex = 5
                                        NodeGuia.Nodes.Add(NodeLoc)
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Catch ex As Exception
                        Dim Msg As New Erro With {.Produto = Produto}
                        Msg.CodErro.Text = ex.Message
                        ' A failure here only shows the message; children attached before it
                        ' remain, and the root is still placed in the TreeView.
                        Msg.ShowDialog()
                    End Try
                End If

                _DsLoc.Clear()

            End Using
        End If

        ' The old nodes are removed and the finished root added in one step, so the control never
        ' shows a half-built tree.
        TV.Nodes.Clear()
        TV.Nodes.Add(NodeL0)

    End Sub
#End Region

    ''' <summary>
    ''' Fills the dates, balance and cost of a batch record identified by warehouse, article and
    ''' batch code. The record is reset when a key is missing or the lookup yields no usable row.
    ''' </summary>
    Public Sub CarregarLote(ByRef Reg As Lote)
        Dim Qry As String = String.Empty
        Dim MsgErro As Boolean = False
        ' Or, unlike OrElse, evaluates all three tests. Any null or empty key clears the whole
        ' record and skips the query.
        If String.IsNullOrEmpty(Reg.CodArmazem) Or String.IsNullOrEmpty(Reg.CodArtigo) Or String.IsNullOrEmpty(Reg.CodLote) Then
            Reg.CodArmazem = ""
            Reg.CodArtigo = ""
            Reg.CodLote = ""
            Reg.CustoArtigo = 0
            Reg.DataCriacao = Nothing
            Reg.DataValidacao = Nothing
            Reg.SaldoArtigo = 0
            ' True here means nothing more to do, so the reset block at the end is skipped and
            ' CodLote stays empty rather than getting the "<-->" marker.
            MsgErro = True
        End If


        If Not MsgErro Then
            ' The three keys, each passed through FixString, select the batch; only the first
            ' returned row is read.
            Qry = "SELECT DatCriLot, DatValLot, SldExsArt, CstMedArt FROM Lotes WHERE CodArmaze = '" & FixString(Reg.CodArmazem) & "' AND CodArtigo = '" & FixString(Reg.CodArtigo) & "' AND CodLotArt = '" & FixString(Reg.CodLote) & "'"
            Using _DsCC As DataSet = BDSelect(Qry)

                If _DsCC.Tables.Count <> 0 Then
                    If _DsCC.Tables(0).Rows.Count <> 0 Then
                        Try
                            With _DsCC.Tables(0).Rows(0)
                                ' Null columns become defaults: Nothing for the dates, 0 for the
                                ' balance and the average cost.
                                Reg.DataCriacao = If(Not .IsNull("DatCriLot"), CDate(.Item("DatCriLot")), CDate(Nothing))
                                Reg.DataValidacao = If(Not .IsNull("DatValLot"), CDate(.Item("DatValLot")), CDate(Nothing))
                                Reg.SaldoArtigo = If(Not .IsNull("SldExsArt"), CDbl(.Item("SldExsArt")), CDbl(0))
                                Reg.CustoArtigo = If(Not .IsNull("CstMedArt"), CDbl(.Item("CstMedArt")), CDbl(0))
                            End With
                            ' Set only after all four fields were read, so the reset block below
                            ' leaves the loaded values in place.
                            MsgErro = True
                        Catch ex As Exception
                            Dim Msg As New Erro With {.Produto = Produto}
                            Msg.CodErro.Text = ex.Message
                            Msg.ShowDialog()
                        End Try
                    End If
                End If

                _DsCC.Clear()

            End Using
        End If

        ' Reached with MsgErro False when the query returned no table, no row, or a conversion
        ' threw partway. Keys and values are then cleared, including any already filled, and
        ' CodLote shows "<-->" as a not-found marker.
        If Not MsgErro Then
            Reg.CodArmazem = ""
            Reg.CodArtigo = ""
            Reg.CodLote = "<-->"
            Reg.CustoArtigo = 0
            Reg.DataCriacao = Nothing
            Reg.DataValidacao = Nothing
            Reg.SaldoArtigo = 0
        End If
    End Sub
#End Region

#Region "Mestre de Artigos"

    ''' <summary>
    ''' Carrega os dados da norma interna
    ''' </summary>
    Public Sub CarregarMestreArtigos(ByRef Reg As MestreArtigos)
        ' Resolves class, then family, then subfamily, each step using the codes already in Reg. A
        ' blank or unresolved level clears every level below it, so the later steps see empty
        ' codes and clear their own fields too.
        Dim Qry As String = String.Empty
        Dim Caracter As New DscParametros
        ' The language index selects the description column in each SELECT and is passed again
        ' when that column is read back.
        Dim Idioma As Integer = New Properties With {.Produto = Produto}.Idioma
        Dim MsgErro As Boolean = False

#Region "MatClasse"
        ' Whitespace-only codes count as blank here and in the family step. The subfamily step
        ' uses IsNullOrEmpty instead, so a subfamily code of spaces is still queried.
        If String.IsNullOrWhiteSpace(Reg.CodClasse) Then
            With Reg
                .CodClasse = ""
                .DscClasee = ""
                .TxtClasse = ""
                .CodFamilia = ""
                .DscFamilia = ""
                .TxtFamilia = ""
                .CodSubFamilia = ""
                .DscSubFamilia = ""
                .TxtSubFamilia = ""
                .Carat01 = ""
                .Carat02 = ""
                .Carat03 = ""
                .Carat04 = ""
                .Carat05 = ""
                .Carat06 = ""
                .Carat07 = ""
                .Carat08 = ""
                .Carat09 = ""
                .Carat10 = ""
            End With
            ' True here skips the marker reset, so a blank class leaves TxtClasse empty rather
            ' than "<-->".
            MsgErro = True
        Else
            ' The column list comes from DscNormaMatClasse for the current language. The same
            ' DscParametros object reads the value back through its row overload below.
            Qry = "SELECT " & Caracter.DscNormaMatClasse(Idioma) & " FROM ARQ01 WHERE CodClasse = '" & FixString(Reg.CodClasse) & "'"
            Using _DsCC As DataSet = BDSelect(Qry)

                If _DsCC.Tables.Count <> 0 Then
                    If _DsCC.Tables(0).Rows.Count <> 0 Then
                        Try
                            Reg.DscClasee = Caracter.DscNormaMatClasse(_DsCC.Tables(0).Rows(0), Idioma, False)
                            ' For code C1 and description D, the display text becomes "C1 - D".
                            Reg.TxtClasse = Reg.CodClasse & " - " & Reg.DscClasee
                            MsgErro = True
                        Catch ex As Exception
                            Dim Msg As New Erro With {.Produto = Produto}
                            Msg.CodErro.Text = ex.Message
                            Msg.ShowDialog()
                        End Try
                    End If
                End If

                _DsCC.Clear()

            End Using
        End If

        ' A class code that finds no row, or whose read throws, is cleared and TxtClasse set to
        ' "<-->". Family and subfamily are cleared too, so the next steps treat them as blank and
        ' show empty text rather than the marker.
        If Not MsgErro Then
            With Reg
                .CodClasse = ""
                .DscClasee = ""
                .TxtClasse = "<-->"
                .CodFamilia = ""
                .DscFamilia = ""
                .TxtFamilia = ""
                .CodSubFamilia = ""
                .DscSubFamilia = ""
                .TxtSubFamilia = ""
                .Carat01 = ""
                .Carat02 = ""
                .Carat03 = ""
                .Carat04 = ""
                .Carat05 = ""
                .Carat06 = ""
                .Carat07 = ""
                .Carat08 = ""
                .Carat09 = ""
                .Carat10 = ""
            End With
        End If
#End Region

#Region "MatFamilia"
        ' Reset so that each level decides its own outcome independently of the class step.
        MsgErro = False
        If String.IsNullOrWhiteSpace(Reg.CodFamilia) Then
            With Reg
                .CodFamilia = ""
                .DscFamilia = ""
                .TxtFamilia = ""
                .CodSubFamilia = ""
                .DscSubFamilia = ""
                .TxtSubFamilia = ""
                .Carat01 = ""
                .Carat02 = ""
                .Carat03 = ""
                .Carat04 = ""
                .Carat05 = ""
                .Carat06 = ""
                .Carat07 = ""
                .Carat08 = ""
                .Carat09 = ""
                .Carat10 = ""
            End With
            MsgErro = True
        Else
            ' Families are keyed by class and family code together, so the same family code can
            ' exist under different classes.
            Qry = "SELECT " & Caracter.DscNormaMatFamilia(Idioma) & " FROM ARQ02 WHERE CodClasse = '" & FixString(Reg.CodClasse) & "' AND CodFamLia = '" & FixString(Reg.CodFamilia) & "'"
            Using _DsCC As DataSet = BDSelect(Qry)

                If _DsCC.Tables.Count <> 0 Then
                    If _DsCC.Tables(0).Rows.Count <> 0 Then
                        Try
                            Reg.DscFamilia = Caracter.DscNormaMatFamilia(_DsCC.Tables(0).Rows(0), Idioma, False)
                            Reg.TxtFamilia = Reg.CodFamilia & " - " & Reg.DscFamilia
                            MsgErro = True
                        Catch ex As Exception
                            Dim Msg As New Erro With {.Produto = Produto}
                            Msg.CodErro.Text = ex.Message
                            Msg.ShowDialog()
                        End Try
                    End If
                End If

                _DsCC.Clear()

            End Using
        End If

        ' An unresolved family gets the marker on TxtFamilia, and the subfamily and the ten
        ' characteristic fields are cleared.
        If Not MsgErro Then
            With Reg
                .CodFamilia = ""
                .DscFamilia = ""
                .TxtFamilia = "<-->"
                .CodSubFamilia = ""
                .DscSubFamilia = ""
                .TxtSubFamilia = ""
                .Carat01 = ""
                .Carat02 = ""
                .Carat03 = ""
                .Carat04 = ""
                .Carat05 = ""
                .Carat06 = ""
                .Carat07 = ""
                .Carat08 = ""
                .Carat09 = ""
                .Carat10 = ""
            End With
        End If
#End Region

#Region "MatSubFamilia"
        MsgErro = False
        If String.IsNullOrEmpty(Reg.CodSubFamilia) Then
            With Reg
                .CodSubFamilia = ""
                .DscSubFamilia = ""
                .TxtSubFamilia = ""
                .Carat01 = ""
                .Carat02 = ""
                .Carat03 = ""
                .Carat04 = ""
                .Carat05 = ""
                .Carat06 = ""
                .Carat07 = ""
                .Carat08 = ""
                .Carat09 = ""
                .Carat10 = ""
            End With
            MsgErro = True
        Else
            ' Besides the description, the subfamily row supplies ten CarTip columns, which are
            ' copied in order into Carat01 through Carat10.
            Qry = "SELECT " & Caracter.DscNormaMatSubFamilia(Idioma) & ", CarTip01_, CarTip02_, CarTip03_, CarTip04_, CarTip05_, CarTip06_, CarTip07_, CarTip08_, CarTip09_, CarTip10_ FROM ARQ03 WHERE CodClasse = '" & FixString(Reg.CodClasse) & "' AND CodFamLia = '" & FixString(Reg.CodFamilia) & "' AND CodSubFml = '" & FixString(Reg.CodSubFamilia) & "'"
            Using _DsCC As DataSet = BDSelect(Qry)

                If _DsCC.Tables.Count <> 0 Then
                    If _DsCC.Tables(0).Rows.Count <> 0 Then
                        Try
                            Reg.DscSubFamilia = Caracter.DscNormaMatSubFamilia(_DsCC.Tables(0).Rows(0), Idioma, False)
                            Reg.TxtSubFamilia = Reg.CodSubFamilia & " - " & Reg.DscSubFamilia

                            ' Each null CarTip column becomes an empty string rather than leaving
                            ' the previous value.
                            Reg.Carat01 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip01_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip01_")), "")
                            Reg.Carat02 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip02_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip02_")), "")
                            Reg.Carat03 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip03_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip03_")), "")
                            Reg.Carat04 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip04_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip04_")), "")
                            Reg.Carat05 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip05_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip05_")), "")
                            Reg.Carat06 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip06_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip06_")), "")
                            Reg.Carat07 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip07_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip07_")), "")
                            Reg.Carat08 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip08_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip08_")), "")
                            Reg.Carat09 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip09_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip09_")), "")
                            Reg.Carat10 = If(Not _DsCC.Tables(0).Rows(0).IsNull("CarTip10_"), CStr(_DsCC.Tables(0).Rows(0)("CarTip10_")), "")
                            MsgErro = True
                        Catch ex As Exception
                            Dim Msg As New Erro With {.Produto = Produto}
                            Msg.CodErro.Text = ex.Message
                            Msg.ShowDialog()
                        End Try
                    End If
                End If

                _DsCC.Clear()

            End Using
        End If

        ' An unresolved subfamily gets the marker on TxtSubFamilia, and its characteristics are
        ' cleared.
        If Not MsgErro Then
            With Reg
                .CodSubFamilia = ""
                .DscSubFamilia = ""
                .TxtSubFamilia = "<-->"
                .Carat01 = ""
                .Carat02 = ""
                .Carat03 = ""
                .Carat04 = ""
                .Carat05 = ""
                .Carat06 = ""
                .Carat07 = ""
                .Carat08 = ""
                .Carat09 = ""
                .Carat10 = ""
            End With
        End If
#End Region

    End Sub

    ''' <summary>
    ''' Carrega a norma interna de materiais
    ''' </summary>
    Public Sub CarregarNormaMateriais(ByRef TV As TreeView, RegUtilizador As Parametros.Funcionario)
        ' Builds the materials standard tree in three passes: classes, then families, then
        ' subfamilies. Each pass attaches its rows under nodes created by the previous pass by
        ' matching Tags to codes.
        Dim Qry As String
        Dim Caracter As New DscParametros
        Dim Prop As New Properties With {.Produto = Produto}
        ' The root label comes from LoadString, and its empty Tag keeps it out of the class
        ' lookups below.
        Dim NodeL0 As New TreeNode With {.Tag = "", .Text = LoadString("F0232"), .ForeColor = Color.Black, .NodeFont = New Font(TV.Font, FontStyle.Regular), .ImageIndex = 2, .SelectedImageIndex = 2}

#Region "MatClasse"
        Dim Idioma As Integer = Prop.Idioma
        ' When NroNormaMateriais equals Nothing, every class is read and marked active through the
        ' constant 1 AS FlgActivo. Otherwise only the classes listed in ARQ01Func for the user's
        ' CodFuncionario are read, with that table's own FlgActivo.
        If RegUtilizador.NroNormaMateriais = Nothing Then
            Qry = "SELECT CodClasse, " & Caracter.DscNormaMatClasse(Idioma) & ", 1 AS FlgActivo FROM ARQ01 ORDER BY CodClasse"
        Else
            ' The LEFT JOIN keeps assigned classes even when ARQ01 has no matching row; their
            ' description column then comes back null.
            Qry = "SELECT ARQ01Func.CodClasse, " & Caracter.DscNormaMatClasse(Idioma) & ", ARQ01Func.FlgActivo FROM (ARQ01Func LEFT JOIN ARQ01 ON ARQ01Func.CodClasse = ARQ01.CodClasse) WHERE ARQ01Func.CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ORDER BY ARQ01Func.CodClasse"
        End If

        Using _DsNC As DataSet = BDSelect(Qry)
            If _DsNC.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In _DsNC.Tables(0).Rows
                        If Not DR.IsNull("CodClasse") AndAlso DR("CodClasse") <> "" Then
                            ' Rows with a null or false FlgActivo are grey, active ones black. The
                            ' font style is Bold only for active rows in the per-user case.
                            ' Otherwise the If yields Nothing, which converts to FontStyle value 0
                            ' (Regular), so the unrestricted tree is all regular text.
                            NodeL0.Nodes.Add(New TreeNode() With {.Tag = DR("CodClasse"),
                                .Text = DR("CodClasse") & Caracter.DscNormaMatClasse(DR, Idioma, True),
                                .ForeColor = If(Not DR.IsNull("FlgActivo") AndAlso CBool(DR("FlgActivo")), Color.Black, Color.Gray),
                                .NodeFont = New Font(TV.Font, CInt(If(RegUtilizador.NroNormaMateriais = Nothing OrElse DR.IsNull("FlgActivo") OrElse Not CBool(DR("FlgActivo")), Nothing, FontStyle.Bold))),
                                .ImageIndex = 5,
                                .SelectedImageIndex = 5})
                        End If
                    Next
                Catch ex As Exception
                    ' An exception stops the remaining rows of this pass, but the family and
                    ' subfamily passes still run.
                    Dim Msg As New Erro With {.Produto = Produto}
                    Msg.CodErro.Text = ex.Message
                    Msg.ShowDialog()
                End Try
            End If

            _DsNC.Clear()

        End Using
#End Region

#Region "MatFamilia"
        If RegUtilizador.NroNormaMateriais = Nothing Then
            ' Same choice for families. Sorting by class then family keeps each class's families
            ' in code order.
            Qry = "SELECT CodClasse, CodFamlia, " & Caracter.DscNormaMatFamilia(Idioma) & ", 1 AS FlgActivo FROM ARQ02 ORDER BY CodClasse, CodFamlia"
        Else
            Qry = "SELECT ARQ02Func.CodClasse, ARQ02Func.CodFamLia, " & Caracter.DscNormaMatFamilia(Idioma) & ", ARQ02Func.FlgActivo FROM (ARQ02Func LEFT JOIN ARQ02 ON ARQ02Func.CodClasse = ARQ02.CodClasse AND ARQ02Func.CodFamLia = ARQ02.CodFamLia) WHERE ARQ02Func.CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ORDER BY ARQ02Func.CodClasse, ARQ02Func.CodFamLia"
        End If

        Using _DsNC As DataSet = BDSelect(Qry)
            If _DsNC.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In _DsNC.Tables(0).Rows
                        If Not DR.IsNull("CodClasse") AndAlso DR("CodClasse") <> "" Then
                            ' Finds the class node whose Tag equals the row's class code. A family
                            ' whose class was not loaded above, such as one not assigned to the
                            ' user, is skipped.
                            Dim NodeN1 As TreeNode = NodeL0.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(node As TreeNode) node.Tag = CStr(DR("CodClasse")))
                            If Not NodeN1 Is Nothing Then
                                If Not DR.IsNull("CodFamLia") AndAlso DR("CodFamLia") <> "" Then
                                    NodeN1.Nodes.Add(New TreeNode() With {.Tag = DR("CodFamLia"),
                                        .Text = DR("CodFamLia") & Caracter.DscNormaMatFamilia(DR, Idioma, True),
                                        .ForeColor = If(Not DR.IsNull("FlgActivo") AndAlso CBool(DR("FlgActivo")), Color.Black, Color.Gray),
                                        .NodeFont = New Font(TV.Font, CInt(If(RegUtilizador.NroNormaMateriais = Nothing OrElse DR.IsNull("FlgActivo") OrElse Not CBool(DR("FlgActivo")), Nothing, FontStyle.Bold))),
                                        .ImageIndex = 5,
                                        .SelectedImageIndex = 5})
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim Msg As New Erro With {.Produto = Produto}
                    Msg.CodErro.Text = ex.Message
                    Msg.ShowDialog()
                End Try
            End If

            _DsNC.Clear()

        End Using
#End Region

#Region "MatSubFamilia"
        If RegUtilizador.NroNormaMateriais = Nothing Then
            ' Subfamilies follow the same pattern, keyed by class, family and subfamily code.
            Qry = "SELECT CodClasse, CodFamlia, CodSubFml, " & Caracter.DscNormaMatSubFamilia(Idioma) & ", 1 AS FlgActivo FROM ARQ03 ORDER BY CodClasse, CodFamlia, CodSubFml"
        Else
            Qry = "SELECT ARQ03Func.CodClasse, ARQ03Func.CodFamLia, ARQ03Func.CodSubFml, " & Caracter.DscNormaMatSubFamilia(Idioma) & ", ARQ03Func.FlgActivo FROM (ARQ03Func LEFT JOIN ARQ03 ON ARQ03Func.CodClasse = ARQ03.CodClasse AND ARQ03Func.CodFamLia = ARQ03.CodFamLia AND ARQ03Func.CodSubFml = ARQ03.CodSubFml) WHERE ARQ03Func.CodFunCnr = '" & FixString(RegUtilizador.CodFuncionario) & "' ORDER BY ARQ03Func.CodClasse, ARQ03Func.CodFamLia, ARQ03Func.CodSubFml"
        End If

        Using _DsNC As DataSet = BDSelect(Qry)
            If _DsNC.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In _DsNC.Tables(0).Rows
                        If Not DR.IsNull("CodClasse") AndAlso DR("CodClasse") <> "" Then
                            Dim NodeN1 As TreeNode = NodeL0.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(node As TreeNode) node.Tag = CStr(DR("CodClasse")))
                            If Not NodeN1 Is Nothing Then
                                If Not DR.IsNull("CodFamLia") AndAlso DR("CodFamLia") <> "" Then
                                    ' Two lookups descend through class and then family; a row is
                                    ' attached only when both parent nodes exist.
                                    Dim NodeN2 As TreeNode = NodeN1.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(node As TreeNode) node.Tag = CStr(DR("CodFamLia")))
                                    If Not NodeN2 Is Nothing Then
                                        If Not DR.IsNull("CodSubFml") AndAlso DR("CodSubFml") <> "" Then
                                            ' Unlike classes and families, subfamily nodes are
                                            ' always black, and FlgActivo only decides whether
                                            ' they are bold.
                                            NodeN2.Nodes.Add(New TreeNode() With {.Tag = DR("CodSubFml"),
                                            .Text = DR("CodSubFml") & Caracter.DscNormaMatSubFamilia(DR, Idioma, True),
                                            .ForeColor = Color.Black,
                                            .NodeFont = New Font(TV.Font, CInt(If(RegUtilizador.NroNormaMateriais = Nothing OrElse DR.IsNull("FlgActivo") OrElse Not CBool(DR("FlgActivo")), Nothing, FontStyle.Bold))),
                                            .ImageIndex = 5,
                                            .SelectedImageIndex = 5})
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim Msg As New Erro With {.Produto = Produto}
                    Msg.CodErro.Text = ex.Message
                    Msg.ShowDialog()
                End Try
            End If

            _DsNC.Clear()

        End Using
#End Region

        ' The TreeView is cleared and filled only after all three passes, so a failure in one pass
        ' still shows the levels built before and after it.
        TV.Nodes.Clear()
        TV.Nodes.Add(NodeL0)

    End Sub

#End Region

End Class
