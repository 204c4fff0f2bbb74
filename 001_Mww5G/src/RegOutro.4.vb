' Event handlers for a record-editing form that edits one cost record at a time and can step
' through a list of records. Code text boxes keep in their Tag the last accepted code text, reload
' their lookup whenever they lose focus, and open a selection on F4. Custo and CustoTotal keep
' their numeric values in Tag and recompute each other through the TXIVA percentage. Edits enable
' Aplicar only while Alterar is set and neither RegBloqueado nor DocCustoArquivado is set. The
' four Move handlers share Reg, TotalReg and CodReg, and use Me.Tag to choose between
' RegOutros.ListView and RegOT.LV6 as the record list.
Option Explicit On

Imports System.Windows.Forms

Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
#Region "Validações"
    ''' <summary>
    ''' Tag holds the code prefix last accepted for this box, and the lookup is reloaded on every
    ''' focus loss, even when nothing changed.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            ' An existing Tag is kept while the text still extends it. For example, Tag "F01" with
            ' text "F01A" keeps "F01", but text "G2" replaces the Tag with "G2".
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        ' Runs after the Tag update, so the lookup sees the adjusted Tag.
        CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' F4 opens the selection list instead of typing a code by hand.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Uses the same Tag rule as CodFornecedor: empty text clears the Tag, a text that still starts
    ''' with the Tag keeps it, and any other text replaces it.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarOT()
    End Sub

    ''' <summary>
    ''' Uses the same Tag rule as the other code boxes, then reloads through CarregarOT.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else
            If CodOT.Tag <> "" Then
                If Not CodOT.Text.StartsWith(CodOT.Tag) Then
                    CodOT.Tag = CodOT.Text
                End If
            Else
                CodOT.Tag = CodOT.Text
            End If
        End If
        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    ''' <summary>
    ''' Typing "." clears the Tag, so the next focus loss stores the whole text. For example, Tag
    ''' "A" and text "A.1" end with Tag "A.1" rather than keeping "A".
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar() = "." Then CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Uses the same Tag rule as the other code boxes. A "." typed in the box resets the Tag, which
    ''' forces the replacement branch.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                    CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()
    End Sub
    ''' <summary>
    ''' One handler is shared by all listed text boxes: it selects their whole content on entry, so
    ''' typing replaces the old value.
    ''' </summary>
    Private Sub CodRegisto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscRegisto.GotFocus, CodRegisto.GotFocus, Custo.GotFocus, CustoTotal.GotFocus, RefDocumento.GotFocus, DscDocCusto.GotFocus, Observações.GotFocus, Ref01.GotFocus, Ref02.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Copies the document description into the record description only in edit mode and while
    ''' AlterarTexto is set. An empty document description never blanks DscRegisto.
    ''' </summary>
    Private Sub DscDocCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DscDocCusto.LostFocus
        If Alterar = True And AlterarTexto = True Then
            If DscDocCusto.Text <> "" Then DscRegisto.Text = DscDocCusto.Text
        End If
    End Sub

    ''' <summary>
    ''' AlterarTexto stays true only while both descriptions match. Once the user types a different
    ''' record description, later document description edits stop overwriting it.
    ''' </summary>
    Private Sub DscRegisto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DscRegisto.LostFocus
        If DscRegisto.Text = DscDocCusto.Text Then
            AlterarTexto = True
        Else
            AlterarTexto = False
        End If
    End Sub
    ''' <summary>
    ''' Shared change handler for the plain text fields. Custo and CustoTotal have their own
    ''' handlers because they also recompute values.
    ''' </summary>
    Private Sub CodRegisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefDocumento.TextChanged, DscDocCusto.TextChanged, Observações.TextChanged, Ref01.TextChanged, Ref02.TextChanged, CodRegisto.TextChanged, DscRegisto.TextChanged
        If Alterar = True AndAlso (RegBloqueado = False And DocCustoArquivado = False) Then Aplicar.Enabled = True
    End Sub
    Private Sub Custo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Custo.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCusto()
    End Sub

    ''' <summary>
    ''' The character returned by ValidarNumeroNegativo replaces the typed one in both cost boxes.
    ''' </summary>
    Private Sub Custo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Custo.KeyPress, CustoTotal.KeyPress
        e.KeyChar() = Funções.ValidarNumeroNegativo(e.KeyChar())
    End Sub

    ''' <summary>
    ''' On leaving, the text is redrawn from Tag, which TextChanged keeps numeric, so non-numeric
    ''' input displays as 0 formatted by ToDecimal.
    ''' </summary>
    Private Sub Custo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custo.LostFocus
        If Custo.Text = "" Then Custo.Tag = 0
        Custo.Text = CDbl(Custo.Tag).ToDecimal()
    End Sub

    Private Sub CustoTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoTotal.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoTotal()
    End Sub
    ''' <summary>
    ''' Acts only while Custo has focus, so the programmatic write to Custo.Text in
    ''' CustoTotal_TextChanged does not trigger a second recalculation back into CustoTotal.
    ''' </summary>
    Private Sub Custo_TextChanged(sender As Object, e As EventArgs) Handles Custo.TextChanged
        If Alterar And Custo.Focused Then
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            'Acerta Tag
            If IsNumeric(Custo.Text) Then
                Custo.Tag = Custo.Text
            Else
                Custo.Tag = 0
            End If
            'Actualiza CustoTotal
            If IsNumeric(Custo.Tag) And IsNumeric(TXIVA.Text) Then
                ' Adds the TXIVA percentage to the cost. For example, Custo 100 with TXIVA 23
                ' gives CustoTotal.Tag = 100 × 1.23 = 123.
                CustoTotal.Tag = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
            Else
                ' With a non-numeric rate, the total equals the cost.
                CustoTotal.Tag = Custo.Tag
            End If
            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Custo_LostFocus: empty text becomes 0, and the text is reformatted from Tag.
    ''' </summary>
    Private Sub CustoTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus
        If CustoTotal.Text = "" Then CustoTotal.Tag = 0
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()
    End Sub
    ''' <summary>
    ''' Inverse of Custo_TextChanged, guarded by Focused for the same reason, so the two handlers do
    ''' not feed each other in a loop.
    ''' </summary>
    Private Sub CustoTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoTotal.TextChanged
        If Alterar And CustoTotal.Focused Then
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            'Acerta Tag
            If IsNumeric(CustoTotal.Text) Then
                CustoTotal.Tag = CustoTotal.Text
            Else
                CustoTotal.Tag = 0
            End If
            'Actualiza Custo
            If IsNumeric(CustoTotal.Tag) And IsNumeric(TXIVA.Text) Then
                ' Removes the percentage from the total. For example, 123 with TXIVA 23 gives 123
                ' / 1.23 = 100.
                Custo.Tag = CDbl(CustoTotal.Tag) / (1 + CDbl(TXIVA.Text) / 100)
            Else
                Custo.Tag = CustoTotal.Tag
            End If
            Custo.Text = CDbl(Custo.Tag).ToDecimal()
        End If
    End Sub
    ''' <summary>
    ''' Date changes enable Aplicar under the same edit and lock conditions as the text fields.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar AndAlso (RegBloqueado = False And DocCustoArquivado = False) Then Aplicar.Enabled = True
    End Sub
    ''' <summary>
    ''' After selection, focus goes to CodDocCusto when its Tag is empty, otherwise it goes on to
    ''' RefDocumento.
    ''' </summary>
    Private Sub DocCusto_Click(sender As Object, e As EventArgs) Handles DocCusto.Click
        SeleccionarDocumentoCusto()
        If CodDocCusto.Tag = "" Then
            CodDocCusto.Focus()
        Else
            RefDocumento.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The button and the menu item share one handler, and removal runs only if VerificarAcesso
    ''' returns True.
    ''' </summary>
    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumento.Click, ExcluirDocumentoMenuItem.Click
        If VerificarAcesso() Then ExcluirRegistoDocumento()
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    ''' <summary>
    ''' Mirrors the exclude handler: the button and the menu item both add a document only after
    ''' VerificarAcesso passes.
    ''' </summary>
    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumento.Click, IncluirDocumentoMenuItem.Click
        If VerificarAcesso() Then IncluirRegistoDocumento()
    End Sub
