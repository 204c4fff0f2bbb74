' Lets the user set filters for transport guides: date range, guide number, two references,
' registration, loading place and supplier or client. On search it checks the dates and builds a
' SQL WHERE clause in the public field Condicao, then closes the form with DialogResult OK. Escape
' closes it with Cancel. In each of the client, supplier and loading-place code boxes, Tag holds
' the confirmed code and Text shows the loaded record's uppercased Texto. Lost focus, the
' selection dialogs and the search copy typed text into Tag and call the matching Carregar method,
' which reloads its cached record only when the code has changed.
Imports ObsaRen
Public Class ConjuntoGuiasTransporte
    ''' <summary>
    ''' Records are kept for the form's lifetime, so each Carregar method can compare the requested
    ''' code with the last loaded one and skip a reload.
    ''' </summary>
    Private Funcoes As New Functions
    Private Parametros As New Parametros
    Private RegCliente As New Functions.Cliente
    Private RegFornecedor As New Functions.Fornecedor
    Private RegLocalCarga As New Parametros.LocalEntrega

    ''' <summary>
    ''' Condicao is either empty or starts with "WHERE ". Each later criterion is appended with an
    ''' "AND " prefix, and every fragment ends with a space.
    ''' </summary>
    Public Condicao As String = String.Empty


    Private Sub ConjuntoGuiasTransporte_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Produto is copied from Principal to both helpers before their methods are used. Captions are
    ''' read by key through LoadString.
    ''' </summary>
    Private Sub ConjuntoGuiasTransporte_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto

        With Funcoes
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Resources.Filtro)
            Me.Text = .LoadString("F4280")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            LBData.Text = .LoadString("F4281") & ":"
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            LBNroGuia.Text = .LoadString("F4264") & ":"
            LBReferencia01.Text = .LoadString("F0544") & ":"
            LBReferencia02.Text = .LoadString("F0545") & ":"
            LBMatricula.Text = .LoadString("F0709") & ":"
            LocalCarga.Text = .LoadString("F0191")
            Fornecedor.Text = .LoadString("F0013")
            Cliente.Text = .LoadString("F0053")
        End With

        ' Sets the starting enabled state with the same rule the CheckedChanged handlers use: a
        ' checkbox enables its button and its code box.
        Fornecedor.Enabled = CBFornecedor.Checked
        CodFornecedor.Enabled = CBFornecedor.Checked
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(sender As Object, e As EventArgs) Handles CBCliente.CheckedChanged
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CBFornecedor_CheckedChanged(sender As Object, e As EventArgs) Handles CBFornecedor.CheckedChanged
        Fornecedor.Enabled = CBFornecedor.Checked
        CodFornecedor.Enabled = CBFornecedor.Checked
    End Sub

    Private Sub CBCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles CBCliente.KeyDown, CBFornecedor.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub
    Private Sub Cliente_Click(sender As Object, e As EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    ''' <summary>
    ''' Selects all text on entry. The sender is assigned to a TextBox variable, so this handles all
    ''' three code boxes.
    ''' </summary>
    Private Sub CodCliente_GotFocus(sender As Object, e As EventArgs) Handles CodCliente.GotFocus, CodFornecedor.GotFocus, CodLocalCarga.GotFocus
        Dim TextBox1 As New TextBox
        TextBox1 = sender
        TextBox1.SelectAll()
    End Sub

    Private Sub CodCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    ''' <summary>
    ''' Tag rule: empty text clears Tag. Otherwise Tag becomes the text, unless the text still
    ''' begins with the current Tag. Example: Tag "12" and Text "12 X" keep Tag "12", while Text
    ''' "45" sets Tag to "45". Either way, CarregarCliente then refreshes both Tag and Text.
    ''' </summary>
    Private Sub CodCliente_LostFocus(sender As Object, e As EventArgs) Handles CodCliente.LostFocus
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        Else
            If CodCliente.Tag <> "" Then
                If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then
                    CodCliente.Tag = CodCliente.Text
                End If
            Else
                CodCliente.Tag = CodCliente.Text
            End If
        End If
        CarregarCliente()
    End Sub

    ''' <summary>
    ''' If an edit makes the text stop beginning with Tag, Tag is cleared, so the next lost focus or
    ''' search treats the text as a new code. Example: Tag "12", text changed to "13" gives Tag "".
    ''' </summary>
    Private Sub CodCliente_TextChanged(sender As Object, e As EventArgs) Handles CodCliente.TextChanged, CodFornecedor.TextChanged, CodLocalCarga.TextChanged
        Dim TextBox1 As New TextBox
        TextBox1 = sender
        If Not String.IsNullOrEmpty(TextBox1.Tag) Then
            If Not TextBox1.Text.StartsWith(TextBox1.Tag) Then
                TextBox1.Tag = ""
            End If
        End If
    End Sub

    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub

    Private Sub CodLocalCarga_KeyDown(sender As Object, e As KeyEventArgs) Handles CodLocalCarga.KeyDown
        ' Only F4 is handled here. Enter does not start a search from this box.
        If e.KeyCode = Keys.F4 Then SeleccionarLocalCarga()
    End Sub

    Private Sub CodLocalCarga_LostFocus(sender As Object, e As EventArgs) Handles CodLocalCarga.LostFocus
        If CodLocalCarga.Text = "" Then
            CodLocalCarga.Tag = ""
        Else
            If CodLocalCarga.Tag <> "" Then
                If Not CodLocalCarga.Text.StartsWith(CodLocalCarga.Tag) Then
                    CodLocalCarga.Tag = CodLocalCarga.Text
                End If
            Else
                CodLocalCarga.Tag = CodLocalCarga.Text
            End If
        End If
        CarregarLocalCarga()
    End Sub

    Private Sub DataInicio_KeyDown(sender As Object, e As KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    ''' <summary>
    ''' Clears every filter and the supplier selection. The loading-place box is not touched.
    ''' </summary>
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        Funcoes.Produto = Principal.Produto
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        NroGuia.Text = ""
        Referencia01.Text = ""
        Referencia02.Text = ""
        Matricula.Text = ""

        CBFornecedor.Checked = False
        CodFornecedor.Tag = ""
        CodFornecedor.Text = ""

        ' When the login entity is a client with a code, the client filter stays checked and is
        ' fixed to that code, and CarregarCliente fills in its description.
        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CBCliente.Checked = True
            CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()
        Else
            CBCliente.Checked = False
            CodCliente.Tag = ""
            CodCliente.Text = ""
        End If
    End Sub

    Private Sub LocalCarga_Click(sender As Object, e As EventArgs) Handles LocalCarga.Click
        SeleccionarLocalCarga()
        CodLocalCarga.Focus()
    End Sub

    Private Sub Matricula_GotFocus(sender As Object, e As EventArgs) Handles Matricula.GotFocus, Referencia01.GotFocus, Referencia02.GotFocus, NroGuia.GotFocus
        Dim TextBox1 As New TextBox
        TextBox1 = DirectCast(sender, TextBox)
        TextBox1.SelectAll()
    End Sub

    Private Sub Matricula_KeyDown(sender As Object, e As KeyEventArgs) Handles Matricula.KeyDown, Referencia01.KeyDown, Referencia02.KeyDown, NroGuia.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ProcurarRegistos()
        End If
    End Sub

    Private Sub NroGuia_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NroGuia.KeyPress
        ' Each typed character is replaced by whatever Funcoes.ValidarNumeroInteiro returns for
        ' it.
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        Call ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Reloads only when the cached record has no code or a code different from Tag. The load
    ''' receives the login entity's code when there is one, otherwise Principal.Utilizador. Tag and
    ''' Text are then rewritten from the record, so the record's code after loading becomes the
    ''' confirmed code.
    ''' </summary>
    Sub CarregarCliente()
        Dim Carrega As Boolean = False

        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse .CodCliente <> CodCliente.Tag Then
                Carrega = True
            End If

            If Carrega Then
                .CodCliente = CodCliente.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
            End If

            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same reload-on-change pattern as CarregarCliente, without the login-dependent argument.
    ''' </summary>
    Sub CarregarFornecedor()
        Dim Carrega As Boolean = False

        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                Carrega = True
            End If

            If Carrega Then
                .CodFornecedor = CodFornecedor.Tag
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If

            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub

    Sub CarregarLocalCarga()
        Dim Carrega As Boolean = False

        With RegLocalCarga
            ' Unlike the other two, this test looks at Tag rather than the cached code, so an
            ' empty Tag always triggers a load with an empty code.
            If String.IsNullOrEmpty(CodLocalCarga.Tag) OrElse CodLocalCarga.Tag <> .CodLocalEntrega Then
                Carrega = True
            End If

            If Carrega Then
                .CodLocalEntrega = CodLocalCarga.Tag
                Parametros.CarregarLocalEntrega(RegLocalCarga)
            End If

            CodLocalCarga.Tag = .CodLocalEntrega
            CodLocalCarga.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Runs the checks in order. Any date error shows a message, focuses the bad field and exits
    ''' before Condicao or DialogResult change. After the checks, the clause is rebuilt from
    ''' scratch.
    ''' </summary>
    Sub ProcurarRegistos()
        ' An empty date is allowed and means no bound on that side. Only non-empty text that
        ' IsDate rejects stops the search.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If

        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If

        ' AndAlso ensures CDate is applied only to non-empty values. A start after the end is
        ' reported on the end field.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso
                CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If
        Condicao = ""

        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
            ' The start bound is inclusive. The end bound is passed through Funcoes.DiaCompleto
            ' before being formatted by Funcoes.FData.
            Condicao = "WHERE GuiasTransporte.DatGuiTrm >= " & Funcoes.FData(DataInicio.DateValue) & " "
        End If

        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
            If Condicao = "" Then
                Condicao = "WHERE GuiasTransporte.DatGuiTrm <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
            Else
                Condicao &= "AND GuiasTransporte.DatGuiTrm <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
            End If
        End If

        ' Val reads the leading numeric part of the trimmed text. For example, "0042" becomes 42
        ' in the clause.
        If Not String.IsNullOrEmpty(NroGuia.Text.Trim) Then
            If Condicao = "" Then
                Condicao = "WHERE GuiasTransporte.UltGuiTrm = " & Val(NroGuia.Text.Trim) & " "
            Else
                Condicao &= "AND GuiasTransporte.UltGuiTrm = " & Val(NroGuia.Text.Trim) & " "
            End If
        End If

        ' Reference and registration filters use LIKE. The text goes through the ToSearchBox
        ' extension, then Funcoes.FixString, and is wrapped in single quotes.
        If Not String.IsNullOrEmpty(Referencia01.Text.Trim) Then
            If Condicao = "" Then
                Condicao = "WHERE GuiasTransporte.RefGuiTrm LIKE '" & Funcoes.FixString(Referencia01.Text.ToSearchBox) & "' "
            Else
                Condicao &= "AND GuiasTransporte.RefGuiTrm LIKE '" & Funcoes.FixString(Referencia01.Text.ToSearchBox) & "' "
            End If
        End If

        If Not String.IsNullOrEmpty(Referencia02.Text.Trim) Then
            If Condicao = "" Then
                Condicao = "WHERE GuiasTransporte.RefGuiTrm2 LIKE '" & Funcoes.FixString(Referencia02.Text.ToSearchBox) & "' "
            Else
                Condicao &= "AND GuiasTransporte.RefGuiTrm2 LIKE '" & Funcoes.FixString(Referencia02.Text.ToSearchBox) & "' "
            End If
        End If

        If Not String.IsNullOrEmpty(Matricula.Text.Trim) Then
            If Condicao = "" Then
                Condicao = "WHERE GuiasTransporte.MatricObj LIKE '" & Funcoes.FixString(Matricula.Text.ToSearchBox) & "' "
            Else
                Condicao &= "AND GuiasTransporte.MatricObj LIKE '" & Funcoes.FixString(Matricula.Text.ToSearchBox) & "' "
            End If
        End If

        ' Typed text without a confirmed Tag is promoted and loaded before filtering. A Tag left
        ' behind after the text was emptied is cleared, so that stale code is not used.
        If String.IsNullOrEmpty(CodLocalCarga.Tag) Then
            If Not String.IsNullOrEmpty(CodLocalCarga.Text) Then
                CodLocalCarga.Tag = CodLocalCarga.Text
                CarregarLocalCarga()
            End If
        ElseIf String.IsNullOrEmpty(CodLocalCarga.Text) Then
            CodLocalCarga.Tag = ""
        End If

        If Not String.IsNullOrEmpty(CodLocalCarga.Tag) Then
            If Condicao = "" Then
                Condicao = "WHERE CodLclEnt = '" & Funcoes.FixString(CodLocalCarga.Tag) & "' "
            Else
                Condicao &= "AND CodLclEnt = '" & Funcoes.FixString(CodLocalCarga.Tag) & "' "
            End If
        End If

        ' Supplier and client conditions go inside one parenthesised group, opened here and closed
        ' further down. Example with supplier "F1" and client "C2": "AND
        ' (GuiasTransporte.CodTipEnt = 'F' AND GuiasTransporte.CodForNcd = 'F1' OR
        ' GuiasTransporte.CodTipEnt = 'C' AND GuiasTransporte.CodForNcd = 'C2' ) ". Because SQL
        ' applies AND before OR, each code is paired with its own entity type.
        If CBFornecedor.Checked Or CBCliente.Checked Then
            If Condicao = "" Then
                Condicao = "WHERE ("
            Else
                Condicao &= "AND ("
            End If
        End If

        If CBFornecedor.Checked Then
            Condicao &= "GuiasTransporte.CodTipEnt = 'F' "

            ' Same promote-or-clear step as for the loading place, applied to the supplier box.
            If String.IsNullOrEmpty(CodFornecedor.Tag) Then
                If Not String.IsNullOrEmpty(CodFornecedor.Text) Then
                    CodFornecedor.Tag = CodFornecedor.Text
                    CarregarFornecedor()
                End If
            ElseIf String.IsNullOrEmpty(CodFornecedor.Text) Then
                CodFornecedor.Tag = ""
            End If

            If Not String.IsNullOrEmpty(CodFornecedor.Tag) Then
                Condicao &= "AND GuiasTransporte.CodForNcd = '" & Funcoes.FixString(CodFornecedor.Tag) & "' "
            End If
        End If

        If CBCliente.Checked Then
            ' "OR" is written only when the supplier condition already opened the group. Otherwise
            ' the client type test comes first, straight after "(".
            If Not CBFornecedor.Checked Then
                Condicao &= "GuiasTransporte.CodTipEnt = 'C' "
            Else
                Condicao &= "OR GuiasTransporte.CodTipEnt = 'C' "
            End If

            ' After loading typed text, an empty Tag falls back to the login client's code and
            ' name. An empty box with no Tag uses the same fallback.
            If String.IsNullOrEmpty(CodCliente.Tag) Then
                If Not String.IsNullOrEmpty(CodCliente.Text) Then
                    CodCliente.Tag = CodCliente.Text
                    CarregarCliente()
                    If CodCliente.Tag = "" AndAlso (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "") Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    End If
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    CodCliente.Tag = Principal.LoginEntidade.CodeText
                    CodCliente.Text = Principal.LoginEntidade.ValueText
                End If
            ElseIf String.IsNullOrEmpty(CodCliente.Text) Then
                If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    CodCliente.Tag = Principal.LoginEntidade.CodeText
                    CodCliente.Text = Principal.LoginEntidade.ValueText
                Else
                    ' Text is empty on this branch, so this clears Tag, and no client code
                    ' condition is added.
                    CodCliente.Tag = CodCliente.Text
                End If
            End If

            If Not String.IsNullOrEmpty(CodCliente.Tag) Then
                ' The client code is compared against the same CodForNcd column as the supplier
                ' code. Only CodTipEnt tells the two apart.
                Condicao &= "AND GuiasTransporte.CodForNcd = '" & Funcoes.FixString(CodCliente.Tag) & "' "
            End If
        End If

        If CBFornecedor.Checked Or CBCliente.Checked Then
            Condicao &= ") "
        End If
        ' OK is reached only after every check has passed and Condicao has been fully built.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Preselects the current code when there is one, then shows the selector modally. DoEvents
    ''' processes pending window messages after it closes. On OK, the text of the first selected
    ''' item in LVParam becomes the new Tag, and CarregarCliente loads it.
    ''' </summary>
    Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCliente.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as SeleccionarCliente for suppliers, without the Filtro setting.
    ''' </summary>
    Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False

            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same selection flow for loading places. It ends in CarregarLocalCarga, which sets Tag and
    ''' Text from the loaded record.
    ''' </summary>
    Sub SeleccionarLocalCarga()
        With Principal.SelLocaisEntrega
            .Parametrização = False
            If CodLocalCarga.Tag <> "" Then .Item = CodLocalCarga.Tag
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodLocalCarga.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarLocalCarga()
            End If
        End With
    End Sub
End Class
