Partial Public Class OT
    Inherits System.Windows.Forms.Form

#Region "Botoes e Menu Items"

    Private Sub Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Novo.Click, NovoMenuItem.Click
        ' Both rights are needed. AndAlso skips the second check when the first fails.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR003", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirOT()
    End Sub

    Private Sub Repetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Repetir.Click, RepetirMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR003", True) Then
            ' Repeating needs a selected order. Otherwise the user gets a message and nothing is
            ' done.
            If LVOT.SelectedItems.Count <> 0 Then
                RepetirOT()
            Else
                MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        If Reg <> 0 Then
            Reg -= 1
            ' Both flags are cleared before loading, so CarregarObjecto rebuilds the asset filter
            ' and reloads orders. Stepping also leaves any saved filter set, so Clear Filter is
            ' turned off.
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' In tree mode Reg is an index among the siblings of the selected node, so
                    ' stepping never leaves that parent's child list.
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            ' Reg is zero-based. With Reg = 4 and TotalReg = 10 the label reads "5 / 10".
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Reg <> TotalReg - 1 Then
            Reg += 1
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub TiposTrabalho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiposTrabalho.Click
        ' Clicking the main part of the split button opens the same list as its arrow.
        TiposTrabalho.ShowDropDown()
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
    End Sub

#End Region

