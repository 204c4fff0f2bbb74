' Edits one article budget line, a row of PrevisaoPTs keyed by UltAptPrv, in a dialog whose mode
' comes from Me.Tag. "AbrirOrcArtigo" edits rows already listed in EstadoPedido.LVOrc2 and can
' step through them. "IncluirOrcArtigo" inserts a row holding only a new key, then fills it on
' save and deletes it on cancel or close. Quantity, unit cost, forecast cost, margin and forecast
' price are kept in step by TextChanged handlers, which act only while their own box has focus and
' Alterar is True. GravarOrcArtigo validates, updates the row by CodReg, mirrors it into LVOrc2
' and flags EstadoPedido.RegAlterado.
Imports ObsaRen

Public Class RegOrcArtigo

  ''' <summary>
  ''' When False, the TextChanged handlers neither enable Aplicar nor recalculate. LerOrcArtigo and
  ''' the reset in Aplicar_Click clear it while they fill fields by code, so loaded values don't
  ''' count as user edits.
  ''' </summary>
  Private Alterar As Boolean = True
  ''' <summary>
  ''' Holds the result of each query in turn and is cleared once read, so it never keeps a row
  ''' across calls.
  ''' </summary>
  Private DS As New DataSet
  Private Funções As New Functions
  Private MateriaisParam As New MateriaisParam
  Private Parametros As New Parametros
  Private Propriedades As New Properties
  ''' <summary>
  ''' Caret positions at which CodArtigo_KeyUp appends a dot, set in Load only when
  ''' PontosAutoCodArtigo is on. With code lengths 2, 3 and 2 they are 2, 6 and 9: "AB" becomes
  ''' "AB.", then "AB.CDE" becomes "AB.CDE.", and "AB.CDE.FG" becomes "AB.CDE.FG.".
  ''' </summary>
  Private NClasse As Integer = 0
  Private NFamilia As Integer = 0
  Private NSubFamilia As Integer = 0
  ''' <summary>
  ''' Zero-based index in LVOrc2 of the record shown. TotalReg is that list's item count, and both
  ''' are set by AbrirOrcArtigo.
  ''' </summary>
  Private Reg As Integer = 0
  Private TotalReg As Integer = 0
  ''' <summary>
  ''' UltAptPrv key of the row being edited. Every read, update, delete and duplicate check in this
  ''' form targets it.
  ''' </summary>
  Private CodReg As Integer
  ''' <summary>
  ''' Last article loaded. CarregarArtigo compares its CodArtigo with the new code to tell whether
  ''' the article changed.
  ''' </summary>
  Private RegArtigo As Functions.Artigo
  Private RegObjecto As Functions.Objecto
  Private RegRubrica As New Parametros.Rubrica

  ''' <summary>
  ''' Set by the caller before the dialog is shown. CodPedido is written into the row and scopes the
  ''' duplicate check, and CodObjecto drives article selection.
  ''' </summary>
  Public CodPedido As String
  Public CodObjecto As String
  ''' <summary>
  ''' When True, no edit enables Aplicar, and in open mode OK is disabled.
  ''' </summary>
  Public RegBloqueado As Boolean

  Private Sub RegOrcArtigo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Only in insert mode, and only when FechadoPeloUtilizador reports a user close, is the
    ' placeholder row removed so that no key-only row stays in PrevisaoPTs.
    If FechadoPeloUtilizador(Me, e) Then
      If Me.Tag = "IncluirOrcArtigo" Then
        ApagarOrcArtigo()
      End If
    End If
  End Sub

  Private Sub RegOrcArtigo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'esta janela é um Dialog
    Me.AcceptButton = OK
    Me.CancelButton = Cancelar
    ' The product is handed to each helper before any LoadString call, so captions and parameters
    ' are read for the right product.
    Funções.Produto = Principal.Produto
    Parametros.Produto = Principal.Produto
    Propriedades.Produto = Principal.Produto
    MateriaisParam = Propriedades.MateriaisParam
    'Preparar o formulário
    With Funções
      Artigo.Text = .LoadString("F0045")
      LBQtdArtigo.Text = .LoadString("F0117") & ":"
      LBUndArtigo.Text = .LoadString("F0166") & ":"
      LBCustoArtigo.Text = .LoadString("F0118") & ":"
      LBCustoPrevisto.Text = .LoadString("F0821") & ":"
      LBMargem.Text = .LoadString("F2229") & " (%):"
      LBPrecoPrevisto.Text = .LoadString("F2230") & ":"
      Rubrica.Text = .LoadString("F0054")
      OK.Text = .LoadString("F0075")
      Cancelar.Text = .LoadString("F0076")
      Aplicar.Text = .LoadString("F0011")
    End With
    ' Each position adds the previous one, plus one for the dot already typed, plus the next
    ' segment length.
    If Propriedades.PontosAutoCodArtigo Then
      NClasse = MateriaisParam.NroCodClasse
      NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
      NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
    End If
    ' Open mode loads the item selected in LVOrc2. Aplicar starts disabled because nothing has
    ' been edited yet.
    If Me.Tag = "AbrirOrcArtigo" Then
      Me.Text = Funções.LoadString("F0822")
      AbrirOrcArtigo()
      If Me.RegBloqueado Then OK.Enabled = False
      Me.Aplicar.Enabled = False
    End If
    ' Insert mode hides navigation because the new row is not in the list yet. It then reserves a
    ' key and inserts a bare row, which the later save updates. If the insert fails, DialogResult
    ' becomes Cancel.
    If Me.Tag = "IncluirOrcArtigo" Then
      'Esta janela vai ser usada para inserir regitos para este orçamento
      Me.Text = Funções.LoadString("F0823")
      'Marcar todos os elementos que não são precisos para este modo de utilização do form
      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False
      'Inserir novo orçamento de artigo para que o utilizador possa escrever no formulário
      'calcular o novo código de registo de orçamento de artigo
      CodReg = Funções.CalcularCódigoPrevisãoPT()
      'inserir novo registo na tabela PrevisaoPTs
      If Not IncluirOrcArtigo() Then
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
      End If
      'carregar o novo registo
      QtdArtigo.Text = (0D).ToString("#,##0.00")
      CustoArtigo.Text = (0D).ToString("#,##0.000")
      CustoPrevisto.Text = (0D).ToString("#,##0.00")
      Margem.Text = (0D).ToString("#,##0.00")
      PrecoPrevisto.Text = (0D).ToString("#,##0.00")
      ' The rubric defaults to Propriedades.RubArtigos, and CarregarRubrica turns that code into
      ' its display text.
      CodRubrica.Tag = Propriedades.RubArtigos
      CarregarRubrica()
      ' Needed because setting CodRubrica.Text in CarregarRubrica fires CodRubrica_TextChanged
      ' while Alterar is True, which enables Aplicar.
      Me.Aplicar.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Saves without closing. In insert mode it also starts the next entry.
  ''' </summary>
  Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
    If Me.Tag = "AbrirOrcArtigo" Then
      'Verificar o Acesso do utilizador
      If Not Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then Exit Sub
      'Gravar o registo
      With Me
        If GravarOrcArtigo() Then .Aplicar.Enabled = False
      End With
    End If
    ' After a successful save, a fresh key and bare row are created, and the fields are blanked
    ' while Alterar is False so the blanking neither enables Aplicar nor recalculates. The rubric
    ' is not reset, so the next entry keeps the last one used.
    If Me.Tag = "IncluirOrcArtigo" Then
      'Verificar o Acesso do utilizador
      If Not Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then Exit Sub
      'Gravar o registo actual
      If Not GravarOrcArtigo() Then Exit Sub
      'Este é o único botão que permite colocar gravar vários registos sem fechar a janela
      'Criar um novo único registo para este pedido
      Alterar = False
      CodReg = Funções.CalcularCódigoPrevisãoPT()
      'inserir novo registo na tabela PrevisaoPTs
      If Not IncluirOrcArtigo() Then
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
      End If
      CodArtigo.Tag = ""
      CodArtigo.Text = ""
      QtdArtigo.Text = (0D).ToString("#,##0.00")
      UndArtigo.Text = ""
      CustoArtigo.Text = (0D).ToString("#,##0.000")
      CustoPrevisto.Text = (0D).ToString("#,##0.00")
      Margem.Text = (0D).ToString("#,##0.00")
      PrecoPrevisto.Text = (0D).ToString("#,##0.00")
      Me.Aplicar.Enabled = False
      Alterar = True
    End If
  End Sub

  Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click
    SeleccionarArtigo()
    CodArtigo.Focus()
  End Sub

  ''' <summary>
  ''' In insert mode the placeholder row is deleted first. If that delete fails, the dialog stays
  ''' open.
  ''' </summary>
  Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
    If Me.Tag = "AbrirOrcArtigo" Then
      DS.Clear()
      Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End If
    If Me.Tag = "IncluirOrcArtigo" Then
      If ApagarOrcArtigo() Then
        DS.Clear()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
      End If
    End If
  End Sub

  Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodRubrica.GotFocus
    CType(sender, TextBox).SelectAll()
  End Sub

  Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
    If e.KeyCode = Keys.F4 Then
      SeleccionarArtigo()
    End If
  End Sub

  ''' <summary>
  ''' Typing a dot clears the stored code, so on losing focus the typed text becomes the code to
  ''' look up.
  ''' </summary>
  Private Sub CodArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
    If e.KeyChar = "." Then CodArtigo.Tag = ""
  End Sub

  ''' <summary>
  ''' Back, Left and Right are ignored so that a dot the user just deleted is not put back at once.
  ''' A dot is added only when the caret is at the end of the text and exactly on one of the three
  ''' positions.
  ''' </summary>
  Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
    If Propriedades.PontosAutoCodArtigo Then
      If e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then Exit Sub
      If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
        CodArtigo.Text &= "."
        CodArtigo.SelectionStart = CodArtigo.Text.Length
      ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
        CodArtigo.Text &= "."
        CodArtigo.SelectionStart = CodArtigo.Text.Length
      ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
        CodArtigo.Text &= "."
        CodArtigo.SelectionStart = CodArtigo.Text.Length
      End If
    End If
  End Sub

  ''' <summary>
  ''' Tag holds the resolved article code and Text its uppercase display text. While the text still
  ''' begins with the stored code, that code is kept. Otherwise the text itself becomes the code to
  ''' resolve, and an empty box clears it. CarregarArtigo then looks it up.
  ''' </summary>
  Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
    If CodArtigo.Text = "" Then
      CodArtigo.Tag = ""
    ElseIf CodArtigo.Tag <> "" Then
      If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = CodArtigo.Text
    Else
      CodArtigo.Tag = CodArtigo.Text
    End If
    CarregarArtigo()
  End Sub

  ''' <summary>
  ''' Shared by both code boxes. Any user edit enables Aplicar, and once the text no longer begins
  ''' with the stored code the code is dropped so LostFocus re-resolves from the text.
  ''' </summary>
  Private Sub CodArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodRubrica.TextChanged
    If Alterar Then
      'apenas se tiver permissões
      If Not RegBloqueado Then Me.Aplicar.Enabled = True
      With CType(sender, TextBox)
        If Not IsNothing(.Tag) Then
          If Not .Text.StartsWith(.Tag) Then
            .Tag = ""
          End If
        End If
      End With
    End If
  End Sub

  Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
    If e.KeyCode = Keys.F4 Then
      SeleccionarRubrica()
    End If
  End Sub

  Private Sub CodRubrica_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
    If e.KeyChar = "." Then CodRubrica.Tag = ""
  End Sub

  Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
    If CodRubrica.Text = "" Then
      CodRubrica.Tag = ""
    ElseIf CodRubrica.Tag <> "" Then
      If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then CodRubrica.Tag = CodRubrica.Text
    Else
      CodRubrica.Tag = CodRubrica.Text
    End If
    CarregarRubrica()
  End Sub

  Private Sub CustoArtigo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoPrevisto.GotFocus, CustoArtigo.GotFocus, QtdArtigo.GotFocus, Margem.GotFocus, PrecoPrevisto.GotFocus
    CType(sender, TextBox).SelectAll()
  End Sub

  ''' <summary>
  ''' Each key goes through ValidarNumero. Margem uses ValidarNumeroNegativo instead.
  ''' </summary>
  Private Sub CustoArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoArtigo.KeyPress, CustoPrevisto.KeyPress, QtdArtigo.KeyPress, PrecoPrevisto.KeyPress
    e.KeyChar = Funções.ValidarNumero(e.KeyChar)
  End Sub

  ''' <summary>
  ''' Unit cost is shown with three decimals. Non-numeric text is left as typed, and ValidarDados
  ''' rejects it on save.
  ''' </summary>
  Private Sub CustoArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoArtigo.LostFocus
    If CustoArtigo.Text = "" Then
      CustoArtigo.Text = (0D).ToString("#,##0.000")
    ElseIf IsNumeric(CustoArtigo.Text) Then
      CustoArtigo.Text = CDbl(CustoArtigo.Text).ToString("#,##0.000")
    End If
  End Sub

  ''' <summary>
  ''' The Focused test stops the cascade: when another handler writes this box, the write does not
  ''' trigger another recalculation.
  ''' </summary>
  Private Sub CustoArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoArtigo.TextChanged
    If Alterar And CustoArtigo.Focused Then
      'apenas se tiver permissões
      If Not RegBloqueado Then Me.Aplicar.Enabled = True
      CalcularCustoPrevisto()
    End If
  End Sub

  ''' <summary>
  ''' Empty boxes become 0.00, numbers are reformatted to two decimals, and non-numeric text stays
  ''' for ValidarDados to reject.
  ''' </summary>
  Private Sub CustoPrevisto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoPrevisto.LostFocus, QtdArtigo.LostFocus, Margem.LostFocus, PrecoPrevisto.LostFocus
    With CType(sender, TextBox)
      If .Text = "" Then
        .Text = (0D).ToString("#,##0.00")
      ElseIf IsNumeric(.Text) Then
        .Text = CDbl(.Text).ToString("#,##0.00")
      End If
    End With
  End Sub

  ''' <summary>
  ''' Editing the forecast cost back-solves the unit cost as cost / quantity and recomputes the
  ''' price. For example, 150 over 12 units gives 12.500, and with a 20 margin the price is 150 ×
  ''' 1.20 = 180.00. A zero or non-numeric quantity gives a unit cost of 0.
  ''' </summary>
  Private Sub CustoPrevisto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoPrevisto.TextChanged
    If Alterar And CustoPrevisto.Focused Then
      'apenas se tiver permissões
      If Not RegBloqueado Then Me.Aplicar.Enabled = True
      If IsNumeric(CustoPrevisto.Text) And IsNumeric(QtdArtigo.Text) Then
        If CDbl(QtdArtigo.Text) <> 0 Then
          CustoArtigo.Text = (CDbl(CustoPrevisto.Text) / CDbl(QtdArtigo.Text)).ToString("#,##0.000")
        Else
          CustoArtigo.Text = (0D).ToString("#,##0.000")
        End If
      Else
        CustoArtigo.Text = (0D).ToString("#,##0.000")
      End If
      'Calcular o preço Previsto
      If IsNumeric(CustoPrevisto.Text) And IsNumeric(Margem.Text) Then
        PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
      Else
        PrecoPrevisto.Text = (0D).ToString("#,##0.00")
      End If
    End If
  End Sub

  Private Sub Margem_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Margem.KeyPress
    e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
  End Sub

  ''' <summary>
  ''' Price is cost × (1 + margin / 100). For example, a cost of 100 with a margin of -10 gives
  ''' 90.00.
  ''' </summary>
  Private Sub Margem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Margem.TextChanged
    If Alterar And Margem.Focused Then
      'apenas se tiver permissões
      If Not RegBloqueado Then Me.Aplicar.Enabled = True
      'Calcular o preço Previsto
      If IsNumeric(CustoPrevisto.Text) And IsNumeric(Margem.Text) Then
        PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
      Else
        PrecoPrevisto.Text = (0D).ToString("#,##0.00")
      End If
    End If
  End Sub

  ''' <summary>
  ''' If Aplicar is enabled there are unsaved edits, so the user is asked first. Cancel stays on the
  ''' record, Yes saves (a failed save stays), and No drops the edits. The target list item is then
  ''' selected and its Tag gives the key to load. At the first record it only beeps.
  ''' </summary>
  Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
    If Reg <> 0 Then
      With Funções
        If Me.Aplicar.Enabled Then
          Select Case MsgBox(.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, .LoadString("F0020"))
            Case MsgBoxResult.Cancel
              Exit Sub
            Case MsgBoxResult.Yes
              'verificar o Acesso do utilizador
              If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                If Not GravarOrcArtigo() Then Exit Sub
              End If
          End Select
          Me.Aplicar.Enabled = False
        End If
      End With
      Reg = 0
      With EstadoPedido.LVOrc2.Items(Reg)
        .Selected = True
        .Focused = True
        .EnsureVisible()
        CodReg = CInt(.Tag)
        LerOrcArtigo()
      End With
      Registo.Text = (Reg + 1) & " / " & TotalReg
    Else
      Beep()
    End If
  End Sub

  ''' <summary>
  ''' Same save prompt as MoveFirst, jumping to index TotalReg - 1. It beeps when already there.
  ''' </summary>
  Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
    If Reg <> TotalReg - 1 Then
      With Funções
        If Me.Aplicar.Enabled Then
          Select Case MsgBox(.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, .LoadString("F0020"))
            Case MsgBoxResult.Cancel
              Exit Sub
            Case MsgBoxResult.Yes
              'verificar o Acesso do utilizador
              If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                If Not GravarOrcArtigo() Then Exit Sub
              End If
          End Select
          Me.Aplicar.Enabled = False
        End If
      End With
      Reg = TotalReg - 1
      With EstadoPedido.LVOrc2.Items(Reg)
        .Selected = True
        .Focused = True
        .EnsureVisible()
        CodReg = CInt(.Tag)
        LerOrcArtigo()
      End With
      Registo.Text = (Reg + 1) & " / " & TotalReg
    Else
      Beep()
    End If
  End Sub

  ''' <summary>
  ''' Same save prompt as MoveFirst, advancing one item. It beeps at the last one.
  ''' </summary>
  Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
    If Reg <> TotalReg - 1 Then
      With Funções
        If Me.Aplicar.Enabled Then
          Select Case MsgBox(.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, .LoadString("F0020"))
            Case MsgBoxResult.Cancel
              Exit Sub
            Case MsgBoxResult.Yes
              'verificar o Acesso do utilizador
              If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                If Not GravarOrcArtigo() Then Exit Sub
              End If
          End Select
          Me.Aplicar.Enabled = False
        End If
      End With
      Reg += 1
      With EstadoPedido.LVOrc2.Items(Reg)
        .Selected = True
        .Focused = True
        .EnsureVisible()
        CodReg = CInt(.Tag)
        LerOrcArtigo()
      End With
      Registo.Text = (Reg + 1) & " / " & TotalReg
    Else
      Beep()
    End If
  End Sub

  ''' <summary>
  ''' Same save prompt as MoveFirst, going back one item. It beeps at the first one.
  ''' </summary>
  Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
    If Reg <> 0 Then
      With Funções
        If Me.Aplicar.Enabled Then
          Select Case MsgBox(.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, .LoadString("F0020"))
            Case MsgBoxResult.Cancel
              Exit Sub
            Case MsgBoxResult.Yes
              'verificar o Acesso do utilizador
              If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
                If Not GravarOrcArtigo() Then Exit Sub
              End If
          End Select
          Me.Aplicar.Enabled = False
        End If
      End With
      Reg -= 1
      With EstadoPedido.LVOrc2.Items(Reg)
        .Selected = True
        .Focused = True
        .EnsureVisible()
        CodReg = CInt(.Tag)
        LerOrcArtigo()
      End With
      Registo.Text = (Reg + 1) & " / " & TotalReg
    Else
      Beep()
    End If
  End Sub

  Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
    If Me.Tag = "AbrirOrcArtigo" Then
      'verificar o Acesso do utilizador
      If Not Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then Exit Sub
      ' In open mode it saves only when there are edits.
      If Me.Aplicar.Enabled Then
        If Not GravarOrcArtigo() Then Exit Sub
      End If
      DS.Clear()
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
    If Me.Tag = "IncluirOrcArtigo" Then
      'Verificar o Acesso do utilizador
      If Not Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then Exit Sub
      ' Insert mode always saves, because the row holds only its key until then.
      If Not GravarOrcArtigo() Then Exit Sub
      DS.Clear()
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
  End Sub

  ''' <summary>
  ''' Editing the price back-solves the margin as (price / cost - 1) × 100. For example, 180 over
  ''' 150 gives 20.00. A zero or non-numeric cost gives 0.
  ''' </summary>
  Private Sub PrecoPrevisto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrecoPrevisto.TextChanged
    If Alterar And PrecoPrevisto.Focused Then
      'apenas se tiver permissões
      If Not RegBloqueado Then Me.Aplicar.Enabled = True
      'Calcular a Margem
      If IsNumeric(CustoPrevisto.Text) And IsNumeric(PrecoPrevisto.Text) Then
        If CDbl(CustoPrevisto.Text) <> 0 Then
          Margem.Text = ((CDbl(PrecoPrevisto.Text) / CDbl(CustoPrevisto.Text) - 1) * 100).ToString("#,##0.00")
        Else
          Margem.Text = (0D).ToString("#,##0.00")
        End If
      Else
        Margem.Text = (0D).ToString("#,##0.00")
      End If
    End If
  End Sub

  Private Sub QtdArtigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QtdArtigo.TextChanged
    If Alterar And QtdArtigo.Focused Then
      'apenas se tiver permissões
      If Not RegBloqueado Then Me.Aplicar.Enabled = True
      CalcularCustoPrevisto()
    End If
  End Sub

  Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
    SeleccionarRubrica()
    CodRubrica.Focus()
  End Sub

  ''' <summary>
  ''' Draws a one-pixel border inside the unit label's bounds.
  ''' </summary>
  Private Sub UndArtigo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles UndArtigo.Paint
    Dim Area As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
    e.Graphics.DrawRectangle(Pens.CadetBlue, Area)
  End Sub

  ''' <summary>
  ''' Expects an item selected in LVOrc2. Its index becomes Reg, and its Tag holds the UltAptPrv
  ''' key.
  ''' </summary>
  Public Sub AbrirOrcArtigo()
    With EstadoPedido.LVOrc2
      'registo a alterar
      Reg = (.SelectedItems(0)).Index
      TotalReg = .Items.Count
      Registo.Text = (Reg + 1) & " / " & TotalReg
      CodReg = CInt((.SelectedItems(0)).Tag)
      'ler os registos
      LerOrcArtigo()
    End With
  End Sub

  ''' <summary>
  ''' Returns whatever BDDelete reports. Callers use it to decide whether the dialog may close.
  ''' </summary>
  Public Function ApagarOrcArtigo() As Boolean
    Dim Sql As String = String.Empty
    Sql = "DELETE FROM PrevisaoPTs WHERE UltAptPrv = " & CodReg
    If Funções.BDDelete(Sql) Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Forecast cost is unit cost × quantity, for example 12.500 × 12 = 150.00. Price is then derived
  ''' with the current margin. The price step reads CustoPrevisto right after it was written, so
  ''' that value is always numeric.
  ''' </summary>
  Public Sub CalcularCustoPrevisto()
    'Calcular custo de artigo
    If IsNumeric(CustoArtigo.Text) And IsNumeric(QtdArtigo.Text) Then
      CustoPrevisto.Text = (CDbl(CustoArtigo.Text) * CDbl(QtdArtigo.Text)).ToString("#,##0.00")
    Else
      CustoPrevisto.Text = (0D).ToString("#,##0.00")
    End If
    'Calcular o preço Previsto
    If IsNumeric(Margem.Text) Then
      PrecoPrevisto.Text = (CDbl(CustoPrevisto.Text) * (1 + CDbl(Margem.Text) / 100)).ToString("#,##0.00")
    Else
      PrecoPrevisto.Text = (0D).ToString("#,##0.00")
    End If
  End Sub

  ''' <summary>
  ''' The code is compared before loading. The unit cost is overwritten with the article's cost only
  ''' when the article really changed, so resolving the same code again on LostFocus keeps a cost
  ''' the user typed. The recalculation is skipped while Alterar is False, as in LerOrcArtigo, which
  ''' then sets the stored values itself.
  ''' </summary>
  Public Sub CarregarArtigo()
    Dim CodArtigoMudou As Boolean = False
    With RegArtigo
      If .CodArtigo <> CodArtigo.Tag Then CodArtigoMudou = True
      .CodArtigo = CodArtigo.Tag
      Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
      CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
      CodArtigo.Tag = .CodArtigo
      CodArtigo.Text = .Texto.ToUpper
      UndArtigo.Text = .UndArtigo
      If CodArtigoMudou Then
        CustoArtigo.Text = .CstArtigo.ToString("#,##0.000")
        If Alterar Then CalcularCustoPrevisto()
      End If
    End With
  End Sub

  ''' <summary>
  ''' Resolves CodRubrica.Tag through Parameters and writes back the code and uppercase text it
  ''' returns.
  ''' </summary>
  Public Sub CarregarRubrica()
    With RegRubrica
      .CodRubrica = CStr(CodRubrica.Tag)
      Parametros.CarregarRubrica(RegRubrica, True)
      CodRubrica.Tag = .CodRubrica
      CodRubrica.Text = .Texto.ToUpper
    End With
  End Sub

  ''' <summary>
  ''' Runs ValidarDados first and returns False on any failed check or update. Values go in as field
  ''' text and are typed by Param.Tipo, and CodTipReg is fixed to "M".
  ''' </summary>
  Public Function GravarOrcArtigo() As Boolean
    Dim Sql As String = String.Empty
    Dim Index As Integer = 0
    Dim FlagRepetido As Boolean = False
    Dim Param(8) As Functions.Param
    If ValidarDados() Then
      Param(0).Campo = "NroPedTrb" : Param(0).Tipo = DbType.String : Param(0).Valor = CodPedido
      Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "M"
      Param(2).Campo = "CodArtigo" : Param(2).Tipo = DbType.String : Param(2).Valor = CodArtigo.Tag
      Param(3).Campo = "QtdArtigo" : Param(3).Tipo = DbType.Double : Param(3).Valor = QtdArtigo.Text
      Param(4).Campo = "CstArtigo" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoArtigo.Text
      Param(5).Campo = "ValAptPrv" : Param(5).Tipo = DbType.Double : Param(5).Valor = CustoPrevisto.Text
      Param(6).Campo = "PctAptPrv" : Param(6).Tipo = DbType.Double : Param(6).Valor = Margem.Text
      Param(7).Campo = "PrcAptPrv" : Param(7).Tipo = DbType.Double : Param(7).Valor = PrecoPrevisto.Text
      Param(8).Campo = "CodConta_" : Param(8).Tipo = DbType.String : Param(8).Valor = CodRubrica.Tag
      Sql = "UltAptPrv = " & CodReg
      If Funções.BDActualizar("PrevisaoPTs", Param, Sql) Then
        'actualizar a listview
        If Me.Tag = "AbrirOrcArtigo" Then
          With EstadoPedido.LVOrc2.Items(Reg)
            .Text = CodArtigo.Tag
            .SubItems(1).Text = RegArtigo.DscArtigo
            .SubItems(2).Text = CDbl(QtdArtigo.Text).ToString("#,##0.00")
            .SubItems(3).Text = UndArtigo.Text
            .SubItems(4).Text = CDbl(CustoPrevisto.Text).ToString("#,##0.00")
            .SubItems(5).Text = CDbl(PrecoPrevisto.Text).ToString("#,##0.00")
            .SubItems(6).Text = CodRubrica.Tag
            .Selected = True
            .Focused = True
            .EnsureVisible()
          End With
        End If
        ' The new item carries CodReg in its Tag so navigation and later searches can find the
        ' row.
        If Me.Tag = "IncluirOrcArtigo" Then
          'Adicionar à Listview
          Dim Item As New ListViewItem
          Item.Tag = CodReg
          Item.Text = CodArtigo.Tag
          With Item
            .SubItems.Add(RegArtigo.DscArtigo)
            .SubItems.Add(CDbl(QtdArtigo.Text).ToString("#,##0.00"))
            .SubItems.Add(UndArtigo.Text)
            .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00"))
            .SubItems.Add(CDbl(PrecoPrevisto.Text).ToString("#,##0.00"))
            .SubItems.Add(CodRubrica.Tag)
          End With
          EstadoPedido.LVOrc2.Items.Add(Item)
          'Seleccionar o ítem incluido
          Do
            Item = EstadoPedido.LVOrc2.FindItemWithText(CodArtigo.Tag, False, Index)
            If Item.Tag = CodReg Then
              Item.Selected = True
              Item.Focused = True
              Item.EnsureVisible()
              FlagRepetido = True
            Else
              Index = Item.Index + 1
            End If
          Loop Until FlagRepetido
        End If
        ' Tells EstadoPedido that its data changed.
        EstadoPedido.RegAlterado = True
        Return True
      End If
    End If
    Return False
  End Function

  ''' <summary>
  ''' A key of -1 from CalcularCódigoPrevisãoPT counts as failure and nothing is inserted. Only
  ''' UltAptPrv is written, and GravarOrcArtigo later fills the other columns by updating on that
  ''' key.
  ''' </summary>
  Public Function IncluirOrcArtigo() As Boolean
    Dim Param(0) As Functions.Param
    If CodReg <> -1 Then
      Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
      If Funções.BDInserir("PrevisaoPTs", Param) Then
        Return True
      End If
    End If
    Return False
  End Function

  ''' <summary>
  ''' Alterar stays False for the whole load. Every exit, including an empty result, passes through
  ''' Fim, which clears DS and turns Alterar back on.
  ''' </summary>
  Public Sub LerOrcArtigo()
    Dim Sql As String = String.Empty
    Dim Row As DataRow
    'Ler Dados relativos ao orçamento artigo
    Alterar = False
    Sql = "SELECT CodArtigo, QtdArtigo, CstArtigo, ValAptPrv, PctAptPrv, PrcAptPrv, CodConta_ FROM PrevisaoPTs WHERE UltAptPrv = " & CodReg
    DS = Funções.BDSelect(Sql)
    If DS.Tables.Count = 0 Then GoTo Fim
    If DS.Tables(0).Rows.Count = 0 Then GoTo Fim
    Row = DS.Tables(0).Rows(0)
    ' A conversion error shows the message in the Erro form. Fields set before the failure keep
    ' their new values.
    Try
      'Carregar artigo
      CodArtigo.Tag = IIf(Not Row.IsNull("CodArtigo"), Row("CodArtigo"), String.Empty)
      CarregarArtigo()
      'Carregar Qts global
      If Not Row.IsNull("QtdArtigo") Then
        QtdArtigo.Text = CDbl(Row("QtdArtigo")).ToString("#,##0.00")
      Else
        QtdArtigo.Text = (0D).ToString("#,##0.00")
      End If
      'Carregar Custo unit.
      If Not Row.IsNull("CstArtigo") Then
        CustoArtigo.Text = CDbl(Row("CstArtigo")).ToString("#,##0.000")
      Else
        CustoArtigo.Text = (0D).ToString("#,##0.000")
      End If
      'Carregar Custo Previsto
      If Not Row.IsNull("ValAptPrv") Then
        CustoPrevisto.Text = CDbl(Row("ValAptPrv")).ToString("#,##0.00")
      Else
        CustoPrevisto.Text = (0D).ToString("#,##0.00")
      End If
      'Carregar Margem
      If Not Row.IsNull("PctAptPrv") Then
        Margem.Text = CDbl(Row("PctAptPrv")).ToString("#,##0.00")
      Else
        Margem.Text = (0D).ToString("#,##0.00")
      End If
      'Carregar Preço Total
      If Not Row.IsNull("PrcAptPrv") Then
        PrecoPrevisto.Text = CDbl(Row("PrcAptPrv")).ToString("#,##0.00")
      Else
        PrecoPrevisto.Text = (0D).ToString("#,##0.00")
      End If
      'Carregar a rubrica
      CodRubrica.Tag = IIf(Not Row.IsNull("CodConta_"), Row("CodConta_"), String.Empty)
      CarregarRubrica()
    Catch ex As Exception
      Dim FrmErro As New Erro
      FrmErro.Produto = Principal.Produto
      FrmErro.CodErro.Text = ex.Message
      FrmErro.ShowDialog()
    End Try
