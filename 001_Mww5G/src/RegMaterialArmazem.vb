' Edits the warehouse-level data of one article in a form whose behaviour the caller chooses
' through Me.Tag. That data covers location, lead time and costs, flags, sale margin or price, and
' stock limits. LerArtigo loads the Artigos row for the pair Artigo/Armazem, joined to its
' MestreArtigos row, and fills the controls; user edits then enable Aplicar through the Alterar
' flag, and GravarArtigo runs ValidarDados before writing fourteen columns back. In the
' AbrirMaterial mode the form also steps through Principal.ListView using Reg and TotalReg,
' offering to save pending changes before each move. Armazem, and Artigo in the
' AbrirMaterialEncArt mode, must be set before the form loads.
Imports ObsaRen

Public Class RegMaterialArmazem
    Private ReadOnly DScParam As New DscParametros
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Materiais As New Materiais With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Gates every TextChanged and CheckedChanged handler. While it is False, changes made by code
    ''' (LerArtigo and the LostFocus recalculations) do not mark the record as pending.
    ''' </summary>
    Private Alterar As Boolean = True
    Private Idioma As Integer
    ''' <summary>
    ''' Index of the current item in Principal.ListView. TotalReg, its item count, is set only in
    ''' AbrirArtigo, so outside browse mode both stay 0.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer
    ''' <summary>
    ''' Receives the class, family and subfamily codes from LerArtigo. CarregarMestreArtigos passes
    ''' it to Funções.CarregarMestreArtigos and then reads its Txt and Carat fields.
    ''' </summary>
    Private RegArtigo As New Functions.MestreArtigos

    ''' <summary>
    ''' Warehouse code used together with Artigo as the key of the Artigos row, both in LerArtigo
    ''' and in GravarArtigo; the caller assigns it before the form is shown.
    ''' </summary>
    Public Armazem As String
    Public Artigo As String = String.Empty

    ''' <summary>
    ''' Sets every caption from a language string code, then picks one of three modes from Me.Tag.
    ''' With any other Tag, LerArtigo is never called and the controls stay empty. Each mode leaves
    ''' Aplicar disabled, so the freshly loaded record starts with no pending changes.
    ''' </summary>
    Private Sub RegMaterialArmazem_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Obter o Idioma a partir das Propriedades
        Idioma = Propriedades.Idioma
        'Actualiza as propriedades com os textos definidos no idioma.
        With Funções
            LBCodArtigo.Text = .LoadString("F0181") & ":"
            LBDscArtigo.Text = .LoadString("F0137") & ":"
            TBIdentificacao.Text = .LoadString("F0291")
            LBClasse.Text = .LoadString("F0161") & ":"
            LBFamilia.Text = .LoadString("F0162") & ":"
            LBSubFamilia.Text = .LoadString("F0163") & ":"
            LBLocalizacao.Text = .LoadString("F2018") & ":"
            TBCodificacao.Text = .LoadString("F0706")
            LBCodInterno.Text = .LoadString("F0708") & ":"
            LBCodFabricante.Text = .LoadString("F0182") & ":"
            LBCodExterno.Text = .LoadString("F1952") & ":"
            LBEspCmpCompra.Text = .LoadString("F3662") & ":"
            TBCaract.Text = .LoadString("F0623")
            TBArmazem.Text = .LoadString("F1943")
            LBPrazoReapro.Text = .LoadString("F4112") & ":"
            LBCustoPosse.Text = .LoadString("F4113") & ":"
            LBCustoEncomenda.Text = .LoadString("F4114") & ":"
            CBArtigoCritico.Text = .LoadString("F2523")
            CBArtigoInactivo.Text = .LoadString("F0703")
            CBArtigoLotes.Text = .LoadString("F3367")
            LBCustoMedio.Text = .LoadString("F1959") & ":"
            LBMargemVenda.Text = .LoadString("F2229") & " (%):"
            LBPrecoVenda.Text = .LoadString("F2222") & ":"
            LBSaldoActual.Text = .LoadString("F1951") & ":"
            LBStkMaximo.Text = .LoadString("F1955") & ":"
            LBStkMinimo.Text = .LoadString("F1956") & ":"
            LBStkSeguranca.Text = .LoadString("F1957") & ":"
            TBObservacoes.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            'Menu Imagem
            VerMenuItem.Text = .LoadString("F0508")
            'ToolTip
            ToolTip.SetToolTip(Imagem, .LoadString("F1789"))
        End With

        ' Idioma, read above, must be set before this point because LerArtigo passes it to
        ' DScParam to choose the description column. Browse mode: the record comes from the item
        ' selected in Principal.ListView, and the navigation controls stay visible.
        If Me.Tag = "AbrirMaterial" Then
            Text = Funções.LoadString("F0045")
            AbrirArtigo()
            TBArtigo.SelectedIndex = 3 'Armazém
            Aplicar.Enabled = False
        End If

        ' Single-record mode: the navigation controls are hidden, and the caller must already have
        ' set Artigo since nothing here assigns it.
        If Me.Tag = "AbrirMaterialEncArt" Then
            Text = Funções.LoadString("F0202")
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            LerArtigo()
            TBArtigo.SelectedIndex = 3 'Armazém
            Aplicar.Enabled = False
        End If

        ' Like the mode above, except that Artigo is taken from the Tag of the second subitem of
        ' the first selected row in RegPedidoMat.LVArtReq, so that list needs a selection.
        If Me.Tag = "AbrirMaterialPedidoMat" Then
            Text = Funções.LoadString("F0202")
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Artigo = RegPedidoMat.LVArtReq.SelectedItems(0).SubItems(1).Tag
            LerArtigo()
            TBArtigo.SelectedIndex = 3 'Armazém
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The three Tag branches are identical: licence check, then MAT004 access check, then save.
    ''' Aplicar is disabled only when GravarArtigo returns True, so a failed validation keeps the
    ''' edits marked as pending. A Tag outside the three modes does nothing.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirMaterial" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                    ' The wait cursor is restored below whether or not the save succeeded.
                    Me.Cursor = Cursors.WaitCursor
                    If GravarArtigo() Then
                        Aplicar.Enabled = False
                    End If
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If

        If Me.Tag = "AbrirMaterialEncArt" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                    Me.Cursor = Cursors.WaitCursor
                    If GravarArtigo() Then
                        Aplicar.Enabled = False
                    End If
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If

        If Me.Tag = "AbrirMaterialPedidoMat" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                    Me.Cursor = Cursors.WaitCursor
                    If GravarArtigo() Then
                        Aplicar.Enabled = False
                    End If
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal form without saving anything.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Draws a CadetBlue frame around each characteristic box. Width and height are reduced by 1 so
    ''' the right and bottom lines fall inside the control; a 100×20 control gets a frame from 0,0
    ''' to 99,19. sender is used late-bound, so each listed control must expose Width and Height.
    ''' </summary>
    Private Sub Car01_Paint(sender As Object, e As PaintEventArgs) Handles Car01.Paint, Car10.Paint, Car09.Paint, Car08.Paint,
                Car07.Paint, Car06.Paint, Car05.Paint, Car04.Paint, Car03.Paint, Car02.Paint
        Dim Rec As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    ''' <summary>
    ''' A user change to any of these checkboxes marks the record as pending. Changes made by
    ''' LerArtigo are ignored because Alterar is False during the load.
    ''' </summary>
    Private Sub CBArtigoCritico_CheckedChanged(sender As Object, e As EventArgs) Handles CBArtigoCritico.CheckedChanged, CBArtigoLotes.CheckedChanged,
                CBArtigoInactivo.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Same frame drawing as for the characteristic boxes, applied to the identification, image,
    ''' observation and stock display controls.
    ''' </summary>
    Private Sub CodArtigo_Paint(sender As Object, e As PaintEventArgs) Handles CodArtigo.Paint, DscArtigo.Paint, SubFamilia.Paint, Familia.Paint, Classe.Paint,
                Imagem.Paint, CodInterno.Paint, PnlObservacoes.Paint, CodExterno.Paint, CodFabricante.Paint,
                SaldoActual.Paint, CustoMedio.Paint
        Dim Rec As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    ''' <summary>
    ''' Same frame drawing for the characteristic captions filled by CarregarMestreArtigos.
    ''' </summary>
    Private Sub LBCar01_Paint(sender As Object, e As PaintEventArgs) Handles LBCar01.Paint, LBCar10.Paint, LBCar09.Paint, LBCar08.Paint, LBCar07.Paint, LBCar06.Paint,
                LBCar05.Paint, LBCar04.Paint, LBCar03.Paint, LBCar02.Paint
        Dim Rec As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    ''' <summary>
    ''' Selects the whole content when the field gets focus, so a typed value replaces the old one.
    ''' The cast assumes every listed sender is a TextBox.
    ''' </summary>
    Private Sub Localizacao_GotFocus(sender As Object, e As EventArgs) Handles PrecoVenda.GotFocus, StkSeguranca.GotFocus,
                StkMinimo.GotFocus, StkMaximo.GotFocus, PrazoReapro.GotFocus, MargemVenda.GotFocus, EspCmpCompra.GotFocus,
                CustoPosse.GotFocus, CustoEncomenda.GotFocus, Localizacao.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Localizacao_TextChanged(sender As Object, e As EventArgs) Handles Localizacao.TextChanged, EspCmpCompra.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' The typed character is replaced by whatever Funções.ValidarNumero returns for it, so that
    ''' helper decides which keys reach these decimal fields.
    ''' </summary>
    Private Sub MargemVenda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PrecoVenda.KeyPress, StkSeguranca.KeyPress, StkMinimo.KeyPress,
                StkMaximo.KeyPress, MargemVenda.KeyPress, CustoPosse.KeyPress, CustoEncomenda.KeyPress
        e.KeyChar = CChar(Funções.ValidarNumero(e.KeyChar))

    End Sub

    ''' <summary>
    ''' Recomputes the sale price from the margin as PrecoVenda.Tag = CustoMedio × (1 + margin /
    ''' 100); for example, cost 10 and margin 25 give 12.5. Alterar is cleared around the writes so
    ''' the reformatting neither switches the pricing option nor re-enables Aplicar.
    ''' </summary>
    Private Sub MargemVenda_LostFocus(sender As Object, e As EventArgs) Handles MargemVenda.LostFocus
        Alterar = False
        If IsNumeric(MargemVenda.Text) Then
            ' The Tag keeps the parsed number and the text is rewritten from it. If the cost is
            ' not numeric, PrecoVenda.Tag keeps its previous value and is only reformatted below.
            MargemVenda.Tag = CDbl(MargemVenda.Text)
            If IsNumeric(CustoMedio.Text) Then
                PrecoVenda.Tag = CDbl(CustoMedio.Text) * (1 + CDbl(MargemVenda.Text) / 100)
            End If
            MargemVenda.Text = CType(MargemVenda.Tag, Double).ToDecimal()
        Else
            ' A non-numeric margin falls back to 0, and the price falls back to the average cost
            ' text, or 0. CType converts that text in the next step; for example, an empty margin
            ' with cost 10 gives price 10.
            MargemVenda.Tag = 0
            PrecoVenda.Tag = If(IsNumeric(CustoMedio.Text), CustoMedio.Text, 0)
        End If
        PrecoVenda.Text = CType(PrecoVenda.Tag, Double).ToDecimal()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Only typing in the margin box itself selects OPMargem. The Focused test keeps changes made
    ''' while another control has focus from switching the option.
    ''' </summary>
    Private Sub MargemVenda_TextChanged(sender As Object, e As EventArgs) Handles MargemVenda.TextChanged
        If Alterar Then
            If MargemVenda.Focused Then OPMargem.Checked = True
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Pattern shared by the four navigation handlers. With pending changes the user is asked:
    ''' Cancel stays put, No drops the pending flag and moves, and Yes moves only if the licence
    ''' check, the MAT004 access check and GravarArtigo all succeed. At the boundary the handler
    ''' beeps instead.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        Dim mover As Boolean = True

        ' Reg 0 is the first item, so there is nothing before it to move to.
        If Reg <> 0 Then

            If Aplicar.Enabled Then
                ' The button styles 2 Or 3 combine to 3, which is YesNoCancel, so the box offers
                ' Yes, No and Cancel with the question icon.
                Dim Ans = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Ans = MsgBoxResult.Cancel Then
                    mover = False
                ElseIf Ans = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    mover = True
                ElseIf Ans = MsgBoxResult.Yes Then
                    ' mover is reset to False so that a refused licence, refused access or failed
                    ' validation keeps the form on the current record.
                    mover = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                            If GravarArtigo() Then
                                Aplicar.Enabled = False
                                mover = True
                            End If
                        End If
                    End If
                End If
            End If

            ' Moving reloads every control through LerArtigo, so on the No path the unsaved edits
            ' are discarded.
            If mover = True Then
                Reg = 0
                ' Selecting and focusing the item keeps the main list in step with the form.
                ' Artigo is taken from the item's Text, which is its first column.
                With Principal.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    Artigo = .Text
                    LerArtigo()
                End With
                ' The counter is 1-based: Reg 0 with 25 items shows "1 / 25".
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        Dim mover As Boolean = True

        ' The last valid index is TotalReg - 1, so with 25 items Reg 24 beeps.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Dim Ans = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Ans = MsgBoxResult.Cancel Then
                    mover = False
                ElseIf Ans = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    mover = True
                ElseIf Ans = MsgBoxResult.Yes Then
                    mover = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                            If GravarArtigo() Then
                                Aplicar.Enabled = False
                                mover = True
                            End If
                        End If
                    End If
                End If
            End If

            If mover = True Then
                Reg = TotalReg - 1
                With Principal.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    Artigo = .Text
                    LerArtigo()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Advances one item. The test against TotalReg - 1 keeps Reg + 1 inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        Dim mover As Boolean = True

        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Dim Ans = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Ans = MsgBoxResult.Cancel Then
                    mover = False
                ElseIf Ans = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    mover = True
                ElseIf Ans = MsgBoxResult.Yes Then
                    mover = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                            If GravarArtigo() Then
                                Aplicar.Enabled = False
                                mover = True
                            End If
                        End If
                    End If
                End If
            End If

            If mover = True Then
                Reg += 1
                With Principal.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    Artigo = .Text
                    LerArtigo()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps back one item. The Reg &lt;&gt; 0 test keeps Reg - 1 from going below 0.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        Dim mover As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                Dim Ans = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Ans = MsgBoxResult.Cancel Then
                    mover = False
                ElseIf Ans = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    mover = True
                ElseIf Ans = MsgBoxResult.Yes Then
                    mover = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                            If GravarArtigo() Then
                                Aplicar.Enabled = False
                                mover = True
                            End If
                        End If
                    End If
                End If
            End If

            If mover = True Then
                Reg -= 1
                With Principal.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    Artigo = .Text
                    LerArtigo()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Saves only when Aplicar shows pending changes. Fechar becomes False only when GravarArtigo
    ''' fails, which keeps the form open with OK re-enabled. When the licence or access check
    ''' returns False, nothing is saved and the form still closes with OK.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim Fechar As Boolean = True

        If Me.Tag = "AbrirMaterial" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                    If Aplicar.Enabled Then
                        ' OK is disabled during the save so it cannot be clicked a second time
                        ' while the save runs.
                        OK.Enabled = False
                        Me.Cursor = Cursors.WaitCursor
                        If Not GravarArtigo() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Fechar = False
                        End If
                    End If
                End If
            End If
        End If

        If Me.Tag = "AbrirMaterialEncArt" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                    If Aplicar.Enabled Then
                        OK.Enabled = False
                        Me.Cursor = Cursors.WaitCursor
                        If Not GravarArtigo() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Fechar = False
                        End If
                    End If
                End If
            End If
        End If

        If Me.Tag = "AbrirMaterialPedidoMat" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT004", True) Then
                    If Aplicar.Enabled Then
                        OK.Enabled = False
                        Me.Cursor = Cursors.WaitCursor
                        If Not GravarArtigo() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Fechar = False
                        End If
                    End If
                End If
            End If
        End If

        ' On the success path OK and the cursor were left changed above, so they are restored
        ' before the form closes.
        If Fechar = True Then
            OK.Enabled = True
            Me.Cursor = Cursors.Default
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Switching between margin-driven and price-driven pricing marks the record as pending;
    ''' GravarArtigo stores OPMargem.Checked as FlgPctPrc.
    ''' </summary>
    Private Sub OPMargem_CheckedChanged(sender As Object, e As EventArgs) Handles OPMargem.CheckedChanged, OpPreco.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' The lead-time key is replaced by the result of Funções.ValidarNumeroInteiro, a separate
    ''' filter from the one used for the decimal fields.
    ''' </summary>
    Private Sub PrazoReapro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PrazoReapro.KeyPress
        e.KeyChar = CChar(Funções.ValidarNumeroInteiro(e.KeyChar))
    End Sub

    ''' <summary>
    ''' Inverse of MargemVenda_LostFocus: margin = (price / average cost − 1) × 100, so price 12.5
    ''' with cost 10 gives 25. A zero or non-numeric cost yields margin 0 instead of a division by
    ''' zero.
    ''' </summary>
    Private Sub PrecoVenda_LostFocus(sender As Object, e As EventArgs) Handles PrecoVenda.LostFocus
        Alterar = False
        If IsNumeric(PrecoVenda.Text) Then
            PrecoVenda.Tag = CDbl(PrecoVenda.Text)
            MargemVenda.Tag = If(IsNumeric(CustoMedio.Text) AndAlso CDbl(CustoMedio.Text) <> 0, (CDbl(PrecoVenda.Tag) / CDbl(CustoMedio.Text) - 1) * 100, 0.0)
            ' Three decimals with group separators: 1234.5 becomes 1,234.500 under a culture that
            ' uses those separators.
            PrecoVenda.Text = CDbl(PrecoVenda.Tag).ToString("#,##0.000")
        Else
            ' A non-numeric price resets only the margin; the price text and PrecoVenda.Tag keep
            ' their values.
            MargemVenda.Tag = 0
        End If
        MargemVenda.Text = CType(MargemVenda.Tag, Double).ToDecimal()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Mirrors MargemVenda_TextChanged: only typing in the price box selects OpPreco, and any user
    ''' change marks the record as pending.
    ''' </summary>
    Private Sub PrecoVenda_TextChanged(sender As Object, e As EventArgs) Handles PrecoVenda.TextChanged
        If Alterar Then
            If PrecoVenda.Focused Then OpPreco.Checked = True
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reformats numeric entries through the ToDecimal extension. Non-numeric text is left as
    ''' typed, for ValidarDados to reject on save.
    ''' </summary>
    Private Sub StkMinimo_LostFocus(sender As Object, e As EventArgs) Handles StkMinimo.LostFocus, StkMaximo.LostFocus,
                CustoPosse.LostFocus, CustoEncomenda.LostFocus, StkSeguranca.LostFocus
        Dim Numeric As TextBox = CType(sender, TextBox)
        If IsNumeric(Numeric.Text) Then
            Numeric.Text = CType(Numeric.Text, Double).ToDecimal()
        End If
    End Sub

    Private Sub StkMinimo_TextChanged(sender As Object, e As EventArgs) Handles StkSeguranca.TextChanged, StkMinimo.TextChanged, StkMaximo.TextChanged,
                PrazoReapro.TextChanged, CustoPosse.TextChanged, CustoEncomenda.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Calls Process.Start on the image path only when the path is set and the file exists. Any
    ''' exception from the launch is shown in the Erro dialog instead of propagating.
    ''' </summary>
    Private Sub VerMenuItem_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click
        'Verificar que existe uma imagem.
        If Not String.IsNullOrEmpty(Imagem.ImageLocation) AndAlso IO.File.Exists(Imagem.ImageLocation) Then
            Try
                Process.Start(Imagem.ImageLocation)
            Catch ex As Exception
                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Starts browse mode from the main list: Reg is the selected item's index and TotalReg the
    ''' item count. At least one item must be selected, because SelectedItems(0) throws on an empty
    ''' selection.
    ''' </summary>
    Public Sub AbrirArtigo()
        With Principal.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            Artigo = .SelectedItems(0).Text
            LerArtigo()
        End With
    End Sub

    ''' <summary>
    ''' Fills RegArtigo through Funções.CarregarMestreArtigos, then shows its class, family and
    ''' subfamily texts in upper case along with its ten Carat captions. A blank code shows an empty
    ''' box instead of the text. LerArtigo sets the three codes before calling this.
    ''' </summary>
    Public Sub CarregarMestreArtigos()
        With RegArtigo
            Funções.CarregarMestreArtigos(RegArtigo)
            Classe.Text = If(.CodClasse <> "", .TxtClasse.ToUpper(), "")
            Familia.Text = If(.CodFamilia <> "", .TxtFamilia.ToUpper(), "")
            SubFamilia.Text = If(.CodSubFamilia <> "", .TxtSubFamilia.ToUpper(), "")
            LBCar01.Text = .Carat01
            LBCar02.Text = .Carat02
            LBCar03.Text = .Carat03
            LBCar04.Text = .Carat04
            LBCar05.Text = .Carat05
            LBCar06.Text = .Carat06
            LBCar07.Text = .Carat07
            LBCar08.Text = .Carat08
            LBCar09.Text = .Carat09
            LBCar10.Text = .Carat10
        End With
    End Sub

    ''' <summary>
    ''' Validates the form, then updates fourteen columns of the Artigos row keyed by Artigo and
    ''' Armazem. Returns True only when both ValidarDados and BDActualizar succeed.
    ''' </summary>
    Public Function GravarArtigo() As Boolean
        ' An upper bound of 13 gives fourteen elements, indices 0 to 13, one per column set below.
        Dim Parametros(13) As Functions.Param

        If ValidarDados() Then

            Parametros(00).Campo = "LocLzcArt" : Parametros(00).Tipo = DbType.String : Parametros(00).Valor = Localizacao.Text
            Parametros(01).Campo = "EspCmpArt" : Parametros(01).Tipo = DbType.String : Parametros(01).Valor = EspCmpCompra.Text
            Parametros(02).Campo = "PzoRpt01_" : Parametros(02).Tipo = DbType.Double : Parametros(02).Valor = PrazoReapro.Text
            Parametros(03).Campo = "CstPssArt" : Parametros(03).Tipo = DbType.Double : Parametros(03).Valor = CustoPosse.Text
            Parametros(04).Campo = "CstEncArt" : Parametros(04).Tipo = DbType.Double : Parametros(04).Valor = CustoEncomenda.Text
            Parametros(05).Campo = "FlgArtCri" : Parametros(05).Tipo = DbType.Boolean : Parametros(05).Valor = CBArtigoCritico.Checked
            Parametros(06).Campo = "FlgArtIna" : Parametros(06).Tipo = DbType.Boolean : Parametros(06).Valor = CBArtigoInactivo.Checked
            Parametros(07).Campo = "FlgArtLot" : Parametros(07).Tipo = DbType.Boolean : Parametros(07).Valor = CBArtigoLotes.Checked
            Parametros(08).Campo = "FlgPctPrc" : Parametros(08).Tipo = DbType.Boolean : Parametros(08).Valor = OPMargem.Checked
            ' The margin is taken from MargemVenda.Tag, the number set by LerArtigo or by a
            ' LostFocus recalculation, while the price is taken from PrecoVenda's text.
            Parametros(09).Campo = "PctArtigo" : Parametros(09).Tipo = DbType.Double : Parametros(09).Valor = MargemVenda.Tag
            Parametros(10).Campo = "PrcArtigo" : Parametros(10).Tipo = DbType.Double : Parametros(10).Valor = PrecoVenda.Text
            Parametros(11).Campo = "SitMaxArt" : Parametros(11).Tipo = DbType.Double : Parametros(11).Valor = StkMaximo.Text
            Parametros(12).Campo = "SitMinArt" : Parametros(12).Tipo = DbType.Double : Parametros(12).Valor = StkMinimo.Text
            Parametros(13).Campo = "StkSegArt" : Parametros(13).Tipo = DbType.Double : Parametros(13).Valor = StkSeguranca.Text

            ' Both key values pass through Funções.FixString before being concatenated into the
            ' WHERE clause.
            If Funções.BDActualizar("Artigos", Parametros, "CodArtigo = '" & Funções.FixString(Artigo) & "' AND " &
                                    "CodArmaze = '" & Funções.FixString(Armazem) & "'") Then

                ' Only in browse mode does Principal.ListView hold this record at index Reg, so
                ' the list row is refreshed only there.
                If Me.Tag = "AbrirMaterial" Then
                    'Actualiza ListView de Artigos. Só os materiais aparecem na listview
                    With Principal.ListView.Items(Reg)
                        .SubItems(2).Text = Localizacao.Text.Trim
                        ' Icon rule, tested in order: an inactive article gets index 29 and gray
                        ' text. Otherwise, minimum 0 gives 35, balance above minimum gives 30,
                        ' balance at or below minimum but above safety gives 31, and balance at or
                        ' below safety gives 32. For example, minimum 10, safety 4 and balance 6
                        ' give 31.
                        If CBArtigoInactivo.Checked Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 29
                        Else
                            .ForeColor = SystemColors.ControlText
                            If CDbl(StkMinimo.Text) = 0 Then
                                .ImageIndex = 35
                            ElseIf CDbl(SaldoActual.Text) > CDbl(StkMinimo.Text) Then
                                .ImageIndex = 30
                            ElseIf CDbl(SaldoActual.Text) <= CDbl(StkMinimo.Text) And CDbl(SaldoActual.Text) > CDbl(StkSeguranca.Text) Then
                                .ImageIndex = 31
                            ElseIf CDbl(SaldoActual.Text) <= CDbl(StkSeguranca.Text) Then
                                .ImageIndex = 32
                            End If
                        End If
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    ' Main.ActualizarSaldoArtigo is called only for articles that are not marked
                    ' inactive.
                    If Not CBArtigoInactivo.Checked Then
                        Main.ActualizarSaldoArtigo(Armazem, Artigo)
                    End If
                End If

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Loads the Artigos row for Artigo in Armazem into the controls. Alterar stays False
    ''' throughout, so no change handler enables Aplicar. If no row is found, the controls keep the
    ''' values they already had.
    ''' </summary>
    Public Sub LerArtigo()
        Dim Consulta As String = String.Empty

        Alterar = False

        ' The LEFT JOIN keeps the warehouse row even without a master row; the master columns then
        ' come back null and the IsNull checks below fall back to empty or zero. EspCmpArt exists
        ' in both tables, so each copy gets its own alias and can be read separately.
        Consulta = "SELECT " & DScParam.DscMestreArtigos(Idioma) & ", MestreArtigos.CodClasse, MestreArtigos.CodFamLia, " &
                   "MestreArtigos.CodSubFml, MestreArtigos.FotArtigo, MestreArtigos.UndArtigo, MestreArtigos.CodArtMww, " &
                   "MestreArtigos.CodFabArt, MestreArtigos.CodExtArt, MestreArtigos.EspCmpArt AS EspCmpArtMestre, " &
                   "Artigos.EspCmpArt AS EspCmpArtArtigos, Artigos.SitMaxArt, Artigos.SitMinArt, Artigos.SldExsArt, " &
                   "Artigos.CstMedArt, MestreArtigos.CarArt01_, MestreArtigos.CarArt02_, MestreArtigos.CarArt03_, " &
                   "MestreArtigos.CarArt04_, MestreArtigos.CarArt05_, MestreArtigos.CarArt06_, MestreArtigos.CarArt07_, " &
                   "MestreArtigos.CarArt08_, MestreArtigos.CarArt09_, MestreArtigos.CarArt10_, Artigos.LocLzcArt, " &
                   "Artigos.FlgArtCri, Artigos.FlgArtIna, Artigos.FlgArtLot, MestreArtigos.ObsArtigo, Artigos.FlgPctPrc, " &
                   "Artigos.PctArtigo, Artigos.PrcArtigo, Artigos.PzoRpt01_, Artigos.CstPssArt, Artigos.CstEncArt, " &
                   "Artigos.StkSegArt FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " &
                   "WHERE Artigos.CodArtigo = '" & Funções.FixString(Artigo) & "' AND " &
                   "Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "'"
        ' Inside this block the name Registo refers to the local DataSet, not to the form's
        ' record-counter control.
        Using Registo As DataSet = Funções.BDSelect(Consulta)
            If Registo.Tables.Count <> 0 AndAlso Registo.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Only the first row is used. Any exception while reading the columns is shown
                    ' in the Erro dialog, and the remaining controls are left unfilled.
                    With Registo.Tables(0).Rows(0)
                        'Identificação
                        CodArtigo.Text = Artigo
                        DscArtigo.Text = DScParam.DscMestreArtigos(Registo.Tables(0).Rows(0), Idioma, False)
                        ' The three codes must be in RegArtigo before CarregarMestreArtigos runs,
                        ' because that method reads them.
                        RegArtigo.CodClasse = If(Not .IsNull("CodClasse"), .Item("CodClasse"), "")
                        RegArtigo.CodFamilia = If(Not .IsNull("CodFamLia"), .Item("CodFamLia"), "")
                        RegArtigo.CodSubFamilia = If(Not .IsNull("CodSubFml"), .Item("CodSubFml"), "")
                        Call CarregarMestreArtigos()
                        ' The image path is used only if the file exists on disk; otherwise
                        ' ImageLocation is cleared, so VerMenuItem has nothing to open.
                        If Not .IsNull("FotArtigo") AndAlso IO.File.Exists(.Item("FotArtigo")) Then
                            Imagem.ImageLocation = .Item("FotArtigo")
                        Else
                            Imagem.ImageLocation = ""
                        End If
                        'Codificação
                        Localizacao.Text = If(Not .IsNull("LocLzcArt"), .Item("LocLzcArt"), "")
                        CodInterno.Text = If(Not .IsNull("CodArtMww"), .Item("CodArtMww"), "")
                        CodFabricante.Text = If(Not .IsNull("CodFabArt"), .Item("CodFabArt"), "")
                        CodExterno.Text = If(Not .IsNull("CodExtArt"), .Item("CodExtArt"), "")
                        ' The warehouse-level value wins when it is non-empty; otherwise the
                        ' master value is used, and failing that the field is blank.
                        If Not .IsNull("EspCmpArtArtigos") AndAlso .Item("EspCmpArtArtigos") <> "" Then
                            EspCmpCompra.Text = CStr(.Item("EspCmpArtArtigos"))
                        Else
                            If Not .IsNull("EspCmpArtMestre") AndAlso .Item("EspCmpArtMestre") <> "" Then
                                EspCmpCompra.Text = CStr(.Item("EspCmpArtMestre"))
                            Else
                                EspCmpCompra.Text = ""
                            End If
                        End If
                        Car01.Text = If(Not .IsNull("CarArt01_"), .Item("CarArt01_"), "")
                        Car02.Text = If(Not .IsNull("CarArt02_"), .Item("CarArt02_"), "")
                        Car03.Text = If(Not .IsNull("CarArt03_"), .Item("CarArt03_"), "")
                        Car04.Text = If(Not .IsNull("CarArt04_"), .Item("CarArt04_"), "")
                        Car05.Text = If(Not .IsNull("CarArt05_"), .Item("CarArt05_"), "")
                        Car06.Text = If(Not .IsNull("CarArt06_"), .Item("CarArt06_"), "")
                        Car07.Text = If(Not .IsNull("CarArt07_"), .Item("CarArt07_"), "")
                        Car08.Text = If(Not .IsNull("CarArt08_"), .Item("CarArt08_"), "")
                        Car09.Text = If(Not .IsNull("CarArt09_"), .Item("CarArt09_"), "")
                        Car10.Text = If(Not .IsNull("CarArt10_"), .Item("CarArt10_"), "")
                        'Armazém
                        LBSaldoActual.Text = Funções.LoadString("F1951") & If(Not .IsNull("UndArtigo") AndAlso .Item("UndArtigo") <> "", " (" & .Item("UndArtigo") & "):", ":")
                        ' When the article has a unit, it is appended in parentheses to each of
                        ' the four stock captions, so a unit KG gives " (KG):". Otherwise only ":"
                        ' is added.
                        LBStkMaximo.Text = Funções.LoadString("F1955") & If(Not .IsNull("UndArtigo") AndAlso .Item("UndArtigo") <> "", " (" & .Item("UndArtigo") & "):", ":")
                        LBStkMinimo.Text = Funções.LoadString("F1956") & If(Not .IsNull("UndArtigo") AndAlso .Item("UndArtigo") <> "", " (" & .Item("UndArtigo") & "):", ":")
                        LBStkSeguranca.Text = Funções.LoadString("F1957") & If(Not .IsNull("UndArtigo") AndAlso .Item("UndArtigo") <> "", " (" & .Item("UndArtigo") & "):", ":")
                        ' The lead time is shown as an integer. CInt rounds a fractional stored
                        ' value half to even, so 2.5 shows as 2.
                        PrazoReapro.Text = CStr(If(Not .IsNull("PzoRpt01_"), CInt(.Item("PzoRpt01_")), 0))
                        CustoPosse.Text = CDbl(If(Not .IsNull("CstPssArt"), .Item("CstPssArt"), 0)).ToDecimal()
                        CustoEncomenda.Text = CDbl(If(Not .IsNull("CstEncArt"), .Item("CstEncArt"), 0)).ToDecimal()
                        CBArtigoCritico.Checked = If(Not .IsNull("FlgArtCri"), .Item("FlgArtCri"), False)
                        CBArtigoInactivo.Checked = If(Not .IsNull("FlgArtIna"), .Item("FlgArtIna"), False)
                        CBArtigoLotes.Checked = If(Not .IsNull("FlgArtLot"), .Item("FlgArtLot"), False)
                        ' The average cost gets three decimals. Both LostFocus handlers read it
                        ' back with IsNumeric and CDbl to derive price or margin.
                        CustoMedio.Text = CDbl(If(Not .IsNull("CstMedArt"), .Item("CstMedArt"), 0)).ToString("#,##0.000")
                        ' A null flag defaults to margin-driven pricing.
                        If Not .IsNull("FlgPctPrc") Then
                            If CBool(.Item("FlgPctPrc")) Then
                                OPMargem.Checked = True
                            Else
                                OpPreco.Checked = True
                            End If
                        Else
                            OPMargem.Checked = True
                        End If
                        ' Tag and Text are filled from the same value, so GravarArtigo's use of
                        ' MargemVenda.Tag matches what is shown.
                        MargemVenda.Tag = CDbl(If(Not .IsNull("PctArtigo"), .Item("PctArtigo"), 0))
                        MargemVenda.Text = CDbl(If(Not .IsNull("PctArtigo"), .Item("PctArtigo"), 0)).ToDecimal()
                        PrecoVenda.Tag = CDbl(If(Not .IsNull("PrcArtigo"), .Item("PrcArtigo"), 0))
                        PrecoVenda.Text = CDbl(If(Not .IsNull("PrcArtigo"), .Item("PrcArtigo"), 0)).ToDecimal()
                        SaldoActual.Text = CDbl(If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)).ToDecimal()
                        StkMaximo.Text = CDbl(If(Not .IsNull("SitMaxArt"), .Item("SitMaxArt"), 0)).ToDecimal()
                        StkMinimo.Text = CDbl(If(Not .IsNull("SitMinArt"), .Item("SitMinArt"), 0)).ToDecimal()
                        StkSeguranca.Text = CDbl(If(Not .IsNull("StkSegArt"), .Item("StkSegArt"), 0)).ToDecimal()
                        'Observações
                        Observacoes.Text = If(Not .IsNull("ObsArtigo"), .Item("ObsArtigo"), "")
                    End With
                Catch ex As Exception
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            Registo.Clear()
        End Using

        ' Runs after the Using block, even when no row was found. The lots checkbox is editable
        ' only while Materiais.VerificarMovimentosArtigo returns False for this article and
        ' warehouse.
        CBArtigoLotes.Enabled = Not Materiais.VerificarMovimentosArtigo(Artigo, Armazem, False)

        ' Restored last, so only user edits made after the load count as changes.
        Alterar = True
    End Sub

    ''' <summary>
    ''' Checks the numeric fields in a fixed order and stops at the first problem. Each must be
    ''' non-empty and numeric, then minimum ≤ maximum and safety ≤ minimum must hold. On failure it
    ''' switches to tab index 3, shows the message and focuses the field. Localizacao and
    ''' EspCmpCompra are not checked.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If String.IsNullOrEmpty(PrazoReapro.Text) Then
            TBArtigo.SelectedIndex = 3
            ' DoEvents lets the tab switch repaint before the modal message box blocks the UI
            ' thread.
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4115"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            PrazoReapro.Focus()
            Return False
        ElseIf Not IsNumeric(PrazoReapro.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4116"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrazoReapro.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CustoPosse.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4117"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CustoPosse.Focus()
            Return False
        ElseIf Not IsNumeric(CustoPosse.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4118"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoPosse.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CustoEncomenda.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4119"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CustoEncomenda.Focus()
            Return False
        ElseIf Not IsNumeric(CustoEncomenda.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4120"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoEncomenda.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(MargemVenda.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2496"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            MargemVenda.Focus()
            Return False
        ElseIf Not IsNumeric(MargemVenda.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemVenda.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(PrecoVenda.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3840"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            PrecoVenda.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoVenda.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3841"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoVenda.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(StkMaximo.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1960"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            StkMaximo.Focus()
            Return False
        ElseIf Not IsNumeric(StkMaximo.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1961"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            StkMaximo.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(StkMinimo.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1962"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            StkMinimo.Focus()
            Return False
        ElseIf Not IsNumeric(StkMinimo.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1963"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            StkMinimo.Focus()
            Return False
        ElseIf CDbl(StkMinimo.Text) > CDbl(StkMaximo.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1964"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            StkMinimo.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(StkSeguranca.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1965"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            StkSeguranca.Focus()
            Return False
        ElseIf Not IsNumeric(StkSeguranca.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F1966"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            StkSeguranca.Focus()
            Return False
        ElseIf CDbl(StkSeguranca.Text) > CDbl(StkMinimo.Text) Then
            TBArtigo.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F4121"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            StkSeguranca.Focus()
            Return False
        Else
            Return True
        End If
    End Function

End Class
