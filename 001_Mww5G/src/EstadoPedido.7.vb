' Backs a request-status form: tab changes bring the selected row of the list on view into sight
' and focus it, and edits enable Aplicar while Alterar is set. Modal dialogs open budget lines,
' messages and work orders for the request in CodPedido. Each budget dialog is followed by a check
' of RegAlterado, and that flag is cleared after use. Other routines clear read flags on the
' request and its messages, then un-bold the matching row in whichever list opened the form, which
' Tag selects. The last routine inserts or deletes the object's unavailability record and shifts
' its icon index in the other lists and the tree.
Imports ClassImpressao

Imports ObsaRen
Imports GalteTra
Imports ObsaRen.Functions
Imports WindowsControl

Imports BrightIdeasSoftware
Imports System.IO


Partial Public Class EstadoPedido
    Inherits Form

#Region "Métodos"

    ''' <summary>
    ''' After the splitter moves, the message list is resized and then selected and focused, so
    ''' keyboard input goes back to the list instead of staying on the splitter.
    ''' </summary>
    Private Sub SplitMensagens_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitMensagens.SplitterMoved
        RedimListView(LVMensagens)
        LVMensagens.Select()
        LVMensagens.Focus()
    End Sub

    Private Sub Tarefas_TextChanged(sender As Object, e As EventArgs) Handles Tarefas.TextChanged
        ' Edits enable Aplicar only while Alterar is true, so text set while Alterar is false does
        ' not mark the form as changed.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub TBCodUtilizador01_GotFocus(sender As Object, e As EventArgs) Handles TBCodUtilizador01.GotFocus, TBCodUtilizador02.GotFocus
        ' This handler serves both user-code boxes; the cast of sender picks whichever box got
        ' focus, so typing replaces its whole content.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub TBCodUtilizador01_TextChanged(sender As Object, e As EventArgs) Handles TBCodUtilizador01.TextChanged, TBCodUtilizador02.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub TBEstadoPedido_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBEstadoPedido.SelectedIndexChanged

        ' The outer tab index picks the list to reposition: 0 is documents (only when TBPed is on
        ' page 3), 1 is the budget page chosen by TBOrc, 2 is work orders and 3 is messages. With
        ' no selected item nothing is moved and focus stays where it was.
        If TBEstadoPedido.SelectedIndex = 0 Then
            If TBPed.SelectedIndex = 3 Then
                With LVDocumentos
                    'Posicionar na última mensagem
                    If .SelectedItems.Count <> 0 Then
                        .SelectedItems(0).EnsureVisible()
                        .Select()
                        .Focus()
                    End If
                End With
            End If
        ElseIf TBEstadoPedido.SelectedIndex = 1 Then
            ' Budget page 0 has no list and is not handled here; TBOrc's own handler focuses
            ' Tarefas for that page.
            If TBOrc.SelectedIndex = 1 Then
                'Mão de Obra
                With LVMaoObra
                    'Posicionar na última mensagem
                    If .SelectedItems.Count <> 0 Then
                        .SelectedItems(0).EnsureVisible()
                        .Select()
                        .Focus()
                    End If
                End With
            ElseIf TBOrc.SelectedIndex = 2 Then
                With LVArtigos
                    'Posicionar na última mensagem
                    If .SelectedItems.Count <> 0 Then
                        .SelectedItems(0).EnsureVisible()
                        .Select()
                        .Focus()
                    End If
                End With
            ElseIf TBOrc.SelectedIndex = 3 Then
                'Outros
                With LVOutros
                    'Posicionar na última mensagem
                    If .SelectedItems.Count <> 0 Then
                        .SelectedItems(0).EnsureVisible()
                        .Select()
                        .Focus()
                    End If
                End With
            ElseIf TBOrc.SelectedIndex = 4 Then
                'Orc. Documentos
                With LVOrcDocumentos
                    'Posicionar na última mensagem
                    If .SelectedItems.Count <> 0 Then
                        .SelectedItems(0).EnsureVisible()
                        .Select()
                        .Focus()
                    End If
                End With
            End If
        ElseIf TBEstadoPedido.SelectedIndex = 2 Then
            With LVOT
                'Posicionar no último documento
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        ElseIf TBEstadoPedido.SelectedIndex = 3 Then
            With LVMensagens
                'Posicionar na última mensagem
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Besides restoring the list position, each budget page copies the Enabled state of its own
    ''' include button into the shared IncluirOrcMenuItem, so the menu item follows the page on
    ''' view. Page 0 only focuses Tarefas and leaves the menu item as it was.
    ''' </summary>
    Private Sub TBOrc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBOrc.SelectedIndexChanged
        If TBOrc.SelectedIndex = 0 Then
            Tarefas.Focus()
        ElseIf TBOrc.SelectedIndex = 1 Then
            IncluirOrcMenuItem.Enabled = IncluirOrcMaoObra.Enabled
            With LVMaoObra
                'Posicionar na última mensagem
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        ElseIf TBOrc.SelectedIndex = 2 Then
            IncluirOrcMenuItem.Enabled = IncluirOrcArtigo.Enabled
            With LVArtigos
                'Posicionar na última mensagem
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        ElseIf TBOrc.SelectedIndex = 3 Then
            IncluirOrcMenuItem.Enabled = IncluirOrcOutros.Enabled
            With LVOutros
                'Posicionar na última mensagem
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        ElseIf TBOrc.SelectedIndex = 4 Then
            IncluirOrcMenuItem.Enabled = IncluirOrcDoc.Enabled
            With LVOrcDocumentos
                'Posicionar na última mensagem
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        End If
    End Sub

    Private Sub TBPed_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBPed.SelectedIndexChanged
        ' Only page 3 holds a list that needs repositioning; changes to any other page are
        ' ignored.
        If TBPed.SelectedIndex = 3 Then
            With LVDocumentos
                'Posicionar no último documento
                If .SelectedItems.Count <> 0 Then
                    .SelectedItems(0).EnsureVisible()
                    .Select()
                    .Focus()
                End If
            End With
        End If
    End Sub

    Private Sub TDM_GotFocus(sender As Object, e As EventArgs) Handles TDM.GotFocus
        TDM.SelectAll()
    End Sub

    Private Sub TDM_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDM.KeyPress
        ' Each typed character goes through ValidarNumero, and the character it returns replaces
        ' the key that was pressed.
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub

    Private Sub TDM_LostFocus(sender As Object, e As EventArgs) Handles TDM.LostFocus
        ' On leaving the box, empty text becomes zero and numeric text is rewritten through
        ' ToDecimal. Non-numeric text is left as typed.
        If String.IsNullOrEmpty(TDM.Text) Then
            TDM.Text = 0R.ToDecimal()
        ElseIf IsNumeric(TDM.Text) Then
            TDM.Text = CDbl(TDM.Text).ToDecimal()
        End If
    End Sub

    Private Sub TDM_TextChanged(sender As Object, e As EventArgs) Handles TDM.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler draws the border for twelve header controls. Each call uses the sender's own
    ''' size.
    ''' </summary>
    Private Sub TituloPedido_Paint(sender As Object, e As PaintEventArgs) Handles TituloPedido.Paint, GrauUrgencia.Paint, NroPedido.Paint, DataPedido.Paint, HoraPedido.Paint, Funcionario.Paint, Estado.Paint, DataConclusao.Paint, HoraConclusao.Paint, AprovadoPor.Paint, GrauSatisf.Paint, RegTotal.Paint

        'Desenhar uma abela à volta do título
        Dim Area As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        ' Width and height are reduced by one so the right and bottom edges fall inside the
        ' control: a 100 x 20 label gets a rectangle from (0,0) to (99,19). sender is read
        ' late-bound, so each handled control must expose width and height.
        e.Graphics.DrawRectangle(Pens.CadetBlue, Area)

    End Sub

    ''' <summary>
    ''' Only the request code and a mode Tag go to the dialog, not the selected message. Focus
    ''' returns to the message list in both branches, whether or not a row was selected.
    ''' </summary>
    Public Sub AbrirMensagemPedido()

        'Abrir a mensagem para consulta / alteração -----------------------------------

        If LVMensagens.SelectedItems.Count <> 0 Then

            'Criar uma nova instância da classe
            Dim MP As New MensagemPedido()

            'Passar os dados para a classe
            MP.Tag = "AbrirMensagemPedMan"
            MP.CodPedido = CodPedido

            ' ShowDialog blocks until the dialog closes, so the focus calls below run only
            ' afterwards.
            MP.ShowDialog()

        Else
            MsgBox(LoadString("F2243"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
        End If

        LVMensagens.Select()
        LVMensagens.Focus()

    End Sub

    ''' <summary>
    ''' The first step clears the unread flag of the selected message. The second counts the unread
    ''' messages left for the request and puts that count in the tab caption. When none are left, it
    ''' clears the request-level flag in PTs and un-bolds the request row in the list that opened
    ''' the form.
    ''' </summary>
    Public Sub AbrirNovaMensagem()

        Dim ComplWhere As String = String.Empty
        Dim linha As New ListViewItem
        Dim TotalMsgPed As Integer = 0
        Dim MW(0) As Param

        With LVMensagens
            'Na leitura da última mensagem desmarca o flag de mensagem por ler
            If .SelectedItems.Count <> 0 Then
                ' Items tagged "PT" are skipped. For any other item, the Tag is the message number
                ' matched against UltMsgPed in the update filter.
                If .SelectedItems(0).Tag.ToString() <> "PT" Then
                    'Desmarcar flag mensagem por ler ao pedido
                    MW(0).Campo = "FlgMsgPed"
                    MW(0).Tipo = DbType.Boolean
                    MW(0).Valor = False
                    If BDActualizar("MensagensPTs", MW, "NroPedTrb = '" & FixString(CodPedido) & "' AND UltMsgPed = " & .SelectedItems(0).Tag) Then
                        ' The item is redrawn in regular font with image 6 only after the update
                        ' succeeds, so the list does not show a message as read while the database
                        ' still flags it.
                        .SelectedItems(0).Font = New Font(LVMensagens.Font.Name, LVMensagens.Font.Size, FontStyle.Regular)
                        .SelectedItems(0).ImageIndex = 6
                    End If
                End If
            End If
        End With


        ' The Boolean literals depend on the engine. For JET, False and True are joined in as
        ' text; for SQL they become 0 and 1. Any other MotorBD leaves ComplWhere empty, so every
        ' message of the request is counted.
        If MotorBD = "JET" Then
            ComplWhere = "AND ScrMsgPed = " & False & " AND FlgMsgPed = " & True
        ElseIf MotorBD = "SQL" Then
            ComplWhere = "AND ScrMsgPed = " & 0 & " AND FlgMsgPed = " & 1
        End If

        Dim sql As String = "SELECT UltMsgPed FROM MensagensPTs WHERE NroPedTrb = '" & FixString(CodPedido) & "' " & ComplWhere

        'verificar se existem mensagens por ler
        Using DS As DataSet = BDSelect(sql)

            If DS.Tables.Count <> 0 Then
                ' TotalMsgPed stays 0 when the query returns no table or no rows. That sends the
                ' flow to the branch that clears the request flag.
                If DS.Tables(0).Rows.Count <> 0 Then TotalMsgPed = DS.Tables(0).Rows.Count
            End If

            DS.Clear()

        End Using

        If TotalMsgPed <> 0 Then
            ' With three unread rows, the caption becomes the F2217 text followed by " (3)".
            TabMensagens.Text = LoadString("F2217") & " (" & TotalMsgPed & ")"
        Else
            'Não existem mensagens por ler.
            MW(0).Campo = "FlgBakMsg"
            MW(0).Tipo = DbType.Boolean
            MW(0).Valor = False
            ' Fonts are reset only when the PTs update succeeds, and Tag decides which list is
            ' touched. Each branch reads SelectedItems(0), so the calling list must still have a
            ' selected row.
            If BDActualizar("PTs", MW, "NroPedTrb = '" & FixString(CodPedido) & "'") Then

                'Desmarcar flag mensagem por ler ao pedido
                If Tag = "AbrirPedido" Then Principal.PedManutenção.LVPedidos.SelectedItems(0).Font = New Font("Segoe UI", 9.75!, FontStyle.Regular)
                If Tag = "AbrirPedidoOT" Then RegOT.LV9.SelectedItems(0).Font = New Font("Segoe UI", 9.75!, FontStyle.Regular)
                If Tag = "AbrirPedidoParam" Then
                    Param2.ListView.SelectedItems(0).Font = New Font("Segoe UI", 9.75!, FontStyle.Regular)

                    ' In Param mode the request is also looked up in RegOT.LV9 by item text from
                    ' index 0. FindItemWithText returns the first item whose text begins with
                    ' CodPedido, or Nothing.
                    linha = RegOT.LV9.FindItemWithText(CodPedido, False, 0)
                    If linha IsNot Nothing Then
                        RegOT.LV9.Items(linha.Index).Font = New Font("Segoe UI", 9.75!, FontStyle.Regular)
                    End If
                End If
            End If
            ' Without unread messages the caption shows the plain text with no count.
            TabMensagens.Text = LoadString("F2217")
        End If

    End Sub

    ''' <summary>
    ''' Clears FlgNovoPt on the request so it no longer shows as new. Only the AbrirPedido and
    ''' AbrirPedidoParam modes un-bold a row, and both build the regular font from the PedManutenção
    ''' list font.
    ''' </summary>
    Public Sub AbrirNovoPedido()

        'Fazer update ao registo para dar a ideia de pedido Lido -------------------------------------------------
        Dim MW(0) As Param
        MW(0).Campo = "FlgNovoPt"
        MW(0).Tipo = DbType.Boolean
        MW(0).Valor = False
        If BDActualizar("PTs", MW, "NroPedTrb = '" & FixString(CodPedido) & "'") Then
            'Desmarcar flag mensagem por ler ao pedido
            If Tag = "AbrirPedido" Then Principal.PedManutenção.LVPedidos.SelectedItems(0).Font = New Font(Principal.PedManutenção.LVPedidos.Font, FontStyle.Regular)
            If Tag = "AbrirPedidoParam" Then Param2.ListView.SelectedItems(0).Font = New Font(Principal.PedManutenção.LVPedidos.Font, FontStyle.Regular)
        End If

    End Sub

    ''' <summary>
    ''' The article dialog opens only when a row is selected and VerificarMargens returns true. It
    ''' receives the request, the object code from CodObjecto.Tag and a lock flag.
    ''' </summary>
    Public Sub AbrirOrcamentoArtigo()

        If LVArtigos.SelectedItems.Count <> 0 Then

            'Validar margens de lucro
            If VerificarMargens() Then
                'Criar uma nova instância da classe
                Dim RegOrcam As New RegOrcArtigo()
                'Passar os dados para a classe
                RegOrcam.Tag = "AbrirOrcArtigo"
                RegOrcam.CodPedido = CodPedido
                RegOrcam.CodObjecto = CodObjecto.Tag
                ' RegBloqueado is 0 only while Estado.Tag is "O"; any other state opens the dialog
                ' with 1.
                RegOrcam.RegBloqueado = If(Estado.Tag = "O", 0, 1)
                RegOrcam.ShowDialog()

                'Actualizar valores
                If RegAlterado Then
                    ' RegAlterado is read after the modal dialog closes. When it is set, Aplicar
                    ' is enabled, CalcularOrcamento recomputes the totals and the flag is reset,
                    ' so the next dialog starts from false.
                    Aplicar.Enabled = True
                    'Actualizar os valores do orçamento
                    CalcularOrcamento()
                    RegAlterado = False
                End If
            End If

        Else
            MsgBox(LoadString("F0676"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
        End If

        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    ''' <summary>
    ''' The selected item's text is used as a file path and opened with Process.Start through its
    ''' shell association. A missing path and a failed start each show their own message, and the
    ''' list gets focus back afterwards.
    ''' </summary>
    Public Sub AbrirOrcamentoDocumento()

        'Abrir o doumento associado ao pedido para consulta / alteração --------------------------------------------------------------------------

        With LVOrcDocumentos
            If .SelectedItems.Count <> 0 Then

                ' File.Exists also returns false for a directory or for a path that cannot be
                ' accessed, so those cases show the missing-path message.
                If File.Exists(.SelectedItems(0).Text) Then 'Verificar se o cminho do ficheiro existe
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch Ex As Exception
                        MsgBox(LoadString("F1007"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    End Try
                Else
                    MsgBox(LoadString("F0669"), MsgBoxStyle.Exclamation, LoadString("F0020"))  'O caminho do documento não existe.
                End If

            Else
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
            End If

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Follows the same steps as the article dialog, but no object code is passed.
    ''' </summary>
    Public Sub AbrirOrcamentoMaoObra()

        If LVMaoObra.SelectedItems.Count <> 0 Then

            'Validar margens de lucro
            If VerificarMargens() Then
                'Criar uma nova instância da classe
                Dim RegMOb As New RegOrcMaoObra()
                'Passar os dados para a classe
                RegMOb.Tag = "AbrirOrcMaoObra"
                RegMOb.CodPedido = CodPedido
                ' As with articles, only state "O" opens the dialog with RegBloqueado 0.
                RegMOb.RegBloqueado = If(Estado.Tag = "O", 0, 1)
                RegMOb.ShowDialog()

                'Actualizar valores
                If RegAlterado Then
                    Aplicar.Enabled = True
                    'Actualizar os valores do orçamento
                    CalcularOrcamento()
                    RegAlterado = False
                End If
            End If

        Else
            MsgBox(LoadString("F0679"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
        End If

        LVMaoObra.Select()
        LVMaoObra.Focus()

    End Sub

    ''' <summary>
    ''' Follows the same steps for the other-costs lines: margin check, modal dialog, then
    ''' recalculation when RegAlterado is set.
    ''' </summary>
    Public Sub AbrirOrcamentoOutros()

        If LVOutros.SelectedItems.Count <> 0 Then

            'Validar margens de lucro
            If VerificarMargens() Then
                'Criar uma nova instância da classe
                Dim RegOutros As New RegOrcOutros()
                'Passar os dados para a classe
                RegOutros.Tag = "AbrirOrcOutros"
                RegOutros.CodPedido = CodPedido
                RegOutros.RegBloqueado = If(Estado.Tag = "O", 0, 1)
                RegOutros.ShowDialog()

                'Actualizar valores
                If RegAlterado Then
                    Aplicar.Enabled = True
                    'Actualizar os valores do orçamento
                    CalcularOrcamento()
                    RegAlterado = False
                End If
            End If

        Else
            MsgBox(LoadString("F0680"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
        End If

        LVOutros.Select()
        LVOutros.Focus()

    End Sub

    Public Sub AbrirOTPedido()

        'Abrir a ordem de trabalho para aceitar ou rejeitar -----------------------------------------------------------------------------------------

        With LVOT
            If .SelectedItems.Count <> 0 Then

                ' The work order opens only when VerificarUtilizadorOT accepts the current user
                ' for the selected order number. The dialog is linked through LinkPedido.NroPedido
                ' with the request number shown on the form.
                If VerificarUtilizadorOT(Principal.Utilizador, .SelectedItems(0).Text, True) Then

                    Dim RegOT As New RegOT()

                    'Passar os dados para a classe
                    RegOT.Tag = "AbrirOTPedido"
                    RegOT.LinkPedido.NroPedido = NroPedido.Text

                    RegOT.ShowDialog()

                    'Actualizar o tempo gasto quando utilizador fecha o pedido
                    If RegAlterado Then
                        Aplicar.Enabled = True

                        'Se o estado da ordem for de concluído para produção, a data de conclusão é a mesma
                        If DataConcluPedido <> Date.MinValue Then
                            DataConclusao.Text = DataConcluPedido.ToString(DateFormat)
                            HoraConclusao.Text = DataConcluPedido.ToString("HH:mm")
                        End If

                        RegAlterado = False
                    End If

                    ' Whether or not anything changed, the request state is reloaded, then
                    ' checked, and then RejeitarPedido runs, in that order.
                    LerPedidoEstado()
                    VerificarEstadoPedido()

                    'Actualizar o estado para concluído e rejeitado - Esta deve ser a primeira instrução a executar
                    RejeitarPedido()
                End If

            Else
                MsgBox(LoadString("F0430"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
            End If

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Reads the request selected in the list that opened the form, chosen by Tag. Reg is its
    ''' zero-based index and TotalReg is the list's item count. A Tag outside the three values
    ''' leaves Reg, TotalReg and CodPedido unchanged.
    ''' </summary>
    Public Sub AbrirPedido()

        'Localizar a posição actual do objecto
        If Tag = "AbrirPedido" Then

            With Principal.PedManutenção.LVPedidos
                Reg = .SelectedItems(0).Index    'Posição
                TotalReg = .Items.Count    'Total de Registos
                ' The position is shown one-based: the third of ten items shows "3 / 10".
                Registo.Text = (Reg + 1) & " / " & TotalReg
                'Pedido
                CodPedido = .SelectedItems(0).Text
                'Ler pedido
                LerPedido()

            End With
        End If
        If Tag = "AbrirPedidoOT" Then

            With RegOT.LV9
                Reg = .SelectedItems(0).Index    'Posição
                TotalReg = .Items.Count    'Total de Registos
                Registo.Text = (Reg + 1) & " / " & TotalReg
                'Pedido
                CodPedido = .SelectedItems(0).Text
                'Ler pedido
                LerPedido()

            End With

        End If

        If Tag = "AbrirPedidoParam" Then

            With Param2.ListView
                Reg = .SelectedItems(0).Index    'Posição
                TotalReg = .Items.Count    'Total de Registos
                Registo.Text = (Reg + 1) & " / " & TotalReg
                'Pedido
                CodPedido = .SelectedItems(0).Text
                'Ler pedido
                LerPedido()

            End With
        End If

    End Sub

    ''' <summary>
    ''' Follows the same steps as AbrirOrcamentoDocumento, but for the request's own document list.
    ''' </summary>
    Public Sub AbrirPedidoDocumento()

        'Abrir o doumento associado ao pedido para consulta / alteração --------------------------------------------------------------------------

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then

                If File.Exists(.SelectedItems(0).Text) Then 'Verificar se o cminho do ficheiro existe
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch Ex As Exception
                        MsgBox(LoadString("F1007"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    End Try
                Else
                    MsgBox(LoadString("F0669"), MsgBoxStyle.Exclamation, LoadString("F0020"))  'O caminho do documento não existe.
                End If

            Else
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))  'Não foi seleccionado nenhum registo.
            End If

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Three cases change the database. If the box is checked and CodIndisp is -1, a record is
    ''' inserted. If the box is checked and a record exists, it is deleted when the state is N or T
    ''' and there are no work orders. If the box is clear and a record exists, it is also deleted.
    ''' PassouVerificacao holds the new unavailable flag and PassouVerificar whether the database
    ''' changed.
    ''' </summary>
    Public Sub ActualizarIndisponibilidade()
        'Actualizar a indisponibilidade de objecto associada ao pedido

        'Verificação dos dados
        Dim PassouVerificacao As Boolean = False
        Dim Lista As ListViewItem
        Dim PassouVerificar As Boolean = False

        If CBObjectoIndisponivel.Checked AndAlso CodIndisp = -1 Then
            'Objecto é para ficar indisponível e não tinha uma indisponibilidade associada
            Dim W(9) As Param
            ' The new row takes its key from CalcularCódigoIndisponibilidade and gets parent -1,
            ' type codes "O" and both flags true. It is tied to the object and to this request.
            W(0).Campo = "UltAptInd"
            W(0).Tipo = DbType.Double
            W(0).Valor = CalcularCódigoIndisponibilidade()
            W(1).Campo = "UltPaiInd"
            W(1).Tipo = DbType.Double
            W(1).Valor = -1
            W(2).Campo = "CodTipInd"
            W(2).Tipo = DbType.String
            W(2).Valor = "O"
            W(3).Campo = "CodTipReg"
            W(3).Tipo = DbType.String
            W(3).Valor = "O"
            W(4).Campo = "FlgIndAct"
            W(4).Tipo = DbType.Boolean
            W(4).Valor = True
            W(5).Campo = "CodObjeto"
            W(5).Tipo = DbType.String
            W(5).Valor = CodObjecto.Tag
            W(6).Campo = "CodSistem"
            W(6).Tipo = DbType.String
            W(6).Valor = ""
            W(7).Campo = "NroPedTrb"
            W(7).Tipo = DbType.String
            W(7).Valor = CodPedido
            W(8).Campo = "DatIniInd"
            W(8).Tipo = DbType.DateTime
            ' The date and time texts are joined by a space and parsed by CDate. Text that does
            ' not parse throws here, before anything is inserted.
            W(8).Valor = CDate(DataPedido.Text & " " & HoraPedido.Text)
            W(9).Campo = "FlgIndTrq"
            W(9).Tipo = DbType.Boolean
            W(9).Valor = True

            If BDInserir("Indisponibilidades", W) Then
                PassouVerificacao = True
                PassouVerificar = True
            End If
        ElseIf CBObjectoIndisponivel.Checked AndAlso CodIndisp <> -1 AndAlso (Estado.Tag = "N" Or Estado.Tag = "T") AndAlso LVOT.Items.Count = 0 Then
            'Objecto deixou de ficar indisponível
            If BDDelete("DELETE FROM Indisponibilidades WHERE UltAptInd = " & CodIndisp) Then
                ' Even with the box still checked, the record is removed while the state is N or T
                ' and no work orders exist, and the object is then marked available.
                PassouVerificacao = False
                PassouVerificar = True
            End If
        ElseIf Not CBObjectoIndisponivel.Checked AndAlso CodIndisp <> -1 Then
            'Objecto deixou de ficar indisponível
            If BDDelete("DELETE FROM Indisponibilidades WHERE UltAptInd = " & CodIndisp) Then
                PassouVerificacao = False
                PassouVerificar = True
            End If
        End If

        ' Nothing below runs unless an insert or a delete succeeded. The Objectos row then gets
        ' the new flag, the user code and the current time.
        If PassouVerificar Then

            'Actualizar estado de indisponibilidade
            Dim W(2) As Param
            W(0).Campo = "IndObjeto"
            W(0).Tipo = DbType.Boolean
            W(0).Valor = PassouVerificacao
            W(1).Campo = "CodUpdFun"
            W(1).Tipo = DbType.String
            ' The CYBEREN user is stored as an empty CodUpdFun; every other user stores its own
            ' code.
            W(1).Valor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)
            W(2).Campo = "DatUpdFun"
            W(2).Tipo = DbType.DateTime
            W(2).Valor = Now

            ' Icons are shifted only when the Objectos update succeeds, so the lists change only
            ' after the database has been updated.
            If BDActualizar("Objectos", W, "CodObjeto = '" & FixString(CodObjecto.Tag) & "'") Then

                'Fazer update aos objectos da mesma instalação que estão no parque informático
                Lista = Principal.SelObjectos.LVParam.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Text = CodObjecto.Tag)
                If Lista IsNot Nothing Then
                    If PassouVerificacao Then
                        ' The unavailable icon is taken as the index just after the available one:
                        ' becoming unavailable moves 4 to 5, and becoming available moves it back.
                        Lista.ImageIndex += 1
                    Else
                        Lista.ImageIndex -= 1
                    End If
                End If

                ' In the Parque module the main list is searched; otherwise the LVObjectos
                ' collection is searched. Both use an exact text match against CodObjecto.Tag, and
                ' no match leaves Lista as Nothing.
                If Principal.Modulo = "Parque" Then
                    Lista = Principal.ListView.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Text = CodObjecto.Tag)
                Else
                    ' The match is exact, not by prefix.
                    Lista = Principal.LVObjectos.FirstOrDefault(Function(X) X.Text = CodObjecto.Tag)
                End If

                If Lista IsNot Nothing Then
                    If PassouVerificacao Then
                        Lista.ImageIndex += 1
                    Else
                        Lista.ImageIndex -= 1
                    End If
                End If

                'Actualizar objectos activos no TreeView
                Dim ObjectosParque = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), CodObjecto.Tag)
                If ObjectosParque IsNot Nothing Then
                    If PassouVerificacao Then
                        ObjectosParque.ImageIndex += 1
                        ObjectosParque.StateImageIndex += 1
                    Else
                        ObjectosParque.ImageIndex -= 1
                        ObjectosParque.StateImageIndex -= 1
                    End If

                End If

            End If

        End If

    End Sub

#End Region

End Class
