' Provides a dialog for viewing, editing and adding meter readings stored in the Leituras table,
' working in one of three modes chosen by the form's Tag. The two open modes step through the rows
' of a list on a calling form (PontosLeitura.LV2 or RegOT.LV10): each row's Tag is a reading code,
' LerLeitura loads that reading, and GravarLeitura writes the edits back to both the database and
' that list row. The include mode uses the object and parameter codes already placed in
' Objecto.Tag and Parametro.Tag, and IncluirLeitura inserts new rows and appends them to
' PontosLeitura.LV2. The Alterar flag is shared state: while it is False, loading code can fill
' the fields without enabling Aplicar. Every save first passes the PAR014 access check and then
' ValidarDados.
Imports ObsaRen

Public Class RegLeituras

    ''' <summary>
    ''' Gate for the change handlers. While False, setting field values does not enable Aplicar, so
    ''' LerLeitura and the include-mode reset set it False around their programmatic updates.
    ''' </summary>
    Private Alterar As Boolean = True
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Parque As New Parque With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' UltPonto_ code of the reading on screen. It is -1 before an insert, and ValidarDados uses it
    ''' to leave the current row out of its duplicate check.
    ''' </summary>
    Private CodReg As Integer = -1
    ''' <summary>
    ''' Reg is the zero-based index of the current row in the caller's list and TotalReg is that
    ''' list's item count. For example, Reg 2 with TotalReg 5 shows "3 / 5" in Registo.
    ''' </summary>
    Private Reg As Integer = 0, TotalReg As Integer = 0
    ''' <summary>
    ''' Cached employee record. CarregarFuncionario reloads it only when the code in
    ''' CodFuncionario.Tag differs from the cached code.
    ''' </summary>
    Private RegFuncionario As New Parametros.Funcionario
    Private RegObjecto As Functions.Objecto
    Private RegParamLeitura As New Parametros.ParamLeitura
    ''' <summary>
    ''' Set by LerLeitura for each reading, True when the linked calibration order has status "HI".
    ''' In AbrirLeituraOT mode a True set by the calling order is kept. While True, edits never
    ''' enable Aplicar and the open modes disable OK.
    ''' </summary>
    Public RegBloqueado As Boolean = False

    Private Sub RegLeituras_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funções

            LBObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            LBParametro.Text = .LoadString("F1234")

            Funcionario.Text = .LoadString("F0122")

            LBData.Text = .LoadString("F0984") & ":"
            LBRegLeitura.Text = .LoadString("F0112") & ":"
            LBObservacoes.Text = .LoadString("F0134") & ":"

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

        End With

        If Me.Tag = "AbrirLeituraObjecto" Then

            Me.Text = Funções.LoadString("F2431")

            ' CodFuncionario.Tag holds the employee code and Text holds its description. A code
            ' preset by the caller is kept. Otherwise the logged-in user's employee is used,
            ' except for the "CYBEREN" user.
            If String.IsNullOrEmpty(CodFuncionario.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodFuncionario.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            ' Requires an item to be selected in PontosLeitura.LV2, because AbrirLeituraObjecto
            ' reads SelectedItems(0).
            AbrirLeituraObjecto()

            ' Focus goes to the first empty field in the order employee, date, time; if none is
            ' empty it goes to the reading value.
            If String.IsNullOrEmpty(CodFuncionario.Tag) Then
                Me.ActiveControl = CodFuncionario
            Else
                If String.IsNullOrEmpty(Data.DateValue) Then
                    Me.ActiveControl = Data
                Else
                    If String.IsNullOrEmpty(Hora.Text) Then
                        Me.ActiveControl = Hora
                    Else
                        Me.ActiveControl = RegLeitura
                    End If
                End If
            End If

            If RegBloqueado Then OK.Enabled = False
            Aplicar.Enabled = False

        End If

        If Me.Tag = "AbrirLeituraOT" Then

            Me.Text = Funções.LoadString("F2431")

            If String.IsNullOrEmpty(CodFuncionario.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodFuncionario.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            ' Requires an item to be selected in RegOT.LV10. In this mode LerLeitura does not
            ' clear a RegBloqueado value set by the caller.
            AbrirLeituraOT()

            If String.IsNullOrEmpty(CodFuncionario.Tag) Then
                Me.ActiveControl = CodFuncionario
            Else
                If String.IsNullOrEmpty(Data.DateValue) Then
                    Me.ActiveControl = Data
                Else
                    If String.IsNullOrEmpty(Hora.Text) Then
                        Me.ActiveControl = Hora
                    Else
                        Me.ActiveControl = RegLeitura
                    End If
                End If
            End If

            If RegBloqueado Then OK.Enabled = False
            Aplicar.Enabled = False

        End If

        If Me.Tag = "IncluirLeituraObjecto" Then

            Me.Text = Funções.LoadString("F2432")

            ' Include mode works on a single new reading, so the record navigation controls are
            ' hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' CarregarObjecto must run before CarregarParamLeitura, because the reference-range
            ' query there filters on RegObjecto.CodObjecto.
            CarregarObjecto()

            CarregarParamLeitura()

            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodFuncionario.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            ' Defaults are the current date and time, with the reading set to zero formatted with
            ' three decimals.
            Data.DateValue = Now.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            RegLeitura.Text = 0R.ToString("#,##0.000")

            Me.ActiveControl = RegLeitura

            ' The default values above raised change events that enabled Aplicar. Clearing it here
            ' means only the user's edits count as pending changes.
            Aplicar.Enabled = False

        End If

    End Sub

    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirLeituraObjecto" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If GravarLeitura() Then
                    Aplicar.Enabled = False
                End If
            End If

        End If

        If Me.Tag = "AbrirLeituraOT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If GravarLeitura() Then
                    Aplicar.Enabled = False
                    ' After a successful save in the order mode, the dialog advances to the next
                    ' row of RegOT.LV10 unless the current row is the last one.
                    If Reg <> (TotalReg - 1) Then
                        Reg += 1
                        With RegOT.LV10.Items(Reg)
                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                            CodReg = .Tag
                            LerLeitura()
                        End With
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        If String.IsNullOrEmpty(CodFuncionario.Tag) Then
                            Me.ActiveControl = CodFuncionario
                        Else
                            If String.IsNullOrEmpty(Data.DateValue) Then
                                Me.ActiveControl = Data
                            Else
                                If String.IsNullOrEmpty(Hora.Text) Then
                                    Me.ActiveControl = Hora
                                Else
                                    Me.ActiveControl = RegLeitura
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If

        If Me.Tag = "IncluirLeituraObjecto" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If IncluirLeitura() Then
                    ' Alterar is False while the fields are reset for the next entry, so the reset
                    ' does not enable Aplicar. Setting CodReg to -1 means the next duplicate check
                    ' also compares against the row just inserted.
                    Alterar = False
                    CodReg = -1
                    Data.DateValue = Now.ToString(Propriedades.DateFormat)
                    Hora.Text = Now.ToString("HH:mm")
                    RegLeitura.Text = 0R.ToString("#,##0.000")
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If

        End If

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub CodFuncionario_GotFocus(sender As Object, e As EventArgs) Handles CodFuncionario.GotFocus

        CodFuncionario.SelectAll()

    End Sub

    Private Sub CodFuncionario_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFuncionario.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarFuncionario()
        End If

    End Sub

    Private Sub CodFuncionario_LostFocus(sender As Object, e As EventArgs) Handles CodFuncionario.LostFocus

        ' CodFuncionario.Text shows the loaded description. An empty text clears the code. If the
        ' text no longer starts with the current code, the user has typed over it, and the typed
        ' text becomes the new code. CarregarFuncionario then reloads the record and rewrites the
        ' text.
        If CodFuncionario.Text = "" Then

            CodFuncionario.Tag = ""

        ElseIf CodFuncionario.Tag <> "" Then

            If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then
                CodFuncionario.Tag = CodFuncionario.Text
            End If

        Else

            CodFuncionario.Tag = CodFuncionario.Text

        End If

        CarregarFuncionario()

    End Sub

    Private Sub CodFuncionario_TextChanged(sender As Object, e As EventArgs) Handles CodFuncionario.TextChanged

        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If

    End Sub

    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged

        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If

    End Sub

    Private Sub Funcionario_Click(sender As Object, e As EventArgs) Handles Funcionario.Click

        SeleccionarFuncionario()
        CodFuncionario.Focus()

    End Sub

    Private Sub Hora_GotFocus(sender As Object, e As EventArgs) Handles Hora.GotFocus, Observacoes.GotFocus, RegLeitura.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub Hora_LostFocus(sender As Object, e As EventArgs) Handles Hora.LostFocus

        ' Normalises a parseable time to HH:mm by combining it with today's date, so "9:30"
        ' becomes "09:30". Text that cannot be parsed is left unchanged, and ValidarDados rejects
        ' it later.
        If IsDate(Now.Date & " " & Hora.Text) Then
            Hora.Text = CDate(Now.Date & " " & Hora.Text).ToString("HH:mm")
        End If

    End Sub

    Private Sub Hora_TextChanged(sender As Object, e As EventArgs) Handles Hora.TextChanged, Observacoes.TextChanged, RegLeitura.TextChanged

        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If

    End Sub

    Private Sub LBObjecto_Paint(sender As Object, e As PaintEventArgs) Handles LBObjecto.Paint, LBParametro.Paint, Objecto.Paint, Parametro.Paint

        ' The rectangle is one pixel smaller than the control so that the right and bottom edges
        ' of the border fall inside the painted area.
        Dim RetanguloAreaComercial As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, RetanguloAreaComercial)

    End Sub

    ''' <summary>
    ''' All four Move handlers follow the same pattern. They beep when already at the limit. If
    ''' there are pending changes, they ask the user to save. They then load the target row of the
    ''' mode's list and update the "n / total" counter.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        Dim Continuar As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then

                ' vbOKCancel (1) plus vbAbortRetryIgnore (2) equals 3, which is the Yes/No/Cancel
                ' button set. Yes saves and moves on only if the access check and the save
                ' succeed. No discards the edits, and LerLeitura then overwrites the fields.
                ' Cancel stays on the current row.
                Select Case MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarLeitura() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                End Select

            End If

            If Continuar Then

                Reg = 0
                If Me.Tag = "AbrirLeituraObjecto" Then
                    With PontosLeitura.LV2.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                ElseIf Me.Tag = "AbrirLeituraOT" Then
                    With RegOT.LV10.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else
            Beep()
        End If

    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        Dim Continuar As Boolean = True

        If Reg <> (TotalReg - 1) Then

            If Aplicar.Enabled Then

                Select Case MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))

                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarLeitura() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If

                End Select

            End If

            If Continuar Then

                Reg = TotalReg - 1
                If Me.Tag = "AbrirLeituraObjecto" Then
                    With PontosLeitura.LV2.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                ElseIf Me.Tag = "AbrirLeituraOT" Then
                    With RegOT.LV10.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        Dim Continuar As Boolean = True

        If Reg <> (TotalReg - 1) Then

            If Aplicar.Enabled Then

                Select Case MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarLeitura() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                End Select

            End If

            If Continuar Then

                Reg += 1
                If Me.Tag = "AbrirLeituraObjecto" Then
                    With PontosLeitura.LV2.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                ElseIf Me.Tag = "AbrirLeituraOT" Then
                    With RegOT.LV10.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        Dim Continuar As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then

                Select Case MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))

                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarLeitura() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If

                End Select

            End If

            If Continuar Then

                Reg -= 1
                If Me.Tag = "AbrirLeituraObjecto" Then
                    With PontosLeitura.LV2.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                ElseIf Me.Tag = "AbrirLeituraOT" Then
                    With RegOT.LV10.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                        LerLeitura()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg

            End If

        Else

            Beep()

        End If

    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        If Me.Tag = "AbrirLeituraObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                ' In this mode the form saves only when there are pending edits. Otherwise it
                ' closes with OK at once.
                If Aplicar.Enabled Then
                    If GravarLeitura() Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirLeituraOT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                ' In the order mode OK always calls GravarLeitura, so the form closes only if
                ' validation and the update succeed.
                If GravarLeitura() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirLeituraObjecto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If IncluirLeitura() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    Private Sub RegLeitura_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RegLeitura.KeyPress

        ' Every typed character is replaced by whatever ValidarNumeroNegativo returns for it.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)

    End Sub

    Private Sub RegLeitura_LostFocus(sender As Object, e As EventArgs) Handles RegLeitura.LostFocus

        ' An empty value becomes 0.000. A numeric value is reformatted with grouping and three
        ' decimals, for example 1234.5 becomes "1,234.500" in a culture that uses comma grouping.
        ' Non-numeric text is left for ValidarDados to reject.
        If RegLeitura.Text = "" Then
            RegLeitura.Text = 0R.ToString("#,##0.000")
        ElseIf IsNumeric(RegLeitura.Text) Then
            RegLeitura.Text = CDbl(RegLeitura.Text).ToString("#,##0.000")
        End If

    End Sub

    Public Sub AbrirLeituraObjecto()

        With PontosLeitura.LV2
            ' Takes the caller's selected row as the starting position. Reg, TotalReg and CodReg
            ' must be set before LerLeitura runs, because later navigation and saves index the
            ' list by Reg.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerLeitura()
        End With

    End Sub

    Public Sub AbrirLeituraOT()

        With RegOT.LV10
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerLeitura()
        End With

    End Sub

    Public Sub CarregarFuncionario()

        With RegFuncionario
            ' The record is fetched again only when the cache is empty or the code has changed.
            ' The overload used depends on whether the login entity is a cost centre ("I"), a
            ' client ("E") or neither, in which case the user is passed.
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodFuncionario.Tag Then
                .CodFuncionario = CodFuncionario.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
                End If
            End If
            ' Tag and text are written back from the loaded record, so the control always shows
            ' the code and upper-cased description of the record that was loaded.
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper
            ' An inactive employee is shown in grey, but only for the AWW, IWW and MWW products.
            CodFuncionario.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With

    End Sub

    Public Sub CarregarObjecto()

        With RegObjecto
            ' Uses the same caching and login-entity selection as CarregarFuncionario, keyed on
            ' Objecto.Tag.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> Objecto.Tag Then
                .CodObjecto = Objecto.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            Objecto.Tag = .CodObjecto
            Objecto.Text = .Texto.ToUpper
        End With

    End Sub

    Public Sub CarregarParamLeitura()

        Dim Cadeia As String = String.Empty

        With RegParamLeitura
            ' Unlike the employee and object loaders, this method reloads the parameter on every
            ' call.
            .CodParamLeitura = Parametro.Tag
            Parametros.CarregarParamLeitura(RegParamLeitura)
            Parametro.Tag = .CodParamLeitura
            Parametro.Text = .Texto.ToUpper
            ' When the parameter has a unit, the label gets it as a suffix. For example, unit "kg"
            ' gives the base label text followed by " (kg):".
            LBRegLeitura.Text = Funções.LoadString("F0112") & If(.UndParamLeitura <> "", " (" & .UndParamLeitura & "):", ":")
        End With

        ' Cleared first so that a missing row, a missing limit or a conversion error leaves no
        ' stale range from the previous reading. Any exception in the block below is swallowed.
        LBRef.Text = ""
        Cadeia = "SELECT RefMinPto, RefMaxPto FROM PontosObj WHERE CodObjeto = '" & Funções.FixString(RegObjecto.CodObjecto) & "' AND CodPonto_ = '" & Funções.FixString(RegParamLeitura.CodParamLeitura) & "' "
        Using DSSelect As DataSet = Funções.BDSelect(Cadeia)
            If DSSelect.Tables.Count <> 0 AndAlso DSSelect.Tables(0).Rows.Count <> 0 Then
                Try
                    ' The range is shown only when both limits are present. Otherwise LBRef stays
                    ' empty.
                    If Not DSSelect.Tables(0).Rows(0).IsNull("RefMinPto") And Not DSSelect.Tables(0).Rows(0).IsNull("RefMaxPto") Then
                        LBRef.Text = "(" & CDbl(DSSelect.Tables(0).Rows(0).Item("RefMinPto")).ToString("#,##0.000") & " - " & CDbl(DSSelect.Tables(0).Rows(0).Item("RefMaxPto")).ToString("#,##0.000") & ")"
                    End If
                Catch ex As Exception
                End Try
            End If
            DSSelect.Clear()
        End Using

    End Sub

    Public Function GravarLeitura() As Boolean

        ' Four parameters (indices 0 to 3) update the employee, date and time, value and notes.
        ' The object and parameter are not part of the update.
        Dim Registo(3) As Functions.Param

        If ValidarDados() Then

            Registo(0).Campo = "CodFunCnr"
            Registo(0).Tipo = DbType.String
            Registo(0).Valor = CodFuncionario.Tag

            Registo(1).Campo = "DatLeitur"
            Registo(1).Tipo = DbType.DateTime
            ' Date and time are combined into one string, for example "date 14:05", and the
            ' parameter typing handles the conversion to DbType.DateTime.
            Registo(1).Valor = Data.DateValue & " " & Hora.Text

            Registo(2).Campo = "VlrLeitur"
            Registo(2).Tipo = DbType.Double
            Registo(2).Valor = RegLeitura.Text

            Registo(3).Campo = "ObsLeitur"
            Registo(3).Tipo = DbType.String
            Registo(3).Valor = Observacoes.Text

            ' Updates the Leituras row whose UltPonto_ equals CodReg, then mirrors the saved
            ' values into the caller's list row at index Reg.
            If Funções.BDActualizar("Leituras", Registo, "UltPonto_ = " & CodReg) Then
                If Me.Tag = "AbrirLeituraObjecto" Then
                    With PontosLeitura.LV2.Items(Reg)
                        ' LV2 holds the date and time in the item text, the value in column 1 and
                        ' the employee description in column 2.
                        .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(1).Text = CDbl(RegLeitura.Text).ToString("#,##0.000")
                        .SubItems(2).Text = RegFuncionario.Texto
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    ' Marks the calling form as changed.
                    PontosLeitura.RegAlterado = True
                ElseIf Me.Tag = "AbrirLeituraOT" Then
                    With RegOT.LV10.Items(Reg)
                        ' LV10 uses columns 4, 5 and 6, and stores the employee code rather than
                        ' the description.
                        .SubItems(4).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " " & "HH:mm")
                        .SubItems(5).Text = CDbl(RegLeitura.Text).ToString("#,##0.000")
                        .SubItems(6).Text = RegFuncionario.CodFuncionario
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    RegOT.RegAlterado = True
                End If
                Return True
            End If

        End If

        ' Reached when validation fails or the database update returns False. The list rows are
        ' then left untouched.
        Return False

    End Function

    Public Function IncluirLeitura() As Boolean

        Dim Registo(7) As Functions.Param

        If ValidarDados() Then

            Dim Item As ListViewItem

            ' A new code is computed before the insert and stored in CodReg. The new list item and
            ' the print condition below both use it.
            CodReg = Funções.CalcularCódigoLeitura()

            Registo(0).Campo = "UltPonto_"
            Registo(0).Tipo = DbType.Double
            Registo(0).Valor = CodReg

            Registo(1).Campo = "CodOrdClb"
            Registo(1).Tipo = DbType.String
            ' Readings added from this dialog are linked to no calibration order, so the order
            ' code is an empty string.
            Registo(1).Valor = ""

            Registo(2).Campo = "CodObjeto"
            Registo(2).Tipo = DbType.String
            Registo(2).Valor = RegObjecto.CodObjecto

            Registo(3).Campo = "CodPonto_"
            Registo(3).Tipo = DbType.String
            Registo(3).Valor = RegParamLeitura.CodParamLeitura

            Registo(4).Campo = "CodFunCnr"
            Registo(4).Tipo = DbType.String
            Registo(4).Valor = CodFuncionario.Tag

            Registo(5).Campo = "DatLeitur"
            Registo(5).Tipo = DbType.DateTime
            Registo(5).Valor = Data.DateValue & " " & Hora.Text

            Registo(6).Campo = "VlrLeitur"
            Registo(6).Tipo = DbType.Double
            Registo(6).Valor = RegLeitura.Text

            Registo(7).Campo = "ObsLeitur"
            Registo(7).Tipo = DbType.String
            Registo(7).Valor = Observacoes.Text

            If Funções.BDInserir("Leituras", Registo) Then

                Item = New ListViewItem With {
                    .Tag = CodReg,
                    .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                }
                Item.SubItems.Add(CDbl(RegLeitura.Text).ToString("#,##0.000"))
                Item.SubItems.Add(RegFuncionario.Texto)
                ' Items.Add returns the added item, which is then selected and scrolled into view
                ' in the calling list.
                Item = PontosLeitura.LV2.Items.Add(Item)
                If Not Item Is Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                ' Adds the new code to the calling form's record-selection condition as an extra
                ' OR clause, one clause per inserted reading.
                PontosLeitura.CondImpLeituras &= "OR {Leituras.UltPonto_} = " & CodReg & " "
                ' The filter description is set only once, from the first insert while it is
                ' empty. Later inserts keep it.
                If PontosLeitura.FiltroLeituras = "" Then
                    PontosLeitura.FiltroLeituras = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2414", "F2415")) & ": " & RegObjecto.Texto & " " & vbNewLine & Funções.LoadString("F2398") & ": " & RegParamLeitura.Texto & vbNewLine
                End If

                PontosLeitura.RegAlterado = True
                Return True

            End If

        End If

        Return False

    End Function

    Public Sub LerLeitura()

        Dim Cadeia As String = String.Empty

        ' Alterar stays False for the whole load so that filling the fields does not enable
        ' Aplicar. It is restored at the end even when the query returns no row or an error is
        ' shown.
        Alterar = False

        Cadeia = "SELECT Leituras.CodObjeto, Leituras.CodPonto_, Leituras.CodFunCnr, Leituras.DatLeitur, Leituras.VlrLeitur, Leituras.ObsLeitur, Calibra.StaOrdClb " &
                 "FROM (Leituras LEFT JOIN Calibra ON Leituras.CodOrdClb = Calibra.CodOrdClb) WHERE Leituras.UltPonto_ = " & CodReg
        Using DSRegisto As DataSet = Funções.BDSelect(Cadeia)
            If DSRegisto.Tables.Count <> 0 AndAlso DSRegisto.Tables(0).Rows.Count <> 0 Then

                With DSRegisto.Tables(0).Rows(0)
                    Try

                        Objecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        CarregarObjecto()

                        Parametro.Tag = If(Not .IsNull("CodPonto_"), .Item("CodPonto_"), "")
                        CarregarParamLeitura()

                        ' A null employee in the row keeps the employee already shown, so it falls
                        ' back to the code preset by Load.
                        CodFuncionario.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), CodFuncionario.Tag)
                        CarregarFuncionario()

                        ' A null date leaves the date and time fields as they were.
                        If Not .IsNull("DatLeitur") Then
                            Data.DateValue = CDate(.Item("DatLeitur")).ToString(Propriedades.DateFormat)
                            Hora.Text = CDate(.Item("DatLeitur")).ToString("HH:mm")
                        End If

                        RegLeitura.Text = If(Not .IsNull("VlrLeitur"), CDbl(.Item("VlrLeitur")), 0).ToString("#,##0.000")
                        Observacoes.Text = If(Not .IsNull("ObsLeitur"), .Item("ObsLeitur"), "")

                        ' The LEFT JOIN gives a null status when the reading has no matching
                        ' calibration order, so such readings are never locked. OK is enabled or
                        ' disabled to match the lock after every load.
                        If Not .IsNull("StaOrdClb") AndAlso .Item("StaOrdClb") = "HI" Then
                            RegBloqueado = True
                        ElseIf Me.Tag <> "AbrirLeituraOT" Then
                            RegBloqueado = False
                        End If
                        OK.Enabled = Not RegBloqueado

                    Catch E As Exception
                        ' Any failure while filling the fields shows the exception message in the
                        ' Erro form. The fields filled before the failure keep their new values.
                        Dim FormErro As New Erro With {.Produto = Principal.Produto}
                        FormErro.CodErro.Text = E.Message
                        FormErro.ShowDialog()
                    End Try
                End With

            End If
            DSRegisto.Clear()
        End Using

        Alterar = True

    End Sub

    Public Sub SeleccionarFuncionario()

        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The selector is single-select here, and the employee code is taken from the text
                ' of the first selected list item.
                CodFuncionario.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With

    End Sub

    Public Function ValidarDados() As Boolean

        Dim Cadeia As String = String.Empty

        ' Checks run in a fixed order, and the first failure shows its message, focuses the field
        ' at fault and returns False. The text "<-->" counts as no employee.
        If String.IsNullOrEmpty(CodFuncionario.Text.Trim) Or CodFuncionario.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0366"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodFuncionario.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(Data.DateValue) Then
            MsgBox(Funções.LoadString("F2433"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        Else
            If Not IsDate(Data.DateValue) Then
                MsgBox(Funções.LoadString("F2434"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            End If
        End If

        If String.IsNullOrEmpty(Hora.Text.Trim) Then
            MsgBox(Funções.LoadString("F2435"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        Else
            If Not IsDate(Data.DateValue & " " & Hora.Text) Then
                MsgBox(Funções.LoadString("F2436"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Hora.Focus()
                Return False
            End If
        End If

        ' The date and time cannot be earlier than the object's date. For example, an object dated
        ' on the 10th rejects any reading taken on the 9th.
        If CDate(Data.DateValue & " " & Hora.Text) < RegObjecto.DatObjecto Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2212", "F2211")) & " " & vbNewLine & RegObjecto.CodObjecto & " - (" & RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If

        ' Readings dated in the future are rejected.
        If CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2437"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If

        If Not IsNumeric(RegLeitura.Text) Then
            MsgBox(Funções.LoadString("F2438"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            RegLeitura.Focus()
            Return False
        End If

        ' Rejects a second reading for the same object and parameter at exactly the same date and
        ' time. The row with code CodReg is left out so that saving an edited reading does not
        ' clash with itself.
        Cadeia = "SELECT UltPonto_ FROM Leituras WHERE CodObjeto = '" & Funções.FixString(RegObjecto.CodObjecto) & "' AND " &
                 "CodPonto_ = '" & Funções.FixString(RegParamLeitura.CodParamLeitura) & "' AND " &
                 "DatLeitur = " & Funções.FData(Data.DateValue & " " & Hora.Text) & " AND " &
                 "UltPonto_ <> " & CodReg
        Using DSSelect As DataSet = Funções.BDSelect(Cadeia)
            If DSSelect.Tables.Count <> 0 AndAlso DSSelect.Tables(0).Rows.Count <> 0 Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2439", "F2440")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                DSSelect.Clear()
                Return False
            End If
            DSSelect.Clear()
        End Using

        Return True

    End Function

End Class
