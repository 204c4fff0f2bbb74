' Edits or adds one line of a transport guide in the GuiasTransporteItems table, for either an
' article or an object. The form's Tag picks the mode. AbrirArtigo and AbrirObjecto edit the line
' selected in RegGuiaTransporte's LV2 or LV1 list and allow moving through that list, while
' IncluirArtigo and IncluirObjecto insert new lines. The caller must set CodIntGuiaTransporte and
' the Tag before showing the form, and must select a list item for the Abrir modes. The code typed
' in CodItem is resolved to a key kept in CodItem.Tag, then ValidarDados gates GravarItem (update)
' or IncluirItem (insert). Both of those mirror the result into the parent list and set its
' RegAlterado flag.
Imports ObsaRen.Functions
Public Class RegGuiaTransporteItem

  Readonly DscParam As New ObsaRen.DscParametros
  Readonly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
  Readonly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

  ''' <summary>
  ''' While False, the TextChanged handlers leave Aplicar alone, so that filling fields from code
  ''' (LerItem, the reset after an include) is not taken as a user edit.
  ''' </summary>
  Dim Alterar As Boolean = True
  ''' <summary>
  ''' Starts at 2 but is replaced in Load by Propriedades.Idioma before LerItem builds its
  ''' language-dependent description column.
  ''' </summary>
  Dim Idioma As Integer = 2
  ''' <summary>
  ''' Holds the last article or object loaded, and CarregarArtigo/CarregarObjecto compare against
  ''' it. If the key in CodItem.Tag matches the cached code, the lookup is skipped.
  ''' </summary>
  Dim RegArtigo As New Artigo
  Dim RegObjecto As New Objecto
  ''' <summary>
  ''' Reg is the index of the current row in the parent list and TotalReg is that list's count,
  ''' taken once when the form opens. Both are only set in the Abrir modes; in the Incluir modes
  ''' they stay 0 and the navigation buttons are hidden.
  ''' </summary>
  Dim Reg As Integer = 0
  Dim TotalReg As Integer = 0


  'Propriedades da classe exteriores ao Form------------------------------------------------------------------------------
  Public CodIntGuiaTransporte As Integer = -1
  ''' <summary>
  ''' A value of -1 means the line has no key yet. ValidarDados then excludes "UltGuiItm &lt;&gt;
  ''' -1", so the duplicate check covers every line of the guide.
  ''' </summary>
  Public CodIntItem As Integer = -1
  '----------------------------------------------------------------------------------------------------------------------

  '''<summary>
  ''' Define os textos com a Língua selecionada
  '''</summary>
  Private Sub RegGuiaTransporteItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Must be read before AbrirArtigo/AbrirObjecto call LerItem, which uses Idioma in its query.
    Idioma = Propriedades.Idioma
    With Funcoes
      LBQuantidade.Text = .LoadString("F0192") & ":"
      OK.Text = .LoadString("F0075")
      Cancelar.Text = .LoadString("F0076")
      Aplicar.Text = .LoadString("F0011")
    End With

    ' Modes are matched here by exact Tag text. Elsewhere only the ending "Artigo" or "Objecto" is
    ' tested, so the same code path serves both the edit and include variants of each kind.
    If Me.Tag = "AbrirArtigo" Then
      Me.Text = Funcoes.LoadString("F0045")
      Item.Text = Funcoes.LoadString("F0045")
      ' Article codes are allowed 40 characters and object codes 30.
      CodItem.MaxLength = 40
      ' Reads SelectedItems(0) of the parent list, so at least one item there must be selected or
      ' this call fails.
      AbrirArtigo()
    End If
    If Me.Tag = "AbrirObjecto" Then
      ' When Principal.Produto is AWW or AWWE, a different text key is loaded for the caption.
      Me.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      Item.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      CodItem.MaxLength = 30
      AbrirObjecto()
    End If
    If Me.Tag = "IncluirArtigo" Then
      Me.Text = Funcoes.LoadString("F0202")
      Item.Text = Funcoes.LoadString("F0045")
      ' Include mode has no Reg/TotalReg position to move through, so navigation and the position
      ' label are hidden.
      MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False
      Registo.Visible = False
      CodItem.MaxLength = 40
      ' Setting the text raises Quantidade_TextChanged, which enables Aplicar because Alterar is
      ' True. This is why the line below disables it again.
      Quantidade.Text = 1
    End If
    If Me.Tag = "IncluirObjecto" Then
      Me.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0870", "F0869"))
      Item.Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False
      Registo.Visible = False
      CodItem.MaxLength = 30
      Quantidade.Text = 1
    End If

    ' Runs after every mode's setup, so the form always opens with no pending change.
    Aplicar.Enabled = False
  End Sub

  '''<summary>
  ''' Se pressionar o botão Aplicar, grava as alterações na base de dados
  '''</summary>
  Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Aplicar.Click
    ' In edit mode Aplicar is only disabled when the save succeeds, so a failed validation leaves
    ' the change pending.
    If Me.Tag = "AbrirArtigo" Then If GravarItem() Then Aplicar.Enabled = False
    If Me.Tag = "AbrirObjecto" Then If GravarItem() Then Aplicar.Enabled = False
    If Me.Tag = "IncluirArtigo" Then
      If IncluirItem() Then
        ' After a successful include the code is cleared, the key of the line just added dropped
        ' and the quantity reset to 1, so the dialog stays open for the next line. Alterar is off
        ' during the reset so it does not count as a change.
        Alterar = False : CodIntItem = -1 : CodItem.Tag = "" : CarregarArtigo()
        Quantidade.Text = 1
        Alterar = True : Aplicar.Enabled = False
      End If
    End If
    If Me.Tag = "IncluirObjecto" Then
      If IncluirItem() Then
        Alterar = False : CodIntItem = -1 : CodItem.Tag = "" : CarregarObjecto()
        Quantidade.Text = 1
        Alterar = True : Aplicar.Enabled = False
      End If
    End If
  End Sub

  '''<summary>
  ''' Se pressionar o botão Cancelar, sai do Form
  '''</summary>
  Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
    ' Only closes the dialog. Lines already inserted through Aplicar remain in the table and in
    ' the parent list.
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
  End Sub

  '''<summary>
  ''' Se a textbox receber o focus, selecciona todo o texto
  '''</summary>
  Private Sub CodItem_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodItem.GotFocus
    CodItem.SelectAll()
  End Sub

  '''<summary>
  ''' Se pressionar F4, chama a selecção
  '''</summary>
  Private Sub CodItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodItem.KeyDown
    '--------------------------------------------------------------------------
    ' F4 - Listagem
    '--------------------------------------------------------------------------
    If e.KeyCode = System.Windows.Forms.Keys.F4 Then
      ' F4 opens the article or object picker according to the form's kind.
      If Me.Tag.ToString.EndsWith("Artigo") Then
        SeleccionarArtigo()
      ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
        SeleccionarObjecto()
      End If
    End If
  End Sub

  '''<summary>
  ''' Se a textbox perder o focus, carrega os dados respectivos à descrição indicada
  '''</summary>
  Private Sub CodItem_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodItem.LostFocus

    ' CodItem.Tag holds the resolved key, while Text may show the key plus a description. An empty
    ' text clears the key.
    If CodItem.Text = "" Then
      CodItem.Tag = ""

    ElseIf CodItem.Tag <> "" Then
      ' If Tag is "A1" and the text still reads "A1 - BOLT", the key is kept. If the user typed
      ' "B7", the text becomes the new key to look up.
      If Not CodItem.Text.StartsWith(CType(CodItem.Tag, String)) Then
        CodItem.Tag = CodItem.Text
      End If

    Else
      CodItem.Tag = CodItem.Text

    End If

    ' The loader resolves the key and rewrites CodItem's text with the stored display text.
    If Me.Tag.ToString.EndsWith("Artigo") Then CarregarArtigo()
    If Me.Tag.ToString.EndsWith("Objecto") Then CarregarObjecto()


  End Sub

  '''<summary>
  ''' Se houver alterações na textbox do código, activa o botão Aplicar
  '''</summary>
  Private Sub CodItem_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodItem.TextChanged
    ' Only user edits (Alterar True) count as changes.
    If Alterar Then
      Aplicar.Enabled = True
      If Not CodItem.Tag Is Nothing Then
        ' Once the text no longer begins with the resolved key, the key is cleared, so the next
        ' LostFocus takes the typed text as the key.
        If Not CodItem.Text.StartsWith(CType(CodItem.Tag, String)) Then
          CodItem.Tag = ""
        End If
      End If
    End If
  End Sub

  '''<summary>
  ''' Se premir o botão de pesquisa
  '''</summary>
  Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Item.Click
    If Me.Tag.ToString.EndsWith("Artigo") Then
      SeleccionarArtigo()
    ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
      SeleccionarObjecto()
    End If
    ' Focus goes back to the code box whether or not a selection was made.
    CodItem.Focus()
  End Sub

  '''<summary>
  ''' Se pressionar o botão MoveFirst, mostra o primeiro registo
  '''</summary>
  Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
    ' All four Move handlers follow the same pattern. At the boundary they beep. With pending
    ' changes they ask Yes/No/Cancel: Yes saves and moves only if the save succeeds, No discards
    ' by disabling Aplicar, and Cancel stays put.
    Dim Continuar As Boolean = True

    ' Already on the first row (Reg 0), so there is nowhere to move.
    If Reg <> 0 Then
      If Aplicar.Enabled = True Then ' Regista se houve alterações
        Dim Msg As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020")) 'Deseja guardar as alterações?
        If Msg = MsgBoxResult.Cancel Then 'Cancel
          Continuar = False
        ElseIf Msg = MsgBoxResult.No Then 'No
          Aplicar.Enabled = False : Continuar = True
        ElseIf Msg = MsgBoxResult.Yes Then 'Yes
          Continuar = False
          If GravarItem() Then 'Tenta gravar as alterações
            Continuar = True : Aplicar.Enabled = False
          End If
        End If
      End If
      If Continuar Then
        Reg = 0

        If Me.Tag.ToString.EndsWith("Artigo") Then

          ' Selecting the row in the parent list keeps it in step with this form. Its Tag gives
          ' the line key, which LerItem uses to reload the fields from the database.
          With RegGuiaTransporte.LV2.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            ' For example, Reg 0 in a list of 5 shows "1 / 5".
            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        ElseIf Me.Tag.ToString.EndsWith("Objecto") Then

          With RegGuiaTransporte.LV1.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        End If

      End If
    Else
      Beep()
    End If

  End Sub

  '''<summary>
  ''' Se pressionar o botão MoveLast, mostra o ultimo registo
  '''</summary>
  Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
    Dim Continuar As Boolean = True
    ' The last row is TotalReg - 1, using the count taken when the form opened.
    If Reg <> TotalReg - 1 Then

      If Aplicar.Enabled = True Then ' Regista se houve alterações
        Dim Msg As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020")) 'Deseja guardar as alterações?
        If Msg = MsgBoxResult.Cancel Then 'Cancel
          Continuar = False
        ElseIf Msg = MsgBoxResult.No Then 'No
          Aplicar.Enabled = False : Continuar = True
        ElseIf Msg = MsgBoxResult.Yes Then 'Yes
          Continuar = False
          If GravarItem() Then 'Tenta gravar as alterações
            Continuar = True : Aplicar.Enabled = False
          End If
        End If
      End If

      If Continuar Then
        ' Jumps straight to the last row.
        Reg = TotalReg - 1

        If Me.Tag.ToString.EndsWith("Artigo") Then

          With RegGuiaTransporte.LV2.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        ElseIf Me.Tag.ToString.EndsWith("Objecto") Then

          With RegGuiaTransporte.LV1.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        End If

      End If
    Else
      Beep()
    End If

  End Sub

  '''<summary>
  ''' Se pressionar o botão MoveNext, mostra o registo seguinte
  '''</summary>
  Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
    Dim Continuar As Boolean = True
    ' Moving next is blocked on the last row (TotalReg - 1).
    If Reg <> TotalReg - 1 Then

      If Aplicar.Enabled = True Then ' Regista se houve alterações
        Dim Msg As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020")) 'Deseja guardar as alterações?
        If Msg = MsgBoxResult.Cancel Then 'Cancel
          Continuar = False
        ElseIf Msg = MsgBoxResult.No Then 'No
          Aplicar.Enabled = False : Continuar = True
        ElseIf Msg = MsgBoxResult.Yes Then 'Yes
          Continuar = False
          If GravarItem() Then 'Tenta gravar as alterações
            Continuar = True : Aplicar.Enabled = False
          End If
        End If
      End If

      If Continuar Then
        ' Advances one row. For example, Reg 2 becomes 3 and the label shows "4 / TotalReg".
        Reg += 1

        If Me.Tag.ToString.EndsWith("Artigo") Then

          With RegGuiaTransporte.LV2.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        ElseIf Me.Tag.ToString.EndsWith("Objecto") Then

          With RegGuiaTransporte.LV1.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        End If

      End If
    Else
      Beep()
    End If

  End Sub

  '''<summary>
  ''' Se pressionar o botão MovePrevious, mostra o registo anterior
  '''</summary>
  Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
    Dim Continuar As Boolean = True
    ' Moving back is blocked on row 0.
    If Reg <> 0 Then

      If Aplicar.Enabled = True Then ' Regista se houve alterações
        Dim Msg As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020")) 'Deseja guardar as alterações?
        If Msg = MsgBoxResult.Cancel Then 'Cancel
          Continuar = False
        ElseIf Msg = MsgBoxResult.No Then 'No
          Aplicar.Enabled = False : Continuar = True
        ElseIf Msg = MsgBoxResult.Yes Then 'Yes
          Continuar = False
          If GravarItem() Then 'Tenta gravar as alterações
            Continuar = True : Aplicar.Enabled = False
          End If
        End If
      End If

      If Continuar Then
        ' Steps back one row, then reloads that row's line the same way as the other moves.
        Reg -= 1

        If Me.Tag.ToString.EndsWith("Artigo") Then

          With RegGuiaTransporte.LV2.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        ElseIf Me.Tag.ToString.EndsWith("Objecto") Then

          With RegGuiaTransporte.LV1.Items(Reg)
            .Selected = True
            .Focused = True
            .EnsureVisible()

            Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
            CodIntItem = .Tag 'Lê o registo para as variáveis locais
            LerItem()
          End With

        End If

      End If
    Else
      Beep()
    End If
  End Sub

  '''<summary>
  ''' Se pressionar o botão OK, aplica as alterações feitas e fecha o Form
  '''</summary>
  Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click

    ' In edit mode, OK saves only if something is pending, and closes only when that save
    ' succeeds.
    If Me.Tag = "AbrirArtigo" Then
      If Aplicar.Enabled Then
        If GravarItem() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Else
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
      End If
    End If
    If Me.Tag = "AbrirObjecto" Then
      If Aplicar.Enabled Then
        If GravarItem() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Else
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
      End If
    End If
    ' In include mode OK always tries an insert. If validation or the insert fails, the dialog
    ' stays open.
    If Me.Tag = "IncluirArtigo" Then If IncluirItem() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
    If Me.Tag = "IncluirObjecto" Then If IncluirItem() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
  End Sub

  '''<summary>
  ''' Se a textbox receber o focus, selecciona todo o texto
  '''</summary>
  Private Sub Quantidade_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Quantidade.GotFocus
    Quantidade.SelectAll()
  End Sub

  '''<summary>
  ''' Aceita apenas valores numéricos
  '''</summary>
  Private Sub Quantidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Quantidade.KeyPress
    ' Each typed character is replaced by whatever Funcoes.ValidarNumero returns, which is how
    ' keys are filtered here.
    e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
  End Sub

  '''<summary>
  ''' Se a textbox perder o focus, formata o número
  '''</summary>
  Private Sub Quantidade_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Quantidade.LostFocus
    ' Non-numeric text is left as typed, for ValidarDados to report.
    If IsNumeric(Quantidade.Text) Then Quantidade.Text = Funcoes.FormatarNumero(CType(Quantidade.Text, Double))
  End Sub

  '''<summary>
  ''' Se houver alterações nos campos activa o botão Aplicar
  '''</summary>
  Private Sub Quantidade_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Quantidade.TextChanged
    If Alterar Then Aplicar.Enabled = True
  End Sub

  '''<summary>
  ''' Lê qual o Item seleccionado na ListView
  '''</summary>
  Sub AbrirArtigo()
    ' Captures the position and count of the parent article list (LV2), then loads the selected
    ' line by the key stored in the item's Tag.
    With RegGuiaTransporte.LV2
      Reg = .SelectedItems(0).Index
      TotalReg = .Items.Count

      Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
      CodIntItem = .SelectedItems(0).Tag

      LerItem()
    End With
  End Sub

  '''<summary>
  ''' Lê qual o Item seleccionado na ListView
  '''</summary>
  Sub AbrirObjecto()
    ' Does the same as AbrirArtigo, for the object list LV1.
    With RegGuiaTransporte.LV1
      Reg = .SelectedItems(0).Index
      TotalReg = .Items.Count

      Registo.Text = CType(Reg + 1, String) & " / " & TotalReg
      CodIntItem = .SelectedItems(0).Tag

      LerItem()
    End With
  End Sub

  '''<summary>
  ''' Carrega os dados do Artigo
  '''</summary>
  Sub CarregarArtigo()
    With RegArtigo
      ' Reloads only when the key is empty or differs from the cached article, so repeated focus
      ' changes on the same code don't query again.
      If String.IsNullOrEmpty(CodItem.Tag) OrElse CodItem.Tag <> .CodArtigo Then
        .CodArtigo = CType(CodItem.Tag, String)
        Funcoes.CarregarArtigo(RegArtigo, Principal.utilizador)
      End If

      ' Tag and Text are rewritten from whatever RegArtigo holds after the load, so the box shows
      ' the upper-cased display text.
      CodItem.Tag = .CodArtigo
      CodItem.Text = .Texto.ToUpper
    End With
  End Sub

  '''<summary>
  ''' Carrega os dados Objectos
  '''</summary>
  Sub CarregarObjecto()
    With RegObjecto
      If String.IsNullOrEmpty(CodItem.Tag) OrElse CodItem.Tag <> .CodObjecto Then
        .CodObjecto = CType(CodItem.Tag, String)
        ' The overload depends on the login: "I" with the login's code for a CenCusto login, "E"
        ' for a Cliente login, and otherwise the current user.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
          Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
          Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
        Else
          Funcoes.CarregarObjecto(RegObjecto, Principal.utilizador)
        End If
      End If

      CodItem.Tag = .CodObjecto
      CodItem.Text = .Texto.ToUpper

      ' An inactive object is drawn in gray so the user can see it.
      CodItem.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
    End With
  End Sub

  '''<summary>
  ''' Grava o Item
  '''</summary>
  Function GravarItem() As Boolean
    ' An upper bound of 3 gives four fields: kind, object code, article code and quantity.
    Dim Param(3) As ObsaRen.Functions.Param

    If ValidarDados() Then
      Param(0).Campo = "CodTipEnt" : Param(0).Tipo = DbType.String
      ' The kind is written as "M" for articles and "O" for objects. The key goes into the
      ' matching column and the other column is set to "".
      If Me.Tag.ToString.EndsWith("Artigo") Then Param(0).Valor = "M" _
      Else If Me.Tag.ToString.EndsWith("Objecto") Then Param(0).Valor = "O"
      Param(1).Campo = "CodObjeto" : Param(1).Tipo = DbType.String
      If Me.Tag.ToString.EndsWith("Artigo") Then Param(1).Valor = "" _
      Else If Me.Tag.ToString.EndsWith("Objecto") Then Param(1).Valor = CodItem.Tag
      Param(2).Campo = "CodArtigo" : Param(2).Tipo = DbType.String
      If Me.Tag.ToString.EndsWith("Artigo") Then Param(2).Valor = CodItem.Tag _
      Else If Me.Tag.ToString.EndsWith("Objecto") Then Param(2).Valor = ""
      ' The quantity is passed as the text that ValidarDados has already confirmed is numeric.
      Param(3).Campo = "QtdGuiItm" : Param(3).Tipo = DbType.Double : Param(3).Valor = Quantidade.Text

      If Funcoes.BDActualizar("GuiasTransporteItems", Param, "UltGuiTrm = " & CodIntGuiaTransporte & " AND UltGuiItm = " & CodIntItem) Then

        If Me.Tag.ToString.EndsWith("Artigo") Then
          ' Mirrors the saved values into the parent row at Reg: the display text, and the
          ' formatted quantity in SubItems(1).
          With RegGuiaTransporte.LV2.Items(Reg)
            .Text = RegArtigo.Texto
            .SubItems(1).Text = Funcoes.FormatarNumero(CType(Quantidade.Text, Double))

            .Selected = True : .Focused = True : .EnsureVisible()
          End With
        ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
          With RegGuiaTransporte.LV1.Items(Reg)
            .Text = RegObjecto.Texto
            .SubItems(1).Text = Funcoes.FormatarNumero(CType(Quantidade.Text, Double))

            .Selected = True : .Focused = True : .EnsureVisible()
          End With
        End If

      Else : Return False
      End If

      ' Tells the parent form that its lines changed.
      RegGuiaTransporte.RegAlterado = True
      Return True
    Else : Return False 'Erro nos dados introduzidos
    End If
  End Function

  '''<summary>
  ''' Inclui o Item. Devolve True se o Item for incluído
  '''</summary>
  Function IncluirItem() As Boolean
    ' An upper bound of 5 gives six fields; the line and guide keys come first, ahead of the same
    ' four fields used by GravarItem.
    Dim Param(5) As ObsaRen.Functions.Param

    ' ValidarDados runs while CodIntItem is still -1 (or the previous line's key after an Aplicar
    ' reset), before a new key is assigned.
    If ValidarDados() Then
      ' The new line key is stored in CodIntItem before the insert, and it stays there even if the
      ' insert fails.
      CodIntItem = Funcoes.CalcularCódigoGuiaTransporteItem

      Param(0).Campo = "UltGuiItm" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodIntItem
      Param(1).Campo = "UltGuiTrm" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodIntGuiaTransporte
      Param(2).Campo = "CodTipEnt" : Param(2).Tipo = DbType.String
      If Me.Tag.ToString.EndsWith("Artigo") Then Param(2).Valor = "M" _
      Else If Me.Tag.ToString.EndsWith("Objecto") Then Param(2).Valor = "O"
      Param(3).Campo = "CodObjeto" : Param(3).Tipo = DbType.String
      If Me.Tag.ToString.EndsWith("Artigo") Then Param(3).Valor = "" _
      Else If Me.Tag.ToString.EndsWith("Objecto") Then Param(3).Valor = CodItem.Tag
      Param(4).Campo = "CodArtigo" : Param(4).Tipo = DbType.String
      If Me.Tag.ToString.EndsWith("Artigo") Then Param(4).Valor = CodItem.Tag _
      Else If Me.Tag.ToString.EndsWith("Objecto") Then Param(4).Valor = ""

      Param(5).Campo = "QtdGuiItm" : Param(5).Tipo = DbType.Double : Param(5).Valor = Quantidade.Text

      ' On success the new row is added to the parent list with CodIntItem in its Tag, which is
      ' the key AbrirArtigo/AbrirObjecto and the Move handlers read back.
      If Funcoes.BDInserir("GuiasTransporteItems", Param) Then
        If Me.Tag.ToString.EndsWith("Artigo") Then
          Dim ListItem As New ListViewItem With {
            .Tag = CodIntItem,
            .Text = RegArtigo.Texto
          }
          ListItem.SubItems.Add(Funcoes.FormatarNumero(CType(Quantidade.Text, Double)))

          ' Items.Add returns the item that was added, and that item is selected and scrolled into
          ' view.
          ListItem = RegGuiaTransporte.LV2.Items.Add(ListItem)
          If Not ListItem Is Nothing Then
            ListItem.Selected = True : ListItem.Focused = True : ListItem.EnsureVisible()
          End If
        ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
          Dim ListItem As New ListViewItem With {
            .Tag = CodIntItem,
            .Text = RegObjecto.Texto
          }
          ListItem.SubItems.Add(Funcoes.FormatarNumero(CType(Quantidade.Text, Double)))

          ListItem = RegGuiaTransporte.LV1.Items.Add(ListItem)
          If Not ListItem Is Nothing Then
            ListItem.Selected = True : ListItem.Focused = True : ListItem.EnsureVisible()
          End If
        End If

        ' Flags the parent as changed only after a successful insert.
        RegGuiaTransporte.RegAlterado = True
        Return True
      End If
    End If
    Return False

  End Function

  '''<summary>
  ''' Carrega os dados para o Form
  '''</summary>
  Sub LerItem()
    ' Fills the fields from the stored line named by CodIntGuiaTransporte and CodIntItem.
    Dim StrSQL As String = ""

    ' Suppresses change tracking while the fields are filled, and is restored at the end even if
    ' reading fails.
    Alterar = False

    ' The LEFT JOINs still return the line when its object or article row is missing. The article
    ' description column comes from DscParam for the current language.
    StrSQL = "SELECT GuiasTransporteItems.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, " &
             "GuiasTransporteItems.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", GuiasTransporteItems.QtdGuiItm " &
             "FROM ((GuiasTransporteItems LEFT JOIN Objectos ON GuiasTransporteItems.CodObjeto = Objectos.CodObjeto) LEFT JOIN MestreArtigos ON GuiasTransporteItems.CodArtigo = MestreArtigos.CodArtigo) " &
             "WHERE GuiasTransporteItems.UltGuiTrm = " & CodIntGuiaTransporte & " AND " &
             "GuiasTransporteItems.UltGuiItm = " & CodIntItem

    ' Inside this block the local DataSet named Reg hides the Reg position field.
    Using Reg As DataSet = Funcoes.BDSelect(StrSQL)
      ' The counts are used as Booleans, so zero tables or rows skip the read and leave the fields
      ' unchanged.
      If Reg.Tables.Count Then
        If Reg.Tables(0).Rows.Count Then
          Try
            With Reg.Tables(0).Rows(0)
              If Me.Tag.ToString.EndsWith("Artigo") Then
                RegArtigo.CodArtigo = CType(If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), ""), String)
                RegArtigo.DscArtigo = DscParam.DscMestreArtigos(Reg.Tables(0).Rows(0), Idioma, False)
                ' Display text is the code, plus " - " and the description when one exists. For
                ' example, "A1" and "Bolt" give "A1 - Bolt".
                If RegArtigo.CodArtigo <> "" Then RegArtigo.Texto = RegArtigo.CodArtigo & If(RegArtigo.DscArtigo <> "", " - " & RegArtigo.DscArtigo, "")

                ' The key is stored before the text, matching the Tag/Text pairing that the
                ' LostFocus and TextChanged handlers rely on.
                CodItem.Tag = RegArtigo.CodArtigo
                CodItem.Text = RegArtigo.Texto
              ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
                RegObjecto.CodObjecto = CType(If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), ""), String)
                RegObjecto.DscObjecto = CType(If(Not .IsNull("DscObjeto"), .Item("DscObjeto"), ""), String)
                ' A null active flag is read as False, so the object would show in gray.
                RegObjecto.Activo = CType(If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), False), Boolean)
                If RegObjecto.CodObjecto <> "" Then RegObjecto.Texto = RegObjecto.CodObjecto & If(RegObjecto.DscObjecto <> "", " - " & RegObjecto.DscObjecto, "")

                CodItem.Tag = RegObjecto.CodObjecto
                CodItem.Text = RegObjecto.Texto
              End If


              ' A null quantity gives an empty box, which ValidarDados would reject on save.
              Quantidade.Text = If(Not .IsNull("QtdGuiItm"), Funcoes.FormatarNumero(CType(.Item("QtdGuiItm"), Double)), "")

            End With
          Catch ex As Exception
            ' Any read error is shown in the error form with its message, and the method then
            ' carries on to restore Alterar.
            Dim FormErro As New ObsaRen.Erro With {
              .Produto = Principal.Produto
            }
            FormErro.CodErro.Text = ex.Message
            FormErro.ShowDialog()
          End Try
        End If
      End If
      Reg.Clear()
    End Using
    Alterar = True
  End Sub

  '''<summary>
  ''' Permite seleccionar os artigos através do SelArtigos
  '''</summary>
  Sub SeleccionarArtigo()
    ' The article picker is set to single selection and its order and object filters are cleared
    ' before it is shown.
    With Principal.SelArtigos
      .MultiArtigos = False

      .CodigoOT = ""

      .CodObjecto.Tag = "" : .CodObjecto.Text = ""

      If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
        ' The article key is taken from the selected item's Tag, then resolved by CarregarArtigo.
        CodItem.Tag = (CType(.LVParam, System.Windows.Forms.ListView)).SelectedItems(0).Tag
        CarregarArtigo()
      End If
    End With
  End Sub

  '''<summary>
  ''' Permite seleccionar os objectos através do SelObjectos
  '''</summary>
  Sub SeleccionarObjecto()
    With Principal.SelObjectos
      .MultiObjectos = False
      If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
        ' For objects the key is the selected item's Text rather than its Tag.
        CodItem.Tag = (CType(.LVParam, System.Windows.Forms.ListView)).SelectedItems(0).Text
        CarregarObjecto()
      End If
    End With
  End Sub

  '''<summary>
  ''' Valida se os dados estão correctos
  '''</summary>
  Function ValidarDados() As Boolean
    ' Checks run in order: code present, not duplicated in the guide, then quantity filled and
    ' numeric. The first failure shows a message, focuses the field and returns False.
    Dim ExisteItem As String = String.Empty

    ' The text "<-->" is treated the same as a blank code.
    If String.IsNullOrEmpty(CodItem.Text.Trim) Or CodItem.Text.Trim = "<-->" Then 'Código do Artigo/Objecto está em branco
      If Me.Tag.ToString.EndsWith("Artigo") Then
        MsgBox(Funcoes.LoadString("F0427"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'O campo Artigo deverá estar preenchido!
      ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
        MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'O campo Objecto deverá estar preenchido!
      End If
      CodItem.Focus() : Return False
    End If

    If Me.Tag.ToString.EndsWith("Artigo") Then
      ' The key is passed through FixString before being placed inside the quoted SQL literal.
      ExisteItem = "AND CodTipEnt = 'M' AND CodArtigo = '" & Funcoes.FixString(CodItem.Tag) & "'"
    ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
      ExisteItem = "AND CodTipEnt = 'O' AND CodObjeto = '" & Funcoes.FixString(CodItem.Tag) & "'"
    End If

    ExisteItem = "SELECT COUNT(UltGuiItm) AS Total FROM GuiasTransporteItems WHERE UltGuiTrm = " & CodIntGuiaTransporte & " AND UltGuiItm <> " & CodIntItem & " " & ExisteItem

    Using Reg As DataSet = Funcoes.BDSelect(ExisteItem)
      If Reg.Tables.Count Then
        If Reg.Tables(0).Rows.Count Then
          Try
            ' A non-null, non-zero total means another line already uses this code. Errors raised
            ' while reading the total are ignored and validation continues.
            If Not Reg.Tables(0).Rows(0).IsNull("Total") AndAlso Reg.Tables(0).Rows(0)("Total") <> 0 Then
              If Me.Tag.ToString.EndsWith("Artigo") Then
                MsgBox(Funcoes.LoadString("F4284"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'O Artigo já consta noutra linha deste documento!
              ElseIf Me.Tag.ToString.EndsWith("Objecto") Then
                MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4283", "F4282")), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'O Objecto já consta noutra linha deste documento!
              End If
              CodItem.Focus() : Reg.Clear() : Return False
            End If
          Catch ex As Exception

          End Try
        End If
      End If
      Reg.Clear()
    End Using

    ' An empty quantity and a non-numeric quantity are reported with different messages.
    If String.IsNullOrEmpty(Quantidade.Text.Trim) Then
      MsgBox(Funcoes.LoadString("F2052"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'O campo Quantidade deverá estar preenchido!
      Quantidade.Focus() : Return False
    ElseIf Not IsNumeric(Quantidade.Text) Then
      MsgBox(Funcoes.LoadString("F0781"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'O campo Quantidade contém um valor inválido!
      Quantidade.Focus() : Return False
    End If

    Return True

  End Function

End Class
