' Shows, composes and replies to messages attached to a request, in three families picked by the
' suffix of the caller-set Tag: PedMan (tables PTs and MensagensPTs), PedMat (Req_Saida and
' MensagensReqSaida) and PedCmp or PedCmpNovo (ReqCompra and MensagensReqCompra). The Tag prefix
' (Abrir, Incluir or Responder) decides in Load whether a selected message is read read-only, a
' blank message is composed, or a read message is quoted for a reply. Enviar validates the text,
' takes a new message code, inserts the row, flags the parent request and adds a row to the owning
' form's LVMsg. Every way of closing goes through ApagarMensagem, which asks for confirmation only
' while the shared Alterar flag is set. The read routines fill DataMensagem and Remetente, which
' ResponderMensagem needs, so they must run before it.
Imports ObsaRen

Public Class MensagemPedido

#Region " DECLARAÇÕES "

    ''' <summary>
    ''' True means the text may hold unsent edits, so closing asks for confirmation. The read
    ''' routines and the Incluir modes clear it. Any text change, including the quoted reply header,
    ''' sets it again.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' One DataSet is reused by every read routine and is cleared after each read and on every
    ''' close.
    ''' </summary>
    Private DS As New DataSet
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}

    Private CodIntMensagem As Integer
    Private DataMensagem As Date
    Private Remetente As String = String.Empty


    ''' <summary>
    ''' Request number used only by the PedMan paths, both as a quoted string key in SQL and in the
    ''' stored message row.
    ''' </summary>
    Public CodPedido As String = String.Empty
    ''' <summary>
    ''' Numeric request key used by the PedCmp and PedMat paths. It is concatenated unquoted into
    ''' the update filter, so the caller must set it before Enviar is pressed.
    ''' </summary>
    Public CodIntPedido As Integer = -1

#End Region

