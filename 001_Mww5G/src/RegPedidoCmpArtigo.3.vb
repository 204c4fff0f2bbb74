' Handles browsing, saving and field loading for a dialog that edits one article line of a
' purchase request, opened from either of two parent forms that each hold an LVArt list. The
' form's Tag picks the mode: "AbrirArtigo" and "AbrirArtigoPedNovo" browse lines of the matching
' parent list, and "IncluirArtigoPedNovo" adds a line. Reg and TotalReg hold the zero-based
' position and the count in that list. Aplicar being enabled marks unsaved edits. The Carregar
' methods keep cached records and reload them only when a control's Tag code changes.
Imports ObsaRen

Partial Public Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Jumps to the last line of the parent list; a press while already there only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim SaveOK As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                ' vbOKCancel (1) plus vbAbortRetryIgnore (2) gives 3, the Yes/No/Cancel button
                ' set, so the answers are tested as 2 (Cancel), 7 (No) and 6 (Yes).
                Dim RegistosAlterados As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                ' Cancel keeps the user on the current line with the edits intact.
                If RegistosAlterados = 2 Then
                    SaveOK = False
                ElseIf RegistosAlterados = 7 Then
                    ' No discards the edits: clearing Aplicar stops the prompt from coming back
                    ' and lets the move go ahead.
                    Aplicar.Enabled = False
                    SaveOK = True
                ElseIf RegistosAlterados = 6 Then
                    ' Yes moves only if the user has access to module "PCMP01" and GravarArtigo
                    ' succeeds; otherwise SaveOK stays False and the unsaved line stays on screen.
                    SaveOK = False
                    If Funções.VerificarAcessoModulos(Utilizador, "PCMP01", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            SaveOK = True
                        End If
                    End If
                End If
            End If
            If SaveOK Then
                ' Example: with TotalReg = 5, Reg becomes 4 and the counter reads "5 / 5".
                Reg = TotalReg - 1
                'Artigo
                If Me.Tag = "AbrirArtigo" Then
                    ' Moves the parent list's selection with the dialog, then loads the line whose
                    ' internal code is stored in that item's Tag.
                    With RegPedidoCmp.LVArt
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntArtigo = .Items(Reg).Tag
                        LerArtigo()
                    End With
                End If
                'Artigo Pedido Novo
                If Me.Tag = "AbrirArtigoPedNovo" Then
                    With RegPedidoCmpNovo.LVArt
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntArtigo = .Items(Reg).Tag
                        LerArtigo()
                    End With
                End If
                ' Shown one-based while Reg is zero-based.
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same prompt-then-move flow as MoveLast_Click, one line forward; the guard keeps Reg + 1
    ''' inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim SaveOK As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Dim RegistosAlterados As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If RegistosAlterados = 2 Then
                    SaveOK = False
                ElseIf RegistosAlterados = 7 Then
                    Aplicar.Enabled = False
                    SaveOK = True
                ElseIf RegistosAlterados = 6 Then
                    SaveOK = False
                    If Funções.VerificarAcessoModulos(Utilizador, "PCMP01", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            SaveOK = True
                        End If
                    End If
                End If
            End If
            If SaveOK Then
                ' Example: from Reg = 1 of 5, the third item is selected and the counter reads "3
                ' / 5".
                Reg = Reg + 1
                'Artigo
                If Me.Tag = "AbrirArtigo" Then
                    With RegPedidoCmp.LVArt
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntArtigo = .Items(Reg).Tag
                        LerArtigo()
                    End With
                End If
                'Artigo Pedido Novo
                If Me.Tag = "AbrirArtigoPedNovo" Then
                    With RegPedidoCmpNovo.LVArt
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntArtigo = .Items(Reg).Tag
                        LerArtigo()
                    End With
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps one line back; the Reg &lt;&gt; 0 guard keeps Reg - 1 from going negative, where
    ''' Items(Reg) would throw.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim SaveOK As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Dim RegistosAlterados As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If RegistosAlterados = 2 Then
                    SaveOK = False
                ElseIf RegistosAlterados = 7 Then
                    Aplicar.Enabled = False
                    SaveOK = True
                ElseIf RegistosAlterados = 6 Then
                    SaveOK = False
                    If Funções.VerificarAcessoModulos(Utilizador, "PCMP01", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            SaveOK = True
                        End If
                    End If
                End If
            End If
            If SaveOK Then
                Reg = Reg - 1
                'Artigo
                If Me.Tag = "AbrirArtigo" Then
                    With RegPedidoCmp.LVArt
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntArtigo = .Items(Reg).Tag
                        LerArtigo()
                    End With
                End If
                'Artigo Pedido Novo
                If Me.Tag = "AbrirArtigoPedNovo" Then
                    With RegPedidoCmpNovo.LVArt
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntArtigo = .Items(Reg).Tag
                        LerArtigo()
                    End With
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Opens the object picker, then puts focus back on its code box.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    ''' <summary>
    ''' Saves or includes the line and closes the dialog with OK; on a refused access or failed save
    ''' the dialog stays open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        OK.Focus()
        ' Disabling OK and showing the wait cursor block a second click while the save runs.
        OK.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' Gravar Linha do pedido de Compra
        If Me.Tag = "AbrirArtigo" Then
            If Funções.VerificarAcessoModulos(Utilizador, "PCMP01", True) Then
                ' With no pending edits nothing is written, and the dialog just closes with OK.
                If Aplicar.Enabled Then
                    If GravarArtigo() Then
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        ' Setting DialogResult on a modally shown form closes it; vbOK has the
                        ' same value, 1, as DialogResult.OK.
                        Me.DialogResult = vbOK
                    End If
                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = vbOK
                End If
            End If
        End If
        ' Grava Linha do pedido de Compra do Pedido Novo
        If Me.Tag = "AbrirArtigoPedNovo" Then
            If Funções.VerificarAcessoModulos(Utilizador, "PCMP01", True) Then
                If Aplicar.Enabled Then
                    If GravarArtigo() Then
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        Me.DialogResult = vbOK
                    End If
                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = vbOK
                End If
            End If
        End If
        ' Grava Linha do pedido de Compra do Pedido Novo
        If Me.Tag = "IncluirArtigoPedNovo" Then
            If Funções.VerificarAcessoModulos(Utilizador, "PCMP01", True) Then
                ' In inclusion mode IncluirArtigo is called whether or not Aplicar is enabled.
                If IncluirArtigo() Then
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = vbOK
                End If
            End If
        End If
        ' Runs on every path, so a failed attempt still leaves OK clickable and the cursor
        ' restored.
        OK.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by both destination radio buttons. Any toggle counts as an edit only when the line is
    ''' editable and not locked, and CodIntPedidoMat is -1.
    ''' </summary>
    Private Sub OPAplDirecta_CheckedChanged(sender As Object, e As EventArgs) Handles OPEntArmazem.CheckedChanged, OPAplDirecta.CheckedChanged
        If Alterar And RegBloqueado = False And CodIntPedidoMat = -1 Then Aplicar.Enabled = True
        ' Direct application has no warehouse, so the code is cleared and the cost-centre button
        ' is shown in bold brown instead.
        If OPAplDirecta.Checked Then
            CodArmazem.Tag = ""
            CodArmazem.Text = ""
            Armazem.Enabled = False
            CodArmazem.Enabled = False
            CenCusto.ButtonColor = Color.Brown
            CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)
            ' Keeps the button's drawn state in step with whether its code box is enabled.
            CenCusto.State = If(CodCenCusto.Enabled, VisualStyles.PushButtonState.Normal, VisualStyles.PushButtonState.Disabled)
        ElseIf OPEntArmazem.Checked Then
            ' Puts back the last warehouse code cached in RegArmazem, so switching back fills the
            ' box without picking a warehouse again.
            With RegArmazem
                CodArmazem.Tag = .CodArmazem
                CarregarArmazem()
            End With
            Armazem.Enabled = True
            CodArmazem.Enabled = True
            Armazem.ForeColor = Color.Brown
            Armazem.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)
            CenCusto.ButtonColor = SystemColors.ControlText
            CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Regular)
            CenCusto.State = If(CodCenCusto.Enabled, VisualStyles.PushButtonState.Normal, VisualStyles.PushButtonState.Disabled)
        End If
    End Sub

    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    Private Sub QtdArtigo_GotFocus(sender As Object, e As EventArgs) Handles QtdArtigo.GotFocus, Observacoes.GotFocus, CustoTotal.GotFocus, CustoArtigo.GotFocus
        ' Selecting all text on entry lets a typed value replace the old one.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub QtdArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles QtdArtigo.KeyPress, CustoTotal.KeyPress, CustoArtigo.KeyPress
        ' Each key goes through Funções.ValidarNumero, and the character it returns is the one
        ' kept.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub QtdArtigo_LostFocus(sender As Object, e As EventArgs) Handles QtdArtigo.LostFocus
        ' An emptied quantity becomes 0 so CalcularCustoTotal works with a number.
        If QtdArtigo.Text = "" Then QtdArtigo.Text = 0
        CalcularCustoTotal()
    End Sub

    Private Sub QtdArtigo_TextChanged(sender As Object, e As EventArgs) Handles QtdArtigo.TextChanged, Observacoes.TextChanged, CustoTotal.TextChanged, CustoArtigo.TextChanged
        ' Uses the same edit condition as the destination toggles.
        If Alterar And RegBloqueado = False And CodIntPedidoMat = -1 Then Aplicar.Enabled = True
    End Sub

    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Starts browsing from the parent list and needs at least one selected item there, because
    ''' SelectedItems(0) is read.
    ''' </summary>
    Sub AbrirArtigo()
        With RegPedidoCmp.LVArt
            Reg = .SelectedItems(0).Index
            ' TotalReg is taken once here, so the navigation bounds match the list as it was when
            ' the dialog opened.
            TotalReg = .Items.Count
            Registo.Text = Reg + 1 & " / " & TotalReg
            CodIntArtigo = .SelectedItems(0).Tag
            LerArtigo()
        End With
    End Sub

    ''' <summary>
    ''' Same as AbrirArtigo, but reads the list on the new-request parent form.
    ''' </summary>
    Sub AbrirArtigoPedNovo()
        With RegPedidoCmpNovo.LVArt
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = Reg + 1 & " / " & TotalReg
            CodIntArtigo = .SelectedItems(0).Tag
            LerArtigo()
        End With
    End Sub

    Sub CalcularCustoTotal()
        ' Total is quantity times unit cost, or 0 when either text is not numeric. Example:
        ' quantity 3 and cost 4.5 give 13.5.
        CustoTotal.Text = MyExtensions.ToDecimal(If(IsNumeric(QtdArtigo.Text) And IsNumeric(CustoArtigo.Text), CDbl(QtdArtigo.Text) * CDbl(CustoArtigo.Text), 0))
    End Sub

    Sub CarregarArmazem()
        With RegArmazem
            ' Reloads only when nothing is cached or the Tag code differs, so repeated calls for
            ' the same warehouse skip the lookup.
            If String.IsNullOrEmpty(.CodArmazem) OrElse .CodArmazem <> CodArmazem.Tag Then .CodArmazem = CodArmazem.Tag : Parametros.CarregarArmazem(RegArmazem, Utilizador, True)
            CodArmazem.Tag = .CodArmazem : CodArmazem.Text = .Texto.ToUpper
        End With
    End Sub

    Sub CarregarArtigo()
        Dim PrecoArt As Boolean = False
        With RegArtigo
            ' PrecoArt is set only on a real reload, so the unit cost below is replaced only when
            ' the article changes, and a cost typed for the same article is kept.
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then .CodArtigo = CodArtigo.Tag : Funções.CarregarArtigo(RegArtigo, Utilizador) : PrecoArt = True
            ' Inactive articles are shown in grey.
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText) : CodArtigo.Tag = .CodArtigo : CodArtigo.Text = .Texto.ToUpper : UndArtigo.Text = .UndArtigo
            If Alterar And PrecoArt Then
                ' Written with three decimals and thousands separators, then the total is
                ' recomputed from it.
                CustoArtigo.Text = .CstArtigo.ToString("#,##0.000")
                CalcularCustoTotal()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlike the cached loaders, this always reloads; callers set RegCentroCusto.CodCenCusto
    ''' before calling it.
    ''' </summary>
    Sub CarregarCentroCusto()
        With RegCentroCusto
            Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText) : CodCenCusto.Tag = .CodCenCusto : CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' For external entities the cost-centre box holds the client: its Tag gets the client code and
    ''' its text the client's Texto.
    ''' </summary>
    Sub CarregarCliente()
        With RegCliente
            Funções.CarregarCliente(RegCliente, Utilizador)
            CodCenCusto.ForeColor = SystemColors.WindowText : CodCenCusto.Tag = .CodCliente : CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    Sub CarregarFornecedor()
        With RegForncedor
            ' Same cached reload rule as CarregarArmazem.
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then .CodFornecedor = CodFornecedor.Tag : Funções.CarregarFornecedor(RegForncedor)
            CodFornecedor.Tag = .CodFornecedor : CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub

    Sub CarregarObjecto()
        With RegObjecto
            ' Same cached reload rule; inactive objects are shown in grey.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then .CodObjecto = CodObjecto.Tag : Funções.CarregarObjecto(RegObjecto, Utilizador)
            CodObjecto.Tag = .CodObjecto : CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' Entity type "I" routes the line to a cost centre and "E" to a client. CenCusto.Tag
            ' records which one, and VerificarOrigem runs only when that changes.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then CenCusto.Tag = "CenCusto" : VerificarOrigem()
                RegCentroCusto.CodCenCusto = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then CenCusto.Tag = "Cliente" : VerificarOrigem()
                RegCliente.CodCliente = .CodCliente
                CarregarCliente()
            End If
            CodSistema = .CodSistema
            ' The buttons are rechecked only while the line may be edited.
            If Alterar And RegBloqueado = False Then VerificarBotoes()
        End With
    End Sub

    ''' <summary>
    ''' Loads the work order, then its object. The object's routing is applied first, and the work
    ''' order's cost centre or client and its CodSistema then overwrite it.
    ''' </summary>
    Sub CarregarOT()
        With RegOT1
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then .CodOT = CodOT.Tag : Funções.CarregarOT(RegOT1, Utilizador)
            CodOT.Tag = .CodOT : CodOT.Text = .Texto.ToUpper
            CodObjecto.Tag = .CodObjecto : CarregarObjecto()
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then CenCusto.Tag = "CenCusto" : VerificarOrigem()
                RegCentroCusto.CodCenCusto = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then CenCusto.Tag = "Cliente" : VerificarOrigem()
                RegCliente.CodCliente = .CodCliente
                CarregarCliente()
            End If
            CodSistema = .CodSistema
            If Alterar And RegBloqueado = False Then VerificarBotoes()
        End With
    End Sub

    Sub CarregarRubrica()
        With RegRubrica
            ' Same cached reload rule as the other loaders.
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then .CodRubrica = CodRubrica.Tag : Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica : CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Only "IncluirArtigoPedNovo" opens the article fields for typing. In browsing modes they are
    ''' read-only, and the routing fields follow RegBloqueado instead.
    ''' </summary>
    Sub DesactivarControlos()
        ' If(..., 1, 0) is converted to Boolean, so 1 enables the button and 0 disables it.
        Fornecedor.Enabled = If(Me.Tag = "IncluirArtigoPedNovo", 1, 0)
        ' Read-only boxes are set to White so they do not take the default grey of a read-only
        ' TextBox; editable ones use the normal window colour.
        CodFornecedor.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : CodFornecedor.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        Artigo.Enabled = If(Me.Tag = "IncluirArtigoPedNovo", 1, 0)
        CodArtigo.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : CodArtigo.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        CBArtigo.Enabled = False
        Codigo.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : Codigo.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        Descricao.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : Descricao.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        ' The unit is always read-only, since CarregarArtigo fills it from the article record.
        UndArtigo.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : UndArtigo.ReadOnly = True
        QtdArtigo.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : QtdArtigo.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        CustoArtigo.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : CustoArtigo.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        CustoTotal.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : CustoTotal.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        CBUrgencia.Enabled = If(Me.Tag = "IncluirArtigoPedNovo", 1, 0)
        OPAplDirecta.Enabled = Not RegBloqueado
        OPEntArmazem.Enabled = Not RegBloqueado
        ' The warehouse picker is usable only on an unlocked line set to warehouse entry.
        Armazem.Enabled = If(Not RegBloqueado, OPEntArmazem.Checked, False)
        CodArmazem.Enabled = If(Not RegBloqueado, OPEntArmazem.Checked, False)
        OT.Enabled = If(RegBloqueado, 0, 1) : CodOT.BackColor = If(RegBloqueado, Color.White, SystemColors.Window) : CodOT.ReadOnly = RegBloqueado
        Objecto.Enabled = If(RegBloqueado, 0, 1) : CodObjecto.BackColor = If(RegBloqueado, Color.White, SystemColors.Window) : CodObjecto.ReadOnly = RegBloqueado
        CenCusto.Enabled = If(RegBloqueado, 0, 1) : CodCenCusto.BackColor = If(RegBloqueado, Color.White, SystemColors.Window) : CodCenCusto.ReadOnly = RegBloqueado
        Rubrica.Enabled = If(RegBloqueado, 0, 1) : CodRubrica.BackColor = If(RegBloqueado, Color.White, SystemColors.Window) : CodRubrica.ReadOnly = RegBloqueado
        Observacoes.BackColor = If(Me.Tag <> "IncluirArtigoPedNovo", Color.White, SystemColors.Window) : Observacoes.ReadOnly = Me.Tag <> "IncluirArtigoPedNovo"
        ' A locked line cannot be confirmed with OK.
        OK.Enabled = Not RegBloqueado
    End Sub

End Class
