' Shows, for the budget selected in OrcManutencao's list, how much was budgeted, spent and
' committed per account code over a date window inside the budget period, optionally filtered by
' account codes and cost-centre codes. Loading reads the budget header and proposes the window.
' Calcular validates the window, gathers the budget's accounts and their parent chain, and
' prorates budget lines by days. It then sums spending from Cadap and outstanding order values,
' writes ResOrca rows per account/cost-centre pair and per account, and fills the list and totals.
' Stored results are wiped on close, navigation and recalculation, and the code lists stay in step
' with their combo boxes, each reloaded with a leading blank item.
Imports ObsaRen

Public Class ControloOrc

#Region "Declarações"
    ''' <summary>
    ''' Sorter shared by Load, the column-click handler and CalcularOrcamento, so the chosen column
    ''' and direction survive a recalculation.
    ''' </summary>
    Private ReadOnly CSResultado As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Starts at 2 but is replaced by Propriedades.Idioma in Load; it selects which language
    ''' description DscParam.DscRubrica returns.
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' Zero-based position of the current budget in OrcManutencao.ListView; TotalReg is that list's
    ''' item count, both shown as "n / total" in Registo.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer

    ''' <summary>
    ''' Selected filter codes, kept in step with the combo boxes: code at list index i is shown at
    ''' combo index i + 1, because combo index 0 is the blank entry.
    ''' </summary>
    Private ReadOnly CodCenCusto As New List(Of String)
    Private ReadOnly CodRubrica As New List(Of String)

    ''' <summary>
    ''' Scratch records reused on every load through Parametros, so their contents reflect only the
    ''' last code loaded.
    ''' </summary>
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegRubrica As New Parametros.Rubrica

    ''' <summary>
    ''' Key of the budget being shown; used in every query and in the delete/update of stored
    ''' results, so it must be set before those run.
    ''' </summary>
    Private CodOrcManut As Integer

    ''' <summary>
    ''' Title text for the printed report, rebuilt by each calculation from the date window and the
    ''' chosen codes.
    ''' </summary>
    Private FiltroOrc As String = String.Empty

#End Region 'Declarações