#Region " EVENTOS DO FORMULÁRIO "

    ''' <summary>
    ''' Confirmation runs only when FechadoPeloUtilizador accepts the close. If the user declines,
    ''' DialogResult is set to None instead of Cancel.
    ''' </summary>
    Private Sub MensagemPedido_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If ApagarMensagem() Then
                DS.Clear()
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Escape behaves like closing: Cancel is reported only after ApagarMensagem agrees, and
    ''' declining leaves the dialog open with the caret restored.
    ''' </summary>
    Private Sub MensagemPedido_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            If ApagarMensagem() Then
                DS.Clear()
                DialogResult = DialogResult.Cancel
            End If
        End If
    End Sub

    Private Sub MensagemPedido_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' TRADUZIR O FORMULÁRIO

        With Funções
            Text = .LoadString("F2223")
            Enviar.Text = .LoadString("F2244")
            Responder.Text = .LoadString("F2242")
        End With

        ' The Tag must be one of the exact strings below. Any other value leaves the form in its
        ' designer state with Alterar still True.
        Select Case Tag

            ' Open modes disable Enviar until Responder is pressed. The read routine leaves the
            ' text read-only and Alterar False, so the dialog closes without a prompt.
            Case "AbrirMensagemPedMan"

                Enviar.Enabled = False
                LerMensagemPedMan()

            Case "AbrirMensagemPedMat"

                Enviar.Enabled = False
                LerMensagemPedMat()

            Case "AbrirMensagemPedCmp"
                Enviar.Enabled = False
                LerMensagemPedCmp()

            Case "AbrirMensagemPedCmpNovo"

                Enviar.Enabled = False
                LerMensagemPedCmp()

            ' A blank message starts with Alterar False, so closing an untouched form asks
            ' nothing. The first keystroke sets it through TextChanged.
            Case "IncluirMensagemPedMan"

                Text = Funções.LoadString("F2246")
                Responder.Enabled = False
                Alterar = False

            Case "IncluirMensagemPedMat"

                Text = Funções.LoadString("F2246")
                Responder.Enabled = False
                Alterar = False

            Case "IncluirMensagemPedCmp"

                Text = Funções.LoadString("F2246")
                Responder.Enabled = False
                Alterar = False

            Case "IncluirMensagemPedCmpNovo"

                Text = Funções.LoadString("F2246")
                Responder.Enabled = False
                Alterar = False

            ' The message is read first so that DataMensagem and Remetente exist, then the quoted
            ' header is prepended. The caret goes to position 0, above the two blank lines that
            ' precede the separator, so the reply is typed before the quote.
            Case "ResponderMensagemPedMan"

                LerMensagemPedMan()
                ResponderMensagem()
                With Mensagem
                    .SelectionStart = 0
                    .SelectionLength = 0
                End With

            Case "ResponderMensagemPedMat"

                LerMensagemPedMat()
                ResponderMensagem()
                With Mensagem
                    .SelectionStart = 0
                    .SelectionLength = 0
                End With

            Case "ResponderMensagemPedCmp"

                LerMensagemPedCmp()
                ResponderMensagem()
                With Mensagem
                    .SelectionStart = 0
                    .SelectionLength = 0
                End With

            Case "ResponderMensagemPedCmpNovo"

                LerMensagemPedCmp()
                ResponderMensagem()
                With Mensagem
                    .SelectionStart = 0
                    .SelectionLength = 0
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Each branch runs at most once per click. A Tag ending in PedCmpNovo does not end with
    ''' PedCmp, so the two purchase branches never both fire. Open-mode Tags such as
    ''' AbrirMensagemPedMat also match here after Responder has enabled Enviar.
    ''' </summary>
    Private Sub Enviar_Click(sender As Object, e As EventArgs) Handles Enviar.Click
        If Tag.ToString.EndsWith("PedMan") Then
            If GravarMensagemPedMan() Then
                DS.Clear()
                DialogResult = DialogResult.OK
            End If
        End If

        If Tag.ToString.EndsWith("PedMat") Then
            If GravarMensagemPedMat() Then
                DS.Clear()
                DialogResult = DialogResult.OK
            End If
        End If

        If Tag.ToString.EndsWith("PedCmp") Then
            If GravarMensagemPedCmp() Then
                DS.Clear()
                DialogResult = DialogResult.OK
            End If
        End If

        ' The dialog ends with OK only when the save routine returns True. On validation or insert
        ' failure it stays open with the text intact.
        If Tag.ToString.EndsWith("PedCmpNovo") Then
            If GravarMensagemPedCmp() Then
                DS.Clear()
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same confirm-then-Cancel sequence as the Escape handler.
    ''' </summary>
    Private Sub Fechar_Click(sender As Object, e As EventArgs)
        If ApagarMensagem() Then
            DS.Clear()
            DialogResult = DialogResult.Cancel
        End If
    End Sub

#End Region

#Region " EVENTOS DOS CAMPOS "

    ''' <summary>
    ''' Fires for programmatic assignments too, which is why every read routine resets Alterar after
    ''' it sets Mensagem.Text.
    ''' </summary>
    Private Sub Mensagem_TextChanged(sender As Object, e As EventArgs) Handles Mensagem.TextChanged
        Alterar = True
    End Sub

#End Region

#Region " EVENTOS DOS BOTÕES "

    ''' <summary>
    ''' From an open mode this switches the read-only view into a reply. The Tag is unchanged and
    ''' still ends with the family suffix, so Enviar_Click dispatches to the right save routine.
    ''' </summary>
    Private Sub Responder_Click(sender As Object, e As EventArgs) Handles Responder.Click
        ResponderMensagem()
    End Sub

#End Region

