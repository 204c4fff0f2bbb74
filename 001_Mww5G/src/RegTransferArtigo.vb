' Edits one line of a stock transfer: an article leaving warehouse Armazem for ArmazemDestino,
' optionally from a source lot to a destination lot, with quantity, unit cost, VAT rate and total.
' Me.Tag picks the mode. "AbrirTransferArtigo" loads the Movimentos row selected in
' RegTransfer.ListView and pages through the list. "IncluirTransferArtigo" inserts a bare
' Movimentos row first, fills it on save, and deletes it on cancel or user close. A code typed or
' picked is confirmed into the control's Tag, resolved by CarregarArtigo and CarregarLote*, priced
' by CalcularCustoTotal, checked by ValidarDados and written by GravarTransferenciaArtigo. That
' last method also updates the parent list. The Alterar flag mutes the TextChanged handlers while
' the code itself fills the controls.
Imports Mww5G.PrincipalMDI
Imports ObsaRen
Imports System.Windows.Forms

Public Class RegTransferArtigo

#Region " Declarações "

    ''' <summary>
    ''' All three helpers are bound to the same Principal.Produto, so strings, licence checks and
    ''' settings come from one product context.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' While False, the TextChanged handlers neither enable Aplicar nor recalculate.
    ''' LerTransferenciaArtigo and the reset after Aplicar set it False, so filling controls from
    ''' code is not taken as a user edit.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Caret positions where CodArtigo_KeyUp appends a dot. They are set only when
    ''' PontosAutoCodArtigo is on. With 2, 3 and 2 digits per level they become 2, 6 and 9, one past
    ''' each previous dot.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0

    ''' <summary>
    ''' Zero-based index of the current record in RegTransfer.ListView; TotalReg is that list's item
    ''' count. Both are set only by AbrirTransferenciaArtigo, so navigation assumes open mode.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

    ''' <summary>
    ''' Read from FlgCnsLid. When True, LerTransferenciaArtigo disables the editing controls, and a
    ''' save paints the list row grey with image 1.
    ''' </summary>
    Private ArtigoConsolidado As Boolean = False
    ''' <summary>
    ''' UltMovMto key of the Movimentos row being edited. It is -1 until a row is read or inserted,
    ''' and every update, delete and duplicate check is keyed on it.
    ''' </summary>
    Private CodIntMovimento As Integer = -1
    ''' <summary>
    ''' ItmMovMto item number of this line. It comes from the row when reading; when inserting it is
    ''' the number of existing transfer lines plus one.
    ''' </summary>
    Private CodItem As Integer = 0

    Private MateriaisParam As New MateriaisParam
    ''' <summary>
    ''' Cached records for the source and destination warehouses and lots. The Carregar* methods
    ''' reload them only when their key fields differ from the current codes, so repeated focus
    ''' changes keep the loaded data.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    Private RegArtigoDestino As Functions.Artigo
    Private RegLoteOrigem As Functions.Lote
    Private RegLoteDestino As Functions.Lote

    ''' <summary>
    ''' The caller sets these before showing the form. CodIntTransferencia is the UltTrfcia value
    ''' that links every line of one transfer.
    ''' </summary>
    Public Armazem As String
    Public ArmazemDestino As String
    Public CodIntTransferencia As Integer

#End Region

#Region " Eventos do Form "

    ''' <summary>
    ''' The placeholder row inserted in include mode is removed only when FechadoPeloUtilizador
    ''' reports a close by the user. Open mode never deletes anything here.
    ''' </summary>
    Private Sub RegTransferArtigo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirTransferArtigo" Then ApagarTransferenciaArtigo()
        End If

    End Sub

    ''' <summary>
    ''' Fills captions from resource keys, computes the dot positions for article codes, loads the
    ''' VAT list, then prepares the form for the mode held in Me.Tag.
    ''' </summary>
    Private Sub RegTransferArtigo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '********************************************************************************************************************
        'Parametrização de Materiais
        '********************************************************************************************************************
        MateriaisParam = Propriedades.MateriaisParam

        '********************************************************************************************************************
        'Inicialização do form
        '********************************************************************************************************************
        With Funções
            Artigo.Text = .LoadString("F0045")
            LBLoteOrigem.Text = .LoadString("F3401") + ":"
            LBLoteDestino.Text = .LoadString("F3402") + ":"
            LBQtdArtigo.Text = .LoadString("F0117") + ":"
            LBUndArtigo.Text = .LoadString("F0166") + ":"
            LBCustoArtigo.Text = .LoadString("F0200") + ":"
            LBTXIVA.Text = .LoadString("F0138") + " %:"
            LBCustoTotal.Text = .LoadString("F0672") + ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            ToolTip.ToolTipTitle = .LoadString("F1951") + ":"

            ToolTipLote.SetToolTip(LoteOrigem, .LoadString("F3388"))
            ToolTipLote.SetToolTip(LoteDestino, .LoadString("F3388"))
        End With

        '********************************************************************************************************************
        'Número de algarismos de cada nível do código artigo
        '********************************************************************************************************************
        If Propriedades.PontosAutoCodArtigo = True Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        '********************************************************************************************************************
        'Carregar IVA
        '********************************************************************************************************************
        Funções.CarregarIVAMovimentos(TXIVA)

        '********************************************************************************************************************
        'Abrir 
        '********************************************************************************************************************
        If Me.Tag = "AbrirTransferArtigo" Then

            Me.Text = Funções.LoadString("F2092")

            ' Needs an item selected in RegTransfer.ListView, since AbrirTransferenciaArtigo reads
            ' SelectedItems(0).
            AbrirTransferenciaArtigo()

            ' Disabled after loading, because a freshly read record has no unsaved changes.
            Aplicar.Enabled = False

        End If

        '********************************************************************************************************************
        'Incluir 
        '********************************************************************************************************************
        If Me.Tag = "IncluirTransferArtigo" Then

            Me.Text = Funções.LoadString("F2093")

            ' Navigation makes no sense for a new line, so the record buttons and counter are
            ' hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' The row is inserted before the user types anything. If insertion fails, setting
            ' DialogResult closes the modal form as cancelled.
            If IncluirTransferenciaArtigo() = False Then DialogResult = DialogResult.Cancel

            ArtigoConsolidado = False

            ' Lot controls stay off until CarregarArtigo finds an article managed by lots.
            LBLoteOrigem.Enabled = False : CodLoteOrigem.Enabled = False : LoteOrigem.Enabled = False
            LBLoteDestino.Enabled = False : CodLoteDestino.Enabled = False : LoteDestino.Enabled = False

            ' Each Tag holds the raw value and each Text the formatted one. An empty
            ' CustoArtigo.Tag makes CalcularCustoTotal treat the cost as missing, which gives a
            ' total of 0.
            QtdArtigo.Tag = 0 : QtdArtigo.Text = 0.ToDecimal
            CustoArtigo.Tag = "" : CustoArtigo.Text = ""
            CustoTotal.Tag = 0 : CustoTotal.Text = 0.ToDecimal

            CodArtigo.Focus()

            ' Set last, because the assignments above may already have fired TextChanged handlers
            ' that enable it.
            Aplicar.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' The quantity tooltip is shown at a fixed offset from QtdArtigo, so it is hidden whenever the
    ''' form moves rather than left in the old place.
    ''' </summary>
    Private Sub RegTransferArtigo_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged

        ToolTip.Hide(QtdArtigo)

    End Sub