#End Region
#Region "Alterar"
    ''' <summary>
    ''' The currency label acts as a button: only a left click opens the currency selection for
    ''' Custo.
    ''' </summary>
    Private Sub LBMoedaCusto_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMoedaCusto.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarMoedaCusto()
    End Sub

    ''' <summary>
    ''' Hand cursor and grey background show that the label can be clicked. MouseLeave restores
    ''' both.
    ''' </summary>
    Private Sub LBMoedaCusto_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaCusto.MouseEnter
        Cursor = Cursors.Hand
        LBMoedaCusto.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaCusto_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaCusto.MouseLeave
        Cursor = Cursors.Default
        LBMoedaCusto.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Draws a border on the two currency labels and EstadoOT. Width and height are taken minus 1
    ''' so the right and bottom edges fall inside the control. sender is Object, so its width and
    ''' height are resolved at run time.
    ''' </summary>
    Private Sub LBMoedaCusto_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBMoedaCusto.Paint, LBMoedaTotal.Paint, EstadoOT.Paint
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    Private Sub LBMoedaTotal_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMoedaTotal.MouseClick
        ' Same as LBMoedaCusto, but it selects the currency for CustoTotal.
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarMoedaCustoTotal()
    End Sub

    Private Sub LBMoedaTotal_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseEnter
        Cursor = Cursors.Hand
        LBMoedaTotal.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaTotal_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseLeave
        Cursor = Cursors.Default
        LBMoedaTotal.BackColor = Color.Transparent
    End Sub
#End Region
#Region "Leitura"
    ''' <summary>
    ''' Clicking the sorted column flips its direction. Clicking another column makes it the sort
    ''' column in ascending order.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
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

    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.DoubleClick
        ' Count is used as a Boolean, so any non-zero selection count opens the document.
        If LVDocumentos.SelectedItems.Count Then AbrirRegistoDocumento()
    End Sub

    ''' <summary>
    ''' Each of the four Move handlers follows the same steps: resolve unsaved changes, check that
    ''' the user may see the target item, then select it in the list, load it and refresh the
    ''' counter and the OK button. Gravado starts True and any step can set it False to stop the
    ''' move.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Gravado As Boolean = True
        If Reg <> 0 Then
            'Verifica se o registo original foi alterado
            If Aplicar.Enabled Then

                ' A Yes/No/Cancel prompt appears only when Aplicar is enabled, which means there
                ' are unsaved edits. Cancel stops the move, No discards the edits by disabling
                ' Aplicar, and Yes tries to save.
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then Gravado = False
                If Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Gravado = True
                End If
                If Resposta = MsgBoxResult.Yes Then
                    ' Gravado becomes True again only if the access check and GravarRegisto both
                    ' succeed. If Me.Tag is neither mode, or the save fails, the move does not
                    ' happen.
                    Gravado = False
                    ' Each mode checks a different permission code before saving.
                    If Me.Tag = "AbrirRegisto" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                    If Me.Tag = "AbrirRegistoOT" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                End If
            End If
            If Gravado Then
                'Verifica se é permitido passar para o primeiro registo
                If Me.Tag = "AbrirRegisto" Then
                    ' The target item's Tag is checked against the current user before any
                    ' selection changes, so a refusal leaves the form on the current record.
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOutros.ListView.Items.Item(0).Tag, True) Then Gravado = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV6.Items.Item(0).Tag, True) Then Gravado = False
                End If
            End If
            If Gravado Then
                ' Reg is zero-based, so the counter shows Reg + 1. For example, Reg 0 with
                ' TotalReg 5 shows "1 / 5".
                Reg = 0 'Primeiro Registo
                If Me.Tag = "AbrirRegisto" Then
                    With RegOutros.ListView.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        ' CodReg takes the selected item's Tag before the load call.
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV6.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                ' The flags are read after the load, so OK follows whatever values they hold for
                ' the record just shown.
                If RegBloqueado Or DocCustoArquivado Then
                    OK.Enabled = False
                Else
                    OK.Enabled = True
                End If
            End If
        Else
            'Primeiro Registo
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The target is the last index, TotalReg - 1. For example, with TotalReg 5 the target is index
    ''' 4 and the counter shows "5 / 5".
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Gravado As Boolean = True
        If Reg <> TotalReg - 1 Then
            'Verificar se o registo original foi alterado
            If Aplicar.Enabled Then

                ' Same save prompt and outcomes as MoveFirst_Click.
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then Gravado = False
                If Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Gravado = True
                End If
                If Resposta = MsgBoxResult.Yes Then
                    Gravado = False
                    If Me.Tag = "AbrirRegisto" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                    If Me.Tag = "AbrirRegistoOT" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                End If
            End If
            If Gravado Then
                'Verifica se é permitido passar para o ultimo registo
                If Me.Tag = "AbrirRegisto" Then
                    ' The access check uses the last item in the list, not the current one.
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOutros.ListView.Items.Item(TotalReg - 1).Tag, True) Then Gravado = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV6.Items.Item(TotalReg - 1).Tag, True) Then Gravado = False
                End If
            End If
            If Gravado Then
                ' Reg jumps straight to the last index after the checks have passed.
                Reg = TotalReg - 1 'Último Registo
                If Me.Tag = "AbrirRegisto" Then
                    With RegOutros.ListView.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV6.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                If RegBloqueado Or DocCustoArquivado Then
                    OK.Enabled = False
                Else
                    OK.Enabled = True
                End If
            End If
        Else
            'Último Registo
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one step forward. The guard Reg &lt;&gt; TotalReg - 1 ensures that Reg + 1 is still a
    ''' valid index.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Gravado As Boolean = True
        If Reg <> TotalReg - 1 Then
            'Verificar se o registo original foi alterado
            If Aplicar.Enabled Then

                ' Same save prompt and outcomes as MoveFirst_Click.
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then Gravado = False
                If Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Gravado = True
                End If
                If Resposta = MsgBoxResult.Yes Then
                    Gravado = False
                    If Me.Tag = "AbrirRegisto" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                    If Me.Tag = "AbrirRegistoOT" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                End If
            End If
            If Gravado Then
                'Verifica se é permitido passar para o próximo registo
                If Me.Tag = "AbrirRegisto" Then
                    ' Checks the next item. For example, from Reg 2 it checks index 3, and after
                    ' the move the counter shows "4 / 5" when TotalReg is 5.
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOutros.ListView.Items.Item(Reg + 1).Tag, True) Then Gravado = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV6.Items.Item(Reg + 1).Tag, True) Then Gravado = False
                End If
            End If
            If Gravado Then
                ' Reg changes only after both the save step and the access check have passed.
                Reg = Reg + 1 'Próximo Registo
                If Me.Tag = "AbrirRegisto" Then
                    With RegOutros.ListView.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV6.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                If RegBloqueado Or DocCustoArquivado Then
                    OK.Enabled = False
                Else
                    OK.Enabled = True
                End If
            End If
        Else
            'Último Registo
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one step back. The guard Reg &lt;&gt; 0 ensures that Reg - 1 never goes below zero.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Gravado As Boolean = True
        If Reg <> 0 Then
            'Verificar se o registo original foi alterado
            If Aplicar.Enabled Then

                ' Same save prompt and outcomes as MoveFirst_Click.
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then Gravado = False
                If Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Gravado = True
                End If
                If Resposta = MsgBoxResult.Yes Then
                    Gravado = False
                    If Me.Tag = "AbrirRegisto" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR010", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                    If Me.Tag = "AbrirRegistoOT" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Gravado = True
                            End If
                        End If
                    End If
                End If
            End If
            If Gravado Then
                'Verifica se é permitido passar para o registo anterior
                If Me.Tag = "AbrirRegisto" Then
                    ' Checks the previous item. For example, from Reg 3 it checks index 2, and
                    ' after the move the counter shows "3 / TotalReg".
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOutros.ListView.Items.Item(Reg - 1).Tag, True) Then Gravado = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV6.Items.Item(Reg - 1).Tag, True) Then Gravado = False
                End If
            End If
            If Gravado Then
                ' Reg is decremented only after both checks have passed.
                Reg = Reg - 1 'Registo Anterior
                If Me.Tag = "AbrirRegisto" Then
                    With RegOutros.ListView.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV6.Items.Item(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                If RegBloqueado Or DocCustoArquivado Then
                    OK.Enabled = False
                Else
                    OK.Enabled = True
                End If
            End If
        Else
            'Primeiro Registo
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' After selection, focus returns to CodObjecto, so its LostFocus handler runs when the user
    ''' leaves it.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

#End Region

End Class
