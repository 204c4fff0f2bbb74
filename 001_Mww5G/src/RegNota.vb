' Edits and adds dated notes, each with an optional linked document, for six owner forms, with
' Me.Tag choosing both the owner and the mode. An "Abrir" tag shows the note selected in the
' owner's list view, found in the owner's note collection by CodIntNota, and the move buttons step
' through that list. An "Incluir" tag hides navigation and adds notes with new negative codes.
' Aplicar.Enabled serves as the unsaved-changes flag: text edits set it, each Ler and each
' successful save or add clears it, and the move and OK handlers check it first. Saves only change
' the owner's in-memory notes and list items and raise its change flag.
Imports System.IO
Imports ObsaRen

Public Class RegNota

    ''' <summary>
    ''' Both helper objects are bound to the running product before use. Funcoes supplies every
    ''' localized caption and message through LoadString, and Propriedades supplies the date format
    ''' and the document settings.
    ''' </summary>
    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Zero-based index of the shown note within the owner's list view items. It is set by the
    ''' AbrirNota methods and the move handlers, which keep it within 0 to TotalReg - 1.
    ''' </summary>
    Private Reg As Integer          ' Nº de Registo
    ''' <summary>
    ''' Item count of the owner's list view, taken once when the note is opened. The move guards and
    ''' the "n / total" counter rely on it.
    ''' </summary>
    Private TotalReg As Integer     ' Total de Registos
    ''' <summary>
    ''' Code of the note on screen, read from the list item's Tag, and the key that every Gravar and
    ''' Ler method looks up. Incluir methods reset it to -1 and then give it the new note's code.
    ''' </summary>
    Private CodIntNota As Integer = -1         ' Codigo Interno da Nota
    ''' <summary>
    ''' Replaced in RegNota_Load by the settings object from Propriedades. Its copy flag and
    ''' documents folder decide how SeleccionarDocumento stores a chosen file.
    ''' </summary>
    Private Ficheiros As New Ficheiro           ' Informação sobre Ficheiros

    ''' <summary>
    ''' Localizes the captions and sets the document buttons from the folder settings. It then
    ''' prepares the form according to the mode string in Me.Tag, where the Abrir tests and the
    ''' Incluir prefix test cannot both match.
    ''' </summary>
    Private Sub RegNota_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must run before the With block below, which reads CopiarDocumentos and PastaDocumentos
        ' from the replaced object.
        Ficheiros = Propriedades.Ficheiros

        With Funcoes

            ' Each label caption comes from the string table with a colon appended.
            LBData.Text = .LoadString("F0984") & ":"
            LBFuncionario.Text = .LoadString("F0122") & ":"
            LBNota.Text = .LoadString("F0137") & ":"
            LBFicheiro.Text = .LoadString("F0256") & ":"

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            ' These are the context menu captions for the three document actions handled further
            ' down: open, pick and clear.
            VerMenuItem.Text = .LoadString("F0508")
            IncluirMenuItem.Text = .LoadString("F0047")
            ExcluirMenuItem.Text = .LoadString("F0089")

        End With

        With Ficheiros
            ' When documents are copied, attaching is possible only while the documents folder
            ' exists. When they are not copied, Abrir and IncluirMenuItem keep the enabled state
            ' set in the designer.
            If .CopiarDocumentos Then
                If Directory.Exists(.PastaDocumentos) Then
                    Abrir.Enabled = True
                    IncluirMenuItem.Enabled = True
                Else
                    Abrir.Enabled = False
                    IncluirMenuItem.Enabled = False
                End If
            End If
        End With

        ' Key F0813 is also the title of the file dialog in SeleccionarDocumento.
        ToolTip.SetToolTip(Abrir, Funcoes.LoadString("F0813"))
        ToolTip.SetToolTip(Ficheiro, Funcoes.LoadString("F0814"))

        ' Each Abrir branch loads the selected note of its owner list. The Ler call inside already
        ' clears Aplicar, and the form opens with no pending change.
        If Me.Tag = "AbrirContrato" Then

            Text = Funcoes.LoadString("F4329")
            ' Requires an item selected in RegContrato.LV2, since AbrirNotaContrato reads
            ' SelectedItems(0).
            AbrirNotaContrato()
            Me.ActiveControl = Nota
            Aplicar.Enabled = False

        End If

        If Me.Tag = "AbrirEntidade" Then

            Text = Funcoes.LoadString("F4329")
            AbrirNotaEntidade()
            Me.ActiveControl = Nota
            Aplicar.Enabled = False

        End If

        If Me.Tag = "AbrirFuncionario" Then

            Text = Funcoes.LoadString("F4329")
            AbrirNotaFuncionario()
            Me.ActiveControl = Nota
            Aplicar.Enabled = False

        End If

        If Me.Tag = "AbrirObjecto" Then

            Text = Funcoes.LoadString("F4329")
            AbrirNotaObjecto()
            Me.ActiveControl = Nota
            Aplicar.Enabled = False

        End If

        If Me.Tag = "AbrirOT" Then

            Text = Funcoes.LoadString("F4329")
            AbrirNotaOT()
            Me.ActiveControl = Nota
            Aplicar.Enabled = False

        End If

        If Me.Tag = "AbrirReqCmp" Then

            Text = Funcoes.LoadString("F4329")
            AbrirNotaReqCmp()
            Me.ActiveControl = Nota
            Aplicar.Enabled = False

        End If

        ' Every Incluir tag shares this setup. The date, time and author default to now and to the
        ' logged-in user.
        If Me.Tag.ToString.StartsWith("Incluir") Then

            Text = Funcoes.LoadString("F4330")
            ' With the move buttons and counter hidden, the move handlers cannot be clicked in
            ' this mode, and Reg and TotalReg stay unused.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' DateValue takes a string in Propriedades.DateFormat. The Incluir methods later join
            ' it with HoraNota.Text to parse the note's date and time.
            DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            ' Time is kept separately as 24-hour HH:mm, e.g. "09:05".
            HoraNota.Text = Now.ToString("HH:mm")
            ' The author's code goes in Funcionario.Tag, which every Incluir method stores as the
            ' note's CodFuncionario. The text is only displayed.
            Funcionario.Tag = Principal.Utilizador.CodFuncionario
            Funcionario.Text = Principal.Utilizador.Texto
            Me.ActiveControl = Nota
            ' Nothing has been typed yet, so there is nothing to apply.
            Aplicar.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' The Abrir button and the Incluir menu item both open the same document picker.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click

        SeleccionarDocumento()

    End Sub

    ''' <summary>
    ''' Saves or adds without closing the form; the branch is picked by Me.Tag. Aplicar stays
    ''' enabled when a save fails, so the change is not marked as applied.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' Gravar methods return False only when no note with CodIntNota exists in the owner's
        ' collection.
        If Me.Tag = "AbrirContrato" Then
            If GravarContrato() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirEntidade" Then
            If GravarEntidade() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirFuncionario" Then
            If GravarFuncionario() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirObjecto" Then
            If GravarObjecto() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirOT" Then
            If GravarOT() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirReqCmp" Then
            If GravarReqCmp() Then Aplicar.Enabled = False
        End If

        ' After a successful add the fields are reset for another note. The first note is already
        ' stored, so the next Apply adds a separate note with the next lower code.
        If Me.Tag = "IncluirContrato" Then
            If IncluirContrato() Then
                DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraNota.Text = Now.ToString("HH:mm")
                ' Clearing Nota and Ficheiro fires their TextChanged handler, which enables
                ' Aplicar, so the disable has to come after these lines.
                Nota.Text = ""
                Ficheiro.Text = ""
                Aplicar.Enabled = False
                Nota.Focus()
            End If
        End If

        If Me.Tag = "IncluirEntidade" Then
            If IncluirEntidade() Then
                DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraNota.Text = Now.ToString("HH:mm")
                Nota.Text = ""
                Ficheiro.Text = ""
                Aplicar.Enabled = False
                Nota.Focus()
            End If
        End If

        If Me.Tag = "IncluirFuncionario" Then
            If IncluirFuncionario() Then
                DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraNota.Text = Now.ToString("HH:mm")
                Nota.Text = ""
                Ficheiro.Text = ""
                Aplicar.Enabled = False
                Nota.Focus()
            End If
        End If

        If Me.Tag = "IncluirObjecto" Then
            If IncluirObjecto() Then
                DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraNota.Text = Now.ToString("HH:mm")
                Nota.Text = ""
                Ficheiro.Text = ""
                Aplicar.Enabled = False
                Nota.Focus()
            End If
        End If

        If Me.Tag = "IncluirOT" Then
            If IncluirOT() Then
                DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraNota.Text = Now.ToString("HH:mm")
                Nota.Text = ""
                Ficheiro.Text = ""
                Aplicar.Enabled = False
                Nota.Focus()
            End If
        End If

        If Me.Tag = "IncluirReqCmp" Then
            If IncluirReqCmp() Then
                DataNota.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraNota.Text = Now.ToString("HH:mm")
                Nota.Text = ""
                Ficheiro.Text = ""
                Aplicar.Enabled = False
                Nota.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the link only from the field; the file itself is not touched. The change is kept by
    ''' the next save, because TextChanged enables Aplicar.
    ''' </summary>
    Private Sub ExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click

        Ficheiro.Text = ""

    End Sub

    Private Sub IncluirMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click

        SeleccionarDocumento()

    End Sub

    ''' <summary>
    ''' Moves to the first item of the owner list. All four move handlers follow one pattern: beep
    ''' at the boundary, settle unsaved changes through a Yes/No/Cancel prompt, change Reg, select
    ''' that list item, then load its note.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Navega As Boolean = True

        'Sair se não há registos ou está no primeiro registo
        If Reg = 0 Then
            ' Reg 0 is already the first item, so the click only beeps.
            Beep()
            Exit Sub
        End If

        ' An enabled Aplicar means the shown note has unsaved edits. Cancel stays put. No drops
        ' the edits, since the following Ler overwrites the fields. Yes saves, and moves only when
        ' the save succeeds.
        If Aplicar.Enabled Then
            Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Navega = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Navega = True
                Case MsgBoxResult.Yes
                    ' Starts as False, so a failed save keeps the user on the current note.
                    Navega = False
                    ' The save must happen before the selection moves, because the Gravar methods
                    ' write the file column of SelectedItems(0). Only one of these tag tests can
                    ' match, so at most one save runs.
                    If Me.Tag = "AbrirContrato" Then
                        If GravarContrato() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirEntidade" Then
                        If GravarEntidade() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirFuncionario" Then
                        If GravarFuncionario() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirObjecto" Then
                        If GravarObjecto() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirOT" Then
                        If GravarOT() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirReqCmp" Then
                        If GravarReqCmp() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If
            End Select
        End If

        'Sair se se cancelou a gravação ou se não gravou o registo
        If Not Navega Then Exit Sub

        ' The item at Reg is selected before reading, because the Ler methods take the author text
        ' from the selected item. The item's Tag supplies the code they look up.
        Reg = 0

        If Me.Tag = "AbrirContrato" Then
            With RegContrato.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerContrato()
            End With
        End If

        If Me.Tag = "AbrirEntidade" Then
            With RegFornecedor.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerEntidade()
            End With
        End If

        If Me.Tag = "AbrirFuncionario" Then
            With RegFuncionario.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerFuncionario()
            End With
        End If

        If Me.Tag = "AbrirObjecto" Then
            With RegEquipamento.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerObjecto()
            End With
        End If

        If Me.Tag = "AbrirOT" Then
            With RegOT.LV14.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerOT()
            End With
        End If

        If Me.Tag = "AbrirReqCmp" Then
            With RegPedidoCmp.LVNot.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerReqCmp()
            End With
        End If

        ' Shows the one-based position, e.g. Reg 0 of 7 items reads "1 / 7".
        Registo.Text = (Reg + 1) & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Jumps to the last item, after the same unsaved-change prompt as MoveFirst_Click.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Navega As Boolean = True

        'Sair se não há registos ou está no último registo
        If Reg = TotalReg - 1 Then
            ' Already on the last item: with TotalReg 8 that is Reg 7.
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Navega = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Navega = True
                Case MsgBoxResult.Yes
                    ' A failed save leaves Navega False and the note in place.
                    Navega = False
                    If Me.Tag = "AbrirContrato" Then
                        If GravarContrato() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirEntidade" Then
                        If GravarEntidade() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirFuncionario" Then
                        If GravarFuncionario() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirObjecto" Then
                        If GravarObjecto() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirOT" Then
                        If GravarOT() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirReqCmp" Then
                        If GravarReqCmp() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If
            End Select
        End If

        'Sair se se cancelou a gravação ou se não gravou o registo
        If Not Navega Then Exit Sub

        ' Example: TotalReg 8 gives index 7, shown as "8 / 8".
        Reg = TotalReg - 1

        If Me.Tag = "AbrirContrato" Then
            ' The selection is set before LerContrato, which reads the author text from the
            ' selected item.
            With RegContrato.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerContrato()
            End With
        End If

        If Me.Tag = "AbrirEntidade" Then
            With RegFornecedor.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerEntidade()
            End With
        End If

        If Me.Tag = "AbrirFuncionario" Then
            With RegFuncionario.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerFuncionario()
            End With
        End If

        If Me.Tag = "AbrirObjecto" Then
            With RegEquipamento.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerObjecto()
            End With
        End If

        If Me.Tag = "AbrirOT" Then
            With RegOT.LV14.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerOT()
            End With
        End If

        If Me.Tag = "AbrirReqCmp" Then
            With RegPedidoCmp.LVNot.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerReqCmp()
            End With
        End If

        Registo.Text = (Reg + 1) & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Steps one item forward, guarded by the last-item check and the unsaved-change prompt.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Navega As Boolean = True

        'Sair se não há registos ou está no último registo
        If Reg = TotalReg - 1 Then
            ' Without this guard, Reg + 1 would index past the last list item.
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Navega = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Navega = True
                Case MsgBoxResult.Yes
                    ' Navigation now depends on the save result below.
                    Navega = False

                    If Me.Tag = "AbrirContrato" Then
                        If GravarContrato() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirEntidade" Then
                        If GravarEntidade() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirFuncionario" Then
                        If GravarFuncionario() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirObjecto" Then
                        If GravarObjecto() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirOT" Then
                        If GravarOT() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirReqCmp" Then
                        If GravarReqCmp() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If
            End Select
        End If

        'Sair se se cancelou a gravação ou se não gravou o registo
        If Not Navega Then Exit Sub

        ' Example: from "3 / 8" (Reg 2), this shows the fourth item as "4 / 8".
        Reg += 1

        If Me.Tag = "AbrirContrato" Then
            With RegContrato.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerContrato()
            End With
        End If

        If Me.Tag = "AbrirEntidade" Then
            With RegFornecedor.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerEntidade()
            End With
        End If

        If Me.Tag = "AbrirFuncionario" Then
            With RegFuncionario.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerFuncionario()
            End With
        End If

        If Me.Tag = "AbrirObjecto" Then
            With RegEquipamento.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerObjecto()
            End With
        End If

        If Me.Tag = "AbrirOT" Then
            With RegOT.LV14.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerOT()
            End With
        End If

        If Me.Tag = "AbrirReqCmp" Then
            With RegPedidoCmp.LVNot.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerReqCmp()
            End With
        End If

        Registo.Text = (Reg + 1) & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Steps one item back, mirroring MoveNext_Click with the first-item guard.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Navega As Boolean = True

        'Sair se não há registos ou está no primeiro registo
        If Reg = 0 Then
            ' Reg - 1 would be -1 here, which is not a valid list index.
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Navega = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Navega = True
                Case MsgBoxResult.Yes
                    Navega = False
                    If Me.Tag = "AbrirContrato" Then
                        If GravarContrato() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirEntidade" Then
                        If GravarEntidade() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirFuncionario" Then
                        If GravarFuncionario() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirObjecto" Then
                        If GravarObjecto() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirOT" Then
                        If GravarOT() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If

                    If Me.Tag = "AbrirReqCmp" Then
                        If GravarReqCmp() Then
                            Aplicar.Enabled = False
                            Navega = True
                        End If
                    End If
            End Select
        End If

        'Sair se se cancelou a gravação ou se não gravou o registo
        If Not Navega Then Exit Sub

        ' Example: from Reg 3 ("4 / 8") to Reg 2 ("3 / 8").
        Reg -= 1

        If Me.Tag = "AbrirContrato" Then
            With RegContrato.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerContrato()
            End With
        End If

        If Me.Tag = "AbrirEntidade" Then
            With RegFornecedor.LV2.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerEntidade()
            End With
        End If

        If Me.Tag = "AbrirFuncionario" Then
            With RegFuncionario.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerFuncionario()
            End With
        End If

        If Me.Tag = "AbrirObjecto" Then
            With RegEquipamento.LV1.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerObjecto()
            End With
        End If

        If Me.Tag = "AbrirOT" Then
            With RegOT.LV14.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerOT()
            End With
        End If

        If Me.Tag = "AbrirReqCmp" Then
            With RegPedidoCmp.LVNot.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNota = CInt(.Tag)
                LerReqCmp()
            End With
        End If

        Registo.Text = (Reg + 1) & " / " & TotalReg

    End Sub

    ''' <summary>
    ''' Selects the whole text when Nota or Ficheiro gets focus. The cast requires both controls to
    ''' derive from TextBoxBase.
    ''' </summary>
    Private Sub Nota_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nota.GotFocus, Ficheiro.GotFocus

        DirectCast(sender, TextBoxBase).SelectAll()

    End Sub

    ''' <summary>
    ''' Any edit of the note text or the document path marks the note as changed by enabling
    ''' Aplicar. Changes made in code fire this too, which is why the Ler methods and the reset
    ''' after an add disable Aplicar afterwards.
    ''' </summary>
    Private Sub Nota_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nota.TextChanged, Ficheiro.TextChanged

        Aplicar.Enabled = True

    End Sub

    ''' <summary>
    ''' Closes the dialog with OK once the note is saved or added. If that fails, DialogResult stays
    ''' unset and the form stays open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        If Me.Tag = "AbrirContrato" Then
            ' Unchanged notes close at once; changed notes close only if the save finds the note.
            If Aplicar.Enabled Then
                If GravarContrato() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "AbrirEntidade" Then
            If Aplicar.Enabled Then
                If GravarEntidade() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "AbrirFuncionario" Then
            If Aplicar.Enabled Then
                If GravarFuncionario() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "AbrirObjecto" Then
            If Aplicar.Enabled Then
                If GravarObjecto() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "AbrirOT" Then
            If Aplicar.Enabled Then
                If GravarOT() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        If Me.Tag = "AbrirReqCmp" Then
            If Aplicar.Enabled Then
                If GravarReqCmp() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        ' Incluir methods also return True for an empty note, which then closes the form without
        ' adding anything.
        If Me.Tag = "IncluirContrato" Then
            If IncluirContrato() Then Me.DialogResult = DialogResult.OK
        End If

        If Me.Tag = "IncluirEntidade" Then
            If IncluirEntidade() Then Me.DialogResult = DialogResult.OK
        End If

        If Me.Tag = "IncluirFuncionario" Then
            If IncluirFuncionario() Then Me.DialogResult = DialogResult.OK
        End If

        If Me.Tag = "IncluirObjecto" Then
            If IncluirObjecto() Then Me.DialogResult = DialogResult.OK
        End If

        If Me.Tag = "IncluirOT" Then
            If IncluirOT() Then Me.DialogResult = DialogResult.OK
        End If

        If Me.Tag = "IncluirReqCmp" Then
            If IncluirReqCmp() Then Me.DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Opens the linked document with the program the system associates with it. Any failure to
    ''' start is shown in the Erro dialog with the exception message.
    ''' </summary>
    Private Sub VerMenuItem_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click

        If File.Exists(Ficheiro.Text) Then
            Try
                Process.Start(Ficheiro.Text)
            Catch ex As Exception
                With New Erro With {.Produto = Principal.Produto}
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        Else
            ' A missing or empty path ends here, since File.Exists is False for both.
            MsgBox(Funcoes.LoadString("F0669"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
        End If

    End Sub

#Region "Abrir Nota"

    ''' <summary>
    ''' Binds the form to the note selected in RegContrato.LV2. Its index and the list size drive
    ''' navigation, and its Tag gives the code LerContrato looks up. At least one item must be
    ''' selected, or SelectedItems(0) throws.
    ''' </summary>
    Public Sub AbrirNotaContrato()

        Dim objListView As ListView = RegContrato.LV2

        ' Example: selecting the third of five items gives Reg 2, TotalReg 5 and "3 / 5".
        Reg = objListView.SelectedItems(0).Index
        TotalReg = objListView.Items.Count
        Registo.Text = (Reg + 1) & " / " & TotalReg

        ' The Tag holds the note's code, as IncluirContrato stores it there when it adds the list
        ' item.
        CodIntNota = CInt(objListView.SelectedItems(0).Tag)
        LerContrato()

        ' Only drops the local reference; the list view itself stays with RegContrato.
        objListView = Nothing

    End Sub

    ''' <summary>
    ''' Same binding as AbrirNotaContrato, for the notes list LV2 on RegFornecedor.
    ''' </summary>
    Public Sub AbrirNotaEntidade()

        Dim objListView As ListView = RegFornecedor.LV2

        Reg = objListView.SelectedItems(0).Index
        TotalReg = objListView.Items.Count
        Registo.Text = (Reg + 1) & " / " & TotalReg

        CodIntNota = CInt(objListView.SelectedItems(0).Tag)
        LerEntidade()

        objListView = Nothing

    End Sub

    ''' <summary>
    ''' Same binding, for RegFuncionario.LV1.
    ''' </summary>
    Public Sub AbrirNotaFuncionario()

        Dim objListView As ListView = RegFuncionario.LV1

        Reg = objListView.SelectedItems(0).Index
        TotalReg = objListView.Items.Count
        Registo.Text = (Reg + 1) & " / " & TotalReg

        CodIntNota = CInt(objListView.SelectedItems(0).Tag)
        LerFuncionario()

        objListView = Nothing

    End Sub

    ''' <summary>
    ''' Same binding, for RegEquipamento.LV1.
    ''' </summary>
    Public Sub AbrirNotaObjecto()

        Dim objListView As ListView = RegEquipamento.LV1

        Reg = objListView.SelectedItems(0).Index
        TotalReg = objListView.Items.Count
        Registo.Text = (Reg + 1) & " / " & TotalReg

        CodIntNota = CInt(objListView.SelectedItems(0).Tag)
        LerObjecto()

        objListView = Nothing

    End Sub

    ''' <summary>
    ''' Same binding, for RegOT.LV14, whose notes collection is NotasOT.
    ''' </summary>
    Public Sub AbrirNotaOT()

        Dim objListView As ListView = RegOT.LV14

        Reg = objListView.SelectedItems(0).Index
        TotalReg = objListView.Items.Count
        Registo.Text = (Reg + 1) & " / " & TotalReg

        CodIntNota = CInt(objListView.SelectedItems(0).Tag)
        LerOT()

        objListView = Nothing

    End Sub

    ''' <summary>
    ''' Same binding, for RegPedidoCmp.LVNot.
    ''' </summary>
    Public Sub AbrirNotaReqCmp()

        Dim objListView As ListView = RegPedidoCmp.LVNot

        Reg = objListView.SelectedItems(0).Index
        TotalReg = objListView.Items.Count
        Registo.Text = (Reg + 1) & " / " & TotalReg

        CodIntNota = CInt(objListView.SelectedItems(0).Tag)
        LerReqCmp()

        objListView = Nothing

    End Sub

#End Region

#Region "Gravar Nota"

    ''' <summary>
    ''' Copies the note text and document path into the matching Nota object of RegContrato.Notas
    ''' and into the file column of the selected list item, then raises RegAlteradoNotas. It returns
    ''' False and changes nothing when no note has the code CodIntNota, and callers then keep
    ''' Aplicar enabled and neither move nor close.
    ''' </summary>
    Public Function GravarContrato() As Boolean

        ' FirstOrDefault gives Nothing when there is no match, and the first match if codes
        ' repeat.
        Dim NotaActual As Nota = (From X1 In RegContrato.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        If NotaActual IsNot Nothing Then

            NotaActual.TxtNota = Nota.Text
            NotaActual.Ficheiro = Ficheiro.Text

            ' SubItems(0) is the item's own date text, (1) the author and (2) the document path,
            ' in the order IncluirContrato adds them. Only the path column is refreshed, because
            ' only TxtNota and Ficheiro are written back.
            RegContrato.LV2.SelectedItems(0).SubItems(2).Text = Ficheiro.Text
            RegContrato.RegAlteradoNotas = True

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Same save for RegFornecedor, whose change flag is RegAlterado.
    ''' </summary>
    Public Function GravarEntidade() As Boolean

        Dim NotaActual As Nota = (From X1 In RegFornecedor.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        If NotaActual IsNot Nothing Then

            NotaActual.TxtNota = Nota.Text
            NotaActual.Ficheiro = Ficheiro.Text

            RegFornecedor.LV2.SelectedItems(0).SubItems(2).Text = Ficheiro.Text
            RegFornecedor.RegAlterado = True

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Same save for RegFuncionario, through LV1.
    ''' </summary>
    Public Function GravarFuncionario() As Boolean

        Dim NotaActual As Nota = (From X1 In RegFuncionario.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        If NotaActual IsNot Nothing Then

            NotaActual.TxtNota = Nota.Text
            NotaActual.Ficheiro = Ficheiro.Text

            RegFuncionario.LV1.SelectedItems(0).SubItems(2).Text = Ficheiro.Text
            RegFuncionario.RegAlterado = True

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Same save for RegEquipamento, through LV1.
    ''' </summary>
    Public Function GravarObjecto() As Boolean

        Dim NotaActual As Nota = (From X1 In RegEquipamento.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        If NotaActual IsNot Nothing Then

            NotaActual.TxtNota = Nota.Text
            NotaActual.Ficheiro = Ficheiro.Text

            RegEquipamento.LV1.SelectedItems(0).SubItems(2).Text = Ficheiro.Text
            RegEquipamento.RegAlterado = True

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Same save for RegOT, looking in NotasOT and updating LV14.
    ''' </summary>
    Public Function GravarOT() As Boolean

        Dim NotaActual As Nota = (From X1 In RegOT.NotasOT Where X1.CodIntNota = CodIntNota).FirstOrDefault

        If NotaActual IsNot Nothing Then

            NotaActual.TxtNota = Nota.Text
            NotaActual.Ficheiro = Ficheiro.Text

            RegOT.LV14.SelectedItems(0).SubItems(2).Text = Ficheiro.Text
            RegOT.RegAlterado = True

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Same save for RegPedidoCmp, updating LVNot and raising RegNotas.
    ''' </summary>
    Public Function GravarReqCmp() As Boolean

        Dim NotaActual As Nota = (From X1 In RegPedidoCmp.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        If NotaActual IsNot Nothing Then

            NotaActual.TxtNota = Nota.Text
            NotaActual.Ficheiro = Ficheiro.Text

            RegPedidoCmp.LVNot.SelectedItems(0).SubItems(2).Text = Ficheiro.Text
            RegPedidoCmp.RegNotas = True

            Return True

        Else

            Return False

        End If

    End Function

#End Region

#Region "Incluir Nota"

    ''' <summary>
    ''' Adds the form's note to RegContrato.Notas and a matching item to LV2, then selects the new
    ''' item. It returns True on every path, including the empty-note case where nothing is added.
    ''' </summary>
    Public Function IncluirContrato() As Boolean

        Dim LVItem As ListViewItem

        'Codigo Interno
        CodIntNota = -1

        'Sair sem incluir se a nota é vazia
        If String.IsNullOrEmpty(Nota.Text.Trim) And String.IsNullOrEmpty(Ficheiro.Text) Then Return True

        ' The list is sorted by code, so PrimeiraNota is the note with the lowest code. A new note
        ' always gets a negative code: one below the lowest negative code, or -1 when no code is
        ' negative. It therefore never matches a code already in the list. Example: codes 12, -1
        ' and -3 give -4; codes 12 and 40 give -1.
        Dim PrimeiraNota As Nota = (From X1 In RegContrato.Notas Order By X1.CodIntNota).FirstOrDefault
        If PrimeiraNota IsNot Nothing Then
            If PrimeiraNota.CodIntNota < 0 Then CodIntNota = PrimeiraNota.CodIntNota - 1
        End If

        ' Date and time are joined as text and parsed by CDate under the current culture, e.g. the
        ' date value plus " 14:30". A value CDate cannot read makes it throw before anything is
        ' added.
        RegContrato.Notas.Add(New Nota() With {.CodIntNota = CodIntNota,
                                                .DataNota = CDate(DataNota.DateValue & " " & HoraNota.Text),
                                                .CodFuncionario = Funcionario.Tag,
                                                .TxtNota = Nota.Text,
                                                .Ficheiro = Ficheiro.Text})

        'Mostrar a Nota no LV2
        LVItem = New ListViewItem With {.Tag = CodIntNota, .Text = CDate(DataNota.DateValue & " " & HoraNota.Text).ToString(Propriedades.DateFormat & " HH:mm")}
        ' The item text is the date reformatted with Propriedades.DateFormat plus HH:mm, and the
        ' Tag holds the new code. The author and path become subitems 1 and 2, the columns that
        ' Ler and Gravar read.
        LVItem.SubItems.Add(Principal.Utilizador.Texto)
        LVItem.SubItems.Add(Ficheiro.Text)
        'Adicionar ao ListView
        With RegContrato.LV2
            ' Items.Add returns the inserted item, which is then selected, focused and scrolled
            ' into view.
            LVItem = .Items.Add(LVItem)
            LVItem.Selected = True
            LVItem.Focused = True
            LVItem.EnsureVisible()
        End With

        ' This is the same flag that GravarContrato raises.
        RegContrato.RegAlteradoNotas = True

        Return True

    End Function

    ''' <summary>
    ''' Same add as IncluirContrato, for RegFornecedor.Notas and LV2.
    ''' </summary>
    Public Function IncluirEntidade() As Boolean

        Dim LVItem As ListViewItem

        'Codigo Interno
        CodIntNota = -1

        'Sair sem incluir se a nota é vazia
        If String.IsNullOrEmpty(Nota.Text.Trim) And String.IsNullOrEmpty(Ficheiro.Text) Then Return True

        ' Same lowest-code rule as IncluirContrato: with codes -2 and 7 present, the new note gets
        ' -3.
        Dim PrimeiraNota As Nota = (From X1 In RegFornecedor.Notas Order By X1.CodIntNota).FirstOrDefault
        If PrimeiraNota IsNot Nothing Then
            If PrimeiraNota.CodIntNota < 0 Then CodIntNota = PrimeiraNota.CodIntNota - 1
        End If

        RegFornecedor.Notas.Add(New Nota() With {.CodIntNota = CodIntNota,
                                                 .DataNota = CDate(DataNota.DateValue & " " & HoraNota.Text),
                                                 .CodFuncionario = Funcionario.Tag,
                                                 .TxtNota = Nota.Text,
                                                 .Ficheiro = Ficheiro.Text})

        'Mostrar a Nota no LV2
        LVItem = New ListViewItem With {.Tag = CodIntNota, .Text = CDate(DataNota.DateValue & " " & HoraNota.Text).ToString(Propriedades.DateFormat & " HH:mm")}
        LVItem.SubItems.Add(Principal.Utilizador.Texto)
        LVItem.SubItems.Add(Ficheiro.Text)
        'Adicionar ao ListView
        With RegFornecedor.LV2
            LVItem = .Items.Add(LVItem)
            LVItem.Selected = True
            LVItem.Focused = True
            LVItem.EnsureVisible()
        End With

        ' RegFornecedor's change flag, which GravarEntidade also sets.
        RegFornecedor.RegAlterado = True

        Return True

    End Function

    ''' <summary>
    ''' Same add, for RegFuncionario.Notas and LV1.
    ''' </summary>
    Public Function IncluirFuncionario() As Boolean

        Dim LVItem As ListViewItem

        'Codigo Interno
        CodIntNota = -1

        'Sair sem incluir se a nota é vazia
        If String.IsNullOrEmpty(Nota.Text.Trim) And String.IsNullOrEmpty(Ficheiro.Text) Then Return True

        ' An empty collection gives no PrimeiraNota, so the new code stays -1.
        Dim PrimeiraNota As Nota = (From X1 In RegFuncionario.Notas Order By X1.CodIntNota).FirstOrDefault
        If PrimeiraNota IsNot Nothing Then
            If PrimeiraNota.CodIntNota < 0 Then CodIntNota = PrimeiraNota.CodIntNota - 1
        End If

        RegFuncionario.Notas.Add(New Nota() With {.CodIntNota = CodIntNota,
                                                  .DataNota = CDate(DataNota.DateValue & " " & HoraNota.Text),
                                                  .CodFuncionario = Funcionario.Tag,
                                                  .TxtNota = Nota.Text,
                                                  .Ficheiro = Ficheiro.Text})

        'Mostrar a Nota no LV1
        LVItem = New ListViewItem With {.Tag = CodIntNota, .Text = CDate(DataNota.DateValue & " " & HoraNota.Text).ToString(Propriedades.DateFormat & " HH:mm")}
        LVItem.SubItems.Add(Principal.Utilizador.Texto)
        LVItem.SubItems.Add(Ficheiro.Text)
        'Adicionar ao ListView
        With RegFuncionario.LV1
            LVItem = .Items.Add(LVItem)
            LVItem.Selected = True
            LVItem.Focused = True
            LVItem.EnsureVisible()
        End With

        RegFuncionario.RegAlterado = True

        Return True

    End Function

    ''' <summary>
    ''' Same add, for RegEquipamento.Notas and LV1.
    ''' </summary>
    Public Function IncluirObjecto() As Boolean

        Dim LVItem As ListViewItem

        'Codigo Interno
        CodIntNota = -1

        'Sair sem incluir se a nota é vazia
        If String.IsNullOrEmpty(Nota.Text.Trim) And String.IsNullOrEmpty(Ficheiro.Text) Then Return True

        ' Repeated adds in one session step down to -1, then -2, then -3, as each added note
        ' becomes the lowest code.
        Dim PrimeiraNota As Nota = (From X1 In RegEquipamento.Notas Order By X1.CodIntNota).FirstOrDefault
        If PrimeiraNota IsNot Nothing Then
            If PrimeiraNota.CodIntNota < 0 Then CodIntNota = PrimeiraNota.CodIntNota - 1
        End If

        RegEquipamento.Notas.Add(New Nota() With {.CodIntNota = CodIntNota,
                                                  .DataNota = CDate(DataNota.DateValue & " " & HoraNota.Text),
                                                  .CodFuncionario = Funcionario.Tag,
                                                  .TxtNota = Nota.Text,
                                                  .Ficheiro = Ficheiro.Text})

        'Mostrar a Nota no LV1
        LVItem = New ListViewItem With {.Tag = CodIntNota, .Text = CDate(DataNota.DateValue & " " & HoraNota.Text).ToString(Propriedades.DateFormat & " HH:mm")}
        LVItem.SubItems.Add(Principal.Utilizador.Texto)
        LVItem.SubItems.Add(Ficheiro.Text)
        'Adicionar ao ListView
        With RegEquipamento.LV1
            LVItem = .Items.Add(LVItem)
            LVItem.Selected = True
            LVItem.Focused = True
            LVItem.EnsureVisible()
        End With

        RegEquipamento.RegAlterado = True

        Return True

    End Function

    ''' <summary>
    ''' Same add, for RegOT, using NotasOT and LV14.
    ''' </summary>
    Public Function IncluirOT() As Boolean

        Dim LVItem As ListViewItem

        'Codigo Interno
        CodIntNota = -1

        'Sair sem incluir se a nota é vazia
        If String.IsNullOrEmpty(Nota.Text.Trim) And String.IsNullOrEmpty(Ficheiro.Text) Then Return True

        ' Codes come from NotasOT, the same collection GravarOT and LerOT search.
        Dim PrimeiraNota As Nota = (From X1 In RegOT.NotasOT Order By X1.CodIntNota).FirstOrDefault
        If PrimeiraNota IsNot Nothing Then
            If PrimeiraNota.CodIntNota < 0 Then CodIntNota = PrimeiraNota.CodIntNota - 1
        End If

        RegOT.NotasOT.Add(New Nota() With {.CodIntNota = CodIntNota,
                                           .DataNota = CDate(DataNota.DateValue & " " & HoraNota.Text),
                                           .CodFuncionario = Funcionario.Tag,
                                           .TxtNota = Nota.Text,
                                           .Ficheiro = Ficheiro.Text})

        'Mostrar a Nota no LV14
        LVItem = New ListViewItem With {.Tag = CodIntNota, .Text = CDate(DataNota.DateValue & " " & HoraNota.Text).ToString(Propriedades.DateFormat & " HH:mm")}
        LVItem.SubItems.Add(Principal.Utilizador.Texto)
        LVItem.SubItems.Add(Ficheiro.Text)
        'Adicionar ao ListView
        With RegOT.LV14
            LVItem = .Items.Add(LVItem)
            LVItem.Selected = True
            LVItem.Focused = True
            LVItem.EnsureVisible()
        End With

        RegOT.RegAlterado = True

        Return True

    End Function

    ''' <summary>
    ''' Same add, for RegPedidoCmp.Notas and LVNot, raising RegNotas.
    ''' </summary>
    Public Function IncluirReqCmp() As Boolean

        Dim LVItem As ListViewItem

        'Codigo Interno
        CodIntNota = -1

        'Sair sem incluir se a nota é vazia
        If String.IsNullOrEmpty(Nota.Text.Trim) And String.IsNullOrEmpty(Ficheiro.Text) Then Return True

        ' Only a negative lowest code counts: with codes 5 and 9, the new note still gets -1.
        Dim PrimeiraNota As Nota = (From X1 In RegPedidoCmp.Notas Order By X1.CodIntNota).FirstOrDefault
        If PrimeiraNota IsNot Nothing Then
            If PrimeiraNota.CodIntNota < 0 Then CodIntNota = PrimeiraNota.CodIntNota - 1
        End If

        RegPedidoCmp.Notas.Add(New Nota() With {.CodIntNota = CodIntNota,
                                .DataNota = CDate(DataNota.DateValue & " " & HoraNota.Text),
                                .CodFuncionario = Funcionario.Tag,
                                .TxtNota = Nota.Text,
                                .Ficheiro = Ficheiro.Text})

        'Mostrar a Nota no LVNot
        LVItem = New ListViewItem With {.Tag = CodIntNota, .Text = CDate(DataNota.DateValue & " " & HoraNota.Text).ToString(Propriedades.DateFormat & " HH:mm")}
        LVItem.SubItems.Add(Principal.Utilizador.Texto)
        LVItem.SubItems.Add(Ficheiro.Text)
        'Adicionar ao ListView
        With RegPedidoCmp.LVNot
            LVItem = .Items.Add(LVItem)
            LVItem.Selected = True
            LVItem.Focused = True
            LVItem.EnsureVisible()
        End With

        RegPedidoCmp.RegNotas = True

        Return True

    End Function

#End Region

#Region "Ler Nota"

    ''' <summary>
    ''' Fills the fields from the note whose code is CodIntNota in RegContrato.Notas, or blanks them
    ''' if none matches, then clears Aplicar.
    ''' </summary>
    Public Sub LerContrato()

        Dim NotaActual As Nota = (From X1 In RegContrato.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        ' The date goes through ToShortDateString, the current culture's short date, and the time
        ' through HH:mm.
        DataNota.DateValue = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToShortDateString, "")
        HoraNota.Text = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToString("HH:mm"), "")
        Funcionario.Tag = If(NotaActual IsNot Nothing, NotaActual.CodFuncionario, "")
        ' The author name comes from column 1 of the selected list item rather than from the note,
        ' so an item must be selected even when no note matches.
        Funcionario.Text = RegContrato.LV2.SelectedItems(0).SubItems(1).Text
        Nota.Text = If(NotaActual IsNot Nothing, NotaActual.TxtNota, "")
        Ficheiro.Text = If(NotaActual IsNot Nothing, NotaActual.Ficheiro, "")

        ' Must stay last, because setting Nota and Ficheiro fires TextChanged, which enables
        ' Aplicar.
        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Same read, for RegFornecedor.Notas and LV2.
    ''' </summary>
    Public Sub LerEntidade()

        Dim NotaActual As Nota = (From X1 In RegFornecedor.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        DataNota.DateValue = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToShortDateString, "")
        HoraNota.Text = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToString("HH:mm"), "")
        ' With no matching note, the author code becomes an empty string rather than Nothing.
        Funcionario.Tag = If(NotaActual IsNot Nothing, NotaActual.CodFuncionario, "")
        Funcionario.Text = RegFornecedor.LV2.SelectedItems(0).SubItems(1).Text
        Nota.Text = If(NotaActual IsNot Nothing, NotaActual.TxtNota, "")
        Ficheiro.Text = If(NotaActual IsNot Nothing, NotaActual.Ficheiro, "")

        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Same read, for RegFuncionario.Notas and LV1.
    ''' </summary>
    Public Sub LerFuncionario()

        Dim NotaActual As Nota = (From X1 In RegFuncionario.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        DataNota.DateValue = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToShortDateString, "")
        HoraNota.Text = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToString("HH:mm"), "")
        Funcionario.Tag = If(NotaActual IsNot Nothing, NotaActual.CodFuncionario, "")
        Funcionario.Text = RegFuncionario.LV1.SelectedItems(0).SubItems(1).Text
        Nota.Text = If(NotaActual IsNot Nothing, NotaActual.TxtNota, "")
        Ficheiro.Text = If(NotaActual IsNot Nothing, NotaActual.Ficheiro, "")

        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Same read, for RegEquipamento.Notas and LV1.
    ''' </summary>
    Public Sub LerObjecto()

        Dim NotaActual As Nota = (From X1 In RegEquipamento.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        DataNota.DateValue = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToShortDateString, "")
        HoraNota.Text = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToString("HH:mm"), "")
        Funcionario.Tag = If(NotaActual IsNot Nothing, NotaActual.CodFuncionario, "")
        Funcionario.Text = RegEquipamento.LV1.SelectedItems(0).SubItems(1).Text
        Nota.Text = If(NotaActual IsNot Nothing, NotaActual.TxtNota, "")
        Ficheiro.Text = If(NotaActual IsNot Nothing, NotaActual.Ficheiro, "")

        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Same read, for RegOT.NotasOT and LV14.
    ''' </summary>
    Public Sub LerOT()

        Dim NotaActual As Nota = (From X1 In RegOT.NotasOT Where X1.CodIntNota = CodIntNota).FirstOrDefault

        DataNota.DateValue = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToShortDateString, "")
        HoraNota.Text = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToString("HH:mm"), "")
        Funcionario.Tag = If(NotaActual IsNot Nothing, NotaActual.CodFuncionario, "")
        Funcionario.Text = RegOT.LV14.SelectedItems(0).SubItems(1).Text
        Nota.Text = If(NotaActual IsNot Nothing, NotaActual.TxtNota, "")
        Ficheiro.Text = If(NotaActual IsNot Nothing, NotaActual.Ficheiro, "")

        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Same read, for RegPedidoCmp.Notas and LVNot.
    ''' </summary>
    Public Sub LerReqCmp()

        Dim NotaActual As Nota = (From X1 In RegPedidoCmp.Notas Where X1.CodIntNota = CodIntNota).FirstOrDefault

        DataNota.DateValue = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToShortDateString, "")
        HoraNota.Text = If(NotaActual IsNot Nothing, NotaActual.DataNota.ToString("HH:mm"), "")
        Funcionario.Tag = If(NotaActual IsNot Nothing, NotaActual.CodFuncionario, "")
        Funcionario.Text = RegPedidoCmp.LVNot.SelectedItems(0).SubItems(1).Text
        Nota.Text = If(NotaActual IsNot Nothing, NotaActual.TxtNota, "")
        Ficheiro.Text = If(NotaActual IsNot Nothing, NotaActual.Ficheiro, "")

        Aplicar.Enabled = False

    End Sub

