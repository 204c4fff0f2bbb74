' Handles the order-registration form's commands: the OK button, reverting an issued order,
' picking a supplier from the quotes list, replacing an article, switching tabs and opening an
' ordered article. Most actions first pass the order-licence check (Licenciamento.VerificarENCS)
' and then an access-code check for the current user, and only then act. The form's Tag holds its
' opening mode, which decides whether OK saves through GravarEncomenda or simply closes. Shared
' fields link the handlers: ControlFocusArtigos and ControlFocusOutros remember which list last
' had focus, CodIntFornecedor holds the chosen supplier, and Aplicar.Enabled marks unsaved
' changes.
Imports CrystalDecisions.CrystalReports.Engine

Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegEncomenda
  Inherits Form

#Region "OK"

  ''' <summary>
  ''' OK works as a two-stage action. If a list with a selection has focus, it opens that row and
  ''' returns without saving. Otherwise the form's Tag picks the save behaviour.
  ''' </summary>
  Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

    ' Both operands of And are always evaluated. The Boolean becomes -1 or 0 and is combined
    ' bitwise with the count, so the test is true only when the list is focused and at least one
    ' row is selected.
    If LVArtigosEnc.Focused And LVArtigosEnc.SelectedItems.Count Then
      ' Ordered lines can only be opened while the order state is "ENC". In any other state this
      ' branch is skipped and control falls through to the save logic below.
      If EstadoEncomenda.Tag = "ENC" Then
        AbrirArtigoEnc()

        Return
      End If
    End If
    ' Received lines are the reverse: they open only when the state is not "ENC".
    If LVArtigosRec.Focused And LVArtigosRec.SelectedItems.Count Then
      If Not EstadoEncomenda.Tag = "ENC" Then
        AbrirArtigoRec()

        Return
      End If
    End If

    ' Same state rule as the ordered articles, applied to the ordered "other" lines.
    If LVOutrosEnc.Focused And LVOutrosEnc.SelectedItems.Count Then
      If EstadoEncomenda.Tag = "ENC" Then
        AbrirOutroEnc()

        Return
      End If
    End If
    If LVOutrosRec.Focused And LVOutrosRec.SelectedItems.Count Then
      If Not EstadoEncomenda.Tag = "ENC" Then
        AbrirOutroRec()

        Return
      End If
    End If

    ' Cost, purchase-request and document rows open regardless of the order state.
    If LVCustos.Focused And LVCustos.SelectedItems.Count Then
      AbrirCustoEnc()

      Return
    End If

    If LVPedidos.Focused And LVPedidos.SelectedItems.Count Then
      AbrirPedidoCompra()

      Return
    End If

    ' This test uses SelectedIndices instead of SelectedItems, but the effect is the same: at
    ' least one row must be selected.
    If LVDocumentos.Focused And LVDocumentos.SelectedIndices.Count Then
      AbrirRegDocumento()

      Return
    End If

    ' The "Abrir" modes edit an existing order. Each Tag value has its own block, and because Tag
    ' holds a single string, at most one block matches.
    If Tag = "AbrirEncomenda" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then
        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
          ' Aplicar enabled means there are unsaved changes, so they are saved. If it is disabled,
          ' nothing has changed and the form closes with OK straight away.
          If Aplicar.Enabled Then

            ' OK is disabled and the wait cursor shown during the save, so a second click cannot
            ' start another save.
            OK.Enabled = False
            Cursor = Cursors.WaitCursor

            ' Setting DialogResult closes the modal form and returns OK to the caller. On failure
            ' the form stays open, with OK and the cursor restored so the user can correct the
            ' data.
            If GravarEncomenda() Then
              DialogResult = Windows.Forms.DialogResult.OK
            Else
              Cursor = Cursors.Default
              OK.Enabled = True
            End If

          Else
            DialogResult = Windows.Forms.DialogResult.OK
          End If
        End If
      End If
    End If

    ' The statistics, purchase-request and per-article or per-other request modes below follow the
    ' same save-or-close flow as plain "AbrirEncomenda".
    If Tag = "AbrirEncomendaEstatisticas" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
          If Aplicar.Enabled Then

            OK.Enabled = False
            Cursor = Cursors.WaitCursor

            If GravarEncomenda() Then
              DialogResult = Windows.Forms.DialogResult.OK
            Else
              Cursor = Cursors.Default
              OK.Enabled = True
            End If

          Else
            DialogResult = Windows.Forms.DialogResult.OK
          End If
        End If
      End If
    End If

    If Tag = "AbrirEncomendaPedCompra" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
          If Aplicar.Enabled Then

            OK.Enabled = False
            Cursor = Cursors.WaitCursor

            If GravarEncomenda() Then
              DialogResult = Windows.Forms.DialogResult.OK
            Else
              Cursor = Cursors.Default
              OK.Enabled = True
            End If

          Else
            DialogResult = Windows.Forms.DialogResult.OK
          End If
        End If
      End If
    End If

    If Tag = "AbrirEncomendaPedCompraArtigo" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
          If Aplicar.Enabled Then

            OK.Enabled = False
            Cursor = Cursors.WaitCursor

            If GravarEncomenda() Then
              DialogResult = Windows.Forms.DialogResult.OK
            Else
              Cursor = Cursors.Default
              OK.Enabled = True
            End If

          Else
            DialogResult = Windows.Forms.DialogResult.OK
          End If
        End If
      End If
    End If

    If Tag = "AbrirEncomendaPedCompraOutro" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
          If Aplicar.Enabled Then

            OK.Enabled = False
            Cursor = Cursors.WaitCursor

            If GravarEncomenda() Then
              DialogResult = Windows.Forms.DialogResult.OK
            Else
              Cursor = Cursors.Default
              OK.Enabled = True
            End If

          Else
            DialogResult = Windows.Forms.DialogResult.OK
          End If
        End If
      End If
    End If

    ' The "Incluir" and "Repetir" modes create a new record, so they always save, whether or not
    ' Aplicar is enabled.
    If Tag = "IncluirEncomenda" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then

          OK.Enabled = False
          Cursor = Cursors.WaitCursor

          ' On success the form closes with OK.
          If GravarEncomenda() Then
            Cursor = Cursors.Default
            DialogResult = Windows.Forms.DialogResult.OK
          End If

          ' These two lines run after both success and failure, so the button and cursor are
          ' always restored.
          Cursor = Cursors.Default
          OK.Enabled = True

        End If
      End If
    End If

    If Tag = "IncluirEncomendaPedCompra" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then

          OK.Enabled = False
          Cursor = Cursors.WaitCursor

          If GravarEncomenda() Then
            Cursor = Cursors.Default
            DialogResult = Windows.Forms.DialogResult.OK
          End If

          Cursor = Cursors.Default
          OK.Enabled = True

        End If
      End If
    End If

    If Tag = "IncluirEncomendaPedCompraArtigo" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then

          OK.Enabled = False
          Cursor = Cursors.WaitCursor

          If GravarEncomenda() Then
            Cursor = Cursors.Default
            DialogResult = Windows.Forms.DialogResult.OK
          End If

          Cursor = Cursors.Default
          OK.Enabled = True

        End If
      End If
    End If

    If Tag = "IncluirEncomendaPedCompraOutro" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then

          OK.Enabled = False
          Cursor = Cursors.WaitCursor

          If GravarEncomenda() Then
            Cursor = Cursors.Default
            DialogResult = Windows.Forms.DialogResult.OK
          End If

          Cursor = Cursors.Default
          OK.Enabled = True

        End If
      End If
    End If

    If Tag = "RepetirEncomenda" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then

        If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
          OK.Enabled = False
          Cursor = Cursors.WaitCursor

          If GravarEncomenda() Then
            Cursor = Cursors.Default
            DialogResult = Windows.Forms.DialogResult.OK
          End If

          Cursor = Cursors.Default
          OK.Enabled = True
        End If
      End If
    End If

  End Sub

