' Edits one existing cost record, or adds new ones one after another, as chosen by the form's Tag
' ("AbrirRecOutro" or "IncluirRecOutro"). In add mode it walks the items of RegEncomenda.LV3,
' starting at the first selected one. Each code box keeps its confirmed code in Tag: typing that
' breaks the prefix clears it, leaving focus settles it and reloads through the matching Carregar
' method, and F4 opens a picker. Edits enable Aplicar only while Alterar is true and the record is
' neither locked (RegBloqueado) nor archived (DocCustoArquivado). The net cost and the
' VAT-inclusive total recompute each other, with their numeric values held in Tag and CstOutro.
Imports Mww5G
Namespace Global.Mww5G
Partial Public Class RegEncOutroRec
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Before normal key handling, stores the pressed key in Key and, if CodOT or CodObjecto has
    ''' focus, that box's name in ControlFocus, so the rest of the class can tell where the key was
    ''' pressed.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Key = keyData
        If CodOT.Focused Then
            ControlFocus = CodOT.Name
        ElseIf CodObjecto.Focused Then
            ControlFocus = CodObjecto.Name
        End If
        ' Returning the base result leaves the default shortcut and dialog-key handling as it was.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub RegEncOutroRec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Takes the EncomendaAlterarCusto setting from Propriedades once, when the form loads.
        EncomendaAlterarCusto = Propriedades.EncomendaAlterarCusto

        With Funções
            Text = .LoadString("F2773")
            TBRegisto.Text = .LoadString("F0112")
            GBDocCusto.Text = .LoadString("F0041")
            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") & ":"
            LBDscDocCusto.Text = .LoadString("F0012") & ":"
            Fornecedor.Text = .LoadString("F0013")
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"
            GBItem.Text = .LoadString("F0102")
            LBCodRegisto.Text = .LoadString("F0102") & ":"
            LBDscRegisto.Text = .LoadString("F0137") & ":"
            LBData.Text = .LoadString("F0104") & ":"
            LBCusto.Text = .LoadString("F0128") & ":"
            LBIVA.Text = .LoadString("F0138") & " %:"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            GBImputacao.Text = .LoadString("F0049")
            OT.Text = .LoadString("F0050")
            LBEstadoOT.Text = .LoadString("F0095") & ":"
            ' Only the product values "AWW" and "AWWE" get the alternative caption; every other
            ' value gets the default one.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Objecto.Text = .LoadString("F0617")   'Equipamentos
            Else
                Objecto.Text = .LoadString("F0051")   'Objectos
            End If
            ' The login entity's Tag decides whether the CenCusto button works with cost centres
            ' or clients. A Tag of Nothing is treated as cost centres, and any other unmatched
            ' value leaves CenCusto.Tag untouched.
            If Principal.LoginEntidade.Tag Is Nothing Or Principal.LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")   'Centros Custo
                ' When the login entity carries a code, ShowSplit is switched off and that code is
                ' pre-seeded as the confirmed code in CodCenCusto.Tag.
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                End If
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")   'Clientes
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                End If
            End If
            Rubrica.Text = .LoadString("F0054")
            TBObservacoes.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
        End With

        ' The longer description limit applies only when MotorBD is "SQL"; any other engine keeps
        ' the designer's MaxLength.
        If Propriedades.MotorBD = "SQL" Then
            DscRegisto.MaxLength = 2500
        End If

        Funções.CarregarIVACadap(TXIVA)

        ' Open mode. Because Or evaluates both operands, VerificarCORC runs even when TipoCusto is
        ' off.
        If Me.Tag = "AbrirRecOutro" Then
            If Not Propriedades.TipoCusto Or Not VerificarCORC(Utilizador, False) Then
                GBDocCusto.Enabled = False
            End If
            AbrirRecOutro()
            ' OK is switched off for a locked record or an archived cost document, and Aplicar
            ' stays off until the user edits something.
            If RegBloqueado Or DocCustoArquivado Then OK.Enabled = False
            Aplicar.Enabled = False
        End If

        ' Add mode hides record navigation. RegEncomenda.LV3 must have at least one selected item,
        ' because its index is read from SelectedItems(0).
        If Me.Tag = "IncluirRecOutro" Then
            Me.Text = Funções.LoadString("F2774")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarEncOutro()
            If Not Propriedades.TipoCusto Or Not VerificarCORC(Utilizador, False) Then
                GBDocCusto.Enabled = False
            Else
                VerificarDocumentoCusto()
            End If
            ' The date box gets today's date as text in the configured DateFormat.
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            ' Reg and TotalReg let Aplicar step through the list after each insert. For example,
            ' with item 2 selected in a list of 5, Reg is 2 and TotalReg is 5.
            Reg = RegEncomenda.LV3.SelectedItems.Item(0).Index
            TotalReg = RegEncomenda.LV3.Items.Count
            ActiveControl = CodTipoDocumento
            ' Disabled last, after all fields are filled, so the form opens with nothing pending
            ' to apply.
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Both modes first need VerificarENCS and the "ENC001" access check to pass. Open mode then
    ''' saves through GravarRegCadap, and add mode inserts through IncluirRegCadap.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirRecOutro" Then
            If VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarRegCadap() Then Aplicar.Enabled = False
                End If
            End If
        End If
        If Me.Tag = "IncluirRecOutro" Then
            If VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "ENC001", True) Then
                    If IncluirRegCadap() Then
                        ' Alterar stays false while the next item loads, so the TextChanged
                        ' handlers do not re-enable Aplicar; it is set back to true at the end.
                        Alterar = False
                        ' Moves on only if another item follows. With Reg 3 and TotalReg 5 it goes
                        ' to item 4; with Reg 4 it stays put, but the observations are still
                        ' cleared.
                        If Reg < TotalReg - 1 Then
                            Reg = Reg + 1
                            CodEncOutro = RegEncomenda.LV3.Items(Reg).Text
                            CarregarEncOutro()
                            ' Keeps the list's selection and scroll position in step with the item
                            ' now shown.
                            With RegEncomenda.LV3.Items(Reg)
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                            End With
                        End If
                        ' These resets run whether or not the form moved on to another item.
                        Observacoes.Text = ""
                        CodIntCadap = -1
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the DS data set before setting the Cancel result, which closes the dialog without
    ''' saving.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DS.Clear()
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opens the picker that matches CenCusto.Tag, then returns focus to the code box, including
    ''' when neither mode matches.
    ''' </summary>
    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Switches the entity mode to cost centres and lets VerificarEntidade bring the form in line
    ''' with it.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarEntidade()
    End Sub

    ''' <summary>
    ''' Same as the cost-centre item, but switches the mode to clients.
    ''' </summary>
    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarEntidade()
    End Sub

    ''' <summary>
    ''' Selecting the whole code on focus means that typing replaces it rather than appending to it.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus, CodRubrica.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the current entity mode; in any other mode it does nothing.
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

    ''' <summary>
    ''' Typing "." in cost-centre mode drops the confirmed code, so the next lost focus takes the
    ''' full text as the code.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Settles the confirmed code in Tag. An empty box clears it, and text that still starts with
    ''' Tag keeps it (Tag "01", text "01.3" stays "01"). Otherwise Tag becomes the text (Tag "01",
    ''' text "02" becomes "02"). The record is then loaded for the current mode.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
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

    ''' <summary>
    ''' Shared by four code boxes. Once an edit breaks the Tag prefix, Tag is cleared so that
    ''' leaving the box adopts the whole text. For example, Tag "A1" becomes "" when the text is
    ''' changed to "B1". A Tag of Nothing is left as it is.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.TextChanged, CodOT.TextChanged, CodObjecto.TextChanged, CodRubrica.TextChanged
        If Alterar Then
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            Dim Code As TextBox = CType(sender, TextBox)
            If Code.Tag Is Nothing Then
            Else
                If Not Code.Text.StartsWith(Code.Tag) Then
                    Code.Tag = ""
                End If
            End If
        End If
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCenCusto, followed by CarregarObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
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

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarOT()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCenCusto, followed by CarregarOT.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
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

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    ''' <summary>
    ''' A "." clears the confirmed rubrica code in every mode; CodCenCusto does this only in
    ''' cost-centre mode.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodCenCusto, followed by CarregarRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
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

    Private Sub CodRegisto_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CodRegisto.Paint, EstadoOT.Paint
        ' Draws a one-pixel border; width and height are reduced by 1 so that the right and bottom
        ' edges fall inside the control. sender is read late-bound.
        e.Graphics.DrawRectangle(Pens.CadetBlue, New Rectangle(0, 0, sender.width - 1, sender.height - 1))
    End Sub

    Private Sub CodTipoDocumento_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.GotFocus
        CodTipoDocumento.SelectAll()
    End Sub

    Private Sub CodTipoDocumento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarTIpoDocumento()
        End If
    End Sub

    Private Sub CodTipoDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        Else
            If CodTipoDocumento.Tag <> "" Then
                If Not CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) Then
                    CodTipoDocumento.Tag = CodTipoDocumento.Text
                End If
            Else
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        End If
        CarregarTipoDocumento()
    End Sub

    ''' <summary>
    ''' Unlike the shared code-box handler, the Tag prefix check here runs even when Alterar is
    ''' false.
    ''' </summary>
    Private Sub CodTipoDocumento_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.TextChanged
        If Alterar Then
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
        End If
        If CodTipoDocumento.Tag Is Nothing Then
        Else
            If Not CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) Then
                CodTipoDocumento.Tag = ""
            End If
        End If
    End Sub

    Private Sub Custo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Custo.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarMoedaCusto()
        End If
    End Sub

    ''' <summary>
    ''' Both amount boxes pass every typed character through ValidarNumeroNegativo, which may
    ''' replace it.
    ''' </summary>
    Private Sub Custo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Custo.KeyPress, CustoTotal.KeyPress
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Tag holds the last numeric value, so leaving the box redisplays that value through ToDecimal
    ''' instead of the raw text. An empty box resets both the value and CstOutro to 0.
    ''' </summary>
    Private Sub Custo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custo.LostFocus
        If Custo.Text = "" Then
            Custo.Tag = 0
            CstOutro = 0
        End If
        Custo.Text = ToDecimal(CDbl(Custo.Tag))
    End Sub

    Private Sub Custo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Custo.TextChanged
        ' The Focused check stops updates coming from CustoTotal_TextChanged from recomputing the
        ' total in a loop. Non-numeric text counts as 0.
        If Alterar And Custo.Focused Then
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            If IsNumeric(Custo.Text) Then
                Custo.Tag = Custo.Text
            Else
                Custo.Tag = 0
            End If
            CstOutro = CDbl(Custo.Tag)
            If IsNumeric(Custo.Tag) And IsNumeric(TXIVA.Text) Then
                ' Adds VAT to the net cost: 100 at a VAT rate of 23 gives 100 × 1.23 = 123. If
                ' TXIVA is not numeric, the total equals the cost.
                CustoTotal.Tag = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100)
            Else
                CustoTotal.Tag = Custo.Tag
            End If
            CustoTotal.Text = ToDecimal(CDbl(CustoTotal.Tag))
        End If
    End Sub

    Private Sub CustoTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoTotal.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarMoedaCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' Same as Custo_LostFocus, but does not touch CstOutro.
    ''' </summary>
    Private Sub CustoTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus
        If CustoTotal.Text = "" Then
            CustoTotal.Tag = 0
        End If
        CustoTotal.Text = ToDecimal(CDbl(CustoTotal.Tag))
    End Sub

    Private Sub CustoTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.TextChanged
        ' Only a user typing in CustoTotal derives the cost, which prevents a loop with
        ' Custo_TextChanged.
        If Alterar And CustoTotal.Focused Then
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            If IsNumeric(CustoTotal.Text) Then
                CustoTotal.Tag = CustoTotal.Text
            Else
                CustoTotal.Tag = 0
            End If
            If IsNumeric(CustoTotal.Tag) And IsNumeric(TXIVA.Text) Then
                ' This works the VAT back out of the total. For example, 123 at a VAT rate of 23
                ' gives 123 / 1.23 = 100. If the rate is not numeric, the cost equals the total.
                Custo.Tag = CDbl(CustoTotal.Tag) / (1 + TXIVA.Text / 100)
            Else
                Custo.Tag = CustoTotal.Tag
            End If
            Custo.Text = ToDecimal(CDbl(Custo.Tag))
            ' CstOutro always holds the net amount, whichever of the two boxes was edited.
            CstOutro = CDbl(Custo.Tag)
        End If
    End Sub

    ''' <summary>
    ''' A date change counts as an edit, under the same Alterar and lock rules as the text boxes.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
        End If
    End Sub

    Private Sub DscDocCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ref01.GotFocus, Ref02.GotFocus, Observacoes.GotFocus, DscRegisto.GotFocus, DscDocCusto.GotFocus, Custo.GotFocus, CustoTotal.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' The free-text boxes only mark the form as changed; they have no Tag logic.
    ''' </summary>
    Private Sub DscDocCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ref01.TextChanged, Ref02.TextChanged, Observacoes.TextChanged, DscRegisto.TextChanged, DscDocCusto.TextChanged, RefDocumento.TextChanged
        If Alterar Then
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A left click on the currency label opens the same cost-currency picker as F4 in Custo.
    ''' </summary>
    Private Sub LBMoeda_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LBMoeda.MouseClick
        If e.Button = MouseButtons.Left Then
            SeleccionarMoedaCusto()
        End If
    End Sub

    Private Sub LBMoeda_MouseEnter(sender As Object, e As System.EventArgs) Handles LBMoeda.MouseEnter
        ' Cursor here is the form's own cursor, not the label's; MouseLeave sets it back to the
        ' default.
        Cursor = Cursors.Hand
        LBMoeda.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoeda_MouseLeave(sender As Object, e As System.EventArgs) Handles LBMoeda.MouseLeave
        Cursor = Cursors.Default
        LBMoeda.BackColor = Color.Transparent
    End Sub

End Class
End Namespace
