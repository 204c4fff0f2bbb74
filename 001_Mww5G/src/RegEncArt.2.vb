' Drives the dialog that edits or adds one article line of an order: it localises the captions,
' sets up the cost centre or customer picker from the login, and then follows the mode held in the
' form's Tag ("AbrirEncArtigo" or "IncluirEncArtigo"). Each code text box keeps its confirmed code
' in its own Tag. TextChanged clears that Tag once the text stops starting with it, and LostFocus
' sets it again before calling the matching Carregar routine. The shared Alterar flag is turned
' off while the code fills fields itself, so those changes neither enable Aplicar nor clear any
' Tag. ProcessCmdKey records the last key and which of CodOT and CodObjecto had focus for the rest
' of the class.
Partial Public Class RegEncArt
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Runs before the focused control's key events, so Key and ControlFocus already hold this
    ''' keystroke when those handlers run; if focus is on any other control, ControlFocus keeps its
    ''' previous value.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Key = keyData

        If CodOT.Focused Then
            ControlFocus = CodOT.Name
        ElseIf CodObjecto.Focused Then
            ControlFocus = CodObjecto.Name
        End If

        ' Passing the call on to the base class keeps normal shortcut and dialog-key handling;
        ' returning True here instead would swallow the key.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#End Region

#Region "Events"

    Private Sub RegEncArt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Copies the language and materials settings into form fields first, because the
        ' dot-position setup further down reads MateriaisParam.
        Idioma = Propriedades.Idioma
        MateriaisParam = Propriedades.MateriaisParam

        With Funcoes
            Me.Text = .LoadString("F2714")

            Me.LBFornecedor.Text = .LoadString("F0013")

            Me.Artigo.Text = .LoadString("F0045")
            Me.LBItem.Text = .LoadString("F0102") & ":"
            Me.LBQtdArtigo.Text = .LoadString("F0117") & ":"
            Me.LBUndArtigo.Text = .LoadString("F0166") & ":"
            Me.LBCustoArtigo.Text = .LoadString("F2731") & ":"
            Me.LBCustoSubTotal.Text = .LoadString("F2732") & ":"
            Me.LBDesconto.Text = .LoadString("F2733") & " %:"
            Me.LBTXIVA.Text = .LoadString("F0138") & " %:"
            Me.LBCustoTotal.Text = .LoadString("F0672") & ":"

            Me.GBOrigem.Text = .LoadString("F0978")

            Me.TBImputacao.Text = .LoadString("F0049")
            Me.OPAplDirecta.Text = .LoadString("F1982")
            Me.OPEntArmazem.Text = .LoadString("F1979")
            Me.Armazem.Text = .LoadString("F1943")
            Me.OT.Text = .LoadString("F0050")
            Me.Objecto.Text = If(Produto = "AWW" Or Produto = "AWWE", .LoadString("F0617"), .LoadString("F0051"))

            ' The login entity sets which kind of entity CodCenCusto holds: no Tag or "CenCusto"
            ' means a cost centre, "Cliente" means a customer. A login code presets that entity
            ' and turns off ShowSplit.
            If LoginEntidade.Tag Is Nothing Or LoginEntidade.Tag = "CenCusto" Then
                Me.CenCusto.Tag = "CenCusto"
                Me.CenCusto.Text = .LoadString("F0052")
                If LoginEntidade.CodeText <> "" Then
                    Me.CenCusto.ShowSplit = False
                    ' The code is put in the record before any load call, in the same way
                    ' CodCenCusto_LostFocus does it, so the include branch below can load it
                    ' straight away.
                    RegCentroCusto.CodCenCusto = LoginEntidade.CodeText
                End If
            ElseIf LoginEntidade.Tag = "Cliente" Then
                Me.CenCusto.Tag = "Cliente"
                Me.CenCusto.Text = .LoadString("F0053")
                If LoginEntidade.CodeText <> "" Then
                    Me.CenCusto.ShowSplit = False
                    RegCliente.CodCliente = LoginEntidade.CodeText
                End If
            End If
            Me.Rubrica.Text = .LoadString("F0054")

            Me.TBObservacoes.Text = .LoadString("F0134")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")

            Me.CenCustoMenuItem.Text = .LoadString("F0141")
            Me.ClienteMenuItem.Text = .LoadString("F0053")

            ' Works out the caret positions where CodArtigo_KeyUp inserts dots. Each later segment
            ' starts one place further on to leave room for the dot before it; e.g. lengths 2, 2
            ' and 3 give NClasse = 2, NFamilia = 2+1+2 = 5 and NSubFamilia = 5+1+3 = 9.
            If PontosAutoCodArtigo Then
                NClasse = MateriaisParam.NroCodClasse
                NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
                NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
            End If
        End With

        ' Called in both modes, before the mode-specific setup.
        VerificarFornecedor()

        ' Opening an existing line locks the article choice and leaves Aplicar disabled until the
        ' user changes something.
        If Me.Tag = "AbrirEncArtigo" Then
            AbrirEncArtigo()
            Me.Artigo.Enabled = False
            Me.CodArtigo.Enabled = False
            Me.Aplicar.Enabled = False
        End If

        ' Adding a new line hides record navigation and fills in defaults while Alterar is False,
        ' so these writes do not count as user edits.
        If Me.Tag = "IncluirEncArtigo" Then

            Me.Text = Funcoes.LoadString("F2734")

            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            Alterar = False

            Me.QtdArtigo.Tag = 0
            Me.QtdArtigo.Text = 0
            ' The next item number is one more than the rows already in the order's list,
            ' zero-padded to two digits; e.g. 4 rows give "05".
            Me.Item.Text = (RegEncomenda.LV1.Items.Count + 1).ToString("00")

            Me.Origem.Text = Funcoes.LoadString("F2688")
            Me.CodOrigem.Text = DscEncomenda

            RegRubricaEntrada.CodRubrica = RubEntradas
            Parametros.CarregarRubrica(RegRubricaEntrada, True)

            RegRubricaSaida.CodRubrica = RubArtigos
            Parametros.CarregarRubrica(RegRubricaSaida, True)

            ' A new line defaults to direct application, and VerificarImputacao is called right
            ' after this choice is set.
            OPAplDirecta.Checked = True

            VerificarImputacao()

            If Me.CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            Else
                ' With no recognised entity kind, the picker falls back to cost centre without
                ' loading anything.
                Me.CenCusto.Tag = "CenCusto"
            End If

            ' Turns edit tracking on only after all defaults are in place, then disables Aplicar
            ' so the defaults alone cannot be saved.
            Alterar = True
            Me.Aplicar.Enabled = False
        End If
    End Sub

    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' Saving needs both the licence check and the ENC001 access check to pass. Aplicar stays
        ' enabled if the save reports failure, so the user can retry.
        If Me.Tag = "AbrirEncArtigo" AndAlso Licenciamento.VerificarENCS(Utilizador, True) AndAlso Funcoes.VerificarAcesso(Utilizador, "ENC001", True) Then
            If GravarEncArtigo() Then
                Me.Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "IncluirEncArtigo" AndAlso Licenciamento.VerificarENCS(Utilizador, True) AndAlso Funcoes.VerificarAcesso(Utilizador, "ENC001", True) Then
            ' After a successful insert the form resets for the next line. Alterar is turned off
            ' while it resets so that clearing the article and quantity neither enables Aplicar
            ' nor clears code Tags, and the item number is worked out again from the list's
            ' current row count.
            If IncluirEncArtigo() Then
                Alterar = False
                Me.CodArtigo.Tag = ""
                CarregarArtigo()
                Me.Item.Text = (RegEncomenda.LV1.Items.Count + 1).ToString("00")
                Me.QtdArtigo.Tag = 0
                Me.QtdArtigo.Text = 0
                VerificarFornecedor()
                Me.Observacoes.Text = ""
                Me.Aplicar.Enabled = False
                Alterar = True
            End If
        End If
    End Sub

    Private Sub Armazem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        Me.CodArmazem.Focus()
    End Sub

    Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        Me.CodArtigo.Focus()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes the form when it was shown with ShowDialog and hands Cancel
        ' to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The one button picks either a cost centre or a customer, depending on the kind stored in its
    ''' Tag.
    ''' </summary>
    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click

        If Me.CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf Me.CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If

        Me.CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Both menu items switch the entity kind and then let VerificarEntidade refresh the picker.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        Me.CenCusto.Tag = "CenCusto"
        VerificarEntidade()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        Me.CenCusto.Tag = "Cliente"
        VerificarEntidade()
    End Sub

    ''' <summary>
    ''' Selecting all text on entry lets a new code replace the old one as the user types.
    ''' </summary>
    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.GotFocus, CodArtigo.GotFocus, CodCenCusto.GotFocus, CodRubrica.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarArmazem()
    End Sub

    ''' <summary>
    ''' If the box is empty, the confirmed code is cleared. If the text still starts with the stored
    ''' code, that code is kept; otherwise the whole text becomes the new code. E.g. Tag "A1" with
    ''' text "A12" keeps "A1", while text "B2" sets "B2". Then the warehouse is loaded.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus

        If Me.CodArmazem.Text = "" Then
            Me.CodArmazem.Tag = ""
        Else
            If Me.CodArmazem.Tag <> "" Then
                If Not Me.CodArmazem.Text.StartsWith(Me.CodArmazem.Tag) Then
                    Me.CodArmazem.Tag = Me.CodArmazem.Text
                End If
            Else
                Me.CodArmazem.Tag = Me.CodArmazem.Text
            End If
        End If

        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Shared by all six code boxes. It only acts on user edits (Alterar True) and enables Aplicar
    ''' unless the record is locked. A Tag that the text no longer starts with is cleared, so
    ''' LostFocus will take the whole text as the code.
    ''' </summary>
    Private Sub CodArmazem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArmazem.TextChanged, CodArtigo.TextChanged, CodCenCusto.TextChanged, CodRubrica.TextChanged, CodOT.TextChanged, CodObjecto.TextChanged
        If Alterar Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then
                Me.Aplicar.Enabled = True
            End If

            With CType(sender, TextBox)
                If .Tag IsNot Nothing Then
                    If Not .Text.StartsWith(.Tag) Then
                        .Tag = ""
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub CodArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarArtigo()
    End Sub

    ''' <summary>
    ''' Typing a dot clears the stored article code, so on LostFocus the whole dotted text becomes
    ''' the code.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        If e.KeyChar = "." Then
            CodArtigo.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Adds a separator dot when the caret is at the end of the text and exactly at a segment
    ''' boundary. Backspace and the arrow keys are skipped so that deleting or moving past a
    ''' boundary does not add another dot. E.g. with NClasse = 2, typing "12" gives "12.".
    ''' </summary>
    Private Sub CodArtigo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp

        If PontosAutoCodArtigo Then

            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then

                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' The caret is moved to the new end because setting Text resets the selection.
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the same confirmed-code rule as the warehouse box, then loads the article.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            Me.CodArtigo.Tag = ""
        Else
            If Me.CodArtigo.Tag <> "" Then
                If Not Me.CodArtigo.Text.StartsWith(Me.CodArtigo.Tag) Then
                    Me.CodArtigo.Tag = Me.CodArtigo.Text
                End If
            Else
                Me.CodArtigo.Tag = Me.CodArtigo.Text
            End If
        End If

        CarregarArtigo()
    End Sub

    ''' <summary>
    ''' F4 opens the picker that fits the current entity kind.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dots only clear the stored code in cost centre mode; in customer mode a dot leaves the Tag
    ''' alone.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus

        If Me.CodCenCusto.Text = "" Then
            Me.CodCenCusto.Tag = ""
        Else
            If Me.CodCenCusto.Tag <> "" Then
                If Not Me.CodCenCusto.Text.StartsWith(Me.CodCenCusto.Tag) Then
                    Me.CodCenCusto.Tag = Me.CodCenCusto.Text
                End If
            Else
                Me.CodCenCusto.Tag = Me.CodCenCusto.Text
            End If
        End If

        ' The confirmed code goes into the record of whichever entity kind is active, and that
        ' record is then loaded.
        If Me.CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = Me.CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf Me.CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = Me.CodCenCusto.Tag
            CarregarCliente()
        End If

    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Same confirmed-code rule as the other code boxes, followed by loading the object.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If Me.CodObjecto.Text = "" Then
            Me.CodObjecto.Tag = ""
        Else
            If Me.CodObjecto.Tag <> "" Then
                If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then
                    Me.CodObjecto.Tag = Me.CodObjecto.Text
                End If
            Else
                Me.CodObjecto.Tag = Me.CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarOT()
    End Sub

    ''' <summary>
    ''' Same confirmed-code rule as the other code boxes, followed by loading the selected entry.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            Me.CodOT.Tag = ""
        Else
            If Me.CodOT.Tag <> "" Then
                If Not Me.CodOT.Text.StartsWith(Me.CodOT.Tag) Then
                    Me.CodOT.Tag = Me.CodOT.Text
                End If
            Else
                Me.CodOT.Tag = Me.CodOT.Text
            End If
        End If
        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    ''' <summary>
    ''' A dot clears the stored heading code, as in the article box.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            Me.CodRubrica.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same confirmed-code rule as the other code boxes, followed by loading the heading.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            Me.CodRubrica.Tag = ""
        Else
            If Me.CodRubrica.Tag <> "" Then
                If Not Me.CodRubrica.Text.StartsWith(Me.CodRubrica.Tag) Then
                    Me.CodRubrica.Tag = Me.CodRubrica.Text
                End If
            Else
                Me.CodRubrica.Tag = Me.CodRubrica.Text
            End If
        End If

        CarregarRubrica()
    End Sub

    ''' <summary>
    ''' Selecting all text on entry means a typed number replaces the old amount. TXIVA only takes
    ''' part in the key filter below.
    ''' </summary>
    Private Sub CustoArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoArtigo.GotFocus, CustoSubTotal.GotFocus, CustoTotal.GotFocus, Desconto.GotFocus, QtdArtigo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CustoArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoArtigo.KeyPress, CustoSubTotal.KeyPress, CustoTotal.KeyPress, Desconto.KeyPress, QtdArtigo.KeyPress, TXIVA.KeyPress
        ' Each typed character is replaced by whatever Funcoes.ValidarNumero returns for it.
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The Tag holds the numeric cost and the Text is its display form. An empty box counts as 0,
    ''' and the text is rewritten from the Tag with three decimals, e.g. 1234.5 becomes "1,234.500"
    ''' (separators follow the current culture).
    ''' </summary>
    Private Sub CustoArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoArtigo.LostFocus
        If CustoArtigo.Text = "" Then
            CustoArtigo.Tag = 0
        End If

        CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")

        ' If no subtotal is shown yet, the total is worked out again here, since the typing path
        ' may not have run.
        If Alterar And CustoSubTotal.Text = "" Then
            CalcularCustoTotal()
            If Not RegBloqueado And Not RegBloqueadoLogin Then
                Me.Aplicar.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only typing by the user updates the Tag. The reformatting in LostFocus happens after focus
    ''' has left, so it does not overwrite the stored value. Non-numeric text is stored as 0 before
    ''' the total is worked out again.
    ''' </summary>
    Private Sub CustoArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoArtigo.TextChanged
        If Alterar And CustoArtigo.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then
                Me.Aplicar.Enabled = True
            End If

            CustoArtigo.Tag = If(IsNumeric(CustoArtigo.Text), CustoArtigo.Text, 0)

            CalcularCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' An empty subtotal is treated as 0 before the box is refilled from its Tag.
    ''' </summary>
    Private Sub CustoSubTotal_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoSubTotal.LostFocus
        If CustoSubTotal.Text = "" Then
            CustoSubTotal.Tag = 0
        End If

        CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal()
    End Sub

#End Region

End Class
