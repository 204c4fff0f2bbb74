' Runs an ABC classification over either stock items or objects, chosen by the form's Tag
' ("Artigos" or "Objectos"), while the combo box picks which measure is ranked. Calcular loads the
' entity list into Artigos or Objectos, fills each entry's Valor from a grouped query, sorts the
' entries by Valor descending and tags each one A, B or C by its cumulative share against the
' percentages in the A, B and C boxes. The result is written to a report table under a new code
' kept in CodIntAnalise, shown in three list views with totals, and can be printed filtered by
' that code. The saved rows are deleted again when the analysis type changes, when a new
' calculation starts or when the form closes, so CodIntAnalise has to stay in step with what is in
' the database.
Imports WindowsControl
Imports ObsaRen

Public Class AnaliseABC

    ''' <summary>
    ''' One sorter per class list. Each keeps its current sort column, direction and whether that
    ''' column compares as a number; Load, the type change and the ColumnClick handlers set these
    ''' and hand the sorter to its list.
    ''' </summary>
    Private ReadOnly CSAnaliseA As New ListViewSorter
    Private ReadOnly CSAnaliseB As New ListViewSorter
    Private ReadOnly CSAnaliseC As New ListViewSorter

    ''' <summary>
    ''' Supplies the language-dependent description column and value for items, used by
    ''' CarregarArtigos.
    ''' </summary>
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Both helpers are created with the current product code from Principal. Funções carries the
    ''' database, string-table, formatting and list-sizing calls used throughout the form.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Working sets for the two modes. The Carregar methods refill them, the Calcular methods set
    ''' Valor and Classe on their entries, and the Gravar methods write them out. The Apagar methods
    ''' empty them whenever the saved analysis is dropped.
    ''' </summary>
    Private ReadOnly Artigos As New List(Of AnaliseArt)()
    Private ReadOnly Objectos As New List(Of AnaliseObj)()

    ''' <summary>
    ''' Code under which the last calculation's rows were saved in the report table. -1 means
    ''' nothing is saved: before the first run, after a delete succeeds, or when no new code could
    ''' be obtained.
    ''' </summary>
    Private CodIntAnalise As Integer = -1
    ''' <summary>
    ''' Language index passed to the description helpers; Load replaces this default with the value
    ''' from Propriedades.
    ''' </summary>
    Private Idioma As Integer = 2
    Public Armazem As String

    ''' <summary>
    ''' One stock item in the analysis. Valor is the ranked measure: the average unit cost in the
    ''' unit-cost analysis, or Existencia times CstArtigo in the stock-value analysis. Classe is
    ''' empty until classified and stays empty when no class branch matches.
    ''' </summary>
    Public Class AnaliseArt
        Public Property CodArtigo As String
        Public Property DscArtigo As String
        Public Property CstArtigo As Double
        Public Property Existencia As Double
        Public Property UndArtigo As String
        Public Property Classe As String
        Public Property Valor As Double
    End Class
    ''' <summary>
    ''' One object in the analysis. Valor holds either the number of matching orders or the summed
    ''' cost, depending on the analysis type; Classe behaves as in AnaliseArt.
    ''' </summary>
    Public Class AnaliseObj
        Public Property CodObjecto As String
        Public Property DscObjecto As String
        Public Property Classe As String
        Public Property Valor As Double
    End Class

    ''' <summary>
    ''' Removes the saved rows of the current mode as the form closes, whichever button or route
    ''' closed it, so the report table does not keep rows from an analysis that can no longer be
    ''' printed from here.
    ''' </summary>
    Private Sub AnaliseABC_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Me.Tag = "Artigos" Then
            Me.ApagarAnaliseArtigos()
        ElseIf Me.Tag = "Objectos" Then
            Me.ApagarAnaliseObjectos()
        End If

    End Sub
    ''' <summary>
    ''' Sets the captions from the string table, then builds the layout for the mode in Tag. With a
    ''' Tag other than "Artigos" or "Objectos" the combo box and list columns stay as designed and
    ''' no percentages are loaded.
    ''' </summary>
    Private Sub AnaliseABC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Read before any string or description is loaded, so every caption and query on this form
        ' uses the user's language.
        Me.Idioma = Me.Propriedades.Idioma

        With Me.Funções

            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.AnaliseABC)
            If Me.Tag = "Artigos" Then
                Me.Text = ( _
                    .LoadString("F3822") & " - " & _
                    .LoadString("F0431"))
            ElseIf Me.Tag = "Objectos" Then
                ' In object mode the second part of the caption depends on the product code: "AWW"
                ' and "AWWE" use one string key and every other product the other. The same choice
                ' recurs for the object column headers and the class count labels.
                Me.Text = ( _
                    .LoadString("F3822") & " - " & _
                    .LoadString(If( _
                        Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            End If
            Me.LBDataInicio.Text = .LoadString("F0123") & ":"
            Me.LBDataFim.Text = .LoadString("F0124") & ":"
            Me.LBTipoAnalise.Text = .LoadString("F3826") & ":"

            ' Each tab and its count and total labels get their class caption; the count labels
            ' stay blank until a calculation fills them.
            Me.TBA.Text = .LoadString("F3827")
            Me.LBClasseA.Text = ""
            Me.LBTotalCA.Text = .LoadString("F3830") & ":"
            Me.LBTotalA.Text = .LoadString("F0100") & ":"

            Me.TBB.Text = .LoadString("F3828")
            Me.LBClasseB.Text = ""
            Me.LBTotalCB.Text = .LoadString("F3831") & ":"
            Me.LBTotalB.Text = .LoadString("F0100") & ":"

            Me.TBC.Text = .LoadString("F3829")
            Me.LBClasseC.Text = ""
            Me.LBTotalCC.Text = .LoadString("F3832") & ":"
            Me.LBTotalC.Text = .LoadString("F0100") & ":"

            ' The list button's caption names the class on the first tab, which is the tab shown
            ' on opening; TBAnalise_SelectedIndexChanged keeps it in step afterwards.
            Me.ActualizarListagem.Text = ( _
                .LoadString("F3158") & " - " & _
                .LoadString("F3827"))
            Me.Calcular.Text = .LoadString("F0989")
            Me.Imprimir.Text = .LoadString("F0074")
            Me.Fechar.Text = .LoadString("F0004")

        End With

        ' Items have no date range, so the date pickers and their labels are hidden and the
        ' analysis-type label and combo box move to the left edge. The A, B and C percentage boxes
        ' and their labels move 200 pixels left to close the gap.
        If Me.Tag = "Artigos" Then
            Me.LBDataInicio.Visible = False
            Me.DataInicio.Visible = False
            Me.LBDataFim.Visible = False
            Me.DataFim.Visible = False
            Me.LBTipoAnalise.Location = New Point(15, Me.LBTipoAnalise.Location.Y)
            Me.CBTipoAnalise.Location = New Point(18, Me.CBTipoAnalise.Location.Y)
            ' Index 0 selects the unit-cost analysis and index 1 the stock-value analysis.
            ' Calcular_Click, Imprimir_Click and the ColumnClick handlers rely on this order.
            With Me.CBTipoAnalise
                .Items.Clear()
                .Items.Add(Me.Funções.LoadString("F0200"))
                .Items.Add(Me.Funções.LoadString("F2176"))
                .SelectedIndex = 0
            End With
            Me.LBA.Location = New Point(Me.LBA.Location.X - 200, Me.LBA.Location.Y)
            Me.A.Location = New Point(Me.A.Location.X - 200, Me.A.Location.Y)
            Me.LBB.Location = New Point(Me.LBB.Location.X - 200, Me.LBB.Location.Y)
            Me.B.Location = New Point(Me.B.Location.X - 200, Me.B.Location.Y)
            Me.LBC.Location = New Point(Me.LBC.Location.X - 200, Me.LBC.Location.Y)
            Me.C.Location = New Point(Me.C.Location.X - 200, Me.C.Location.Y)

            ' Fills the A, B and C percentage boxes from the item settings before any calculation
            ' reads them.
            Me.CarregarClassesArtigos()

            ' Two columns: the item code with its description, and the value. The sorter starts on
            ' column 1 as a numeric, descending sort, so the largest values are listed first.
            With Me.LVAnalisesA
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString("F0431"), 400, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0200"), 150, HorizontalAlignment.Right)
                Me.CSAnaliseA.SortColumn = 1
                Me.CSAnaliseA.Data = False
                Me.CSAnaliseA.Numeric = True
                Me.CSAnaliseA.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSAnaliseA
                .Sort()
            End With
            Me.Funções.RedimListView(Me.LVAnalisesA)

            With Me.LVAnalisesB
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString("F0431"), 400, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0200"), 150, HorizontalAlignment.Right)
                Me.CSAnaliseB.SortColumn = 1
                Me.CSAnaliseB.Data = False
                Me.CSAnaliseB.Numeric = True
                Me.CSAnaliseB.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSAnaliseB
                .Sort()
            End With
            Me.Funções.RedimListView(Me.LVAnalisesB)

            With Me.LVAnalisesC
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString("F0431"), 400, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F0200"), 150, HorizontalAlignment.Right)
                Me.CSAnaliseC.SortColumn = 1
                Me.CSAnaliseC.Data = False
                Me.CSAnaliseC.Numeric = True
                Me.CSAnaliseC.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSAnaliseC
                .Sort()
            End With
            Me.Funções.RedimListView(Me.LVAnalisesC)

            ' Nothing has been calculated yet, so there is no result to return and no saved
            ' analysis to print.
            Me.ActualizarListagem.Enabled = False
            Me.Imprimir.Enabled = False

        ElseIf Me.Tag = "Objectos" Then

            ' For objects, index 0 ranks by the count of orders and index 1 by maintenance cost,
            ' matching the dispatch in Calcular_Click.
            With Me.CBTipoAnalise
                .Items.Clear()
                .Items.Add(Me.Funções.LoadString("F3833"))
                .Items.Add(Me.Funções.LoadString("F3834"))
                .SelectedIndex = 0
            End With

            ' Fills the A, B and C boxes from the object settings, which are kept apart from the
            ' item settings.
            Me.CarregarClassesObjectos()

            ' The same two-column layout is used by all three lists and by both object analysis
            ' types: object code with description, then the measure, sorted numerically and
            ' descending.
            With Me.LVAnalisesA
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString( _
                    If(Principal.Produto = "AWW" _
                        Or Principal.Produto = "AWWE", "F0617", "F0051")), 400, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F3833"), 150, HorizontalAlignment.Right)
                Me.CSAnaliseA.SortColumn = 1
                Me.CSAnaliseA.Data = False
                Me.CSAnaliseA.Numeric = True
                Me.CSAnaliseA.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSAnaliseA
                .Sort()
            End With
            Me.Funções.RedimListView(Me.LVAnalisesA)

            With Me.LVAnalisesB
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString( _
                    If(Principal.Produto = "AWW" _
                        Or Principal.Produto = "AWWE", "F0617", "F0051")), 400, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F3833"), 150, HorizontalAlignment.Right)
                Me.CSAnaliseB.SortColumn = 1
                Me.CSAnaliseB.Data = False
                Me.CSAnaliseB.Numeric = True
                Me.CSAnaliseB.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSAnaliseB
                .Sort()
            End With
            Me.Funções.RedimListView(Me.LVAnalisesB)

            With Me.LVAnalisesC
                .Clear()
                .View = View.Details
                .Columns.Add(Me.Funções.LoadString( _
                    If(Principal.Produto = "AWW" _
                        Or Principal.Produto = "AWWE", "F0617", "F0051")), 400, HorizontalAlignment.Left)
                .Columns.Add(Me.Funções.LoadString("F3833"), 150, HorizontalAlignment.Right)
                Me.CSAnaliseC.SortColumn = 1
                Me.CSAnaliseC.Data = False
                Me.CSAnaliseC.Numeric = True
                Me.CSAnaliseC.Order = SortOrder.Descending
                .ListViewItemSorter = Me.CSAnaliseC
                .Sort()
            End With
            Me.Funções.RedimListView(Me.LVAnalisesC)

            ' Same starting state as item mode: both buttons wait for a calculation.
            Me.ActualizarListagem.Enabled = False
            Me.Imprimir.Enabled = False

        End If

    End Sub
    ''' <summary>
    ''' Draws a one-pixel border around the A, B and C boxes. Width and height are reduced by one
    ''' because DrawRectangle covers width plus one pixels, so the full size would place the right
    ''' and bottom edges outside the control.
    ''' </summary>
    Private Sub A_Paint( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs _
    ) Handles A.Paint, C.Paint, B.Paint

        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)

    End Sub
    Private Sub ActualizarListagem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles ActualizarListagem.Click

        ' Setting DialogResult closes the form when it was opened with ShowDialog, and FormClosing
        ' then deletes the saved rows; the caller only receives OK.
        Me.DialogResult = DialogResult.OK

    End Sub
    Private Sub Calcular_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles Calcular.Click

        ' Dispatches on the mode and the analysis type. A combo index other than 0 or 1 runs
        ' nothing.
        If Me.Tag = "Artigos" Then
            If Me.CBTipoAnalise.SelectedIndex = 0 Then
                Me.CalcularArtigosCustoUnitario()
            ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                Me.CalcularArtigosValoresStock()
            End If
        ElseIf Me.Tag = "Objectos" Then
            If Me.CBTipoAnalise.SelectedIndex = 0 Then
                Me.CalcularObjectosAvarias()
            ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                Me.CalcularObjectosCustosManutencao()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Changing the analysis type makes the previous result meaningless: the saved rows are
    ''' deleted, the lists are rebuilt for the new measure and the class labels and totals are
    ''' blanked.
    ''' </summary>
    Private Sub CBTipoAnalise_SelectedIndexChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles CBTipoAnalise.SelectedIndexChanged

        ' The second guard skips the rebuild while any list has no columns, which is the state
        ' before Load has set them up.
        If Me.CBTipoAnalise.SelectedIndex = -1 Then Exit Sub
        If Me.LVAnalisesA.Columns.Count = 0 Or Me.LVAnalisesB.Columns.Count = 0 Or Me.LVAnalisesC.Columns.Count = 0 Then Exit Sub

        If Me.Tag = "Artigos" Then
            ' Deleting first keeps the report table and CodIntAnalise consistent with the now
            ' empty lists.
            Me.ApagarAnaliseArtigos()
            ' Unit-cost layout, the same as in Load. In this branch all three lists are given
            ' CSAnaliseA as their sorter; a column click on B or C later puts back that list's own
            ' sorter.
            If Me.CBTipoAnalise.SelectedIndex = 0 Then
                With Me.LVAnalisesA
                    .Clear()
                    .Columns.Add(Me.Funções.LoadString("F0431"), 400, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F0200"), 150, HorizontalAlignment.Right)
                    Me.CSAnaliseA.SortColumn = 1
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
                    Me.CSAnaliseA.Order = SortOrder.Descending
                    .ListViewItemSorter = Me.CSAnaliseA
                    .Sort()
                End With
                Me.Funções.RedimListView(Me.LVAnalisesA)
                Me.LBClasseA.Text = ""
                Me.TotalCA.Text = ""
                Me.TotalA.Text = ""
                With Me.LVAnalisesB
                    .Clear()
                    .Columns.Add(Me.Funções.LoadString("F0431"), 400, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F0200"), 150, HorizontalAlignment.Right)
                    Me.CSAnaliseA.SortColumn = 1
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
                    Me.CSAnaliseA.Order = SortOrder.Descending
                    .ListViewItemSorter = Me.CSAnaliseA
                    .Sort()
                End With
                Me.Funções.RedimListView(Me.LVAnalisesB)
                Me.LBClasseB.Text = ""
                Me.TotalCB.Text = ""
                Me.TotalB.Text = ""
                With Me.LVAnalisesC
                    .Clear()
                    .Columns.Add(Me.Funções.LoadString("F0431"), 400, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F0200"), 150, HorizontalAlignment.Right)
                    Me.CSAnaliseA.SortColumn = 1
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
                    Me.CSAnaliseA.Order = SortOrder.Descending
                    .ListViewItemSorter = Me.CSAnaliseA
                    .Sort()
                End With
                Me.Funções.RedimListView(Me.LVAnalisesC)
                Me.LBClasseC.Text = ""
                Me.TotalCC.Text = ""
                Me.TotalC.Text = ""
            ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                With Me.LVAnalisesA
                    .Clear()
                    .Columns.Add(Me.Funções.LoadString("F0431"), 210, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F1951"), 100, HorizontalAlignment.Right)
                    .Columns.Add(Me.Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)
                    .Columns.Add(Me.Funções.LoadString("F3857"), 100, HorizontalAlignment.Right)
                    Me.CSAnaliseA.SortColumn = 4
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
                    Me.CSAnaliseA.Order = SortOrder.Descending
                    .ListViewItemSorter = Me.CSAnaliseA
                    .Sort()
                End With
                Me.Funções.RedimListView(Me.LVAnalisesA)
                Me.LBClasseA.Text = ""
                Me.TotalCA.Text = ""
                Me.TotalA.Text = ""
                With Me.LVAnalisesB
                    .Clear()
                    .Columns.Add(Me.Funções.LoadString("F0431"), 210, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F1951"), 100, HorizontalAlignment.Right)
                    .Columns.Add(Me.Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)
                    .Columns.Add(Me.Funções.LoadString("F3857"), 100, HorizontalAlignment.Right)
                    Me.CSAnaliseA.SortColumn = 4
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
                    Me.CSAnaliseA.Order = SortOrder.Descending
                    .ListViewItemSorter = Me.CSAnaliseA
                    .Sort()
                End With
                Me.Funções.RedimListView(Me.LVAnalisesB)
                Me.LBClasseB.Text = ""
                Me.TotalCB.Text = ""
                Me.TotalB.Text = ""
                With Me.LVAnalisesC
                    .Clear()
                    .Columns.Add(Me.Funções.LoadString("F0431"), 210, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F1951"), 100, HorizontalAlignment.Right)
                    .Columns.Add(Me.Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
                    .Columns.Add(Me.Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)
                    .Columns.Add(Me.Funções.LoadString("F3857"), 100, HorizontalAlignment.Right)
                    Me.CSAnaliseA.SortColumn = 4
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
                    Me.CSAnaliseA.Order = SortOrder.Descending
                    .ListViewItemSorter = Me.CSAnaliseA
                    .Sort()
                End With
                Me.Funções.RedimListView(Me.LVAnalisesC)
                Me.LBClasseC.Text = ""
                Me.TotalCC.Text = ""
                Me.TotalC.Text = ""
            End If
        ElseIf Me.Tag = "Objectos" Then
            ' Both object types keep the same two columns, so only the items are cleared and the
            ' value column header is renamed to the chosen type's text.
            Me.ApagarAnaliseObjectos()
            Me.LVAnalisesA.Items.Clear()
            Me.LVAnalisesA.Columns(1).Text = Me.CBTipoAnalise.Text
            Me.Funções.RedimListView(Me.LVAnalisesA)
            Me.LBClasseA.Text = ""
            Me.TotalCA.Text = ""
            Me.TotalA.Text = ""
            Me.LVAnalisesB.Items.Clear()
            Me.LVAnalisesB.Columns(1).Text = Me.CBTipoAnalise.Text
            Me.Funções.RedimListView(Me.LVAnalisesB)
            Me.LBClasseB.Text = ""
            Me.TotalCB.Text = ""
            Me.TotalB.Text = ""
            Me.LVAnalisesC.Items.Clear()
            Me.LVAnalisesC.Columns(1).Text = Me.CBTipoAnalise.Text
            Me.Funções.RedimListView(Me.LVAnalisesC)
            Me.LBClasseC.Text = ""
            Me.TotalCC.Text = ""
            Me.TotalC.Text = ""
        End If

        ' The new type has no result yet, so listing and printing wait for the next calculation.
        Me.ActualizarListagem.Enabled = False
        Me.Imprimir.Enabled = False

    End Sub
    Private Sub Fechar_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles Fechar.Click

        ' Closes the dialog with Cancel; FormClosing still deletes any saved rows.
        Me.DialogResult = DialogResult.Cancel

    End Sub
    ''' <summary>
    ''' Opens the report form for the current mode and type with a selection filter on
    ''' CodIntAnalise, so the report shows only the rows saved by the last calculation. If that
    ''' calculation had a zero total nothing was saved, and the filter compares against -1.
    ''' </summary>
    Private Sub Imprimir_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles Imprimir.Click

        Dim FormImprimir As New Imprimir()

        If Me.Tag = "Artigos" Then
            With FormImprimir
                If Me.CBTipoAnalise.SelectedIndex = 0 Then
                    .Tag = "AnaliseABCArtCustoUnitario"
                ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                    .Tag = "AnaliseABCArtValoresStock"
                End If
                .Condição = "{RelAnaliseArtigo.UltAnlArt} = " & Me.CodIntAnalise
                .ShowDialog()
            End With
        ElseIf Me.Tag = "Objectos" Then
            With FormImprimir
                If Me.CBTipoAnalise.SelectedIndex = 0 Then
                    .Tag = "AnaliseABCObjAvarias"
                ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                    .Tag = "AnaliseABCObjCustos"
                End If
                .Condição = "{RelAnaliseObj.UltAnlObj} = " & Me.CodIntAnalise
                .ShowDialog()
            End With
        End If
        ' Disposed here because a form shown with ShowDialog is not disposed when it closes.
        FormImprimir.Dispose()

    End Sub
    ''' <summary>
    ''' Sets how the clicked column compares before sorting: code, description and unit columns as
    ''' text, quantity and value columns as numbers, and never as dates. Clicking the current sort
    ''' column reverses the direction; clicking another column starts it ascending.
    ''' </summary>
    Private Sub LVAnalisesA_ColumnClick( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ColumnClickEventArgs _
    ) Handles LVAnalisesA.ColumnClick

        If Me.Tag = "Artigos" Then
            If Me.CBTipoAnalise.SelectedIndex = 0 Then
                Select Case e.Column
                    Case 0
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = False
                    Case 1
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = True
                End Select
            ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                Select Case e.Column
                    Case 0
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = False
                    Case 1
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = True
                    Case 2
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = False
                    Case 3
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = True
                    Case 4
                        Me.CSAnaliseA.Data = False
                        Me.CSAnaliseA.Numeric = True
                End Select
            End If
        ElseIf Me.Tag = "Objectos" Then
            Select Case e.Column
                Case 0
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = False
                Case 1
                    Me.CSAnaliseA.Data = False
                    Me.CSAnaliseA.Numeric = True
            End Select
        End If

        ' Example: the list starts sorted on column 1 descending; a click on column 1 turns it
        ' ascending, a click on column 0 switches to column 0 ascending.
        If e.Column = Me.CSAnaliseA.SortColumn Then
            Me.CSAnaliseA.Order = If(Me.CSAnaliseA.Order = SortOrder.Ascending, _
                SortOrder.Descending, SortOrder.Ascending)
        Else
            Me.CSAnaliseA.SortColumn = e.Column
            Me.CSAnaliseA.Order = SortOrder.Ascending
        End If
        ' Reassigning the sorter makes the list use CSAnaliseA even if another sorter was set on
        ' it, and Sort applies the new settings at once.
        Me.LVAnalisesA.ListViewItemSorter = Me.CSAnaliseA
        Me.LVAnalisesA.Sort()

    End Sub
    ''' <summary>
    ''' Same rules as the A list, applied to the B list and its own sorter.
    ''' </summary>
    Private Sub LVAnalisesB_ColumnClick( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ColumnClickEventArgs _
    ) Handles LVAnalisesB.ColumnClick

        If Me.Tag = "Artigos" Then
            If Me.CBTipoAnalise.SelectedIndex = 0 Then
                Select Case e.Column
                    Case 0
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = False
                    Case 1
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = True
                End Select
            ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                Select Case e.Column
                    Case 0
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = False
                    Case 1
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = True
                    Case 2
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = False
                    Case 3
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = True
                    Case 4
                        Me.CSAnaliseB.Data = False
                        Me.CSAnaliseB.Numeric = True
                End Select
            End If
        ElseIf Me.Tag = "Objectos" Then
            Select Case e.Column
                Case 0
                    Me.CSAnaliseB.Data = False
                    Me.CSAnaliseB.Numeric = False
                Case 1
                    Me.CSAnaliseB.Data = False
                    Me.CSAnaliseB.Numeric = True
            End Select
        End If

        ' Toggle on the same column, restart ascending on a new one.
        If e.Column = Me.CSAnaliseB.SortColumn Then
            Me.CSAnaliseB.Order = If(Me.CSAnaliseB.Order = SortOrder.Ascending, _
                SortOrder.Descending, SortOrder.Ascending)
        Else
            Me.CSAnaliseB.SortColumn = e.Column
            Me.CSAnaliseB.Order = SortOrder.Ascending
        End If
        ' Puts CSAnaliseB back on this list, which matters after the item type change left
        ' CSAnaliseA attached to it.
        Me.LVAnalisesB.ListViewItemSorter = Me.CSAnaliseB
        Me.LVAnalisesB.Sort()

    End Sub
    ''' <summary>
    ''' Same rules as the A list, applied to the C list and its own sorter.
    ''' </summary>
    Private Sub LVAnalisesC_ColumnClick( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ColumnClickEventArgs _
    ) Handles LVAnalisesC.ColumnClick

        If Me.Tag = "Artigos" Then
            If Me.CBTipoAnalise.SelectedIndex = 0 Then
                Select Case e.Column
                    Case 0
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = False
                    Case 1
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = True
                End Select
            ElseIf Me.CBTipoAnalise.SelectedIndex = 1 Then
                Select Case e.Column
                    Case 0
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = False
                    Case 1
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = True
                    Case 2
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = False
                    Case 3
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = True
                    Case 4
                        Me.CSAnaliseC.Data = False
                        Me.CSAnaliseC.Numeric = True
                End Select
            End If
        ElseIf Me.Tag = "Objectos" Then
            Select Case e.Column
                Case 0
                    Me.CSAnaliseC.Data = False
                    Me.CSAnaliseC.Numeric = False
                Case 1
                    Me.CSAnaliseC.Data = False
                    Me.CSAnaliseC.Numeric = True
            End Select
        End If

        If e.Column = Me.CSAnaliseC.SortColumn Then
            Me.CSAnaliseC.Order = If(Me.CSAnaliseC.Order = SortOrder.Ascending, _
                SortOrder.Descending, SortOrder.Ascending)
        Else
            Me.CSAnaliseC.SortColumn = e.Column
            Me.CSAnaliseC.Order = SortOrder.Ascending
        End If
        ' Puts CSAnaliseC back on this list before sorting, for the same reason as on the B list.
        Me.LVAnalisesC.ListViewItemSorter = Me.CSAnaliseC
        Me.LVAnalisesC.Sort()

    End Sub
    ''' <summary>
    ''' Keeps the list button's caption naming the class on the visible tab and moves the keyboard
    ''' focus to that tab's list.
    ''' </summary>
    Private Sub TBAnalise_SelectedIndexChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles TBAnalise.SelectedIndexChanged

        If Me.TBAnalise.SelectedIndex = 0 Then
            Me.ActualizarListagem.Text = ( _
                Me.Funções.LoadString("F3158") & " - " & _
                Me.Funções.LoadString("F3827"))
            Me.LVAnalisesA.Select()
            Me.LVAnalisesA.Focus()
        ElseIf Me.TBAnalise.SelectedIndex = 1 Then
            Me.ActualizarListagem.Text = ( _
                Me.Funções.LoadString("F3158") & " - " & _
                Me.Funções.LoadString("F3828"))
            Me.LVAnalisesB.Select()
            Me.LVAnalisesB.Focus()
        ElseIf Me.TBAnalise.SelectedIndex = 2 Then
            Me.ActualizarListagem.Text = ( _
                Me.Funções.LoadString("F3158") & " - " & _
                Me.Funções.LoadString("F3829"))
            Me.LVAnalisesC.Select()
            Me.LVAnalisesC.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Same one-pixel border as the percentage boxes, drawn around the six total labels.
    ''' </summary>
    Private Sub TotalCA_Paint( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs _
    ) Handles TotalA.Paint, TotalCA.Paint, TotalB.Paint, TotalCB.Paint, TotalC.Paint, TotalCC.Paint

        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)

    End Sub

