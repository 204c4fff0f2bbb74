' Edits one item row of the ItReqCompra table, chosen from the list LVOut on RegPedidoCmp and
' identified by CodIntPedido and the item number CodIntRegisto. LerRegisto reads the row and fills
' the form by chaining the Carregar loaders. After loading, each code box holds the record code in
' its Tag and the upper-case description in its Text. This applies to the OT, object, cost centre
' or client, supplier and rubric. User edits enable Aplicar. Aplicar, OK and the four navigation
' buttons then save through GravarOutro, or only the notes through GravarObservacoes when
' RegBloqueado is set. The Alterar flag is cleared while a row loads, so filling the controls is
' not taken as a user edit.
Imports ObsaRen

Public Class RegPedidoCmpOutro

    ''' <summary>
    ''' False only while LerRegisto fills the controls; the TextChanged handlers check it so that
    ''' loading a row neither enables Aplicar nor clears the Tags set by the loaders.
    ''' </summary>
    Dim Alterar As Boolean = True
    Dim Funções As New Functions With {.Produto = Principal.Produto}
    Dim Parametros As New Parametros With {.Produto = Principal.Produto}
    Dim Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Reg is the zero-based index of the shown row within RegPedidoCmp.LVOut and TotalReg that
    ''' list's item count, so valid positions run from 0 to TotalReg - 1.
    ''' </summary>
    Dim Reg As Integer = 0, TotalReg As Integer = 0
    ''' <summary>
    ''' Key and ControlFocus are written by ProcessCmdKey and read by VerificarBotoes to decide
    ''' where focus goes after an OT or object is loaded.
    ''' </summary>
    Dim Key As Keys = Keys.None
    Dim ControlFocus As String = String.Empty
    ''' <summary>
    ''' Cached records of the current imputation; the supplier, object, OT and rubric loaders skip
    ''' the database read when the cached code already matches the text box Tag.
    ''' </summary>
    Dim RegCentroCusto As New Parametros.CentroCusto, RegCliente As Functions.Cliente, RegForncedor As Functions.Fornecedor
    Dim RegObjecto As Functions.Objecto, RegOT1 As Functions.OT1, RegRubrica As New Parametros.Rubrica
    ''' <summary>
    ''' CodIntRegisto is the item number taken from the list item's Tag and used with CodIntPedido
    ''' in every WHERE clause; CodSistema is taken from the loaded object or OT and written back as
    ''' CodSistem.
    ''' </summary>
    Dim CodIntRegisto As Integer = 0, CodSistema As String = String.Empty
    ''' <summary>
    ''' Set by the caller before the form opens; identifies the parent record whose items are read
    ''' and updated.
    ''' </summary>
    Public CodIntPedido As Integer
    ''' <summary>
    ''' When True only the notes can be saved, and DesactivarControlos makes the imputation fields
    ''' read-only.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' Runs for each key before the focused control handles it, recording the key and whether CodOT
    ''' or CodObjecto had focus; ControlFocus is not reset when another control has focus, so it
    ''' keeps the last of those two. The base call keeps normal key handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Key = keyData
        If CodOT.Focused Then
            ControlFocus = CodOT.Name
        ElseIf CodObjecto.Focused Then
            ControlFocus = CodObjecto.Name
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub RegPedidoCmpOutro_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape ends the dialog with an OK result, the same result Cancelar returns.
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub RegPedidoCmpOutro_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        With Funções
            Text = .LoadString("F3301") 'Pedido

            Fornecedor.Text = .LoadString("F0013") 'Fornecedor
            LBDscRegisto.Text = .LoadString("F0137") 'Descrição
            LBItem.Text = .LoadString("F0102") & ":" 'Item
            LBCustoTotal.Text = .LoadString("F0672") & ":" 'Custo Total
            LBUrgencia.Text = .LoadString("F0928") & ":" 'Grau Urgência

            TBImputacao.Text = .LoadString("F0049") 'Imputação
            Me.OT.Text = .LoadString("F0050") 'OT
            ' Products AWW and AWWE use a different caption key for the object button; the same
            ' product split picks the object messages in ValidarDados.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) 'Viatura/Objecto

            'Centro de Custo/Cliente
            If Principal.Utilizador.TipoEntidade = "I" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052") 'Centro de Custo

                'Se o utilizador não for administrador e tiver Centro de Custo associado, não pode alterar o Centro de Custo
                If Principal.Utilizador.CodCentroCusto <> "" Then
                    ' A user bound to a cost centre loses the split menu, so the mode cannot be
                    ' changed to client, and the user's cost centre is preset in the cached
                    ' record.
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = Principal.Utilizador.CodCentroCusto
                End If

            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                ' Entity type E works the same way but in client mode.
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053") 'Cliente

                'Se o utilizador não for administrador e tiver Cliente associado, não pode alterar o Cliente
                If Principal.Utilizador.CodCliente <> "" Then
                    ' Hides the split menu and presets the user's own client.
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = Principal.Utilizador.CodCliente
                End If

            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                ' Type A starts in cost-centre mode with the split menu shown, so the field can be
                ' switched between cost centre and client.
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052") 'Centro de Custo
                CenCusto.ShowSplit = True
            End If

            Rubrica.Text = .LoadString("F0054") 'Rubrica

            TBObservacoes.Text = .LoadString("F0134") 'Observações

            OK.Text = .LoadString("F0075") 'OK
            Cancelar.Text = .LoadString("F0076") 'Cancelar
            Aplicar.Text = .LoadString("F0011") 'Aplicar

            CenCustoMenuItem.Text = .LoadString("F0141") 'Centro de Custo
            ClienteMenuItem.Text = .LoadString("F0053") 'Cliente
        End With

        'Sql
        If Propriedades.MotorBD = "SQL" Then
            ' With the SQL engine the description box accepts up to 2500 characters; otherwise its
            ' MaxLength is left as it was.
            DscRegisto.MaxLength = 2500
        End If

        'Preencher a combo Tipo grau urgência
        With CBUrgencia
            ' Four urgency levels at indexes 0 to 3, which LerRegisto maps directly from the
            ' stored PriPedTrb value.
            .Items.Add(Funções.LoadString("F1651"))
            .Items.Add(Funções.LoadString("F1652"))
            .Items.Add(Funções.LoadString("F1653"))
            .Items.Add(Funções.LoadString("F1667"))
            ' Index 2 is the default, matching the fallback used in LerRegisto.
            .SelectedIndex = 2 'Default
        End With

        ' Only the AbrirOutro mode loads a row; with any other Tag Aplicar and OK save nothing.
        If Me.Tag = "AbrirOutro" Then
            Text = Funções.LoadString("F3301") 'Pedido
            TBPedido.SelectedIndex = 0 '1º Tab page
            AbrirRegisto()
            ' Disabled after loading so the freshly read row counts as unchanged.
            Aplicar.Enabled = False
        End If

    End Sub

    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        ' Saving needs PCMP01 module access; a locked row saves only the notes. Aplicar stays
        ' enabled when the save fails so the edits can be retried.
        If Me.Tag = "AbrirOutro" Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                If RegBloqueado Then
                    If GravarObservacoes() Then
                        Aplicar.Enabled = False
                    End If
                Else
                    If GravarOutro() Then Aplicar.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        ' Returns OK rather than Cancel, so the dialog gives the same result whether confirmed or
        ' dismissed.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CenCusto_Click(sender As System.Object, e As System.EventArgs) Handles CenCusto.Click
        'Menu direito Centro Custo/Cliente
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    Private Sub CenCustoMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CenCustoMenuItem.Click
        ' Switching mode through the split menu only relabels the field and refills it from the
        ' cached record of that kind; nothing is read from the database.
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    Private Sub CodCenCusto_GotFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus, CodRubrica.GotFocus
        ' Selecting all text on focus lets a typed code replace the shown description in one go.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCenCusto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        ' F4 opens the picker for the current mode, just like clicking the CenCusto button.
        If e.KeyCode = Keys.F4 Then
            'Menu direito Centro Custo/Cliente
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    Private Sub CodCenCusto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        ' Only in cost-centre mode, a dot clears the remembered code, so on leaving the field the
        ' whole typed text is taken as the new code.
        If CenCusto.Tag = "CenCusto" Then
            'Se for premido o Ponto, limpar a Tag
            If CStr(e.KeyChar) = "." Then CodCenCusto.Tag = ""
        End If
    End Sub

    Private Sub CodCenCusto_LostFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.LostFocus
        ' Tag holds the code of the shown record and Text its description. If the text still
        ' begins with the Tag, the code is kept; otherwise the typed text becomes the code. For
        ' example, Tag "100" with text "100 X" keeps "100", while a typed "200" gives Tag "200".
        ' The loader then replaces Tag and Text with the stored code and description.
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else

            If CodCenCusto.Tag <> "" Then
                'Se o conteúdo do campo é diferente do filtro
                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then CodCenCusto.Tag = CodCenCusto.Text
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If

        End If

        ' The resolved code goes into the cached record of the current mode, and the matching
        ' loader refreshes the field.
        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
    End Sub

    Private Sub CodCenCusto_TextChanged(sender As Object, e As System.EventArgs) Handles CodCenCusto.TextChanged, CodOT.TextChanged, CodObjecto.TextChanged, CodRubrica.TextChanged
        ' Shared by the four code boxes. Any user edit on an unlocked row enables Aplicar. Once
        ' the text no longer begins with the remembered code, the Tag is cleared, so LostFocus
        ' takes the typed text as the new code.
        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True

            With CType(sender, TextBox)
                If Not String.IsNullOrEmpty(.Tag) Then
                    'Se o conteúdo do campo é diferente do filtro
                    If Not .Text.StartsWith(.Tag) Then .Tag = ""
                End If
            End With
        End If
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        ' F4 opens the object picker.
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, e As System.EventArgs) Handles CodObjecto.LostFocus
        ' Same code-from-text rule as CodCenCusto_LostFocus, then CarregarObjecto, which can also
        ' switch the cost centre or client mode.
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else

            If CodObjecto.Tag <> "" Then
                'Se o conteúdo do campo é diferente do filtro
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If

        End If

        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        ' F4 opens the OT picker.
        If e.KeyCode = Keys.F4 Then SeleccionarOT()
    End Sub

    Private Sub CodOT_LostFocus(sender As Object, e As System.EventArgs) Handles CodOT.LostFocus
        ' Same code-from-text rule for the OT; CarregarOT then also reloads the object and the
        ' cost centre or client taken from the OT.
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else

            If CodOT.Tag <> "" Then
                'Se o conteúdo do campo é diferente do filtro
                If Not CodOT.Text.StartsWith(CodOT.Tag) Then CodOT.Tag = CodOT.Text
            Else
                CodOT.Tag = CodOT.Text
            End If

        End If

        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        ' F4 opens the rubric picker.
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    ''' <summary>
    ''' A dot clears the remembered code, as in CodCenCusto_KeyPress but without any mode check.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        'Se for premido o Ponto, limpar a Tag
        If CStr(e.KeyChar) = "." Then CodRubrica.Tag = ""
    End Sub

    Private Sub CodRubrica_LostFocus(sender As Object, e As System.EventArgs) Handles CodRubrica.LostFocus
        ' Same code-from-text rule for the rubric before CarregarRubrica.
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else

            If CodRubrica.Tag <> "" Then
                'Se o conteúdo do campo é diferente do filtro
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then CodRubrica.Tag = CodRubrica.Text
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If

        End If

        CarregarRubrica()
    End Sub

    Private Sub Item_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Item.Paint
        Dim Rec As Rectangle

        ' Subtracting one keeps the right and bottom edges inside the drawable area; a 100 x 20
        ' control gets a frame from (0,0) to (99,19).
        Rec = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    Private Sub MoveFirst_Click(sender As System.Object, e As System.EventArgs) Handles MoveFirst.Click
        Dim Result As Microsoft.VisualBasic.MsgBoxResult
        Dim MoveToRegister As Boolean = True

        ' On the first row there is nothing to move to, so the else branch only beeps.
        If Reg <> 0 Then

            ' Unsaved changes, shown by Aplicar being enabled, trigger a prompt before moving.
            If Aplicar.Enabled = True Then

                ' vbOKCancel (1) plus vbAbortRetryIgnore (2) gives 3, the value of vbYesNoCancel,
                ' so the box shows Yes, No and Cancel, which is why the result is compared with
                ' vbYes and vbNo.
                Result = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020")) 'Confirmação, Deseja guardar as alterações efectuadas neste registo?
                ' Cancel stays on the current row and keeps its edits.
                If Result = vbCancel Then MoveToRegister = False
                ' No drops the edits and moves on.
                If Result = vbNo Then
                    Aplicar.Enabled = False
                    MoveToRegister = True
                End If

                ' Yes moves only if module access is granted and the save succeeds; a failed
                ' validation or update keeps the current row on screen.
                If Result = vbYes Then
                    MoveToRegister = False

                    If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                        If RegBloqueado Then
                            If GravarObservacoes() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        Else
                            If GravarOutro() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        End If
                    End If

                End If

            End If

            If MoveToRegister Then
                ' Selects, focuses and scrolls to the target list item so the list and the form
                ' show the same row, then reads that item's number from its Tag.
                Reg = 0

                With RegPedidoCmp.LVOut
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntRegisto = CInt(.Items(Reg).Tag)
                    LerRegisto()
                End With

                ' The counter is one-based: Reg 0 of 5 rows shows 1 / 5.
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same prompt-and-save flow as MoveFirst, with index TotalReg - 1 as the target.
    ''' </summary>
    Private Sub MoveLast_Click(sender As System.Object, e As System.EventArgs) Handles MoveLast.Click
        Dim Result As Microsoft.VisualBasic.MsgBoxResult
        Dim MoveToRegister As Boolean = True

        ' Beeps when already on the last row.
        If Reg <> (TotalReg - 1) Then

            If Aplicar.Enabled = True Then

                Result = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020")) 'Confirmação, Deseja guardar as alterações efectuadas neste registo?
                If Result = vbCancel Then MoveToRegister = False
                If Result = vbNo Then
                    Aplicar.Enabled = False
                    MoveToRegister = True
                End If

                If Result = vbYes Then
                    MoveToRegister = False

                    If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                        If RegBloqueado Then
                            If GravarObservacoes() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        Else
                            If GravarOutro() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        End If
                    End If

                End If

            End If

            If MoveToRegister Then
                ' With 5 rows this is index 4, shown as 5 / 5.
                Reg = TotalReg - 1

                With RegPedidoCmp.LVOut
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntRegisto = CInt(.Items(Reg).Tag)
                    LerRegisto()
                End With

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    Private Sub MoveNext_Click(sender As System.Object, e As System.EventArgs) Handles MoveNext.Click
        Dim Result As Microsoft.VisualBasic.MsgBoxResult
        Dim MoveToRegister As Boolean = True

        ' The bound check keeps Reg + 1 inside the list; on the last row it only beeps.
        If Reg <> (TotalReg - 1) Then

            If Aplicar.Enabled = True Then

                Result = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020")) 'Confirmação, Deseja guardar as alterações efectuadas neste registo?
                If Result = vbCancel Then MoveToRegister = False
                If Result = vbNo Then
                    Aplicar.Enabled = False
                    MoveToRegister = True
                End If

                If Result = vbYes Then
                    MoveToRegister = False

                    If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                        If RegBloqueado Then
                            If GravarObservacoes() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        Else
                            If GravarOutro() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        End If
                    End If

                End If

            End If

            If MoveToRegister Then
                ' For example, Reg 2 of 5 becomes 3 and the counter reads 4 / 5.
                Reg = Reg + 1

                With RegPedidoCmp.LVOut
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntRegisto = CInt(.Items(Reg).Tag)
                    LerRegisto()
                End With

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    Private Sub MovePrevious_Click(sender As System.Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim Result As Microsoft.VisualBasic.MsgBoxResult
        Dim MoveToRegister As Boolean = True

        ' On the first row there is no previous one, so it only beeps.
        If Reg <> 0 Then

            If Aplicar.Enabled = True Then

                Result = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020")) 'Confirmação, Deseja guardar as alterações efectuadas neste registo?
                If Result = vbCancel Then MoveToRegister = False
                If Result = vbNo Then
                    Aplicar.Enabled = False
                    MoveToRegister = True
                End If

                If Result = vbYes Then
                    MoveToRegister = False

                    If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                        If RegBloqueado Then
                            If GravarObservacoes() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        Else
                            If GravarOutro() Then
                                Aplicar.Enabled = False
                                MoveToRegister = True
                            End If
                        End If
                    End If

                End If

            End If

            If MoveToRegister Then
                ' Reg 3 of 5 becomes 2, shown as 3 / 5.
                Reg = Reg - 1

                With RegPedidoCmp.LVOut
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntRegisto = CInt(.Items(Reg).Tag)
                    LerRegisto()
                End With

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    Private Sub Objecto_Click(sender As System.Object, e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub Observacoes_TextChanged(sender As System.Object, e As System.EventArgs) Handles Observacoes.TextChanged
        ' Notes stay editable on a locked row, so unlike the code boxes this checks only Alterar.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        ' Moving focus to OK first makes the focused code box lose focus, so its LostFocus loader
        ' runs before validation and saving.
        OK.Focus()
        ' OK is disabled and a wait cursor shown while saving, to block a second click; the two
        ' lines at the end restore both on every path.
        OK.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        If Me.Tag = "AbrirOutro" Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                ' Without pending changes the dialog closes at once. With changes it closes only
                ' if the save succeeds; otherwise it stays open with the edits.
                If Aplicar.Enabled Then
                    If RegBloqueado Then
                        If GravarObservacoes() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        If GravarOutro() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        OK.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub OT_Click(sender As System.Object, e As System.EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    Private Sub Rubrica_Click(sender As System.Object, e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Requires a selected item in RegPedidoCmp.LVOut. Its index becomes Reg, the list size
    ''' TotalReg, and its Tag the item number that LerRegisto reads.
    ''' </summary>
    Public Sub AbrirRegisto()
        With RegPedidoCmp.LVOut
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodIntRegisto = CInt(.SelectedItems(0).Tag)
            LerRegisto()
        End With
    End Sub

    ''' <summary>
    ''' Loads the cost centre named in RegCentroCusto for the current user and shows it: grey text
    ''' when inactive, the code in Tag and the upper-case description in Text. Unlike the object,
    ''' OT, supplier and rubric loaders, it reads the database on every call.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        Dim Regcent As Parametros.CentroCusto

        Regcent = RegCentroCusto

        'Linhas existentes
        Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)

        CodCenCusto.ForeColor = If(Regcent.Inactivo, Color.Gray, SystemColors.WindowText)
        CodCenCusto.Tag = Regcent.CodCenCusto
        CodCenCusto.Text = Regcent.Texto.ToUpper
    End Sub
    ''' <summary>
    ''' Loads the client in RegCliente for the current user and shows its code and upper-case
    ''' description; clients are always drawn in the normal text colour.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            'Linhas existentes
            Funções.CarregarCliente(RegCliente, Principal.Utilizador)

            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Reads the supplier only when the cached code is empty or differs from CodFornecedor.Tag,
    ''' then copies the stored code and description back into the box.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegForncedor
            'Linhas existentes
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(RegForncedor)
            End If

            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub
    Public Sub CarregarObjecto()
        With RegObjecto
            'Linhas existentes
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper

            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            'Centro de custo ou Cliente
            If .TipoEntidade = "I" Then
                ' VerificarOrigem runs only on a real mode change, to relabel the field before the
                ' record is loaded into it.
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarOrigem()
                End If
                RegCentroCusto.CodCenCusto = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarOrigem()
                End If
                RegCliente.CodCliente = .CodCliente
                CarregarCliente()
            End If

            ' The object's system code replaces CodSistema, which GravarOutro writes as CodSistem.
            CodSistema = .CodSistema
        End With
        ' While a row is loading (Alterar False), the button state is left for LerRegisto to set.
        If Alterar And Not RegBloqueado Then VerificarBotoes()
    End Sub
    ''' <summary>
    ''' Loads the OT by the cache rule, then puts its object into CodObjecto.Tag and loads it. The
    ''' OT's own entity type and CodSistema are applied after CarregarObjecto, so the OT's cost
    ''' centre or client and system code win over the object's.
    ''' </summary>
    Public Sub CarregarOT()
        With RegOT1
            'Linhas existentes
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then
                .CodOT = CodOT.Tag
                Funções.CarregarOT(RegOT1, Principal.Utilizador)
            End If

            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper

            'Objecto
            CodObjecto.Tag = .CodObjecto
            CarregarObjecto()

            'Centro de custo ou Cliente
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarOrigem()
                End If
                RegCentroCusto.CodCenCusto = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarOrigem()
                End If
                RegCliente.CodCliente = .CodCliente
                CarregarCliente()
            End If

            CodSistema = .CodSistema
        End With
        If Alterar And Not RegBloqueado Then VerificarBotoes()
    End Sub
    ''' <summary>
    ''' Reads the rubric when the cached code is empty or differs from CodRubrica.Tag, then shows
    ''' the code in Tag and the upper-case description in Text.
    ''' </summary>
    Public Sub CarregarRubrica()
        Dim RegRubric As Parametros.Rubrica

        RegRubric = RegRubrica

        'Linhas existentes
        If String.IsNullOrEmpty(RegRubric.CodRubrica) OrElse RegRubric.CodRubrica <> CodRubrica.Tag Then
            RegRubric.CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica)
        End If

        CodRubrica.Tag = RegRubric.CodRubrica
        CodRubrica.Text = RegRubric.Texto.ToUpper

    End Sub

    ''' <summary>
    ''' Supplier, description, total cost and urgency are read-only here in every case. The
    ''' imputation fields (OT, object, cost centre or client, rubric) are locked only when
    ''' RegBloqueado is set.
    ''' </summary>
    Public Sub DesactivarControlos()
        'Fornecedor
        Fornecedor.Enabled = False
        CodFornecedor.BackColor = Color.White
        CodFornecedor.ReadOnly = True
        'Descrição registo
        DscRegisto.BackColor = Color.White
        DscRegisto.ReadOnly = True
        'Custo total
        CustoTotal.BackColor = Color.White
        CustoTotal.ReadOnly = True
        'Grau Urgência
        CBUrgencia.Enabled = False
        'Imputação
        OT.Enabled = Not RegBloqueado
        CodOT.BackColor = If(RegBloqueado, Color.White, SystemColors.Window)
        CodOT.ReadOnly = RegBloqueado
        Objecto.Enabled = Not RegBloqueado
        CodObjecto.BackColor = If(RegBloqueado, Color.White, SystemColors.Window)
        CodObjecto.ReadOnly = RegBloqueado
        CenCusto.Enabled = Not RegBloqueado
        CodCenCusto.BackColor = If(RegBloqueado, Color.White, SystemColors.Window)
        CodCenCusto.ReadOnly = RegBloqueado
        Rubrica.Enabled = Not RegBloqueado
        CodRubrica.BackColor = If(RegBloqueado, Color.White, SystemColors.Window)
        CodRubrica.ReadOnly = RegBloqueado
    End Sub
    ''' <summary>
    ''' Updates only ObsItmPed of the item matched by CodIntPedido and CodIntRegisto. On success it
    ''' copies the notes into sub-item 6 of the selected LVOut row, so the list matches without a
    ''' reload. Returns False when BDActualizar reports failure.
    ''' </summary>
    Public Function GravarObservacoes() As Boolean
        Dim ParamSQL(0) As Functions.Param

        'Observações
        ParamSQL(0).Campo = "ObsItmPed"
        ParamSQL(0).Tipo = DbType.String
        ParamSQL(0).Valor = Observacoes.Text

        'Actualizar na BD
        If Funções.BDActualizar("ItReqCompra", ParamSQL, "UltReqCmp = " & CodIntPedido & " AND ItmEncSrv = " & CodIntRegisto) Then
            RegPedidoCmp.LVOut.SelectedItems(0).SubItems(6).Text = Observacoes.Text
            GravarObservacoes = True
        Else
            GravarObservacoes = False
        End If

    End Function
    Public Function GravarOutro() As Boolean
        ' Eight parameters, indexes 0 to 7, one per updated column.
        Dim ParamSQL(7) As Functions.Param

        'Validar dados
        If ValidarDados() Then

            'OT
            ParamSQL(0).Campo = "CodOrdClb"
            ParamSQL(0).Tipo = DbType.String
            ParamSQL(0).Valor = CodOT.Tag

            'Objecto
            ParamSQL(1).Campo = "CodObjeto"
            ParamSQL(1).Tipo = DbType.String
            ParamSQL(1).Valor = CodObjecto.Tag

            'Sistema
            ParamSQL(2).Campo = "CodSistem"
            ParamSQL(2).Tipo = DbType.String
            ParamSQL(2).Valor = CodSistema

            'Centro de custo ou Cliente
            ParamSQL(3).Campo = "FlgTipEnt"
            ParamSQL(3).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                ParamSQL(3).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                ParamSQL(3).Valor = "E"
            End If

            'Centro de Custo (Destino)
            ParamSQL(4).Campo = "CodCenCst"
            ParamSQL(4).Tipo = DbType.String
            ' In client mode the cost-centre column receives the client's own CodCenCst, so the
            ' column is filled in both modes.
            ParamSQL(4).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)

            'Cliente
            ParamSQL(5).Campo = "CodCliNte"
            ParamSQL(5).Tipo = DbType.String
            ' The client column is emptied in cost-centre mode, so switching to cost centre clears
            ' any client saved before.
            ParamSQL(5).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            'Rubrica 
            ParamSQL(6).Campo = "CodConta_"
            ParamSQL(6).Tipo = DbType.String
            ParamSQL(6).Valor = CodRubrica.Tag

            'Observações
            ParamSQL(7).Campo = "ObsItmPed"
            ParamSQL(7).Tipo = DbType.String
            ParamSQL(7).Valor = Observacoes.Text

            'Actualizar na BD
            If Funções.BDActualizar("ItReqCompra", ParamSQL, "UltReqCmp = " & CodIntPedido & " AND ItmEncSrv = " & CodIntRegisto) Then
                ' Mirrors the notes into the list, as GravarObservacoes does.
                RegPedidoCmp.LVOut.SelectedItems(0).SubItems(6).Text = Observacoes.Text
                GravarOutro = True
            Else
                GravarOutro = False
            End If

        Else
            GravarOutro = False
        End If

    End Function

    ''' <summary>
    ''' Reads the row for CodIntPedido and CodIntRegisto, fills every field, then applies the lock
    ''' state. Alterar stays False throughout, so the TextChanged handlers neither enable Aplicar
    ''' nor clear Tags set by the loaders.
    ''' </summary>
    Public Sub LerRegisto()
        Dim StrSql As String = String.Empty
        Dim Urgencia As Integer = 2

        Alterar = False

        'Construir a instrução SQL
        StrSql = "SELECT CodForNcd, DscAptReg, TotVlrEnc, PriPedTrb, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt," & _
            " CodCenCst, CodCliNte, CodConta_, ObsItmPed" & _
            " FROM ItReqCompra" & _
            " WHERE UltReqCmp = " & CodIntPedido & " AND ItmEncSrv = " & CodIntRegisto

        '-------------
        ' Dados Gerais
        '-------------
        Using DsRegisto As DataSet = Funções.BDSelect(StrSql)

            ' An empty result leaves the controls as the previous row left them, though
            ' DesactivarControlos still runs.
            If DsRegisto.Tables.Count <> 0 Then
                If DsRegisto.Tables(0).Rows.Count <> 0 Then
                    ' An exception while filling is shown in the Erro dialog, and the remaining
                    ' fields of the row are skipped; the lock state is still applied afterwards.
                    Try
                        With DsRegisto.Tables(0).Rows(0)

                            'Fornecedor
                            CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                            CarregarFornecedor()

                            'Descrição registo
                            DscRegisto.Text = If(Not .IsNull("DscAptReg"), .Item("DscAptReg"), "")

                            'Item
                            Item.Text = CodIntRegisto.ToString("00")

                            'Custo total
                            CustoTotal.Text = CDbl(If(Not .IsNull("TotVlrEnc"), .Item("TotVlrEnc"), 0)).ToDecimal

                            'Grau Urgência
                            Urgencia = If(Not .IsNull("PriPedTrb"), .Item("PriPedTrb"), 2)
                            ' PriPedTrb must fall between 0 and 3 to match the four combo entries;
                            ' any other value, such as 5 or -1, falls back to 2, as a null does.
                            If Urgencia < 0 Or Urgencia > 3 Then Urgencia = 2
                            CBUrgencia.SelectedIndex = Urgencia

                            'OT
                            CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                            ' CarregarOT runs first and can overwrite the object, mode and system
                            ' code; the stored columns read after it take precedence.
                            CarregarOT()

                            'Objecto
                            CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                            CarregarObjecto()

                            'Sistema
                            CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")

                            'Tipo de Entidade
                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper() = "I" Then
                                CenCusto.Tag = "CenCusto"
                            ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper() = "E" Then
                                CenCusto.Tag = "Cliente"
                            Else
                                CenCusto.Tag = "CenCusto"
                            End If
                            ' Relabels the field for the chosen mode before the stored cost centre
                            ' or client is loaded into it.
                            VerificarOrigem()

                            'Centro de Custo ou Cliente
                            If CenCusto.Tag = "CenCusto" Then
                                RegCentroCusto.CodCenCusto = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                CarregarCentroCusto()
                            ElseIf CenCusto.Tag = "Cliente" Then
                                RegCliente.CodCliente = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                CarregarCliente()
                            End If
                            ' Sets which imputation fields are editable from the OT and object
                            ' just loaded.
                            VerificarBotoes()

                            'Rubrica 
                            CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                            CarregarRubrica()

                            'Observações
                            Observacoes.Text = If(Not .IsNull("ObsItmPed"), .Item("ObsItmPed"), "")

                        End With
                    Catch ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If

            DsRegisto.Clear()
        End Using

        ' Applied last, so the lock state overrides the enabled states set by VerificarBotoes.
        Call DesactivarControlos()

        Alterar = True

    End Sub

    Public Sub SeleccionarCentroCusto()
        ' Uses the shared cost-centre picker on Principal for a single choice, pre-filtered by the
        ' current code. The picked node is applied only when the dialog returns OK and the row is
        ' not locked.
        With Principal.SelCentrosCusto

            .Filtro = True
            .MultiCentrosCusto = False

            'Parametrized
            .Parametrização = False

            'Filtro
            If CodCenCusto.Tag <> "" Then
                .Nível1 = CodCenCusto.Tag
            End If

            'Carregar Parametros
            If .ShowDialog() = Windows.Forms.DialogResult.OK And Not RegBloqueado Then
                ' The selected node's Tag carries the cost-centre code.
                RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If

        End With
    End Sub
    Public Sub SeleccionarCliente()
        ' Same pattern for clients; the picked list item's text is taken as the client code.
        With Principal.SelCliente

            .Filtro = True
            .MultiCliente = False

            'Parametrized
            .Parametrização = False

            'Filtro
            If CodCenCusto.Tag <> "" Then
                .Item = CodCenCusto.Tag
            End If

            'Carregar Parametros
            If .ShowDialog() = Windows.Forms.DialogResult.OK And Not RegBloqueado Then
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If

        End With
    End Sub
    Public Sub SeleccionarObjecto()
        ' Object picker in single-selection mode with no pre-filter; the picked item's text
        ' becomes CodObjecto.Tag.
        With Principal.SelObjectos

            .MultiObjectos = False

            'Carregar Parametros
            If .ShowDialog() = Windows.Forms.DialogResult.OK And Not RegBloqueado Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If

        End With
    End Sub
    Public Sub SeleccionarOT()
        ' The OT is picked through Principal.SelTiposTrabalho in single-selection mode; loading it
        ' also loads its object and imputation.
        With Principal.SelTiposTrabalho

            .MultiOTS = False

            'Carregar Parametros
            If .ShowDialog() = Windows.Forms.DialogResult.OK And Not RegBloqueado Then

                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If

        End With
    End Sub
    Public Sub SeleccionarRubrica()
        ' Rubric picker limited to RubApontamento rubrics and pre-filtered by the current code;
        ' the selected node's Tag is the rubric code.
        With Principal.SelRubricas

            .MultiRubricas = False

            'Não mostrar parametrized
            .Parametrização = False

            'Apenas mostrar Rubricas de Apontamento
            .RubApontamento = True

            If CodRubrica.Tag <> "" Then
                .Nível1 = CodRubrica.Tag
            End If

            'Carregar Parametros
            If .ShowDialog() = Windows.Forms.DialogResult.OK And Not RegBloqueado Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If

        End With
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure. A failure switches to the first tab, lets
    ''' it repaint through DoEvents, shows a message and focuses the field. Text "&lt;--&gt;" counts
    ''' as an empty field.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' OT checks apply only while CodOT is enabled; a filled OT must also pass
        ' VerificarUtilizadorOT for the current user.
        If CodOT.Enabled Then
            If CodOT.Text.Trim = "<-->" Then
                TBPedido.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0430"), vbInformation + vbOKOnly, Funções.LoadString("F0020")) 'Atenção, preencha o campo OT.
                CodOT.Focus()
                Return False
            End If
            If Not String.IsNullOrEmpty(CodOT.Tag) AndAlso Not Funções.VerificarUtilizadorOT(Principal.Utilizador, CodOT.Tag, False) Then
                TBPedido.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F2988"), vbExclamation, Funções.LoadString("F0020")) 'Não tem permissões para aceder à OT
                CodOT.Focus()
                Return False
            End If
        End If

        ' An object is required while CodObjecto is enabled, and a chosen object must be active in
        ' RegObjecto.
        If CodObjecto.Enabled And CodObjecto.Text.Trim = "<-->" Then
            TBPedido.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), vbInformation + vbOKOnly, Funções.LoadString("F0020")) 'Atenção, preencha o campo Viatura/Objecto.
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then
            TBPedido.SelectedIndex = 0
            Application.DoEvents()
            'O Objecto seleccionado encontra-se inactivo.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = "<-->" Then
            TBPedido.SelectedIndex = 0
            Application.DoEvents()

            If CenCusto.Tag = "CenCusto" Then
                MsgBox(Funções.LoadString("F0310"), vbInformation + vbOKOnly, Funções.LoadString("F0020")) 'Atenção, preencha o Centro de Custo.
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(Funções.LoadString("F0397"), vbInformation + vbOKOnly, Funções.LoadString("F0020")) 'Atenção, preencha o Cliente.
            End If

            CodCenCusto.Focus()
            Return False
        ElseIf CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodCenCusto.Tag) AndAlso RegCentroCusto.Inactivo Then
            TBPedido.SelectedIndex = 0
            Application.DoEvents()
            'O Centro de Custo seleccionado encontra-se inactivo.
            MsgBox(Funções.LoadString("F5066"), vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
            CodCenCusto.Focus()
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' A filled OT locks out direct object and cost-centre entry. A filled object without an OT
    ''' locks out OT and cost-centre entry. With neither, all three are open: for example, clearing
    ''' the OT and filling the object leaves only the object editable.
    ''' </summary>
    Public Sub VerificarBotoes()
        If Not String.IsNullOrEmpty(CodOT.Text) And CodOT.Text <> "<-->" Then
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = False
            Objecto.Enabled = False
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
        ElseIf Not String.IsNullOrEmpty(CodObjecto.Text) And CodObjecto.Text <> "<-->" Then
            CodOT.Enabled = False
            OT.Enabled = False
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
        Else
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = True
            CenCusto.Enabled = True

            ' In the open case focus moves on from the field just left, from OT to the object
            ' button and from object to the cost-centre button, unless the last key was Shift+Tab.
            If Key <> (Keys.Shift Or Keys.Tab) Then
                If ControlFocus = CodOT.Name Then
                    CenCusto.State = System.Windows.Forms.VisualStyles.PushButtonState.Normal
                    Objecto.Focus()
                ElseIf ControlFocus = CodObjecto.Name Then
                    CenCusto.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Relabels the imputation field for the mode in CenCusto.Tag and refills it from the cached
    ''' record of that mode, allowing 20-character codes for cost centres and 10 for clients.
    ''' </summary>
    Public Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052") 'Centro de Custo
            ' Only cost centres are greyed when inactive; client mode always uses the normal text
            ' colour.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053") 'Cliente
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If
    End Sub

End Class
