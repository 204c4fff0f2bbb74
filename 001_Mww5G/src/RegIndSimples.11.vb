' Manages the result list of an indicator-maintenance dialog. It rebuilds the list's period
' columns, keeps the summary rows out of column sorting, refreshes an item-count label, and saves
' or closes the dialog when OK is pressed. The AbrirInd* methods take the record code from a list
' on the main form and then call LerIndicador. After a calculation, the TIndManut timer re-enables
' the controls and calls ActualizarItensListagem. ActualizarColunasListagem and
' ActualizarItensListagem share one CBResultado rule: index 0 means Total and Média, 1 Total only,
' 2 Média only, and 3 neither. Me.Tag chooses which mode OK_Click handles.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    Private Sub LVIndicador_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVIndicador.ColumnClick
        ' A summary row is recognised only when three things match at once: its Tag, its
        ' upper-cased localized caption and its bold font. A normal row whose text alone matches
        ' is not taken as a summary row.
        Dim MédiaRow = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper And X.Font.Style = FontStyle.Bold)
        Dim TotalRow = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper And X.Font.Style = FontStyle.Bold)

        ' Summary rows are taken out before sorting so the comparer cannot mix them among the data
        ' rows. They are held in the local variables and appended again after the sort.
        If TotalRow IsNot Nothing Then LVIndicador.Items.Remove(TotalRow)
        If MédiaRow IsNot Nothing Then LVIndicador.Items.Remove(MédiaRow)

        ' Set the column number that is to be sorted; default to ascending.
        CSIndicador.Data = False

        ' The first column passes Numeric = 0 and every other column passes 1. How each value
        ' compares is decided inside CSIndicador.
        CSIndicador.Numeric = If(e.Column = 0, 0, 1)

        ' Inverter a ordenação anterior?
        If (e.Column = CSIndicador.SortColumn) Then
            ' Clicking the same column again flips the order. Ascending becomes Descending, and
            ' any other value, including None, becomes Ascending.
            CSIndicador.Order = If(CSIndicador.Order = System.Windows.Forms.SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Definir a coluna de ordenação e devolver a ordenação ascendente por default.
            CSIndicador.SortColumn = e.Column
            CSIndicador.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVIndicador.ListViewItemSorter = CSIndicador
        ' The sort uses the SortColumn and Order just set on CSIndicador.
        LVIndicador.Sort()

        ' The sorter is cleared after this one sort so the Add calls below append at the end
        ' instead of being placed by the comparer. This keeps Total and then Média as the last
        ' rows.
        LVIndicador.ListViewItemSorter = Nothing


        If TotalRow IsNot Nothing Then LVIndicador.Items.Add(TotalRow)
        If MédiaRow IsNot Nothing Then LVIndicador.Items.Add(MédiaRow)

    End Sub

    ''' <summary>
    ''' Me.Tag picks the mode. The E, O, P and T variants check access codes ANE001, ANE003, ANE004
    ''' and ANE002 respectively. The tags are distinct, so at most one block runs. If the access
    ''' check fails, or the tag matches no block, DialogResult stays unset and the form stays open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click

        'Abrir Indicador Específico
        'Abrir Indicador Manutenção
        If Me.Tag = "AbrirIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
            ' When Aplicar is enabled, the dialog closes with OK only if GravarIndicador returns
            ' True, so a failed save leaves it open. When Aplicar is disabled, the dialog closes
            ' without saving.
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Abrir Indicador Outros
        'Abrir Indicador Manutenção
        If Me.Tag = "AbrirIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If


        'Abrir Indicador Provisões
        'Abrir Indicador Manutenção
        If Me.Tag = "AbrirIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Abrir Indicador De Terceiros
        'Abrir Indicador Manutenção
        If Me.Tag = "AbrirIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Calcular Indicador Específico
        'Abrir Indicador Manutenção --> Calculo
        If Me.Tag = "CalcularIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Calcular Indicador Outros
        'Abrir Indicador Manutenção
        If Me.Tag = "CalcularIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Calcular Indicador Provisões
        'Abrir Indicador Manutenção
        If Me.Tag = "CalcularIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Calcular Indicador De Terceiros
        'Abrir Indicador Manutenção
        If Me.Tag = "CalcularIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If

        'Incluir Indicador Específico
        If Me.Tag = "IncluirIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then

            ' Include modes call GravarIndicador whatever the state of Aplicar. IncluirIndicador
            ' is set only when CodIndicador.Tag is non-empty, and this handler never sets it back
            ' to False. The inner Me.Tag test repeats the outer condition.
            If Me.Tag = "IncluirIndE" And CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() = True Then DialogResult = DialogResult.OK
        End If

        'Incluir Indicador Outros
        If Me.Tag = "IncluirIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then

            If Me.Tag = "IncluirIndO" And CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() = True Then DialogResult = DialogResult.OK
        End If

        'Incluir Indicador Por Provisões
        If Me.Tag = "IncluirIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then

            If Me.Tag = "IncluirIndP" And CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() = True Then DialogResult = DialogResult.OK
        End If

        'Incluir Indicador De Terceiros
        If Me.Tag = "IncluirIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then

            If Me.Tag = "IncluirIndT" And CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() = True Then DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Re-enables the controls, hides the progress bar, refreshes the count label, beeps and
    ''' restores the cursor. It then stops the timer so the handler runs once per start.
    ''' </summary>
    Private Sub TIndManut_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TIndManut.Tick

        OK.Enabled = True
        CBPeriodo.Enabled = True
        Ano.Enabled = True
        CBResultado.Enabled = True
        FormulaEditor.Enabled = True
        CBAplica.Enabled = True
        ' Incluir and Excluir, both the buttons and the menu items, are enabled only when CBAplica
        ' is not at index 0. At index 0 they keep whatever state they had before.
        If CBAplica.SelectedIndex <> 0 Then
            Incluir.Enabled = True
            IncluirMenuItem.Enabled = True
            Excluir.Enabled = True
            ExcluirMenuItem.Enabled = True
        End If
        Calcular.Enabled = True
        CalcularMenuItem.Enabled = True
        Me.Imprimir.Enabled = True
        ImprimirMenuItem.Enabled = True
        PBIndicador.Visible = False
        ActualizarItensListagem()
        Beep()
        Cursor = Cursors.Default
        TIndManut.Stop()

    End Sub

    ''' <summary>
    ''' The record code comes from the Tag of the first selected row in the main form's IndicadorE
    ''' list. With nothing selected, SelectedItems(0) throws, and a non-numeric Tag makes CInt
    ''' throw. CodRegisto must be set before LerIndicador runs.
    ''' </summary>
    Public Sub AbrirIndE()
        CodRegisto = CInt(Principal.IndicadorE.LVAnalise.SelectedItems(0).Tag)
        LerIndicador()
    End Sub

    ''' <summary>
    ''' Same as AbrirIndE, but reads the code from the IndicadorO list.
    ''' </summary>
    Public Sub AbrirIndO()
        CodRegisto = CInt(Principal.IndicadorO.LVAnalise.SelectedItems(0).Tag)
        LerIndicador()
    End Sub

    ''' <summary>
    ''' Same as AbrirIndE, but reads the code from the IndicadorP list.
    ''' </summary>
    Public Sub AbrirIndP()
        CodRegisto = CInt(Principal.IndicadorP.LVAnalise.SelectedItems(0).Tag)
        LerIndicador()
    End Sub

    ''' <summary>
    ''' Same as AbrirIndE, but reads the code from the IndicadorT list.
    ''' </summary>
    Public Sub AbrirIndT()
        CodRegisto = CInt(Principal.IndicadorT.LVAnalise.SelectedItems(0).Tag)
        LerIndicador()
    End Sub

    ''' <summary>
    ''' Rebuilds every column after the first according to CBPeriodo and CBResultado. Existing rows
    ''' are padded with blank cells so each row has one cell per column.
    ''' </summary>
    Public Sub ActualizarColunasListagem()

        Dim i As Integer
        Dim Título As String = String.Empty

        ' Index 0 gives twelve fixed month columns and index 1 gives twelve months rotated from
        ' DataPeriodoAnalise. Index 2 gives five years. Any other index adds no period columns.
        Select Case CBPeriodo.SelectedIndex

            Case 0 'Anual
                With LVIndicador
                    ' Teardown happens only when there is more than the first column. It strips
                    ' every row back to its first cell and then removes all columns but the first.
                    ' The first column's width is therefore reset only on a rebuild, not on the
                    ' first build.
                    If .Columns.Count > 1 Then
                        If .Items.Count <> 0 Then
                            For i = 0 To .Items.Count - 1
                                While .Items(i).SubItems.Count > 1
                                    .Items(i).SubItems.RemoveAt(.Items(i).SubItems.Count - 1)
                                End While
                            Next
                        End If
                        While .Columns.Count > 1
                            .Columns.RemoveAt(.Columns.Count - 1)
                        End While
                        .Columns(0).Width = 95
                    End If

                    ' Twelve captions, F1208 to F1219, in a fixed order that does not depend on
                    ' DataPeriodoAnalise.
                    .Columns.Add(Funções.LoadString("F1208"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1209"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1210"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1211"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1212"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1213"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1214"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1215"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1216"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1217"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1218"), 55, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F1219"), 55, HorizontalAlignment.Right)

                    ' Index 0 adds both Total and Média, 1 adds Total only, 2 adds Média only, and
                    ' 3 adds neither.
                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                        .Columns.Add(Funções.LoadString("F0100"), 60, HorizontalAlignment.Right)
                    End If

                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                        .Columns.Add(Funções.LoadString("F1905"), 60, HorizontalAlignment.Right)
                    End If

                    If .Items.Count <> 0 Then
                        For i = 0 To .Items.Count - 1
                            With .Items(i)
                                ' Twelve blanks plus one for each summary column, matching the
                                ' columns added above. For example, CBResultado 0 gives 14 new
                                ' cells, which with the first cell makes 15 cells for 15 columns.
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then .SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then .SubItems.Add("")
                            End With
                        Next
                    End If
                End With

            Case 1
                With LVIndicador
                    If .Columns.Count > 1 Then
                        If .Items.Count <> 0 Then
                            For i = 0 To .Items.Count - 1
                                While .Items(i).SubItems.Count > 1
                                    .Items(i).SubItems.RemoveAt(.Items(i).SubItems.Count - 1)
                                End While
                            Next
                        End If
                        While .Columns.Count > 1
                            .Columns.RemoveAt(.Columns.Count - 1)
                        End While
                        .Columns(0).Width = 95
                    End If

                    ' Captions start at DataPeriodoAnalise's month. If that month is 10, i = 0..11
                    ' gives months 10, 11, 12, 1, … 9, so the captions run F1217, F1218, F1219,
                    ' F1208 … F1216.
                    For i = 0 To 11
                        Select Case DataPeriodoAnalise.AddMonths(i).Month
                            Case 1
                                Título = Funções.LoadString("F1208")
                            Case 2
                                Título = Funções.LoadString("F1209")
                            Case 3
                                Título = Funções.LoadString("F1210")
                            Case 4
                                Título = Funções.LoadString("F1211")
                            Case 5
                                Título = Funções.LoadString("F1212")
                            Case 6
                                Título = Funções.LoadString("F1213")
                            Case 7
                                Título = Funções.LoadString("F1214")
                            Case 8
                                Título = Funções.LoadString("F1215")
                            Case 9
                                Título = Funções.LoadString("F1216")
                            Case 10
                                Título = Funções.LoadString("F1217")
                            Case 11
                                Título = Funções.LoadString("F1218")
                            Case 12
                                Título = Funções.LoadString("F1219")
                        End Select
                        .Columns.Add(Título, 55, HorizontalAlignment.Right)
                    Next

                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                        .Columns.Add(Funções.LoadString("F0100"), 60, HorizontalAlignment.Right)
                    End If

                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                        .Columns.Add(Funções.LoadString("F1905"), 60, HorizontalAlignment.Right)
                    End If

                    If .Items.Count <> 0 Then
                        For i = 0 To .Items.Count - 1
                            With .Items(i)
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                .SubItems.Add("") : .SubItems.Add("") : .SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then .SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then .SubItems.Add("")
                            End With
                        Next
                    End If
                End With

            Case 2 'Ano Plurianual
                With LVIndicador
                    If .Columns.Count > 1 Then
                        If .Items.Count <> 0 Then
                            For i = 0 To .Items.Count - 1
                                While .Items(i).SubItems.Count > 1
                                    .Items(i).SubItems.RemoveAt(.Items(i).SubItems.Count - 1)
                                End While
                            Next
                        End If
                        While .Columns.Count > 1
                            .Columns.RemoveAt(.Columns.Count - 1)
                        End While
                        ' The multiyear layout resets the first column to 460, compared with 95 in
                        ' the monthly layouts.
                        .Columns(0).Width = 460
                    End If

                    ' Five year columns. If DataPeriodoAnalise falls in year Y, the captions are Y
                    ' to Y+4.
                    For i = 0 To 4
                        .Columns.Add(DataPeriodoAnalise.AddYears(i).Year.ToString, 55, HorizontalAlignment.Right)
                    Next

                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                        .Columns.Add(Funções.LoadString("F0100"), 60, HorizontalAlignment.Right)
                    End If

                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                        .Columns.Add(Funções.LoadString("F1905"), 60, HorizontalAlignment.Right)
                    End If

                    If .Items.Count <> 0 Then

                        For i = 0 To .Items.Count - 1
                            With .Items(i)
                                ' One blank cell for each of the five year columns; the summary
                                ' cells follow.
                                .SubItems.Add("")
                                .SubItems.Add("")
                                .SubItems.Add("")
                                .SubItems.Add("")
                                .SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then .SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then .SubItems.Add("")
                            End With
                        Next
                    End If

                End With

        End Select

        ' Runs once all columns and blank cells are in place, whichever case was taken.
        Funções.RedimListView(Me.LVIndicador)

    End Sub

    ''' <summary>
    ''' Shows the number of data rows next to a caption that depends on CBAplica, then gives the
    ''' list focus.
    ''' </summary>
    Public Sub ActualizarItensListagem()

        Dim ContadorItens As Integer = 0


        ' The label moves to X = 298 and keeps its current Y.
        LBPBIndicador.Location = New Point(298, LBPBIndicador.Location.Y)
        LBPBIndicador.Visible = True

        With LVIndicador
            If .Items.Count <> 0 Then

                Select Case CBResultado.SelectedIndex
                    Case 0
                        ' Subtracts 2, 1, 1 or 0 rows for the summary rows that CBResultado 0, 1,
                        ' 2 or 3 allows. For example, 10 rows at index 0 show 8. An index outside
                        ' 0–3 leaves the count at 0.
                        ContadorItens = .Items.Count - 2
                    Case 1
                        ContadorItens = .Items.Count - 1
                    Case 2
                        ContadorItens = .Items.Count - 1
                    Case 3
                        ContadorItens = .Items.Count
                End Select

                ' CBAplica 0 clears the text, and 1 to 6 prefix the count to a localized word. Any
                ' other index keeps the previous text.
                Select Case CBAplica.SelectedIndex

                    Case 0
                        LBPBIndicador.Text = ""
                    Case 1
                        LBPBIndicador.Text = ContadorItens & " " & Funções.LoadString("F0236")
                    Case 2
                        ' Principal.Produto chooses the caption: "AWW" or "AWWE" use F1520, and
                        ' any other value uses F0196.
                        LBPBIndicador.Text = ContadorItens & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))
                    Case 3
                        LBPBIndicador.Text = ContadorItens & " " & Funções.LoadString("F0220")
                    Case 4
                        LBPBIndicador.Text = ContadorItens & " " & Funções.LoadString("F0221")
                    Case 5
                        LBPBIndicador.Text = ContadorItens & " " & Funções.LoadString("F0322")
                    Case 6
                        LBPBIndicador.Text = ContadorItens & " " & Funções.LoadString("F0245")
                End Select
            Else
                ' An empty list always clears the label, whatever CBAplica holds.
                LBPBIndicador.Text = ""
            End If

            ' The list is selected and focused after every refresh, including from the timer at
            ' the end of a calculation.
            .Select()
            .Focus()
        End With

        Funções.RedimListView(LVIndicador)

    End Sub

End Class
