''' <summary>
''' Edits and adds operating-time rows in the TempoFunc table, each for one object (type O), one
''' system (type S), or a row of type P when no system code is given. The form's Tag chooses one of
''' four modes: the two Abrir modes step through the rows already listed in Tempos.ListView and
''' rewrite them, and the two Incluir modes insert new rows and add them to that list. Rows are read
''' into the controls by LerTempo. They are written by ValidarDados followed by GravarTempo or
''' IncluirTempo, and for systems those two also call a hierarchy routine that writes linked child
''' rows for subsystems and objects. The Alterar flag is turned off while code fills the controls,
''' so only user edits enable Aplicar. CodTempo, Reg and DSTempo carry the current row from one call
''' to the next.
''' </summary>
Public Class RegTempoFunc

    '/ Declarações de variáveis
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Working result set shared by ValidarDados and GravarTemposHierarquia; each of them replaces
    ''' it with a new BDSelect result and clears it when done, so it holds nothing between calls.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the TempoFunc row last read by LerTempo. VerificarTempoAlterado compares the controls
    ''' with its first row, so LerTempo must have run before GravarTempo for the comparison to mean
    ''' anything.
    ''' </summary>
    Dim DSTempo As New DataSet
    Dim Funções As New ObsaRen.Functions
    Dim Parametros As New ObsaRen.Parametros
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Set to True by VerificarTempoAlterado when it finds a difference, and reset to False by
    ''' LerTempo at the end of every load.
    ''' </summary>
    Dim TempoAlterado As Boolean = False
    ''' <summary>
    ''' Zero-based index of the current item in Tempos.ListView. The four navigation handlers move
    ''' it, and GravarTempo rewrites the list item at this index after saving.
    ''' </summary>
    Dim Reg As Integer = 0
    ''' <summary>
    ''' Item count of Tempos.ListView taken by AbrirTempo. The last valid Reg is TotalReg - 1, and
    ''' Registo shows Reg + 1 over this count, e.g. index 2 of 5 items shows 3 / 5.
    ''' </summary>
    Dim TotalReg As Integer = 0
    ''' <summary>
    ''' Key (UltAptTmp) of the TempoFunc row in the controls. It is -1 while no row exists yet, and
    ''' IncluirTempo replaces it with a newly calculated key before inserting.
    ''' </summary>
    Dim CodTempo As Integer = -1
    ''' <summary>
    ''' Filled by CarregarObjecto from CodEntidade.Tag. ValidarDados reads its Activo value, and the
    ''' save routines use its Texto as the list caption for object rows.
    ''' </summary>
    Dim RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Filled by CarregarObjectoRef for the reference object held in CodObjeto. It is used when OP2
    ''' is checked, and its UndFuncionamento sets the unit caption.
    ''' </summary>
    Dim RegObjectoRef As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' System record filled by CarregarSistema. Its Texto becomes the list caption for rows of type
    ''' S.
    ''' </summary>
    Dim RegSistema As New ObsaRen.Parametros.Sistema

    '/*********************************************************/
    Private Sub RegTempoFunc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Enter and Escape now run the same handlers as the OK and Cancelar buttons, so the
        ' keyboard follows the same save and access rules.
        Me.AcceptButton = OK
        Me.CancelButton = Cancelar

        '/ Definição do produto
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Captions come from LoadString keys on the Funções instance whose Produto was set just
        ' above. The object label key, like the entity button text below, changes with
        ' Principal.Produto.
        With Funções
            LBData.Text = .LoadString("F0104") & ":"

            '/ TRQ
            OP1.Text = .LoadString("F1335") & " ="
            OP2.Text = .LoadString("F1335") & " ="

            '/ Horas de Operação TRQ - TIM
            LBOP1.Text = .LoadString("F1456") & " - " & .LoadString("F1337")

            '/ RF Objecto
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                LBObjecto.Text = .LoadString("F1547") & ":"
            Else
                LBObjecto.Text = .LoadString("F1487") & ":"
            End If

            '/ Factor
            LBFactor.Text = .LoadString("F0126") & ":"

            '/ Unidade
            LBUnidade.Text = .LoadString("F0995") & " / .."

            OK.Text = .LoadString("F0075") '/ OK
            Cancelar.Text = .LoadString("F0076") '/ Cancelar
            Aplicar.Text = .LoadString("F0011") '/ Aplicar

        End With

        ' The form's Tag picks the mode, and only the block whose string matches runs. Any other
        ' Tag value runs none of them, and the controls keep their designed state.
        If Tag = "AbrirObjectosFunc" Then

            Text = Funções.LoadString("F1453") '/ Alterar Tempo de Funcionamento

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617") '/ Objecto
            Else
                Entidade.Text = Funções.LoadString("F0051") '/ Objecto
            End If

            ' Edit modes read the selected list row at once, so Tempos.ListView must have a
            ' selected item before this form loads.
            AbrirTempo()

        End If

        If Tag = "AbrirSistemasFunc" Then

            Text = Funções.LoadString("F1453") '/ Alterar Tempo de Funcionamento

            Entidade.Text = Funções.LoadString("F0528") '/ Sistema
            ' System modes disable the entity button and the code box, so the system (or the empty
            ' code for a P row) fixed before opening cannot be changed here.
            Entidade.Enabled = False

            CodEntidade.Enabled = False

            AbrirTempo()

        End If

        If Tag = "IncluirObjectosFunc" Then

            Text = Funções.LoadString("F1488") '/ Incluir Tempo de Funcionamento

            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617") '/ Objecto
            Else
                Entidade.Text = Funções.LoadString("F0051") '/ Objecto
            End If

            ' Insert modes handle one new row at a time, so the record navigator and its counter
            ' are hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' A code already placed in CodEntidade.Tag is resolved now. The same code is copied to
            ' CodObjeto.Tag, so the reference object starts out as the entity itself.
            If CodEntidade.Tag <> "" Then
                CodObjeto.Tag = CodEntidade.Tag
                CarregarObjecto()
                CarregarObjectoRef()
            End If

            ' New rows start with today's date, OP1 checked and a factor of 1, shown as 1.00000 by
            ' the five-decimal format. Factor.Tag keeps the number and Factor.Text keeps the
            ' formatted text.
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)

            OP1.Checked = True

            '/ Factor
            Factor.Tag = 1
            Factor.Text = 1.0.ToString("#,##0.00000")

        End If

        If Tag = "IncluirSistemasFunc" Then

            Text = Funções.LoadString("F1488") '/ Incluir Tempo de Funcionamento

            Entidade.Text = Funções.LoadString("F0528") '/ Sistema
            Entidade.Enabled = False

            CodEntidade.Enabled = False

            ' Only CarregarSistema runs here. With an empty code the box keeps its designed text,
            ' and the row will be stored with type P.
            If CodEntidade.Tag <> "" Then
                CarregarSistema()
            End If

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)

            OP1.Checked = True

            '/ Factor
            Factor.Tag = 1
            Factor.Text = 1.0.ToString("#,##0.00000")

        End If

        '/ Botões
        Aplicar.Enabled = False

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' Each mode checks its own access code before saving: object modes use PAR012 and system
        ' modes WIZ109. If the check or the save fails, Aplicar stays enabled, so the edits stay
        ' marked as pending.
        If Tag = "AbrirObjectosFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                If GravarTempo() Then Aplicar.Enabled = False
            End If
        End If

        If Tag = "AbrirSistemasFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                If GravarTempo() Then Aplicar.Enabled = False
            End If
        End If

        If Tag = "IncluirObjectosFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                ' After a successful insert the form is reset for the next new row. Alterar is
                ' cleared so the resets do not enable Aplicar again, and CodTempo goes back to -1
                ' so the next IncluirTempo takes a new key. The entity and reference codes are
                ' kept, so further dates can be added for the same entity.
                If IncluirTempo() Then

                    Alterar = False

                    CodTempo = -1

                    Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    OP1.Checked = True

                    '/ Factor
                    Factor.Tag = 1
                    Factor.Text = 1.0.ToString("#,##0.00000")

                    Aplicar.Enabled = False

                    Alterar = True

                End If
            End If
        End If

        If Tag = "IncluirSistemasFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                ' The same reset as for objects: only the date, option and factor go back to their
                ' defaults, and the system code stays.
                If IncluirTempo() Then

                    Alterar = False

                    CodTempo = -1

                    Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    OP1.Checked = True

                    '/ Factor
                    Factor.Tag = 1
                    Factor.Text = 1.0.ToString("#,##0.00000")

                    Aplicar.Enabled = False

                    Alterar = True

                End If
            End If
        End If

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        '/ Limpar os datasets
        DS.Clear()
        ' Clearing both datasets drops the cached rows, and setting DialogResult closes the modal
        ' form without writing anything.
        DSTempo.Clear()

        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub CodEntidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjeto.GotFocus, CodEntidade.GotFocus

        ' Both code boxes select their whole text on focus, so typing replaces the previous code
        ' instead of adding to it.
        CType(sender, TextBox).SelectAll()

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub CodObjeto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjeto.KeyDown
        ' F4 opens the same selector as the Objecto button, for the reference object.
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjectoRef() '/ F4
        End If
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub CodEntidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEntidade.KeyDown
        ' F4 in the entity box opens the entity selector, the same as clicking Entidade.
        If e.KeyCode = Keys.F4 Then
            SeleccionarEntidade()
        End If
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub CodObjeto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjeto.LostFocus

        ' Leaving CodObjeto turns the typed text into a code. An empty box clears the reference.
        ' Otherwise the old Tag is kept only while the text still starts with it, and in every
        ' other case the text becomes the new code. E.g. with Tag A1 the text A1 - PUMP keeps A1,
        ' but the text B2 replaces it with B2.
        If CodObjeto.Text = "" Then
            CodObjeto.Tag = ""
            CarregarObjectoRef()
            Exit Sub
        End If

        If CodObjeto.Tag <> "" Then
            If Not CodObjeto.Text.StartsWith(CodObjeto.Tag) Then CodObjeto.Tag = CodObjeto.Text
        Else
            CodObjeto.Tag = CodObjeto.Text
        End If

        CarregarObjectoRef()

        ' Focus moves on to Factor only when CarregarObjectoRef left a non-empty code, so an
        ' unresolved reference keeps the user in place.
        If CodObjeto.Tag <> "" Then
            Factor.Focus()
        End If

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub CodEntidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEntidade.LostFocus

        ' Same rule as for CodObjeto, applied to the entity and reloaded through CarregarObjecto.
        ' An empty box reloads with an empty code.
        If CodEntidade.Text = "" Then
            CodEntidade.Tag = ""
            CarregarObjecto()
            Exit Sub
        End If

        If CodEntidade.Tag <> "" Then
            If Not CodEntidade.Text.StartsWith(CodEntidade.Tag) Then CodEntidade.Tag = CodEntidade.Text
        Else
            CodEntidade.Tag = CodEntidade.Text
        End If

        CarregarObjecto()

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub CodEntidade_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjeto.TextChanged, CodEntidade.TextChanged

        ' User edits mark the form as changed. Once the text no longer starts with the stored
        ' code, the Tag is blanked, so the LostFocus handler treats the text as a new code instead
        ' of keeping the old one.
        If Alterar Then

            Aplicar.Enabled = True

            Dim TextBox = CType(sender, TextBox)

            If Not IsNothing(TextBox.Tag) Then
                If Not TextBox.Text.StartsWith(TextBox.Tag) Then
                    TextBox.Tag = ""
                End If
            End If

        End If

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        ' Date changes count as edits only while Alterar is set, so dates loaded by LerTempo or
        ' reset after an insert do not enable Aplicar.
        If Alterar = True Then
            Aplicar.Enabled = True
        End If
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Entidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Entidade.Click
        ' Focus returns to the entity code box after the selector closes.
        SeleccionarEntidade()
        CodEntidade.Focus()
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Factor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Factor.GotFocus
        ' Selecting all on focus lets a new factor replace the formatted one, such as 1.00000, in
        ' one go.
        Factor.SelectAll()
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Factor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Factor.KeyPress
        ' Each typed character passes through ValidarNumero, and the character it returns is the
        ' one the box receives.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Factor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Factor.LostFocus

        ' Non-numeric text is left as typed and Factor.Tag keeps its last number; ValidarDados
        ' rejects such text before any save. A number is stored in Factor.Tag and shown with five
        ' decimals, e.g. typing 2 stores the Double 2 and shows 2.00000.
        If IsNumeric(Factor.Text) Then
            Factor.Tag = CDbl(Factor.Text)
            Factor.Text = CDbl(Factor.Text).ToString("#,##0.00000")
        End If

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Factor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Factor.TextChanged
        ' Factor edits enable Aplicar only while Alterar is set, so the formatting done by
        ' LerTempo and the resets do not count.
        If Alterar = True Then
            Aplicar.Enabled = True
        End If
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Msg As MsgBoxResult

        ' On the first row there is nowhere to go, so the handler only beeps.
        If Reg <> 0 Then

            ' With pending edits the user is asked Yes, No or Cancel. Yes saves in edit modes and
            ' stops the move only if GravarTempo fails; if the access check fails, the move goes
            ' ahead without saving. No moves and drops the edits. Cancel jumps to SaltarRegTempo
            ' and stays on the current row.
            If Aplicar.Enabled Then

                Msg = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjectosFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                    If Tag = "AbrirSistemasFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                ElseIf Msg = MsgBoxResult.Cancel Then
                    GoTo SaltarRegTempo
                End If

                Aplicar.Enabled = False

            End If

            '/ Seleccionar o primeiro reg
            Reg = 0

            ' Selecting, focusing and scrolling to the item keeps Tempos.ListView showing the same
            ' row as the form.
            With Tempos.ListView

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()

                ' The item's Tag holds the TempoFunc key that was stored when the list item was
                ' built, e.g. by IncluirTempo.
                CodTempo = .Items(Reg).Tag

            End With

            ' LerTempo fills every control with Alterar set to False, so loading the new row
            ' leaves Aplicar disabled.
            LerTempo()

            ' The counter is one-based: index 0 of 4 items shows 1 / 4.
            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

' Shared exit for Cancel or a failed save; the current row and its unsaved edits stay as they are.
SaltarRegTempo:

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Msg As MsgBoxResult

        ' The last index is TotalReg - 1, so with 5 items the handler only beeps when Reg is
        ' already 4.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then

                Msg = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjectosFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                    If Tag = "AbrirSistemasFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                ElseIf Msg = MsgBoxResult.Cancel Then
                    GoTo SaltarRegTempo
                End If

                Aplicar.Enabled = False

            End If

            '/ Seleccionar o último reg
            Reg = TotalReg - 1

            ' Moving to the last item re-syncs the list selection and gives the key to load, as in
            ' MoveFirst_Click.
            With Tempos.ListView

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()

                CodTempo = .Items(Reg).Tag

            End With

            LerTempo()

            ' Jumping to the end of 5 items shows 5 / 5.
            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

SaltarRegTempo:

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Msg As MsgBoxResult

        ' Moving forward stops at TotalReg - 1, so Reg + 1 below never passes the last item. The
        ' save prompt works as in MoveFirst_Click.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then

                Msg = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjectosFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                    If Tag = "AbrirSistemasFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                ElseIf Msg = MsgBoxResult.Cancel Then
                    GoTo SaltarRegTempo
                End If

                Aplicar.Enabled = False

            End If

            '/ Seleccionar o seguinte reg
            Reg = Reg + 1

            ' Reg has already moved by one here, so the selection, focus and key all come from the
            ' next item.
            With Tempos.ListView

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()

                CodTempo = .Items(Reg).Tag

            End With

            LerTempo()

            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

' Reached when the prompt is cancelled or the save fails; Reg is not changed.
SaltarRegTempo:

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Msg As MsgBoxResult

        ' Index 0 is the lower bound, so Reg - 1 below never goes negative.
        If Reg <> 0 Then

            If Aplicar.Enabled Then

                Msg = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjectosFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                    If Tag = "AbrirSistemasFunc" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                            If Not GravarTempo() Then GoTo SaltarRegTempo
                        End If
                    End If
                ElseIf Msg = MsgBoxResult.Cancel Then
                    GoTo SaltarRegTempo
                End If

                Aplicar.Enabled = False

            End If

            '/ Seleccionar o anterior reg
            Reg = Reg - 1

            ' The previous item becomes selected and focused, and its Tag supplies the key for
            ' LerTempo.
            With Tempos.ListView

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()

                CodTempo = .Items(Reg).Tag

            End With

            LerTempo()

            ' Moving back from index 3 of 5 items shows 3 / 5.
            Registo.Text = Reg + 1 & " / " & TotalReg

        Else

            Beep()

        End If

SaltarRegTempo:

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        ' Focus returns to the reference code box after the selector closes.
        SeleccionarObjectoRef()
        CodObjeto.Focus()
    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' OK is disabled and queued window messages are handled before the wait cursor appears, so
        ' the button shows as disabled while the save runs.
        OK.Enabled = False

        Application.DoEvents()

        Cursor = Cursors.WaitCursor

        If Tag = "AbrirObjectosFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then

                ' Edit modes save only when Aplicar shows unsaved changes; with nothing pending,
                ' OK just closes. After a failed save the form stays open, with OK and the cursor
                ' restored.
                If Aplicar.Enabled Then
                    If Not GravarTempo() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        Exit Sub '/ Erro
                    End If
                End If

                DS.Clear()
                DSTempo.Clear()

                OK.Enabled = True
                Cursor = Cursors.Default

                DialogResult = Windows.Forms.DialogResult.OK

            End If
        End If

        If Tag = "AbrirSistemasFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then

                If Aplicar.Enabled Then
                    If Not GravarTempo() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        Exit Sub '/ Erro
                    End If
                End If

                DS.Clear()
                DSTempo.Clear()

                OK.Enabled = True
                Cursor = Cursors.Default

                DialogResult = Windows.Forms.DialogResult.OK

            End If
        End If

        ' Insert modes call IncluirTempo whatever state Aplicar is in, and the form closes only
        ' when it returns True.
        If Tag = "IncluirObjectosFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                If IncluirTempo() Then

                    DS.Clear()
                    DSTempo.Clear()

                    OK.Enabled = True
                    Cursor = Cursors.Default

                    DialogResult = Windows.Forms.DialogResult.OK

                End If
            End If
        End If

        If Tag = "IncluirSistemasFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                If IncluirTempo() Then

                    DS.Clear()
                    DSTempo.Clear()

                    OK.Enabled = True
                    Cursor = Cursors.Default

                    DialogResult = Windows.Forms.DialogResult.OK

                End If
            End If
        End If

        ' Restores the button and cursor on the paths that set no DialogResult, such as refused
        ' access or a failed insert.
        OK.Enabled = True
        Cursor = Cursors.Default

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Private Sub OP1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP1.CheckedChanged, OP2.CheckedChanged

        ' Both choices share this handler. The enabled states follow the checks directly: the OP1
        ' caption goes with OP1, while the reference object, factor and unit controls can be used
        ' only when OP2 is checked.
        If Alterar Then
            Aplicar.Enabled = True
        End If

        LBOP1.Enabled = OP1.Checked
        LBObjecto.Enabled = OP2.Checked
        CodObjeto.Enabled = OP2.Checked
        Objecto.Enabled = OP2.Checked
        LBOperação.Enabled = OP2.Checked
        LBFactor.Enabled = OP2.Checked
        Factor.Enabled = OP2.Checked
        LBUnidade.Enabled = OP2.Checked

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Sub AbrirTempo()

        '/ ListView de Tempos
        With Tempos.ListView

            ' Needs a selected item: Reg and CodTempo both come from SelectedItems(0), and that
            ' item's Tag holds the TempoFunc key.
            Reg = .SelectedItems(0).Index

            ' TotalReg is taken once here and is the bound used by all four navigation handlers.
            TotalReg = .Items.Count

            Registo.Text = Reg + 1 & " / " & TotalReg

            CodTempo = .SelectedItems(0).Tag

            ' Loads the selected row into the controls; Aplicar stays disabled because LerTempo
            ' turns Alterar off while it runs.
            LerTempo()

        End With '/ ListView de Tempos

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Sub CarregarObjecto()

        ' The entity object is looked up by code, with a scope set by the login. A login tagged
        ' CenCusto passes "I" with its CodeText, one tagged Cliente passes "E" with its CodeText,
        ' and any other login, or one with an empty CodeText, passes Principal.Utilizador.
        With RegObjecto
            .CodObjecto = CodEntidade.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
        End With

        ' The box shows whatever code CarregarObjecto left in CodObjecto, with the upper-cased
        ' Texto as its text, and turns grey when Activo is False.
        With RegObjecto
            CodEntidade.Tag = .CodObjecto
            CodEntidade.Text = .Texto.ToUpper
            If .Activo = True Then
                CodEntidade.ForeColor = SystemColors.WindowText
            Else
                CodEntidade.ForeColor = Color.Gray
            End If
        End With

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Sub CarregarObjectoRef()

        ' The same scoped lookup as CarregarObjecto, applied to the reference object code held in
        ' CodObjeto.Tag.
        With RegObjectoRef
            .CodObjecto = CodObjeto.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjectoRef, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjectoRef, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjectoRef, Principal.Utilizador)
            End If
        End With

        With RegObjectoRef
            CodObjeto.Tag = .CodObjecto
            CodObjeto.Text = .Texto.ToUpper
            If .Activo = True Then
                CodObjeto.ForeColor = SystemColors.WindowText
            Else
                CodObjeto.ForeColor = Color.Gray
            End If
            ' The unit caption uses the reference object's UndFuncionamento, and falls back to ..
            ' when it is empty, the same text Load starts with.
            If .UndFuncionamento <> "" Then
                LBUnidade.Text = Funções.LoadString("F0995") & " / " & .UndFuncionamento
            Else
                LBUnidade.Text = Funções.LoadString("F0995") & " / .."
            End If
        End With

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Sub CarregarSistema()

        ' Systems are looked up by user only, with none of the login-scope variants used for
        ' objects.
        With RegSistema
            .CodSistema = CodEntidade.Tag
            Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
        End With

        With RegSistema
            ' Only the code and the upper-cased text are set; system entities get no colouring by
            ' active state here.
            CodEntidade.Tag = .CodSistema
            CodEntidade.Text = .Texto.ToUpper
        End With

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Function GravarTempo() As Boolean

        Dim Cmd As String = String.Empty
        Dim Param(7) As ObsaRen.Functions.Param
        Dim Param1(0) As ObsaRen.Functions.Param

        ' Returns False without writing when validation fails, and returns True without writing
        ' when VerificarTempoAlterado finds no change from DSTempo.
        If ValidarDados() Then

            If VerificarTempoAlterado() Then

                ' The eight parameters rewrite every column of the row whose UltAptTmp equals
                ' CodTempo, including its type and entity columns.
                Param(0).Campo = "UltAptTmp" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodTempo

                Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String
                ' Type code: O for objects, S for a system with a code, and P when the system code
                ' is empty. CodObjeto and CodSistem below hold the entity code only in the column
                ' that matches the mode, and the other is written empty.
                If Tag.ToString.StartsWith("AbrirObjectos") Then Param(1).Valor = "O"
                If Tag.ToString.StartsWith("AbrirSistemas") Then
                    If CodEntidade.Tag = "" Then
                        Param(1).Valor = "P"
                    Else
                        Param(1).Valor = "S"
                    End If
                End If

                Param(2).Campo = "CodObjeto" : Param(2).Tipo = DbType.String
                If Tag.ToString.StartsWith("AbrirObjectos") Then Param(2).Valor = CodEntidade.Tag Else Param(2).Valor = ""

                Param(3).Campo = "CodSistem" : Param(3).Tipo = DbType.String
                If Tag.ToString.StartsWith("AbrirSistemas") Then Param(3).Valor = CodEntidade.Tag Else Param(3).Valor = ""

                Param(4).Campo = "DatAptTmp" : Param(4).Tipo = DbType.DateTime : Param(4).Valor = Data.DateValue

                ' OP1 is stored as option 0 with an empty reference and factor 0. OP2 is stored as
                ' option 1 with the reference code and the numeric Factor.Tag, e.g. OP2 with
                ' factor 2.5 writes 1, the code and 2.5.
                Param(5).Campo = "OptAptTmp" : Param(5).Tipo = DbType.Double
                If OP1.Checked Then Param(5).Valor = 0 Else Param(5).Valor = 1

                Param(6).Campo = "CodObjRef" : Param(6).Tipo = DbType.String
                If OP1.Checked Then Param(6).Valor = "" Else Param(6).Valor = CodObjeto.Tag

                Param(7).Campo = "FctAptTmp" : Param(7).Tipo = DbType.Double
                If OP1.Checked Then Param(7).Valor = 0 Else Param(7).Valor = Factor.Tag

                ' The WHERE text keys the update on CodTempo alone, so exactly the row loaded by
                ' LerTempo is rewritten.
                Cmd = "UltAptTmp = " & CodTempo
                If Not Funções.BDActualizar("TempoFunc", Param, Cmd) Then GoTo Erro

                ' DatUltTfc is written with an empty value on the entity's own row, or on Options
                ' for a P row. The results of these updates are not checked.
                Param1(0).Campo = "DatUltTfc" : Param1(0).Tipo = DbType.DateTime : Param1(0).Valor = ""

                If Tag.ToString.EndsWith("SistemasFunc") Then
                    If CodEntidade.Tag <> "" Then
                        Cmd = "CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'" '/ where
                        Funções.BDActualizar("Sistemas", Param1, Cmd)
                    Else
                        Cmd = ""
                        Funções.BDActualizar("Options", Param1, Cmd)
                    End If
                    ' For systems, the new values are also copied down to the child rows that
                    ' IncluirTemposHierarquia created under this row.
                    GravarTemposHierarquia()
                End If
                If Tag.ToString.EndsWith("ObjectosFunc") Then
                    Cmd = "CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'"
                    Funções.BDActualizar("Objectos", Param1, Cmd)
                End If

                ' The list item at Reg is rewritten in place so the list matches the saved values
                ' without a reload. The third column is built the same way as in IncluirTempo.
                With Tempos.ListView.Items(Reg)
                    If Tag.ToString.StartsWith("AbrirObjectos") Then .Text = RegObjecto.Texto
                    If Tag.ToString.StartsWith("AbrirSistemas") Then
                        If CodEntidade.Tag <> "" Then
                            .Text = RegSistema.Texto
                        Else
                            .Text = Funções.LoadString("F1454")
                        End If
                    End If
                    .SubItems.Item(1).Text = CType(Data.DateValue, Date).ToString(Propriedades.DateFormat)
                    If OP1.Checked Then
                        .SubItems.Item(2).Text = Funções.LoadString("F1456") & " - " & Funções.LoadString("F1337")
                    Else
                        ' For OP2 the column reads caption (code) X factor, e.g. caption (P-10) X
                        ' 2.50000 for reference P-10 and factor 2.5.
                        .SubItems.Item(2).Text = Funções.LoadString("F1449") & " (" & CodObjeto.Tag & ") X " & CType(Factor.Tag, Double).ToString("#,##0.00000")
                    End If
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                '/ Calcular tempos totais dos objectos
                If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                    Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                End If

                Return True
            Else
                ' No difference from DSTempo still counts as success, so callers disable Aplicar
                ' without writing anything.
                Return True
            End If
        End If

' Reached after a failed TempoFunc update, or by falling out of the outer If when ValidarDados
' returns False.
Erro:
        Return False

    End Function
    '/*********************************************************/

    '/*********************************************************/
    Public Sub GravarTemposHierarquia()

        ' Key whose children are updated; it starts as CodTempo and is replaced below by the
        ' edited row's own UltPaiTmp when that is set.
        Dim CodTempoPai As Integer = -1 '/ Código do reg de TempoFunc a alterar
        Dim Cmd As String = String.Empty
        Dim Cmd2 As String = String.Empty
        Dim Table() As DataRow = Nothing
        Dim DSS As New DataSet
        Dim DSO As New DataSet
        Dim I = 0
        Dim J = 0
        Dim Param1(4) As ObsaRen.Functions.Param
        Dim Param2(0) As ObsaRen.Functions.Param
        Dim CodSistem As String = String.Empty

        '/ Verificar se o sistema escolhido é um sistema intermédio
        If CodEntidade.Tag = "" Then
            ' An empty code selects every system. Otherwise the query takes the chosen system plus
            ' the codes matching the LIKE text that ValidarTextoPesquisa builds from the code
            ' followed by a dot.
            Cmd = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas ORDER BY CodGraGrp, CodSistem" '/ Todos
        Else
            CodSistem = Funções.ValidarTextoPesquisa(CodEntidade.Tag & ".")
            Cmd = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas WHERE CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(CodSistem) & "' ORDER BY CodGraGrp, CodSistem"
        End If
        DSS = Funções.BDSelect(Cmd)

        If DSS.Tables.Count <> 0 AndAlso DSS.Tables(0).Rows.Count <> 0 Then

            Try

                ' This pass sets FlgIndTrq so that True means a system is skipped when copying
                ' down. The chosen system is cleared, null flags become False, and a flagged
                ' system passes True to every row from its own position on whose CodGraGrp is its
                ' code. E.g. with system A flagged, a later row with CodGraGrp A becomes flagged
                ' too, and it can then flag its own children when the loop reaches it.
                With DSS.Tables(0)
                    For I = 0 To .Rows.Count - 1
                        If Not .Rows(I).IsNull("FlgIndTrq") Then
                            If .Rows(I).Item("FlgIndTrq") Then
                                If Not .Rows(I).IsNull("CodSistem") Then
                                    If .Rows(I).Item("CodSistem") = CodEntidade.Tag Then
                                        .Rows(I).Item("FlgIndTrq") = False
                                    Else
                                        For J = I To .Rows.Count - 1
                                            If Not .Rows(J).IsNull("CodGraGrp") Then
                                                If .Rows(J).Item("CodGraGrp") = .Rows(I).Item("CodSistem") Then
                                                    .Rows(J).Item("FlgIndTrq") = True
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            .Rows(I).Item("FlgIndTrq") = False
                        End If
                    Next
                End With '/ DSS.Tables(0)

            Catch ex As Exception
            End Try

        End If

        If CodEntidade.Tag = "" Then
            ' Objects are selected with the same code and pattern as the systems above, or all of
            ' them when the code is empty.
            Cmd = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos ORDER BY CodSistem" '/ Todos
        Else
            CodSistem = Funções.ValidarTextoPesquisa(CodEntidade.Tag & ".")
            Cmd = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos WHERE CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(CodSistem) & "' ORDER BY CodSistem"
        End If
        DSO = Funções.BDSelect(Cmd)

        If DSO.Tables.Count <> 0 AndAlso DSO.Tables(0).Rows.Count <> 0 Then

            Try

                ' Objects take on their system's exclusion. A null flag becomes False, and an
                ' object whose system row in DSS is flagged becomes True. Objects whose system is
                ' not in DSS keep their own flag.
                For I = 0 To DSO.Tables(0).Rows.Count - 1
                    With DSO.Tables(0).Rows(I)
                        If .IsNull("FlgIndTrq") Then .Item("FlgIndTrq") = False
                        If Not .IsNull("CodSistem") Then
                            Table = DSS.Tables(0).Select("CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")
                            If Table.Length <> 0 Then
                                If Not Table(0).IsNull("FlgIndTrq") Then
                                    If Table(0)("FlgIndTrq") Then
                                        .Item("FlgIndTrq") = True
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next

            Catch ex As Exception
            End Try

        End If

        ' Param1 copies the date, option, reference and factor onto each child and points its
        ' UltPaiTmp at CodTempo; type and entity columns are left alone.
        Param1(0).Campo = "UltPaiTmp" : Param1(0).Tipo = DbType.Double : Param1(0).Valor = CodTempo

        Param1(1).Campo = "DatAptTmp" : Param1(1).Tipo = DbType.DateTime : Param1(1).Valor = Data.DateValue

        Param1(2).Campo = "OptAptTmp" : Param1(2).Tipo = DbType.Double
        If OP1.Checked Then Param1(2).Valor = 0 Else Param1(2).Valor = 1

        Param1(3).Campo = "CodObjRef" : Param1(3).Tipo = DbType.String
        If OP1.Checked Then Param1(3).Valor = "" Else Param1(3).Valor = CodObjeto.Tag

        Param1(4).Campo = "FctAptTmp" : Param1(4).Tipo = DbType.Double
        If OP1.Checked Then Param1(4).Valor = 0 Else Param1(4).Valor = Factor.Tag

        ' Param2 empties DatUltTfc on each child system or object whose row is rewritten.
        Param2(0).Campo = "DatUltTfc" : Param2(0).Tipo = DbType.DateTime : Param2(0).Valor = ""

        CodTempoPai = CodTempo

        '/ Obter o código do reg de TempoFunc do sistema que vai ser alterado
        Cmd = "SELECT UltPaiTmp FROM TempoFunc WHERE UltAptTmp = " & CodTempo
        ' Looks up the edited row's own UltPaiTmp. Children are then found under that value when
        ' it is set, and under CodTempo itself otherwise.
        DS = Funções.BDSelect(Cmd)

        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            Try
                ' A value that cannot be converted falls back to CodTempo.
                If Not DS.Tables(0).Rows(0).IsNull("UltPaiTmp") Then CodTempoPai = DS.Tables(0).Rows(0).Item("UltPaiTmp")
            Catch ex As Exception
                CodTempoPai = CodTempo
            End Try

        End If

        DS.Clear()

        '/ TempoFunc
        Cmd = "SELECT UltAptTmp, CodTipReg, CodSistem, CodObjeto FROM TempoFunc WHERE UltPaiTmp = " & CodTempoPai
        ' Each child row is updated only while its system or object is still unflagged in DSS or
        ' DSO, and then that entity's DatUltTfc is emptied as well. An error on one row skips only
        ' that row.
        DS = Funções.BDSelect(Cmd)

        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

            For I = 0 To DS.Tables(0).Rows.Count - 1

                Try
                    With DS.Tables(0).Rows(I)
                        If Not .IsNull("CodTipReg") Then

                            '/ Sistema
                            If .Item("CodTipReg").ToString.ToUpper() = "S" Then
                                If Not .IsNull("CodSistem") Then
                                    Table = DSS.Tables(0).Select("CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")
                                    If Table.Length <> 0 Then
                                        ' Table(0) is the first DSS row with this code, so
                                        ' children whose system is not in DSS are left unchanged.
                                        If Not Table(0)("FlgIndTrq") Then
                                            If Not .IsNull("UltAptTmp") Then
                                                Cmd2 = "UltAptTmp = " & .Item("UltAptTmp")
                                                Funções.BDActualizar("TempoFunc", Param1, Cmd2)
                                                Cmd2 = "CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'"
                                                Funções.BDActualizar("Sistemas", Param2, Cmd2)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '/ Objecto
                            If .Item("CodTipReg").ToString.ToUpper() = "O" Then
                                ' Object children are matched against DSO the same way, using the
                                ' flags set by the object pass above.
                                If Not .IsNull("CodObjeto") Then
                                    Table = DSO.Tables(0).Select("CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'")
                                    If Table.Length <> 0 Then
                                        If Not Table(0)("FlgIndTrq") Then
                                            If Not .IsNull("UltAptTmp") Then
                                                Cmd2 = "UltAptTmp = " & .Item("UltAptTmp")
                                                Funções.BDActualizar("TempoFunc", Param1, Cmd2)
                                                Cmd2 = "CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'"
                                                Funções.BDActualizar("Objectos", Param2, Cmd2)
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End With
                Catch ex As Exception
                End Try

            Next

        End If

        DS.Clear()

        ' Finally the edited row gets the same values, with UltPaiTmp written empty so that it no
        ' longer points to a parent row.
        Param1(0).Valor = ""

        Cmd2 = "UltAptTmp = " & CodTempo
        Funções.BDActualizar("TempoFunc", Param1, Cmd2)

        '/ Fechar os datasets
        DSS.Clear()
        ' DSS and DSO are local to this call and are cleared here; the form-level DS was already
        ' cleared above.
        DSO.Clear()

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Function IncluirTempo() As Boolean

        Dim Tempoincluido As Boolean = False
        Dim Last As Integer = 0
        Dim Param(7) As ObsaRen.Functions.Param
        Dim Param1(0) As ObsaRen.Functions.Param

        If ValidarDados() Then

            '/ Calcular o código do registo
            CodTempo = Funções.CalcularCódigoTempoFunc()

            ' CodTempo was just replaced by a new key from CalcularCódigoTempoFunc. It stays set
            ' after the insert and becomes the UltPaiTmp of any child rows.
            Param(0).Campo = "UltAptTmp" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodTempo

            ' Same column rules as GravarTempo, tested against the Incluir prefixes: O, S, or P
            ' for an empty system code.
            Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String
            If Tag.ToString.StartsWith("IncluirObjectos") Then Param(1).Valor = "O"
            If Tag.ToString.StartsWith("IncluirSistemas") Then
                If CodEntidade.Tag = "" Then
                    Param(1).Valor = "P"
                Else
                    Param(1).Valor = "S"
                End If
            End If

            Param(2).Campo = "CodObjeto" : Param(2).Tipo = DbType.String
            If Tag.ToString.StartsWith("IncluirObjectos") Then Param(2).Valor = CodEntidade.Tag Else Param(2).Valor = ""

            Param(3).Campo = "CodSistem" : Param(3).Tipo = DbType.String
            If Tag.ToString.StartsWith("IncluirSistemas") Then Param(3).Valor = CodEntidade.Tag Else Param(3).Valor = ""

            Param(4).Campo = "DatAptTmp" : Param(4).Tipo = DbType.DateTime : Param(4).Valor = Data.DateValue

            Param(5).Campo = "OptAptTmp" : Param(5).Tipo = DbType.Double
            If OP1.Checked Then Param(5).Valor = 0 Else Param(5).Valor = 1

            Param(6).Campo = "CodObjRef" : Param(6).Tipo = DbType.String
            If OP1.Checked Then Param(6).Valor = "" Else Param(6).Valor = CodObjeto.Tag

            Param(7).Campo = "FctAptTmp" : Param(7).Tipo = DbType.Double
            If OP1.Checked Then Param(7).Valor = 0 Else Param(7).Valor = Factor.Tag

            ' Only a successful insert updates the list and starts the follow-up writes. A failed
            ' insert returns False, with CodTempo still holding the key it was given.
            If Funções.BDInserir("TempoFunc", Param) Then

                Param1(0).Campo = "DatUltTfc" : Param1(0).Tipo = DbType.DateTime : Param1(0).Valor = ""

                If Tag.ToString.EndsWith("SistemasFunc") Then
                    If CodEntidade.Tag <> "" Then
                        Funções.BDActualizar("Sistemas", Param1, "CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'")
                    Else
                        Funções.BDActualizar("Options", Param1, "")
                    End If
                    ' Runs after the parent row exists, so each child row can use CodTempo as its
                    ' parent key.
                    IncluirTemposHierarquia()
                End If
                If Tag.ToString.EndsWith("ObjectosFunc") Then
                    Funções.BDActualizar("Objectos", Param1, "CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'")
                End If

                '/ ListView de Tempos
                Dim ListViewItem As New ListViewItem
                ' The new key goes into the item's Tag, where AbrirTempo and the navigation
                ' handlers later read it back as CodTempo.
                ListViewItem.Tag = CodTempo
                If Tag.ToString.StartsWith("IncluirObjectos") Then ListViewItem.Text = RegObjecto.Texto
                If Tag.ToString.StartsWith("IncluirSistemas") Then
                    If CodEntidade.Tag <> "" Then
                        ListViewItem.Text = RegSistema.Texto
                    Else
                        ListViewItem.Text = Funções.LoadString("F1454")
                    End If
                End If
                ' Subitem 1 holds the date in Propriedades.DateFormat, the same text that the
                ' search below looks for.
                ListViewItem.SubItems.Add(CType(Data.DateValue, Date).ToString(Propriedades.DateFormat))
                If OP1.Checked Then
                    ListViewItem.SubItems.Add(Funções.LoadString("F1456") & " - " & Funções.LoadString("F1337"))
                Else
                    ListViewItem.SubItems.Add(Funções.LoadString("F1449") & " (" & CodObjeto.Tag & ") X " & CType(Factor.Tag, Double).ToString("#,##0.00000"))
                End If
                Tempos.ListView.Items.Add(ListViewItem)
                ' Items may be reordered when added, so the new one is found again by searching
                ' for its date text, subitems included, and checking each hit's Tag against
                ' CodTempo. The loop ends at the first hit whose Tag matches.
                Do
                    ListViewItem = Tempos.ListView.FindItemWithText(CType(Data.DateValue, Date).ToString(Propriedades.DateFormat), True, Last)
                    If ListViewItem.Tag = CodTempo Then
                        ListViewItem.Selected = True
                        ListViewItem.Focused = True
                        ListViewItem.EnsureVisible()
                        Tempoincluido = True
                    End If
                    ' Each search starts after the previous hit, e.g. a hit at index 3 makes the
                    ' next search begin at 4.
                    Last = ListViewItem.Index + 1
                Loop Until Tempoincluido
                ' CondImprimir and FiltroTempo collect every row inserted while this list is open.
                ' The first insert starts a condition on UltAptTmp and later ones append with OR,
                ' e.g. {TempoFunc.UltAptTmp} = 12 OR {TempoFunc.UltAptTmp} = 13, while the filter
                ' text gains one line per row.
                If Tempos.CondImprimir = "" Then
                    Tempos.CondImprimir = "{TempoFunc.UltAptTmp} = " & CodTempo
                    Tempos.FiltroTempo = Funções.LoadString("F1453") & ": " & ListViewItem.Text & "  " & CType(Data.DateValue, Date).ToString(Propriedades.DateFormat)
                Else
                    Tempos.CondImprimir = Tempos.CondImprimir & " OR {TempoFunc.UltAptTmp} = " & CodTempo
                    Tempos.FiltroTempo = Tempos.FiltroTempo & Environment.NewLine & Funções.LoadString("F1453") & ": " & ListViewItem.Text & " - " & CType(Data.DateValue, Date).ToString(Propriedades.DateFormat)
                End If

                '/ Calcular tempos totais dos objectos
                If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                    ' Starts the totals recalculation unless the shared worker is already busy, as
                    ' in GravarTempo.
                    Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                End If

                Return True

            End If

        End If

        ' Reached when validation fails or the insert fails.
        Return False

    End Function
    '/*********************************************************/

    '/*********************************************************/
    Public Sub IncluirTemposHierarquia()

        Dim Cmd As String = String.Empty
        Dim Table() As DataRow = Nothing
        Dim DSS As New DataSet
        Dim DSO As New DataSet
        Dim I = 0
        Dim J = 0
        Dim Param(8) As ObsaRen.Functions.Param
        Dim Param2(0) As ObsaRen.Functions.Param
        Dim CodSistem As String = String.Empty

        '/ Verificar se o sistema escolhido é um sistema intermédio
        If CodEntidade.Tag = "" Then
            ' The system and object selection and the flag passes repeat those in
            ' GravarTemposHierarquia, so both routines agree on which rows are skipped.
            Cmd = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas ORDER BY CodGraGrp, CodSistem" '/ Todos
        Else
            CodSistem = Funções.ValidarTextoPesquisa(CodEntidade.Tag & ".")
            Cmd = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas WHERE CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(CodSistem) & "' ORDER BY CodGraGrp, CodSistem"
        End If
        DSS = Funções.BDSelect(Cmd)

        If DSS.Tables.Count <> 0 AndAlso DSS.Tables(0).Rows.Count <> 0 Then

            Try

                With DSS.Tables(0)
                    For I = 0 To .Rows.Count - 1
                        If Not .Rows(I).IsNull("FlgIndTrq") Then
                            If .Rows(I).Item("FlgIndTrq") Then
                                If Not .Rows(I).IsNull("CodSistem") Then
                                    If .Rows(I).Item("CodSistem") = CodEntidade.Tag Then
                                        .Rows(I).Item("FlgIndTrq") = False
                                    Else
                                        For J = I To .Rows.Count - 1
                                            If Not .Rows(J).IsNull("CodGraGrp") Then
                                                If .Rows(J).Item("CodGraGrp") = .Rows(I).Item("CodSistem") Then
                                                    .Rows(J).Item("FlgIndTrq") = True
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            .Rows(I).Item("FlgIndTrq") = False
                        End If
                    Next
                End With '/ DSS.Tables(0)

            Catch ex As Exception
            End Try

        End If

        If CodEntidade.Tag = "" Then
            Cmd = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos ORDER BY CodSistem" '/ Todos
        Else
            CodSistem = Funções.ValidarTextoPesquisa(CodEntidade.Tag & ".")
            Cmd = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos WHERE CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(CodSistem) & "' ORDER BY CodSistem"
        End If
        DSO = Funções.BDSelect(Cmd)

        If DSO.Tables.Count <> 0 AndAlso DSO.Tables(0).Rows.Count <> 0 Then

            Try

                For I = 0 To DSO.Tables(0).Rows.Count - 1
                    With DSO.Tables(0).Rows(I)
                        If .IsNull("FlgIndTrq") Then .Item("FlgIndTrq") = False
                        If Not .IsNull("CodSistem") Then
                            Table = DSS.Tables(0).Select("CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")
                            If Table.Length <> 0 Then
                                If Not Table(0).IsNull("FlgIndTrq") Then
                                    If Table(0)("FlgIndTrq") Then .Item("FlgIndTrq") = True
                                End If
                            End If
                        End If
                    End With
                Next

            Catch ex As Exception
            End Try

        End If

        ' Parameter names and types are set once here; their values are filled again for every
        ' child row below.
        Param(0).Campo = "UltAptTmp" : Param(0).Tipo = DbType.Double
        Param(1).Campo = "UltPaiTmp" : Param(1).Tipo = DbType.Double
        Param(2).Campo = "CodTipReg" : Param(2).Tipo = DbType.String
        Param(3).Campo = "CodObjeto" : Param(3).Tipo = DbType.String
        Param(4).Campo = "CodSistem" : Param(4).Tipo = DbType.String
        Param(5).Campo = "DatAptTmp" : Param(5).Tipo = DbType.DateTime
        Param(6).Campo = "OptAptTmp" : Param(6).Tipo = DbType.Double
        Param(7).Campo = "CodObjRef" : Param(7).Tipo = DbType.String
        Param(8).Campo = "FctAptTmp" : Param(8).Tipo = DbType.Double

        Param2(0).Campo = "DatUltTfc" : Param2(0).Tipo = DbType.DateTime : Param2(0).Valor = ""

        '/ TempoFunc
        If Not DSS.Tables.Count = 0 AndAlso Not DSS.Tables(0).Rows.Count = 0 Then

            ' Each unflagged system other than the chosen one gets a new S row under CodTempo.
            ' With an empty code no system matches the chosen one, so every unflagged system gets
            ' a row.
            Try

                For I = 0 To DSS.Tables(0).Rows.Count - 1
                    With DSS.Tables(0).Rows(I)
                        If Not .IsNull("CodSistem") And Not .Item("FlgIndTrq") Then
                            If .Item("CodSistem") <> CodEntidade.Tag Then

                                ' First deletes any S or s row for this system whose DatAptTmp
                                ' equals the date given through FData, so including the same date
                                ' again replaces that system's child row instead of adding a
                                ' second one.
                                Cmd = "DELETE FROM TempoFunc WHERE DatAptTmp = " & Funções.FData(Data.DateValue) & " AND (CodTipReg = 'S' OR CodTipReg = 's') AND CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'"
                                Funções.BDDelete(Cmd)

                                ' Each child takes its own new key; CalcularCódigoTempoFunc is
                                ' called once per insert.
                                Param(0).Valor = Funções.CalcularCódigoTempoFunc()
                                Param(1).Valor = CodTempo
                                Param(2).Valor = "S"
                                Param(3).Valor = ""
                                Param(4).Valor = .Item("CodSistem")
                                Param(5).Valor = Data.DateValue

                                If OP1.Checked Then Param(6).Valor = 0 Else Param(6).Valor = 1

                                If OP1.Checked Then Param(7).Valor = "" Else Param(7).Valor = CodObjeto.Tag

                                If OP1.Checked Then Param(8).Valor = 0 Else Param(8).Valor = Factor.Tag

                                ' A failed insert stops the rest of the systems, but the objects
                                ' below are still processed.
                                If Not Funções.BDInserir("TempoFunc", Param) Then Exit For

                                ' The child system's DatUltTfc is emptied after its insert, as was
                                ' done for the parent.
                                Funções.BDActualizar("Sistemas", Param2, "CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")

                            End If
                        End If
                    End With
                Next

            Catch ex As Exception
                ' Any exception in the loop is shown on the error form with its message, and the
                ' remaining rows of that loop are skipped.
                Dim FormErro As New ObsaRen.Erro()
                FormErro.Produto = Principal.Produto
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try

        End If

        If Not DSO.Tables.Count = 0 AndAlso Not DSO.Tables(0).Rows.Count = 0 Then

            Try

                For I = 0 To DSO.Tables(0).Rows.Count - 1
                    With DSO.Tables(0).Rows(I)
                        ' Objects are not compared with the chosen code. Every unflagged object
                        ' under the selected systems gets an O row for this date under CodTempo,
                        ' replacing any row it already has for that date.
                        If Not .IsNull("CodObjeto") And Not .Item("FlgIndTrq") Then
                            Cmd = "DELETE FROM TempoFunc WHERE DatAptTmp = " & Funções.FData(Data.DateValue) & " AND (CodTipReg = 'O' OR CodTipReg = 'o') AND CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'"
                            Funções.BDDelete(Cmd)

                            ' Each object row also gets its own new key, with CodSistem written
                            ' empty and CodObjeto set to the object's code.
                            Param(0).Valor = Funções.CalcularCódigoTempoFunc()
                            Param(1).Valor = CodTempo
                            Param(2).Valor = "O"
                            Param(3).Valor = .Item("CodObjeto")
                            Param(4).Valor = ""
                            Param(5).Valor = Data.DateValue

                            If OP1.Checked Then Param(6).Valor = 0 Else Param(6).Valor = 1

                            If OP1.Checked Then Param(7).Valor = "" Else Param(7).Valor = CodObjeto.Tag
                            If OP1.Checked Then Param(8).Valor = 0 Else Param(8).Valor = Factor.Tag

                            ' A failed insert stops the remaining objects, and the datasets are
                            ' still cleared below.
                            If Not Funções.BDInserir("TempoFunc", Param) Then Exit For

                            Funções.BDActualizar("Objectos", Param2, "CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'")

                        End If
                    End With
                Next

            Catch ex As Exception
                Dim FormErro As New ObsaRen.Erro()
                FormErro.Produto = Principal.Produto
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try

        End If

        '/ Fechar os datasets
        DSS.Clear()
        DSO.Clear()

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Sub LerTempo()

        ' Alterar stays False for the whole load, so the change handlers fired while filling the
        ' controls do not enable Aplicar. It is set back to True at the end even if the read
        ' fails.
        Dim Cmd As String = String.Empty

        Alterar = False

        ' Reads the row keyed by CodTempo into DSTempo, which VerificarTempoAlterado later treats
        ' as the saved state.
        Cmd = "SELECT CodTipReg, CodObjeto, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp FROM TempoFunc WHERE UltAptTmp = " & CodTempo
        DSTempo = Funções.BDSelect(Cmd)

        ' When no row is found the controls keep their previous values, but the flags at the end
        ' are still reset.
        If DSTempo.Tables.Count <> 0 AndAlso DSTempo.Tables(0).Rows.Count <> 0 Then

            With DSTempo.Tables(0).Rows(0)

                Try

                    '/ Entidade
                    If Not .IsNull("CodTipReg") Then

                        ' The type is compared in upper case, so o, s and p match as well. Each
                        ' type loads its entity through its own routine.
                        If .Item("CodTipReg").ToString.ToUpper() = "O" Then
                            CodEntidade.Tag = IIf(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                            CarregarObjecto()
                        End If

                        If .Item("CodTipReg").ToString.ToUpper() = "S" Then
                            CodEntidade.Tag = IIf(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                            CarregarSistema()
                        End If

                        ' A P row has no entity code, so the box shows the fixed caption and its
                        ' Tag is left empty.
                        If .Item("CodTipReg").ToString.ToUpper() = "P" Then
                            CodEntidade.Tag = ""
                            CodEntidade.Text = Funções.LoadString("F1454")
                        End If

                    End If

                    '/ Data
                    If Not .IsNull("DatAptTmp") Then
                        ' A missing date falls back to today.
                        Data.DateValue = CDate(.Item("DatAptTmp")).ToString(Propriedades.DateFormat)
                    Else
                        Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    End If

                    ' Option 1 checks OP2, while 0, null or any other value checks OP1.
                    Dim OpcaoAptTmp As Double = IIf(Not .IsNull("OptAptTmp"), .Item("OptAptTmp"), 0)
                    If OpcaoAptTmp = 0 Then
                        OP1.Checked = True
                    ElseIf OpcaoAptTmp = 1 Then
                        OP2.Checked = True
                    Else
                        OP1.Checked = True
                    End If

                    '/ Objecto
                    CodObjeto.Tag = IIf(Not .IsNull("CodObjRef"), .Item("CodObjRef"), "")

                    ' Also sets the unit caption from the reference object. A null factor then
                    ' becomes 0, shown as 0.00000.
                    CarregarObjectoRef()

                    Factor.Tag = IIf(Not .IsNull("FctAptTmp"), .Item("FctAptTmp"), 0)
                    Factor.Text = CType(Factor.Tag, Double).ToString("#,##0.00000")

                Catch ex As Exception
                    ' Errors while filling the controls are shown on the error form with their
                    ' message; the controls filled before the error keep their new values.
                    Dim FormErro As New ObsaRen.Erro()
                    FormErro.Produto = Principal.Produto
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try

            End With

        End If

        TempoAlterado = False

        Alterar = True

    End Sub
    '/*********************************************************/

    Public Sub SeleccionarEntidade()

        ' Uses the selector form kept by Principal, switched to single selection. On OK the first
        ' selected item's text becomes the entity code and is resolved by CarregarObjecto.
        Dim FormSelObjectos As Param4 = Principal.SelObjectos

        FormSelObjectos.MultiObjectos = False

        FormSelObjectos.ShowDialog()

        Application.DoEvents()

        If FormSelObjectos.DialogResult = DialogResult.OK Then
            CodEntidade.Tag = CType(FormSelObjectos.LVParam, ListView).SelectedItems(0).Text
            CarregarObjecto()
        End If

        ' Only the local variable is cleared; Principal.SelObjectos still refers to the selector
        ' form.
        FormSelObjectos = Nothing

    End Sub

    '/*********************************************************/
    Public Sub SeleccionarObjectoRef()

        Dim FormSelObjectos As Param4 = Principal.SelObjectos

        FormSelObjectos.MultiObjectos = False

        FormSelObjectos.ShowDialog()

        Application.DoEvents()

        If FormSelObjectos.DialogResult = DialogResult.OK Then
            ' The chosen text is taken as the reference code and resolved by CarregarObjectoRef,
            ' which also updates the unit caption.
            CodObjeto.Tag = CType(FormSelObjectos.LVParam, ListView).SelectedItems(0).Text
            CarregarObjectoRef()
        End If

        FormSelObjectos = Nothing

    End Sub
    '/*********************************************************/

    '/*********************************************************/
    Public Function ValidarDados() As Boolean

        Dim Cmd As String = String.Empty

        ' The entity must be filled and must not be the placeholder <-->. The message key depends
        ' on Principal.Produto.
        If CodEntidade.Text.Trim = String.Empty Or CodEntidade.Text.Trim = "" Or CodEntidade.Text.Trim = "<-->" Then
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Deve escolher o objecto com a localização mais baixa.
            Else
                MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Deve escolher o objecto com a localização mais baixa.
            End If
            CodEntidade.Focus()
            Return False
        End If

        ' An inactive object is refused only while the entity box is enabled and holds a code.
        ' System modes disable that box, so this check of RegObjecto applies only in object modes.
        If CodEntidade.Enabled And Not String.IsNullOrEmpty(CodEntidade.Tag) And Not RegObjecto.Activo Then
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F3141"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Objecto Desactivado. Não é possível incluir.
            Else
                MsgBox(Funções.LoadString("F3140"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Objecto Desactivado. Não é possível incluir.
            End If
            CodEntidade.Focus()
            Return False
        End If

        ' Data.DateValue is text here. Empty and unparseable dates are rejected before the date is
        ' used in the duplicate query.
        If Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F1489"), MsgBoxStyle.Information, Funções.LoadString("F0020")) '/ Tem que inserir uma data.
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0956"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Data inválida.
            Data.Focus()
            Return False
        Else

            ' Duplicate check: looks for a row of the same type, entity and date. A match with
            ' another key blocks the save, and a match with CodTempo is the row being edited. In
            ' insert modes CodTempo is -1 until IncluirTempo sets it, so any match blocks.
            If Tag.ToString.EndsWith("ObjectosFunc") Then
                Cmd = "SELECT UltAptTmp FROM TempoFunc WHERE (CodTipReg = 'O' OR CodTipReg = 'o') AND CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "' AND DatAptTmp = " & Funções.FData(Data.DateValue)
            End If

            If Tag.ToString.EndsWith("SistemasFunc") Then
                If CodEntidade.Tag = "" Then
                    Cmd = "SELECT UltAptTmp FROM TempoFunc WHERE (CodTipReg = 'P' OR CodTipReg = 'p') AND DatAptTmp = " & Funções.FData(Data.DateValue)
                Else
                    Cmd = "SELECT UltAptTmp FROM TempoFunc WHERE (CodTipReg = 'S' OR CodTipReg = 's') AND CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' AND DatAptTmp = " & Funções.FData(Data.DateValue)
                End If
            End If

            DS = Funções.BDSelect(Cmd)

            ' Only the first returned row is checked. If reading its key throws, validation
            ' carries on as if no duplicate was found.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("UltAptTmp") Then
                        If CInt(DS.Tables(0).Rows(0).Item("UltAptTmp")) <> CodTempo Then
                            MsgBox(Funções.LoadString("F1490"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Já existe um reg com esta data e entidade.
                            Data.Focus()
                            DS.Clear()
                            Return False
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

            DS.Clear()

            ' With OP2 a reference object and a numeric factor are required. The parsed factor is
            ' stored in Factor.Tag here, so the save routines use the number even if Factor never
            ' lost focus.
            If OP2.Checked Then

                If CodObjeto.Text.Trim = String.Empty Or CodObjeto.Text.Trim = "" Or CodObjeto.Text.Trim = "<-->" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Deve escolher o objecto com a localização mais baixa.
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Deve escolher o objecto com a localização mais baixa.
                    End If
                    CodObjeto.Focus()
                    Return False
                ElseIf Factor.Text.Trim = "" Then
                    MsgBox(Funções.LoadString("F1491"), MsgBoxStyle.Information, Funções.LoadString("F0020")) '/ U.Func.Ref
                    Factor.Focus()
                    Return False
                ElseIf Not IsNumeric(Factor.Text) Then
                    MsgBox(Funções.LoadString("F1492"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) '/ Valor numérico inválido.
                    Factor.Focus()
                    Return False
                End If
                Factor.Tag = CDbl(Factor.Text)

            End If

            ' Reached only when every check has passed; with OP1 the reference and factor are not
            ' checked at all.
            Return True

        End If

    End Function
    '/*********************************************************/

    '/*********************************************************/
    Public Function VerificarTempoAlterado() As Boolean

        ' Compares the controls with the row in DSTempo and returns at the first difference. Any
        ' exception, such as DSTempo having no table or row, counts as changed, so GravarTempo
        ' still writes.
        Try

            With DSTempo.Tables(0).Rows(0)

                '/ Entidade
                If Tag.ToString.StartsWith("AbrirObjectos") Then
                    ' Only object edit mode compares the entity code; system edits never compare
                    ' it here. A null stored code counts as changed.
                    If .IsNull("CodObjeto") OrElse CodEntidade.Tag <> .Item("CodObjeto") Then
                        TempoAlterado = True
                        Return True
                    End If
                End If

                '/ DatAptTmp
                If Not .IsNull("DatAptTmp") Then
                    ' Dates are compared by day only, after the text in Data.DateValue is
                    ' converted to Date.
                    If CType(Data.DateValue, Date).Date <> CType(.Item("DatAptTmp"), Date).Date Then
                        TempoAlterado = True
                        Return True
                    End If
                Else
                    TempoAlterado = True
                    Return True
                End If

                '/ OptAptTmp
                If Not .IsNull("OptAptTmp") Then
                    ' A stored 0 with OP2 checked, or 1 with OP1 checked, is a change. Any other
                    ' stored value, or null, also counts as changed, so the row is rewritten with
                    ' 0 or 1.
                    If .Item("OptAptTmp") = 0 And OP2.Checked Then
                        TempoAlterado = True
                        Return True
                    ElseIf .Item("OptAptTmp") = 1 And OP1.Checked Then
                        TempoAlterado = True
                        Return True
                    ElseIf (.Item("OptAptTmp") <> 0 And .Item("OptAptTmp") <> 1) Then
                        TempoAlterado = True
                        Return True
                    End If
                Else
                    TempoAlterado = True
                    Return True
                End If

                ' The reference object and factor are compared only when OP2 is checked; with OP1
                ' they are written as empty and 0 anyway.
                If OP2.Checked Then

                    '/ CodObjRef
                    If Not .IsNull("CodObjRef") Then
                        ' A different or null reference code counts as changed, e.g. stored P-10
                        ' against a Tag of P-11.
                        If CodObjeto.Tag <> .Item("CodObjRef") Then
                            TempoAlterado = True
                            Return True
                        End If
                    Else
                        TempoAlterado = True
                        Return True
                    End If

                    '/ FctAptTmp
                    If Not .IsNull("FctAptTmp") Then
                        ' Factor.Tag holds the parsed number, not the formatted text.
                        If Factor.Tag <> .Item("FctAptTmp") Then
                            TempoAlterado = True
                            Return True
                        End If
                    Else
                        TempoAlterado = True
                        Return True
                    End If

                End If

            End With

        Catch ex As Exception
            Return True
        End Try

        ' False means the row matches, and GravarTempo then returns True without touching the
        ' database.
        Return False

    End Function
    '/*********************************************************/

End Class
