' Edits a single "other" cost line of an order inside a Windows Forms dialog, stepping through the
' rows of RegEncomenda.LV4. Reg (zero-based) and TotalReg track the position, and Aplicar.Enabled
' serves as the unsaved-changes flag. Each navigation button asks whether to save pending edits,
' checks the user's access to the target row, and then loads it through LerRegCadap. OK either
' saves or inserts, depending on the form's Tag. CarregarEncOutro fills the fields from successive
' queries that all reuse the shared DS dataset, clearing it after each one.
#Region "Imports"

Imports System.Data.OleDb

#End Region

Partial Public Class RegEncOutroRec
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Form Control"

    Private Sub LBMoeda_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBMoeda.Paint, LBMoedaTotal.Paint

        ' sender is a late-bound Object, so width and height are resolved at run time. One is
        ' subtracted because DrawRectangle covers width+1 by height+1 pixels, which keeps the
        ' right and bottom edges inside the label.
        Dim rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)

    End Sub
    Private Sub LBMoedaTotal_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaTotal.MouseClick

        ' Only a left click opens the currency selection; other buttons are ignored.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            SeleccionarMoedaCustoTotal()
        End If

    End Sub
    Private Sub LBMoedaTotal_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseEnter

        ' Hover feedback. MouseLeave restores both the cursor and the transparent background.
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        LBMoedaTotal.BackColor = System.Drawing.Color.Gainsboro

    End Sub
    Private Sub LBMoedaTotal_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseLeave

        Me.Cursor = System.Windows.Forms.Cursors.Default
        LBMoedaTotal.BackColor = System.Drawing.Color.Transparent

    End Sub
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim ValidacaoOK As Boolean = True

        ' Reg is a zero-based index, so 0 means the first record is already shown and the click
        ' only beeps.
        If Reg <> 0 Then

            If Aplicar.Enabled = True Then

                ' The style flags OkCancel (1) Or AbortRetryIgnore (2) combine to 3, the value of
                ' YesNoCancel. That is why the answers tested below are Yes, No and Cancel.
                Dim MsgActualizacao As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                'Not update
                If MsgActualizacao = MsgBoxResult.Cancel Then

                    ' Cancel keeps the current record and its pending edits, and stops navigation.
                    ValidacaoOK = False

                ElseIf MsgActualizacao = MsgBoxResult.No Then
                    ' No discards the pending edits by clearing the dirty flag, and ValidacaoOK
                    ' stays True so the move goes ahead.
                    Aplicar.Enabled = False
                ElseIf MsgActualizacao = MsgBoxResult.Yes Then

                    ' Yes only allows the move when the license check, the ENC001 access check and
                    ' GravarRegCadap all succeed. If any of them fails, the user stays on the
                    ' current record.
                    ValidacaoOK = False

                    'Checklicense
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarRegCadap() = True Then
                                Aplicar.Enabled = False
                                ValidacaoOK = True
                            End If
                        End If
                    End If

                End If

            End If

            'check if user can open item
            If ValidacaoOK = True Then
                ' Access is checked against the target row's Tag before Reg changes, so a refusal
                ' leaves the position untouched.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegEncomenda.LV4.Items.Item(0).Tag, True) = False Then
                    ValidacaoOK = False
                End If
            End If


            If ValidacaoOK = True Then

                'Save last pos
                Reg = 0

                ' The list selection is moved as well, so the list view and the form stay on the
                ' same row.
                With RegEncomenda.LV4.Items.Item(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    ' The Tag is assigned to CodIntCadap before LerRegCadap is called, so that key
                    ' is in effect during the load.
                    CodIntCadap = .Tag
                    LerRegCadap()
                End With

                'Update Record Number indicator
                Registo.Text = Reg + 1 & " / " & TotalReg

                ' These flags are tested after LerRegCadap, so any value the load sets applies to
                ' the newly shown record. A locked or archived record cannot be confirmed with OK.
                If RegBloqueado = True Or DocCustoArquivado = True Then

                    OK.Enabled = False

                Else

                    OK.Enabled = True

                End If

            End If

        Else

            Beep()

        End If

    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim ValidacaoOK As Boolean = True

        ' The last index is TotalReg - 1; with 5 rows that is 4, and being on it makes the click
        ' just beep.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then

                Dim MsgActualizacao As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                'Not update
                If MsgActualizacao = MsgBoxResult.Cancel Then

                    ValidacaoOK = False

                ElseIf MsgActualizacao = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                ElseIf MsgActualizacao = MsgBoxResult.Yes Then

                    ValidacaoOK = False

                    'Checklicense
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            ' Same save path as MoveFirst: the move is allowed only if the license
                            ' check, the access check and the save all pass.
                            If GravarRegCadap() = True Then
                                Aplicar.Enabled = False
                                ValidacaoOK = True
                            End If
                        End If
                    End If

                End If

            End If

            'check if user can open item
            If ValidacaoOK = True Then
                ' The access check targets the last row, index TotalReg - 1.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegEncomenda.LV4.Items.Item(TotalReg - 1).Tag, True) = False Then
                    ValidacaoOK = False
                End If
            End If

            If ValidacaoOK = True Then

                'Save last pos
                Reg = TotalReg - 1

                With RegEncomenda.LV4.Items.Item(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    CodIntCadap = .Tag
                    LerRegCadap()
                End With

                'Update Record Number indicator
                Registo.Text = Reg + 1 & " / " & TotalReg

                If RegBloqueado = True Or DocCustoArquivado = True Then

                    OK.Enabled = False

                Else

                    OK.Enabled = True

                End If

            End If

        Else

            Beep()

        End If

    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim ValidacaoOK As Boolean = True

        ' Moving forward is blocked on the last index, which also keeps Reg + 1 below the item
        ' count.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then

                Dim MsgActualizacao As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                'Not update
                If MsgActualizacao = MsgBoxResult.Cancel Then

                    ValidacaoOK = False

                ElseIf MsgActualizacao = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                ElseIf MsgActualizacao = MsgBoxResult.Yes Then

                    ValidacaoOK = False

                    'Checklicense
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarRegCadap() = True Then
                                Aplicar.Enabled = False
                                ValidacaoOK = True
                            End If
                        End If
                    End If

                End If

            End If

            'check if user can open item
            If ValidacaoOK = True Then
                ' The next row is checked before Reg is incremented, so a refusal leaves the
                ' position as it was.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegEncomenda.LV4.Items.Item(Reg + 1).Tag, True) = False Then
                    ValidacaoOK = False
                End If
            End If


            If ValidacaoOK = True Then

                ' Reg is incremented only after every check has passed.
                Reg += 1

                With RegEncomenda.LV4.Items.Item(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    CodIntCadap = .Tag
                    LerRegCadap()       '23/11/2006

                End With

                'Update Record Number indicator
                Registo.Text = Reg + 1 & " / " & TotalReg

                If RegBloqueado = True Or DocCustoArquivado = True Then

                    OK.Enabled = False

                Else

                    OK.Enabled = True

                End If

            End If

        Else

            Beep()

        End If

    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim ValidacaoOK As Boolean = True

        ' Moving back is blocked at index 0, which keeps Reg - 1 from going negative.
        If Reg <> 0 Then

            If Aplicar.Enabled = True Then

                Dim MsgActualizacao As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                'Not update
                If MsgActualizacao = MsgBoxResult.Cancel Then

                    ValidacaoOK = False

                ElseIf MsgActualizacao = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                ElseIf MsgActualizacao = MsgBoxResult.Yes Then

                    ValidacaoOK = False

                    'Checklicense
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarRegCadap() = True Then
                                Aplicar.Enabled = False
                                ValidacaoOK = True
                            End If
                        End If
                    End If

                End If

            End If

            If ValidacaoOK = True Then
                ' The previous row's access is verified before Reg is decremented.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegEncomenda.LV4.Items.Item(Reg - 1).Tag, True) = False Then
                    ValidacaoOK = False
                End If
            End If

            If ValidacaoOK = True Then

                ' Same sequence as MoveNext: select the row, load it, update the indicator, then
                ' recompute whether OK is enabled.
                Reg -= 1

                With RegEncomenda.LV4.Items.Item(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    CodIntCadap = .Tag
                    LerRegCadap()       '23/11/2006

                End With

                'Update Record Number indicator
                Registo.Text = Reg + 1 & " / " & TotalReg

                If RegBloqueado = True Or DocCustoArquivado = True Then

                    OK.Enabled = False

                Else

                    OK.Enabled = True

                End If

            End If

        Else

            Beep()

        End If

    End Sub
    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click

        ' After the picker closes, focus returns to the code box it fills.
        SeleccionarObjecto()
        CodObjecto.Focus()

    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        Dim GravouOK As Boolean

        ' OK is disabled and a wait cursor is shown while saving, so repeated clicks cannot start
        ' a second save.
        OK.Focus()
        OK.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' The form's Tag sets the mode: "AbrirRecOutro" edits an existing line and
        ' "IncluirRecOutro" adds a new one.
        If Me.Tag = "AbrirRecOutro" Then

            'Checklicense
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then

                    ' Without pending edits there is nothing to save, so the dialog closes with OK
                    ' directly.
                    If Aplicar.Enabled = True Then

                        GravouOK = GravarRegCadap()
                        If GravouOK = True Then
                            ' DS is emptied before closing so the shared dataset holds no rows
                            ' from this form.
                            DS.Clear()

                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            ' Setting DialogResult closes a form shown modally and returns OK to
                            ' the caller.
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                        End If

                    Else
                        DS.Clear()

                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If

                End If
            End If

        End If

        If Me.Tag = "IncluirRecOutro" Then
            'check license
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then

                    'add new registry
                    If IncluirRegCadap() = True Then

                        DS.Clear()

                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If

                End If
            End If
        End If

        ' Reached on every path, including failed license, access or save checks where the dialog
        ' stays open, so the button and cursor are always restored.
        OK.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub OT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OT.Click

        SeleccionarOT()
        CodOT.Focus()

    End Sub
    Private Sub RefDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefDocumento.LostFocus

        ' Runs only in edit mode. Focus then moves to the cost-document description if
        ' VerificarDocumentoCusto left it enabled, otherwise to the line description.
        If Alterar = True Then

            VerificarDocumentoCusto()

            If DscDocCusto.Enabled = True Then

                DscDocCusto.Focus()

            Else

                DscRegisto.Focus()

            End If

        End If

    End Sub
    Private Sub Rubrica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rubrica.Click

        SeleccionarRubrica()
        CodRubrica.Focus()

    End Sub
    Private Sub TipoDocumento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoDocumento.Click

        SeleccionarTIpoDocumento()
        CodTipoDocumento.Focus()

    End Sub
    Private Sub TXIVA_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.GotFocus

        ' Selecting all the text on entry lets typing replace the whole rate.
        TXIVA.SelectAll()

    End Sub
    Private Sub TXIVA_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXIVA.KeyPress

        ' Each key is passed through ValidarNumero and replaced by whatever it returns.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)

    End Sub
    Private Sub TXIVA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.LostFocus

        With TXIVA

            ' An empty rate falls back to Propriedades.TaxaIVA, chosen by matching its formatted
            ' text exactly in the list.
            If .Text = "" Then

                .SelectedIndex = .FindStringExact(MyExtensions.ToDecimal(CDbl(Propriedades.TaxaIVA)))

                If IsNumeric(TXIVA.Text) And IsNumeric(Custo.Tag) Then

                    ' Total equals cost plus VAT. For example, a cost of 100 at a rate of 23 gives
                    ' 100 * (1 + 23/100) = 123.
                    CustoTotal.Tag = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
                    CustoTotal.Text = MyExtensions.ToDecimal(CDbl(CustoTotal.Tag))

                End If

            End If

            If IsNumeric(.Text) Then
                ' A numeric entry is rewritten in the shared decimal format.
                .Text = MyExtensions.ToDecimal(CDbl(.Text))
            End If

        End With

    End Sub
    Private Sub TXIVA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.TextChanged

        ' The focus test means changes made in code, such as while loading a record, do not mark
        ' the form as changed.
        If Alterar = True And TXIVA.Focused = True Then

            ' Locked or archived records never turn on Apply, although the total is still
            ' recomputed.
            If RegBloqueado = False And DocCustoArquivado = False Then

                Aplicar.Enabled = True

            End If

            If IsNumeric(TXIVA.Text) And IsNumeric(Custo.Tag) Then
                CustoTotal.Tag = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
            ElseIf IsNumeric(Custo.Tag) Then
                ' A non-numeric rate makes the total equal the bare cost.
                CustoTotal.Tag = Custo.Tag
            End If

            CustoTotal.Text = MyExtensions.ToDecimal(CDbl(CustoTotal.Tag))

        End If

    End Sub

#End Region

#Region "Code"

    ''' <summary>
    ''' Requires LV4 to have a selected item. The position and count come from the list, then the
    ''' selected row's Tag is loaded.
    ''' </summary>
    Sub AbrirRecOutro()

        'list item re-open
        With RegEncomenda.LV4
            'Keep current item number
            Reg = CInt(.SelectedItems.Item(0).Index)

            TotalReg = CInt(.Items.Count)

            'Update Record Number indicator
            Registo.Text = Reg + 1 & " / " & TotalReg

            'Carregar dados do registo
            CodIntCadap = .SelectedItems.Item(0).Tag
            LerRegCadap()
        End With

    End Sub
    Sub ActualizarDocumentoCusto()

        ' If the line still belongs to the cost document stored in the database, that one document
        ' is recalculated. If it was moved, both the old document (CodIntDocCustoBD) and the new
        ' one are recalculated.
        If Me.CodIntDocCusto = CodIntDocCustoBD Then

            'Actualizar o documento de custo
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)

        Else

            Main.ActualizarValorDocumentoCusto(CodIntDocCustoBD)
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)

        End If

    End Sub
    Sub CarregarCentroCusto()

        'CadAdentroCusto Registry
        With Me.RegCentroCusto
            ' Reloads only when the control has no code or its code differs from the cached
            ' record. The entity code from LoginEntidade is used when present, otherwise the
            ' current user.
            If String.IsNullOrEmpty(CodCenCusto.Tag) Or CodCenCusto.Tag <> .CodCenCusto Then
                .CodCenCusto = CodCenCusto.Tag
                If LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(Me.RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(Me.RegCentroCusto, Principal.Utilizador)
                End If

            End If
            ' Inactive cost centres are shown in grey.
            CodCenCusto.ForeColor = If(.Inactivo = True, Color.Gray, SystemColors.WindowText)
            ' The loaded record's code and its upper-case text are written back into the control.
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper

        End With

    End Sub
    Sub CarregarCliente()

        With Me.RegCliente
            ' The client reuses the CodCenCusto control, holding the client code in its Tag. It is
            ' reloaded only when that code is empty or changed.
            If String.IsNullOrEmpty(CodCenCusto.Tag) Or CodCenCusto.Tag <> .CodCliente Then
                .CodCliente = CodCenCusto.Tag
                If LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(Me.RegCliente, LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(Me.RegCliente, Principal.Utilizador)
                End If

            End If
            ' Clients are always shown in the normal text colour.
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With

    End Sub
    Sub CarregarEncOutro()

        Dim StrSql As String = String.Empty

        Dim TotalCusto As Double = 0
        Dim TotalEncomenda As Double = 0

        ' The currency defaults to MoedaGlobal, or to the configured monetary unit if that is
        ' empty, at rate 1. The order's own currency and rate replace these when present.
        If MoedaGlobal <> "" Then
            Me.RegMoeda.CodMoeda = MoedaGlobal
        Else
            Me.RegMoeda.CodMoeda = Propriedades.UnidadeMonetária
        End If

        Me.RegMoeda.Valor = 1

        StrSql = "SELECT ReqEnc.CodMoeda_, Moedas.VlrMoeda_ FROM (ReqEnc LEFT JOIN Moedas ON ReqEnc.CodMoeda_ = Moedas.CodMoeda_) WHERE ReqEnc.UltRqcEnc = " & CodIntEncomenda
        DS = Funções.BDSelect(StrSql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                ' A failure reading the currency row is swallowed, so the defaults remain.
                Try
                    If DS.Tables(0).Rows(0).IsNull("CodMoeda_") = False Then
                        If DS.Tables(0).Rows(0).Item("CodMoeda_") <> "" Then
                            Me.RegMoeda.CodMoeda = DS.Tables(0).Rows(0).Item("CodMoeda_")
                        End If
                    End If

                    If DS.Tables(0).Rows(0).IsNull("VlrMoeda_") = False Then
                        Me.RegMoeda.Valor = DS.Tables(0).Rows(0).Item("VlrMoeda_")
                    End If

                Catch EX As Exception
                End Try
            End If
        End If

        DS.Clear()

        ' Sums the order item values for this supplier only. FixString is applied to the supplier
        ' code before it is placed in the quoted SQL literal.
        StrSql = "SELECT SUM(TotVlrEnc) As TotEnc FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' "
        DS = Funções.BDSelect(StrSql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("TotEnc") = False Then
                        TotalEncomenda = DS.Tables(0).Rows(0).Item("TotEnc")
                    End If

                Catch EX As Exception
                End Try
            End If
        End If

        DS.Clear()

        'Totais
        StrSql = "SELECT SUM(VlrRqcCst) As TotEnc FROM ReqEncCustos WHERE UltRqcEnc = " & CodIntEncomenda
        DS = Funções.BDSelect(StrSql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("TotEnc") = False Then
                        ' TotalCusto is set only when the order has cost rows; otherwise it stays
                        ' 0, which later turns off prorating.
                        TotalCusto = TotalEncomenda + DS.Tables(0).Rows(0).Item("TotEnc")
                    End If

                Catch EX As Exception
                End Try
            End If
        End If

        DS.Clear()

        ' Selects the single item row for this order, supplier and line number; CodEncOutro is
        ' converted to an integer for the query.
        StrSql = "SELECT DscAptReg, TotVlrEnc, CodTaxIva, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodConta_ FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND ItmEncSrv = " & CInt(CodEncOutro)
        DS = Funções.BDSelect(StrSql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)

                        'Carregar o fornecedor da encomenda
                        CodFornecedor.Tag = CodIntFornecedor
                        CarregarFornecedor()

                        'Dados da tabela de encomendas
                        CodRegisto.Text = CodEncOutro
                        DscRegisto.Text = If(.IsNull("DscAptReg") = False, .Item("DscAptReg"), "")
                        CstOutro = If(.IsNull("TotVlrEnc") = False, .Item("TotVlrEnc"), 0)
                        ' Prorates the order's extra costs onto the line. For example, item 200,
                        ' order total 1000 and costs 100 give TotalCusto 1100, so 200 * 1100 /
                        ' 1000 = 220. If either total is 0, the line keeps its raw value.
                        If TotalCusto <> 0 And TotalEncomenda <> 0 Then
                            CstOutro = CstOutro * TotalCusto / TotalEncomenda
                        End If
                        Custo.Tag = CstOutro
                        Custo.Text = MyExtensions.ToDecimal(CstOutro)

                        If .IsNull("CodTaxIva") = False Then
                            ' A stored VAT rate found in the list is selected; otherwise it is
                            ' typed in as free text, so unlisted rates are still kept.
                            If TXIVA.FindStringExact(MyExtensions.ToDecimal(CDbl(.Item("CodTaxIva")))) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(MyExtensions.ToDecimal(CDbl(.Item("CodTaxIva"))))
                            Else
                                TXIVA.Text = MyExtensions.ToDecimal(CDbl(.Item("CodTaxIva")))
                            End If
                        End If

                        ' Same cost-plus-VAT rule as in the TXIVA handlers, applied to the
                        ' prorated cost.
                        If IsNumeric(TXIVA.Text) Then
                            CustoTotal.Tag = CstOutro * (1 + CDbl(TXIVA.Text) / 100)
                        Else
                            CustoTotal.Tag = CstOutro
                        End If

                        CustoTotal.Text = MyExtensions.ToDecimal(CDbl(CustoTotal.Tag))

                        CodOT.Tag = If(.IsNull("CodOrdClb") = False, .Item("CodOrdClb"), "")
                        CarregarOT()

                        CodObjecto.Tag = If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                        CarregarObjecto()

                        CodSistema = If(.IsNull("CodSistem") = False, .Item("CodSistem"), "")

                        'Entity Flag
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                            VerificarEntidade()

                            'CentroCusto
                            CodCenCusto.Tag = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            CarregarCentroCusto()

                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then

                            CenCusto.Tag = "Cliente"
                            VerificarEntidade()

                            'Cliente Nota Encomenda
                            CodCenCusto.Tag = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                            CarregarCliente()
                        Else
                            CenCusto.Tag = "CenCusto"
                            VerificarEntidade()

                            'CentroCusto
                            CodCenCusto.Tag = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        End If


                        CodRubrica.Tag = If(.IsNull("CodConta_") = False, .Item("CodConta_"), "")
                        CarregarRubrica()

                    End With
                Catch ex As Exception

                    ' Any error while filling the fields is shown in the error dialog with the
                    ' exception message, and loading continues afterwards.
                    Dim FormErro As New ObsaRen.Erro
                    With FormErro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()

                    End With
                End Try
            End If
        End If

        DS.Clear()

        CarregarRefDocCadap()

        ' The supplier is fixed by the order and cannot be changed here.
        Fornecedor.Enabled = False
        CodFornecedor.Enabled = False

        ' The cost fields are editable only when EncomendaAlterarCusto allows it. Both currency
        ' labels show the resolved currency code.
        Custo.Enabled = EncomendaAlterarCusto
        LBMoeda.Text = Me.RegMoeda.CodMoeda

        CustoTotal.Enabled = EncomendaAlterarCusto
        LBMoedaTotal.Text = Me.RegMoeda.CodMoeda

    End Sub
    Sub CarregarFornecedor()

        With Me.RegFornecedor
            ' The supplier is reloaded only when the cached code is empty or differs from the
            ' control's Tag. The control then shows the record's code and its upper-case text.
            If String.IsNullOrEmpty(.CodFornecedor) Or .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(Me.RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With

    End Sub

#End Region

End Class
