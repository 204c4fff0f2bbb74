' Event handlers for a form that registers several objects at once. Each picker label calls its
' Seleccionar routine and then moves focus to the matching code box. Each clear label empties that
' code box's Tag, reloads the field through its Carregar routine, resets the box background to the
' window colour and refocuses it. Edits made while Alterar is True also reset the edited control's
' background. OK checks access, saves through GravarObjectos and, only on success, empties the
' Objectos, LogObjOrigem and LogObjDestino collections and sets DialogResult to OK.
Imports ObsaRen

Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    Private Sub DataGarantia_DateValueChanged() Handles DataGarantia.DateValueChanged
        ' The background is reset only while Alterar is True; otherwise it keeps whatever colour
        ' it already has.
        If Alterar = True Then
            DataGarantia.BackColor = SystemColors.Window
        End If
    End Sub
    Private Sub Familia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub
    Private Sub FornecedorContrato_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FornecedorContrato.Click
        SeleccionarFornecedorContrato()
        CodFornecedorContrato.Focus()
    End Sub
    Private Sub FornecedorGarantia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FornecedorGarantia.Click
        SeleccionarFornecedorGarantia()
        CodFornecedorGarantia.Focus()
    End Sub
    Private Sub LimparCenCusto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparCenCusto.Click
        ' The Tag is emptied before the reload, so the Carregar call that follows runs with no
        ' stored value on the code box.
        CodCenCusto.Tag = ""
        ' CenCusto.Tag decides which list backs this field: "CenCusto" reloads cost centres and
        ' "Cliente" reloads customers. Any other Tag value skips the reload, but the styling and
        ' focus steps below still run.
        If CenCusto.Tag = "CenCusto" Then
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            CarregarCliente()
        End If
        ' This restores the bold font and brown button colour after a clear, whichever reload
        ' branch was taken.
        CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)
        CenCusto.ButtonColor = Color.Brown
        CodCenCusto.BackColor = SystemColors.Window
        CodCenCusto.Focus()
    End Sub
    ''' <summary>
    ''' One handler serves all eight clear labels. DirectCast requires the sender to be a Label, and
    ''' Cursor here is the form's own cursor.
    ''' </summary>
    Private Sub LimparCenCusto_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFamilia.MouseEnter, LimparOperador.MouseEnter, LimparCenCusto.MouseEnter, LimparSistema.MouseEnter, LimparLocal.MouseEnter, LimparFornecedorGarantia.MouseEnter, LimparFornecedorContrato.MouseEnter, LimparPai.MouseEnter
        DirectCast(sender, Label).ForeColor = Color.SteelBlue
        Cursor = Cursors.Hand
    End Sub
    ''' <summary>
    ''' This undoes the hover styling from the MouseEnter handler, giving the same eight labels back
    ''' the default text colour and the form its default cursor.
    ''' </summary>
    Private Sub LimparCenCusto_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFamilia.MouseLeave, LimparOperador.MouseLeave, LimparCenCusto.MouseLeave, LimparSistema.MouseLeave, LimparLocal.MouseLeave, LimparFornecedorGarantia.MouseLeave, LimparFornecedorContrato.MouseLeave, LimparPai.MouseLeave
        DirectCast(sender, Label).ForeColor = SystemColors.ControlText
        Cursor = Cursors.Default
    End Sub
    Private Sub LimparFamilia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFamilia.Click
        CodFamilia.Tag = ""
        CarregarFamilia()
        CodFamilia.BackColor = SystemColors.Window
        CodFamilia.Focus()
    End Sub
    Private Sub LimparFornecedorContrato_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFornecedorContrato.Click
        CodFornecedorContrato.Tag = ""
        CarregarFornecedorContrato()
        CodFornecedorContrato.BackColor = SystemColors.Window
        CodFornecedorContrato.Focus()
    End Sub
    Private Sub LimparFornecedorGarantia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFornecedorGarantia.Click
        CodFornecedorGarantia.Tag = ""
        CarregarFornecedorGarantia()
        CodFornecedorGarantia.BackColor = SystemColors.Window
        CodFornecedorGarantia.Focus()
    End Sub
    Private Sub LimparLocal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparLocal.Click
        CodLocal.Tag = ""
        CarregarLocalizacao()
        CodLocal.BackColor = SystemColors.Window
        CodLocal.Focus()
    End Sub
    Private Sub LimparOperador_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparOperador.Click
        CodOperador.Tag = ""
        CarregarOperador()
        CodOperador.BackColor = SystemColors.Window
        CodOperador.Focus()
    End Sub
    Private Sub LimparPai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparPai.Click
        CodPai.Tag = ""
        CarregarObjectoPai()
        CodPai.BackColor = SystemColors.Window
        CodPai.Focus()
    End Sub
    Private Sub LimparSistema_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparSistema.Click
        CodSistema.Tag = ""
        CarregarSistema()
        ' Sistema gets the same bold and brown treatment as CenCusto, but through ForeColor
        ' instead of ButtonColor.
        Sistema.Font = New Font(Sistema.Font.Name, Sistema.Font.Size, FontStyle.Bold)
        Sistema.ForeColor = Color.Brown
        CodSistema.BackColor = SystemColors.Window
        CodSistema.Focus()
    End Sub
    Private Sub Local_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Local.Click
        SeleccionarLocalizacao()
        CodLocal.Focus()
    End Sub
    ''' <summary>
    ''' Both observation boxes share this handler, so the sender is cast to a TextBox to reset
    ''' whichever box fired.
    ''' </summary>
    Private Sub ObsContrato_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ObsGarantia.TextChanged, ObsContrato.TextChanged
        If Alterar = True Then
            DirectCast(sender, TextBox).BackColor = SystemColors.Window
        End If
    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR021", True) Then
            ' OK stays disabled while GravarObjectos runs, so a second click cannot start another
            ' save.
            OK.Enabled = False
            If GravarObjectos() Then
                ' The collections are cleared only after a successful save. If GravarObjectos
                ' returns False, they stay as they are and the form stays open for another
                ' attempt.
                Objectos.Clear()
                LogObjOrigem.Clear()
                LogObjDestino.Clear()
                DialogResult = DialogResult.OK
            End If
            ' The button is re-enabled whether or not the save succeeded.
            OK.Enabled = True
        End If
    End Sub
    Private Sub Operador_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Operador.Click
        SeleccionarOperador()
        CodOperador.Focus()
    End Sub
    Private Sub Pai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Pai.Click
        SeleccionarObjectoPai()
        CodPai.Focus()
    End Sub
    Private Sub RegGarantia_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles RegGarantia.KeyPress
        ' Each keystroke is replaced by whatever Funções.ValidarNumero returns, so that routine
        ' decides which characters reach the warranty field.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub
    Private Sub RegGarantia_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RegGarantia.TextChanged
        If Alterar = True Then
            RegGarantia.BackColor = SystemColors.Window
        End If
    End Sub
    Private Sub Sistema_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CodSistema.Focus()
    End Sub

End Class
