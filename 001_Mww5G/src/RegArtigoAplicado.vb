' Dialog that edits or adds one Auxpeca row linking an object to an article, with an assembly
' chosen from Orgaos, notes and a quantity. Me.Tag selects one of four modes: two open an existing
' row picked in the ArtigosAplicados or ObjectosAplicados list, and two insert new rows.
' LerRegisto reads a row by the key in CodIntAuxPeca, which comes from the list item's Tag.
' GravarRegisto writes that row back and rewrites the list item, while IncluirRegisto inserts a
' row and appends a list item. CodArtigo and CodObjecto keep the lookup code in Tag and the
' display text in Text, and CarregarArtigo/CarregarObjecto reload their records only when that
' code changes. Any edit enables Aplicar unless Alterar is False, and the navigation buttons treat
' an enabled Aplicar as unsaved changes.
Option Explicit On
Imports System.Data.OleDb
Imports System.ComponentModel
Imports ObsaRen
Imports ObsaRen.Functions

Public Class RegArtigoAplicado

    ''' <summary>
    ''' Builds the display text of an Orgaos row for the current Idioma; the same text fills both
    ''' the combo items and the Orgaos list entries, so the two compare equal when a description is
    ''' looked up.
    ''' </summary>
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Funções supplies resource strings, access checks, record loaders and the database calls
    ''' BDSelect, BDInserir and BDActualizar used throughout; each helper here is created with
    ''' Principal.Produto set.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' When False, the TextChanged handlers leave Aplicar alone; LerRegisto and the post-insert
    ''' reset in Aplicar_Click set it False while they fill controls, so loading data does not count
    ''' as an edit.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Replaced by Propriedades.Idioma at load; passed to DscParam when reading descriptions, and
    ''' it picks which CodOrgao column VerificarOrgao fills.
    ''' </summary>
    Private Idioma As Integer = 2
    Private MateriaisParam As New MateriaisParam
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp inserts a dot; they stay 0 unless
    ''' PontosAutoCodArtigo is on.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Reg is the zero-based index of the shown row in the parent list and TotalReg is that list's
    ''' item count; only AbrirArtigo/AbrirObjecto set them, in the open modes.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer

    ''' <summary>
    ''' Filled in the same loop as CBMontagem.Items in CarregarObjecto, so an entry's index here
    ''' matches the combo item's index, which LerRegisto relies on; when saving, it maps a
    ''' description to its CodIntOrgao key.
    ''' </summary>
    Private ReadOnly Orgaos As New List(Of Parametros.Orgao)
    ''' <summary>
    ''' Current article and object records; their CodArtigo/CodObjecto fields remember which code
    ''' was last loaded, which lets the Carregar methods skip a reload.
    ''' </summary>
    Private RegArtigo As Artigo
    Private RegObjecto As Objecto

    ''' <summary>
    ''' Key (UltAuxpeca) of the Auxpeca row being edited; in the insert modes it is 0 until
    ''' IncluirRegisto stores the new row's key.
    ''' </summary>
    Private CodIntAuxPeca As Integer = 0

    Private Sub RegArtigoAplicado_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Idioma = Propriedades.Idioma
        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            ' Two product codes get different resource strings for the object label, here and in
            ' several messages and titles below.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Artigo.Text = .LoadString("F0045")
            LBObservacoes.Text = .LoadString("F0134") & ":"
            LBMontagem.Text = .LoadString("F0252") & ":"
            LBQuantidade.Text = .LoadString("F0192") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

        End With

        'Dividir o código do Objecto por classe, família e subfamilia
        If Propriedades.PontosAutoCodArtigo Then

            'Define a posição associada à classe
            NClasse = MateriaisParam.NroCodClasse

            'Define a posição associada à família
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia

            'Define a posição associada à Sub-Família
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia

        End If

        ' Open-artigo mode locks the object so only the article and the other fields change;
        ' AbrirArtigo reads the row selected in ArtigosAplicados.
        If Me.Tag = "AbrirArtigoAplicado" Then

            Me.Text = Funções.LoadString("F0801")

            Objecto.Enabled = False
            CodObjecto.Enabled = False

            AbrirArtigo()

        End If

        ' Open-objecto mode moves the article field to the top row and the object field below it,
        ' swaps the tab order and locks the article, so the object becomes the editable side.
        If Me.Tag = "AbrirObjectoAplicado" Then

            Me.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1574", "F0802"))

            Artigo.Location = New Point(12, 30)
            Artigo.TabIndex = 0
            Artigo.Enabled = False
            CodArtigo.Location = New Point(108, 32)
            CodArtigo.TabIndex = 1
            CodArtigo.Enabled = False

            Objecto.Location = New Point(12, 70)
            Objecto.TabIndex = 2
            CodObjecto.Location = New Point(108, 72)
            CodObjecto.TabIndex = 3

            AbrirObjecto()

        End If

        ' Insert-artigo mode hides record navigation, since there is no list position, and loads
        ' the object named by CodObjecto.Tag so it can be validated and its Orgaos filled.
        If Me.Tag = "IncluirArtigoAplicado" Then

            Me.Text = Funções.LoadString("F0803")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            CodIntAuxPeca = 0
            CarregarObjecto()

            ' The quantity starts at zero, formatted through ToDecimal.
            Quantidade.Text = 0R.ToDecimal

        End If

        ' Insert-objecto mode uses the same swapped layout as open-objecto but keeps both fields
        ' enabled, and loads the article named by CodArtigo.Tag.
        If Me.Tag = "IncluirObjectoAplicado" Then

            Me.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1575", "F0804"))

            Artigo.Location = New Point(12, 30)
            Artigo.TabIndex = 0
            CodArtigo.Location = New Point(108, 32)
            CodArtigo.TabIndex = 1

            Objecto.Location = New Point(12, 70)
            Objecto.TabIndex = 2
            CodObjecto.Location = New Point(108, 72)
            CodObjecto.TabIndex = 3

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            CodIntAuxPeca = 0
            CarregarArtigo()

            Quantidade.Text = 0R.ToDecimal

        End If

        ' Filling labels and fields above can fire TextChanged and enable Aplicar; disabling it
        ' last makes the form open with no pending changes.
        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Saves without closing. Each branch first checks the mode's access code, PAR005 for artigo
    ''' modes and MAT002 for objecto modes. If the check or the save fails, Aplicar stays enabled
    ''' and the change stays pending.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirArtigoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
            If GravarRegisto() Then
                Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirObjectoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
            If GravarRegisto() Then
                Aplicar.Enabled = False
            End If
        End If

        ' After an insert the article side is cleared and the object kept, ready for the next
        ' article; Alterar is False during the reset so clearing fields does not re-enable
        ' Aplicar.
        If Me.Tag = "IncluirArtigoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
            If IncluirRegisto() Then

                Alterar = False

                CodIntAuxPeca = 0

                ' Tag and Text are both emptied so the next LostFocus starts from no code.
                CodArtigo.Tag = ""
                CodArtigo.Text = ""

                Observacoes.Text = ""
                CBMontagem.Text = ""

                Quantidade.Text = 0R.ToDecimal

                Aplicar.Enabled = False

                Alterar = True

            End If
        End If

        ' After an insert the object side is cleared and the article kept, ready for the next
        ' object.
        If Me.Tag = "IncluirObjectoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
            If IncluirRegisto() Then

                Alterar = False

                CodIntAuxPeca = 0

                CodObjecto.Tag = ""
                CodObjecto.Text = ""
                ' Emptying RegObjecto.CodObjecto makes CarregarObjecto reload on the next entry,
                ' even when the same code is typed again.
                RegObjecto.CodObjecto = ""

                Observacoes.Text = ""

                ' The Orgaos list and the combo items belong to the cleared object's type, so both
                ' are emptied together and stay in step.
                Orgaos.Clear()
                CBMontagem.Items.Clear()
                CBMontagem.Text = ""

                Quantidade.Text = 0R.ToDecimal

                Aplicar.Enabled = False

                Alterar = True

            End If
        End If

    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Artigo.Click

        SeleccionarArtigo()

        CodArtigo.Focus()

    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Choosing or typing an assembly counts as an edit.
    ''' </summary>
    Private Sub CBMontagem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMontagem.TextChanged

        If Alterar Then Aplicar.Enabled = True

    End Sub

    ''' <summary>
    ''' One handler serves three boxes; selecting all on focus lets the first keystroke replace the
    ''' old value.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.GotFocus, CodObjecto.GotFocus, Quantidade.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' F4 opens the same article picker as the Artigo button.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArtigo.KeyDown

        If e.KeyCode = Keys.F4 Then

            SeleccionarArtigo()

        End If

    End Sub

    ''' <summary>
    ''' Typing a dot clears the stored code, so on LostFocus the whole text is taken as the new code
    ''' instead of keeping the old Tag.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CodArtigo.KeyPress

        If CStr(e.KeyChar) = "." Then
            CodArtigo.Tag = ""
        End If

    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArtigo.KeyUp

        If Propriedades.PontosAutoCodArtigo Then

            ' Backspace and the arrow keys are excluded so deleting or moving over a dot does not
            ' add another one.
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then

                ' A dot is appended only when the caret is at the end of the text and at a split
                ' position. With NroCodClasse 2, NroCodFamilia 3 and NroCodSubFamilia 2, the
                ' positions are 2, 2+1+3 = 6 and 6+1+2 = 9: typing AB gives AB., then CDE reaches
                ' length 6 and gives AB.CDE., then FG reaches 9 and gives AB.CDE.FG.
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Decides which code to load. Empty text clears it, text that still starts with the stored Tag
    ''' keeps that Tag, and any other text becomes the new code. CarregarArtigo then reloads only if
    ''' this code differs from RegArtigo.CodArtigo.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.LostFocus

        If CodArtigo.Text = "" Then

            CodArtigo.Tag = ""

        Else

            If CodArtigo.Tag <> "" Then
                If CodArtigo.Text.StartsWith(CStr(CodArtigo.Tag)) = False Then
                    CodArtigo.Tag = CodArtigo.Text
                End If
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If

        End If

        CarregarArtigo()

    End Sub

    ''' <summary>
    ''' Shared by both code boxes. Once the text no longer starts with the stored code, the Tag is
    ''' cleared so that LostFocus takes the typed text as a new code.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodArtigo.TextChanged, CodObjecto.TextChanged

        If Alterar Then
            Aplicar.Enabled = True
        End If

        Dim SEmit As TextBox = CType(sender, TextBox)
        If Not String.IsNullOrEmpty(CStr(SEmit.Tag)) AndAlso SEmit.Text.StartsWith(CStr(SEmit.Tag)) = False Then
            SEmit.Tag = ""
        End If

    End Sub

    ''' <summary>
    ''' F4 opens the same object picker as the Objecto button.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If

    End Sub

    ''' <summary>
    ''' Same code decision as for the article; when the code changes, CarregarObjecto also rebuilds
    ''' the assembly lists.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjecto.LostFocus

        If CodObjecto.Text = "" Then

            CodObjecto.Tag = ""

        Else

            If CodObjecto.Tag <> "" Then
                If CodObjecto.Text.StartsWith(CStr(CodObjecto.Tag)) = False Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If

        End If

        CarregarObjecto()

    End Sub

    ''' <summary>
    ''' Moves to the first row of the parent list and only beeps when already at index 0. The prompt
    ''' style adds AbortRetryIgnore (2) and OKCancel (1) to give 3, the Yes/No/Cancel set, plus the
    ''' question icon. Cancel stays put, No discards by disabling Aplicar, and Yes saves under the
    ''' mode's access check and moves only if the save succeeds.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Continuar As Boolean = True

        If Reg <> 0 Then

            ' An enabled Aplicar is how this form knows there are unsaved edits.
            If Aplicar.Enabled Then

                Dim msgResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                       MsgBoxStyle.AbortRetryIgnore +
                                                       vbQuestion + vbOKCancel, Funções.LoadString("F0020"))

                If msgResult = MsgBoxResult.Cancel Then

                    Continuar = False

                ElseIf msgResult = MsgBoxResult.No Then

                    Aplicar.Enabled = False
                    Continuar = True

                ElseIf msgResult = MsgBoxResult.Yes Then

                    Continuar = False

                    If Me.Tag = "AbrirArtigoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AbrirObjectoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                End If

            End If

            If Continuar Then

                Reg = 0

                ' The target item is selected and its Tag read into CodIntAuxPeca before
                ' LerRegisto, which loads by that key.
                If Me.Tag = "AbrirArtigoAplicado" Then
                    With ArtigosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                If Me.Tag = "AbrirObjectoAplicado" Then
                    With ObjectosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                ' Position is shown one-based; index 0 of 7 rows reads 1 / 7.
                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, but the bound is the last index TotalReg - 1; with 5 rows it beeps
    ''' when Reg is 4 and otherwise jumps to 4.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click

        Dim Continuar As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then

                Dim msgResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                       MsgBoxStyle.AbortRetryIgnore +
                                                       vbQuestion + vbOKCancel, Funções.LoadString("F0020"))

                If msgResult = MsgBoxResult.Cancel Then

                    Continuar = False

                ElseIf msgResult = MsgBoxResult.No Then

                    Aplicar.Enabled = False
                    Continuar = True

                ElseIf msgResult = MsgBoxResult.Yes Then

                    Continuar = False

                    If Me.Tag = "AbrirArtigoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AbrirObjectoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                End If

            End If

            If Continuar Then

                Reg = TotalReg - 1

                If Me.Tag = "AbrirArtigoAplicado" Then
                    With ArtigosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                If Me.Tag = "AbrirObjectoAplicado" Then
                    With ObjectosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    ''' <summary>
    ''' Same save-or-discard prompt as MoveFirst, then one row forward; the guard Reg &lt;&gt;
    ''' TotalReg - 1 keeps Reg + 1 inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click

        Dim Continuar As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then

                Dim msgResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                       MsgBoxStyle.AbortRetryIgnore +
                                                       vbQuestion + vbOKCancel, Funções.LoadString("F0020"))

                If msgResult = MsgBoxResult.Cancel Then

                    Continuar = False

                ElseIf msgResult = MsgBoxResult.No Then

                    Aplicar.Enabled = False
                    Continuar = True

                ElseIf msgResult = MsgBoxResult.Yes Then

                    Continuar = False

                    If Me.Tag = "AbrirArtigoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AbrirObjectoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                End If

            End If

            If Continuar Then

                Reg += 1

                If Me.Tag = "AbrirArtigoAplicado" Then
                    With ArtigosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                If Me.Tag = "AbrirObjectoAplicado" Then
                    With ObjectosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    ''' <summary>
    ''' Same save-or-discard prompt as MoveFirst, then one row back; the guard Reg &lt;&gt; 0 keeps
    ''' Reg - 1 from going below zero.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click

        Dim Continuar As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then

                Dim msgResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"),
                                                       MsgBoxStyle.AbortRetryIgnore +
                                                       vbQuestion + vbOKCancel, Funções.LoadString("F0020"))

                If msgResult = MsgBoxResult.Cancel Then

                    Continuar = False

                ElseIf msgResult = MsgBoxResult.No Then

                    Aplicar.Enabled = False
                    Continuar = True

                ElseIf msgResult = MsgBoxResult.Yes Then

                    Continuar = False

                    If Me.Tag = "AbrirArtigoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AbrirObjectoAplicado" Then
                        If Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If

                End If

            End If

            If Continuar Then

                Reg -= 1

                If Me.Tag = "AbrirArtigoAplicado" Then
                    With ArtigosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                If Me.Tag = "AbrirObjectoAplicado" Then
                    With ObjectosAplicados.ListView
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodIntAuxPeca = CInt(.Items.Item(Reg).Tag)
                        LerRegisto()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Objecto.Click

        SeleccionarObjecto()

        CodObjecto.Focus()

    End Sub

    Private Sub Observacoes_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Observacoes.GotFocus

        Observacoes.SelectAll()

    End Sub

    ''' <summary>
    ''' Closes with OK only after the mode's work succeeds. Open modes save first, and only when
    ''' Aplicar shows pending changes; insert modes always insert. A failed access check or a failed
    ''' save leaves the dialog open with DialogResult unset.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click

        If Me.Tag = "AbrirArtigoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
            If Aplicar.Enabled Then
                If GravarRegisto() Then
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "AbrirObjectoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
            If Aplicar.Enabled Then
                If GravarRegisto() Then
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirArtigoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "PAR005", True) Then
            If IncluirRegisto() Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirObjectoAplicado" _
        AndAlso Funções.VerificarAcesso(Utilizador, "MAT002", True) Then
            If IncluirRegisto() Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    Private Sub Quantidade_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Quantidade.KeyPress

        ' Each typed character is replaced by whatever ValidarNumero returns for it before the box
        ' receives it.
        e.KeyChar = CChar(Funções.ValidarNumero(CStr(e.KeyChar)))

    End Sub

    ''' <summary>
    ''' Blank becomes zero and numeric text is reformatted through ToDecimal; non-numeric text is
    ''' left as typed for ValidarDados to report.
    ''' </summary>
    Private Sub Quantidade_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Quantidade.LostFocus

        If Quantidade.Text = "" Then
            Quantidade.Text = 0R.ToDecimal
        Else
            If IsNumeric(Quantidade.Text) Then
                Quantidade.Text = CDbl(Quantidade.Text).ToDecimal
            End If
        End If

    End Sub

    Private Sub Quantidade_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Quantidade.TextChanged, Observacoes.TextChanged

        If Alterar Then
            Aplicar.Enabled = True
        End If

    End Sub

    Private Sub Unidade_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Unidade.Paint

        ' DrawRectangle covers one pixel beyond the given width and height, so a 100×20 label gets
        ' a 99×19 rectangle whose edges land on pixels 0–99 and 0–19, inside the control.
        Dim LabRec As Rectangle = New Rectangle(0, 0,
                                                Unidade.Width - 1,
                                                Unidade.Height - 1)


        e.Graphics.DrawRectangle(Pens.CadetBlue, LabRec)

    End Sub

    ''' <summary>
    ''' Needs an item selected in ArtigosAplicados.ListView, since SelectedItems(0) throws
    ''' otherwise. The item's index becomes Reg, the item count TotalReg and the item's Tag the
    ''' Auxpeca key, and then the row is read.
    ''' </summary>
    Public Sub AbrirArtigo()

        With ArtigosAplicados.ListView
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodIntAuxPeca = CInt(.SelectedItems(0).Tag)
            LerRegisto()
        End With

    End Sub

    ''' <summary>
    ''' Same as AbrirArtigo, but reads the selection in ObjectosAplicados.ListView.
    ''' </summary>
    Public Sub AbrirObjecto()

        With ObjectosAplicados.ListView
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodIntAuxPeca = CInt(.SelectedItems(0).Tag)
            LerRegisto()
        End With

    End Sub

    ''' <summary>
    ''' Reloads RegArtigo through Funções.CarregarArtigo only when its stored code is empty or
    ''' differs from CodArtigo.Tag; otherwise it only refreshes the display. The Tag is then reset
    ''' from the record, the box shows the record's Texto in upper case (grey when inactive), and
    ''' Unidade shows its unit.
    ''' </summary>
    Public Sub CarregarArtigo()

        With RegArtigo
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CStr(CodArtigo.Tag)
                Funções.CarregarArtigo(RegArtigo, Utilizador)
            End If
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            Unidade.Text = .UndArtigo
        End With

    End Sub

    Public Sub CarregarObjecto()

        Dim Comm As String = String.Empty
        Dim Recarregar As Boolean = False

        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CStr(CodObjecto.Tag)
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Utilizador)
                End If
                Recarregar = True
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With

        ' Orgaos and CBMontagem.Items are cleared and refilled from the Orgaos table for
        ' RegObjecto.CodTipoObjecto, ordered by CodOrgao_. Rows without UltAptOrg are skipped in
        ' both, which keeps the two lists the same length and order.
        If Recarregar Then
            Orgaos.Clear()
            CBMontagem.Text = ""
            CBMontagem.Items.Clear()
            Comm = "SELECT UltAptOrg, CodOrgao_, CodOrgaoBR, CodOrgaoCN, CodOrgaoCZ, " &
                   "CodOrgaoDE, CodOrgaoEN, CodOrgaoES, CodOrgaoFR, CodOrgaoIT, CodOrgaoNL, " &
                   "CodOrgaoNO, CodOrgaoPL, CodOrgaoRO, " &
                   "CodOrgaoRU, CodOrgaoSA, CodOrgaoTH, CodOrgaoVN FROM Orgaos WHERE CodTipObj = " &
               "'" & Funções.FixString(RegObjecto.CodTipoObjecto) & "' ORDER BY CodOrgao_"
            Using DSet As DataSet = Funções.BDSelect(Comm)
                If DSet.Tables.Count <> 0 Then
                    Try
                        For Each Rows As DataRow In DSet.Tables(0).Rows
                            If Rows.IsNull("UltAptOrg") = False Then
                                ' The same DscOrgao text goes to the combo and to the list entry,
                                ' so a later lookup by combo text finds the matching key.
                                CBMontagem.Items.Add(DscParam.DscOrgao(Rows, Idioma, False))
                                Orgaos.Add(New Parametros.Orgao With {.CodIntOrgao = CInt(Rows("UltAptOrg")),
                                                                      .DscOrgao = DscParam.DscOrgao(Rows, Idioma, False)})
                            End If
                        Next
                    Catch
                    End Try
                End If
                DSet.Clear()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Validates, then updates the Auxpeca row keyed by CodIntAuxPeca with six fields; on success
    ''' it rewrites the list item at Reg to match. It returns False when validation or the update
    ''' fails, and the list is then left untouched. Codes are taken from the Tags, not the displayed
    ''' text.
    ''' </summary>
    Public Function GravarRegisto() As Boolean

        Dim BDParam(5) As Param

        If ValidarDados() Then

            BDParam(0).Campo = "CodObjeto"
            BDParam(0).Tipo = DbType.String
            BDParam(0).Valor = CodObjecto.Tag

            BDParam(1).Campo = "CodArtigo"
            BDParam(1).Tipo = DbType.String
            BDParam(1).Valor = CodArtigo.Tag

            BDParam(2).Campo = "DscArtigo"
            BDParam(2).Tipo = DbType.String
            BDParam(2).Valor = RegArtigo.DscArtigo

            BDParam(3).Campo = "ObsArtigo"
            BDParam(3).Tipo = DbType.String
            BDParam(3).Valor = Observacoes.Text

            BDParam(4).Campo = "UltAptOrg"
            BDParam(4).Tipo = DbType.Double
            ' The assembly key is found by matching the combo text to an Orgaos description.
            ' ValidarDados has already run VerificarOrgao, which adds a newly inserted description
            ' to Orgaos, so the lookup sees it.
            BDParam(4).Valor = If(String.IsNullOrEmpty(CBMontagem.Text), "",
                            Orgaos.FirstOrDefault(Function(X) X.DscOrgao = CBMontagem.Text).CodIntOrgao)

            BDParam(5).Campo = "QtdArtigo"
            BDParam(5).Tipo = DbType.Double
            BDParam(5).Valor = Quantidade.Text

            ' The update targets the single row whose UltAuxpeca equals the current key.
            If Funções.BDActualizar("Auxpeca", BDParam, "UltAuxpeca = " & CodIntAuxPeca) Then

                ' Column layout differs by mode. The artigo list starts with the object code and
                ' shows the article description, and the objecto list starts with the article code
                ' and shows the object description; both end with assembly, quantity and unit.
                If Me.Tag = "AbrirArtigoAplicado" Then
                    With ArtigosAplicados.ListView.Items.Item(Reg)
                        .Text = CStr(CodObjecto.Tag)
                        .SubItems(1).Text = CStr(CodArtigo.Tag)
                        .SubItems(2).Text = RegArtigo.DscArtigo
                        .SubItems(3).Text = CBMontagem.Text.Trim
                        .SubItems(4).Text = CDbl(Quantidade.Text).ToDecimal
                        .SubItems(5).Text = RegArtigo.UndArtigo
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If Me.Tag = "AbrirObjectoAplicado" Then
                    With ObjectosAplicados.ListView.Items.Item(Reg)
                        .Text = CStr(CodArtigo.Tag)
                        .SubItems(1).Text = CStr(CodObjecto.Tag)
                        .SubItems(2).Text = RegObjecto.DscObjecto
                        .SubItems(3).Text = CBMontagem.Text.Trim
                        .SubItems(4).Text = CDbl(Quantidade.Text).ToDecimal
                        .SubItems(5).Text = RegArtigo.UndArtigo
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Same validation and six fields as GravarRegisto, but inserts a new Auxpeca row. The key
    ''' returned by CalcularCódigoAuxPeca becomes both CodIntAuxPeca and the new list item's Tag, so
    ''' the row can later be opened from the list.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean

        Dim BDParam(5) As Param

        If ValidarDados() Then

            BDParam(0).Campo = "CodObjeto"
            BDParam(0).Tipo = DbType.String
            BDParam(0).Valor = CodObjecto.Tag

            BDParam(1).Campo = "CodArtigo"
            BDParam(1).Tipo = DbType.String
            BDParam(1).Valor = CodArtigo.Tag

            BDParam(2).Campo = "DscArtigo"
            BDParam(2).Tipo = DbType.String
            BDParam(2).Valor = RegArtigo.DscArtigo

            BDParam(3).Campo = "ObsArtigo"
            BDParam(3).Tipo = DbType.String
            BDParam(3).Valor = Observacoes.Text

            BDParam(4).Campo = "UltAptOrg"
            BDParam(4).Tipo = DbType.Double
            BDParam(4).Valor = If(String.IsNullOrEmpty(CBMontagem.Text), "",
                            Orgaos.FirstOrDefault(Function(X) X.DscOrgao = CBMontagem.Text).CodIntOrgao)

            BDParam(5).Campo = "QtdArtigo"
            BDParam(5).Tipo = DbType.Double
            BDParam(5).Valor = Quantidade.Text

            ' If the insert fails, nothing is added to either list or filter and the function
            ' returns False.
            If Funções.BDInserir("Auxpeca", BDParam) Then

                CodIntAuxPeca = Funções.CalcularCódigoAuxPeca()

                If Me.Tag = "IncluirArtigoAplicado" Then

                    Dim RowAux As ListViewItem

                    RowAux = New ListViewItem With {.Tag = CodIntAuxPeca, .Text = CStr(CodObjecto.Tag)}
                    RowAux.SubItems.Add(CodArtigo.Tag)
                    RowAux.SubItems.Add(RegArtigo.DscArtigo)
                    RowAux.SubItems.Add(CBMontagem.Text.Trim)
                    RowAux.SubItems.Add(CDbl(Quantidade.Text).ToDecimal)
                    RowAux.SubItems.Add(RegArtigo.UndArtigo)

                    RowAux = ArtigosAplicados.ListView.Items.Add(RowAux)

                    ' Items.Add returns the added item, which is then selected and scrolled into
                    ' view.
                    If Not RowAux Is Nothing Then
                        RowAux.Selected = True
                        RowAux.Focused = True
                        RowAux.EnsureVisible()
                    End If

                    ' Each insert extends the parent's print condition with a clause
                    ' ({AuxPeca.CodObjeto} = 'x' AND {AuxPeca.CodArtigo} = 'y'), joined to earlier
                    ' clauses by OR, and adds a readable line to its filter text, one line per
                    ' insert.
                    ArtigosAplicados.CondImprimir = ArtigosAplicados.CondImprimir &
                         If(ArtigosAplicados.CondImprimir = "", "", "OR ") &
                         "({AuxPeca.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' AND " &
                         "{AuxPeca.CodArtigo} = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "') "

                    ArtigosAplicados.FiltroArtAplicado = ArtigosAplicados.FiltroArtAplicado &
                                If(ArtigosAplicados.FiltroArtAplicado = "", "", Environment.NewLine) &
                                Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " &
                                CodObjecto.Text &
                                " " & Funções.LoadString("F0805") & " " & CodArtigo.Text

                End If

                If Me.Tag = "IncluirObjectoAplicado" Then

                    Dim RowAux As ListViewItem

                    RowAux = New ListViewItem With {.Tag = CodIntAuxPeca, .Text = CStr(CodArtigo.Tag)}
                    RowAux.SubItems.Add(CodObjecto.Tag)
                    RowAux.SubItems.Add(RegObjecto.DscObjecto)
                    RowAux.SubItems.Add(CBMontagem.Text.Trim)
                    RowAux.SubItems.Add(CDbl(Quantidade.Text).ToDecimal)
                    RowAux.SubItems.Add(RegArtigo.UndArtigo)

                    RowAux = ObjectosAplicados.ListView.Items.Add(RowAux)

                    If Not RowAux Is Nothing Then
                        RowAux.Selected = True
                        RowAux.Focused = True
                        RowAux.EnsureVisible()
                    End If

                    ' Here an empty condition gets its first clause prefixed with AND, and later
                    ' clauses are prefixed with OR.
                    ObjectosAplicados.CondImprimir = ObjectosAplicados.CondImprimir &
                         If(ObjectosAplicados.CondImprimir = "", "AND ", "OR ") &
                         "({AuxPeca.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' AND " &
                         "{AuxPeca.CodArtigo} = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "') "

                    ObjectosAplicados.FiltroObjAplicado = ObjectosAplicados.FiltroObjAplicado &
                                If(ObjectosAplicados.FiltroObjAplicado = "", "", Environment.NewLine) &
                                Funções.LoadString("F0178") & " " &
                                CodArtigo.Text & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1576", "F0806")) & " " &
                                CodObjecto.Text

                End If

                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Loads the Auxpeca row keyed by CodIntAuxPeca into the form while Alterar is False, so
    ''' filling the controls does not mark changes. The object is loaded before the assembly is set
    ''' because CarregarObjecto rebuilds Orgaos and the combo for that object's type. Errors while
    ''' filling are shown in the Erro dialog; if no row matches, the controls are left as they were.
    ''' </summary>
    Public Sub LerRegisto()

        Dim Comm As String = String.Empty

        Alterar = False

        Comm = "SELECT CodObjeto, CodArtigo, ObsArtigo, UltAptOrg, QtdArtigo FROM Auxpeca WHERE UltAuxpeca = " & CodIntAuxPeca
        Using DSet As DataSet = Funções.BDSelect(Comm)
            If DSet.Tables.Count <> 0 Then
                If DSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DSet.Tables(0).Rows(0)

                            ' Setting the Tag before CarregarObjecto makes the loader fetch this
                            ' row's object; a null column gives an empty code.
                            CodObjecto.Tag = If(.IsNull("CodObjeto"), "", .Item("CodObjeto"))
                            CarregarObjecto()

                            CodArtigo.Tag = If(.IsNull("CodArtigo"), "", .Item("CodArtigo"))
                            CarregarArtigo()

                            Observacoes.Text = If(.IsNull("ObsArtigo"), "", CStr(.Item("ObsArtigo")))

                            ' UltAptOrg is mapped to a combo item through its position in Orgaos,
                            ' which works because both lists are built in the same order; a key
                            ' not found in Orgaos clears the choice.
                            If .IsNull("UltAptOrg") = False _
                            AndAlso Orgaos.FirstOrDefault(Function(X) X.CodIntOrgao = .Item("UltAptOrg")) IsNot Nothing Then
                                CBMontagem.Text = CStr(CBMontagem.Items(Orgaos.IndexOf(Orgaos.FirstOrDefault(Function(X) X.CodIntOrgao = .Item("UltAptOrg")))))
                            Else
                                CBMontagem.Text = ""
                            End If

                            ' A null quantity is shown as zero.
                            Quantidade.Text = If(.IsNull("QtdArtigo"), 0, CDbl(.Item("QtdArtigo"))).ToDecimal

                        End With
                    Catch ex As Exception
                        With New Erro With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            DSet.Clear()
        End Using

        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens SelArtigos in single-choice mode with its CodigoOT and object filter cleared; on OK
    ''' the chosen item's Tag becomes the article code and the record is loaded.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        With SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CodArtigo.Tag = CType(.LVParam, ListView).SelectedItems(0).Tag
                CarregarArtigo()
            End If
        End With

    End Sub

    ''' <summary>
    ''' For objects the chosen item's Text, not its Tag, becomes the code.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        With SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first problem, showing a message and focusing
    ''' the field: missing object, inactive object, missing article, inactive article, non-numeric
    ''' quantity. The text &lt;--&gt; counts as missing. When every check passes, VerificarOrgao
    ''' runs before True is returned, so a new assembly description is stored before the caller
    ''' saves.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If CodObjecto.Tag = "" Or CodObjecto.Text.Trim = "" Or CodObjecto.Text.Trim = "<-->" Then

            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodObjecto.Focus()

            Return False

        ElseIf CodObjecto.Enabled = True And
               String.IsNullOrEmpty(CStr(CodObjecto.Tag)) = False And
               RegObjecto.Activo = False Then

            ' This check applies only while CodObjecto is enabled, so open-artigo mode, where the
            ' object is locked, skips the object's Activo flag.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), vbExclamation, Funções.LoadString("F0020"))
            CodObjecto.Focus()

            Return False

        ElseIf CodArtigo.Tag = "" Or CodArtigo.Text.Trim = "" Or CodArtigo.Text.Trim = "<-->" Then

            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtigo.Focus()

            Return False

        ElseIf RegArtigo.Inactivo = True Then

            ' Articles carry an Inactivo flag, the reverse sense of the object's Activo, and an
            ' inactive article is refused in every mode.
            MsgBox(Funções.LoadString("F3064"), vbExclamation, Funções.LoadString("F0020"))
            CodArtigo.Focus()

            Return False

        ElseIf IsNumeric(Quantidade.Text) = False Then

            MsgBox(Funções.LoadString("F0781"), vbExclamation, Funções.LoadString("F0020"))
            Quantidade.Focus()

            Return False

        Else

            VerificarOrgao()

            Return True

        End If

    End Function

    ''' <summary>
    ''' Makes sure the typed assembly exists for the object's type. It does nothing for empty text,
    ''' or when Parametros.CarregarOrgao returns any key other than -1. Otherwise it inserts a new
    ''' Orgaos row and adds it to the Orgaos list with the key from CalcularCódigoOrgao.
    ''' </summary>
    Public Sub VerificarOrgao()

        Dim BDParam(17) As Param
        Dim Orgao As New Parametros.Orgao

        If CBMontagem.Text = "" Then Exit Sub

        Orgao.CodTipoObjecto = RegObjecto.CodTipoObjecto
        Orgao.DscOrgao = CBMontagem.Text
        Parametros.CarregarOrgao(Orgao)

        If Orgao.CodIntOrgao <> -1 Then Exit Sub

        ' The text goes into CodOrgao_ and into the single CodOrgao column that the mappings below
        ' pair with the current Idioma; every other such column gets an empty string. With Idioma
        ' 0, for example, only CodOrgao_ and CodOrgaoEN receive the text.
        BDParam(0).Campo = "CodOrgao_"
        BDParam(0).Tipo = DbType.String
        BDParam(0).Valor = CBMontagem.Text

        BDParam(1).Campo = "CodOrgaoBR"
        BDParam(1).Tipo = DbType.String
        BDParam(1).Valor = If(Idioma = 5, CBMontagem.Text, "")

        BDParam(2).Campo = "CodOrgaoCN"
        BDParam(2).Tipo = DbType.String
        BDParam(2).Valor = If(Idioma = 14, CBMontagem.Text, "")

        BDParam(3).Campo = "CodOrgaoCZ"
        BDParam(3).Tipo = DbType.String
        BDParam(3).Valor = If(Idioma = 9, CBMontagem.Text, "")

        BDParam(4).Campo = "CodOrgaoDE"
        BDParam(4).Tipo = DbType.String
        BDParam(4).Valor = If(Idioma = 13, CBMontagem.Text, "")

        BDParam(5).Campo = "CodOrgaoEN"
        BDParam(5).Tipo = DbType.String
        BDParam(5).Valor = If(Idioma = 0, CBMontagem.Text, "")

        BDParam(6).Campo = "CodOrgaoES"
        BDParam(6).Tipo = DbType.String
        BDParam(6).Valor = If(Idioma = 1, CBMontagem.Text, "")

        BDParam(7).Campo = "CodOrgaoFR"
        BDParam(7).Tipo = DbType.String
        BDParam(7).Valor = If(Idioma = 4, CBMontagem.Text, "")

        BDParam(8).Campo = "CodOrgaoIT"
        BDParam(8).Tipo = DbType.String
        BDParam(8).Valor = If(Idioma = 8, CBMontagem.Text, "")

        BDParam(9).Campo = "CodOrgaoNL"
        BDParam(9).Tipo = DbType.String
        BDParam(9).Valor = If(Idioma = 16, CBMontagem.Text, "")

        BDParam(10).Campo = "CodOrgaoNO"
        BDParam(10).Tipo = DbType.String
        BDParam(10).Valor = If(Idioma = 11, CBMontagem.Text, "")

        BDParam(11).Campo = "CodOrgaoPL"
        BDParam(11).Tipo = DbType.String
        BDParam(11).Valor = If(Idioma = 10, CBMontagem.Text, "")

        BDParam(12).Campo = "CodOrgaoRO"
        BDParam(12).Tipo = DbType.String
        BDParam(12).Valor = If(Idioma = 3, CBMontagem.Text, "")

        BDParam(13).Campo = "CodOrgaoRU"
        BDParam(13).Tipo = DbType.String
        BDParam(13).Valor = If(Idioma = 6, CBMontagem.Text, "")

        BDParam(14).Campo = "CodOrgaoSA"
        BDParam(14).Tipo = DbType.String
        BDParam(14).Valor = If(Idioma = 15, CBMontagem.Text, "")

        BDParam(15).Campo = "CodOrgaoTH"
        BDParam(15).Tipo = DbType.String
        BDParam(15).Valor = If(Idioma = 12, CBMontagem.Text, "")

        BDParam(16).Campo = "CodOrgaoVN"
        BDParam(16).Tipo = DbType.String
        BDParam(16).Valor = If(Idioma = 7, CBMontagem.Text, "")

        ' CodTipObj ties the new row to the object's type, the same filter CarregarObjecto uses to
        ' list assemblies.
        BDParam(17).Campo = "CodTipObj"
        BDParam(17).Tipo = DbType.String
        BDParam(17).Valor = RegObjecto.CodTipoObjecto

        If Funções.BDInserir("Orgaos", BDParam) Then

            ' Adding the entry to Orgaos lets the save that follows ValidarDados find its key by
            ' description.
            Orgaos.Add(New Parametros.Orgao With {.CodIntOrgao = Funções.CalcularCódigoOrgao, .DscOrgao = CBMontagem.Text})

        End If

    End Sub

End Class