Fim:
    DS.Clear()
    Alterar = True
  End Sub

  ''' <summary>
  ''' Opens the shared article picker for a single choice. The object is reloaded only when none is
  ''' loaded or CodObjecto changed, and the logged-in entity sets the scope: "I" with a cost-centre
  ''' code, "E" with a client code, or none.
  ''' </summary>
  Public Sub SeleccionarArtigo()
    With Principal.SelArtigos
      .MultiArtigos = False
      'Reset variaveis
      .CodigoOT = ""
      If String.IsNullOrEmpty(RegObjecto.CodObjecto) OrElse RegObjecto.CodObjecto <> CodObjecto Then
        RegObjecto.CodObjecto = CodObjecto
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
          Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
          Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
        Else
          Funções.CarregarObjecto(RegObjecto, "", "")
        End If
      End If
      .CodObjecto.Tag = RegObjecto.CodObjecto
      .CodObjecto.Text = RegObjecto.Texto
      ' On OK the picked item's Tag becomes the code and is resolved.
      If .ShowDialog = DialogResult.OK Then
        CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
        CarregarArtigo()
      End If
    End With
  End Sub

  ''' <summary>
  ''' Opens the rubric tree picker for a single rubric, preset to the current rubric when there is
  ''' one. On OK the selected node's Tag is resolved.
  ''' </summary>
  Public Sub SeleccionarRubrica()
    With Principal.SelRubricas
      .MultiRubricas = False
      .Parametrização = False
      .RubApontamento = True
      If CodRubrica.Tag <> "" Then .Nível1 = CStr(CodRubrica.Tag)
      .ShowDialog()
      'MANTER ESTE COMANDO para evitar impressões de janelas como por exemplo o JanelaListadosViatura se a janela SelPqs estivr parametrizada para abrir em modo Modal
      Application.DoEvents()
      If .DialogResult = Windows.Forms.DialogResult.OK Then
        CodRubrica.Tag = .TVParam.SelectedNode.Tag
        CarregarRubrica()
      End If
    End With
  End Sub

  ''' <summary>
  ''' Checks run in this order and stop at the first failure, which shows a message, focuses the
  ''' field and returns False. Quantity must be above 0. Costs and price must be 0 or more. Margin
  ''' only has to be numeric. An inactive article is refused only in insert mode.
  ''' </summary>
  Public Function ValidarDados() As Boolean
    Dim Sql As String = String.Empty
    With Funções
      If CodArtigo.Text.Trim = String.Empty Or CodArtigo.Text.Trim = "" Or CodArtigo.Text.Trim = "<-->" Then
        MsgBox(.LoadString("F0427"), MsgBoxStyle.Information, .LoadString("F0020"))
        CodArtigo.Focus() : Return False
      End If
      If Me.Tag = "IncluirOrcArtigo" Then
        If RegArtigo.Inactivo Then
          MsgBox(.LoadString("F3064"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
          CodArtigo.Focus() : Return False
        End If
      End If
      If Not IsNumeric(QtdArtigo.Text) OrElse CDbl(QtdArtigo.Text) <= 0 Then
        MsgBox(.LoadString("F0781"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
        QtdArtigo.Focus() : Return False
      End If
      If Not IsNumeric(CustoArtigo.Text) OrElse CDbl(CustoArtigo.Text) < 0 Then
        MsgBox(.LoadString("F0782"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
        CustoArtigo.Focus() : Return False
      End If
      If Not IsNumeric(CustoPrevisto.Text) OrElse CDbl(CustoPrevisto.Text) < 0 Then
        MsgBox(.LoadString("F0824"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
        CustoPrevisto.Focus() : Return False
      End If
      If Not IsNumeric(Margem.Text) Then
        MsgBox(.LoadString("F2231"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
        Margem.Focus() : Return False
      End If
      If Not IsNumeric(PrecoPrevisto.Text) OrElse CDbl(PrecoPrevisto.Text) < 0 Then
        MsgBox(.LoadString("F2232"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
        PrecoPrevisto.Focus() : Return False
      End If
      If CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "" Or CodRubrica.Text.Trim = "<-->" Then
        MsgBox(.LoadString("F0314"), MsgBoxStyle.Information, .LoadString("F0020"))
        CodRubrica.Focus() : Return False
      Else
        Sql = "SELECT CodArtigo FROM PrevisaoPTs WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "' AND CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
        DS = Funções.BDSelect(Sql)
        If Not DS.Tables.Count = 0 Then
          If DS.Tables(0).Rows.Count <> 0 Then
            MsgBox(.LoadString("F0825"), MsgBoxStyle.Exclamation, .LoadString("F0020"))
            CodArtigo.Focus()
            DS.Clear()
            Return False
          End If
        End If
        DS.Clear()
      End If
    End With
    Return True
  End Function

End Class