#End Region

#Region "RemessaFinal"

  ''' <summary>
  ''' The final shipment runs only after the licence check and the ENC001 access check both pass.
  ''' </summary>
  Private Sub RemessaFinalMenuItem_Click(sender As Object, e As EventArgs) Handles RemessaFinalMenuItem.Click

    If Licenciamento.VerificarENCS(Utilizador, True) Then
      If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then

        RemessaFinal()
      End If
    End If

  End Sub

#End Region

#Region "Responsavel"

  ''' <summary>
  ''' After a responsible person is selected, focus goes to the code field so the user can keep
  ''' typing.
  ''' </summary>
  Private Sub Responsavel_Click(sender As Object, e As EventArgs) Handles Responsavel.Click

    SeleccionarResponsavel()
    CodResponsavel.Focus()

  End Sub

#End Region

#Region "Reverter"

  ''' <summary>
  ''' Reverting an issued order needs ENC001 together with either ENC005, which allows any order, or
  ''' ENC002, which allows only orders that VerificarUtilizadorEncomenda accepts for this user.
  ''' </summary>
  Private Sub Reverter_Click(sender As Object, e As EventArgs) Handles Reverter.Click

    Dim aAcessos As New List(Of Acesso)
    Dim Res As Boolean = False

    ' Every entry starts with ResAcesso False. VerificarAcessos fills these flags and sets Res; an
    ' entry stays False unless it is granted.
    aAcessos.Add(New Acesso With {.CodAcesso = "ENC001", .ResAcesso = False})
    aAcessos.Add(New Acesso With {.CodAcesso = "ENC002", .ResAcesso = False})
    aAcessos.Add(New Acesso With {.CodAcesso = "ENC005", .ResAcesso = False})

    Funções.VerificarAcessos(Utilizador, aAcessos, Res)


    ' The three FirstOrDefault lookups below never return Nothing, because each code was added to
    ' aAcessos above.
    If Licenciamento.VerificarENCS(Utilizador, True) Then
      If Res Then

        ' The ENC005 route is tried first, and it does not look at who owns the order.
        If aAcessos.FirstOrDefault(Function(X) X.CodAcesso = "ENC001").ResAcesso Then
          If aAcessos.FirstOrDefault(Function(X) X.CodAcesso = "ENC005").ResAcesso Then

            ReverterEmissaoEncomenda()

            Exit Sub
          End If
        End If

        If aAcessos.FirstOrDefault(Function(X) X.CodAcesso = "ENC001").ResAcesso Then
          If aAcessos.FirstOrDefault(Function(X) X.CodAcesso = "ENC002").ResAcesso Then
            ' With only ENC002, the revert is allowed only if VerificarUtilizadorEncomenda accepts
            ' this user for the order held in CodIntEncomenda.
            If Funções.VerificarUtilizadorEncomenda(Utilizador, CodIntEncomenda) Then

              ReverterEmissaoEncomenda()

              Exit Sub
            End If
          End If
        End If

        ' Reached when the checks succeed but none of the permission combinations allows the
        ' revert.
        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

      End If

      ' When the licence check passes, the handler always ends here. If Res is False it ends with
      ' no message from this method.
      Exit Sub
    End If

    ' This is reached only when the licence check fails: the user is asked a yes/no question, and
    ' Yes opens RenovarPosto for the current product and user.
    If MsgBox(Funções.LoadString("F5089"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
              Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

      Dim fnp As New RenovarPosto With {.Produto = Principal.Produto, .Funcionario = Utilizador}

      fnp.ShowDialog()

    End If

  End Sub

#End Region

#Region "MouseUp - Controlo da Focagem"

  ''' <summary>
  ''' Dragging the splitter moves focus to the splitter itself. The list whose name is stored in
  ''' ControlFocusArtigos gets focus back, or the ordered list if no match.
  ''' </summary>
  Private Sub SCArtigos_MouseUp(sender As Object, e As MouseEventArgs) Handles SCArtigos.MouseUp
    If ControlFocusArtigos = LVArtigosEnc.Name Then
      LVArtigosEnc.Select()
      LVArtigosEnc.Focus()
    ElseIf ControlFocusArtigos = LVArtigosRec.Name Then
      LVArtigosRec.Select()
      LVArtigosRec.Focus()
    Else
      LVArtigosEnc.Select()
      LVArtigosEnc.Focus()
    End If
    ' Both lists are resized, because moving the splitter changes their widths.
    Funções.RedimListView(LVArtigosEnc)
    Funções.RedimListView(LVArtigosRec)
  End Sub

  ''' <summary>
  ''' Same focus restore and resize for the "other" lists, using ControlFocusOutros.
  ''' </summary>
  Private Sub SCOutros_MouseUp(sender As Object, e As MouseEventArgs) Handles SCOutros.MouseUp
    If ControlFocusOutros = LVOutrosEnc.Name Then
      LVOutrosEnc.Select()
      LVOutrosEnc.Focus()
    ElseIf ControlFocusOutros = LVOutrosRec.Name Then
      LVOutrosRec.Select()
      LVOutrosRec.Focus()
    Else
      LVOutrosEnc.Select()
      LVOutrosEnc.Focus()
    End If
    Funções.RedimListView(LVOutrosEnc)
    Funções.RedimListView(LVOutrosRec)
  End Sub

