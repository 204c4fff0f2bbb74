' Gathers commands of the main form that repeat, reprogram or revert records, move warehouse
' stock, save list state on module change, and pick the active warehouse, cost centre, client or
' location. Most commands follow one pattern: check that something is selected or that a warehouse
' is chosen, open a modal dialog, and then refresh counters, status text and focus. The dialog
' learns which operation to run from its Tag string, and sometimes from its Accao property. Status
' counts are recomputed only after ShowDialog returns, so they reflect whatever the dialog
' changed. The methods share the form's lists (LVPrincipal, LVPrincipalOT, TVObjectos), the
' view-mode strings, Modulo and the MateriaisArmazem selector.
Imports Mww5G
Imports ObsaRen

Namespace Global.Mww5G
Partial Public Class Principal
    Inherits Form

#Region "Métodos"

    ''' <summary>
    ''' Only a selected item whose Tag text starts with "O" can be repeated; any other selected item
    ''' gets message F2963, and an empty selection gets F0093.
    ''' </summary>
    Public Sub RepetirItemCusto()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            If LVPrincipal.SelectedItems(0).Tag.ToString.StartsWith("O") Then
                With New RegOutro()
                    .Tag = "RepetirItemCusto"
                    .ShowDialog()
                    With LVPrincipal
                        If .SelectedItems.Count = 1 Then
                            ' With exactly one item still selected, the tree is searched from its
                            ' first root for the rubric whose text is in sub-item 7, which keeps
                            ' the tree in step with the list.
                            SeleccionarRubrica(TVPrincipal.Nodes(0), .SelectedItems(0).SubItems(7).Text)
                        End If
                        ' The status line shows the count and a label, or an empty string when the
                        ' list is empty; for example, 12 items give "12 " followed by the F0101
                        ' text.
                        StatusItem.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F0101"), "")
                        .Select()
                        .Focus()
                    End With
                End With
            Else
                MsgBox(LoadString("F2963"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
        Else
            MsgBox(LoadString("F0093"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Repeats the selected material-master article; without a selection, message F0427 is shown
    ''' and the focus calls are skipped.
    ''' </summary>
    Public Sub RepetirMaterialMestreArtigos()
        With LVPrincipal
            If .SelectedItems.Count <> 0 Then
                With New RegMaterialMestreArtigos()
                    .Tag = "RepetirMaterial"
                    .ShowDialog()
                End With
                ' The norm panel is refreshed only when exactly one article is selected, as the
                ' single-item refresh in RepetirItemCusto does.
                If .SelectedItems.Count = 1 Then SeleccionarNormaMateriais()
                StatusItem.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F0431"), "")
                .Select()
                .Focus()
            Else
                MsgBox(LoadString("F0427"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Supports both object views. In "Lista" the list needs a selection; in "Arvore" the selected
    ''' node must sit below the root, because Level 0 is the root. If the view mode is neither,
    ''' nothing happens.
    ''' </summary>
    Public Sub RepetirObjecto()
        With New RegEquipamento
            If ModoVisualizacaoObjectos = "Lista" Then
                If LVPrincipal.SelectedItems.Count <> 0 Then
                    ' The dialog's Tag follows the parque, viatura or DMM mode. For any other mode
                    ' Tag is left unset, and the dialog still opens.
                    Select Case ModoVisualizacao
                        Case "Parque" : .Tag = "RepetirObjecto"
                        Case "Viatura" : .Tag = "RepetirViatura"
                        Case "DMM" : .Tag = "RepetirDMM"
                    End Select
                    .ShowDialog()
                    ' The label key depends on the product: AWW and AWWE use F1520, every other
                    ' product uses F0196.
                    StatusItem.Text = If(LVPrincipal.Items.Count <> 0, LVPrincipal.Items.Count & " " & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")), "")
                    LVPrincipal.Select()
                    LVPrincipal.Focus()
                Else
                    MsgBox(LoadString("F0193"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
                    Select Case ModoVisualizacao
                        Case "Parque" : .Tag = "RepetirObjecto"
                        Case "Viatura" : .Tag = "RepetirViatura"
                        Case "DMM" : .Tag = "RepetirDMM"
                    End Select
                    .ShowDialog()
                    ' In tree view, only the children of the first root node are counted; a root
                    ' with 5 child nodes gives "5 " plus the label.
                    StatusItem.Text = If(TVObjectos.Nodes(0).Nodes.Count <> 0, TVObjectos.Nodes(0).Nodes.Count & " " & LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")), "")
                    TVObjectos.Select()
                    TVObjectos.Focus()
                Else
                    MsgBox(LoadString("F0193"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Works on the object list of work orders (SelectedObjects). Focus returns to that list
    ''' whether or not the dialog was opened.
    ''' </summary>
    Public Sub RepetirOT()
        With LVPrincipalOT
            If .SelectedObjects.Count <> 0 Then
                With New RegOT
                    .Tag = "RepetirOT"
                    .ShowDialog()
                End With
                ' Refreshes the work-order counter after the dialog closes, before the status text
                ' is rebuilt.
                ActualizarNumeroOT()
                StatusItem.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F0432"), "")
            Else
                MsgBox(LoadString("F0756"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same two-view logic as RepetirObjecto, but with a fixed "RepetirViatura" tag, the F1520
    ''' label in every case and message F1524 when nothing suitable is selected.
    ''' </summary>
    Public Sub RepetirViatura()
        With New RegViatura()
            If ModoVisualizacaoObjectos = "Lista" Then
                If LVPrincipal.SelectedItems.Count <> 0 Then
                    .Tag = "RepetirViatura"
                    .ShowDialog()
                    If LVPrincipal.Items.Count <> 0 Then
                        StatusItem.Text = (LVPrincipal.Items.Count & " " & LoadString("F1520"))
                    Else
                        StatusItem.Text = ""
                    End If
                    LVPrincipal.Select()
                    LVPrincipal.Focus()
                Else
                    MsgBox(LoadString("F1524"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
                    .Tag = "RepetirViatura"
                    .ShowDialog()
                    If TVObjectos.Nodes(0).Nodes.Count <> 0 Then
                        StatusItem.Text = (TVObjectos.Nodes(0).Nodes.Count & " " & LoadString("F1520"))
                    Else
                        StatusItem.Text = ""
                    End If
                    TVObjectos.Select()
                    TVObjectos.Focus()
                Else
                    MsgBox(LoadString("F1524"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            End If
        End With
    End Sub

    Public Sub ReporStock()
        ' Restocking needs a chosen warehouse (F1942 otherwise) and at least one selected article
        ' (F0427 otherwise).
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            With LVPrincipal
                If .SelectedItems.Count <> 0 Then
                    With New ReporStock
                        ' The dialog receives the warehouse code and three option labels. The
                        ' first selected article is shown as "code - description" and carries its
                        ' code in Tag; then come the number of selected articles and the total
                        ' number of articles.
                        .Armazem = MateriaisArmazem.CodeText
                        With .OpUm
                            .Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(1).Text
                            .Tag = LVPrincipal.SelectedItems(0).Text
                        End With
                        .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & LoadString("F3256")
                        .OpTodos.Text = LVPrincipal.Items.Count & " " & LoadString("F0431")
                        .ShowDialog()
                    End With
                Else
                    MsgBox(LoadString("F0427"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
            End With
        Else
            MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub ReprogramarOT()
        With LVPrincipalOT
            ' AndAlso short-circuits, so the MAN023 access check runs only after the user is
            ' confirmed as allowed on this work order.
            If VerificarUtilizadorOT(Utilizador, CType(.SelectedObjects(0), PrincipalOTObjListView).Codigo, True) AndAlso VerificarAcesso(Utilizador, "MAN023", True) Then
                ' Work orders tied to a project are refused with F3854 rather than opened for
                ' reprogramming.
                If Not VerificarOTProjecto(CType(.SelectedObjects(0), PrincipalOTObjListView).Codigo) Then
                    With New RegOT
                        .Tag = "AbrirOT"
                        .Accao = "Reprogramar"
                        .ShowDialog()
                    End With
                    ActualizarNumeroOT()
                    SeleccionarTipoTrabalho()
                Else
                    MsgBox(LoadString("F3854"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ReprogramarOTSeleccionadas()
        If VerificarAcesso(Utilizador, "MAN023", True) Then
            ' The counter and work-type panel are refreshed only when the multi-order dialog
            ' returns OK.
            If (New EstadoOTMulti With {.Tag = "ReprogramarOT"}).ShowDialog() = DialogResult.OK Then
                ActualizarNumeroOT()
                SeleccionarTipoTrabalho()
            End If
        End If
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    Public Sub ReverterEmissaoEncomenda()
        Dim Acesso As New Functions.Acesso
        Dim Acessos As New List(Of Functions.Acesso)
        Dim VerificarVariosAcessos As Boolean = False
        ' Both order access codes start as False and go to VerificarAcessos in one list. The code
        ' then reads each ResAcesso and the VerificarVariosAcessos flag as the results.
        Acesso = New Functions.Acesso With {.CodAcesso = "ENC002", .ResAcesso = False}
        Acessos.Add(Acesso)
        Acesso = New Functions.Acesso With {.CodAcesso = "ENC005", .ResAcesso = False}
        Acessos.Add(Acesso)
        VerificarAcessos(Utilizador, Acessos, VerificarVariosAcessos)
        If VerificarVariosAcessos Then
            ' ENC005 takes precedence and allows the revert on any order. ENC002 allows it only
            ' when VerificarUtilizadorEncomenda accepts the selected order's Tag. With neither
            ' right, F1114 is shown.
            If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "ENC005").ResAcesso Then
                With New RegEncomenda
                    .Tag = "AbrirEncomenda"
                    .Accao = "Reverter"
                    .ShowDialog()
                End With
                ActualizarNumeroEncomendas()
                If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarTipoEncomenda()
            ElseIf Acessos.FirstOrDefault(Function(X) X.CodAcesso = "ENC002").ResAcesso Then
                If VerificarUtilizadorEncomenda(Utilizador, LVPrincipal.SelectedItems(0).Tag) Then
                    With New RegEncomenda
                        .Tag = "AbrirEncomenda"
                        .Accao = "Reverter"
                        .ShowDialog()
                    End With
                    ActualizarNumeroEncomendas()
                    If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarTipoEncomenda()
                End If
            Else
                MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
        Else
            ' When the flag comes back False, the user is asked (F5089) whether to open
            ' RenovarPosto, which is given the current product and user.
            If MsgBox(LoadString("F5089"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, LoadString("F0020")) = MsgBoxResult.Yes Then
                With New RenovarPosto
                    .Produto = Produto
                    .Funcionario = Utilizador
                    .ShowDialog()
                End With
            End If
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub ReverterOT()
        Dim Sql As String = String.Empty
        Dim EstOT As String = String.Empty
        Dim OTAnulada As Boolean = False
        Dim Acção As Boolean = False
        ' The order's state is read from the database, not from the list, so the revert decision
        ' uses current data.
        If VerificarUtilizadorOT(Utilizador, CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo, True) Then
            ' The work-order code passes through FixString before it is concatenated into the
            ' WHERE clause. LEFT JOINs keep the order row even when its work type or object is
            ' missing.
            Sql = "SELECT Calibra.StaOrdClb, TipTrabalho.FlgSistem, Objectos.FlgActivo " & _
                        "FROM ((Calibra " & _
                        "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " & _
                        "LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " & _
                        "WHERE Calibra.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo) & "'"
            Using dsOT As DataSet = BDSelect(Sql)
                If dsOT.Tables.Count <> 0 AndAlso dsOT.Tables(0).Rows.Count <> 0 Then
                    Try
                        With dsOT.Tables(0).Rows(0)
                            ' The state is upper-cased, so "em" and "EM" compare equal; a null
                            ' state becomes an empty string.
                            EstOT = If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb").ToString.ToUpper(), "")
                            ' Orders of a system work type can be reverted only in state EM or HI;
                            ' any other work type is always allowed. For example, FlgSistem True
                            ' with state "EX" gives Acção False.
                            If Not .IsNull("FlgSistem") AndAlso CType(.Item("FlgSistem"), Boolean) Then
                                Acção = EstOT = "EM" Or EstOT = "HI"
                            Else
                                Acção = True
                            End If
                            ' A null FlgActivo is not treated as inactive. Only an explicit False
                            ' marks the object as annulled, and that overrides any earlier
                            ' decision to allow the revert.
                            OTAnulada = (Not .IsNull("FlgActivo") AndAlso Not CType(.Item("FlgActivo"), Boolean))
                            If OTAnulada Then Acção = False
                        End With
                    Catch ex As Exception

                    End Try
                End If
                dsOT.Clear()
            End Using
            ' Reverting from state HI needs MAN025, any other state needs MAN013. If the query
            ' returned no row, EstOT stays empty, MAN013 is checked and Acção stays False.
            If VerificarAcesso(Utilizador, If(EstOT = "HI", "MAN025", "MAN013"), True) Then
                If Acção Then
                    ' As in ReprogramarOT, project-linked orders are refused, here with F3855.
                    If Not VerificarOTProjecto(CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo) Then
                        With New RegOT
                            .Tag = "AbrirOT"
                            .Accao = "Reverter"
                            .ShowDialog()
                        End With
                        ActualizarNumeroOT()
                        SeleccionarTipoTrabalho()
                    Else
                        MsgBox(LoadString("F3855"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    End If
                ElseIf OTAnulada Then
                    ' The annulled-object message key depends on the product: F4059 for AWW and
                    ' AWWE, F4058 otherwise.
                    MsgBox(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4059", "F4058")), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Else
                    ' The refusal message appends the state shown in the list, for example
                    ' "(HI).", not the value read from the database.
                    MsgBox(LoadString("F3029") & " (" & CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).EstadoOT & ").", MsgBoxStyle.Exclamation, LoadString("F0020"))
                End If
            End If
        End If
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    ''' <summary>
    ''' The warehouse code goes into Armazem.Tag and its display name into Armazem.Text, so the
    ''' movement dialog starts on the warehouse chosen in the main form.
    ''' </summary>
    Public Sub SaidasArmazemAbastecimento()
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            With New MovArmazem()
                .Tag = "SaidasArmazemAbastecimento"
                .Size = New Size(1000, 504)
                .Armazem.Tag = MateriaisArmazem.CodeText
                .Armazem.Text = MateriaisArmazem.ValueText
                .ShowDialog()
            End With
        Else
            MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub SaidasArmazemArtigo()
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            With New MovArmazem()
                .Tag = "SaidasArmazemArtigo"
                ' The same movement dialog is used in article mode, with a different Tag and a
                ' slightly wider size.
                .Size = New Size(1020, 504)
                .Armazem.Tag = MateriaisArmazem.CodeText
                .Armazem.Text = MateriaisArmazem.ValueText
                .ShowDialog()
            End With
        Else
            MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub Sair()
        ' Setting DialogResult on a form shown modally closes it and returns OK to the caller.
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Keeps the current module's state before it is left. Item lists are copied into per-module
    ''' caches, and the work-order and order status check boxes go into their filter structures.
    ''' Unlisted modules save nothing.
    ''' </summary>
    Public Sub SaveListView()
        If Modulo = "Parque" Then
            ' The cache is cleared first, so the copy replaces the old contents instead of adding
            ' to them.
            LVObjectos.Clear()
            LVObjectos.AddRange(LVPrincipal.Items.Cast(Of ListViewItem))
        ElseIf Modulo = "Trabalhos" Then
            With EstOT
                .Programada = CBOTProgramada.Checked
                .Curso = CBOTEmCurso.Checked
                .Executada = CBOTExecutada.Checked
                .Aprovada = CBOTAprovada.Checked
                .Terminada = CBOTTerminada.Checked
                .NaoRealizada = CBOTNaoRealizada.Checked
                .Encerrada = CBOTEncerrada.Checked
            End With
        ElseIf Modulo = "Materiais" Then
            If TipoMaterial = "Armazem" Then
                LVArtigosArmazem.Clear()
                LVArtigosArmazem.AddRange(LVPrincipal.Items.Cast(Of ListViewItem))
            ElseIf TipoMaterial = "MestreArtigos" Then
                LVArtigosMestreArtigos.Clear()
                LVArtigosMestreArtigos.AddRange(LVPrincipal.Items.Cast(Of ListViewItem))
            End If
        ElseIf Modulo = "Encomendas" Then
            ' For orders, both the items and the five status filters are saved.
            LVEncomendas.Clear()
            LVEncomendas.AddRange(LVPrincipal.Items.Cast(Of ListViewItem))
            EstEncomenda.EmPreparacao = CBEncDraft.Checked
            EstEncomenda.Preparadas = CBEncPrep.Checked
            EstEncomenda.Emitidas = CBEncEmitidas.Checked
            EstEncomenda.RecebidasPar = CBEncRecPar.Checked
            EstEncomenda.RecebidasTot = CBEncRecTot.Checked
        ElseIf Modulo = "Custos" Then
            If TipoCusto = "Documento" Then
                LVDocCusto.Clear()
                LVDocCusto.AddRange(LVPrincipal.Items.Cast(Of ListViewItem))
            ElseIf TipoCusto = "Item" Then
                LVItemCusto.Clear()
                LVItemCusto.AddRange(LVPrincipal.Items.Cast(Of ListViewItem))
            End If
        End If
    End Sub

    Public Sub SeleccionarArmazem()
        With SelArmazens
            .Parametrização = False
            .ValidarArmazem = True
            ' The current warehouse, if any, is passed in so the selector can start on it.
            If MateriaisArmazem.CodeText <> "" Then
                .Item = MateriaisArmazem.CodeText
            End If
            If .ShowDialog() = DialogResult.OK Then
                Me.RegArmazem.CodArmazem = .LVParam.SelectedItems(0).Text
                ' Only a change of warehouse clears the filters, the cached article list and the
                ' stored conditions, so one warehouse's filter never applies to another. Choosing
                ' the same warehouse keeps them.
                If MateriaisArmazem.CodeText <> .LVParam.SelectedItems(0).Text Then
                    LimparFiltro()
                    LVArtigosArmazem.Clear()
                    CondiçãoMateriaisArmazem = ""
                    CondiçãoImpMateriaisArmazem = ""
                    FMateriaisArmazemParam.Clear()
                    FMateriaisArmazemValor.Clear()
                    FMateriaisArmazem = ""
                End If
                ' The warehouse is reloaded after any OK, even when it is unchanged.
                CarregarArmazem()
            End If
        End With
    End Sub

    Public Sub SeleccionarCentroCusto()
        With SelCentrosCusto
            .Filtro = True
            .Parametrização = False
            .MultiCentrosCusto = False
            ' The selected entity becomes the selector's Nível1 value.
            If ParqueEntidade.CodeText <> "" Then .Nível1 = ParqueEntidade.CodeText
            If .ShowDialog() = DialogResult.OK Then
                ' The loader gets True only when the chosen cost centre differs from the stored
                ' one; both branches store the selected node's Tag.
                If RegCentroCusto.CodCenCusto <> .TVParam.SelectedNode.Tag Then
                    RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                    CarregarCentroCustoUtilizador(True)
                Else
                    RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                    CarregarCentroCustoUtilizador(False)
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarCliente()
        With SelCliente
            .Filtro = True
            .Parametrização = False
            .MultiCliente = False
            ' The current entity is passed in as the selector's initial item.
            If ParqueEntidade.CodeText <> "" Then .Item = ParqueEntidade.CodeText
            If .ShowDialog() = DialogResult.OK Then
                ' The loader gets True only when the chosen client code differs from the stored
                ' one.
                If RegCliente.CodCliente <> .LVParam.SelectedItems(0).Text Then
                    RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                    CarregarClienteUtilizador(True)
                Else
                    RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                    CarregarClienteUtilizador(False)
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarLocalizacao()
        With SelLocalizacoes
            .Parametrização = False
            .MultiLocalizacoes = False
            ' The location selector receives the current location as Nível1; on OK the selected
            ' node's Tag becomes the location code, which is then loaded.
            If ParqueLocalizacao.CodeText <> "" Then .Nível1 = ParqueLocalizacao.CodeText
            If .ShowDialog() = DialogResult.OK Then
                RegLocalizacao.CodLocalizacao = .TVParam.SelectedNode.Tag
                CarregarLocalizacao()
            End If
        End With
    End Sub

#End Region

End Class
End Namespace
