' Edits the record identified by CodIntPrep in one of three contexts, chosen by the suffix of the
' form's Tag: FMP, OT or OTProxima. The form has four list tabs: labour, articles, other costs and
' documents. The list and button handlers first check the Tag suffix and that context's access
' code (PAR002 for FMP, MAN001 for the OT contexts), then call the matching Incluir, Excluir or
' Abrir routine; the Abrir routines show a child dialog. After a child dialog closes, a set
' RegAlterado flag enables Aplicar and recomputes that tab's cost total, and the flag is then
' cleared. OK_Click either opens the selected line of the focused list or saves according to the
' exact Tag value and closes with DialogResult.OK. ApagarPrepFMP and ApagarPrepOT ask the user to
' confirm and then delete the record's database rows.
Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the three suffixes do anything, so a Tag that ends in none of them, or a user who fails
    ''' the access check, makes the click do nothing. OTProxima has its own delete routine, while
    ''' FMP and OT share ExcluirRegDocumento.
    ''' </summary>
    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumento.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ExcluirRegDocumento()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegDocumento()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegDocumentoOTProxima()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches the same way as the document delete: FMP and OT share ExcluirRegMaoObra and
    ''' OTProxima uses its own routine.
    ''' </summary>
    Private Sub ExcluirMaoObra_Click(sender As Object, e As EventArgs) Handles ExcluirMaoObra.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ExcluirRegMaoObra()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegMaoObra()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegMaoObraOTProxima()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches the same way as the other delete handlers: FMP and OT share ExcluirRegOutro and
    ''' OTProxima uses its own routine.
    ''' </summary>
    Private Sub ExcluirOutros_Click(sender As Object, e As EventArgs) Handles ExcluirOutros.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ExcluirRegOutro()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegOutro()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegOutroOTProxima()
        End If
    End Sub

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click
        ' Acesso stays False when the Tag ends in none of the three suffixes, so nothing is added.
        Dim Acesso As Boolean
        If Me.Tag.ToString.EndsWith("FMP") Then
            Acesso = Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True)
        ElseIf Me.Tag.ToString.EndsWith("OT") Then
            Acesso = Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True)
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
            Acesso = Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True)
        End If

        If Acesso Then
            ' Tab index 0 has no add action. Indexes 1 to 4 map to labour, articles, other costs
            ' and documents, the same mapping TB1_SelectedIndexChanged uses.
            If TB1.SelectedIndex = 1 Then
                IncluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 2 Then
                IncluirRegArtigo()
            ElseIf TB1.SelectedIndex = 3 Then
                IncluirRegOutro()
            ElseIf TB1.SelectedIndex = 4 Then
                IncluirRegDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the delete handlers, every context, OTProxima included, calls the same add routine;
    ''' only the access code differs.
    ''' </summary>
    Private Sub IncluirArtigo_Click(sender As Object, e As EventArgs) Handles IncluirArtigo.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            IncluirRegArtigo()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegArtigo()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegArtigo()
        End If
    End Sub

    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumento.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            IncluirRegDocumento()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegDocumento()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegDocumento()
        End If
    End Sub

    Private Sub IncluirMaoObra_Click(sender As Object, e As EventArgs) Handles IncluirMaoObra.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            IncluirRegMaoObra()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegMaoObra()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegMaoObra()
        End If
    End Sub

    Private Sub IncluirOutros_Click(sender As Object, e As EventArgs) Handles IncluirOutros.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            IncluirRegOutro()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegOutro()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            IncluirRegOutro()
        End If
    End Sub

    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick

        ' Columns 2 and 4 are compared as numbers, and column 4 is the one CalcularCustoArtigos
        ' sums; every other column is compared as text. The comparer's Data flag is cleared on
        ' each click.
        CSArtigos.Data = False
        CSArtigos.Numeric = (e.Column = 2) Or (e.Column = 4)
        ' Example: clicking column 2 sorts it ascending, clicking it again flips it to descending,
        ' and then clicking column 4 sorts that column ascending.
        If e.Column = CSArtigos.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSArtigos.Order = SortOrder.Ascending) Then
                CSArtigos.Order = SortOrder.Descending
            Else
                CSArtigos.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()

    End Sub

    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        ' A double-click on empty space fires with no selection, and the early exit keeps
        ' AbrirRegArtigo from showing its nothing-selected message.
        If LVArtigos.SelectedItems.Count = 0 Then Exit Sub
        AbrirRegArtigo()
    End Sub

    Private Sub LVDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVDocumentos.ColumnClick

        ' Unlike the other lists, this handler never sets Data or Numeric, so the comparer keeps
        ' whatever flags it already holds.
        If e.Column = CSDocumentos.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSDocumentos.Order = SortOrder.Ascending) Then
                CSDocumentos.Order = SortOrder.Descending
            Else
                CSDocumentos.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()

    End Sub

    Private Sub LVDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVDocumentos.DoubleClick
        ' Exits early for the same reason as the article list, so a double-click with nothing
        ' selected shows no message.
        If LVDocumentos.SelectedItems.Count = 0 Then Exit Sub
        AbrirRegDocumento()
    End Sub

    Private Sub LVMaoObra_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVMaoObra.ColumnClick

        CSMaoObra.Data = False
        ' Columns 1 and 2 are the two that CalcularCustoMaoObra sums, so they sort as numbers.
        CSMaoObra.Numeric = (e.Column = 1) Or (e.Column = 2)
        If e.Column = CSMaoObra.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSMaoObra.Order = SortOrder.Ascending) Then
                CSMaoObra.Order = SortOrder.Descending
            Else
                CSMaoObra.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSMaoObra.SortColumn = e.Column
            CSMaoObra.Order = SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        LVMaoObra.ListViewItemSorter = CSMaoObra
        LVMaoObra.Sort()

    End Sub

    Private Sub LVMaoObra_DoubleClick(sender As Object, e As EventArgs) Handles LVMaoObra.DoubleClick
        If LVMaoObra.SelectedItems.Count = 0 Then Exit Sub
        AbrirRegMaoObra()
    End Sub

    Private Sub LVOutros_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutros.ColumnClick

        CSOutros.Data = False
        ' Only column 3, the one CalcularCustoOutros sums, sorts as a number.
        CSOutros.Numeric = (e.Column = 3)
        If e.Column = CSOutros.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSOutros.Order = SortOrder.Ascending) Then
                CSOutros.Order = SortOrder.Descending
            Else
                CSOutros.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSOutros.SortColumn = e.Column
            CSOutros.Order = SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()

    End Sub

    Private Sub LVOutros_DoubleClick(sender As Object, e As EventArgs) Handles LVOutros.DoubleClick
        If LVOutros.SelectedItems.Count = 0 Then Exit Sub
        AbrirRegOutro()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' With And, a focused list and a nonzero selection count give a nonzero value, which
        ' counts as True. In that case OK opens the selected line and saves nothing. The checks
        ' run in tab order and stop at the first match.
        If LVMaoObra.Focused And LVMaoObra.SelectedItems.Count Then
            AbrirRegMaoObra()
            Exit Sub
        End If

        If LVArtigos.Focused And LVArtigos.SelectedItems.Count Then
            AbrirRegArtigo()
            Exit Sub
        End If

        If LVOutros.Focused And LVOutros.SelectedItems.Count Then
            AbrirRegOutro()
            Exit Sub
        End If

        If LVDocumentos.Focused And LVDocumentos.SelectedItems.Count Then
            AbrirRegDocumento()
            Exit Sub
        End If

        ' Moving focus to OK lets the control that had focus run its LostFocus handler, such as
        ' TDM_LostFocus, which reformats its value before the save.
        OK.Focus()

        ' These blocks compare the exact Tag, so at most one of the five runs. For an opened
        ' record, an enabled Aplicar means a change is waiting to be saved. Otherwise the form
        ' closes at once without saving.
        If Me.Tag = "AbrirPrepFMP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            If Aplicar.Enabled = True Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                ' If the save returns False, DialogResult is not set and the form stays open. The
                ' last lines of this method restore the cursor and re-enable OK.
                If GravarPrepFMP() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = DialogResult.OK
            End If
        End If

        ' Same flow as the opened FMP record, but it checks MAN001 and saves through GravarPrepOT.
        If Me.Tag = "AbrirPrepOT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If Aplicar.Enabled = True Then
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarPrepOT() Then
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = DialogResult.OK
            End If
        End If

        ' A new record is always saved, whatever the state of Aplicar.
        If Me.Tag = "IncluirPrepFMP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If GravarPrepFMP() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = DialogResult.OK
            End If
        End If

        ' Same as the new FMP record, but with MAN001 and GravarPrepOT.
        If Me.Tag = "IncluirPrepOT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If GravarPrepOT() Then
                Me.Cursor = Cursors.Default
                OK.Enabled = True
                Me.DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirPrepOTProxima" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ' This path sets no wait cursor.
            OK.Enabled = False
            If GravarPrepOTProxima() Then
                OK.Enabled = True
                Me.DialogResult = DialogResult.OK
            End If
        End If

        ' Runs on every path that did not exit early, including a failed save or a failed access
        ' check, so the cursor and the OK button are restored.
        Me.Cursor = Cursors.Default
        OK.Enabled = True

    End Sub

    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged

        ' Each tab gives focus to its list, so arrow keys and OK act on it at once. Incluir is
        ' disabled only when the Tag is AbrirPrepOT and RegBloqueado is set.
        If TB1.SelectedIndex = 1 Then
            ' Mão de obra:
            LVMaoObra.Focus()
            LVMaoObra.Select()
            Incluir.Enabled = Not (Me.Tag = "AbrirPrepOT" And RegBloqueado)
            Sep1.Visible = False
            Ver.Visible = False

        ElseIf TB1.SelectedIndex = 2 Then
            'Artigos:
            LVArtigos.Focus()
            LVArtigos.Select()
            Incluir.Enabled = Not (Me.Tag = "AbrirPrepOT" And RegBloqueado)
            Sep1.Visible = False
            Ver.Visible = False

        ElseIf TB1.SelectedIndex = 3 Then
            'Outros:
            LVOutros.Focus()
            LVOutros.Select()
            Incluir.Enabled = Not (Me.Tag = "AbrirPrepOT" And RegBloqueado)
            Sep1.Visible = False
            Ver.Visible = False

        ElseIf TB1.SelectedIndex = 4 Then
            ' Docs:
            LVDocumentos.Focus()
            LVDocumentos.Select()
            ' On the documents tab, adding also needs IncluirDocumento to be enabled, and Sep1 and
            ' Ver are shown only on this tab.
            Incluir.Enabled = Not (Me.Tag = "AbrirPrepOT" And RegBloqueado) AndAlso IncluirDocumento.Enabled
            Sep1.Visible = True
            Ver.Visible = True
        End If

    End Sub

    Private Sub TDM_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TDM.KeyPress
        ' Each typed character goes through Funções.ValidarNumero, and the character it returns
        ' takes the place of the one typed.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub TDM_LostFocus(sender As Object, e As EventArgs) Handles TDM.LostFocus
        ' An empty box becomes zero and numeric text is reformatted with ToDecimal; non-numeric
        ' text stays as typed.
        If TDM.Text = "" Then
            TDM.Text = CDbl(0).ToDecimal()
        ElseIf IsNumeric(TDM.Text) Then
            TDM.Text = CDbl(TDM.Text).ToDecimal()
        End If
    End Sub

    Private Sub Ver_Click(sender As Object, e As EventArgs) Handles VerDocumento.Click, Ver.Click
        VerRegDocumento()
    End Sub

    Public Sub AbrirRegArtigo()
        Dim LinFMPArtigo As RegFMPArtigo

        If LVArtigos.SelectedItems.Count Then

            ' FMP passes CodIntFicha and never locks the line. OT passes CodOT and this form's own
            ' RegBloqueado. OTProxima sets only the Tag.
            LinFMPArtigo = New RegFMPArtigo With {.CodPrep = CodIntPrep}
            If Me.Tag.ToString.EndsWith("FMP") Then
                LinFMPArtigo.Tag = "AbrirPrepFMPArtigo"
                LinFMPArtigo.CodFicha = CodIntFicha
                LinFMPArtigo.RegBloqueado = False
            ElseIf Me.Tag.ToString.EndsWith("OT") Then
                LinFMPArtigo.Tag = "AbrirPrepOTArtigo"
                LinFMPArtigo.OT.CodOT = CodOT
                LinFMPArtigo.RegBloqueado = RegBloqueado
            ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
                LinFMPArtigo.Tag = "AbrirPrepOTArtigoProxima"
            End If

            LinFMPArtigo.ShowDialog()
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            ' disposed here.
            LinFMPArtigo.Dispose()
            LinFMPArtigo = Nothing

            ' RegAlterado is read after the dialog closes. When it is set, Aplicar is enabled so
            ' OK will save, the article total is recomputed, and the flag is cleared so the next
            ' dialog starts from False.
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoArtigos()
                RegAlterado = False
            End If

        Else
            MsgBox(Funções.LoadString("F0676"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' Focus returns to the list whether or not a line was opened, so Enter and OK keep acting
        ' on it.
        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    Public Sub AbrirRegDocumento()
        ' A nonzero selection count counts as True.
        If LVDocumentos.SelectedItems.Count Then
            Dim LinURLDoc As New RegURLDoc

            If Me.Tag.ToString.EndsWith("FMP") Then
                With LinURLDoc
                    .Tag = "AbrirPrepFMP"
                    .CodFMP = CodIntFicha
                    .CodPlan = CodIntPrep
                    ' The first selected item's Tag is turned into CodRegisto with CInt. The same
                    ' conversion is used in the OT and OTProxima branches.
                    .CodRegisto = CInt(LVDocumentos.SelectedItems(0).Tag)
                    .RegBloqueado = False
                End With
            ElseIf Me.Tag.ToString.EndsWith("OT") Then
                With LinURLDoc
                    .Tag = "AbrirPrepOT"
                    .CodOT = CodOT
                    .CodPlan = CodIntPrep
                    .CodRegisto = CInt(LVDocumentos.SelectedItems(0).Tag)
                    .RegBloqueado = RegBloqueado
                End With
            ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
                With LinURLDoc
                    .Tag = "AbrirPrepOTProxima"
                    .CodRegisto = CInt(LVDocumentos.SelectedItems(0).Tag)
                End With
            End If

            LinURLDoc.ShowDialog()
            LinURLDoc.Dispose()

            ' Documents have no cost total, so only Aplicar is enabled and the flag is cleared.
            If RegAlterado Then
                Aplicar.Enabled = True
                RegAlterado = False
            End If
        Else
            ' Shown only when nothing is selected.
            MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        LVDocumentos.Select()
        LVDocumentos.Focus()

    End Sub

    Public Sub AbrirRegMaoObra()
        Dim LinFMPMaoObra As RegFMPMaoObra

        If LVMaoObra.SelectedItems.Count Then
            ' The same context rules as AbrirRegArtigo: FMP passes CodIntFicha and is unlocked, OT
            ' passes CodOT and RegBloqueado, and OTProxima sets only the Tag.
            LinFMPMaoObra = New RegFMPMaoObra With {.CodPrep = CodIntPrep}
            If Me.Tag.ToString.EndsWith("FMP") Then
                LinFMPMaoObra.Tag = "AbrirPrepFMPMaoObra"
                LinFMPMaoObra.CodFicha = CodIntFicha
                LinFMPMaoObra.RegBloqueado = False
            ElseIf Me.Tag.ToString.EndsWith("OT") Then
                LinFMPMaoObra.Tag = "AbrirPrepOTMaoObra"
                LinFMPMaoObra.OT.CodOT = CodOT
                LinFMPMaoObra.RegBloqueado = RegBloqueado
            ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
                LinFMPMaoObra.Tag = "AbrirPrepOTMaoObraProxima"
            End If

            LinFMPMaoObra.ShowDialog()
            LinFMPMaoObra.Dispose()
            LinFMPMaoObra = Nothing

            ' On a change, the labour total and HH are recomputed, Aplicar is enabled and the flag
            ' is cleared.
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoMaoObra()
                RegAlterado = False
            End If

        Else
            MsgBox(Funções.LoadString("F0679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVMaoObra.Select()
        LVMaoObra.Focus()

    End Sub

    Public Sub AbrirRegOutro()
        Dim LinFMPOutros As RegFMPOutros

        If LVOutros.SelectedItems.Count Then

            ' The same context rules and the same RegAlterado handling as the other line dialogs,
            ' followed by a recompute of the other-costs total.
            LinFMPOutros = New RegFMPOutros With {.CodPrep = CodIntPrep}
            If Me.Tag.ToString.EndsWith("FMP") Then
                LinFMPOutros.Tag = "AbrirPrepFMPOutros"
                LinFMPOutros.CodFicha = CodIntFicha
                LinFMPOutros.RegBloqueado = False
            ElseIf Me.Tag.ToString.EndsWith("OT") Then
                LinFMPOutros.Tag = "AbrirPrepOTOutros"
                LinFMPOutros.OT.CodOT = CodOT
                LinFMPOutros.RegBloqueado = RegBloqueado
            ElseIf Me.Tag.ToString.EndsWith("OTProxima") Then
                LinFMPOutros.Tag = "AbrirPrepOTOutrosProxima"
            End If

            LinFMPOutros.ShowDialog()
            LinFMPOutros.Dispose()
            LinFMPOutros = Nothing

            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoOutros()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F0680"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVOutros.Select()
        LVOutros.Focus()

    End Sub

    ''' <summary>
    ''' Declared with no return type, so it returns an Object holding True or False. It returns
    ''' False when the user declines and True after the deletes. The user gets at most one prompt:
    ''' F0681 when labour, article or other-cost lines exist, otherwise F2579 when only documents
    ''' exist.
    ''' </summary>
    Public Function ApagarPrepFMP()
        Dim Continuar As Boolean = True

        ' The Or of the three counts is nonzero whenever any of the lists has items.
        If LVMaoObra.Items.Count Or LVArtigos.Items.Count Or LVOutros.Items.Count Then

            If MsgBox(Funções.LoadString("F0681"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                      Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' A Yes here covers everything, and Continuar = False skips the document prompt.
                Continuar = False
            Else
                Return False
            End If
        End If

        If Continuar And LVDocumentos.Items.Count Then
            If MsgBox(Funções.LoadString("F2579"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                      Funções.LoadString("F0020")) = MsgBoxResult.No Then
                Return False
            End If
        End If

        ' Rows are matched on UltAptTrf = CodIntPrep and UltAptFic = CodIntFicha. PrevisaoFicha
        ' and LinksFichas rows are deleted only when their lists show items, and the TarefasFicha
        ' row is always deleted last.
        If LVMaoObra.Items.Count Or LVArtigos.Items.Count Or LVOutros.Items.Count Then Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptTrf = " & CodIntPrep & " AND UltAptFic = " & CodIntFicha)
        If LVDocumentos.Items.Count Then Funções.BDDelete("DELETE FROM LinksFichas WHERE UltAptTrf = " & CodIntPrep & " AND UltAptFic = " & CodIntFicha)
        Funções.BDDelete("DELETE FROM TarefasFicha WHERE UltAptTrf = " & CodIntPrep & " AND UltAptFic = " & CodIntFicha)

        ApagarPrepFMP = True

    End Function

    ''' <summary>
    ''' Works the same as ApagarPrepFMP, with the same prompts, but on the OT tables, where CodOT is
    ''' passed through FixString and quoted in each WHERE clause.
    ''' </summary>
    Public Function ApagarPrepOT()
        Dim Continuar As Boolean = True

        If LVMaoObra.Items.Count Or LVArtigos.Items.Count Or LVOutros.Items.Count Then

            If MsgBox(Funções.LoadString("F0681"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                      Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Continuar = False
            Else
                Return False
            End If
        End If

        If Continuar And LVDocumentos.Items.Count Then
            If MsgBox(Funções.LoadString("F2579"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                      Funções.LoadString("F0020")) = MsgBoxResult.No Then
                Return False
            End If
        End If

        ' The PrevisaoPlan and LinksOts rows are deleted before the TarefasOts row, each matched
        ' on UltAptTrf and CodOrdClb.
        If LVMaoObra.Items.Count Or LVArtigos.Items.Count Or LVOutros.Items.Count Then Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE UltAptTrf = " & CodIntPrep & " AND CodOrdClb = '" & Funções.FixString(CodOT) & "'")
        If LVDocumentos.Items.Count Then Funções.BDDelete("DELETE FROM LinksOts WHERE UltAptTrf = " & CodIntPrep & " AND CodOrdClb = '" & Funções.FixString(CodOT) & "'")
        Funções.BDDelete("DELETE FROM TarefasOts WHERE UltAptTrf = " & CodIntPrep & " AND CodOrdClb = '" & Funções.FixString(CodOT) & "'")

        ApagarPrepOT = True

    End Function

    ''' <summary>
    ''' Adds up column 4 and counts any cell that is not numeric as 0. Example: cells "12.5", "" and
    ''' "3" give 15.5 under a culture that uses a dot as the decimal separator.
    ''' </summary>
    Public Sub CalcularCustoArtigos()
        Dim iLinArtigos As ListViewItem
        Dim Total As Double

        For Each iLinArtigos In LVArtigos.Items
            Total = Total + CDbl(If(IsNumeric(iLinArtigos.SubItems(4).Text), iLinArtigos.SubItems(4).Text, 0))
        Next

        CustoArtigos.Text = Total.ToDecimal()

    End Sub

    Public Sub CalcularCustoMaoObra()
        Dim iLinMaoObra As ListViewItem
        Dim Total As Double

        ' HH is reset first so that repeated calls do not add up. Column 1 is summed into HH and
        ' column 2 into the cost total, and empty or non-numeric cells count as 0.
        HH = 0
        For Each iLinMaoObra In LVMaoObra.Items
            HH = HH + CDbl(If(IsNumeric(iLinMaoObra.SubItems(1).Text), iLinMaoObra.SubItems(1).Text, 0))
            Total = Total + CDbl(If(IsNumeric(iLinMaoObra.SubItems(2).Text), iLinMaoObra.SubItems(2).Text, 0))
        Next

        CustoMaoObra.Text = Total.ToDecimal()

    End Sub

    Public Sub CalcularCustoOutros()
        Dim iLinOutros As ListViewItem
        Dim Total As Double

        For Each iLinOutros In LVOutros.Items
            ' Adds up column 3 only, counting any cell that is not numeric as 0.
            Total = Total + CDbl(If(IsNumeric(iLinOutros.SubItems(3).Text), iLinOutros.SubItems(3).Text, 0))
        Next

        CustoOutros.Text = Total.ToDecimal()

    End Sub

End Class
