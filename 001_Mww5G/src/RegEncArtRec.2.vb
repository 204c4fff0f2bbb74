' Records the reception of ordered articles, either as a direct application to a cost target or as
' an entry into a warehouse. Load fills the captions through Funções.LoadString and then branches
' on Me.Tag: "AbrirRecArtigo" opens an existing record with the imputation choice locked, while
' "IncluirRecArtigo" loads the selected line of RegEncomenda.LV1 and tracks its position in Reg
' and TotalReg. Aplicar runs permission checks before calling the save routine for the chosen
' imputation, and in include mode it moves on to the next order line. The code text boxes share
' one convention: Tag holds a resolved code that is cleared once the text stops starting with it.
' Alterar is switched off while fields are reloaded, so those changes do not re-enable Aplicar.
Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

#Region "SUBS"

    ''' <summary>
    ''' Stores every key in Key, and stores the focused control's name in ControlFocus only when
    ''' CodOT or CodObjecto has focus, so ControlFocus otherwise keeps its last value. It returns
    ''' the base result, so normal key handling still happens afterwards.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Key = keyData
        If CodOT.Focused = True Then
            ControlFocus = CodOT.Name
        ElseIf CodObjecto.Focused = True Then
            ControlFocus = CodObjecto.Name
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' EncomendaAlterarCusto is copied from Propriedades first, before either mode branch below
    ''' loads data.
    ''' </summary>
    Private Sub RegEncArtRec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EncomendaAlterarCusto = Propriedades.EncomendaAlterarCusto
        With Funções
            Me.Text = .LoadString("F2759") 'Registo da Recepção de Artigos
            TBRegisto.Text = .LoadString("F0112") 'Registo Efectuado
            GBDocCusto.Text = .LoadString("F0041") 'Documento de Compra
            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") + ":"
            LBDscDocCusto.Text = .LoadString("F0012") + ":"
            Fornecedor.Text = .LoadString("F0013") 'Fornecedor / Credor
            LBRef01.Text = .LoadString("F0087") + ":" 'Ref 1:
            LBRef02.Text = .LoadString("F0088") + ":" 'Ref 2:
            GBArtigo.Text = .LoadString("F0045") 'Artigo
            Artigo.Text = .LoadString("F0045") 'Artigo
            LBCodArtigoFornecedor.Text = .LoadString("F2183") + ":" 'Cód. Art. Fornecedor:
            LBData.Text = .LoadString("F0984") + ":" 'Data Fornecimento / Execução:
            LBQuantidade.Text = .LoadString("F0117") + ":" 'Quantidade:
            LBUnidade.Text = .LoadString("F0166") + ":" 'Unidade:
            LBCustoUnitario.Text = .LoadString("F0200") + ":" 'Custo Unitário:
            LBTXIVA.Text = .LoadString("F0138") + " %:" 'Taxa de IVA %:
            LBCustoTotal.Text = .LoadString("F0672") + ":" 'Custo Total:
            GBImputacao.Text = .LoadString("F0049") 'Imputação
            OPAplDirecta.Text = .LoadString("F1982") 'Aplicação Directa
            OPEntArmazem.Text = .LoadString("F1979") 'Entrada num Armazém
            ' The warehouse-entry option can only be chosen when VerificarMATS passes for the
            ' current user.
            OPEntArmazem.Enabled = VerificarMATS(Utilizador, False)
            Armazem.Text = .LoadString("F1943") 'Armazém
            LBLote.Text = .LoadString("F3373") + ":" 'Lote:
            Me.OT.Text = .LoadString("F0050") 'OT
            ' Products "AWW" and "AWWE" take caption key F0617 for this selector, and every other
            ' product takes F0051.
            Me.Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) 'SubProjecto ou Objecto
            ' LoginEntidade.Tag decides whether the CenCusto selector works on cost centres or on
            ' clients, and a missing Tag is treated as cost centre. When the login already carries
            ' a code, the split menu is hidden and that code is preset in CodCenCusto.Tag.
            If LoginEntidade.Tag Is Nothing Or LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052") 'Centro de Custo
                If LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = LoginEntidade.CodeText
                End If
            ElseIf LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053") 'Cliente
                If LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = LoginEntidade.CodeText
                End If
            End If
            Rubrica.Text = .LoadString("F0054") 'Rubrica
            TBObservacoes.Text = .LoadString("F0134") 'Observações
            OK.Text = .LoadString("F0075") 'OK
            Cancelar.Text = .LoadString("F0076") 'Cancelar
            Aplicar.Text = .LoadString("F0011") 'Aplicar
            CenCustoMenuItem.Text = .LoadString("F0141") 'Centro de Custo
            ClienteMenuItem.Text = .LoadString("F0053") 'Cliente

        End With

        ToolTip.SetToolTip(Lote, Funções.LoadString("F3388")) 'Pesquisar Lote

        ' Existing record: both imputation options are disabled after loading, so a saved record
        ' cannot switch between direct application and warehouse entry.
        If Me.Tag = "AbrirRecArtigo" Then
            AbrirRecArtigo()
            OPAplDirecta.Enabled = False
            OPEntArmazem.Enabled = False
            ' With direct application, the cost document group is locked when TipoCusto is off or
            ' the user fails VerificarCORC.
            If OPAplDirecta.Checked = True And (Propriedades.TipoCusto = False Or VerificarCORC(Utilizador, False) = False) Then 'Aplicação Directa
                GBDocCusto.Enabled = False
            End If
            ' A blocked record or an archived cost document can be viewed but not confirmed with
            ' OK.
            If RegBloqueado = True Or DocCustoArquivado = True Then OK.Enabled = False
            ' Aplicar starts disabled and is turned on again only by the shared TextChanged
            ' handler once the user edits a code.
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirRecArtigo" Then
            Me.Text = Funções.LoadString("F2760") 'Inclusão de um novo Registo
            ' Navigation is hidden because the record position follows the order list instead of a
            ' stored record set.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False


            CarregarEncArtigo()

            ' Same lock rule as in open mode; otherwise VerificarDocumentoCusto runs on the
            ' freshly loaded line.
            If OPAplDirecta.Checked = True And (Propriedades.TipoCusto = False Or VerificarCORC(Utilizador, False) = False) Then 'Aplicação Directa
                GBDocCusto.Enabled = False
            Else
                Call VerificarDocumentoCusto()

            End If

            ' The date and time default to the current moment, with the date written in
            ' DateFormat.
            Data.DateValue = Now.Date.ToString(DateFormat)
            Hora.Text = Now.ToString("HH:mm")

            ' Reg comes from the first selected item in RegEncomenda.LV1, so the list must have a
            ' selection when the form opens, or Item(0) throws.
            Reg = RegEncomenda.LV1.SelectedItems().Item(0).Index
            TotalReg = RegEncomenda.LV1.Items.Count

            Me.ActiveControl = CodTipoDocumento

        End If

    End Sub

    'Aplicar
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' Open mode: users need ENCS and ENC001 access. Warehouse entries also need MATS and
        ' MAT005. A successful save disables Aplicar until the next edit.
        If Me.Tag = "AbrirRecArtigo" Then
            If VerificarENCS(Utilizador, True) = True Then
                If Funções.VerificarAcesso(Utilizador, "ENC001", True) = True Then 'Alterar Registo Recepção de Artigos Encomendados
                    If OPAplDirecta.Checked = True Then 'Aplicação Directa
                        If GravarRegCadap() = True Then
                            Aplicar.Enabled = False
                        End If
                    ElseIf OPEntArmazem.Checked = True Then 'Entrada em Armazém
                        If VerificarMATS(Utilizador, True) = True Then
                            If Funções.VerificarAcesso(Utilizador, "MAT005", True) = True Then 'Entrada de Materiais em Stock
                                If GravarRegEntradas() = True Then
                                    Aplicar.Enabled = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirRecArtigo" Then
            If VerificarENCS(Utilizador, True) = True Then
                If Funções.VerificarAcesso(Utilizador, "ENC001", True) = True Then 'Registar Entradas de Artigos Encomendados
                    If OPAplDirecta.Checked = True Then 'Aplicação Directa
                        If IncluirRegCadap() = True Then
                            ' Alterar is cleared so the reload below does not enable Aplicar
                            ' through the TextChanged handler.
                            Alterar = False
                            ' Advances to the next order line while one remains: with TotalReg 5
                            ' and Reg 2, Reg becomes 3 and that item is loaded and selected. On
                            ' the last line, Reg stays put and the quantity is reduced instead.
                            If Reg < TotalReg - 1 Then
                                Reg += 1
                                EncItmArtigo = RegEncomenda.LV1.Items.Item(Reg).Text
                                EncCodArtigo = RegEncomenda.LV1.Items.Item(Reg).Tag
                                CarregarEncArtigo()
                                With RegEncomenda.LV1.Items.Item(Reg)
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                            Else
                                ' Quantidade.Tag holds the quantity just recorded, so the
                                ' remainder is what is left to receive: with 10 outstanding and 4
                                ' recorded, 6 is shown and the cost total is recalculated.
                                QtdEncomendar -= Quantidade.Tag
                                Quantidade.Tag = QtdEncomendar
                                Quantidade.Text = QtdEncomendar
                                CalcularCustoTotal()
                            End If
                            Observacoes.Text = ""
                            ' The internal codes of the just-saved records are reset to -1 before
                            ' the next inclusion.
                            CodIntCadap = -1
                            CodIntMovimento = -1
                            Alterar = True
                        End If
                    ElseIf OPEntArmazem.Checked = True Then 'Entrada em Armazém
                        If VerificarMATS(Utilizador, True) = True Then
                            If Funções.VerificarAcesso(Utilizador, "MAT005", True) = True Then 'Entrada de Materiais em Stock
                                ' This branch follows the same advance-or-reduce sequence as the
                                ' direct-application branch, but saves through IncluirRegEntradas.
                                If IncluirRegEntradas() = True Then
                                    Alterar = False
                                    If Reg < TotalReg - 1 Then
                                        Reg += 1
                                        EncItmArtigo = RegEncomenda.LV1.Items.Item(Reg).Text
                                        EncCodArtigo = RegEncomenda.LV1.Items.Item(Reg).Tag
                                        Call CarregarEncArtigo()
                                        With RegEncomenda.LV1.Items.Item(Reg)
                                            .Selected = True
                                            .Focused = True
                                            .EnsureVisible()
                                        End With
                                    Else
                                        QtdEncomendar -= Quantidade.Tag
                                        Quantidade.Tag = QtdEncomendar
                                        Quantidade.Text = QtdEncomendar
                                        CalcularCustoTotal()
                                    End If
                                    Observacoes.Text = ""
                                    CodIntCadap = -1
                                    CodIntMovimento = -1
                                    Alterar = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' After the picker closes, focus goes back to the code box so its LostFocus handler later
    ''' reloads the warehouse.
    ''' </summary>
    Private Sub Armazem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    'Saír
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes the form when it is shown modally, without saving.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' CenCusto.Tag, set at load or by the split menu, decides which picker opens.
    ''' </summary>
    Private Sub CenCusto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' The cost-centre menu item switches the selector mode and lets VerificarEntidade adjust the
    ''' form to it.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarEntidade()
    End Sub

    ''' <summary>
    ''' The client menu item switches the selector mode in the same way.
    ''' </summary>
    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarEntidade()
    End Sub

    ''' <summary>
    ''' Shared by all six code boxes, so typing on entry replaces the whole code.
    ''' </summary>
    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.GotFocus, CodLote.GotFocus, CodCenCusto.GotFocus, CodRubrica.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 in the warehouse code box opens the same picker as the button.
    ''' </summary>
    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArmazem()
        End If
    End Sub

    ''' <summary>
    ''' Keeps Tag in step with the typed code before CarregarArmazem runs. An empty text clears Tag.
    ''' If Tag is "A1", the text "A12" keeps "A1", while "B3" replaces it with "B3". An empty Tag
    ''' simply takes the text.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            If CodArmazem.Text.StartsWith(CodArmazem.Tag) = False Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Only user edits (Alterar True) enable Aplicar, and never for blocked records or archived
    ''' documents. A Tag that no longer prefixes the text is cleared: Tag "A1" with text "A" becomes
    ''' "".
    ''' </summary>
    Private Sub CodArmazem_TextChanged(sender As Object, e As EventArgs) Handles CodArmazem.TextChanged, CodLote.TextChanged, CodCenCusto.TextChanged, CodRubrica.TextChanged, CodOT.TextChanged, CodObjecto.TextChanged
        If Alterar = True Then
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            Dim TextBox As TextBox = DirectCast(sender, TextBox)
            If Not TextBox.Tag Is Nothing Then
                If TextBox.Text.StartsWith(TextBox.Tag) = False Then
                    TextBox.Tag = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F4 in the entity code box opens the cost-centre or client picker, following the same
    ''' CenCusto.Tag rule as the button.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

#End Region

End Class
