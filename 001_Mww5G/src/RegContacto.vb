' Edits one row of the Contactos table in a dialog whose mode comes from the form's Tag. The two
' "AbrirContacto..." tags open the contact selected in RegFornecedor.LV1 and let the user step
' through that list. "IncluirContacto" creates contacts: a row holding only a new contact code and
' CodEntidade is inserted first, each save then updates that row, and cancelling deletes it again.
' The contact code travels in Contacto.Tag from IncluirContacto or LerContacto to GravarContacto
' and ApagarContacto. The Alterar flag and the enabled state of Aplicar together track unsaved
' edits, which navigation and OK check before moving or closing.
Imports ObsaRen

Public Class RegContacto

#Region ""

    Private Alterar As Boolean = True    ' variável para não cair no TextChanged quando está a carregar valores da BD
    Private DS As New DataSet               ' estrutura de Dados para Seleccionar os Valores da BD
    ''' <summary>
    ''' Built with Principal.Produto; every string lookup, access check and database call in the
    ''' form goes through this one instance.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}    ' instanciar as fun.
    ''' <summary>
    ''' Zero-based index into RegFornecedor.LV1.Items; navigation keeps it between 0 and TotalReg -
    ''' 1.
    ''' </summary>
    Private Reg As Integer                  ' registo actualmente seleccionado na LV
    ''' <summary>
    ''' Taken once in AbrirContacto and used as the upper bound for navigation and in the "n /
    ''' total" counter.
    ''' </summary>
    Private TotalReg As Integer             ' númreo total de registos na LV
    ''' <summary>
    ''' Must be set by the caller before the form loads in include mode, because IncluirContacto
    ''' writes it into the new row as UltCodEnt.
    ''' </summary>
    Public CodEntidade As Integer           ' Código da Entidade associada ao Contacto

#End Region

#Region "Form / Validações / Aplicar / Voltar"

    ''' <summary>
    ''' Only in include mode: when FechadoPeloUtilizador returns True, the placeholder row is
    ''' deleted. If that delete fails, DialogResult is set to None.
    ''' </summary>
    Private Sub RegContacto_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirContacto" Then
                If ApagarContacto() Then : Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else : Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Labels and buttons get their texts from LoadString, then the Tag picks the mode. Open modes
    ''' load the selected list item and start with Aplicar disabled. Include mode hides the record
    ''' navigation and inserts the placeholder row, returning Cancel if that insert fails.
    ''' </summary>
    Private Sub RegContacto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funções
            LBContacto.Text = .LoadString("F0272") & ":"
            LBFuncao.Text = .LoadString("F0273") & ":"
            LBTelefone.Text = .LoadString("F0261") & ":"
            LBTelemovel.Text = .LoadString("F0274") & ":"
            LBEMail.Text = .LoadString("F0263") & ":"

            ToolTip.SetToolTip(Mail, .LoadString("F0460"))

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        If Me.Tag.ToString.StartsWith("AbrirContacto") Then : AbrirContacto() : Aplicar.Enabled = False : End If
        If Me.Tag = "IncluirContacto" Then
            Me.Text = Funções.LoadString("F0461")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not IncluirContacto() Then : Me.DialogResult = Windows.Forms.DialogResult.Cancel : End If
            Aplicar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves without closing. Open modes first need the access right for their kind of entity: one
    ''' code for clients, another for suppliers. Include mode saves the current placeholder, then
    ''' prepares a fresh one for the next contact.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirContactoCliente" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                If GravarContacto() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "AbrirContactoFornecedor" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                If GravarContacto() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirContacto" Then
            If GravarContacto() Then
                ' Alterar is switched off so that clearing the fields does not re-enable Aplicar
                ' through TextChanged.
                Alterar = False
                Contacto.Text = "" : Funcao.Text = "" : Telefone.Text = "" : Telemovel.Text = "" : EMail.Text = ""
                If Not IncluirContacto() Then : Me.DialogResult = Windows.Forms.DialogResult.Cancel : End If
                Alterar = True
                Aplicar.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' In include mode the dialog closes with Cancel only after the placeholder row is deleted; a
    ''' failed delete sets None and the form stays open. Open modes just clear DS and close.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag.ToString.StartsWith("AbrirContacto") OrElse Me.Tag = "IncluirContacto" Then
            If Me.Tag = "IncluirContacto" Then
                If ApagarContacto() Then : DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else : Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Else : DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If
    End Sub

    Private Sub Contacto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Contacto.GotFocus, Funcao.GotFocus, Telefone.GotFocus, Telemovel.GotFocus, EMail.GotFocus
        CType(sender, TextBox).SelectAll() 'select all text in textbox
    End Sub

    ''' <summary>
    ''' Any edit in the five fields marks the record as changed by enabling Aplicar, except while
    ''' LerContacto or Aplicar_Click fill the fields with Alterar off.
    ''' </summary>
    Private Sub Contacto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Contacto.TextChanged, Funcao.TextChanged, Telefone.TextChanged, Telemovel.TextChanged, EMail.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the default mail client through a mailto: URI, but only for a non-empty address that
    ''' passes ValidarEMail. A failure of Process.Start is shown in the Erro dialog instead of
    ''' propagating.
    ''' </summary>
    Private Sub Mail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mail.Click
        If EMail.Text <> "" Then
            If Funções.ValidarEMail(EMail.Text) Then
                Try
                    System.Diagnostics.Process.Start("mailto:" & EMail.Text)
                Catch ex As Exception
                    Dim Err As New Erro With {.Produto = Principal.Produto}
                    Err.CodErro.Text = ex.Message
                    Err.ShowDialog()
                End Try
            Else
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                EMail.Focus()
            End If
        Else
            MsgBox(Funções.LoadString("F0463"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            EMail.Focus()
        End If
    End Sub

#End Region

#Region "Rodar os Registos"

    ''' <summary>
    ''' Jumps to the first list item; at Reg 0 it only beeps. With unsaved changes the user is
    ''' asked: Cancel stays put, No discards the edits and moves, and Yes moves only if both the
    ''' access check and GravarContacto succeed. A failed validation therefore keeps the current
    ''' record. The other three Move handlers repeat this pattern.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Push As Boolean = True

        If Reg = 0 Then : Beep()
        Else
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case Is = MsgBoxResult.Cancel : Push = False
                    Case Is = MsgBoxResult.No : Aplicar.Enabled = False : Push = True
                    Case Is = MsgBoxResult.Yes
                        ' Push is reset first so that only a successful save allows the move. In
                        ' include mode neither branch matches, but the navigation buttons are
                        ' hidden in that mode.
                        Push = False : If Me.Tag = "AbrirContactoCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirContactoFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Push Then
                Reg = 0
                ' Selecting the list item keeps RegFornecedor.LV1 in step with the form. The
                ' item's Tag holds the contact code passed to LerContacto. With 5 items, Reg 0
                ' shows "1 / 5".
                With RegFornecedor.LV1.Items(Reg)
                    .Selected = True : .Focused = True : .EnsureVisible()
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    LerContacto(.Tag)
                End With
            End If
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Push As Boolean = True

        ' With TotalReg 5, Reg 4 is the last item, so the handler beeps there instead of moving.
        If Reg = TotalReg - 1 Then : Beep()
        Else
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case Is = MsgBoxResult.Cancel : Push = False
                    Case Is = MsgBoxResult.No : Aplicar.Enabled = False : Push = True
                    Case Is = MsgBoxResult.Yes
                        Push = False : If Me.Tag = "AbrirContactoCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirContactoFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Push Then
                Reg = TotalReg - 1
                With RegFornecedor.LV1.Items(Reg)
                    .Selected = True : .Focused = True : .EnsureVisible()
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    LerContacto(.Tag)
                End With
            End If
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Push As Boolean = True

        ' With TotalReg 5 and Reg 2, a move makes Reg 3 and the counter reads "4 / 5". At Reg 4 it
        ' beeps instead.
        If Reg = TotalReg - 1 Then : Beep()
        Else
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case Is = MsgBoxResult.Cancel : Push = False
                    Case Is = MsgBoxResult.No : Aplicar.Enabled = False : Push = True
                    Case Is = MsgBoxResult.Yes
                        Push = False
                        If Me.Tag = "AbrirContactoCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirContactoFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Push Then
                Reg += 1
                With RegFornecedor.LV1.Items(Reg)
                    .Selected = True : .Focused = True : .EnsureVisible()
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    LerContacto(.Tag)
                End With
            End If
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Push As Boolean = True

        ' Beeps at index 0, so Reg never goes below zero.
        If Reg = 0 Then : Beep()
        Else
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case Is = MsgBoxResult.Cancel : Push = False
                    Case Is = MsgBoxResult.No : Aplicar.Enabled = False : Push = True
                    Case Is = MsgBoxResult.Yes
                        Push = False
                        If Me.Tag = "AbrirContactoCliente" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirContactoFornecedor" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                                If GravarContacto() Then
                                    Push = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                End Select
            End If

            If Push Then
                Reg -= 1
                With RegFornecedor.LV1.Items(Reg)
                    .Selected = True : .Focused = True : .EnsureVisible()
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    LerContacto(.Tag)
                End With
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Closes with OK. Open modes first require the access right. With pending changes they close
    ''' only when the save succeeds; without pending changes they close directly. Without the access
    ''' right nothing happens. Include mode always saves, because the placeholder row has no name
    ''' yet.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AbrirContactoCliente" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                If Aplicar.Enabled Then
                    If GravarContacto() Then
                        DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else : DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "AbrirContactoFornecedor" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                If Aplicar.Enabled Then
                    If GravarContacto() Then
                        DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else : DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "IncluirContacto" Then
            If GravarContacto() Then
                DS.Clear() : Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

#Region "Procedimentos"

    ''' <summary>
    ''' Uses the first selected item of RegFornecedor.LV1, so an item must be selected before the
    ''' form opens in an open mode. Its index becomes Reg, the item count becomes TotalReg, and its
    ''' Tag is the contact code to load.
    ''' </summary>
    Public Sub AbrirContacto()
        With RegFornecedor.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            LerContacto(.SelectedItems(0).Tag)
        End With
    End Sub

    ''' <summary>
    ''' Deletes the row whose UltCodCon equals the code in Contacto.Tag and returns BDDelete's
    ''' result. It is used to drop the include-mode placeholder.
    ''' </summary>
    Public Function ApagarContacto() As Boolean
        Dim queryString As String = String.Empty

        queryString = "DELETE FROM Contactos WHERE UltCodCon = " & Contacto.Tag
        If Funções.BDDelete(queryString) Then : Return True : Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Validates first, then writes the five text fields as string parameters through BDActualizar
    ''' against the row keyed by Contacto.Tag. This is an update in both modes, because include mode
    ''' has already inserted the row. Returns True only when both validation and the update succeed.
    ''' </summary>
    Public Function GravarContacto() As Boolean
        ' Upper bound 4 gives five elements, one per column written.
        Dim Parameters(4) As Functions.Param ' para passar os parâmetros para a rotina que executa a update / insert

        If ValidarDados() Then
            Parameters(0).Campo = "NomCttEnt" : Parameters(0).Tipo = DbType.String : Parameters(0).Valor = Contacto.Text
            Parameters(1).Campo = "FunCttEnt" : Parameters(1).Tipo = DbType.String : Parameters(1).Valor = Funcao.Text
            Parameters(2).Campo = "TelCttEnt" : Parameters(2).Tipo = DbType.String : Parameters(2).Valor = Telefone.Text
            Parameters(3).Campo = "TmvCttEnt" : Parameters(3).Tipo = DbType.String : Parameters(3).Valor = Telemovel.Text
            Parameters(4).Campo = "EmlCttEnt" : Parameters(4).Tipo = DbType.String : Parameters(4).Valor = EMail.Text

            If Funções.BDActualizar("Contactos", Parameters, "UltCodCon = " & Contacto.Tag) Then
                ' In open modes the list item at Reg is rewritten with trimmed values, so the list
                ' matches the edit without a reload. The database itself receives the untrimmed
                ' text.
                If Me.Tag.ToString.StartsWith("AbrirContacto") Then
                    With RegFornecedor.LV1.Items(Reg)
                        .Text = Contacto.Text.Trim
                        .SubItems(1).Text = Funcao.Text.Trim
                        .SubItems(2).Text = Telefone.Text.Trim
                        .SubItems(3).Text = Telemovel.Text.Trim
                        .SubItems(4).Text = EMail.Text.Trim
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If

                ' A new list item is appended with the contact code as its Tag, then looked up
                ' again by that Tag and selected. If two items share the Tag, the first one is
                ' selected.
                If Me.Tag = "IncluirContacto" Then
                    Dim Item As ListViewItem
                    Item = New ListViewItem With {
                        .Tag = Contacto.Tag,
                        .Text = Contacto.Text.Trim
                    }
                    Item.SubItems.Add(Funcao.Text.Trim)
                    Item.SubItems.Add(Telefone.Text.Trim)
                    Item.SubItems.Add(Telemovel.Text.Trim)
                    Item.SubItems.Add(EMail.Text.Trim)
                    RegFornecedor.LV1.Items.Add(Item)

                    Item = (From X As ListViewItem In RegFornecedor.LV1.Items Where X.Tag = Contacto.Tag).FirstOrDefault
                    If Item IsNot Nothing Then
                        Item.Selected = True : Item.Focused = True : Item.EnsureVisible()
                    End If
                End If

                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gets a new code from CalcularCódigoContacto and keeps it in Contacto.Tag for the later
    ''' update or delete. It then inserts a row with just that code and CodEntidade, both passed as
    ''' DbType.Double, and returns BDInserir's result.
    ''' </summary>
    Public Function IncluirContacto() As Boolean
        Dim Parameters(1) As Functions.Param ' para passar os parâmetros para a rotina que executa a update / insert

        Contacto.Tag = Funções.CalcularCódigoContacto()

        Parameters(0).Campo = "UltCodCon" : Parameters(0).Tipo = DbType.Double : Parameters(0).Valor = Contacto.Tag
        Parameters(1).Campo = "UltCodEnt" : Parameters(1).Tipo = DbType.Double : Parameters(1).Valor = CodEntidade

        If Funções.BDInserir("Contactos", Parameters) Then : Return True : Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Loads one contact into the fields. Alterar is off during the load so the assignments do not
    ''' enable Aplicar. Null columns become empty strings. Contacto.Tag is updated only when a row
    ''' is found, so for a missing code the fields and Tag keep the previous contact.
    ''' </summary>
    Public Sub LerContacto(CodContacto As Integer)
        Dim queryString As String = String.Empty
        Dim dr As DataRow

        Alterar = False
        queryString = "SELECT NomCttEnt, FunCttEnt, TelCttEnt, TmvCttEnt, EmlCttEnt " &
                      "FROM  Contactos " &
                      "WHERE UltCodCon = " & CodContacto

        DS = Funções.BDSelect(queryString)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then
                Try
                    dr = DS.Tables(0).Rows(0)
                    Contacto.Tag = CodContacto
                    Contacto.Text = IIf(Not dr.IsNull("NomCttEnt"), dr("NomCttEnt"), "")
                    Funcao.Text = IIf(Not dr.IsNull("FunCttEnt"), dr("FunCttEnt"), "")
                    Telefone.Text = IIf(Not dr.IsNull("TelCttEnt"), dr("TelCttEnt"), "")
                    Telemovel.Text = IIf(Not dr.IsNull("TmvCttEnt"), dr("TmvCttEnt"), "")
                    EMail.Text = IIf(Not dr.IsNull("EmlCttEnt"), dr("EmlCttEnt"), "")
                Catch Ex As Exception
                    Dim Err As New Erro With {.Produto = Principal.Produto}
                    Err.CodErro.Text = Ex.Message
                    Err.ShowDialog()
                End Try
            End If
        End If

        DS.Clear()
        Alterar = True
    End Sub

    ''' <summary>
    ''' The name is required after trimming. The e-mail is optional but must pass ValidarEMail when
    ''' not empty. Each failure shows a message, focuses the offending field and returns False,
    ''' which stops GravarContacto before any database call.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If Contacto.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0464"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Contacto.Focus()
            Return False
        Else
            If EMail.Text <> String.Empty AndAlso Not Funções.ValidarEMail(EMail.Text) Then
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                EMail.Focus()
                Return False
            End If
        End If

        Return True
    End Function

#End Region

End Class
