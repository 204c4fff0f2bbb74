' Keeps the form's entry controls consistent with its current data. VerificarBotoes makes the
' CodOT/OT, CodObjecto/Objecto and CodCenCusto/CenCusto pairs mutually exclusive.
' VerificarNovoArtigo switches between choosing an existing item through CodArtigo and typing a
' free Codigo and Descricao. VerificarOrigem fills the cost-centre field from either
' RegCentroCusto or RegCliente, depending on CenCusto.Tag. All of them read form state such as
' Alterar, Key and ControlFocus.
Partial Public Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form

#Region "Declarações Visio"
#End Region
#Region "Declarar Variaveis de Registo"
#End Region

#Region "Funções do Visio"
    Public Sub VerificarBotoes()

        ' A filled CodOT takes precedence over CodObjecto, and "<-->" counts as empty. Because And
        ' does not short-circuit, both tests always run.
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
            ' If the last key was Shift+Tab, no focus jump happens, so backward navigation is not
            ' pushed forward again.
            If Key <> Keys.Shift + Keys.Tab Then
                If ControlFocus = CodOT.Name Then
                    ' Resets the CenCusto button's visual state before focus leaves CodOT and
                    ' skips to Objecto.
                    CenCusto.State = VisualStyles.PushButtonState.Normal
                    Objecto.Focus()
                ElseIf ControlFocus = CodObjecto.Name Then
                    CenCusto.Focus()
                End If
            End If
        End If

    End Sub
    Public Sub VerificarNovoArtigo()
        ' When checked, the item picker is hidden and Codigo and Descricao are laid out in its
        ' place. The unit label turns bold brown and the unit is locked.
        If CBArtigo.Checked = True Then
            Artigo.Visible = False
            CodArtigo.Visible = False
            LBCodigo.Location = New System.Drawing.Point(9, 56)
            LBCodigo.Visible = True
            Codigo.Location = New System.Drawing.Point(12, 72)
            Codigo.Size = New System.Drawing.Size(90, 20)
            Codigo.Visible = True
            Codigo.BackColor = If(Codigo.ReadOnly, Color.White, SystemColors.Window)
            LBDescricao.Location = New System.Drawing.Point(105, 56)
            LBDescricao.Visible = True
            Descricao.Location = New System.Drawing.Point(108, 72)
            Descricao.Size = New System.Drawing.Size(490, 20)
            Descricao.Visible = True
            Descricao.BackColor = If(Descricao.ReadOnly, Color.White, SystemColors.Window)
            LBUndArtigo.Font = New System.Drawing.Font(LBUndArtigo.Font.Name, LBUndArtigo.Font.Size, System.Drawing.FontStyle.Bold)
            LBUndArtigo.ForeColor = Color.Brown
            UndArtigo.ReadOnly = True
            ' Tag holds the unit saved by the other branch. If no unit was saved, it falls back to
            ' "UN".
            UndArtigo.Text = If(String.IsNullOrEmpty(UndArtigo.Tag), "UN", UndArtigo.Tag)
            UndArtigo.BackColor = If(UndArtigo.ReadOnly, Color.White, SystemColors.Window)
            ' Focus only moves while Alterar is set.
            If Alterar Then Codigo.Focus()
        Else
            Artigo.Visible = True
            CodArtigo.Size = New System.Drawing.Size(490, 20)
            CodArtigo.Visible = True
            CodArtigo.BackColor = If(CodArtigo.ReadOnly, Color.White, SystemColors.Window)
            LBCodigo.Visible = False
            Codigo.Visible = False
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBUndArtigo.Font = New System.Drawing.Font(LBUndArtigo.Font.Name, LBUndArtigo.Font.Size, System.Drawing.FontStyle.Regular)
            LBUndArtigo.ForeColor = SystemColors.ControlText
            UndArtigo.ReadOnly = True
            ' Stashes the typed unit in Tag before it is replaced by RegArtigo.UndArtigo, so
            ' re-checking CBArtigo can restore it.
            UndArtigo.Tag = UndArtigo.Text
            UndArtigo.Text = RegArtigo.UndArtigo
            If Alterar Then CodArtigo.Focus()
        End If
    End Sub
    Public Sub VerificarOrigem()
        ' Only the two tags "CenCusto" and "Cliente" are handled; any other value leaves the field
        ' untouched. CodCenCusto.Tag keeps the code, Text shows the uppercased text, and missing
        ' values become empty strings.
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' Inactive cost centres are shown in gray.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            ' Client codes are limited to 10 characters, against 20 for cost centres.
            CodCenCusto.MaxLength = 10
        End If

    End Sub
#End Region
End Class