#End Region

#Region "SFornecedor"

  ''' <summary>
  ''' Makes the supplier of the selected quote row the supplier of the order. The row's Tag is
  ''' looked up in the Fornecedores list to find its index N.
  ''' </summary>
  Private Sub SelFornecedor_Click(sender As Object, e As EventArgs) Handles SelFornecedor.Click,
                                                                            SelFornecedorMenuItem.Click

    Dim aFornecedor As New Fornecedor
    Dim N As Integer

    ' With no row selected, the handler shows message F0398 and only refocuses the list.
    If LVConsultas.SelectedItems.Count Then

      N = Fornecedores.IndexOf(LVConsultas.SelectedItems(0).Tag)

      ' Nothing changes when the Tag is not found (N = -1) or when the row text already matches
      ' the supplier box text, compared case-insensitively.
      If (N = -1) Or (LVConsultas.SelectedItems(0).Text.ToUpper = CBFornecedor.Text.ToUpper) Then
      Else

        ' CBFornecedor has one extra entry before the suppliers, the other two combos do not. For
        ' N = 2, CBFornecedor gets index 3 and the quote combos get index 2.
        CBFornecedor.SelectedIndex = N + 1
        CBConsultaArt.SelectedIndex = N
        CBConsultasOutros.SelectedIndex = N

        ' Every row's font is reset to regular, so only the chosen supplier row ends up bold.
        For Each I As ListViewItem In LVConsultas.Items
          I.Font = New Font(I.Font.Name, I.Font.Size, FontStyle.Regular)
        Next

        With LVConsultas.SelectedItems(0)
          .Font = New Font(.Font.Name, .Font.Size, FontStyle.Bold)

          ' Sub-items 1 and 2 of the row hold the article and other-items totals. Both Tag and
          ' Text are copied, so the totals carry the same Tag and Text as the row.
          TotArtigos.Tag = .SubItems(1).Tag
          TotArtigos.Text = .SubItems(1).Text
          TotOutros.Tag = .SubItems(2).Tag
          TotOutros.Text = .SubItems(2).Text
        End With

        ' The supplier is loaded only when it differs from CodIntFornecedor. Its payment condition
        ' replaces the current one only when it is not empty.
        If CodIntFornecedor = Fornecedores(N) Then
        Else

          aFornecedor.CodFornecedor = Fornecedores(N)

          Funções.CarregarFornecedor(aFornecedor)

          If aFornecedor.CodCondPagamento = "" Then
          Else
            CodCondPagamento.Tag = aFornecedor.CodCondPagamento
            CarregarCondPagamento()
          End If

        End If

        ' CodIntFornecedor is updated after the comparison above, so that comparison still sees
        ' the previous supplier.
        CodIntFornecedor = Fornecedores(N)

        ' The total is recalculated for the new supplier, and Aplicar is enabled so OK will save
        ' the change.
        CalcularCustoTotal()

        Aplicar.Enabled = True
      End If
    Else
      MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End If

    ' Runs for every outcome, so the quotes list always keeps the focus.
    LVConsultas.Select()
    LVConsultas.Focus()

  End Sub