#Region "Eventos"

    ''' <summary>
    ''' Stored results are removed only when FechadoPeloUtilizador returns True for this closing.
    ''' </summary>
    Private Sub ControloOrc_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            ApagarResultadoOrcamento()
        End If
    End Sub

    ''' <summary>
    ''' Escape clears this budget's stored results and closes the modal form with OK.
    ''' </summary>
    Private Sub ControloOrc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ApagarResultadoOrcamento()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Localises captions, sets up the result columns and sorter, then loads the selected budget;
    ''' Imprimir stays disabled until a calculation has run.
    ''' </summary>
    Private Sub ControloOrc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Idioma = Propriedades.Idioma

        With Funções
            Me.Text = .LoadString("F2484")

            LBOrc.Text = .LoadString("F2620") & ":"
            LBOrcInicio.Text = .LoadString("F0123") & ":"
            LBOrcFim.Text = .LoadString("F0124") & ":"
            CenCusto.Text = .LoadString("F0052")
            LBDataInicio.Text = .LoadString("F0006") & ":"
            LBDataFim.Text = .LoadString("F0007") & ":"
            CBIVA.Text = .LoadString("F2959")
            Rubrica.Text = .LoadString("F0054")
            LimparFiltro.Text = .LoadString("F0002")
            ' Right-aligns the button so its right edge sits at x = 836 whatever the translated
            ' text width; a 90-pixel button lands at x = 746.
            LimparFiltro.Location = New Point(836 - LimparFiltro.Width, 130)

            LBTotOrcamentado.Text = .LoadString("F2621") & ":"
            LBTotExecutado.Text = .LoadString("F2485") & ":"
            LBTotExecucao.Text = .LoadString("F3000") & ":"
            LBTotSituacao.Text = .LoadString("F3001") & ":"

            Calcular.Text = .LoadString("F0989")
            Imprimir.Text = .LoadString("F0074")
            Fechar.Text = .LoadString("F0004")
        End With

        ' Columns: description, then five right-aligned numeric columns (budgeted, executed,
        ' committed, situation, percentage).
        With LVResultado
            .Clear()

            ' Actualizar a apresentação dos resultados
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0242"), 270, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2621"), 130, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2485"), 130, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F3000"), 130, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F3001"), 130, HorizontalAlignment.Right)
            .Columns.Add("%", 60, HorizontalAlignment.Right)

            ' Função de Ordenação
            CSResultado.SortColumn = 0
            CSResultado.Data = False
            CSResultado.Numeric = False
            CSResultado.Order = SortOrder.Ascending
            .ListViewItemSorter = CSResultado
            .Sort()
        End With

        ' Needs an item selected in OrcManutencao.ListView, since AbrirOrcamento reads its first
        ' selected item.
        AbrirOrcamento()

        Imprimir.Enabled = False

        Me.ActiveControl = Calcular
    End Sub

    Private Sub Calcular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calcular.Click
        ' The licence check runs first; nothing is calculated when VerificarCORC returns False.
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
            CalcularOrcamento()
        End If
    End Sub

    Private Sub Fechar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fechar.Click
        ApagarResultadoOrcamento()
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Passes a selection formula restricted to the current budget key plus the filter title from
    ''' the last calculation; the button is enabled only after CalcularOrcamento completes.
    ''' </summary>
    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click
        Dim FrmPrint As New Imprimir With {.Tag = "ControloOrc"}

        FrmPrint.Condição = "{Orca.UltOrcMto} = " & CodOrcManut & " "

        FrmPrint.Filtro = FiltroOrc

        FrmPrint.ShowDialog()
    End Sub

    ''' <summary>
    ''' F4 opens the cost-centre selector, the same as clicking the CenCusto label.
    ''' </summary>
    Private Sub CBCenCusto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBCenCusto.KeyDown
        Dim KeyCode As Keys = e.KeyCode

        If KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    Private Sub CBCenCusto_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBCenCusto.KeyPress
        ' Forces typed characters to upper case so typed codes match the upper-case codes shown in
        ' the list.
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' Handles a code typed by hand (blank or no item selected). An unknown code is added and the
    ''' list reloaded. If the reload keeps it, it is selected at its list index + 1, otherwise the
    ''' text becomes "&lt;--&gt;". A known code is just selected. Example: codes ["A","C"] and the
    ''' user types "B"; after the reload the sorted list is ["A","B","C"], so combo index 2 is
    ''' selected.
    ''' </summary>
    Private Sub CBCenCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCenCusto.LostFocus
        If (CBCenCusto.SelectedIndex = -1 Or CBCenCusto.SelectedIndex = 0) AndAlso CBCenCusto.Text <> "" Then
            If CodCenCusto.IndexOf(CBCenCusto.Text) = -1 Then
                CodCenCusto.Add(CBCenCusto.Text)
                CarregarCentrosCusto()

                If CodCenCusto.IndexOf(CBCenCusto.Text) <> -1 Then
                    CBCenCusto.SelectedIndex = CodCenCusto.IndexOf(CBCenCusto.Text) + 1
                Else
                    CBCenCusto.Text = "<-->"
                End If
            Else
                CBCenCusto.SelectedIndex = CodCenCusto.IndexOf(CBCenCusto.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user type only while nothing real is selected; once a code is chosen the combo
    ''' becomes a fixed drop-down list, which stops free text from replacing a selected code.
    ''' </summary>
    Private Sub CBCenCusto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBCenCusto.SelectedIndexChanged
        CBCenCusto.DropDownStyle = If(CBCenCusto.SelectedIndex = -1 Or CBCenCusto.SelectedIndex = 0,
            ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
    End Sub

    ''' <summary>
    ''' F4 opens the account selector, the same as clicking the Rubrica label.
    ''' </summary>
    Private Sub CBRubrica_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBRubrica.KeyDown
        Dim KeyCode As Integer = e.KeyCode

        If KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    Private Sub CBRubrica_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBRubrica.KeyPress
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' Same logic as the cost-centre combo: a typed, unknown account code is added and validated by
    ''' CarregarRubricas. If the reload drops it, the text becomes "&lt;--&gt;", otherwise its entry
    ''' is selected at list index + 1.
    ''' </summary>
    Private Sub CBRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBRubrica.LostFocus
        If (CBRubrica.SelectedIndex = -1 Or CBRubrica.SelectedIndex = 0) AndAlso CBRubrica.Text <> "" Then
            If CodRubrica.IndexOf(CBRubrica.Text) = -1 Then
                CodRubrica.Add(CBRubrica.Text)
                CarregarRubricas()

                If CodRubrica.IndexOf(CBRubrica.Text) <> -1 Then
                    CBRubrica.SelectedIndex = CodRubrica.IndexOf(CBRubrica.Text) + 1
                Else
                    CBRubrica.Text = "<-->"
                End If
            Else
                CBRubrica.SelectedIndex = CodRubrica.IndexOf(CBRubrica.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Editable only while blank or nothing is selected; a real selection locks the combo to list
    ''' mode.
    ''' </summary>
    Private Sub CBRubrica_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBRubrica.SelectedIndexChanged
        CBRubrica.DropDownStyle = If(CBRubrica.SelectedIndex = -1 Or CBRubrica.SelectedIndex = 0,
            ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
    End Sub

    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        SeleccionarCentroCusto()
        CBCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Left click removes the selected cost centre from both the code list (index - 1) and the
    ''' combo (index), keeping them aligned. It then selects the entry now at the same position, or
    ''' the previous one when the last was removed. Example: items ["",A,B,C] with C (3) removed
    ''' leave ["",A,B], count 3 = 3, so index 2 (B) is selected. With no real selection it only
    ''' clears the typed text.
    ''' </summary>
    Private Sub LimparCenCusto_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LimparCenCusto.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CBCenCusto.SelectedIndex <> -1 And CBCenCusto.SelectedIndex <> 0 Then
                Dim ix As Integer

                ix = CBCenCusto.SelectedIndex
                CodCenCusto.RemoveAt(CBCenCusto.SelectedIndex - 1)
                CBCenCusto.Items.RemoveAt(CBCenCusto.SelectedIndex)

                If CBCenCusto.Items.Count >= ix Then
                    CBCenCusto.SelectedIndex = ix - If(CBCenCusto.Items.Count = ix, 1, 0)
                Else
                    CBCenCusto.SelectedIndex = -1
                End If
            Else
                CBCenCusto.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by both clear labels; sender is late-bound, so ForeColor is set on whichever label
    ''' raised the event.
    ''' </summary>
    Private Sub LimparCenCusto_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparCenCusto.MouseEnter, _
                                                                                                        LimparRubrica.MouseEnter
        Me.Cursor = Cursors.Hand
        sender.ForeColor = Color.LightSteelBlue
    End Sub

    Private Sub LimparCenCusto_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparCenCusto.MouseLeave, _
                                                                                                        LimparRubrica.MouseLeave
        Me.Cursor = Cursors.Default
        sender.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Resets the window to the budget defaults and clears both filters. Each combo is left with
    ''' just its blank item, which keeps the index + 1 mapping valid.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
        CalcularDatasOrcamento()

        CBIVA.Checked = False

        CodCenCusto.Clear()
        CBCenCusto.Items.Clear()
        CBCenCusto.Items.Add("")
        CBCenCusto.Text = ""

        CodRubrica.Clear()
        CBRubrica.Items.Clear()
        CBRubrica.Items.Add("")
        CBRubrica.Text = ""

        Me.ActiveControl = Calcular
    End Sub

    ''' <summary>
    ''' Same removal logic as LimparCenCusto_MouseDown, applied to the account list and combo.
    ''' </summary>
    Private Sub LimparRubrica_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LimparRubrica.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CBRubrica.SelectedIndex <> -1 And CBRubrica.SelectedIndex <> 0 Then
                Dim ix As Integer

                ix = CBRubrica.SelectedIndex
                CodRubrica.RemoveAt(CBRubrica.SelectedIndex - 1)
                CBRubrica.Items.RemoveAt(CBRubrica.SelectedIndex)

                If CBRubrica.Items.Count >= ix Then
                    CBRubrica.SelectedIndex = ix - If(CBRubrica.Items.Count = ix, 1, 0)
                Else
                    CBRubrica.SelectedIndex = -1
                End If
            Else
                CBRubrica.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 0 sorts as text, columns 1 to 5 as numbers. Clicking the current column flips the
    ''' direction, while any other column starts ascending.
    ''' </summary>
    Private Sub LVResultado_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVResultado.ColumnClick
        Select Case e.Column
            Case 0 : CSResultado.Data = False : CSResultado.Numeric = False
            Case 1 : CSResultado.Data = False : CSResultado.Numeric = True
            Case 2 : CSResultado.Data = False : CSResultado.Numeric = True
            Case 3 : CSResultado.Data = False : CSResultado.Numeric = True
            Case 4 : CSResultado.Data = False : CSResultado.Numeric = True
            Case 5 : CSResultado.Data = False : CSResultado.Numeric = True
        End Select

        If e.Column = CSResultado.SortColumn Then
            CSResultado.Order = If(CSResultado.Order = SortOrder.Ascending,
                SortOrder.Descending, SortOrder.Ascending)
        Else
            CSResultado.SortColumn = e.Column
            CSResultado.Order = SortOrder.Ascending
        End If

        LVResultado.ListViewItemSorter = CSResultado
        LVResultado.Sort()
    End Sub

    ''' <summary>
    ''' Stored results are deleted before CodOrcManut changes, because ApagarResultadoOrcamento
    ''' deletes by the current key; swapping the order would wipe the next budget's rows instead. A
    ''' beep signals the user is already on the first budget.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        If Reg <> 0 Then
            Reg = 0

            ApagarResultadoOrcamento()

            With OrcManutencao.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()

                CodOrcManut = .Items.Item(Reg).Tag
            End With

            LerOrcamento()

            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the last budget (index TotalReg - 1), with the same delete-then-switch order as
    ''' MoveFirst; beeps when already there.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1

            ApagarResultadoOrcamento()

            With OrcManutencao.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()

                CodOrcManut = .Items.Item(Reg).Tag
            End With

            LerOrcamento()

            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Advances one budget unless already on the last one; the list item's Tag supplies the new
    ''' key.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Reg <> TotalReg - 1 Then
            Reg += 1

            ApagarResultadoOrcamento()

            With OrcManutencao.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()

                CodOrcManut = .Items.Item(Reg).Tag
            End With

            LerOrcamento()

            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps back one budget unless already on the first one.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        If Reg <> 0 Then
            Reg -= 1

            ApagarResultadoOrcamento()

            With OrcManutencao.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()

                CodOrcManut = .Items.Item(Reg).Tag
            End With

            LerOrcamento()

            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel border inside each read-only box; width - 1 and height - 1 keep the right
    ''' and bottom edges inside the control.
    ''' </summary>
    Private Sub Orcamento_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Orcamento.Paint, _
                                                                                                                OrcInicio.Paint, _
                                                                                                                OrcFim.Paint, _
                                                                                                                TotOrcamentado.Paint, _
                                                                                                                TotExecutado.Paint, _
                                                                                                                TotExecucao.Paint, _
                                                                                                                TotSituacao.Paint
        Dim rec As Rectangle

        ' Defina as coordenadas, largura e altura do rectângulo.
        rec = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        ' Desenhe o rectângulo usando o caneta azul.
        e.Graphics.DrawRectangle(Pens.CadetBlue, rec)
    End Sub

    ''' <summary>
    ''' Opens the account selector and returns focus to its combo.
    ''' </summary>
    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CBRubrica.Focus()
    End Sub

#End Region 'Eventos

#Region "Subrotinas"

    ''' <summary>
    ''' Takes position, count and key from the first selected item of OrcManutencao.ListView, which
    ''' must have at least one selection, then loads that budget.
    ''' </summary>
    Sub AbrirOrcamento()

        Dim LV As ListView = OrcManutencao.ListView

        Reg = LV.SelectedItems.Item(0).Index
        TotalReg = LV.Items.Count
        Registo.Text = Reg + 1 & " / " & TotalReg

        CodOrcManut = LV.SelectedItems.Item(0).Tag

        LerOrcamento()

        LV = Nothing
    End Sub

    ''' <summary>
    ''' Deletes every stored result row of the current budget. The four summary totals on the Orca
    ''' header are zeroed only when BDDelete reports success.
    ''' </summary>
    Sub ApagarResultadoOrcamento()

        Dim CamposUpd(3) As Functions.Param

        If Funções.BDDelete("DELETE FROM ResOrca WHERE UltOrcMto = " & CodOrcManut) Then
            CamposUpd(0).Campo = "ResOrcMto" : CamposUpd(0).Tipo = DbType.Double : CamposUpd(0).Valor = 0
            CamposUpd(1).Campo = "ResCstExe" : CamposUpd(1).Tipo = DbType.Double : CamposUpd(1).Valor = 0
            CamposUpd(2).Campo = "ResCstEnc" : CamposUpd(2).Tipo = DbType.Double : CamposUpd(2).Valor = 0
            CamposUpd(3).Campo = "ResCstSit" : CamposUpd(3).Tipo = DbType.Double : CamposUpd(3).Valor = 0

            Funções.BDActualizar("Orca", CamposUpd, "UltOrcMto = " & CodOrcManut)
        End If

    End Sub

    ''' <summary>
    ''' Proposes the calculation window. The start is the budget start. The end is today when today
    ''' lies inside the budget period, otherwise the budget end. Example: budget 01/01–31/12 with
    ''' today 15/06 gives 01/01–15/06; with today in a later year it gives 01/01–31/12. Both stay
    ''' blank if the budget dates are not valid. Previous results are cleared and printing is
    ''' disabled.
    ''' </summary>
    Sub CalcularDatasOrcamento()

        If IsDate(Me.OrcInicio.Text) Then
            DataInicio.DateValue = CDate(Me.OrcInicio.Text).ToString(Propriedades.DateFormat)

            If IsDate(Me.OrcFim.Text) Then
                DataFim.DateValue = CDate(If(CDate(Me.OrcInicio.Text) <= Now.Date And
                Now.Date <= CDate(Me.OrcFim.Text), Now, Me.OrcFim.Text)).ToString(Propriedades.DateFormat)
            Else
                DataFim.DateValue = ""
            End If
        Else
            DataInicio.DateValue = ""
            DataFim.DateValue = ""
        End If

        LVResultado.Items.Clear()

        TotOrcamentado.Text = ""
        TotExecutado.Text = ""
        TotExecucao.Text = ""
        TotSituacao.Text = ""
        PctExecutado.Text = "%"

        Imprimir.Enabled = False

    End Sub

    ''' <summary>
    ''' Validates the window, builds the filters, gathers accounts and per-cost-centre budget lines,
    ''' computes executed and committed amounts, stores them in ResOrca and shows per-account rows
    ''' and totals. Any validation failure shows a message and exits before anything is deleted or
    ''' written.
    ''' </summary>
    Sub CalcularOrcamento() 'FASE 1 ==========================================================================

        Dim RubricaXSerNaoAproveitadasXS As String = String.Empty
        Dim CentroCustoXSerNaoAproveitadasXS As String = String.Empty
        Dim TmpSQL As String = String.Empty

        Dim LvItem As New List(Of ListViewItem)

        Dim CamposUpd(9) As Functions.Param
        Dim CamposUpd0(3) As Functions.Param

        Dim DefResOrcCenCusto As New List(Of ResOrcCenCusto)
        Dim DefResOrcRubrica As New List(Of ResOrcRubrica)

        Dim Periodo As TimeSpan = Nothing
        Dim TPT As Double = 0
        Dim TPE As Double = 0
        Dim TPS As Double = 0
        Dim Val As Double = 0
        Dim IVA As String
        Dim Exe As String

        ' The budget's own dates must be valid before the window can be checked against them.
        If Not IsDate(OrcInicio.Text) Then
            MsgBox(Funções.LoadString("F2476"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Exit Sub
        End If

        If Not IsDate(OrcFim.Text) Then
            MsgBox(Funções.LoadString("F2477"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Exit Sub
        End If

        If Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.SelectAll()
            DataInicio.Focus()
            Exit Sub
        End If

        If Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If

        ' The window must run forwards and lie inside the budget period; each failure focuses the
        ' offending date field.
        If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If

        If CDate(DataInicio.DateValue) < CDate(OrcInicio.Text) Then
            MsgBox(Funções.LoadString("F2486"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.SelectAll()
            DataInicio.Focus()
            Exit Sub
        End If

        If CDate(DataFim.DateValue) > CDate(OrcFim.Text) Then
            MsgBox(Funções.LoadString("F2486"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If

        ' Shows the wait cursor and disables Calcular during the work; DoEvents lets the form
        ' repaint before the long run of queries.
        Cursor = Cursors.WaitCursor
        Calcular.Enabled = False
        Application.DoEvents()

        RubricaXSerNaoAproveitadasXS = ""

        'Valor do Plano de Contas
        FiltroOrc = ""
        ' The tax checkbox chooses which Cadap value column is summed for executed amounts; the
        ' same checkbox also decides whether tax is added to order values below.
        IVA = If(CBIVA.Checked, "ValIvaReg", "ValAptReg")

        'Título deste Filtro
        FiltroOrc = Funções.LoadString("F0023") & " " & DataInicio.DateValue & " " & Funções.LoadString("F0025") & " " & DataFim.DateValue

        ' A non-zero Count converts to True. Each selected account matches the exact code or the
        ' LIKE pattern built by ToChildTree from the code plus ".", and the terms are OR'ed inside
        ' one "AND (...)" group. Example for codes 62 and 63: "AND ((...'62'...) OR (...'63'...))
        ' ".
        If CodRubrica.Count Then
            RubricaXSerNaoAproveitadasXS = "AND ("

            For Each Str As String In CodRubrica
                ' No "OR " is put before the first term, detected while the text is still exactly
                ' "AND (".
                RubricaXSerNaoAproveitadasXS &=
                If(RubricaXSerNaoAproveitadasXS = "AND (", "", "OR ") &
                "(RelOrcCen.CodConta_ = '" & Funções.FixString(Str) & "' OR RelOrcCen.CodConta_ LIKE '" & CStr(Funções.FixString(Str & ".")).ToChildTree & "') "
            Next Str

            RubricaXSerNaoAproveitadasXS = RubricaXSerNaoAproveitadasXS.Trim & ") "

            'Título deste Filtro
            For Each Obj As Object In CBRubrica.Items
                If Not String.IsNullOrEmpty(Obj.ToString) Then
                    FiltroOrc &= Environment.NewLine & Funções.LoadString("F0064") & " " & Obj.ToString
                End If
            Next Obj
        End If

        '-------------------------------------------------------------------------------------------------
        'FASE 1: CARREGAR AS RUBRICAS A GERAR COM BASE NO ORÇAMENTO, SEM PRESTAR ATENÇÃO AO CENTRO CUSTO
        '-------------------------------------------------------------------------------------------------

        CentroCustoXSerNaoAproveitadasXS = ""

        ' Same construction as the account filter, applied to RelOrcCen.CodCenCst.
        If CodCenCusto.Count Then
            CentroCustoXSerNaoAproveitadasXS &= "AND ("

            For Each Str As String In CodCenCusto
                CentroCustoXSerNaoAproveitadasXS &=
                If(CentroCustoXSerNaoAproveitadasXS.EndsWith("AND ("), "", "OR ") &
                "(RelOrcCen.CodCenCst = '" & Funções.FixString(Str) & "' OR RelOrcCen.CodCenCst LIKE '" & CStr(Funções.FixString(Str & ".")).ToChildTree & "') "
            Next Str

            CentroCustoXSerNaoAproveitadasXS = CentroCustoXSerNaoAproveitadasXS.Trim & ") "

            'Título deste Filtro
            For Each Obj As Object In CBCenCusto.Items
                If Not String.IsNullOrEmpty(Obj.ToString) Then
                    FiltroOrc &= Environment.NewLine & Funções.LoadString("F0062") & " " & Obj.ToString
                End If
            Next Obj
        End If

        ' One row per distinct account in the budget's lines, grouped so each account appears
        ' once. All language description columns are fetched so DscParam.DscRubrica can pick the
        ' one for Idioma.
        TmpSQL =
            "SELECT RelOrcCen.CodConta_, Conta.DscConta_, Conta.DscContaBR, Conta.DscContaCN, " &
            "Conta.DscContaCZ, Conta.DscContaDE, Conta.DscContaEN, Conta.DscContaES, " &
            "Conta.DscContaFR, Conta.DscContaIT, Conta.DscContaNL, Conta.DscContaNO, " &
            "Conta.DscContaPL, Conta.DscContaRO, Conta.DscContaRU, Conta.DscContaSA, " &
            "Conta.DscContaTH, Conta.DscContaVN, Conta.CodConPai " &
            "FROM (RelOrcCen LEFT JOIN Conta ON RelOrcCen.CodConta_ = Conta.CodConta_) " &
            "WHERE RelOrcCen.UltOrcMto = " & CodOrcManut & " " &
            RubricaXSerNaoAproveitadasXS &
            CentroCustoXSerNaoAproveitadasXS &
            "GROUP BY RelOrcCen.CodConta_, Conta.DscConta_, Conta.DscContaBR, Conta.DscContaCN, " &
            "Conta.DscContaCZ, Conta.DscContaDE, Conta.DscContaEN, Conta.DscContaES, " &
            "Conta.DscContaFR, Conta.DscContaIT, Conta.DscContaNL, Conta.DscContaNO, " &
            "Conta.DscContaPL, Conta.DscContaRO, Conta.DscContaRU, Conta.DscContaSA, " &
            "Conta.DscContaTH, Conta.DscContaVN, Conta.CodConPai " &
            "ORDER BY RelOrcCen.CodConta_, Conta.DscConta_, Conta.DscContaBR, Conta.DscContaCN, " &
            "Conta.DscContaCZ, Conta.DscContaDE, Conta.DscContaEN, Conta.DscContaES, " &
            "Conta.DscContaFR, Conta.DscContaIT, Conta.DscContaNL, Conta.DscContaNO, " &
            "Conta.DscContaPL, Conta.DscContaRO, Conta.DscContaRU, Conta.DscContaSA, " &
            "Conta.DscContaTH, Conta.DscContaVN, Conta.CodConPai "

        Using DtSet As DataSet = Funções.BDSelect(TmpSQL)
            If DtSet.Tables.Count Then
                Try
                    For Each DtRow3 As DataRow In DtSet.Tables.Item(0).Rows
                        With DtRow3
                            ' Rows without an account code are skipped.
                            If Not .IsNull("CodConta_") AndAlso .Item("CodConta_") <> "" Then

                                DefResOrcRubrica.Add(New ResOrcRubrica With {
                                    .CodRubrica = DtRow3.Item("CodConta_"),
                                    .CodRubricaPai = If(DtRow3.IsNull("CodConPai"), "", DtRow3.Item("CodConPai")),
                                    .DscRubrica = DscParam.DscRubrica(DtRow3, Idioma, False)
                                })

                                ' Climbs the parent chain so every ancestor gets its own row. Each
                                ' ancestor is loaded into RegRubrica and added only if not already
                                ' present. Example: 62.1.1 with parent 62.1, whose parent is 62
                                ' with no parent, adds 62.1.1, 62.1 and 62. The loop stops when a
                                ' loaded record has an empty parent.
                                If Not .IsNull("CodConPai") AndAlso .Item("CodConPai") <> "" Then
                                    RegRubrica.CodRubrica = .Item("CodConPai")

                                    Parametros.CarregarRubrica(RegRubrica, False)

                                    If DefResOrcRubrica.FirstOrDefault(Function(X As ResOrcRubrica) X.CodRubrica = DtRow3.Item("CodConPai")) Is Nothing Then

                                        DefResOrcRubrica.Add(New ResOrcRubrica With {
                                            .CodRubrica = DtRow3.Item("CodConPai"),
                                            .CodRubricaPai = RegRubrica.CodRubricaPai,
                                            .DscRubrica = RegRubrica.DscRubrica
                                        })
                                    End If

                                    Do While Not String.IsNullOrEmpty(RegRubrica.CodRubricaPai)
                                        RegRubrica.CodRubrica = RegRubrica.CodRubricaPai

                                        Parametros.CarregarRubrica(RegRubrica, False)

                                        'Carregar os Pais
                                        If DefResOrcRubrica.FirstOrDefault(Function(X As ResOrcRubrica) X.CodRubrica = RegRubrica.CodRubrica) Is Nothing Then

                                            DefResOrcRubrica.Add(New ResOrcRubrica With {
                                                .CodRubrica = RegRubrica.CodRubrica,
                                                .CodRubricaPai = RegRubrica.CodRubricaPai,
                                                .DscRubrica = RegRubrica.DscRubrica
                                            })
                                        End If
                                    Loop
                                End If
                            End If
                        End With
                    Next DtRow3
                Catch ex As Exception

                End Try
            End If

            ' Fazer reset do dataset
            DtSet.Clear()
        End Using

        '-------------------------------------------------------------------
        'FASE 2: ACRESCENTAR O ORÇAMENTO DO CC SELECCIONADO
        'SE A O CENTRO CUSTO ESTIVER VAZIO ADICIONA SEM PRESTAR ATENÇÃO AO CC
        '-------------------------------------------------------------------

        'CARREGAR OS CENTROS DE CUSTO E RUBRICAS DO ORÇAMENTO
        With DataFim
            ' Inclusive day count, since the end date is moved one day forward before subtracting.
            ' Example: 01/03 to 31/03 gives 31 days.
            Periodo = CDate(.DateValue).AddDays(1) - CDate(DataInicio.DateValue)
        End With

        'Valor do Plano de Contas
        TmpSQL =
            "SELECT CodConta_, CodCenCst, OrcCenCst, ValDiaOrc FROM RelOrcCen " &
            "WHERE UltOrcMto = " & CodOrcManut & " " &
            RubricaXSerNaoAproveitadasXS &
            CentroCustoXSerNaoAproveitadasXS &
            "ORDER BY CodConta_, CodCenCst"

        ' One entry per budget line that has both an account and a cost centre; lines missing
        ' either are skipped.
        Using DtSet0 As DataSet = Funções.BDSelect(TmpSQL)
            If DtSet0.Tables.Count Then
                Try
                    For Each DtRow1 As DataRow In DtSet0.Tables.Item(0).Rows
                        With DtRow1
                            If Not .IsNull("CodConta_") AndAlso .Item("CodConta_") <> "" AndAlso Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                Dim ResOrc As New ResOrcCenCusto With {.CodRubrica = DtRow1.Item("CodConta_"), .CodCenCusto = DtRow1.Item("CodCenCst")}

                                ' Only when the window equals the budget period exactly is the
                                ' line's total (OrcCenCst) used as is, falling back to daily value
                                ' × days. Otherwise the line is always prorated. Example:
                                ' ValDiaOrc 10 over a 31-day window gives 310. With neither value,
                                ' Orcamentado stays 0.
                                If OrcInicio.Text = DataInicio.DateValue And OrcFim.Text = DataFim.DateValue Then
                                    'O Período de Geração é igual ao Período de Orçamento
                                    If Not .IsNull("OrcCenCst") Then
                                        ResOrc.Orcamentado = .Item("OrcCenCst")
                                    ElseIf Not .IsNull("ValDiaOrc") Then
                                        ResOrc.Orcamentado = CDbl(.Item("ValDiaOrc")) * Periodo.TotalDays
                                    End If
                                ElseIf Not .IsNull("ValDiaOrc") Then
                                    'Significa que o Período de Geração é diferente do Período de Orçamento
                                    ResOrc.Orcamentado = CDbl(.Item("ValDiaOrc")) * Periodo.TotalDays
                                End If

                                DefResOrcCenCusto.Add(ResOrc)
                            End If
                        End With
                    Next DtRow1
                Catch ex As Exception

                End Try
            End If

            'Fazer reset do dataset
            DtSet0.Clear()
        End Using

        '-------------------------------------------------------
        ' ACUMULAR OS VALORES EXECUTADOS CONTABILISTICAMENTE
        '-------------------------------------------------------
        '------------------------------------------------------------
        ' FASE 3 : CALCULAR OS VALORES EXECUTADOS
        '   3.1:  TIPO MISTO
        '   3.2 : TIPO OUTROS ENCOMENDADO
        '------------------------------------------------------------

        '------------------------------------------------------------
        ' RETIRANDO O QUE FOI RECEBIDO DO ENCOMENDADO			
        '   3.1:  TIPO MISTO
        '------------------------------------------------------------
        ApagarResultadoOrcamento()

        For Each ResOrc As ResOrcCenCusto In DefResOrcCenCusto

            ' Executed amount per pair is the sum of the chosen Cadap column for the account and
            ' cost centre, each matched exactly or by their ToChildTree pattern. Rows count only
            ' when dated from the window start to DiaCompleto of the end date. A NULL sum becomes
            ' 0.
            TmpSQL =
                "SELECT SUM(" & IVA & ") As Total FROM Cadap WHERE " &
                "(CodConta_ = '" & Funções.FixString(ResOrc.CodRubrica) & "' OR CodConta_ LIKE '" & CStr(Funções.FixString(ResOrc.CodRubrica & ".")).ToChildTree & "') AND " &
                "(CodCenCst = '" & Funções.FixString(ResOrc.CodCenCusto) & "' OR CodCenCst LIKE '" & CStr(Funções.FixString(ResOrc.CodCenCusto & ".")).ToChildTree & "') AND " &
                "DatAptReg >= " & Funções.FData(DataInicio.DateValue) & " AND " &
                "DatAptReg <= " & Funções.FData(CStr(Funções.DiaCompleto(DataFim.DateValue)))

            Using DtSet0 As DataSet = Funções.BDSelect(TmpSQL)
                If DtSet0.Tables.Count Then
                    If DtSet0.Tables.Item(0).Rows.Count Then
                        Try
                            ResOrc.Executado = If(DtSet0.Tables.Item(0).Rows(0).IsNull("Total"), 0, DtSet0.Tables.Item(0).Rows(0).Item("Total"))
                        Catch ex As Exception

                        End Try
                    End If
                End If

                'Fazer reset do dataset
                DtSet0.Clear()
            End Using
        Next ResOrc


        '------------------------------------------------------------
        ' ACRESCENTAR O COMPROMETIDO				
        '------------------------------------------------------------
        For Each ResOrc As ResOrcCenCusto In DefResOrcCenCusto
            ' The cancellation clause differs by engine because the boolean literal differs (False
            ' versus 0). TmpSQL holds it briefly and is appended at the end of the query built
            ' next.
            If Propriedades.MotorBD = "JET" Then
                TmpSQL = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                TmpSQL = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) "
            End If

            'Lê todos os encomendados para montante e os que existem são adicionado se forem do encomendado e da OU de acordo com a regra
            TmpSQL =
                "SELECT ReqEncItemConsul.CodTipReg, ReqEncItemConsul.QtdArtEnc, ReqEncItemConsul.QtdArtRec, " &
                "ReqEncItemConsul.CstArtEnc, ReqEncItemConsul.DesVlrEnc, ReqEncItemConsul.CodTaxIva, " &
                "ReqEncItemConsul.TotVlrEnc, ReqEncItemConsul.TotVlrRec, ReqEncItemConsul.VliVlrEnc, " &
                "ReqEncItemConsul.FlgArtFim, ReqEnc.VlrMoeda_ FROM " &
                "(ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND " &
                "ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                "WHERE " &
                "(ReqEncItemConsul.CodConta_ = '" & Funções.FixString(ResOrc.CodRubrica) & "' OR ReqEncItemConsul.CodConta_ LIKE '" & CStr(Funções.FixString(ResOrc.CodRubrica & ".")).ToChildTree & "') AND " &
                "(ReqEncItemConsul.CodCenCst = '" & Funções.FixString(ResOrc.CodCenCusto) & "' OR ReqEncItemConsul.CodCenCst LIKE '" & CStr(Funções.FixString(ResOrc.CodCenCusto & ".")).ToChildTree & "') AND " &
                "ReqEnc.DatNcdEnc >= " & Funções.FData(DataInicio.DateValue) & " AND " &
                "ReqEnc.DatNcdEnc <= " & Funções.FData(CStr(Funções.DiaCompleto(DataFim.DateValue))) & " AND " &
                "(ReqEnc.StaRqcEnc = 'EMI' OR ReqEnc.StaRqcEnc = 'PAR') " &
                TmpSQL

            Using DtSet1 As DataSet = Funções.BDSelect(TmpSQL)
                If DtSet1.Tables.Count Then
                    Try
                        For Each DtRow1 As DataRow In DtSet1.Tables.Item(0).Rows
                            With DtRow1
                                'SÓ CALCULA OS VALORES DEVIDOS AS ENCOMENDAS
                                If Not .IsNull("CodTipReg") AndAlso .Item("CodTipReg").ToString.ToUpper = "M" Then
                                    If Not .IsNull("QtdArtEnc") Then
                                        ' A missing received quantity is set to 0 in the fetched
                                        ' row so the comparison and formulas below can use it.
                                        If .IsNull("QtdArtRec") Then
                                            .Item("QtdArtRec") = 0
                                        End If

                                        'Em Tipo Mistos o Total é dado por Quantidade * preço Unitário
                                        If CDbl(.Item("QtdArtEnc")) > CDbl(.Item("QtdArtRec")) AndAlso
                                        (.IsNull("FlgArtFim") OrElse Not CBool(.Item("FlgArtFim"))) AndAlso
                                        Not .IsNull("CstArtEnc") Then

                                            ' Four formulas: discount and tax when the box is
                                            ' checked and both are present; tax only when checked
                                            ' with a rate; discount only when unchecked with a
                                            ' discount; otherwise the plain cost. Each is divided
                                            ' by VlrMoeda_ when it is non-zero. Example: 10
                                            ' ordered, 4 received, cost 5, discount 10, tax 23,
                                            ' rate 2: 6 × 5 × 0.9 × 1.23 / 2 = 16.605.
                                            If CBIVA.Checked And Not .IsNull("CodTaxIva") And Not .IsNull("DesVlrEnc") Then

                                                If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        (CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100)) / CDbl(.Item("VlrMoeda_"))
                                                Else
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        (CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100))
                                                End If

                                            ElseIf CBIVA.Checked And Not .IsNull("CodTaxIva") Then

                                                If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        (CDbl(.Item("CstArtEnc")) * (1 + CDbl(.Item("CodTaxIva")) / 100)) / CDbl(.Item("VlrMoeda_"))
                                                Else
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        (CDbl(.Item("CstArtEnc")) * (1 + CDbl(.Item("CodTaxIva")) / 100))
                                                End If
                                            ElseIf Not CBIVA.Checked And Not .IsNull("DesVlrEnc") Then
                                                If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100) / CDbl(.Item("VlrMoeda_"))
                                                Else
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100)
                                                End If
                                            Else
                                                If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        CDbl(.Item("CstArtEnc")) / CDbl(.Item("VlrMoeda_"))
                                                Else
                                                    ResOrc.Execucao +=
                                                        (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                        CDbl(.Item("CstArtEnc"))
                                                End If
                                            End If
                                        End If
                                    End If

                                ElseIf Not .IsNull("CodTipReg") AndAlso .Item("CodTipReg").ToString.ToUpper = "O" Then
                                    If Not .IsNull("TotVlrEnc") And .IsNull("TotVlrRec") Then
                                        If CBIVA.Checked And Not .IsNull("CodTaxIva") And Not .IsNull("DesVlrEnc") Then
                                            If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) *
                                                    (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100) / CDbl(.Item("VlrMoeda_"))
                                            Else
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) *
                                                    (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100)
                                            End If

                                        ElseIf CBIVA.Checked And Not .IsNull("CodTaxIva") Then
                                            If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) *
                                                    (1 + CDbl(.Item("CodTaxIva")) / 100) / CDbl(.Item("VlrMoeda_"))
                                            Else
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) *
                                                    (1 + CDbl(.Item("CodTaxIva")) / 100)
                                            End If
                                        ElseIf Not CBIVA.Checked And Not .IsNull("DesVlrEnc") Then
                                            If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) *
                                                    (1 - CDbl(.Item("DesVlrEnc")) / 100) / CDbl(.Item("VlrMoeda_"))
                                            Else
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) *
                                                    (1 - CDbl(.Item("DesVlrEnc")) / 100)
                                            End If
                                        Else
                                            If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc")) / CDbl(.Item("VlrMoeda_"))
                                            Else
                                                ResOrc.Execucao +=
                                                    CDbl(.Item("TotVlrEnc"))
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        Next DtRow1
                    Catch ex As Exception

                    End Try
                End If

                'Fazer reset do dataset
                DtSet1.Clear()
            End Using
        Next ResOrc


        '------------------------------------------------------------
        ' CALCULANDO E GRAVANDO O NOVO TOTAL COMPRIMETIDO
        '------------------------------------------------------------
        For Each ResOrc As ResOrcCenCusto In DefResOrcCenCusto
            ResOrc.Situacao = ResOrc.Executado + ResOrc.Execucao

            CamposUpd(0).Campo = "UltOrcMto" : CamposUpd(0).Tipo = DbType.Double : CamposUpd(0).Valor = CodOrcManut
            CamposUpd(1).Campo = "CodConta_" : CamposUpd(1).Tipo = DbType.String : CamposUpd(1).Valor = ResOrc.CodRubrica
            CamposUpd(2).Campo = "CodCenCst" : CamposUpd(2).Tipo = DbType.String : CamposUpd(2).Valor = ResOrc.CodCenCusto
            CamposUpd(3).Campo = "DatIniOrc" : CamposUpd(3).Tipo = DbType.DateTime : CamposUpd(3).Valor = DataInicio.DateValue
            CamposUpd(4).Campo = "DatFimOrc" : CamposUpd(4).Tipo = DbType.DateTime : CamposUpd(4).Valor = DataFim.DateValue
            CamposUpd(5).Campo = "TotOrcMto" : CamposUpd(5).Tipo = DbType.Double : CamposUpd(5).Valor = ResOrc.Orcamentado
            CamposUpd(6).Campo = "CstExeTot" : CamposUpd(6).Tipo = DbType.Double : CamposUpd(6).Valor = ResOrc.Executado
            CamposUpd(7).Campo = "CstEncTot" : CamposUpd(7).Tipo = DbType.Double : CamposUpd(7).Valor = ResOrc.Execucao
            CamposUpd(8).Campo = "CstSitTot" : CamposUpd(8).Tipo = DbType.Double : CamposUpd(8).Valor = ResOrc.Situacao
            CamposUpd(9).Campo = "FlgOrcImp" : CamposUpd(9).Tipo = DbType.Boolean : CamposUpd(9).Valor = False

            Funções.BDInserir("ResOrca", CamposUpd)
        Next ResOrc

        ' The sorter is removed while the list is rebuilt and set back after AddRange, which
        ' applies the current sort column and direction once to the new rows.
        LVResultado.Items.Clear()
        LVResultado.ListViewItemSorter = Nothing

        ' Each gathered account, in descending code order, gets its own totals from the per-pair
        ' entries or fresh queries.
        For Each ResOrcRubrica As ResOrcRubrica In (From X As ResOrcRubrica In DefResOrcRubrica Order By X.CodRubrica Descending)
            ' Budgeted amount of an account is the sum over pairs whose code equals it or starts
            ' with it plus ".". Example: 62 gathers 62, 62.1 and 62.1.1, but not 621.
            If DefResOrcCenCusto.FirstOrDefault(Function(X As ResOrcCenCusto) X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".")) IsNot Nothing Then
                ResOrcRubrica.Orcamentado = (From X As ResOrcCenCusto In DefResOrcCenCusto Where X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".")).Sum(Function(X As ResOrcCenCusto) X.Orcamentado)
            End If

            ' With no account filter, or for an account that was itself selected, executed
            ' spending is queried from Cadap limited to the cost centres found among its pairs.
            ' Ancestors added only by climbing the chain instead sum their pairs' Executado.
            If CodRubrica.Count = 0 OrElse CodRubrica.Contains(ResOrcRubrica.CodRubrica) Then

                ' Exe collects one cost-centre condition per distinct cost centre, skipping any
                ' condition already in the text.
                Exe = ""
                For Each ResOrcCenCusto As ResOrcCenCusto In (From X As ResOrcCenCusto In DefResOrcCenCusto Where X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".") And X.CodCenCusto <> "")
                    If Not Exe.Contains("(CodCenCst = '" & Funções.FixString(ResOrcCenCusto.CodCenCusto) & "' OR CodCenCst LIKE '" & CStr(Funções.FixString(ResOrcCenCusto.CodCenCusto & ".")).ToChildTree & "') ") Then
                        Exe &= If(Exe = "", "AND (", "OR ") & "(CodCenCst = '" & Funções.FixString(ResOrcCenCusto.CodCenCusto) & "' OR CodCenCst LIKE '" & CStr(Funções.FixString(ResOrcCenCusto.CodCenCusto & ".")).ToChildTree & "') "
                    End If
                Next ResOrcCenCusto

                ' With no cost centres gathered no query runs and Executado stays 0.
                If Exe <> "" Then
                    'Valor do Plano de Contas (Subcontas)
                    TmpSQL =
                        "SELECT SUM(" & IVA & ") As Total FROM Cadap WHERE " &
                        "(CodConta_ = '" & Funções.FixString(ResOrcRubrica.CodRubrica) & "' OR CodConta_ LIKE '" & CStr(Funções.FixString(ResOrcRubrica.CodRubrica & ".")).ToChildTree & "') " & Exe & ") AND " &
                        "DatAptReg >= " & Funções.FData(DataInicio.DateValue) & " AND " &
                        "DatAptReg <= " & Funções.FData(CStr(Funções.DiaCompleto(DataFim.DateValue)))

                    Using DtSet0 As DataSet = Funções.BDSelect(TmpSQL)
                        If DtSet0.Tables.Count Then
                            If DtSet0.Tables.Item(0).Rows.Count Then
                                Try
                                    ResOrcRubrica.Executado = If(DtSet0.Tables.Item(0).Rows(0).IsNull("Total"), 0, DtSet0.Tables.Item(0).Rows(0).Item("Total"))
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        'Fazer reset do dataset
                        DtSet0.Clear()
                    End Using
                End If

            ElseIf CodRubrica.Count AndAlso DefResOrcCenCusto.FirstOrDefault(Function(X As ResOrcCenCusto) X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".")) IsNot Nothing Then
                ResOrcRubrica.Executado = (From X As ResOrcCenCusto In DefResOrcCenCusto Where X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".")).Sum(Function(X As ResOrcCenCusto) X.Executado)
            End If

            ' Same split as above for the committed amount: selected or unfiltered accounts are
            ' queried from the orders, while ancestors sum their pairs' Execucao.
            If CodRubrica.Count = 0 OrElse CodRubrica.Contains(ResOrcRubrica.CodRubrica) Then

                Exe = ""
                For Each ResOrcCenCusto As ResOrcCenCusto In (From X As ResOrcCenCusto In DefResOrcCenCusto Where X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".") And X.CodCenCusto <> "")
                    If Not Exe.Contains("(ReqEncItemConsul.CodCenCst = '" & Funções.FixString(ResOrcCenCusto.CodCenCusto) & "' OR ReqEncItemConsul.CodCenCst LIKE '" & CStr(Funções.FixString(ResOrcCenCusto.CodCenCusto & ".")).ToChildTree & "') ") Then
                        Exe &= If(Exe = "", "AND (", "OR ") & "(ReqEncItemConsul.CodCenCst = '" & Funções.FixString(ResOrcCenCusto.CodCenCusto) & "' OR ReqEncItemConsul.CodCenCst LIKE '" & CStr(Funções.FixString(ResOrcCenCusto.CodCenCusto & ".")).ToChildTree & "') "
                    End If
                Next ResOrcCenCusto

                ' The cost-centre group is closed here and the engine-specific cancellation clause
                ' appended; if no cost centre was gathered, Execucao stays 0.
                If Exe <> "" Then

                    If Propriedades.MotorBD = "JET" Then
                        Exe = Exe.Trim & ") AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Exe = Exe.Trim & ") AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) "
                    End If

                    'Lê todos os encomendados para montante e os que existem são adicionado se forem do encomendado e da OU de acordo com a regra
                    TmpSQL =
                        "SELECT ReqEncItemConsul.CodTipReg, ReqEncItemConsul.QtdArtEnc, ReqEncItemConsul.QtdArtRec, " &
                        "ReqEncItemConsul.CstArtEnc, ReqEncItemConsul.DesVlrEnc, ReqEncItemConsul.CodTaxIva, " &
                        "ReqEncItemConsul.TotVlrEnc, ReqEncItemConsul.TotVlrRec, ReqEncItemConsul.VliVlrEnc, " &
                        "ReqEncItemConsul.FlgArtFim, ReqEnc.VlrMoeda_ FROM " &
                        "(ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND " &
                        "ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                        "WHERE " &
                        "(ReqEncItemConsul.CodConta_ = '" & Funções.FixString(ResOrcRubrica.CodRubrica) & "' OR ReqEncItemConsul.CodConta_ LIKE '" & CStr(Funções.FixString(ResOrcRubrica.CodRubrica & ".")).ToChildTree & "') " & Exe &
                        "AND ReqEnc.DatNcdEnc >= " & Funções.FData(DataInicio.DateValue) & " AND " &
                        "ReqEnc.DatNcdEnc <= " & Funções.FData(CStr(Funções.DiaCompleto(DataFim.DateValue))) & " AND " &
                        "(ReqEnc.StaRqcEnc = 'EMI' OR ReqEnc.StaRqcEnc = 'PAR') "

                    Using DtSet1 As DataSet = Funções.BDSelect(TmpSQL)
                        If DtSet1.Tables.Count Then
                            Try
                                For Each DtRow1 As DataRow In DtSet1.Tables.Item(0).Rows
                                    With DtRow1
                                        'SÓ CALCULA OS VALORES DEVIDOS AS ENCOMENDAS
                                        If Not .IsNull("CodTipReg") AndAlso .Item("CodTipReg").ToString.ToUpper = "M" Then
                                            If Not .IsNull("QtdArtEnc") Then
                                                If .IsNull("QtdArtRec") Then
                                                    .Item("QtdArtRec") = 0
                                                End If

                                                'Em Tipo Mistos o Total é dado por Quantidade * preço Unitário
                                                If CDbl(.Item("QtdArtEnc")) > CDbl(.Item("QtdArtRec")) AndAlso
                                                (.IsNull("FlgArtFim") OrElse Not CBool(.Item("FlgArtFim"))) AndAlso
                                                Not .IsNull("CstArtEnc") Then

                                                    If CBIVA.Checked And Not .IsNull("CodTaxIva") And Not .IsNull("DesVlrEnc") Then

                                                        If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                (CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100)) / CDbl(.Item("VlrMoeda_"))
                                                        Else
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                (CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100))
                                                        End If

                                                    ElseIf CBIVA.Checked And Not .IsNull("CodTaxIva") Then

                                                        If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                (CDbl(.Item("CstArtEnc")) * (1 + CDbl(.Item("CodTaxIva")) / 100)) / CDbl(.Item("VlrMoeda_"))
                                                        Else
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                (CDbl(.Item("CstArtEnc")) * (1 + CDbl(.Item("CodTaxIva")) / 100))
                                                        End If
                                                    ElseIf Not CBIVA.Checked And Not .IsNull("DesVlrEnc") Then
                                                        If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100) / CDbl(.Item("VlrMoeda_"))
                                                        Else
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                CDbl(.Item("CstArtEnc")) * (1 - CDbl(.Item("DesVlrEnc")) / 100)
                                                        End If
                                                    Else
                                                        If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                CDbl(.Item("CstArtEnc")) / CDbl(.Item("VlrMoeda_"))
                                                        Else
                                                            ResOrcRubrica.Execucao +=
                                                                (CDbl(.Item("QtdArtEnc")) - CDbl(.Item("QtdArtRec"))) *
                                                                CDbl(.Item("CstArtEnc"))
                                                        End If
                                                    End If
                                                End If
                                            End If

                                        ElseIf Not .IsNull("CodTipReg") AndAlso .Item("CodTipReg").ToString.ToUpper = "O" Then
                                            If Not .IsNull("TotVlrEnc") And .IsNull("TotVlrRec") Then
                                                If CBIVA.Checked And Not .IsNull("CodTaxIva") And Not .IsNull("DesVlrEnc") Then
                                                    If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) *
                                                            (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100) / CDbl(.Item("VlrMoeda_"))
                                                    Else
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) *
                                                            (1 - CDbl(.Item("DesVlrEnc")) / 100) * (1 + CDbl(.Item("CodTaxIva")) / 100)
                                                    End If

                                                ElseIf CBIVA.Checked And Not .IsNull("CodTaxIva") Then
                                                    If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) *
                                                            (1 + CDbl(.Item("CodTaxIva")) / 100) / CDbl(.Item("VlrMoeda_"))
                                                    Else
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) *
                                                            (1 + CDbl(.Item("CodTaxIva")) / 100)
                                                    End If
                                                ElseIf Not CBIVA.Checked And Not .IsNull("DesVlrEnc") Then
                                                    If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) *
                                                            (1 - CDbl(.Item("DesVlrEnc")) / 100) / CDbl(.Item("VlrMoeda_"))
                                                    Else
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) *
                                                            (1 - CDbl(.Item("DesVlrEnc")) / 100)
                                                    End If
                                                Else
                                                    If Not .IsNull("VlrMoeda_") AndAlso CDbl(.Item("VlrMoeda_")) <> 0 Then
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc")) / CDbl(.Item("VlrMoeda_"))
                                                    Else
                                                        ResOrcRubrica.Execucao +=
                                                            CDbl(.Item("TotVlrEnc"))
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End With
                                Next DtRow1
                            Catch ex As Exception

                            End Try
                        End If

                        'Fazer reset do dataset
                        DtSet1.Clear()
                    End Using
                End If

            ElseIf CodRubrica.Count AndAlso DefResOrcCenCusto.FirstOrDefault(Function(X As ResOrcCenCusto) X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".")) IsNot Nothing Then
                ResOrcRubrica.Execucao = (From X As ResOrcCenCusto In DefResOrcCenCusto Where X.CodRubrica = ResOrcRubrica.CodRubrica Or X.CodRubrica.StartsWith(ResOrcRubrica.CodRubrica & ".")).Sum(Function(X As ResOrcCenCusto) X.Execucao)
            End If

            ' Same rule as for pairs: situation is executed plus committed.
            ResOrcRubrica.Situacao = ResOrcRubrica.Executado + ResOrcRubrica.Execucao

            ' The CamposUpd array is reused, and every field is overwritten. Account rows carry an
            ' empty cost centre and FlgOrcImp True.
            CamposUpd(0).Campo = "UltOrcMto" : CamposUpd(0).Tipo = DbType.Double : CamposUpd(0).Valor = CodOrcManut
            CamposUpd(1).Campo = "CodConta_" : CamposUpd(1).Tipo = DbType.String : CamposUpd(1).Valor = ResOrcRubrica.CodRubrica
            CamposUpd(2).Campo = "CodCenCst" : CamposUpd(2).Tipo = DbType.String : CamposUpd(2).Valor = ""
            CamposUpd(3).Campo = "DatIniOrc" : CamposUpd(3).Tipo = DbType.DateTime : CamposUpd(3).Valor = DataInicio.DateValue
            CamposUpd(4).Campo = "DatFimOrc" : CamposUpd(4).Tipo = DbType.DateTime : CamposUpd(4).Valor = DataFim.DateValue
            CamposUpd(5).Campo = "TotOrcMto" : CamposUpd(5).Tipo = DbType.Double : CamposUpd(5).Valor = ResOrcRubrica.Orcamentado
            CamposUpd(6).Campo = "CstExeTot" : CamposUpd(6).Tipo = DbType.Double : CamposUpd(6).Valor = ResOrcRubrica.Executado
            CamposUpd(7).Campo = "CstEncTot" : CamposUpd(7).Tipo = DbType.Double : CamposUpd(7).Valor = ResOrcRubrica.Execucao
            CamposUpd(8).Campo = "CstSitTot" : CamposUpd(8).Tipo = DbType.Double : CamposUpd(8).Valor = ResOrcRubrica.Situacao
            CamposUpd(9).Campo = "FlgOrcImp" : CamposUpd(9).Tipo = DbType.Boolean : CamposUpd(9).Valor = True

            ' A row reaches the list only when its insert succeeds; root accounts (no parent) are
            ' shown in bold.
            If Funções.BDInserir("ResOrca", CamposUpd) Then
                Dim LvItm As New ListViewItem With {
                        .Text = ResOrcRubrica.CodRubrica & If(Not String.IsNullOrEmpty(ResOrcRubrica.DscRubrica), " - " & ResOrcRubrica.DscRubrica, ""),
                        .Font = New Font(LVResultado.Font, If(String.IsNullOrEmpty(ResOrcRubrica.CodRubricaPai), FontStyle.Bold, FontStyle.Regular))
                    }

                LvItm.SubItems.Add(ResOrcRubrica.Orcamentado.ToDecimal())
                LvItm.SubItems.Add(ResOrcRubrica.Executado.ToDecimal())
                LvItm.SubItems.Add(ResOrcRubrica.Execucao.ToDecimal())
                LvItm.SubItems.Add(ResOrcRubrica.Situacao.ToDecimal())
                ' Percentage of budget used, left blank when nothing was budgeted to avoid
                ' dividing by zero. Example: situation 750 on budget 1000 shows 75.
                LvItm.SubItems.Add(If(ResOrcRubrica.Orcamentado = 0, "", (ResOrcRubrica.Situacao / ResOrcRubrica.Orcamentado * 100).ToDecimal()))

                ' Rows whose situation exceeds the budget are drawn in red.
                If ResOrcRubrica.Situacao > ResOrcRubrica.Orcamentado Then
                    LvItm.ForeColor = Color.Red
                End If

                LvItem.Add(LvItm)

                ' Only root accounts feed the grand totals. Each root's figures already gather its
                ' sub-codes through the prefix and pattern matching, so adding descendants would
                ' count them twice.
                If String.IsNullOrEmpty(ResOrcRubrica.CodRubricaPai) Then
                    TPT += ResOrcRubrica.Orcamentado
                    TPE += ResOrcRubrica.Executado
                    TPS += ResOrcRubrica.Execucao
                End If
            End If
        Next ResOrcRubrica

        ' Adds all rows in one call and restores the shared sorter, then sizes the columns to the
        ' contents.
        With LVResultado
            .Items.AddRange(LvItem.ToArray)
            .ListViewItemSorter = CSResultado

            .Select()
            .Focus()

            'Redim a listview de acordo com a listview
            Funções.RedimListView(LVResultado)
        End With

        '------------------------------------------------------------
        ' GRAVANDO O NOVO TOTAL COMPRIMETIDO DO CABEÇALHO
        '------------------------------------------------------------
        Val = TPE + TPS

        CamposUpd0(0).Campo = "ResOrcMto" : CamposUpd0(0).Tipo = DbType.Double : CamposUpd0(0).Valor = TPT
        CamposUpd0(1).Campo = "ResCstExe" : CamposUpd0(1).Tipo = DbType.Double : CamposUpd0(1).Valor = TPE
        CamposUpd0(2).Campo = "ResCstEnc" : CamposUpd0(2).Tipo = DbType.Double : CamposUpd0(2).Valor = TPS
        CamposUpd0(3).Campo = "ResCstSit" : CamposUpd0(3).Tipo = DbType.Double : CamposUpd0(3).Valor = Val

        Funções.BDActualizar("Orca", CamposUpd0, "UltOrcMto = " & CodOrcManut)

        TotOrcamentado.Text = TPT.ToDecimal
        TotExecutado.Text = TPE.ToDecimal
        ' Each total turns red when it exceeds the budgeted total, and dark blue otherwise.
        TotExecutado.ForeColor = If(TPE > TPT, Color.Red, Color.DarkBlue)
        TotExecucao.Text = TPS.ToDecimal
        TotExecucao.ForeColor = If(TPS > TPT, Color.Red, Color.DarkBlue)
        TotSituacao.Text = Val.ToDecimal
        TotSituacao.ForeColor = If(Val > TPT, Color.Red, Color.DarkBlue)
        ' Percentage used overall; only "%" is shown when the budgeted total is zero.
        PctExecutado.Text = If(TPT = 0, "%", (Val / TPT * 100).ToDecimal & " %")

        Cursor = Cursors.Default
        Calcular.Enabled = True
        Imprimir.Enabled = True

    End Sub

    ''' <summary>
    ''' Rebuilds the combo from the sorted code list. The codes are copied out, both lists are
    ''' cleared, and each code is reloaded through Parametros. The entity code is used when the
    ''' login entity has one, otherwise the user. Only codes that come back non-empty are kept, so
    ''' list and combo stay aligned with the blank at index 0.
    ''' </summary>
    Sub CarregarCentrosCusto()

        ' With no codes the upper bound is -1, which gives an empty array, and only the blank item
        ' remains.
        Dim StrCodCenCusto(CodCenCusto.Count - 1) As String

        CodCenCusto.Sort()
        CodCenCusto.CopyTo(StrCodCenCusto)

        CBCenCusto.Items.Clear()

        CBCenCusto.Items.Add("")
        CodCenCusto.Clear()

        For Each Str As String In StrCodCenCusto
            With RegCentroCusto
                .CodCenCusto = Str

                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If

                If .CodCenCusto <> "" Then
                    CodCenCusto.Add(.CodCenCusto)
                    CBCenCusto.Items.Add(.Texto.ToUpper)
                End If
            End With
        Next Str
    End Sub

    ''' <summary>
    ''' Same rebuild as CarregarCentrosCusto for accounts. Each code is reloaded into RegRubrica,
    ''' and only codes that come back non-empty are kept.
    ''' </summary>
    Sub CarregarRubricas()

        Dim StrCodRubrica(CodRubrica.Count - 1) As String

        CodRubrica.Sort()
        CodRubrica.CopyTo(StrCodRubrica)

        CBRubrica.Items.Clear()

        CBRubrica.Items.Add("")
        CodRubrica.Clear()

        For Each Str As String In StrCodRubrica
            With RegRubrica
                .CodRubrica = Str
                Parametros.CarregarRubrica(RegRubrica, False)

                If .CodRubrica <> "" Then
                    CodRubrica.Add(.CodRubrica)
                    CBRubrica.Items.Add(.Texto.ToUpper)
                End If
            End With
        Next Str
    End Sub

    ''' <summary>
    ''' Fills the budget code, description and period boxes from the Orca header for CodOrcManut.
    ''' Read errors are shown in the Erro form. The calculation window is then reset from those
    ''' dates.
    ''' </summary>
    Sub LerOrcamento()
        Dim TmpSQL As String = String.Empty

        LVResultado.Items.Clear()

        TmpSQL = "SELECT CodOrcMto, DscOrcMto, DatIniOrc, DatFimOrc FROM Orca WHERE UltOrcMto = " & CodOrcManut

        Using DtSet0 As DataSet = Funções.BDSelect(TmpSQL)
            If DtSet0.Tables.Count Then
                If DtSet0.Tables.Item(0).Rows.Count Then
                    Try
                        With DtSet0.Tables.Item(0).Rows(0)
                            ' The description is appended after " - " only when a code is present.
                            Orcamento.Text = If(Not .IsNull("CodOrcMto") AndAlso .Item("CodOrcMto") <> "", .Item("CodOrcMto"), "")
                            Orcamento.Text &= If(Orcamento.Text <> "" AndAlso Not .IsNull("DscOrcMto") AndAlso .Item("DscOrcMto") <> "", " - " & .Item("DscOrcMto"), "")
                            OrcInicio.Text = If(Not .IsNull("DatIniOrc"), CDate(.Item("DatIniOrc")).ToString(Propriedades.DateFormat), "")
                            OrcFim.Text = If(Not .IsNull("DatFimOrc"), CDate(.Item("DatFimOrc")).ToString(Propriedades.DateFormat), "")
                        End With
                    Catch ex As Exception
                        Dim FrmErro As New Erro With {.Produto = Principal.Produto}
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
            End If

            ' Fazer reset do dataset
            DtSet0.Clear()
        End Using

        CalcularDatasOrcamento()

    End Sub

    ''' <summary>
    ''' Opens the multi-select cost-centre selector, starting at the currently selected code when
    ''' there is one. Codes already listed are selected, and new ones are added. After the reload
    ''' the last chosen node's code is selected. If the reload dropped it, IndexOf returns -1 and
    ''' the blank item (index 0) is selected.
    ''' </summary>
    Sub SeleccionarCentroCusto()

        Dim Str As String = String.Empty
        Dim FrmSel As Param1 = Principal.SelCentrosCusto

        With FrmSel
            .Filtro = True
            .MultiCentrosCusto = True
            .Parametrização = False

            If CBCenCusto.SelectedIndex <> -1 And CBCenCusto.SelectedIndex <> 0 Then
                If CodCenCusto.Item(CBCenCusto.SelectedIndex - 1) <> "" Then .Nível1 = CodCenCusto.Item(CBCenCusto.SelectedIndex - 1)
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each tvItem As TreeNode In .TVParam.SelectedNodes
                    If CodCenCusto.IndexOf(tvItem.Tag) <> -1 Then
                        CBCenCusto.SelectedIndex = CodCenCusto.IndexOf(tvItem.Tag) + 1
                    Else
                        CodCenCusto.Add(tvItem.Tag)
                    End If

                    Str = tvItem.Tag
                Next tvItem

                CarregarCentrosCusto()

                If CodCenCusto.Count Then
                    CBCenCusto.SelectedIndex = CodCenCusto.IndexOf(Str) + 1
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Same flow as SeleccionarCentroCusto, using the account selector and the account code list.
    ''' </summary>
    Sub SeleccionarRubrica()

        Dim Str As String = String.Empty
        Dim FrmSel As Param1 = Principal.SelRubricas

        With FrmSel
            .Filtro = True
            .MultiRubricas = True
            .Parametrização = False

            If CBRubrica.SelectedIndex <> -1 And CBRubrica.SelectedIndex <> 0 Then
                If CodRubrica.Item(CBRubrica.SelectedIndex - 1) <> "" Then .Nível1 = CodRubrica.Item(CBRubrica.SelectedIndex - 1)
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each tvItem As TreeNode In .TVParam.SelectedNodes
                    If CodRubrica.IndexOf(tvItem.Tag) <> -1 Then
                        CBRubrica.SelectedIndex = CodRubrica.IndexOf(tvItem.Tag) + 1
                    Else
                        CodRubrica.Add(tvItem.Tag)
                    End If

                    Str = tvItem.Tag
                Next tvItem

                CarregarRubricas()

                If CodRubrica.Count Then
                    CBRubrica.SelectedIndex = CodRubrica.IndexOf(Str) + 1
                End If

            End If
        End With
    End Sub

#End Region 'Subrotinas

#Region "Classes"

    ''' <summary>
    ''' Result for one budget line pair (account, cost centre): budgeted, executed (Cadap sum),
    ''' committed (outstanding orders) and situation (executed + committed).
    ''' </summary>
    Public Class ResOrcCenCusto

        Public Property CodRubrica As String
        Public Property CodCenCusto As String
        Public Property Orcamentado As Double
        Public Property Executado As Double
        Public Property Execucao As Double
        Public Property Situacao As Double

    End Class

    ''' <summary>
    ''' Result for one account, including ancestors added by climbing the parent chain. An empty
    ''' CodRubricaPai marks a root, which is shown in bold and counted in the grand totals.
    ''' </summary>
    Public Class ResOrcRubrica

        Public Property CodRubrica As String
        Public Property CodRubricaPai As String
        Public Property DscRubrica As String
        Public Property Orcamentado As Double
        Public Property Executado As Double
        Public Property Execucao As Double
        Public Property Situacao As Double

    End Class

#End Region 'Classes

End Class
