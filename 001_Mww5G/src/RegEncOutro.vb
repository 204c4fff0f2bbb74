' Edits one "O" line of an order in one of two modes, set by the form's Tag. "AbrirEncOutro" opens
' an existing line and can step through the rows of RegEncomenda.LV3. "IncluirEncOutro" adds a new
' line. Each imputation textbox keeps the resolved code in its Tag and "CODE - DESCRIPTION" in its
' Text; LostFocus turns typed text into a code, and a Carregar method resolves it, passing from OT
' to object to cost centre or client. When Fornecedor.Tag is set, the cost fields are live and
' saves also write ReqEncItemConsul. Alterar mutes the change handlers while code fills controls,
' so Aplicar only lights up on user edits.
Imports ObsaRen
Imports MyExtensions
Public Class RegEncOutro

    'Objecto ObsaRen
    Private ReadOnly Encomendas As New Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    'Varíavel de Trabalho
    Private Alterar As Boolean = True
    ''' <summary>
    ''' The default 2 is replaced in Load by Propriedades.Idioma. LerEncOutro passes it to
    ''' DscCentroCusto to choose which cost centre description to show.
    ''' </summary>
    Private Idioma As Int32 = 2
    ''' <summary>
    ''' Reg is the zero-based index of the LV3 row on screen, and TotalReg is the row count taken
    ''' when the record was opened. The counter shows Reg + 1 over TotalReg, so index 2 of 5 rows
    ''' reads "3 / 5".
    ''' </summary>
    Private Reg, TotalReg As Int32

    'Detecção da tecla premida
    Private Key As Keys = Keys.None     'Indicação da Tecla premida
    ''' <summary>
    ''' Holds the name of CodOT or CodObjecto when either had focus at the last key press. It is not
    ''' cleared when focus goes to other controls, so it keeps whichever of the two was last.
    ''' </summary>
    Private ControlFocus As String = String.Empty   'Indicação do controlo em foco

    'Variáveis do Documento
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As New Functions.Cliente
    Private RegObjecto As New Functions.Objecto
    Private RegOT As New Functions.OT1
    Private RegRubrica As New Parametros.Rubrica
    ''' <summary>
    ''' LerEncOutro sets these from the linked purchase request when FlgReqCmp is true, and to 0
    ''' otherwise. ActualizarImputacao touches ItReqCompra only when both are nonzero, and
    ''' ActualizarFornecedor stores CBool(CodIntPedido).
    ''' </summary>
    Private CodIntPedido, CodIntServico As Int32
    ''' <summary>
    ''' Taken from the object or OT that was loaded, or from the stored row, and written to
    ''' CodSistem on every save.
    ''' </summary>
    Private CodSistema As String = String.Empty
    ''' <summary>
    ''' CodIntEncomenda, DscEncomenda and RegBloqueado are public and never assigned in this class,
    ''' so whoever opens the form must set them before Load. Every query and update filters on
    ''' CodIntEncomenda.
    ''' </summary>
    Public CodIntEncomenda As Int32
    Public DscEncomenda As String
    Public RegBloqueado As Boolean
    ''' <summary>
    ''' Recomputed by each LerEncOutro from the user's systems, cost centres or clients. While it or
    ''' RegBloqueado is True, no handler enables Aplicar, and LerEncOutro leaves OK disabled.
    ''' </summary>
    Private RegBloqueadoLogin As Boolean = False

    ''' <summary>
    ''' Runs before the focused control handles the key. It records the key and whichever of CodOT
    ''' or CodObjecto has focus before their LostFocus handlers reach VerificarBotoes, then passes
    ''' the key on to the base class unchanged.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean

        'Detecção da tecla premida
        Key = keyData   'Detecção da Tecla premida
        If CodOT.Focused Then  'Detecção do Controlo que tem o Focus
            ControlFocus = CodOT.Name  'Actualização do Controlo que tem o Focus
        ElseIf CodObjecto.Focused Then 'Detecção do Controlo que tem o Focus
            ControlFocus = CodObjecto.Name 'Actualização do Controlo que tem o Focus
        End If

        'Detecção da tecla premida
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' The order of steps matters. Captions are set first. VerificarFornecedor then zeroes the cost
    ''' fields and loads the VAT list. Only after that does the mode branch fill the record, so the
    ''' values LerEncOutro loads are not wiped by that reset.
    ''' </summary>
    Private Sub RegEncOutro_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Variáveis
        Idioma = Propriedades.Idioma

        'Inicializar Textos Janela
        With Funcoes
            Text = .LoadString("F2688")
            LBFornecedor.Text = .LoadString("F0013")
            LBItem.Text = String.Concat(.LoadString("F0102"), ":")
            LBDscRegisto.Text = String.Concat(.LoadString("F0137"), ":")
            LBCustoSubTotal.Text = String.Concat(.LoadString("F2732"), ":")
            LBDesconto.Text = String.Concat(.LoadString("F2733"), " %:")
            LBTXIVA.Text = String.Concat(.LoadString("F0138"), " %:")
            LBCustoTotal.Text = String.Concat(.LoadString("F0672"), ":")
            GBOrigem.Text = .LoadString("F0978")
            TBImputacao.Text = .LoadString("F0049")
            OT.Text = .LoadString("F0050")
            ' The object button caption uses a different resource key when Principal.Produto is
            ' "AWW" or "AWWE".
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            ' The login entity decides the starting kind, and a Nothing tag counts as "CenCusto".
            ' When the login carries a code, ShowSplit is turned off and that code is preset in
            ' the record, for CarregarCentroCusto or CarregarCliente to resolve later.
            If Principal.LoginEntidade.Tag Is Nothing Or Principal.LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = Principal.LoginEntidade.CodeText
                End If
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = Principal.LoginEntidade.CodeText
                End If
            End If
            Rubrica.Text = .LoadString("F0054")
            TBObservacoes.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
        End With
        ' With the "SQL" database engine the description accepts up to 2500 characters; otherwise
        ' the designer's limit stays.
        If Propriedades.MotorBD = "SQL" Then DscRegisto.MaxLength = 2500

        'Verificar fornecedor
        VerificarFornecedor()

        'Opção de inserção ou alteração
        If Tag = "AbrirEncOutro" Then

            'Variáveis
            AbrirEncOutro()
            ' LerEncOutro ran with Alterar False, so Aplicar starts disabled and the user sees no
            ' pending change after opening.
            Aplicar.Enabled = False

        End If
        ' In insert mode the navigation buttons and the counter are hidden, because there are no
        ' stored rows to move between.
        If Tag = "IncluirEncOutro" Then

            'Variáveis
            Text = Funcoes.LoadString("F2718")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' The new item number is the LV3 row count plus one, in two digits: 4 rows give "05".
            ' IncluirEncOutro writes it as ItmEncSrv.
            Item.Text = (RegEncomenda.LV3.Items.Count + 1).ToString("00")
            Origem.Text = Funcoes.LoadString("F2688")
            CodOrigem.Text = DscEncomenda

            'Centro de Custos
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If

            'Carregar Rubrica para Outros
            CodRubrica.Tag = Propriedades.RubOutros
            CarregarRubrica()
            Aplicar.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Saves without closing the form. In both modes the license check and access to "ENC001" come
    ''' first; if either fails, nothing is saved and Aplicar stays enabled.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        'Gravar Encomenda Outro
        If Tag = "AbrirEncOutro" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                If GravarEncOutro() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If
        If Tag = "IncluirEncOutro" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                ' After a successful insert the form is reset for the next line. Alterar is
                ' lowered so the changes below don't re-enable Aplicar. The item number moves to
                ' the new count plus one, the description is cleared and VerificarFornecedor
                ' zeroes the costs. OT, object, entity, rubric and notes keep their values.
                If IncluirEncOutro() Then
                    Alterar = False
                    Item.Text = (RegEncomenda.LV3.Items.Count + 1).ToString("00")
                    DscRegisto.Text = ""
                    VerificarFornecedor()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        ' Setting DialogResult closes the modal form without saving; anything already saved with
        ' Aplicar stays saved.
        DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' The same button picks a cost centre or a client, depending on CenCusto.Tag. Focus then
    ''' returns to the shared code box.
    ''' </summary>
    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click

        'Verificar CenCusto/Cliente
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()

    End Sub

    ''' <summary>
    ''' Switches to cost-centre mode. VerificarEntidade rewrites CodCenCusto.Text, which fires
    ''' CodCenCusto_TextChanged and enables Aplicar while Alterar is True and nothing is blocked.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CenCustoMenuItem.Click

        'CenCusto
        CenCusto.Tag = "CenCusto"
        VerificarEntidade()

    End Sub

    ''' <summary>
    ''' Switches to client mode, the mirror of the cost-centre menu item, with the same effect on
    ''' Aplicar.
    ''' </summary>
    Private Sub ClienteMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteMenuItem.Click

        'Cliente
        CenCusto.Tag = "Cliente"
        VerificarEntidade()

    End Sub

    ''' <summary>
    ''' Selects all text on focus, so typing replaces the whole "CODE - DESCRIPTION" text instead of
    ''' editing it.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(sender As Object, e As EventArgs) Handles CodCenCusto.GotFocus, CodObjecto.GotFocus, CodOT.GotFocus, CodRubrica.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the current entity kind, as the button does.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown

        'Selecção do Centro Custo
        If e.KeyCode = Keys.F4 Then

            'Verificar CenCusto/Cliente
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If

        End If

    End Sub

    ''' <summary>
    ''' In cost-centre mode, typing a dot clears the Tag so that LostFocus takes the full typed text
    ''' as the new code. For example, with Tag "01" and typed text "01.02", the text still starts
    ''' with "01", so without this the old code "01" would be kept.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress

        'CenCusto
        If CenCusto.Tag = "CenCusto" Then

            'Verificar Centro de Custo
            If e.KeyChar = "." Then CodCenCusto.Tag = "" 'Limpar variável de trabalho TAG do TextBox

        End If

    End Sub

    ''' <summary>
    ''' Turns the box contents into a code in the Tag. Empty text clears it. Text that still begins
    ''' with the current code keeps that code, so "A1 - PUMP" with Tag "A1" stays "A1". Any other
    ''' text, or an empty Tag, makes the whole text the code, so "B2" gives "B2". The record of the
    ''' current kind then receives the code, and its loader resolves and redisplays it.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus

        'Verificar Centro de Custo/Cliente
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then CodCenCusto.Tag = CodCenCusto.Text
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CType(CodCenCusto.Tag, String)
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CType(CodCenCusto.Tag, String)
            CarregarCliente()
        End If

    End Sub

    ''' <summary>
    ''' Shared by the four code boxes. It enables Aplicar when editing is allowed and nothing is
    ''' blocked. Once the text no longer begins with the Tag, it clears the Tag so LostFocus knows
    ''' the code was replaced. A box whose Tag is still Nothing is left alone.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(sender As Object, e As EventArgs) Handles CodCenCusto.TextChanged,
        CodObjecto.TextChanged, CodOT.TextChanged, CodRubrica.TextChanged

        'Activar Botão Aplicar
        If Alterar Then 'Se não estiver em alteração de campos a Aplicar está desactivado
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
            With CType(sender, TextBox) 'Variável de trabalho para verificação do Enabled
                If .Tag Is Nothing Then Exit Sub
                If Not .Text.StartsWith(.Tag) Then .Tag = ""
            End With
        End If

    End Sub

    ''' <summary>
    ''' F4 opens the object picker.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

        'Selecção do Objecto
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()

    End Sub

    ''' <summary>
    ''' Applies the same Tag rule as the cost-centre box, then CarregarObjecto. That call may also
    ''' switch and load the object's cost centre or client.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

        'Verificar Objecto
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
        CarregarObjecto()

    End Sub

    ''' <summary>
    ''' F4 opens the OT picker.
    ''' </summary>
    Private Sub CodOT_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOT.KeyDown

        'Selecção da OT
        If e.KeyCode = Keys.F4 Then SeleccionarOT()

    End Sub

    ''' <summary>
    ''' Applies the same Tag rule, then CarregarOT, which also brings in the OT's object and entity.
    ''' </summary>
    Private Sub CodOT_LostFocus(sender As Object, e As EventArgs) Handles CodOT.LostFocus

        'Verificar OT
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        ElseIf CodOT.Tag <> "" Then
            If Not CodOT.Text.StartsWith(CodOT.Tag) Then CodOT.Tag = CodOT.Text
        Else
            CodOT.Tag = CodOT.Text
        End If
        CarregarOT()

    End Sub

    ''' <summary>
    ''' F4 opens the rubric picker.
    ''' </summary>
    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown

        'Selecção da Rubrica
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()

    End Sub

    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress

        ' As in the cost-centre box, a dot clears the Tag so LostFocus takes the typed text as the
        ' code, but here in every entity mode.
        If e.KeyChar = "." Then CodRubrica.Tag = "" 'Limpar variável de trabalho TAG do TextBox

    End Sub

    ''' <summary>
    ''' Applies the same Tag rule, then CarregarRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus

        'Verificar Rubrica
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then CodRubrica.Tag = CodRubrica.Text
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()

    End Sub

    Private Sub CustoSubTotal_GotFocus(sender As Object, e As EventArgs) Handles CustoSubTotal.GotFocus, Desconto.GotFocus,
        CustoTotal.GotFocus

        ' Selects all on focus, so a new amount replaces the old one.
        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CustoSubTotal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CustoSubTotal.KeyPress, Desconto.KeyPress,
        CustoTotal.KeyPress, TXIVA.KeyPress

        ' Each keystroke in the cost fields and the VAT box is replaced by whatever
        ' Funcoes.ValidarNumero returns for it.
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)

    End Sub

    ''' <summary>
    ''' The Tag holds the numeric value. An empty box resets it to 0, and the text is then rewritten
    ''' from the Tag through ToDecimal, so what stays visible is the value TextChanged stored (0 for
    ''' non-numeric input).
    ''' </summary>
    Private Sub CustoSubTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoSubTotal.LostFocus

        'Verificar Custo
        If CustoSubTotal.Text = "" Then CustoSubTotal.Tag = 0
        CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal

    End Sub

    ''' <summary>
    ''' The forward calculation runs only while the user types in this box. The Focused check means
    ''' setting CustoTotal.Text below does not bounce back through CustoTotal_TextChanged, which
    ''' also needs focus. Total = subtotal × (1 − discount/100) × (1 + VAT/100), so 100, 10 and 23
    ''' give 100 × 0.9 × 1.23 = 110.7. A non-numeric discount or VAT just drops its factor.
    ''' </summary>
    Private Sub CustoSubTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoSubTotal.TextChanged

        'Calcular Custo Total
        If Alterar And CustoSubTotal.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
            If IsNumeric(CustoSubTotal.Text) Then
                CustoSubTotal.Tag = CustoSubTotal.Text
            Else
                CustoSubTotal.Tag = 0
            End If
            If IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) And IsNumeric(TXIVA.Text) Then
                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100) * (1 + CDbl(TXIVA.Text) / 100)
            ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) Then
                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100)
            ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(TXIVA.Text) Then
                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 + CDbl(TXIVA.Text) / 100)
            Else
                CustoTotal.Tag = 0
            End If
            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
        End If

    End Sub

    ''' <summary>
    ''' Same as the subtotal: an empty box becomes 0, and the text is rewritten from the Tag.
    ''' </summary>
    Private Sub CustoTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoTotal.LostFocus

        'Verificar Custo
        If CustoTotal.Text = "" Then CustoTotal.Tag = 0
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

    End Sub

    ''' <summary>
    ''' Reverse calculation from a typed total. With discount 10 and VAT 23, a total of 110.7 gives
    ''' 110.7 / (0.9 × 1.23) = 100. A zero or non-numeric discount skips its factor, so VAT 23 alone
    ''' turns 123 into 100. A non-numeric total sets the subtotal to 0.
    ''' </summary>
    Private Sub CustoTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoTotal.TextChanged

        'Calcular Custo SubTotal
        If Alterar And CustoTotal.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
            If IsNumeric(CustoTotal.Text) Then
                CustoTotal.Tag = CustoTotal.Text
                If (IsNumeric(Desconto.Tag) AndAlso CDbl(Desconto.Tag) <> 0) And IsNumeric(TXIVA.Text) Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / ((1 - CDbl(Desconto.Tag) / 100) * (1 + CDbl(TXIVA.Text) / 100))
                ElseIf IsNumeric(Desconto.Tag) AndAlso CDbl(Desconto.Tag) <> 0 Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / (1 - CDbl(Desconto.Tag) / 100)
                ElseIf IsNumeric(TXIVA.Text) Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / (1 + CDbl(TXIVA.Text) / 100)
                Else
                    ' Reached with no nonzero discount and no numeric VAT: the subtotal equals the
                    ' total when the discount Tag is numeric, and is 0 otherwise.
                    CustoSubTotal.Tag = If(IsNumeric(Desconto.Tag), CDbl(CustoTotal.Tag), 0)
                End If
            Else
                CustoSubTotal.Tag = 0
            End If
            CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal
        End If

    End Sub

    ''' <summary>
    ''' Desconto_TextChanged already stored 0 and recalculated while the box was emptied under
    ''' focus. Focus has gone by now, so putting a visible 0 back does not recalculate again.
    ''' </summary>
    Private Sub Desconto_LostFocus(sender As Object, e As EventArgs) Handles Desconto.LostFocus

        'Validar Desconto
        If Desconto.Text = "" Then
            Desconto.Tag = 0
            Desconto.Text = 0
        End If

    End Sub

    ''' <summary>
    ''' Stores the discount in the Tag, or 0 if the text is not numeric, and recomputes the total.
    ''' It needs focus for the same reason as the cost boxes.
    ''' </summary>
    Private Sub Desconto_TextChanged(sender As Object, e As EventArgs) Handles Desconto.TextChanged

        'Activar Botão Aplicar
        If Alterar And Desconto.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
            Desconto.Tag = If(IsNumeric(Desconto.Text), Desconto.Text, 0)
            CalcularCustoTotal()
        End If

    End Sub

    Private Sub DscRegisto_GotFocus(sender As Object, e As EventArgs) Handles DscRegisto.GotFocus, Observacoes.GotFocus
        ' Selects all text on focus in the description and notes boxes.
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' The description and notes enable Aplicar without a focus check, so changes made by code
    ''' count too unless Alterar is False.
    ''' </summary>
    Private Sub DscRegisto_TextChanged(sender As Object, e As EventArgs) Handles DscRegisto.TextChanged, Observacoes.TextChanged

        'Activar Botão Aplicar
        If Alterar And Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True

    End Sub

    Private Sub Fornecedor_Paint(sender As Object, e As PaintEventArgs) Handles LBFornecedor.Paint, Fornecedor.Paint,
        CodOrigem.Paint, Origem.Paint, Item.Paint

        ' Draws a 1-pixel CadetBlue frame inside each label. Width and height minus 1 keep the
        ' right and bottom edges inside the control. The sender is an untyped Object, so Width and
        ' Height are looked up at run time.
        Dim Rect As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)

    End Sub

    ''' <summary>
    ''' The four navigation buttons share one pattern. At the boundary they beep. Otherwise, if a
    ''' change is pending (Aplicar enabled), they ask Yes/No/Cancel. Yes saves first and moves only
    ''' if GravarEncOutro succeeds. No discards the change by disabling Aplicar, then moves. Cancel
    ''' stays on the current row.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        'Disparar o primeiro registo
        Dim Salvaguarda As Boolean = True

        'Alterar ?

        'Validar Alteração
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim StrMsg As String = Funcoes.LoadString("F0091")
                Dim StrTitulo As String = Funcoes.LoadString("F0020")
                Select Case MsgBox(StrMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, StrTitulo)
                    Case MsgBoxResult.Cancel 'Não valida alteração e sai
                        Salvaguarda = False
                    Case MsgBoxResult.Yes 'Validar alteração e salva

                        ' Saving happens only in open mode. In insert mode these buttons are
                        ' hidden, and Salvaguarda would stay True.
                        If Tag = "AbrirEncOutro" Then

                            'Aguarda gravação
                            Salvaguarda = False

                            'Validar Alteração
                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                'Validar Alteração
                                If GravarEncOutro() Then
                                    Aplicar.Enabled = False
                                    Salvaguarda = True
                                End If

                            End If

                        End If
                    Case MsgBoxResult.No 'Não valida alteração

                        'Cancelar alteração
                        Aplicar.Enabled = False
                End Select
            End If

            'Actualizar ?
            If Salvaguarda Then

                'Variáveis
                Reg = 0

                'Referência à linha na listview
                If Tag = "AbrirEncOutro" Then
                    ' The LV3 row has to be selected before LerEncOutro runs, because its query
                    ' reads the item number from LV3.SelectedItems(0), not from Reg.
                    With RegEncomenda.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    'Ler registo
                    LerEncOutro()
                End If
                ' Refreshes the counter, so index 0 of 5 shows "1 / 5".
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern, with the last index TotalReg − 1 as the boundary; with 5 rows that is index 4.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        'Disparar o último registo
        Dim Salvaguarda As Boolean = True

        'Alterar ?

        'Validar Alteração
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim StrMsg As String = Funcoes.LoadString("F0091")
                Dim StrTitulo As String = Funcoes.LoadString("F0020")
                Select Case MsgBox(StrMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, StrTitulo)
                    Case MsgBoxResult.Cancel 'Não valida alteração e sai
                        Salvaguarda = False
                    Case MsgBoxResult.Yes 'Validar alteração e salva

                        If Tag = "AbrirEncOutro" Then

                            'Aguarda gravação
                            Salvaguarda = False

                            'Validar Alteração
                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                'Validar Alteração
                                If GravarEncOutro() Then
                                    Aplicar.Enabled = False
                                    Salvaguarda = True
                                End If

                            End If

                        End If

                    Case MsgBoxResult.No 'Não valida alteração

                        'Cancelar alteração
                        Aplicar.Enabled = False
                End Select
            End If

            'Actualizar ?
            If Salvaguarda Then

                'Variáveis
                Reg = TotalReg - 1

                'Referência à linha na listview
                If Tag = "AbrirEncOutro" Then
                    ' Selects and scrolls to the last row before reading it, since LerEncOutro
                    ' works from the selection.
                    With RegEncomenda.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    'Ler registo
                    LerEncOutro()
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as MoveFirst, stepping Reg up by one. It beeps at the last index, so Reg never
    ''' passes TotalReg − 1.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        'Disparar o próximo registo
        Dim Salvaguarda As Boolean = True

        'Alterar ?

        'Validar Alteração
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim StrMsg As String = Funcoes.LoadString("F0091")
                Dim StrTitulo As String = Funcoes.LoadString("F0020")
                Select Case MsgBox(StrMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, StrTitulo)
                    Case MsgBoxResult.Cancel 'Não valida alteração e sai
                        Salvaguarda = False
                    Case MsgBoxResult.Yes 'Validar alteração e salva

                        If Tag = "AbrirEncOutro" Then

                            'Aguarda gravação
                            Salvaguarda = False

                            'Validar Alteração
                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                'Validar Alteração
                                If GravarEncOutro() Then
                                    Aplicar.Enabled = False
                                    Salvaguarda = True
                                End If

                            End If

                        End If
                    Case MsgBoxResult.No 'Não valida alteração

                        'Cancelar alteração
                        Aplicar.Enabled = False
                End Select
            End If

            'Actualizar ?
            If Salvaguarda Then

                'Próximo registo
                Reg += 1

                'Referência à linha na listview
                If Tag = "AbrirEncOutro" Then
                    ' Selects the next row so LerEncOutro reads it.
                    With RegEncomenda.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    'Ler registo
                    LerEncOutro()
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern, stepping Reg down by one, and it beeps at index 0.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        'Disparar o registo anterior
        Dim Salvaguarda As Boolean = True

        'Alterar ?

        'Validar Alteração
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim StrMsg As String = Funcoes.LoadString("F0091")
                Dim StrTitulo As String = Funcoes.LoadString("F0020")
                Select Case MsgBox(StrMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, StrTitulo)
                    Case MsgBoxResult.Cancel 'Não valida alteração e sai
                        Salvaguarda = False
                    Case MsgBoxResult.Yes 'Validar alteração e salva

                        If Tag = "AbrirEncOutro" Then

                            'Aguarda gravação
                            Salvaguarda = False

                            'Validar Alteração
                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                'Validar Alteração
                                If GravarEncOutro() Then
                                    Aplicar.Enabled = False
                                    Salvaguarda = True
                                End If

                            End If

                        End If
                    Case MsgBoxResult.No 'Não valida alteração

                        'Cancelar alteração
                        Aplicar.Enabled = False
                End Select
            End If

            'Actualizar ?
            If Salvaguarda Then

                'Registo anterior
                Reg -= 1

                'Referência à linha na listview
                If Tag = "AbrirEncOutro" Then
                    ' Selects the previous row so LerEncOutro reads it.
                    With RegEncomenda.LV3.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    'Ler registo
                    LerEncOutro()
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Opens the picker, then returns focus to the code box.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click

        'Selecção do Objecto
        SeleccionarObjecto()
        CodObjecto.Focus()

    End Sub

    ''' <summary>
    ''' OK is disabled and the wait cursor shown while saving, so the button cannot be clicked
    ''' twice. In open mode, if nothing is pending, the form just closes with OK; otherwise it
    ''' closes only when the save succeeds. In insert mode a line is always inserted, subject to
    ''' ValidarDados. On a failed save or denied access the form stays open, and the last lines
    ''' restore OK and the cursor on every path.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' Taking focus first makes the focused field's LostFocus handler run and update its Tag
        ' before the values are read.
        OK.Focus()
        OK.Enabled = False
        Cursor = Cursors.WaitCursor

        'Gravar Encomenda outro
        If Tag = "AbrirEncOutro" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                'Validar Alteração
                If Aplicar.Enabled Then
                    If GravarEncOutro() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DialogResult = DialogResult.OK
                    End If

                    'Sair
                Else
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If

            End If
        End If
        If Tag = "IncluirEncOutro" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                If IncluirEncOutro() Then
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        OK.Enabled = True
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the OT picker, then returns focus to its code box.
    ''' </summary>
    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click

        'Selecção do OT
        SeleccionarOT()
        CodOT.Focus()

    End Sub

    ''' <summary>
    ''' Opens the rubric picker, then returns focus to its code box.
    ''' </summary>
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click

        'Selecção da Rubrica
        SeleccionarRubrica()
        CodRubrica.Focus()

    End Sub

    Private Sub TXIVA_GotFocus(sender As Object, e As EventArgs) Handles TXIVA.GotFocus

        ' TXIVA is a list box with editable text, and focusing it selects the current rate.
        TXIVA.SelectAll()

    End Sub

    ''' <summary>
    ''' An empty box selects the default rate Propriedades.TaxaIVA, formatted with ToDecimal, and
    ''' recomputes the total. If FindStringExact finds no match it returns −1, which clears the
    ''' selection. Numeric text is reformatted in place.
    ''' </summary>
    Private Sub TXIVA_LostFocus(sender As Object, e As EventArgs) Handles TXIVA.LostFocus

        'Validar IVA
        If TXIVA.Text = "" Then
            TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal)
            CalcularCustoTotal()
        ElseIf IsNumeric(TXIVA.Text) Then
            TXIVA.Text = CDbl(TXIVA.Text).ToDecimal
        End If

    End Sub

    ''' <summary>
    ''' Recalculates the total when the VAT is edited, again only while the box has focus.
    ''' </summary>
    Private Sub TXIVA_TextChanged(sender As Object, e As EventArgs) Handles TXIVA.TextChanged

        'Calcular Custo total
        If Alterar And TXIVA.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
            CalcularCustoTotal()
        End If

    End Sub

#Region "Funções"

    ''' <summary>
    ''' Requires at least one selected row in LV3. Its index becomes Reg and the row count becomes
    ''' TotalReg, then LerEncOutro reads that item.
    ''' </summary>
    Public Sub AbrirEncOutro()

        'Variáveis
        With RegEncomenda.LV3
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        End With

        'Ler registo
        LerEncOutro()

    End Sub

    ''' <summary>
    ''' Acts only when there is a supplier. It updates that supplier's ReqEncItemConsul row for this
    ''' item with the description, costs, imputation and audit fields. An update changes nothing if
    ''' the row does not exist, which is why IncluirEncOutro creates it through IncluirFornecedores
    ''' before calling this.
    ''' </summary>
    Public Sub ActualizarFornecedor()

        'Variáveis
        Dim ParametrosSQL(21) As Functions.Param

        'Actualizar registo
        If Fornecedor.Tag IsNot Nothing Then
            ParametrosSQL(0).Campo = "UltRqcEnc"
            ParametrosSQL(0).Tipo = DbType.Double
            ParametrosSQL(0).Valor = CodIntEncomenda
            ParametrosSQL(1).Campo = "CodForNcd"
            ParametrosSQL(1).Tipo = DbType.String
            ParametrosSQL(1).Valor = Fornecedor.Tag
            ParametrosSQL(2).Campo = "CodTipReg"
            ParametrosSQL(2).Tipo = DbType.String
            ParametrosSQL(2).Valor = "O"
            ParametrosSQL(3).Campo = "ItmEncSrv"
            ParametrosSQL(3).Tipo = DbType.Double
            ParametrosSQL(3).Valor = Item.Text
            ParametrosSQL(4).Campo = "DscAptReg"
            ParametrosSQL(4).Tipo = DbType.String
            ParametrosSQL(4).Valor = DscRegisto.Text
            ParametrosSQL(5).Campo = "SubVlrEnc"
            ParametrosSQL(5).Tipo = DbType.Double
            ParametrosSQL(5).Valor = CustoSubTotal.Tag
            ParametrosSQL(6).Campo = "DesVlrEnc"
            ParametrosSQL(6).Tipo = DbType.Double
            ParametrosSQL(6).Valor = Desconto.Tag
            ' TotVlrEnc is the amount after discount, before VAT: 100 with 10% gives 90.
            ParametrosSQL(7).Campo = "TotVlrEnc"
            ParametrosSQL(7).Tipo = DbType.Double
            ParametrosSQL(7).Valor = CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100)
            ParametrosSQL(8).Campo = "CodTaxIva"
            ParametrosSQL(8).Tipo = DbType.Double
            ParametrosSQL(8).Valor = TXIVA.Text
            ' IvaVlrEnc is VAT on the discounted amount, 90 × 23/100 = 20.7. VliVlrEnc takes
            ' CustoTotal.Tag, 110.7 in the same example.
            ParametrosSQL(9).Campo = "IvaVlrEnc"
            ParametrosSQL(9).Tipo = DbType.Double
            ParametrosSQL(9).Valor = CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100) * (CDbl(TXIVA.Text) / 100)
            ParametrosSQL(10).Campo = "VliVlrEnc"
            ParametrosSQL(10).Tipo = DbType.Double
            ParametrosSQL(10).Valor = CustoTotal.Tag
            ParametrosSQL(11).Campo = "CodOrdClb"
            ParametrosSQL(11).Tipo = DbType.String
            ParametrosSQL(11).Valor = CodOT.Tag
            ParametrosSQL(12).Campo = "CodObjeto"
            ParametrosSQL(12).Tipo = DbType.String
            ParametrosSQL(12).Valor = CodObjecto.Tag
            ParametrosSQL(13).Campo = "CodSistem"
            ParametrosSQL(13).Tipo = DbType.String
            ParametrosSQL(13).Valor = CodSistema
            ' FlgTipEnt is "E" only for a client. Any other value, including an unset Tag, is
            ' stored as "I".
            ParametrosSQL(14).Campo = "FlgTipEnt"
            ParametrosSQL(14).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                ParametrosSQL(14).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                ParametrosSQL(14).Valor = "E"
            Else
                ParametrosSQL(14).Valor = "I"
            End If
            ' Only the code of the active kind is written; the other column gets an empty string.
            ParametrosSQL(15).Campo = "CodCenCst"
            ParametrosSQL(15).Tipo = DbType.String
            ParametrosSQL(15).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            ParametrosSQL(16).Campo = "CodCliNte"
            ParametrosSQL(16).Tipo = DbType.String
            ParametrosSQL(16).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            ParametrosSQL(17).Campo = "CodConta_"
            ParametrosSQL(17).Tipo = DbType.String
            ParametrosSQL(17).Valor = CodRubrica.Tag
            ' CBool of the purchase request key: any nonzero key stores True and 0 stores False.
            ParametrosSQL(18).Campo = "FlgReqCmp"
            ParametrosSQL(18).Tipo = DbType.Boolean
            ParametrosSQL(18).Valor = CBool(CodIntPedido)
            ParametrosSQL(19).Campo = "ObsRqcItm"
            ParametrosSQL(19).Tipo = DbType.String
            ParametrosSQL(19).Valor = Observacoes.Text
            ParametrosSQL(20).Campo = "CodUpdFun"
            ParametrosSQL(20).Tipo = DbType.String
            ParametrosSQL(20).Valor = Principal.Utilizador.CodFuncionario
            ParametrosSQL(21).Campo = "DatUpdFun"
            ParametrosSQL(21).Tipo = DbType.DateTime
            ParametrosSQL(21).Valor = Now
            ' The where clause repeats the key values, so the update targets the row for this
            ' order, supplier, type "O" and item. The supplier code goes through Funcoes.FixString
            ' before it is quoted, and CInt turns "05" into 5.
            Funcoes.BDActualizar("ReqEncItemConsul", ParametrosSQL,
                                 "UltRqcEnc = " & CodIntEncomenda &
                                 " AND CodForNcd = '" & Funcoes.FixString(CStr(Fornecedor.Tag)) & "'" &
                                 " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(Item.Text))
        End If

    End Sub

    ''' <summary>
    ''' Copies the imputation fields to this item's ReqEncItemConsul rows for every supplier,
    ''' because the where clause has no supplier condition. It then copies the rubric to the linked
    ''' purchase request item when both keys are nonzero.
    ''' </summary>
    Public Sub ActualizarImputacao()

        'Variáveis
        Dim ParametrosSQL(10) As Functions.Param
        Dim ParametrosSQLRM(0) As Functions.Param

        'Actualizar registo
        ParametrosSQL(0).Campo = "DscAptReg"
        ParametrosSQL(0).Tipo = DbType.String
        ParametrosSQL(0).Valor = DscRegisto.Text
        ParametrosSQL(1).Campo = "CodOrdClb"
        ParametrosSQL(1).Tipo = DbType.String
        ParametrosSQL(1).Valor = CodOT.Tag
        ParametrosSQL(2).Campo = "CodObjeto"
        ParametrosSQL(2).Tipo = DbType.String
        ParametrosSQL(2).Valor = CodObjecto.Tag
        ParametrosSQL(3).Campo = "CodSistem"
        ParametrosSQL(3).Tipo = DbType.String
        ParametrosSQL(3).Valor = CodSistema
        ParametrosSQL(4).Campo = "FlgTipEnt"
        ParametrosSQL(4).Tipo = DbType.String
        If CenCusto.Tag = "CenCusto" Then
            ParametrosSQL(4).Valor = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            ParametrosSQL(4).Valor = "E"
        Else
            ParametrosSQL(4).Valor = "I"
        End If
        ParametrosSQL(5).Campo = "CodCenCst"
        ParametrosSQL(5).Tipo = DbType.String
        ParametrosSQL(5).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
        ParametrosSQL(6).Campo = "CodCliNte"
        ParametrosSQL(6).Tipo = DbType.String
        ParametrosSQL(6).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
        ParametrosSQL(7).Campo = "CodConta_"
        ParametrosSQL(7).Tipo = DbType.String
        ParametrosSQL(7).Valor = CodRubrica.Tag
        ParametrosSQL(8).Campo = "ObsRqcItm"
        ParametrosSQL(8).Tipo = DbType.String
        ParametrosSQL(8).Valor = Observacoes.Text
        ParametrosSQL(9).Campo = "CodUpdFun"
        ParametrosSQL(9).Tipo = DbType.String
        ParametrosSQL(9).Valor = Principal.Utilizador.CodFuncionario
        ParametrosSQL(10).Campo = "DatUpdFun"
        ParametrosSQL(10).Tipo = DbType.DateTime
        ParametrosSQL(10).Valor = Now
        Funcoes.BDActualizar("ReqEncItemConsul", ParametrosSQL, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(Item.Text))
        ' Both keys are nonzero only when LerEncOutro found a linked purchase request; for new
        ' lines they remain at the values from the last read.
        If CodIntPedido <> 0 And CodIntServico <> 0 Then
            ParametrosSQLRM(0).Campo = "CodConta_"
            ParametrosSQLRM(0).Tipo = DbType.String
            ParametrosSQLRM(0).Valor = CodRubrica.Tag
            Funcoes.BDActualizar("ItReqCompra", ParametrosSQLRM, "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'O' AND ItmEncSrv = " & CodIntServico)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same formula as the subtotal handler and runs when the discount or VAT changes. For
    ''' example, 200 with discount 0 and VAT 23 gives 246.
    ''' </summary>
    Public Sub CalcularCustoTotal()

        'Calcular Custo Total
        If IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100) * (1 + CDbl(TXIVA.Text) / 100)
        ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) Then
            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100)
        ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 + CDbl(TXIVA.Text) / 100)
        Else
            CustoTotal.Tag = 0
        End If
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

    End Sub

    ''' <summary>
    ''' The caller must set RegCentroCusto.CodCenCusto first. Parametros.CarregarCentroCusto then
    ''' fills the record, scoped to the login code when there is one, otherwise to the user.
    ''' Inactive centres are shown in gray, and ValidarDados refuses to save with one.
    ''' </summary>
    Public Sub CarregarCentroCusto()

        'Variáveis
        With RegCentroCusto

            'Verificar login
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If

            'Carregar Centro de Custo
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' The client counterpart: the caller sets RegCliente.CodCliente, and Funcoes.CarregarCliente
    ''' fills the record with the same login-or-user scope. Clients are never grayed.
    ''' </summary>
    Public Sub CarregarCliente()

        'Variáveis
        With RegCliente

            'Verificar login
            If Principal.LoginEntidade.CodeText <> "" Then
                Funcoes.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            'Carregar Cliente
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Queries the database only when the cached code is empty or differs from the Tag, so a
    ''' repeated LostFocus with the same code reuses RegObjecto. The lookup is scoped to the login
    ''' cost centre ("I"), the login client ("E") or the user. The result is then shown, in gray if
    ''' inactive.
    ''' </summary>
    Public Sub CarregarObjecto()

        'Carregar Objecto
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CStr(CodObjecto.Tag)
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' The object's TipoEntidade makes the entity box follow it: "I" switches to cost
            ' centre and "E" to client. The matching code is then loaded, and the system code is
            ' taken from the object.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarEntidade()
                End If
                RegCentroCusto.CodCenCusto = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarEntidade()
                End If
                RegCliente.CodCliente = .CodCliente
                CarregarCliente()
            End If
            CodSistema = .CodSistema

        End With

        'Verificar botões
        If Alterar Then VerificarBotoes()

    End Sub

    ''' <summary>
    ''' Uses the same caching and login scoping as CarregarObjecto. When an OT is found (its code is
    ''' not empty), the OT's object is put into the Tag and loaded, and its entity and system code
    ''' are applied. An empty OT code leaves the object and entity as they are.
    ''' </summary>
    Public Sub CarregarOT()

        'Carregar OT
        With RegOT
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then
                .CodOT = CStr(CodOT.Tag)
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarOT(RegOT, Principal.Utilizador)
                End If
            End If
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
            If .CodOT <> "" Then
                ' CarregarObjecto may already switch the entity to the object's kind. The OT's
                ' TipoEntidade is applied afterwards, so the OT's entity wins when the two differ.
                CodObjecto.Tag = .CodObjecto
                CarregarObjecto()
                If .TipoEntidade = "I" Then
                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                    End If
                    RegCentroCusto.CodCenCusto = .CodCenCusto
                    CarregarCentroCusto()
                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarEntidade()
                    End If
                    RegCliente.CodCliente = .CodCliente
                    CarregarCliente()
                End If
                CodSistema = .CodSistema
            End If

        End With

        'Verificar botões
        If Alterar Then VerificarBotoes()

    End Sub

    ''' <summary>
    ''' Re-reads the rubric only when the cached code is empty or differs from the Tag, then shows
    ''' the code in the Tag and the upper-cased text.
    ''' </summary>
    Public Sub CarregarRubrica()

        'Carregar Rubrica
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                .CodRubrica = CType(CodRubrica.Tag, String)
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Returns True only when validation passes and the ReqEncItem update reports success; the
    ''' follow-up steps run only then. The order is: the base row, the imputation across suppliers,
    ''' this supplier's costs, then LV3 row Reg and the RegAlterado flag on RegEncomenda.
    ''' </summary>
    Public Function GravarEncOutro() As Boolean

        'Variáveis
        Dim RegGravado As Boolean = False
        Dim ParametrosSQL(8) As Functions.Param

        'Verificar Dados
        If ValidarDados() Then

            'Actualizar registo
            ParametrosSQL(0).Campo = "DscAptReg"
            ParametrosSQL(0).Tipo = DbType.String
            ParametrosSQL(0).Valor = DscRegisto.Text
            ParametrosSQL(1).Campo = "CodOrdClb"
            ParametrosSQL(1).Tipo = DbType.String
            ParametrosSQL(1).Valor = CodOT.Tag
            ParametrosSQL(2).Campo = "CodObjeto"
            ParametrosSQL(2).Tipo = DbType.String
            ParametrosSQL(2).Valor = CodObjecto.Tag
            ParametrosSQL(3).Campo = "CodSistem"
            ParametrosSQL(3).Tipo = DbType.String
            ParametrosSQL(3).Valor = CodSistema
            ParametrosSQL(4).Campo = "FlgTipEnt"
            ParametrosSQL(4).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                ParametrosSQL(4).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                ParametrosSQL(4).Valor = "E"
            Else
                ParametrosSQL(4).Valor = "I"
            End If
            ParametrosSQL(5).Campo = "CodCenCst"
            ParametrosSQL(5).Tipo = DbType.String
            ParametrosSQL(5).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            ParametrosSQL(6).Campo = "CodCliNte"
            ParametrosSQL(6).Tipo = DbType.String
            ParametrosSQL(6).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            ParametrosSQL(7).Campo = "CodConta_"
            ParametrosSQL(7).Tipo = DbType.String
            ParametrosSQL(7).Valor = CodRubrica.Tag
            ParametrosSQL(8).Campo = "ObsRqcItm"
            ParametrosSQL(8).Tipo = DbType.String
            ParametrosSQL(8).Valor = Observacoes.Text
            If Funcoes.BDActualizar("ReqEncItem", ParametrosSQL, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(Item.Text) & " ") Then
                ActualizarImputacao()
                ActualizarFornecedor()
                With RegEncomenda.LV3.Items(Reg)
                    ' The list shows only the first line of the trimmed description, so "Line A",
                    ' a newline and "Line B" shows "Line A".
                    If DscRegisto.Text.Trim.Contains(Environment.NewLine) Then
                        .SubItems(1).Text = DscRegisto.Text.Trim.Substring(0, DscRegisto.Text.Trim.IndexOf(Environment.NewLine))
                    Else
                        .SubItems(1).Text = DscRegisto.Text.Trim
                    End If
                    If Fornecedor.Tag IsNot Nothing Then
                        ' Columns 3 to 5 get the subtotal, the discount and the amount after
                        ' discount, for example 100, 10 and 90. Without a supplier they are left
                        ' untouched.
                        .SubItems(3).Text = CDbl(CustoSubTotal.Text).ToDecimal
                        .SubItems(4).Text = Desconto.Text
                        .SubItems(5).Text = (CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100)).ToDecimal
                    End If
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                RegEncomenda.RegAlterado = True
                ' With a supplier, the supplier consultation is refreshed (False here, True on
                ' insert) and the TXIVA list is reloaded.
                If Fornecedor.Tag IsNot Nothing Then
                    Encomendas.ActualizarConsultaFornecedores(CodIntEncomenda, False, Principal.Utilizador.CodFuncionario)
                    Funcoes.CarregarIVAReqEncItemConsul(TXIVA)
                End If
                RegGravado = True
            End If
        End If

        'Sair
        Return RegGravado

    End Function

    ''' <summary>
    ''' The insert path starts with validation and the base row in ReqEncItem under the number in
    ''' Item. Next come one ReqEncItemConsul row per supplier through IncluirFornecedores, then
    ''' ActualizarFornecedor, which fills the costs for the current supplier and needs that row to
    ''' exist. Last come a ReqEncCompra row, a supplier consultation refresh and a new LV3 row.
    ''' </summary>
    Public Function IncluirEncOutro() As Boolean

        'Variáveis
        Dim RegGravado As Boolean = False
        Dim ParametrosSQL(11) As Functions.Param
        Dim ParametrosSQLS(2) As Functions.Param

        'Verificar Dados
        If ValidarDados() Then

            'Actualizar registo
            ParametrosSQL(0).Campo = "UltRqcEnc"
            ParametrosSQL(0).Tipo = DbType.Double
            ParametrosSQL(0).Valor = CodIntEncomenda
            ParametrosSQL(1).Campo = "CodTipReg"
            ParametrosSQL(1).Tipo = DbType.String
            ParametrosSQL(1).Valor = "O"
            ParametrosSQL(2).Campo = "ItmEncSrv"
            ParametrosSQL(2).Tipo = DbType.Double
            ParametrosSQL(2).Valor = Item.Text
            ParametrosSQL(3).Campo = "DscAptReg"
            ParametrosSQL(3).Tipo = DbType.String
            ParametrosSQL(3).Valor = DscRegisto.Text
            ParametrosSQL(4).Campo = "CodOrdClb"
            ParametrosSQL(4).Tipo = DbType.String
            ParametrosSQL(4).Valor = CodOT.Tag
            ParametrosSQL(5).Campo = "CodObjeto"
            ParametrosSQL(5).Tipo = DbType.String
            ParametrosSQL(5).Valor = CodObjecto.Tag
            ParametrosSQL(6).Campo = "CodSistem"
            ParametrosSQL(6).Tipo = DbType.String
            ParametrosSQL(6).Valor = CodSistema
            ParametrosSQL(7).Campo = "FlgTipEnt"
            ParametrosSQL(7).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                ParametrosSQL(7).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                ParametrosSQL(7).Valor = "E"
            Else
                ParametrosSQL(7).Valor = "I"
            End If
            ParametrosSQL(8).Campo = "CodCenCst"
            ParametrosSQL(8).Tipo = DbType.String
            ParametrosSQL(8).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            ParametrosSQL(9).Campo = "CodCliNte"
            ParametrosSQL(9).Tipo = DbType.String
            ParametrosSQL(9).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            ParametrosSQL(10).Campo = "CodConta_"
            ParametrosSQL(10).Tipo = DbType.String
            ParametrosSQL(10).Valor = CodRubrica.Tag
            ParametrosSQL(11).Campo = "ObsRqcItm"
            ParametrosSQL(11).Tipo = DbType.String
            ParametrosSQL(11).Valor = Observacoes.Text
            ' The return value depends on this insert alone; the results of the later inserts and
            ' updates are not checked.
            If Funcoes.BDInserir("ReqEncItem", ParametrosSQL) Then
                IncluirFornecedores()
                ActualizarFornecedor()
                ParametrosSQLS(0).Campo = "UltRqcEnc"
                ParametrosSQLS(0).Tipo = DbType.Double
                ParametrosSQLS(0).Valor = CodIntEncomenda
                ParametrosSQLS(1).Campo = "UltReqCmp"
                ParametrosSQLS(1).Tipo = DbType.Double
                ParametrosSQLS(1).Valor = -1
                ParametrosSQLS(2).Campo = "ItmEncSrv"
                ParametrosSQLS(2).Tipo = DbType.Double
                ParametrosSQLS(2).Valor = CInt(Item.Text)
                Funcoes.BDInserir("ReqEncCompra", ParametrosSQLS)
                Encomendas.ActualizarConsultaFornecedores(CodIntEncomenda, True, Principal.Utilizador.CodFuncionario)
                ' The new LV3 row has the item text and six subitems, in the column order
                ' GravarEncOutro updates: first line of the description, empty, subtotal,
                ' discount, amount after discount, empty. The cost columns stay blank without a
                ' supplier.
                Dim LVItem As New ListViewItem With {.Text = Item.Text}
                With LVItem
                    If DscRegisto.Text.Trim.Contains(Environment.NewLine) Then
                        .SubItems.Add(DscRegisto.Text.Trim.Substring(0, DscRegisto.Text.Trim.IndexOf(Environment.NewLine)))
                    Else
                        .SubItems.Add(DscRegisto.Text.Trim)
                    End If
                    .SubItems.Add("")
                    .SubItems.Add(If(Fornecedor.Tag IsNot Nothing, CDbl(CustoSubTotal.Text).ToDecimal, ""))
                    .SubItems.Add(If(Fornecedor.Tag IsNot Nothing, Desconto.Text, ""))
                    .SubItems.Add(If(Fornecedor.Tag IsNot Nothing, (CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100)).ToDecimal, ""))
                    .SubItems.Add("")
                    .ImageIndex = 0
                End With
                ' Items.Add returns the item it added, which is then selected and scrolled into
                ' view.
                LVItem = RegEncomenda.LV3.Items.Add(LVItem)
                If LVItem IsNot Nothing Then
                    With LVItem
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If
                RegEncomenda.RegAlterado = True
                If Fornecedor.Tag IsNot Nothing Then
                    Funcoes.CarregarIVAReqEncItemConsul(TXIVA)
                End If
                RegGravado = True
            End If
        End If

        'Sair
        Return RegGravado

    End Function

    ''' <summary>
    ''' Reads the supplier codes listed in ReqEncConsultas for this order and inserts one
    ''' ReqEncItemConsul row per non-empty code. Each row gets the form's description and imputation
    ''' but no cost columns, which ActualizarFornecedor fills for the current supplier only. With no
    ''' suppliers, nothing is inserted.
    ''' </summary>
    Public Sub IncluirFornecedores()

        'Variáveis
        Dim QrySQL As String = String.Empty
        Dim ParametrosSQL(14) As Functions.Param

        'Seleccão Fornecedores
        QrySQL = "SELECT CodForNcd FROM ReqEncConsultas" &
            " WHERE UltRqcEnc = " & CodIntEncomenda
        Using DS As DataSet = Funcoes.BDSelect(QrySQL)
            With DS
                If ((.Tables.Count) <> 0) AndAlso (.Tables(0).Rows.Count <> 0) Then
                    Try
                        For Each DR As DataRow In .Tables(0).Rows
                            ' Null or empty supplier codes are skipped.
                            If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then

                                'Inserir novo registo
                                ParametrosSQL(0).Campo = "UltRqcEnc"
                                ParametrosSQL(0).Tipo = DbType.Double
                                ParametrosSQL(0).Valor = CodIntEncomenda
                                ParametrosSQL(1).Campo = "CodForNcd"
                                ParametrosSQL(1).Tipo = DbType.String
                                ParametrosSQL(1).Valor = DR.Item("CodForNcd")
                                ParametrosSQL(2).Campo = "CodTipReg"
                                ParametrosSQL(2).Tipo = DbType.String
                                ParametrosSQL(2).Valor = "O"
                                ParametrosSQL(3).Campo = "ItmEncSrv"
                                ParametrosSQL(3).Tipo = DbType.Double
                                ParametrosSQL(3).Valor = Item.Text
                                ParametrosSQL(4).Campo = "DscAptReg"
                                ParametrosSQL(4).Tipo = DbType.String
                                ParametrosSQL(4).Valor = DscRegisto.Text
                                ParametrosSQL(5).Campo = "CodOrdClb"
                                ParametrosSQL(5).Tipo = DbType.String
                                ParametrosSQL(5).Valor = CodOT.Tag
                                ParametrosSQL(6).Campo = "CodObjeto"
                                ParametrosSQL(6).Tipo = DbType.String
                                ParametrosSQL(6).Valor = CodObjecto.Tag
                                ParametrosSQL(7).Campo = "CodSistem"
                                ParametrosSQL(7).Tipo = DbType.String
                                ParametrosSQL(7).Valor = CodSistema
                                ParametrosSQL(8).Campo = "FlgTipEnt"
                                ParametrosSQL(8).Tipo = DbType.String
                                If CenCusto.Tag = "CenCusto" Then
                                    ParametrosSQL(8).Valor = "I"
                                ElseIf CenCusto.Tag = "Cliente" Then
                                    ParametrosSQL(8).Valor = "E"
                                Else
                                    ParametrosSQL(8).Valor = "I"
                                End If
                                ParametrosSQL(9).Campo = "CodCenCst"
                                ParametrosSQL(9).Tipo = DbType.String
                                ParametrosSQL(9).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                                ParametrosSQL(10).Campo = "CodCliNte"
                                ParametrosSQL(10).Tipo = DbType.String
                                ParametrosSQL(10).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
                                ParametrosSQL(11).Campo = "CodConta_"
                                ParametrosSQL(11).Tipo = DbType.String
                                ParametrosSQL(11).Valor = CodRubrica.Tag
                                ParametrosSQL(12).Campo = "ObsRqcItm"
                                ParametrosSQL(12).Tipo = DbType.String
                                ParametrosSQL(12).Valor = Observacoes.Text
                                ParametrosSQL(13).Campo = "CodUpdFun"
                                ParametrosSQL(13).Tipo = DbType.String
                                ParametrosSQL(13).Valor = Principal.Utilizador.CodFuncionario
                                ParametrosSQL(14).Campo = "DatUpdFun"
                                ParametrosSQL(14).Tipo = DbType.DateTime
                                ParametrosSQL(14).Valor = Now
                                Funcoes.BDInserir("ReqEncItemConsul", ParametrosSQL)

                            End If
                        Next
                    Catch ex As Exception
                        ' An exception stops the loop and shows its message in the Erro dialog;
                        ' rows already inserted stay in place.
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
                ' The DataSet is emptied before Using disposes it.
                .Clear()
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Fills the form from the LV3 item currently selected, with Alterar False so nothing enables
    ''' Aplicar, then recomputes RegBloqueadoLogin and enables OK if nothing is blocked. With a
    ''' supplier, the costs come from that supplier's ReqEncItemConsul row. Without one, the row
    ''' comes from ReqEncItem, the costs are set to 0 and the VAT is left blank.
    ''' </summary>
    Public Sub LerEncOutro()

        'Variáveis
        Dim QrySQL As String = String.Empty
        Dim ClsDSC As New DscParametros

        'Inicializar variáveis
        Alterar = False

        'Selecção campos SQL
        RegBloqueadoLogin = False
        ' Both queries left-join the purchase request, OT, object, cost centre and Forneced
        ' tables. They keep the row only if it has no client, or if the client's
        ' Forneced.CodTipEnt is 'C'. When that filter removes the row, nothing is loaded and the
        ' controls keep their previous values.
        If Fornecedor.Tag IsNot Nothing Then
            QrySQL = "SELECT ReqEncItemConsul.ItmEncSrv, ReqEncItemConsul.DscAptReg, ReqEncItemConsul.SubVlrEnc, ReqEncItemConsul.DesVlrEnc, " &
                     "ReqEncItemConsul.CodTaxIva, ReqEncItemConsul.VliVlrEnc, ReqEncItemConsul.CodOrdClb, Calibra.DscOrdClb, " &
                     "ReqEncItemConsul.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, ReqEncItemConsul.CodSistem, " &
                     "ReqEncItemConsul.FlgTipEnt, ReqEncItemConsul.CodCenCst, Cencusto.DscCenCst, Cencusto.DscCenCstBR, " &
                     "Cencusto.DscCenCstCN, Cencusto.DscCenCstCZ, " &
                     "Cencusto.DscCenCstDE, Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, " &
                     "Cencusto.DscCenCstNL, Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, " &
                     "Cencusto.DscCenCstSA, Cencusto.DscCenCstTH, Cencusto.DscCenCstVN, ReqEncItemConsul.CodCliNte, Forneced.NomFtsFcd, " &
                     "ReqEncItemConsul.CodConta_, ReqEncItemConsul.ObsRqcItm, ReqEncItemConsul.FlgReqCmp, " &
                     "ReqCompra.UltReqCmp, ReqEncCompra.ItmCmpSrv, ReqCompra.NroReqCmp, ReqCompra.DscPedTrb " &
                     "FROM ((((((ReqEncItemConsul " &
                     "LEFT JOIN ReqEncCompra ON ReqEncItemConsul.UltRqcEnc = ReqEncCompra.UltRqcEnc AND ReqEncItemConsul.ItmEncSrv = ReqEncCompra.ItmEncSrv) " &
                     "LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                     "LEFT JOIN Calibra ON ReqEncItemConsul.CodOrdClb = Calibra.CodOrdClb) " &
                     "LEFT JOIN Objectos ON ReqEncItemConsul.CodObjeto = Objectos.CodObjeto) " &
                     "LEFT JOIN Cencusto ON ReqEncItemConsul.CodCenCst = Cencusto.CodCenCst) " &
                     "LEFT JOIN Forneced ON ReqEncItemConsul.CodCliNte = Forneced.CodForncd) " &
                     "WHERE ReqEncItemConsul.UltRqcEnc = " & CodIntEncomenda &
                     " AND ReqEncItemConsul.CodForNcd = '" & Funcoes.FixString(CStr(Fornecedor.Tag)) & "'" &
                     " AND ReqEncItemConsul.CodTipReg = 'O' AND ReqEncItemConsul.ItmEncSrv = " & CInt(RegEncomenda.LV3.SelectedItems.Item(0).Text) &
                     " AND ((ReqEncItemConsul.CodCliNte IS NULL OR ReqEncItemConsul.CodCliNte = '')" &
                     " OR (ReqEncItemConsul.CodCliNte IS NOT NULL AND ReqEncItemConsul.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"
        Else
            QrySQL = "SELECT ReqEncItem.ItmEncSrv, ReqEncItem.DscAptReg, ReqEncItem.CodOrdClb, Calibra.DscOrdClb, " &
                     "ReqEncItem.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, ReqEncItem.CodSistem, " &
                     "ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, Cencusto.DscCenCst, Cencusto.DscCenCstBR, " &
                     "Cencusto.DscCenCstCN, Cencusto.DscCenCstCZ, Cencusto.DscCenCstDE, Cencusto.DscCenCstEN, " &
                     "Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, Cencusto.DscCenCstNL, " &
                     "Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, " &
                     "Cencusto.DscCenCstSA, Cencusto.DscCenCstTH, Cencusto.DscCenCstVN, " &
                     "ReqEncItem.CodCliNte, Forneced.NomFtsFcd, ReqEncItem.CodConta_, ReqEncItem.ObsRqcItm, " &
                     "ReqEncItem.FlgReqCmp, ReqCompra.UltReqCmp, ReqEncCompra.ItmCmpSrv, ReqCompra.NroReqCmp, " &
                     "ReqCompra.DscPedTrb " &
                     "FROM ((((((ReqEncItem LEFT JOIN ReqEncCompra " &
                     "ON ReqEncItem.UltRqcEnc = ReqEncCompra.UltRqcEnc AND ReqEncItem.ItmEncSrv = ReqEncCompra.ItmEncSrv) " &
                     "LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN Calibra " &
                     "ON ReqEncItem.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON ReqEncItem.CodObjeto = Objectos.CodObjeto) " &
                     "LEFT JOIN Cencusto ON ReqEncItem.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced " &
                     "ON ReqEncItem.CodCliNte = Forneced.CodForncd) " &
                     "WHERE ReqEncItem.UltRqcEnc = " & CodIntEncomenda &
                     " AND ReqEncItem.CodTipReg = 'O' AND ReqEncItem.ItmEncSrv = " & CInt(RegEncomenda.LV3.SelectedItems.Item(0).Text) &
                     " AND ((ReqEncItem.CodCliNte IS NULL OR ReqEncItem.CodCliNte = '')" &
                     " OR (ReqEncItem.CodCliNte IS NOT NULL AND ReqEncItem.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"
        End If
        Using DS As DataSet = Funcoes.BDSelect(QrySQL)
            If ((DS.Tables.Count) <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                Try
                    With DS.Tables(0).Rows(0)

                        'Carregar dados da BD para TEXTBOXES
                        Item.Text = If(Not .IsNull("ItmEncSrv"), CInt(.Item("ItmEncSrv")).ToString("00"), "")
                        DscRegisto.Text = If(Not .IsNull("DscAptReg"), .Item("DscAptReg"), "")
                        If Fornecedor.Tag IsNot Nothing Then
                            CustoSubTotal.Tag = If(Not .IsNull("SubVlrEnc"), .Item("SubVlrEnc"), 0)
                            CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal
                        Else
                            CustoSubTotal.Tag = 0
                            CustoSubTotal.Text = CDbl(0).ToDecimal
                        End If
                        If Fornecedor.Tag IsNot Nothing Then
                            Desconto.Tag = If(Not .IsNull("DesVlrEnc"), .Item("DesVlrEnc"), 0)
                            Desconto.Text = CStr(Desconto.Tag)
                        Else
                            Desconto.Tag = 0
                            Desconto.Text = CStr(0)
                        End If
                        ' A stored rate found in the VAT list is selected; a rate not in the list
                        ' is put into the text so it still shows.
                        If Fornecedor.Tag IsNot Nothing Then
                            If Not .IsNull("CodTaxIva") Then
                                If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                    TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                Else
                                    TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                                End If
                            End If
                        Else
                            TXIVA.Text = ""
                        End If
                        If Fornecedor.Tag IsNot Nothing Then
                            CustoTotal.Tag = If(Not .IsNull("VliVlrEnc"), .Item("VliVlrEnc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = 0
                            CustoTotal.Text = CDbl(0).ToDecimal
                        End If

                        'Carregar Ordem de Trabalho
                        RegOT.CodOT = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                        RegOT.DscOT = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), "")
                        RegOT.Texto = If(Not String.IsNullOrEmpty(RegOT.CodOT) And Not String.IsNullOrEmpty(RegOT.DscOT), RegOT.CodOT & " - " & RegOT.DscOT, "")
                        CodOT.Tag = RegOT.CodOT
                        CodOT.Text = RegOT.Texto.ToUpper

                        'Carregar Objecto
                        RegObjecto.CodObjecto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        RegObjecto.DscObjecto = If(Not .IsNull("DscObjeto"), .Item("DscObjeto"), "")
                        ' A missing FlgActivo counts as active.
                        RegObjecto.Activo = If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), True)
                        RegObjecto.Texto = If(Not String.IsNullOrEmpty(RegObjecto.CodObjecto) And Not String.IsNullOrEmpty(RegObjecto.DscObjecto), RegObjecto.CodObjecto & " - " & RegObjecto.DscObjecto, "")
                        CodObjecto.Tag = RegObjecto.CodObjecto
                        CodObjecto.Text = RegObjecto.Texto.ToUpper
                        CodObjecto.ForeColor = If(RegObjecto.Activo, SystemColors.WindowText, Color.Gray)

                        'Carregar SAC
                        CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                        ' A user with a nonzero NroSistemas may edit only items whose system code
                        ' is in RegEncomenda.UtilizadorSistemas; any other item is locked.
                        If Not String.IsNullOrEmpty(CodSistema) Then
                            If Principal.Utilizador.NroSistemas <> 0 AndAlso
                                RegEncomenda.UtilizadorSistemas.FirstOrDefault(Function(X As String) X = CodSistema) Is Nothing Then
                                RegBloqueadoLogin = True
                            End If
                        End If

                        'Verificar a entidade de imputacao a considerar
                        If Not .IsNull("FlgTipEnt") AndAlso (.Item("FlgTipEnt").ToString.ToUpper = "I") Then
                            CenCusto.Tag = "CenCusto"
                        ElseIf Not .IsNull("FlgTipEnt") AndAlso (.Item("FlgTipEnt").ToString.ToUpper = "E") Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If
                        VerificarEntidade()

                        'Carregar Centro de Custo/Cliente
                        If CenCusto.Tag = "CenCusto" Then

                            'Variáveis
                            RegCentroCusto.CodCenCusto = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            ' The description is chosen by DscParametros.DscCentroCusto from the
                            ' result row and Idioma.
                            RegCentroCusto.DscCenCusto = ClsDSC.DscCentroCusto(DS.Tables(0).Rows(0), Idioma, False)
                            RegCentroCusto.Texto = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto) And Not String.IsNullOrEmpty(RegCentroCusto.DscCenCusto), RegCentroCusto.CodCenCusto & " - " & RegCentroCusto.DscCenCusto, "")
                            CodCenCusto.Tag = RegCentroCusto.CodCenCusto
                            CodCenCusto.Text = RegCentroCusto.Texto.ToUpper
                            ' Cost-centre access rule. With a login cost centre, the code must
                            ' start with it, so login "01" allows "01.03". Otherwise, for users
                            ' with entity restrictions, a client-type user ("E") is locked out,
                            ' and others need the code to be in UtilizadorCentrosCusto.
                            If Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto) Then
                                If (Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "") Then
                                    If Not RegCentroCusto.CodCenCusto.StartsWith(Principal.LoginEntidade.CodeText) Then RegBloqueadoLogin = True
                                ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                                    If Principal.Utilizador.TipoEntidade = "E" Then
                                        RegBloqueadoLogin = True
                                    ElseIf RegEncomenda.UtilizadorCentrosCusto.FirstOrDefault(Function(X As String) X = RegCentroCusto.CodCenCusto) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                End If
                            End If
                        ElseIf CenCusto.Tag = "Cliente" Then

                            'Variáveis
                            RegCliente.CodCliente = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                            RegCliente.DscCliente = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")
                            RegCliente.Texto = If(Not String.IsNullOrEmpty(RegCliente.CodCliente) And Not String.IsNullOrEmpty(RegCliente.DscCliente), RegCliente.CodCliente & " - " & RegCliente.DscCliente, "")
                            CodCenCusto.Tag = RegCliente.CodCliente
                            CodCenCusto.Text = RegCliente.Texto.ToUpper
                            ' Client mirror of the same rule: the code must start with the login
                            ' client's code. Otherwise an "I"-type user is locked out, and others
                            ' need the code to be in UtilizadorClientes.
                            If Not String.IsNullOrEmpty(RegCliente.CodCliente) Then
                                If (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "") Then
                                    If Not RegCliente.CodCliente.StartsWith(Principal.LoginEntidade.CodeText) Then RegBloqueadoLogin = True
                                ElseIf Principal.Utilizador.NroEntidades <> 0 Then
                                    If Principal.Utilizador.TipoEntidade = "I" Then
                                        RegBloqueadoLogin = True
                                    ElseIf RegEncomenda.UtilizadorClientes.FirstOrDefault(Function(X As String) X = RegCliente.CodCliente) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                End If
                            End If
                        End If

                        'Carregar Rubrica
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()

                        'Carregar Observações
                        Observacoes.Text = If(Not .IsNull("ObsRqcItm"), .Item("ObsRqcItm"), "")

                        'Carregar Pedido de Compras se existir
                        If Not .IsNull("FlgReqCmp") AndAlso CBool(.Item("FlgReqCmp")) Then
                            CodIntPedido = If(Not .IsNull("UltReqCmp"), .Item("UltReqCmp"), 0)
                            CodIntServico = If(Not .IsNull("ItmCmpSrv"), .Item("ItmCmpSrv"), 0)
                            Origem.Text = Funcoes.LoadString("F3280")
                            If Not .IsNull("NroReqCmp") AndAlso .Item("NroReqCmp") <> "" Then
                                CodOrigem.Text = .Item("NroReqCmp") &
                                    If(Not .IsNull("DscPedTrb") AndAlso (.Item("DscPedTrb") <> ""), " - " & .Item("DscPedTrb"), "")
                            End If
                            OT.Enabled = False
                            CodOT.Enabled = False
                            Objecto.Enabled = False
                            CodObjecto.Enabled = False
                            CenCusto.Enabled = False
                            CodCenCusto.Enabled = False
                        Else
                            CodIntPedido = 0
                            CodIntServico = 0
                            Origem.Text = Funcoes.LoadString("F2688")
                            CodOrigem.Text = DscEncomenda
                            VerificarBotoes()
                        End If
                    End With
                Catch ex As Exception
                    ' Any error while loading is shown in the Erro dialog, and the controls filled
                    ' so far keep their new values.
                    Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                    FrmErro.CodErro.Text = ex.Message
                    FrmErro.ShowDialog()
                End Try
            End If
            ' The DataSet is emptied before Using disposes it.
            DS.Clear()
        End Using

        'Activar Botão OK
        OK.Enabled = Not (RegBloqueado Or RegBloqueadoLogin)

        'Inicializar variáveis
        Alterar = True

    End Sub

    ''' <summary>
    ''' Uses the shared picker from Principal, set up each time for a single, filtered,
    ''' non-parametrisation choice. It opens at the current code when there is one. On OK, the
    ''' selected tree node's Tag becomes the code, and CarregarCentroCusto resolves it.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        'Selecção Centro de Custo
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CType(CodCenCusto.Tag, String)
            If .ShowDialog() = DialogResult.OK Then
                RegCentroCusto.CodCenCusto = CType(.TVParam.SelectedNode.Tag, String)
                CarregarCentroCusto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' On OK, the text of the first selected list entry becomes the client code, which
    ''' CarregarCliente then resolves.
    ''' </summary>
    Public Sub SeleccionarCliente()

        'Selecção Cliente
        With Principal.SelCliente
            .Filtro = True
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Item = CType(CodCenCusto.Tag, String)
            If .ShowDialog() = DialogResult.OK Then
                RegCliente.CodCliente = .LVParam.SelectedItems.Item(0).Text
                CarregarCliente()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only the Tag is set from the picked entry; CarregarObjecto resolves it and cascades to the
    ''' entity.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        'Selecção Objecto
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarObjecto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets only the Tag from the picked entry; CarregarOT resolves it and cascades to the object
    ''' and entity.
    ''' </summary>
    Public Sub SeleccionarOT()

        'Selecção OT
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            If .ShowDialog() = DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarOT()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Picks a single rubric with RubApontamento set, starting from the current code when there is
    ''' one. The selected node's Tag becomes the code.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        'Selecção de Rubrica
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CType(CodRubrica.Tag, String)
            If .ShowDialog() = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, which shows a message, focuses the
    ''' field and returns False. Cost fields are checked only with a supplier: each must be numeric
    ''' and finite, and the discount must be from 0 to 100. Then the OT and object, when enabled,
    ''' must not read "&lt;--&gt;". A set OT must pass VerificarUtilizadorOT and a set object must
    ''' be active. The entity box must be filled and, for cost centres, active, and the rubric must
    ''' be filled.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        'Variáveis
        Dim RegValido As Boolean = False

        'Validar Dados
        If DscRegisto.Text.Trim = "" Then
            MsgBox(Funcoes.LoadString("F0896"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            DscRegisto.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Not IsNumeric(CustoSubTotal.Text) Then
            MsgBox(Funcoes.LoadString("F2735"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoSubTotal.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Double.IsInfinity(CDbl(CustoSubTotal.Text)) Then
            MsgBox(Funcoes.LoadString("F2735"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoSubTotal.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Not IsNumeric(Desconto.Text) Then
            MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Desconto.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Double.IsInfinity(CDbl(Desconto.Text)) Then
            MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Desconto.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso (CDbl(Desconto.Text) < 0 Or CDbl(Desconto.Text) > 100) Then
            MsgBox(Funcoes.LoadString("F2736"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Desconto.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Not IsNumeric(TXIVA.Text) Then
            MsgBox(Funcoes.LoadString("F0783"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TXIVA.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Double.IsInfinity(CDbl(TXIVA.Text)) Then
            MsgBox(Funcoes.LoadString("F0783"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TXIVA.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Not IsNumeric(CustoTotal.Text) Then
            MsgBox(Funcoes.LoadString("F0784"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoTotal.Focus()
        ElseIf Fornecedor.Tag IsNot Nothing AndAlso Double.IsInfinity(CDbl(CustoTotal.Text)) Then
            MsgBox(Funcoes.LoadString("F0784"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CustoTotal.Focus()
        ElseIf CodOT.Enabled AndAlso (CodOT.Text.Trim = "<-->") Then
            ' Imputation errors switch to the first tab, and DoEvents lets it show before the
            ' modal message appears.
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0430"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodOT.Focus()
        ElseIf CodOT.Enabled AndAlso Not String.IsNullOrEmpty(CStr(CodOT.Tag)) AndAlso Not Funcoes.VerificarUtilizadorOT(Principal.Utilizador, CStr(CodOT.Tag), False) Then
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Funcoes.LoadString("F2988"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodOT.Focus()
        ElseIf CodObjecto.Enabled And (CodObjecto.Text.Trim = "<-->") Then
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodObjecto.Focus()
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CStr(CodObjecto.Tag)) And Not RegObjecto.Activo Then
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodObjecto.Focus()
        ElseIf CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = "<-->" Then
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            If CenCusto.Tag = "CenCusto" Then
                MsgBox(Funcoes.LoadString("F0310"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(Funcoes.LoadString("F0397"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If
            CodCenCusto.Focus()
        ElseIf CenCusto.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CStr(CodCenCusto.Tag)) AndAlso RegCentroCusto.Inactivo Then
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Funcoes.LoadString("F5066"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodCenCusto.Focus()
        ElseIf CodRubrica.Text.Trim = String.Empty Or (CodRubrica.Text.Trim = "") Or CodRubrica.Text.Trim = "<-->" Then
            TBEncOutro.SelectedIndex = 0
            System.Windows.Forms.Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0314"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodRubrica.Focus()
        Else
            RegValido = True
        End If

        'Sair
        Return RegValido

    End Function

    ''' <summary>
    ''' Keeps the OT, object and entity choices exclusive. A chosen OT leaves only the OT editable,
    ''' because it supplies the object and entity. A chosen object leaves only the object editable.
    ''' With neither, all three are open. Text of "&lt;--&gt;" counts as nothing chosen.
    ''' </summary>
    Public Sub VerificarBotoes()

        'Seleccionar CenCusto ou Objecto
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
            ' When everything opens up after leaving the OT or object box, focus jumps ahead: from
            ' OT to the object button, from object to the entity button. Shift+Tab skips the jump,
            ' so moving backwards isn't overridden.
            If Key <> (Keys.Shift Or Keys.Tab) Then
                If ControlFocus = CodOT.Name Then
                    CenCusto.State = System.Windows.Forms.VisualStyles.PushButtonState.Normal
                    Objecto.Focus()
                ElseIf ControlFocus = CodObjecto.Name Then
                    CenCusto.Focus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the shared code box from the stored record of the chosen kind. Cost-centre codes
    ''' allow 20 characters and client codes 10. Any other Tag value leaves the box unchanged.
    ''' </summary>
    Public Sub VerificarEntidade()

        'Verificar CenCusto/Cliente
        If CenCusto.Tag = "CenCusto" Then

            'Botão do Centro de Custo/Cliente
            CenCusto.Text = Funcoes.LoadString("F0052")

            'CenCusto
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20

        ElseIf CenCusto.Tag = "Cliente" Then

            'Botão do Centro de Custo/Cliente
            CenCusto.Text = Funcoes.LoadString("F0053")

            'Cliente
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10

        End If

    End Sub

    ''' <summary>
    ''' With a supplier, the cost fields are enabled, reset to 0 in both Tag and Text, and the VAT
    ''' list is reloaded. Without one, they are disabled and left as they are, and saves skip the
    ''' cost columns. Load calls this, and so does Aplicar after each insert to clear the costs.
    ''' </summary>
    Public Sub VerificarFornecedor()

        'Verificar campos fornecedor
        If Fornecedor.Tag IsNot Nothing Then
            CustoSubTotal.Enabled = True
            Desconto.Enabled = True
            TXIVA.Enabled = True
            CustoTotal.Enabled = True
            CustoSubTotal.Tag = 0
            CustoSubTotal.Text = CStr(0)
            Desconto.Tag = 0
            Desconto.Text = CStr(0)
            CustoTotal.Tag = 0
            CustoTotal.Text = CStr(0)
            Funcoes.CarregarIVAReqEncItemConsul(TXIVA)
        Else
            CustoSubTotal.Enabled = False
            Desconto.Enabled = False
            TXIVA.Enabled = False
            CustoTotal.Enabled = False
        End If

    End Sub

#End Region

End Class
