' A Windows Forms dialog for viewing, editing or adding one article line of a request, working in
' the mode named by the form's Tag: "AbrirArtigo", "AbrirArtigoPedNovo" or "IncluirArtigoPedNovo".
' Load sets localized captions, picks cost-centre or client entry from the user's entity type, and
' prepares the mode. Each code text box keeps its confirmed code in its Tag. TextChanged clears a
' Tag the text no longer starts with. LostFocus settles the Tag and calls the matching Carregar
' routine. Edits enable Aplicar only while Alterar is set, the record is not blocked and
' CodIntPedidoMat is -1, and saving or navigating goes through the same access check.
Imports ObsaRen

Partial Public Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Records the last key and which of CodOT or CodObjecto had focus into Key and ControlFocus,
    ''' then defers to the base class, so normal key handling is unchanged.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Key = keyData
        If CodOT.Focused Then
            ControlFocus = CodOT.Name
        ElseIf CodObjecto.Focused Then
            ControlFocus = CodObjecto.Name
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub RegPedidoCmpArtigo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' MateriaisParam must be set here, before the dot positions below are computed from it.
        Me.MateriaisParam = Me.Propriedades.MateriaisParam

        With Funções
            Me.Text = .LoadString("F3292")
            Fornecedor.Text = .LoadString("F0013")
            Artigo.Text = .LoadString("F0045")
            CBArtigo.Text = .LoadString("F0202")
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"
            LBItem.Text = .LoadString("F0102") & ":"
            LBQtdArtigo.Text = .LoadString("F0117") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"
            LBCustoArtigo.Text = .LoadString("F2731") & ":"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            LBUrgencia.Text = .LoadString("F0928") & ":"
            TBImputacao.Text = .LoadString("F0049")
            OPAplDirecta.Text = .LoadString("F1982")
            OPEntArmazem.Text = .LoadString("F1979")
            Armazem.Text = .LoadString("F1943")
            OT.Text = .LoadString("F0050")
            ' The Objecto caption depends on the product: "AWW" or "AWWE" gets F0617, any other
            ' product gets F0051.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            ' Internal users ("I") enter a cost centre and external users ("E") a client; a preset
            ' code on the user hides the split menu and presets the lookup. "A" users get cost
            ' centre with the split shown, so they can switch modes through the two menu items.
            ' Other values leave the tag and caption as they were.
            If Principal.Utilizador.TipoEntidade = "I" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If Principal.Utilizador.CodCentroCusto <> "" Then
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = Principal.Utilizador.CodCentroCusto
                End If
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If Principal.Utilizador.CodCliente <> "" Then
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = Principal.Utilizador.CodCliente
                End If
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                CenCusto.ShowSplit = True
            End If
            Rubrica.Text = .LoadString("F0054")
            TBObservacoes.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
        End With

        With CBUrgencia
            .Items.Add(Funções.LoadString("F1651"))
            .Items.Add(Funções.LoadString("F1652"))
            .Items.Add(Funções.LoadString("F1653"))
            .Items.Add(Funções.LoadString("F1667"))
            ' Index 2 preselects the third of the four urgency entries.
            .SelectedIndex = 2
        End With

        ' Caret positions where CodArtigo_KeyUp inserts a dot; each later segment adds 1 for the
        ' dot before it. With class 2, family 3 and subfamily 2 digits, dots go at positions 2, 6
        ' and 9, so "12" becomes "12.", "12.345" becomes "12.345." and "12.345.67" becomes
        ' "12.345.67.".
        If Me.Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Both open modes load an existing line and start with Aplicar disabled, because the load
        ' itself sets text and could enable it.
        If Me.Tag = "AbrirArtigo" Then
            Me.Text = Funções.LoadString("F3292")
            AbrirArtigo()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirArtigoPedNovo" Then
            Me.Text = Funções.LoadString("F3292")
            AbrirArtigoPedNovo()
            Aplicar.Enabled = False
        End If

        ' Add mode hides record navigation, forces a new article through VerificarNovoArtigo, and
        ' numbers the line one past the list's current count as two digits. For example, 3
        ' existing lines give "04". The warehouse and heading defaults are placed in the Tags and
        ' then loaded. Aplicar is disabled last, after all that loading.
        If Me.Tag = "IncluirArtigoPedNovo" Then
            Me.Text = Funções.LoadString("F3293")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CBArtigo.Checked = False
            VerificarNovoArtigo()
            CBArtigo.Enabled = False
            Item.Text = (RegPedidoCmpNovo.LVArt.Items.Count + 1).ToString("00")
            QtdArtigo.Text = 0
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoTotal.Text = CDbl(0).ToDecimal
            OPEntArmazem.Checked = True
            CodArmazem.Tag = Me.Propriedades.Armazem
            CarregarArmazem()
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            CodRubrica.Tag = Me.Propriedades.RubEntradas
            CarregarRubrica()
            DesactivarControlos()
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Saving needs access to module "PCMP01". The open modes save through GravarArtigo, and add
    ''' mode appends through IncluirArtigo. Aplicar is disabled only when the save succeeds, so a
    ''' failed save leaves changes pending.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirArtigo" Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                If GravarArtigo() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "AbrirArtigoPedNovo" Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                If GravarArtigo() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirArtigoPedNovo" Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                If IncluirArtigo() Then
                    ' Alterar is cleared while the fields are reset so their TextChanged events do
                    ' not re-enable Aplicar. It is set back afterwards so the next line can be
                    ' typed.
                    Alterar = False
                    ' An empty Tag makes CarregarArtigo reload with no article code.
                    CodArtigo.Tag = ""
                    CarregarArtigo()
                    ' The next line number is recomputed from the list's count at this point.
                    Item.Text = (RegPedidoCmpNovo.LVArt.Items.Count + 1).ToString("00")
                    QtdArtigo.Text = 0
                    CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
                    CustoTotal.Text = CDbl(0).ToDecimal
                    Observacoes.Text = ""
                    Aplicar.Enabled = False
                    Alterar = True
                    CodArtigo.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub Armazem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes the modal form, and the caller receives OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CBUrgencia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBUrgencia.SelectedIndexChanged
        ' Same edit gate as the shared TextChanged handler: the urgency counts as a change only
        ' when editing is allowed.
        If Alterar And Not RegBloqueado And CodIntPedidoMat = -1 Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click
        ' CenCusto.Tag chooses which lookup the button opens: cost centres or clients.
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub
    ''' <summary>
    ''' Both menu items switch the entry mode and leave VerificarOrigem to rework the form for it.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    ''' <summary>
    ''' One handler for every code box, so focusing any of them selects its whole text for
    ''' overtyping.
    ''' </summary>
    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodFornecedor.GotFocus, CodArmazem.GotFocus, CodCenCusto.GotFocus, CodRubrica.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArmazem_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArmazem()
        End If
    End Sub

    Private Sub CodArmazem_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        ' Settles the Tag before loading. Empty text clears it. Text that no longer starts with
        ' the Tag, or an empty Tag, takes the whole text as the new code. Otherwise the Tag is
        ' kept, so with Tag "A01" and text "A01X" the code stays "A01". The other code boxes
        ' follow the same rule.
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            If CodArmazem.Text.StartsWith(CodArmazem.Tag) = False Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Shared by all code boxes. An edit enables Aplicar when allowed and drops a Tag the text no
    ''' longer begins with, so the next LostFocus treats the text as a fresh code.
    ''' </summary>
    Private Sub CodArmazem_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged, CodFornecedor.TextChanged, CodArmazem.TextChanged, CodCenCusto.TextChanged, CodRubrica.TextChanged, CodOT.TextChanged, CodObjecto.TextChanged
        If Alterar And Not RegBloqueado And CodIntPedidoMat = -1 Then
            Aplicar.Enabled = True
            With CType(sender, TextBox)
                If Not String.IsNullOrEmpty(.Tag) Then
                    If .Text.StartsWith(.Tag) = False Then
                        .Tag = ""
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot clears the Tag, so LostFocus takes the whole typed text as the code.
        If e.KeyChar = "." Then
            CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        ' Backspace and the arrow keys are skipped so that deleting a dot or moving the caret does
        ' not add one straight back. A dot is added only when the caret is at the end and the
        ' length equals a boundary from Load.
        If Me.Propriedades.PontosAutoCodArtigo = True Then
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
                If Me.CodArtigo.SelectionStart = NClasse And Me.CodArtigo.Text.Length = Me.CodArtigo.SelectionStart Then
                    Me.CodArtigo.Text = Me.CodArtigo.Text & "."
                    Me.CodArtigo.SelectionStart = Me.CodArtigo.Text.Length
                Else
                    If Me.CodArtigo.SelectionStart = NFamilia And Me.CodArtigo.Text.Length = Me.CodArtigo.SelectionStart Then
                        Me.CodArtigo.Text = Me.CodArtigo.Text & "."
                        Me.CodArtigo.SelectionStart = Me.CodArtigo.Text.Length
                    Else
                        If Me.CodArtigo.SelectionStart = NSubFamilia And Me.CodArtigo.Text.Length = Me.CodArtigo.SelectionStart Then
                            Me.CodArtigo.Text = Me.CodArtigo.Text & "."
                            Me.CodArtigo.SelectionStart = Me.CodArtigo.Text.Length
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub CodArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then
                CodArtigo.Tag = CodArtigo.Text
            End If
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If
        CarregarArtigo()
    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            ' F4 opens the same lookup as the CenCusto button, chosen by the current mode.
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        ' The dot rule applies only to cost-centre codes; client codes keep their Tag when a dot
        ' is typed.
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        ' The settled code is passed to the cost-centre or client holder before loading, so the
        ' loader reads the chosen code.
        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

    Private Sub CodFornecedor_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            If CodFornecedor.Text.StartsWith(CodFornecedor.Tag) = False Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If
        CarregarFornecedor()
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then
                CodObjecto.Tag = CodObjecto.Text
            End If
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarOT()
        End If
    End Sub

    Private Sub CodOT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        ElseIf CodOT.Tag <> "" Then
            If CodOT.Text.StartsWith(CodOT.Tag) = False Then
                CodOT.Tag = CodOT.Text
            End If
        Else
            CodOT.Tag = CodOT.Text
        End If
        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    Private Sub CodRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()
    End Sub

    Private Sub CustoArtigo_LostFocus(sender As Object, e As EventArgs) Handles CustoArtigo.LostFocus
        ' Empty cost becomes 0.000. Numeric text is reformatted to three decimals with group
        ' separators, so "1234.5" becomes "1,234.500" in a culture that uses those separators.
        ' Non-numeric text is left as typed. The total is recalculated in every case.
        If CustoArtigo.Text = "" Then
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
        ElseIf IsNumeric(CustoArtigo.Text) Then
            CustoArtigo.Text = CDbl(CustoArtigo.Text).ToString("#,##0.000")
        End If
        CalcularCustoTotal()
    End Sub

    Private Sub CustoTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus
        ' A typed total derives the unit cost when the quantity is numeric and not zero. For
        ' example, 100 / 8 gives "12.500". AndAlso keeps a non-numeric quantity out of the
        ' comparison and the division.
        If IsNumeric(CustoTotal.Text) Then
            If IsNumeric(QtdArtigo.Text) AndAlso QtdArtigo.Text <> 0 Then
                CustoArtigo.Text = CDbl(CustoTotal.Text / QtdArtigo.Text).ToString("#,##0.000")
            End If
            CustoTotal.Text = CDbl(CustoTotal.Text).ToDecimal
        End If
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub Item_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Item.Paint
        ' Width and height are reduced by 1 so the right and bottom edges of the border fall
        ' inside the control.
        Dim myRectangle As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, myRectangle)
    End Sub

    ''' <summary>
    ''' Jumps to the first line. At the first line already it only beeps. Pending changes prompt the
    ''' user: Cancel stays, No discards, and Yes moves on only if access is granted and GravarArtigo
    ''' succeeds.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Seguir As Boolean

        Seguir = True
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If
        If Aplicar.Enabled Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Seguir = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Seguir = True
                Case MsgBoxResult.Yes
                    Seguir = False
                    If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            Seguir = True
                        End If
                    End If
            End Select

        End If
        If Seguir = False Then Exit Sub
        Reg = 0
        ' The list to move in depends on the mode. Each item's Tag holds the internal article id
        ' that LerArtigo reads. Add mode hides these buttons, so neither branch applies there.
        If Me.Tag = "AbrirArtigo" Then
            With RegPedidoCmp.LVArt
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodIntArtigo = .Items(Reg).Tag
                LerArtigo()
            End With
        End If
        If Me.Tag = "AbrirArtigoPedNovo" Then
            With RegPedidoCmpNovo.LVArt
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodIntArtigo = .Items(Reg).Tag
                LerArtigo()
            End With
        End If
        ' Shows the position counted from 1, for example "1 / 5".
        Registo.Text = Reg + 1 & " / " & TotalReg
    End Sub
End Class
