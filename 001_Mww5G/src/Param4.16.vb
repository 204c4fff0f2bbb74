' Extends the Param4 form with helpers that move the tree view TVParam to the node for the item
' selected in LVParam, and with builders for SQL filter text. Each selection helper reads the
' selected item's code and queries the database for the related location, system, order type or
' object type. It then walks down from the tree's first root node one level per code, expanding as
' it goes, and falls back to that root when a lookup fails. The filter builders produce WHERE/AND
' fragments whose boolean literals depend on Propriedades.MotorBD being JET or SQL. Every
' selection helper reads SelectedItems(0), so LVParam must have a selected item before any of them
' is called.
Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    Public Sub SeleccionarObjLocalizacao()
        Dim Sql As String = String.Empty
        Dim Lista As New List(Of String)
        Dim Bol As Boolean = False
        Dim LocObj As New ObsaRen.Parametros.LocalObjecto

        ' The LEFT JOIN still returns the object row when its location has no match in LocaisObj;
        ' CodPaiLoc is then null and becomes an empty parent code.
        Sql = "SELECT Objectos.CodLocObj, LocaisObj.CodPaiLoc FROM (Objectos LEFT JOIN LocaisObj ON " & _
             "Objectos.CodLocObj = LocaisObj.CodLocObj) WHERE Objectos.CodObjeto = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        Using Dados = Funções.BDSelect(Sql)
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    With Dados.Tables(0).Rows(0)
                        ' Only a non-null, non-empty location code seeds Lista; otherwise the list
                        ' stays empty and the tree walk below is skipped.
                        If Not .IsNull("CodLocObj") AndAlso .Item("CodLocObj") <> "" Then
                            LocObj.CodLocalizacao = .Item("CodLocObj")
                            LocObj.CodLocalizacaoPai = If(.IsNull("CodPaiLoc"), "", .Item("CodPaiLoc"))
                            Lista.Add(LocObj.CodLocalizacao)
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
            Dados.Clear()
        End Using

        ' If the tree already sits on the object's location, it is only expanded, which avoids
        ' rebuilding the path and losing the current selection.
        If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Tag = LocObj.CodLocalizacao Then
            TVParam.SelectedNode.Expand()
            Bol = True
        End If

        If Bol = False Then
            ' Climbs the ancestors: each pass makes the parent the current code and reloads it, so
            ' the loop ends only once a load leaves CodLocalizacaoPai empty. For a leaf C under B
            ' under A, Lista becomes [C, B, A].
            Do While Not String.IsNullOrEmpty(LocObj.CodLocalizacaoPai)
                LocObj.CodLocalizacao = LocObj.CodLocalizacaoPai
                Parametros.CarregarLocalObjecto(LocObj)
                Lista.Add(LocObj.CodLocalizacao)
            Loop
            ' Reversed to root-first order, e.g. [A, B, C], so each code can be matched among the
            ' children of the node found for the previous code.
            Lista.Reverse()
            If Lista.Count <> 0 Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0)
                    For Each Codigo In Lista
                        ' First throws when no child has a matching Tag; the Catch then puts the
                        ' selection back on the root node.
                        TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode)().First(Function(X As TreeNode) X.Tag = Codigo)
                        TVParam.SelectedNode.Expand()
                    Next
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0)
                End Try
            End If
        End If
    End Sub

    Public Sub SeleccionarObjSistema()
        Dim Sql As String = String.Empty
        Dim Bl As Boolean = False
        Dim Sist As New ObsaRen.Parametros.Sistema
        Dim Lista As New List(Of String)

        ' Same pattern as the location lookup, with CodGraGrp from Sistemas acting as the parent
        ' system code.
        Sql = "SELECT Objectos.CodSistem, Sistemas.CodGraGrp FROM (Objectos LEFT JOIN Sistemas ON " & _
              "Objectos.CodSistem = Sistemas.CodSistem) WHERE Objectos.CodObjeto = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'"
        Using Dados = Funções.BDSelect(Sql)
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    With Dados.Tables(0).Rows(0)
                        If Not .IsNull("CodSistem") AndAlso .Item("CodSistem") <> "" Then
                            Sist.CodSistema = .Item("CodSistem")
                            Sist.CodSistemaPai = If(.IsNull("CodGraGrp"), "", .Item("CodGraGrp"))
                            Lista.Add(Sist.CodSistema)
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
            Dados.Clear()
        End Using

        If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Tag = Sist.CodSistema Then
            TVParam.SelectedNode.Expand()
            Bl = True
        End If

        If Bl = False Then
            ' Gathers system ancestors leaf-first, relying on CarregarSistema to refresh
            ' CodSistemaPai for the next pass.
            Do While Not String.IsNullOrEmpty(Sist.CodSistemaPai)
                Sist.CodSistema = Sist.CodSistemaPai
                Parametros.CarregarSistema(Sist)
                Lista.Add(Sist.CodSistema)
            Loop
            Lista.Reverse()
            If Lista.Count <> 0 Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0)
                    For Each Codigo In Lista
                        TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode)().First(Function(X As TreeNode) X.Tag = Codigo)
                        TVParam.SelectedNode.Expand()
                    Next
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0)
                End Try
            End If
        End If
    End Sub

    Public Sub SeleccionarTipoEncomenda()
        Dim CódigoEnc As String = String.Empty
        Dim Bl As Boolean = False

        ' The list item's Tag is concatenated without quotes, so it is compared with UltRqcEnc as
        ' a number.
        Using Dados As DataSet = Funções.BDSelect("SELECT CodTipRqc FROM ReqEnc WHERE UltRqcEnc = " & LVParam.SelectedItems(0).Tag)
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    With Dados.Tables(0).Rows(0)
                        CódigoEnc = If(.IsNull("CodTipRqc"), "", .Item("CodTipRqc"))
                    End With
                Catch ex As Exception
                End Try
            End If
            Dados.Clear()
        End Using

        ' An empty order-type code leaves the tree selection unchanged.
        If CódigoEnc <> "" Then
            If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Tag = CódigoEnc Then
                Bl = True
            End If
            If Bl = False Then
                Try
                    TVParam.SelectedNode = TVParam.Nodes(0)
                    ' Order types are matched only among the direct children of the root node, so
                    ' the path is one level deep.
                    TVParam.SelectedNode = TVParam.SelectedNode.Nodes.OfType(Of TreeNode)().First(Function(X As TreeNode) X.Tag = CódigoEnc)
                Catch ex As Exception
                    TVParam.SelectedNode = TVParam.Nodes(0)
                End Try
            End If
        End If
    End Sub

    Public Sub SeleccionarTipoObjecto()
        Dim CódigoObj As String = String.Empty

        ' The object type read here picks the branch under the root in which the object's own node
        ' is searched.
        Using Dados As DataSet = Funções.BDSelect("SELECT CodTipObj FROM Objectos WHERE CodObjeto = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "'")
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    CódigoObj = If(Dados.Tables(0).Rows(0).IsNull("CodTipObj"), "", Dados.Tables(0).Rows(0).Item("CodTipObj"))
                Catch ex As Exception
                End Try
            End If
            Dados.Clear()
        End Using

        Try
            ' Two-level path: the root's child tagged with the object type, then that node's child
            ' tagged with the list item's text. A miss at either level throws and falls back to
            ' the root.
            TVParam.SelectedNode = TVParam.Nodes(0).Nodes.OfType(Of TreeNode)() _
                                   .First(Function(X As TreeNode) X.Tag = CódigoObj) _
                                   .Nodes.OfType(Of TreeNode)() _
                                   .First(Function(X As TreeNode) X.Tag = LVParam.SelectedItems(0).Text)
            TVParam.SelectedNode.Expand()
        Catch ex As Exception
            TVParam.SelectedNode = TVParam.Nodes(0)
        End Try
    End Sub

    Public Sub StockArmazens()
        Dim Frm As New StockArmazens

        ' The dialog receives its mode through Tag and the material type through this form's Tag.
        Frm.Tag = "SeleccionarArtigo"
        Frm.TipoMaterial = Me.Tag
        Frm.ShowDialog()
        ' Disposed explicitly because a form shown with ShowDialog is not disposed when it closes.
        Frm.Dispose()

        ' Focus goes back to whichever list ObjPrincipal names, and neither list gets it when
        ' ObjPrincipal matches neither name.
        If ObjPrincipal = LVParam.Name Then
            LVParam.Select()
            LVParam.Focus()
        ElseIf ObjPrincipal = LVSubstitutos.Name Then
            LVSubstitutos.Select()
            LVSubstitutos.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds a WHERE clause for Artigos limited to the warehouse code in CodObjecto.Tag and to
    ''' articles whose inactive flag is null or false.
    ''' </summary>
    Public Function VerificarArtigosArmazem() As String
        Dim Sql As String = "WHERE Artigos.CodArmaze = '" & Funções.FixString(CodObjecto.Tag) & "' "

        ' JET takes the literal False and SQL takes 0; any other engine value adds no inactive
        ' filter.
        If Propriedades.MotorBD = "JET" Then
            Sql &= "AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = False) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Sql &= "AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = 0) "
        End If

        ' ArtigosObjecto is tested first, so when both options are checked the object filter wins
        ' over the work-order filter.
        If ArtigosObjecto.Checked = True Then
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                ' This mode filters on Auxpeca directly, so the calling query has to include
                ' Auxpeca; NormaMateriais instead uses a subquery and needs no join.
                Sql &= "AND Auxpeca.CodObjeto = '" & Funções.FixString(CódigoObjecto) & "' "
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                Sql &= "AND Artigos.CodArtigo IN (SELECT CodArtigo FROM Auxpeca WHERE CodObjeto = '" & Funções.FixString(CódigoObjecto) & "') "
            End If
        ElseIf ArtigosOT.Checked = True Then
            If Propriedades.MotorBD = "JET" Then
                ' Keeps material rows (CodTipReg 'M') planned for work order CodigoOT that either
                ' have no task link or belong to an active task.
                Sql &= "AND Artigos.CodArtigo IN (SELECT PrevisaoPlan.CodArtigo FROM PrevisaoPlan LEFT JOIN TarefasOts ON " & _
                       "(PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) WHERE " & _
                       "(PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) AND " & _
                       "PrevisaoPlan.CodTipReg = 'M' AND PrevisaoPlan.CodOrdClb = '" & Funções.FixString(CodigoOT) & "') "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql &= "AND Artigos.CodArtigo IN (SELECT PrevisaoPlan.CodArtigo FROM PrevisaoPlan LEFT JOIN TarefasOts ON " & _
                       "(PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) WHERE " & _
                       "(PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) AND " & _
                       "PrevisaoPlan.CodTipReg = 'M' AND PrevisaoPlan.CodOrdClb = '" & Funções.FixString(CodigoOT) & "') "
            End If
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Mirrors VerificarArtigosArmazem for MestreArtigos, with no warehouse condition and with the
    ''' object code taken from CodObjecto.Tag rather than CódigoObjecto.
    ''' </summary>
    Public Function VerificarArtigosMestreArtigos() As String
        Dim Sql As String = String.Empty

        If Propriedades.MotorBD = "JET" Then
            ' The clause opens with WHERE here, so the filters added after it are joined with AND.
            Sql = "WHERE (MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = False) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Sql = "WHERE (MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = 0) "
        End If

        If ArtigosObjecto.Checked = True Then
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                Sql &= "AND Auxpeca.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                Sql &= "AND MestreArtigos.CodArtigo IN (SELECT CodArtigo FROM Auxpeca WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
            End If
        ElseIf ArtigosOT.Checked = True Then
            If Propriedades.MotorBD = "JET" Then
                Sql &= "AND MestreArtigos.CodArtigo IN (SELECT PrevisaoPlan.CodArtigo FROM PrevisaoPlan LEFT JOIN TarefasOts ON " & _
                       "(PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) WHERE " & _
                       "(PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) AND " & _
                       "PrevisaoPlan.CodTipReg = 'M' AND PrevisaoPlan.CodOrdClb = '" & Funções.FixString(CodigoOT) & "') "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql &= "AND MestreArtigos.CodArtigo IN (SELECT PrevisaoPlan.CodArtigo FROM PrevisaoPlan LEFT JOIN TarefasOts ON " & _
                       "(PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) WHERE " & _
                       "(PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) AND " & _
                       "PrevisaoPlan.CodTipReg = 'M' AND PrevisaoPlan.CodOrdClb = '" & Funções.FixString(CodigoOT) & "') "
            End If
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Returns False and empties the list when no order state is checked; otherwise it rebuilds the
    ''' shared CondEncomenda and returns True.
    ''' </summary>
    Public Function VerificarEstadoEncomenda() As Boolean
        If EstadoEncPreparacao.Checked = False And EstadoEncPreparada.Checked = False And _
           EstadoEncEmitida.Checked = False And EstadoEncRecPar.Checked = False And EstadoEncRecTot.Checked = False Then
            StatusLabel.Text = ""
            ' The list and status text are cleared so no results from an earlier filter remain on
            ' screen.
            LVParam.Items.Clear()
            MsgBox(Funções.LoadString("F2693"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            LVParam.Select()
            LVParam.Focus()
            Return False
        Else
            CondEncomenda = ""
            If EstadoEncPreparacao.Checked Then
                ' The first checked state opens "AND (" and later ones add "OR ". With Emitida and
                ' RecTot checked the result is "AND (ReqEnc.StaRqcEnc = 'EMI' OR ReqEnc.StaRqcEnc
                ' = 'REC') ".
                CondEncomenda &= If(CondEncomenda <> "", "OR ", "AND (") & "ReqEnc.StaRqcEnc = 'DRF' "
            End If
            If EstadoEncPreparada.Checked Then
                CondEncomenda &= If(CondEncomenda <> "", "OR ", "AND (") & "ReqEnc.StaRqcEnc = 'ENC' "
            End If
            If EstadoEncEmitida.Checked Then
                CondEncomenda &= If(CondEncomenda <> "", "OR ", "AND (") & "ReqEnc.StaRqcEnc = 'EMI' "
            End If
            If EstadoEncRecPar.Checked Then
                CondEncomenda &= If(CondEncomenda <> "", "OR ", "AND (") & "ReqEnc.StaRqcEnc = 'PAR' "
            End If
            If EstadoEncRecTot.Checked Then
                CondEncomenda &= If(CondEncomenda <> "", "OR ", "AND (") & "ReqEnc.StaRqcEnc = 'REC' "
            End If
            ' This branch runs only when at least one state is checked, so "AND (" has always been
            ' opened before this closing parenthesis; Trim drops the trailing space first.
            CondEncomenda = CondEncomenda.Trim & ") "
            ' The supplier condition is added only when CodigoFornecedor holds a value, so an
            ' empty supplier matches every supplier.
            If Not String.IsNullOrEmpty(CodigoFornecedor) Then
                CondEncomenda &= "AND ReqEnc.CodForNcd = '" & Funções.FixString(CodigoFornecedor) & "' "
            End If
            ' Cancelled orders are excluded using the engine's boolean literal; any other engine
            ' value leaves them in.
            If Propriedades.MotorBD = "JET" Then
                CondEncomenda &= "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondEncomenda &= "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) "
            End If
            Return True
        End If
    End Function
End Class
