' Handles the Apply button of the indicator registration form, choosing what to do from the string
' stored in the form's Tag. Twelve values are recognised, built from the prefixes Abrir, Calcular
' and Incluir with the suffixes E, O, P and T. Each branch first passes the current user from
' Principal.Utilizador and a permission code to Funções.VerificarAcesso, mapping suffix E to
' ANE001, T to ANE002, O to ANE003 and P to ANE004, and does nothing more when that call returns
' False. Abrir and Calcular branches then call GravarIndicador and, on success, disable Aplicar.
' Incluir branches also save through GravarIndicador, but on success they reset the form for the
' next entry: they clear the code, description and formula, set the year to the current year,
' recompute the analysis period, empty or blank the LVIndicador grid, call IncluirInd and return
' focus to the code box. The class fields Alterar and IncluirIndicador are switched in a fixed
' order around that reset.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every click of Aplicar and reads Me.Tag again in each of the twelve If blocks. The
    ''' blocks compare against distinct strings and are not chained with ElseIf, so a given Tag
    ''' value enters one block. A Tag that matches none of them makes the click do nothing at all.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' The Abrir modes only save and lock the button. Unlike the Incluir modes, they leave
        ' every field as it is after a successful save, so the saved values stay on screen.
        If Me.Tag = "AbrirIndE" Then
            ' The permission code follows the suffix of the Tag, not its prefix: AbrirIndE,
            ' CalcularIndE and IncluirIndE all check ANE001. When VerificarAcesso returns False,
            ' GravarIndicador is not called and Aplicar keeps its current state.
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
                ' Only a True result from GravarIndicador disables the button. A False result
                ' leaves Aplicar enabled, so the user can correct the data and click again.
                If GravarIndicador() Then
                    ' Disabling Aplicar after a save stops a second click from saving the same
                    ' data again. It stays disabled until some other code in the class enables it.
                    Aplicar.Enabled = False
                End If
            End If
        End If


        ' Suffix O pairs with ANE003 in all three O blocks, so one permission code governs
        ' opening, calculating and including these indicators.
        If Me.Tag = "AbrirIndO" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If


        ' Suffix P checks ANE004. The codes do not follow the order of the blocks: T, checked
        ' next, uses ANE002, while O uses ANE003.
        If Me.Tag = "AbrirIndP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If


        ' The T branch checks ANE002, the same code that CalcularIndT and IncluirIndT use below.
        If Me.Tag = "AbrirIndT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        ' On this button the Calcular modes behave exactly like the Abrir modes: access check,
        ' save, then disable Aplicar. Only the suffix, through its permission code, changes
        ' anything here.
        If Me.Tag = "CalcularIndE" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If


        ' CalcularIndO repeats the O-to-ANE003 mapping. If a mapping changes, the Abrir and
        ' Incluir blocks for the same suffix need the same change to stay consistent.
        If Me.Tag = "CalcularIndO" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If


        ' CalcularIndP checks ANE004, as AbrirIndP and IncluirIndP do.
        If Me.Tag = "CalcularIndP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If


        ' CalcularIndT checks ANE002. It is the last of the blocks that only save and lock the
        ' button.
        If Me.Tag = "CalcularIndT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
                If GravarIndicador() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        ' The Incluir modes support entering indicators one after another. After each successful
        ' save the form is wiped and prepared for the next entry instead of staying on the saved
        ' record.
        If Me.Tag = "IncluirIndE" Then
            ' If this check fails, none of the flag handling, saving or clearing below takes
            ' place.
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then


                ' A non-empty CodIndicador.Tag raises IncluirIndicador before GravarIndicador is
                ' called. With an empty Tag the flag keeps whatever value it already had. The
                ' repeated Me.Tag comparison is always true inside this block, and VB's And
                ' evaluates both operands.
                If Me.Tag = "IncluirIndE" And CodIndicador.Tag <> "" Then
                    IncluirIndicador = True
                End If

                ' If the save fails, none of the reset below runs. IncluirIndicador may stay True,
                ' the fields keep the user's input, and Aplicar stays enabled for another attempt.
                If GravarIndicador() Then

                    ' Alterar is lowered before any field is touched and raised again only at the
                    ' very end. It is therefore False throughout the clearing,
                    ' CalcularPeriodoAnalise, the CBAplica index change and IncluirInd.
                    Alterar = False
                    ' IncluirIndicador is reset right after a successful save. The next entry
                    ' starts with the flag False unless CodIndicador.Tag is filled in again before
                    ' Aplicar is clicked.
                    IncluirIndicador = False

                    'LIMPA OS CAMPOS
                    CodIndicador.Tag = ""
                    ' Both Tag and Text of CodIndicador are emptied. The Tag matters because the
                    ' check above reads it to decide whether to raise IncluirIndicador on the next
                    ' save.
                    CodIndicador.Text = ""
                    DscIndicador.Text = ""
                    ' Now.Year is an Integer and is converted to text implicitly, so the year box
                    ' shows the current year rather than the year of the indicator just saved.
                    Ano.Text = Now.Year
                    ' This is called only after Ano has been reset, so any value it reads from the
                    ' year box is already the current year.
                    CalcularPeriodoAnalise()
                    ' Formula holds data in its Tag as well as its Text, so both are cleared to
                    ' keep the previous formula out of the next indicator.
                    Formula.Text = ""
                    Formula.Tag = ""
                    ' There are two ways to reset the grid. When CBAplica is not on its first
                    ' entry, the whole grid is emptied and the selector goes back to index 0. When
                    ' it is already on index 0, the row is kept and only the value cells of the
                    ' first row are blanked.
                    If CBAplica.SelectedIndex <> 0 Then
                        ' Items are cleared before CBAplica changes, so the grid is already empty
                        ' when the new index is applied.
                        LVIndicador.Items.Clear()
                        ' Assigning SelectedIndex raises SelectedIndexChanged when the index
                        ' actually changes. That always happens here, because this branch is
                        ' entered only when the index was not 0.
                        CBAplica.SelectedIndex = 0
                        ' CBAplica.Tag is set to the Integer 0, not a string, matching the new
                        ' index.
                        CBAplica.Tag = 0
                    Else

                        ' CBPeriodo decides which cells are blanked. Indexes 0 and 1 clear
                        ' subitems 1 to 12 plus up to two extra cells, and index 2 clears subitems
                        ' 1 to 5 plus up to two extra. Any other index clears nothing. Items(0)
                        ' must exist, or the access throws.
                        Select Case CBPeriodo.SelectedIndex
                            ' Only the first row is cleared. Its item text, which is SubItems(0),
                            ' is left alone, so the row label stays while every value cell and its
                            ' Tag are emptied.
                            Case Is = 0

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    ' The extra cells depend on CBResultado: subitem 13 is cleared
                                    ' for indexes 0, 1 and 2, and subitem 14 only for index 0. For
                                    ' example, with CBResultado at 1 the reset clears subitems 1
                                    ' to 13 and leaves 14 untouched. With CBResultado at 3 it
                                    ' stops at 12.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    ' Subitem 14 is reached only when CBResultado is 0, the same
                                    ' case in which subitem 13 is also cleared.
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' Index 1 clears exactly the same cells as index 0, including the
                            ' CBResultado-dependent subitems 13 and 14.
                            Case Is = 1

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' Index 2 uses a shorter row: five base value cells, with the
                            ' CBResultado-dependent cells at subitems 6 and 7.
                            Case Is = 2

                                ' This is still the first row only. Cells beyond the ones listed
                                ' here are not touched for this period layout.
                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    ' The rule is the same as in the longer layouts, shifted down:
                                    ' CBResultado 0, 1 or 2 clears subitem 6. For example,
                                    ' CBPeriodo 2 with CBResultado 2 clears subitems 1 to 6 and
                                    ' leaves 7. With CBResultado 0 it clears 1 to 7.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(6).Tag = ""
                                        .SubItems(6).Text = ""
                                    End If
                                    ' Subitem 7 takes the place that subitem 14 has in the
                                    ' twelve-cell layouts and is cleared only for CBResultado 0.
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(7).Tag = ""
                                        .SubItems(7).Text = ""
                                    End If
                                End With


                        End Select
                    End If

                    ' IncluirInd runs once the form is blank. A False result sets DialogResult to
                    ' Cancel, which ends the form when it was shown with ShowDialog. The lines
                    ' below still run in either case.
                    If Not IncluirInd() Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    End If


                    ' Focus returns to the code box, so the next indicator's code can be typed
                    ' straight away.
                    ActiveControl = CodIndicador
                    ' Aplicar is disabled again after the reset. It stays off until other code in
                    ' the class enables it.
                    Aplicar.Enabled = False
                    ' Alterar is raised only now, after the fields, the grid and IncluirInd have
                    ' all been handled.
                    Alterar = True

                End If


            End If
        End If

        ' IncluirIndO repeats the IncluirIndE sequence step for step, and only the permission code
        ' differs. A change to one Incluir block therefore needs matching changes in the other
        ' three.
        If Me.Tag = "IncluirIndO" Then
            ' ANE003 guards this block, as it does AbrirIndO and CalcularIndO.
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then


                ' As in the E block, a non-empty CodIndicador.Tag raises IncluirIndicador ahead of
                ' the save. An empty Tag leaves the flag unchanged.
                If Me.Tag = "IncluirIndO" And CodIndicador.Tag <> "" Then
                    IncluirIndicador = True
                End If

                ' If the save fails, the O fields stay as entered and everything up to the end of
                ' this block is skipped.
                If GravarIndicador() Then

                    ' The flag order matches the E block: Alterar becomes False here and True
                    ' after IncluirInd.
                    Alterar = False
                    IncluirIndicador = False

                    'LIMPA OS CAMPOS
                    CodIndicador.Tag = ""
                    CodIndicador.Text = ""
                    DscIndicador.Text = ""
                    Ano.Text = Now.Year
                    ' The period is recalculated after Ano has been set back to the current year.
                    CalcularPeriodoAnalise()
                    Formula.Text = ""
                    Formula.Tag = ""
                    ' When CBAplica is not 0, the grid is discarded entirely. Otherwise the first
                    ' row is kept and blanked according to CBPeriodo.
                    If CBAplica.SelectedIndex <> 0 Then
                        LVIndicador.Items.Clear()
                        CBAplica.SelectedIndex = 0
                        CBAplica.Tag = 0
                    Else
                        ' The cell layout depends on CBPeriodo: indexes 0 and 1 have value cells 1
                        ' to 12, and index 2 has cells 1 to 5. Any other index leaves the row
                        ' untouched.
                        Select Case CBPeriodo.SelectedIndex
                            Case Is = 0

                                ' Items(0) must exist here. With CBAplica at 0, the grid is
                                ' expected to hold at least the first row.
                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    ' For CBResultado 0, both subitems 13 and 14 are cleared. For
                                    ' 1 or 2, only 13 is cleared. For any higher index, neither is
                                    ' touched.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' Index 1 blanks the same twelve cells and the same optional cells as
                            ' index 0.
                            Case Is = 1

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' The short five-cell layout again, with its optional cells at 6 and
                            ' 7.
                            Case Is = 2

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    ' For example, CBResultado 0 clears subitems 6 and 7,
                                    ' CBResultado 1 clears only 6, and CBResultado 3 clears
                                    ' neither.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(6).Tag = ""
                                        .SubItems(6).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(7).Tag = ""
                                        .SubItems(7).Text = ""
                                    End If
                                End With


                        End Select
                    End If

                    ' A False from IncluirInd cancels the dialog, but focus, Aplicar and Alterar
                    ' are still updated afterwards.
                    If Not IncluirInd() Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    End If


                    ' The cursor returns to the emptied code box, ready for the next entry.
                    ActiveControl = CodIndicador
                    Aplicar.Enabled = False
                    Alterar = True

                End If


            End If
        End If

        ' IncluirIndP follows the same steps as the other Incluir blocks, guarded by ANE004.
        If Me.Tag = "IncluirIndP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then


                ' The flag is raised only when a code Tag is present. It is cleared again after a
                ' successful save.
                If Me.Tag = "IncluirIndP" And CodIndicador.Tag <> "" Then
                    IncluirIndicador = True
                End If

                ' Only a successful save starts the reset. On failure the P fields and
                ' IncluirIndicador are left as they were.
                If GravarIndicador() Then

                    Alterar = False
                    IncluirIndicador = False

                    'LIMPA OS CAMPOS
                    CodIndicador.Tag = ""
                    CodIndicador.Text = ""
                    DscIndicador.Text = ""
                    Ano.Text = Now.Year
                    CalcularPeriodoAnalise()
                    Formula.Text = ""
                    Formula.Tag = ""
                    ' The same branch between discarding the whole grid and blanking only the
                    ' first row.
                    If CBAplica.SelectedIndex <> 0 Then
                        LVIndicador.Items.Clear()
                        CBAplica.SelectedIndex = 0
                        CBAplica.Tag = 0
                    Else
                        ' The three CBPeriodo layouts are handled as above. An index outside 0 to
                        ' 2 blanks nothing.
                        Select Case CBPeriodo.SelectedIndex
                            Case Is = 0

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    ' Subitem 13 is cleared for CBResultado 0 to 2 and subitem 14
                                    ' only for 0.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' Identical cell set to index 0.
                            Case Is = 1

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' The five-cell layout, with the optional cells at 6 and 7.
                            Case Is = 2

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    ' CBResultado 0 clears both 6 and 7. CBResultado 1 or 2 clears
                                    ' only 6.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(6).Tag = ""
                                        .SubItems(6).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(7).Tag = ""
                                        .SubItems(7).Text = ""
                                    End If
                                End With


                        End Select
                    End If
                    ' The form is cancelled only when IncluirInd returns False. The final three
                    ' steps run regardless.
                    If Not IncluirInd() Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                    ' Focus, Aplicar and Alterar are handled in the same order as the other
                    ' Incluir blocks.
                    ActiveControl = CodIndicador
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        ' IncluirIndT is the last block. It uses ANE002 and otherwise matches the other three
        ' Incluir blocks.
        If Me.Tag = "IncluirIndT" Then
            ' ANE002 guards this block, as it does AbrirIndT and CalcularIndT.
            If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then


                ' IncluirIndicador is raised ahead of the save when CodIndicador.Tag is not empty.
                If Me.Tag = "IncluirIndT" And CodIndicador.Tag <> "" Then
                    IncluirIndicador = True
                End If

                ' If the save fails, the T fields stay as entered and Aplicar stays enabled.
                If GravarIndicador() Then

                    Alterar = False
                    IncluirIndicador = False

                    'LIMPA OS CAMPOS
                    CodIndicador.Tag = ""
                    CodIndicador.Text = ""
                    DscIndicador.Text = ""
                    Ano.Text = Now.Year
                    CalcularPeriodoAnalise()
                    Formula.Text = ""
                    Formula.Tag = ""
                    ' If CBAplica was moved off index 0, the grid is emptied and the selector is
                    ' reset. Otherwise the first row is blanked in place.
                    If CBAplica.SelectedIndex <> 0 Then
                        LVIndicador.Items.Clear()
                        CBAplica.SelectedIndex = 0
                        CBAplica.Tag = 0
                    Else
                        ' CBPeriodo selects between the twelve-cell layout, for 0 and 1, and the
                        ' five-cell layout, for 2.
                        Select Case CBPeriodo.SelectedIndex
                            Case Is = 0

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    ' For example, with CBResultado 2 this clears subitem 13 but
                                    ' not 14.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' Same cells as index 0.
                            Case Is = 1

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                    .SubItems(8).Tag = ""
                                    .SubItems(8).Text = ""
                                    .SubItems(9).Tag = ""
                                    .SubItems(9).Text = ""
                                    .SubItems(10).Tag = ""
                                    .SubItems(10).Text = ""
                                    .SubItems(11).Tag = ""
                                    .SubItems(11).Text = ""
                                    .SubItems(12).Tag = ""
                                    .SubItems(12).Text = ""
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(13).Tag = ""
                                        .SubItems(13).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(14).Tag = ""
                                        .SubItems(14).Text = ""
                                    End If
                                End With


                            ' The short layout, ending at subitem 7 at most.
                            Case Is = 2

                                With LVIndicador.Items(0)
                                    .SubItems(1).Tag = ""
                                    .SubItems(1).Text = ""
                                    .SubItems(2).Tag = ""
                                    .SubItems(2).Text = ""
                                    .SubItems(3).Tag = ""
                                    .SubItems(3).Text = ""
                                    .SubItems(4).Tag = ""
                                    .SubItems(4).Text = ""
                                    .SubItems(5).Tag = ""
                                    .SubItems(5).Text = ""
                                    ' Subitem 6 is cleared for CBResultado 0, 1 or 2. Subitem 7,
                                    ' checked next, is cleared only for 0.
                                    If CBResultado.SelectedIndex = 0 _
                                        Or CBResultado.SelectedIndex = 1 _
                                        Or CBResultado.SelectedIndex = 2 Then
                                        .SubItems(6).Tag = ""
                                        .SubItems(6).Text = ""
                                    End If
                                    If CBResultado.SelectedIndex = 0 Then
                                        .SubItems(7).Tag = ""
                                        .SubItems(7).Text = ""
                                    End If
                                End With


                        End Select
                    End If
                    ' As in every Incluir block, a False from IncluirInd only sets DialogResult to
                    ' Cancel. The rest of the block still runs.
                    If Not IncluirInd() Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                    ' The reset finishes by focusing the code box, disabling Aplicar and only then
                    ' setting Alterar back to True.
                    ActiveControl = CodIndicador
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If


    End Sub

End Class