#End Region

#Region " Eventos dos Objectos "

    ''' <summary>
    ''' Saves without closing. In include mode a successful save also starts a fresh line: it
    ''' inserts a new placeholder row and clears the inputs.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        '********************************************************************************************************************
        'Abrir
        '********************************************************************************************************************
        If Me.Tag = "AbrirTransferArtigo" Then
            'Verificar permissões e licenciamento
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then
                If GravarTransferenciaArtigo() = True Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        '********************************************************************************************************************
        'Incluir
        '********************************************************************************************************************
        If Me.Tag = "IncluirTransferArtigo" Then
            'Verificar permissões e licenciamento
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then
                ' In both modes a save is attempted only after the licence check and the MAT007
                ' access check pass; AndAlso skips the access check if the licence fails.
                If GravarTransferenciaArtigo() = True Then

                    ' Muted so that clearing the fields below does not re-enable Aplicar or
                    ' trigger recalculation.
                    Alterar = False

                    ' The saved line was already added to the list by GravarTransferenciaArtigo.
                    ' This call gets a new CodIntMovimento and the next CodItem for the following
                    ' line.
                    If IncluirTransferenciaArtigo() = False Then DialogResult = DialogResult.Cancel

                    CodArtigo.Tag = "" : CodArtigo.Text = ""

                    LBLoteOrigem.Enabled = False : CodLoteOrigem.Tag = "" : CodLoteOrigem.Text = "" : CodLoteOrigem.Enabled = False : LoteOrigem.Enabled = False
                    LBLoteDestino.Enabled = False : CodLoteDestino.Tag = "" : CodLoteDestino.Text = "" : CodLoteDestino.Enabled = False : LoteDestino.Enabled = False

                    QtdArtigo.Tag = 0 : QtdArtigo.Text = 0.ToDecimal
                    UndArtigo.Text = ""
                    CustoArtigo.Tag = "" : CustoArtigo.Text = ""
                    CustoTotal.Tag = 0 : CustoTotal.Text = 0.ToDecimal

                    ArtigoConsolidado = False

                    Aplicar.Enabled = False

                    ' Re-enabled only after every field is reset and Aplicar is disabled.
                    Alterar = True

                End If
            End If
        End If

    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Artigo.Click

        ' Focus returns to the code box so that its LostFocus later confirms the chosen code.
        SeleccionarArtigo()

        CodArtigo.Focus()

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        If Me.Tag = "AbrirTransferArtigo" Then DialogResult = DialogResult.Cancel

        ' In include mode the form closes only if deleting the placeholder row reports success.
        ' The untyped result is converted with CBool.
        If Me.Tag = "IncluirTransferArtigo" Then
            If CBool(ApagarTransferenciaArtigo()) = True Then DialogResult = DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' Shared by the three code boxes: selecting all on entry lets a new code replace the old one
    ''' in one keystroke.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodLoteOrigem.GotFocus, CodLoteDestino.GotFocus

        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown

        ' F4 opens the same article selector as the Artigo button.
        If e.KeyCode = Keys.F4 Then SeleccionarArtigo()

    End Sub

    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress

        ' Typing a dot clears the confirmed code, so CodArtigo_LostFocus adopts the whole typed
        ' text as the new code.
        If e.KeyChar = "." Then CodArtigo.Tag = ""

    End Sub

    ''' <summary>
    ''' When automatic dots are on, a dot is added once the caret sits at the end of the text on a
    ''' level boundary. With boundaries 2, 6 and 9, typing "12" gives "12." and "12.345" gives
    ''' "12.345.". Back, Left and Right are excluded, so deleting a dot does not bring it straight
    ''' back.
    ''' </summary>
    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp

        If Propriedades.PontosAutoCodArtigo = True Then
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
                Select Case True
                    Case CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart
                        CodArtigo.Text &= "." : CodArtigo.SelectionStart = CodArtigo.Text.Length
                    Case CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart
                        CodArtigo.Text &= "." : CodArtigo.SelectionStart = CodArtigo.Text.Length
                    Case CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart
                        CodArtigo.Text &= "." : CodArtigo.SelectionStart = CodArtigo.Text.Length
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' CarregarArtigo writes the article's Texto into the box, so the text shown can be longer than
    ''' the code in Tag. The stored code is kept while the text still begins with it; otherwise the
    ''' typed text becomes the code to look up.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus

        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        Else
            If CodArtigo.Tag <> "" Then
                If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then CodArtigo.Tag = CodArtigo.Text
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If
        End If

        CarregarArtigo()

    End Sub

    ''' <summary>
    ''' Shared by the three code boxes. Once the text no longer begins with the confirmed code, Tag
    ''' is cleared, so the next LostFocus takes the typed text. For example, Tag "AB1" with text
    ''' edited to "AB2" clears Tag.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodLoteOrigem.TextChanged, CodLoteDestino.TextChanged

        If Alterar = True Then

            Aplicar.Enabled = True

            Dim Codigo As TextBox = DirectCast(sender, TextBox)

            If Codigo.Tag IsNot Nothing Then
                If Codigo.Text.StartsWith(Codigo.Tag) = False Then Codigo.Tag = ""
            End If

        End If

    End Sub

    Private Sub CodLoteDestino_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLoteDestino.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarLoteDestino()

    End Sub

    ''' <summary>
    ''' Same confirm-then-load rule as the article box, resolving the code against the destination
    ''' warehouse.
    ''' </summary>
    Private Sub CodLoteDestino_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLoteDestino.LostFocus

        If CodLoteDestino.Text = "" Then
            CodLoteDestino.Tag = ""
        Else
            If CodLoteDestino.Tag <> "" Then
                If CodLoteDestino.Text.StartsWith(CodLoteDestino.Tag) = False Then CodLoteDestino.Tag = CodLoteDestino.Text
            Else
                CodLoteDestino.Tag = CodLoteDestino.Text
            End If
        End If

        CarregarLoteDestino()

    End Sub

    Private Sub CodLoteOrigem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLoteOrigem.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarLoteOrigem()

    End Sub

    ''' <summary>
    ''' Same confirm-then-load rule, resolving the code against the source warehouse. That lookup
    ''' also refreshes the unit cost and the balance tooltip.
    ''' </summary>
    Private Sub CodLoteOrigem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLoteOrigem.LostFocus

        If CodLoteOrigem.Text = "" Then
            CodLoteOrigem.Tag = ""
        Else
            If CodLoteOrigem.Tag <> "" Then
                If CodLoteOrigem.Text.StartsWith(CodLoteOrigem.Tag) = False Then CodLoteOrigem.Tag = CodLoteOrigem.Text
            Else
                CodLoteOrigem.Tag = CodLoteOrigem.Text
            End If
        End If

        CarregarLoteOrigem()

    End Sub

    ''' <summary>
    ''' These read-only fields get a one-pixel CadetBlue frame. Width and height are reduced by one
    ''' so the right and bottom edges fall inside the control.
    ''' </summary>
    Private Sub CustoArtigo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CustoArtigo.Paint, UndArtigo.Paint

        Dim Rectangulo As New System.Drawing.Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, Rectangulo)

    End Sub

    ''' <summary>
    ''' On entering the quantity, the balance text set by CarregarArtigo or CarregarLoteOrigem is
    ''' shown 20 pixels below the box, but only if one was set.
    ''' </summary>
    Private Sub CustoTotal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles QtdArtigo.GotFocus, CustoTotal.GotFocus

        DirectCast(sender, TextBox).SelectAll()

        If sender.Equals(QtdArtigo) AndAlso Not ToolTip.GetToolTip(QtdArtigo) = "" Then ToolTip.Show(ToolTip.GetToolTip(QtdArtigo), QtdArtigo, New Point(0, 20))

    End Sub

    Private Sub CustoTotal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles QtdArtigo.KeyPress, CustoTotal.KeyPress, TXIVA.KeyPress

        ' Each typed character is filtered through ValidarNumero for quantity, total and VAT rate
        ' alike.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)

    End Sub

    Private Sub CustoTotal_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus

        ' On leaving, the text is redrawn from the numeric Tag, so the display always uses the
        ' standard format.
        If IsNumeric(CustoTotal.Tag) Then CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

    End Sub

    ''' <summary>
    ''' Editing the total works the quantity out backwards as total / ((1 + rate/100) × unit cost).
    ''' For example, 246 at 23% and cost 100 gives 2. Acting only while the box has focus keeps the
    ''' update from CalcularCustoTotal from feeding back into this handler.
    ''' </summary>
    Private Sub CustoTotal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoTotal.TextChanged

        If Alterar And CustoTotal.Focused Then

            Aplicar.Enabled = True

            CustoTotal.Tag = CustoTotal.Text

            If IsNumeric(CustoTotal.Tag) Then
                ' Unlike CalcularCustoTotal, there is no fallback without VAT here: a non-numeric
                ' rate or cost sets the quantity to 0.
                If IsNumeric(CustoArtigo.Tag) And IsNumeric(TXIVA.Text) = True Then
                    QtdArtigo.Tag = CDbl(CustoTotal.Tag) / ((1 + CDbl(TXIVA.Text) / 100) * CDbl(CustoArtigo.Tag))
                Else
                    QtdArtigo.Tag = 0
                End If
            Else
                ' A non-numeric total resets both values to zero; the text typed stays until the
                ' box loses focus.
                QtdArtigo.Tag = 0
                CustoTotal.Tag = 0
            End If

            ' The quantity is shown with three decimals while it is derived; QtdArtigo_LostFocus
            ' reformats it later.
            QtdArtigo.Text = CDbl(QtdArtigo.Tag).ToString("#,##0.000")

        End If
    End Sub

    Private Sub LoteDestino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoteDestino.Click

        SeleccionarLoteDestino()

    End Sub

    Private Sub LoteOrigem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoteOrigem.Click

        SeleccionarLoteOrigem()

    End Sub

    ''' <summary>
    ''' Moves to the first list item. If Aplicar is enabled, the user is asked about unsaved
    ''' changes. Cancel stays on the current record. No discards the changes by disabling Aplicar.
    ''' Yes saves and moves only when the licence check, the access check and the save all succeed.
    ''' Any other answer leaves Continuar True. At the first record it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult

        If Reg <> 0 Then

            If Aplicar.Enabled = True Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False : Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then

                    Continuar = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then
                            If GravarTransferenciaArtigo() = True Then : Aplicar.Enabled = False : Continuar = True : End If
                        End If
                    End If

                End If
            End If

            If Continuar = True Then

                Reg = 0

                ' The list item's Tag holds the UltMovMto key, and it is read again for the record
                ' being shown.
                Dim Item As ListViewItem = RegTransfer.ListView.Items(Reg)
                Item.Selected = True : Item.Focused = True : Item.EnsureVisible()

                CodIntMovimento = CInt(Item.Tag)

                'Carregar dados do Artigo
                LerTransferenciaArtigo()

                Item = Nothing

                ' The counter is one-based: index 0 of 5 shows "1 / 5".
                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString

            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same unsaved-changes prompt as MoveFirst_Click, moving to index TotalReg - 1 instead; it
    ''' beeps when already there.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then

                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False : Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then

                    Continuar = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then
                            If GravarTransferenciaArtigo() = True Then

                                Aplicar.Enabled = False
                                Continuar = True

                            End If
                        End If
                    End If

                End If

            End If

            If Continuar = True Then

                Reg = TotalReg - 1

                Dim Item As ListViewItem = RegTransfer.ListView.Items(Reg)
                Item.Selected = True : Item.Focused = True : Item.EnsureVisible()

                CodIntMovimento = CInt(Item.Tag)

                LerTransferenciaArtigo()

                Item = Nothing

                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString

            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same prompt and save rule as MoveFirst_Click. The guard against the last index keeps Reg + 1
    ''' inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled = True Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False : Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then

                    Continuar = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then
                            If GravarTransferenciaArtigo() = True Then

                                Aplicar.Enabled = False
                                Continuar = True

                            End If
                        End If
                    End If

                End If

            End If

            If Continuar = True Then

                Reg += 1

                Dim Item As ListViewItem = RegTransfer.ListView.Items(Reg)
                Item.Selected = True : Item.Focused = True : Item.EnsureVisible()

                CodIntMovimento = CInt(Item.Tag)

                'Carregar dados do Artigo
                LerTransferenciaArtigo()

                Item = Nothing

                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString

            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same prompt and save rule as MoveFirst_Click. The guard against index 0 keeps Reg - 1 from
    ''' going negative.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult

        If Reg <> 0 Then

            If Aplicar.Enabled = True Then

                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False : Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then

                    Continuar = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = True Then
                            If GravarTransferenciaArtigo() = True Then

                                Aplicar.Enabled = False
                                Continuar = True

                            End If
                        End If
                    End If

                End If

            End If

            If Continuar = True Then

                Reg -= 1

                Dim Item As ListViewItem = RegTransfer.ListView.Items(Reg)
                Item.Selected = True : Item.Focused = True : Item.EnsureVisible()

                CodIntMovimento = CInt(Item.Tag)

                'Carregar dados do Artigo
                LerTransferenciaArtigo()

                Item = Nothing

                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Taking focus first makes the box being edited raise LostFocus, so its code lookup or number
    ''' format is committed before validation.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        OK.Focus()

        '********************************************************************************************************************
        'Abrir
        '********************************************************************************************************************
        If Me.Tag = "AbrirTransferArtigo" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = False Then Exit Sub
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = False Then Exit Sub

            ' In open mode an unchanged record closes without writing. A failed save keeps the
            ' form open.
            If Aplicar.Enabled = True Then
                If GravarTransferenciaArtigo() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If

        End If

        '********************************************************************************************************************
        'Incluir
        '********************************************************************************************************************
        If Me.Tag = "IncluirTransferArtigo" Then

            If Licenciamento.VerificarMATS(Principal.Utilizador, True) = False Then Exit Sub
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) = False Then Exit Sub

            ' In include mode a save is always attempted, because the placeholder row holds only
            ' its key, creator and date until saved.
            If GravarTransferenciaArtigo() Then DialogResult = DialogResult.OK

        End If

    End Sub

    Private Sub QtdArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QtdArtigo.LostFocus

        ' The raw Tag text is parsed and shown in the standard format when the user leaves the
        ' box.
        If IsNumeric(QtdArtigo.Tag) Then QtdArtigo.Text = CDbl(QtdArtigo.Tag).ToDecimal

        ToolTip.Hide(QtdArtigo)

    End Sub

    ''' <summary>
    ''' The raw text becomes the Tag; CalcularCustoTotal checks it with IsNumeric, so a partial
    ''' entry simply yields a total of 0.
    ''' </summary>
    Private Sub QtdArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QtdArtigo.TextChanged

        If Alterar And QtdArtigo.Focused Then
            Aplicar.Enabled = True
            QtdArtigo.Tag = QtdArtigo.Text
            CalcularCustoTotal()
        End If

    End Sub

    Private Sub TXIVA_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXIVA.GotFocus

        TXIVA.SelectAll()

    End Sub

    ''' <summary>
    ''' An emptied rate falls back to the default Propriedades.TaxaIVA found in the list, and the
    ''' total is recalculated with it. A numeric typed rate is then reformatted.
    ''' </summary>
    Private Sub TXIVA_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXIVA.LostFocus

        If TXIVA.Text = "" Then
            TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal)
            CalcularCustoTotal()
        End If

        If IsNumeric(TXIVA.Text) Then TXIVA.Text = CDbl(TXIVA.Text).ToDecimal

    End Sub

    Private Sub TXIVA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXIVA.TextChanged

        ' Rate changes recalculate only while the box has focus; programmatic selections in
        ' LerTransferenciaArtigo are ignored.
        If Alterar And TXIVA.Focused Then

            Aplicar.Enabled = True

            CalcularCustoTotal()

        End If

    End Sub

