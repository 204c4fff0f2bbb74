' Drives a dialog for an object's usage-history records. On load it fills the captions with
' localized strings, then sets up the controls according to the mode string in Me.Tag. The event
' handlers keep the code text boxes, their Carregar loaders and the Aplicar button in step. Each
' code box keeps the typed text in Text and the accepted code in Tag, and LostFocus reconciles the
' two. The Alterar flag is turned off while fields are filled by code, so the change handlers do
' not enable Aplicar, and RegBloqueado limits saving to observations. Navigation uses Reg,
' TotalReg and the HistUtilizacao list view.
Imports ObsaRen

Partial Public Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Captions are set first, then at most one mode block runs, chosen by Me.Tag. The exact
    ''' "IncluirHistUtilizacao" test and the "IncluirHistUtilizacaoObj" prefix test cannot both
    ''' match, and a Tag matching no mode leaves only the captions set.
    ''' </summary>
    Private Sub RegHistUtilizacao_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funções
            Me.Text = .LoadString("F2277")
            ' Products "AWW" and "AWWE" use a different caption key for the object label, as they
            ' also do for the operator label further down.
            Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            LBData.Text = .LoadString("F0984") & ":"
            LBRegFunc.Text = .LoadString("F0112") & ":"
            LBContadorAntigo.Text = .LoadString("F3034") & ":"
            LBContadorNovo.Text = .LoadString("F3035") & ":"
            CBEstadoObjecto.Text = .LoadString("F0703")
            LBDataEstadoObjecto.Text = .LoadString("F0699") & ":"
            LBUtilizador.Text = .LoadString("F2285") & ":"
            LBAlteracoes.Text = .LoadString("F4209") & ":"
            Pai.Text = .LoadString("F2853")
            Sistema.Text = .LoadString("F0528")
            ' The origin entity defaults to cost centre when the login entity Tag is empty or
            ' "CenCusto". A non-empty login code turns off ShowSplit on the button and preloads
            ' that code into RegCentroCusto.
            If String.IsNullOrEmpty(LoginEntidade.Tag) Or LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = LoginEntidade.CodeText
                End If
            End If
            ' This is tested separately from the cost-centre case, so a login Tag of "Cliente"
            ' switches the button to client mode and can preload the client code the same way.
            If LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = LoginEntidade.CodeText
                End If
            End If
            Local.Text = .LoadString("F4092")
            Operador.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300"))
            Familia.Text = .LoadString("F0162")
            LBObservacoes.Text = .LoadString("F0134") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
        End With

        ' Opening an existing record locks the object, date and time. Aplicar is disabled after
        ' AbrirHistUtilizacao so the form starts with no pending change.
        If Me.Tag = "AbrirHistUtilizacao" Then
            Objecto.Enabled = False
            CodObjecto.ReadOnly = True
            CodObjecto.BackColor = Color.White
            Data.Enabled = False
            Hora.Enabled = False
            AbrirHistUtilizacao()
            Aplicar.Enabled = False
        End If
        ' New-entry mode hides navigation. Alterar stays False while defaults are written, so the
        ' TextChanged and DateValueChanged handlers do not mark the form as changed.
        If Me.Tag = "IncluirHistUtilizacao" Then
            Me.Text = Funções.LoadString("F3022")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Alterar = False
            CarregarObjecto()
            ' The date is passed as a string in Propriedades.DateFormat, and the time as 24-hour
            ' "HH:mm", e.g. 14:05.
            Data.DateValue = Now.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            VerificarEstadoObjecto()
            ' For the employee code "CYBEREN", the user code and name are left empty.
            Utilizador.Tag = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
            Utilizador.Text = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.NomFuncionario, "")
            ' ObjOrigem records the starting parent, system, entity, operator and family codes
            ' from the Tags of their boxes. Cost centre sets flag "I" with the centre code and a
            ' blank client. Client sets flag "E" with the client code and a blank centre.
            ObjOrigem.CodPaiObj = CodPai.Tag
            ObjOrigem.CodSistem = CodSistema.Tag
            If CenCusto.Tag = "CenCusto" Then
                ObjOrigem.FlgTipEnt = "I"
                ObjOrigem.CodCenCst = RegCentroCusto.CodCenCusto
                ObjOrigem.CodCliNte = ""
            Else
                If CenCusto.Tag = "Cliente" Then
                    ObjOrigem.FlgTipEnt = "E"
                    ObjOrigem.CodCenCst = ""
                    ObjOrigem.CodCliNte = RegCliente.CodCliente
                End If
            End If
            ObjOrigem.CodFunCnr = CodOperador.Tag
            ObjOrigem.CodFmlObj = CodFamilia.Tag
            ' Alterar is re-enabled only after every default is written, so later user edits
            ' enable Aplicar again.
            Alterar = True
            Aplicar.Enabled = False
        End If
        ' The prefix match lets the Tag carry extra text after "IncluirHistUtilizacaoObj".
        ' ObjOrigem is held in a local here and assigned back from it at the end, so on exit it
        ' refers to what it held on entry even if a loader reassigns it.
        If Me.Tag.ToString.StartsWith("IncluirHistUtilizacaoObj") Then
            Dim LogObjectos As LogObjectos = ObjOrigem
            Me.Text = Funções.LoadString("F3022")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Alterar = False
            CarregarObjecto()
            Objecto.Enabled = False
            CodObjecto.ReadOnly = True
            CodObjecto.BackColor = Color.White
            Data.DateValue = Now.ToString(Propriedades.DateFormat)
            Data.Enabled = False
            Hora.Text = Now.ToString("HH:mm")
            Hora.Enabled = False
            ' The old counter shows RegObjecto.RegInicial and the new one RegObjecto.RegContador,
            ' both passed through Funções.FormatarNumero.
            ContadorAntigo.Text = Funções.FormatarNumero(Me.RegObjecto.RegInicial)
            ContadorNovo.Text = Funções.FormatarNumero(Me.RegObjecto.RegContador)
            VerificarEstadoObjecto()
            Utilizador.Tag = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
            Utilizador.Text = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.NomFuncionario, "")
            ' A null parent Tag becomes "" before CarregarObjectoPai runs.
            RegObjectoPai.CodObjecto = If(Not String.IsNullOrEmpty(CodPai.Tag), CodPai.Tag, "")
            CarregarObjectoPai()
            CarregarSistema()
            ' The entity kind comes from RegObjecto.TipoEntidade, "I" for cost centre and "E" for
            ' client. Either way the code is read from CodCenCusto.Tag.
            If Me.RegObjecto.TipoEntidade = "I" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = Funções.LoadString("F0052")
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
                CarregarCentroCusto()
            Else
                If Me.RegObjecto.TipoEntidade = "E" Then
                    CenCusto.Tag = "Cliente"
                    CenCusto.Text = Funções.LoadString("F0053")
                    RegCliente.CodCliente = CodCenCusto.Tag
                    CarregarCliente()
                End If
            End If
            CarregarOperador()
            ' When Ferramenta is True, the operator fields, Cancelar and the window control box
            ' are disabled, which leaves OK as the only button that closes the dialog.
            Operador.Enabled = Not Ferramenta
            CodOperador.Enabled = Not Ferramenta
            CarregarFamilia()
            ObjOrigem = LogObjectos
            Alterar = True
            Aplicar.Visible = False
            Cancelar.Enabled = Not Ferramenta
            Me.ControlBox = Not Ferramenta
            ' Aplicar is hidden in this mode, so OK and Cancelar move right to x 492 and 573 and
            ' keep their current Y.
            Me.Cancelar.Location = New Point(573, Cancelar.Location.Y)
            Me.OK.Location = New Point(492, OK.Location.Y)
        End If
        ' Removal mode fills and locks the form like object-bound inclusion. After ObjOrigem is
        ' filled, the parent code is cleared and reloaded, so ObjOrigem.CodPaiObj keeps the
        ' previous parent while the screen shows none.
        If Me.Tag = "RemoverRotavel" Then
            Me.Text = Funções.LoadString("F3022")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Alterar = False
            CarregarObjecto()
            Objecto.Enabled = False
            CodObjecto.ReadOnly = True
            CodObjecto.BackColor = Color.White
            Data.DateValue = Now.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Data.Enabled = False
            Hora.Enabled = False
            VerificarEstadoObjecto()
            Utilizador.Tag = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
            Utilizador.Text = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.NomFuncionario, "")
            ObjOrigem.CodPaiObj = CodPai.Tag
            ObjOrigem.CodSistem = CodSistema.Tag
            If CenCusto.Tag = "CenCusto" Then
                ObjOrigem.FlgTipEnt = "I"
                ObjOrigem.CodCenCst = RegCentroCusto.CodCenCusto
                ObjOrigem.CodCliNte = ""
            Else
                If CenCusto.Tag = "Cliente" Then
                    ObjOrigem.FlgTipEnt = "E"
                    ObjOrigem.CodCenCst = ""
                    ObjOrigem.CodCliNte = RegCliente.CodCliente
                End If
            End If
            ObjOrigem.CodFunCnr = CodOperador.Tag
            ObjOrigem.CodFmlObj = CodFamilia.Tag
            Alterar = True
            CodPai.Tag = ""
            CarregarObjectoPai()
            Aplicar.Enabled = False
            Aplicar.Visible = False
            Me.Cancelar.Location = New Point(573, Cancelar.Location.Y)
            Me.OK.Location = New Point(492, OK.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' Saving needs access "PAR015". A locked record saves only its observations. Aplicar is
    ''' disabled only when the save returns True, so a failed save stays pending.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirHistUtilizacao" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) Then
                If RegBloqueado Then
                    If GravarObservacoes() Then
                        Aplicar.Enabled = False
                    End If
                Else
                    If GravarHistUtilizacao() Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        ' After a successful insert the form is reset for the next entry while Alterar is False.
        ' Each code Tag is blanked, its loader rerun and the matching ObjOrigem field cleared. The
        ' chosen entity kind and its I/E flag are kept, and the object and user fields are not
        ' touched.
        If Me.Tag = "IncluirHistUtilizacao" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) Then
                If IncluirHistUtilizacao() Then
                    Alterar = False
                    Data.DateValue = ""
                    Hora.Text = ""
                    CBEstadoObjecto.Checked = False
                    DataEstadoObjecto.Tag = ""
                    DataEstadoObjecto.DateValue = ""
                    VerificarEstadoObjecto()
                    Alteracoes.Text = ""
                    CodPai.Tag = ""
                    CarregarObjectoPai()
                    ObjOrigem.CodPaiObj = ""
                    CodSistema.Tag = ""
                    CarregarSistema()
                    ObjOrigem.CodSistem = ""
                    If CenCusto.Tag = "CenCusto" Then
                        RegCentroCusto.CodCenCusto = ""
                        CarregarCentroCusto()
                        ObjOrigem.FlgTipEnt = "I"
                        ObjOrigem.CodCenCst = ""
                        ObjOrigem.CodCliNte = ""
                    Else
                        If CenCusto.Tag = "Cliente" Then
                            RegCliente.CodCliente = ""
                            CarregarCliente()
                            ObjOrigem.FlgTipEnt = "E"
                            ObjOrigem.CodCenCst = ""
                            ObjOrigem.CodCliNte = ""
                        End If
                    End If
                    CodOperador.Tag = ""
                    CarregarOperador()
                    ObjOrigem.CodFunCnr = ""
                    CodFamilia.Tag = ""
                    CarregarFamilia()
                    ObjOrigem.CodFmlObj = ""
                    Observacoes.Text = ""
                    Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it is shown modally, without saving anything
    ''' pending.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Aplicar is enabled only for user changes on an unlocked record. VerificarEstadoObjecto runs
    ''' in every case, so the state-date controls follow the box even during programmatic loads.
    ''' </summary>
    Private Sub CBEstadoObjecto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEstadoObjecto.CheckedChanged
        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
            ActualizarAlteracoes()
        End If
        VerificarEstadoObjecto()
    End Sub

    ''' <summary>
    ''' The same button opens the cost-centre or client picker according to its Tag, then returns
    ''' focus to the code box.
    ''' </summary>
    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Both menu items only switch the entity kind in CenCusto.Tag and leave the rest of the
    ''' adjustment to VerificarOrigem.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    ''' <summary>
    ''' One handler serves all code boxes. Selecting all text on focus means typing replaces the
    ''' whole code.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.GotFocus, CodObjecto.GotFocus, CodOperador.GotFocus, CodLocal.GotFocus, CodFamilia.GotFocus, CodSistema.GotFocus, CodPai.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the entity kind currently selected.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
                Exit Sub
            End If
            If CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' For cost centres, typing "." clears the accepted code. With Tag "A1" and Text "A1.2",
    ''' LostFocus then takes "A1.2" as the code instead of keeping "A1", because "A1.2" still starts
    ''' with "A1".
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty text clears the code. If the text still begins with the accepted Tag, the Tag is kept
    ''' (Tag "100", Text "100 - Name" keeps "100"). Otherwise the whole text becomes the code, which
    ''' is then loaded as a cost centre or a client.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then CodCenCusto.Tag = CodCenCusto.Text
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
    End Sub

    ''' <summary>
    ''' This runs only while Alterar is True. If edited text no longer starts with the Tag, the Tag
    ''' is cleared so LostFocus adopts the new text: Tag "100" edited to "200" gives Tag "" and then
    ''' "200". A Nothing Tag is skipped.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.TextChanged, CodOperador.TextChanged, CodLocal.TextChanged, CodObjecto.TextChanged, CodFamilia.TextChanged, CodSistema.TextChanged, CodPai.TextChanged
        If Alterar Then
            If Not RegBloqueado Then Aplicar.Enabled = True
            With CType(sender, TextBox)
                If .Tag IsNot Nothing AndAlso .Text.StartsWith(.Tag) = False Then
                    .Tag = ""
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the family picker.
    ''' </summary>
    Private Sub CodFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFamilia()
    End Sub

    ''' <summary>
    ''' The same Tag/Text reconciliation as the cost-centre box, without the "." rule, before the
    ''' family is reloaded.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        ElseIf CodFamilia.Tag <> "" Then
            If CodFamilia.Text.StartsWith(CodFamilia.Tag) = False Then CodFamilia.Tag = CodFamilia.Text
        Else
            CodFamilia.Tag = CodFamilia.Text
        End If
        CarregarFamilia()
    End Sub

    Private Sub CodLocal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLocal.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarLocalizacao()
    End Sub

    ''' <summary>
    ''' As for cost centres, "." clears the accepted location code so the full typed text is taken
    ''' on LostFocus.
    ''' </summary>
    Private Sub CodLocal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodLocal.KeyPress
        If e.KeyChar = "." Then
            CodLocal.Tag = ""
        End If
    End Sub

    Private Sub CodLocal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLocal.LostFocus
        If CodLocal.Text = "" Then
            CodLocal.Tag = ""
        ElseIf CodLocal.Tag <> "" Then
            If CodLocal.Text.StartsWith(CodLocal.Tag) = False Then CodLocal.Tag = CodLocal.Text
        Else
            CodLocal.Tag = CodLocal.Text
        End If
        CarregarLocalizacao()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' The object is reloaded only on an unlocked record, so a locked record keeps the object it
    ''' was opened with.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then CodObjecto.Tag = CodObjecto.Text
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        If Not RegBloqueado Then
            CarregarObjecto()
        End If
    End Sub

    Private Sub CodOperador_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOperador.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarOperador()
    End Sub

    ''' <summary>
    ''' The operator code is reconciled the same way before CarregarOperador runs.
    ''' </summary>
    Private Sub CodOperador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOperador.LostFocus
        If CodOperador.Text = "" Then
            CodOperador.Tag = ""
        ElseIf CodOperador.Tag <> "" Then
            If CodOperador.Text.StartsWith(CodOperador.Tag) = False Then CodOperador.Tag = CodOperador.Text
        Else
            CodOperador.Tag = CodOperador.Text
        End If
        CarregarOperador()
    End Sub

    Private Sub CodPai_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodPai.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjectoPai()
    End Sub

    ''' <summary>
    ''' Parent-object reconciliation; an empty box clears the parent before CarregarObjectoPai.
    ''' </summary>
    Private Sub CodPai_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodPai.LostFocus
        If CodPai.Text = "" Then
            CodPai.Tag = ""
        ElseIf CodPai.Tag <> "" Then
            If CodPai.Text.StartsWith(CodPai.Tag) = False Then CodPai.Tag = CodPai.Text
        Else
            CodPai.Tag = CodPai.Text
        End If
        CarregarObjectoPai()
    End Sub

    Private Sub CodSistema_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSistema.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarSistema()
    End Sub

    ''' <summary>
    ''' For systems, "." also clears the accepted code so the full text becomes the code on
    ''' LostFocus.
    ''' </summary>
    Private Sub CodSistema_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodSistema.KeyPress
        If e.KeyChar = "." Then
            CodSistema.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' The system code is reconciled the same way before CarregarSistema runs.
    ''' </summary>
    Private Sub CodSistema_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSistema.LostFocus
        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        ElseIf CodSistema.Tag <> "" Then
            If CodSistema.Text.StartsWith(CodSistema.Tag) = False Then CodSistema.Tag = CodSistema.Text
        Else
            CodSistema.Tag = CodSistema.Text
        End If
        CarregarSistema()
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border on the read-only display fields. Width - 1 and Height - 1
    ''' keep the right and bottom edges inside the control.
    ''' </summary>
    Private Sub ContadorAntigo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ContadorAntigo.Paint, ContadorNovo.Paint, Utilizador.Paint, Alteracoes.Paint
        Dim rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)
    End Sub

    ''' <summary>
    ''' Handles both date fields. A user change enables Aplicar and refreshes the change list
    ''' through ActualizarAlteracoes.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged, DataEstadoObjecto.DateValueChanged
        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
            ActualizarAlteracoes()
        End If
    End Sub

    Private Sub Familia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        CodFamilia.Focus()
    End Sub

    ''' <summary>
    ''' Unlike the date and state handlers, a time change enables Aplicar without calling
    ''' ActualizarAlteracoes.
    ''' </summary>
    Private Sub Hora_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hora.TextChanged
        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the location picker, then puts focus back in the code box.
    ''' </summary>
    Private Sub Local_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Local.Click
        SeleccionarLocalizacao()
        CodLocal.Focus()
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' recebe um evento de um clique no botao move first,
        ' carrega o Primeiro Registo da lista,
        ' actualizando o respectivo indice para zero (0)
        Dim IndicaMover As Boolean = True

        ' Reg is tested as a Boolean, so index 0, already the first record, only beeps.
        If Reg Then
            ' guardar dados actuais caso tenham sido alterados
            If Aplicar.Enabled Then
                ' Cancel stays on the record. Yes saves and moves only if access is granted and
                ' the save succeeds. No discards the pending change by disabling Aplicar and then
                ' moves.
                Dim Msg As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                Select Case Msg
                    Case MsgBoxResult.Cancel
                        IndicaMover = False
                    Case MsgBoxResult.Yes
                        IndicaMover = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) Then
                            If RegBloqueado Then
                                If GravarObservacoes() Then
                                    IndicaMover = True
                                    Aplicar.Enabled = False
                                End If
                            Else
                                If GravarHistUtilizacao() Then
                                    IndicaMover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                End Select
            End If

            ' Selects and scrolls to the list item, reads it and updates the counter. Reg 0 of 12
            ' shows "1 / 12".
            If IndicaMover = True Then
                Reg = 0
                With HistUtilizacao.ListView
                    With .Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End With
                LerHistUtilizacao()
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' recebe um evento de um clique no botao move last,
        ' carrega o Ultimo Registo da lista,
        ' actualizando o respectivo indice para o total de registos da tabela(TotalReg)
        Dim IndicaMover As Boolean = True

        ' Already on the last index (TotalReg - 1) only beeps. With 12 records the last index is
        ' 11 and the counter shows "12 / 12".
        If Reg <> TotalReg - 1 Then

            ' guardar dados actuais caso tenham sido alterados
            If Aplicar.Enabled Then
                Dim Msg As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

                Select Case Msg
                    Case MsgBoxResult.Cancel
                        IndicaMover = False
                    Case MsgBoxResult.Yes
                        IndicaMover = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR015", True) Then
                            If RegBloqueado Then
                                If GravarObservacoes() Then
                                    IndicaMover = True
                                    Aplicar.Enabled = False
                                End If
                            Else
                                If GravarHistUtilizacao() Then
                                    IndicaMover = True
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                End Select
            End If

            ' The same save prompt outcome decides the move. The last list item is selected and
            ' read, and the counter is shown one-based.
            If IndicaMover = True Then
                Reg = TotalReg - 1
                With HistUtilizacao.ListView
                    With .Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End With
                LerHistUtilizacao()
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If
    End Sub

End Class
