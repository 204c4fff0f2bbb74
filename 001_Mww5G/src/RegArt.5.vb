' Event handlers for the RegArt form, which edits or adds one item line (article, cost, warehouse,
' work order and related codes). Aplicar_Click reads the form's Tag string to pick a mode, runs
' that mode's access checks and then either saves the open record or inserts a new one. Each code
' text box keeps its last confirmed code in its Tag: TextChanged clears it when the text diverges,
' LostFocus re-derives it and calls the matching Carregar routine, and F4 or the side button opens
' the matching Seleccionar picker. The shared Alterar flag gates every change handler, so code
' that fills fields in bulk sets it False first. The cost boxes keep their numeric value in Tag
' and their formatted display in Text.
Imports System.ComponentModel
Imports Resources
Imports Util
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic

Partial Public Class RegArt

    ''' <summary>
    ''' Quantidade's tooltip is shown with ToolTip.Show at a fixed offset from the box when it gets
    ''' focus, so it is hidden here rather than left at the old screen position when the form moves.
    ''' </summary>
    Private Sub RegArt_LocationChanged(sender As Object, e As System.EventArgs) Handles Me.LocationChanged

        ToolTip.Hide(Me.Quantidade)

    End Sub

    ''' <summary>
    ''' The menu item and the button share this handler, so both open the document the same way.
    ''' </summary>
    Private Sub AbrirDocumento_Click(sender As Object, e As EventArgs) Handles AbrirDocumentoMenuItem.Click, AbrirDocumento.Click

        AbrirRegistoDocumento()

    End Sub

    ''' <summary>
    ''' Each mode block below is a separate If rather than an ElseIf. Because Tag holds a single
    ''' string, only one block can match, and a Tag matching none does nothing apart from the cursor
    ''' change. Each access check is passed True as its second argument.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        Cursor = Cursors.WaitCursor

        ' The Abrir modes save the record already open. On success they only disable Aplicar and
        ' keep the entered data on screen.
        If Me.Tag = "AbrirDocItemCusto" Then

            If VerificarCORC(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then

                    ' Only this mode saves through GravarDocItemCusto; the other Abrir modes use
                    ' GravarRegisto.
                    If GravarDocItemCusto() Then

                        Aplicar.Enabled = False

                    End If

                End If

            End If

        End If

        If Me.Tag = "AbrirItemCusto" Then

            If VerificarCORC(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then

                    If GravarRegisto() Then

                        Aplicar.Enabled = False

                    End If

                End If

            End If

        End If

        If Me.Tag = "AbrirArtigo" Then

            If Funções.VerificarAcesso(Utilizador, "PAR009", True) Then

                If GravarRegisto() Then

                    Aplicar.Enabled = False

                End If

            End If

        End If

        If Me.Tag = "AbrirRegistoOT" Then

            If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then

                If GravarRegisto() Then

                    Aplicar.Enabled = False

                End If

            End If

        End If

        If Me.Tag = "AbrirSaidaArmazem" Then

            If VerificarMATS(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "MAT006", True) Then

                    If GravarRegisto() Then

                        Aplicar.Enabled = False

                    End If

                End If

            End If

        End If

        If Me.Tag = "AbrirSaidaPedido" Then

            If VerificarMATS(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "MAT006", True) Then

                    If GravarRegisto() Then

                        Aplicar.Enabled = False

                    End If

                End If

            End If

        End If

        ' The Incluir modes insert a new record and, on success, clear the entry fields so the
        ' next item can be typed in straight away.
        If Me.Tag = "IncluirDocItemCusto" Then

            If VerificarCORC(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then

                    If IncluirDocItemCusto() Then

                        ' Alterar is False during the reset, so the TextChanged handlers fired by
                        ' the assignments below neither re-enable Aplicar nor touch the code tags.
                        ' It is set True again as the last step.
                        Alterar = False
                        CodIntMovimento = -1
                        ' The article tag is cleared before CarregarArtigo runs, so the load sees
                        ' an empty code.
                        CodArtigo.Tag = ""
                        CarregarArtigo()
                        Quantidade.Tag = 0
                        Quantidade.Text = 0
                        CustoTotal.Tag = 0
                        ' Zero is written through ToDecimal, the same formatting
                        ' CustoTotal_LostFocus applies.
                        CustoTotal.Text = CDbl(0).ToDecimal
                        Observacoes.Text = ""
                        ' Focus goes back to the article code, where the next item begins.
                        CodArtigo.Focus()
                        Aplicar.Enabled = False
                        Alterar = True

                    End If

                End If

            End If

        End If

        If Me.Tag = "IncluirItemCusto" Then

            If VerificarCORC(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then

                    If IncluirRegisto() Then

                        Alterar = False
                        CodIntMovimento = -1
                        CodArtigo.Tag = ""
                        CarregarArtigo()
                        Quantidade.Tag = 0
                        Quantidade.Text = 0
                        CustoTotal.Tag = 0
                        CustoTotal.Text = CDbl(0).ToDecimal
                        Observacoes.Text = ""
                        CodArtigo.Focus()
                        Aplicar.Enabled = False
                        Alterar = True

                    End If

                End If

            End If

        End If

        If Me.Tag = "IncluirArtigo" Then

            If Funções.VerificarAcesso(Utilizador, "PAR009", True) Then

                If IncluirRegisto() Then

                    Alterar = False
                    CodIntMovimento = -1
                    CodArtigo.Tag = ""
                    CarregarArtigo()
                    Quantidade.Tag = 0
                    Quantidade.Text = 0
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal
                    Observacoes.Text = ""
                    CodArtigo.Focus()
                    Aplicar.Enabled = False
                    Alterar = True

                End If

            End If

        End If

        If Me.Tag = "IncluirRegistoOT" Then

            If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then

                If IncluirRegisto() Then

                    Alterar = False
                    CodIntMovimento = -1
                    CodArtigo.Tag = ""
                    CarregarArtigo()
                    Quantidade.Tag = 0
                    Quantidade.Text = 0
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal
                    Observacoes.Text = ""
                    CodArtigo.Focus()
                    Aplicar.Enabled = False
                    Alterar = True

                End If

            End If

        End If

        If Me.Tag = "IncluirProjecto" Then

            If Funções.VerificarAcesso(Utilizador, "MAN017", True) Then

                If IncluirRegisto() Then

                    Alterar = False
                    CodIntMovimento = -1
                    CodArtigo.Tag = ""
                    CarregarArtigo()
                    Quantidade.Tag = 0
                    Quantidade.Text = 0
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal
                    Observacoes.Text = ""
                    CodArtigo.Focus()
                    Aplicar.Enabled = False
                    Alterar = True

                End If

            End If

        End If

        If Me.Tag = "IncluirSaidaArmazem" Then

            If VerificarMATS(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "MAT006", True) Then

                    If IncluirRegisto() Then

                        Alterar = False
                        CodIntMovimento = -1
                        CodArtigo.Tag = ""
                        CarregarArtigo()
                        Quantidade.Tag = 0
                        Quantidade.Text = 0
                        CustoTotal.Tag = 0
                        CustoTotal.Text = CDbl(0).ToDecimal
                        Observacoes.Text = ""
                        CodArtigo.Focus()
                        Aplicar.Enabled = False
                        Alterar = True

                    End If

                End If

            End If

        End If

        If Me.Tag = "IncluirSaidaPedido" Then

            If VerificarMATS(Utilizador, True) Then

                If Funções.VerificarAcesso(Utilizador, "MAT006", True) Then

                    If IncluirRegisto() Then

                        ' This mode walks a batch of items. Reg is the zero-based index and
                        ' TotalReg the count, and the label shows Reg + 1. With TotalReg = 3 and
                        ' Reg = 0, a successful insert gives Reg = 1, shows "2 / 3" and loads the
                        ' next item. Once the item at Reg = 2 is inserted the form closes. Fields
                        ' are not reset here because LerSaidaPedidoIncluir refills them.
                        If Reg < TotalReg - 1 Then

                            Reg += 1
                            Registo.Text = Reg + 1 & " / " & TotalReg
                            LerSaidaPedidoIncluir()

                        Else

                            ' After the last item of the batch the form closes with Cancel, even
                            ' though every insert succeeded.
                            DialogResult = System.Windows.Forms.DialogResult.Cancel

                        End If

                    End If

                End If

            End If

        End If

        ' The wait cursor set at the top is restored after whichever mode ran.
        Cursor = Cursors.Default

    End Sub

    Private Sub Armazem_Click(sender As Object, e As EventArgs) Handles Armazem.Click

        SeleccionarArmazem()

        CodArmazem.Focus()

    End Sub

    ''' <summary>
    ''' The picker depends on the selected option: OPAplDirecta uses the plain article list and
    ''' OPSaidaArmazem uses the warehouse article list. If neither option is checked, no picker
    ''' opens but focus still moves to the code box.
    ''' </summary>
    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click

        If OPAplDirecta.Checked Then

            SeleccionarArtigo()

        ElseIf OPSaidaArmazem.Checked Then

            SeleccionarArtigoArmazem()

        End If

        CodArtigo.Focus()

    End Sub

    ''' <summary>
    ''' Only IncluirItemCusto and IncluirSaidaArmazem ask before closing, and only while Aplicar is
    ''' enabled, i.e. while there are unsaved changes. DefaultButton2 makes No the default answer.
    ''' Setting DialogResult to None keeps the form open. In every other mode the form closes with
    ''' Cancel.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        If Me.Tag = "IncluirItemCusto" Or Me.Tag = "IncluirSaidaArmazem" Then

            Dim mResultado As MsgBoxResult

            If Aplicar.Enabled Then

                mResultado = MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                If mResultado = MsgBoxResult.Yes Then

                    DialogResult = System.Windows.Forms.DialogResult.Cancel

                Else

                    DialogResult = System.Windows.Forms.DialogResult.None

                End If

            End If
        Else

            DialogResult = System.Windows.Forms.DialogResult.Cancel

        End If

    End Sub

    ''' <summary>
    ''' CenCusto.Tag decides whether the cost-centre box holds a cost centre or a client. The two
    ''' menu handlers below switch it.
    ''' </summary>
    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click

        If CenCusto.Tag = "CenCusto" Then

            SeleccionarCentroCusto()

        ElseIf CenCusto.Tag = "Cliente" Then

            SeleccionarCliente()

        End If

        CodCenCusto.Focus()

    End Sub

    ''' <summary>
    ''' The tag is changed before VerificarOrigem runs, so that routine sees the new source.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CenCustoMenuItem.Click

        CenCusto.Tag = "CenCusto"

        VerificarOrigem()

    End Sub

    Private Sub ClienteMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteMenuItem.Click

        CenCusto.Tag = "Cliente"

        VerificarOrigem()

    End Sub

    Private Sub CMDocumentos_Opening(sender As Object, e As CancelEventArgs) Handles CMDocumentos.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' The menu is opened again at the current mouse position. NoRato is cleared afterwards, so
        ' the next right-click repeats the same sequence.
        CMDocumentos.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub CodArmazem_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArmazem.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarArmazem()

        End If

    End Sub

    ''' <summary>
    ''' The Tag holds the last confirmed code. Empty text clears it, and text that no longer begins
    ''' with the tag replaces it. For example, tag "A01" with text "A01.5" keeps "A01", while text
    ''' "B7" sets the tag to "B7". CarregarArmazem then resolves the code. The same pattern repeats
    ''' in every code LostFocus handler below.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(sender As Object, e As EventArgs) Handles CodArmazem.LostFocus

        If CodArmazem.Text = "" Then

            CodArmazem.Tag = ""

        Else

            If CodArmazem.Tag <> "" Then

                If Not CodArmazem.Text.StartsWith(CodArmazem.Tag) Then

                    CodArmazem.Tag = CodArmazem.Text

                End If

            Else

                CodArmazem.Tag = CodArmazem.Text

            End If

        End If

        CarregarArmazem()

    End Sub

    ''' <summary>
    ''' One GotFocus handler serves all the code boxes, selecting the whole text so that typing
    ''' replaces it.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus, CodCenCusto.GotFocus, CodDocCusto.GotFocus, CodRubrica.GotFocus, CodObjecto.GotFocus, CodOT.GotFocus, CodArmazem.GotFocus, CodLote.GotFocus, CodFornecedor.GotFocus, CodFuncionario.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' F4 opens the same picker as the Artigo button, chosen by the same option buttons.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            If OPAplDirecta.Checked Then

                SeleccionarArtigo()

            ElseIf OPSaidaArmazem.Checked Then

                SeleccionarArtigoArmazem()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Typing a dot clears the tag, so on LostFocus the whole typed text becomes the new confirmed
    ''' code.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress

        If e.KeyChar = "." Then

            CodArtigo.Tag = ""

        End If

    End Sub

    ''' <summary>
    ''' When PontosAutoCodArtigo is on, a dot is appended once the caret reaches the end of the text
    ''' at position NClasse, NFamilia or NSubFamilia. With NClasse = 2, typing "AB" leaves the caret
    ''' at 2 with length 2, so the text becomes "AB." and the caret moves to 3. Backspace, Left and
    ''' Right are ignored so a deleted dot is not put straight back.
    ''' </summary>
    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp

        If PontosAutoCodArtigo Then

            If Not (e.KeyCode = System.Windows.Forms.Keys.Back) And Not (e.KeyCode = System.Windows.Forms.Keys.Left) And Not (e.KeyCode = System.Windows.Forms.Keys.Right) Then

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

        End If

    End Sub

    ''' <summary>
    ''' After the tag is updated, the loader follows the same option buttons as the picker.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus

        If CodArtigo.Text = "" Then

            CodArtigo.Tag = ""

        Else

            If CodArtigo.Tag <> "" Then

                If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then

                    CodArtigo.Tag = CodArtigo.Text

                End If

            Else

                CodArtigo.Tag = CodArtigo.Text

            End If

        End If

        If OPAplDirecta.Checked Then

            CarregarArtigo()

        ElseIf OPSaidaArmazem.Checked Then

            CarregarArtigoArmazem()

        End If

    End Sub

    ''' <summary>
    ''' This runs only while Alterar is True. Aplicar is enabled unless the record is locked, locked
    ''' by login, or its cost document is archived. The Nothing test keeps StartsWith from receiving
    ''' Nothing, which would throw. For example, tag "12" with text "123" is kept, while text "13"
    ''' clears it.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged, CodCenCusto.TextChanged, CodDocCusto.TextChanged, CodRubrica.TextChanged, CodObjecto.TextChanged, CodOT.TextChanged, CodArmazem.TextChanged, CodLote.TextChanged, CodFornecedor.TextChanged, CodFuncionario.TextChanged

        If Alterar Then

            If Not (RegBloqueado) And Not (RegBloqueadoLogin) And Not (DocCustoArquivado) Then

                Aplicar.Enabled = True

            End If

            With CType(sender, TextBox)

                If Not (.Tag Is Nothing) Then

                    If Not .Text.StartsWith(.Tag) Then

                        .Tag = ""

                    End If

                End If

            End With

        End If

    End Sub

    Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            If CenCusto.Tag = "CenCusto" Then

                SeleccionarCentroCusto()

            ElseIf CenCusto.Tag = "Cliente" Then

                SeleccionarCliente()

            End If

        End If

    End Sub

    ''' <summary>
    ''' The dot only clears the tag in cost-centre mode; client codes keep their tag.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress

        If CenCusto.Tag = "CenCusto" Then

            If e.KeyChar = "." Then

                CodCenCusto.Tag = ""

            End If
        End If
    End Sub

    ''' <summary>
    ''' After the tag is updated, CenCusto.Tag picks the loader. If it holds neither value, the tag
    ''' changes but nothing is loaded.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus

        If CodCenCusto.Text = "" Then

            CodCenCusto.Tag = ""

        Else

            If CodCenCusto.Tag <> "" Then

                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then

                    CodCenCusto.Tag = CodCenCusto.Text

                End If

            Else

                CodCenCusto.Tag = CodCenCusto.Text

            End If

        End If

        If CenCusto.Tag = "CenCusto" Then

            CarregarCentroCusto()

        ElseIf CenCusto.Tag = "Cliente" Then

            CarregarCliente()

        End If

    End Sub

    Private Sub CodDocCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodDocCusto.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarDocumentoCusto()

        End If

    End Sub

    ''' <summary>
    ''' The document-cost code is resolved by CarregarTipoDocumento.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(sender As Object, e As EventArgs) Handles CodDocCusto.LostFocus

        If CodDocCusto.Text = "" Then

            CodDocCusto.Tag = ""

        Else

            If CodDocCusto.Tag <> "" Then

                If Not CodDocCusto.Text.StartsWith(CodDocCusto.Tag) Then

                    CodDocCusto.Tag = CodDocCusto.Text

                End If

            Else

                CodDocCusto.Tag = CodDocCusto.Text

            End If

        End If

        CarregarTipoDocumento()

    End Sub

    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarFornecedor()

        End If

    End Sub

    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus

        If CodFornecedor.Text = "" Then

            CodFornecedor.Tag = ""

        Else

            If CodFornecedor.Tag <> "" Then

                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then

                    CodFornecedor.Tag = CodFornecedor.Text

                End If

            Else

                CodFornecedor.Tag = CodFornecedor.Text

            End If

        End If

        CarregarFornecedor()

    End Sub

    Private Sub CodFuncionario_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFuncionario.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarFuncionario()

        End If

    End Sub

    Private Sub CodFuncionario_LostFocus(sender As Object, e As EventArgs) Handles CodFuncionario.LostFocus

        If CodFuncionario.Text = "" Then

            CodFuncionario.Tag = ""

        Else

            If CodFuncionario.Tag <> "" Then

                If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then

                    CodFuncionario.Tag = CodFuncionario.Text

                End If

            Else

                CodFuncionario.Tag = CodFuncionario.Text

            End If

        End If

        CarregarFuncionario()

    End Sub

    Private Sub CodLote_KeyDown(sender As Object, e As KeyEventArgs) Handles CodLote.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarLote()

        End If

    End Sub

    Private Sub CodLote_LostFocus(sender As Object, e As EventArgs) Handles CodLote.LostFocus

        If CodLote.Text = "" Then

            CodLote.Tag = ""

        Else

            If CodLote.Tag <> "" Then

                If Not CodLote.Text.StartsWith(CodLote.Tag) Then

                    CodLote.Tag = CodLote.Text

                End If

            Else

                CodLote.Tag = CodLote.Text

            End If

        End If

        CarregarLote()

    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarObjecto()

        End If

    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

        If CodObjecto.Text = "" Then

            CodObjecto.Tag = ""

        Else

            If CodObjecto.Tag <> "" Then

                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then

                    CodObjecto.Tag = CodObjecto.Text

                End If

            Else

                CodObjecto.Tag = CodObjecto.Text

            End If

        End If

        CarregarObjecto()

    End Sub

    Private Sub CodOT_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOT.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarOT()

        End If

    End Sub

    Private Sub CodOT_LostFocus(sender As Object, e As EventArgs) Handles CodOT.LostFocus

        If CodOT.Text = "" Then

            CodOT.Tag = ""

        Else

            If CodOT.Tag <> "" Then

                If Not CodOT.Text.StartsWith(CodOT.Tag) Then

                    CodOT.Tag = CodOT.Text

                End If

            Else

                CodOT.Tag = CodOT.Text

            End If

        End If

        CarregarOT()

    End Sub

    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarRubrica()

        End If

    End Sub

    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress

        If e.KeyChar = "." Then

            CodRubrica.Tag = ""

        End If

    End Sub

    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus

        If CodRubrica.Text = "" Then

            CodRubrica.Tag = ""

        Else

            If CodRubrica.Tag <> "" Then

                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then

                    CodRubrica.Tag = CodRubrica.Text

                End If

            Else

                CodRubrica.Tag = CodRubrica.Text

            End If

        End If

        CarregarRubrica()

    End Sub

    ''' <summary>
    ''' F4 on the total cost opens the currency picker.
    ''' </summary>
    Private Sub CustoTotal_KeyDown(sender As Object, e As KeyEventArgs) Handles CustoTotal.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarMoedaCustoTotal()

        End If

    End Sub

    ''' <summary>
    ''' One KeyPress handler serves the four numeric boxes. Each typed character is replaced by
    ''' whatever ValidarNumero returns for it.
    ''' </summary>
    Private Sub CustoTotal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Quantidade.KeyPress, CustoUnitario.KeyPress, CustoTotal.KeyPress, TXIVA.KeyPress

        e.KeyChar = ValidarNumero(e.KeyChar)

    End Sub

    ''' <summary>
    ''' Tag keeps the last numeric total, so leaving the box rebuilds the text from it. Empty text
    ''' resets the value to 0, and text that never became numeric falls back to the last valid
    ''' value.
    ''' </summary>
    Private Sub CustoTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoTotal.LostFocus

        If CustoTotal.Text = "" Then

            CustoTotal.Tag = 0

        End If

        CustoTotal.Text = CType(CustoTotal.Tag, Double).ToDecimal

    End Sub

    ''' <summary>
    ''' The Focused test limits the back-calculation to typing by the user. Programmatic updates,
    ''' such as CalcularCustoTotal writing the total, do not feed back into the unit cost.
    ''' </summary>
    Private Sub CustoTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoTotal.TextChanged

        If Alterar And CustoTotal.Focused Then

            If Not (RegBloqueado) And Not (RegBloqueadoLogin) And Not (DocCustoArquivado) Then

                Aplicar.Enabled = True

            End If

            If IsNumeric(CustoTotal.Text) Then

                CustoTotal.Tag = CustoTotal.Text

                ' Unit cost = total / ((1 + VAT/100) * quantity). For example, total 123, VAT 23
                ' and quantity 2 give 123 / (1.23 * 2) = 50.000. The result is 0 when the quantity
                ' is zero or non-numeric or the VAT text is non-numeric.
                CustoUnitario.Tag = If(IsNumeric(Quantidade.Tag) And CType(Quantidade.Tag, Double) <> 0 And IsNumeric(TXIVA.Text), CType(CustoTotal.Tag, Double) / ((1 + CDbl(TXIVA.Text) / 100) * CType(Quantidade.Tag, Double)), 0)

            Else

                CustoTotal.Tag = 0

                CustoUnitario.Tag = 0

            End If

            ' The unit cost is shown with three decimals and thousands separators, matching
            ' CustoUnitario_LostFocus.
            CustoUnitario.Text = CType(CustoUnitario.Tag, Double).ToString("#,##0.000")

        End If

    End Sub

    ''' <summary>
    ''' Same rule as the total cost: empty text means 0, and the display is rebuilt from Tag at
    ''' three decimals.
    ''' </summary>
    Private Sub CustoUnitario_LostFocus(sender As Object, e As EventArgs) Handles CustoUnitario.LostFocus

        If CustoUnitario.Text = "" Then

            CustoUnitario.Tag = 0

        End If

        CustoUnitario.Text = CType(CustoUnitario.Tag, Double).ToString("#,##0.000")

    End Sub

    Private Sub CustoUnitario_KeyDown(sender As Object, e As KeyEventArgs) Handles CustoUnitario.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.F4 Then

            SeleccionarMoedaCustoUnitario()

        End If

    End Sub

    ''' <summary>
    ''' The typed unit cost, or 0 if the text is not numeric, is stored in Tag. CalcularCustoTotal
    ''' then derives the total from it. The Focused guard keeps the total-to-unit path above from
    ''' looping back.
    ''' </summary>
    Private Sub CustoUnitario_TextChanged(sender As Object, e As EventArgs) Handles CustoUnitario.TextChanged

        If Alterar And CustoUnitario.Focused Then

            If Not (RegBloqueado) And Not (RegBloqueadoLogin) And Not (DocCustoArquivado) Then

                Aplicar.Enabled = True

            End If

            CustoUnitario.Tag = If(IsNumeric(CustoUnitario.Text), CustoUnitario.Text, 0)

            CalcularCustoTotal()

        End If

    End Sub

    ''' <summary>
    ''' A date change only recalculates cost for warehouse exits whose date and Hora text form a
    ''' valid date, and only when the record is editable.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged

        If Alterar Then

            If Not (RegBloqueado) And Not (RegBloqueadoLogin) And Not (DocCustoArquivado) Then

                Aplicar.Enabled = True

                If IsDate(Data.DateValue & " " & Hora.Text) And OPSaidaArmazem.Checked Then

                    ' Articles tracked by lot are costed from RegLote; the others from the
                    ' warehouse code in CodArmazem.Tag. Both use the same date-and-time string.
                    If RegArtigo.Lotes Then

                        Funções.CalcularCustoArtigoLote(RegLote, RegArtigo, Data.DateValue & " " & Hora.Text)

                    Else

                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, Data.DateValue & " " & Hora.Text)

                    End If

                    ' These steps read RegArtigo.CstArtigo and RegArtigo.Existencia, so they run
                    ' after the costing call above.
                    CalcularCustoArtigo(RegArtigo.CstArtigo)

                    CalcularCustoTotal()

                    ' The stock tooltip set here is what DscDocCusto_GotFocus shows when
                    ' Quantidade gets focus.
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' If no document was picked, the tag stays empty and focus returns to the code box; otherwise
    ''' it moves on to the document reference.
    ''' </summary>
    Private Sub DocCusto_Click(sender As Object, e As EventArgs) Handles DocCusto.Click

        SeleccionarDocumentoCusto()

        If CodDocCusto.Tag = "" Then

            CodDocCusto.Focus()

        Else

            RefDocumento.Focus()

        End If

    End Sub

    ''' <summary>
    ''' For Quantidade, the stored tooltip is also shown 20 pixels below the box, but only if one
    ''' has been set. RegArt_LocationChanged hides it again.
    ''' </summary>
    Private Sub DscDocCusto_GotFocus(sender As Object, e As EventArgs) Handles DscDocCusto.GotFocus, Quantidade.GotFocus, Observacoes.GotFocus, RefDocumento.GotFocus, Ref01.GotFocus, Ref02.GotFocus, CustoTotal.GotFocus, CustoUnitario.GotFocus

        CType(sender, TextBox).SelectAll()

        If sender.Equals(Me.Quantidade) Then

            If ToolTip.GetToolTip(Quantidade) <> "" Then

                ToolTip.Show(ToolTip.GetToolTip(Quantidade), Quantidade, New Point(0, 20))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Plain text fields carry no code tag, so a change only enables Aplicar, under the same lock
    ''' and archive rules.
    ''' </summary>
    Private Sub DscDocCusto_TextChanged(sender As Object, e As EventArgs) Handles DscDocCusto.TextChanged, Observacoes.TextChanged, RefDocumento.TextChanged, Ref01.TextChanged, Ref02.TextChanged

        If Alterar Then

            If Not (RegBloqueado) And Not (RegBloqueadoLogin) And Not (DocCustoArquivado) Then

                Aplicar.Enabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Deleting the document requires the form's own parameterless VerificarAcesso, not the Funções
    ''' check that takes a user and code.
    ''' </summary>
    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumentoMenuItem.Click, ExcluirDocumento.Click

        If VerificarAcesso() Then

            ExcluirRegistoDocumento()

        End If

    End Sub

    ''' <summary>
    ''' The supplier picker runs first, then focus goes to its code box, as the warehouse button
    ''' does.
    ''' </summary>
    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click

        SeleccionarFornecedor()

        CodFornecedor.Focus()

    End Sub

    ''' <summary>
    ''' Same sequence for the employee: pick, then focus the code box.
    ''' </summary>
    Private Sub Funcionario_Click(sender As Object, e As EventArgs) Handles Funcionario.Click

        SeleccionarFuncionario()

        CodFuncionario.Focus()

    End Sub

End Class
