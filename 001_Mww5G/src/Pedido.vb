' Shows and edits one existing work request, identified by the number already in NroPedido, and
' writes it back to the PTs table. On load the form sets the product on its helper objects, fills
' its captions and the two fixed lists, and then LerPedido copies the stored row into the
' controls. The requester is either an employee or a client, and Solicitante.Tag holds which one;
' VerificarSolicitante switches the controls between the two kinds. Each code text box keeps the
' resolved code in its Tag, apart from the text it shows. OK runs ValidarDados, then GravarPedido,
' and closes the form only if the update succeeds.
Imports ObsaRen

Public Class Pedido
    'Dados Locais

    Private DS As New DataSet
    Private Funções As New Functions
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    ''' <summary>
    ''' Client being handled, loaded by CarregarCliente from the code in CodCliente.Tag.
    ''' </summary>
    Private RegCliente As Functions.Cliente
    ''' <summary>
    ''' Requester client, kept apart from RegSolFuncionario so that switching the requester kind
    ''' brings back what was chosen before for each kind.
    ''' </summary>
    Private RegSolCliente As Functions.Cliente
    Private RegSolFuncionario As New Parametros.Funcionario
    Private CliContacto() As Functions.Contacto
    ''' <summary>
    ''' Parallel to the ContactoSolicitante items, in the same way as CliContacto.
    ''' </summary>
    Private SolContacto() As Functions.Contacto

    ''' <summary>
    ''' When set before the form loads, OK is disabled and the request can only be viewed.
    ''' </summary>
    Public Read As Boolean

    'Dados Form

    Private Sub Pedido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.AcceptButton = OK
        Me.CancelButton = Cancelar

        ' The product has to be set on all three helpers before any LoadString call below.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Me.Text = .LoadString("F0925")
            LBNroPedido.Text = .LoadString("F0966")
            LBData.Text = .LoadString("F0984") & ":"
            LBVia.Text = .LoadString("F0927") & ":"
            LBUrgência.Text = .LoadString("F0928") & ":"
            LBDscPedido.Text = .LoadString("F0967") & ":"
            Solicitante.Text = .LoadString("F0122")
            LBSolicitante.Text = .LoadString("F0929") & ":"
            LBContactoSolicitante.Text = .LoadString("F0272") & ":"
            Cliente.Text = .LoadString("F0053")
            LBCliente.Text = .LoadString("F0053") & ":"
            LBContactoCliente.Text = .LoadString("F0272") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            FuncionarioMenuItem.Text = .LoadString("F0122")
            ClienteMenuItem.Text = .LoadString("F0053")
        End With

        If Read Then OK.Enabled = False

        Solicitante.Tag = "Funcionario"

        ' Sets the default employee mode on the requester controls; LerPedido may switch it later.
        VerificarSolicitante()

        ' The stored ViaPedTrb value is the index chosen here, so the order of these items is the
        ' meaning of the saved data.
        With Via
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0272"))
            .Items.Add(Funções.LoadString("F0261"))
            .Items.Add(Funções.LoadString("F0262"))
            .Items.Add(Funções.LoadString("F0263"))
            .SelectedIndex = 0
        End With

        ' PriPedTrb is stored as this index too, and index 2 is the default for a request with no
        ' stored urgency.
        With Urgência
            .Items.Clear()
            .Items.Add(Funções.LoadString("F1651"))
            .Items.Add(Funções.LoadString("F1652"))
            .Items.Add(Funções.LoadString("F1653"))
            .Items.Add(Funções.LoadString("F1667"))
            .SelectedIndex = 2
        End With

        ' Needs NroPedido.Text set by the caller before the form is shown, since the SELECT
        ' filters on it.
        LerPedido()

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        DS.Clear()
        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub Cliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cliente.Click

        SeleccionarCliente()
        CodCliente.Focus()

    End Sub

    ''' <summary>
    ''' Puts the requester in client mode and shows the client last chosen, if any.
    ''' </summary>
    Private Sub ClienteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click

        Application.DoEvents()
        Solicitante.Tag = "Cliente"

        VerificarSolicitante()

    End Sub

    ''' <summary>
    ''' Shared by four boxes, and the cast requires each of them to be a TextBox.
    ''' </summary>
    Private Sub CodCliente_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCliente.GotFocus, Hora.GotFocus, CodSolicitante.GotFocus, DscPedido.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarCliente()

    End Sub

    ''' <summary>
    ''' Resolves the typed text into a code. Empty text clears the client. If the text still starts
    ''' with the stored code, the code is kept; otherwise the whole text becomes the new code.
    ''' Example: Tag "12" and text "12 ACME" keeps "12", while typing "15" sets Tag to "15".
    ''' CarregarCliente then replaces the text with the loaded record's text.
    ''' </summary>
    Private Sub CodCliente_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus

        If CodCliente.Text = "" Then

            CodCliente.Tag = ""
            CarregarCliente()

        Else

            If CodCliente.Tag <> "" Then
                If Not CodCliente.Text.StartsWith(CStr(CodCliente.Tag)) Then CodCliente.Tag = CodCliente.Text
            Else
                CodCliente.Tag = CodCliente.Text
            End If

            CarregarCliente()

        End If

    End Sub

    ''' <summary>
    ''' Once the text no longer starts with the stored code, the code is dropped. Only when the user
    ''' is typing in the box (it has focus) is the matching contact Tag reset to -1, so the next
    ''' contact load selects the default contact rather than the old one. Text set from code while
    ''' the box has no focus leaves the contact untouched.
    ''' </summary>
    Private Sub CodCliente_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCliente.TextChanged, CodSolicitante.TextChanged

        Dim SC As TextBox = CType(sender, TextBox)

        If Not IsNothing(SC.Tag) Then
            If Not SC.Text.StartsWith(CStr(SC.Tag)) Then
                SC.Tag = ""
                ' This resets the contact only when the typing happens in CodSolicitante.
                If CodSolicitante.Focused Then ContactoSolicitante.Tag = -1
                If CodCliente.Focused Then ContactoCliente.Tag = -1
            End If
        End If

    End Sub

    Private Sub CodSolicitante_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSolicitante.KeyDown

        If e.KeyCode = Keys.F4 Then
            If Solicitante.Tag = "Cliente" Then SeleccionarSolCliente()
            If Solicitante.Tag = "Funcionario" Then SeleccionarSolFuncionario()
        End If

    End Sub

    Private Sub CodSolicitante_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodSolicitante.LostFocus

        ' Works the same way as CodCliente_LostFocus, but the resolved code goes to the record of
        ' the current requester kind before it is reloaded.
        If CodSolicitante.Text = "" Then

            CodSolicitante.Tag = ""

            If Solicitante.Tag = "Cliente" Then
                RegSolCliente.CodCliente = CodSolicitante.Tag
                CarregarSolCliente()
            End If

            If Solicitante.Tag = "Funcionario" Then
                RegSolFuncionario.CodFuncionario = CodSolicitante.Tag
                CarregarSolFuncionario()
            End If

        Else

            If CodSolicitante.Tag <> "" Then
                If Not CodSolicitante.Text.StartsWith(CStr(CodSolicitante.Tag)) Then CodSolicitante.Tag = CodSolicitante.Text
            Else
                CodSolicitante.Tag = CodSolicitante.Text
            End If

            If Solicitante.Tag = "Cliente" Then
                RegSolCliente.CodCliente = CodSolicitante.Tag
                CarregarSolCliente()
            End If

            If Solicitante.Tag = "Funcionario" Then
                RegSolFuncionario.CodFuncionario = CodSolicitante.Tag
                CarregarSolFuncionario()
            End If

        End If

    End Sub

    Private Sub Data_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Data.LostFocus

        ' Se a Hora estiver vazia, coloca a hora de início de trabalho

        If IsDate(Data.DateValue) Then
            ' The start time is written in 24-hour HH:mm form, matching how LerPedido shows times.
            If Hora.Text = "" Then Hora.Text = Format(Propriedades.HorárioTrabalho.InicioTrabalho, "HH:mm")
        End If

    End Sub

    Private Sub FuncionarioMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncionarioMenuItem.Click

        Application.DoEvents()
        Solicitante.Tag = "Funcionario"

        VerificarSolicitante()

    End Sub

    Private Sub NroPedido_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles NroPedido.Paint

        ' The size is reduced by one because DrawRectangle paints one pixel beyond width and
        ' height; without this, the right and bottom edges would fall outside the control.
        Dim rect As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' The form stays open when validation or the update fails, so the user can correct the
        ' data.
        If GravarPedido() Then
            DS.Clear()
            DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub Solicitante_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Solicitante.Click

        If Solicitante.Tag = "Cliente" Then SeleccionarSolCliente()
        If Solicitante.Tag = "Funcionario" Then SeleccionarSolFuncionario()

        CodSolicitante.Focus()

    End Sub

    'Rotinas

    Public Sub CarregarCliente()

        ' Either the login entity's code or the current user is passed along with the record. The
        ' loaded code and text are then written back to the box, so Tag and Text agree again.
        With RegCliente

            .CodCliente = CodCliente.Tag

            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper

        End With

        CarregarContactoCliente()

    End Sub

    ''' <summary>
    ''' Refills the contact list for the current client. If ContactoCliente.Tag holds a contact
    ''' code, the item with that code is selected; for example, codes 5, 8, 9 with Tag 8 select
    ''' index 1. A Tag of -1 selects the contact marked as default, and if several are marked, the
    ''' last one wins. When nothing matches, no item is selected.
    ''' </summary>
    Public Sub CarregarContactoCliente()

        Dim I, IPredefinido As Integer

        IPredefinido = -1
        CliContacto = Funções.CarregarContactos(RegCliente.CodRegisto)
        ContactoCliente.Items.Clear()

        If Not IsNothing(CliContacto) Then

            Dim Contacto(CliContacto.Length - 1) As String

            For I = 0 To CliContacto.Length - 1
                Contacto(I) = CliContacto(I).NomeContacto
                If CliContacto(I).PreDefinido Then IPredefinido = I
            Next I

            With ContactoCliente
                .Items.AddRange(Contacto)
                If .Tag <> -1 Then
                    If Not IsNothing(CliContacto) Then
                        For I = 0 To CliContacto.Length - 1
                            If CliContacto(I).CodContacto = .Tag Then
                                .SelectedIndex = I
                                Exit For
                            End If
                        Next I
                    End If
                Else
                    If IPredefinido <> -1 Then .SelectedIndex = IPredefinido
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Same as CarregarContactoCliente, but for the requester client, using ContactoSolicitante.Tag
    ''' and SolContacto.
    ''' </summary>
    Public Sub CarregarContactoSolicitante()

        Dim I, IPredefinido As Integer

        IPredefinido = -1
        SolContacto = Funções.CarregarContactos(RegSolCliente.CodRegisto)
        ContactoSolicitante.Items.Clear()

        If Not IsNothing(SolContacto) Then

            Dim Contacto(SolContacto.Length - 1) As String

            For I = 0 To SolContacto.Length - 1
                Contacto(I) = SolContacto(I).NomeContacto
                If SolContacto(I).PreDefinido Then IPredefinido = I
            Next I

            With ContactoSolicitante
                .Items.AddRange(Contacto)
                If .Tag <> -1 Then
                    If Not IsNothing(SolContacto) Then
                        For I = 0 To SolContacto.Length - 1
                            If SolContacto(I).CodContacto = .Tag Then
                                .SelectedIndex = I
                                Exit For
                            End If
                        Next I
                    End If
                Else
                    If IPredefinido <> -1 Then .SelectedIndex = IPredefinido
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Callers must set RegSolCliente.CodCliente first. The box and contacts are updated only in
    ''' client mode, so LerPedido can load this record while in employee mode without overwriting
    ''' the employee shown.
    ''' </summary>
    Public Sub CarregarSolCliente()

        With RegSolCliente

            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegSolCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegSolCliente, Principal.Utilizador)
            End If

            If Solicitante.Tag = "Cliente" Then
                CodSolicitante.ForeColor = SystemColors.ControlText
                CodSolicitante.Tag = .CodCliente
                CodSolicitante.Text = .Texto.ToUpper
                CarregarContactoSolicitante()
            End If

        End With

    End Sub

    ''' <summary>
    ''' The loading mode follows the login entity. A cost-centre login passes "I" with its code, a
    ''' client login passes "E" with its code, and otherwise the current user is passed. As with
    ''' CarregarSolCliente, the box is touched only in employee mode.
    ''' </summary>
    Public Sub CarregarSolFuncionario()

        With RegSolFuncionario

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegSolFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegSolFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegSolFuncionario, Principal.Utilizador)
            End If

            If Solicitante.Tag = "Funcionario" Then
                CodSolicitante.Tag = .CodFuncionario
                CodSolicitante.Text = .Texto.ToUpper
                ' Inactive employees are shown in gray only under the three listed product codes;
                ' otherwise the normal text colour is used.
                If .Inactivo = True Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                        CodSolicitante.ForeColor = Color.Gray
                    Else
                        CodSolicitante.ForeColor = SystemColors.ControlText
                    End If
                Else
                    CodSolicitante.ForeColor = SystemColors.ControlText
                End If
            End If

        End With

    End Sub

    Public Function GravarPedido() As Boolean

        Dim SQL As String = String.Empty
        ' Ten fields, indexes 0 to 9, in the same order as the columns that LerPedido reads back.
        Dim CmpEntrada(9) As Functions.Param

        If ValidarDados() Then

            CmpEntrada(0).Campo = "DatPedTrb"
            CmpEntrada(0).Tipo = DbType.DateTime
            ' Date and time are joined as text; ValidarDados has already checked that this joined
            ' string is a valid date.
            CmpEntrada(0).Valor = Data.DateValue & " " & Hora.Text

            CmpEntrada(1).Campo = "ViaPedTrb"
            CmpEntrada(1).Tipo = DbType.Double
            CmpEntrada(1).Valor = Via.SelectedIndex

            CmpEntrada(2).Campo = "PriPedTrb"
            CmpEntrada(2).Tipo = DbType.Double
            CmpEntrada(2).Valor = Urgência.SelectedIndex

            CmpEntrada(3).Campo = "DscPedTrb"
            CmpEntrada(3).Tipo = DbType.String
            CmpEntrada(3).Valor = DscPedido.Text

            CmpEntrada(4).Campo = "FlgTipSol"
            CmpEntrada(4).Tipo = DbType.String
            ' The kind flag is written as "I" for an employee and "E" for a client, the same
            ' letters LerPedido reads back.
            If Solicitante.Tag = "Funcionario" Then
                CmpEntrada(4).Valor = "I"
            ElseIf Solicitante.Tag = "Cliente" Then
                CmpEntrada(4).Valor = "E"
            End If

            CmpEntrada(5).Campo = "CodFunCnr"
            CmpEntrada(5).Tipo = DbType.String
            ' Only the code of the current requester kind is stored, and the other code is written
            ' as empty text.
            If Solicitante.Tag = "Funcionario" Then
                CmpEntrada(5).Valor = RegSolFuncionario.CodFuncionario
            Else
                CmpEntrada(5).Valor = ""
            End If

            CmpEntrada(6).Campo = "CodCliNte"
            CmpEntrada(6).Tipo = DbType.String
            If Solicitante.Tag = "Cliente" Then
                CmpEntrada(6).Valor = RegSolCliente.CodCliente
            Else
                CmpEntrada(6).Valor = ""
            End If

            CmpEntrada(7).Campo = "UltCliSol"
            CmpEntrada(7).Tipo = DbType.Double
            ' -1 marks that no contact is selected; LerPedido turns it back into "select the
            ' default contact".
            If Solicitante.Tag = "Cliente" And ContactoSolicitante.SelectedIndex <> -1 Then
                CmpEntrada(7).Valor = SolContacto(ContactoSolicitante.SelectedIndex).CodContacto
            Else
                CmpEntrada(7).Valor = -1
            End If

            CmpEntrada(8).Campo = "CodForNcd"
            CmpEntrada(8).Tipo = DbType.String
            CmpEntrada(8).Valor = CodCliente.Tag

            CmpEntrada(9).Campo = "UltCliNte"
            CmpEntrada(9).Tipo = DbType.Double
            If ContactoCliente.SelectedIndex <> -1 Then
                CmpEntrada(9).Valor = CliContacto(ContactoCliente.SelectedIndex).CodContacto
            Else
                CmpEntrada(9).Valor = -1
            End If

            ' Updates only the row of this request number; the result of the update is returned as
            ' is.
            SQL = "NroPedTrb = '" & Funções.FixString(NroPedido.Text) & "'"

            If Funções.BDActualizar("PTs", CmpEntrada, SQL) Then
                Return True
            End If

        End If

        Return False

    End Function

    Public Sub LerPedido()

        Dim SQL As String = String.Empty
        Dim TipSolic As String = String.Empty

        ' Only an existing row is read. If there is none, the controls keep their defaults.
        SQL = "SELECT DatPedTrb, ViaPedTrb, PriPedTrb, DscPedTrb, FlgTipSol, CodFunCnr, CodCliNte, UltCliSol, CodForNcd, UltCliNte " & _
                "FROM PTs WHERE NroPedTrb = '" & Funções.FixString(NroPedido.Text) & "'"

        DS = Funções.BDSelect(SQL)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then

                With DS.Tables(0).Rows(0)
                    Try
                        If Not .IsNull("DatPedTrb") Then
                            Data.DateValue = Format(CDate(.Item("DatPedTrb")), Propriedades.DateFormat)
                            Hora.Text = Format(CDate(.Item("DatPedTrb")), "HH:mm")
                        End If

                        If Not .IsNull("ViaPedTrb") Then VerificarViaPedido(.Item("ViaPedTrb"))
                        If Not .IsNull("PriPedTrb") Then VerificarGrauUrgênciaPedido(.Item("PriPedTrb"))

                        DscPedido.Text = IIf(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), "")

                        ' Any flag other than "I" or "E", or a null flag, is treated as employee
                        ' mode.
                        TipSolic = "" : TipSolic = IIf(Not .IsNull("FlgTipSol"), .Item("FlgTipSol"), "")

                        If TipSolic.ToUpper = "I" Then
                            Solicitante.Tag = "Funcionario"
                        ElseIf TipSolic.ToUpper = "E" Then
                            Solicitante.Tag = "Cliente"
                        Else
                            Solicitante.Tag = "Funcionario"
                        End If

                        ' The mode is applied before both requester records are loaded, so that
                        ' each Carregar call knows whether it may fill the requester box.
                        VerificarSolicitante()

                        RegSolFuncionario.CodFuncionario = IIf(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                        CarregarSolFuncionario()

                        RegSolCliente.CodCliente = IIf(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                        ' The saved contact codes are placed in the Tags before loading, so the
                        ' contact loaders reselect them instead of the default.
                        ContactoSolicitante.Tag = IIf(Not .IsNull("UltCliSol"), .Item("UltCliSol"), -1)
                        CarregarSolCliente()

                        CodCliente.Tag = IIf(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                        ContactoCliente.Tag = IIf(Not .IsNull("UltCliNte"), .Item("UltCliNte"), -1)
                        CarregarCliente()

                    Catch ex As Exception

                        ' Any failure while filling the controls is shown in the error dialog and
                        ' stops the rest of the loading; the form stays open with whatever was
                        ' already filled.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With

                    End Try

                End With

            End If
        End If

        DS.Clear()

    End Sub

    ''' <summary>
    ''' Uses the shared client picker from Principal, opened on the current code. On OK it takes the
    ''' text of the first selected list item as the new code and reloads the client.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCliente.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same picker as SeleccionarCliente, but the chosen code goes to the requester client record.
    ''' </summary>
    Public Sub SeleccionarSolCliente()

        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodSolicitante.Tag <> "" Then .Item = CodSolicitante.Tag
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                RegSolCliente.CodCliente = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarSolCliente()
            End If
        End With

    End Sub

    ''' <summary>
    ''' On OK, the first selected employee becomes the requester and is reloaded.
    ''' </summary>
    Public Sub SeleccionarSolFuncionario()

        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                RegSolFuncionario.CodFuncionario = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarSolFuncionario()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows its message and focuses the
    ''' control involved. The date must be filled in, date plus time must form a valid date, both
    ''' lists need a selection, and the description cannot be blank.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F0968"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F0969"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Via.SelectedIndex = -1 Then
            MsgBox(Funções.LoadString("F0970"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Via.Focus()
            Return False
        ElseIf Urgência.SelectedIndex = -1 Then
            MsgBox(Funções.LoadString("F0971"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Urgência.Focus()
            Return False
        ElseIf DscPedido.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F0972"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscPedido.Focus()
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' An out-of-range stored index raises an exception on the ComboBox, which is caught here so
    ''' that the urgency is left unselected instead; ValidarDados will then stop saving until one is
    ''' chosen.
    ''' </summary>
    Public Sub VerificarGrauUrgênciaPedido(ByVal Código As Integer)

        With Urgência
            Try
                .SelectedIndex = Código
            Catch ex As Exception
                .SelectedIndex = -1
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Switches the label, contact visibility and the code box to the current kind. Clients allow
    ''' 10 characters and employees 15. The box is refilled from that kind's record, and a missing
    ''' code or text is shown as empty.
    ''' </summary>
    Public Sub VerificarSolicitante()

        If Solicitante.Tag = "Cliente" Then

            Solicitante.Text = Funções.LoadString("F0053")

            LBContactoSolicitante.Visible = True
            ContactoSolicitante.Visible = True

            With RegSolCliente
                If Not IsNothing(.CodCliente) Then
                    CodSolicitante.Tag = .CodCliente
                Else
                    CodSolicitante.Tag = ""
                End If
                If Not IsNothing(.Texto) Then
                    CodSolicitante.Text = .Texto.ToUpper
                Else
                    CodSolicitante.Text = ""
                End If
                CodSolicitante.MaxLength = 10
            End With

        End If

        If Solicitante.Tag = "Funcionario" Then

            Solicitante.Text = Funções.LoadString("F0122")

            LBContactoSolicitante.Visible = False
            ContactoSolicitante.Visible = False

            With RegSolFuncionario
                If Not IsNothing(.CodFuncionario) Then
                    CodSolicitante.Tag = .CodFuncionario
                Else
                    CodSolicitante.Tag = ""
                End If
                If Not IsNothing(.Texto) Then
                    CodSolicitante.Text = .Texto.ToUpper
                Else
                    CodSolicitante.Text = ""
                End If
                CodSolicitante.MaxLength = 15
            End With

        End If

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Same guard as VerificarGrauUrgênciaPedido, applied to the Via list.
    ''' </summary>
    Public Sub VerificarViaPedido(ByVal Código As Integer)

        With Via
            Try
                .SelectedIndex = Código
            Catch ex As Exception
                .SelectedIndex = -1
            End Try
        End With

    End Sub

End Class
