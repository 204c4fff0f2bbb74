' Edits one cost centre row in the Cencusto table through a dialog whose Tag selects one of four
' modes: altering or including, each against either the SelCentrosCusto tree or the
' SelCCustoIndicador tree. Load sets captions and the characteristics list, and in altering mode
' reads the record of the tree's selected node; the navigation buttons then walk that node's
' siblings and reread each one. Saving validates the form, writes the multilingual descriptions,
' currency and active flag, rewrites the centre's CarCencusto rows and then updates the tree node
' to match. Two pieces of state are shared by the handlers: the Alterar flag tells them whether a
' change came from the user, and Aplicar.Enabled shows whether unsaved edits exist.
Imports ObsaRen

''' <summary>
''' Every mode test in the class compares Me.Tag with one of the four literal mode strings, so a new
''' mode has to be added to each of those tests.
''' </summary>
Public Class RegCenCusto

    ''' <summary>
    ''' The list's sorter keeps SortColumn and Order between column clicks, which is what lets a
    ''' second click on the same column reverse the order.
    ''' </summary>
    Private ReadOnly CSCaract As New ListViewSorter()
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' True while the user is editing. Code that fills controls sets it False first, so
    ''' TextChanged, CheckedChanged and ItemChecked neither enable Aplicar nor flag the
    ''' characteristics, and ItemCheck lets programmatic check changes through.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Holds the description in every supported language. The text box shows only the slot for the
    ''' current language, and each save writes all slots back.
    ''' </summary>
    Dim DscParam As New DscIdioma
    ''' <summary>
    ''' Replaced with Propriedades.Idioma on Load, before any description is read or written.
    ''' </summary>
    Dim Idioma As Integer = 2
    ''' <summary>
    ''' Reg is the zero-based index of the shown centre among its tree siblings, and TotalReg is
    ''' their count. Registo shows them as Reg + 1 over TotalReg.
    ''' </summary>
    Dim Reg As Integer
    Dim TotalReg As Integer
    ''' <summary>
    ''' In altering mode this is the tree node being edited; in including mode it is the parent node
    ''' that receives the new children.
    ''' </summary>
    Dim Node As TreeNode
    ''' <summary>
    ''' Set when characteristic rows change. GravarCaracteristicas writes the list to the database
    ''' only while this is True, and clears it afterwards.
    ''' </summary>
    Dim RegCaractAlterado As Boolean
    ''' <summary>
    ''' Cache of the last currency loaded. CarregarMoeda skips the Parametros lookup when the cached
    ''' code already equals CodMoeda.Tag.
    ''' </summary>
    Dim RegMoeda As New Parametros.Moeda
    ''' <summary>
    ''' Used only as the NivCenCst value when a new centre is inserted.
    ''' </summary>
    Public Nível As String
    ' Variáveis públicas *****************************************************
    Public Shared RegAlterado As Boolean
    ''' <summary>
    ''' Both shared members can be reached without a form instance. RegAlterado is read and reset
    ''' after each characteristic dialog closes, and LV1 points to LVCaract from Load onward.
    ''' </summary>
    Public Shared LV1 As ListView
    ' *************************************************************************


    Private Sub RegCenCusto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' When FechadoPeloUtilizador returns True, pending characteristic changes are written, but
        ' only in the altering modes. In the including modes the list is stored only as part of
        ' inserting the centre.
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador" Then
                If RegCaractAlterado = True Then GravarCaracteristicas()
            End If
        End If


    End Sub

    ''' <summary>
    ''' The steps run in this order: captions and list columns first, then the mode branch that
    ''' reads the record or prepares the code prefix, and last Aplicar is disabled. Disabling it
    ''' last means that text set during loading is not counted as an unsaved change.
    ''' </summary>
    Private Sub RegCenCusto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Idioma = Propriedades.Idioma
        With Funções
            LBNivelSuperior.Text = .LoadString("F0465") & ":"
            LBCodCenCusto.Text = .LoadString("F0181") & ":"
            LBDscCenCusto.Text = .LoadString("F0137") & ":"
            Moeda.Text = .LoadString("F1808")
            CBInactivo.Text = .LoadString("F0703")
            ' Aligns the checkbox's right edge with CodMoeda's right edge. Example: CodMoeda at X
            ' 100 with width 300 and a checkbox 80 wide puts the checkbox at X 320.
            CBInactivo.Location = New Point(CodMoeda.Location.X + CodMoeda.Width - CBInactivo.Width, CBInactivo.Location.Y)
            ' Hidden whenever the mode string contains Indicador, so the user can toggle the
            ' active flag only in the CentroCusto modes. Its Checked value is still read and saved
            ' in every mode.
            CBInactivo.Visible = Not Me.Tag.ToString.Contains("Indicador")
            LBCaract.Text = .LoadString("F0623") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
        End With
        ' Assigned before the list is built, so LV1 refers to the same control that later methods
        ' fill and clear.
        LV1 = LVCaract
        With LVCaract
            ' Iniciar listview
            .Clear()
            ' Four columns whose indexes the rest of the form depends on: 0 is the zero-padded
            ' characteristic number, 1 the characteristic description, 2 the first line of the
            ' text (the full text is in that subitem's Tag), and 3 the printed-flag text that
            ' ItemChecked rewrites.
            .Columns.Add(Funções.LoadString("F0926"), 60, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 375, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0999"), 120, HorizontalAlignment.Center)
            ' Column 0 is compared as plain text. Because LerCaracteristicas pads numbers to three
            ' digits, text order equals numeric order below 1000; for example 009 sorts before
            ' 010.
            CSCaract.Data = False
            CSCaract.Numeric = False
            CSCaract.SortColumn = 0
            CSCaract.Order = SortOrder.Ascending
            .ListViewItemSorter = CSCaract
            .Sort()
        End With
        ' RedimListView runs here once the columns exist, and LerCaracteristicas calls it again
        ' after items are loaded.
        Funções.RedimListView(LVCaract)
        With ToolTip
            .SetToolTip(IncluirCaract, Funções.LoadString("F0047"))
            .SetToolTip(AbrirCaract, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirCaract, Funções.LoadString("F0089"))
        End With
        ' In altering mode the code is the record key, so its box stays disabled. AbrirCentroCusto
        ' takes the code from the selected tree node and reads the row.
        If (Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador") Then
            Me.Text = Funções.LoadString("F0141")
            CodCenCusto.Enabled = False
            AbrirCentroCusto()
        End If
        ' In including mode there is no sibling list to walk, so the navigation controls are
        ' hidden. Node becomes the selected node of this mode's tree, and IncluirCentroCusto adds
        ' the new child under it.
        If (Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador") Then
            Me.Text = Funções.LoadString("F0529")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Me.Tag = "IncluirCentroCusto" Then
                Node = Principal.SelCentrosCusto.TVParam.SelectedNode
            ElseIf Me.Tag = "IncluirCCustoIndicador" Then
                Node = Principal.SelCCustoIndicador.TVParam.SelectedNode
            End If
            ' NivelSuperior.Tag holds the parent code. The new code starts with that code and a
            ' dot, stored in both Tag and Text so that ValidarDados can reject a code that is only
            ' the prefix. With parent 01 both become "01."; with no parent both are empty.
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(NivelSuperior.Tag), NivelSuperior.Tag & ".", "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(NivelSuperior.Tag), NivelSuperior.Tag & ".", "")

            ' A centre with no parent starts with the global currency and can change it. A child
            ' takes its parent's currency, and the currency controls are locked.
            If String.IsNullOrEmpty(NivelSuperior.Tag) Then

                ' The global currency code goes into Tag, and CarregarMoeda derives the displayed
                ' text from it.
                CodMoeda.Tag = Propriedades.MoedaGlobal
                CarregarMoeda()
            Else
                CarregarMoedaNivelSuperior()
                Moeda.Enabled = False
                CodMoeda.Enabled = False

            End If
            ' Starts with no pending characteristic changes, so the first GravarCaracteristicas
            ' after an insert writes rows only if the list was changed through the characteristic
            ' dialogs or check boxes.
            RegCaractAlterado = False

        End If
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Both the Abrir button and the small AbrirCaract button open the selected characteristic. No
    ''' access check is made just to open it.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirCaract.Click
        AbrirCaracteristica()
    End Sub

    ''' <summary>
    ''' Applies the edit without closing the dialog. In altering mode a successful save only
    ''' disables Aplicar; in including mode a successful insert clears the form so another centre
    ''' can be entered.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        ' ----------------------------------------------
        ' ALTERAR REGISTO
        ' ----------------------------------------------
        If Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador" Then
            ' The access check runs before every save. If it is denied, Aplicar stays enabled and
            ' the edits remain pending.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                If GravarCentroCusto() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If
        ' ----------------------------------------------
        ' INCLUIR REGISTO
        ' ----------------------------------------------
        If Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                ' After a successful insert, the form is reset for another centre under the same
                ' parent. NivelSuperior, Node and the currency are kept.
                If IncluirCentroCusto() Then
                    ' Alterar is False while the fields are reset, so the TextChanged handlers do
                    ' not re-enable Aplicar for these programmatic changes. It is set True again
                    ' at the end.
                    Alterar = False
                    CodCenCusto.Tag = If(Not String.IsNullOrEmpty(NivelSuperior.Tag), NivelSuperior.Tag & ".", "")
                    CodCenCusto.Text = If(Not String.IsNullOrEmpty(NivelSuperior.Tag), NivelSuperior.Tag & ".", "")
                    DscCenCusto.Text = ""
                    LVCaract.Items.Clear()
                    RegCaractAlterado = False
                    Me.ActiveControl = CodCenCusto
                    ' A fresh DscIdioma drops the translations of the centre just inserted, so
                    ' they are not carried into the next one.
                    DscParam = New DscIdioma
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancelling discards pending edits to the centre itself. In altering mode, however,
    ''' characteristic changes are still written before the dialog closes.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        If (Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador") Then
            If RegCaractAlterado = True Then GravarCaracteristicas()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CBInactivo_CheckedChanged(sender As Object, e As EventArgs) Handles CBInactivo.CheckedChanged
        ' Marks an unsaved change only for user clicks, because reads set Alterar to False before
        ' they check the box.
        If Alterar = True Then Aplicar.Enabled = True
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so it keeps its value between calls. It is True only while the nested
        ' Show below is running.
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, so the menu opens at the cursor whatever raised
        ' the first Opening.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Shared by the code and description boxes. The sender is cast to TextBox so that either box
    ''' selects all of its text on focus.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(sender As Object, e As EventArgs) Handles CodCenCusto.GotFocus, DscCenCusto.GotFocus
        Dim RegCtrl As TextBox = sender
        RegCtrl.SelectAll()
    End Sub

    ''' <summary>
    ''' Protects the parent prefix from the Delete key. With parent 01 the prefix "01." gives Pos 3,
    ''' so Delete is swallowed while the caret is at 0, 1 or 2, and neither the parent digits nor
    ''' the dot can be removed.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown
        If Not String.IsNullOrEmpty(NivelSuperior.Tag) Then
            Dim Pos As Integer = NivelSuperior.Tag.ToString.Length + 1
            If e.KeyCode = Keys.Delete And CodCenCusto.SelectionStart < Pos Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing KeyChar cancels the keystroke. With parent 01 (Pos 3), a Backspace at position 3
    ''' would erase the dot and is dropped, and any key typed before position 3 is dropped. A typed
    ''' dot is always dropped, so the user cannot add levels to a code by typing.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If Not String.IsNullOrEmpty(NivelSuperior.Tag) Then
            Dim Pos As Integer = NivelSuperior.Tag.ToString.Length + 1
            If CodCenCusto.SelectionStart = Pos And e.KeyChar = Chr(8) Then
                e.KeyChar = Nothing
            ElseIf CodCenCusto.SelectionStart < Pos Then
                e.KeyChar = Nothing
            End If
        End If
        If e.KeyChar = "." Then
            e.KeyChar = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Any user edit of the code or the description enables Aplicar. Reads and resets set Alterar
    ''' to False first, so their changes do not.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(sender As Object, e As EventArgs) Handles CodCenCusto.TextChanged, DscCenCusto.TextChanged
        If Alterar = True Then Aplicar.Enabled = True
    End Sub

    Private Sub CodMoeda_GotFocus(sender As Object, e As EventArgs) Handles CodMoeda.GotFocus
        CodMoeda.SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the currency picker, the same as clicking the Moeda button.
    ''' </summary>
    Private Sub CodMoeda_KeyDown(sender As Object, e As KeyEventArgs) Handles CodMoeda.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarMoeda()
        End If
    End Sub

    ''' <summary>
    ''' Turns the typed text into a currency code before loading. Tag keeps the code while Text
    ''' shows it with its description. Example: Tag EUR with text "EUR - EURO" stays EUR; typing USD
    ''' makes Tag USD; an empty box clears Tag. CarregarMoeda then reloads and rewrites both.
    ''' </summary>
    Private Sub CodMoeda_LostFocus(sender As Object, e As EventArgs) Handles CodMoeda.LostFocus
        If CodMoeda.Text = "" Then
            CodMoeda.Tag = ""
        Else
            If CodMoeda.Tag <> "" Then
                If CodMoeda.Text.StartsWith(CodMoeda.Tag) = False Then
                    CodMoeda.Tag = CodMoeda.Text
                End If
            Else
                CodMoeda.Tag = CodMoeda.Text
            End If
        End If
        CarregarMoeda()
    End Sub

    ''' <summary>
    ''' Clears Tag as soon as the text no longer starts with it: for example, Tag EUR with the text
    ''' edited to EU clears Tag. An empty Tag always passes StartsWith, so it is left as it is. This
    ''' runs only for user edits.
    ''' </summary>
    Private Sub CodMoeda_TextChanged(sender As Object, e As EventArgs) Handles CodMoeda.TextChanged
        If Alterar = True Then
            Aplicar.Enabled = True
            If CodMoeda.Tag IsNot Nothing Then
                If CodMoeda.Text.StartsWith(CodMoeda.Tag) = False Then
                    CodMoeda.Tag = ""
                End If
            End If
        End If
    End Sub

    Private Sub DscCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles DscCenCusto.KeyDown
        If e.Control And e.KeyCode = Keys.T Then
            ' When including, the typed text is first stored in the current language's slot so the
            ' dialog opens with it. When altering, DscParam is passed as it was last read or
            ' saved.
            If Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador" Then
                If Idioma = IdiomasExtraPT.TXTEN Then
                    DscParam.DescricaoEN = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    DscParam.DescricaoES = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    DscParam.DescricaoPT = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    DscParam.DescricaoRO = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    DscParam.DescricaoFR = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    DscParam.DescricaoBR = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    DscParam.DescricaoRU = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    DscParam.DescricaoVN = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    DscParam.DescricaoIT = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    DscParam.DescricaoCZ = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    DscParam.DescricaoPL = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    DscParam.DescricaoNO = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    DscParam.DescricaoTH = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    DscParam.DescricaoDE = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    DscParam.DescricaoCN = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    DscParam.DescricaoSA = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    DscParam.DescricaoNL = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    DscParam.DescricaoHU = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    DscParam.DescricaoHR = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    DscParam.DescricaoBA = DscCenCusto.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    DscParam.DescricaoSR = DscCenCusto.Text.Trim
                Else
                    DscParam.DescricaoPT = DscCenCusto.Text.Trim
                End If
            End If
            Dim Param As New ParamIdioma
            Param.Tag = "CentrosCusto"
            Param.DscParam = DscParam
            ' Only an OK result replaces DscParam with the dialog's copy. Cancel keeps the
            ' previous slots and the text box unchanged.
            If Param.ShowDialog = Windows.Forms.DialogResult.OK Then
                DscParam = Param.DscParam
                ' Shows the current language's text, falling back to PT when that slot is empty.
                ' TXTPT and unknown values show PT directly.
                If Idioma = IdiomasExtraPT.TXTEN Then
                    DscCenCusto.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    DscCenCusto.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    DscCenCusto.Text = DscParam.DescricaoPT
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    DscCenCusto.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    DscCenCusto.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    DscCenCusto.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    DscCenCusto.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    DscCenCusto.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    DscCenCusto.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    DscCenCusto.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    DscCenCusto.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    DscCenCusto.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    DscCenCusto.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    DscCenCusto.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    DscCenCusto.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    DscCenCusto.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    DscCenCusto.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    DscCenCusto.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    DscCenCusto.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    DscCenCusto.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    DscCenCusto.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                Else
                    DscCenCusto.Text = DscParam.DescricaoPT
                End If
                ' Enabled even when the visible text looks the same, because other language slots
                ' may have changed in the dialog.
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deleting a characteristic needs the same access check as saving. The Excluir and
    ''' ExcluirCaract buttons share this handler.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirCaract.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
            ExcluirCaracteristica()
        End If
    End Sub

    ''' <summary>
    ''' Adding a characteristic is checked against the same access key, while opening one through
    ''' Abrir is not.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirCaract.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
            IncluirCaracteristica()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the current sort column reverses its order; clicking another column sorts that
    ''' column ascending. Example: two clicks on column 2 sort it ascending and then descending.
    ''' </summary>
    Private Sub LVCaract_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVCaract.ColumnClick
        ' ************************************************
        ' Determinar se o item clicado já está # 
        ' -----------------------------------------------
        With CSCaract
            If e.Column = .SortColumn Then
                ' Reverter a direcção da ordenação-
                .Order = If(.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Else
                ' Ordenar uma nova coluna-
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With
        ' ************************************************
        ' Ordenar por coluna # 
        ' -----------------------------------------------
        With LVCaract
            ' Assigning the sorter again and calling Sort applies the new column and order at
            ' once.
            .ListViewItemSorter = CSCaract
            .Sort()
        End With
    End Sub

    Private Sub LVCaract_DoubleClick(sender As Object, e As EventArgs) Handles LVCaract.DoubleClick
        ' Opens only when an item is selected, so a double-click on empty space does not show
        ' AbrirCaracteristica's warning.
        If LVCaract.SelectedItems.Count <> 0 Then
            AbrirCaracteristica()
        End If
    End Sub

    ''' <summary>
    ''' While the user is editing, a check toggle is cancelled when the mouse is more than 20 pixels
    ''' from the list's left edge, so only clicks over the check box column change the print flag.
    ''' The test uses the current mouse position, whatever raised the event. When Alterar is False
    ''' every change goes through.
    ''' </summary>
    Private Sub LVCaract_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LVCaract.ItemCheck
        Dim X As Integer = CType(sender, ListView).PointToClient(Cursor.Position).X
        If Alterar = True And X > 20 Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' After a user toggle, rewrites column 3 with the checked or unchecked text, selects and
    ''' focuses the item, and flags the characteristics as changed. GravarCaracteristicas later
    ''' stores the Checked state as FlgImpCar.
    ''' </summary>
    Private Sub LVCaract_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVCaract.ItemChecked
        If Alterar = True Then
            With e.Item
                ' The item must already have its text plus three subitems, as LerCaracteristicas
                ' builds them.
                .SubItems.Item(3).Text = Funções.LoadString(If(.Checked, "F0067", "F0068"))
                Aplicar.Enabled = True
                .Selected = True
                .Focused = True
            End With
            RegCaractAlterado = True
        End If
    End Sub

    Private Sub Moeda_Click(sender As Object, e As EventArgs) Handles Moeda.Click
        SeleccionarMoeda()
        ' Focus returns to CodMoeda, so its LostFocus later runs CarregarMoeda again with the
        ' chosen Tag.
        CodMoeda.Focus()

    End Sub

    ''' <summary>
    ''' Jumps to the first sibling. If unsaved changes exist, Cancel stays on the record, No
    ''' discards the changes, and Yes moves only after a successful save. At index 0 it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Ok As Boolean = True
        If Reg <> 0 Then
            ' Aplicar.Enabled also serves as the unsaved-changes flag for every navigation button.
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Ok = False
                    Case MsgBoxResult.No
                        Ok = True
                        Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Ok = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                            If GravarCentroCusto() Then
                                Ok = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Ok Then
                ' Reg is set before the node is picked. Both lines then resolve
                ' SelectedNode.Parent.Nodes(Reg) from the old selection, which shares the same
                ' parent, so they pick the same sibling. CodCenCusto.Tag must change before
                ' LerCentroCusto, because that method reads the row for Tag.
                Reg = 0
                If Me.Tag = "AlterarCentroCusto" Then
                    With Principal.SelCentrosCusto.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        ' Registo shows a one-based position: Reg 0 among 7 siblings reads "1 /
                        ' 7".
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                ElseIf Me.Tag = "AlterarCCustoIndicador" Then
                    ' Repeats the same steps on the CCustoIndicador tree. With any other Tag, only
                    ' Reg changes.
                    With Principal.SelCCustoIndicador.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                End If
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the last sibling, index TotalReg - 1, after the same unsaved-changes prompt; on the
    ''' last sibling it only beeps. Example: 7 siblings give last index 6 and Registo "7 / 7".
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Ok As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Ok = False
                    Case MsgBoxResult.No
                        Ok = True
                        Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Ok = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                            If GravarCentroCusto() Then
                                Ok = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Ok Then
                Reg = TotalReg - 1
                If Me.Tag = "AlterarCentroCusto" Then
                    With Principal.SelCentrosCusto.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                ElseIf Me.Tag = "AlterarCCustoIndicador" Then
                    With Principal.SelCCustoIndicador.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                End If
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one sibling forward after the same prompt. The bound Reg &lt;&gt; TotalReg - 1 keeps
    ''' Reg + 1 within the parent's children; with 5 siblings, moving from index 3 shows "5 / 5" and
    ''' a further click beeps.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Ok As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Ok = False
                    Case MsgBoxResult.No
                        Ok = True
                        Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Ok = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                            If GravarCentroCusto() Then
                                Ok = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Ok Then
                Reg += 1
                If Me.Tag = "AlterarCentroCusto" Then
                    With Principal.SelCentrosCusto.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                ElseIf Me.Tag = "AlterarCCustoIndicador" Then
                    With Principal.SelCCustoIndicador.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                End If
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one sibling back after the same prompt. At index 0 it beeps instead of going below the
    ''' first child.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Ok As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Ok = False
                    Case MsgBoxResult.No
                        Ok = True
                        Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Ok = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                            If GravarCentroCusto() Then
                                Ok = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Ok Then
                Reg -= 1
                If Me.Tag = "AlterarCentroCusto" Then
                    With Principal.SelCentrosCusto.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                ElseIf Me.Tag = "AlterarCCustoIndicador" Then
                    With Principal.SelCCustoIndicador.TVParam
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        CodCenCusto.Tag = .SelectedNode.Tag
                        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                        LerCentroCusto()
                    End With
                End If
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue frame. Width and height are reduced by one so the right and
    ''' bottom lines fall inside the control; for example, 200 by 20 gives a rectangle from 0,0 to
    ''' 199,19. The sender is used late bound to read its size.
    ''' </summary>
    Private Sub NivelSuperior_Paint(sender As Object, e As PaintEventArgs) Handles NivelSuperior.Paint
        Dim myRectangle As System.Drawing.Rectangle = New System.Drawing.Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, myRectangle)
    End Sub

    ''' <summary>
    ''' Uses the same save paths as Aplicar, but success closes the dialog with OK. A failed access
    ''' check, validation or save leaves it open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' ----------------------------------------------
        ' ALTERAR REGISTO
        ' ----------------------------------------------
        If Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                If GravarCentroCusto() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        ' ----------------------------------------------
        ' INCLUIR REGISTO
        ' ----------------------------------------------
        If Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) = True Then
                If IncluirCentroCusto() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the characteristic dialog in AbrirCaract mode with Alterar False, so list changes made
    ''' meanwhile pass ItemCheck and are ignored by ItemChecked. Afterwards the shared RegAlterado
    ''' decides whether the list counts as changed, and it is reset for the next dialog.
    ''' </summary>
    Sub AbrirCaracteristica()
        If LVCaract.SelectedItems.Count <> 0 Then
            Alterar = False
            Dim RC As New RegCenCustoCaract
            RC.Tag = "AbrirCaract"
            RC.ShowDialog()
            If RegAlterado Then
                RegCaractAlterado = True
                Aplicar.Enabled = True
                RegAlterado = False
            End If
            Alterar = True
            LVCaract.Select()
            LVCaract.Focus()
        Else
            ' Without a selection, only an information message is shown.
            MsgBox(Funções.LoadString("F2381"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Starts altering from the tree's selected node. Its Tag is the centre code and its Index is
    ''' Reg, and the count of the parent's direct children, GetNodeCount(False), gives TotalReg.
    ''' Example: the third of five children shows "3 / 5". LerCentroCusto then fills the form from
    ''' that code.
    ''' </summary>
    Sub AbrirCentroCusto()
        If Me.Tag = "AlterarCentroCusto" Then
            With Principal.SelCentrosCusto.TVParam
                Node = .SelectedNode
                CodCenCusto.Tag = .SelectedNode.Tag
                Reg = .SelectedNode.Index
                TotalReg = .SelectedNode.Parent.GetNodeCount(False)
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                LerCentroCusto()
            End With
        ElseIf Me.Tag = "AlterarCCustoIndicador" Then
            With Principal.SelCCustoIndicador.TVParam
                Node = .SelectedNode
                CodCenCusto.Tag = .SelectedNode.Tag
                Reg = .SelectedNode.Index
                TotalReg = .SelectedNode.Parent.GetNodeCount(False)
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
                LerCentroCusto()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Deactivates all descendants. FlgActivo is first set in the database on each row matching the
    ''' ToChildTree pattern of the code plus a dot. Those rows are then read back, and the tree node
    ''' of each one is found and recoloured. GravarCentroCusto calls this when the node has children
    ''' and CBInactivo is checked.
    ''' </summary>
    Public Sub ActualizarCentrosCustoInactivos()

        Dim Sql As String = String.Empty
        Dim UpdateParam(0) As Functions.Param
        UpdateParam(0).Campo = "FlgActivo"
        UpdateParam(0).Tipo = DbType.Boolean
        ' The column holds the active state, so the negation of the checkbox is stored.
        UpdateParam(0).Valor = Not CBInactivo.Checked
        ' The tree is changed only when the database update reports success.
        If Funções.BDActualizar("Cencusto", UpdateParam, "CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "'") Then

            Sql = "SELECT CodCenCst, CodCenPai FROM Cencusto WHERE CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "'"
            Using DS As DataSet = Funções.BDSelect(Sql)

                If DS.Tables.Count <> 0 Then

                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows

                            ' Lista collects the chain of codes from this row up to, but not
                            ' including, the edited centre, following CodCenPai within the same
                            ' result set.
                            Dim Lista As New List(Of String)

                            ' Rows with a null or empty code are skipped.
                            If Not DR.IsNull("CodCenCst") AndAlso DR("CodCenCst") <> "" Then

                                Lista.Add(DR("CodCenCst"))

                                If Not DR.IsNull("CodCenPai") AndAlso DR("CodCenPai") <> CodCenCusto.Text.Trim Then

                                    ' The parent is looked up among the rows of the same result
                                    ' set. A parent that is not in it ends the chain with the row
                                    ' alone.
                                    Dim DR1() As DataRow = DS.Tables(0).Select("CodCenCst = '" & Funções.FixString(DR("CodCenPai")) & "'")

                                    If DR1.Length <> 0 AndAlso Not DR1(0).IsNull("CodCenCst") AndAlso DR1(0)("CodCenCst") <> "" Then

                                        Lista.Add(DR1(0)("CodCenCst"))

                                        ' Walks upward until a row's parent is the edited code.
                                        ' Example: editing 01, row 01.02.03 with parent 01.02 adds
                                        ' 01.02.03 and then 01.02, whose parent 01 ends the loop.
                                        While DR1.Length <> 0 AndAlso Not DR1(0).IsNull("CodCenPai") AndAlso DR1(0)("CodCenPai") <> CodCenCusto.Text.Trim

                                            DR1 = DS.Tables(0).Select("CodCenCst = '" & Funções.FixString(DR1(0)("CodCenPai")) & "'")

                                            If Not DR1(0).IsNull("CodCenCst") AndAlso DR1(0)("CodCenCst") <> "" Then

                                                Lista.Add(DR1(0)("CodCenCst"))

                                            End If

                                        End While

                                    End If

                                End If

                                ' Reversed, the chain runs from the direct child downward, here
                                ' 01.02 then 01.02.03, which is the order needed to descend from
                                ' Me.Node.
                                Lista.Reverse()

                                ' This local Node shadows the field and moves down one level per
                                ' code. If a code has no matching child, the rest of that chain is
                                ' skipped.
                                Dim Node As TreeNode = Me.Node

                                For Each Item As String In Lista

                                    If Node IsNot Nothing Then

                                        Node = (From X As TreeNode In Node.Nodes Where X.Tag = Item).FirstOrDefault

                                        If Node IsNot Nothing Then

                                            ' Each node on the path is recoloured, so intermediate
                                            ' nodes are set again for each of their descendants,
                                            ' with the same result. Image index 44 is used when
                                            ' the centre is inactive and 5 otherwise, as in
                                            ' GravarCentroCusto.
                                            Node.ForeColor = If(CBInactivo.Checked, Color.Gray, Color.Black)
                                            Node.ImageIndex = If(CBInactivo.Checked, 44, 5)
                                            Node.SelectedImageIndex = If(CBInactivo.Checked, 44, 5)

                                        End If

                                    End If

                                Next

                            End If

                        Next
                    Catch
                    End Try

                End If

                DS.Clear()

            End Using

        End If

    End Sub

    ''' <summary>
    ''' Copies the parent's user assignments to the new centre. Each CencustoFunc row for the parent
    ''' code that has a non-empty CodFunCnr is inserted again for CodCenCusto.Text, with FlgActivo
    ''' False. A top-level centre has no parent and receives none.
    ''' </summary>
    Public Sub ActualizarCentrosCustoUtilizador()

        If Not String.IsNullOrEmpty(NivelSuperior.Tag) Then

            ' A single array of three parameters is refilled for each row before its insert.
            Dim BDInserirParam(2) As Functions.Param

            ' Only rows assigned directly to the parent code are read.
            Using DS As DataSet = Funções.BDSelect("SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst = '" & Funções.FixString(NivelSuperior.Tag) & "'")
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows
                            If Not DR.IsNull("CodFunCnr") AndAlso DR("CodFunCnr") <> "" Then
                                BDInserirParam(0).Campo = "CodFunCnr"
                                BDInserirParam(0).Tipo = DbType.String
                                BDInserirParam(0).Valor = DR("CodFunCnr")
                                BDInserirParam(1).Campo = "CodCenCst"
                                BDInserirParam(1).Tipo = DbType.String
                                BDInserirParam(1).Valor = CodCenCusto.Text
                                BDInserirParam(2).Campo = "FlgActivo"
                                BDInserirParam(2).Tipo = DbType.Boolean
                                BDInserirParam(2).Valor = False
                                Funções.BDInserir("CencustoFunc", BDInserirParam)
                            End If
                        Next
                    Catch Ex As Exception
                        ' An exception stops the remaining rows and shows its message in the Erro
                        ' dialog. Rows already inserted stay.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                DS.Clear()
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Reloads the currency only when the cached code is empty or differs from CodMoeda.Tag. It
    ''' then writes the cached code back to Tag and its Texto, in upper case, to Text. Example: Tag
    ''' USD with EUR cached reloads through Parametros.CarregarMoeda, while Tag EUR with EUR cached
    ''' reuses the cache.
    ''' </summary>
    Public Sub CarregarMoeda()
        With RegMoeda
            If String.IsNullOrEmpty(.CodMoeda) Or (.CodMoeda <> CodMoeda.Tag) Then
                .CodMoeda = CodMoeda.Tag
                Parametros.CarregarMoeda(RegMoeda)
            End If
            CodMoeda.Tag = .CodMoeda
            CodMoeda.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Takes the parent's currency code and description from Cencusto joined with Moedas and shows
    ''' them as "code - description" in upper case. RegMoeda is updated as well, so a later
    ''' CarregarMoeda finds the cache already matching. If no parent row is found, the controls stay
    ''' unchanged.
    ''' </summary>
    Public Sub CarregarMoedaNivelSuperior()

        Dim REGSQL As String = String.Empty

        REGSQL = "SELECT Cencusto.CodMoeda_, Moedas.DscMoeda_ FROM (Cencusto LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) WHERE Cencusto.CodCenCst = '" & Funções.FixString(NivelSuperior.Tag) & "'"
        Using DS As DataSet = Funções.BDSelect(REGSQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            ' A null code or description becomes an empty string.
                            RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            RegMoeda.DscMoeda = If(Not .IsNull("DscMoeda_"), .Item("DscMoeda_"), "")
                            ' Example: code eur with description euro gives "eur - euro", shown as
                            ' "EUR - EURO"; without a description only "EUR" is shown.
                            RegMoeda.Texto = RegMoeda.CodMoeda & If(RegMoeda.DscMoeda <> "", " - " & RegMoeda.DscMoeda, "")
                            CodMoeda.Tag = RegMoeda.CodMoeda
                            CodMoeda.Text = RegMoeda.Texto.ToUpper
                        End With
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            DS.Clear()
        End Using

    End Sub

    ''' <summary>
    ''' Removes the selected characteristic after a Yes on the prompt. When altering, the
    ''' CarCencusto row is deleted at once, keyed by the code in Tag and the item's number. When
    ''' including, nothing has been stored yet, so only the list item is removed.
    ''' </summary>
    Sub ExcluirCaracteristica()
        With LVCaract
            If .SelectedItems.Count <> 0 Then
                ' The prompt names the item as "number - description" from columns 0 and 1.
                ' DefaultButton2 makes No the default answer.
                If MsgBox(Funções.LoadString("F2387") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    If Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador" Then
                        ' Only an item with a numeric first column can be matched to a stored row.
                        ' Any other item gets a warning and stays in the list.
                        If IsNumeric(.SelectedItems(0).Text) Then

                            If Funções.BDDelete("DELETE FROM CarCencusto WHERE CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' AND UltCarCen = " & CInt(.SelectedItems(0).Text)) Then

                                ' After removal, the same index is selected, or the last item if
                                ' the removed one was last. Removing index 4 of 5 items leaves 4
                                ' items and selects index 3.
                                Dim Index As Integer = .SelectedItems(0).Index
                                .Items.RemoveAt(Index)
                                If .Items.Count <> 0 Then
                                    If .Items.Count <= Index Then
                                        Index = .Items.Count - 1
                                    End If
                                    .Items(Index).Selected = True
                                    .Items(Index).Focused = True
                                End If
                                ' Aplicar is enabled, but RegCaractAlterado is left as it was,
                                ' because the deletion is already in the database.
                                Aplicar.Enabled = True
                            End If
                        Else
                            MsgBox(Funções.LoadString("F2389"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If

                    ElseIf Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador" Then

                        ' In including mode the removal touches only the list;
                        ' GravarCaracteristicas later inserts whatever items remain.
                        Dim Index As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Index Then
                                Index = .Items.Count - 1
                            End If
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        End If
                        Aplicar.Enabled = True

                    End If
                End If
                ' Focus returns to the list whether or not the user confirmed.
                .Select()
                .Focus()
            Else
                MsgBox(Funções.LoadString("F2381"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Writes the list as the complete set of CarCencusto rows for the code. When altering, all
    ''' existing rows for the code are deleted first; then each item with a numeric first column is
    ''' inserted with its number, full text and print flag. Items with a non-numeric first column
    ''' are not stored. Nothing happens while RegCaractAlterado is False.
    ''' </summary>
    Public Sub GravarCaracteristicas()
        If RegCaractAlterado Then
            Cursor = Cursors.WaitCursor
            If Me.Tag = "AlterarCentroCusto" Or Me.Tag = "AlterarCCustoIndicador" Then
                ' The delete uses CodCenCusto.Text, which equals Tag in altering mode because the
                ' box is disabled and LerCentroCusto fills it from Tag.
                Funções.BDDelete("DELETE FROM CarCencusto WHERE CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "'")
            End If
            ' One array of four parameters is refilled for each item before its insert.
            Dim CarCenBD(3) As Functions.Param
            For Each RegItem As ListViewItem In LVCaract.Items
                If IsNumeric(RegItem.Text) Then
                    CarCenBD(0).Campo = "CodCenCst"
                    CarCenBD(0).Tipo = DbType.String
                    CarCenBD(0).Valor = CodCenCusto.Text
                    CarCenBD(1).Campo = "UltCarCen"
                    CarCenBD(1).Tipo = DbType.Double
                    ' The number is converted from the item text with CInt, so 007 is stored as 7.
                    CarCenBD(1).Valor = CInt(RegItem.Text)
                    CarCenBD(2).Campo = "DscCarCen"
                    CarCenBD(2).Tipo = DbType.String
                    ' The full, possibly multi-line text comes from the subitem's Tag, because the
                    ' visible subitem holds only the first line.
                    CarCenBD(2).Valor = RegItem.SubItems.Item(2).Tag
                    CarCenBD(3).Campo = "FlgImpCar"
                    CarCenBD(3).Tipo = DbType.Boolean
                    CarCenBD(3).Valor = RegItem.Checked
                    Funções.BDInserir("CarCencusto", CarCenBD)
                End If
            Next
            RegCaractAlterado = False
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Saves an altered centre. ValidarDados must pass; then the row keyed by CodCenCusto.Tag
    ''' receives all language descriptions, the currency and the active flag. Only after that update
    ''' succeeds are the characteristics written, the currency copied to descendants and the tree
    ''' node updated. Returns False when validation or the update fails.
    ''' </summary>
    Public Function GravarCentroCusto() As Boolean
        If ValidarDados() = True Then
            ' 23 parameters, indexes 0 to 22: the 21 language descriptions, then the currency and
            ' the active flag.
            Dim UpdateParam(22) As Functions.Param
            ' UpdateParam2 carries only the currency, for the update of the descendants.
            Dim UpdateParam2(0) As Functions.Param
            UpdateParam(0).Campo = "DscCenCstBA"
            UpdateParam(0).Tipo = DbType.String
            UpdateParam(0).Valor = DscParam.DescricaoBA
            UpdateParam(1).Campo = "DscCenCstBR"
            UpdateParam(1).Tipo = DbType.String
            UpdateParam(1).Valor = DscParam.DescricaoBR
            UpdateParam(2).Campo = "DscCenCstCN"
            UpdateParam(2).Tipo = DbType.String
            UpdateParam(2).Valor = DscParam.DescricaoCN
            UpdateParam(3).Campo = "DscCenCstCZ"
            UpdateParam(3).Tipo = DbType.String
            UpdateParam(3).Valor = DscParam.DescricaoCZ
            UpdateParam(4).Campo = "DscCenCstDE"
            UpdateParam(4).Tipo = DbType.String
            UpdateParam(4).Valor = DscParam.DescricaoDE
            UpdateParam(5).Campo = "DscCenCstEN"
            UpdateParam(5).Tipo = DbType.String
            UpdateParam(5).Valor = DscParam.DescricaoEN
            UpdateParam(6).Campo = "DscCenCstES"
            UpdateParam(6).Tipo = DbType.String
            UpdateParam(6).Valor = DscParam.DescricaoES
            UpdateParam(7).Campo = "DscCenCstFR"
            UpdateParam(7).Tipo = DbType.String
            UpdateParam(7).Valor = DscParam.DescricaoFR
            UpdateParam(8).Campo = "DscCenCstHR"
            UpdateParam(8).Tipo = DbType.String
            UpdateParam(8).Valor = DscParam.DescricaoHR
            UpdateParam(9).Campo = "DscCenCstHU"
            UpdateParam(9).Tipo = DbType.String
            UpdateParam(9).Valor = DscParam.DescricaoHU
            UpdateParam(10).Campo = "DscCenCstIT"
            UpdateParam(10).Tipo = DbType.String
            UpdateParam(10).Valor = DscParam.DescricaoIT
            UpdateParam(11).Campo = "DscCenCstNL"
            UpdateParam(11).Tipo = DbType.String
            UpdateParam(11).Valor = DscParam.DescricaoNL
            UpdateParam(12).Campo = "DscCenCstNO"
            UpdateParam(12).Tipo = DbType.String
            UpdateParam(12).Valor = DscParam.DescricaoNO
            UpdateParam(13).Campo = "DscCenCstPL"
            UpdateParam(13).Tipo = DbType.String
            UpdateParam(13).Valor = DscParam.DescricaoPL
            ' The PT slot is written to the column without a language suffix, DscCenCst.
            UpdateParam(14).Campo = "DscCenCst"
            UpdateParam(14).Tipo = DbType.String
            UpdateParam(14).Valor = DscParam.DescricaoPT
            UpdateParam(15).Campo = "DscCenCstRO"
            UpdateParam(15).Tipo = DbType.String
            UpdateParam(15).Valor = DscParam.DescricaoRO
            UpdateParam(16).Campo = "DscCenCstRU"
            UpdateParam(16).Tipo = DbType.String
            UpdateParam(16).Valor = DscParam.DescricaoRU
            UpdateParam(17).Campo = "DscCenCstSA"
            UpdateParam(17).Tipo = DbType.String
            UpdateParam(17).Valor = DscParam.DescricaoSA
            UpdateParam(18).Campo = "DscCenCstSR"
            UpdateParam(18).Tipo = DbType.String
            UpdateParam(18).Valor = DscParam.DescricaoSR
            UpdateParam(19).Campo = "DscCenCstTH"
            UpdateParam(19).Tipo = DbType.String
            UpdateParam(19).Valor = DscParam.DescricaoTH
            UpdateParam(20).Campo = "DscCenCstVN"
            UpdateParam(20).Tipo = DbType.String
            UpdateParam(20).Valor = DscParam.DescricaoVN
            UpdateParam(21).Campo = "CodMoeda_"
            UpdateParam(21).Tipo = DbType.String
            ' The stored currency is the code in Tag, not the displayed "code - description" text.
            UpdateParam(21).Valor = CodMoeda.Tag
            UpdateParam(22).Campo = "FlgActivo"
            UpdateParam(22).Tipo = DbType.Boolean
            UpdateParam(22).Valor = Not CBInactivo.Checked
            ' The key is Tag, the code taken from the tree, not the text box.
            If Funções.BDActualizar("CenCusto", UpdateParam, "CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "'") Then
                GravarCaracteristicas()
                UpdateParam2(0).Campo = "CodMoeda_"
                UpdateParam2(0).Tipo = DbType.String
                UpdateParam2(0).Valor = CodMoeda.Tag
                ' Descendants receive the same currency. They are matched by the ToChildTree
                ' pattern of the code plus a dot.
                Funções.BDActualizar("CenCusto", UpdateParam2, "CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTree & "'")
                ' The node caption is rebuilt as "code - description" from the trimmed
                ' description, for example "01.02 - Workshop".
                Node.Text = CodCenCusto.Text & " - " & DscCenCusto.Text.Trim
                Node.ForeColor = If(CBInactivo.Checked, Color.Gray, Color.Black)
                Node.ImageIndex = If(CBInactivo.Checked, 44, 5)
                Node.SelectedImageIndex = If(CBInactivo.Checked, 44, 5)
                ' The cascade to descendants happens only when a node with children is
                ' deactivated. Reactivating a centre changes that centre alone.
                If Node.Nodes.Count <> 0 And CBInactivo.Checked Then
                    ActualizarCentrosCustoInactivos()
                End If
                ' Principal.RegAlterado is set on every successful save.
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the characteristic dialog in IncluirCaract mode; it is available in both altering and
    ''' including modes. Nothing is stored until GravarCaracteristicas runs. As in
    ''' AbrirCaracteristica, Alterar is False during the dialog, and the shared RegAlterado is read
    ''' and reset afterwards.
    ''' </summary>
    Public Sub IncluirCaracteristica()
        Dim Param As New RegCenCustoCaract
        Param.Tag = "IncluirCaract"
        Alterar = False
        Param.ShowDialog()
        If RegAlterado Then
            RegCaractAlterado = True
            Aplicar.Enabled = True
            RegAlterado = False
        End If
        Alterar = True
        LVCaract.Select()
        LVCaract.Focus()
    End Sub

    ''' <summary>
    ''' Inserts a new centre from the form: the code from the text box, each language description,
    ''' NivCenCst from Nível, the parent code, the currency and the active flag. Only after a
    ''' successful insert are the characteristics and user assignments written and the tree updated.
    ''' Otherwise it returns False and nothing else changes.
    ''' </summary>
    Public Function IncluirCentroCusto() As Boolean
        If ValidarDados() = True Then
            ' 26 parameters, indexes 0 to 25: the code, the 21 descriptions, the level, the
            ' parent, the currency and the active flag.
            Dim InserirParam(25) As Functions.Param
            InserirParam(0).Campo = "CodCenCst"
            InserirParam(0).Tipo = DbType.String
            InserirParam(0).Valor = CodCenCusto.Text
            InserirParam(1).Campo = "DscCenCstBA"
            InserirParam(1).Tipo = DbType.String
            InserirParam(1).Valor = DscParam.DescricaoBA
            InserirParam(2).Campo = "DscCenCstBR"
            InserirParam(2).Tipo = DbType.String
            InserirParam(2).Valor = DscParam.DescricaoBR
            InserirParam(3).Campo = "DscCenCstCN"
            InserirParam(3).Tipo = DbType.String
            InserirParam(3).Valor = DscParam.DescricaoCN
            InserirParam(4).Campo = "DscCenCstCZ"
            InserirParam(4).Tipo = DbType.String
            InserirParam(4).Valor = DscParam.DescricaoCZ
            InserirParam(5).Campo = "DscCenCstDE"
            InserirParam(5).Tipo = DbType.String
            InserirParam(5).Valor = DscParam.DescricaoDE
            InserirParam(6).Campo = "DscCenCstEN"
            InserirParam(6).Tipo = DbType.String
            InserirParam(6).Valor = DscParam.DescricaoEN
            InserirParam(7).Campo = "DscCenCstES"
            InserirParam(7).Tipo = DbType.String
            InserirParam(7).Valor = DscParam.DescricaoES
            InserirParam(8).Campo = "DscCenCstFR"
            InserirParam(8).Tipo = DbType.String
            InserirParam(8).Valor = DscParam.DescricaoFR
            InserirParam(9).Campo = "DscCenCstHR"
            InserirParam(9).Tipo = DbType.String
            InserirParam(9).Valor = DscParam.DescricaoHR
            InserirParam(10).Campo = "DscCenCstHU"
            InserirParam(10).Tipo = DbType.String
            InserirParam(10).Valor = DscParam.DescricaoHU
            InserirParam(11).Campo = "DscCenCstIT"
            InserirParam(11).Tipo = DbType.String
            InserirParam(11).Valor = DscParam.DescricaoIT
            InserirParam(12).Campo = "DscCenCstNL"
            InserirParam(12).Tipo = DbType.String
            InserirParam(12).Valor = DscParam.DescricaoNL
            InserirParam(13).Campo = "DscCenCstNO"
            InserirParam(13).Tipo = DbType.String
            InserirParam(13).Valor = DscParam.DescricaoNO
            InserirParam(14).Campo = "DscCenCstPL"
            InserirParam(14).Tipo = DbType.String
            InserirParam(14).Valor = DscParam.DescricaoPL
            InserirParam(15).Campo = "DscCenCst"
            InserirParam(15).Tipo = DbType.String
            InserirParam(15).Valor = DscParam.DescricaoPT
            InserirParam(16).Campo = "DscCenCstRO"
            InserirParam(16).Tipo = DbType.String
            InserirParam(16).Valor = DscParam.DescricaoRO
            InserirParam(17).Campo = "DscCenCstRU"
            InserirParam(17).Tipo = DbType.String
            InserirParam(17).Valor = DscParam.DescricaoRU
            InserirParam(18).Campo = "DscCenCstSA"
            InserirParam(18).Tipo = DbType.String
            InserirParam(18).Valor = DscParam.DescricaoSA
            InserirParam(19).Campo = "DscCenCstSR"
            InserirParam(19).Tipo = DbType.String
            InserirParam(19).Valor = DscParam.DescricaoSR
            InserirParam(20).Campo = "DscCenCstTH"
            InserirParam(20).Tipo = DbType.String
            InserirParam(20).Valor = DscParam.DescricaoTH
            InserirParam(21).Campo = "DscCenCstVN"
            InserirParam(21).Tipo = DbType.String
            InserirParam(21).Valor = DscParam.DescricaoVN
            InserirParam(22).Campo = "NivCenCst"
            InserirParam(22).Tipo = DbType.String
            InserirParam(22).Valor = Nível
            InserirParam(23).Campo = "CodCenPai"
            InserirParam(23).Tipo = DbType.String
            ' For a top-level centre, the empty NivelSuperior.Tag is stored as the parent value.
            InserirParam(23).Valor = NivelSuperior.Tag
            InserirParam(24).Campo = "CodMoeda_"
            InserirParam(24).Tipo = DbType.String
            InserirParam(24).Valor = CodMoeda.Tag
            InserirParam(25).Campo = "FlgActivo"
            InserirParam(25).Tipo = DbType.Boolean
            InserirParam(25).Valor = Not CBInactivo.Checked
            ' Characteristics and user assignments are written only after the insert succeeds, and
            ' both use the code just inserted.
            If Funções.BDInserir("CenCusto", InserirParam) Then
                GravarCaracteristicas()
                ActualizarCentrosCustoUtilizador()
                ' The new child goes under Node, the node that was selected when the form loaded.
                ' It uses the same colour and image rules as saved centres, and a regular font
                ' based on Param1.TVParam.
                Node.Nodes.Add(New TreeNode() With {
                               .ForeColor = If(CBInactivo.Checked, Color.Gray, Color.Black),
                               .NodeFont = New Font(Param1.TVParam.Font, FontStyle.Regular),
                               .Tag = CodCenCusto.Text.Trim,
                               .Text = CodCenCusto.Text.Trim & " - " & DscCenCusto.Text.Trim,
                               .ImageIndex = If(CBInactivo.Checked, 44, 5),
                               .SelectedImageIndex = If(CBInactivo.Checked, 44, 5)
                                })
                ' Expanding the parent makes the new child visible.
                Node.Expand()
                Param1.N1 = CodCenCusto.Text.Trim
                If Me.Tag = "IncluirCentroCusto" Then
                    With Principal.SelCentrosCusto.TVParam
                        ' Sorting puts the new child in order among its siblings, and the
                        ' selection is then set back to the parent node.
                        .Sort()
                        .SelectedNode = Node
                    End With
                ElseIf Me.Tag = "IncluirCCustoIndicador" Then
                    With Principal.SelCCustoIndicador.TVParam
                        .Sort()
                        .SelectedNode = Node
                    End With
                End If
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills LVCaract from CarCencusto joined with FTCencusto for the code in CodCenCusto.Tag,
    ''' ordered by number, with the characteristic description in the current language. Items are
    ''' collected in a list and added with one AddRange between BeginUpdate and EndUpdate. It clears
    ''' RegCaractAlterado first, because the list will then match the database.
    ''' </summary>
    Public Sub LerCaracteristicas()

        Dim REGSQL As String = String.Empty
        Dim Idiomas As New DscParametros
        Dim ItemArray As New List(Of ListViewItem)
        Dim Str As String = String.Empty

        RegCaractAlterado = False
        LVCaract.Items.Clear()
        LVCaract.BeginUpdate()
        ' Idiomas.DscCentroCustoCaract(Idioma) supplies the description column for the current
        ' language. The LEFT JOIN keeps characteristics that have no FTCencusto row.
        REGSQL = "SELECT CarCencusto.UltCarCen, " & Idiomas.DscCentroCustoCaract(Idioma) & ", CarCencusto.DscCarCen, CarCencusto.FlgImpCar FROM (CarCencusto LEFT JOIN FTCencusto ON CarCencusto.UltCarCen = FTCencusto.UltCarCen) WHERE CarCencusto.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' ORDER BY CarCencusto.UltCarCen"
        Using DS As DataSet = Funções.BDSelect(REGSQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Rows with a null number are skipped.
                        If Not DR.IsNull("UltCarCen") Then
                            ' The raw number is kept in Tag, while the text shows it padded to
                            ' three digits: 7 becomes 007.
                            Dim RegItem As New ListViewItem With {
                                .Tag = DR.Item("UltCarCen")
                            }
                            With RegItem
                                .Text = CInt(DR.Item("UltCarCen")).ToString("000")
                                .SubItems.Add(Idiomas.DscCentroCustoCaract(DR, Idioma, False))
                                Str = If(Not DR.IsNull("DscCarCen"), DR.Item("DscCarCen"), "")
                                ' Only the first line is shown. Text "Line A", a newline, then
                                ' "Line B" shows Line A, while subitem 2's Tag keeps both lines
                                ' for GravarCaracteristicas.
                                If Str.Contains(Environment.NewLine) Then
                                    .SubItems.Add(Str.Substring(0, Str.IndexOf(Environment.NewLine)))
                                Else
                                    .SubItems.Add(Str)
                                End If
                                .SubItems.Item(2).Tag = Str
                                ' A null FlgImpCar counts as not printed. The check state and the
                                ' column 3 text are set together while the item is not yet in the
                                ' list, so no check events are raised for it.
                                If Not DR.IsNull("FlgImpCar") AndAlso DR.Item("FlgImpCar") Then
                                    .Checked = True
                                    .SubItems.Add(Funções.LoadString("F0067"))
                                Else
                                    .Checked = False
                                    .SubItems.Add(Funções.LoadString("F0068"))
                                End If
                            End With
                            ItemArray.Add(RegItem)
                        End If
                    Next
                    ' AddRange is inside the Try, so if any row throws, the Erro dialog shows the
                    ' message and no items are added.
                    LVCaract.Items.AddRange(ItemArray.ToArray)
                Catch Ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = Ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS.Clear()
        End Using
        ItemArray.Clear()
        With LVCaract
            .EndUpdate()
            ' The first item is selected, focused and scrolled into view when any exist, and focus
            ' moves to the list in either case.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVCaract)

    End Sub

    ''' <summary>
    ''' Reads the centre whose code is in CodCenCusto.Tag, with Alterar False so that filling the
    ''' controls is not taken as user edits. It loads each language slot, shows the current language
    ''' with PT as fallback, and sets the currency and the inactive box. VerificarMoeda and
    ''' LerCaracteristicas then run even if no row was found.
    ''' </summary>
    Public Sub LerCentroCusto()

        Dim REGSQL As String = String.Empty

        Alterar = False
        ' A single query reads all language columns, the currency with its Moedas description
        ' (null when no currency matches, through the LEFT JOIN) and FlgActivo.
        REGSQL = "SELECT Cencusto.DscCenCst, Cencusto.DscCenCstBA, Cencusto.DscCenCstBR, Cencusto.DscCenCstCN, Cencusto.DscCenCstCZ, Cencusto.DscCenCstDE, Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstHR, Cencusto.DscCenCstHU, Cencusto.DscCenCstIT, Cencusto.DscCenCstNL, Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, Cencusto.DscCenCstSA, Cencusto.DscCenCstSR, Cencusto.DscCenCstTH, Cencusto.DscCenCstVN, Cencusto.CodMoeda_, Moedas.DscMoeda_, Cencusto.FlgActivo FROM (Cencusto LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) WHERE Cencusto.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "'"
        Using DS As DataSet = Funções.BDSelect(REGSQL)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            ' The code box shows the key taken from Tag.
                            CodCenCusto.Text = CodCenCusto.Tag
                            DscParam.DescricaoBA = If(Not .IsNull("DscCenCstBA"), .Item("DscCenCstBA"), "")
                            DscParam.DescricaoBR = If(Not .IsNull("DscCenCstBR"), .Item("DscCenCstBR"), "")
                            DscParam.DescricaoCN = If(Not .IsNull("DscCenCstCN"), .Item("DscCenCstCN"), "")
                            DscParam.DescricaoCZ = If(Not .IsNull("DscCenCstCZ"), .Item("DscCenCstCZ"), "")
                            DscParam.DescricaoDE = If(Not .IsNull("DscCenCstDE"), .Item("DscCenCstDE"), "")
                            DscParam.DescricaoEN = If(Not .IsNull("DscCenCstEN"), .Item("DscCenCstEN"), "")
                            DscParam.DescricaoES = If(Not .IsNull("DscCenCstES"), .Item("DscCenCstES"), "")
                            DscParam.DescricaoFR = If(Not .IsNull("DscCenCstFR"), .Item("DscCenCstFR"), "")
                            DscParam.DescricaoHR = If(Not .IsNull("DscCenCstHR"), .Item("DscCenCstHR"), "")
                            DscParam.DescricaoHU = If(Not .IsNull("DscCenCstHU"), .Item("DscCenCstHU"), "")
                            DscParam.DescricaoIT = If(Not .IsNull("DscCenCstIT"), .Item("DscCenCstIT"), "")
                            DscParam.DescricaoNL = If(Not .IsNull("DscCenCstNL"), .Item("DscCenCstNL"), "")
                            DscParam.DescricaoNO = If(Not .IsNull("DscCenCstNO"), .Item("DscCenCstNO"), "")
                            DscParam.DescricaoPL = If(Not .IsNull("DscCenCstPL"), .Item("DscCenCstPL"), "")
                            ' The PT slot comes from the column without a suffix, DscCenCst,
                            ' matching the column that the saves write.
                            DscParam.DescricaoPT = If(Not .IsNull("DscCenCst"), .Item("DscCenCst"), "")
                            DscParam.DescricaoRO = If(Not .IsNull("DscCenCstRO"), .Item("DscCenCstRO"), "")
                            DscParam.DescricaoRU = If(Not .IsNull("DscCenCstRU"), .Item("DscCenCstRU"), "")
                            DscParam.DescricaoSA = If(Not .IsNull("DscCenCstSA"), .Item("DscCenCstSA"), "")
                            DscParam.DescricaoSR = If(Not .IsNull("DscCenCstSR"), .Item("DscCenCstSR"), "")
                            DscParam.DescricaoTH = If(Not .IsNull("DscCenCstTH"), .Item("DscCenCstTH"), "")
                            DscParam.DescricaoVN = If(Not .IsNull("DscCenCstVN"), .Item("DscCenCstVN"), "")
                            ' Example: with Idioma TXTEN, an empty EN slot and a PT text of
                            ' Oficina, the box shows Oficina.
                            If Idioma = IdiomasExtraPT.TXTEN Then
                                DscCenCusto.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTES Then
                                DscCenCusto.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                                DscCenCusto.Text = DscParam.DescricaoPT
                            ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                                DscCenCusto.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                                DscCenCusto.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                                DscCenCusto.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                                DscCenCusto.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                                DscCenCusto.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                                DscCenCusto.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                                DscCenCusto.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                                DscCenCusto.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                                DscCenCusto.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                                DscCenCusto.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                                DscCenCusto.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                                DscCenCusto.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                                DscCenCusto.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                                DscCenCusto.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                                DscCenCusto.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                                DscCenCusto.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                                DscCenCusto.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                            ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                                DscCenCusto.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                            Else
                                DscCenCusto.Text = DscParam.DescricaoPT
                            End If
                            RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            RegMoeda.DscMoeda = If(Not .IsNull("DscMoeda_"), .Item("DscMoeda_"), "")
                            RegMoeda.Texto = RegMoeda.CodMoeda & If(RegMoeda.DscMoeda <> "", " - " & RegMoeda.DscMoeda, "")
                            ' Tag receives the bare code, while Text receives the same "code -
                            ' description" text that CarregarMoeda would produce.
                            CodMoeda.Tag = RegMoeda.CodMoeda
                            CodMoeda.Text = RegMoeda.Texto.ToUpper
                            ' The box is checked only when FlgActivo holds False; a null value
                            ' leaves it unchecked. Alterar is False here, so CheckedChanged does
                            ' not enable Aplicar.
                            CBInactivo.Checked = Not .IsNull("FlgActivo") AndAlso Not CBool(.Item("FlgActivo"))
                        End With
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            DS.Clear()
        End Using
        ' Runs after the currency is read, because it counts acquisitions in the currency held by
        ' CodMoeda.Tag.
        VerificarMoeda()
        ' LerCaracteristicas also clears RegCaractAlterado, so moving to another centre starts
        ' with no pending characteristic changes.
        LerCaracteristicas()
        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens Principal.SelMoedas with Parametrização False, preselecting the current code when Tag
    ''' is not empty. On OK, the first selected item's text becomes the code and CarregarMoeda
    ''' reloads it.
    ''' </summary>
    Public Sub SeleccionarMoeda()
        With Principal.SelMoedas
            .Parametrização = False
            If CodMoeda.Tag <> "" Then .Item = CodMoeda.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodMoeda.Tag = .LVParam.SelectedItems(0).Text
                CarregarMoeda()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks the form before a save. On a failure it shows a message, focuses the offending field
    ''' and returns False. In including mode the code is also checked; in both modes the description
    ''' and an enabled currency are checked; and when deactivating, it checks that no open records
    ''' use the centre or its descendants. It stores the description in the current language slot
    ''' even when a later check fails.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Sql As String = String.Empty
        Dim Sql1 As String = String.Empty
        If Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador" Then
            ' A code equal to Tag is only the parent prefix: with parent 01, Tag and an untouched
            ' text are both "01.", which is rejected in the same way as an empty code.
            If CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = CodCenCusto.Tag Then
                MsgBox(Funções.LoadString("F0532"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If

            ' Codes longer than 20 characters, prefix included, are rejected before the uniqueness
            ' query runs.
            If CodCenCusto.Text.Length > 20 Then
                MsgBox(Funções.LoadString("F0533"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            Else
                ' An existing row with exactly this code means the insert would be a duplicate.
                Sql = "SELECT CodCenCst FROM CenCusto WHERE CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "'"
                Using DS As DataSet = Funções.BDSelect(Sql)
                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F0535"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                            CodCenCusto.Focus()
                            DS.Clear()
                            Return False
                        End If
                    End If
                    DS.Clear()
                End Using
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' DscCenCusto - Descrição
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        If DscCenCusto.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0534"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscCenCusto.Focus()
            Return False
        Else
            ' Inserir valor nos respectivos idiomas 
            If Idioma = IdiomasExtraPT.TXTEN Then
                DscParam.DescricaoEN = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTES Then
                DscParam.DescricaoES = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                DscParam.DescricaoPT = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                DscParam.DescricaoRO = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                DscParam.DescricaoFR = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                DscParam.DescricaoBR = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                DscParam.DescricaoRU = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                DscParam.DescricaoVN = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                DscParam.DescricaoIT = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                DscParam.DescricaoCZ = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                DscParam.DescricaoPL = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                DscParam.DescricaoNO = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                DscParam.DescricaoTH = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                DscParam.DescricaoDE = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                DscParam.DescricaoCN = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                DscParam.DescricaoSA = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                DscParam.DescricaoNL = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                DscParam.DescricaoHU = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                DscParam.DescricaoHR = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                DscParam.DescricaoBA = DscCenCusto.Text.Trim
            ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                DscParam.DescricaoSR = DscCenCusto.Text.Trim
            Else
                DscParam.DescricaoPT = DscCenCusto.Text.Trim
            End If
            ' Only for new centres: an empty PT slot receives the same text, because every
            ' language falls back to PT for display. Example: Idioma TXTEN with "Workshop" stores both
            ' EN and PT as "Workshop".
            If DscParam.DescricaoPT = String.Empty Then
                If Me.Tag = "IncluirCentroCusto" Or Me.Tag = "IncluirCCustoIndicador" Then DscParam.DescricaoPT = DscCenCusto.Text.Trim
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' CodMoeda - Moeda
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        If CodMoeda.Enabled Then
            ' Verificar se a moeda foi preenchida # 
            If CodMoeda.Text.Trim = String.Empty Or CodMoeda.Text.Trim = "<-->" Then
                ' The check runs only while CodMoeda is enabled, so an inherited or locked
                ' currency passes. The text "<-->" is treated like a blank box.
                MsgBox(Funções.LoadString("F3436"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodMoeda.Focus()
                Return False
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        If CBInactivo.Checked = True Then

            ' The deactivation checks start here. Each one covers this code and any code matching
            ' the ToChildTree pattern of the code plus a dot. The first check with results shows
            ' the blocking records in ApagarRegisto, focuses CBInactivo and returns False. This
            ' first check appends the filter to the client query from Main.ApagarRegistoClientes.
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoClientes() & "AND (CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "' OR CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "')")
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "Cliente"
                            .LBErro.Text = Funções.LoadString("F5063") & Environment.NewLine & Environment.NewLine & CodCenCusto.Text & " - " & DscCenCusto.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        DS.Clear()
                        CBInactivo.Focus()
                        Return False
                    End If
                End If
                DS.Clear()
            End Using

            ' Boolean literals depend on the database engine: JET takes True and SQL takes 1. The
            ' objects check counts only active objects with FlgTipEnt I.
            If Propriedades.MotorBD = "JET" Then
                Sql = "AND Objectos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "AND Objectos.FlgActivo = 1 "
            End If
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoObjectos() & Sql & "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "')")
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "Objectos"
                            .LBErro.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F5061", "F5060")) & Environment.NewLine & Environment.NewLine & CodCenCusto.Text & " - " & DscCenCusto.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        DS.Clear()
                        CBInactivo.Focus()
                        Return False
                    End If
                End If
                DS.Clear()
            End Using

            ' Encomendas
            If Propriedades.MotorBD = "JET" Then
                ' Sql filters out finished items and Sql1 filters out cancelled orders, each using
                ' the engine's own false literal; a null flag counts as false.
                Sql = "AND (ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = False)"
                Sql1 = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "AND (ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = 0)"
                Sql1 = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0)"
            End If
            ' Selects orders with an item for the centre or its descendants that is still open:
            ' either an M item that is not finished and whose received quantity is null or below
            ' the ordered quantity, or an O item with no TotVlrRec. The outer query keeps
            ' uncancelled orders whose StaRqcEnc is not REC.
            Sql = "SELECT ReqEncItemConsul.UltRqcEnc FROM (ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) WHERE ReqEncItemConsul.FlgTipEnt = 'I' AND " & "(ReqEncItemConsul.CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "' OR ReqEncItemConsul.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "') AND " &
                           "(ReqEncItemConsul.CodTipReg = 'M' AND (ReqEncItemConsul.QtdArtRec IS NULL OR (ReqEncItemConsul.QtdArtRec IS NOT NULL AND ReqEncItemConsul.QtdArtEnc > ReqEncItemConsul.QtdArtRec)) " & Sql & "OR (ReqEncItemConsul.CodTipReg = 'O' AND ReqEncItemConsul.TotVlrRec IS NULL)) "
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & Sql & ") " & Sql1 & "AND ReqEnc.StaRqcEnc <> 'REC'")
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "Encomendas"
                            .LBErro.Text = Funções.LoadString("F5065") & Environment.NewLine & Environment.NewLine & CodCenCusto.Text & " - " & DscCenCusto.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        DS.Clear()
                        CBInactivo.Focus()
                        Return False
                    End If
                End If
                DS.Clear()
            End Using

            ' Sumários # 
            '----------------------------------------------------------
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (SELECT UltRqcEnc FROM ReqEncItem WHERE ReqEncItem.FlgTipEnt = 'I' AND (ReqEncItem.CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "' OR ReqEncItem.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "')) AND ReqEnc.StaRqcEnc <> 'REC' " & Sql1)
                ' This second order check uses ReqEncItem lines and blocks any uncancelled order
                ' for the centre or its descendants that is not in REC status, whatever its
                ' quantities. Sql1 still holds the cancellation filter built above.
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "Encomendas"
                            .LBErro.Text = Funções.LoadString("F5065") & Environment.NewLine & Environment.NewLine & CodCenCusto.Text & " - " & DscCenCusto.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        DS.Clear()
                        CBInactivo.Focus()
                        Return False
                    End If
                End If
                DS.Clear()
            End Using

            ' Obras :
            '----------------------------------
            If Propriedades.MotorBD = "JET" Then
                Sql = "WHERE (Orca.FlgOrcEnc IS NULL OR Orca.FlgOrcEnc = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "WHERE (Orca.FlgOrcEnc IS NULL OR Orca.FlgOrcEnc = 0) "
            End If
            ' Counts RelOrcCen links to Orca rows whose FlgOrcEnc is null or false. A non-zero
            ' Total blocks the deactivation with a message instead of a listing.
            Sql = "SELECT COUNT(RelOrcCen.UltOrcMto) AS Total FROM (RelOrcCen LEFT JOIN Orca ON RelOrcCen.UltOrcMto = Orca.UltOrcMto) " & Sql & "AND (RelOrcCen.CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "' OR RelOrcCen.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "')"
            Using DS As DataSet = Funções.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            If DS.Tables(0).Rows(0).Item("Total") <> 0 Then
                                MsgBox(Funções.LoadString("F5064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                CBInactivo.Focus()
                                DS.Clear()
                                Return False
                            End If
                        End If
                    End If
                End If
                DS.Clear()
            End Using

            ' Contratos :
            '----------------------------------
            If Propriedades.MotorBD = "JET" Then
                Sql = "WHERE FlgContra = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "WHERE FlgContra = 1 "
            End If
            Sql = "SELECT COUNT(UltCodCon) AS Total FROM Contratos " & Sql & "AND CodTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(CodCenCusto.Text) & "' OR CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Text & ".").ToChildTree & "')"
            Using DS As DataSet = Funções.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            If DS.Tables(0).Rows(0).Item("Total") <> 0 Then
                                MsgBox(Funções.LoadString("F5062"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                CBInactivo.Focus()
                                DS.Clear()
                                Return False
                            End If
                        End If
                    End If
                End If
                DS.Clear()
            End Using

        End If
        ' Reached only when every check that applies has passed.
        Return True

    End Function

    Public Sub VerificarMoeda()
        If Not String.IsNullOrEmpty(NivelSuperior.Tag) Then
            Moeda.Enabled = False
            CodMoeda.Enabled = False
        Else
            ' Verificar se do Centro Custo existem ainda aquisições
            ' -----------------------------------------------------
            Dim REGSQL As String = "SELECT COUNT(UltAptReg) AS Total FROM Cadap WHERE FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' OR CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTree & "') AND CodMoeda_ = '" & Funções.FixString(CodMoeda.Tag) & "'"
            Using DS As DataSet = Funções.BDSelect(REGSQL)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                                If CInt(DS.Tables(0).Rows(0).Item("Total")) <> 0 Then
                                    Moeda.Enabled = False
                                    CodMoeda.Enabled = False
                                End If
                            End If
                        Catch Ex As Exception
                        End Try
                    End If
                End If
                DS.Clear()
            End Using
        End If
    End Sub

End Class