#End Region

    ''' <summary>
    ''' Lets the user pick one existing file and stores its path in Ficheiro, enabling Aplicar on
    ''' success. With copying on, the file goes into PastaDocumentos under a free name unless it is
    ''' already there. With copying off, the chosen path is linked as it is. Paths over 255
    ''' characters or containing an apostrophe are refused with a message.
    ''' </summary>
    Public Sub SeleccionarDocumento()

        Dim NomDocumento As String = String.Empty

        Dim ofd As OpenFileDialog = New OpenFileDialog
        ' Counter for the name suffix. It is declared outside the loop so each retry uses the next
        ' number.
        Dim CountID As Integer = 0

        With ofd
            ' Only existing files can be chosen, with any extension.
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funcoes.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funcoes.LoadString("F0813")

            ' Cancelling the dialog leaves the form untouched.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                'Copiar documentos
                If Ficheiros.CopiarDocumentos Then

                    If Directory.Exists(Ficheiros.PastaDocumentos) Then

                        ' The prospective destination is built from the folder and the bare file
                        ' name, and is checked for length and apostrophes before anything else.
                        NomDocumento = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(ofd.FileName)

                        ' Example: a 250-character folder, the backslash and a 10-character file
                        ' name make 261 characters, so the file is refused.
                        If NomDocumento.Length > 255 Then

                            ' Within this method, F1015 is shown for every over-length path and
                            ' F1422 for every apostrophe.
                            MsgBox(Funcoes.LoadString("F1015"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                        ElseIf NomDocumento.Contains("'") Then

                            MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                        Else

                            ' Only a source inside the documents folder, or one of its
                            ' subfolders, is linked without copying.
                            If Ficheiros.NaPastaDocumentos(ofd.FileName) Then

                                ' The path is linked as it stands, so it gets the same length and
                                ' apostrophe checks as a destination name.
                                If ofd.FileName.Length > 255 Then
                                    MsgBox(Funcoes.LoadString("F1015"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                ElseIf ofd.FileName.Contains("'") Then
                                    MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                Else
                                    Ficheiro.Text = ofd.FileName
                                    Aplicar.Enabled = True
                                End If

                            Else

                                NomDocumento = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(ofd.FileName)

                                ' When the destination equals the source path, the file is linked
                                ' instead of being copied onto itself.
                                If NomDocumento <> ofd.FileName Then

                                    'Verificar se já exite um ficheiro com o mesmo nome
                                    Do While File.Exists(NomDocumento)

                                        ' The base name is taken from the source on each pass, so
                                        ' suffixes do not pile up. report.pdf becomes
                                        ' report_1.pdf, then report_2.pdf if that exists, never
                                        ' report_1_2.pdf.
                                        Dim NomeFicheiro As String = System.IO.Path.GetFileNameWithoutExtension(ofd.FileName)
                                        CountID += 1
                                        NomeFicheiro = NomeFicheiro & "_" & CountID
                                        NomDocumento = Ficheiros.PastaDocumentos & "\" & NomeFicheiro & System.IO.Path.GetExtension(ofd.FileName)

                                    Loop

                                    ' The suffix can lengthen a name that passed the first check,
                                    ' so the length is tested again. An over-long name here ends
                                    ' with no message and no copy.
                                    If NomDocumento.Length <= 255 Then

                                        ' The wait cursor is shown before the copy, which runs on
                                        ' the UI thread.
                                        Me.Cursor = Cursors.WaitCursor
                                        Threading.Thread.Sleep(200)

                                        Try

                                            ' File.Copy does not overwrite here, and the loop
                                            ' above chose a name that did not exist. On failure,
                                            ' the error dialog shows the message and Ficheiro
                                            ' keeps its old value.
                                            File.Copy(ofd.FileName, NomDocumento)
                                            Ficheiro.Text = NomDocumento
                                            Aplicar.Enabled = True

                                        Catch ex As Exception

                                            With New Erro With {.Produto = Principal.Produto}
                                                .CodErro.Text = ex.Message
                                                .ShowDialog()
                                            End With

                                        End Try

                                        ' Restored after both success and failure. Pending UI
                                        ' messages are then processed so the cursor change is
                                        ' shown.
                                        Me.Cursor = Cursors.Default
                                        Application.DoEvents()

                                    End If

                                Else

                                    ' The destination already is the chosen file, so its path is
                                    ' stored directly.
                                    Ficheiro.Text = ofd.FileName
                                    Aplicar.Enabled = True

                                End If

                            End If

                        End If

                    Else

                        ' Copying is on but the documents folder is missing, so nothing is
                        ' attached.
                        MsgBox(Funcoes.LoadString("F2967"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    End If

                    'Não copiar documentos
                Else

                    ' Without copying, the chosen path itself is stored, and it must pass the
                    ' length and apostrophe checks.
                    If ofd.FileName.Length > 255 Then

                        MsgBox(Funcoes.LoadString("F1015"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    ElseIf ofd.FileName.Contains("'") Then

                        MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))

                    Else

                        Ficheiro.Text = ofd.FileName
                        Aplicar.Enabled = True

                    End If

                End If

            End If

        End With

    End Sub

End Class
