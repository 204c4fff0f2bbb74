' Each public method deletes the item selected in LVParam from one table, but only after a chain
' of dependency queries finds nothing that still refers to it. The checks run in a fixed order,
' and each one runs only while Verifica is False, so the first check that returns rows ends the
' chain. A check that returns rows either opens a modal ApagarRegisto, with Tag naming the source,
' DS holding the blocking rows and LBErro holding the message, or shows a warning box. Only a
' clean chain followed by a Yes at the confirmation prompt runs the DELETE; a successful delete
' then removes the list item, reselects a neighbouring item and refreshes StatusLabel.
' ExcluirPlanoManutencao checks that an item is selected, but the other methods read
' SelectedItems.Item(0) directly, so callers must make sure a selection exists.
Partial Public Class Param2
    Inherits System.Windows.Forms.Form


#Region "Métodos Públicos"
    ''' <summary>
    ''' Blocks the delete when the item is still referenced by Calibra orders, by Fichas linked
    ''' directly or through TarefasFicha, or by Fmea. If none of these exist, it deletes the
    ''' Biblioteca row by its numeric key and then its child rows.
    ''' </summary>
    Public Sub ExcluirPlanoManutencao()
        Dim StrSQL As String = String.Empty
        Dim Verifica As Boolean = False
        Dim RegAlt As New ObsaRen.RegAlteracoes

        With LVParam
            ' Nothing happens with no selection, not even the refocus at the end, because
            ' everything below is inside this branch.
            If .SelectedItems.Count <> 0 Then
                '------------------------------------------------------------------------------------------
                StrSQL = "SELECT CodOrdClb FROM TarefasOts WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' GROUP BY CodOrdClb"
                ' The Main.ApagarRegistoCalibra prefix must already end with a WHERE clause and
                ' trailing whitespace, because "AND ..." is appended straight to it. The IN
                ' subquery narrows the result to orders that have a task with CodTipPrp 'B' for
                ' this code.
                Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.CodOrdClb IN (" & StrSQL & ")")
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

                        With New ApagarRegisto
                            .Tag = "Calibra"
                            .LBErro.Text = Funções.LoadString("F2887") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                            .DS = Dados
                            .ShowDialog()
                        End With
                        Verifica = True

                    End If
                    ' ShowDialog is modal and has already returned, so emptying the data set here
                    ' does not affect what the dialog displayed.
                    Dados.Clear()
                End Using

                '------------------------------------------------------------------------------------------
                If Verifica = False Then
                    ' This check matches Fichas rows that carry the code directly in CodPlnMan.
                    StrSQL = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic FROM Fichas WHERE CodPlnMan = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                    Using Dados As DataSet = Funções.BDSelect(StrSQL)
                        If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

                            With New ApagarRegisto
                                .Tag = "Fichas"
                                .LBErro.Text = Funções.LoadString("F2568") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                                .DS = Dados
                                .ShowDialog()
                            End With
                            Verifica = True

                        End If
                        Dados.Clear()
                    End Using
                End If

                '------------------------------------------------------------------------------------------
                If Verifica = False Then
                    ' The first string is only the inner query; the next line wraps it, so Fichas
                    ' rows are matched through any UltAptFic that a 'B' task in TarefasFicha links
                    ' to this code.
                    StrSQL = "SELECT UltAptFic FROM TarefasFicha WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' GROUP BY UltAptFic"

                    StrSQL = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic FROM Fichas WHERE UltAptFic IN (" & StrSQL & ")"
                    Using Dados As DataSet = Funções.BDSelect(StrSQL)
                        If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

                            With New ApagarRegisto
                                .Tag = "Fichas"
                                .LBErro.Text = Funções.LoadString("F2568") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                                .DS = Dados
                                .ShowDialog()
                            End With
                            Verifica = True

                        End If
                        Dados.Clear()
                    End Using
                End If

                '------------------------------------------------------------------------------------------
                If Verifica = False Then
                    ' Fmea references only produce a warning box and not a list dialog, but they
                    ' still set Verifica and so cancel the delete.
                    StrSQL = "SELECT CodPlnMan FROM Fmea WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                    Using Dados As DataSet = Funções.BDSelect(StrSQL)
                        If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F2888"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Verifica = True

                        End If
                        Dados.Clear()
                    End Using
                End If

                '------------------------------------------------------------------------------------------
                If Verifica = False AndAlso MsgBox(Funções.LoadString("F2569") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The confirmation prompt appears only if no check found rows, because AndAlso
                    ' stops the MsgBox call otherwise, and DefaultButton2 makes No the default
                    ' button. The checks match on the item's Text, but the deletes use its Tag
                    ' unquoted as the numeric UltPlnMan. Only this delete passes
                    ' Principal.Utilizador.
                    If Funções.BDDelete("DELETE FROM Biblioteca WHERE UltPlnMan = " & .SelectedItems.Item(0).Tag, Principal.Utilizador) Then

                        'Excluir os registos associados
                        Funções.BDDelete("DELETE FROM PrevisaoBiblio WHERE UltPlnMan = " & .SelectedItems.Item(0).Tag)
                        ' The child tables are deleted only after the Biblioteca delete reports
                        ' success. Their own results are ignored, so a failure here leaves the
                        ' list update below unaffected.
                        Funções.BDDelete("DELETE FROM FerrBiblio WHERE UltPlnMan = " & .SelectedItems.Item(0).Tag)
                        Funções.BDDelete("DELETE FROM LinksBiblio WHERE UltPlnMan = " & .SelectedItems.Item(0).Tag)

                        '-------------------------------------------------
                        If Propriedades.RegAlteracoes.RegAlteracoes = True Then
                            ' With change logging on, this copies the code text onto audit rows
                            ' that hold only the numeric UltPlnMan, so those rows still show the
                            ' code after the Biblioteca row is gone. Rows that already have a code
                            ' are left unchanged.
                            Funções.BDActualizar("UPDATE LogAuditBiblioteca SET CodPlnMan = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' WHERE UltPlnMan = " & .SelectedItems.Item(0).Tag & " AND (CodPlnMan IS NULL OR CodPlnMan = '')")
                        End If

                        ' The index has to be read before RemoveAt, because the selection is gone
                        ' once the item is removed.
                        Dim Indice As Integer = .SelectedItems.Item(0).Index
                        .Items.RemoveAt(Indice)

                        If .Items.Count <> 0 Then
                            ' The same index now points to the item that moved up into its place,
                            ' and it is clamped only when the deleted item was last. Example: with
                            ' 5 items, deleting index 4 leaves 4 items, and 4 <= 4 gives index 3.
                            ' Deleting index 2 keeps index 2.
                            If .Items.Count <= Indice Then Indice = .Items.Count - 1
                            .Items.Item(Indice).Selected = True
                            .Items.Item(Indice).Focused = True
                        End If

                        ' The label shows the remaining count followed by a localized suffix, and
                        ' it is cleared when the list becomes empty.
                        StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2565"), "")

                    End If
                End If
                '------------------------------------------------------------------------------------------
                .Select()
                ' Select and Focus give keyboard focus back to the list after any dialog or
                ' message box that this run showed.
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Blocks the delete if any supplier or any client still uses this code, and otherwise deletes
    ''' the Sectores row matched by the item's Text.
    ''' </summary>
    Public Sub ExcluirSector()

        Dim StrSQL As String = String.Empty
        Dim Verifica As Boolean = False

        ' The supplier check runs first. The Main.ApagarRegistoFornecedores prefix must end so
        ' that an appended "AND CodSector = ..." completes its WHERE clause.
        With LVParam
            '------------------------------------------------------------------------------------------
            Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoFornecedores & "AND CodSector = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")
                If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Fornecedor"
                        .LBErro.Text = Funções.LoadString("F0384") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text
                        .DS = Dados
                        .ShowDialog()
                    End With
                    ' The data set is cleared right after the dialog closes. The Clear after the
                    ' If runs on both paths, so an empty result is cleared too.
                    Dados.Clear()

                    Verifica = True
                End If

                Dados.Clear()
            End Using

            '------------------------------------------------------------------------------------------
            If Not Verifica Then
                ' This runs only if no supplier uses the code. It gives the same message as the
                ' supplier check but tags the dialog "Cliente", so it lists client rows.
                Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoClientes & "AND CodSector = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "Cliente"
                            .LBErro.Text = Funções.LoadString("F0384") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text
                            .DS = Dados
                            .ShowDialog()
                        End With
                        Dados.Clear()

                        Verifica = True
                    End If

                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False AndAlso MsgBox(Funções.LoadString("F0385") & " " & .SelectedItems.Item(0).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                ' Unlike the plan delete, this deletes by the quoted Text code, which is the same
                ' value the checks used.
                If Funções.BDDelete("DELETE FROM Sectores WHERE CodSector = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'") Then

                    Dim Indice As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Indice)

                    If .Items.Count <> 0 Then
                        If .Items.Count <= Indice Then Indice = .Items.Count - 1
                        .Items.Item(Indice).Selected = True
                        .Items.Item(Indice).Focused = True
                    End If

                    ' The status suffix here differs from the one in the other methods, but the
                    ' count logic is the same.
                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0243"), "")

                End If
            End If

            '------------------------------------------------------------------------------------------
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Runs five checks in order, against Calibra, request records, Fmea, Fmea01 and Fmea02, and
    ''' deletes the Sintomas row only when all five come back empty.
    ''' </summary>
    Public Sub ExcluirSintoma()
        Dim StrSQL As String = String.Empty
        Dim Verifica As Boolean = False

        ' The first check lists Calibra records that use this CodSintom, through the shared prefix
        ' followed by an appended AND clause.
        With LVParam
            '------------------------------------------------------------------------------------------
            Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.CodSintom = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")
                If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

                    With New ApagarRegisto
                        .Tag = "Calibra"
                        .LBErro.Text = Funções.LoadString("F1680") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                        .DS = Dados
                        .ShowDialog()
                    End With
                    Verifica = True

                End If
                Dados.Clear()
            End Using

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' Requests are matched on PTs.CodSintom, so the ApagarRegistoPedidosMan prefix
                ' must include a table or alias named PTs.
                Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMan & "AND PTs.CodSintom = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

                        With New ApagarRegisto
                            .Tag = "Pedidos"
                            .LBErro.Text = Funções.LoadString("F1681") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                            .DS = Dados
                            .ShowDialog()
                        End With
                        Verifica = True

                    End If

                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' From here on, a match shows only a warning box and no list of the referencing
                ' rows.
                StrSQL = "SELECT CodSintom FROM Fmea WHERE CodSintom = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                Using Dados As DataSet = Funções.BDSelect(StrSQL)
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2885"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Verifica = True
                    End If
                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' Fmea01 and Fmea02 give the same message, so the user cannot tell which of the
                ' two tables blocked the delete.
                StrSQL = "SELECT CodSintom FROM Fmea01 WHERE CodSintom = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                Using Dados As DataSet = Funções.BDSelect(StrSQL)
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2880"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Verifica = True
                    End If
                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' This is the last check. A match here still cancels the delete before the prompt
                ' appears.
                StrSQL = "SELECT CodSintom FROM Fmea02 WHERE CodSintom = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                Using Dados As DataSet = Funções.BDSelect(StrSQL)
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2880"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Verifica = True
                    End If
                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False AndAlso MsgBox(Funções.LoadString("F1637") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                ' The delete uses the quoted Text code. On success, the list keeps the same
                ' neighbour-selection rule as the other methods.
                If Funções.BDDelete("DELETE FROM Sintomas WHERE CodSintom = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'") Then

                    Dim Indice As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Indice)

                    If .Items.Count <> 0 Then
                        If .Items.Count <= Indice Then Indice = .Items.Count - 1
                        .Items.Item(Indice).Selected = True
                        .Items.Item(Indice).Focused = True
                    End If

                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1630"), "")

                End If
            End If

            '------------------------------------------------------------------------------------------
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Blocks the delete of a TipMovimento code while Cadap, Gastos, warehouse entries or warehouse
    ''' transfers still refer to it, and shows the first non-empty set in a dialog.
    ''' </summary>
    Public Sub ExcluirTipoDocumento()

        Dim StrSQL As String = String.Empty
        Dim Verifica As Boolean = False

        ' Here "WHERE" is appended rather than "AND", so the ApagarRegistoCadap prefix must end
        ' before any WHERE clause, unlike the other prefixes.
        With LVParam
            '------------------------------------------------------------------------------------------
            Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoCadap & "WHERE Cadap.CodTipMov = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")
                If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

                    With New ApagarRegisto
                        .Tag = "Cadap"
                        .LBErro.Text = Funções.LoadString("F0386") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                        .DS = Dados
                        .ShowDialog()
                    End With
                    Verifica = True

                End If
                Dados.Clear()
            End Using

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' Gastos rows that use this movement type are listed with their cost-document
                ' fields. The same message is used as for Cadap, but the dialog is tagged
                ' "Gastos".
                StrSQL = "SELECT CodGastos, CodDocCst, CodTipMov, CodRefere, DatGastos, CodForNcd, DscGastos, VlrGastos, IvaGastos, ImpGastos, StaDocCst FROM Gastos WHERE CodTipMov = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                Using Dados As DataSet = Funções.BDSelect(StrSQL)
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "Gastos"
                            .LBErro.Text = Funções.LoadString("F0386") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                            .DS = Dados
                            .ShowDialog()
                        End With
                        Verifica = True
                    End If
                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' An entry counts only if it has no supplier code, or if its joined supplier has
                ' CodTipEnt 'F'. Example: an entry with CodForNcd 'X', where Forneced 'X' has
                ' CodTipEnt 'C', is not listed. An entry whose code matches no Forneced row is not
                ' listed either, because the LEFT JOIN gives a null CodTipEnt.
                StrSQL = "SELECT Entradas.UltEntrda, Entradas.CodEntrda, Entradas.CodTipMov, Entradas.DocEntrda, Entradas.DatEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Entradas.DscEntrda, Entradas.VlrEntrda, Entradas.FlgCnsLid FROM (Entradas LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) WHERE (Entradas.CodTipMov = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "') AND ((Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '') OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F'))"
                Using Dados As DataSet = Funções.BDSelect(StrSQL)
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "EntradasArmazem"
                            .LBErro.Text = Funções.LoadString("F2145") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                            .DS = Dados
                            .ShowDialog()
                        End With
                        Verifica = True
                    End If
                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False Then
                ' Both joins are LEFT, so a transfer is still listed when its employee or its
                ' destination warehouse is missing. Only the movement type decides whether a row
                ' appears.
                StrSQL = "SELECT Transferencias.UltTrfcia, Transferencias.CodTrfcia, Transferencias.CodTipMov, Transferencias.DocTrfcia, Transferencias.DatTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze, Transferencias.CodFunCnr, Funcionario.NomFunCnr, Transferencias.DscTrfcia, Transferencias.FlgCnsLid FROM ((Transferencias LEFT JOIN Funcionario ON Transferencias.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) WHERE Transferencias.CodTipMov = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'"
                Using Dados As DataSet = Funções.BDSelect(StrSQL)
                    If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                        With New ApagarRegisto
                            .Tag = "TransferenciasArmazem"
                            .LBErro.Text = Funções.LoadString("F2147") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                            .DS = Dados
                            .ShowDialog()
                        End With
                        Verifica = True
                    End If
                    Dados.Clear()
                End Using
            End If

            '------------------------------------------------------------------------------------------
            If Verifica = False AndAlso MsgBox(Funções.LoadString("F0387") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' This delete runs only when all four checks are empty and the user answers Yes.
                ' It matches the quoted Text code.
                If Funções.BDDelete("DELETE FROM TipMovimento WHERE CodTipMov = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'") Then

                    Dim Indice As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Indice)

                    If .Items.Count <> 0 Then
                        If .Items.Count <= Indice Then Indice = .Items.Count - 1
                        .Items.Item(Indice).Selected = True
                        .Items.Item(Indice).Focused = True
                    End If

                    ' The count is refreshed after the row is removed. The label is empty when no
                    ' types remain.
                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0244"), "")

                End If
            End If

            '------------------------------------------------------------------------------------------
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Has a single check, for orders whose ReqEnc.CodTipRqc uses the code, and then the usual
    ''' confirmation prompt before deleting the TiposReq row.
    ''' </summary>
    Public Sub ExcluirTipoEncomenda()
        Dim StrSQL As String = String.Empty
        Dim Verifica As Boolean = False
        ' Only the Encomendas prefix is queried, so any other table that uses this type does not
        ' block the delete here.
        With LVParam

            '--------------------------------------------------------------------------------------------
            'Encomendas - Verificar se existem Artigos com o Tipo de Encomenda Definido
            Using Dados As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.CodTipRqc = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")
                If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Encomendas"
                        .LBErro.Text = Funções.LoadString("F2835") & Environment.NewLine & Environment.NewLine & LVParam.SelectedItems.Item(0).Text & " - " & LVParam.SelectedItems.Item(0).SubItems(1).Text
                        .DS = Dados
                        .ShowDialog()
                    End With
                    Verifica = True
                End If
                Dados.Clear()
            End Using

            '--------------------------------------------------------------------------------------------

            If Verifica = False AndAlso MsgBox(Funções.LoadString("F2668") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' With only one check, the prompt follows directly whenever no order uses the
                ' type.
                If Funções.BDDelete("DELETE FROM TiposReq WHERE CodTipRqc = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'") Then

                    Dim Indice As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Indice)

                    If .Items.Count <> 0 Then
                        If .Items.Count <= Indice Then Indice = .Items.Count - 1
                        .Items.Item(Indice).Selected = True
                        .Items.Item(Indice).Focused = True
                    End If

                    ' After a successful delete the remaining count uses this method's own suffix,
                    ' and the label is cleared when the list is empty.
                    StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2659"), "")

                End If
            End If
            '--------------------------------------------------------------------------------------------
            .Select()
            ' This refocus runs whether the delete happened, was declined, or was blocked by the
            ' order check.
            .Focus()
        End With
    End Sub

#End Region

End Class
