' Dialog that collects filter criteria for reading points and their readings, and turns them into
' three parallel outputs. The outputs are SQL condition fragments, the same conditions in the
' brace-delimited field syntax used for printing, and human-readable filter descriptions.
' ProcurarRegistos validates the dates, rebuilds all six public strings from the controls, and
' closes the dialog with OK so the caller can read them. The object code lives in CodObjecto.Tag
' while CodObjecto.Text shows the loaded object's text. The focus, text-change and selection
' handlers keep the two in step through CarregarObjecto.
Option Explicit On

Imports ObsaRen

Public Class ConjuntoPontosLeitura

  '// Variáveis privadas //

  Private Funções As New Functions
  ''' <summary>
  ''' Its MotorBD value later chooses the boolean literal used in the object-description subquery.
  ''' </summary>
  Private Propriedades As New Properties

  ''' <summary>
  ''' Caches the last object loaded, so CarregarObjecto reloads only when the code in CodObjecto.Tag
  ''' differs from the cached one.
  ''' </summary>
  Private RegObjecto As Functions.Objecto

  '// Variáveis públicas //

  Public CondLeituras As String = String.Empty
  ''' <summary>
  ''' SQL fragments for the readings and the reading points. Every piece ProcurarRegistos adds to
  ''' them begins with AND, so the caller can append them after an existing condition.
  ''' </summary>
  Public CondPontosLeitura As String = String.Empty

  ''' <summary>
  ''' Same conditions as the SQL pair but written with {Table.Field} references for printing.
  ''' </summary>
  Public CondImpLeituras As String = String.Empty
  Public CondImpPontosLeitura As String = String.Empty

  ''' <summary>
  ''' Readable summaries of the active criteria, built alongside the conditions.
  ''' </summary>
  Public FiltroLeituras As String = String.Empty
  Public FiltroPontosLeitura As String = String.Empty


  '// Métodos privados //

  Private Sub ConjuntoPontosLeitura_KeyDown(ByVal sender As Object,
                                            ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    ' Escape closes the dialog without running ProcurarRegistos, so the public strings keep their
    ' previous values.
    If e.KeyCode = Keys.Escape Then
      Me.DialogResult = DialogResult.Cancel
    End If

  End Sub

  ''' <summary>
  ''' Sets the product code on both helpers before any LoadString call, because every caption below
  ''' is read through Funções.
  ''' </summary>
  Private Sub ConjuntoPontosLeitura_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    '// Código produto //
    Funções.Produto = Principal.Produto

    '// Lê propriedades //
    Propriedades.Produto = Principal.Produto

    With Funções

      '// Janela //
      Using BmpIcon As System.Drawing.Bitmap = My.Resources.Filtro
        Me.Icon = ObsaRen.Win32.IconDoBitmap(BmpIcon)
      End Using
      Me.Text = .LoadString("F2449")

      '// Barra ferramentas //
      Me.LimparFiltro.Text = .LoadString("F0002")
      Me.Procurar.Text = .LoadString("F0003")

      '// Período //
      Me.LBDE.Text = .LoadString("F0006") & ":"
      Me.LBA.Text = .LoadString("F0007") & ":"
      Me.LBData.Text = .LoadString("F0104") & ":"

      '// Objecto //
      Me.CBListagem.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
      ' Products AWW and AWWE get a different resource key for each object-related caption, and
      ' the same split is repeated in the filter texts of ProcurarRegistos.
      Me.Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
      Me.LBDscObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1533", "F0596")) & ":"

      '// Pontos leitura //
      Me.LBCodParamLeitura.Text = .LoadString("F2450") & ":"
      Me.LBDscParamLeitura.Text = .LoadString("F2451") & ":"

    End With

  End Sub

  Private Sub CBAmarelo_KeyDown(ByVal sender As Object,
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBListagem.KeyDown,
                                                                                      CBVerde.KeyDown,
                                                                                      CBAmarelo.KeyDown,
                                                                                      CBVermelho.KeyDown

    ' Enter on any of the checkboxes runs the search directly.
    If e.KeyCode = Keys.Enter Then
      ProcurarRegistos()
    End If

  End Sub

  Private Sub CBListagem_CheckedChanged(sender As Object, e As EventArgs) Handles CBListagem.CheckedChanged

    ' ProcurarRegistos tests Enabled on CodObjecto and DscObjecto. Disabling them here therefore
    ' makes the individual object criteria ignored while the object list condition is used
    ' instead.
    Objecto.Enabled = Not CBListagem.Checked
    CodObjecto.Enabled = Not CBListagem.Checked
    LBDscObjecto.Enabled = Not CBListagem.Checked
    DscObjecto.Enabled = Not CBListagem.Checked

  End Sub

  Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus,
                                                                            DscObjecto.GotFocus,
                                                                            CodParamLeitura.GotFocus,
                                                                            DscParamLeitura.GotFocus

    ' Selecting all on focus lets a new value replace the old one with a single keystroke.
    CType(sender, TextBox).SelectAll()

  End Sub

  Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

    If e.KeyCode = Keys.Enter Then

      ProcurarRegistos()

    ElseIf e.KeyCode = Keys.F4 Then

      ' F4 opens the object selection dialog as an alternative to typing a code.
      SeleccionarObjecto()

    End If

  End Sub

  ''' <summary>
  ''' The Tag holds the confirmed object code that CarregarObjecto looks up.
  ''' </summary>
  Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

    '// Limpa Tag //
    If CodObjecto.Text = "" Then
      CodObjecto.Tag = ""
    Else
      ' A text that still starts with the Tag is treated as the displayed form of that code, so
      ' the Tag is kept. Otherwise the typed text becomes the new code.
      If CodObjecto.Tag <> "" Then
        If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
          CodObjecto.Tag = CodObjecto.Text
        End If
      Else
        CodObjecto.Tag = CodObjecto.Text
      End If
    End If

    ' Reloads the object so the box shows its text and active colour, or clears them when the code
    ' is empty.
    CarregarObjecto()

  End Sub

  Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged

    ' Once the user edits the text away from the stored code, the Tag is emptied, so the next
    ' lost-focus or search uses the typed text.
    If Not CodObjecto.Tag Is Nothing Then
      If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
        CodObjecto.Tag = ""
      End If
    End If

  End Sub

  Private Sub CodParamLeitura_KeyDown(sender As Object, e As KeyEventArgs) Handles DscObjecto.KeyDown,
                                                                                   CodParamLeitura.KeyDown,
                                                                                   DscParamLeitura.KeyDown

    If e.KeyCode = Keys.Enter Then
      ProcurarRegistos()
    End If

  End Sub

  Private Sub DataInicio_KeyDown(ByVal sender As Object,
                                 ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown,
                                                                                       DataFim.KeyDown

    If e.KeyCode = Keys.Enter Then
      ProcurarRegistos()
    End If

  End Sub

  Private Sub LimparFiltro_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles LimparFiltro.Click

    '// Código produto //
    Funções.Produto = Principal.Produto

    '// Lê propriedades //
    Propriedades.Produto = Principal.Produto

    '// Algoritmo //
    Me.DataInicio.DateValue = ""
    Me.DataFim.DateValue = ""
    Me.CBListagem.Checked = False
    ' The Tag is cleared with the text so the next search does not reuse the previous object code.
    ' The public condition strings are not touched here; they are rebuilt on the next search.
    Me.CodObjecto.Tag = ""
    Me.CodObjecto.Text = ""
    Me.DscObjecto.Text = ""
    Me.CodParamLeitura.Text = ""
    Me.DscParamLeitura.Text = ""
    Me.CBVerde.Checked = False
    Me.CBAmarelo.Checked = False
    Me.CBVermelho.Checked = False

  End Sub

  Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click

    SeleccionarObjecto()
    ' Focus returns to the code box, so leaving it later passes through the lost-focus handler.
    Me.CodObjecto.Focus()

  End Sub

  Private Sub Procurar_Click(ByVal sender As System.Object,
                             ByVal e As System.EventArgs) Handles Procurar.Click
    ProcurarRegistos()
  End Sub


  '// Métodos públicos //

  Public Sub CarregarObjecto()

    With RegObjecto
      ' Compared with the Tag, the cached code avoids a reload when the same object is confirmed
      ' twice in a row.
      If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
        .CodObjecto = CodObjecto.Tag
        ' A login tied to a cost centre loads with entity type "I" and that entity code, and a
        ' client login uses "E". Otherwise the lookup is scoped by the current user.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
          Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
          Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
        Else
          Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
        End If
      End If
      ' Writes the loaded record back, so the Tag becomes whatever code the lookup settled on and
      ' the text shows it upper-cased. Inactive objects are drawn in grey.
      CodObjecto.Tag = .CodObjecto
      CodObjecto.Text = .Texto.ToUpper
      CodObjecto.ForeColor = If(.Activo, System.Drawing.SystemColors.WindowText, Color.Gray)
    End With

  End Sub

  ''' <summary>
  ''' Any validation failure shows a message, focuses the offending date and exits before the public
  ''' fields change. Those fields then keep the values of the previous successful search.
  ''' </summary>
  Public Sub ProcurarRegistos()

    Dim VarSql As String = String.Empty
    Dim VarImpSql As String = String.Empty
    Dim VarPesSql As String = String.Empty

    '// Teste validação da Data //
    If Not String.IsNullOrEmpty(Me.DataInicio.DateValue) And Not IsDate(Me.DataInicio.DateValue) Then
      MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
      Me.DataInicio.SelectAll()
      Me.DataInicio.Focus()
      Exit Sub
    End If
    If Not String.IsNullOrEmpty(Me.DataFim.DateValue) And Not IsDate(Me.DataFim.DateValue) Then
      MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
      Me.DataFim.SelectAll()
      Me.DataFim.Focus()
      Exit Sub
    End If
    If Not String.IsNullOrEmpty(Me.DataInicio.DateValue) AndAlso
       Not String.IsNullOrEmpty(Me.DataFim.DateValue) Then
      ' Only reached when both dates parse. For example, a start of 10/05 and an end of 01/05 is
      ' rejected, with focus placed on the end date.
      If CType(Me.DataInicio.DateValue, DateTime) > CType(Me.DataFim.DateValue, DateTime) Then
        MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
        Me.DataFim.SelectAll()
        Me.DataFim.Focus()
        Exit Sub
      End If
    End If

    '// Limpa condição //
    CondLeituras = ""
    ' All six outputs are reset so criteria from an earlier search cannot leak into this one.
    CondPontosLeitura = ""
    CondImpLeituras = ""
    CondImpPontosLeitura = ""
    FiltroLeituras = ""
    FiltroPontosLeitura = ""

    '#Region " Leituras "

    '// Data inicio da leitura //
    If Not String.IsNullOrEmpty(Me.DataInicio.DateValue) Then
      CondLeituras = "AND (Leituras.DatLeitur >= " & Funções.FData(Me.DataInicio.DateValue) & ") "
      CondImpLeituras = "AND ({Leituras.DatLeitur} >= " & Funções.FImpData(Me.DataInicio.DateValue) & ") "
      FiltroLeituras = Funções.LoadString("F0023") & " " & Me.DataInicio.DateValue
    End If

    '// Data fim da leitura //
    If Not String.IsNullOrEmpty(Me.DataFim.DateValue) Then
      ' The end date passes through DiaCompleto before formatting, and the comparison is
      ' inclusive.
      CondLeituras &= "AND (Leituras.DatLeitur <= " & Funções.FData(Funções.DiaCompleto(Me.DataFim.DateValue)) & ") "
      CondImpLeituras &= "AND ({Leituras.DatLeitur} <= " & Funções.FImpData(Funções.DiaCompleto(Me.DataFim.DateValue)) & ") "
      ' With both dates the text reads as a range made from F0023 and F0025. With only an end date
      ' it uses F0024 alone.
      If Not String.IsNullOrEmpty(Me.DataInicio.DateValue) Then
        FiltroLeituras &= " " & Funções.LoadString("F0025") & " " & Me.DataFim.DateValue
      Else
        FiltroLeituras = Funções.LoadString("F0024") & " " & Me.DataFim.DateValue
      End If
    End If

    '#End Region

    '#Region " Pontos Leitura "

    '// Condição objectos //
    If Me.CBListagem.Checked AndAlso Principal.CondiçãoObjecto <> "" Then
      ' When the stored object condition contains FROM, only the part from FROM onward is kept and
      ' given a SELECT of the object code, turning it into an IN subquery.
      If Principal.CondiçãoObjecto.IndexOf("FROM") <> -1 Then
        CondPontosLeitura = "AND PontosObj.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
      Else
        ' Otherwise the condition is placed after a fixed join of objects, cost centres, employees
        ' and suppliers. The result is limited to internal objects or external ones whose supplier
        ' entity type is 'C'.
        CondPontosLeitura = "AND PontosObj.CodObjeto IN (SELECT CodObjeto FROM (((Objectos LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForNcd) " & Principal.CondiçãoObjecto & "AND (Objectos.FlgTipEnt = 'I' OR (Objectos.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C'))) "
      End If
      ' The print condition and description are taken as stored, without the wrapping the SQL
      ' version needs.
      CondImpPontosLeitura = Principal.CondiçãoImpObjecto & " "
      FiltroPontosLeitura = Principal.FObjecto
    End If

    '// Objecto //
    If Me.CodObjecto.Enabled Then
      ' Covers text typed but never confirmed by leaving the box, so it is adopted as the code and
      ' loaded before filtering.
      If String.IsNullOrEmpty(CType(Me.CodObjecto.Tag, String)) And Not String.IsNullOrEmpty(Me.CodObjecto.Text) Then
        Me.CodObjecto.Tag = Me.CodObjecto.Text
        CarregarObjecto()
      ElseIf String.IsNullOrEmpty(Me.CodObjecto.Text) Then
        Me.CodObjecto.Tag = Me.CodObjecto.Text
        CarregarObjecto()
      End If
      If Not String.IsNullOrEmpty(CType(Me.CodObjecto.Tag, String)) Then
        ' The code is passed through Funções.FixString before being placed between quotes.
        CondPontosLeitura &= "AND (PontosObj.CodObjeto = '" & Funções.FixString(CType(Me.CodObjecto.Tag, String)) & "') "
        CondImpPontosLeitura &= "AND ({PontosObj.CodObjeto} = '" & Funções.FixString(CType(Me.CodObjecto.Tag, String)) & "') "
        If FiltroPontosLeitura = "" Then
          FiltroPontosLeitura = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Me.CodObjecto.Text
        Else
          FiltroPontosLeitura &= Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Me.CodObjecto.Text
        End If
      End If
    End If

    '// Nome do objecto //
    If Me.DscObjecto.Enabled AndAlso Not String.IsNullOrEmpty(Me.DscObjecto.Text) Then
      VarImpSql = Funções.ValidarTextoImpressão(Me.DscObjecto.Text)
      VarPesSql = Funções.ValidarTextoPesquisa(Me.DscObjecto.Text)
      ' The SQL subquery spells true as True for JET and as 1 for SQL. The print condition always
      ' uses True.
      If Propriedades.MotorBD = "JET" Then
        VarSql = "WHERE FlgActivo = True "
      ElseIf Propriedades.MotorBD = "SQL" Then
        VarSql = "WHERE FlgActivo = 1 "
      End If
      CondImpPontosLeitura &= "AND {Objectos.FlgActivo} = True "
      ' The description match is applied through a subquery on object codes, restricted to active
      ' objects, rather than a join.
      VarSql = "SELECT CodObjeto FROM Objectos " & VarSql & "AND DscObjeto LIKE '" & Funções.FixString(VarPesSql) & "'"
      CondPontosLeitura &= "AND (PontosObj.CodObjeto IN (" & VarSql & ")) "
      CondImpPontosLeitura &= "AND {Objectos.DscObjeto} LIKE '" & Funções.FixString(VarImpSql) & "' "
      If FiltroPontosLeitura = "" Then
        FiltroPontosLeitura = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1531", "F0597")) & " " & Me.DscObjecto.Text
      Else
        FiltroPontosLeitura &= Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1531", "F0597")) & " " & Me.DscObjecto.Text
      End If
    End If

    '// Código parâmetro //
    If Not String.IsNullOrEmpty(Me.CodParamLeitura.Text) Then
      VarImpSql = Funções.ValidarTextoImpressão(Me.CodParamLeitura.Text)
      VarPesSql = Funções.ValidarTextoPesquisa(Me.CodParamLeitura.Text)
      CondPontosLeitura &= "AND PontosObj.CodPonto_ LIKE '" & Funções.FixString(VarPesSql) & "' "
      CondImpPontosLeitura &= "AND {PontosObj.CodPonto_} LIKE '" & Funções.FixString(VarImpSql) & "' "
      If FiltroPontosLeitura = "" Then
        FiltroPontosLeitura = Funções.LoadString("F2452") & " " & Me.CodParamLeitura.Text
      Else
        FiltroPontosLeitura &= Environment.NewLine & Funções.LoadString("F2452") & " " & Me.CodParamLeitura.Text
      End If
    End If

    '// Descrição parâmetro //
    If Not String.IsNullOrEmpty(Me.DscParamLeitura.Text) Then
      VarImpSql = Funções.ValidarTextoImpressão(Me.DscParamLeitura.Text)
      VarPesSql = Funções.ValidarTextoPesquisa(Me.DscParamLeitura.Text)
      CondPontosLeitura &= "AND PontosObj.DscPonto_ LIKE '" & Funções.FixString(VarPesSql) & "' "
      CondImpPontosLeitura &= "AND {PontosObj.DscPonto_} LIKE '" & Funções.FixString(VarImpSql) & "' "
      If FiltroPontosLeitura = "" Then
        FiltroPontosLeitura = Funções.LoadString("F2453") & " " & Me.DscParamLeitura.Text
      Else
        FiltroPontosLeitura &= Environment.NewLine & Funções.LoadString("F2453") & " " & Me.DscParamLeitura.Text
      End If
    End If

    '// Estado da leitura //
    If Me.CBVerde.Checked Then
      ' Green: the value lies within the inclusive band RefAlm01_ to RefAlm02_. For example, with
      ' bounds 10/20/30/40 for RefMinPto/RefAlm01_/RefAlm02_/RefMaxPto, a reading of 25 is green.
      CondPontosLeitura &= "AND ((PontosObj.VlrLeitur >= PontosObj.RefAlm01_ AND PontosObj.VlrLeitur <= PontosObj.RefAlm02_) "
      CondImpPontosLeitura &= "AND (({PontosObj.VlrLeitur} >= {PontosObj.RefAlm01_} AND {PontosObj.VlrLeitur} <= {PontosObj.RefAlm02_}) "
    End If
    If Me.CBAmarelo.Checked Then
      ' Yellow opens the group with "AND (" only when green did not, otherwise it joins with OR.
      ' It covers the two margins, for example 15 or 35 with the bounds above.
      CondPontosLeitura &= If(Me.CBVerde.Checked, "OR ", "AND (")
      CondPontosLeitura &= "((PontosObj.VlrLeitur >= PontosObj.RefMinPto AND PontosObj.VlrLeitur < PontosObj.RefAlm01_) OR (PontosObj.VlrLeitur > PontosObj.RefAlm02_ AND PontosObj.VlrLeitur <= PontosObj.RefMaxPto)) "
      CondImpPontosLeitura &= If(Me.CBVerde.Checked, "OR ", "AND (")
      CondImpPontosLeitura &= "(({PontosObj.VlrLeitur} >= {PontosObj.RefMinPto} AND {PontosObj.VlrLeitur} < {PontosObj.RefAlm01_}) OR ({PontosObj.VlrLeitur} > {PontosObj.RefAlm02_} AND {PontosObj.VlrLeitur} <= {PontosObj.RefMaxPto})) "
    End If
    If Me.CBVermelho.Checked Then
      ' Red matches values outside RefMinPto to RefMaxPto, for example 5 or 45. It is ORed onto
      ' whichever colours are already in the group.
      CondPontosLeitura &= If(Me.CBVerde.Checked Or Me.CBAmarelo.Checked, "OR ", "AND (")
      CondPontosLeitura &= "(PontosObj.VlrLeitur < PontosObj.RefMinPto OR PontosObj.VlrLeitur > PontosObj.RefMaxPto) "
      CondImpPontosLeitura &= If(Me.CBVerde.Checked Or Me.CBAmarelo.Checked, "OR ", "AND (")
      CondImpPontosLeitura &= "({PontosObj.VlrLeitur} < {PontosObj.RefMinPto} OR {PontosObj.VlrLeitur} > {PontosObj.RefMaxPto}) "
    End If
    If Me.CBVerde.Checked Or Me.CBAmarelo.Checked Or Me.CBVermelho.Checked Then
      ' Closes the single group opened by the first checked colour. For example, green plus red
      ' yields AND ((green) OR (red)), so the colours combine with OR while the group stays ANDed
      ' with the other criteria.
      CondPontosLeitura = CondPontosLeitura.Trim & ") "
      CondImpPontosLeitura = CondImpPontosLeitura.Trim & ") "
    End If

    '// Sem filtro //
    If FiltroPontosLeitura = "" Then
      ' With no point criteria at all, the description falls back to the F2454 text instead of
      ' staying empty.
      FiltroPontosLeitura = Funções.LoadString("F2454")
    End If

    '#End Region

    '//
    Me.DialogResult = Windows.Forms.DialogResult.OK

  End Sub

  Public Sub SeleccionarObjecto()

    ' Uses the shared selection dialog in single-choice mode, so only the first selected item is
    ' read.
    With Principal.SelObjectos
      .MultiObjectos = False
      If .ShowDialog = Windows.Forms.DialogResult.OK Then
        ' The chosen item's text is stored as the code, and CarregarObjecto then replaces the
        ' visible text with the loaded object's text.
        Me.CodObjecto.Tag = .LVParam.SelectedItems(0).Text
        CarregarObjecto()
      End If
    End With

  End Sub

End Class
