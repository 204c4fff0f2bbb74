Imports ObsaRen

Partial Public Class RegFornecedor
    Inherits System.Windows.Forms.Form

#Region "Opções Sector"

#Region "Tabela Sectores"

#End Region
#End Region

    ''' <summary>
    ''' Stores the short name as it was on entering the field, so the TextChanged handler can tell
    ''' whether the commercial name still mirrors it.
    ''' </summary>
    Private Sub NomeAbreviado_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NomeAbreviado.GotFocus
        NomeAbreviado.SelectAll()
        NomeAbreviado.Tag = NomeAbreviado.Text
    End Sub

    ''' <summary>
    ''' While editing, each change enables Aplicar. The commercial name follows the short name only
    ''' while it still equals the previous short name (the value saved in Tag) or is empty. Example:
    ''' both "ABC", and typing "D" copies "ABCD" into NomeComercial and moves Tag to "ABCD". If
    ''' NomeComercial had been set to "XYZ", Tag "ABC" no longer matches, so it is left alone.
    ''' </summary>
    Private Sub NomeAbreviado_TextChanged(sender As Object, e As EventArgs) Handles NomeAbreviado.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If NomeAbreviado.Tag = NomeComercial.Text Or NomeComercial.Text = "" Then
                NomeComercial.Text = NomeAbreviado.Text
                ' Moving Tag forward keeps the two names linked for the next keystroke; without
                ' it, the next change would compare against a stale value and the mirroring would
                ' stop.
                NomeAbreviado.Tag = NomeAbreviado.Text
            End If
        End If
    End Sub