#End Region

#Region "SubstituirArtigo"

  ''' <summary>
  ''' Replacing an article is refused with message F1114 in statistics mode. Otherwise it needs the
  ''' licence check and access code ENC006.
  ''' </summary>
  Private Sub SubstituirArtigoMenuItem_Click(sender As Object, e As EventArgs) Handles SubstituirArtigoMenuItem.Click

    If Not Tag = "AbrirEncomendaEstatisticas" Then
      If Licenciamento.VerificarENCS(Utilizador, True) Then
        If Funções.VerificarAcesso(Utilizador, "ENC006", True) Then
          SubstituirArtigo()
        End If
      End If
    Else
      MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End If

  End Sub

#End Region

#Region "TBEncomenda_SelectedIndexChanged"

  ''' <summary>
  ''' Shows only the context-menu entries that apply to the newly selected tab, then focuses that
  ''' tab's main control. Index 0 and any index above 7 leave the menu unchanged.
  ''' </summary>
  Private Sub TBEncomenda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBEncomenda.SelectedIndexChanged

    Select Case TBEncomenda.SelectedIndex
      Case 1 'Encomenda
        IncluirMenuItem.Visible = True
        AbrirMenuItem.Visible = True
        ExcluirMenuItem.Visible = True
        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = True
        SubstituirArtigoMenuItem.Visible = True
        Sep3MenuItem.Visible = False
        ImprimirMenuItem.Visible = False
        Sep4MenuItem.Visible = False
        ' The supplier-selection entry is hidden and its text cleared. Only the quotes tab (4)
        ' shows it, with the text from F2720.
        SelFornecedorMenuItem.Text = ""
        SelFornecedorMenuItem.Visible = False

        If ControlFocusArtigos = LVArtigosEnc.Name Then
          LVArtigosEnc.Select()
          LVArtigosEnc.Focus()
        ElseIf ControlFocusArtigos = LVArtigosRec.Name Then
          LVArtigosRec.Select()
          LVArtigosRec.Focus()
        Else
          LVArtigosEnc.Select()
          LVArtigosEnc.Focus()
        End If

      Case 2 'Outros
        IncluirMenuItem.Visible = True
        AbrirMenuItem.Visible = True
        ExcluirMenuItem.Visible = True
        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = False
        SubstituirArtigoMenuItem.Visible = False
        Sep3MenuItem.Visible = False
        ImprimirMenuItem.Visible = False
        Sep4MenuItem.Visible = False
        SelFornecedorMenuItem.Text = ""
        SelFornecedorMenuItem.Visible = False

        If ControlFocusOutros = LVOutrosEnc.Name Then
          LVOutrosEnc.Select()
          LVOutrosEnc.Focus()
        ElseIf ControlFocusOutros = LVOutrosRec.Name Then
          LVOutrosRec.Select()
          LVOutrosRec.Focus()
        Else
          LVOutrosEnc.Select()
          LVOutrosEnc.Focus()
        End If

      Case 3 'Custos
        IncluirMenuItem.Visible = True
        AbrirMenuItem.Visible = True
        ExcluirMenuItem.Visible = True
        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = False
        SubstituirArtigoMenuItem.Visible = False
        Sep3MenuItem.Visible = False
        ImprimirMenuItem.Visible = False
        Sep4MenuItem.Visible = False
        SelFornecedorMenuItem.Text = ""
        SelFornecedorMenuItem.Visible = False

        LVCustos.Select()
        LVCustos.Focus()

      ' The quotes tab is the only one that hides "Abrir" and shows printing and supplier
      ' selection, which matches SelFornecedor_Click working on LVConsultas.
      Case 4 'Consultas
        IncluirMenuItem.Visible = True
        AbrirMenuItem.Visible = False
        ExcluirMenuItem.Visible = True
        Sep1MenuItem.Visible = True
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = False
        SubstituirArtigoMenuItem.Visible = False
        Sep3MenuItem.Visible = False
        ImprimirMenuItem.Visible = True
        Sep4MenuItem.Visible = True
        SelFornecedorMenuItem.Text = Funções.LoadString("F2720")
        SelFornecedorMenuItem.Visible = True

        LVConsultas.Select()
        LVConsultas.Focus()

      ' Tabs 5 and 6 hide the supplier entry but keep whatever text it last had.
      Case 5 'Pedido de Compra
        IncluirMenuItem.Visible = True
        AbrirMenuItem.Visible = True
        ExcluirMenuItem.Visible = True
        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = False
        SubstituirArtigoMenuItem.Visible = False
        Sep3MenuItem.Visible = False
        ImprimirMenuItem.Visible = False
        Sep4MenuItem.Visible = False
        SelFornecedorMenuItem.Visible = False

        LVPedidos.Select()
        LVPedidos.Focus()

      Case 6 'Docs. Entrada
        IncluirMenuItem.Visible = True
        AbrirMenuItem.Visible = True
        ExcluirMenuItem.Visible = True
        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = False
        SubstituirArtigoMenuItem.Visible = False
        Sep3MenuItem.Visible = False
        ImprimirMenuItem.Visible = False
        Sep4MenuItem.Visible = False
        SelFornecedorMenuItem.Visible = False

        LVDocumentos.Select()
        LVDocumentos.Focus()

      ' The notes tab leaves the menu as it is. TBNotasAdc.Tag holds the name of the notes control
      ' to focus, and the notes list is the default.
      Case 7 'Notas Adicionais

        If TBNotasAdc.Tag = LVNotasAdc.Name Then
          LVNotasAdc.Select()
          LVNotasAdc.Focus()
        ElseIf TBNotasAdc.Tag = DscNotaAdc.Name Then
          DscNotaAdc.Focus()
          DscNotaAdc.Select()
        Else
          LVNotasAdc.Select()
          LVNotasAdc.Focus()
        End If

    End Select

  End Sub