#Region "Métodos"
    ''' <summary>
    ''' Deletes the report rows of the last item analysis and empties the item list. CodIntAnalise
    ''' goes back to -1 only when the delete reports success, so a failed delete is attempted again
    ''' on the next call with the same code.
    ''' </summary>
    Public Sub ApagarAnaliseArtigos()

        If Me.CodIntAnalise <> -1 Then
            If Me.Funções.BDDelete("DELETE FROM RelAnaliseArtigo WHERE UltAnlArt = " & Me.CodIntAnalise) Then
                Me.CodIntAnalise = -1
            End If
        End If
        Me.Artigos.Clear()

    End Sub
    ''' <summary>
    ''' Object counterpart of ApagarAnaliseArtigos, working on RelAnaliseObj and the object list
    ''' with the same reset rule.
    ''' </summary>
    Public Sub ApagarAnaliseObjectos()

        If Me.CodIntAnalise <> -1 Then
            If Me.Funções.BDDelete("DELETE FROM RelAnaliseObj WHERE UltAnlObj = " & Me.CodIntAnalise) Then
                Me.CodIntAnalise = -1
            End If
        End If
        Me.Objectos.Clear()

    End Sub

    ''' <summary>
    ''' Ranks items by average unit cost. The value query uses the same joins and filters as
    ''' CarregarArtigos, including the warehouse condition from Principal and, when the user has a
    ''' non-zero NroNormaMateriais, the restriction to ARQ03Func rows whose CodFunCnr equals the
    ''' user's CodFuncionario, so the two queries return the same item codes.
    ''' </summary>
    Public Sub CalcularArtigosCustoUnitario()

        Dim Sql As String = String.Empty
        Dim SubItensA As New List(Of ListViewItem)
        Dim SubItensB As New List(Of ListViewItem)
        Dim SubItensC As New List(Of ListViewItem)
        Dim SValA As Double = 0
        Dim SValB As Double = 0
        Dim SValC As Double = 0
        Dim Sum As Double = 0
        Dim SumA As Double = 0
        Dim Resultado As IEnumerable(Of AnaliseArt)

        ' The wait cursor and the disabled Calcular button last until the end of the method.
        Me.Cursor = Cursors.WaitCursor
        Me.Calcular.Enabled = False

        ' Drops the previous result's saved rows before the item list is rebuilt.
        If Me.CodIntAnalise <> -1 Then
            Me.ApagarAnaliseArtigos()
        End If

        ' Rebuilds the item list with fresh entries at Valor 0 and no class; items with no cost
        ' row or a null cost stay at 0.
        Me.CarregarArtigos()

        Sql = ( _
            "SELECT DISTINCT Artigos.CodArtigo, Artigos.CstMedArt" & _
            " FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo)" & _
            " LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse" & _
            " AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia" & _
            " AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Principal.CondiçãoMateriaisArmazem & _
            If(Principal.Utilizador.NroNormaMateriais <> 0, _
                "AND ARQ03Func.CodFunCnr = '" & _
                Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") & _
            "ORDER BY Artigos.CodArtigo" _
        )

        ' Looks up each item's row in the result table by its code. Any exception ends the loop
        ' with no message, leaving the remaining items at 0.
        Using DtAux As DataSet = Me.Funções.BDSelect(Sql)
            With DtAux
                If .Tables.Count <> 0 Then
                    Try
                        For Each Item As AnaliseArt In Me.Artigos
                            Dim R() As DataRow = .Tables(0).Select("CodArtigo = '" & Me.Funções.FixString(Item.CodArtigo) & "'")
                            If R.Length <> 0 Then
                                If Not R(0).IsNull("CstMedArt") Then
                                    Item.Valor = CType(R(0).Item("CstMedArt"), Double)
                                End If
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Resultado is a deferred LINQ query, evaluated again by the classification loop, by
        ' GravarAnaliseArtigos and by the display loop. Each pass sorts the same objects and Valor
        ' does not change between passes, so all three see the same order and the Classe set in
        ' the first pass. The LINQ sort is stable, so items with equal values keep the code order
        ' of the item query.
        Resultado = From Artigos In Me.Artigos Order By Artigos.Valor Descending
        Sum = Me.Artigos.Sum(Function(Artigos) Artigos.Valor)

        ' With a zero total nothing is classified or saved, CodIntAnalise stays -1 and all three
        ' lists end up empty.
        If Sum <> 0 Then
            For Each Itm As AnaliseArt In Resultado
                ' The share is taken from the running sum before the current item is added, so the
                ' item that crosses a boundary still gets the lower class. Example with A=20,
                ' B=30, C=50 and values 50, 30, 10, 10 (total 100): shares 0, 0.5, 0.8, 0.9 give
                ' A, B, C, C. A class whose box holds 0 is skipped; with A at 0 the first item, at
                ' share 0, matches no branch.
                If SumA / Sum >= 0 _
                And SumA / Sum <= CInt(Me.A.Text) / 100 _
                And CInt(Me.A.Text) <> 0 Then
                    Itm.Classe = "A"
                ElseIf SumA / Sum > CInt(Me.A.Text) / 100 _
                And SumA / Sum <= (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.B.Text) <> 0 Then
                    Itm.Classe = "B"
                ElseIf SumA / Sum > (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.C.Text) <> 0 Then
                    Itm.Classe = "C"
                End If
                SumA += Itm.Valor
            Next
            ' Saves every ranked item, including any left without a class, under a new analysis
            ' code.
            Me.GravarAnaliseArtigos(Resultado)
        End If

        ' Only classified items are shown. An item with an empty Classe appears in no list but
        ' still counts in Sum and in the item total used for the percentages.
        For Each Itm As AnaliseArt In Resultado
            Dim Item As New ListViewItem
            Item.Tag = Itm.CodArtigo
            Item.Text = ( _
                Itm.CodArtigo & " - " & _
                Itm.DscArtigo)
            ' Unit costs are shown with three decimals and thousands grouping.
            Item.SubItems.Add(Itm.Valor.ToString("#,##0.000"))

            If Itm.Classe = "A" Then
                SubItensA.Add(Item)
                SValA += Itm.Valor
            ElseIf Itm.Classe = "B" Then
                SubItensB.Add(Item)
                SValB += Itm.Valor
            ElseIf Itm.Classe = "C" Then
                SubItensC.Add(Item)
                SValC += Itm.Valor
            End If
        Next

        ' The lists are filled in class order only; each list's own sorter then decides the
        ' display order.
        With Me.LVAnalisesA
            .Items.Clear()
            .Items.AddRange(SubItensA.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesA)
        End With
        ' Shows the list's item count and its share of all loaded items; for example 3 of 12 items
        ' gives 25 %.
        Me.LBClasseA.Text = ( _
            Me.LVAnalisesA.Items.Count & " " & _
            Me.Funções.LoadString("F0431") & _
            " (" & ((Me.LVAnalisesA.Items.Count / Me.Artigos.Count) * 100).ToDecimal & " %)")
        Me.TotalCA.Text = SValA.ToString("#,##0.000")
        ' Each tab's overall total shows the same grand total, next to that tab's class total.
        Me.TotalA.Text = Sum.ToString("#,##0.000")
        With Me.LVAnalisesB
            .Items.Clear()
            .Items.AddRange(SubItensB.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesB)
        End With
        Me.LBClasseB.Text = ( _
            Me.LVAnalisesB.Items.Count & " " & _
            Me.Funções.LoadString("F0431") & _
            " (" & ((Me.LVAnalisesB.Items.Count / Me.Artigos.Count) * 100).ToDecimal & " %)")
        Me.TotalCB.Text = SValB.ToString("#,##0.000")
        Me.TotalB.Text = Sum.ToString("#,##0.000")
        With Me.LVAnalisesC
            .Items.Clear()
            .Items.AddRange(SubItensC.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesC)
        End With
        Me.LBClasseC.Text = ( _
             Me.LVAnalisesC.Items.Count & " " & _
             Me.Funções.LoadString("F0431") & _
             " (" & ((Me.LVAnalisesC.Items.Count / Me.Artigos.Count) * 100).ToDecimal & " %)")
        Me.TotalCC.Text = SValC.ToString("#,##0.000")
        Me.TotalC.Text = Sum.ToString("#,##0.000")

        ' Restores the form once results are shown; listing and printing become available.
        Me.Cursor = Cursors.Default
        Me.ActualizarListagem.Enabled = True
        Me.Calcular.Enabled = True
        Me.Imprimir.Enabled = True

    End Sub
    ''' <summary>
    ''' Ranks items by stock value, quantity times average unit cost. It runs the same sequence as
    ''' CalcularArtigosCustoUnitario, but the query also returns SldExsArt and the list shows
    ''' quantity, unit and unit cost beside the value.
    ''' </summary>
    Public Sub CalcularArtigosValoresStock()

        Dim Sql As String = String.Empty
        Dim SubItensA As New List(Of ListViewItem)
        Dim SubItensB As New List(Of ListViewItem)
        Dim SubItensC As New List(Of ListViewItem)
        Dim SValA As Double = 0
        Dim SValB As Double = 0
        Dim SValC As Double = 0
        Dim Sum As Double = 0
        Dim SumA As Double = 0
        Dim Resultado As IEnumerable(Of AnaliseArt)

        Me.Cursor = Cursors.WaitCursor
        Me.Calcular.Enabled = False

        ' As in the unit-cost analysis, the previous result's rows go before the rebuild.
        If Me.CodIntAnalise <> -1 Then
            Me.ApagarAnaliseArtigos()
        End If

        Me.CarregarArtigos()

        Sql = ( _
            "SELECT DISTINCT Artigos.CodArtigo, Artigos.SldExsArt, Artigos.CstMedArt" & _
            " FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo)" & _
            " LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse" & _
            " AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia" & _
            " AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Principal.CondiçãoMateriaisArmazem & _
            If(Principal.Utilizador.NroNormaMateriais <> 0, _
                "AND ARQ03Func.CodFunCnr = '" & _
                Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") & _
            "ORDER BY Artigos.CodArtigo" _
        )

        Using DtAux As DataSet = Me.Funções.BDSelect(Sql)
            With DtAux
                If .Tables.Count <> 0 Then
                    Try
                        ' Any exception ends this loop with no message, leaving the remaining
                        ' items at 0.
                        For Each Item As AnaliseArt In Me.Artigos
                            Dim R() As DataRow = .Tables(0).Select("CodArtigo = '" & Me.Funções.FixString(Item.CodArtigo) & "'")
                            If R.Length <> 0 Then
                                If Not R(0).IsNull("SldExsArt") Then
                                    Item.Existencia = CType(R(0).Item("SldExsArt"), Double)
                                End If
                                If Not R(0).IsNull("CstMedArt") Then
                                    Item.CstArtigo = CType(R(0).Item("CstMedArt"), Double)
                                End If
                                ' Valor is computed only when a row is found. A null quantity or
                                ' cost leaves that factor at its starting 0, so the product is 0.
                                Item.Valor = (Item.Existencia * Item.CstArtigo)
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Deferred query enumerated three times over the same objects; see the unit-cost analysis
        ' for why the order and classes stay consistent.
        Resultado = From Artigos In Me.Artigos Order By Artigos.Valor Descending
        Sum = Me.Artigos.Sum(Function(Artigos) Artigos.Valor)

        ' Same cumulative-share classification as the unit-cost analysis, applied to stock values.
        If Sum <> 0 Then
            For Each Itm As AnaliseArt In Resultado
                If SumA / Sum >= 0 _
                And SumA / Sum <= CInt(Me.A.Text) / 100 _
                And CInt(Me.A.Text) <> 0 Then
                    Itm.Classe = "A"
                ElseIf SumA / Sum > CInt(Me.A.Text) / 100 _
                And SumA / Sum <= (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.B.Text) <> 0 Then
                    Itm.Classe = "B"
                ElseIf SumA / Sum > (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.C.Text) <> 0 Then
                    Itm.Classe = "C"
                End If
                SumA += Itm.Valor
            Next
            ' Unlike the unit-cost analysis, CstArtigo and Existencia hold real values here, so
            ' all saved columns are meaningful.
            Me.GravarAnaliseArtigos(Resultado)
        End If

        ' Item rows carry five columns in the order built by the type change: item, quantity,
        ' unit, unit cost, value.
        For Each Itm As AnaliseArt In Resultado

            Dim Item As New ListViewItem
            Item.Tag = Itm.CodArtigo
            Item.Text = (
                Itm.CodArtigo & " - " &
                Itm.DscArtigo)
            Item.SubItems.Add(Itm.Existencia.ToDecimal)
            Item.SubItems.Add(Itm.UndArtigo)
            Item.SubItems.Add(Itm.CstArtigo.ToString("#,##0.000"))
            Item.SubItems.Add(Itm.Valor.ToDecimal())

            If Itm.Classe = "A" Then
                SubItensA.Add(Item)
                SValA += Itm.Valor
            ElseIf Itm.Classe = "B" Then
                SubItensB.Add(Item)
                SValB += Itm.Valor
            ElseIf Itm.Classe = "C" Then
                SubItensC.Add(Item)
                SValC += Itm.Valor
            End If
        Next

        With Me.LVAnalisesA
            .Items.Clear()
            .Items.AddRange(SubItensA.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesA)
        End With
        ' Count label and percentage work as in the unit-cost analysis.
        Me.LBClasseA.Text = (
           Me.LVAnalisesA.Items.Count & " " &
           Me.Funções.LoadString("F0431") &
           " (" & ((Me.LVAnalisesA.Items.Count / Me.Artigos.Count) * 100).ToDecimal & " %)")
        ' Totals here go through ToDecimal instead of a fixed three-decimal format.
        Me.TotalCA.Text = SValA.ToDecimal()
        Me.TotalA.Text = Sum.ToDecimal()

        With Me.LVAnalisesB
            .Items.Clear()
            .Items.AddRange(SubItensB.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesB)
        End With
        Me.LBClasseB.Text = (
            Me.LVAnalisesB.Items.Count & " " &
            Me.Funções.LoadString("F0431") &
            " (" & ((Me.LVAnalisesB.Items.Count / Me.Artigos.Count) * 100).ToDecimal & " %)")
        Me.TotalCB.Text = SValB.ToDecimal()
        Me.TotalB.Text = Sum.ToDecimal()
        With Me.LVAnalisesC
            .Items.Clear()
            .Items.AddRange(SubItensC.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesC)
        End With
        Me.LBClasseC.Text = (
            Me.LVAnalisesC.Items.Count & " " &
            Me.Funções.LoadString("F0431") &
            " (" & ((Me.LVAnalisesC.Items.Count / Me.Artigos.Count) * 100).ToDecimal & " %)")
        Me.TotalCC.Text = SValC.ToDecimal()
        Me.TotalC.Text = Sum.ToDecimal()

        Me.Cursor = Cursors.Default
        Me.ActualizarListagem.Enabled = True
        Me.Calcular.Enabled = True
        Me.Imprimir.Enabled = True

    End Sub
    ''' <summary>
    ''' Ranks objects by the number of orders that match the status and date filters. The date range
    ''' is checked first; the rest follows the same load, lookup, classify, save and show sequence
    ''' as the item analyses.
    ''' </summary>
    Public Sub CalcularObjectosAvarias()

        Dim Sql As String = String.Empty
        Dim SubItensA As New List(Of ListViewItem)
        Dim SubItensB As New List(Of ListViewItem)
        Dim SubItensC As New List(Of ListViewItem)
        ' Totals are Integer because the measure is a count; the / operator still yields a Double
        ' share, so the class tests work as in the other analyses.
        Dim SValA As Integer = 0
        Dim SValB As Integer = 0
        Dim SValC As Integer = 0
        Dim Sum As Integer = 0
        Dim SumA As Integer = 0
        Dim Resultado As IEnumerable(Of AnaliseObj)

        ' Validates the date range before touching anything, so a bad range leaves the previous
        ' result and its saved rows in place.
        If Not Me.ValidarDados() Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Me.Calcular.Enabled = False

        ' Only after the dates pass is the previous object result deleted.
        If Me.CodIntAnalise <> -1 Then
            Me.ApagarAnaliseObjectos()
        End If

        Me.CarregarObjectos()

        ' Sql first holds the extra filter on the two TipTrabalho flags, written as False for JET
        ' and as 0 for SQL. With any other engine it stays empty and no flag filter is added.
        If Me.Propriedades.MotorBD = "JET" Then
            Sql = "AND TipTrabalho.FlgPlando = False AND TipTrabalho.FlgSistem = False "
        ElseIf Me.Propriedades.MotorBD = "SQL" Then
            Sql = "AND TipTrabalho.FlgPlando = 0 AND TipTrabalho.FlgSistem = 0 "
        End If

        ' Counts orders per object with status TM or HI whose end date lies in the chosen range.
        ' The end date is passed through DiaCompleto before formatting, and the flag filter built
        ' above is inserted just before GROUP BY.
        Sql = ( _
            "SELECT Calibra.CodObjeto, COUNT(Calibra.CodOrdClb) As Total" & _
            " FROM (Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb)" & _
            " WHERE (Calibra.StaOrdClb = 'TM' OR Calibra.StaOrdClb = 'HI')" & _
            " AND Calibra.DatFimClb >= " & Me.Funções.FData(Me.DataInicio.DateValue) & _
            " AND Calibra.DatFimClb <= " & Me.Funções.FData(Me.Funções.DiaCompleto(Me.DataFim.DateValue)) & " " & _
            Sql & "GROUP BY Calibra.CodObjeto" _
        )

        Using DtAux As DataSet = Me.Funções.BDSelect(Sql)
            With DtAux
                If .Tables.Count <> 0 Then
                    Try
                        ' Any exception ends this loop with no message, leaving the remaining
                        ' objects at 0.
                        For Each Item As AnaliseObj In Me.Objectos
                            Dim R() As DataRow = .Tables(0).Select("CodObjeto = '" & Me.Funções.FixString(Item.CodObjecto) & "'")
                            If R.Length <> 0 Then
                                If Not R(0).IsNull("Total") Then
                                    Item.Valor = CType(R(0).Item("Total"), Integer)
                                End If
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        Resultado = From Objectos In Me.Objectos Order By Objectos.Valor Descending
        ' Enumerable.Sum returns a Double here and it is narrowed into the Integer Sum.
        Sum = Me.Objectos.Sum(Function(Objectos) Objectos.Valor)

        ' Same cumulative-share classification as the item analyses, applied to order counts.
        If Sum <> 0 Then
            For Each Itm As AnaliseObj In Resultado
                If SumA / Sum >= 0 _
                And SumA / Sum <= CInt(Me.A.Text) / 100 _
                And CInt(Me.A.Text) <> 0 Then
                    Itm.Classe = "A"
                ElseIf SumA / Sum > CInt(Me.A.Text) / 100 _
                And SumA / Sum <= (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.B.Text) <> 0 Then
                    Itm.Classe = "B"
                ElseIf SumA / Sum > (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.C.Text) <> 0 Then
                    Itm.Classe = "C"
                End If
                SumA += Itm.Valor
            Next
            ' Saves every ranked object, classified or not, under a new analysis code.
            Me.GravarAnaliseObjectos(Resultado)
        End If

        For Each Itm As AnaliseObj In Resultado
            Dim Item As New ListViewItem
            Item.Tag = Itm.CodObjecto
            Item.Text = ( _
                Itm.CodObjecto & " - " & _
                Itm.DscObjecto)
            ' Counts are shown as plain numbers, without decimals.
            Item.SubItems.Add(Itm.Valor)

            If Itm.Classe = "A" Then
                SubItensA.Add(Item)
                SValA += Itm.Valor
            ElseIf Itm.Classe = "B" Then
                SubItensB.Add(Item)
                SValB += Itm.Valor
            ElseIf Itm.Classe = "C" Then
                SubItensC.Add(Item)
                SValC += Itm.Valor
            End If
        Next

        With Me.LVAnalisesA
            .Items.Clear()
            .Items.AddRange(SubItensA.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesA)
        End With
        ' The count label uses the product-dependent object word and the same share-of-all-objects
        ' percentage as the item labels.
        Me.LBClasseA.Text = ( _
            Me.LVAnalisesA.Items.Count & " " & _
            Me.Funções.LoadString( _
                If(Principal.Produto = "AWW" _
                    Or Principal.Produto = "AWWE", "F1520", "F0196")) & _
            " (" & ((Me.LVAnalisesA.Items.Count / Me.Objectos.Count) * 100).ToDecimal & " %)")
        ' Integer totals are assigned to Text directly, giving plain digits without grouping.
        Me.TotalCA.Text = SValA
        Me.TotalA.Text = Sum
        With Me.LVAnalisesB
            .Items.Clear()
            .Items.AddRange(SubItensB.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesB)
        End With
        Me.LBClasseB.Text = ( _
            Me.LVAnalisesB.Items.Count & " " & _
            Me.Funções.LoadString(If(Principal.Produto = _
                "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & _
            " (" & ((Me.LVAnalisesB.Items.Count / Me.Objectos.Count) * 100).ToDecimal & " %)")
        Me.TotalCB.Text = SValB
        Me.TotalB.Text = Sum
        With Me.LVAnalisesC
            .Items.Clear()
            .Items.AddRange(SubItensC.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesC)
        End With
        Me.LBClasseC.Text = ( _
            Me.LVAnalisesC.Items.Count & " " & _
            Me.Funções.LoadString(If(Principal.Produto = _
                "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & _
            " (" & ((Me.LVAnalisesC.Items.Count / Me.Objectos.Count) * 100).ToDecimal & " %)")
        Me.TotalCC.Text = SValC
        Me.TotalC.Text = Sum

        Me.Cursor = Cursors.Default
        ' Only this object analysis ties the list button to the object view mode: enabled for
        ' "Lista", disabled for "Arvore", and left as it was for any other value.
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            Me.ActualizarListagem.Enabled = True
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            Me.ActualizarListagem.Enabled = False
        End If
        Me.Calcular.Enabled = True
        Me.Imprimir.Enabled = True

    End Sub
    ''' <summary>
    ''' Ranks objects by summed maintenance cost over the chosen date range, following the same
    ''' sequence as CalcularObjectosAvarias but with Double totals.
    ''' </summary>
    Public Sub CalcularObjectosCustosManutencao()

        Dim Sql As String = String.Empty
        Dim SubItensA As New List(Of ListViewItem)
        Dim SubItensB As New List(Of ListViewItem)
        Dim SubItensC As New List(Of ListViewItem)
        Dim SValA As Double = 0
        Dim SValB As Double = 0
        Dim SValC As Double = 0
        Dim Sum As Double = 0
        Dim SumA As Double = 0
        Dim Resultado As IEnumerable(Of AnaliseObj)

        ' A bad date range stops here, before the previous result is deleted.
        If Not Me.ValidarDados() Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Me.Calcular.Enabled = False

        If Me.CodIntAnalise <> -1 Then
            Me.ApagarAnaliseObjectos()
        End If

        Me.CarregarObjectos()

        ' Sums ValAptReg per object for record types H, M, O and U that carry both a non-empty
        ' order code and a non-empty object code, dated within the range; the end date goes
        ' through DiaCompleto as in the order count.
        Sql = (
            "SELECT CodObjeto, SUM(ValAptReg) AS Total FROM Cadap" &
            " WHERE (CodTipReg = 'H' OR CodTipReg = 'M' OR CodTipReg = 'O' OR CodTipReg = 'U')" &
            " AND (NOT CodOrdClb IS NULL AND CodOrdClb <> '')" &
            " AND (NOT CodObjeto IS NULL AND CodObjeto <> '')" &
            " AND DatAptReg >= " & Me.Funções.FData(Me.DataInicio.DateValue) &
            " AND DatAptReg <= " & Me.Funções.FData(Me.Funções.DiaCompleto(Me.DataFim.DateValue)) &
            " GROUP BY CodObjeto"
        )

        Using DtAux As DataSet = Me.Funções.BDSelect(Sql)
            With DtAux
                If .Tables.Count <> 0 Then
                    Try
                        ' Any exception ends this loop with no message, leaving the remaining
                        ' objects at 0.
                        For Each Item As AnaliseObj In Me.Objectos
                            Dim R() As DataRow = .Tables(0).Select("CodObjeto = '" & Me.Funções.FixString(Item.CodObjecto) & "'")
                            If R.Length <> 0 Then
                                If Not R(0).IsNull("Total") Then
                                    Item.Valor = CType(R(0).Item("Total"), Double)
                                End If
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If
                .Clear()
            End With
        End Using

        ' Same deferred query and stable ordering as in the other analyses.
        Resultado = From Objectos In Me.Objectos Order By Objectos.Valor Descending
        Sum = Me.Objectos.Sum(Function(Objectos) Objectos.Valor)

        ' Same cumulative-share classification, applied to summed costs.
        If Sum <> 0 Then
            For Each Itm As AnaliseObj In Resultado
                If SumA / Sum >= 0 _
                And SumA / Sum <= CInt(Me.A.Text) / 100 _
                And CInt(Me.A.Text) <> 0 Then
                    Itm.Classe = "A"
                ElseIf SumA / Sum > CInt(Me.A.Text) / 100 _
                And SumA / Sum <= (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.B.Text) <> 0 Then
                    Itm.Classe = "B"
                ElseIf SumA / Sum > (CInt(Me.A.Text) + CInt(Me.B.Text)) / 100 _
                And CInt(Me.C.Text) <> 0 Then
                    Itm.Classe = "C"
                End If
                SumA += Itm.Valor
            Next
            Me.GravarAnaliseObjectos(Resultado)
        End If

        For Each Itm As AnaliseObj In Resultado
            Dim Item As New ListViewItem
            Item.Tag = Itm.CodObjecto
            Item.Text = (
                Itm.CodObjecto & " - " &
                Itm.DscObjecto)
            ' Costs are shown with two decimals and thousands grouping.
            Item.SubItems.Add(Itm.Valor.ToString("#,##0.00"))

            If Itm.Classe = "A" Then
                SubItensA.Add(Item)
                SValA += Itm.Valor
            ElseIf Itm.Classe = "B" Then
                SubItensB.Add(Item)
                SValB += Itm.Valor
            ElseIf Itm.Classe = "C" Then
                SubItensC.Add(Item)
                SValC += Itm.Valor
            End If
        Next

        With Me.LVAnalisesA
            .Items.Clear()
            .Items.AddRange(SubItensA.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesA)
        End With
        ' Count label built as in the order-count analysis.
        Me.LBClasseA.Text = (
            Me.LVAnalisesA.Items.Count & " " &
            Me.Funções.LoadString(
                If(Principal.Produto = "AWW" _
                Or Principal.Produto = "AWWE", "F1520", "F0196")) &
            " (" & ((Me.LVAnalisesA.Items.Count / Me.Objectos.Count) * 100).ToDecimal & " %)")
        Me.TotalCA.Text = SValA.ToDecimal()
        Me.TotalA.Text = Sum.ToDecimal()
        With Me.LVAnalisesB
            .Items.Clear()
            .Items.AddRange(SubItensB.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesB)
        End With
        Me.LBClasseB.Text = (
            Me.LVAnalisesB.Items.Count & " " &
            Me.Funções.LoadString(If(Principal.Produto =
                "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) &
            " (" & ((Me.LVAnalisesB.Items.Count / Me.Objectos.Count) * 100).ToDecimal & " %)")
        Me.TotalCB.Text = SValB.ToDecimal()
        Me.TotalB.Text = Sum.ToDecimal()
        With Me.LVAnalisesC
            .Items.Clear()
            .Items.AddRange(SubItensC.ToArray)
            Me.Funções.RedimListView(Me.LVAnalisesC)
        End With
        Me.LBClasseC.Text = (
            Me.LVAnalisesC.Items.Count & " " &
            Me.Funções.LoadString(If(Principal.Produto =
                "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) &
            " (" & ((Me.LVAnalisesC.Items.Count / Me.Objectos.Count) * 100).ToDecimal & " %)")
        Me.TotalCC.Text = SValC.ToDecimal()
        Me.TotalC.Text = Sum.ToDecimal()

        Me.Cursor = Cursors.Default
        ' Unlike the order-count analysis, the list button is enabled regardless of the object
        ' view mode.
        Me.ActualizarListagem.Enabled = True
        Me.Calcular.Enabled = True
        Me.Imprimir.Enabled = True

    End Sub

    ''' <summary>
    ''' Rebuilds the item list from the item query with the same joins and filters as the value
    ''' queries. The description column comes from DscParam for the current language, and each entry
    ''' starts with Valor 0 and an empty class.
    ''' </summary>
    Public Sub CarregarArtigos()

        Me.Artigos.Clear()

        Dim Sql As String = (
            "SELECT DISTINCT Artigos.CodArtigo, " & Me.DscParam.DscMestreArtigos(Me.Idioma) & ", MestreArtigos.UndArtigo" &
            " FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo)" &
            " LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse" &
            " AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia" &
            " AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Principal.CondiçãoMateriaisArmazem &
             If(Principal.Utilizador.NroNormaMateriais <> 0,
                "AND ARQ03Func.CodFunCnr = '" &
                Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
            "ORDER BY Artigos.CodArtigo"
        )

        Using DsAux As DataSet = Me.Funções.BDSelect(Sql)
            With DsAux
                If .Tables.Count <> 0 Then
                    Try
                        For Each R As DataRow In .Tables(0).Rows
                            ' Rows with a null or empty code are skipped; a null unit becomes an
                            ' empty string.
                            If Not R.IsNull("CodArtigo") _
                            AndAlso R("CodArtigo") <> "" Then
                                Me.Artigos.Add(
                                    New AnaliseArt() With {
                                        .CodArtigo = CType(R("CodArtigo"), String),
                                        .DscArtigo = Me.DscParam.DscMestreArtigos(R, Me.Idioma, False),
                                        .UndArtigo = CType(If(R.IsNull("UndArtigo"),
                                            "", R("UndArtigo")), String),
                                        .Classe = "",
                                        .Valor = 0
                                    }
                                )
                            End If
                        Next
                    Catch Ex As Exception
                        ' An error while reading rows stops the load and is shown in the Erro
                        ' dialog; items added before it stay in the list.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using

    End Sub
    ''' <summary>
    ''' Reads the item class percentages from the first Options row into the A, B and C boxes, using
    ''' 20, 30 and 50 where a column is null. Without a row the boxes keep their current text.
    ''' </summary>
    Public Sub CarregarClassesArtigos()

        Using DsAux As DataSet = Me.Funções.BDSelect(
            "SELECT ArtClassA, ArtClassB, ArtClassC FROM Options"
        )
            With DsAux
                If .Tables.Count <> 0 _
                AndAlso .Tables(0).Rows.Count <> 0 Then
                    Try
                        With .Tables(0).Rows(0)
                            Me.A.Text = (
                                CType(If(
                                    .IsNull("ArtClassA"), 20, .Item("ArtClassA")),
                                    Integer
                                ))
                            Me.B.Text = (
                                CType(If(
                                    .IsNull("ArtClassB"), 30, .Item("ArtClassB")),
                                    Integer
                                ))
                            Me.C.Text = (
                                CType(If(
                                    .IsNull("ArtClassC"), 50, .Item("ArtClassC")),
                                    Integer
                                ))
                        End With
                    Catch Ex As Exception
                        ' A conversion or read error is reported in the Erro dialog; boxes filled
                        ' before it keep their new values.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using

    End Sub
    ''' <summary>
    ''' Object counterpart of CarregarClassesArtigos, reading the ObjClass columns with the same 20,
    ''' 30 and 50 defaults.
    ''' </summary>
    Public Sub CarregarClassesObjectos()

        Using DsAux As DataSet = Me.Funções.BDSelect(
            "SELECT ObjClassA, ObjClassB, ObjClassC FROM Options"
        )
            With DsAux
                If .Tables.Count <> 0 _
                AndAlso .Tables(0).Rows.Count <> 0 Then
                    Try
                        With .Tables(0).Rows(0)
                            Me.A.Text = (
                                CType(If(
                                    .IsNull("ObjClassA"), 20, .Item("ObjClassA")),
                                    Integer
                                ))
                            Me.B.Text = (
                                CType(If(
                                    .IsNull("ObjClassB"), 30, .Item("ObjClassB")),
                                    Integer
                                ))
                            Me.C.Text = (
                                CType(If(
                                    .IsNull("ObjClassC"), 50, .Item("ObjClassC")),
                                    Integer
                                ))
                        End With
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using

    End Sub
    ''' <summary>
    ''' Rebuilds the object list. Rows with a null or empty code are skipped and a null description
    ''' becomes an empty string.
    ''' </summary>
    Public Sub CarregarObjectos()

        Me.Objectos.Clear()

        ' Reuses Principal.CondiçãoObjecto: when it contains "FROM" (case-sensitive), everything
        ' from there on becomes the query's FROM part, otherwise it is appended after "FROM
        ' Objectos ". For example a condition "SELECT * FROM Objectos WHERE X = 1" turns into
        ' "SELECT DISTINCT Objectos.CodObjeto, Objectos.DscObjeto FROM Objectos WHERE X = 1".
        Dim Sql As String = (
             "SELECT DISTINCT Objectos.CodObjeto, Objectos.DscObjeto " &
             If(Principal.CondiçãoObjecto.IndexOf("FROM") <> -1,
                Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")),
                "FROM Objectos " & Principal.CondiçãoObjecto)
        )

        Using DsAux As DataSet = Me.Funções.BDSelect(Sql)
            With DsAux
                If .Tables.Count <> 0 Then
                    Try
                        For Each R As DataRow In .Tables(0).Rows
                            If Not R.IsNull("CodObjeto") _
                            AndAlso R("CodObjeto") <> "" Then

                                Me.Objectos.Add(
                                    New AnaliseObj() With {
                                        .CodObjecto = CType(R("CodObjeto"), String),
                                        .DscObjecto = CType(If(R.IsNull("DscObjeto"),
                                            "", R("DscObjeto")), String),
                                        .Classe = "",
                                        .Valor = 0
                                    }
                                )
                            End If
                        Next
                    Catch Ex As Exception
                        ' Errors are shown as in CarregarArtigos; objects added before the error
                        ' stay in the list.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Gets a new analysis code and inserts one RelAnaliseArtigo row per item in Resultado. In the
    ''' unit-cost analysis CstArtigo and Existencia are never set, so those columns are saved as 0
    ''' and the cost sits in ValAnlArt.
    ''' </summary>
    Public Sub GravarAnaliseArtigos(ByVal Resultado As IEnumerable(Of AnaliseArt))

        ' Dim P(5) gives six elements, indexes 0 to 5, one per inserted column.
        Dim P(5) As Functions.Param

        ' The code is stored before the check, so a failed request leaves CodIntAnalise at -1 and
        ' nothing is inserted.
        Me.CodIntAnalise = Me.Funções.CalcularCódigoRelAnaliseABCArtigo
        If Me.CodIntAnalise <> -1 Then
            ' P(0) carries the same analysis code for every row; only P(1) to P(5) change per
            ' item.
            P(0).Campo = "UltAnlArt"
            P(0).Tipo = DbType.Double
            P(0).Valor = Me.CodIntAnalise
            P(1).Campo = "CodArtigo"
            P(1).Tipo = DbType.String
            P(2).Campo = "CodClasse"
            P(2).Tipo = DbType.String
            P(3).Campo = "CstArtigo"
            P(3).Tipo = DbType.Double
            P(4).Campo = "SldExsArt"
            P(4).Tipo = DbType.Double
            P(5).Campo = "ValAnlArt"
            P(5).Tipo = DbType.Double
            ' Enumerating Resultado re-runs the sorted query, so rows are inserted in descending
            ' Valor order.
            For Each Item As AnaliseArt In Resultado
                P(1).Valor = Item.CodArtigo
                P(2).Valor = Item.Classe
                P(3).Valor = Item.CstArtigo
                P(4).Valor = Item.Existencia
                P(5).Valor = Item.Valor
                Me.Funções.BDInserir("RelAnaliseArtigo", P)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Object counterpart of GravarAnaliseArtigos: a new code from
    ''' CalcularCódigoRelAnaliseABCObjecto and one RelAnaliseObj row per object with code, class and
    ''' value; nothing is inserted when the code is -1.
    ''' </summary>
    Public Sub GravarAnaliseObjectos(ByVal Resultado As IEnumerable(Of AnaliseObj))

        ' Four elements, indexes 0 to 3, for the four inserted columns.
        Dim P(3) As Functions.Param

        Me.CodIntAnalise = Me.Funções.CalcularCódigoRelAnaliseABCObjecto
        If Me.CodIntAnalise <> -1 Then
            P(0).Campo = "UltAnlObj"
            P(0).Tipo = DbType.Double
            P(0).Valor = Me.CodIntAnalise
            P(1).Campo = "CodObjeto"
            P(1).Tipo = DbType.String
            P(2).Campo = "CodClasse"
            P(2).Tipo = DbType.String
            P(3).Campo = "ValAnlObj"
            P(3).Tipo = DbType.Double
            For Each Item As AnaliseObj In Resultado
                P(1).Valor = Item.CodObjecto
                P(2).Valor = Item.Classe
                P(3).Valor = Item.Valor
                Me.Funções.BDInserir("RelAnaliseObj", P)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Checks that both dates are valid and the start is not after the end. On the first failure it
    ''' shows the matching message, focuses the offending picker and returns False; equal start and
    ''' end dates pass.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If Not IsDate(Me.DataInicio.DateValue) Then
            MsgBox(Me.Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Me.Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Return False
        End If
        If Not IsDate(Me.DataFim.DateValue) Then
            MsgBox(Me.Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Me.Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Return False
        End If
        ' The range check runs only after both dates have passed IsDate, so CDate is applied to
        ' values already known to be dates.
        If CDate(Me.DataInicio.DateValue) > CDate(Me.DataFim.DateValue) Then
            MsgBox(Me.Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Me.Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Return False
        End If

        Return True

    End Function

#End Region

End Class
