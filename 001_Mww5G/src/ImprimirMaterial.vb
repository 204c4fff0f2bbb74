' Prints article reports and labels from a dialog. OK_Click checks each report option in turn and,
' for some options, uses the form's Tag ("Armazem" or "MestreArtigos") to pick one Imprimir*
' method. Each Imprimir* method loads a Crystal Reports document through CarregarRelatorio and
' appends a record-selection formula for one of three scopes: a single article (OpUm), the rows
' selected in Principal.ListView (OpSel), or the caller's condition (OpTodos). It then may replace
' a sort field from OrdImprimir, fills named formula fields with captions, and shows the report in
' an ImpRel viewer, prints it, or both. The bulk-label report differs: it writes RelArtigoEtq rows
' under a run number, and Relatorios remembers that number so FormClosing can delete those rows.
Imports ObsaRen.Functions

''' <summary>
''' Cancelar always ends a ShowDialog session with DialogResult.Cancel. OK leaves the form open
''' after printing unless Propriedades.FecharRelatorios is true, so several reports can be produced
''' one after another. Callers must set Tag, Armazem, Condição, Filtro and OrdImprimir before the
''' form loads, because Load and every print method read them.
''' </summary>
Public Class ImprimirMaterial
    ''' <summary>
    ''' Shared helper for captions (LoadString, LoadImpString), database calls (BDSelect, BDInserir,
    ''' BDDelete) and FixString. Load copies Principal.Produto into it before the first caption is
    ''' read.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions
    ''' <summary>
    ''' Supplies Idioma, NomeEmpresa and FecharRelatorios to the print methods. Its Produto is set
    ''' in Load, next to that of Funções.
    ''' </summary>
    Private ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Run numbers under which ImprimirEtiquetaArtigosArmazemTotal inserted RelArtigoEtq rows.
    ''' Those rows stay in the table while the form is open and are deleted together in FormClosing.
    ''' </summary>
    Private ReadOnly Relatorios As New List(Of Integer)
    ''' <summary>
    ''' Event guard. While it is False, the two combo SelectedValueChanged handlers do nothing, so
    ''' Load can refill the lists without clearing Descritivo or checking Opção4.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Free text typed through Texto_Click and printed through the res_textoimp formula. Changing
    ''' any option or combo clears it, so text entered for one report does not carry over to
    ''' another.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Compared with Artigos.CodArmaze in every warehouse-scoped filter, and stored in each
    ''' RelArtigoEtq row that the bulk-label method inserts.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' Crystal selection formula used for the OpTodos scope. Load removes the "///&lt;--&gt;///"
    ''' marker from it. Each print method then appends it after rewriting {ARQFunc.CodFunCnr} to
    ''' {ARQ03Func.CodFunCnr}.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' Text printed in res_filtroimp for the OpTodos scope. Each print method passes it through
    ''' FixString and turns its line breaks into Crystal concatenations.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Gives the table (Tabela), field (Campo) and direction (Ordem) written into one sort field of
    ''' the loaded report. Depending on the method, that is the first or the fourth sort field.
    ''' </summary>
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' Runs on every way the form can close, including Cancel, so label rows never outlive the
    ''' dialog.
    ''' </summary>
    Private Sub ImprimirMaterial_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each Registo As Integer In Relatorios
            ' Registo is an Integer, so it goes into the statement as a bare numeric literal that
            ' matches the UltRegTrb value written at insert time.
            Funções.BDDelete("DELETE FROM RelArtigoEtq WHERE UltRegTrb = " & Registo)
        Next
        ' Emptying the list means a later close event cannot issue the same deletes twice.
        Relatorios.Clear()
    End Sub

    ''' <summary>
    ''' Sets captions and refills the two combos while keeping their current choice. For the
    ''' "MestreArtigos" tag it also hides the warehouse-only options and compacts the layout.
    ''' </summary>
    Private Sub ImprimirMaterial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holds the combo index to restore. It is reused for both combos, and each With block
        ' overwrites it before use.
        Dim Indice As Integer = 0
        ' Produto has to be assigned before the first LoadString call below.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Me.Text = .LoadString("F0176")
            GBRelatório.Text = .LoadString("F0070")
            Opção3.Text = .LoadString("F0078")
            Opção4.Text = .LoadString("F1800") & ":"
            Opção5.Text = .LoadString("F0079")
            Opção6.Text = .LoadString("F0177")
            Opção7.Text = .LoadString("F2176")
            Opção8.Text = .LoadString("F4128")
            Opção9.Text = .LoadString("F3666")
            Texto.Text = .LoadString("F0071")
            GBListagem.Text = .LoadString("F0072")
            ParaEcrã.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With
        ' Removes the marker string before any print method appends Condição to a report formula.
        Condição = Condição.Replace("///<-->///", "")

        ' The guard is dropped around the refill because both Clear and setting SelectedIndex
        ' raise SelectedValueChanged. Without the guard, that event would check Opção4 and wipe
        ' Descritivo during load.
        Alterar = False : With CBEtiqueta
            ' If the list already has items, the current index is kept, so a refill leaves the
            ' chosen entry selected. An empty list starts at 0.
            If .Items.Count <> 0 Then Indice = .SelectedIndex Else Indice = 0
            .Items.Clear()
            .Items.Add(Funções.LoadString("F3257"))
            .Items.Add(Funções.LoadString("F3258"))
            ' Index 0 leads OK_Click to per-article labels (ImprimirEtiquetaArtigoArmazem). Index
            ' 1 leads to stock-quantity labels (ImprimirEtiquetaArtigosArmazemTotal).
            .SelectedIndex = Indice
        End With : Alterar = True

        ' Same refill pattern for the layout combo.
        Alterar = False : With CBModelo
            If .Items.Count <> 0 Then Indice = .SelectedIndex Else Indice = 0
            .Items.Clear()
            ' The three entries share one caption plus " 01", " 02" or " 03". Indexes 0, 1 and 2
            ' pick the plain, "A" and "B" report files in both label methods.
            .Items.Add(Funções.LoadString("F0554") & " 01")
            .Items.Add(Funções.LoadString("F0554") & " 02")
            .Items.Add(Funções.LoadString("F0554") & " 03")
            .SelectedIndex = Indice
        End With : Alterar = True

        ' In this mode the label options and Opção7, Opção8 and Opção9 are hidden, because their
        ' methods all filter on Artigos.CodArmaze. Opção5 and Opção6 move up, and the group box,
        ' list box, text button and action buttons are resized and moved to close the gap.
        If Me.Tag = "MestreArtigos" Then
            Opção4.Visible = False
            CBEtiqueta.Visible = False
            CBModelo.Visible = False
            Opção5.Location = New Point(18, 45)
            Opção6.Location = New Point(18, 70)
            Opção7.Visible = False
            Opção8.Visible = False
            Opção9.Visible = False
            GBRelatório.Size = New Size(400, 102)
            GBListagem.Location = New Point(10, 224)
            Texto.Location = New Point(10, 302)
            OK.Location = New Point(254, 302)
            Cancelar.Location = New Point(335, 302)
        End If

        ' Starts each opening of the form with no free text.
        Descritivo = ""
        ' Gives OK the initial focus.
        OK.Select()

    End Sub

    ''' <summary>
    ''' Closes the dialog without printing.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The label combos only apply to label printing, so opening either list switches the report
    ''' choice to Opção4.
    ''' </summary>
    Private Sub CBEtiqueta_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEtiqueta.DropDown
        Opção4.Checked = True
    End Sub

    ''' <summary>
    ''' In a single-line If, both statements after the colon belong to the Then, so neither runs
    ''' while Load holds Alterar False.
    ''' </summary>
    Private Sub CBEtiqueta_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEtiqueta.SelectedValueChanged
        If Alterar Then Descritivo = "" : Opção4.Checked = True
    End Sub

    ''' <summary>
    ''' Same as the other combo: opening the layout list selects the label option.
    ''' </summary>
    Private Sub CBModelo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBModelo.DropDown
        Opção4.Checked = True
    End Sub

    ''' <summary>
    ''' A new layout choice clears any typed text and selects the label option, except during the
    ''' Load refill.
    ''' </summary>
    Private Sub CBModelo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBModelo.SelectedValueChanged
        If Alterar Then Descritivo = "" : Opção4.Checked = True
    End Sub

    ''' <summary>
    ''' The checks below are independent Ifs, so each checked option runs in turn, in order from
    ''' Opção3 to Opção9. Each print method catches its own exceptions inside its Try, so an error
    ''' in one method does not skip the ones after it.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        ' The wait cursor and the disabled OK button stay in place until every selected report has
        ' been shown or printed.
        Cursor = Cursors.WaitCursor
        OK.Enabled = False

        ' Opção3 and the two options after Opção4 choose the warehouse or the master variant by
        ' Tag. A Tag other than these two strings prints nothing for those options.
        If Opção3.Checked Then
            If Me.Tag = "Armazem" Then
                ImprimirFichasArtigoArmazem()
            ElseIf Me.Tag = "MestreArtigos" Then
                ImprimirFichasArtigoMestreArtigos()
            End If
        End If

        ' The label choice does not depend on Tag. If CBEtiqueta has no selection (index -1),
        ' neither method is called.
        If Opção4.Checked Then
            If CBEtiqueta.SelectedIndex = 0 Then
                ImprimirEtiquetaArtigoArmazem()
            ElseIf CBEtiqueta.SelectedIndex = 1 Then
                ImprimirEtiquetaArtigosArmazemTotal()
            End If
        End If

        ' For "Armazem", the warehouse variant filters on Artigos and CodArmaze. For
        ' "MestreArtigos", the master variant filters only on MestreArtigos.CodArtigo.
        If Opção5.Checked Then
            If Me.Tag = "Armazem" Then
                ImprimirListSimplesArtigosArmazem()
            ElseIf Me.Tag = "MestreArtigos" Then
                ImprimirListSimplesArtigosMestreArtigos()
            End If
        End If

        ' Same Tag dispatch, for the detailed list.
        If Opção6.Checked Then
            If Me.Tag = "Armazem" Then
                ImprimirListDetalhadaNormaMateriaisArmazem()
            ElseIf Me.Tag = "MestreArtigos" Then
                ImprimirListDetalhadaNormaMateriaisMestreArtigos()
            End If
        End If

        ' Opção7, Opção8 and Opção9 call warehouse-scoped methods directly. Load hides them for
        ' the "MestreArtigos" tag.
        If Opção7.Checked Then
            ImprimirValoresStock()
        End If

        If Opção8.Checked Then
            ImprimirExistenciaStock()
        End If

        If Opção9.Checked Then
            ImprimirUltimosMovimentos()
        End If

        ' Re-enables the form after all reports, including any modal viewers, have returned.
        OK.Enabled = True
        Cursor = Cursors.Default

        ' When this setting is on, the dialog closes after one round of printing. FormClosing
        ' still deletes any label rows.
        If Propriedades.FecharRelatorios Then
            Me.DialogResult = DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' One handler for all seven options. It also fires when an option becomes unchecked, and in
    ''' both cases the typed description is cleared.
    ''' </summary>
    Private Sub Opção3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opção3.CheckedChanged, Opção4.CheckedChanged, Opção5.CheckedChanged, Opção6.CheckedChanged, Opção7.CheckedChanged, Opção8.CheckedChanged, Opção9.CheckedChanged
        Descritivo = ""
    End Sub

    ''' <summary>
    ''' Prompts for the free text, using the caption of the first checked option as the prompt.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.Click
        ' This local variable hides the form's Texto button inside the method, so every use of
        ' Texto below refers to the string.
        Dim Texto As String = String.Empty
        If Opção3.Checked = True Then
            Texto = Opção3.Text
        ElseIf Opção4.Checked = True Then
            ' For labels, the prompt also names the chosen label type and layout, in the form
            ' "<Opção4 caption> <CBEtiqueta text> - <CBModelo text>".
            Texto = Opção4.Text & " " & CBEtiqueta.Text & " - " & CBModelo.Text
        ElseIf Opção5.Checked = True Then
            Texto = Opção5.Text
        ElseIf Opção6.Checked = True Then
            Texto = Opção6.Text
        ElseIf Opção7.Checked = True Then
            Texto = Opção7.Text
        ElseIf Opção8.Checked = True Then
            Texto = Opção8.Text
        ElseIf Opção9.Checked = True Then
            Texto = Opção9.Text
        End If
        ' InputBox returns an empty string when the user cancels, so cancelling clears any earlier
        ' text.
        Descritivo = InputBox(Texto, Funções.LoadString("F0083"))
    End Sub

    ''' <summary>
    ''' Builds a Crystal formula for the warehouse plus every row selected in Principal.ListView.
    ''' For example, with Armazem "A1" and selected codes "X" and "Y" (values FixString leaves
    ''' unchanged), the result is "{Artigos.CodArmaze} = 'A1' AND ({Artigos.CodArtigo} = 'X' OR
    ''' {Artigos.CodArtigo} = 'Y') ".
    ''' </summary>
    Private Function FiltroArtigosArmazemSeleccionados() As String
        ' The local Filtro hides the public field Filtro within this function.
        Dim Filtro As String = "{Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "' AND ("
        For Each Item As ListViewItem In Principal.ListView.SelectedItems
            ' Only the first item finds the string ending in "(". Every later item finds a
            ' trailing space and gets "OR " before it. The text of each ListViewItem is used as
            ' the article code.
            Filtro = Filtro & If(Filtro.EndsWith("("), "", "OR ") & "{Artigos.CodArtigo} = '" & Funções.FixString(Item.Text) & "' "
        Next
        ' Trim removes the space left after the last term before the closing parenthesis. The
        ' trailing space lets more text be appended.
        Return Filtro.Trim & ") "
    End Function

    ''' <summary>
    ''' Master-table version without a warehouse term. With "X" and "Y" selected, it returns
    ''' "({MestreArtigos.CodArtigo} = 'X' OR {MestreArtigos.CodArtigo} = 'Y') ".
    ''' </summary>
    Private Function FiltroArtigosMestreArtigoSeleccionados() As String
        Dim Filtro As String = "("
        For Each Item As ListViewItem In Principal.ListView.SelectedItems
            ' Testing for exactly "(" works here because the string starts as that single
            ' character, so only the first item skips the "OR ".
            Filtro = Filtro & If(Filtro = "(", "", "OR ") & "{MestreArtigos.CodArtigo} = '" & Funções.FixString(Item.Text) & "' "
        Next
        Return Filtro.Trim & ") "
    End Function

    ''' <summary>
    ''' Prints one label per matching article in the warehouse, using the layout that CBModelo
    ''' selects. Unlike the stock-quantity labels, it filters the report directly and writes nothing
    ''' to the database.
    ''' </summary>
    Public Sub ImprimirEtiquetaArtigoArmazem()
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' If CBModelo has no selection, no file is loaded and Rel stays the empty document created
        ' above.
        If CBModelo.SelectedIndex = 0 Then
            CarregarRelatorio("EtqArt", Rel)
        ElseIf CBModelo.SelectedIndex = 1 Then
            CarregarRelatorio("EtqArtA", Rel)
        ElseIf CBModelo.SelectedIndex = 2 Then
            CarregarRelatorio("EtqArtB", Rel)
        End If
        If Rel IsNot Nothing Then
            Try
                ' OpUm.Tag holds the article code and is matched together with the warehouse. &=
                ' and += both concatenate strings here, appending to any formula already saved in
                ' the report.
                If OpUm.Checked Then
                    Rel.RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                ElseIf OpSel.Checked Then
                    Rel.RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                ElseIf OpTodos.Checked Then
                    ' Renames the ARQFunc field reference in the caller's condition to ARQ03Func,
                    ' the table that the SQL of the stock-quantity labels also joins.
                    Rel.RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                End If
                ' Only the first sort field is replaced, and only if the layout has one. A Tabela
                ' or Campo not present in the report raises an error, which the Catch below shows.
                If Rel.DataDefinition.SortFields.Count >= 1 Then
                    Rel.DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    Rel.DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If
                ' Label layouts only receive the language formula, set as a quoted Crystal string
                ' literal.
                For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rel.DataDefinition.FormulaFields
                    If Formula.Name = "idioma" Then
                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    End If
                Next
                ' Screen and printer are separate checks. When both are ticked, printing starts
                ' only after the modal viewer has been closed.
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2656") & " - " & CBModelo.Text
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Closes and disposes the report on every path. Because the viewer is modal, the
                ' user has already closed it by this point.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints as many labels per article as whole units in stock. It selects articles by SQL,
    ''' inserts one RelArtigoEtq row per unit under a new run number, and filters the report on that
    ''' run number alone.
    ''' </summary>
    Public Sub ImprimirEtiquetaArtigosArmazemTotal()
        Dim RelArtEtq As Integer = 0
        ' The local Condição hides the public field Condição. It holds SQL, not a Crystal formula,
        ' so field names appear without braces.
        Dim Condição As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim Registos As Boolean = False
        If CBModelo.SelectedIndex = 0 Then
            CarregarRelatorio("EtqArtTot", Rel)
        ElseIf CBModelo.SelectedIndex = 1 Then
            CarregarRelatorio("EtqArtTotA", Rel)
        ElseIf CBModelo.SelectedIndex = 2 Then
            CarregarRelatorio("EtqArtTotB", Rel)
        End If
        If Rel IsNot Nothing Then
            Try
                ' Each scope's condition ends with a space, because the SELECT below places it
                ' directly before "ORDER BY".
                If OpUm.Checked Then
                    Condição = "WHERE Artigos.CodArmaze = '" & Funções.FixString(Me.Armazem) & "' AND Artigos.CodArtigo = '" & Funções.FixString(OpUm.Tag) & "' "
                ElseIf OpSel.Checked Then
                    ' Same pattern as FiltroArtigosArmazemSeleccionados, written in SQL syntax.
                    Condição = "WHERE Artigos.CodArmaze = '" & Funções.FixString(Me.Armazem) & "' AND ("
                    For Each Item As ListViewItem In Principal.ListView.SelectedItems
                        Condição = Condição & If(Condição.EndsWith("("), "", "OR ") & "Artigos.CodArtigo = '" & Funções.FixString(Item.Text) & "' "
                    Next
                    Condição = Condição.Trim & ") "
                ElseIf OpTodos.Checked Then
                    ' OpTodos uses Principal.CondiçãoMateriaisArmazem instead of Me.Condição. If
                    ' the user's NroNormaMateriais is nonzero, it also restricts rows to
                    ' ARQ03Func.CodFunCnr equal to the user's CodFuncionario. If NroNormaMateriais
                    ' is 0, nothing is added.
                    Condição = Principal.CondiçãoMateriaisArmazem & If(Principal.Utilizador.NroNormaMateriais = 0, "", "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ")
                End If
                ' Both joins are LEFT JOINs, so every matching Artigos row is returned even if it
                ' has no MestreArtigos or ARQ03Func match. If no scope option is checked, the
                ' WHERE part is empty and every article is read.
                Condição = "SELECT Artigos.CodArtigo, Artigos.SldExsArt FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON ARQ03Func.CodClasse = MestreArtigos.CodClasse AND ARQ03Func.CodFamLia = MestreArtigos.CodFamLia AND ARQ03Func.CodSubFml = MestreArtigos.CodSubFml) " & Condição & "ORDER BY Artigos.CodArtigo"
                Using DSet As DataSet = Funções.BDSelect(Condição)
                    ' No run number is allocated when the query returns nothing. Registos then
                    ' stays False, and the message below is shown instead of a report.
                    If DSet.Tables.Count <> 0 AndAlso DSet.Tables(0).Rows.Count <> 0 Then
                        ' Called once per run, so every row inserted below shares this UltRegTrb
                        ' value.
                        RelArtEtq = Funções.CalcularCódigoRelEtiquetaArtigo
                        For Each DRow As DataRow In DSet.Tables(0).Rows
                            ' Rows with a null or empty code, or a null stock value, produce no
                            ' labels.
                            If Not DRow.IsNull("CodArtigo") AndAlso DRow("CodArtigo") <> "" AndAlso Not DRow.IsNull("SldExsArt") Then
                                ' Only whole units count. A stock of 3.7 floors to 3, giving three
                                ' rows (i = 0, 1, 2). A stock of 0.4 floors to 0 and is skipped. A
                                ' stock of -2.5 floors to -3, and the loop from 0 to -4 runs zero
                                ' times.
                                If Math.Floor(DRow("SldExsArt")) <> 0 Then
                                    For i As Integer = 0 To Math.Floor(DRow("SldExsArt")) - 1
                                        ' Upper bound 2 gives the three elements filled below. A
                                        ' fresh array is built for each inserted row.
                                        Dim Parametros(2) As Param
                                        Parametros(0).Campo = "UltRegTrb"
                                        Parametros(0).Tipo = DbType.Double
                                        ' The run number is written as a Double column value. The
                                        ' report filter and the delete in FormClosing match it
                                        ' numerically.
                                        Parametros(0).Valor = RelArtEtq
                                        Parametros(1).Campo = "CodArmaze"
                                        Parametros(1).Tipo = DbType.String
                                        Parametros(1).Valor = Me.Armazem
                                        Parametros(2).Campo = "CodArtigo"
                                        Parametros(2).Tipo = DbType.String
                                        Parametros(2).Valor = DRow("CodArtigo")
                                        ' BDInserir reports success as a Boolean. One successful
                                        ' insert is enough to print. A failed insert is skipped
                                        ' without a message.
                                        If Funções.BDInserir("RelArtigoEtq", Parametros) Then
                                            Registos = True
                                        End If
                                    Next
                                End If
                            End If
                        Next
                        ' The run number is recorded whenever the query returned rows, even if
                        ' every row was skipped or failed to insert, so FormClosing also issues a
                        ' delete for it.
                        Relatorios.Add(RelArtEtq)
                    End If
                    DSet.Clear()
                End Using
                ' The report selects only this run's rows. The article filter has already been
                ' applied when the rows were inserted, so it is not repeated here.
                If Registos Then
                    Rel.RecordSelectionFormula += "{RelArtigoEtq.UltRegTrb} = " & RelArtEtq
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rel.DataDefinition.FormulaFields
                        If Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        End If
                    Next
                    If ParaEcrã.Checked Then
                        With Relatório
                            .CRViewer.ReportSource = Rel
                            ' The title reuses the caption key of the second CBEtiqueta entry,
                            ' instead of the CBModelo text used by the per-article labels.
                            .Text = Funções.LoadString("F2656") & " - " & Funções.LoadString("F3258")
                            .ShowDialog()
                        End With
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rel)
                    End If
                Else
                    ' Shown when no label row was inserted, whether the query found nothing or
                    ' every article had less than one whole unit.
                    MsgBox(Funções.LoadString("F3259"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the ExsStk report for one article, the selected articles, or all articles in scope.
    ''' Unlike the label methods, it fills a set of caption formulas and replaces the fourth sort
    ''' field.
    ''' </summary>
    Public Sub ImprimirExistenciaStock()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ExsStk", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                        ' For OpUm, the printed filter text is a caption followed by OpUm.Text.
                        ' For OpSel, it is OpSel.Text. For OpTodos, it is the caller's Filtro.
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        ' Inside the single-quoted res_filtroimp literal, each CR becomes a
                        ' Crystal concatenation with Chr(10), and each LF is dropped. For example,
                        ' "A" + CRLF + "B" becomes "A' + Chr(10) + 'B", and the formula text
                        ' becomes 'A' + Chr(10) + 'B'.
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' This layout's configurable sort is at index 3, so it is replaced only when
                    ' at least four sort fields exist. The first three keep their saved
                    ' definitions.
                    If .DataDefinition.SortFields.Count >= 4 Then
                        .DataDefinition.SortFields(3).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(3).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Formulas are matched by exact name, and any name not listed keeps the text
                    ' saved in the report. Caption values from LoadImpString are wrapped in quotes
                    ' directly, while the company name, language and description go through
                    ' FixString first.
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4128") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            ' Selecao has already gone through FixString and the newline
                            ' conversion, so it is inserted without further processing.
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_exist" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Formula.Name = "res_stkseg" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4129") & "'"
                        ElseIf Formula.Name = "res_stkmin" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4130") & "'"
                        ElseIf Formula.Name = "res_stkmax" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4131") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With
                ' The window title comes from LoadString, while the captions inside the report
                ' come from LoadImpString.
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F4128")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Warehouse variant of the ArtFich2 layout. It uses the same three scopes as the other
    ''' warehouse methods, replaces the first sort field, and sets a longer list of captions, many
    ''' of which end in a colon.
    ''' </summary>
    Public Sub ImprimirFichasArtigoArmazem()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtFich2", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' This layout's configurable sort is at index 0.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Captions that end in ":" are printed as labels in front of a value.
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0179") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_classe" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0161") & ":'"
                        ElseIf Formula.Name = "res_familia" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0162") & ":'"
                        ElseIf Formula.Name = "res_subfamilia" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0163") & ":'"
                        ElseIf Formula.Name = "res_codint" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0708") & ":'"
                        ElseIf Formula.Name = "res_codfab" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0182") & ":'"
                        ElseIf Formula.Name = "res_codext" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1952") & ":'"
                        ElseIf Formula.Name = "res_caract" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0623") & "'"
                        ElseIf Formula.Name = "res_stock" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1943") & "'"
                        ElseIf Formula.Name = "res_stkmaximo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1955") & "'"
                        ElseIf Formula.Name = "res_stkminimo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1956") & "'"
                        ElseIf Formula.Name = "res_sldactual" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1958") & "'"
                        ElseIf Formula.Name = "res_cstmed" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1959") & ":'"
                        ElseIf Formula.Name = "res_local" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2018") & ":'"
                        ElseIf Formula.Name = "res_critico" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3009") & "'"
                        ElseIf Formula.Name = "res_obs" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0134") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With
                ' The title uses the same key as res_tit, so the window and the report heading
                ' match.
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0179")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Master-table variant using ArtFich1. The single and selected scopes match only
    ''' MestreArtigos.CodArtigo, with no warehouse term, so Armazem is not used here.
    ''' </summary>
    Public Sub ImprimirFichasArtigoMestreArtigos()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtFich1", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        ' Unlike the warehouse variants, only the article code is compared.
                        .RecordSelectionFormula &= "{MestreArtigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosMestreArtigoSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0179") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_classe" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0161") & ":'"
                        ElseIf Formula.Name = "res_familia" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0162") & ":'"
                        ElseIf Formula.Name = "res_subfamilia" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0163") & ":'"
                        ElseIf Formula.Name = "res_codint" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0708") & ":'"
                        ElseIf Formula.Name = "res_codfab" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0182") & ":'"
                        ElseIf Formula.Name = "res_codext" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1952") & ":'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & ":'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                        ElseIf Formula.Name = "res_caract" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0623") & "'"
                        ElseIf Formula.Name = "res_obs" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0134") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        ElseIf Formula.Name = "res_armazens" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1941") & "'"
                        End If
                    Next
                    ' Subreport formula fields are a separate collection, so the subreport named
                    ' "Armazens" gets its own captions. Subreports with other names are left
                    ' unchanged.
                    For Each Report As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        If Report.Name = "Armazens" Then
                            For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                                If Formula.Name = "res_cod" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                                ElseIf Formula.Name = "res_dsc" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                ElseIf Formula.Name = "res_exist" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F1951") & "'"
                                ElseIf Formula.Name = "res_cst" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0200") & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0179")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Warehouse variant of the detailed list (ArtList4). It shares its title key with the master
    ''' variant and replaces the fourth sort field.
    ''' </summary>
    Public Sub ImprimirListDetalhadaNormaMateriaisArmazem()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtList4", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' As in ImprimirExistenciaStock, only the fourth sort field is configurable,
                    ' and it is replaced only when the layout has four or more.
                    If .DataDefinition.SortFields.Count >= 4 Then
                        .DataDefinition.SortFields(3).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(3).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0183") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_local" Then
                            ' Only the warehouse lists fill res_local. The master lists have no
                            ' such formula in their chain.
                            Formula.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        ElseIf Formula.Name = "res_exist" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0183")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Master variant of the detailed list (ArtList2). It filters on MestreArtigos.CodArtigo and
    ''' replaces the fourth sort field.
    ''' </summary>
    Public Sub ImprimirListDetalhadaNormaMateriaisMestreArtigos()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtList2", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{MestreArtigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosMestreArtigoSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' Replaced only when the layout has at least four sort fields.
                    If .DataDefinition.SortFields.Count >= 4 Then
                        .DataDefinition.SortFields(3).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(3).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0183") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0183")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Warehouse variant of the simple list (ArtList3). It replaces the first sort field and fills
    ''' the same column captions as the detailed warehouse list.
    ''' </summary>
    Public Sub ImprimirListSimplesArtigosArmazem()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtList3", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' The simple lists use the first sort field, unlike the detailed lists, which
                    ' use the fourth.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0184") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_local" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        ElseIf Formula.Name = "res_exist" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0184")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Master variant of the simple list (ArtList1). The single and selected scopes compare only
    ''' MestreArtigos.CodArtigo.
    ''' </summary>
    Public Sub ImprimirListSimplesArtigosMestreArtigos()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtList1", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{MestreArtigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosMestreArtigoSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' The first sort field is replaced whenever the layout defines any sort.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0184") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0184")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the ArtList5 report for articles in the warehouse scope. It fills captions for the
    ''' last entry, supplier, entry document, last exit and last inventory columns.
    ''' </summary>
    Public Sub ImprimirUltimosMovimentos()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtList5", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' The configurable sort is at index 0 in this layout.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4186") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_ultentrada" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4187") & "'"
                        ElseIf Formula.Name = "res_forncd" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_docent" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3867") & "'"
                        ElseIf Formula.Name = "res_ultsaida" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4188") & "'"
                        ElseIf Formula.Name = "res_ultinventario" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4189") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The viewer is modal, so printing (if also ticked) and disposal happen only after
                ' the user closes it.
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F4186")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the ArtVlrStk report for the warehouse scope. It replaces the fourth sort field and
    ''' adds captions for value, subtotal and total to the usual column captions.
    ''' </summary>
    Public Sub ImprimirValoresStock()
        Dim Selecao As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("ArtVlrStk", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    If OpUm.Checked Then
                        .RecordSelectionFormula &= "{Artigos.CodArtigo} = '" & Funções.FixString(OpUm.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "'"
                        Selecao = Funções.LoadImpString("F0178") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroArtigosArmazemSeleccionados()
                        Selecao = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        .RecordSelectionFormula += Replace(Me.Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}")
                        Selecao = Funções.FixString(Me.Filtro)
                        Selecao = Replace(Selecao, vbCr, "' + Chr(10) + '")
                        Selecao = Replace(Selecao, vbLf, "")
                    End If
                    ' Replaced only when the layout has at least four sort fields. The earlier
                    ' sort fields keep their saved definitions.
                    If .DataDefinition.SortFields.Count >= 4 Then
                        .DataDefinition.SortFields(3).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(3).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2176") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Selecao & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Me.Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_local" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        ElseIf Formula.Name = "res_exist" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_valor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Formula.Name = "res_subtot" Then
                            ' The subtotal and total captions end in a colon, like the other
                            ' labels printed in front of a value.
                            Formula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Formula.Name = "res_total" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2176")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Same cleanup as the other print methods: the report is closed and disposed
                ' whether it was shown, printed or failed.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

End Class