#Region "Subs Functions"

    Public Sub AbrirObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                TotalReg = .Items.Count
                If TotalReg <> 0 Then
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems(0).Index
                    Else
                        ' With nothing selected, the item at the current Reg is selected again,
                        ' keeping the last position. Reg must therefore be below TotalReg.
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVOT.Items.Clear()
                    ' With no assets this shows "Reg / 0", and all stepping controls are turned
                    ' off.
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Level 0 is the root. With no node or the root selected, counting falls back to
                ' the children of the first root node.
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    TotalReg = .SelectedNode.Parent.Nodes.Count
                ElseIf .Nodes(0).Nodes.Count <> 0 Then
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                ' If neither branch above sets TotalReg, it keeps the value from the previous
                ' call.
                If TotalReg <> 0 Then
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVOT.Items.Clear()
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        End If
    End Sub

    Public Sub AbrirOT()
        ' This needs a selected order. SubItems(1) is the value passed to the user check.
        If Funções.VerificarUtilizadorOT(Principal.Utilizador, LVOT.SelectedItems(0).SubItems(1).Text, True) Then
            Dim FOT As New RegOT With {.Tag = "AbrirOT"}
            FOT.ShowDialog()
            ' After the dialog closes, only the header is refreshed. The order list is not
            ' reloaded here, and the count below is taken again.
            NObjectos = True
            OTAlterada = True
            CarregarObjecto(LVOT.SelectedItems(0).Text)
        End If
        StatusLabel.Text = If(LVOT.Items.Count <> 0, CStr(LVOT.Items.Count) & " " & Funções.LoadString("F0432"), "")
        LVOT.Select()
        LVOT.Focus()
    End Sub

    Public Sub CarregarConjunto()
        ' The dialog gets the current asset code. On OK the whole condition comes from the saved
        ' filter set, not from one asset.
        FConjuntoTrabalhos.CodObjecto.Tag = CodObjecto.Tag
        If FConjuntoTrabalhos.ShowDialog() = DialogResult.OK Then
            LVOT.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText
            ConjuntoActivo = True
            ' Set before CarregarObjecto below, so selecting the first order only updates the
            ' header and does not append an asset clause to the set's condition.
            NObjectos = True
            CondiçãoAbrirOT = FConjuntoTrabalhos.Condição
            CarregarOT(CondiçãoAbrirOT)
            With LVOT
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    CarregarObjecto(.Items(0).Text)
                End If
            End With
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            ' Toolbar and menu status items are kept in pairs and both copied from the dialog, so
            ' the two stay in step.
            EstadoOTProgramada.Checked = FConjuntoTrabalhos.OTProgramada.Checked
            EstadoOTProgramadaMenuItem.Checked = FConjuntoTrabalhos.OTProgramada.Checked
            EstadoOTEmCurso.Checked = FConjuntoTrabalhos.OTCurso.Checked
            EstadoOTEmCursoMenuItem.Checked = FConjuntoTrabalhos.OTCurso.Checked
            EstadoOTExecutada.Checked = FConjuntoTrabalhos.OTExecutada.Checked
            EstadoOTExecutadaMenuItem.Checked = FConjuntoTrabalhos.OTExecutada.Checked
            EstadoOTAprovada.Checked = FConjuntoTrabalhos.OTAprovada.Checked
            EstadoOTAprovadaMenuItem.Checked = FConjuntoTrabalhos.OTAprovada.Checked
            EstadoOTTerminada.Checked = FConjuntoTrabalhos.OTTerminada.Checked
            EstadoOTTerminadaMenuItem.Checked = FConjuntoTrabalhos.OTTerminada.Checked
            EstadoOTNaoRealizada.Checked = FConjuntoTrabalhos.OTNaoRealizada.Checked
            EstadoOTNaoRealizadaMenuItem.Checked = FConjuntoTrabalhos.OTNaoRealizada.Checked
            EstadoOTEncerrada.Checked = FConjuntoTrabalhos.OTEncerrada.Checked
            EstadoOTEncerradaMenuItem.Checked = FConjuntoTrabalhos.OTEncerrada.Checked
            ' Stepping is turned off because the list no longer belongs to a single asset in the
            ' sequence.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub

    Public Sub CarregarObjecto(ByVal Objecto As String)
        Dim CodObjLng As String = String.Empty
        With RegObjecto
            .CodObjecto = Objecto
            ' The asset loads for the logged-in cost centre ("I") or client ("E") when one is set,
            ' and for the user otherwise.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Inactive assets are shown in grey.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' NObjectos set to True makes this call only refresh the asset header, with no filter
            ' clause added and no order reload. CarregarConjunto and AbrirOT rely on this so the
            ' list they already hold is kept.
            If Not NObjectos AndAlso VerificarEstadoOT() Then
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    ' The clause is appended, not assigned, so CondiçãoAbrirOT must already hold
                    ' only this call's base condition. Otherwise clauses from earlier assets pile
                    ' up and the query narrows to nothing.
                    CondiçãoAbrirOT &= "AND Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    ' In tree mode the filter also takes orders of assets below this one, found
                    ' through the hierarchical code CodObjLng.
                    Using Obj As DataSet = Funções.BDSelect("SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "'")
                        If Obj.Tables.Count <> 0 AndAlso Obj.Tables(0).Rows.Count <> 0 Then
                            ' A failed read leaves CodObjLng empty, so the filter falls back to
                            ' this asset's own orders.
                            Try
                                CodObjLng = CStr(If(Not Obj.Tables(0).Rows(0).IsNull("CodObjLng"), Obj.Tables(0).Rows(0).Item("CodObjLng"), ""))
                            Catch ex As Exception
                            End Try
                        End If
                        Obj.Clear()
                    End Using
                    ' The dot is added before building the pattern, so the LIKE matches children
                    ' of this code and not other codes that merely start with the same characters.
                    CondiçãoAbrirOT &= If(CodObjLng <> "", "AND (Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' OR Objectos.CodObjLng LIKE '" & Funções.FixString(CodObjLng & ".").ToChildTree & "') ", "AND Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' ")
                End If
                ' With an empty asset code, the SQL clause is still added, but no print condition
                ' or filter text is.
                If CodObjecto.Tag <> "" Then
                    If Principal.ModoVisualizacaoObjectos = "Lista" Then
                        ' The print condition uses the report's braced {Table.Field} syntax, so it
                        ' is built apart from the SQL clause and needs ToChildTreePrint instead of
                        ' ToChildTree.
                        CondImprimir &= "AND {Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                    ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                        CondImprimir &= If(CodObjLng <> "", "AND ({Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' OR {Objectos.CodObjLng} LIKE '" & Funções.FixString(CodObjLng & ".").ToChildTreePrint & "') ", "AND {Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' ")
                    End If
                    ' The label key depends on Principal.Produto, so the filter text names the
                    ' asset with that product's wording.
                    FiltroOT &= Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1589", "F0758")) & ": " & CodObjecto.Text
                End If
                CarregarOT(CondiçãoAbrirOT)
            End If
        End With
    End Sub

#End Region

End Class
