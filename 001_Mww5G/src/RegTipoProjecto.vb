' Provides a dialog for adding or editing one project-type row in the TiposProj table, with its
' mode picked by the form's Tag: "AlterarTipoProjecto" loads the row selected in
' Principal.SelTiposProjecto.LVParam and locks everything but the description, while
' "IncluirTipoProjecto" starts blank with OPOTCriar checked. OK and Aplicar both check access
' "WIZ309" and then call GravarTipoProjecto (update) or IncluirTipoProjecto (insert). Both are
' gated by ValidarDados and copy the saved values back into that list view. The work-type box
' keeps the resolved code in its Tag and displays the text filled in by CarregarTipoTrabalho. The
' Alterar flag keeps change handlers quiet while the code itself fills controls.
Imports ObsaRen
Public Class RegTipoProjecto
    Inherits Form

    ''' <summary>
    ''' While False, the TextChanged and CheckedChanged handlers neither enable Aplicar nor touch
    ''' the work-type Tag, so programmatic fills do not look like user edits.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Reused by every query in the form and cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    Dim Funções As New Functions
    Dim Parametros As New Parametros
    ''' <summary>
    ''' Holds the work type last resolved by CarregarTipoTrabalho; its Texto goes into list column 3
    ''' and its Sistematico flag is tested in ValidarDados.
    ''' </summary>
    Dim RegTipoTrabalho As New Parametros.TipoTrabalho

    Private Sub RegTipoProjecto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto

        With Funções
            LBCodTipoProjecto.Text = .LoadString("F0181") & ":"
            LBDscTipoProjecto.Text = .LoadString("F0137") & ":"
            TipoTrabalho.Text = .LoadString("F1296")
            OPOTCriar.Text = .LoadString("F3998")
            OPOTGerir.Text = .LoadString("F3999")
            OPOTAgrupar.Text = .LoadString("F4000")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Edit mode disables the code, the work-type picker and all three options, so only the
        ' description can change; with CodTipoTrabalho disabled, ValidarDados also skips its
        ' work-type checks.
        If Me.Tag = "AlterarTipoProjecto" Then

            Me.Text = Funções.LoadString("F3699")

            CodTipoProjecto.Enabled = False
            TipoTrabalho.Enabled = False
            CodTipoTrabalho.Enabled = False
            OPOTCriar.Enabled = False
            OPOTGerir.Enabled = False
            OPOTAgrupar.Enabled = False

            LerTipoProjecto()

            ' Starts with nothing pending to apply, since LerTipoProjecto filled the controls with
            ' Alterar False.
            Aplicar.Enabled = False

        End If

        If Me.Tag = "IncluirTipoProjecto" Then

            Me.Text = Funções.LoadString("F3700")

            ' Checking OPOTCriar raises its CheckedChanged with Alterar True, which enables the
            ' work-type controls and Aplicar, so the next step turns Aplicar off again.
            OPOTCriar.Checked = True

            Aplicar.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Saves without closing the dialog; in insert mode the form is then reset for another entry.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        If Me.Tag = "AlterarTipoProjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ309", True) Then
                If GravarTipoProjecto() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirTipoProjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ309", True) Then
                If IncluirTipoProjecto() Then
                    ' Clearing the fields with Alterar False stops the TextChanged handlers from
                    ' re-enabling Aplicar, and reloading with an empty Tag resets the work-type
                    ' display; the selected option is kept.
                    Alterar = False
                    CodTipoProjecto.Text = ""
                    DscTipoProjecto.Text = ""
                    CodTipoTrabalho.Tag = ""
                    CarregarTipoTrabalho()
                    Alterar = True
                End If
            End If
        End If

    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        DS.Clear()

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub CodTipoProjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoProjecto.GotFocus, DscTipoProjecto.GotFocus

        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodTipoProjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoProjecto.TextChanged, DscTipoProjecto.TextChanged

        If Alterar Then

            Aplicar.Enabled = True

        End If

    End Sub

    Private Sub CodTipoTrabalho_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.GotFocus

        CodTipoTrabalho.SelectAll()

    End Sub

    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoTrabalho.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarTipoTrabalho()

    End Sub

    ''' <summary>
    ''' Decides which key CarregarTipoTrabalho resolves: empty text clears the Tag; text that still
    ''' starts with the current Tag keeps that Tag; other text becomes the key. Example: Tag "AB"
    ''' with text "ABX" keeps "AB", but text "CD" makes "CD" the key. The box is then overwritten
    ''' with the loaded text.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.LostFocus

        If CodTipoTrabalho.Text = "" Then

            CodTipoTrabalho.Tag = ""

        ElseIf CodTipoTrabalho.Tag <> "" Then
            If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text

            End If

        Else

            CodTipoTrabalho.Tag = CodTipoTrabalho.Text

        End If

        CarregarTipoTrabalho()

    End Sub

    ''' <summary>
    ''' Once the typed text no longer starts with the stored code, the Tag is cleared so LostFocus
    ''' takes the typed text as the new key; the IsNothing guard covers the Tag before anything has
    ''' been loaded.
    ''' </summary>
    Private Sub CodTipoTrabalho_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.TextChanged

        If Alterar Then

            Aplicar.Enabled = True

            If Not IsNothing(CodTipoTrabalho.Tag) Then
                If Not (CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag)) Then
                    CodTipoTrabalho.Tag = ""
                End If
            End If

        End If

    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        If Me.Tag = "AlterarTipoProjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ309", True) Then
                If GravarTipoProjecto() Then
                    DS.Clear()

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirTipoProjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ309", True) Then
                If IncluirTipoProjecto() Then
                    DS.Clear()

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Grouping types store no work type, so the picker is disabled, and ValidarDados then skips
    ''' the work-type checks.
    ''' </summary>
    Private Sub OPOTAgrupar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPOTAgrupar.CheckedChanged

        If Alterar Then

            Aplicar.Enabled = True
            TipoTrabalho.Enabled = False
            CodTipoTrabalho.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Shared by both options that need a work type.
    ''' </summary>
    Private Sub OPOTCriar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPOTGerir.CheckedChanged, OPOTCriar.CheckedChanged

        If Alterar Then

            Aplicar.Enabled = True
            TipoTrabalho.Enabled = True
            CodTipoTrabalho.Enabled = True

        End If

    End Sub

    Private Sub TipoTrabalho_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoTrabalho.Click

        SeleccionarTipoTrabalho()

        CodTipoTrabalho.Focus()

    End Sub

    ''' <summary>
    ''' Sends the Tag in as the lookup key, then writes back the code and the upper-cased text the
    ''' record returns, so afterwards the Tag holds the code the record returned rather than what
    ''' was typed.
    ''' </summary>
    Sub CarregarTipoTrabalho()

        With RegTipoTrabalho

            .CodTipoTrabalho = CodTipoTrabalho.Tag

            Parametros.CarregarTipoTrabalho(RegTipoTrabalho)

            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper

        End With

    End Sub

    Function GravarTipoProjecto() As Boolean

        ' Four elements, indexes 0 to 3; the key is not among them because it is only used in the
        ' WHERE clause.
        Dim CamposBD(3) As Functions.Param
        Dim Lvi As ListViewItem

        If ValidarDados() Then

            CamposBD(0).Campo = "DscTipPrj"
            CamposBD(0).Tipo = DbType.String
            CamposBD(0).Valor = DscTipoProjecto.Text

            CamposBD(1).Campo = "CodTipTrb"
            CamposBD(1).Tipo = DbType.String
            ' The three options are stored in two flags: Criar gives FlgSistem True and FlgOrdClb
            ' True, Gerir gives True and False, and Agrupar gives False and False with an empty
            ' work-type code. LerTipoProjecto reverses this mapping.
            If OPOTCriar.Checked Or OPOTGerir.Checked Then
                CamposBD(1).Valor = CodTipoTrabalho.Tag
            Else
                CamposBD(1).Valor = ""
            End If

            CamposBD(2).Campo = "FlgSistem"
            CamposBD(2).Tipo = DbType.Boolean
            If OPOTCriar.Checked Or OPOTGerir.Checked Then
                CamposBD(2).Valor = True
            Else
                CamposBD(2).Valor = False
            End If

            CamposBD(3).Campo = "FlgOrdClb"
            CamposBD(3).Tipo = DbType.Boolean
            If OPOTCriar.Checked Then
                CamposBD(3).Valor = True
            Else
                CamposBD(3).Valor = False
            End If

            ' Updates by key, with the code passed through FixString before it is placed in the
            ' quoted WHERE text.
            If Funções.BDActualizar("TiposProj", CamposBD, "CodTipPrj = '" & Funções.FixString(CodTipoProjecto.Text) & "'") Then

                With Principal.SelTiposProjecto.LVParam

                    ' Relies on the list row that was selected when the dialog opened still being
                    ' selected; subitems 1 to 3 are description, option label and work-type text.
                    Lvi = .SelectedItems(0)

                    Lvi.SubItems(1).Text() = DscTipoProjecto.Text.Trim

                    If OPOTCriar.Checked Then
                        Lvi.SubItems(2).Text() = Funções.LoadString("F3998")
                    ElseIf OPOTGerir.Checked Then
                        Lvi.SubItems(2).Text() = Funções.LoadString("F3999")
                    ElseIf OPOTAgrupar.Checked Then
                        Lvi.SubItems(2).Text() = Funções.LoadString("F4000")
                    End If

                    ' Uses the record's text as loaded, while the text box shows it upper-cased.
                    Lvi.SubItems(3).Text() = RegTipoTrabalho.Texto

                    Lvi.Selected = True
                    Lvi.Focused = True
                    Lvi.EnsureVisible()

                End With

                Return True

            End If

        End If

        Return False

    End Function

    Function IncluirTipoProjecto() As Boolean

        ' Same fields as GravarTipoProjecto, plus the key as the first element, five in all.
        Dim CamposBD(4) As Functions.Param
        Dim Lvi As ListViewItem

        If ValidarDados() Then

            CamposBD(0).Campo = "CodTipPrj"
            CamposBD(0).Tipo = DbType.String
            CamposBD(0).Valor = CodTipoProjecto.Text

            CamposBD(1).Campo = "DscTipPrj"
            CamposBD(1).Tipo = DbType.String
            CamposBD(1).Valor = DscTipoProjecto.Text

            CamposBD(2).Campo = "CodTipTrb"
            CamposBD(2).Tipo = DbType.String
            If OPOTCriar.Checked Or OPOTGerir.Checked Then
                CamposBD(2).Valor = CodTipoTrabalho.Tag
            Else
                CamposBD(2).Valor = ""
            End If

            CamposBD(3).Campo = "FlgSistem"
            CamposBD(3).Tipo = DbType.Boolean
            If OPOTCriar.Checked Or OPOTGerir.Checked Then
                CamposBD(3).Valor = True
            Else
                CamposBD(3).Valor = False
            End If

            CamposBD(4).Campo = "FlgOrdClb"
            CamposBD(4).Tipo = DbType.Boolean
            If OPOTCriar.Checked Then
                CamposBD(4).Valor = True
            Else
                CamposBD(4).Valor = False
            End If

            If Funções.BDInserir("TiposProj", CamposBD) Then

                Lvi = New ListViewItem

                Lvi.Text = CodTipoProjecto.Text.Trim
                Lvi.SubItems.Add(DscTipoProjecto.Text.Trim)

                If OPOTCriar.Checked Then
                    Lvi.SubItems.Add(Funções.LoadString("F3998"))
                ElseIf OPOTGerir.Checked Then
                    Lvi.SubItems.Add(Funções.LoadString("F3999"))
                ElseIf OPOTAgrupar.Checked Then
                    Lvi.SubItems.Add(Funções.LoadString("F4000"))
                    ' For grouping types the work type is reset, so column 3 gets whatever
                    ' CarregarTipoTrabalho loads for an empty key instead of the last picked type.
                    CodTipoTrabalho.Tag = ""
                    CarregarTipoTrabalho()
                End If

                Lvi.SubItems.Add(RegTipoTrabalho.Texto)

                Principal.SelTiposProjecto.LVParam.Items.Add(Lvi)

                ' Finds the new row again by exact code match (isPrefixSearch False) so it can be
                ' selected and scrolled into view.
                Lvi = Principal.SelTiposProjecto.LVParam.FindItemWithText(CodTipoProjecto.Text.Trim, False, 0, False)
                Lvi.Selected = True
                Lvi.Focused = True
                Lvi.EnsureVisible()

                Return True

            End If

        End If

        Return False

    End Function

    Sub LerTipoProjecto()

        Dim Sql As String = String.Empty

        ' Suppresses the change handlers while the row is copied into the controls.
        Alterar = False

        Sql = "SELECT CodTipPrj, DscTipPrj, CodTipTrb, FlgSistem, FlgOrdClb FROM TiposProj WHERE CodTipPrj = '" &
                Funções.FixString(Principal.SelTiposProjecto.LVParam.SelectedItems(0).Text) & "'"

        DS = Funções.BDSelect(Sql)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then

                Try

                    With DS.Tables(0).Rows(0)

                        CodTipoProjecto.Text = IIf(.IsNull("CodTipPrj") = False, .Item("CodTipPrj"), "")

                        DscTipoProjecto.Text = IIf(.IsNull("DscTipPrj") = False, .Item("DscTipPrj"), "")

                        ' Decodes the flags with the mapping used when saving: FlgSistem True
                        ' means Criar or Gerir, told apart by FlgOrdClb; otherwise the row is a
                        ' grouping type and the work type is cleared.
                        If Not .IsNull("FlgSistem") AndAlso .Item("FlgSistem") Then

                            ' The Tag must be set before CarregarTipoTrabalho, which reads it as
                            ' the key.
                            CodTipoTrabalho.Tag = IIf(.IsNull("CodTipTrb") = False, .Item("CodTipTrb"), "")

                            CarregarTipoTrabalho()

                            If Not .IsNull("FlgOrdClb") AndAlso .Item("FlgOrdClb") Then
                                OPOTCriar.Checked = True
                            Else
                                OPOTGerir.Checked = True
                            End If

                        Else

                            CodTipoTrabalho.Tag = ""
                            CarregarTipoTrabalho()

                            OPOTAgrupar.Checked = True

                        End If

                    End With

                Catch ex As Exception

                    ' Any error while filling controls is shown in the Erro dialog; controls
                    ' already filled keep their values, and Alterar is still restored below.
                    With New Erro

                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()

                    End With

                End Try

            End If
        End If

        DS.Clear()

        Alterar = True

    End Sub

    ''' <summary>
    ''' Sets up Principal.SelTiposTrabalhos for a single selection, opening at the current code when
    ''' one is set; on OK, the chosen tree node's Tag becomes the new key and is resolved at once.
    ''' </summary>
    Sub SeleccionarTipoTrabalho()

        With Principal.SelTiposTrabalhos

            .Parametrização = False

            .TipoManut = False

            .MultiTiposTrabalhos = False
            If CodTipoTrabalho.Tag <> "" Then
                .Nível1 = CodTipoTrabalho.Tag
            End If


            .ShowDialog()

            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag

                CarregarTipoTrabalho()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Runs its checks in order and stops at the first failure, showing a message, focusing the
    ''' field and returning False: code present, code not already in TiposProj (insert only),
    ''' description present, then, if the picker is enabled, a usable work type.
    ''' </summary>
    Function ValidarDados() As Boolean

        Dim Sql As String = String.Empty

        If CodTipoProjecto.Text.Trim = String.Empty Then

            MsgBox(Funções.LoadString("F3701"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            CodTipoProjecto.Focus()

            Return False

        ElseIf Me.Tag = "IncluirTipoProjecto" Then

            Sql = "SELECT CodTipPrj FROM TiposProj WHERE CodTipPrj = '" & Funções.FixString(CodTipoProjecto.Text) & "'"

            DS = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then

                    MsgBox(Funções.LoadString("F3703"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    CodTipoProjecto.Focus()

                    DS.Clear()

                    Return False

                End If
            End If

            DS.Clear()

        End If

        If DscTipoProjecto.Text.Trim = String.Empty Then

            MsgBox(Funções.LoadString("F3702"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            DscTipoProjecto.Focus()

            Return False

        End If

        If CodTipoTrabalho.Enabled Then

            ' Rejects an empty box and the literal "<-->" text.
            If String.IsNullOrEmpty(CodTipoTrabalho.Text.Trim) Or CodTipoTrabalho.Text.Trim = "<-->" Then

                MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                CodTipoTrabalho.Focus()

                Return False

            End If

            ' Sistematico comes from the last CarregarTipoTrabalho call, which LostFocus and the
            ' picker refresh, so it describes the work type currently shown.
            If Not RegTipoTrabalho.Sistematico Then

                MsgBox(Funções.LoadString("F3749"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                CodTipoTrabalho.Focus()

                Return False

            End If

        End If

        Return True

    End Function

End Class
