' Drives a form that opens, recalculates or includes a composite indicator for one of four lists
' on Principal (IndicadorE, IndicadorO, IndicadorP, IndicadorT), choosing its behaviour from the
' string held in Me.Tag. The Abrir routines copy the Tag of the row selected in the matching list
' into CodRegisto and then call LerIndicador. OK_Click checks the user's access code for that
' list, saves through GravarIndicador where needed and returns DialogResult.OK.
' ActualizarLabelsResultado renames the result columns from the period combo and
' DataPeriodoAnalise. When Alterar is set, it also blanks the result fields through
' ApagarValoresIndicador, which then calls GravarResultadosIndicador. ApagarIndicador deletes the
' record keyed by CodRegisto from two tables and, in the include modes, drops its row from the
' matching list.
Option Explicit On

Imports Plugin
Imports GalteTra
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each block below compares Me.Tag with a different string, so at most one block runs. A Tag
    ''' that matches none of them, or a failed VerificarAcesso check, leaves DialogResult unset and
    ''' the form stays open. In every mode the lists are checked against these access codes: E
    ''' against ANE001, T against ANE002, O against ANE003 and P against ANE004.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' In the open and calculate modes, Aplicar.Enabled picks the path. When it is enabled, the
        ' form closes with OK only if GravarIndicador returns True, so a failed save keeps the
        ' form open. When it is disabled, the form closes with OK at once and nothing is saved.
        If Me.Tag = "AbrirIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    ' Setting DialogResult on a form shown with ShowDialog closes it and hands OK
                    ' back to the caller.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' This block follows the same pattern as the one above, for list O and gated by ANE003.
        If Me.Tag = "AbrirIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) = True Then

            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' This block follows the same pattern, for list P and gated by ANE004.
        If Me.Tag = "AbrirIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' This block follows the same pattern, for list T and gated by ANE002.
        If Me.Tag = "AbrirIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' The calculate modes behave exactly like the open modes and use the same access code per
        ' list; only the Tag string differs.
        If Me.Tag = "CalcularIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "CalcularIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "CalcularIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "CalcularIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) = True Then
            If Aplicar.Enabled = True Then
                If GravarIndicador() = True Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        ' In the include modes the save always runs, whatever the state of Aplicar, so no path
        ' closes the form without calling GravarIndicador.
        If Me.Tag = "IncluirIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) = True Then
            ' IncluirIndicador is set to True only when CodIndicador.Tag is non-empty, and it is
            ' set before GravarIndicador runs. With an empty Tag it keeps whatever value it
            ' already had, because nothing in this handler resets it.
            If CBool(Me.Tag = "IncluirIndE" And CodIndicador.Tag <> "") Then
                IncluirIndicador = True
            End If
            ' A False return from GravarIndicador leaves DialogResult unset, so the user stays on
            ' the form.
            If GravarIndicador() = True Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) = True Then
            If CBool(Me.Tag = "IncluirIndO" And CodIndicador.Tag <> "") Then
                IncluirIndicador = True
            End If
            If GravarIndicador() = True Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) = True Then
            If CBool(Me.Tag = "IncluirIndP" And CodIndicador.Tag <> "") Then
                IncluirIndicador = True
            End If
            If GravarIndicador() = True Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) = True Then
            If CBool(Me.Tag = "IncluirIndT" And CodIndicador.Tag <> "") Then
                IncluirIndicador = True
            End If
            If GravarIndicador() = True Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    ''' <summary>
    ''' The IndicadorE list view must have at least one selected row, otherwise SelectedItems(0)
    ''' throws. Only the first selected row counts, and its Tag rather than its Text becomes
    ''' CodRegisto. CodRegisto is assigned before LerIndicador is called.
    ''' </summary>
    Public Sub AbrirIndE()

        With Principal.IndicadorE.LVAnalise
            Me.CodRegisto = .SelectedItems(0).Tag
            LerIndicador()
        End With

    End Sub

    ''' <summary>
    ''' This does the same as AbrirIndE, for the IndicadorO list; it needs a selected row there.
    ''' </summary>
    Public Sub AbrirIndO()

        With Principal.IndicadorO.LVAnalise
            Me.CodRegisto = .SelectedItems(0).Tag
            LerIndicador()
        End With

    End Sub

    ''' <summary>
    ''' This does the same as AbrirIndE, for the IndicadorP list; it needs a selected row there.
    ''' </summary>
    Public Sub AbrirIndP()

        With Principal.IndicadorP.LVAnalise
            Me.CodRegisto = .SelectedItems(0).Tag
            LerIndicador()
        End With

    End Sub

    ''' <summary>
    ''' This does the same as AbrirIndE, for the IndicadorT list; it needs a selected row there.
    ''' </summary>
    Public Sub AbrirIndT()

        With Principal.IndicadorT.LVAnalise
            Me.CodRegisto = .SelectedItems(0).Tag
            LerIndicador()
        End With

    End Sub

    ''' <summary>
    ''' The label text depends on the period combo and on DataPeriodoAnalise, so call this again
    ''' whenever either one changes. Every label is built as the looked-up string or year followed
    ''' by a colon.
    ''' </summary>
    Public Sub ActualizarLabelsResultado()

        Dim I As Integer
        'Actualiza os nomes das colunas para os resultados mensais
        'Assim os últimos valores aparecem nas colunas do lado direito e os primeiros nas colunas do lado esquerdo
        I = CBPeriodo.SelectedIndex
        ' Index 0 shows the twelve strings F1208 to F1219 in fixed order, and index 1 rotates them
        ' by the month of DataPeriodoAnalise. Index 2 shows years instead. Any other index,
        ' including -1 when nothing is selected, changes no label but still reaches the Alterar
        ' check below.
        Select Case I
            Case 0
                With Funções
                    LBJan.Text = .LoadString("F1208") & ":"
                    LBFev.Text = .LoadString("F1209") & ":"
                    LBMar.Text = .LoadString("F1210") & ":"
                    LBAbr.Text = .LoadString("F1211") & ":"
                    LBMai.Text = .LoadString("F1212") & ":"
                    LBJun.Text = .LoadString("F1213") & ":"
                    LBJul.Text = .LoadString("F1214") & ":"
                    LBAgo.Text = .LoadString("F1215") & ":"
                    LBSet.Text = .LoadString("F1216") & ":"
                    LBOut.Text = .LoadString("F1217") & ":"
                    LBNov.Text = .LoadString("F1218") & ":"
                    LBDez.Text = .LoadString("F1219") & ":"
                End With
            Case 1
                ' For month m, LBJan gets string F1208 plus (m minus 1), and the following labels
                ' continue in order, wrapping from F1219 back to F1208. LBDez therefore always
                ' holds the string for month m minus 1. For example, month 3 gives LBJan F1210,
                ' LBOut F1219, LBNov F1208 and LBDez F1209. Month 1 gives the same order as index
                ' 0.
                Select Case DataPeriodoAnalise.Month
                    Case 1
                        With Funções
                            LBJan.Text = .LoadString("F1208") & ":"
                            LBFev.Text = .LoadString("F1209") & ":"
                            LBMar.Text = .LoadString("F1210") & ":"
                            LBAbr.Text = .LoadString("F1211") & ":"
                            LBMai.Text = .LoadString("F1212") & ":"
                            LBJun.Text = .LoadString("F1213") & ":"
                            LBJul.Text = .LoadString("F1214") & ":"
                            LBAgo.Text = .LoadString("F1215") & ":"
                            LBSet.Text = .LoadString("F1216") & ":"
                            LBOut.Text = .LoadString("F1217") & ":"
                            LBNov.Text = .LoadString("F1218") & ":"
                            LBDez.Text = .LoadString("F1219") & ":"
                        End With
                    Case 2
                        With Funções
                            LBJan.Text = .LoadString("F1209") & ":"
                            LBFev.Text = .LoadString("F1210") & ":"
                            LBMar.Text = .LoadString("F1211") & ":"
                            LBAbr.Text = .LoadString("F1212") & ":"
                            LBMai.Text = .LoadString("F1213") & ":"
                            LBJun.Text = .LoadString("F1214") & ":"
                            LBJul.Text = .LoadString("F1215") & ":"
                            LBAgo.Text = .LoadString("F1216") & ":"
                            LBSet.Text = .LoadString("F1217") & ":"
                            LBOut.Text = .LoadString("F1218") & ":"
                            LBNov.Text = .LoadString("F1219") & ":"
                            LBDez.Text = .LoadString("F1208") & ":"
                        End With
                    Case 3
                        With Funções
                            LBJan.Text = .LoadString("F1210") & ":"
                            LBFev.Text = .LoadString("F1211") & ":"
                            LBMar.Text = .LoadString("F1212") & ":"
                            LBAbr.Text = .LoadString("F1213") & ":"
                            LBMai.Text = .LoadString("F1214") & ":"
                            LBJun.Text = .LoadString("F1215") & ":"
                            LBJul.Text = .LoadString("F1216") & ":"
                            LBAgo.Text = .LoadString("F1217") & ":"
                            LBSet.Text = .LoadString("F1218") & ":"
                            LBOut.Text = .LoadString("F1219") & ":"
                            LBNov.Text = .LoadString("F1208") & ":"
                            LBDez.Text = .LoadString("F1209") & ":"
                        End With
                    Case 4
                        With Funções
                            LBJan.Text = .LoadString("F1211") & ":"
                            LBFev.Text = .LoadString("F1212") & ":"
                            LBMar.Text = .LoadString("F1213") & ":"
                            LBAbr.Text = .LoadString("F1214") & ":"
                            LBMai.Text = .LoadString("F1215") & ":"
                            LBJun.Text = .LoadString("F1216") & ":"
                            LBJul.Text = .LoadString("F1217") & ":"
                            LBAgo.Text = .LoadString("F1218") & ":"
                            LBSet.Text = .LoadString("F1219") & ":"
                            LBOut.Text = .LoadString("F1208") & ":"
                            LBNov.Text = .LoadString("F1209") & ":"
                            LBDez.Text = .LoadString("F1210") & ":"
                        End With
                    Case 5
                        With Funções
                            LBJan.Text = .LoadString("F1212") & ":"
                            LBFev.Text = .LoadString("F1213") & ":"
                            LBMar.Text = .LoadString("F1214") & ":"
                            LBAbr.Text = .LoadString("F1215") & ":"
                            LBMai.Text = .LoadString("F1216") & ":"
                            LBJun.Text = .LoadString("F1217") & ":"
                            LBJul.Text = .LoadString("F1218") & ":"
                            LBAgo.Text = .LoadString("F1219") & ":"
                            LBSet.Text = .LoadString("F1208") & ":"
                            LBOut.Text = .LoadString("F1209") & ":"
                            LBNov.Text = .LoadString("F1210") & ":"
                            LBDez.Text = .LoadString("F1211") & ":"
                        End With
                    Case 6
                        With Funções
                            LBJan.Text = .LoadString("F1213") & ":"
                            LBFev.Text = .LoadString("F1214") & ":"
                            LBMar.Text = .LoadString("F1215") & ":"
                            LBAbr.Text = .LoadString("F1216") & ":"
                            LBMai.Text = .LoadString("F1217") & ":"
                            LBJun.Text = .LoadString("F1218") & ":"
                            LBJul.Text = .LoadString("F1219") & ":"
                            LBAgo.Text = .LoadString("F1208") & ":"
                            LBSet.Text = .LoadString("F1209") & ":"
                            LBOut.Text = .LoadString("F1210") & ":"
                            LBNov.Text = .LoadString("F1211") & ":"
                            LBDez.Text = .LoadString("F1212") & ":"
                        End With
                    Case 7
                        With Funções
                            LBJan.Text = .LoadString("F1214") & ":"
                            LBFev.Text = .LoadString("F1215") & ":"
                            LBMar.Text = .LoadString("F1216") & ":"
                            LBAbr.Text = .LoadString("F1217") & ":"
                            LBMai.Text = .LoadString("F1218") & ":"
                            LBJun.Text = .LoadString("F1219") & ":"
                            LBJul.Text = .LoadString("F1208") & ":"
                            LBAgo.Text = .LoadString("F1209") & ":"
                            LBSet.Text = .LoadString("F1210") & ":"
                            LBOut.Text = .LoadString("F1211") & ":"
                            LBNov.Text = .LoadString("F1212") & ":"
                            LBDez.Text = .LoadString("F1213") & ":"
                        End With
                    Case 8
                        With Funções
                            LBJan.Text = .LoadString("F1215") & ":"
                            LBFev.Text = .LoadString("F1216") & ":"
                            LBMar.Text = .LoadString("F1217") & ":"
                            LBAbr.Text = .LoadString("F1218") & ":"
                            LBMai.Text = .LoadString("F1219") & ":"
                            LBJun.Text = .LoadString("F1208") & ":"
                            LBJul.Text = .LoadString("F1209") & ":"
                            LBAgo.Text = .LoadString("F1210") & ":"
                            LBSet.Text = .LoadString("F1211") & ":"
                            LBOut.Text = .LoadString("F1212") & ":"
                            LBNov.Text = .LoadString("F1213") & ":"
                            LBDez.Text = .LoadString("F1214") & ":"
                        End With
                    Case 9
                        With Funções
                            LBJan.Text = .LoadString("F1216") & ":"
                            LBFev.Text = .LoadString("F1217") & ":"
                            LBMar.Text = .LoadString("F1218") & ":"
                            LBAbr.Text = .LoadString("F1219") & ":"
                            LBMai.Text = .LoadString("F1208") & ":"
                            LBJun.Text = .LoadString("F1209") & ":"
                            LBJul.Text = .LoadString("F1210") & ":"
                            LBAgo.Text = .LoadString("F1211") & ":"
                            LBSet.Text = .LoadString("F1212") & ":"
                            LBOut.Text = .LoadString("F1213") & ":"
                            LBNov.Text = .LoadString("F1214") & ":"
                            LBDez.Text = .LoadString("F1215") & ":"
                        End With
                    Case 10
                        With Funções
                            LBJan.Text = .LoadString("F1217") & ":"
                            LBFev.Text = .LoadString("F1218") & ":"
                            LBMar.Text = .LoadString("F1219") & ":"
                            LBAbr.Text = .LoadString("F1208") & ":"
                            LBMai.Text = .LoadString("F1209") & ":"
                            LBJun.Text = .LoadString("F1210") & ":"
                            LBJul.Text = .LoadString("F1211") & ":"
                            LBAgo.Text = .LoadString("F1212") & ":"
                            LBSet.Text = .LoadString("F1213") & ":"
                            LBOut.Text = .LoadString("F1214") & ":"
                            LBNov.Text = .LoadString("F1215") & ":"
                            LBDez.Text = .LoadString("F1216") & ":"
                        End With
                    Case 11
                        With Funções
                            LBJan.Text = .LoadString("F1218") & ":"
                            LBFev.Text = .LoadString("F1219") & ":"
                            LBMar.Text = .LoadString("F1208") & ":"
                            LBAbr.Text = .LoadString("F1209") & ":"
                            LBMai.Text = .LoadString("F1210") & ":"
                            LBJun.Text = .LoadString("F1211") & ":"
                            LBJul.Text = .LoadString("F1212") & ":"
                            LBAgo.Text = .LoadString("F1213") & ":"
                            LBSet.Text = .LoadString("F1214") & ":"
                            LBOut.Text = .LoadString("F1215") & ":"
                            LBNov.Text = .LoadString("F1216") & ":"
                            LBDez.Text = .LoadString("F1217") & ":"
                        End With
                    ' Month 12 is the largest rotation: LBJan takes F1219, and LBFev through LBDez
                    ' restart at F1208.
                    Case 12
                        With Funções
                            LBJan.Text = .LoadString("F1219") & ":"
                            LBFev.Text = .LoadString("F1208") & ":"
                            LBMar.Text = .LoadString("F1209") & ":"
                            LBAbr.Text = .LoadString("F1210") & ":"
                            LBMai.Text = .LoadString("F1211") & ":"
                            LBJun.Text = .LoadString("F1212") & ":"
                            LBJul.Text = .LoadString("F1213") & ":"
                            LBAgo.Text = .LoadString("F1214") & ":"
                            LBSet.Text = .LoadString("F1215") & ":"
                            LBOut.Text = .LoadString("F1216") & ":"
                            LBNov.Text = .LoadString("F1217") & ":"
                            LBDez.Text = .LoadString("F1218") & ":"
                        End With
                End Select

            Case 2

                ' Yearly mode uses only the first five labels, which show the year of
                ' DataPeriodoAnalise plus 0 to 4; a year Y gives Y: through Y+4:. LBJun through
                ' LBDez keep whatever text they had before. AddYears throws if the result would
                ' pass DateTime.MaxValue.
                LBJan.Text = Me.DataPeriodoAnalise.AddYears(0).Year & ":"
                LBFev.Text = Me.DataPeriodoAnalise.AddYears(1).Year & ":"
                LBMar.Text = Me.DataPeriodoAnalise.AddYears(2).Year & ":"
                LBAbr.Text = Me.DataPeriodoAnalise.AddYears(3).Year & ":"
                LBMai.Text = Me.DataPeriodoAnalise.AddYears(4).Year & ":"

        End Select

        ' After the columns are renamed, the values under them are blanked when Alterar is True
        ' rather than left under the new headings. ApagarValoresIndicador also calls
        ' GravarResultadosIndicador, so this step does more than change the display.
        If Alterar = True Then
            ApagarValoresIndicador()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when both DELETE statements report success. The two deletes are separate
    ''' BDDelete calls. If the Analises delete succeeds and the AnalisesInd delete fails, the
    ''' function returns False even though the first table has already changed.
    ''' </summary>
    Public Function ApagarIndicador() As Boolean

        Dim Item As ListViewItem

        ' CodRegisto is concatenated straight into the SQL text, so its string form must be a
        ' valid value for UltAnlInd. The AnalisesInd delete is attempted only when this one
        ' returns True.
        If Funções.BDDelete("DELETE FROM Analises WHERE UltAnlInd = " & CodRegisto) = True Then
            If Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto) = True Then
                ' Only the include modes touch the on-screen lists. In the open and calculate
                ' modes the rows stay, and the function still returns True. The row is found by
                ' comparing its Text, not its Tag, with CodIndicador.Tag. Only the first match is
                ' removed, and when nothing matches the removal is skipped.
                If Me.Tag = "IncluirIndE" Then
                    Item = Principal.IndicadorE.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                    If Item IsNot Nothing Then
                        Principal.IndicadorE.LVAnalise.Items.Remove(Item)
                    End If
                ElseIf Me.Tag = "IncluirIndO" Then
                    Item = Principal.IndicadorO.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                    If Item IsNot Nothing Then
                        Principal.IndicadorO.LVAnalise.Items.Remove(Item)
                    End If
                ElseIf Me.Tag = "IncluirIndP" Then
                    Item = Principal.IndicadorP.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                    If Item IsNot Nothing Then
                        Principal.IndicadorP.LVAnalise.Items.Remove(Item)
                    End If
                ElseIf Me.Tag = "IncluirIndT" Then
                    Item = Principal.IndicadorT.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                    If Item IsNot Nothing Then
                        Principal.IndicadorT.LVAnalise.Items.Remove(Item)
                    End If
                End If
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Blanks both the Tag and the Text of the twelve month fields and of the Total and Media
    ''' fields, so neither the shown value nor whatever the Tag held survives.
    ''' ActualizarLabelsResultado calls this when Alterar is True.
    ''' </summary>
    Public Sub ApagarValoresIndicador()

        'Limpa os valores da tabela de resultados
        Janeiro.Tag = ""
        Janeiro.Text = ""

        Fevereiro.Tag = ""
        Fevereiro.Text = ""

        Março.Tag = ""
        Março.Text = ""

        Abril.Tag = ""
        Abril.Text = ""

        Maio.Tag = ""
        Maio.Text = ""

        Junho.Tag = ""
        Junho.Text = ""

        Julho.Tag = ""
        Julho.Text = ""

        Agosto.Tag = ""
        Agosto.Text = ""

        Setembro.Tag = ""
        Setembro.Text = ""

        Outubro.Tag = ""
        Outubro.Text = ""

        Novembro.Tag = ""
        Novembro.Text = ""

        Dezembro.Tag = ""
        Dezembro.Text = ""

        Total.Tag = ""
        Total.Text = ""

        Media.Tag = ""
        Media.Text = ""

        ' GravarResultadosIndicador runs only after all fourteen fields are blank, so it sees
        ' empty values. Calling it before the clearing would hand it the old ones.
        GravarResultadosIndicador()
    End Sub

End Class