#End Region

#Region "TipoEncomenda"

  ''' <summary>
  ''' With no order type chosen yet (empty Tag), the selection dialog opens. Otherwise the chosen
  ''' type is reloaded.
  ''' </summary>
  Private Sub TipoEncomenda_Click(sender As Object, e As EventArgs) Handles TipoEncomenda.Click

    If CodTipoEncomenda.Tag = "" Then
      SeleccionarTipoEncomenda()
    Else
      CarregarTipoEncomenda()
    End If

  End Sub

#End Region

#Region "AbrirArtigoEnc"

  ''' <summary>
  ''' Opens the selected ordered article in RegEncArt, which is passed the order's code, a
  ''' description, the quoted supplier and a read-only flag. Public, and called from OK_Click when
  ''' the ordered list has focus.
  ''' </summary>
  Public Sub AbrirArtigoEnc()

    If LVArtigosEnc.SelectedItems.Count Then

      Dim frmEncArt As New RegEncArt With {
        .Tag = "AbrirEncArtigo",
        .CodIntEncomenda = CodIntEncomenda
      }

      '--- Define Descrição da Encomenda (Tipo - Estrutura - Descrição)

      If String.IsNullOrEmpty(CodTipoEncomenda.Text) Then
      Else

        ' The description is built as "Type-Structure - Description", and each part is added only
        ' if the one before it exists. Type "A", structure "01" and description "X" give "A-01 -
        ' X". With an empty structure the result is just "A", even if a description is filled in.
        frmEncArt.DscEncomenda = CodTipoEncomenda.Text.Trim

        If String.IsNullOrEmpty(CodEstrutura.Text) Then
        Else

          frmEncArt.DscEncomenda = frmEncArt.DscEncomenda &
                                   "-" & CodEstrutura.Text.Trim

          If String.IsNullOrEmpty(DscEncomenda.Text) Then
          Else
            frmEncArt.DscEncomenda = frmEncArt.DscEncomenda &
                                     " - " & DscEncomenda.Text.Trim
          End If
        End If
      End If

      ' The supplier comes from the article-quote combo, whose index maps directly into
      ' Fornecedores. With nothing selected, the supplier field is left unset.
      If CBConsultaArt.SelectedIndex = -1 Then
      Else
        With frmEncArt.Fornecedor
          .Tag = Fornecedores(CBConsultaArt.SelectedIndex)
          .Text = CBConsultaArt.Text
        End With
      End If

      ' The line is editable only while the order state is draft ("DRF") or ordered ("ENC"). In
      ' every other state RegBloqueado is True.
      frmEncArt.RegBloqueado = (EstadoEncomenda.Tag <> "DRF") And (EstadoEncomenda.Tag <> "ENC")
      frmEncArt.ShowDialog()

      ' The dialog is disposed only after ShowDialog returns, so any values it left on this form
      ' are already in place.
      frmEncArt.Dispose()
      frmEncArt = Nothing

      ' RegAlterado is checked after the dialog closes. If it is set, Aplicar is enabled, the
      ' article cost is recalculated, and the flag is cleared so the next open starts clean.
      If RegAlterado Then

        Aplicar.Enabled = True

        'Calcula o Custo Total

        CalcularCustoArtigosEnc()

        RegAlterado = False
      End If
    Else
      ' With no row selected, message F0427 is shown instead of opening the dialog.
      MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End If

    ' Focus goes back to the ordered list on every path, so keyboard navigation continues there.
    LVArtigosEnc.Select()
    LVArtigosEnc.Focus()

  End Sub

#End Region

End Class
