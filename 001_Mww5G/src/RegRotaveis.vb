' Lets a user edit the rotables of one calibration order (CodOT) under one object (CodObjeto). The
' user moves objects into or out of a tree that shows that object and its descendants, and each
' move changes the order's CalibraRot rows at once. Load builds the tree and copies the order's
' CalibraRot rows into the RotaveisBD snapshot. Adding writes an 'E' row, or deletes a snapshot
' row, for the chosen object and each of its descendants, and tracks them in Rotaveis; removing
' deletes rows or writes 'S' rows and sets Alterado. OK runs GravarRotaveis, which copies the
' location's system and entity onto each added rotable, logs a MoviObj entry and refreshes the
' main window; Cancel or a user close runs ApagarRotaveis to put the snapshot back.
Imports ObsaRen

Public Class RegRotaveis

#Region " Dados do Rotavel "

    ''' <summary>
    ''' One rotable entry. CodMovimento is filled only for snapshot entries read by
    ''' CarregarRotaveis, because entries built by an add set only CodObjeto. The system, entity
    ''' type, cost centre and client fields are copied from the order's object by GravarRotaveis
    ''' just before saving.
    ''' </summary>
    Public Class Rotavel
        Public Property CodObjeto As String
        Public Property CodMovimento As String
        Public Property CodSistem As String
        Public Property DscSistem As String
        ''' <summary>
        ''' Compared with 'I' (cost centre) and 'E' (client) when the save builds its change notes
        ''' and refreshes the list columns.
        ''' </summary>
        Public Property FlgTipEnt As String
        Public Property CodCenCst As String
        Public Property DscCenCst As String
        Public Property CodCliNte As String
        Public Property NomFtsFcd As String
    End Class

#End Region

#Region " Definição de Variáveis "

    ''' <summary>
    ''' Helper instances from ObsaRen; the Load handler gives each one Produto before any string or
    ''' database call is made through it.
    ''' </summary>
    Private Funcoes As New ObsaRen.Functions
    Private Parque As New ObsaRen.Parque
    Private Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' CodObjeto is the object whose subtree the tree shows and whose system and entity data are
    ''' copied onto added rotables; CodOT is the order key used in every CalibraRot query. Both are
    ''' read in Load, so they must be set before the form is shown.
    ''' </summary>
    Public CodObjeto As String
    Public CodOT As String
    ''' <summary>
    ''' Rotaveis holds entries for objects added during this session, and these are exactly what
    ''' GravarRotaveis saves. RotaveisBD is the snapshot taken at load; it decides delete versus
    ''' insert on add and remove, and ApagarRotaveis rebuilds CalibraRot from it.
    ''' </summary>
    Private Rotaveis As New List(Of Rotavel)
    Private RotaveisBD As New List(Of Rotavel)
    ''' <summary>
    ''' Set when a removal changed CalibraRot, so ApagarRotaveis restores even with Rotaveis empty.
    ''' </summary>
    Private Alterado As Boolean = False

#End Region

#Region " Métodos internos da Form "

    ' Permite configurar a form consoante as preferências do utilizador
    Sub New()
        InitializeComponent()
        ' Images are added in order, so each image's index equals its key; the indices 0 to 4 set
        ' on tree nodes in this class depend on this order.
        With ImageList
            .Images.Add("0", My.Resources.Objecto)
            .Images.Add("1", My.Resources.ObjectoIndisp)
            .Images.Add("2", My.Resources.ObjectoInactivo)
            .Images.Add("3", My.Resources.ObjectoManut)
            .Images.Add("4", My.Resources.ObjectoIndispManut)
        End With
    End Sub

    ''' <summary>
    ''' Acts only when FechadoPeloUtilizador reports a close started by the user. The snapshot is
    ''' restored as in Cancelar_Click: on success both lists are emptied and DialogResult becomes
    ''' Cancel; on failure it is set to None and the lists are kept.
    ''' </summary>
    Private Sub RegRotaveis_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If ApagarRotaveis() Then
                Rotaveis.Clear()
                RotaveisBD.Clear()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: helpers get Produto first, labels are loaded next, then the tree, and
    ''' last the snapshot, which must exist before any add or remove compares against RotaveisBD.
    ''' </summary>
    Private Sub RegRotaveis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Definição da Base de Dados
        Funcoes.Produto = Produto
        Parque.Produto = Produto
        Propriedades.Produto = Produto
        ' Carregamento de Etiquetas do Form
        With Funcoes
            ' Every caption and tooltip is read through Funcoes.LoadString by key, after Produto
            ' has been set on it.
            Me.Text = .LoadString("F4293") ' Rotáveis
            Me.OK.Text = .LoadString("F0075") ' Execute a selecção
            Me.Cancelar.Text = .LoadString("F0076") ' Cancelar
            Me.AdicionarMenuItem.Text = .LoadString("F4294") ' Adicionar Rotável...
            Me.RemoverMenuItem.Text = .LoadString("F4151") ' Remover Rotável
            Me.DetalhesMenuItem.Text = .LoadString("F1112") ' Detalhes
        End With
        ' Carregamento do ToolTip
        With ToolTip
            .SetToolTip(Me.Adicionar, Funcoes.LoadString("F4294")) ' Adicionar Rotável...
            .SetToolTip(Me.Remover, Funcoes.LoadString("F4151")) ' Remover Rotável
            .SetToolTip(Me.Detalhes, Funcoes.LoadString("F1112")) ' Detalhes
        End With

        ' Carrega a TreeView e os Rotáveis da Base de Dados
        CarregarObjectos()
        CarregarRotaveis()

    End Sub

#End Region

