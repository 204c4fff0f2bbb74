' Handles the user events of the cost document form: sorting its three lists by the clicked
' column, stepping through the documents listed in Principal.ListView, keeping net, VAT and total
' amounts in step, and opening cost items and attached files. The Enabled state of the Aplicar
' button serves as the unsaved-changes marker: value edits and changed items turn it on, and a
' successful save or a discard turns it off. Each navigation step checks that marker before it
' leaves the record. Reg and TotalReg hold the position in Principal.ListView, and CodIntDocCusto
' is set before LerDocumentoCusto loads a record. Item dialogs receive copies of the header
' fields, and once they close the RegAlterado flag decides whether the document total is
' refreshed.
Imports ObsaRen
Imports GalteTra

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives LimparEncomenda a link-like hover: a hand cursor and light text on entry, which the
    ''' MouseLeave handler below sets back to the default cursor and black text.
    ''' </summary>
    Private Sub LimparEncomenda_MouseEnter(sender As Object, e As EventArgs) _
        Handles LimparEncomenda.MouseEnter

        Cursor = Cursors.Hand
        LimparEncomenda.ForeColor = Color.LightSteelBlue
    End Sub
    Private Sub LimparEncomenda_MouseLeave(sender As Object, e As EventArgs) _
        Handles LimparEncomenda.MouseLeave

        Cursor = Cursors.Default
        LimparEncomenda.ForeColor = Color.Black
    End Sub
    Private Sub LVDocCusto_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVDocCusto.ColumnClick

        ' Determinar se a coluna clicada já está a ser usada para ordenar.
        CSListagem.Data = (e.Column = 2)
        ' Column 2 is compared as a date and column 1 as a number. Both flags are reassigned on
        ' every click, so another column resets them to False and no setting from an earlier click
        ' carries over.
        CSListagem.Numeric = (e.Column = 1)
        ' Clicking the same column again flips the direction, and a new column always starts
        ' ascending. For example, clicking column 3 twice sorts it ascending and then descending.
        If e.Column = CSListagem.SortColumn Then
            ' Inverter a direcção actual do ordenamento.
            If CSListagem.Order = SortOrder.Ascending Then
                CSListagem.Order = SortOrder.Descending
            Else
                CSListagem.Order = SortOrder.Ascending
            End If
        Else
            ' Definir uma nova coluna e o direcção de ordenamento.
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
        End If

        ' Efectuar a ordenação.
        LVDocCusto.ListViewItemSorter = CSListagem
        ' The sorter is assigned again just before Sort() so the list uses the column and order
        ' that were just set.
        LVDocCusto.Sort()
    End Sub
    Private Sub LVDocCusto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocCusto.DoubleClick

        ' A double-click on empty space selects nothing, so no item dialog is opened.
        If LVDocCusto.SelectedItems.Count <> 0 Then AbrirItem()
    End Sub
    ''' <summary>
    ''' Unlike the other two lists, this handler never sets the Data or Numeric flags, so
    ''' CSDocumentos keeps whatever comparison mode it already had.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVDocumentos.ColumnClick

        ' Determinar se a coluna clicada já está a ser usada para ordenar.
        If e.Column = CSDocumentos.SortColumn Then
            ' Inverter a direcção actual do ordenamento.
            If CSDocumentos.Order = SortOrder.Ascending Then
                CSDocumentos.Order = SortOrder.Descending
            Else
                CSDocumentos.Order = SortOrder.Ascending
            End If
        Else
            ' Definir uma nova coluna e o direcção de ordenamento.
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If

        ' Efectuar a ordenação.
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
    End Sub
    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVDocumentos.DoubleClick

        If LVDocumentos.SelectedItems.Count <> 0 Then AbrirRegDocumento()
    End Sub
    Private Sub LVIVA_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVIVA.ColumnClick

        ' Determinar se a coluna clicada já está a ser usada para ordenar.
        CSListagemIVA.Data = False
        ' Every column of the VAT list is compared as a number, whichever column is clicked.
        CSListagemIVA.Numeric = True
        If e.Column = CSListagemIVA.SortColumn Then
            ' Inverter a direcção actual do ordenamento.
            If CSListagemIVA.Order = SortOrder.Ascending Then
                CSListagemIVA.Order = SortOrder.Descending
            Else
                CSListagemIVA.Order = SortOrder.Ascending
            End If
        Else
            ' Definir uma nova coluna e o direcção de ordenamento.
            CSListagemIVA.SortColumn = e.Column
            CSListagemIVA.Order = SortOrder.Ascending
        End If

        ' Efectuar a ordenação.
        LVIVA.ListViewItemSorter = CSListagemIVA
        LVIVA.Sort()
    End Sub
    ''' <summary>
    ''' Moves to the first document of the main list. The same sequence runs in all four navigation
    ''' handlers: bounds check, optional save of pending changes, access check on the target, then
    ''' select and load.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click

        Dim Ok As Boolean = True
        ' Already on the first record, so the handler only beeps and nothing is reloaded.
        If Reg <> 0 Then
            ' Verificar se os dados do anterior registo foram alterados
            If Aplicar.Enabled = True Then
                ' The style values add up: OKCancel (1) plus AbortRetryIgnore (2) gives
                ' YesNoCancel (3), plus Question (32), so the box offers Yes, No and Cancel.
                Dim Mensagem As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                      vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                ' Cancel keeps the current record. No discards the edits by clearing the marker.
                ' Yes stays put unless the save goes through.
                If Mensagem = vbCancel Then
                    Ok = False
                ElseIf Mensagem = vbNo Then
                    Aplicar.Enabled = False
                    Ok = True
                ElseIf Mensagem = vbYes Then
                    Ok = False
                    ' Saving needs both the licence check and the CST001 access check. If either
                    ' fails, or GravarDocumentoCusto returns False, Ok stays False and the move is
                    ' abandoned.
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If GravarDocumentoCusto() Then
                            Aplicar.Enabled = False
                            Ok = True
                        End If
                    End If
                End If
            End If

            ' Verificar se o utilizador pode visualizar o documento de custo
            If Ok Then
                ' The target row is checked before any state changes, so a refused document leaves
                ' Reg, the selection and the loaded data as they were.
                Dim CodIntDocCusto As String = Principal.ListView.Items.Item(0).Tag
                If Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, True) = False Then Ok = False
            End If

            If Ok Then
                ' Ler o primeiro registo
                Reg = 0
                With Principal.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    ' The local CodIntDocCusto declared in the earlier If block is out of scope
                    ' here, so this assigns the form-level value that is in place when
                    ' LerDocumentoCusto runs.
                    CodIntDocCusto = .Items.Item(Reg).Tag
                End With
                LerDocumentoCusto()
                ' Reg is zero-based and the label is one-based: with 8 documents, moving to the
                ' first shows "1 / 8".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click

        Dim Ok As Boolean = True
        ' TotalReg - 1 is the last index. Being there already only beeps.
        If Reg <> TotalReg - 1 Then
            ' Verificar se os dados do anterior registo foram alterados
            If Aplicar.Enabled Then
                Dim Mensagem As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                      vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If Mensagem = vbCancel Then
                    Ok = False
                ElseIf Mensagem = vbNo Then
                    Aplicar.Enabled = False
                    Ok = True
                ElseIf Mensagem = vbYes Then
                    Ok = False
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If GravarDocumentoCusto() Then
                            Aplicar.Enabled = False
                            Ok = True
                        End If
                    End If
                End If
            End If

            ' Verificar se o utilizador pode visualizar o documento de custo
            If Ok Then
                ' With TotalReg = 10 the target is row 9, whose Tag holds the document code that
                ' is checked for access.
                Dim CodIntDocCusto As String = Principal.ListView.Items.Item(TotalReg - 1).Tag
                If Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, True) = False Then Ok = False
            End If

            If Ok Then
                ' Ler o último registo
                Reg = TotalReg - 1
                With Principal.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIntDocCusto = .Items.Item(Reg).Tag
                End With
                LerDocumentoCusto()
                ' The label then reads "10 / 10" in that example.
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click

        Dim Ok As Boolean = True
        ' The forward step is blocked only at the last index. The index is not checked against the
        ' start of the list.
        If Reg <> TotalReg - 1 Then
            ' Verificar se os dados do anterior registo foram alterados
            If Aplicar.Enabled Then
                Dim Mensagem As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                      vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If Mensagem = vbCancel Then
                    Ok = False
                ElseIf Mensagem = vbNo Then
                    Aplicar.Enabled = False
                    Ok = True
                ElseIf Mensagem = vbYes Then
                    Ok = False
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If GravarDocumentoCusto() Then
                            Aplicar.Enabled = False
                            Ok = True
                        End If
                    End If
                End If
            End If

            ' Verificar se o utilizador pode visualizar o documento de custo
            If Ok Then
                ' The access check looks at row Reg + 1 before Reg is incremented, so a refusal
                ' leaves the position unchanged.
                Dim CodIntDocCusto As String = Principal.ListView.Items.Item(Reg + 1).Tag
                If Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, True) = False Then Ok = False
            End If

            If Ok Then
                ' Ler o próximo registo
                Reg += 1
                With Principal.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIntDocCusto = .Items.Item(Reg).Tag
                End With
                LerDocumentoCusto()
                ' Moving from Reg 3 to 4 in a list of 10 shows "5 / 10".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click

        Dim Ok As Boolean = True
        ' At index 0 there is no previous record, so the handler beeps.
        If Reg <> 0 Then
            ' Verificar se os dados do anterior registo foram alterados
            If Aplicar.Enabled = True Then
                Dim Mensagem As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                      vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If Mensagem = vbCancel Then
                    Ok = False
                ElseIf Mensagem = vbNo Then
                    Aplicar.Enabled = False
                    Ok = True
                ElseIf Mensagem = vbYes Then
                    Ok = False
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If GravarDocumentoCusto() Then
                            Aplicar.Enabled = False
                            Ok = True
                        End If
                    End If
                End If
            End If

            ' Verificar se o utilizador pode visualizar o documento de custo
            If Ok Then
                ' The row checked is Reg - 1, which stays at 0 or above because of the guard
                ' above.
                Dim CodIntDocCusto As String = Principal.ListView.Items.Item(Reg - 1).Tag
                If Funções.VerificarUtilizadorDocumentoCusto(Principal.Utilizador, CodIntDocCusto, True) = False Then Ok = False
            End If

            If Ok Then
                ' Ler o registo anterior
                Reg -= 1
                With Principal.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIntDocCusto = .Items.Item(Reg).Tag
                End With
                LerDocumentoCusto()
                ' Moving from Reg 4 back to 3 in a list of 10 shows "4 / 10".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub Novo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Novo.Click

        ' The context menu is placed relative to the form and the Novo button, offset by fixed
        ' amounts in each direction.
        CMRegistos.Show(Location.X + Novo.Location.X + 30, Location.Y + Novo.Location.Y + 288)
    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click

        ' The OK button acts on whatever has focus: an item row or attached file is opened, and
        ' only when neither list is focused does it save and close.
        If LVDocCusto.Focused Then
            ' Abrir o registo
            AbrirItem()
        ElseIf LVDocumentos.Focused Then
            ' Abrir o documento de custo
            AbrirRegDocumento()
        Else
            ' Fechar o registo
            OK.Focus()
            ' When an existing document is open, it saves only if there are pending changes. An
            ' unchanged document closes straight away once the licence and access checks pass.
            If Me.Tag = "AbrirCusto" Then
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    If Aplicar.Enabled Then
                        ' Setting DialogResult closes the form when it is shown modally. A failed
                        ' save leaves it open.
                        If GravarDocumentoCusto() Then DialogResult = DialogResult.OK
                    Else
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
            ' In include mode the document is always saved, whether or not Aplicar is enabled.
            If Me.Tag = "IncluirCusto" Then ' o documento de custo e o item de custo são incluidos em simultaneo
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    If GravarDocumentoCusto() Then DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub
    Private Sub RegAbastecimento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegAbastecimento.Click, RegAbastecimentoMenuItem.Click

        ' Each way of adding an item, by button or by menu entry, is gated by the same licence and
        ' CST001 access checks before the dialog logic runs.
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
            IncluirRegAbastecimento()
        End If
    End Sub
    Private Sub RegArtigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegArtigo.Click, RegArtigoMenuItem.Click

        If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
            IncluirRegArtigo()
        End If
    End Sub
    Private Sub RegMaoObra_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegMaoObra.Click, RegMaoObraMenuItem.Click

        If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
            IncluirRegMaoObra()
        End If
    End Sub
    Private Sub RegOutros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegOutros.Click, RegOutrosMenuItem.Click

        If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
            IncluirRegOutros()
        End If
    End Sub
    Private Sub Repetir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Repetir.Click, RepetirMenuItem.Click

        If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
            ' Repetir is gated the same way before RepetirRegOutros runs.
            RepetirRegOutros()
        End If
    End Sub
    Private Sub TBDocCusto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBDocCusto.SelectedIndexChanged

        ' Switching tabs moves focus into the list on that tab: index 0 holds the cost items and
        ' index 1 the attached documents.
        If TBDocCusto.SelectedIndex = 0 Then
            LVDocCusto.Select()
            LVDocCusto.Focus()
        ElseIf TBDocCusto.SelectedIndex = 1 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End If
    End Sub
    Private Sub TipoDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TipoDocumento.Click

        SeleccionarTipoDocumento()
        ' After a document type is chosen, focus moves on to the reference field.
        RefDocumento.Focus()
    End Sub
    Private Sub Valor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ValorTotal.KeyPress, ValorIVA.KeyPress, Valor.KeyPress

        ' The typed character is replaced with the one ValidarNumeroNegativo returns, for all
        ' three amount boxes.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub
    Private Sub Valor_LostFocus(sender As Object, e As EventArgs) Handles ValorTotal.LostFocus, Valor.LostFocus, ValorIVA.LostFocus

        ' The canonical amount is kept in Tag and the Text is only its display. Clearing the box
        ' stores 0, and on leaving, the Text is rebuilt from Tag through ToDecimal.
        Dim TextBox As TextBox = sender
        If TextBox.Text = "" Then TextBox.Tag = 0
        If IsNumeric(TextBox.Tag) Then TextBox.Text = CDbl(TextBox.Tag).ToDecimal
    End Sub
    Private Sub Valor_TextChanged(sender As Object, e As EventArgs) Handles Valor.TextChanged

        ' Alterar guards against re-entry: it is set to False while this handler writes
        ' ValorTotal.Text, so ValorTotal_TextChanged does nothing in response.
        If Alterar Then
            ' Activar o botão Aplicar
            If DocArquivado = False Then Aplicar.Enabled = True

            Alterar = False
            If IsNumeric(Valor.Text) Then
                Valor.Tag = Valor.Text
                ' Total = net + VAT, with a non-numeric VAT Tag counted as 0. For example, net 100
                ' and VAT 23 give a total of 123.
                ValorTotal.Tag = CDbl(Valor.Tag) + CDbl(If(IsNumeric(ValorIVA.Tag), ValorIVA.Tag, 0))
            Else
                ' A non-numeric net entry is stored as 0, so the total falls back to the VAT
                ' alone.
                Valor.Tag = 0
                ValorTotal.Tag = CDbl(If(IsNumeric(ValorIVA.Tag), ValorIVA.Tag, 0))
            End If
            ' The imputed value is recalculated only after Alterar is restored.
            ValorTotal.Text = CDbl(ValorTotal.Tag).ToDecimal
            Alterar = True

            ' Efectuar o cálculo do valor imputado
            CalcularImputacao()
        End If
    End Sub
    Private Sub ValorIVA_TextChanged(sender As Object, e As EventArgs) Handles ValorIVA.TextChanged

        If Alterar Then
            ' Activar o botão Aplicar
            If DocArquivado = False Then Aplicar.Enabled = True

            ' Alterar is turned off while the Tags are updated, so that any handler triggered in
            ' between does nothing.
            Alterar = False
            If IsNumeric(ValorIVA.Text) Then
                ValorIVA.Tag = ValorIVA.Text
                ' The total is net + VAT. With net 100 and VAT changed to 23, ValorTotal.Tag
                ' becomes 123.
                ValorTotal.Tag = CDbl(If(IsNumeric(Valor.Tag), Valor.Tag, 0)) + CDbl(ValorIVA.Tag)
            Else
                ValorIVA.Tag = 0
                ValorTotal.Tag = CDbl(If(IsNumeric(Valor.Tag), Valor.Tag, 0))
            End If
            ' Alterar is restored before ValorTotal.Text is written. When that text changes,
            ' ValorTotal_TextChanged runs fully: it derives the net again as total minus VAT (123
            ' - 23 = 100) and calls CalcularImputacao.
            Alterar = True
            ValorTotal.Text = CDbl(ValorTotal.Tag).ToDecimal
        End If
    End Sub
    Private Sub ValorTotal_TextChanged(sender As Object, e As EventArgs) Handles ValorTotal.TextChanged

        ' Editing the total keeps VAT fixed and derives the net amount from it.
        If Alterar Then
            ' Activar o botão Aplicar
            If DocArquivado = False Then Aplicar.Enabled = True

            Alterar = False
            If IsNumeric(ValorTotal.Text) Then
                ValorTotal.Tag = ValorTotal.Text
                ' Net = total - VAT. For example, a total of 150 with VAT 23 gives a net of 127.
                Valor.Tag = CDbl(ValorTotal.Tag) - CDbl(If(IsNumeric(ValorIVA.Tag), ValorIVA.Tag, 0))
                ' Writing Valor.Text while Alterar is False keeps Valor_TextChanged from
                ' recomputing the total in return.
                Valor.Text = CDbl(Valor.Tag).ToDecimal
            End If
            Alterar = True

            ' Efectuar o cálculo do valor imputado
            CalcularImputacao()
        End If
    End Sub

    ' Acções Públicas
    Public Sub AbrirDocumentoCusto()

        'Coloca o registo seleccionado do LV
        With Principal.ListView
            ' A row must be selected in Principal.ListView, because SelectedItems(0) fails on an
            ' empty selection. The selected row's index becomes Reg and its Tag becomes the
            ' document code.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodIntDocCusto = .SelectedItems(0).Tag
            LerDocumentoCusto()
        End With
    End Sub
    Public Sub AbrirItem()

        If LVDocCusto.SelectedItems.Count <> 0 Then
            ' Apresentar o registo seleccionado
            With LVDocCusto.SelectedItems(0).Tag
                ' The first letter of the row Tag selects the dialog: A for fuel, H for labour, M
                ' for articles, O for other costs. A Tag with any other prefix opens nothing.
                If .ToString.ToUpper.StartsWith("A") Then
                    AbrirRegAbastecimento()
                ElseIf .ToString.ToUpper.StartsWith("H") Then
                    AbrirRegMaoObra()
                ElseIf .ToString.ToUpper.StartsWith("M") Then
                    AbrirRegArtigo()
                ElseIf .ToString.ToUpper.StartsWith("O") Then
                    AbrirRegOutros()
                End If
            End With
        Else
            ' With nothing selected, the user gets a message, and focus still returns to the list
            ' below.
            MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub
    ''' <summary>
    ''' The row Tag without its one-letter prefix is converted with CInt into the item number for
    ''' the access check. For example, a Tag of "A42" is checked as item 42.
    ''' </summary>
    Public Sub AbrirRegAbastecimento()

        ' Verificar os acessos do utilizador a este registo
        If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVDocCusto.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            ' The dialog gets the open document's code and copies of its header fields, so it
            ' shows the document context without reading it again.
            Dim Registo As New RegAbast With {
                    .Tag = "AbrirDocItemCusto",
                    .CodIntDocCusto = CodIntDocCusto
                }
            With Registo
                .CodDocCusto.Tag = CodTipoDocumento.Tag
                .CodDocCusto.Text = CodTipoDocumento.Text
                .RefDocumento.Text = RefDocumento.Text
                .DscDocCusto.Text = DscDocumento.Text
                .CodFornecedor.Tag = CodFornecedor.Tag
                .CodFornecedor.Text = CodFornecedor.Text
                .Ref01.Text = Ref01.Text
                .Ref02.Text = Ref02.Text
            End With

            Registo.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' explicitly.
            Registo.Dispose()

            ' Activar o botão Aplicar
            If RegAlterado Then
                ' RegAlterado is read only after the dialog has closed. When it is set, the
                ' document is marked as changed, its value is refreshed, and the flag is cleared
                ' for the next dialog.
                Aplicar.Enabled = True

                ' Actualizar o valor do documento de custo
                ActualizarValorDocumentoCusto()

                RegAlterado = False
            End If
        End If
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub
    Public Sub AbrirRegArtigo()

        ' Verificar os acessos do utilizador a este registo
        If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVDocCusto.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            ' The article dialog also receives the order code from RegEncomenda, as does the
            ' other-costs dialog. The fuel and labour dialogs do not.
            Dim Registo As New RegArt With {
                    .Tag = "AbrirDocItemCusto",
                    .CodIntDocCusto = CodIntDocCusto,
                    .CodIntEncomenda = RegEncomenda.CodIntEncomenda
                }
            With Registo
                .CodDocCusto.Tag = CodTipoDocumento.Tag
                .CodDocCusto.Text = CodTipoDocumento.Text
                .RefDocumento.Text = RefDocumento.Text
                .DscDocCusto.Text = DscDocumento.Text
                .CodFornecedor.Tag = CodFornecedor.Tag
                .CodFornecedor.Text = CodFornecedor.Text
                .Ref01.Text = Ref01.Text
                .Ref02.Text = Ref02.Text
            End With
            Registo.ShowDialog()
            Registo.Dispose()

            ' Activar o botão Aplicar
            If RegAlterado Then
                ' A changed article item enables Aplicar and updates the document value, as in the
                ' fuel branch.
                Aplicar.Enabled = True

                ' Actualizar o valor do documento de custo
                ActualizarValorDocumentoCusto()

                RegAlterado = False
            End If
        End If
        LVDocCusto.Select()
        ' Focus always returns to the item list, whether or not the access check passed.
        LVDocCusto.Focus()
    End Sub
    Public Sub AbrirRegDocumento()

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                ' The row Text holds a file path. Only an existing file is passed to
                ' Process.Start, which opens it with its associated program.
                If System.IO.File.Exists(.SelectedItems(0).Text) Then
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        ' A failed launch, for example when no program is associated with the file
                        ' type, shows a message instead of throwing.
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    ' A path that no longer exists on disk gets its own message.
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Colocar em evidência o item do ListView
            .Select()
            ' Selection and focus return to the attachments list on every path through this
            ' method.
            .Focus()
        End With
    End Sub
    Public Sub AbrirRegMaoObra()

        ' Verificar os acessos do utilizador a este registo
        If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVDocCusto.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            Dim Registo As New RegMO With {
                    .Tag = "AbrirDocItemCusto",
                    .CodIntDocCusto = CodIntDocCusto
                }
            With Registo
                .CodDocCusto.Tag = CodTipoDocumento.Tag
                .CodDocCusto.Text = CodTipoDocumento.Text
                .RefDocumento.Text = RefDocumento.Text
                .DscDocCusto.Text = DscDocumento.Text
                .CodFornecedor.Tag = CodFornecedor.Tag
                .CodFornecedor.Text = CodFornecedor.Text
                .Ref01.Text = Ref01.Text
                .Ref02.Text = Ref02.Text
            End With
            Registo.ShowDialog()
            Registo.Dispose()

            ' Activar o botão Aplicar
            If RegAlterado Then
                Aplicar.Enabled = True

                ' Actualizar o valor do documento de custo
                ActualizarValorDocumentoCusto()

                RegAlterado = False
            End If
        End If
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub
    Public Sub AbrirRegOutros()

        ' Verificar os acessos do utilizador a este registo
        If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVDocCusto.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            ' The other-costs dialog receives the order code as well as the document code.
            Dim Registo As New RegOutro With {
                    .Tag = "AbrirDocItemCusto",
                    .CodIntDocCusto = CodIntDocCusto,
                    .CodIntEncomenda = RegEncomenda.CodIntEncomenda
                }
            With Registo
                .CodDocCusto.Tag = CodTipoDocumento.Tag
                .CodDocCusto.Text = CodTipoDocumento.Text
                .RefDocumento.Text = RefDocumento.Text
                .DscDocCusto.Text = DscDocumento.Text
                .CodFornecedor.Tag = CodFornecedor.Tag
                .CodFornecedor.Text = CodFornecedor.Text
                .Ref01.Text = Ref01.Text
                .Ref02.Text = Ref02.Text
            End With
            Registo.ShowDialog()
            Registo.Dispose()

            ' Activar o botão Aplicar
            If RegAlterado Then
                Aplicar.Enabled = True

                ' Actualizar o valor do documento de custo
                ActualizarValorDocumentoCusto()

                ' RegAlterado is cleared here too, so a later dialog that leaves it unset does not
                ' refresh the total again.
                RegAlterado = False
            End If
        End If
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub

End Class
