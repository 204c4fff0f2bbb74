' Drives a material request form: the load handler sets localised captions, builds four list views
' with their sorters, picks cost-centre or client mode and opens an existing request when the
' caller's Tag asks for it. The other handlers pass button and menu clicks to the form's helper
' methods, and access checks such as MAT012 gate each change. Approval re-reads the stored status
' before writing a new one, so a request that another session changed since it was loaded is not
' approved over that change. The Aplicar button's Enabled state marks pending edits. The Tag of
' CodArmazem and CodRubrica holds the code text last accepted for that box.
Imports MwwFunctions
Imports Janela
Imports FuncoesGlobais
Imports Reports
Imports WinCtrl
Imports Controles
Imports LstViewSort
Imports System.ComponentModel

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lists get their columns and sorters before AbrirPedido fills them. Aplicar is disabled
    ''' last, so any text change made while loading does not count as an unsaved edit.
    ''' </summary>
    Private Sub RegPedidoMat_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Idioma = Propriedades.Idioma
        With Funções
            Text = .LoadString("F3181")

            LBTitulo.Text = .LoadString("F3220") + ":"
            LBNroPedido.Text = .LoadString("F3184") + ":"
            LBDataPedido.Text = .LoadString("F3183") + ":"
            LBEstado.Text = .LoadString("F0095") + ":"
            Aprovar.Text = .LoadString("F1697")
            Rejeitar.Text = .LoadString("F1698")
            LBDataConclusao.Text = .LoadString("F1711") + ":"
            LBUtilizador.Text = .LoadString("F0122") + ":"
            TBDestino.Text = .LoadString("F1704")

            Armazem.Text = .LoadString("F1943")

            ' With PedArmazem off, the warehouse link is shown bold and brown, and Aprovar_Click
            ' then refuses approval while the warehouse code is empty or "<-->".
            If Not (Propriedades.PedidosMatParam.PedArmazem) Then
                Armazem.Font = New Drawing.Font(Armazem.Font.Name, Armazem.Font.Size, Drawing.FontStyle.Bold)
                Armazem.ForeColor = Drawing.Color.Brown
            End If

            OT.Enabled = False
            OT.Text = .LoadString("F0050")
            CodOT.Enabled = False
            Objecto.Enabled = False
            ' The products AWW and AWWE get a different caption for the object field. Every other
            ' product gets F0051.
            Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            CodObjecto.Enabled = False

            CenCusto.Enabled = False
            ' An empty LoginEntidade.Tag or "CenCusto" puts the form in cost-centre mode, and
            ' "Cliente" puts it in client mode. Any other value leaves CenCusto's Tag and caption
            ' unchanged. The login's code is copied into the matching registry field only when it
            ' is non-empty.
            If String.IsNullOrEmpty(LoginEntidade.Tag) OrElse LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If LoginEntidade.CodeText <> "" Then
                    RegCentroCusto.CodCenCusto = LoginEntidade.CodeText
                End If
            ElseIf LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If LoginEntidade.CodeText <> "" Then
                    RegCliente.CodCliente = LoginEntidade.CodeText
                End If
            End If
            CodCenCusto.Enabled = False
            Rubrica.Text = .LoadString("F0054")

            TBArtigos.Text = .LoadString("F0431")
            LBReqArtigo.Text = .LoadString("F3232") + ":"
            LBEntArtigo.Text = .LoadString("F3233") + ":"

            TBPedCompra.Text = .LoadString("F3273")


            TBMensagens.Text = .LoadString("F2217")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            IncluirArtigoMenuItem.Text = .LoadString("F0047")
            AbrirArtigoMenuItem.Text = .LoadString("F0086")
            StockArtigosMenuItem.Text = .LoadString("F1973")
            PedCompraMenuItem.Text = .LoadString("F3273")
            PedCompraNovoMenuItem.Text = .LoadString("F3283")
            PedCompraSeleccionarMenuItem.Text = .LoadString("F3340")
            RemessaFinalMenuItem.Text = .LoadString("F2811")

            IncluirMensagemMenuItem.Text = .LoadString("F0047")
            AbrirMensagemMenuItem.Text = .LoadString("F0086")
            ResponderMensagemMenuItem.Text = .LoadString("F2242")
            ExcluirMensagemMenuItem.Text = .LoadString("F0089")

            PedCompraNovo.Text = .LoadString("F3283")
            PedCompraSeleccionar.Text = .LoadString("F3340")
        End With

        'artigos requisitados
        LVArtReq = LVArtigosReq
        ' Eight columns. The requested-items list starts sorted on column 0 as a number,
        ' ascending.
        With LVArtigosReq
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0102"), 55, HorizontalAlignment.Left)      'Numero
            .Columns.Add(Funções.LoadString("F0045"), 120, HorizontalAlignment.Left)     'Designação
            .Columns.Add(Funções.LoadString("F3607"), 70, HorizontalAlignment.Right)      'Qt Requisitada
            .Columns.Add(Funções.LoadString("F2725"), 70, HorizontalAlignment.Right)      'Qt Recebida
            .Columns.Add(Funções.LoadString("F2726"), 70, HorizontalAlignment.Right)      'Qt Devolvida
            .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)      'UM
            .Columns.Add(Funções.LoadString("F0928"), 120, HorizontalAlignment.Left)     'Referência
            .Columns.Add(Funções.LoadString("F0095"), 145, HorizontalAlignment.Left)     'Estado

            CSArtigosReq.Data = False
            CSArtigosReq.Numeric = True
            CSArtigosReq.SortColumn = 0
            CSArtigosReq.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSArtigosReq
            .Sort()
        End With

        'artigos requisitados vs armazem
        LVArtEnt = LVArtigosEnt
        ' Seven columns. This list starts sorted on column 1, with Data set to True for that
        ' column.
        With LVArtigosEnt
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0069"), 100, HorizontalAlignment.Left)     'Numero Interno
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0045"), 180, HorizontalAlignment.Left)     'Designação
            .Columns.Add(Funções.LoadString("F0117"), 90, HorizontalAlignment.Right)    'Sub-Total
            .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)     'UM
            .Columns.Add(Funções.LoadString("F0100"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 90, HorizontalAlignment.Left)     'Rubrica

            CSArtigosEnt.Data = True
            CSArtigosEnt.Numeric = False
            CSArtigosEnt.SortColumn = 1
            CSArtigosEnt.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSArtigosEnt
            .Sort()
        End With

        'Pedidos de Compra
        LVPed = LVPedCompra
        ' Nine columns. The purchase-request list starts sorted on the request date in column 1,
        ' ascending.
        With LVPedCompra
            .View = View.Details
            .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)     'Numero
            .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left)     'Data pedido
            .Columns.Add(Funções.LoadString("F0102"), 45, HorizontalAlignment.Left)     'Nic
            .Columns.Add(Funções.LoadString("F0045"), 100, HorizontalAlignment.Left)    'Artigo
            .Columns.Add(Funções.LoadString("F3607"), 65, HorizontalAlignment.Right)    'Qt. Pretendida
            .Columns.Add(Funções.LoadString("F2725"), 65, HorizontalAlignment.Right)    'Qt. Satisfeita
            .Columns.Add(Funções.LoadString("F2726"), 65, HorizontalAlignment.Right)    'Qt. Devolvida
            .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)     'UM
            .Columns.Add(Funções.LoadString("F0095"), 110, HorizontalAlignment.Left)    'Estado

            CSPedCompra.Data = True
            CSPedCompra.Numeric = False
            CSPedCompra.SortColumn = 1
            CSPedCompra.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSPedCompra
            .Sort()
        End With

        'Mensagens
        LVMsg = LVMensagens
        ' Messages sort on the date/time column in descending order, so the newest entry comes
        ' first.
        With LVMensagens
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0122"), 200, HorizontalAlignment.Left)    'Utilizador
            .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)     'Data/Hora
            .Columns.Add(Funções.LoadString("F2223"), 385, HorizontalAlignment.Left)     'Mensagem

            CSMensagens.Data = True
            CSMensagens.Numeric = False
            CSMensagens.SortColumn = 1
            CSMensagens.Order = Windows.Forms.SortOrder.Descending

            .ListViewItemSorter = CSMensagens
            .Sort()
        End With

        ' The toolbar buttons reuse the string IDs of their matching context-menu items, so a
        ' button and its menu item show the same wording.
        With ToolTip
            .SetToolTip(IncluirArtigo, Funções.LoadString("F0047"))
            .SetToolTip(AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(StockArtigos, Funções.LoadString("F1973"))

            .SetToolTip(PedCompra, Funções.LoadString("F3273"))
            .SetToolTip(AbrirPedCompra, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirPedCompra, Funções.LoadString("F0089"))

            .SetToolTip(IncluirMensagem, Funções.LoadString("F0047"))
            .SetToolTip(AbrirMensagem, Funções.LoadString("F0086"))
            .SetToolTip(ResponderMensagem, Funções.LoadString("F2242"))
            .SetToolTip(ExcluirMensagem, Funções.LoadString("F0089"))
        End With

        ' Saidas is emptied before any request is opened, so AbrirPedido starts from an empty
        ' collection.
        Saidas.Clear()

        ' The caller's Tag picks the start mode. "AbrirPedido" loads the request, and
        ' "AbrirPedidoArtigo" also switches to tab 1. Any other Tag leaves the form unloaded.
        If Tag = "AbrirPedido" Then
            AbrirPedido()
        ElseIf Tag = "AbrirPedidoArtigo" Then
            AbrirPedido()
            TBPedido.SelectedIndex = 1
        End If

        ActiveControl = TBPedido

        Aplicar.Enabled = False
    End Sub


    Private Sub AbrirArtigo_Click(sender As System.Object, e As System.EventArgs) Handles AbrirArtigo.Click,
                                                                                          AbrirArtigoMenuItem.Click
        AbrirSaidaArmazem()
    End Sub

    ''' <summary>
    ''' The same button and menu item serve two tabs: index 2 opens the selected purchase request
    ''' and index 3 opens the selected message. On any other tab the click does nothing.
    ''' </summary>
    Private Sub AbrirMensagem_Click(sender As System.Object, e As System.EventArgs) Handles AbrirMensagem.Click,
                                                                                           AbrirMensagemMenuItem.Click
        If TBPedido.SelectedIndex = 2 Then
            AbrirPedidoCompra()
        ElseIf TBPedido.SelectedIndex = 3 Then
            AbrirPedidoMensagem()
        End If
    End Sub

    Private Sub AbrirPedCompra_Click(sender As System.Object, e As System.EventArgs) Handles AbrirPedCompra.Click
        AbrirPedidoCompra()
    End Sub

    ''' <summary>
    ''' If GravarPedido returns False, Aplicar stays enabled so the user can retry the save.
    ''' </summary>
    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then

            If GravarPedido() Then Aplicar.Enabled = False

        End If

    End Sub

    Private Sub Aprovar_Click(sender As System.Object, e As System.EventArgs) Handles Aprovar.Click

        Dim Sql As String = String.Empty
        ' Dados(2) declares three elements, indexes 0 to 2, one for each column written on
        ' approval.
        Dim Dados(2) As ObsaRen.Functions.Param
        Dim Pode As Boolean = True
        Dim Texto As String = String.Empty

        ' AndAlso means the MAT013 check only runs after MAT012 has passed.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT013", True) Then

            ' The value "<-->" counts as empty. The warehouse code is required only when
            ' PedArmazem is off, while the rubric code is always required.
            If (Not Propriedades.PedidosMatParam.PedArmazem) AndAlso
                    (String.IsNullOrEmpty(CodArmazem.Text.Trim) Or CodArmazem.Text.Trim = "<-->") Then

                ' The form switches to tab 0 and calls DoEvents so the field is shown before the
                ' modal message box opens. Focus then goes to the missing field.
                TBPedido.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodArmazem.Focus()
                Exit Sub

            ElseIf String.IsNullOrEmpty(CodRubrica.Text.Trim) Or CodRubrica.Text.Trim = "<-->" Then
                TBPedido.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodRubrica.Focus()
                Exit Sub
            End If

            ' Re-reads the current status, approver and approval date of this request. The LEFT
            ' JOIN still returns the row when the approver has no matching Funcionario record.
            Sql = "SELECT Req_Saida.StaPedTrb, Req_Saida.AprUser__, Funcionario.NomFunCnr, Req_Saida.DatAprPed " &
                  "FROM (Req_Saida LEFT JOIN Funcionario ON Req_Saida.AprUser__ = Funcionario.CodFunCnr) " &
                  "WHERE Req_Saida.UltReqInt = " & CodIntPedido

            Using ds = Funções.BDSelect(Sql)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then

                    Try
                        With (ds.Tables(0).Rows(0))

                            ' A stored status that differs from EstadoOriginal.Estado, the status
                            ' recorded when the request was opened, means the request changed
                            ' meanwhile. For example, loaded "P" and stored "A" gives message
                            ' F4197, and stored "N" gives F4198. Either case sets Pode to False. A
                            ' null stored status does not block approval.
                            If (Not .IsNull("StaPedTrb")) AndAlso (.Item("StaPedTrb").ToString.ToUpper <> EstadoOriginal.Estado) Then

                                If .Item("StaPedTrb").ToString.ToUpper <> "N" Then
                                    Texto = Funções.LoadString("F4197")
                                Else
                                    Texto = Funções.LoadString("F4198")
                                End If

                                ' The message gains " - code - name - date HH:mm". The name part
                                ' is included only when NomFunCnr is non-empty, and the date part
                                ' only when DatAprPed is not null.
                                If (Not .IsNull("AprUser__")) AndAlso (.Item("AprUser__") <> "") Then
                                    Texto = Texto & Environment.NewLine & Environment.NewLine & " - " & .Item("AprUser__") &
                                            If(Not .IsNull("NomFunCnr") AndAlso .Item("NomFunCnr") <> "", " - " & .Item("NomFunCnr"), "")
                                End If

                                If (Not .IsNull("DatAprPed")) Then
                                    Texto = Texto & " - " & CDate(.Item("DatAprPed")).ToString(Propriedades.DateFormat & " HH:mm")
                                End If

                                MsgBox(Texto, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                Pode = False

                            End If

                        End With
                    Catch ex As Exception
                    End Try

                End If

                ' The DataSet is cleared before the Using block disposes it.
                ds.Clear()

            End Using

            ' Because And does not short-circuit, VerificarArtigosArmazem is called even when Pode
            ' is already False. Approval proceeds only if both are True.
            If Pode And VerificarArtigosArmazem() Then

                ' Status "A", the current user's employee code and the current time are written in
                ' one update, limited to the row whose UltReqInt equals CodIntPedido.
                Dados(0).Campo = "StaPedTrb"
                Dados(0).Tipo = DbType.String
                Dados(0).Valor = "A"

                Dados(1).Campo = "AprUser__"
                Dados(1).Tipo = DbType.String
                Dados(1).Valor = Principal.Utilizador.CodFuncionario

                Dados(2).Campo = "DatAprPed"
                Dados(2).Tipo = DbType.DateTime
                Dados(2).Valor = Now

                If Funções.BDActualizar("Req_Saida", Dados, "UltReqInt = " & CodIntPedido) Then
                    ' After a successful write, EstAlterado is set and the form's status fields
                    ' are switched to "A". VerificarEstadoPedido is called only after Estado.Tag
                    ' holds the new status. Aplicar is enabled again afterwards.
                    EstadoOriginal.EstAlterado = True

                    Estado.Tag = "A"
                    Estado.Text = Funções.LoadString("F1669")
                    VerificarEstadoPedido()
                    LBAprovadoPor.Text = Funções.LoadString("F2467") + ":"


                    AprovadoPor.Tag = Principal.Utilizador.CodFuncionario
                    AprovadoPor.Text = Principal.Utilizador.Texto

                    Aplicar.Enabled = True
                End If

            End If
        End If
    End Sub

    Private Sub Armazem_Click(sender As System.Object, e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        ' AndAlso runs ApagarSaidas only after ApagarPedidosCompra succeeds. If either step fails,
        ' DialogResult.None keeps the form open.
        If ApagarPedidosCompra() AndAlso ApagarSaidas() Then
            DialogResult = DialogResult.Cancel
        Else
            DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub CMArtigos_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CMArtigos.Opening, CMMensagems.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        ' NoRato is Static, so its value persists between calls. Both context menus share it
        ' because both Opening events use this one handler.
        NoRato = True
        DirectCast(sender, ContextMenuStrip).Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArmazem_GotFocus(sender As Object, e As EventArgs) Handles CodArmazem.GotFocus, CodRubrica.GotFocus
        ' Selecting all the text on focus means typing a new code replaces the old one.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArmazem_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        ' F4 opens the warehouse picker.
        If e.KeyCode = Keys.F4 Then SeleccionarArmazem()
    End Sub

    ''' <summary>
    ''' When the text is empty, Tag is cleared. When Tag is set and the text no longer starts with
    ''' it, or when Tag is empty, Tag takes the text. For example, Tag "A1" with text "A12" keeps
    ''' "A1", while text "B2" makes the Tag "B2". The warehouse is then reloaded from the code.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(sender As Object, e As EventArgs) Handles CodArmazem.LostFocus
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            If Not CodArmazem.Text.StartsWith(CodArmazem.Tag) Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub

    Private Sub CodArmazem_TextChanged(sender As Object, e As EventArgs) Handles CodArmazem.TextChanged,
                                                                                 CodRubrica.TextChanged
        ' Edits count only while Alterar is True. A text that no longer starts with the stored Tag
        ' clears it, so Tag "12" followed by typing "13" leaves Tag as "".
        If Alterar Then
            Aplicar.Enabled = True
            With DirectCast(sender, TextBox)
                If Not String.IsNullOrEmpty(.Tag) AndAlso Not .Text.StartsWith(.Tag) Then
                    .Tag = ""
                End If
            End With
        End If
    End Sub

    Private Sub CodRubrica_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    Private Sub CodRubrica_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        ' Typing a dot clears the Tag, so on losing focus the whole text becomes the new Tag.
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Follows the same Tag rules as CodArmazem_LostFocus, then loads the rubric.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()
    End Sub

    Private Sub ExcluirMensagem_Click(sender As System.Object, e As System.EventArgs) Handles ExcluirMensagem.Click,
                                                                                            ExcluirMensagemMenuItem.Click
        ' On tab 2, deleting a purchase request needs MAT012 plus the PCMP01 module. On tab 3,
        ' deleting a message needs only MAT012.
        If TBPedido.SelectedIndex = 2 Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then

                ExcluirPedidoCompra()

            End If
        ElseIf TBPedido.SelectedIndex = 3 Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then

                ExcluirPedidoMensagem()

            End If
        End If
    End Sub

    Private Sub ExcluirPedCompra_Click(sender As System.Object, e As System.EventArgs) Handles ExcluirPedCompra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
            ExcluirPedidoCompra()
        End If
    End Sub

    Private Sub IncluirArtigo_Click(sender As System.Object, e As System.EventArgs) Handles IncluirArtigo.Click
        ' The toolbar button always adds a warehouse output, whichever list has focus.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then

            IncluirSaidaArmazem()

        End If
    End Sub

    Private Sub IncluirArtigoMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IncluirArtigoMenuItem.Click
        ' The menu item's action depends on which list has focus. The requested list adds from the
        ' article master and needs MAT001. The entries list adds a warehouse output and needs
        ' MAT006. If neither list has focus, nothing happens.
        If LVArtigosReq.Focused Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso
                                        Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then

                IncluirArtigoMestreArtigos()

            End If

        ElseIf LVArtigosEnt.Focused Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso
                                   Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then

                IncluirSaidaArmazem()

            End If
        End If
    End Sub

    Private Sub IncluirMensagem_Click(sender As System.Object, e As System.EventArgs) Handles IncluirMensagem.Click,
                                                                                            IncluirMensagemMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then

            IncluirPedidoMensagem()

        End If
    End Sub


    Private Sub LVArtigosEnt_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVArtigosEnt.ColumnClick
        ' Column 1 compares as a date, columns 3 and 5 as numbers and the rest as text.
        Select Case e.Column
            Case 0
                CSArtigosEnt.Data = False
                CSArtigosEnt.Numeric = False
            Case 1
                CSArtigosEnt.Data = True
                CSArtigosEnt.Numeric = False
            Case 2
                CSArtigosEnt.Data = False
                CSArtigosEnt.Numeric = False
            Case 3
                CSArtigosEnt.Data = False
                CSArtigosEnt.Numeric = True
            Case 4
                CSArtigosEnt.Data = False
                CSArtigosEnt.Numeric = False
            Case 5
                CSArtigosEnt.Data = False
                CSArtigosEnt.Numeric = True
            Case 6
                CSArtigosEnt.Data = False
                CSArtigosEnt.Numeric = False
        End Select

        ' Clicking the current sort column flips its order, while a new column starts ascending.
        ' The sorter is assigned again before Sort so the list reorders.
        If e.Column = CSArtigosEnt.SortColumn Then
            CSArtigosEnt.Order = If(CSArtigosEnt.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSArtigosEnt.SortColumn = e.Column
            CSArtigosEnt.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVArtigosEnt.ListViewItemSorter = CSArtigosEnt
        LVArtigosEnt.Sort()

    End Sub

    Private Sub LVArtigosEnt_DoubleClick(sender As Object, e As System.EventArgs) Handles LVArtigosEnt.DoubleClick
        ' A double-click on empty space, with nothing selected, opens nothing.
        If LVArtigosEnt.SelectedItems.Count <> 0 Then
            AbrirSaidaArmazem()
        End If
    End Sub

    Private Sub LVArtigosEnt_GotFocus(sender As Object, e As EventArgs) Handles LVArtigosEnt.GotFocus
        ' ControlFocusArtigos records the list that last had focus. Adding is enabled only for
        ' status "A" or "E" and only when Propriedades.Armazem is set. The stock and
        ' final-remittance items are hidden for this list.
        ControlFocusArtigos = LVArtigosEnt.Name
        IncluirArtigoMenuItem.Text = Funções.LoadString("F0047")
        IncluirArtigoMenuItem.Enabled = (Estado.Tag = "A" Or Estado.Tag = "E") And (Not String.IsNullOrEmpty(Propriedades.Armazem))
        AbrirArtigoMenuItem.Visible = True
        Sep1MenuItem.Visible = False
        StockArtigosMenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
    End Sub

    ''' <summary>
    ''' Columns 0, 2, 3 and 4 compare as numbers and the others as text.
    ''' </summary>
    Private Sub LVArtigosReq_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVArtigosReq.ColumnClick
        ' Column 7 has no Case, so clicking it keeps the Data and Numeric flags left by the
        ' previous sort.
        Select Case e.Column
            Case 0
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = True
            Case 1
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = False
            Case 2
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = True
            Case 3
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = True
            Case 4
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = True
            Case 5
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = False
            Case 6
                CSArtigosReq.Data = False
                CSArtigosReq.Numeric = False
        End Select

        If e.Column = CSArtigosReq.SortColumn Then
            CSArtigosReq.Order = If(CSArtigosReq.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSArtigosReq.SortColumn = e.Column
            CSArtigosReq.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVArtigosReq.ListViewItemSorter = CSArtigosReq
        LVArtigosReq.Sort()

    End Sub

    Private Sub LVArtigosReq_GotFocus(sender As Object, e As EventArgs) Handles LVArtigosReq.GotFocus
        Dim Pode As Boolean = False
        ControlFocusArtigos = LVArtigosReq.Name
        IncluirArtigoMenuItem.Text = Funções.LoadString("F0202")

        ' The outer AndAlso ensures SelectedItems(0) is read only when a row is selected. The item
        ' menu is enabled only for a row whose Tag is 1, with status "A" or "E".
        If LVArtigosReq.SelectedItems.Count <> 0 AndAlso (LVArtigosReq.SelectedItems(0).Tag = 1 And
                                        (Estado.Tag = "A" Or Estado.Tag = "E")) Then
            Pode = True
        End If

        IncluirArtigoMenuItem.Enabled = Pode

        AbrirArtigoMenuItem.Visible = False
        Sep1MenuItem.Visible = True
        StockArtigosMenuItem.Visible = True
        RemessaFinalMenuItem.Visible = True

    End Sub

    Private Sub LVArtigosReq_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LVArtigosReq.SelectedIndexChanged
        Dim Pode As Boolean = False

        ' The entries list is cleared on every selection change, so it stays empty unless the
        ' selected row qualifies for loading.
        LVArtigosEnt.Items.Clear()

        If LVArtigosReq.SelectedItems.Count <> 0 Then

            ' A row with Tag 1 and status "A" or "E" enables adding. A row with Tag 0 and any
            ' status other than "P" or "N" loads its entries instead. For example, Tag 0 with
            ' status "A" loads the entries but leaves adding disabled.
            If LVArtigosReq.SelectedItems(0).Tag = 1 And
                                (Estado.Tag = "A" Or Estado.Tag = "E") Then

                Pode = True

            ElseIf LVArtigosReq.SelectedItems(0).Tag = 0 And
                                (Estado.Tag <> "P" And Estado.Tag <> "N") Then
                LerArtigosEnc()
            End If
        End If

        ' With no selected row, Pode stays False and the add menu item is disabled.
        IncluirArtigoMenuItem.Enabled = Pode
    End Sub

End Class