#Region " Métodos da Form "

    ''' <summary>
    ''' Adds one chosen object, and its descendants, as rotables of the selected tree node.
    ''' Selecionar starts True and each check may clear it; every later block tests it, so the first
    ''' refusal skips all remaining steps. CalibraRot rows are written before the tree changes, and
    ''' a node is only built once the row writes for it have run.
    ''' </summary>
    Private Sub Adicionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Adicionar.Click, AdicionarMenuItem.Click

        Dim Selecionar As Boolean = True
        Dim CodObjectoPai As String = String.Empty
        Dim CodPai As String = String.Empty
        Dim NodoSelecionado As TreeNode = Nothing
        Dim Objectos As String

        ' Valida a existência de objectos na TreeView
        If TVObjectos.SelectedNode Is Nothing Then
            ' With no selected node nothing is added and a message says the list is empty; which
            ' message key is used depends on Produto.
            If Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(Funcoes.LoadString("F1524"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) ' Não existem Objectos na lista. Carregue os seus dados no menu 'Ficheiro\Carregar Plantas...'.
            Else
                MsgBox(Funcoes.LoadString("F0193"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) ' Não existem Objectos na lista. Carregue os seus dados no menu 'Ficheiro\Carregar Objectos...'.
            End If
        Else

            ' Solicita a escolha de um Objecto para o adicionar como rotável
            Dim SelObjectos As Param4 = Principal.SelObjectos
            ' The picker is the shared instance from Principal and is reused between calls; single
            ' selection is forced so SelectedItems(0) below is the only chosen object.
            SelObjectos.MultiObjectos = False
            SelObjectos.ShowDialog()
            ' DoEvents lets pending window messages run after the modal picker closes, before the
            ' checks and queries start.
            Application.DoEvents()
            If SelObjectos.DialogResult = Windows.Forms.DialogResult.OK Then

                ' Se o objecto escolhido é a Localização Técnica seleccionada -> ERRO
                If SelObjectos.LVParam.SelectedItems(0).Text = TVObjectos.SelectedNode.Tag Then
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        MsgBox(Funcoes.LoadString("F2856"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) ' Não pode adicionar Rotáveis à Planta seleccionada.
                    Else
                        MsgBox(Funcoes.LoadString("F2854"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) ' Não pode adicionar Rotáveis ao Local Técnico seleccionado.
                    End If
                    Selecionar = False
                End If

                ' Se o objecto escolhido já é carro chefe deste -> ERRO
                If Selecionar Then
                    ' Reads the chosen object's CodEstObj and refuses the add when that value
                    ' occurs anywhere in the selected node's CodObjLng. Contains is a plain
                    ' substring test, so a CodEstObj of 'B' matches a long code 'A.B.C'. An empty
                    ' long code skips this check.
                    CodObjectoPai = CodObjectoLongo(TVObjectos.SelectedNode.Tag)
                    If CodObjectoPai <> "" Then
                        Objectos = "SELECT CodEstObj FROM Objectos   " & _
                                   "WHERE CodObjeto = '" & Funcoes.FixString(SelObjectos.LVParam.SelectedItems(0).Text) & "'"
                        Using BD As DataSet = Funcoes.BDSelect(Objectos)
                            If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                                ' A read error here skips this check and lets the add go on.
                                Try
                                    If Not BD.Tables(0).Rows(0).IsNull("CodEstObj") Then
                                        If CodObjectoPai.Contains(BD.Tables(0).Rows(0)("CodEstObj")) Then
                                            MsgBox(Funcoes.LoadString("F5091"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'Não pode adicionar Rotávels aos Carros Chefe do Local Técnico seleccionado.
                                            Selecionar = False
                                        End If
                                    End If
                                Catch ex As Exception
                                    'Do Nothing
                                End Try
                            End If
                            BD.Clear()
                        End Using
                    End If
                End If

                ' Se o objecto escolhido está também na Treeview o seleciona-o nela
                If Selecionar Then
                    ' An object already present in this tree lies under CodObjeto; instead of
                    ' adding it again the tree jumps to its node and expands it, and nothing is
                    ' written.
                    NodoSelecionado = LocalizarObjeto(TVObjectos.Nodes(0), SelObjectos.LVParam.SelectedItems(0).Text)
                    If Not NodoSelecionado Is Nothing Then
                        TVObjectos.SelectedNode = NodoSelecionado
                        TVObjectos.SelectedNode.ExpandAll()
                        Selecionar = False
                    End If
                End If

                ' Se o objecto selecionado já está ligado ao objecto escolhido -> ERRO
                If Selecionar Then
                    ' CodPai keeps the chosen object's parent code; this check refuses a chosen
                    ' object that is already a direct child of the selected location, and the next
                    ' check walks upward from CodPai.
                    CodPai = CodObjetoPai(SelObjectos.LVParam.SelectedItems(0).Text)
                    If CodPai = TVObjectos.SelectedNode.Tag Then
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            MsgBox(Funcoes.LoadString("F2857"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'Não pode retirar Rotáveis à Planta selecionada.
                        Else
                            MsgBox(Funcoes.LoadString("F2855"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) ' Não pode retirar Rotáveis ao Local Técnico seleccionado.
                        End If
                        Selecionar = False
                    End If
                End If

                ' Se o Local técnico selecionado já for um Carro chefe do objecto escolhido -> ERRO
                If Selecionar Then
                    ' Walks from the chosen object's grandparent up to the root, one query per
                    ' level, and refuses the add if any ancestor is the selected node. The loop
                    ' ends when CodObjetoPai returns an empty string and goes on to the top even
                    ' after a match. Example: chosen X, parent P, grandparent G selected: CodPai
                    ' starts as P, becomes G (match, refused), then '' and the loop ends.
                    Do While CodPai <> ""
                        CodPai = CodObjetoPai(CodPai)
                        If CodPai = TVObjectos.SelectedNode.Tag Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                MsgBox(Funcoes.LoadString("F2857"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'Não pode retirar Rotáveis à Planta selecionada.
                            Else
                                MsgBox(Funcoes.LoadString("F2855"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) ' Não pode retirar Rotáveis ao Local Técnico seleccionado.
                            End If
                            Selecionar = False
                        End If
                    Loop
                End If

                ' Atualiza a Lista de Rotavéis
                If Selecionar Then
                    ' If the chosen object already had a CalibraRot row at load, that row is
                    ' deleted instead of adding a second one; otherwise an 'E' row is inserted. A
                    ' fresh Rotavel carrying only CodObjeto is built when the write succeeds.
                    Dim RotavelBD As Rotavel = RotaveisBD.FirstOrDefault(Function(X) X.CodObjeto = SelObjectos.LVParam.SelectedItems(0).Text)
                    If Not RotavelBD Is Nothing Then
                        Objectos = "DELETE FROM CalibraRot " & _
                                   "WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "' AND " & _
                                   "CodObjeto = '" & Funcoes.FixString(SelObjectos.LVParam.SelectedItems(0).Text) & "'"
                        If Funcoes.BDDelete(Objectos) Then
                            RotavelBD = New Rotavel
                            RotavelBD.CodObjeto = SelObjectos.LVParam.SelectedItems(0).Text
                        End If
                    Else
                        ' Campos(2) declares three elements, indices 0 to 2: the order key, the
                        ' movement 'E' and the object code.
                        Dim Campos(2) As Functions.Param
                        Campos(0).Campo = "CodOrdClb"
                        Campos(0).Tipo = DbType.String
                        Campos(0).Valor = CodOT
                        Campos(1).Campo = "CodMovMto"
                        Campos(1).Tipo = DbType.String
                        Campos(1).Valor = "E"
                        Campos(2).Campo = "CodObjeto"
                        Campos(2).Tipo = DbType.String
                        Campos(2).Valor = SelObjectos.LVParam.SelectedItems(0).Text
                        If Funcoes.BDInserir("CalibraRot", Campos) Then
                            RotavelBD = New Rotavel
                            RotavelBD.CodObjeto = SelObjectos.LVParam.SelectedItems(0).Text
                        End If
                    End If

                    ' Every object added here whose row change succeeded is tracked in Rotaveis,
                    ' which is what later enables both the save and the restore.
                    If Not RotavelBD Is Nothing Then Rotaveis.Add(RotavelBD)
                End If

                ' Verifica e adiciona o objecto à Treeview
                If Selecionar Then
                    ' Reads the chosen object's description and status flags to build its node
                    ' under the selected location.
                    Objectos = "SELECT CodObjeto, DscObjeto, FlgActivo, IndObjeto, FlgManute " & _
                               "FROM Objectos WHERE CodObjeto = '" & Funcoes.FixString(SelObjectos.LVParam.SelectedItems(0).Text) & "'"
                    Using BD As DataSet = Funcoes.BDSelect(Objectos)
                        If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                            Try
                                With BD.Tables(0).Rows(0)
                                    Dim Node As New TreeNode
                                    Node.Tag = .Item("CodObjeto")
                                    If Not .IsNull("DscObjeto") Then
                                        If .Item("DscObjeto") <> "" Then
                                            ' Node text is 'code - description' when a description
                                            ' exists, else the code alone; GravarRotaveis strips
                                            ' the 'code - ' part back out of a parent's text.
                                            Node.Text = Node.Tag & " - " & .Item("DscObjeto")
                                        Else
                                            Node.Text = Node.Tag
                                        End If
                                    Else
                                        Node.Text = Node.Tag
                                    End If
                                    ' Image choice: inactive gives 2; active with both IndObjeto
                                    ' and FlgManute gives 4, IndObjeto only 1, FlgManute only 3,
                                    ' neither 0. A null flag counts as False, so a row whose
                                    ' FlgActivo is null always gets 2.
                                    If CBool((Not .IsNull("FlgActivo")) AndAlso .Item("FlgActivo")) Then
                                        If CBool((Not .IsNull("IndObjeto")) AndAlso .Item("IndObjeto")) Then
                                            If CBool((Not .IsNull("FlgManute")) AndAlso .Item("FlgManute")) Then
                                                Node.ImageIndex = 4
                                                Node.SelectedImageIndex = 4
                                            Else
                                                Node.ImageIndex = 1
                                                Node.SelectedImageIndex = 1
                                            End If
                                        Else
                                            If CBool((Not .IsNull("FlgManute")) AndAlso .Item("FlgManute")) Then
                                                Node.ImageIndex = 3
                                                Node.SelectedImageIndex = 3
                                            Else
                                                Node.ImageIndex = 0
                                                Node.SelectedImageIndex = 0
                                            End If
                                        End If
                                    Else
                                        Node.ImageIndex = 2
                                        Node.SelectedImageIndex = 2
                                    End If
                                    ' The node goes under the currently selected location, and
                                    ' NodoSelecionado remembers it for the final selection.
                                    TVObjectos.SelectedNode.Nodes.Add(Node)
                                    NodoSelecionado = Node
                                End With
                            Catch ex As Exception
                                'Do Nothing
                            End Try
                        End If
                        BD.Clear()
                    End Using

                    ' Verifica os carros-chefes do objecto adicionado e adiciona-os como rotáveis
                    CodObjectoPai = CodObjectoLongo(SelObjectos.LVParam.SelectedItems(0).Text)
                    If CodObjectoPai <> "" Then
                        ' The appended text starts with AND, so the query depends on
                        ' FiltroLoginObjectos(False) ending inside a WHERE condition.
                        Objectos = FiltroLoginObjectos(False) & "AND Objectos.CodObjLng LIKE '" & Funcoes.FixString(CodObjectoPai & ".%") & "' " & _
                                   "ORDER BY Objectos.CodPaiObj"
                        Using BD As DataSet = Funcoes.BDSelect(Objectos)
                            If BD.Tables.Count <> 0 Then
                                Try
                                    For Each Row As DataRow In BD.Tables(0).Rows
                                        ' Rows with an empty object code or without a parent code
                                        ' are skipped.
                                        If Not Row.IsNull("CodObjeto") AndAlso _
                                           Row("CodObjeto") <> "" AndAlso _
                                           Not Row.IsNull("CodPaiObj") AndAlso _
                                           Row("CodPaiObj") <> "" Then
                                            ' Same rule as for the chosen object: a snapshot row
                                            ' is deleted, otherwise an 'E' row is inserted, and a
                                            ' successful write adds the entry to Rotaveis.
                                            Dim RotavelBD As Rotavel = RotaveisBD.FirstOrDefault(Function(X) X.CodObjeto = Row("CodObjeto"))
                                            If Not RotavelBD Is Nothing Then
                                                Objectos = "DELETE FROM CalibraRot " & _
                                                           "WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "' AND " & _
                                                           "CodObjeto = '" & Funcoes.FixString(Row("CodObjeto")) & "'"
                                                If Funcoes.BDDelete(Objectos) Then
                                                    RotavelBD = New Rotavel
                                                    RotavelBD.CodObjeto = Row("CodObjeto")
                                                End If
                                            Else
                                                Dim Campos(2) As Functions.Param
                                                Campos(0).Campo = "CodOrdClb"
                                                Campos(0).Tipo = DbType.String
                                                Campos(0).Valor = CodOT
                                                Campos(1).Campo = "CodMovMto"
                                                Campos(1).Tipo = DbType.String
                                                Campos(1).Valor = "E"
                                                Campos(2).Campo = "CodObjeto"
                                                Campos(2).Tipo = DbType.String
                                                Campos(2).Valor = Row("CodObjeto")
                                                If Funcoes.BDInserir("CalibraRot", Campos) Then
                                                    RotavelBD = New Rotavel
                                                    RotavelBD.CodObjeto = Row("CodObjeto")
                                                End If
                                            End If
                                            If Not RotavelBD Is Nothing Then Rotaveis.Add(RotavelBD)

                                            ' The descendant's node is built with the same text
                                            ' and image rules as the chosen object's node.
                                            Dim Node As New TreeNode
                                            Node.Tag = Row("CodObjeto")
                                            If Not Row.IsNull("DscObjeto") Then
                                                If Row("DscObjeto") <> "" Then
                                                    Node.Text = Node.Tag & " - " & Row("DscObjeto")
                                                Else
                                                    Node.Text = Node.Tag
                                                End If
                                            Else
                                                Node.Text = Node.Tag
                                            End If
                                            If CBool((Not Row.IsNull("FlgActivo")) AndAlso Row.Item("FlgActivo")) Then
                                                If CBool((Not Row.IsNull("IndObjeto")) AndAlso Row.Item("IndObjeto")) Then
                                                    If CBool((Not Row.IsNull("FlgManute")) AndAlso Row.Item("FlgManute")) Then
                                                        Node.ImageIndex = 4
                                                        Node.SelectedImageIndex = 4
                                                    Else
                                                        Node.ImageIndex = 1
                                                        Node.SelectedImageIndex = 1
                                                    End If
                                                Else
                                                    If CBool((Not Row.IsNull("FlgManute")) AndAlso Row.Item("FlgManute")) Then
                                                        Node.ImageIndex = 3
                                                        Node.SelectedImageIndex = 3
                                                    Else
                                                        Node.ImageIndex = 0
                                                        Node.SelectedImageIndex = 0
                                                    End If
                                                End If
                                            Else
                                                Node.ImageIndex = 2
                                                Node.SelectedImageIndex = 2
                                            End If
                                            ' SeleccionarObjetoPai moves TVObjectos.SelectedNode
                                            ' onto the node of the row's parent, so the new node
                                            ' is added under it; rows arrive ordered by CodPaiObj.
                                            ' This changes the selection, which the block after
                                            ' the loop puts back.
                                            SeleccionarObjetoPai(TVObjectos.Nodes(0), Row("CodPaiObj"))
                                            If Not TVObjectos.SelectedNode Is Nothing Then
                                                TVObjectos.SelectedNode.Nodes.Add(Node)
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                    ' An exception stops the loop; descendants handled before it
                                    ' stay written and tracked, and the message is shown in the
                                    ' Erro form.
                                    Dim ErroReparacao As New Erro
                                    ErroReparacao.Produto = Produto
                                    ErroReparacao.CodErro.Text = ex.Message
                                    ErroReparacao.ShowDialog()
                                End Try
                            End If
                            BD.Clear()
                        End Using
                    End If

                    ' Se objecto adicionado é Localização Técnica seleccionada
                    ' Os que sejam descendentes do obj. adicionado e que tenham sido igualmente adicionados aparecem na localizaçao seleccionada 
                    If Not NodoSelecionado Is Nothing Then
                        ' Puts the selection back on the chosen object's node, which the
                        ' descendant loop had moved, and expands it.
                        TVObjectos.SelectedNode = NodoSelecionado
                        TVObjectos.SelectedNode.ExpandAll()
                    End If
                End If

            End If
        End If

        ' Focus returns to the tree on every path, refusals included.
        TVObjectos.Select()
        TVObjectos.Focus()

    End Sub

    ''' <summary>
    ''' Restores the snapshot first. On success both lists are emptied and DialogResult becomes
    ''' Cancel; if ApagarRotaveis fails, DialogResult is set to None instead and the lists are kept
    ''' so a later attempt can restore again.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If ApagarRotaveis() Then
            Rotaveis.Clear()
            RotaveisBD.Clear()
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub CMRotaveis_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMRotaveis.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is a Static local, so its value persists between calls on the same form; the
        ' nested Opening raised by Show sees it set and returns at once.
        If NoRato Then Exit Sub
        NoRato = True
        ' Shows the menu at the current mouse position on screen.
        CMRotaveis.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Opens RegRotavelDetalhe for the same order, passing only CodOT, and then gives focus back to
    ''' the tree.
    ''' </summary>
    Private Sub Detalhes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detalhes.Click, DetalhesMenuItem.Click
        Dim RoR As New RegRotavelDetalhe
        RoR.CodOT = CodOT
        RoR.ShowDialog()
        TVObjectos.Select()
        TVObjectos.Focus()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The button is disabled and the wait cursor shown for the whole save, so a second click
        ' cannot start another one; both are reset at the end on every path.
        OK.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Both access checks must pass, each called with True as its third argument; if either
        ' fails nothing is saved and the form stays open.
        If Funcoes.VerificarAcesso(Utilizador, "PAR001", True) AndAlso _
           Funcoes.VerificarAcesso(Utilizador, "PAR019", True) Then
            ' GravarRotaveis returns False when a step inside the save failed, and the dialog
            ' then stays open.
            If GravarRotaveis() Then
                ' Clearing both lists and the removal flag before DialogResult is set makes any
                ' later ApagarRotaveis call return True without touching CalibraRot, because it
                ' requires Rotaveis to have entries or a pending removal.
                Rotaveis.Clear()
                RotaveisBD.Clear()
                Alterado = False
                ' The cursor is reset before DialogResult is set here, and again after the If for
                ' the paths that stay open.
                Me.Cursor = Cursors.Default
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        Me.Cursor = Cursors.Default
        OK.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes the selected node and its descendants from the order's rotables; the root node can
    ''' never be removed. Objects added in this session are removed without asking, others only
    ''' after the user confirms a justification in RegHistUtilizacao.
    ''' </summary>
    Private Sub Remover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remover.Click, RemoverMenuItem.Click

        Dim CodObjectoPai As String = String.Empty
        Dim Seguro As Boolean = False

        ' Valida a existência de objectos na TreeView
        If Not TVObjectos.SelectedNode Is Nothing AndAlso _
           Not TVObjectos.SelectedNode.Equals(TVObjectos.Nodes(0)) Then

            ' Verifica se o Objecto escolhido não é um rotável recém adicionado
            Dim RotavelAdicionado As Rotavel = Rotaveis.FirstOrDefault(Function(X) X.CodObjeto = TVObjectos.SelectedNode.Tag)
            If Not RotavelAdicionado Is Nothing Then
                Seguro = True
            Else
                ' Solicita a justificação ao utilizador (no histórico)
                Dim Justificacao As New RegHistUtilizacao
                ' The Tag 'RemoverRotavel' and the object code on the CodObjecto control tell the
                ' history form what is being justified; only an OK result lets the removal
                ' continue.
                Justificacao.Tag = "RemoverRotavel"
                Justificacao.CodObjecto.Tag = TVObjectos.SelectedNode.Tag
                Justificacao.ShowDialog()
                Application.DoEvents()
                If Justificacao.DialogResult = Windows.Forms.DialogResult.OK Then
                    Seguro = True
                End If
            End If

            If Seguro Then
                ' Verifica os descendentes do objecto seleccionado
                CodObjectoPai = CodObjectoLongo(TVObjectos.SelectedNode.Tag)
                If CodObjectoPai <> "" Then
                    CodObjectoPai = "SELECT CodObjeto FROM Objectos " & _
                                    "WHERE CodObjeto = '" & Funcoes.FixString(TVObjectos.SelectedNode.Tag) & "' OR " & _
                                    "CodObjLng LIKE '" & Funcoes.FixString(CodObjectoPai & ".%") & "' " & _
                                    "ORDER BY CodObjLng DESC"
                Else
                    CodObjectoPai = "SELECT CodObjeto FROM Objectos " & _
                                    "WHERE CodObjeto = '" & Funcoes.FixString(TVObjectos.SelectedNode.Tag) & "' " & _
                                    "ORDER BY CodObjLng DESC"
                End If
                Using BD As DataSet = Funcoes.BDSelect(CodObjectoPai)
                    If BD.Tables.Count <> 0 Then
                        Try
                            For Each Row As DataRow In BD.Tables(0).Rows
                                With Row
                                    If Not .IsNull("CodObjeto") AndAlso _
                                       .Item("CodObjeto") <> "" Then
                                        ' The search starts at the selected node; an object whose
                                        ' node is not found in that subtree is skipped.
                                        Dim Node As TreeNode = LocalizarObjeto(TVObjectos.SelectedNode, Row("CodObjeto"))
                                        If Not Node Is Nothing Then
                                            ' Verifica se o Objecto escolhido (ou os seus descendentes) não é um rotável recém adicionado
                                            RotavelAdicionado = Rotaveis.FirstOrDefault(Function(X) X.CodObjeto = Row("CodObjeto"))
                                            ' Three cases per object. Added in this session: its
                                            ' row is deleted and its entry leaves Rotaveis.
                                            If Not RotavelAdicionado Is Nothing Then
                                                CodObjectoPai = "DELETE FROM CalibraRot " & _
                                                                "WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "' AND " & _
                                                                "CodObjeto = '" & Funcoes.FixString(Row("CodObjeto")) & "'"
                                                If Funcoes.BDDelete(CodObjectoPai) Then
                                                    Rotaveis.Remove(RotavelAdicionado)
                                                    Alterado = True
                                                    ' The node leaves the tree only after its row change
                                                    ' succeeded, in this case and in the two below.
                                                    Node.Remove()
                                                End If
                                            Else
                                                ' Verifica se o Objecto escolhido (ou os seus descendentes) não é um rotável já existente na BD
                                                Dim RotavelBD As Rotavel = RotaveisBD.FirstOrDefault(Function(X) X.CodObjeto = Row("CodObjeto"))
                                                ' Present in the snapshot: its existing row for this
                                                ' order is deleted.
                                                If Not RotavelBD Is Nothing Then
                                                    CodObjectoPai = "DELETE FROM CalibraRot " & _
                                                                    "WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "' AND " & _
                                                                    "CodObjeto = '" & Funcoes.FixString(Row("CodObjeto")) & "'"
                                                    If Funcoes.BDDelete(CodObjectoPai) Then
                                                        Alterado = True
                                                        Node.Remove()
                                                    End If
                                                Else
                                                    ' O objecto escolhido é uma Localização Técnica seleccionada
                                                    Dim Campos(2) As Functions.Param
                                                    Campos(0).Campo = "CodOrdClb"
                                                    Campos(0).Tipo = DbType.String
                                                    Campos(0).Valor = CodOT
                                                    Campos(1).Campo = "CodMovMto"
                                                    Campos(1).Tipo = DbType.String
                                                    Campos(1).Valor = "S"
                                                    Campos(2).Campo = "CodObjeto"
                                                    Campos(2).Tipo = DbType.String
                                                    Campos(2).Valor = Row("CodObjeto")
                                                    If Funcoes.BDInserir("CalibraRot", Campos) Then
                                                        Alterado = True
                                                        Node.Remove()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End With
                            Next
                        Catch ex As Exception
                            ' An exception stops the loop; objects handled before it stay changed
                            ' in CalibraRot and in the tree.
                            Dim ErroReparacao As New Erro
                            ErroReparacao.Produto = Produto
                            ErroReparacao.CodErro.Text = ex.Message
                            ErroReparacao.ShowDialog()
                        End Try
                    End If
                    BD.Clear()
                End Using
            End If
        Else
            ' Reached when no node is selected or the root is selected; the message key depends on
            ' Produto.
            If Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(Funcoes.LoadString("F4296"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'Não pode remover a Planta selecionada.
            Else
                MsgBox(Funcoes.LoadString("F4295"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'Não pode remover o Local Técnico selecionado.
            End If
        End If

        TVObjectos.Select()
        TVObjectos.Focus()

    End Sub

#End Region

#Region " Métodos Públicos "

    ''' <summary>
    ''' Restores CalibraRot for this order to the snapshot taken when the form loaded. It deletes
    ''' every row of the order and reinserts each RotaveisBD entry with its original movement. It
    ''' only runs when Rotaveis has at least one entry or a removal changed CalibraRot. It returns
    ''' False at the first failed insert,
    ''' leaving only part of the snapshot reinserted.
    ''' </summary>
    Public Function ApagarRotaveis() As Boolean

        ' One Campos array is reused for every insert; all three fields are overwritten on each
        ' pass.
        Dim Campos(2) As Functions.Param

        ' Example: snapshot X 'E' and Y 'S', then the user added Z and removed Y. All rows of the
        ' order are deleted, and X 'E' and Y 'S' are inserted again, so Z's row is gone and Y's is
        ' back. With Rotaveis empty and Alterado False the condition short-circuits, nothing is
        ' touched and True is returned.
        If (Rotaveis.Count <> 0 OrElse Alterado) AndAlso Funcoes.BDDelete("DELETE FROM CalibraRot WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "'") Then
            For Each Rotavel As Rotavel In RotaveisBD
                Campos(0).Campo = "CodOrdClb"
                Campos(0).Tipo = DbType.String
                Campos(0).Valor = CodOT
                Campos(1).Campo = "CodMovMto"
                Campos(1).Tipo = DbType.String
                Campos(1).Valor = Rotavel.CodMovimento
                Campos(2).Campo = "CodObjeto"
                Campos(2).Tipo = DbType.String
                Campos(2).Valor = Rotavel.CodObjeto
                If Not Funcoes.BDInserir("CalibraRot", Campos) Then
                    Return False
                End If
            Next
            ' Alterado is cleared only after every snapshot row was reinserted. Rotaveis is left
            ' alone here; the callers clear both lists themselves.
            Alterado = False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds TVObjectos with CodObjeto and every object whose long code starts with CodObjeto's
    ''' long code plus a dot, within the rows FiltroLoginObjectos(False) allows.
    ''' </summary>
    Public Sub CarregarObjectos()

        Dim CodObjectoPai As String = String.Empty
        Dim Objectos As String

        ' Limpa a TreeView 
        TVObjectos.BeginUpdate()
        ' BeginUpdate just above suspends redrawing until EndUpdate after the query, so the tree
        ' is not repainted for each node added.
        TVObjectos.Nodes.Clear()

        ' Carrega os itens da Base de Dados
        CodObjectoPai = CodObjectoLongo(CodObjeto)
        ' With no long code only CodObjeto's own row is read, because the OR with the LIKE pattern
        ' is left out. Rows come sorted by long code, so each parent is in the tree before its
        ' children, and CodObjeto itself, whose long code prefixes all the others, comes first.
        Objectos = FiltroLoginObjectos(False) & "AND (Objectos.CodObjeto = '" & (Funcoes.FixString(CodObjeto)) & "' " & _
                   If(CodObjectoPai <> "", "OR Objectos.CodObjLng LIKE '" & (Funcoes.FixString(CodObjectoPai & ".%")) & "' ", "") & _
                   ") ORDER BY Objectos.CodObjLng"
        Using BD As DataSet = Funcoes.BDSelect(Objectos)
            If BD.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In BD.Tables(0).Rows
                        If Not Row.IsNull("CodObjeto") AndAlso _
                           Row("CodObjeto") <> "" Then
                            Dim Node As New TreeNode
                            Node.Tag = Row("CodObjeto")
                            If Not Row.IsNull("DscObjeto") Then
                                If Row("DscObjeto") <> "" Then
                                    Node.Text = Node.Tag & " - " & Row("DscObjeto")
                                Else
                                    Node.Text = Node.Tag
                                End If
                            Else
                                Node.Text = Node.Tag
                            End If
                            If CBool((Not Row.IsNull("FlgActivo")) AndAlso Row.Item("FlgActivo")) Then
                                If CBool((Not Row.IsNull("IndObjeto")) AndAlso Row.Item("IndObjeto")) Then
                                    If CBool((Not Row.IsNull("FlgManute")) AndAlso Row.Item("FlgManute")) Then
                                        Node.ImageIndex = 4
                                        Node.SelectedImageIndex = 4
                                    Else
                                        Node.ImageIndex = 1
                                        Node.SelectedImageIndex = 1
                                    End If
                                Else
                                    If CBool((Not Row.IsNull("FlgManute")) AndAlso Row.Item("FlgManute")) Then
                                        Node.ImageIndex = 3
                                        Node.SelectedImageIndex = 3
                                    Else
                                        Node.ImageIndex = 0
                                        Node.SelectedImageIndex = 0
                                    End If
                                End If
                            Else
                                Node.ImageIndex = 2
                                Node.SelectedImageIndex = 2
                            End If
                            ' No parent code, or an empty tree, puts the node at the root level.
                            ' Otherwise SeleccionarObjetoPai selects the parent's node and the
                            ' node goes under the current selection, or at the root if nothing is
                            ' selected. The first row, CodObjeto itself, lands at the root even
                            ' when it has a parent, since the tree is empty then.
                            If Row.IsNull("CodPaiObj") OrElse _
                               Row("CodPaiObj") = "" Then
                                TVObjectos.Nodes.Add(Node)
                            Else
                                If TVObjectos.Nodes.Count = 0 Then
                                    TVObjectos.Nodes.Add(Node)
                                Else
                                    SeleccionarObjetoPai(TVObjectos.Nodes(0), Row("CodPaiObj"))
                                    If Not TVObjectos.SelectedNode Is Nothing Then
                                        TVObjectos.SelectedNode.Nodes.Add(Node)
                                    Else
                                        TVObjectos.Nodes.Add(Node)
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' An exception stops the build and keeps the partial tree; EndUpdate still
                    ' runs after the Using block.
                    Dim ErroReparacao As New Erro
                    ErroReparacao.Produto = Produto
                    ErroReparacao.CodErro.Text = ex.Message
                    ErroReparacao.ShowDialog()
                End Try
            End If
            BD.Clear()
        End Using
        TVObjectos.EndUpdate()

        ' Seleciona o primeiro nodo e expande a TreeView
        If TVObjectos.Nodes.Count <> 0 Then
            ' The first root is selected and the tree expanded, so Adicionar has a target right
            ' away.
            TVObjectos.SelectedNode = TVObjectos.Nodes(0)
            TVObjectos.ExpandAll()
            TVObjectos.Select()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds RotaveisBD from CalibraRot for CodOT. Only rows with an object code and a movement
    ''' of 'E' or 'S', in either case, are kept; the movement is stored as read, so a lower-case 'e'
    ''' is later reinserted as 'e' by ApagarRotaveis. Exceptions are swallowed, leaving whatever
    ''' entries were read up to that point.
    ''' </summary>
    Public Sub CarregarRotaveis()

        Dim Objectos As String

        RotaveisBD.Clear()
        Objectos = "SELECT CodObjeto, CodMovMto FROM CalibraRot WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "'"
        Using BD As DataSet = Funcoes.BDSelect(Objectos)
            If BD.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In BD.Tables(0).Rows
                        If Not Row.IsNull("CodObjeto") AndAlso _
                           Row("CodObjeto") <> "" AndAlso _
                           Not Row.IsNull("CodMovMto") AndAlso _
                           (Row("CodMovMto").ToString.ToUpper = "E" Or Row("CodMovMto").ToString.ToUpper = "S") Then
                            Dim Rotavel As New Rotavel
                            With Rotavel
                                .CodObjeto = Row("CodObjeto")
                                .CodMovimento = Row("CodMovMto")
                            End With
                            RotaveisBD.Add(Rotavel)
                        End If
                    Next
                Catch ex As Exception
                    'Do Nothing
                End Try
            End If
            BD.Clear()
        End Using

    End Sub

    ''' <summary>
    ''' Returns the object's CodObjLng, or an empty string when the row is missing, the value is
    ''' null or the read throws. Callers treat '' as having no descendants and then skip their LIKE
    ''' patterns. CodObjeto is untyped here and goes straight to FixString.
    ''' </summary>
    Public Function CodObjectoLongo(ByVal CodObjeto) As String

        Dim Valor As String = String.Empty

        Using BD As DataSet = Funcoes.BDSelect("SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & Funcoes.FixString(CodObjeto) & "'")
            If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                Try
                    Valor = If(Not BD.Tables(0).Rows(0).IsNull("CodObjLng"), BD.Tables(0).Rows(0)("CodObjLng"), "")
                Catch ex As Exception
                    'Do Nothing
                End Try
            End If
            BD.Clear()
        End Using
        Return Valor

    End Function

    ''' <summary>
    ''' Returns the object's CodPaiObj, or '' for a null parent, a missing row or a failed read;
    ''' Adicionar's ancestor loop stops on ''.
    ''' </summary>
    Public Function CodObjetoPai(ByVal CodObjeto As String) As String

        Dim Valor As String = String.Empty

        Using BD As DataSet = Funcoes.BDSelect("SELECT CodPaiObj FROM Objectos WHERE CodObjeto = '" & Funcoes.FixString(CodObjeto) & "'")
            If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                Try
                    Valor = If(Not BD.Tables(0).Rows(0).IsNull("CodPaiObj"), BD.Tables(0).Rows(0)("CodPaiObj"), "")
                Catch ex As Exception
                    'Do Nothing
                End Try
            End If
            BD.Clear()
        End Using
        Return Valor

    End Function

    ''' <summary>
    ''' Saves every rotable in Rotaveis: each gets the system and entity data of CodObjeto, a
    ''' MoviObj history row, updated Objectos and pending Calibra rows, and a refresh in the main
    ''' window's list, tree and the object picker. Returns True without work when Rotaveis is empty.
    ''' </summary>
    Public Function GravarRotaveis() As Boolean

        Dim Objectos As String
        Dim Sucesso As Boolean = True

        ' Actualiza a informação da localização técnica seleccionada
        If Rotaveis.Count <> 0 Then

            ' Reads the location's system, entity type, cost centre and client with their
            ' descriptions. The WHERE keeps the row only when it has no client or its client joins
            ' a Forneced row with CodTipEnt 'C'; otherwise no row returns and the Rotavel fields
            ' stay unset.
            Objectos = "SELECT Objectos.CodSistem, Sistemas.DscSistem, Objectos.FlgTipEnt, Objectos.CodCenCst, Cencusto.DscCenCst, Objectos.CodCliNte, Forneced.NomFtsFcd " & _
                       "FROM (((Objectos LEFT JOIN Sistemas ON Objectos.CodSistem = Sistemas.CodSistem) " & _
                       "LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) " & _
                       "LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForncd) " & _
                       "WHERE (Objectos.CodCliNte IS NULL OR Objectos.CodCliNte = '' OR (NOT Objectos.CodCliNte IS NULL AND Objectos.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND " & _
                       "Objectos.CodObjeto = '" & Funcoes.FixString(CodObjeto) & "'"
            Using BD As DataSet = Funcoes.BDSelect(Objectos)
                If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            For Each Rotavel As Rotavel In Rotaveis
                                ' Null columns become empty strings; the same location values are
                                ' copied onto every rotable.
                                Rotavel.CodSistem = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                                Rotavel.DscSistem = If(Not .IsNull("DscSistem"), .Item("DscSistem"), "")
                                Rotavel.FlgTipEnt = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                                Rotavel.CodCenCst = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                Rotavel.DscCenCst = If(Not .IsNull("DscCenCst"), .Item("DscCenCst"), "")
                                Rotavel.CodCliNte = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                Rotavel.NomFtsFcd = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")
                            Next
                        End With
                    Catch ex As Exception
                        'Do Nothing
                    End Try
                End If
                BD.Clear()
            End Using

            ' Builds the IN list from the rotable codes, e.g. R1 and R2 give 'R1', 'R2'; Rotaveis
            ' has entries here, so the list is never empty.
            Objectos = ""

            ' Cria o filtro com base nos objectos seleccionados
            For Each Rotavel As Rotavel In Rotaveis
                If Objectos = "" Then
                    Objectos = "'" & Funcoes.FixString(Rotavel.CodObjeto) & "'"
                Else
                    Objectos = Objectos & ", '" & Funcoes.FixString(Rotavel.CodObjeto) & "'"
                End If
            Next

            ' Carrega a informação da localização técnica e dos seus carros chefes da Base de Dados
            Objectos = "SELECT Objectos.CodObjeto, Objectos.CodPaiObj, " & _
                       "Objectos.CodSistem, Objectos.FlgTipEnt, Objectos.CodCenCst, Objectos.CodCliNte, " & _
                       "Objectos.CodFunCnr, Funcionario.NomFunCnr, " & _
                       "Objectos.CodLocObj, LocaisObj.DscLocObj, " & _
                       "Objectos.CodFmlObj, Familia.DscFmlObj, " & _
                       "Objectos.ObjRegAtu, Objectos.ObjRegIni, Objectos.ObjRegCon, " & _
                       "Objectos.FlgActivo, Objectos.DatActivo, " & _
                       "Objectos.IndObjeto, Objectos.FlgManute " & _
                       "FROM (((Objectos LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) " & _
                       "LEFT JOIN LocaisObj ON Objectos.CodLocObj = LocaisObj.CodLocObj) " & _
                       "LEFT JOIN Familia ON Objectos.CodFmlObj = Familia.CodFmlObj) " & _
                       "WHERE Objectos.CodObjeto IN (" & Objectos & ")"
            ' One query reads every rotable's current data; each rotable finds its own row with
            ' DataTable.Select below.
            Using BD As DataSet = Funcoes.BDSelect(Objectos)
                If BD.Tables.Count <> 0 Then
                    Try
                        For Each Rotavel As Rotavel In Rotaveis
                            ' A rotable without a returned row is skipped and Sucesso is not
                            ' changed.
                            Dim Dados() As DataRow = BD.Tables(0).Select("CodObjeto = '" & Funcoes.FixString(Rotavel.CodObjeto) & "'")
                            If Dados.Length <> 0 Then
                                Dim Observacoes As String = String.Empty
                                Dim User(24) As Functions.Param
                                ' Observacoes starts with the F2282 prefix, and later steps
                                ' compare against that same prefix to know whether a comma is
                                ' needed. Example: a system change and an entity change give the
                                ' prefix, the F0528 text, ', ' and the F0105 text.
                                Observacoes = Funcoes.LoadString("F2282") & ": " ' Alterações efectuadas :
                                ' Efectua as validações antes da gravação do objecto
                                Dim NodoSelecionado As TreeNode = LocalizarObjeto(TVObjectos.Nodes(0), Rotavel.CodObjeto)
                                If Dados(0).IsNull("CodPaiObj") Then Dados(0)("CodPaiObj") = ""
                                ' The new parent is the tree parent of the rotable's node; when it
                                ' differs from the database CodPaiObj, made '' above if null, the
                                ' F2853 text is appended directly after the prefix.
                                If Not NodoSelecionado Is Nothing AndAlso NodoSelecionado.Level <> 0 Then
                                    If NodoSelecionado.Parent.Tag <> Dados(0)("CodPaiObj") Then
                                        Observacoes = Observacoes & Funcoes.LoadString("F2853")
                                    End If
                                End If
                                ' A system different from the location's adds the F0528 text; a
                                ' null system on the rotable adds nothing.
                                If Not Dados(0).IsNull("CodSistem") Then
                                    If Dados(0).Item("CodSistem") <> Rotavel.CodSistem Then
                                        If Observacoes = Funcoes.LoadString("F2282") & ": " Then
                                            Observacoes = Observacoes & Funcoes.LoadString("F0528") ' Programação
                                        Else
                                            Observacoes = Observacoes & ", " & Funcoes.LoadString("F0528") '', Programação
                                        End If
                                    End If
                                End If
                                ' Entity check: a null type, or a type whose upper-cased database
                                ' value differs from the location's value, always counts as an
                                ' entity change. With equal types, 'I' compares cost centres and
                                ' 'E' compares clients; a null cost centre or client on the
                                ' rotable counts as no change.
                                If Not Dados(0).IsNull("FlgTipEnt") Then
                                    If Dados(0).Item("FlgTipEnt").ToString.ToUpper = Rotavel.FlgTipEnt Then
                                        If Dados(0).Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                            If Not Dados(0).IsNull("CodCenCst") Then
                                                If Dados(0).Item("CodCenCst") <> Rotavel.CodCenCst Then
                                                    If Observacoes = Funcoes.LoadString("F2282") & ": " Then
                                                        Observacoes = Observacoes & Funcoes.LoadString("F0105") ' Entidade
                                                    Else
                                                        Observacoes = Observacoes & ", " & Funcoes.LoadString("F0105") '', Entidade
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If Dados(0).Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                                If Not Dados(0).IsNull("CodCliNte") Then
                                                    If Dados(0).Item("CodCliNte") <> Rotavel.CodCliNte Then
                                                        If Observacoes = Funcoes.LoadString("F2282") & ": " Then
                                                            Observacoes = Observacoes & Funcoes.LoadString("F0105") ' Entidade
                                                        Else
                                                            Observacoes = Observacoes & ", " & Funcoes.LoadString("F0105") '', Entidade
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        If Observacoes = Funcoes.LoadString("F2282") & ": " Then
                                            Observacoes = Observacoes & Funcoes.LoadString("F0105") ' Entidade
                                        Else
                                            Observacoes = Observacoes & ", " & Funcoes.LoadString("F0105") '', Entidade
                                        End If
                                    End If
                                Else
                                    If Observacoes = Funcoes.LoadString("F2282") & ": " Then
                                        Observacoes = Observacoes & Funcoes.LoadString("F0105") ' Entidade
                                    Else
                                        Observacoes = Observacoes & ", " & Funcoes.LoadString("F0105") '', Entidade
                                    End If
                                End If
                                ' History row: the date is passed as text in
                                ' Propriedades.DateFormat followed by a 24-hour time. Parent,
                                ' system and entity fields hold the new values; location,
                                ' employee, family, counters and activity come from the rotable's
                                ' current row, with null numbers as 0, a null FlgActivo as False
                                ' and a null DatActivo as the Date literal #12:00:00 AM#.
                                User(0).Campo = "DatMovMto"
                                User(0).Tipo = DbType.DateTime
                                User(0).Valor = Now.ToString(Propriedades.DateFormat & " HH:mm:ss")
                                User(1).Campo = "ObsMovMto"
                                User(1).Tipo = DbType.String
                                User(1).Valor = Observacoes
                                User(2).Campo = "CodObjeto"
                                User(2).Tipo = DbType.String
                                User(2).Valor = Rotavel.CodObjeto
                                User(3).Campo = "CodPaiObj"
                                User(3).Tipo = DbType.String
                                ' The parent is the tree parent's tag, or '' when the node is at
                                ' the root level or missing; the same rule is used for the
                                ' Objectos update below.
                                If Not NodoSelecionado Is Nothing AndAlso NodoSelecionado.Level <> 0 Then
                                    User(3).Valor = NodoSelecionado.Parent.Tag
                                Else
                                    User(3).Valor = ""
                                End If
                                User(4).Campo = "DscPaiObj"
                                User(4).Tipo = DbType.String
                                If Not NodoSelecionado Is Nothing AndAlso NodoSelecionado.Level <> 0 Then
                                    ' The parent description is the parent node's text with 'tag -
                                    ' ' removed, e.g. 'L1 - Linha 1' gives 'Linha 1'.
                                    User(4).Valor = NodoSelecionado.Parent.Text.Replace(NodoSelecionado.Parent.Tag & " - ", "").Trim
                                Else
                                    User(4).Valor = ""
                                End If
                                User(5).Campo = "CodSistem"
                                User(5).Tipo = DbType.String
                                User(5).Valor = Rotavel.CodSistem
                                User(6).Campo = "DscSistem"
                                User(6).Tipo = DbType.String
                                User(6).Valor = Rotavel.DscSistem
                                User(7).Campo = "FlgTipEnt"
                                User(7).Tipo = DbType.String
                                User(7).Valor = Rotavel.FlgTipEnt
                                User(8).Campo = "CodCenCst"
                                User(8).Tipo = DbType.String
                                User(8).Valor = Rotavel.CodCenCst
                                User(9).Campo = "DscCenCst"
                                User(9).Tipo = DbType.String
                                User(9).Valor = Rotavel.DscCenCst
                                User(10).Campo = "CodCliNte"
                                User(10).Tipo = DbType.String
                                User(10).Valor = Rotavel.CodCliNte
                                User(11).Campo = "NomFtsFcd"
                                User(11).Tipo = DbType.String
                                User(11).Valor = Rotavel.NomFtsFcd
                                User(12).Campo = "CodLocObj"
                                User(12).Tipo = DbType.String
                                User(12).Valor = If(Not Dados(0).IsNull("CodLocObj"), Dados(0)("CodLocObj"), "")
                                User(13).Campo = "DscLocObj"
                                User(13).Tipo = DbType.String
                                User(13).Valor = If(Not Dados(0).IsNull("DscLocObj"), Dados(0)("DscLocObj"), "")
                                User(14).Campo = "CodFunCnr"
                                User(14).Tipo = DbType.String
                                User(14).Valor = If(Not Dados(0).IsNull("CodFunCnr"), Dados(0)("CodFunCnr"), "")
                                User(15).Campo = "NomFunCnr"
                                User(15).Tipo = DbType.String
                                User(15).Valor = If(Not Dados(0).IsNull("NomFunCnr"), Dados(0)("NomFunCnr"), "")
                                User(16).Campo = "CodFmlObj"
                                User(16).Tipo = DbType.String
                                User(16).Valor = If(Not Dados(0).IsNull("CodFmlObj"), Dados(0)("CodFmlObj"), "")
                                User(17).Campo = "DscFmlObj"
                                User(17).Tipo = DbType.String
                                User(17).Valor = If(Not Dados(0).IsNull("DscFmlObj"), Dados(0)("DscFmlObj"), "")
                                User(18).Campo = "ObjRegAtu"
                                User(18).Tipo = DbType.Double
                                User(18).Valor = If(Not Dados(0).IsNull("ObjRegAtu"), Dados(0)("ObjRegAtu"), 0)
                                User(19).Campo = "ObjRegIni"
                                User(19).Tipo = DbType.Double
                                User(19).Valor = If(Not Dados(0).IsNull("ObjRegIni"), Dados(0)("ObjRegIni"), 0)
                                User(20).Campo = "ObjRegCon"
                                User(20).Tipo = DbType.Double
                                User(20).Valor = If(Not Dados(0).IsNull("ObjRegCon"), Dados(0)("ObjRegCon"), 0)
                                User(21).Campo = "FlgActivo"
                                User(21).Tipo = DbType.Boolean
                                User(21).Valor = If(Not Dados(0).IsNull("FlgActivo"), Dados(0)("FlgActivo"), False)
                                User(22).Campo = "DatActivo"
                                User(22).Tipo = DbType.DateTime
                                User(22).Valor = If(Not Dados(0).IsNull("DatActivo"), Dados(0)("DatActivo"), #12:00:00 AM#)
                                User(23).Campo = "CodUser__"
                                User(23).Tipo = DbType.String
                                ' The CYBEREN login is stored with an empty user code.
                                User(23).Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")
                                User(24).Campo = "FlgUser__"
                                User(24).Tipo = DbType.Boolean
                                User(24).Valor = False
                                ' All later steps for this rotable depend on this insert; when it
                                ' fails Sucesso becomes False and the loop moves on to the next
                                ' rotable.
                                If Funcoes.BDInserir("MoviObj", User) Then
                                    Dim Params(3) As Functions.Param
                                    ' ParamsObj carries five fields including the new parent for
                                    ' Objectos; Params carries the four system and entity fields
                                    ' for Calibra, without the parent.
                                    Dim ParamsObj(4) As Functions.Param
                                    ParamsObj(0).Campo = "CodPaiObj"
                                    ParamsObj(0).Tipo = DbType.String
                                    If Not NodoSelecionado Is Nothing AndAlso NodoSelecionado.Level <> 0 Then
                                        ParamsObj(0).Valor = NodoSelecionado.Parent.Tag
                                    Else
                                        ParamsObj(0).Valor = ""
                                    End If
                                    ParamsObj(1).Campo = "CodSistem"
                                    ParamsObj(1).Tipo = DbType.String
                                    ParamsObj(1).Valor = Rotavel.CodSistem
                                    ParamsObj(2).Campo = "FlgTipEnt"
                                    ParamsObj(2).Tipo = DbType.String
                                    ParamsObj(2).Valor = Rotavel.FlgTipEnt
                                    ParamsObj(3).Campo = "CodCenCst"
                                    ParamsObj(3).Tipo = DbType.String
                                    ParamsObj(3).Valor = Rotavel.CodCenCst
                                    ParamsObj(4).Campo = "CodCliNte"
                                    ParamsObj(4).Tipo = DbType.String
                                    ParamsObj(4).Valor = Rotavel.CodCliNte
                                    ' Updates the rotable's own Objectos row;
                                    ' Parque.VerificarPaiObjecto runs only when that update
                                    ' succeeds.
                                    If Funcoes.BDActualizar("Objectos", ParamsObj, "CodObjeto = '" & Funcoes.FixString(Rotavel.CodObjeto) & "'", Utilizador) Then
                                        Parque.VerificarPaiObjecto(Rotavel.CodObjeto)
                                    End If
                                    Params(0).Campo = "CodSistem"
                                    Params(0).Tipo = DbType.String
                                    Params(0).Valor = Rotavel.CodSistem
                                    Params(1).Campo = "FlgTipEnt"
                                    Params(1).Tipo = DbType.String
                                    Params(1).Valor = Rotavel.FlgTipEnt
                                    Params(2).Campo = "CodCenCst"
                                    Params(2).Tipo = DbType.String
                                    Params(2).Valor = Rotavel.CodCenCst
                                    Params(3).Campo = "CodCliNte"
                                    Params(3).Tipo = DbType.String
                                    Params(3).Valor = Rotavel.CodCliNte
                                    ' Calibra rows of this object with StaOrdClb 'PR' receive the
                                    ' same system and entity; the result of this update is not
                                    ' checked.
                                    Funcoes.BDActualizar("Calibra", Params, "CodObjeto = '" & Funcoes.FixString(Rotavel.CodObjeto) & "' AND StaOrdClb = 'PR'")
                                    Dim Item As ListViewItem
                                    ' Refreshes the object's row in the main window list: column 3
                                    ' shows the cost centre for 'I' or the client for 'E', and
                                    ' colour and icon follow the same flag tests as this form's
                                    ' tree nodes, using the main list's own image indices.
                                    Item = Principal.ListView.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Text = Rotavel.CodObjeto)
                                    If Not Item Is Nothing Then
                                        If Rotavel.FlgTipEnt = "I" Then
                                            Item.SubItems(3).Text = Rotavel.CodCenCst & " - " & Rotavel.DscCenCst
                                        ElseIf Rotavel.FlgTipEnt = "E" Then
                                            Item.SubItems(3).Text = Rotavel.CodCliNte & " - " & Rotavel.NomFtsFcd
                                        End If
                                        If CBool((Not Dados(0).IsNull("FlgActivo")) AndAlso Dados(0).Item("FlgActivo")) Then
                                            If CBool((Not Dados(0).IsNull("IndObjeto")) AndAlso Dados(0).Item("IndObjeto")) Then
                                                If CBool((Not Dados(0).IsNull("FlgManute")) AndAlso Dados(0).Item("FlgManute")) Then
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 45
                                                Else
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 10
                                                End If
                                            Else
                                                If CBool((Not Dados(0).IsNull("FlgManute")) AndAlso Dados(0).Item("FlgManute")) Then
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 44
                                                Else
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 9
                                                End If
                                            End If
                                        Else
                                            Item.ForeColor = Color.Gray
                                            Item.ImageIndex = 11
                                        End If
                                    End If
                                    Dim Node As TreeNode
                                    ' The same flag tests pick the icon of the object's node in
                                    ' the main window tree.
                                    Node = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), Rotavel.CodObjeto)
                                    If Not Node Is Nothing Then
                                        If CBool((Not Dados(0).IsNull("FlgActivo")) AndAlso Dados(0).Item("FlgActivo")) Then
                                            If CBool((Not Dados(0).IsNull("IndObjeto")) AndAlso Dados(0).Item("IndObjeto")) Then
                                                If CBool((Not Dados(0).IsNull("FlgManute")) AndAlso Dados(0).Item("FlgManute")) Then
                                                    Node.ImageIndex = 45
                                                    Node.SelectedImageIndex = 45
                                                Else
                                                    Node.ImageIndex = 10
                                                    Node.SelectedImageIndex = 10
                                                End If
                                            Else
                                                If CBool((Not Dados(0).IsNull("FlgManute")) AndAlso Dados(0).Item("FlgManute")) Then
                                                    Node.ImageIndex = 44
                                                    Node.SelectedImageIndex = 44
                                                Else
                                                    Node.ImageIndex = 9
                                                    Node.SelectedImageIndex = 9
                                                End If
                                            End If
                                        Else
                                            Node.ImageIndex = 11
                                            Node.SelectedImageIndex = 11
                                        End If
                                    End If
                                    ' Moves the node in the main tree: it is found again,
                                    ' detached, and added under the main-tree node of its parent
                                    ' in this form's tree. Re-adding needs both a parent here and
                                    ' that parent's node in the main tree.
                                    Node = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), Rotavel.CodObjeto)
                                    If Not Node Is Nothing Then
                                        Principal.TVObj.SelectedNode = Node
                                        Principal.TVObj.SelectedNode.Remove()
                                        If Not NodoSelecionado Is Nothing AndAlso NodoSelecionado.Level <> 0 Then
                                            Dim NodePai As New TreeNode
                                            NodePai = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), NodoSelecionado.Parent.Tag)
                                            If Not NodePai Is Nothing Then
                                                NodePai.Nodes.Add(Node)
                                            End If
                                        End If
                                    End If
                                    ' Actualiza-o na ListView do Selecionar Objectos
                                    Item = (From O As ListViewItem In CType(Principal.SelObjectos.LVParam, ListView).Items
                                            Where O.Text = Rotavel.CodObjeto).FirstOrDefault
                                    ' The same refresh for the shared object picker list, which
                                    ' has its own icon indices and puts a space between client
                                    ' code and name.
                                    If Not Item Is Nothing Then
                                        If Rotavel.FlgTipEnt = "I" Then
                                            Item.SubItems(3).Text = Rotavel.CodCenCst & " - " & Rotavel.DscCenCst
                                        ElseIf Rotavel.FlgTipEnt = "E" Then
                                            Item.SubItems(3).Text = Rotavel.CodCliNte & " " & Rotavel.NomFtsFcd
                                        End If
                                        If CBool((Not Dados(0).IsNull("FlgActivo")) AndAlso Dados(0).Item("FlgActivo")) Then
                                            If CBool((Not Dados(0).IsNull("IndObjeto")) AndAlso Dados(0).Item("IndObjeto")) Then
                                                If CBool((Not Dados(0).IsNull("FlgManute")) AndAlso Dados(0).Item("FlgManute")) Then
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 46
                                                Else
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 10
                                                End If
                                            Else
                                                If CBool((Not Dados(0).IsNull("FlgManute")) AndAlso Dados(0).Item("FlgManute")) Then
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 45
                                                Else
                                                    Item.ForeColor = SystemColors.WindowText
                                                    Item.ImageIndex = 9
                                                End If
                                            End If
                                        Else
                                            Item.ForeColor = Color.Gray
                                            Item.ImageIndex = 11
                                        End If
                                    End If
                                Else
                                    Sucesso = False
                                End If

                            End If
                        Next
                    Catch ex As Exception
                        ' An error stops the remaining rotables from being written, and the
                        ' function returns False.
                        Sucesso = False
                        Dim ErroReparacao As New Erro
                        ErroReparacao.Produto = Produto
                        ErroReparacao.CodErro.Text = ex.Message
                        ErroReparacao.ShowDialog()
                    End Try
                End If
                BD.Clear()
            End Using

            ' Rotaveis is cleared only on full success; otherwise it is kept, so a later cancel
            ' still restores CalibraRot through ApagarRotaveis.
            If Sucesso Then
                Rotaveis.Clear()
                Alterado = False
            End If

        End If

        ' True when Rotaveis was empty, or when every history insert succeeded and no exception
        ' occurred.
        Return Sucesso

    End Function

    ''' <summary>
    ''' Depth-first search that tests a node before its children and returns the first node whose
    ''' Tag equals the code, or Nothing. The parameter named TVObjectos is a node and hides the
    ''' form's tree control inside this function.
    ''' </summary>
    Public Function LocalizarObjeto(ByVal TVObjectos As TreeNode, ByVal CodObjeto As String) As TreeNode

        If TVObjectos.Tag = CodObjeto Then
            Return TVObjectos
        Else
            For Each Node As TreeNode In TVObjectos.Nodes
                Dim ObjectoEncontrado As TreeNode = LocalizarObjeto(Node, CodObjeto)
                If Not ObjectoEncontrado Is Nothing Then
                    Return ObjectoEncontrado
                End If
            Next
        End If
        Return Nothing

    End Function

    Public Sub SeleccionarObjetoPai(ByVal Node As TreeNode, ByVal CodNode As String)

        ' Sets the form's TVObjectos.SelectedNode to a node whose Tag matches. The loop does not
        ' stop after a match, so each call visits the whole subtree and, with duplicate tags, the
        ' last match wins; with no match the selection is left unchanged.
        If Node.Tag = CodNode Then
            TVObjectos.SelectedNode = Node
            TVObjectos.Select()
        Else
            For Each S As TreeNode In Node.Nodes
                SeleccionarObjetoPai(S, CodNode)
            Next
        End If

    End Sub

#End Region

End Class
