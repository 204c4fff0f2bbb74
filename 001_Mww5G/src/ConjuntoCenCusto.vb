' Filters cost centres. On the first tab the user builds a list of criteria, each a characteristic
' number and code with a description pattern, and a search fills the second tab with matching cost
' centres. ProcurarRegistos turns the criteria into an SQL WHERE clause for Funções.BDSelect and,
' alongside it, into a braced-field report formula kept in CondImprimir; both are narrowed by the
' logged-in entity or the user's type. ImprimirResultado later passes that formula to the Imprimir
' form, so printing follows the last search. VerificarSeparador keeps the context menu matched to
' the visible tab.
Imports ObsaRen

Public Class ConjuntoCenCusto
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Language index passed to DscParam when building and reading descriptions; it is replaced in
    ''' Load by Propriedades.Idioma.
    ''' </summary>
    Private Idioma As Int32 = 2
    ''' <summary>
    ''' Report selection formula built by the last ProcurarRegistos call and read by
    ''' ImprimirResultado; it stays Nothing until a search runs.
    ''' </summary>
    Private CondImprimir As String
    Private ReadOnly CSCriterio As New ListViewSorter
    Private ReadOnly CSResultado As New ListViewSorter
    ''' <summary>
    ''' Shared references to the two lists, set only the first time Load builds their columns, so
    ''' other code can reach them without holding the form.
    ''' </summary>
    Public Shared LV1 As ListView
    Public Shared LV2 As ListView

    ''' <summary>
    ''' Printing stays disabled until a search has run, because CondImprimir is only filled by
    ''' ProcurarRegistos; Limpar disables it again.
    ''' </summary>
    Sub New()
        InitializeComponent()
        
        Imprimir.Enabled = False
        ImprimirMenuItem.Enabled = False
        
    End Sub
    
    
    Private Sub ConjuntoCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult closes the form when it is shown as a dialog, so Escape acts as a
        ' cancel.
        If e.KeyCode = Keys.Escape Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ConjuntoCenCusto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        
        ' The product must be set on both helpers before any LoadString call or Idioma read below,
        ' since those depend on it.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Idioma = Propriedades.Idioma
        
        With Funções
            
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Text = .LoadString("F2390")                                             'Filtro Centros Custo
            
            Limpar.Text = .LoadString("F0002")                                      'Limpar Filtro
            Procurar.Text = .LoadString("F0003")                                    'Procurar
            TBCriterio.Text = .LoadString("F1312")                                  'Critério
            TBResultado.Text = .LoadString("F1908")                                 'Resultado
            IncluirMenuItem.Text = .LoadString("F0047")                             'Novo
            AbrirMenuItem.Text = .LoadString("F0086")                               'Abrir
            ExcluirMenuItem.Text = .LoadString("F0089")                             'Excluir
            ImprimirMenuItem.Text = .LoadString("F0074")                            'Imprimir
            
        End With

        With LVCriterio
            
            ' An empty Tag marks a list whose columns have not been built yet; later loads only
            ' retitle the existing columns, so their count and widths are kept.
            If String.IsNullOrEmpty(.Tag) Then
                
                LV1 = LVCriterio
                
                .Clear()
                .Tag = "LVCriterio"
                
                .Columns.Add(Funções.LoadString("F0926"), 60, HorizontalAlignment.Left)      'Itm
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)     'Código
                .Columns.Add(Funções.LoadString("F0103"), 405, HorizontalAlignment.Left)     'Descrição
                
                ' The criteria list starts sorted as text by column 0 (item number), ascending,
                ' with the sorter's Data and Numeric flags off.
                CSCriterio.Data = False
                CSCriterio.Numeric = False
                CSCriterio.SortColumn = 0
                CSCriterio.Order = SortOrder.Ascending
                
                .ListViewItemSorter = CSCriterio
                .Sort()
                
                Funções.RedimListView(LVCriterio)
                
            Else
                
                .Columns(0).Text = Funções.LoadString("F0926")      'Itm
                .Columns(1).Text = Funções.LoadString("F0181")      'Código
                .Columns(2).Text = Funções.LoadString("F0103")      'Descrição
                
            End If
            
        End With
        
        With LVResultado
            
            ' Same first-time check as for the criteria list, giving the result list two columns,
            ' code and designation.
            If String.IsNullOrEmpty(.Tag) Then
                
                LV2 = LVResultado
                
                .Clear()
                .Tag = "LVResultado"
                
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)            'Código
                .Columns.Add(Funções.LoadString("F0137"), 465, HorizontalAlignment.Left)            'Dsignação
                
                CSResultado.Data = False
                CSResultado.Numeric = False
                CSResultado.SortColumn = 0
                CSResultado.Order = SortOrder.Ascending
                
                .ListViewItemSorter = CSResultado
                .Sort()
                
                Funções.RedimListView(LVResultado)
                
            Else
                
                .Columns(0).Text = Funções.LoadString("F0181")      'Código
                .Columns(1).Text = Funções.LoadString("F0137")      'Designação
                
            End If
            
        End With
        
        With ToolTip
            .SetToolTip(Incluir, Funções.LoadString("F0047"))
            .SetToolTip(Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Excluir, Funções.LoadString("F0089"))
            .SetToolTip(Imprimir, Funções.LoadString("F0074"))
        End With
        
        ' Sets the menu items and focus for whichever tab is selected when the form opens.
        VerificarSeparador()
        
    End Sub

    
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        AbrirCriterio()
    End Sub
    
    Private Sub CMListagem_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' Guard set only while the manual Show below runs; it lets that nested Opening pass
        ' straight through.
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ExcluirCriterio()
        
    End Sub
    
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ImprimirResultado()
    End Sub
    
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        IncluirCriterio()
    End Sub
    
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        ' Empties both lists and the count label and returns to the criteria tab, leaving the
        ' state the constructor set up.
        LVCriterio.Items.Clear()
        LVResultado.Items.Clear()
        Imprimir.Enabled = False
        ImprimirMenuItem.Enabled = False
        LBResult.Text = ""
        TB1.SelectedIndex = 0
    End Sub
    
    Private Sub LVCriterio_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVCriterio.ColumnClick
        
        ' A click on the current sort column reverses its order; a click on another column sorts
        ' by it ascending. Example: two clicks on column 1 give ascending, then descending.
        If e.Column = CSCriterio.SortColumn Then
            CSCriterio.Order = If(CSCriterio.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSCriterio.SortColumn = e.Column
            CSCriterio.Order = SortOrder.Ascending
        End If
        
        ' Reassigning the sorter and calling Sort applies the new column and order right away.
        LVCriterio.ListViewItemSorter = CSCriterio
        LVCriterio.Sort()
        
    End Sub
    
    Private Sub LVCriterio_DoubleClick(sender As Object, e As EventArgs) Handles LVCriterio.DoubleClick
        If LVCriterio.SelectedItems.Count = 0 Then Exit Sub
        AbrirCriterio()
    End Sub
    
    Private Sub LVCriterio_KeyDown(sender As Object, e As KeyEventArgs) Handles LVCriterio.KeyDown
        If e.KeyCode <> Keys.Enter OrElse LVCriterio.SelectedItems.Count = 0 Then Exit Sub
        AbrirCriterio()
    End Sub
    
    Private Sub LVResultado_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVResultado.ColumnClick
        
        ' Same toggle rule as the criteria list, applied to the result list's own sorter.
        If e.Column = CSResultado.SortColumn Then
            CSResultado.Order = If(CSResultado.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSResultado.SortColumn = e.Column
            CSResultado.Order = SortOrder.Ascending
        End If
        
        LVResultado.ListViewItemSorter = CSResultado
        LVResultado.Sort()
        
    End Sub
    
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub
    
    ''' <summary>
    ''' Changing the tab, including when ProcurarRegistos selects the results tab, updates the menu
    ''' and focus.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        VerificarSeparador()
    End Sub
    
    ''' <summary>
    ''' Edits the description pattern of the first selected criterion, which is the text the search
    ''' matches with LIKE. The prompt shows the item number and code, and the current description is
    ''' the default answer.
    ''' </summary>
    Public Sub AbrirCriterio()
        
        Dim Res As String = String.Empty
        
        With LVCriterio
            
            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2391"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))         '"Nenhum Centro Custo seleccionado."
                Exit Sub
            End If
            
            With .SelectedItems(0)
                
                Res = InputBox(.Text & " - " & .SubItems(1).Text, Funções.LoadString("F0103"), .SubItems(2).Text)           'Descrição
                
                ' A blank answer, which InputBox also returns on Cancel, leaves the description
                ' unchanged, so a description cannot be cleared here.
                If Not String.IsNullOrEmpty(Res.Trim) Then _
                   .SubItems(2).Text = Res
                
            End With
            
        End With
        
    End Sub

    ''' <summary>
    ''' Removes the first selected criterion after a Yes/No question whose default button is No,
    ''' then moves the selection to a neighbouring item.
    ''' </summary>
    Public Sub ExcluirCriterio()
        
        Dim Res As String = String.Empty
        
        With LVCriterio
            
            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2381"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))         '"Nenhum Centro de Custo seleccionado."
            Else
                
                ' The question shows number and code, and adds ": description" only when the
                ' description is not blank.
                If MsgBox(Funções.LoadString("F2392") & " " & .SelectedItems(0).Text & " - " &       '"Pretende exlcuir o Centro Custo"
                          .SelectedItems(0).SubItems(1).Text & If(Not String.IsNullOrEmpty(.SelectedItems(0).SubItems(2).Text.Trim), ": " & .SelectedItems(0).SubItems(2).Text, "") & "?",
                          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    
                    Dim I As Int32 = .SelectedItems(0).Index
                    
                    .Items.RemoveAt(I)
                    
                    If .Items.Count Then
                        If .Items.Count <= I Then I = .Items.Count - 1
                        .Items(I).Selected = True
                        .Items(I).Focused = True
                    End If
                    
                End If
                
                .Select()
                .Focus()
                
            End If
            
        End With
        
    End Sub
    
    ''' <summary>
    ''' Opens the print form with the formula from the last search; the Tag tells it which report to
    ''' use.
    ''' </summary>
    Public Sub ImprimirResultado()
        Dim Form As New Imprimir()
        Form.Tag = "FiltroCentrosCusto"
        Form.Condição = CondImprimir
        Form.ShowDialog()
    End Sub
    
    ''' <summary>
    ''' Picks a characteristic through the shared Principal.SelCentrosCustoCaract dialog and adds it
    ''' as a criterion with an empty description. The search ignores criteria with empty
    ''' descriptions until one is entered through AbrirCriterio.
    ''' </summary>
    Public Sub IncluirCriterio()
        
        With Principal.SelCentrosCustoCaract
            .Parametrização = False
            
            ' When the selected criterion's number is numeric, the dialog opens on it, padded to
            ' three digits. Example: "7" becomes "007".
            If LVCriterio.SelectedItems.Count AndAlso IsNumeric(LVCriterio.SelectedItems(0).Text) Then
                .Item = (CInt(LVCriterio.SelectedItems(0).Text)).ToString("000")
            End If
            
            If .ShowDialog = DialogResult.OK Then
                
                Dim Item As New ListViewItem()
                
                ' Takes the number and code from the row selected in the dialog's LVParam; the
                ' third subitem, the description pattern, starts blank.
                Item.Text = .LVParam.SelectedItems(0).Text
                Item.SubItems.Add(.LVParam.SelectedItems(0).SubItems(1).Text)
                Item.SubItems.Add("")
                LVCriterio.Items.Add(Item)
                
            End If
            
            LVCriterio.Select()
            LVCriterio.Focus()
            
        End With
        
    End Sub
    
    ''' <summary>
    ''' Runs the search. It builds the criteria clause, wraps it in a restriction chosen by the
    ''' login entity or user type, runs the query and fills the result list. The matching report
    ''' formula is built alongside in CondImprimir.
    ''' </summary>
    Public Sub ProcurarRegistos()
        
        Dim Cmd As String = String.Empty
        Dim CmdPrinter As String = String.Empty
        
        Imprimir.Enabled = True
        ImprimirMenuItem.Enabled = True
        
        LVResultado.Items.Clear()
        ' The sorter is removed so items are not re-sorted on every insert; it is restored and
        ' applied once after the fill.
        LVResultado.ListViewItemSorter = Nothing
        LBResult.Text = String.Empty
        TB1.SelectedIndex = 1
        Cursor = Cursors.WaitCursor
        ' Lets the tab switch and the wait cursor paint before the query blocks the UI thread.
        Application.DoEvents()
        
        CondImprimir = String.Empty
        
        ' The active-flag test is written per database engine: a boolean literal for JET, 1 for
        ' SQL.
        If Propriedades.MotorBD = "JET" Then
            
            CmdPrinter = "Cencusto.FlgActivo = True "
            
        ElseIf Propriedades.MotorBD = "SQL" Then
            
            CmdPrinter = "Cencusto.FlgActivo = 1 "
        End If
        
        ' The criteria clause is only built when at least one criterion has a description. Each
        ' criterion with a numeric number and a non-blank description then adds one OR-ed term.
        ' Example: items "001" and "002" with patterns give "((CarCencusto.UltCarCen = 1 AND ...
        ' LIKE '...') OR (CarCencusto.UltCarCen = 2 AND ...)) ".
        If LVCriterio.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) Not String.IsNullOrEmpty(X.SubItems(2).Text)) IsNot Nothing Then
            
            Cmd = "("
            CondImprimir = "("
            
            For Each Item As ListViewItem In LVCriterio.Items
                
                If IsNumeric(Item.Text) And Not String.IsNullOrEmpty(Item.SubItems(2).Text.Trim) Then
                    
                    Cmd &= (If(Cmd = "(", "", "OR ")) & "(" & "CarCencusto.UltCarCen = " & CInt(Item.Text) & " AND " &
                                "CarCencusto.DscCarCen LIKE '" & Funções.FixString(Item.SubItems(2).Text.Trim).ToChildTree & "') "
                    
                    ' The report formula mirrors the SQL term in braced-field syntax, using
                    ' ToChildTreePrint instead of ToChildTree for the pattern.
                    CondImprimir &= (If(CondImprimir = "(", "", "OR ")) & "({CarCencusto.UltCarCen} = " & CInt(Item.Text) & " AND " &
                                           "{CarCencusto.DscCarCen} LIKE '" & Funções.FixString(Item.SubItems(2).Text.Trim).ToChildTreePrint & "') "
                End If
            Next
            
            Cmd = Cmd.Trim & ") "
            CondImprimir = CondImprimir.Trim & ") "
            
        End If
        
        ' The branches are tested in order, and the first match decides the restriction. A login
        ' entity of type cost centre limits results to its own code or to codes that start with
        ' that code followed by a dot.
        If Principal.LoginEntidade.Tag = "CenCusto" And Not Principal.LoginEntidade.CodeText = "" Then
            
            If Not String.IsNullOrEmpty(Cmd) Then
                
                ' Criteria are resolved to matching CodCenCst values in a grouped subquery that
                ' the outer WHERE tests with IN, together with the active flag.
                Cmd = "SELECT CarCencusto.CodCenCst FROM (CarCencusto LEFT JOIN Cencusto ON CarCencusto.CodCenCst = Cencusto.CodCenCst) " &
                                    "WHERE (Cencusto.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cencusto.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') AND " & Cmd & "GROUP BY CarCenCusto.CodCenCst"
                
                Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                
            Else
                Cmd = "WHERE (Cencusto.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cencusto.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') AND " & CmdPrinter
            End If
            
            CondImprimir = "({Cencusto.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cencusto.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') " & If(CondImprimir <> "", "AND " & CondImprimir, "") & "AND {Cencusto.FlgActivo} = True"
            
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Not Principal.LoginEntidade.CodeText = "" Then
            
            ' For a client login only null or empty codes are selected. The row loop skips those,
            ' so the result list stays empty.
            Cmd = "WHERE (Cencusto.CodCenCst IS NULL OR Cencusto.CodCenCst = '') "
            
            CondImprimir = "(IsNull({Cencusto.CodCenCst}) OR {Cencusto.CodCenCst} = '')"
            
        ElseIf Principal.Utilizador.NroEntidades = 0 Then '* UTILIZADOR GERAL
            
            If Not String.IsNullOrEmpty(Cmd) Then
                
                Cmd = "SELECT CarCencusto.CodCenCst FROM CarCencusto WHERE " & Cmd & "GROUP BY CarCenCusto.CodCenCst"
                
                Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                
            Else
                Cmd = "WHERE " & CmdPrinter
                
            End If
            
            ' Appends the active-flag test to whatever criteria formula exists, joined by AND only
            ' when there is one.
            CondImprimir &= If(CondImprimir <> "", "AND ", "") & "{Cencusto.FlgActivo} = True "
            
        ElseIf Principal.Utilizador.TipoEntidade = "I" Then
            
            If Not String.IsNullOrEmpty(Cmd) Then
                
                Cmd = "SELECT CarCencusto.CodCenCst FROM (CarCencusto LEFT JOIN CencustoFunc ON CarCencusto.CodCenCst = CencustoFunc.CodCenCst) " &
                                   "WHERE CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND " &
                                   Cmd & "GROUP BY CarCenCusto.CodCenCst"
                
                Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                
            Else
                
                Cmd = "SELECT Cencusto.CodCenCst FROM (Cencusto LEFT JOIN CencustoFunc ON Cencusto.CodCenCst = CencustoFunc.CodCenCst) " &
                                   "WHERE CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' " &
                                   "GROUP BY Cencusto.CodCenCst"
                
                Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                
            End If
            
            ' The formula puts the employee filter first, then the criteria, then the active flag.
            CondImprimir = "({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " & If(CondImprimir <> "", "AND " & CondImprimir, "") & "AND {Cencusto.FlgActivo} = True "
            
        ElseIf Principal.Utilizador.TipoEntidade = "E" Then
            
            ' Type "E" gets the same null-or-empty code filter as a client login, which yields no
            ' listed rows.
            Cmd = "WHERE (Cencusto.CodCenCst IS NULL OR Cencusto.CodCenCst = '') "
            
            CondImprimir = "(IsNull({Cencusto.CodCenCst}) OR {Cencusto.CodCenCst} = '')"
            
        ElseIf Principal.Utilizador.TipoEntidade = "A" Then
            
            ' A nonzero count of assigned cost centres makes type "A" behave like type "I";
            ' otherwise it behaves like a user with no entities.
            If Principal.Utilizador.NroCentrosCusto Then
                
                If Not String.IsNullOrEmpty(Cmd) Then
                    
                    Cmd = "SELECT CarCencusto.CodCenCst FROM (CarCencusto LEFT JOIN CencustoFunc ON CarCencusto.CodCenCst = CencustoFunc.CodCenCst) " &
                                      "WHERE CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND " &
                                      Cmd & "GROUP BY CarCenCusto.CodCenCst"
                    
                    Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                    
                Else
                    
                    Cmd = "SELECT Cencusto.CodCenCst FROM (Cencusto LEFT JOIN CencustoFunc ON Cencusto.CodCenCst = CencustoFunc.CodCenCst) " &
                                      "WHERE CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' " &
                                      "GROUP BY Cencusto.CodCenCst"
                    
                    Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                    
                End If
                
                CondImprimir = "({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " & If(CondImprimir <> "", "AND " & CondImprimir, "") & "AND {Cencusto.FlgActivo} = True "
                
            Else
                
                If Not String.IsNullOrEmpty(Cmd) Then
                    
                    Cmd = "SELECT CarCencusto.CodCenCst FROM CarCencusto WHERE " & Cmd & "GROUP BY CarCenCusto.CodCenCst"
                    
                    Cmd = "WHERE Cencusto.CodCenCst IN (" & Cmd & ") AND " & CmdPrinter
                    
                Else
                    
                    Cmd = "WHERE " & CmdPrinter
                    
                End If
                
                CondImprimir &= (If(CondImprimir <> "", "AND ", "")) & "{Cencusto.FlgActivo} = True "
                
            End If
            
        End If
        
        ' The selected columns are the code plus the description column(s) that DscParam gives for
        ' the current language.
        Using Ds As DataSet = Funções.BDSelect("SELECT Cencusto.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & " FROM Cencusto " & Cmd)
            
            ' With no table returned the list stays empty. An exception while filling shows its
            ' message in the Erro dialog, and rows added before it stay in the list.
            If Ds.Tables.Count <> 0 Then
                
                Try
                    
                    For Each CRow As DataRow In Ds.Tables(0).Rows
                        
                        ' Rows with a null or empty code are skipped, so the result list never has
                        ' an item with a blank code.
                        If Not CRow.IsNull("CodCenCst") AndAlso CRow("CodCenCst") <> "" Then
                            
                            Dim Item As New ListViewItem With {.Text = CRow("CodCenCst")}
                            
                            ' DscParam reads the description for the current language from the
                            ' row, using the column chosen for the query.
                            Item.SubItems.Add(DscParam.DscCentroCusto(CRow, Idioma, False))
                            LVResultado.Items.Add(Item)
                            
                        End If
                        
                    Next
                    
                Catch ex As Exception
                    Dim Erro As New Erro
                    Erro.Produto = Principal.Produto
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
                
            End If
            
            Ds.Clear()
            
        End Using
        
        With LVResultado
            
            .ListViewItemSorter = CSResultado
            ' The label shows the count followed by a localised word, or nothing when the search
            ' found no rows.
            LBResult.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0220"), "")
            .Sort()
            .Select()
            .Focus()
            
        End With
        
        ' Column widths are refitted to the new contents before the normal cursor returns.
        Funções.RedimListView(LVResultado)
        Cursor = Cursors.Default
        
    End Sub
    
    ''' <summary>
    ''' Matches the context menu to the tab: add, open and delete only on the criteria tab, print
    ''' only on the results tab. It also moves focus to that tab's list. Other tab indexes change
    ''' nothing.
    ''' </summary>
    Public Sub VerificarSeparador()
        
        If TB1.SelectedIndex = 0 Then
            
            IncluirMenuItem.Visible = True
            AbrirMenuItem.Visible = True
            ExcluirMenuItem.Visible = True
            ImprimirMenuItem.Visible = False
            LVCriterio.Select()
            LVCriterio.Focus()
            
        ElseIf TB1.SelectedIndex = 1 Then
            
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            ImprimirMenuItem.Visible = True
            LVResultado.Select()
            LVResultado.Focus()
            
        End If
        
    End Sub
    
    
End Class