#Region "Documentos"
    ''' <summary>
    ''' Clicking the column already sorted on flips between ascending and descending. Clicking
    ''' another column makes it the sort column and always starts ascending.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
        ' Define a sequencia para a coluna (ver ListView_ColumnClick)

        If e.Column = CSDocumentos.SortColumn Then
            If CSDocumentos.Order = SortOrder.Ascending Then
                CSDocumentos.Order = SortOrder.Descending
            Else
                CSDocumentos.Order = SortOrder.Ascending
            End If
        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If

        ' The comparer is assigned again before Sort so the list view uses the updated column and
        ' order.
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort() 'ordena
    End Sub

    ''' <summary>
    ''' A double click does nothing unless an item is selected, because AbrirRegDocumento is only
    ''' reached with a selection.
    ''' </summary>
    Private Sub LVDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVDocumentos.DoubleClick
        If LVDocumentos.SelectedItems.Count <> 0 Then
            AbrirRegDocumento()
        End If
    End Sub


#End Region

#Region "Contactos"

    ''' <summary>
    ''' Same toggle rules as the documents list, but the comparer's Data and Numeric flags are
    ''' cleared on every click before sorting.
    ''' </summary>
    Private Sub LVContactos_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVContactos.ColumnClick
        ' Define a sequencia para a coluna (ver ListView_ColumnClick)
        CSContactos.Data = False
        CSContactos.Numeric = False

        If e.Column = CSContactos.SortColumn Then
            If CSContactos.Order = SortOrder.Ascending Then
                CSContactos.Order = SortOrder.Descending
            Else
                CSContactos.Order = SortOrder.Ascending
            End If
        Else
            CSContactos.SortColumn = e.Column
            CSContactos.Order = SortOrder.Ascending
        End If

        LVContactos.ListViewItemSorter = CSContactos
        LVContactos.Sort() 'ordena
    End Sub

    Private Sub LVContactos_DoubleClick(sender As Object, e As EventArgs) Handles LVContactos.DoubleClick
        If LVContactos.SelectedItems.Count <> 0 Then
            AbrirContacto()
        End If
    End Sub

    ''' <summary>
    ''' A contact selection triggers VerificarContactoPreDefinido. Clearing the selection skips the
    ''' call.
    ''' </summary>
    Private Sub LVContactos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVContactos.SelectedIndexChanged
        If LVContactos.SelectedItems.Count <> 0 Then
            VerificarContactoPreDefinido()
        End If
    End Sub

#End Region

#Region "Boões"


    ''' <summary>
    ''' Goes to the first record (Reg 0). When Reg is already 0, it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Mover As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                ' AbortRetryIgnore (2) Or OkCancel (1) gives style value 3, the Yes/No/Cancel
                ' button set, which is why only Cancel, No and Yes are handled. Cancel stays on
                ' the record, No discards the edits, and Yes tries to save.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Mover = False
                    Case MsgBoxResult.No
                        ' não guarda altaração
                        Aplicar.Enabled = False
                        Mover = True
                    ' Mover is reset to False first, so a failed access check or a failed
                    ' GravarEntidade leaves the form on the current record with the edits intact.
                    ' Clients check access code WIZ104 and suppliers WIZ103.
                    Case MsgBoxResult.Yes
                        'Guarda Alterações
                        Mover = False

                        If Me.Tag = "AbrirCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        ElseIf Me.Tag = "AbrirFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If

                End Select
            End If

            If Mover Then ' ao alterar o "Cliente/Fornecedor" perguntou se era ou não para, alterar ou anular
                ' Reg indexes the selection form's list view directly, so the record shown follows
                ' that list's current order and its sort.
                Reg = 0

                If Me.Tag = "AbrirCliente" Then
                    AnularSelecçãoItensListagem()

                    Dim item As ListViewItem
                    ' The matching list item is selected, focused and scrolled into view, so the
                    ' selection form stays in step with the record shown here.
                    item = Principal.SelCliente.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    ' The counter is one-based for display: Reg 0 with TotalReg 25 shows "1 / 25".
                    Registo.Text = Reg + 1 & " / " & TotalReg

                    ' The item's Tag is the key LerEntidade uses to load the record into the form.
                    LerEntidade(item.Tag)
                    item = Nothing
                End If

                If Me.Tag = "AbrirFornecedor" Then
                    Dim item As ListViewItem
                    item = Principal.SelFornecedor.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

            End If

        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Goes to the last record (TotalReg - 1). When already there, it only beeps. The save prompt
    ''' and the Mover rules are the same as in MoveFirst_Click.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Mover As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Mover = False
                    Case MsgBoxResult.No
                        ' não guarda altaração
                        Aplicar.Enabled = False
                        Mover = True
                    Case MsgBoxResult.Yes
                        'Guarda Alterações
                        Mover = False

                        If Me.Tag = "AbrirCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        ElseIf Me.Tag = "AbrirFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If

                End Select
            End If

            If Mover Then ' ao alterar o "Cliente/Fornecedor" perguntou se era ou não para, alterar ou anular
                ' With TotalReg 25, Reg becomes 24 and the counter reads "25 / 25".
                Reg = TotalReg - 1

                If Me.Tag = "AbrirCliente" Then
                    AnularSelecçãoItensListagem()

                    Dim item As ListViewItem
                    item = Principal.SelCliente.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

                If Me.Tag = "AbrirFornecedor" Then
                    Dim item As ListViewItem
                    item = Principal.SelFornecedor.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one record forward. The guard Reg &lt;&gt; TotalReg - 1 keeps Reg + 1 inside the list.
    ''' For example, Reg 24 of 25 beeps instead of reading item 25, which does not exist.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Mover As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Mover = False
                    Case MsgBoxResult.No
                        ' não guarda altaração
                        Aplicar.Enabled = False
                        Mover = True
                    Case MsgBoxResult.Yes
                        'Guarda Alterações
                        Mover = False

                        If Me.Tag = "AbrirCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        ElseIf Me.Tag = "AbrirFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If

                End Select
            End If


            If Mover Then ' ao alterar o "Cliente/Fornecedor" perguntou se era ou não para, alterar ou anular
                ' Reg changes only after the save prompt allows the move, so a cancelled or failed
                ' save leaves the position as it was.
                Reg = Reg + 1

                If Me.Tag = "AbrirCliente" Then
                    AnularSelecçãoItensListagem()

                    Dim item As ListViewItem
                    item = Principal.SelCliente.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

                If Me.Tag = "AbrirFornecedor" Then
                    Dim item As ListViewItem
                    item = Principal.SelFornecedor.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one record back. The guard Reg &lt;&gt; 0 keeps Reg - 1 from going below zero, so at
    ''' the first record it only beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Mover As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Mover = False
                    Case MsgBoxResult.No
                        ' não guarda altaração
                        Aplicar.Enabled = False
                        Mover = True
                    Case MsgBoxResult.Yes
                        'Guarda Alterações
                        Mover = False

                        If Me.Tag = "AbrirCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        ElseIf Me.Tag = "AbrirFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarEntidade() Then
                                    Mover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If

                End Select
            End If

            If Mover Then ' ao alterar o "Cliente/Fornecedor" perguntou se era ou não para, alterar ou anular
                Reg = Reg - 1

                If Me.Tag = "AbrirCliente" Then
                    AnularSelecçãoItensListagem()

                    Dim item As ListViewItem
                    item = Principal.SelCliente.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

                If Me.Tag = "AbrirFornecedor" Then
                    Dim item As ListViewItem
                    item = Principal.SelFornecedor.LVParam.Items(Reg)

                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()

                    Registo.Text = Reg + 1 & " / " & TotalReg

                    LerEntidade(item.Tag)
                    item = Nothing
                End If

            End If

        Else
            Beep()
        End If

    End Sub

