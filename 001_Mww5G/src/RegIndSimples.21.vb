' Adds work types picked in a selection dialog as rows of the indicator list, and checks the
' form's fields before saving. SeleccionarTipoTrabalho first takes the bold TOTAL and MEDIA
' summary rows out of LVIndicador. It then adds and sorts the new rows, puts the blanked summary
' rows back at the bottom and calls ActualizarItensListagem and ActualizarValoresListagem.
' ValidarDados runs its checks in a fixed order and stops at the first failure, with a message and
' focus on that control. Along the way it queries the Analises table for a duplicate code and may
' call CalcularPeriodoAnalise.
Imports System.Linq
Imports ObsaRen

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    Sub SeleccionarTipoTrabalho()
        ' A summary row must match on tag, upper-cased resource text and bold font together, so a
        ' regular-font row with the same tag and text is not taken for one. Either variable is
        ' Nothing when the list has no such row.
        Dim LINodeAdd As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper And X.Font.Style = FontStyle.Bold)
        Dim LINodeOrd As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper And X.Font.Style = FontStyle.Bold)

        ' The dialog is reached through Principal, so its options are set here before each
        ' showing.
        With Principal.SelTiposTrabalhos
            .Parametrização = False
            .TipoManut = False
            .MultiTiposTrabalhos = True
            ' Count works as a Boolean, so any nonzero count passes. The selected row's tag
            ' becomes Nível1 only when it is not empty.
            If LVIndicador.SelectedItems.Count Then If LVIndicador.SelectedItems(0).Tag <> "" Then .Nível1 = LVIndicador.SelectedItems(0).Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The summary rows are removed before the sort so they are not ordered among the
                ' data rows; they are appended again after it.
                If LINodeOrd IsNot Nothing Then LVIndicador.Items.Remove(LINodeOrd)
                If LINodeAdd IsNot Nothing Then LVIndicador.Items.Remove(LINodeAdd)
                LVIndicador.ListViewItemSorter = CSIndicador
                ' Only level-2 nodes with a tag are added. A node whose tag and text both match an
                ' existing row is skipped, so choosing the same work type again adds no duplicate.
                For Each NodeTV As TreeNode In .TVParam.SelectedNodes.Cast(Of TreeNode).Where(Function(X) X.Tag <> "" And X.Level = 2)
                    If LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = NodeTV.Tag And X.Text = NodeTV.Text) Is Nothing Then
                        ' Declared as Object, so SubItems, Selected, Focused and EnsureVisible
                        ' below are late-bound calls.
                        Dim LINode As Object = New ListViewItem With {.Tag = NodeTV.Tag, .Text = NodeTV.Text}
                        ' The blank cells follow the current column layout. Periods 0 and 1 give
                        ' 12 cells and period 2 gives 5. One more is added when CBResultado is 0,
                        ' 1 or 2, and a second when it is 0. For example, period 0 with result 0
                        ' gives 14 blanks, so the row has subitems 0 to 14. Any other period index
                        ' adds no cells.
                        Select Case CBPeriodo.SelectedIndex
                            Case 0, 1
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then LINode.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Then LINode.SubItems.Add("")

                            Case 2
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                LINode.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then LINode.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Then LINode.SubItems.Add("")

                        End Select
                        ' Items.Add returns the item it added, which is then selected, focused and
                        ' scrolled into view.
                        LINode = LVIndicador.Items.Add(LINode)
                        If LINode IsNot Nothing Then
                            LINode.Selected = True
                            LINode.Focused = True
                            LINode.EnsureVisible()
                        End If
                        ' Reached only when at least one new row was actually added.
                        Aplicar.Enabled = True
                    End If
                Next
                ' Sort once, then drop the sorter so the summary rows appended next stay at the
                ' end rather than being placed by the comparer.
                LVIndicador.Sort()
                LVIndicador.ListViewItemSorter = Nothing
                ' The saved TOTAL row keeps its subitems, but each value cell has its Tag and Text
                ' blanked before the row goes back. Every index cleared must exist, so the row
                ' must already have the current layout, for example 14 value cells for period 0
                ' with result 0.
                If LINodeOrd IsNot Nothing Then
                    Select Case CBPeriodo.SelectedIndex
                        Case 0, 1
                            With LINodeOrd
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                .SubItems(8).Tag = "" : .SubItems(8).Text = ""
                                .SubItems(9).Tag = "" : .SubItems(9).Text = ""
                                .SubItems(10).Tag = "" : .SubItems(10).Text = ""
                                .SubItems(11).Tag = "" : .SubItems(11).Text = ""
                                .SubItems(12).Tag = "" : .SubItems(12).Text = ""
                                ' In a single-line If every statement after Then is conditional,
                                ' so Tag and Text are cleared together only when that column
                                ' applies.
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                                If CBResultado.SelectedIndex = 0 Then .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                            End With

                        Case 2
                            With LINodeOrd
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                If CBResultado.SelectedIndex = 0 Then .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                            End With
                    End Select
                    ' Appended after the sort, so TOTAL sits below all data rows and above MEDIA.
                    LVIndicador.Items.Add(LINodeOrd)
                End If
                ' MEDIA is blanked the same way and appended last, keeping it the final row.
                If LINodeAdd IsNot Nothing Then
                    Select Case CBPeriodo.SelectedIndex
                        Case 0, 1
                            With LINodeAdd
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                .SubItems(8).Tag = "" : .SubItems(8).Text = ""
                                .SubItems(9).Tag = "" : .SubItems(9).Text = ""
                                .SubItems(10).Tag = "" : .SubItems(10).Text = ""
                                .SubItems(11).Tag = "" : .SubItems(11).Text = ""
                                .SubItems(12).Tag = "" : .SubItems(12).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                                If CBResultado.SelectedIndex = 0 Then .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                            End With

                        Case 2
                            With LINodeAdd
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                If CBResultado.SelectedIndex = 0 Then .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                            End With
                    End Select
                    LVIndicador.Items.Add(LINodeAdd)
                End If
                ' These run only after the dialog returns OK, once the list has its final rows.
                ActualizarItensListagem()
                ActualizarValoresListagem()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each failing check shows a resource message, focuses the control and returns False at once.
    ''' True is returned only after every check passes.
    ''' </summary>
    Function ValidarDados() As Boolean
        Dim sSql As String

        sSql = String.Empty
        If CodIndicador.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1384"), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
            CodIndicador.Focus()
            Return False
        End If
        ' The duplicate lookup runs only when the trimmed code differs from CodIndicador.Tag, so a
        ' code equal to the Tag is not checked again.
        If CodIndicador.Tag <> CodIndicador.Text.Trim Then
            'Verificar tipo de indicador e validar registo repetido
            If Me.Tag.ToString.EndsWith("IndE") Then sSql = "AND (CodTipInd = 'E' OR CodTipInd = 'EC' OR CodTipInd = 'ES')"
            ' The suffix of the form's Tag picks the indicator family and its C and S variants.
            ' When no suffix matches, sSql stays empty and the lookup covers every type.
            If Me.Tag.ToString.EndsWith("IndO") Then sSql = "AND (CodTipInd = 'O' OR CodTipInd = 'OC' OR CodTipInd = 'OS')"
            If Me.Tag.ToString.EndsWith("IndP") Then sSql = "AND (CodTipInd = 'P' OR CodTipInd = 'PC' OR CodTipInd = 'PS')"
            If Me.Tag.ToString.EndsWith("IndT") Then sSql = "AND (CodTipInd = 'T' OR CodTipInd = 'TC' OR CodTipInd = 'TS')"
            ' The code passes through Funções.FixString before it is placed between the quotes of
            ' the SQL text.
            sSql = "SELECT UltAnlInd FROM Analises WHERE CodAnlInd = '" & Funções.FixString(CodIndicador.Text) & "' " & sSql
            Using Rst As DataSet = Funções.BDSelect(sSql)
                ' Tables.Count and Rows.Count act as Booleans; any returned row means the code
                ' already exists in this family.
                If Rst.Tables.Count Then
                    If Rst.Tables(0).Rows.Count Then
                        MsgBox(Funções.LoadString("F1385"), MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
                        CodIndicador.Focus()
                        Rst.Clear()
                        Return False
                    End If
                End If
                Rst.Clear()
            End Using
        End If
        If DscIndicador.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1386"), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
            DscIndicador.Focus()
            Return False
        End If
        ' The year is checked only while its field is visible. CalcularPeriodoAnalise runs once
        ' the year passes, so the period is recalculated even if a later check fails.
        If Ano.Visible = True Then
            If Ano.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1387"), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
                Ano.Focus()
                Return False
            End If
            If Not IsNumeric(Ano.Text.Trim) Then   '   Não é número
                Call MsgBox(Funções.LoadString("F1408"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Ano.Focus()
                Return False
            End If
            CalcularPeriodoAnalise()
        End If
        If ValidarFormula() = False Then Return False
        ' Any CBAplica choice other than 0 needs at least one list row. Choice 2 shows a different
        ' message when Principal.Produto is AWW or AWWE. Choices above 4 show no message but still
        ' fail.
        If CBAplica.SelectedIndex <> 0 AndAlso LVIndicador.Items.Count = 0 Then
            Select Case CBAplica.SelectedIndex
                Case 1
                    MsgBox(Funções.LoadString("F1889"), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
                Case 2
                    MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1890", "F1891")), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
                Case 3
                    MsgBox(Funções.LoadString("F1892"), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
                Case 4
                    MsgBox(Funções.LoadString("F1893"), MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Funções.LoadString("F0020"))
            End Select
            LVIndicador.Select()
            Return False
        End If
        Return True
    End Function

End Class
