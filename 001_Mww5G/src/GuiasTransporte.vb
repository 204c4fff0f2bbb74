' Lists transport guides from the GuiasTransporte table, joined to Forneced, in a four-column list
' view, and lets the user add, open, delete and print them. Every reload goes through
' CarregarGuiasTransporte, which builds one SELECT from the shared fields NRegistos (a row-limit
' prefix) and Condicao (a WHERE clause). The Reg* choices make the loader derive those fields
' itself. The search box and the Conjunto dialog set the fields directly and raise NGuias, so the
' loader keeps their values instead of recomputing them. The search box marks its placeholder
' state by a gray fore color, which every search path checks before running.
Imports ObsaRen
Imports System.ComponentModel
Imports WindowsControl

Public Class GuiasTransporte

    ''' <summary>
    ''' Single sorter shared by the load and the column clicks; its SortColumn and Order persist
    ''' between reloads, so a reload keeps the user's last sort.
    ''' </summary>
    Private ReadOnly CSGuiasTransporte As New ListViewSorter()
    Private ReadOnly Funcoes As New Functions
    Private ReadOnly Parque As New Parque
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Created once and reused, so choices made in the Conjunto dialog stay in its controls between
    ''' openings; Load sets up its client fields according to the login.
    ''' </summary>
    Private ReadOnly FConjuntoGuiasTransporte As ConjuntoGuiasTransporte = New ConjuntoGuiasTransporte()

    ''' <summary>
    ''' WHERE clause, with a trailing space, placed between the FROM and ORDER BY parts of the
    ''' query; empty means no filter.
    ''' </summary>
    Private Condicao As String = String.Empty
    ''' <summary>
    ''' True while the list shows a search or a Conjunto filter, or after a guide was added. It
    ''' stops CarregarGuiasTransporte from rebuilding Condicao and NRegistos from the Reg* choice,
    ''' and lets a click on the already checked Reg* item reload.
    ''' </summary>
    Private NGuias As Boolean = False
    ''' <summary>
    ''' Row-limit prefix placed right after SELECT, so it must either end in a space or be empty.
    ''' </summary>
    Private NRegistos As String = "TOP 10 "

    ''' <summary>
    ''' Shared across all instances and overwritten on each Load, so it points to the list of the
    ''' most recently loaded form.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView

    Private Sub GuiasTransporte_KeyDown(ByVal sender As System.Object, _
                                        ByVal e As System.Windows.Forms.KeyEventArgs _
                                   ) Handles Me.KeyDown

        ' Escape closes the dialog with OK rather than Cancel.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.OK

    End Sub

    Private Sub GuiasTransporte_Load(ByVal sender As Object, _
                                    ByVal e As System.EventArgs _
                               ) Handles Me.Load

        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ListView = LVGuiasTransporte

        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' The default view is the last 10 guides; toolbar and menu items are kept in step by hand
        ' throughout the form, so each check change is made on both.
        Reg10.Checked = True
        Reg10MenuItem.Checked = True

        NRegistos = "TOP 10 "

        With Funcoes

            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.GuiaTransporte)
            Me.Text = .LoadString("F4261")            'Guias Transporte

            Incluir.Text = .LoadString("F0047")         'Incluir
            Abrir.Text = .LoadString("F0086")           'Abrir
            Excluir.Text = .LoadString("F0089")         'Excluir
            Imprimir.Text = .LoadString("F0074")        'Imprimir

            Registos.Text = .LoadString("F0198")       'Registos
            Reg10.Text = .LoadString("F0786")          'Últimos 10
            RegMes.Text = .LoadString("F0787")         'Mês Corrente
            RegAno.Text = .LoadString("F0788")         'Ano Corrente
            RegTodos.Text = .LoadString("F0660")       'Todos

            Executar.Text = .LoadString("F0003")         'Executar
            Conjunto.Text = .LoadString("F0190")       'Conjunto
            LimparFiltro.Text = .LoadString("F0002")     'Limpar Filtro

            IncluirMenuItem.Text = .LoadString("F0047")        'Incluir
            AbrirMenuItem.Text = .LoadString("F0086")          'Abrir
            ExcluirMenuItem.Text = .LoadString("F0089")        'Excluir
            ImprimirMenuItem.Text = .LoadString("F0074")       'Imprimir

            RegistosMenuItem.Text = .LoadString("F0198")      'Registos
            Reg10MenuItem.Text = .LoadString("F0786")         'Últimos 10
            RegMesMenuItem.Text = .LoadString("F0787")        'Mês Corrente
            RegAnoMenuItem.Text = .LoadString("F0788")        'Ano Corrente
            RegTodosMenuItem.Text = .LoadString("F0660")      'Todos

            ConjuntoMenuItem.Text = .LoadString("F0190")      'Conjunto
            LimparFiltroMenuItem.Text = .LoadString("F0002")    'Limpar Filtro

        End With

        With FConjuntoGuiasTransporte

            ' Sets up the Conjunto dialog's client filter from the login. A CenCusto login with a
            ' code disables client filtering entirely. A Cliente login with a code locks the
            ' filter on to that client, with its code in Tag and its value in Text. A login
            ' without a code leaves the checkbox enabled but unchecked.
            If Principal.LoginEntidade.Tag = "CenCusto" Then
                If Principal.LoginEntidade.CodeText <> "" _
                   Then
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                Else
                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                If Principal.LoginEntidade.CodeText <> "" _
                   Then
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = True
                    .Cliente.Enabled = True
                    .CodCliente.Enabled = True
                    .CodCliente.Tag = Principal.LoginEntidade.CodeText
                    .CodCliente.Text = Principal.LoginEntidade.ValueText
                Else
                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            End If

        End With

        ' Gray fore color is the placeholder marker: handlers treat gray as no search text and
        ' black as typed text, so color and text must always change together.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funcoes.LoadString("F0363")         '<Procurar.......>

        ListView = LVGuiasTransporte

        With LVGuiasTransporte

            .View = System.Windows.Forms.View.Details
            .Columns.Clear()
            ' Column order here is relied on by the indexes in ColumnClick and by the subitem
            ' order in CarregarGuiasTransporte.
            .Columns.Add(Funcoes.LoadString("F0926"), 90, System.Windows.Forms.HorizontalAlignment.Right)   'Número
            .Columns.Add(Funcoes.LoadString("F0104"), 120, System.Windows.Forms.HorizontalAlignment.Left)   'Data
            .Columns.Add(Funcoes.LoadString("F0013") _
                         & " / " _
                         & Funcoes.LoadString("F0053"), 550, System.Windows.Forms.HorizontalAlignment.Left)   'Fornecedor / Localização
            .Columns.Add(Funcoes.LoadString("F0709"), 120, System.Windows.Forms.HorizontalAlignment.Left)   'Matrícula

            ' The initial sort is column 1 descending with the Data flag on, matching the query's
            ' newest-first ORDER BY.
            CSGuiasTransporte.SortColumn = 1
            CSGuiasTransporte.Data = True
            CSGuiasTransporte.Numeric = False
            CSGuiasTransporte.Order = SortOrder.Descending

            .ListViewItemSorter = CSGuiasTransporte
            .Sort()
            .Select()

        End With

        LVGuiasTransporte.SetSortIcon(CSGuiasTransporte.SortColumn, _
                                      CType(CSGuiasTransporte.Order, ListViewExtensions.SortOrder) _
                                  )

        ' Runs with Reg10 checked and NGuias False, so the first load shows the 10 newest guides.
        CarregarGuiasTransporte()

    End Sub

    Private Sub GuiasTransporte_Resize(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs _
                                  ) Handles Me.Resize

        Funcoes.RedimListView(LVGuiasTransporte)

    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs _
                          ) Handles Abrir.Click, _
                                    AbrirMenuItem.Click

        ' Count is used as a Boolean, so any nonzero count opens the guide and zero shows the
        ' no-selection message.
        If LVGuiasTransporte.SelectedItems.Count Then
            AbrirGuiaTransporte()
        Else
            MsgBox(Funcoes.LoadString("F4262"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

    End Sub

    Private Sub CMListagem_Opening(ByVal sender As Object, _
                                   ByVal e As CancelEventArgs _
                              ) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    Private Sub Conjunto_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs _
                           ) Handles Conjunto.Click, _
                                     ConjuntoMenuItem.Click

        CarregarConjunto()

    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs _
                          ) Handles ExcluirMenuItem.Click, _
                                   Excluir.Click

        If LVGuiasTransporte.SelectedItems.Count Then
            ExcluirGuiaTransporte()
        Else
            MsgBox(Funcoes.LoadString("F4262"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

    End Sub

    Private Sub Executar_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs _
                           ) Handles Executar.Click

        ' Gray text is the placeholder, so clicking with nothing typed does nothing.
        If ProcurarPor.ForeColor = Color.Black Then ProcurarGuiasTransporte()

    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs _
                           ) Handles ImprimirMenuItem.Click, _
                                     Imprimir.Click

        ' Only checks that the list is not empty; ImprimirGuiaTransporte then requires a selection
        ' and shows its own message when there is none.
        If LVGuiasTransporte.Items.Count Then
            ImprimirGuiaTransporte()
        Else
            MsgBox(Funcoes.LoadString("F4263"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs _
                          ) Handles IncluirMenuItem.Click, _
                                    Incluir.Click

        IncluirGuiaTransporte()

    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs _
                               ) Handles LimparFiltro.Click, _
                                         LimparFiltroMenuItem.Click

        ' Resets the search box to its placeholder only if it holds typed text, then drops the
        ' filter flag so the reload uses the checked Reg* choice again.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        If ProcurarPor.ForeColor = Color.Black Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funcoes.LoadString("F0363")       '<Procurar..>
        End If

        NGuias = False
        LVGuiasTransporte.Items.Clear()
        StatusLabel.Text = ""
        Funcoes.RedimListView(LVGuiasTransporte)
        CarregarGuiasTransporte()

    End Sub

    Private Sub LVGuiasTransporte_ColumnClick(ByVal sender As System.Object, _
                                              ByVal e As System.Windows.Forms.ColumnClickEventArgs _
                                          ) Handles LVGuiasTransporte.ColumnClick

        ' Sets the sorter flags for the column's content: column 0 holds zero-padded numbers
        ' (Numeric), column 1 the formatted date text (Data), and columns 2 and 3 plain text.
        Select Case e.Column

            Case 0      'Número
                CSGuiasTransporte.Data = False
                CSGuiasTransporte.Numeric = True
            Case 1      'Data
                CSGuiasTransporte.Data = True
                CSGuiasTransporte.Numeric = False
            Case 2      'Fornecedor / Localização
                CSGuiasTransporte.Data = False
                CSGuiasTransporte.Numeric = False
            Case 3      'Matrícula
                CSGuiasTransporte.Data = False
                CSGuiasTransporte.Numeric = False

        End Select

        ' Clicking the current sort column flips the direction; a new column always starts
        ' ascending.
        If e.Column = CSGuiasTransporte.SortColumn Then

            If CSGuiasTransporte.Order = SortOrder.Ascending Then
                CSGuiasTransporte.Order = SortOrder.Descending
            Else
                CSGuiasTransporte.Order = SortOrder.Ascending
            End If

        Else

            CSGuiasTransporte.SortColumn = e.Column
            CSGuiasTransporte.Order = SortOrder.Ascending

        End If

        'Realizar ordenação da Listview
        LVGuiasTransporte.ListViewItemSorter = CSGuiasTransporte
        LVGuiasTransporte.Sort()

        'Definir a ordenação
        LVGuiasTransporte.SetSortIcon(CSGuiasTransporte.SortColumn, _
                                      CSGuiasTransporte.Order _
                                     )

    End Sub

    Private Sub LVGuiasTransporte_DoubleClick(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs _
                                         ) Handles LVGuiasTransporte.DoubleClick

        ' Double-click and Enter open a guide only when something is selected; with no selection
        ' they do nothing rather than show a message.
        If LVGuiasTransporte.SelectedItems.Count Then AbrirGuiaTransporte()

    End Sub

    Private Sub LVGuiasTransporte_KeyDown(ByVal sender As System.Object, _
                                          ByVal e As System.Windows.Forms.KeyEventArgs _
                                    ) Handles LVGuiasTransporte.KeyDown

        If LVGuiasTransporte.SelectedItems.Count Then
            If e.KeyCode = Keys.Enter Then AbrirGuiaTransporte()
        End If

    End Sub

    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, _
                                     ByVal e As System.EventArgs _
                                  ) Handles ProcurarPor.GotFocus

        ' Clears the placeholder on entry; typed text is already black, so it is left as it is.
        If ProcurarPor.ForeColor = Color.Gray Then

            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Black

        End If

    End Sub

    Private Sub ProcurarPor_KeyDown(ByVal sender As System.Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs _
                               ) Handles ProcurarPor.KeyDown

        If e.KeyCode = Keys.Enter _
           AndAlso ProcurarPor.ForeColor = Color.Black _
           Then
            ProcurarGuiasTransporte()
        End If

    End Sub

    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, _
                                      ByVal e As System.EventArgs _
                                 ) Handles ProcurarPor.LostFocus

        ' Restores the placeholder when the box is left empty; leaving with text keeps it black,
        ' so Executar and Enter can still search.
        If ProcurarPor.Text = "" Then

            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funcoes.LoadString("F0363")       '<Procurar..>

        End If

    End Sub

    Private Sub Registos_ButtonClick(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs _
                                ) Handles Registos.ButtonClick

        ' Clicking the button part of the split button opens the drop-down instead of picking an
        ' entry.
        Registos.ShowDropDown()

    End Sub

    Private Sub Reg10_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs _
                        ) Handles Reg10.Click, _
                                  Reg10MenuItem.Click

        ' Reloads when switching to this choice, or when a search, filter or insertion is active,
        ' so clicking the checked item again clears that state. All four Reg* handlers follow this
        ' pattern and check toolbar and menu items in pairs.
        If Not Reg10.Checked _
           Or NGuias _
           Then

            NGuias = False

            Reg10.Checked = True
            Reg10MenuItem.Checked = True
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False

            CarregarGuiasTransporte()

        End If

    End Sub

    Private Sub RegAno_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs _
                         ) Handles RegAno.Click, _
                                   RegAnoMenuItem.Click

        ' Same pattern as Reg10_Click; the loader turns this choice into a date condition starting
        ' on January 1st of the current year.
        If Not RegAno.Checked _
           Or NGuias _
           Then

            NGuias = False

            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = True
            RegAnoMenuItem.Checked = True
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False

            CarregarGuiasTransporte()

        End If

    End Sub

    Private Sub RegMes_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs _
                         ) Handles RegMes.Click, _
                                   RegMesMenuItem.Click

        ' Same pattern; the loader turns this choice into a date condition starting on the first
        ' day of the current month.
        If Not RegMes.Checked _
           Or NGuias _
           Then

            NGuias = False

            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = True
            RegMesMenuItem.Checked = True
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = False
            RegTodosMenuItem.Checked = False

            CarregarGuiasTransporte()

        End If

    End Sub

    Private Sub RegTodos_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs _
                          ) Handles RegTodos.Click, _
                                    RegTodosMenuItem.Click

        ' Same pattern; with this item checked the loader uses neither a row limit nor a
        ' condition.
        If Not RegTodos.Checked _
           Or NGuias _
           Then

            NGuias = False

            Reg10.Checked = False
            Reg10MenuItem.Checked = False
            RegMes.Checked = False
            RegMesMenuItem.Checked = False
            RegAno.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodos.Checked = True
            RegTodosMenuItem.Checked = True

            CarregarGuiasTransporte()

        End If

    End Sub

    Public Sub AbrirGuiaTransporte()

        ' Tag carries the string AbrirGuiaTransporte to the modal RegGuiaTransporte; this method
        ' itself does not reload the list afterwards, it only returns focus to it.
        Dim RegGuiaTransporte As New RegGuiaTransporte With {.Tag = "AbrirGuiaTransporte"}
        RegGuiaTransporte.ShowDialog()

        LVGuiasTransporte.Select()
        LVGuiasTransporte.Focus()

    End Sub

    Public Sub CarregarConjunto()

        ' Only OK applies the dialog's Condicao; any other result keeps the current list and
        ' filter. The Conjunto filter removes the row limit and sets NGuias, so the loader uses it
        ' unchanged.
        If FConjuntoGuiasTransporte.ShowDialog() = Windows.Forms.DialogResult.OK Then
            NGuias = True
            NRegistos = ""
            Condicao = FConjuntoGuiasTransporte.Condicao
            CarregarGuiasTransporte()
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
        End If

    End Sub

    Public Sub CarregarGuiasTransporte()

        Dim SQL As String = String.Empty
        Dim LConta As ListViewItem
        Dim LContas As New List(Of ListViewItem)

        Dim Fornecedor As String = String.Empty

        ' When NGuias is True, Condicao and NRegistos were set by a search or by CarregarConjunto
        ' and are used as they are.
        If Not NGuias Then

            If Reg10.Checked Then
                NRegistos = "TOP 10 "
                Condicao = ""
            ElseIf RegMes.Checked Then
                NRegistos = ""
                ' For month M of year Y the text passed to FData is 1-M-Y, so month 3 gives 1-3-Y;
                ' FData's result is spliced into the SQL unchanged.
                Condicao = "WHERE GuiasTransporte.DatGuiTrm >= " _
                           & Funcoes.FData("1-" & Now.Month & "-" & Now.Year & "") _
                           & " "
            ElseIf RegAno.Checked Then
                NRegistos = ""
                Condicao = "WHERE GuiasTransporte.DatGuiTrm >= " _
                           & Funcoes.FData("1-1-" & Now.Year & "") _
                           & " "
            ElseIf RegTodos.Checked Then
                NRegistos = ""
                Condicao = ""
            End If

        End If

        Me.Cursor = Cursors.WaitCursor
        LVGuiasTransporte.Items.Clear()
        ' Detaching the sorter avoids re-sorting as items are added; it is put back and applied
        ' once after the rows are in.
        LVGuiasTransporte.ListViewItemSorter = Nothing
        LVGuiasTransporte.BeginUpdate()
        StatusLabel.Text = ""
        ' Lets the cleared list and the wait cursor paint before the query blocks the UI thread.
        Application.DoEvents()

        ' NRegistos follows SELECT directly and Condicao sits between the join and ORDER BY, so
        ' each carries its own trailing space. The LEFT JOIN matches on both CodForNcd and
        ' CodTipEnt, so guides without a matching supplier still appear, with a null NomFtsFcd.
        SQL = "SELECT " & NRegistos _
                        & "GuiasTransporte.UltGuiTrm, " _
                        & "GuiasTransporte.DatGuiTrm, " _
                        & "GuiasTransporte.CodForNcd, " _
                        & "Forneced.NomFtsFcd, " _
                        & "GuiasTransporte.MatricObj " _
                & "FROM (GuiasTransporte " _
                & "LEFT JOIN " _
                & "Forneced " _
                & "ON GuiasTransporte.CodForNcd = Forneced.CodForNcd " _
                & "AND GuiasTransporte.CodTipEnt = Forneced.CodTipEnt) " _
                & "" & Condicao & "" _
                & "ORDER BY " _
                & "GuiasTransporte.DatGuiTrm DESC"

        Using Ds As DataSet = Funcoes.BDSelect(SQL)

            ' Skips filling when the select returned no tables; the list then stays empty and the
            ' status label blank.
            If Ds.Tables.Count Then

                Try

                    ' Items are gathered in a list and added in one AddRange after the loop, so if
                    ' any row throws, none of the items built so far are added.
                    For Each Row As DataRow In Ds.Tables(0).Rows

                        ' Tag keeps the raw UltGuiTrm, which delete and print use; Text pads it to
                        ' six digits, so 42 shows as 000042.
                        LConta = New ListViewItem With {.Tag = Row("UltGuiTrm")}
                        LConta.Text = CInt(Row("UltGuiTrm")).ToString("000000")
                        ' A null date gives an empty cell; otherwise the date is shown in
                        ' Propriedades.DateFormat plus hours and minutes.
                        LConta.SubItems.Add(If(Row.IsNull("DatGuiTrm"), "", CDate(Row("DatGuiTrm")).ToString(Propriedades.DateFormat & " HH:mm")))

                        'SubItem 3 - Descrição
                        Fornecedor = ""
                        ' Shows the code and name joined by a dash, only the code when the name is
                        ' null or empty, and nothing when there is no code.
                        If Not Row.IsNull("CodForNcd") _
                           AndAlso Row("CodForNcd") <> "" _
                           Then
                            Fornecedor = Row("CodForNcd") _
                                         & If(Not Row.IsNull("NomFtsFcd") _
                                              AndAlso Row("NomFtsFcd") <> "", _
                                              " - " & Row("NomFtsFcd"), _
                                              "" _
                                              )
                        End If
                        LConta.SubItems.Add(Fornecedor)
                        LConta.SubItems.Add(If(Not Row.IsNull("MatricObj") _
                                               AndAlso Row("MatricObj") <> "", _
                                               Row("MatricObj"), "") _
                                           )

                        LContas.Add(LConta)

                    Next

                    LVGuiasTransporte.Items.AddRange(LContas.ToArray)

                Catch ex As Exception

                    ' Errors while reading rows are shown in the Erro dialog, and loading then
                    ' finishes with an empty list.
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            Ds.Clear()

        End Using

        With LVGuiasTransporte

            ' Reapplies the user's current sort, which may differ from the query's ORDER BY.
            .ListViewItemSorter = CSGuiasTransporte
            .Sort()

            .EndUpdate()

            ' Selects and focuses the first item after sorting, so Enter and the toolbar actions
            ' have a target right away.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' The status shows the item count followed by the F4261 text, or nothing when the list
            ' is empty.
            StatusLabel.Text = If(.Items.Count, .Items.Count & " " _
                                  & Funcoes.LoadString("F4261"), ""    'Guias de Transporte
                              )
            .Focus()
            .Select()

        End With

        Funcoes.RedimListView(LVGuiasTransporte)

        Me.Cursor = Cursors.Default

    End Sub

    Public Sub ExcluirGuiaTransporte()

        With LVGuiasTransporte

            ' DefaultButton2 makes No the default, so pressing Enter on the prompt cancels the
            ' deletion.
            If MsgBox(Funcoes.LoadString("F4278"), _
                      MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                      Funcoes.LoadString("F0020") _
                     ) = MsgBoxResult.Yes Then

                ' Item rows are deleted before the guide itself. The result of this first delete
                ' is not checked; only the second delete's result decides whether the list
                ' changes.
                Funcoes.BDDelete("DELETE FROM " _
                                 & "GuiasTransporteItems " _
                                 & "WHERE UltGuiTrm = " _
                                 & .SelectedItems(0).Tag _
                                 )

                If Funcoes.BDDelete("DELETE FROM " _
                                    & "GuiasTransporte " _
                                    & "WHERE UltGuiTrm = " _
                                    & .SelectedItems(0).Tag _
                                   ) Then

                    ' Selection moves to the item that took the deleted one's place, or to the new
                    ' last item: deleting index 4 of 5 leaves 4 items, so the index drops from 4
                    ' to 3.
                    Dim Indice As Integer = .SelectedItems(0).Index

                    .Items.RemoveAt(Indice)

                    If .Items.Count Then
                        If .Items.Count <= Indice Then Indice = .Items.Count - 1
                        .Items(Indice).Selected = True
                        .Items(Indice).Focused = True
                        .Items(Indice).EnsureVisible()
                    End If
                    StatusLabel.Text = If(.Items.Count, .Items.Count & " " _
                                          & Funcoes.LoadString("F4261"), ""    'Guias de Transporte
                                      )

                End If

            End If

            .Select()
            .Focus()

        End With

    End Sub

    Public Sub IncluirGuiaTransporte()

        Dim RegGuiaTransporte As New RegGuiaTransporte With {.Tag = "IncluirGuiaTransporte"}
        RegGuiaTransporte.ShowDialog()

        ' Marks the list so that even clicking the already checked Reg* item reloads it; the list
        ' is not reloaded here.
        NGuias = True

        ' Recomputes the status text from whatever items the list holds at this point.
        StatusLabel.Text = If(LVGuiasTransporte.Items.Count, _
                              LVGuiasTransporte.Items.Count & " " _
                              & Funcoes.LoadString("F4261"), ""    'Guias de Transporte
                         )

        LVGuiasTransporte.Select()
        LVGuiasTransporte.Focus()

    End Sub

    Public Sub ImprimirGuiaTransporte()

        If LVGuiasTransporte.SelectedItems.Count Then

            ' Prints only the selected guide: Condição compares the braced UltGuiTrm field to the
            ' item's Tag, and Tag carries the string GuiasTransporte to the Imprimir form.
            With New Imprimir With {
                                    .Tag = "GuiasTransporte",
                                    .Condição = "{GuiasTransporte.UltGuiTrm} = " & LVGuiasTransporte.SelectedItems(0).Tag
                                    }
                .ShowDialog()
            End With

        Else

            MsgBox(Funcoes.LoadString("F4262"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

        End If

    End Sub

    Public Sub ProcurarGuiasTransporte()

        ' Runs only for typed (black) text. The search drops the row limit and keeps its condition
        ' through later reloads until the filter is cleared or a Reg* item is clicked.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) _
           And ProcurarPor.ForeColor = Color.Black _
           Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            NGuias = True

            NRegistos = ""
            ' A whole-number entry also matches the guide number exactly. The whole condition is in
            ' parentheses and ends with a space, to fit the SELECT built in
            ' CarregarGuiasTransporte.
            Dim NumGuia As Double = If(IsNumeric(ProcurarPor.Text), CDbl(ProcurarPor.Text), Double.NaN)
            ' Non-numeric text gives NaN, which never equals its own truncation, so only the LIKE
            ' parts are used. An entry of 42 adds UltGuiTrm = 42, while 4.5 or a value beyond
            ' Integer.MaxValue adds nothing. The same FixString'd ToSearchBox pattern is matched
            ' against CodForNcd, NomFtsFcd and MatricObj.
            Condicao = "WHERE (" _
                        & If(NumGuia = Math.Truncate(NumGuia) AndAlso Math.Abs(NumGuia) <= Integer.MaxValue, _
                             "GuiasTransporte.UltGuiTrm = " & CInt(NumGuia) & " OR ", _
                             "" _
                             ) _
                        & "GuiasTransporte.CodForNcd LIKE '" _
                        & Funcoes.FixString(ProcurarPor.Text.ToSearchBox) & "' OR " _
                        & "Forneced.NomFtsFcd LIKE '" _
                        & Funcoes.FixString(ProcurarPor.Text.ToSearchBox) & "' OR " _
                        & "GuiasTransporte.MatricObj LIKE '" _
                        & Funcoes.FixString(ProcurarPor.Text.ToSearchBox) & "') "

            ' Loads with NGuias True, so this Condicao is used instead of the Reg* choice.
            CarregarGuiasTransporte()

        End If

    End Sub

End Class