#Region " FUNÇÕES "

    ''' <summary>
    ''' Returns True when closing may proceed: either nothing changed, or the user answered Yes. No
    ''' is the default button.
    ''' </summary>
    Function ApagarMensagem() As Boolean

        Dim PosCursor As Integer = 0

        If Alterar Then

            ' The caret position is saved before the message box takes focus and put back when the
            ' user answers No.
            PosCursor = Mensagem.SelectionStart

            If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Return True
            Else
                Mensagem.SelectionStart = PosCursor
                Mensagem.SelectionLength = 0
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Saves a purchase-request message and shows it in whichever LVMsg of RegPedidoCmp or
    ''' RegPedidoCmpNovo matches the Tag suffix. Returns False on empty text, on a -1 code from the
    ''' code calculator, or on a failed insert.
    ''' </summary>
    Function GravarMensagemPedCmp() As Boolean
        Dim ItemAdd As System.Windows.Forms.ListViewItem

        Dim PosRepos As Integer = 0
        Dim Posic As Boolean = False

        Dim Campos(6) As Functions.Param
        Dim CamposAct(0) As Functions.Param

        ' Nothing is written unless the trimmed text is non-empty.
        If ValidarDados() Then

            ' CALCULAR O NOVO CÓDIOG DE MENSAGEM

            CodIntMensagem = Funções.CalcularCódigoMensagemReqCompra()

            ' A value of -1 means no new code could be produced, so nothing is inserted.
            If CodIntMensagem <> -1 Then

                ' GUARDAR NA BASE DE DADOS

                Campos(0).Campo = "UltMsgPed"
                Campos(0).Tipo = DbType.Double
                Campos(0).Valor = CodIntMensagem

                Campos(1).Campo = "UltReqCmp"
                Campos(1).Tipo = DbType.Double
                Campos(1).Valor = CodIntPedido

                Campos(2).Campo = "CodFunCnr"
                Campos(2).Tipo = DbType.String
                Campos(2).Valor = Principal.Utilizador.CodFuncionario

                Campos(3).Campo = "DatMsgPed"
                Campos(3).Tipo = DbType.DateTime
                Campos(3).Valor = Now

                Campos(4).Campo = "TxtMsgPed"
                Campos(4).Tipo = DbType.String
                Campos(4).Valor = Mensagem.Text

                Campos(5).Campo = "ScrMsgPed"
                Campos(5).Tipo = DbType.Boolean
                Campos(5).Valor = True

                Campos(6).Campo = "FlgMsgPed"
                Campos(6).Tipo = DbType.Boolean
                Campos(6).Valor = True

                ' The parent request is flagged only after the message row is inserted. The result
                ' of that update is not checked, and True is returned regardless.
                If Funções.BDInserir("MensagensReqCompra", Campos) Then

                    CamposAct(0).Campo = "FlgCliMsg"
                    CamposAct(0).Tipo = DbType.Boolean
                    CamposAct(0).Valor = True

                    Funções.BDActualizar("ReqCompra", CamposAct, "UltReqCmp = " & CodIntPedido)

                    ' ACTUALIZAR O LV PRINCIPAL

                    ItemAdd = New ListViewItem

                    With ItemAdd
                        .Tag = CodIntMensagem

                        ' Rows are labelled with Principal.Utilizador.Texto, except for the code
                        ' "CYBEREN", which is labelled with the code itself. The search below
                        ' makes the same choice, otherwise it would not reach the new row.
                        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                            .Text = Principal.Utilizador.Texto
                        Else
                            .Text = Principal.Utilizador.CodFuncionario
                        End If

                        .SubItems.Add(Now.ToString(Propriedades.DateFormat & " HH:mm"))

                        ' The summary column holds the first line of the trimmed text. A reply
                        ' with nothing typed above the quote starts with the underscore separator
                        ' once trimmed, so the summary is left empty. For example, "Bom dia" +
                        ' NewLine + "resto" gives "Bom dia".
                        If Mensagem.Text.Trim.StartsWith("_") Then
                            .SubItems.Add("")

                        Else
                            If Mensagem.Text.Trim.Contains(Environment.NewLine) Then
                                .SubItems.Add(Mensagem.Text.Trim.Substring(0, Mensagem.Text.Trim.IndexOf(Environment.NewLine)))
                            Else
                                .SubItems.Add(Mensagem.Text.Trim)
                            End If
                        End If

                        .Font = New Drawing.Font("Segoe UI", 9.75!, FontStyle.Regular)
                        ' Image index 3 marks purchase messages. The PedMat and PedMan rows use 4
                        ' and 6.
                        .ImageIndex = 3
                    End With

                    ' Only one of this block and the PedCmpNovo block below can run for a given
                    ' Tag, so PosRepos and Posic start fresh in each.
                    If Tag.ToString.EndsWith("PedCmp") Then

                        RegPedidoCmp.LVMsg.Items.Add(ItemAdd)

                        ' FindItemWithText searches only item text (not subitems) from PosRepos
                        ' onward, matching by prefix. The loop steps past rows by the same user
                        ' until one carries the new code in its Tag. For example, rows of this
                        ' user at indexes 0 and 2 with Tags 5 and 12, new code 12: the first hit
                        ' is index 0, PosRepos becomes 1, the second hit is index 2 and is
                        ' selected.
                        Do
                            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                                ItemAdd = RegPedidoCmp.LVMsg.FindItemWithText(Principal.Utilizador.Texto, False, PosRepos)
                            Else
                                ItemAdd = RegPedidoCmp.LVMsg.FindItemWithText(Principal.Utilizador.CodFuncionario, False, PosRepos)
                            End If

                            ' Tag is an Object and CodIntMensagem an Integer, so this comparison
                            ' is late-bound.
                            If ItemAdd.Tag = CodIntMensagem Then
                                With ItemAdd
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                                Posic = True
                            Else
                                PosRepos = ItemAdd.Index + 1
                            End If

                        Loop Until Posic

                    End If

                    ' Same add-and-locate sequence as above, on the RegPedidoCmpNovo list.
                    If Tag.ToString.EndsWith("PedCmpNovo") Then

                        RegPedidoCmpNovo.LVMsg.Items.Add(ItemAdd)
                        Do
                            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                                ItemAdd = RegPedidoCmpNovo.LVMsg.FindItemWithText(Principal.Utilizador.Texto, False, PosRepos)
                            Else
                                ItemAdd = RegPedidoCmpNovo.LVMsg.FindItemWithText(Principal.Utilizador.CodFuncionario, False, PosRepos)
                            End If

                            If ItemAdd.Tag = CodIntMensagem Then
                                With ItemAdd
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                                Posic = True
                            Else
                                PosRepos = ItemAdd.Index + 1
                            End If

                        Loop Until Posic

                    End If

                    Return True

                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Saves a PedMan message into MensagensPTs, keyed by the string CodPedido, and flags the PTs
    ''' row. No -1 check is made on the calculated code. The new row is selected through the item
    ''' returned by Items.Add rather than by searching.
    ''' </summary>
    Function GravarMensagemPedMan() As Boolean

        Dim Campos(6) As Functions.Param
        Dim CamposAct(0) As Functions.Param

        If ValidarDados() Then

            ' CALCULAR O NOVO CÓDIOG DE MENSAGEM

            CodIntMensagem = Funções.CalcularCódigoMensagemPTs

            ' GUARDAR NA BASE DE DADOS

            Campos(0).Campo = "UltMsgPed"
            Campos(0).Tipo = DbType.Double
            Campos(0).Valor = CodIntMensagem

            Campos(1).Campo = "NroPedTrb"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = CodPedido

            Campos(2).Campo = "CodFunCnr"
            Campos(2).Tipo = DbType.String
            Campos(2).Valor = Principal.Utilizador.CodFuncionario

            Campos(3).Campo = "DatMsgPed"
            Campos(3).Tipo = DbType.DateTime
            Campos(3).Valor = Now

            Campos(4).Campo = "TxtMsgPed"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = Mensagem.Text

            Campos(5).Campo = "ScrMsgPed"
            Campos(5).Tipo = DbType.Boolean
            Campos(5).Valor = True

            Campos(6).Campo = "FlgMsgPed"
            Campos(6).Tipo = DbType.Boolean
            Campos(6).Valor = True

            If Funções.BDInserir("MensagensPTs", Campos) Then

                CamposAct(0).Campo = "FlgCliMsg"
                CamposAct(0).Tipo = DbType.Boolean
                CamposAct(0).Valor = True

                ' FixString is applied to the request number because it sits inside single quotes
                ' in the filter.
                Funções.BDActualizar("PTs", CamposAct, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'")

                ' ACTUALIZAR O LV PRINCIPAL

                Dim ItemAdd = New ListViewItem With {.Tag = CodIntMensagem}

                If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                    ItemAdd.Text = Principal.Utilizador.Texto
                Else
                    ItemAdd.Text = Principal.Utilizador.CodFuncionario
                End If

                ItemAdd.SubItems.Add(Now.ToString(Propriedades.DateFormat & " HH:mm"))

                If Mensagem.Text.Trim.StartsWith("_") Then
                    ItemAdd.SubItems.Add("")

                Else
                    If Mensagem.Text.Trim.Contains(Environment.NewLine) Then
                        ItemAdd.SubItems.Add(Mensagem.Text.Trim.Substring(0, Mensagem.Text.Trim.IndexOf(Environment.NewLine)))
                    Else
                        ItemAdd.SubItems.Add(Mensagem.Text.Trim)
                    End If
                End If

                ItemAdd.Font = New Drawing.Font("Segoe UI", 9.75!, FontStyle.Regular)
                ItemAdd.ImageIndex = 6

                ' Items.Add returns the item that was added, so the IsNot Nothing check below
                ' guards only the selection steps.
                ItemAdd = EstadoPedido.LVMsg.Items.Add(ItemAdd)

                If ItemAdd IsNot Nothing Then
                    ItemAdd.Selected = True
                    ItemAdd.Focused = True
                    ItemAdd.EnsureVisible()
                End If

                Return True

            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Saves a PedMat message into MensagensReqSaida, flags the Req_Saida row and locates the new
    ''' row in RegPedidoMat.LVMsg with the same search loop as the purchase path.
    ''' </summary>
    Function GravarMensagemPedMat() As Boolean
        Dim ItemAdd As System.Windows.Forms.ListViewItem

        Dim PosRepos As Integer = 0
        Dim Posic As Boolean = False

        Dim Campos(6) As Functions.Param
        Dim CamposAct(0) As Functions.Param

        If ValidarDados() Then

            ' CALCULAR O NOVO CÓDIOG DE MENSAGEM

            CodIntMensagem = Funções.CalcularCódigoMensagemReqSaida()

            If CodIntMensagem <> -1 Then

                ' GUARDAR NA BASE DE DADOS

                Campos(0).Campo = "UltMsgPed"
                Campos(0).Tipo = DbType.Double
                Campos(0).Valor = CodIntMensagem

                Campos(1).Campo = "UltReqInt"
                Campos(1).Tipo = DbType.Double
                Campos(1).Valor = CodIntPedido

                Campos(2).Campo = "CodFunCnr"
                Campos(2).Tipo = DbType.String
                Campos(2).Valor = Principal.Utilizador.CodFuncionario

                Campos(3).Campo = "DatMsgPed"
                Campos(3).Tipo = DbType.DateTime
                Campos(3).Valor = Now

                Campos(4).Campo = "TxtMsgPed"
                Campos(4).Tipo = DbType.String
                Campos(4).Valor = Mensagem.Text

                Campos(5).Campo = "ScrMsgPed"
                Campos(5).Tipo = DbType.Boolean
                Campos(5).Valor = True

                Campos(6).Campo = "FlgMsgPed"
                Campos(6).Tipo = DbType.Boolean
                Campos(6).Valor = True

                If Funções.BDInserir("MensagensReqSaida", Campos) Then

                    CamposAct(0).Campo = "FlgCliMsg"
                    CamposAct(0).Tipo = DbType.Boolean
                    CamposAct(0).Valor = True

                    ' The numeric request key is concatenated unquoted, unlike the PedMan filter.
                    Funções.BDActualizar("Req_Saida", CamposAct, "UltReqInt = " & CodIntPedido)

                    ItemAdd = New ListViewItem

                    With ItemAdd
                        .Tag = CodIntMensagem

                        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                            .Text = Principal.Utilizador.Texto
                        Else
                            .Text = Principal.Utilizador.CodFuncionario
                        End If

                        .SubItems.Add(Now.ToString(Propriedades.DateFormat & " HH:mm"))

                        If Mensagem.Text.Trim.StartsWith("_") Then
                            .SubItems.Add("")

                        Else
                            If Mensagem.Text.Trim.Contains(Environment.NewLine) Then
                                .SubItems.Add(Mensagem.Text.Trim.Substring(0, Mensagem.Text.Trim.IndexOf(Environment.NewLine)))
                            Else
                                .SubItems.Add(Mensagem.Text.Trim)
                            End If
                        End If

                        .Font = New Drawing.Font("Segoe UI", 9.75!, FontStyle.Regular)
                        .ImageIndex = 4
                    End With

                    RegPedidoMat.LVMsg.Items.Add(ItemAdd)
                    ' Loops forward by index until the row whose Tag equals the new code is found.
                    ' The row's label must match the same user text chosen above for it to be
                    ' reached.
                    Do
                        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                            ItemAdd = RegPedidoMat.LVMsg.FindItemWithText(Principal.Utilizador.Texto, False, PosRepos)
                        Else
                            ItemAdd = RegPedidoMat.LVMsg.FindItemWithText(Principal.Utilizador.CodFuncionario, False, PosRepos)
                        End If

                        If ItemAdd.Tag = CodIntMensagem Then
                            With ItemAdd
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                            End With
                            Posic = True
                        Else
                            PosRepos = ItemAdd.Index + 1
                        End If

                    Loop Until Posic

                    Return True

                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Loads the message whose code is the Tag of the first selected row in the owning purchase
    ''' list, so that list must have a selection when the dialog opens.
    ''' </summary>
    Sub LerMensagemPedCmp()

        Dim Cmd As String = String.Empty

        If Tag.ToString.EndsWith("PedCmp") Then
            ' The LEFT JOIN keeps the message when no Funcionario row exists. NomFunCnr is then
            ' null and the sender is shown as the code alone.
            Cmd = "SELECT MensagensReqCompra.DatMsgPed, MensagensReqCompra.CodFunCnr, Funcionario.NomFunCnr, MensagensReqCompra.TxtMsgPed FROM (MensagensReqCompra LEFT JOIN Funcionario ON MensagensReqCompra.CodFunCnr = Funcionario.CodFunCnr) WHERE MensagensReqCompra.UltMsgPed = " & RegPedidoCmp.LVMsg.SelectedItems(0).Tag
        ElseIf Tag.ToString.EndsWith("PedCmpNovo") Then
            Cmd = "SELECT MensagensReqCompra.DatMsgPed, MensagensReqCompra.CodFunCnr, Funcionario.NomFunCnr, MensagensReqCompra.TxtMsgPed FROM (MensagensReqCompra LEFT JOIN Funcionario ON MensagensReqCompra.CodFunCnr = Funcionario.CodFunCnr) WHERE MensagensReqCompra.UltMsgPed = " & RegPedidoCmpNovo.LVMsg.SelectedItems(0).Tag
        End If

        DS = Funções.BDSelect(Cmd)

        ' With no table or no row, DataMensagem, Remetente and the text keep their previous
        ' values, and the form still becomes read-only below.
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)

                        If Not .IsNull("DatMsgPed") Then
                            DataMensagem = DS.Tables(0).Rows(0)("DatMsgPed")
                        Else
                            DataMensagem = Nothing
                        End If

                        ' Remetente becomes "CODE - Name" when both parts are present, the code
                        ' alone when the name is null or empty, and empty when the code is
                        ' missing. An empty Remetente later stops the reply header from being
                        ' added.
                        Remetente = ""

                        If Not .IsNull("CodFunCnr") AndAlso DS.Tables(0).Rows(0)("CodFunCnr") <> "" Then

                            Remetente = DS.Tables(0).Rows(0)("CodFunCnr")

                            If Not .IsNull("NomFunCnr") AndAlso DS.Tables(0).Rows(0)("NomFunCnr") <> "" Then
                                Remetente = Remetente & " - " & DS.Tables(0).Rows(0)("NomFunCnr")
                            End If
                        End If

                        If Not .IsNull("TxtMsgPed") Then
                            Mensagem.Text = DS.Tables(0).Rows(0)("TxtMsgPed")
                        End If

                    End With

                Catch ex As Exception

                End Try
            End If
        End If

        ' The DataSet is emptied right after the single row has been copied into fields.
        DS.Clear()

        With Mensagem
            .SelectionStart = 0
            .SelectionLength = 0
            .ReadOnly = True
        End With

        ' Reset after the text assignment, whose TextChanged event sets Alterar back to True.
        Alterar = False

    End Sub

    ''' <summary>
    ''' Reads from EstadoPedido.LVMsg by the selected row's Tag, which has three cases. "PT" shows
    ''' the request's own PTs fields (DatNcsPed, ObsStaPed) as if they were a message. "-1" clears
    ''' the view. Any other value is a MensagensPTs code looked up together with CodPedido. With no
    ''' selection nothing is loaded, but the text still becomes read-only.
    ''' </summary>
    Sub LerMensagemPedMan()

        Dim Comando As String = String.Empty

        With EstadoPedido.LVMsg

            If .SelectedItems.Count <> 0 Then

                If .SelectedItems(0).Tag.ToString = "PT" Then

                    ' The request itself is the source here, so the date comes from DatNcsPed and
                    ' the text from ObsStaPed instead of the message columns.
                    Comando = "SELECT PTs.DatNcsPed, PTs.CodFunCnr, Funcionario.NomFunCnr, PTs.ObsStaPed FROM (PTs LEFT JOIN Funcionario ON PTs.CodFunCnr = Funcionario.CodFunCnr) WHERE PTs.NroPedTrb = '" & Funções.FixString(CodPedido) & "'"

                    DS = Funções.BDSelect(Comando)

                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then
                            ' Errors while copying the row are swallowed, so fields assigned
                            ' before the failure keep their new values and the rest keep their old
                            ' ones.
                            Try
                                With DS.Tables(0).Rows(0)

                                    If Not .IsNull("DatNcsPed") Then
                                        DataMensagem = DS.Tables(0).Rows(0)("DatNcsPed")
                                    Else
                                        DataMensagem = Nothing
                                    End If

                                    Remetente = ""

                                    If Not .IsNull("CodFunCnr") AndAlso DS.Tables(0).Rows(0)("CodFunCnr") <> "" Then

                                        Remetente = DS.Tables(0).Rows(0)("CodFunCnr")

                                        If Not .IsNull("NomFunCnr") AndAlso DS.Tables(0).Rows(0)("NomFunCnr") <> "" Then
                                            Remetente = Remetente & " - " & DS.Tables(0).Rows(0)("NomFunCnr")
                                        End If
                                    End If

                                    If Not .IsNull("ObsStaPed") Then
                                        Mensagem.Text = DS.Tables(0).Rows(0)("ObsStaPed")
                                    End If

                                End With

                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    DS.Clear()

                ElseIf .SelectedItems(0).Tag.ToString <> "-1" Then

                    ' Filtering on both the request number and the message code keeps the lookup
                    ' within the current request.
                    Comando = "SELECT MensagensPTs.DatMsgPed, MensagensPTs.CodFunCnr, Funcionario.NomFunCnr, MensagensPTs.TxtMsgPed" _
                    & " FROM (MensagensPTs LEFT JOIN Funcionario ON MensagensPTs.CodFunCnr = Funcionario.CodFunCnr)" _
                    & " WHERE MensagensPTs.NroPedTrb = '" & Funções.FixString(CodPedido) & "'" _
                    & " AND MensagensPTs.UltMsgPed = " & .SelectedItems(0).Tag

                    DS = Funções.BDSelect(Comando)

                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then
                            Try
                                With DS.Tables(0).Rows(0)

                                    If Not .IsNull("DatMsgPed") Then
                                        DataMensagem = DS.Tables(0).Rows(0)("DatMsgPed")
                                    Else
                                        DataMensagem = Nothing
                                    End If

                                    Remetente = ""

                                    If Not .IsNull("CodFunCnr") AndAlso DS.Tables(0).Rows(0)("CodFunCnr") <> "" Then

                                        Remetente = DS.Tables(0).Rows(0)("CodFunCnr")

                                        If Not .IsNull("NomFunCnr") AndAlso DS.Tables(0).Rows(0)("NomFunCnr") <> "" Then
                                            Remetente = Remetente & " - " & DS.Tables(0).Rows(0)("NomFunCnr")
                                        End If
                                    End If

                                    If Not .IsNull("TxtMsgPed") Then
                                        Mensagem.Text = DS.Tables(0).Rows(0)("TxtMsgPed")
                                    End If

                                End With
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    DS.Clear()

                Else
                    ' Clearing DataMensagem and Remetente here means a later reply adds no quoted
                    ' header.
                    DataMensagem = Nothing
                    Remetente = ""
                    Mensagem.Text = ""
                End If
            End If
        End With

        With Mensagem
            .SelectionStart = 0
            .SelectionLength = 0
            .ReadOnly = True
        End With

        Alterar = False

    End Sub

    ''' <summary>
    ''' Same read as the purchase path, on MensagensReqSaida, using the Tag of the first selected
    ''' row of RegPedidoMat.LVMsg, which therefore needs a selection.
    ''' </summary>
    Sub LerMensagemPedMat()

        Dim Comando As String = String.Empty

        Comando = "SELECT MensagensReqSaida.DatMsgPed, MensagensReqSaida.CodFunCnr, Funcionario.NomFunCnr, MensagensReqSaida.TxtMsgPed FROM (MensagensReqSaida LEFT JOIN Funcionario ON MensagensReqSaida.CodFunCnr = Funcionario.CodFunCnr) WHERE MensagensReqSaida.UltMsgPed = " & RegPedidoMat.LVMsg.SelectedItems(0).Tag

        DS = Funções.BDSelect(Comando)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)

                        If Not .IsNull("DatMsgPed") Then
                            DataMensagem = DS.Tables(0).Rows(0)("DatMsgPed")
                        Else
                            DataMensagem = Nothing
                        End If

                        Remetente = ""

                        If Not .IsNull("CodFunCnr") AndAlso DS.Tables(0).Rows(0)("CodFunCnr") <> "" Then

                            Remetente = DS.Tables(0).Rows(0)("CodFunCnr")

                            If Not .IsNull("NomFunCnr") AndAlso DS.Tables(0).Rows(0)("NomFunCnr") <> "" Then
                                Remetente = Remetente & " - " & DS.Tables(0).Rows(0)("NomFunCnr")
                            End If
                        End If

                        If Not .IsNull("TxtMsgPed") Then
                            Mensagem.Text = DS.Tables(0).Rows(0)("TxtMsgPed")
                        End If

                    End With

                Catch ex As Exception

                End Try
            End If
        End If

        DS.Clear()

        With Mensagem
            .SelectionStart = 0
            .SelectionLength = 0
            .ReadOnly = True
        End With

        Alterar = False

    End Sub

    ''' <summary>
    ''' Makes the text editable, swaps the buttons so only Enviar is active, and quotes the loaded
    ''' message. The quote is two blank lines, an underscore separator, sender and date labels, a
    ''' blank line, then the old text.
    ''' </summary>
    Sub ResponderMensagem()

        Enviar.Enabled = True

        Responder.Enabled = False

        Mensagem.ReadOnly = False

        ' DataMensagem is compared with Nothing, meaning the Date default, so the header is added
        ' only when a date was read and a sender is known. Otherwise the old text stays as it is,
        ' but editable.
        If DataMensagem <> Nothing And Remetente <> "" Then

            ' The leading underscores are what the save routines detect to leave the list summary
            ' empty when nothing was typed above the quote.
            Mensagem.Text = Environment.NewLine + Environment.NewLine + "_________________________________________________________________________________________" + Environment.NewLine + Funções.LoadString("F0006") + ": " + Remetente + Environment.NewLine + Funções.LoadString("F2245") + ": " + DataMensagem.ToString(Propriedades.DateFormat & " HH:mm") + Environment.NewLine + Environment.NewLine + Mensagem.Text


        End If

        Mensagem.Focus()
        Mensagem.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Rejects text that is empty or only whitespace, shows a message and returns focus to the text
    ''' box. Enviar only calls the save routines, and each of them calls this check before writing
    ''' anything.
    ''' </summary>
    Function ValidarDados() As Boolean

        ' TEXTO

        If String.IsNullOrEmpty(Mensagem.Text.Trim) Then
            MsgBox(Funções.LoadString("F2247"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            Mensagem.Focus()
            Return False
        End If


        Return True

    End Function


#End Region

End Class