#End Region

#Region "Abrir Aplicações enviar e-mail ou abrir página web"
    ''' <summary>
    ''' Shared by the Mail button and the context menu item. Column 4 of the selected contact holds
    ''' the e-mail address. The handler checks in this order: a selection exists, the address is not
    ''' empty, and ValidarEMail accepts it. Only then does it launch a mailto: URL, which the shell
    ''' opens with the default mail handler.
    ''' </summary>
    Private Sub Mail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mail.Click, MailMenuItem.Click
        With LVContactos

            If .SelectedItems.Count <> 0 Then
                If .SelectedItems(0).SubItems(4).Text <> "" Then
                    If Funções.ValidarEMail(.SelectedItems(0).SubItems(4).Text) Then
                        Try
                            Process.Start("mailto:" & .SelectedItems(0).SubItems(4).Text)
                        Catch ex As Exception
                            ' Any failure to start the mail handler is shown in the ObsaRen.Erro
                            ' dialog with the exception message, not raised.
                            With New ObsaRen.Erro ' Abre rmensagem de erro
                                .Produto = Principal.Produto
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    Else
                        MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funções.LoadString("F0485"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0484"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Focus goes back to the contact list on every path, including the warning paths.
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same checks and mailto launch as Mail_Click, applied to the company address field. Focus
    ''' returns to that field afterwards.
    ''' </summary>
    Private Sub Mail1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mail1.Click
        If MailEmpresa.Text <> "" Then
            If Funções.ValidarEMail(MailEmpresa.Text) Then
                Try ' tenta enviar
                    Process.Start("mailto:" & MailEmpresa.Text)
                Catch ex As Exception
                    With New ObsaRen.Erro ' Abre rmensagem de erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            Else
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
        Else
            MsgBox(Funções.LoadString("F0486"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        MailEmpresa.Focus()
    End Sub

    ''' <summary>
    ''' Works on the contact's address field. An invalid address exits right after the warning, and
    ''' an empty one switches TB1 to tab index 1, the contacts tab.
    ''' </summary>
    Private Sub Mail2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mail2.Click
        If MailContacto.Text <> "" Then
            If Funções.ValidarEMail(MailContacto.Text) Then
                Try ' tenta enviar
                    Process.Start("mailto:" & MailContacto.Text)
                Catch ex As Exception
                    With New ObsaRen.Erro ' Abre rmensagem de erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            Else
                MsgBox(Funções.LoadString("F0487"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Exit Sub
            End If
        Else
            MsgBox(Funções.LoadString("F0488"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            TB1.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' When the field turns read-only, it is styled as a link: blue, bold and underlined on the
    ''' normal window background. Turning it editable again does not restore the old look here.
    ''' </summary>
    Private Sub MailContacto_ReadOnlyChanged(sender As Object, e As EventArgs) Handles MailContacto.ReadOnlyChanged
        With MailContacto
            If .ReadOnly Then
                .BackColor = SystemColors.Window
                .ForeColor = Color.Blue
                .Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold Or FontStyle.Underline)
            End If

        End With

    End Sub

    ''' <summary>
    ''' ValidarURL runs inside the Try, so an exception from the check or from Process.Start is
    ''' shown in the error dialog. A valid URL is handed to the shell, which opens it in the default
    ''' program.
    ''' </summary>
    Private Sub WEB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WEB.Click
        If URL.Text <> "" Then
            Try
                If Funções.ValidarURL(URL.Text) Then
                    Process.Start(URL.Text)
                Else
                    MsgBox(Funções.LoadString("F0399"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    WEB.Focus()
                End If
            Catch ex As Exception
                With New ObsaRen.Erro ' Abre rmensagem de erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        Else
            MsgBox(Funções.LoadString("F0489"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            URL.Focus()
        End If
    End Sub

#End Region

#Region "Conhecer Não conhecer o Cliente/Fornecedor"

    ''' <summary>
    ''' Prepares the form to show the record selected on the client selection form. It needs at
    ''' least one selected item there, because SelectedItems(0) is read without a check.
    ''' </summary>
    Public Sub AbrirCliente()
        ' The code field is locked because an existing record is being shown.
        Codigo.Enabled = False

        Dim lv As WindowsControl.ListViewMWW = Principal.SelCliente.LVParam

        '' Obter parametros para a procura dos registos 
        Reg = lv.SelectedItems(0).Index
        ' TotalReg is the item count, and the move handlers use it as the upper bound (TotalReg -
        ' 1 is the last index).
        TotalReg = lv.Items.Count

        Registo.Text = Reg + 1 & " / " & TotalReg
        LerEntidade(lv.SelectedItems(0).Tag)

        lv = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' After the notes splitter is released, focus goes back to the notes list and RedimListView is
    ''' called again for the new size.
    ''' </summary>
    Private Sub SCNotas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SCNotas.MouseUp
        LVNotas.Select()
        LVNotas.Focus()

        Funções.RedimListView(LVNotas)
    End Sub

    ''' <summary>
    ''' Same sort toggle as the other lists: the same column flips the order, and a new column
    ''' starts ascending.
    ''' </summary>
    Private Sub LVNotas_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVNotas.ColumnClick
        ' Define a sequencia para a coluna (ver ListView_ColumnClick)

        If e.Column = CSNotas.SortColumn Then
            If CSNotas.Order = SortOrder.Ascending Then
                CSNotas.Order = SortOrder.Descending
            Else
                CSNotas.Order = SortOrder.Ascending
            End If
        Else
            CSNotas.SortColumn = e.Column
            CSNotas.Order = SortOrder.Ascending
        End If

        LVNotas.ListViewItemSorter = CSNotas
        LVNotas.Sort() 'ordena
    End Sub

    Private Sub LVNotas_DoubleClick(sender As Object, e As EventArgs) Handles LVNotas.DoubleClick
        If LVNotas.SelectedItems.Count <> 0 Then
            AbrirNotaEntidade()
        End If
    End Sub

    ''' <summary>
    ''' Records that the notes list had focus last, so TB1_SelectedIndexChanged can return focus to
    ''' it.
    ''' </summary>
    Private Sub LVNotas_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVNotas.GotFocus
        TBNotas.Tag = LVNotas.Name
    End Sub

    ''' <summary>
    ''' Tab indexes 1, 2 and 3 are the contacts, documents and notes tabs. Each puts focus on its
    ''' main control so the keyboard and the OK button act on it at once.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TB1.SelectedIndexChanged
        ' Foi alterado o Separador
        If TB1.SelectedIndex = 1 Then
            LVContactos.Select()
            LVContactos.Focus()
        ElseIf TB1.SelectedIndex = 2 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        ElseIf TB1.SelectedIndex = 3 Then

            ' Repõe o foco no último controlo usado no separador Notas
            If TBNotas.Tag = LVNotas.Name Then
                LVNotas.Select()
                LVNotas.Focus()
            ElseIf TBNotas.Tag = DscNota.Name Then
                DscNota.Focus()
                DscNota.Select()
            Else
                LVNotas.Select()
                LVNotas.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' After SeleccionarSector returns, focus moves to the sector code field.
    ''' </summary>
    Private Sub Sector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sector.Click
        SeleccionarSector()
        CodSector.Focus()
    End Sub

    ''' <summary>
    ''' Finds the note whose CodIntNota equals the selected item's Tag and shows its text as
    ''' editable. If no note matches, DscNota keeps its previous text and state. With no selection,
    ''' the text is cleared and made read-only.
    ''' </summary>
    Private Sub LVNotas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVNotas.SelectedIndexChanged
        If LVNotas.SelectedItems.Count <> 0 Then
            Dim notaSeleccionada As Nota
            notaSeleccionada = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
            If Not notaSeleccionada Is Nothing Then
                DscNota.Text = notaSeleccionada.TxtNota
                DscNota.ReadOnly = False

            End If
        Else
            DscNota.Text = ""
            DscNota.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' The current image acts as the state: when it is the same object as ImgExpand, the note panel
    ''' is shown. Otherwise the panel is hidden. The menu text and tooltip change to the matching
    ''' string, and focus moves to the note text or to the list.
    ''' </summary>
    Private Sub NotaVer_Click(sender As Object, e As EventArgs) Handles NotaVer.Click, VerNotaMenuItem.Click
        If NotaVer.Image Is ImgExpand Then
            NotaVer.Image = ImgCollapse
            SCNotas.Panel2Collapsed = False
            VerNotaMenuItem.Text = Funções.LoadString("F4327")
            ToolTip.SetToolTip(NotaVer, Funções.LoadString("F4327"))
            DscNota.Focus()
        Else
            NotaVer.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            VerNotaMenuItem.Text = Funções.LoadString("F4326")
            ToolTip.SetToolTip(NotaVer, Funções.LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()
        End If
        ' Called after either change, since showing or hiding the panel changes the space the
        ' notes list has.
        Funções.RedimListView(LVNotas)
    End Sub

    ''' <summary>
    ''' When a list has focus, OK opens the selected contact or document and the form stays open.
    ''' The exit runs even when nothing is selected.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' Verifica se existe algo selecionado nos objetos Listview
        If LVContactos.Focused Then
            If LVContactos.SelectedItems.Count <> 0 Then
                AbrirContacto()
            End If
            Exit Sub
        End If

        If LVDocumentos.Focused Then
            If LVDocumentos.SelectedItems.Count <> 0 Then
                AbrirRegDocumento()
            End If
            Exit Sub
        End If

        ' Moving focus to OK first makes any field still being edited lose focus and run its
        ' validation before the save.
        OK.Focus() ' Passa o focus para validar os campos alterados 

        ' When opening an existing record, GravarEntidade runs only if Aplicar shows unsaved
        ' edits. Otherwise the form closes without saving. A failed access check or a failed save
        ' leaves the form open.
        If Me.Tag = "AbrirCliente" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                If Aplicar.Enabled Then
                    If GravarEntidade() Then

                        ' DS is cleared before setting DialogResult, which closes the modal form.
                        DS.Clear()

                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                Else

                    DS.Clear()

                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirFornecedor" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                If Aplicar.Enabled Then
                    If GravarEntidade() Then

                        DS.Clear()

                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                Else

                    DS.Clear()

                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' In the include modes the record is new, so GravarEntidade always runs, with no check on
        ' Aplicar. Clients need access code WIZ104 and suppliers WIZ103.
        If Me.Tag = "IncluirCliente" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                If GravarEntidade() Then

                    DS.Clear()

                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirFornecedor" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                If GravarEntidade() Then

                    DS.Clear()

                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If

        End If
    End Sub

End Class
