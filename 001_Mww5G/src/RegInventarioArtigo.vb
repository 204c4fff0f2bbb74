' Shows and edits one line of an inventory count, meaning one It_Inventario row keyed by
' CodIntInventario, article code and lot code, and steps through the rows listed in
' RegInventario.ListView. When the form's Tag is "AbrirInventarioArtigo", Load calls AbrirArtigo.
' AbrirArtigo takes the selected list item, and LerArtigo then queries the database, fills the
' controls and calls CarregarLote, which caches lot data in RegLote. Any user edit enables
' Aplicar, which doubles as the unsaved-changes flag; Alterar suppresses that while LerArtigo
' fills controls. OK, Aplicar and the navigation buttons save through the license and access
' checks followed by GravarArtigo. GravarArtigo runs ValidarDados, updates the row, refreshes the
' list item and sets RegInventario.RegAlterado.
Imports ObsaRen

Public Class RegInventarioArtigo

    'Criar instância da classe DscParametros
    Private ReadOnly DscParam As New DscParametros

    'Criar instância da classe Funções
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}

    'Criar instância da classe Licenciamento
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}

    'Criar instância da classe Properties
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    'Armazém visualizado ou alterado
    Public Armazem As String

    'Número do registo do artigo
    Private Reg As Integer = 0

    'Total de registos do artigo
    Private TotalReg As Integer = 0

    'Marca que indica se é para alterar valor do campo Data
    Private Alterar As Boolean = True

    'Marca que indica que estado do inventário é Consolidado
    Private ArtigoConsolidado As Boolean = False

    'Marca que indica que o artigo foi contado
    Private ArtigoContado As Boolean = False

    'Marca que indica que o artigo está Inactivo
    Private ArtigoInactivo As Boolean = False

    'Código do artigo
    Private CodArtigo As String = String.Empty

    'Código do lote gravado na BD
    Private CodLoteBD As String = String.Empty

    'Custo do artigo 'Mais antigo ou gravado')
    Private CstArtigo As Double = 0

    'carrega o ID do idioma
    Private Idioma As Integer = 2

    'Estrutura de Lote
    Private RegLote As Functions.Lote

    'Numero interno de inventário
    Public CodIntInventario As Integer

    'Carregar definições de idioma
    Private Sub RegInventarioArtigo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Idioma must be set before AbrirArtigo runs below, because LerArtigo passes it to
        ' DscParam.DscMestreArtigos to build the description column of its query.
        Idioma = Propriedades.Idioma
        With Funções
            LBArtigo.Text = .LoadString("F0045")
            LBLote.Text = .LoadString("F3373") & ":"
            LBData.Text = .LoadString("F0984") & ":"
            LBQtdArtigo.Text = .LoadString("F0117") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"
            LBCustoArtigo.Text = .LoadString("F0200") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            ToolTip.SetToolTip(Lote, .LoadString("F3388"))
        End With

        ' Only this Tag value loads a record. OK and Aplicar test the same Tag before saving, so
        ' with any other Tag the form shows empty controls and those two buttons do not save.
        If Me.Tag = "AbrirInventarioArtigo" Then
            Me.Text = Funções.LoadString("F2047")
            AbrirArtigo()
            ' Aplicar is the unsaved-changes flag that the navigation buttons check, so it starts
            ' disabled once the first record is on screen.
            Aplicar.Enabled = False
        End If
    End Sub

    'Aplicar dados
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' AndAlso short-circuits, so the license check runs first, the access check for "MAT008"
        ' runs only if it passes, and GravarArtigo runs only if both pass. A False from any of
        ' them leaves the form as it is.
        If Me.Tag = "AbrirInventarioArtigo" AndAlso Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) AndAlso GravarArtigo() Then

            Aplicar.Enabled = False

            ' After a successful apply the form advances to the next list item without prompting,
            ' because the record was just saved. On the last item, where Reg equals TotalReg - 1
            ' (for example Reg 4 with TotalReg 5), it stays put and only the focus moves.
            If Reg <> TotalReg - 1 Then
                'Aumentar contador
                Reg += 1

                'Obter dados do registo
                Dim Registo As ListViewItem = RegInventario.ListView.Items.Item(Reg)
                With Registo
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    ' CodArtigo comes from the item's Tag and CodLoteBD from column 2. LerArtigo
                    ' uses these two keys to find the It_Inventario row, and so does the WHERE
                    ' clause in GravarArtigo.
                    CodArtigo = .Tag
                    CodLoteBD = .SubItems(2).Text

                    'Abrir registo
                    LerArtigo()
                End With 'Registo

                'Apresentar registo
                Me.Registo.Text = (Reg + 1) & " / " & TotalReg
            End If

            'Definir foco
            Me.ActiveControl = QtdArtigo
        End If 'Me.Tag = "AbrirInventarioArtigo"

    End Sub 'Aplicar_Click

    'Pintar moldura
    Private Sub Artigo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBArtigo.Paint, Artigo.Paint, UndArtigo.Paint

        ' The rectangle is one pixel smaller than the control, so the right and bottom edges fall
        ' inside the drawable area. The sender is accessed late-bound, and the same routine frames
        ' all three controls it handles.
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, R)

    End Sub

    'Fechar caixa
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        ' Setting DialogResult on a form shown modally closes it, and nothing is saved on this
        ' path.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    'Seleccionar Conteúdo do Controlo
    Private Sub CodLote_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodLote.GotFocus

        CodLote.SelectAll()

    End Sub

    'Executar acção teclas
    Private Sub CodLote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLote.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarLote()
        End If

    End Sub

    'Carregar dados
    Private Sub CodLote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLote.LostFocus

        ' CodLote.Tag holds the committed lot code, while Text holds what was typed. Empty text
        ' clears the Tag. An empty Tag adopts the text. A Tag that the text no longer begins with
        ' is replaced by the text. With Tag "L01" and text "L01A", the Tag stays "L01".
        Select Case CodLote.Text
            Case "" 'Está vazio!
                'Atribui um valor Invalido à variável
                CodLote.Tag = ""
            Case Else 'Contém texto
                If CodLote.Tag <> "" Then
                    'Verifica se o valor inicial é diferente
                    If Not CodLote.Text.StartsWith(CodLote.Tag) Then
                        'Se for diferente indica alteração
                        CodLote.Tag = CodLote.Text
                    End If
                Else
                    'A Variável é atribuida com o valor Inicial
                    CodLote.Tag = CodLote.Text
                End If
        End Select

        ' CarregarLote always runs on leaving the box and writes RegLote.CodLote back into Text.
        ' In the "L01A" example, no reload happens because the lot is unchanged, and the text
        ' returns to "L01".
        CarregarLote()

    End Sub

    'Alteração de conteúdo
    Private Sub CodLote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLote.TextChanged

        ' Alterar is False while LerArtigo fills the form, so programmatic changes do not enable
        ' Aplicar or touch the Tag.
        If Alterar Then
            Aplicar.Enabled = True
            If Not CodLote.Tag Is Nothing Then
                ' When an edit breaks the prefix, the committed lot is dropped. With Tag "L01",
                ' deleting back to "L0" fails StartsWith and the Tag becomes "". LostFocus then
                ' sets the Tag to "L0" and CarregarLote looks that code up.
                If Not CodLote.Text.StartsWith(CodLote.Tag) Then
                    CodLote.Tag = ""
                End If
            End If
        End If
    End Sub

    'Seleccionar conteúdo do controlo
    Private Sub CustoArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoArtigo.GotFocus, QtdArtigo.GotFocus, Hora.GotFocus, Data.GotFocus
        ' CType requires every handled control, Data included, to be a TextBox or derive from one,
        ' otherwise the cast throws InvalidCastException.
        CType(sender, TextBox).SelectAll()
    End Sub

    'Validar conteúdo
    Private Sub CustoArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoArtigo.KeyPress, QtdArtigo.KeyPress
        ' Each keystroke is replaced by whatever Funções.ValidarNumero returns for it, so that
        ' function decides which characters reach the quantity and cost boxes.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    'Formatar custo
    Private Sub CustoArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoArtigo.LostFocus
        If IsNumeric(CustoArtigo.Text) Then
            ' Non-numeric text is left alone for ValidarDados to reject. Numeric text is
            ' reformatted with three decimals and group separators in the current culture, so in a
            ' culture using "," and "." the value 1234.5 becomes "1,234.500".
            CustoArtigo.Text = CDbl(CustoArtigo.Text).ToString("#,##0.000")
        End If
    End Sub

    'Alteração de conteúdo
    Private Sub CustoArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoArtigo.TextChanged, QtdArtigo.TextChanged, Hora.TextChanged
        ' Any typed change to cost, quantity or time marks the record as modified, unless
        ' LerArtigo is filling the controls.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    'Alteração de conteúdo
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        ' The date control reports changes through its own event, so it sets the same modified
        ' flag separately.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    'Seleccionar Lote
    Private Sub Lote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lote.Click
        ' The button and F4 in the lot box both open the same lot picker.
        SeleccionarLote()
    End Sub

    'Voltar ao primeiro registo
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Prossegir As Boolean = True

        ' Index 0 is already the first record, so the handler only beeps.
        If Reg <> 0 Then

            'Questionar se registo foi alterado
            If Aplicar.Enabled Then
                ' Yes/No/Cancel prompt when unsaved changes exist. Cancel stays on the record. No
                ' discards the edits by clearing the flag and then moves. Yes moves only if the
                ' license check, the access check and GravarArtigo all succeed; otherwise the form
                ' stays so the user can correct the data.
                Dim Resultado As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resultado = MsgBoxResult.Cancel Then
                    Prossegir = False
                ElseIf Resultado = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Prossegir = True
                ElseIf Resultado = MsgBoxResult.Yes Then 'Gravar artigo
                    Prossegir = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) AndAlso GravarArtigo() Then
                        Aplicar.Enabled = False
                        Prossegir = True
                    End If

                End If
            End If

            ' The move reloads the record from the database through LerArtigo, using the keys
            ' stored in the list item, and shows the position as "1 / TotalReg".
            If Prossegir Then
                'Ajustar contador
                Reg = 0

                'Obter dados do registo
                Dim Registo As ListViewItem = RegInventario.ListView.Items.Item(Reg)
                With Registo
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodArtigo = .Tag
                    CodLoteBD = .SubItems(2).Text

                    'Abrir registo
                    LerArtigo()
                End With 'Registo

                'Apresentar registo
                Me.Registo.Text = (Reg + 1) & " / " & TotalReg

            End If 'Prossegir

        Else
            Beep()
        End If

    End Sub

    'Ir para o último registo
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Prossegir As Boolean = True

        ' The last index is TotalReg - 1, with TotalReg fixed by AbrirArtigo when the form opened.
        If Reg <> TotalReg - 1 Then

            'Questionar se registo foi alterado
            If Aplicar.Enabled Then
                ' Same prompt and outcomes as MoveFirst: Cancel stays, No discards, Yes must save
                ' before moving.
                Dim Resultado As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resultado = MsgBoxResult.Cancel Then
                    Prossegir = False
                ElseIf Resultado = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Prossegir = True
                ElseIf Resultado = MsgBoxResult.Yes Then 'Gravar artigo
                    Prossegir = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) AndAlso GravarArtigo() Then
                        Aplicar.Enabled = False
                        Prossegir = True
                    End If

                End If
            End If

            ' Jumps straight to the last item, so with TotalReg 5, Reg becomes 4 and the label
            ' reads "5 / 5".
            If Prossegir Then
                'Ajustar contador
                Reg = TotalReg - 1

                'Obter dados do registo
                Dim Registo As ListViewItem = RegInventario.ListView.Items.Item(Reg)
                With Registo
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodArtigo = .Tag
                    CodLoteBD = .SubItems(2).Text

                    'Abrir registo
                    LerArtigo()
                End With 'Registo

                'Apresentar registo
                Me.Registo.Text = (Reg + 1) & " / " & TotalReg

            End If 'Prossegir
        Else
            Beep()
        End If

    End Sub

    'Ir para o próximo registo
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Prossegir As Boolean = True

        ' Moving forward is refused on the last index, which keeps Reg + 1 within the list's
        ' Items.
        If Reg <> TotalReg - 1 Then

            'Questionar se registo foi alterado
            If Aplicar.Enabled Then
                ' Unsaved edits are confirmed before leaving, with the same three outcomes as the
                ' other navigation buttons.
                Dim Resultado As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resultado = MsgBoxResult.Cancel Then
                    Prossegir = False
                ElseIf Resultado = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Prossegir = True
                ElseIf Resultado = MsgBoxResult.Yes Then 'Gravar artigo
                    Prossegir = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) AndAlso GravarArtigo() Then
                        Aplicar.Enabled = False
                        Prossegir = True
                    End If
                End If

            End If

            ' Reg advances by one, and the new item's Tag and column 2 become the keys that
            ' LerArtigo reads.
            If Prossegir Then
                'Aumentar contador
                Reg += 1

                'Obter dados do registo
                Dim Registo As ListViewItem = RegInventario.ListView.Items.Item(Reg)
                With Registo
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodArtigo = .Tag
                    CodLoteBD = .SubItems(2).Text

                    'Abrir registo
                    LerArtigo()
                End With 'Registo

                'Apresentar registo
                Me.Registo.Text = (Reg + 1) & " / " & TotalReg

            End If
        Else
            Beep()
        End If

    End Sub

    'Ir para o registo anterior
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Prossegir As Boolean = True

        ' Moving back is refused at index 0, which keeps Reg - 1 from going negative.
        If Reg <> 0 Then

            'Questionar se registo foi alterado
            If Aplicar.Enabled Then
                ' Same save/discard/cancel prompt as the other navigation handlers.
                Dim Resultado As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resultado = MsgBoxResult.Cancel Then
                    Prossegir = False
                ElseIf Resultado = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Prossegir = True
                ElseIf Resultado = MsgBoxResult.Yes Then 'Gravar artigo
                    Prossegir = False

                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) AndAlso GravarArtigo() Then
                        Aplicar.Enabled = False
                        Prossegir = True
                    End If

                End If
            End If

            ' Reg goes back by one, the item is selected and scrolled into view, and the record is
            ' reloaded.
            If Prossegir Then
                'Diminuir contador
                Reg -= 1

                'Obter dados do registo
                Dim Registo As ListViewItem = RegInventario.ListView.Items.Item(Reg)
                With Registo
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodArtigo = .Tag
                    CodLoteBD = .SubItems(2).Text

                    'Abrir registo
                    LerArtigo()
                End With 'Registo

                'Apresentar registo
                Me.Registo.Text = (Reg + 1) & " / " & TotalReg

            End If 'Prossegir
        Else
            Beep()
        End If

    End Sub

    'Gravar alterações e fechar caixa
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' Moving focus to OK first raises LostFocus on the field being edited, so its formatting
        ' or lot loading happens before GravarArtigo reads the controls.
        OK.Focus()

        If Me.Tag = "AbrirInventarioArtigo" AndAlso Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) AndAlso GravarArtigo() Then
            ' The dialog closes only after a successful save. On any failed check it stays open
            ' with the message already shown.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    'Formatar quantidade
    Private Sub QtdArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles QtdArtigo.LostFocus
        If IsNumeric(QtdArtigo.Text) Then
            ' The text is replaced by the Double's ToDecimal result, the same conversion
            ' GravarArtigo writes into the list's quantity column.
            QtdArtigo.Text = CDbl(QtdArtigo.Text).ToDecimal
        End If
    End Sub

    'Rotina que trata da abertura do artigo
    Public Sub AbrirArtigo()

        ' At least one item must be selected in RegInventario.ListView, otherwise SelectedItems(0)
        ' throws. The selected index becomes the starting position.
        With RegInventario.ListView
            'Obter número de registo e total de registos
            Reg = .SelectedItems(0).Index
            ' TotalReg is captured once, and every navigation bound is checked against it.
            TotalReg = .Items.Count

            'Apresentar registo
            Registo.Text = (Reg + 1) & " / " & TotalReg

            'Definir Código do Artigo e Lote
            CodArtigo = .SelectedItems(0).Tag
            ' Column 2 holds the lot the row is stored under. It becomes CodLoteBD and selects
            ' which query LerArtigo uses.
            CodLoteBD = .SelectedItems(0).SubItems(2).Text

            'Ler Artigo
            LerArtigo()

        End With

    End Sub

    'Carregar lote
    Public Sub CarregarLote()

        ' Carregar records whether RegLote was refreshed, because the cost box is rewritten only
        ' in that case.
        Dim Carregar As Boolean = False

        With RegLote
            ' The cache is refreshed when it is empty, when the committed lot differs, or when the
            ' article differs. Moving to another article that has the same lot code therefore
            ' still reloads. The warehouse is assigned but is not part of this comparison.
            If String.IsNullOrEmpty(.CodLote) OrElse .CodLote <> CodLote.Tag OrElse .CodArtigo <> CodArtigo Then
                .CodArmazem = Armazem
                .CodArtigo = CodArtigo
                .CodLote = CStr(CodLote.Tag)
                ' The fields read after this point, .CodLote and .CustoArtigo here and DataCriacao
                ' and DataValidacao in ValidarDados, are taken from RegLote after this call.
                Funções.CarregarLote(RegLote)
                Carregar = True
            End If

            'Preencher espaço do lote
            CodLote.Tag = .CodLote
            ' Tag and Text are both taken from the cached lot. This raises TextChanged, which
            ' enables Aplicar when Alterar is True.
            CodLote.Text = .CodLote

            ' On a reload the cost shows the lot's cost when a lot is set, otherwise CstArtigo;
            ' for example, CstArtigo 2.5 gives "2.500". LerArtigo calls this before it recomputes
            ' CstArtigo, then overwrites CustoArtigo.Text itself.
            If Carregar Then CustoArtigo.Text = If(CodLote.Tag <> "", .CustoArtigo, CstArtigo).ToString("#,##0.000")
        End With 'RegLote
    End Sub

    'Gravar alterações nos dados do artigo
    Public Function GravarArtigo() As Boolean

        Dim CmdSQL As String = String.Empty
        ' A VB array bound of 6 gives seven elements, 0 to 6, one per column updated below.
        Dim Param(6) As Functions.Param
        Dim Condição As String = String.Empty
        Dim CustoMedioBD As Double = 0
        Dim SldExsArtBD As Double = 0

        ' Nothing is written unless every check in ValidarDados passes. The function then falls
        ' through to Return False.
        If ValidarDados() Then

            'Recolher dados do artigo
            If CodLote.Tag <> "" Then
                ' Reads the current balance and average cost with the lot code being saved on the
                ' row. If no row is found, both stay 0 and are saved as 0.
                CmdSQL = "SELECT SldExsArt, CstMedArt FROM Lotes WHERE CodLotArt = '" & Funções.FixString(CodLote.Tag) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND CodArmaze = '" & Funções.FixString(Armazem) & "' "
            Else
                ' Without a lot, the balance and average cost come from the article's row in
                ' Artigos for this warehouse.
                CmdSQL = "SELECT SldExsArt, CstMedArt FROM Artigos WHERE CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND CodArmaze = '" & Funções.FixString(Armazem) & "' "
            End If

            ' Whichever query ran, only its first row is read, and a missing table or row leaves
            ' both values at 0.
            Using DsArtigo As DataSet = Funções.BDSelect(CmdSQL)
                If Not DsArtigo.Tables.Count = 0 Then
                    If Not DsArtigo.Tables(0).Rows.Count = 0 Then
                        With DsArtigo.Tables(0).Rows(0)
                            SldExsArtBD = If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)
                            CustoMedioBD = If(Not .IsNull("CstMedArt"), .Item("CstMedArt"), 0)
                        End With 'tblArtigo
                    End If
                End If
                DsArtigo.Clear()
            End Using 'DsArtigo

            'Actualizar dados do artigo
            Param(0).Campo = "DatInvTar"
            Param(0).Tipo = DbType.DateTime
            ' The date and time go in as the same "date time" text that ValidarDados already
            ' checked with IsDate and compared with Now.
            Param(0).Valor = Data.DateValue & " " & Hora.Text

            Param(1).Campo = "QtdInvTar"
            Param(1).Tipo = DbType.Double
            ' Quantity and cost are passed as the box text, which may carry the group separators
            ' added by the LostFocus formatting, with the parameter typed as Double.
            Param(1).Valor = QtdArtigo.Text

            Param(2).Campo = "CstInvTar"
            Param(2).Tipo = DbType.Double
            Param(2).Valor = CustoArtigo.Text

            Param(3).Campo = "FlgContdo"
            Param(3).Tipo = DbType.Boolean
            ' Marking the row as counted means the next LerArtigo sets ArtigoContado, shows the
            ' stored values and locks the lot fields.
            Param(3).Valor = True

            Param(4).Campo = "SldExsArt"
            Param(4).Tipo = DbType.Double
            Param(4).Valor = SldExsArtBD

            Param(5).Campo = "CstMedArt"
            Param(5).Tipo = DbType.Double
            ' The balance and average cost read above are stored on the inventory row alongside
            ' the counted values.
            Param(5).Valor = CustoMedioBD

            Param(6).Campo = "CodLotArt"
            Param(6).Tipo = DbType.String
            ' The committed lot from the Tag is written to the row. The WHERE clause below still
            ' locates the row by CodLoteBD, the lot read from the list, and an empty CodLoteBD
            ' matches rows whose lot is NULL or ''.
            Param(6).Valor = CodLote.Tag

            'Localizar registo
            Condição = "UltInvTar = " & CodIntInventario & " AND CodArtigo = '" & Funções.FixString(CodArtigo) & "' " & If(CodLoteBD <> "", "AND CodLotArt = '" & Funções.FixString(CodLoteBD) & "'", "AND (CodLotArt IS NULL OR CodLotArt = '')")

            'Gravar alterações
            If Funções.BDActualizar("It_Inventario", Param, Condição) Then
                'Actualizar Listview
                If Me.Tag = "AbrirInventarioArtigo" Then
                    ' Columns 2, 4 and 6 hold lot, quantity and cost. Writing the saved lot into
                    ' column 2 matters because navigation reads CodLoteBD from it, so returning to
                    ' this item finds the row under its new lot.
                    With RegInventario.ListView.Items(Reg)
                        ' The date shown uses Propriedades.DateFormat followed by the 24-hour
                        ' time.
                        .Text = (CDate(Data.DateValue & " " & Hora.Text)).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(2).Text = CodLote.Text.Trim
                        .SubItems(4).Text = CDbl(QtdArtigo.Text).ToDecimal
                        .SubItems(6).Text = (CDbl(CustoArtigo.Text)).ToString("#,##0.000")
                        .ForeColor = If(ArtigoConsolidado, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(ArtigoConsolidado, 1, 0)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' Set after every successful save, whether it came from OK, Aplicar or a
                ' navigation prompt.
                RegInventario.RegAlterado = True

                'Registo gravado com sucesso
                Return True
            End If

        End If

        'Registo não foi gravado
        Return False

    End Function

    'Paramentrizar artigo
    Public Sub LerArtigo()

        Dim CmdSQL As String = String.Empty

        'Vários registos alterados
        Alterar = False

        'Preencher dados do artigo
        If CodLoteBD <> "" Then
            ' With a lot, the join brings in Lotes, and CstArmazem is the lot's average cost. The
            ' WHERE also filters Artigos and Lotes by warehouse, so a row without matching records
            ' there is not returned, and then nothing in the form changes apart from focus.
            CmdSQL = "SELECT It_Inventario.CodArtigo, It_Inventario.CodLotArt, " & DscParam.DscMestreArtigos(Idioma) & ", It_Inventario.DatInvTar, It_Inventario.QtdInvTar, MestreArtigos.UndArtigo, Lotes.CstMedArt AS CstArmazem, It_Inventario.CstInvTar, MestreArtigos.CstMedArt AS CstMestre, It_Inventario.FlgContdo, It_Inventario.FlgCnsLid, Artigos.FlgArtIna, Artigos.FlgArtLot FROM (((It_Inventario LEFT JOIN MestreArtigos ON It_Inventario.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo) LEFT JOIN Lotes ON It_Inventario.CodArtigo = Lotes.CodArtigo AND It_Inventario.CodLotArt = Lotes.CodLotArt) WHERE It_Inventario.UltInvTar = " & CodIntInventario & " AND It_Inventario.CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND It_Inventario.CodLotArt = '" & Funções.FixString(CodLoteBD) & "' AND Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "' AND Lotes.CodArmaze = '" & Funções.FixString(Armazem) & "'"
        Else
            ' Without a lot, the row is matched by an empty or NULL lot, and CstArmazem is the
            ' warehouse average from Artigos.
            CmdSQL = "SELECT It_Inventario.CodArtigo, It_Inventario.CodLotArt, " & DscParam.DscMestreArtigos(Idioma) & ", It_Inventario.DatInvTar, It_Inventario.QtdInvTar, MestreArtigos.UndArtigo, Artigos.CstMedArt AS CstArmazem, It_Inventario.CstInvTar, MestreArtigos.CstMedArt AS CstMestre, It_Inventario.FlgContdo, It_Inventario.FlgCnsLid, Artigos.FlgArtIna, Artigos.FlgArtLot FROM ((It_Inventario LEFT JOIN MestreArtigos ON It_Inventario.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo) WHERE It_Inventario.UltInvTar = " & CodIntInventario & " AND It_Inventario.CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND (It_Inventario.CodLotArt IS NULL OR It_Inventario.CodLotArt = '') AND Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "' "
        End If

        Using DsArtigo As DataSet = Funções.BDSelect(CmdSQL)
            If Not DsArtigo.Tables.Count = 0 Then
                If Not DsArtigo.Tables(0).Rows.Count = 0 Then
                    Try
                        ' Only the first returned row is used.
                        With DsArtigo.Tables(0).Rows(0)
                            'Método utilizado para que seja dada prioridade a segunda string (Referncia) em caso de o registo não conter valor para a descrição do artigo
                            Artigo.Text = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "") & DscParam.DscMestreArtigos(DsArtigo.Tables(0).Rows(0), Idioma, True)

                            ' Only lot-controlled articles keep their stored lot. For others the
                            ' Tag is cleared, so CarregarLote looks up an empty lot.
                            If Not .IsNull("FlgArtLot") AndAlso CBool(.Item("FlgArtLot")) Then
                                CodLote.Tag = If(Not .IsNull("CodLotArt"), .Item("CodLotArt"), "")
                            Else
                                CodLote.Tag = ""
                            End If

                            ' The lot is loaded before ArtigoContado and CstArtigo are refreshed.
                            ' The cost it may write is replaced a few lines below.
                            CarregarLote()

                            ArtigoContado = If(Not .IsNull("FlgContdo"), .Item("FlgContdo"), False)

                            If ArtigoContado Then
                                ' A counted row shows its stored date and time, falling back to
                                ' Now if they are NULL.
                                Data.DateValue = CDate(If(Not .IsNull("DatInvTar"), .Item("DatInvTar"), Now)).ToString(Propriedades.DateFormat)
                                Hora.Text = CDate(If(Not .IsNull("DatInvTar"), .Item("DatInvTar"), Now)).ToString("HH:mm")
                            ElseIf String.IsNullOrEmpty(Data.DateValue) And String.IsNullOrEmpty(Hora.Text) Then
                                Data.DateValue = Now.ToString(Propriedades.DateFormat)
                                Hora.Text = Now.ToString("HH:mm")
                            End If

                            If ArtigoContado Then
                                ' An uncounted row shows an empty quantity, so ValidarDados
                                ' requires one before any save.
                                QtdArtigo.Text = CDbl(If(Not .IsNull("QtdInvTar"), .Item("QtdInvTar"), 0)).ToDecimal
                            Else
                                QtdArtigo.Text = ""
                            End If

                            UndArtigo.Text = If(Not .IsNull("UndArtigo"), .Item("UndArtigo"), "")

                            CstArtigo = 0
                            ' Cost priority: the stored count cost if the row is counted, else a
                            ' non-zero warehouse or lot average, else the master average, else 0.
                            ' For example, uncounted with CstArmazem 0 and CstMestre 3.2 displays
                            ' "3.200".
                            If ArtigoContado And Not .IsNull("CstInvTar") Then
                                CstArtigo = .Item("CstInvTar")
                            ElseIf Not .IsNull("CstArmazem") AndAlso CDbl(.Item("CstArmazem")) <> 0 Then
                                CstArtigo = .Item("CstArmazem")
                            ElseIf Not .IsNull("CstMestre") Then
                                CstArtigo = .Item("CstMestre")
                            End If

                            CustoArtigo.Text = CstArtigo.ToString("#,##0.000")

                            ArtigoConsolidado = If(Not .IsNull("FlgCnsLid"), .Item("FlgCnsLid"), False)
                            ' A consolidated row has every editable field disabled. Disabling
                            ' CodLote also switches off the lot checks in ValidarDados.
                            If ArtigoConsolidado Then
                                LBLote.Enabled = False
                                CodLote.Enabled = False
                                Lote.Enabled = False
                                Data.Enabled = False
                                Hora.Enabled = False
                                QtdArtigo.Enabled = False
                                CustoArtigo.Enabled = False
                            Else
                                ' The lot can be changed only for lot-controlled articles not yet
                                ' counted. Once counted the lot is fixed, and with CodLote
                                ' disabled ValidarDados skips its lot checks.
                                LBLote.Enabled = If(Not .IsNull("FlgArtLot"), .Item("FlgArtLot"), False) AndAlso Not ArtigoContado 'Altera o modo de acesso com base se o artigo tem ou não controlo de lotes
                                CodLote.Enabled = If(Not .IsNull("FlgArtLot"), .Item("FlgArtLot"), False) AndAlso Not ArtigoContado
                                Lote.Enabled = If(Not .IsNull("FlgArtLot"), .Item("FlgArtLot"), False) AndAlso Not ArtigoContado
                                Data.Enabled = True
                                Hora.Enabled = True
                                QtdArtigo.Enabled = True
                                CustoArtigo.Enabled = True
                            End If

                            ' Inactive articles are shown greyed, and ValidarDados refuses to save
                            ' them.
                            ArtigoInactivo = If(Not .IsNull("FlgArtIna"), .Item("FlgArtIna"), False)
                            Artigo.ForeColor = If(ArtigoInactivo, Color.Gray, SystemColors.ControlText)
                        End With 'tblArtigo
                    Catch ex As Exception
                        ' Any exception while filling the controls is shown in the Erro form. The
                        ' Try is inside the Using, so Alterar is still reset to True afterwards.
                        Dim Form As New Erro With {.Produto = Principal.Produto}
                        With Form
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With 'Form
                    End Try
                End If
            End If
            ' The DataSet is cleared before Using disposes it.
            DsArtigo.Clear()
        End Using 'DsArtigo

        'Vários registos alterados
        Alterar = True

        'Definir foco
        Me.ActiveControl = QtdArtigo

    End Sub

    'Seleccionar lote
    Public Sub SeleccionarLote()

        ' Principal.SelLotes is a shared picker form, set up for this warehouse and article before
        ' it is shown.
        With Principal.SelLotes
            .CodArmazem = Armazem
            .CodArtigo = CodArtigo
            ' The current committed lot is preselected only when there is one.
            If CodLote.Tag <> "" Then .Item = CStr(CodLote.Tag)
            .Parametrização = False

            ' On OK, the text of the first selected row becomes the committed lot. CarregarLote
            ' then reloads RegLote, writes the text and the cost, and so enables Aplicar.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodLote.Tag = .LVParam.SelectedItems(0).Text
                CarregarLote()
            End If
        End With 'Parametro

    End Sub

    'Validar dados antes da gravação
    Public Function ValidarDados() As Boolean

        Dim CmdSQL As String = String.Empty

        'Verifica estado do registo
        If ArtigoInactivo Then
            ' The checks run in order, and the first failure shows its message, focuses the
            ' offending field and returns False. An inactive article is refused before anything
            ' else.
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Return False

            'Verifica existência de lotes
        ElseIf CodLote.Enabled AndAlso (CodLote.Text.Trim = String.Empty Or CodLote.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodLote.Focus()
            Return False

            'Verifica conteúdo da data
        ElseIf Data.DateValue = String.Empty Or Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F2048"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

            'Verifica se recebe uma data válida
        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F2049"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False

            'Verifica conteúdo da hora
        ElseIf String.IsNullOrEmpty(Hora.Text) Then
            MsgBox(Funções.LoadString("F2050"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False

            'Verifica se recebe uma hora válida
        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F2051"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False

        ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False

            'Verificar validade do lote
        Else
            ' The lot dates come from the RegLote last loaded by CarregarLote. A count timestamp
            ' before the lot's creation date is refused outright.
            If CodLote.Enabled AndAlso CDate(Data.DateValue & " " & Hora.Text) < RegLote.DataCriacao Then
                MsgBox(Funções.LoadString("F3397") & " (" & RegLote.DataCriacao.ToString(Propriedades.DateFormat) & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            ElseIf CodLote.Enabled AndAlso RegLote.DataValidacao <> Nothing AndAlso CDate(Data.DateValue & " " & Hora.Text) > Funções.DiaCompleto(RegLote.DataValidacao) Then
                If MsgBox(Funções.LoadString("F3398") & " (" & RegLote.DataValidacao.ToString(Propriedades.DateFormat) & ")" & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                    Data.Focus()
                    Return False
                End If
            End If

            'Verifica conteúdo da quantidade
            If String.IsNullOrEmpty(QtdArtigo.Text) Then
                MsgBox(Funções.LoadString("F2052"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                QtdArtigo.Focus()
                Return False

                'Testa se é numérica
            ElseIf Not IsNumeric(QtdArtigo.Text) Then
                MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                QtdArtigo.Focus()
                Return False

                'Testa se não é Negativa
            ElseIf CDbl(QtdArtigo.Text) < 0 Then
                MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                QtdArtigo.Focus()
                Return False

                'Verifica conteúdo do custo
            ElseIf String.IsNullOrEmpty(CustoArtigo.Text) Then
                MsgBox(Funções.LoadString("F1201"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CustoArtigo.Focus()
                Return False

                'Testa se é numérica
            ElseIf Not IsNumeric(CustoArtigo.Text) Then
                MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CustoArtigo.Focus()
                Return False

                'Testa se não é Negativa
            ElseIf CDbl(CustoArtigo.Text) < 0 Then
                MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CustoArtigo.Focus()
                Return False

            End If

            'Faz a verificação caso o artigo ainda não tenha sido contado.
            If Not ArtigoContado And CodLote.Enabled Then
                'Configuração de filtro (Caso o 'artigo' tem controlo de lotes e ainda não foi contado)
                If Propriedades.MotorBD = "JET" Then
                    ' The boolean literal depends on Propriedades.MotorBD. For any value other
                    ' than "JET" or "SQL" the extra filter stays empty, and any row with this lot
                    ' matches.
                    CmdSQL = "AND FlgContdo = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CmdSQL = "AND FlgContdo = 1"
                End If

                'Atribuição da consulta
                CmdSQL = "SELECT CodArtigo FROM It_Inventario WHERE UltInvTar = " & CodIntInventario & " AND CodArtigo = '" & Funções.FixString(CodArtigo) & "' AND CodLotArt = '" & Funções.FixString(CodLote.Tag) & "' " & CmdSQL

                'Abre o Dataset
                Using DsTemp As DataSet = Funções.BDSelect(CmdSQL)
                    'Verifica consulta e caso não tenha resultado permite a gravação.
                    If Not DsTemp.Tables.Count = 0 Then
                        ' Any row found means this article already has a counted row with the same
                        ' lot in this inventory, so the lot is refused and the box is focused.
                        If Not DsTemp.Tables(0).Rows.Count = 0 Then
                            'Emite a dizer que já exite o lote.
                            MsgBox(Funções.LoadString("F3399"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            CodLote.Focus()
                            DsTemp.Clear()
                            Return False
                        End If
                    End If
                    DsTemp.Clear()
                End Using 'DsTemp
            End If

        End If
        ' Reached when every check passed, including a Yes answer to the expiry prompt.
        Return True

    End Function

End Class
