' Handles the events of a form that edits an indicator: calculating, printing, cancelling,
' changing what the indicator applies to, its period and its result type, and adding or removing
' list entries. Calculate and Print pick one of four variants by the last letter of the form's
' Tag, and Cancel reads the Tag's prefix to decide how the dialog closes. Each of the three combo
' boxes keeps its last accepted index in its own Tag, so a handler can tell a real change from a
' repeated event and can put the old selection back. The Alterar flag gates most edits: while it
' is set, a change enables Aplicar. The LVIndicador rows are rebuilt through
' ActualizarColunasListagem, ActualizarLinhasListagem, ActualizarItensListagem and
' ActualizarValoresListagem, in the order each handler calls them.
Imports System.ComponentModel
Imports ObsaRen

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the worker's percentage as a step count. The total, Passos, is the list's item count
    ''' minus 2, minus 1 or minus 0, chosen by CBResultado's index. With 12 items and index 0,
    ''' Passos is 10, and 50% shows "5 / 10". CInt rounds halves to even, so 25% of 10 shows 2, not
    ''' 3. Any index outside 0–3 leaves Passos at 0, which gives "0 / 0".
    ''' </summary>
    Private Sub BWIndAno_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BWIndAno.ProgressChanged
        Dim Passos As Integer = 0
        Select Case CBResultado.SelectedIndex
            Case 0
                Passos = LVIndicador.Items.Count - 2

            Case 1
                Passos = LVIndicador.Items.Count - 1

            Case 2
                Passos = LVIndicador.Items.Count - 1

            Case 3
                Passos = LVIndicador.Items.Count
        End Select

        PBIndicador.Value = e.ProgressPercentage
        LBPBIndicador.Text = CInt(e.ProgressPercentage * Passos / 100) & " / " & Passos

        ' Pumps pending messages so the bar and label repaint while the worker is still reporting.
        Application.DoEvents()
    End Sub

    Private Sub BWIndAno_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BWIndAno.RunWorkerCompleted
        ' The timer starts however the worker ended, since e is never checked for an error or a
        ' cancellation.
        TIndManut.Start()
    End Sub

    ''' <summary>
    ''' Chooses the calculation variant by the last character of the form's Tag: E, O, P or T. Any
    ''' other ending does nothing, and the Tag must not be Nothing, because ToString is called on
    ''' it.
    ''' </summary>
    Private Sub Calcular_Click(sender As Object, e As EventArgs) Handles Calcular.Click, CalcularMenuItem.Click
        If Tag.ToString.EndsWith("E") Then
            CalcularIndE()

        ElseIf Tag.ToString.EndsWith("O") Then
            CalcularIndO()

        ElseIf Tag.ToString.EndsWith("P") Then
            CalcularIndP()

        ElseIf Tag.ToString.EndsWith("T") Then
            CalcularIndT()

        End If
    End Sub

    ''' <summary>
    ''' Cancels only the first busy worker, checked in the order 12 months, 5 years, year, and keeps
    ''' the form open by resetting DialogResult to None. The close logic in the Else branch runs
    ''' only when no worker is busy.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        If BWInd12Meses.IsBusy Then
            BWInd12Meses.CancelAsync()
            ' BackgroundWorker clears IsBusy through a callback posted to the UI thread, so this
            ' loop must pump messages or it would never end. The worker's completion handler, such
            ' as the timer start for BWIndAno, runs inside this loop.
            Do While BWInd12Meses.IsBusy
                Application.DoEvents()
            Loop

            DialogResult = Windows.Forms.DialogResult.None

        ElseIf BWInd5Anos.IsBusy Then
            BWInd5Anos.CancelAsync()
            Do While BWInd5Anos.IsBusy
                Application.DoEvents()
            Loop

            DialogResult = Windows.Forms.DialogResult.None

        ElseIf BWIndAno.IsBusy Then
            BWIndAno.CancelAsync()
            Do While BWIndAno.IsBusy
                Application.DoEvents()
            Loop

            DialogResult = Windows.Forms.DialogResult.None

        Else

            ' When nothing is running, the Tag prefix decides the result. AbrirInd and CalcularInd
            ' close with Cancel. IncluirInd closes only if ApagarIndicador returns True and
            ' otherwise stays open. Any other prefix leaves DialogResult as it was.
            If Tag.ToString.StartsWith("AbrirInd") Then
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If

            If Tag.ToString.StartsWith("CalcularInd") Then
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If

            If Tag.ToString.StartsWith("IncluirInd") Then
                If ApagarIndicador() Then
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    DialogResult = Windows.Forms.DialogResult.None
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' CBAplica.Tag holds the last accepted index. When not editing, every change is accepted. When
    ''' editing, leaving index 0 is always accepted. Leaving indexes 1–6 is accepted at once only
    ''' when every row is bold. Otherwise the user must confirm, and a Yes deletes the AnalisesInd
    ''' rows whose UltAnlInd equals CodRegisto before the switch.
    ''' </summary>
    Private Sub CBAplica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBAplica.SelectedIndexChanged
        Dim Resposta As MsgBoxResult = MsgBoxResult.No

        If Alterar Then
            ' Reselecting the same index leaves Resposta at No, which also ends the re-entry
            ' caused by the revert below.
            If CBAplica.Tag <> CBAplica.SelectedIndex Then

                Select Case CBAplica.Tag
                    Case 0
                        Resposta = MsgBoxResult.Yes

                    Case 1
                        ' FirstOrDefault returns Nothing when no row has a non-bold font, and also
                        ' when the list is empty, so both cases switch without asking.
                        If (From X As ListViewItem In LVIndicador.Items.Cast(Of ListViewItem)
                            Where X.Font.Style <> FontStyle.Bold).FirstOrDefault Is Nothing Then
                            Resposta = MsgBoxResult.Yes
                        Else
                            Resposta = MsgBox(Funções.LoadString("F1876"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                            If Resposta = MsgBoxResult.Yes Then
                                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)
                            End If
                        End If

                    Case 2
                        If (From X As ListViewItem In LVIndicador.Items.Cast(Of ListViewItem)
                            Where X.Font.Style <> FontStyle.Bold).FirstOrDefault Is Nothing Then
                            Resposta = MsgBoxResult.Yes
                        Else
                            ' Products "AWW" and "AWWE" use a different confirmation text from the
                            ' other products.
                            Resposta = MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1888", "F1877")), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                            If Resposta = MsgBoxResult.Yes Then
                                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)
                            End If

                        End If

                    Case 3
                        If (From X As ListViewItem In LVIndicador.Items.Cast(Of ListViewItem)
                            Where X.Font.Style <> FontStyle.Bold).FirstOrDefault Is Nothing Then
                            Resposta = MsgBoxResult.Yes
                        Else
                            Resposta = MsgBox(Funções.LoadString("F1878"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                            If Resposta = MsgBoxResult.Yes Then
                                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)
                            End If
                        End If

                    Case 4
                        If (From X As ListViewItem In LVIndicador.Items.Cast(Of ListViewItem)
                            Where X.Font.Style <> FontStyle.Bold).FirstOrDefault Is Nothing Then
                            Resposta = MsgBoxResult.Yes
                        Else
                            Resposta = MsgBox(Funções.LoadString("F1879"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))

                            If Resposta = MsgBoxResult.Yes Then
                                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)
                            End If
                        End If

                    Case 5
                        If (From X As ListViewItem In LVIndicador.Items.Cast(Of ListViewItem)
                            Where X.Font.Style <> FontStyle.Bold).FirstOrDefault Is Nothing Then
                            Resposta = MsgBoxResult.Yes
                        Else
                            Resposta = MsgBox(Funções.LoadString("F5273"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                            If Resposta = MsgBoxResult.Yes Then
                                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)
                            End If
                        End If

                    Case 6
                        If (From X As ListViewItem In LVIndicador.Items.Cast(Of ListViewItem)
                            Where X.Font.Style <> FontStyle.Bold).FirstOrDefault Is Nothing Then
                            Resposta = MsgBoxResult.Yes
                        Else
                            Resposta = MsgBox(Funções.LoadString("F5274"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                            If Resposta = MsgBoxResult.Yes Then
                                Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)
                            End If
                        End If

                End Select
            Else
                Resposta = MsgBoxResult.No
            End If

        Else
            Resposta = MsgBoxResult.Yes
        End If

        ' On acceptance, index 0 disables include and exclude and leaves one placeholder row.
        ' Indexes 1–6 enable both buttons, set tooltips that match the type, and clear the list,
        ' so it refills only through Incluir.
        If Resposta = MsgBoxResult.Yes Then

            Select Case CBAplica.SelectedIndex
                Case 0
                    Incluir.Enabled = False
                    IncluirMenuItem.Enabled = False
                    Excluir.Enabled = False
                    ExcluirMenuItem.Enabled = False

                    LVIndicador.Items.Clear()
                    ' The placeholder row has an empty Tag and 14 empty subitems, 15 columns in
                    ' all. An empty Tag still passes the Tag checks in Excluir_Click without a
                    ' null error.
                    Dim Item As New ListViewItem With {.Tag = "", .Text = Funções.LoadString("F1454")}
                    With Item
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                        .SubItems.Add("")
                    End With
                    LVIndicador.Items.Add(Item)

                    ' Selecting and focusing the only row gives the list a current item right
                    ' away.
                    LVIndicador.Items(0).Selected = True
                    LVIndicador.Items(0).Focused = True

                Case 1
                    Incluir.Enabled = True
                    IncluirMenuItem.Enabled = True
                    Excluir.Enabled = True
                    ExcluirMenuItem.Enabled = True

                    ToolTip.SetToolTip(Incluir, Funções.LoadString("F0531"))
                    ToolTip.SetToolTip(Excluir, Funções.LoadString("F1880"))

                    LVIndicador.Items.Clear()

                Case 2
                    Incluir.Enabled = True
                    IncluirMenuItem.Enabled = True
                    Excluir.Enabled = True
                    ExcluirMenuItem.Enabled = True

                    ToolTip.SetToolTip(Incluir, Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0870", "F0869")))
                    ToolTip.SetToolTip(Excluir, Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1881", "F1882")))

                    LVIndicador.Items.Clear()

                Case 3
                    Incluir.Enabled = True
                    IncluirMenuItem.Enabled = True
                    Excluir.Enabled = True
                    ExcluirMenuItem.Enabled = True

                    ToolTip.SetToolTip(Incluir, Funções.LoadString("F0529"))
                    ToolTip.SetToolTip(Excluir, Funções.LoadString("F1883"))

                    LVIndicador.Items.Clear()

                Case 4
                    Incluir.Enabled = True
                    IncluirMenuItem.Enabled = True
                    Excluir.Enabled = True
                    ExcluirMenuItem.Enabled = True

                    ToolTip.SetToolTip(Incluir, Funções.LoadString("F0482"))
                    ToolTip.SetToolTip(Excluir, Funções.LoadString("F1884"))

                    LVIndicador.Items.Clear()

                Case 5
                    Incluir.Enabled = True
                    IncluirMenuItem.Enabled = True
                    Excluir.Enabled = True
                    ExcluirMenuItem.Enabled = True

                    ToolTip.SetToolTip(Incluir, Funções.LoadString("F0452"))
                    ToolTip.SetToolTip(Excluir, Funções.LoadString("F5275"))

                    LVIndicador.Items.Clear()

                Case 6
                    Incluir.Enabled = True
                    IncluirMenuItem.Enabled = True
                    Excluir.Enabled = True
                    ExcluirMenuItem.Enabled = True

                    ToolTip.SetToolTip(Incluir, Funções.LoadString("F0453"))
                    ToolTip.SetToolTip(Excluir, Funções.LoadString("F5276"))

                    LVIndicador.Items.Clear()

            End Select

            ActualizarLinhasListagem()
            ActualizarItensListagem()

            ' Stores the accepted index. Later changes and the revert path compare against it.
            CBAplica.Tag = CBAplica.SelectedIndex

            If Alterar Then
                Aplicar.Enabled = True
            End If

        Else
            ' Restoring the old index raises this handler again. That call sees Tag equal to
            ' SelectedIndex, gets No, and sets the same index again, which raises no further
            ' event.
            CBAplica.SelectedIndex = CBAplica.Tag
        End If
    End Sub

    ''' <summary>
    ''' Index 0 shows the single Ano box under a bold brown label and hides the end fields. Indexes
    ''' 1 and 2 show the start and end panels with the same labels. The Tag guard skips events where
    ''' the index did not change.
    ''' </summary>
    Private Sub CBPeriodo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPeriodo.SelectedIndexChanged
        If CBPeriodo.Tag <> CBPeriodo.SelectedIndex Then

            Select Case CBPeriodo.SelectedIndex
                Case 0
                    LBPInicio.Font = New Font(LBPInicio.Font.Name, LBPInicio.Font.Size, FontStyle.Bold)
                    LBPInicio.ForeColor = Color.Brown
                    LBPInicio.Text = Funções.LoadString("F0556") & ":"

                    PInicio.Visible = False
                    Ano.Visible = True

                    LBPFim.Visible = False
                    PFim.Visible = False

                Case 1
                    LBPInicio.Font = New Font(LBPInicio.Font.Name, LBPInicio.Font.Size, FontStyle.Regular)
                    LBPInicio.ForeColor = SystemColors.ControlText
                    LBPInicio.Text = Funções.LoadString("F0006") & ":"

                    Ano.Visible = False
                    PInicio.Visible = True

                    LBPFim.Text = Funções.LoadString("F0007") & ":"
                    LBPFim.Visible = True
                    PFim.Visible = True

                Case 2
                    LBPInicio.Font = New Font(LBPInicio.Font.Name, LBPInicio.Font.Size, FontStyle.Regular)
                    LBPInicio.ForeColor = SystemColors.ControlText
                    LBPInicio.Text = Funções.LoadString("F0006") & ":"

                    Ano.Visible = False
                    PInicio.Visible = True

                    LBPFim.Text = Funções.LoadString("F0007") & ":"
                    LBPFim.Visible = True
                    PFim.Visible = True

            End Select

            CBPeriodo.Tag = CBPeriodo.SelectedIndex
            ' Lets the new label and visibility states paint before the period and list rebuild
            ' run.
            Application.DoEvents()

            ' The analysis period is recomputed before the columns and rows are rebuilt.
            CalcularPeriodoAnalise()
            ActualizarColunasListagem()

            ActualizarLinhasListagem()

            If Alterar Then
                Aplicar.Enabled = True
            End If


        End If
    End Sub

    ''' <summary>
    ''' The same Tag guard applies here. This index also sets the step total that
    ''' BWIndAno_ProgressChanged shows.
    ''' </summary>
    Private Sub CBResultado_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBResultado.SelectedIndexChanged
        If CBResultado.Tag <> CBResultado.SelectedIndex Then

            CBResultado.Tag = CBResultado.SelectedIndex

            ActualizarColunasListagem()
            ActualizarLinhasListagem()

            If Alterar Then
                Aplicar.Enabled = True
            End If

        End If
    End Sub

    Private Sub CMIndManut_Opening(sender As Object, e As CancelEventArgs) Handles CMIndManut.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, so the menu opens at the cursor whatever way it
        ' was first opened.
        CMIndManut.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Shared by three text boxes. The cast requires the sender to be a TextBox, and selecting all
    ''' lets typing replace the whole value.
    ''' </summary>
    Private Sub CodIndicador_GotFocus(sender As Object, e As EventArgs) Handles Ano.GotFocus, DscIndicador.GotFocus, CodIndicador.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Any text change in the three boxes enables Aplicar, but only while Alterar is set.
    ''' </summary>
    Private Sub CodIndicador_TextChanged(sender As Object, e As EventArgs) Handles Ano.TextChanged, DscIndicador.TextChanged, CodIndicador.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A row can be removed only if one is selected, its Tag is not "TOTAL" or "MEDIA", and its
    ''' font is not bold. Otherwise a message for the current CBAplica type is shown, and index 0
    ''' shows none.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        Dim DscTipo As String = String.Empty
        Dim Indice As Integer = 0

        With LVIndicador
            If .SelectedItems.Count <> 0 AndAlso
                        .SelectedItems(0).Tag.ToString() <> "TOTAL" AndAlso
                        .SelectedItems(0).Tag.ToString() <> "MEDIA" AndAlso
                        .SelectedItems(0).Font.Style <> FontStyle.Bold Then

                Select Case CBAplica.SelectedIndex
                    Case 1

                        ' DscTipo names the entry type in the confirmation text, matched to
                        ' CBAplica's index.
                        DscTipo = Funções.LoadString("F0347")
                    Case 2
                        DscTipo = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1886", "F1182"))

                    Case 3

                        DscTipo = Funções.LoadString("F0327")

                    Case 4
                        DscTipo = Funções.LoadString("F0404")

                    Case 5
                        DscTipo = Funções.LoadString("F0351")


                    Case 6
                        DscTipo = Funções.LoadString("F0354")
                End Select

                ' The prompt is the type name, the row text and a closing phrase. No is the
                ' default button.
                If MsgBox(DscTipo & " " & .SelectedItems(0).Text & " " & Funções.LoadString("F1885"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Indice = .SelectedItems(0).Index
                    .Items.RemoveAt(Indice)

                    ' Keeps a selection at the same position, or on the new last row. With 5 rows,
                    ' removing index 4 leaves 4, so Indice falls back to 3. An emptied list keeps
                    ' no selection.
                    If .Items.Count <> 0 Then
                        If .Items.Count <= Indice Then
                            Indice = .Items.Count - 1
                        End If
                        .Items(Indice).Selected = True
                        .Items(Indice).Focused = True
                        .Items(Indice).EnsureVisible()
                    End If

                    ' Items and values are refreshed after the removal. Aplicar is enabled here
                    ' without checking Alterar.
                    ActualizarItensListagem()
                    ActualizarValoresListagem()
                    Aplicar.Enabled = True
                End If
            Else
                Select Case CBAplica.SelectedIndex
                    Case 1
                        MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    Case 2
                        MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    Case 3
                        MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    Case 4
                        MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    Case 5
                        MsgBox(Funções.LoadString("F5277"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                    Case 6
                        MsgBox(Funções.LoadString("F5278"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                End Select

            End If
        End With
    End Sub

    Private Sub Formula_Paint(sender As Object, e As PaintEventArgs) Handles Formula.Paint, PFim.Paint, PInicio.Paint
        ' Width and Height are reached late-bound on sender. Subtracting 1 keeps the right and
        ' bottom edges of the border inside the control.
        Dim myRectangle As Rectangle = New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, myRectangle)
    End Sub

    Private Sub Formula_TextChanged(sender As Object, e As EventArgs) Handles Formula.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The editor receives the formula's Tag, its text and IdiomaFormula. The result is copied back
    ''' only on OK with changed text, so a change to the Tag alone is dropped. Stored indicator
    ''' values are cleared whenever the formula text changes.
    ''' </summary>
    Private Sub FormulaEditor_Click(sender As Object, e As EventArgs) Handles FormulaEditor.Click
        Dim f As New EditorFormulaSimples

        f.Formula.Tag = Formula.Tag
        f.Formula.Text = Formula.Text
        f.IdiomaFormula = IdiomaFormula

        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Formula.Text <> f.Formula.Text Then

                Formula.Tag = f.Formula.Tag
                Formula.Text = f.Formula.Text

                ApagarValoresIndicador()

            End If
        End If
        f.Dispose()
        f = Nothing
    End Sub

    ''' <summary>
    ''' Chooses the print variant by the same last-letter rule as Calcular_Click.
    ''' </summary>
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        If Tag.ToString.EndsWith("E") Then
            ImprimirIndE()

        ElseIf Tag.ToString.EndsWith("O") Then
            ImprimirIndO()

        ElseIf Tag.ToString.EndsWith("P") Then
            ImprimirIndP()

        ElseIf Tag.ToString.EndsWith("T") Then
            ImprimirIndT()

        End If
    End Sub

    ''' <summary>
    ''' Opens the chooser that matches CBAplica's index 1–6. Index 0 does nothing, and the buttons
    ''' are disabled there anyway.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        Select Case CBAplica.SelectedIndex
            Case 1
                SeleccionarSistema()

            Case 2
                SeleccionarObjecto()

            Case 3
                SeleccionarCentroCusto()

            Case 4
                SeleccionarCliente()

            Case 5
                SeleccionarTipoManutencao()

            Case 6
                SeleccionarTipoTrabalho()

        End Select
    End Sub
End Class
