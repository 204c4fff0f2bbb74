' Edits one row of table PrevisaoPTs, keyed by UltAptPrv and tied to CodPedido, in one of two
' modes chosen by the form's Tag. With "AbrirOrcMaoObra" it reads the row selected in
' EstadoPedido.LVOrc1 and can step through that list. With "IncluirOrcMaoObra" it first inserts a
' bare row under a new key, fills that row on save, and deletes it if the user cancels or closes
' the form. The five numeric boxes recompute one another as the user types, while the Alterar flag
' and Focused checks keep code-driven changes from cascading or marking the record dirty. Saving
' runs ValidarDados, updates the row and mirrors the values into the list view, and Aplicar's
' Enabled state serves as the unsaved-changes marker.
Option Explicit On

Imports ObsaRen
Public Class RegOrcMaoObra
    '
    Private Alterar As Boolean = True
    '
    Public CodPedido As String
    ''' <summary>
    ''' When True, edits never enable Aplicar, and in AbrirOrcMaoObra mode OK is disabled at load.
    ''' </summary>
    Public RegBloqueado As Boolean
    '
    Private DS As New DataSet
    ''' <summary>
    ''' Each helper receives Principal.Produto in Load before any other call is made on it.
    ''' </summary>
    Private Funções As New Functions
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    '
    Private Reg As Integer = 0
    ''' <summary>
    ''' Reg is the zero-based index of the current item in EstadoPedido.LVOrc1 and TotalReg is that
    ''' list's item count. Both are set only in AbrirOrcMaoObra mode, where they drive the
    ''' navigation buttons.
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' UltAptPrv key of the row being edited, used by every query this form runs. In Incluir mode
    ''' it comes from CalcularCódigoPrevisãoPT, and IncluirOrcMaoObra treats -1 as having no key.
    ''' </summary>
    Private CodReg As Integer
    '
    Private RegEspecialidade As Functions.Especialidade
    ''' <summary>
    ''' Buffer handed to Parametros.CarregarRubrica; its CodRubrica and Texto are read back into the
    ''' CodRubrica box.
    ''' </summary>
    Private RegRubrica As New Parametros.Rubrica
    '
    Private Sub RegOrcMaoObra_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cleanup runs only when FechadoPeloUtilizador returns True for this close. In Incluir
        ' mode the row currently under CodReg is then deleted, so a bare inserted row does not
        ' remain in PrevisaoPTs.
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirOrcMaoObra" Then ApagarOrcMaoObra()
        End If
    End Sub
    '
    Private Sub RegOrcMaoObra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '
        Me.AcceptButton = Me.OK
        ' Enter triggers OK and Escape triggers Cancelar.
        Me.CancelButton = Me.Cancelar
        '
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        '
        With Funções
            Especialidade.Text = .LoadString("F0273")
            LBHH.Text = .LoadString("F0286") & ":"
            '
            LBCustoHH.Text = .LoadString("F0127") & ":"
            LBCustoPrevisto.Text = .LoadString("F0821") & ":"
            LBMargem.Text = .LoadString("F2229") & " (%):"
            LBPrecoPrevisto.Text = .LoadString("F2230") & ":"
            '
            Rubrica.Text = .LoadString("F0054")
            '
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        '
        If Me.Tag = "AbrirOrcMaoObra" Then
            Me.Text = Funções.LoadString("F0826")
            '
            AbrirOrcMaoObra()
            '
            If RegBloqueado = True Then OK.Enabled = False
            Aplicar.Enabled = False
        End If
        '
        If Me.Tag = "IncluirOrcMaoObra" Then
            Me.Text = Funções.LoadString("F0827")
            '
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            '
            Registo.Visible = False
            '
            CodReg = Funções.CalcularCódigoPrevisãoPT()
            If IncluirOrcMaoObra() = False Then Me.DialogResult = DialogResult.Cancel
            '
            HH.Text = CDbl(0).ToString("#,##0.00")
            CustoHH.Text = CDbl(0).ToString("#,##0.00")
            CustoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            Margem.Text = CDbl(0).ToString("#,##0.00")
            PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            'Do Código da Rúbrica
            CodRubrica.Tag = Propriedades.RubHH
            '
            CarregarRubrica()
            '
            Aplicar.Enabled = False
        End If
        '
    End Sub
    '
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' Applies changes without closing the form. Access code MAN005 is checked first, and a
        ' successful save clears the dirty marker.
        If Me.Tag = "AbrirOrcMaoObra" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                '
                If GravarOrcMaoObra() = True Then
                    '
                    Aplicar.Enabled = False
                    '
                End If
            End If
        End If
        '
        If Me.Tag = "IncluirOrcMaoObra" Then
            ' After a save the form is reused for the next new line. Alterar is lowered so the
            ' resets below do not re-enable Aplicar, then a fresh key and bare row are created.
            ' The Especialidade and numeric fields are cleared while the Rubrica is kept.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                '
                If GravarOrcMaoObra() = True Then
                    '
                    Alterar = False
                    '
                    CodReg = Funções.CalcularCódigoPrevisãoPT()
                    If IncluirOrcMaoObra() = False Then Me.DialogResult = DialogResult.Cancel
                    '
                    CodEspecialidade.Tag = ""
                    CodEspecialidade.Text = ""
                    HH.Text = CDbl(0).ToString("#,##0.00")
                    CustoHH.Text = CDbl(0).ToString("#,##0.00")
                    CustoPrevisto.Text = CDbl(0).ToString("#,##0.00")
                    Margem.Text = CDbl(0).ToString("#,##0.00")
                    PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
                    '
                    Aplicar.Enabled = False
                    '
                    Alterar = True
                    '
                End If
            End If
        End If
        '
    End Sub
    '
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' In Abrir mode cancelling only drops unsaved edits; anything already applied stays
        ' written.
        If Me.Tag = "AbrirOrcMaoObra" Then
            DS.Clear()
            Me.DialogResult = DialogResult.Cancel
        End If
        '
        If Me.Tag = "IncluirOrcMaoObra" Then
            ' The form stays open if the row under CodReg cannot be deleted.
            If ApagarOrcMaoObra() = True Then
                '
                DS.Clear()
                Me.DialogResult = DialogResult.Cancel
                '
            End If
        End If
        '
    End Sub
    '
    Private Sub CodEspecialidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidade.GotFocus, CodRubrica.GotFocus
        ' The whole code is selected on entry, so typing replaces it.
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    '
    Private Sub CodEspecialidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEspecialidade.KeyDown
        ' F4 opens the same picker as the Especialidade button.
        If e.KeyCode = Keys.F4 Then
            SeleccionarEspecialidade()
        End If
    End Sub
    '
    Private Sub CodEspecialidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        ' Typing a period drops the committed code in Tag, so LostFocus then takes the whole typed
        ' text as the new code.
        If e.KeyChar = "." Then
            CodEspecialidade.Tag = ""
        End If
    End Sub
    '
    Private Sub CodEspecialidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidade.LostFocus
        ' Tag holds the code and Text shows the loaded Texto. Empty text clears the code.
        ' Otherwise the Tag survives only while the text still starts with it, and if not, the
        ' typed text becomes the code. For example, Tag "A1" with text "A1X" keeps "A1", while
        ' text "B2" makes "B2" the code. CarregarEspecialidade then reloads from the Tag.
        With CodEspecialidade
            If .Text = "" Then
                .Tag = ""
            Else
                If .Tag <> "" Then
                    If .Text.StartsWith(CStr(.Tag)) = False Then
                        .Tag = .Text
                    End If
                Else
                    .Tag = .Text
                End If
            End If
            CarregarEspecialidade()
        End With
    End Sub
    '
    Private Sub CodEspecialidade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidade.TextChanged, CodRubrica.TextChanged
        ' Shared by both code boxes. Outside of loads it marks the record dirty unless it is
        ' blocked, and it drops the Tag once the text stops starting with it, so an edited code is
        ' not saved under the old one.
        If Alterar = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            Dim Reg As TextBox
            Reg = CType(sender, TextBox)
            If IsNothing(Reg.Tag) = False Then
                If Reg.Text.StartsWith(CStr(Reg.Tag)) = False Then
                    Reg.Tag = ""
                End If
            End If
        End If
    End Sub
    '
    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub
    '
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub
    '
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        ' Follows the same Tag and Text rules as CodEspecialidade_LostFocus. CarregarRubrica may
        ' then replace the Tag with the code that its loader returns.
        With CodRubrica
            If .Text = "" Then
                .Tag = ""
            Else
                If .Tag <> "" Then
                    If .Text.StartsWith(CStr(.Tag)) = False Then
                        .Tag = .Text
                    End If
                Else
                    .Tag = .Text
                End If
            End If
            CarregarRubrica()
        End With
    End Sub
    '
    Private Sub CustoHH_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoHH.GotFocus, HH.GotFocus, CustoPrevisto.GotFocus, Margem.GotFocus, PrecoPrevisto.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    '
    Private Sub CustoHH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoHH.KeyPress, HH.KeyPress, CustoPrevisto.KeyPress, PrecoPrevisto.KeyPress
        ' Each typed character is replaced by whatever ValidarNumero returns for it; Margem uses
        ' ValidarNumeroNegativo instead.
        e.KeyChar = CChar(Funções.ValidarNumero(CStr(e.KeyChar)))
    End Sub
    '
    Private Sub CustoHH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoHH.LostFocus, HH.LostFocus, CustoPrevisto.LostFocus, Margem.LostFocus, PrecoPrevisto.LostFocus
        ' On leaving a numeric box, empty text becomes 0.00 and numeric text is reformatted, for
        ' example 1234.5 shows as 1,234.50 with the current culture's separators. Non-numeric text
        ' is left as it is for ValidarDados to refuse.
        Dim Reg As TextBox = DirectCast(sender, TextBox)
        If String.IsNullOrEmpty(Reg.Text) Then
            Reg.Text = CDbl(0).ToString("#,##0.00")
        Else
            If IsNumeric(Reg.Text) Then Reg.Text = CDbl(Reg.Text).ToString("#,##0.00")
        End If
    End Sub
    '
    Private Sub CustoHH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoHH.TextChanged
        ' Only typing in the focused box recalculates. When other code sets CustoHH.Text the
        ' Focused test fails, which keeps the boxes from updating one another in a loop.
        If Alterar = True And CustoHH.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            '
            Call CalcularCustoPrevisto()
            '
        End If
    End Sub
    '
    Private Sub CustoPrevisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoPrevisto.TextChanged
        If Alterar = True And CustoPrevisto.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            '
            If IsNumeric(CustoPrevisto.Text) And IsNumeric(HH.Text) Then
                ' Typing a total works backwards to CustoHH = CustoPrevisto / HH, so 200 over 8
                ' gives 25.00. An HH of 0 gives 0.00 instead of dividing.
                If CDbl(HH.Text) = 0 Then
                    CustoHH.Text = CDbl(0).ToString("#,##0.00")
                Else
                    CustoHH.Text = (CDbl(CustoPrevisto.Text) / CDbl(HH.Text)).ToString("#,##0.00")
                End If
            Else
                CustoHH.Text = CDbl(0).ToString("#,##0.00")
            End If
            '
            If IsNumeric(CustoPrevisto.Text) And IsNumeric(Margem.Text) Then
                ' PrecoPrevisto = CustoPrevisto × (1 + Margem / 100), so 200 with a Margem of 25
                ' gives 250.00. A negative Margem lowers the price.
                PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
            Else
                PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            End If
            '
        End If
    End Sub
    '
    Private Sub Especialidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Especialidade.Click
        ' Focus returns to the code box after the picker closes.
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub
    '
    Private Sub HH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HH.TextChanged
        ' HH feeds the same forward calculation as CustoHH.
        If Alterar = True And HH.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            '
            Call CalcularCustoPrevisto()
            '
        End If
    End Sub
    '
    Private Sub Margem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Margem.KeyPress
        ' Margem is the only box filtered by ValidarNumeroNegativo.
        e.KeyChar = CChar(Funções.ValidarNumeroNegativo(CStr(e.KeyChar)))
    End Sub
    '
    Private Sub Margem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Margem.TextChanged
        ' A Margem change recomputes only PrecoPrevisto and leaves both costs untouched.
        If Alterar = True And Margem.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            '
            If IsNumeric(CustoPrevisto.Text) And IsNumeric(Margem.Text) Then
                PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
            Else
                PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
            End If
            '
        End If
    End Sub
    '
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        If Reg = 0 Then
            Beep()
        Else
            ' An enabled Aplicar means unsaved edits. The style values OkCancel (1) and
            ' AbortRetryIgnore (2) add up to the Yes/No/Cancel button set. Cancel stays on the
            ' current record, Yes saves first, and No discards the edits and moves.
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Exit Sub
                    ' A failed save keeps the current record. When VerificarAcesso refuses, the
                    ' move goes ahead without saving.
                    Case MsgBoxResult.Yes : If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then If GravarOrcMaoObra() = False Then Exit Sub
                End Select
                '
                Aplicar.Enabled = False
            End If
            '
            Reg = 0
            '
            With EstadoPedido.LVOrc1.Items(Reg)
                ' The list view selection follows the form, and the item's Tag supplies the
                ' UltAptPrv key to read. Registo then shows the one-based position, so Reg 0 of 5
                ' items reads "1 / 5".
                .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
            End With
            LerOrcMaoObra()
            '
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        End If
    End Sub
    '
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' Beeps on the last item; otherwise it uses the same unsaved-changes prompt as MoveFirst.
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes : If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then If GravarOrcMaoObra() = False Then Exit Sub
                End Select
                '
                Aplicar.Enabled = False
            End If
            '
            Reg = TotalReg - 1
            '
            With EstadoPedido.LVOrc1.Items(Reg)
                .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
            End With
            LerOrcMaoObra()
            '
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        End If
    End Sub
    '
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' The last index is excluded here, so Reg + 1 below stays within the list.
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes : If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then If GravarOrcMaoObra() = False Then Exit Sub
                End Select
                '
                Aplicar.Enabled = False
            End If
            '
            Reg = Reg + 1
            '
            With EstadoPedido.LVOrc1.Items(Reg)
                .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
            End With
            LerOrcMaoObra()
            '
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        End If
    End Sub
    '
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' The first index is excluded here, so Reg - 1 below never goes negative.
        If Reg = 0 Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes : If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then If GravarOrcMaoObra() = False Then Exit Sub
                End Select
                '
                Aplicar.Enabled = False
            End If
            '
            Reg = Reg - 1
            '
            With EstadoPedido.LVOrc1.Items(Reg)
                .Selected = True : .Focused = True : .EnsureVisible()
                CodReg = CInt(.Tag)
            End With
            LerOrcMaoObra()
            '
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        End If
    End Sub
    '
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AbrirOrcMaoObra" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                'Verificar se já foram feitas alterações mas ainda não
                'foram gravadas
                If Aplicar.Enabled = True Then
                    If GravarOrcMaoObra() = False Then Exit Sub
                End If

                DS.Clear()
                Me.DialogResult = DialogResult.OK
            End If
        End If
        '
        If Me.Tag = "IncluirOrcMaoObra" Then
            ' A refused access or a failed save leaves the form open.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                '
                If GravarOrcMaoObra() = True Then
                    '
                    DS.Clear()
                    Me.DialogResult = DialogResult.OK
                    '
                End If
            End If
        End If
        '
    End Sub
    '
    Private Sub PrecoPrevisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrecoPrevisto.TextChanged
        If Alterar = True And PrecoPrevisto.Focused = True Then
            If RegBloqueado = False Then Aplicar.Enabled = True
            '
            If IsNumeric(CustoPrevisto.Text) And IsNumeric(PrecoPrevisto.Text) Then
                ' Margem = (PrecoPrevisto / CustoPrevisto − 1) × 100, so 250 over 200 gives 25.00.
                ' A zero cost yields 0.00 rather than dividing.
                If CDbl(CustoPrevisto.Text) = 0 Then
                    Margem.Text = CDbl(0).ToString("#,##0.00")
                Else
                    Margem.Text = CDbl(((CDbl(PrecoPrevisto.Text) / CDbl(CustoPrevisto.Text) - 1) * 100)).ToString("#,##0.00")
                End If
            Else
                Margem.Text = CDbl(0).ToString("#,##0.00")
            End If
            '
        End If
    End Sub
    '
    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        ' Focus returns to the code box after the picker closes.
        CodRubrica.Focus()
    End Sub
    '
    Public Sub AbrirOrcMaoObra()
        ' Needs an item selected in EstadoPedido.LVOrc1. That item's index becomes Reg and its Tag
        ' becomes the key to read.
        With EstadoPedido.LVOrc1
            Reg = .SelectedItems(0).Index
            '
            TotalReg = .Items.Count
            '
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            '
            CodReg = CInt(.SelectedItems(0).Tag)
            '
            LerOrcMaoObra()
            '
        End With
    End Sub
    '
    Public Function ApagarOrcMaoObra() As Boolean
        ' Deletes by key alone, without CodPedido. It returns BDDelete's result so callers can
        ' keep the form open when the delete fails.
        Dim SQL As String = String.Empty
        '
        SQL = "DELETE FROM PrevisaoPTs WHERE UltAptPrv = " & CStr(CodReg)
        If Funções.BDDelete(SQL) = True Then
            Return True
        Else
            Return False
        End If
    End Function
    '
    Public Sub CalcularCustoPrevisto()
        ' Forward calculation: CustoPrevisto = CustoHH × HH, so 25 × 8 gives 200.00, and
        ' PrecoPrevisto then follows from it and Margem. Non-numeric input yields 0.00.
        ' CustoPrevisto.Text has just been set to a number, so only Margem needs checking in the
        ' second step.
        If IsNumeric(CustoHH.Text) And IsNumeric(HH.Text) Then
            CustoPrevisto.Text = (CDbl(CustoHH.Text) * CDbl(HH.Text)).ToString("#,##0.00")
        Else
            CustoPrevisto.Text = CDbl(0).ToString("#,##0.00")
        End If
        '
        If IsNumeric(Margem.Text) Then
            PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
        Else
            PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
        End If
        '
    End Sub
    '
    Public Sub CarregarEspecialidade()
        ' AlteradoCodigo compares the previously loaded code with the box Tag before the reload.
        ' Only a real change overwrites CustoHH with the Especialidade's CustoHH, so reloading the
        ' same code keeps a cost the user typed. Recalculation is skipped while Alterar is False,
        ' as it is inside LerOrcMaoObra.
        Dim AlteradoCodigo As Boolean = False
        '
        With RegEspecialidade
            If .CodEspecialidade <> CodEspecialidade.Tag Then AlteradoCodigo = True
            .CodEspecialidade = CStr(CodEspecialidade.Tag)
            Funções.CarregarEspecialidade(RegEspecialidade)
            CodEspecialidade.Text = .Texto.ToUpper
            If AlteradoCodigo = True Then
                CustoHH.Text = (.CustoHH).ToString("#,##0.00")
                If Alterar = True Then
                    Call CalcularCustoPrevisto()
                End If
            End If
        End With
        '
    End Sub
    '
    Public Sub CarregarRubrica()
        ' The loader may change the code, so the Tag is reassigned from RegRubrica after the call
        ' and the Text shows the loaded Texto in upper case.
        With RegRubrica
            .CodRubrica = CStr(CodRubrica.Tag)
            Parametros.CarregarRubrica(RegRubrica, True)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub
    '
    Public Function GravarOrcMaoObra() As Boolean
        ' Nothing is written unless ValidarDados passes. Nine columns, indices 0 to 8, are updated
        ' on the row whose UltAptPrv is CodReg. Codes are taken from each box's Tag rather than
        ' its Text, and CodTipReg is fixed to "H" for rows written here.
        Dim SQL As String = String.Empty
        '
        Dim jj As Integer = 0
        Dim Igual As Boolean = False
        '
        Dim Campos(8) As Functions.Param
        '
        If ValidarDados() = True Then
            Campos(0).Campo = "NroPedTrb"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodPedido
            '
            Campos(1).Campo = "CodTipReg"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = "H"
            '
            Campos(2).Campo = "CodEspCld"
            Campos(2).Tipo = DbType.String
            Campos(2).Valor = CodEspecialidade.Tag
            '
            Campos(3).Campo = "NroHorPrv"
            Campos(3).Tipo = DbType.Double
            Campos(3).Valor = HH.Text
            '
            Campos(4).Campo = "CstEspCld"
            Campos(4).Tipo = DbType.Double
            Campos(4).Valor = CustoHH.Text
            '
            Campos(5).Campo = "ValAptPrv"
            Campos(5).Tipo = DbType.Double
            Campos(5).Valor = CustoPrevisto.Text
            '
            Campos(6).Campo = "PctAptPrv"
            Campos(6).Tipo = DbType.Double
            Campos(6).Valor = Margem.Text
            '
            Campos(7).Campo = "PrcAptPrv"
            Campos(7).Tipo = DbType.Double
            Campos(7).Valor = PrecoPrevisto.Text
            '
            Campos(8).Campo = "CodConta_"
            Campos(8).Tipo = DbType.String
            Campos(8).Valor = CodRubrica.Tag
            '
            SQL = "UltAptPrv = " & CStr(CodReg)
            '
            If Funções.BDActualizar("PrevisaoPTs", Campos, SQL) = True Then
                If Me.Tag = "AbrirOrcMaoObra" Then
                    With EstadoPedido.LVOrc1.Items(Reg)
                        .Text = RegEspecialidade.Texto
                        .SubItems(1).Text = CDbl(HH.Text).ToString("#,##0.00")
                        .SubItems(2).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(3).Text = CDbl(PrecoPrevisto.Text).ToString("#,##0.00")
                        .SubItems(4).Text = CStr(CodRubrica.Tag)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If
                '
                If Me.Tag = "IncluirOrcMaoObra" Then
                    With EstadoPedido.LVOrc1
                        Dim lst As New ListViewItem
                        lst.Tag = CodReg : lst.Text = RegEspecialidade.Texto
                        With lst.SubItems
                            .Add(CDbl(HH.Text).ToString("#,##0.00"))
                            .Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
                            .Add(CDbl(PrecoPrevisto.Text).ToString("#,##0.00"))
                            .Add(CodRubrica.Tag)
                        End With
                        .Items.Add(lst)
                        '
                        Do
                            lst = .FindItemWithText(CStr(CodEspecialidade.Tag), False, jj)
                            If lst.Tag = CodReg Then
                                lst.Selected = True : lst.Focused = True : lst.EnsureVisible()
                                Igual = True
                            Else
                                jj = lst.Index + 1
                            End If
                        Loop Until Igual = True
                    End With
                End If
                '
                EstadoPedido.RegAlterado = True
                '
                Return True
                '
            End If
        End If
        '
        Return False
        '
    End Function
    '
    Public Function IncluirOrcMaoObra() As Boolean
        ' Inserts a row carrying only UltAptPrv = CodReg; GravarOrcMaoObra fills the other columns
        ' later. A CodReg of -1 returns False without touching the database.
        Dim Campos(0) As Functions.Param
        If CodReg <> -1 Then
            Campos(0).Campo = "UltAptPrv"
            Campos(0).Tipo = DbType.Double
            Campos(0).Valor = CodReg
            If Funções.BDInserir("PrevisaoPTs", Campos) = True Then
                Return True
            End If
        End If
        '
        Return False
        '
    End Function
    '
    Public Sub LerOrcMaoObra()
        Dim SQL As String = String.Empty

        ' Alterar stays lowered for the whole read, so the code-driven text changes neither mark
        ' the record dirty nor recalculate. It is raised again at the end, also when the Try below
        ' catches an error.
        Alterar = False

        ' Filters by both the key and CodPedido, with CodPedido passed through FixString. When no
        ' row matches, the fields keep their previous values.
        SQL = "SELECT CodEspCld, NroHorPrv, CstEspCld, ValAptPrv, PctAptPrv, PrcAptPrv, CodConta_ FROM PrevisaoPTs " &
            "WHERE UltAptPrv = " & CStr(CodReg) & " AND NroPedTrb = '" & Funções.FixString(CodPedido) & "'"

        'Executa a declaração SQL
        DS = Funções.BDSelect(SQL)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then
                With DS.Tables(0).Rows(0)
                    Try
                        ' The Especialidade is loaded before the numeric fields, so the stored
                        ' CstEspCld overwrites any CustoHH the Especialidade supplies. A null code
                        ' becomes an empty Tag.
                        CodEspecialidade.Tag = IIf(.IsNull("CodEspCld") = False, .Item("CodEspCld"), "")
                        CarregarEspecialidade()

                        ' Each null numeric column shows as 0.00.
                        If .IsNull("NroHorPrv") = False Then
                            HH.Text = CDbl(.Item("NroHorPrv")).ToString("#,##0.00")
                        Else
                            HH.Text = CDbl(0).ToString("#,##0.00")
                        End If

                        If .IsNull("CstEspCld") = False Then
                            CustoHH.Text = CDbl(.Item("CstEspCld")).ToString("#,##0.00")
                        Else
                            CustoHH.Text = CDbl(0).ToString("#,##0.00")
                        End If

                        If .IsNull("ValAptPrv") = False Then
                            CustoPrevisto.Text = CDbl(.Item("ValAptPrv")).ToString("#,##0.00")
                        Else
                            CustoPrevisto.Text = CDbl(0).ToString("#,##0.00")
                        End If

                        If .IsNull("PctAptPrv") = False Then
                            Margem.Text = CDbl(.Item("PctAptPrv")).ToString("#,##0.00")
                        Else
                            Margem.Text = CDbl(0).ToString("#,##0.00")
                        End If

                        If .IsNull("PrcAptPrv") = False Then
                            PrecoPrevisto.Text = CDbl(.Item("PrcAptPrv")).ToString("#,##0.00")
                        Else
                            PrecoPrevisto.Text = CDbl(0).ToString("#,##0.00")
                        End If

                        ' A null account code becomes an empty Tag before CarregarRubrica resolves
                        ' it.
                        CodRubrica.Tag = IIf(.IsNull("CodConta_") = False, .Item("CodConta_"), "")
                        CarregarRubrica()
                    Catch ex As Exception
                        ' Any loading or conversion error is shown in the Erro dialog with its
                        ' message. Fields after the failing one keep their previous values.
                        With New Erro
                            .Produto = Principal.Produto : .CodErro.Text = ex.Message : .ShowDialog()
                        End With
                    End Try
                End With
            End If
        End If

        DS.Clear()

        Alterar = True
    End Sub
    '
    Public Sub SeleccionarEspecialidade()
        ' Opens the shared picker on Principal and preselects the current code through Nível1 when
        ' there is one. On OK, the selected tree node's Tag becomes the code.
        With Principal.SelEspecialidade
            .Parametrização = False
            If CodEspecialidade.Tag <> "" Then .Nível1 = CStr(CodEspecialidade.Tag)
            .ShowDialog() : Application.DoEvents()
            '
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodEspecialidade.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarEspecialidade()
            End If
            '
        End With
    End Sub
    '
    Public Sub SeleccionarRubrica()
        ' Configured for a single Rubrica with RubApontamento set before it is shown. It uses the
        ' same preselect and OK handling as SeleccionarEspecialidade.
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True

            If CodRubrica.Tag <> "" Then .Nível1 = CStr(CodRubrica.Tag)
            .ShowDialog() : Application.DoEvents()
            '
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarRubrica()
            End If
            '
        End With
    End Sub
    '
    Public Function ValidarDados() As Boolean
        ' Checks run in order and stop at the first failure, which shows its message and focuses
        ' its box. HH must be above zero. CustoHH, CustoPrevisto and PrecoPrevisto may be zero but
        ' not negative. Margem only has to be numeric, so a negative value passes.
        Dim SQL As String = String.Empty
        '
        'Verifica se foi definido alguma especialidade válida
        If CodEspecialidade.Text.Trim = String.Empty Or CodEspecialidade.Text.Trim = "" Or CodEspecialidade.Text.Trim = "<-->" Or CStr(CodEspecialidade.Tag).Trim = "" Then
            MsgBox(Funções.LoadString("F0313"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodEspecialidade.Focus()
            Return False
            '
        ElseIf IsNumeric(HH.Text) = False Then
            MsgBox(Funções.LoadString("F0828"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HH.Focus()
            Return False
            '
        ElseIf CDbl(HH.Text) <= 0 Then
            MsgBox(Funções.LoadString("F0828"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HH.Focus()
            Return False
            '
        ElseIf IsNumeric(CustoHH.Text) = False Then
            MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
            '
        ElseIf CDbl(CustoHH.Text) < 0 Then
            MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
            '
        ElseIf IsNumeric(CustoPrevisto.Text) = False Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoPrevisto.Focus()
            Return False
            '
        ElseIf CDbl(CustoPrevisto.Text) < 0 Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoPrevisto.Focus()
            Return False
            '
        ElseIf IsNumeric(Margem.Text) = False Then
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Margem.Focus()
            Return False
            '
        ElseIf IsNumeric(PrecoPrevisto.Text) = False Then
            MsgBox(Funções.LoadString("F2232"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoPrevisto.Focus()
            Return False
            '
        ElseIf CDbl(PrecoPrevisto.Text) < 0 Then
            MsgBox(Funções.LoadString("F2232"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoPrevisto.Focus()
            Return False
            '
        ElseIf CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then
            ' The Rubrica is checked by its text only.
            MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRubrica.Focus()
            Return False
            '
        Else
            'Verificar se não há outra previsão com a mesma função
            '
            SQL = "SELECT CodEspCld FROM PrevisaoPTs " &
                "WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "' AND CodEspCld = '" & Funções.FixString(CStr(CodEspecialidade.Tag)) & "' " &
                "AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CStr(CodReg)
            '
            DS = Funções.BDSelect(SQL)
            ' A second keyed row for the same CodPedido with the same Especialidade code, under a
            ' key other than CodReg, makes the save fail. This way the form refuses a duplicate
            ' Especialidade line.
            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then
                    MsgBox(Funções.LoadString("F0829"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodEspecialidade.Focus()
                    DS.Clear()
                    Return False
                End If
            End If
            '
            DS.Clear()
            Return True
            '
        End If
        '
    End Function
    '
End Class
