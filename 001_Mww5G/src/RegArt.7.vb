' Edits one record whose kind is chosen by the form's Tag string (article, warehouse output,
' request output, cost item and others), and nearly every handler branches on that Tag. The AbrirX
' openers take the selected row of another form's list view, store its zero-based index in Reg,
' the row count in TotalReg and the row's key in CodReg or CodIntMovimento, and then call the
' matching reader. MovePrevious_Click later steps back through that same list. Aplicar.Enabled
' works as the pending-changes flag: edit handlers set it unless a lock flag is set, and a
' successful save clears it. OK_Click and navigation both run a licence check where required, then
' an access-code check, then a save.
Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

    ' PRIVATE MODULE DECLARATIONS

    ' PUBLIC MODULE DECLARATIONS

    ' MOVER entre registos

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        ' MsgRes holds the answer to the unsaved-changes prompt. RegCarregar decides whether
        ' navigation goes ahead; a cancel, a refused check or a failed save clears it.
        Dim MsgRes As MsgBoxResult
        Dim RegCarregar As Boolean
        RegCarregar = True
        ' Reg is the zero-based row index in the owning list, so 0 means the first row is shown
        ' and there is nothing before it; that case only beeps.
        If Reg <> 0 Then

            ' VERIFICAR alterações não aplicadas

            If Aplicar.Enabled Then
                MsgRes = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                ' Cancel keeps the current record on screen with its edits intact.
                If MsgRes = MsgBoxResult.Cancel Then
                    RegCarregar = False
                ElseIf MsgRes = MsgBoxResult.No Then
                    ' No discards the edits: clearing the flag lets the previous record load over
                    ' them.
                    Aplicar.Enabled = False
                    RegCarregar = True
                ElseIf MsgRes = MsgBoxResult.Yes Then
                    ' Yes starts from "do not move" and only resumes navigation if a Tag branch
                    ' below passes its checks and its save succeeds. A Tag matching none of these
                    ' branches leaves the user on the current record.
                    RegCarregar = False
                    If Me.Tag = "AbrirArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                RegCarregar = True
                            End If
                        End If
                    End If
                    If Me.Tag = "AbrirRegistoOT" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                RegCarregar = True
                            End If
                        End If
                    End If
                    ' Both warehouse modes run Licenciamento.VerificarMATS before the access-code
                    ' check, so a failed licence check means no save and no move.
                    If Me.Tag = "AbrirSaidaArmazem" Then
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    RegCarregar = True
                                End If
                            End If
                        End If
                    End If
                    If Me.Tag = "AbrirSaidaPedido" Then
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    RegCarregar = True
                                End If
                            End If
                        End If
                    End If
                    ' The include mode inserts with IncluirRegisto instead of updating with
                    ' GravarRegisto, but a success still counts as saved and lets navigation
                    ' continue.
                    If Me.Tag = "IncluirSaidaPedido" Then
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                If IncluirRegisto() Then
                                    Aplicar.Enabled = False
                                    RegCarregar = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' VERIFICAR acessos

            If RegCarregar Then
                ' The row about to be shown (index Reg - 1) is checked for the current user, with
                ' its Tag read as the integer key. A refusal stops the move even though pending
                ' edits were already saved or discarded above. IncluirSaidaPedido has no check in
                ' this block.
                If Me.Tag = "AbrirArtigo" Then
                    If Not (Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegArtigos.ListView.Items(Reg - 1).Tag), True)) Then RegCarregar = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not (Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegOT.LV4.Items(Reg - 1).Tag), True)) Then RegCarregar = False
                End If
                ' Warehouse output rows use the movement check instead of the cost-item check used
                ' by the other modes.
                If Me.Tag = "AbrirSaidaArmazem" Then
                    If Not (Funções.VerificarUtilizadorMovimento(Principal.Utilizador, CInt(MovArmazem.ListView.Items(Reg - 1).Tag), True)) Then RegCarregar = False
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    If Not (Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegPedidoMat.LVArtEnt.Items(Reg - 1).Tag), True)) Then RegCarregar = False
                End If
            End If

            ' APRESENTAR o registo 

            If RegCarregar Then
                ' Reg is decremented only after every check has passed, so a refused move leaves
                ' the index and the counter unchanged.
                Reg -= 1
                ' Each mode selects, focuses and scrolls to the new row in its own list, so the
                ' owning form follows the navigation. It copies the row's Tag into the key its
                ' reader uses and then reloads the fields.
                If Me.Tag = "AbrirArtigo" Then
                    With RegArtigos.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = CInt(.Tag)
                    End With : LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV4.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = CInt(.Tag)
                    End With : LerRegistoOT()
                End If
                ' Warehouse outputs use CodIntMovimento as the key instead of CodReg, and load
                ' through LerSaidaArmazem.
                If Me.Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodIntMovimento = CInt(.Tag)
                    End With : LerSaidaArmazem()
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    With RegPedidoMat.LVArtEnt.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = CInt(.Tag)
                    End With : LerRegisto()
                End If
                ' The include mode walks LVArtReq, takes no key from the row Tag and calls
                ' LerSaidaPedidoIncluir inside the With block.
                If Me.Tag = "IncluirSaidaPedido" Then
                    With RegPedidoMat.LVArtReq.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        LerSaidaPedidoIncluir()
                    End With
                End If
                ' The counter is one-based. Moving back from the fifth of ten rows gives Reg 3 and
                ' shows "4 / 10". After this, OK is re-enabled only when none of the three lock
                ' flags is set.
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg

                ' BOTÃO de OK

                OK.Enabled = Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado
            End If
        Else
            ' The beep signals that there is no previous row.
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Wired to both options, this recomputes every dependent field's enabled state from the
    ''' current Checked values, so running it once per option for a single switch ends in the same
    ''' layout.
    ''' </summary>
    Private Sub OPAplDirecta_CheckedChanged(sender As Object, e As EventArgs) Handles OPSaidaArmazem.CheckedChanged, OPAplDirecta.CheckedChanged
        ' Outside the two cost-document modes, the supplier fields are editable only under direct
        ' application, and only when Propriedades.TipoCusto is on, the licence check passes and
        ' CodDocCustoEncomenda is -1. Otherwise they are locked. In the cost-document modes they
        ' are left as they are.
        If Me.Tag <> "AbrirDocItemCusto" And Me.Tag <> "IncluirDocItemCusto" Then
            If Propriedades.TipoCusto = True AndAlso Licenciamento.VerificarCORC(Principal.Utilizador, False) And CodDocCustoEncomenda = -1 Then
                Fornecedor.Enabled = OPAplDirecta.Checked
                CodFornecedor.Enabled = OPAplDirecta.Checked
            Else
                Fornecedor.Enabled = False
                CodFornecedor.Enabled = False
            End If
        End If

        ' The employee and warehouse fields belong only to the warehouse-output option.
        Funcionario.Enabled = OPSaidaArmazem.Checked
        CodFuncionario.Enabled = OPSaidaArmazem.Checked
        Armazem.Enabled = OPSaidaArmazem.Checked
        CodArmazem.Enabled = OPSaidaArmazem.Checked

        ' The cost fields are editable only under direct application. Even then they stay locked
        ' when CodIntEncomenda is set (not -1), unless Propriedades.EncomendaAlterarCusto allows
        ' the cost to change.
        If OPAplDirecta.Checked Then

            ' ENCOMENDA fornecedor SEM ALTERAR CUSTO

            If CodIntEncomenda <> -1 And Not Propriedades.EncomendaAlterarCusto Then
                CustoUnitario.Enabled = False
                CustoTotal.Enabled = False
            Else
                CustoUnitario.Enabled = True
                CustoTotal.Enabled = True
            End If
        Else
            CustoUnitario.Enabled = False
            CustoTotal.Enabled = False
        End If
        ' The field resets below run only while Alterar is set, so an option change made while
        ' Alterar is off leaves the loaded values untouched.
        If Alterar Then
            ' Switching to direct application clears employee, warehouse and article and reloads
            ' the article through CarregarArtigo with an empty code. It then sets CodRubrica.Tag
            ' to Propriedades.RubArtigos before CarregarRubrica.
            If OPAplDirecta.Checked Then
                CodFuncionario.Tag = ""
                CodFuncionario.Text = ""
                CodArmazem.Tag = ""
                CodArmazem.Text = ""
                CodArtigo.Tag = ""
                CarregarArtigo()
                CodArtigo.Focus()
                CodRubrica.Tag = Propriedades.RubArtigos
                CarregarRubrica()
            ElseIf OPSaidaArmazem.Checked Then
                CodFuncionario.Tag = RegFuncionario.CodFuncionario
                CarregarFuncionario()
                CodArmazem.Tag = RegArmazem.CodArmazem
                CarregarArmazem()
                CodArtigo.Tag = ""
                CarregarArtigoArmazem()
                ' Focus goes to the first of employee, warehouse or article whose code is still
                ' empty, so the user starts at the first missing value.
                If CodFuncionario.Tag = "" Then
                    CodFuncionario.Focus()
                ElseIf CodArmazem.Tag = "" Then
                    CodArmazem.Focus()
                Else
                    CodArtigo.Focus()
                End If
                CodRubrica.Tag = Propriedades.RubSaidas
                CarregarRubrica()
            End If

            ' BOTÃO de aplicar

            If Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado Then
                ' Any option switch made while Alterar is set marks the record as changed, unless
                ' it is locked, locked by login or its cost document is archived.
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    Private Sub Quantidade_LostFocus(sender As Object, e As EventArgs) Handles Quantidade.LostFocus
        ' An emptied quantity is reset to zero in both Text and Tag when the field loses focus, so
        ' later CDbl(Quantidade.Text) calls get a number instead of an empty string.
        If Quantidade.Text = "" Then
            Quantidade.Tag = 0
            Quantidade.Text = 0
        End If
        ToolTip.Hide(Quantidade)
    End Sub


    Private Sub Quantidade_TextChanged(sender As Object, e As EventArgs) Handles Quantidade.TextChanged
        ' The Focused test lets only typing by the user count. Text set by code while a record
        ' loads neither marks the record as changed nor recomputes the total.
        If Alterar And Quantidade.Focused Then

            ' BOTÃO de aplicar

            If Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado Then
                Aplicar.Enabled = True
            End If
            ' Tag holds a numeric copy of the input. Partial or non-numeric input such as "-"
            ' stores 0, while Text keeps what was typed.
            Quantidade.Tag = If(IsNumeric(Quantidade.Text), Quantidade.Text, 0)
            CalcularCustoTotal()
        End If
    End Sub


    Private Sub RefDocumento_LostFocus(sender As Object, e As EventArgs) Handles RefDocumento.LostFocus
        ' VerificarDocumentoCusto runs when the document reference loses focus, but only while
        ' Alterar is set.
        If Alterar Then
            VerificarDocumentoCusto()
        End If
    End Sub


    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        ' Tab index 2 holds the document list. Moving focus into it matters because OK_Click opens
        ' the selected document, instead of saving, when LVDocumentos has focus.
        If TB1.SelectedIndex = 2 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End If
    End Sub

    Private Sub TXIVA_GotFocus(sender As Object, e As EventArgs) Handles TXIVA.GotFocus
        ' Selecting all on entry lets a newly typed rate replace the old one.
        TXIVA.SelectAll()
    End Sub


    Private Sub TXIVA_LostFocus(sender As Object, e As EventArgs) Handles TXIVA.LostFocus
        With TXIVA
            ' An emptied rate reverts to the list item matching Propriedades.TaxaIVA formatted
            ' through ToDecimal, and the total is recomputed. FindStringExact returns -1 when no
            ' item matches, which leaves nothing selected.
            If .Text = "" Then
                .SelectedIndex = .FindStringExact(Propriedades.TaxaIVA.ToDecimal())
                CalcularCustoTotal()
            End If
            ' Numeric text is parsed with CDbl and reformatted through ToDecimal, so it matches
            ' the list's format; non-numeric text is left as typed.
            If IsNumeric(.Text) Then .Text = CDbl(.Text).ToDecimal()
        End With
    End Sub


    Private Sub TXIVA_TextChanged(sender As Object, e As EventArgs) Handles TXIVA.TextChanged
        ' The same focus guard as Quantidade applies: only edits by the user mark the record as
        ' changed and recompute the total.
        If Alterar And TXIVA.Focused Then

            ' BOTÃO de aplicar

            If Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado Then
                Aplicar.Enabled = True
            End If
            CalcularCustoTotal()
        End If
    End Sub

    ' PARA COLOCAR BORDA NAS TAB PAGES

    Private Sub Unidade_Paint(sender As Object, e As PaintEventArgs) Handles Unidade.Paint, EstadoOT.Paint, PedArmazem.Paint
        ' One handler paints the border for three controls. Width and height are reduced by one
        ' because DrawRectangle's outline covers one pixel beyond the given size, and without this
        ' the right and bottom edges would be clipped.
        Dim MyRectangle As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, MyRectangle)
        Exit Sub
    End Sub

    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    ' OK

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' When the document list has focus, OK opens the selected document instead of saving; with
        ' no selection it does nothing.
        If LVDocumentos.Focused Then
            If LVDocumentos.SelectedItems.Count <> 0 Then
                AbrirRegistoDocumento()
            End If
        Else
            ' The button takes focus first, so the field being edited runs its LostFocus handler
            ' (for example the zero fill of Quantidade or the TXIVA reset) before the save reads
            ' it. OK is disabled and the wait cursor shown while the save runs.
            OK.Focus()
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' Each Tag runs its own chain: licence check where needed, access code, then save. The
            ' Abrir modes save only when Aplicar shows pending edits, and otherwise report OK
            ' unchanged. DialogResult is set to OK only on success, so a failed check or save
            ' leaves it unset.
            If Me.Tag = "AbrirDocItemCusto" Then
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If Aplicar.Enabled Then
                            ' Items of a cost document save through GravarDocItemCusto instead of
                            ' GravarRegisto.
                            If GravarDocItemCusto() Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Me.Tag = "AbrirItemCusto" Then
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If Aplicar.Enabled Then
                            If GravarRegisto() Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Me.Tag = "AbrirArtigo" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                    If Aplicar.Enabled Then
                        If GravarRegisto() Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
            If Me.Tag = "AbrirRegistoOT" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                    If Aplicar.Enabled Then
                        If GravarRegisto() Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
            If Me.Tag = "AbrirSaidaArmazem" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                        If Aplicar.Enabled Then
                            If GravarRegisto() Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Me.Tag = "AbrirSaidaPedido" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                        If Aplicar.Enabled Then
                            If GravarRegisto() Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            ' Include modes have no pending-edits test; they always insert, and report OK only if
            ' the insert succeeds.
            If Me.Tag = "IncluirDocItemCusto" Then
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If IncluirDocItemCusto() Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Me.Tag = "IncluirItemCusto" Then
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                        If IncluirRegisto() Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Me.Tag = "IncluirArtigo" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                    If IncluirRegisto() Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
            If Me.Tag = "IncluirRegistoOT" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                    If IncluirRegisto() Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
            If Me.Tag = "IncluirProjecto" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) Then
                    If IncluirRegisto() Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
            If Me.Tag = "IncluirSaidaArmazem" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                        If IncluirRegisto() Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Me.Tag = "IncluirSaidaPedido" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                        If IncluirRegisto() Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If
            End If
            ' These lines run whatever the outcome, so after a failed save OK is usable again and
            ' the cursor is restored.
            OK.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub


    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub


    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ' INICIALIZAÇÔES

    Public Sub AbrirDocItemCusto()
        ' The selected row's Tag is a string whose first character is dropped and the rest parsed
        ' as the key, so a Tag of "C42" gives CodReg 42. Exactly one selected row is needed; with
        ' none, SelectedItems(0) throws.
        CodReg = CInt(RegDocCusto.ListView.SelectedItems(0).Tag.ToString.Substring(1))
        LerItemCusto()
    End Sub

    ' ITEM DE CUSTO

    Public Sub AbrirItemCusto()
        ' Reads the same prefixed Tag format from Principal.ListView, but loads through LerRegisto
        ' instead of LerItemCusto.
        CodReg = CInt(Principal.ListView.SelectedItems(0).Tag.ToString.Substring(1))
        LerRegisto()
    End Sub

    Public Sub AbrirRegisto()
        ' Stores the index and row count that MovePrevious_Click later steps through, and shows
        ' the counter one-based: index 0 of 12 reads "1 / 12". This list's Tags are plain
        ' integers, unlike the prefixed ones above.
        With RegArtigos.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = CInt(.SelectedItems(0).Tag)
        End With
        LerRegisto()
    End Sub

    Public Sub AbrirRegistoDocumento()
        ' Opens the selected entry's Text as a file path with Process.Start. A missing file and a
        ' failed launch each show their own message, and focus returns to the list in every case.
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If IO.File.Exists(.SelectedItems(0).Text) Then
                    Try : Process.Start(.SelectedItems(0).Text) : Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub AbrirRegistoOT()
        With RegOT.LV4
            ' Fills the same Reg, TotalReg and CodReg state from RegOT.LV4, so navigation walks
            ' that list and loads through LerRegistoOT.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = CInt(.SelectedItems(0).Tag)
        End With
        LerRegistoOT()
    End Sub

    Public Sub AbrirSaidaArmazem()
        With MovArmazem.ListView
            ' Warehouse outputs store the row key in CodIntMovimento, matching LerSaidaArmazem and
            ' the matching navigation branch.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodIntMovimento = CInt(.SelectedItems(0).Tag)
        End With
        LerSaidaArmazem()
    End Sub

    Public Sub AbrirSaidaPedido()
        With RegPedidoMat.LVArtEnt
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = CInt(.SelectedItems(0).Tag)
        End With
        LerRegisto()
    End Sub

    ' ACTUALIZAR lista de artigos aplicados

    Public Sub ActualizarArtigosAplicados()
        ' Decides between insert, update or nothing for the (CodObjecto, CodArtigo) pair in
        ' AuxPeca. It starts at "Inserir", becomes "Actualizar" when a row exists, and becomes ""
        ' when the stored quantity already covers the new one. Stored 5 with new 3 writes nothing;
        ' stored 2 with new 3 updates to 3; no row inserts 3.
        Dim TipoActual As String = "Inserir"
        Dim StrSQL As String
        Dim Tabela(3) As ObsaRen.Functions.Param
        ' With no object code nothing is read or written.
        If CodObjecto.Tag <> "" Then

            ' INSERIR ou ACTUALIZAR novo registo

            StrSQL = "SELECT QtdArtigo FROM AuxPeca" &
                     " WHERE CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "'" &
                     " AND CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "'"
            Using Dados As DataSet = Funções.BDSelect(StrSQL)
                If Dados.Tables.Count <> 0 Then
                    If Dados.Tables(0).Rows.Count <> 0 Then
                        TipoActual = "Actualizar"
                        ' A null QtdArtigo, or any exception during the comparison, leaves
                        ' TipoActual at "Actualizar".
                        Try
                            If Not Dados.Tables(0).Rows(0).IsNull("QtdArtigo") Then
                                If Dados.Tables(0).Rows(0)("QtdArtigo") >= CDbl(Quantidade.Text) Then
                                    TipoActual = ""
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
                Dados.Clear()
            End Using
            ' The parameter array gives the field name, type and value for BDInserir and
            ' BDActualizar. LocMontge is always passed as an empty string.
            Tabela(0).Campo = "CodObjeto" : Tabela(0).Tipo = DbType.String : Tabela(0).Valor = CodObjecto.Tag
            Tabela(1).Campo = "CodArtigo" : Tabela(1).Tipo = DbType.String : Tabela(1).Valor = CodArtigo.Tag
            Tabela(2).Campo = "QtdArtigo" : Tabela(2).Tipo = DbType.Double : Tabela(2).Valor = CDbl(Quantidade.Text)
            Tabela(3).Campo = "LocMontge" : Tabela(3).Tipo = DbType.String : Tabela(3).Valor = ""
            If TipoActual = "Inserir" Then
                Funções.BDInserir("AuxPeca", Tabela)
            ElseIf TipoActual = "Actualizar" Then
                ' The update filter repeats the pair used by the SELECT, with both codes escaped
                ' through FixString.
                Funções.BDActualizar("AuxPeca", Tabela, "CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "'" &
                                                                  " AND CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "'")
            End If
        End If
    End Sub

    ' ACTUALIZAR custo do documento de custo

    Public Sub ActualizarDocumentoCusto()
        ' When CodIntDocCusto differs from CodIntDocCustoBD, both documents have their value
        ' recalculated, CodIntDocCustoBD first; otherwise only the one document is.
        If CodIntDocCusto = CodIntDocCustoBD Then
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        Else
            Main.ActualizarValorDocumentoCusto(CodIntDocCustoBD)
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        End If
    End Sub

    ' APAGAR movimento saída de armazém

    Public Sub ApagarSaidaArmazem()
        ' A CodIntMovimento of -1 deletes nothing. Otherwise every Movimentos row whose UltMovMto
        ' equals the key is deleted.
        If CodIntMovimento <> -1 Then
            Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & CodIntMovimento)
        End If
    End Sub

    ' APAGAR movimento lote

    Public Sub ApagarSaidaArmazemLote()
        ' Uses the same -1 guard and key as ApagarSaidaArmazem, applied to MovLotes.
        If CodIntMovimento <> -1 Then
            Funções.BDDelete("DELETE FROM MovLotes WHERE UltMovMto = " & CodIntMovimento)
        End If
    End Sub

    ' CALCULAR custo baseado no artigo do armazém

    Public Sub CalcularCustoArtigo(CstArtigo As Double)
        ' Converts the article cost using RegArmazem.VlrMoeda and RegMoeda.Valor. If a distinct
        ' local currency is set and the warehouse currency differs from it, the cost is divided
        ' and then multiplied: 100 / 2 × 1.5 = 75. Otherwise, if the warehouse currency differs
        ' from the global one, it is only divided: 100 / 2 = 50. If the currency matches, the cost
        ' is kept. A zero VlrMoeda leaves 0.
        Dim Custo As Double = 0
        If Principal.MoedaLocal <> "" And Principal.MoedaLocal <> Principal.MoedaGlobal Then
            If RegArmazem.CodMoeda <> "" And RegArmazem.CodMoeda <> Principal.MoedaLocal Then
                If RegArmazem.VlrMoeda <> 0 Then
                    Custo = CstArtigo / RegArmazem.VlrMoeda
                    Custo *= RegMoeda.Valor
                End If
            Else
                Custo = CstArtigo
            End If
        Else
            If RegArmazem.CodMoeda <> "" And RegArmazem.CodMoeda <> Principal.MoedaGlobal Then
                If RegArmazem.VlrMoeda <> 0 Then
                    Custo = CstArtigo / RegArmazem.VlrMoeda
                End If
            Else
                Custo = CstArtigo
            End If
        End If
        ' Tag keeps full precision while Text shows three decimals with grouping, so 1234.5678
        ' displays as "1,234.568" where comma groups and point separates decimals.
        CustoUnitario.Tag = Custo
        CustoUnitario.Text = Custo.ToString("#,##0.000")
    End Sub
End Class