#End Region

#Region " Funções & Rotinas "

    ''' <summary>
    ''' Takes position, count and the movement key from the item selected in the parent list, then
    ''' reads that row. It fails if no item is selected.
    ''' </summary>
    Public Sub AbrirTransferenciaArtigo()

        Dim Temp As ListView = RegTransfer.ListView

        Reg = Temp.SelectedItems(0).Index
        TotalReg = Temp.Items.Count
        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

        CodIntMovimento = CInt(Temp.SelectedItems(0).Tag)

        LerTransferenciaArtigo()

        Temp = Nothing

    End Sub

    ''' <summary>
    ''' Removes the row by its UltMovMto. The result of BDDelete is returned untyped, and
    ''' Cancelar_Click converts it with CBool.
    ''' </summary>
    Public Function ApagarTransferenciaArtigo()

        Return Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " + CodIntMovimento.ToString)

    End Function

    ''' <summary>
    ''' Forward total, stored in Tag and shown in Text. Quantity 2, cost 100 and rate 23 give 2 ×
    ''' 100 × 1.23 = 246. With a non-numeric rate the result is the net 200. If the quantity or cost
    ''' is not numeric, it is 0.
    ''' </summary>
    Public Sub CalcularCustoTotal()

        If IsNumeric(QtdArtigo.Tag) And IsNumeric(CustoArtigo.Tag) And IsNumeric(TXIVA.Text) = True Then
            CustoTotal.Tag = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
        ElseIf IsNumeric(QtdArtigo.Tag) And IsNumeric(CustoArtigo.Tag) Then
            CustoTotal.Tag = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag)
        Else
            CustoTotal.Tag = 0
        End If

        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

    End Sub

    ''' <summary>
    ''' Resolves the code in CodArtigo.Tag twice, once for each warehouse. The source record decides
    ''' the source lot fields, the tooltip and the cost; the destination record decides the
    ''' destination lot fields. VerificarLote is set only on a real reload, so lot codes and cost
    ''' are cleared only when the article actually changes.
    ''' </summary>
    Public Sub CarregarArtigo()

        Dim VerificarLote As Boolean = False

        With RegArtigo
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
                VerificarLote = True
            End If

            ' Tag and Text are rewritten from the record, so the box shows the article's text in
            ' upper case. An inactive article is shown in grey; ValidarDados refuses it in include
            ' mode.
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper

            UndArtigo.Text = .UndArtigo
            CodArtigo.ForeColor = If(.Inactivo, Drawing.Color.Gray, Drawing.SystemColors.WindowText)


            ' With lots, the cost and balance depend on the lot chosen, so they are cleared until
            ' CarregarLoteOrigem supplies them. Without lots, the lot box is emptied, and the
            ' article's own stock balance and CstArtigo are used.
            If .Lotes Then

                LBLoteOrigem.Enabled = True

                If VerificarLote Then
                    CodLoteOrigem.Tag = ""
                    CodLoteOrigem.Text = ""
                    ToolTip.SetToolTip(QtdArtigo, "")
                    CustoArtigo.Tag = ""
                    CustoArtigo.Text = ""
                End If

                CodLoteOrigem.Enabled = True
                LoteOrigem.Enabled = True
            Else
                LBLoteOrigem.Enabled = False
                CodLoteOrigem.Tag = ""
                CodLoteOrigem.Text = ""
                CodLoteOrigem.Enabled = False
                LoteOrigem.Enabled = False
                If VerificarLote Then
                    ToolTip.SetToolTip(QtdArtigo, Funções.FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)
                    CustoArtigo.Tag = If(Not String.IsNullOrEmpty(.CodArtigo), .CstArtigo, "")
                    CustoArtigo.Text = If(Not String.IsNullOrEmpty(.CodArtigo), .CstArtigo.ToString("#,##0.000"), "")
                End If
            End If

            ' Skipped during LerTransferenciaArtigo, so the stored total is shown rather than a
            ' recomputed one.
            If Alterar Then CalcularCustoTotal()
        End With

        ' The destination warehouse may manage the same article differently, so its lot fields
        ' follow RegArtigoDestino.Lotes and not the source record.
        With RegArtigoDestino
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                Funções.CarregarArtigoArmazem(RegArtigoDestino, ArmazemDestino, Principal.Utilizador)
            End If

            If .Lotes Then

                LBLoteDestino.Enabled = True

                If VerificarLote Then
                    CodLoteDestino.Tag = ""
                    CodLoteDestino.Text = ""
                End If

                CodLoteDestino.Enabled = True
                LoteDestino.Enabled = True

            Else

                LBLoteDestino.Enabled = False
                CodLoteDestino.Tag = ""
                CodLoteDestino.Text = ""
                CodLoteDestino.Enabled = False
                LoteDestino.Enabled = False

            End If
        End With

    End Sub

    ''' <summary>
    ''' The cache key is warehouse, article and lot. Any empty or changed part triggers
    ''' CarregarLote, and the code returned is written back to both Tag and Text.
    ''' </summary>
    Public Sub CarregarLoteDestino()

        With RegLoteDestino

            If String.IsNullOrEmpty(.CodArmazem) OrElse String.IsNullOrEmpty(.CodArtigo) OrElse String.IsNullOrEmpty(.CodLote) OrElse .CodArmazem <> ArmazemDestino OrElse .CodArtigo <> CodArtigo.Tag OrElse .CodLote <> CodLoteDestino.Tag Then
                .CodArmazem = ArmazemDestino
                .CodArtigo = CodArtigo.Tag
                .CodLote = CodLoteDestino.Tag
                Funções.CarregarLote(RegLoteDestino)
            End If

            CodLoteDestino.Tag = .CodLote
            CodLoteDestino.Text = .CodLote

        End With

    End Sub

    ''' <summary>
    ''' Reloads the source lot under the same cache rule as CarregarLoteDestino. It then shows the
    ''' lot's balance in the quantity tooltip and takes the unit cost from the lot. The cost is
    ''' cleared only when the record has no article code.
    ''' </summary>
    Public Sub CarregarLoteOrigem()
        Dim VerificarLote As Boolean = False
        With RegLoteOrigem

            If String.IsNullOrEmpty(.CodArmazem) OrElse String.IsNullOrEmpty(.CodArtigo) OrElse String.IsNullOrEmpty(.CodLote) OrElse .CodArmazem <> Armazem OrElse .CodArtigo <> CodArtigo.Tag OrElse .CodLote <> CodLoteOrigem.Tag Then
                .CodArmazem = Armazem
                .CodArtigo = CodArtigo.Tag
                .CodLote = CodLoteOrigem.Tag
                Funções.CarregarLote(RegLoteOrigem)
                VerificarLote = True
            End If

            CodLoteOrigem.Tag = .CodLote
            CodLoteOrigem.Text = .CodLote
            ToolTip.SetToolTip(QtdArtigo, RegLoteOrigem.SaldoArtigo & " " & RegArtigo.UndArtigo)

            If VerificarLote AndAlso Not String.IsNullOrEmpty(.CodArtigo) Then
                CustoArtigo.Tag = .CustoArtigo
                CustoArtigo.Text = .CustoArtigo.ToString("#,##0.000")
            ElseIf Not String.IsNullOrEmpty(.CodArtigo) Then
                CustoArtigo.Tag = .CustoArtigo
                CustoArtigo.Text = .CustoArtigo.ToString("#,##0.000")
            Else
                CustoArtigo.Tag = ""
                CustoArtigo.Text = ""
            End If

            ' Recalculates only outside record loading, for the same reason as in CarregarArtigo.
            If Alterar Then CalcularCustoTotal()

        End With

    End Sub
    ''' <summary>
    ''' Validates, then fills the existing Movimentos row keyed by CodIntMovimento with all twelve
    ''' fields. No new row is inserted here. On success the parent list is updated and
    ''' RegTransfer.RegAlterado is set. It returns False if validation or the update fails.
    ''' </summary>
    Public Function GravarTransferenciaArtigo() As Boolean

        Dim Parametros(11) As Functions.Param

        If ValidarDados() = True Then

            With Parametros(0)
                ' "T" marks the row as a transfer movement; the duplicate check and CodItem
                ' counting in this form filter on it.
                .Campo = "CodMovMto"
                .Tipo = DbType.String
                .Valor = "T"

                With Parametros(1)
                    .Campo = "UltTrfcia"
                    .Tipo = DbType.Double
                    .Valor = CodIntTransferencia

                End With

                With Parametros(2)
                    .Campo = "ItmMovMto"
                    .Tipo = DbType.Double
                    .Valor = CodItem

                End With

                With Parametros(3)
                    .Campo = "CodArtigo"
                    .Tipo = DbType.String
                    .Valor = CodArtigo.Tag

                End With

                With Parametros(4)
                    .Campo = "CodLotArt"
                    .Tipo = DbType.String
                    .Valor = CodLoteOrigem.Tag

                End With

                With Parametros(5)
                    .Campo = "CodLotTrf"
                    .Tipo = DbType.String
                    .Valor = CodLoteDestino.Tag

                End With

                With Parametros(6)
                    .Campo = "QtdMovMto"
                    .Tipo = DbType.Double
                    .Valor = QtdArtigo.Tag

                End With

                With Parametros(7)
                    .Campo = "CstMovMto"
                    .Tipo = DbType.Double
                    .Valor = CustoArtigo.Tag

                End With

                With Parametros(8)
                    ' Net value, quantity × cost. 2 × 100 gives 200.
                    .Campo = "ValMovMto"
                    .Tipo = DbType.Double
                    .Valor = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag)

                End With
                With Parametros(9)
                    .Campo = "CodTaxIva"
                    .Tipo = DbType.Double
                    .Valor = TXIVA.Text

                End With

                With Parametros(10)
                    ' Stores the total as computed in the form, including VAT, for example 246.
                    .Campo = "ValIvaMov"
                    .Tipo = DbType.Double
                    .Valor = CustoTotal.Tag
                End With

                With Parametros(11)
                    .Campo = "ValVliMov"
                    .Tipo = DbType.Double
                    ' VAT amount alone, quantity × cost × rate/100. 2 × 100 at 23% gives 46.
                    .Valor = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag) * (CDbl(TXIVA.Text) / 100)
                End With

            End With


            If Funções.BDActualizar("Movimentos", Parametros, "UltMovMto = " + CodIntMovimento.ToString) Then

                ' In open mode the list row at Reg is rewritten in place. Column 7 holds the net
                ' value, quantity × cost.
                If Me.Tag = "AbrirTransferArtigo" Then

                    With RegTransfer.ListView.Items(Reg)
                        .Text = CodItem.ToString("00")
                        .SubItems(1).Text = RegArtigo.Texto
                        .SubItems(2).Text = CodLoteOrigem.Tag
                        .SubItems(3).Text = CodLoteDestino.Tag
                        .SubItems(4).Text = CDbl(QtdArtigo.Tag).ToDecimal
                        .SubItems(5).Text = UndArtigo.Text
                        .SubItems(6).Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
                        .SubItems(7).Text = CDbl(QtdArtigo.Tag * CustoArtigo.Tag).ToDecimal

                        .ForeColor = If(ArtigoConsolidado, Drawing.Color.Gray, Drawing.SystemColors.ControlText)
                        .ImageIndex = If(ArtigoConsolidado, 1, 0)

                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With

                End If

                ' In include mode a new list item is added, with the movement key in its Tag, so
                ' that navigation and AbrirTransferenciaArtigo can find the row later.
                If Me.Tag = "IncluirTransferArtigo" Then

                    Dim Item As New ListViewItem With {.Tag = CodIntMovimento, .Text = CodItem.ToString("00")}

                    With Item
                        .SubItems.Add(RegArtigo.Texto)
                        .SubItems.Add(If(Not String.IsNullOrEmpty(CodLoteOrigem.Tag), CodLoteOrigem.Tag, ""))
                        .SubItems.Add(If(Not String.IsNullOrEmpty(CodLoteDestino.Tag), CodLoteDestino.Tag, ""))
                        .SubItems.Add(CDbl(QtdArtigo.Tag).ToDecimal)
                        .SubItems.Add(UndArtigo.Text)
                        .SubItems.Add(CDbl(CustoArtigo.Tag).ToString("#,##0.000"))
                        .SubItems.Add(CDbl(QtdArtigo.Tag * CustoArtigo.Tag).ToDecimal)

                        .ForeColor = Drawing.SystemColors.ControlText
                        .ImageIndex = 0

                    End With

                    Item = RegTransfer.ListView.Items.Add(Item)

                    If Not Item Is Nothing Then Item.Selected = True : Item.Focused = True : Item.EnsureVisible()

                End If

                RegTransfer.RegAlterado = True
                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Reserves a new movement key from CalcularCódigoMovimento and inserts a row holding only the
    ''' key, the creating employee and the creation time. GravarTransferenciaArtigo fills the rest
    ''' later. It returns False if the insert fails.
    ''' </summary>
    Public Function IncluirTransferenciaArtigo() As Boolean

        Dim Parametros(2) As Functions.Param

        CodIntMovimento = Funções.CalcularCódigoMovimento

        With Parametros(0)
            .Campo = "UltMovMto"
            .Tipo = DbType.Double
            .Valor = CodIntMovimento

            With Parametros(1)
                .Campo = "CodFunCri"
                .Tipo = DbType.String
                .Valor = Principal.Utilizador.CodFuncionario

            End With

            With Parametros(2)
                .Campo = "DatCriado"
                .Tipo = DbType.DateTime
                .Valor = Now

            End With

        End With

        If Funções.BDInserir("Movimentos", Parametros) Then

            ' It stays -1 if the count query returns no table.
            CodItem = -1

            Using DS As DataSet = Funções.BDSelect("SELECT ItmMovMto FROM Movimentos WHERE CodMovMto = 'T' AND UltTrfcia = " + CodIntTransferencia.ToString)
                If DS.Tables.Count <> 0 Then
                    ' Numbers the line after the rows already marked "T" for this transfer: three
                    ' existing lines give item 4.
                    CodItem = DS.Tables(0).Rows.Count + 1
                End If
                DS.Clear()
            End Using

            Return True

        End If

        Return False
    End Function


    ''' <summary>
    ''' Reads the row for CodIntMovimento into the controls with Alterar off. The article is loaded
    ''' first because its Lotes flags decide whether lot codes are read at all. The stored total is
    ''' then shown as is, not recomputed.
    ''' </summary>
    Public Sub LerTransferenciaArtigo()

        Dim Cmd As String = String.Empty

        Alterar = False

        Cmd = "SELECT ItmMovMto, CodArtigo, CodLotArt, CodLotTrf, QtdMovMto, CstMovMto, CodTaxIva, ValIvaMov, FlgCnsLid " & _
              "FROM Movimentos WHERE UltMovMto = " & CodIntMovimento.ToString

        Using DS As DataSet = Funções.BDSelect(Cmd)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)

                            CodItem = If(Not .IsNull("ItmMovMto"), .Item("ItmMovMto"), 0)

                            CodArtigo.Tag = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")

                            CarregarArtigo()

                            CodLoteOrigem.Tag = If(RegArtigo.Lotes And Not .IsNull("CodLotArt"), .Item("CodLotArt"), "")

                            If RegArtigo.Lotes Then CarregarLoteOrigem()

                            CodLoteDestino.Tag = If(RegArtigoDestino.Lotes And Not .IsNull("CodLotTrf"), .Item("CodLotTrf"), "")

                            CarregarLoteDestino()

                            QtdArtigo.Tag = If(Not .IsNull("QtdMovMto"), .Item("QtdMovMto"), 0)
                            ' The form always shows and saves a positive quantity, whatever the
                            ' sign of the stored one.
                            QtdArtigo.Tag = Math.Abs(CDbl(QtdArtigo.Tag))
                            QtdArtigo.Text = CDbl(QtdArtigo.Tag).ToDecimal

                            CustoArtigo.Tag = If(Not .IsNull("CstMovMto"), .Item("CstMovMto"), 0)
                            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")

                            ' A rate already in the list is selected; a rate not in the list is
                            ' typed into the box, so unusual stored rates are kept.
                            If Not .IsNull("CodTaxIva") Then
                                If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                    TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                Else
                                    TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                                End If
                            End If

                            CustoTotal.Tag = If(Not .IsNull("ValIvaMov"), .Item("ValIvaMov"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                            ArtigoConsolidado = If(Not .IsNull("FlgCnsLid"), CBool(.Item("FlgCnsLid")), False)
                            ' A consolidated line becomes read-only. Otherwise the lot controls
                            ' follow each warehouse's Lotes flag.
                            If ArtigoConsolidado = True Then
                                Artigo.Enabled = False

                                CodArtigo.Enabled = False

                                LBLoteOrigem.Enabled = False : CodLoteOrigem.Enabled = False : LoteOrigem.Enabled = False
                                LBLoteDestino.Enabled = False : CodLoteDestino.Enabled = False : LoteDestino.Enabled = False

                                QtdArtigo.Enabled = False

                                TXIVA.Enabled = False
                                CustoTotal.Enabled = False

                            Else
                                Artigo.Enabled = True

                                CodArtigo.Enabled = True

                                LBLoteOrigem.Enabled = RegArtigo.Lotes : CodLoteOrigem.Enabled = RegArtigo.Lotes : LoteOrigem.Enabled = RegArtigo.Lotes
                                LBLoteDestino.Enabled = RegArtigoDestino.Lotes : CodLoteDestino.Enabled = RegArtigoDestino.Lotes : LoteDestino.Enabled = RegArtigoDestino.Lotes

                                QtdArtigo.Enabled = True

                                TXIVA.Enabled = True
                                CustoTotal.Enabled = True
                            End If

                        End With

                    Catch ex As Exception
                        ' Any error while reading the row is shown in the Erro dialog instead of
                        ' being raised.
                        Dim Form As New Erro With {.Produto = Principal.Produto}
                        With Form
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            DS.Clear()

        End Using

        ' Restored after the Using block, so the form is editable again once loading ends.
        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens the shared article selector limited to the source warehouse, for a single article.
    ''' ObjPrincipal tells which list held the choice. The main list gives the code from the item's
    ''' Tag; the substitutes list gives it from the item's Text.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        Dim Form As Param4 = Principal.SelArtigosArmazem
        With Form
            .Armazem = Armazem
            .SelArmazem = False

            .MultiArtigos = False

            .CodigoOT = ""
            .CódigoObjecto = ""

            If .ShowDialog() = DialogResult.OK Then
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = CType(.LVParam, ListView).SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = CType(.LVSubstitutos, ListView).SelectedItems(0).Text
                End If
                CarregarArtigo()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the lot selector for the destination warehouse and article, positioned on the current
    ''' lot if one is set. The chosen code then goes through CarregarLoteDestino.
    ''' </summary>
    Public Sub SeleccionarLoteDestino()

        Dim Form As Param2 = Principal.SelLotes
        With Form

            .CodArmazem = ArmazemDestino
            .CodArtigo = CodArtigo.Tag

            If CodLoteDestino.Tag <> "" Then .Item = CodLoteDestino.Tag

            .Parametrização = False

            If .ShowDialog = DialogResult.OK Then
                CodLoteDestino.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarLoteDestino()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same as SeleccionarLoteDestino but for the source warehouse and lot box.
    ''' </summary>
    Public Sub SeleccionarLoteOrigem()

        Dim Form As Param2 = Principal.SelLotes
        With Form

            .CodArmazem = Armazem
            .CodArtigo = CodArtigo.Tag

            If CodLoteOrigem.Tag <> "" Then .Item = CodLoteOrigem.Tag

            .Parametrização = False

            If .ShowDialog = DialogResult.OK Then
                CodLoteOrigem.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarLoteOrigem()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Checks in a fixed order, and the first failure shows a message, focuses the control at fault
    ''' and returns False. A blank code or "&lt;--&gt;" counts as missing. A lot is required only
    ''' while its box is enabled. Quantity must be above zero and covered by the source stock. VAT
    ''' and total must be non-negative. The article and source lot must not repeat on another line
    ''' of the same transfer.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        Dim Cmd As String = String.Empty

        Dim Saldo As Double = 0
        Dim SaldoOk As Boolean = False

        If String.IsNullOrEmpty(CodArtigo.Text.Trim) Or CodArtigo.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtigo.Focus() : Return False

        ElseIf Me.Tag = "IncluirTransferArtigo" And RegArtigo.Inactivo = True Then
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArtigo.Focus() : Return False

        ElseIf CodLoteOrigem.Enabled = True AndAlso (String.IsNullOrEmpty(CodLoteOrigem.Text.Trim) Or CodLoteOrigem.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodLoteOrigem.Focus() : Return False

        ElseIf CodLoteDestino.Enabled = True AndAlso (String.IsNullOrEmpty(CodLoteDestino.Text.Trim) Or CodLoteDestino.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodLoteDestino.Focus() : Return False

        ElseIf IsNumeric(QtdArtigo.Text) = False Then
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            QtdArtigo.Focus() : Return False

        ElseIf CDbl(QtdArtigo.Text) <= 0 Then
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            QtdArtigo.Focus() : Return False
        Else
            ' Stock comes from the lot row when the article uses lots, otherwise from the article
            ' row, both in the source warehouse. Codes are passed through Funções.FixString before
            ' being placed in the SQL text.
            If RegArtigo.Lotes Then
                Cmd = "SELECT SldExsArt FROM Lotes WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND " & _
                      "CodArmaze = '" & Funções.FixString(Armazem) & "' AND CodLotArt = '" & Funções.FixString(CodLoteOrigem.Tag) & "'"
            Else
                Cmd = "SELECT SldExsArt FROM Artigos WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND " & _
                      "CodArmaze = '" & Funções.FixString(Armazem) & "'"
            End If

            Using DS As DataSet = Funções.BDSelect(Cmd)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                Saldo = If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)
                                ' A missing row or read error leaves SaldoOk False. A balance of 5
                                ' against a quantity of 6 is refused, and the message shows 5.
                                If Saldo >= CDbl(QtdArtigo.Tag) Then
                                    SaldoOk = True
                                End If
                            End With
                        Catch ex As Exception
                            SaldoOk = False
                        End Try
                    End If
                End If
                DS.Clear()
            End Using

            If SaldoOk = False Then
                MsgBox(Funções.LoadString("F1984") + " " + CStr(Saldo) + " " + UndArtigo.Text + " " + Funções.LoadString(If(RegArtigo.Lotes, "F3390", "F2009")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                QtdArtigo.Focus() : Return False

            ElseIf IsNumeric(TXIVA.Text) = False Then
                MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TXIVA.Focus() : Return False

            ElseIf CDbl(TXIVA.Text) < 0 Then
                MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TXIVA.Focus() : Return False

            ElseIf IsNumeric(CustoTotal.Text) = False Then
                MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CustoTotal.Focus() : Return False

            ElseIf CDbl(CustoTotal.Text) < 0 Then
                MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CustoTotal.Focus() : Return False
            Else

                ' Looks for another row with a different UltMovMto in the same UltTrfcia with the
                ' same article. With lots the source lot must also match; without lots the other
                ' row must have no lot. Any match refuses the save.
                Cmd = "SELECT CodArtigo FROM Movimentos WHERE " + _
                      "CodArtigo = '" + Funções.FixString(CodArtigo.Tag) + "' " + If(RegArtigo.Lotes, "AND CodLotArt = '" + Funções.FixString(CodLoteOrigem.Tag) + "' ", "AND (CodLotArt IS NULL OR CodLotArt = '') ") + _
                      "AND CodMovMto = 'T' AND UltMovMto <> " + CodIntMovimento.ToString + " AND UltTrfcia = " + CodIntTransferencia.ToString

                Using DS As DataSet = Funções.BDSelect(Cmd)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString(If(RegArtigo.Lotes, "F3403", "F2094")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodArtigo.Focus()
                        DS.Clear()
                        Return False
                    End If
                    DS.Clear()
                End Using

                Return True
            End If
        End If

    End Function

#End Region

End Class
