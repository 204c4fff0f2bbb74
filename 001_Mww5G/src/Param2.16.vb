' Deletion and related actions for the rows of the LVParam list on the Param2 form. Each Excluir
' method reads the selected row's code from the first column and its text from the second, then
' runs dependency queries through Funções.BDSelect in a fixed order. The local flag Existe stops
' the chain at the first query that returns rows, and those rows are usually shown in an
' ApagarRegisto dialog. Only when every check comes back empty does the method ask for
' confirmation and call Funções.BDDelete. After a successful delete, the method removes the list
' item, selects a neighbouring row, rewrites StatusLabel and returns focus to LVParam.
Imports ObsaRen
Imports WindowsControl
Imports GalteTra

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens RegFuncDisponibilidade as a modal dialog for the row selected in LVParam. At least one
    ''' item must be selected, or SelectedItems(0) throws. The row's first-column text goes into
    ''' LBFuncionario.Tag, its second-column text into LBFuncionario.Text, and this form's Tag into
    ''' the dialog's Tag.
    ''' </summary>
    Public Sub DisponibilidadeFuncionario()
        ' The Tag is set in the object initializer, so the dialog already holds it before
        ' ShowDialog runs any of its load code.
        Dim Registo As New RegFuncDisponibilidade() With {.Tag = Tag}
        Registo.LBFuncionario.Tag = LVParam.SelectedItems(0).Text
        Registo.LBFuncionario.Text = LVParam.SelectedItems(0).SubItems(1).Text
        Registo.ShowDialog()
        ' Select and Focus give keyboard focus back to the list once the modal dialog closes, so
        ' the user can keep moving through rows.
        LVParam.Select()
        LVParam.Focus()
    End Sub
    ''' <summary>
    ''' Deletes the selected Armazem record only after nine dependency checks all return no rows:
    ''' entries, inventories, transfers, movements, Artigos rows, two kinds of order items,
    ''' Req_Saida rows and ItReqCompra rows. The first check that finds rows shows them in an
    ''' ApagarRegisto dialog and sets Existe, which skips every later check and the delete itself.
    ''' An item must be selected in LVParam.
    ''' </summary>
    Public Sub ExcluirArmazem()
        Dim StrSQL As String = String.Empty
        Dim Existe As Boolean = False
        With LVParam
            ' This query counts entries with no CodForNcd at all, and entries whose joined
            ' Forneced row has CodTipEnt 'F'. Take an entry with a non-empty CodForNcd but no
            ' matching Forneced row: the LEFT JOIN leaves CodTipEnt NULL, so that entry does not
            ' count.
            StrSQL = "SELECT Entradas.UltEntrda, Entradas.CodEntrda, Entradas.CodTipMov, Entradas.DocEntrda, Entradas.DatEntrda, " &
                     "Entradas.CodForNcd, Forneced.NomFtsFcd, Entradas.DscEntrda, Entradas.VlrEntrda, Entradas.FlgCnsLid " &
                     "FROM (Entradas LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " &
                     "WHERE (Entradas.CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "') AND ((Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '') OR " &
                    "(Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F'))"
            ' Both the table count and the first table's row count are tested, so a result with no
            ' table at all counts as no dependency.
            Using e As DataSet = Funções.BDSelect(StrSQL)
                If Not e.Tables.Count = 0 Then
                    If Not e.Tables(0).Rows.Count = 0 Then
                        Dim X As New ApagarRegisto
                        X.Tag = "EntradasArmazem"
                        X.LBErro.Text = Funções.LoadString("F2146") & Environment.NewLine & Environment.NewLine &
                                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                        ' The dialog receives the whole DataSet so it can list the blocking rows.
                        ' The Using block only clears and disposes it after ShowDialog returns,
                        ' which happens when the dialog is closed.
                        X.DS = e
                        X.ShowDialog()
                        ' Once Existe is True, every later If Existe = False block is skipped, so
                        ' only one dialog is ever shown per call.
                        Existe = True
                    End If
                End If
                e.Clear()
            End Using
            ' Inventories are matched on the storage code alone. This query runs only when no
            ' entries were found.
            If Existe = False Then
                'Inventarios
                StrSQL = "SELECT UltInvTar, DatInvTar, CodInvTar, DscInvTar, PctRlzInv, FlgCnsLid FROM Inventario " &
                         "WHERE CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                Using e As DataSet = Funções.BDSelect(StrSQL)
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto
                            X.Tag = "Inventarios"
                            X.LBErro.Text = Funções.LoadString("F2151") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            ' A transfer counts when the selected code appears in either CodArz01_ or CodArz02_.
            ' The joined Armazem description is the one for CodArz02_.
            If Existe = False Then
                'Transferencias
                StrSQL = "SELECT Transferencias.UltTrfcia, Transferencias.CodTrfcia, Transferencias.CodTipMov, " &
                         "Transferencias.DocTrfcia, Transferencias.DatTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze, " &
                         "Transferencias.CodFunCnr, Funcionario.NomFunCnr, Transferencias.DscTrfcia, Transferencias.FlgCnsLid " &
                         "FROM ((Transferencias LEFT JOIN Funcionario ON Transferencias.CodFunCnr = Funcionario.CodFunCnr) " &
                         "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                         "WHERE (Transferencias.CodArz01_ = '" & Funções.FixString(.SelectedItems(0).Text) & "') OR " &
                         "(Transferencias.CodArz02_ = '" & Funções.FixString(.SelectedItems(0).Text) & "')"
                Using e As DataSet = Funções.BDSelect(StrSQL)
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto
                            X.Tag = "TransferenciasArmazem"
                            X.LBErro.Text = Funções.LoadString("F2150") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            ' The movement query is built in one of two layouts, chosen by Propriedades.MotorBD
            ' being "JET" or "SQL".
            If Existe = False Then
                'Movimentos
                If Propriedades.MotorBD = "JET" Then
                    ' The JET layout joins Forneced twice, with Forneced_1 as the alias for the
                    ' row matched by Cadap.CodCliNte. This lets the Entradas side be tested for
                    ' 'F' and the Cadap side for 'C', each on its own row. The parentheses around
                    ' every LEFT JOIN are the nesting the JET engine requires when one query
                    ' chains several joins. The query selects 25 columns.
                    StrSQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, " &
                             "Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, " &
                             "Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, " &
                             "Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte, " &
                             "Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, " &
                             "Transferencias.CodArz02_, Armazem.DscArmaze " &
                             "FROM (((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                             "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " &
                             "LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                             "LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " &
                             "LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) " &
                             "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                             "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                             "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
                             "LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
                             "LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) " &
                             "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                             "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR " &
                             "(Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND " &
                             "(Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR " &
                             "(Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) AND " &
                             "Movimentos.CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                Else
                    If Propriedades.MotorBD = "SQL" Then
                        ' The SQL layout joins Forneced once, with an OR over both codes, so a
                        ' single joined row can satisfy either the 'F' test or the 'C' test.
                        ' Forneced_1.NomFtsFcd is absent here, so the result has 24 columns
                        ' instead of 25. The ApagarRegisto dialog therefore receives a table of a
                        ' different shape depending on the engine.
                        StrSQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, " &
                                "Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, " &
                                "Forneced.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, " &
                                "Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte, " &
                                "Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, " &
                                "Transferencias.CodArz02_, Armazem.DscArmaze " &
                                "FROM ((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                                "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " &
                                "LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                                "LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) " &
                                "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                                "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                                "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
                                "LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
                                "LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) " &
                                "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                                "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR " &
                                "(Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND " &
                                "(Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR " &
                                "(Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND " &
                                "Movimentos.CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                    End If
                End If
                ' The same display pattern applies, with Tag "MovimentosArtigo". At this point
                ' StrSQL holds whichever movement layout was built above.
                Using e As DataSet = Funções.BDSelect(StrSQL)
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto
                            X.Tag = "MovimentosArtigo"
                            X.LBErro.Text = Funções.LoadString("F2152") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            If Existe = False Then
                ' The text from ApagarRegistoArmazem() is completed here with a WHERE on
                ' Artigos.CodArmaze. The shared query therefore carries no filter of its own.
                Using e As DataSet = Funções.BDSelect(ApagarRegistoArmazem() &
                                "WHERE Artigos.CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "Armazem"}
                            X.LBErro.Text = Funções.LoadString("F1953") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            'ReqEncItem
            If Existe = False Then
                ' Here StrSQL is only a subquery that lists the UltRqcEnc values having an item
                ' line in this storage. The order query from ApagarRegistoEncomendas() is extended
                ' with an AND … IN on that list.
                StrSQL = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                Using e As DataSet = Funções.BDSelect(ApagarRegistoEncomendas() &
                            "AND ReqEnc.UltRqcEnc IN (" & StrSQL & ")")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "Encomendas"}
                            X.LBErro.Text = Funções.LoadString("F2843") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            'ReqEncItemConsul
            If Existe = False Then
                ' This is the same order check, made against ReqEncItemConsul. It reuses Tag
                ' "Encomendas" and message F2843, so blocking orders look the same whichever item
                ' table produced them.
                StrSQL = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                Using e As DataSet = Funções.BDSelect(ApagarRegistoEncomendas() &
                            "AND ReqEnc.UltRqcEnc IN (" & StrSQL & ")")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "Encomendas"}
                            X.LBErro.Text = Funções.LoadString("F2843") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            'Req_Saida
            If Existe = False Then
                ' The text from ApagarRegistoPedidosMat() is extended with an AND on
                ' Req_Saida.CodArmaze.
                Using e As DataSet = Funções.BDSelect(ApagarRegistoPedidosMat() &
                                                      "AND Req_Saida.CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "PedidosMat"}
                            X.LBErro.Text = Funções.LoadString("F3265") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            'ItReqCompra
            If Existe = False Then
                ' Unlike the order and Req_Saida checks, the text from ApagarRegistoPedidosCmp()
                ' is completed with a WHERE rather than an AND.
                Using e As DataSet = Funções.BDSelect(ApagarRegistoPedidosCmp() &
                                                      "WHERE ItReqCompra.CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "PedidosCmp"}
                            X.LBErro.Text = Funções.LoadString("F3356") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            ' This is reached only when all nine checks returned no rows.
            ' MsgBoxStyle.DefaultButton2 makes No the default answer, so pressing Enter cancels.
            If Existe = False Then
                If MsgBox(Funções.LoadString("F1948") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
                   MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) =
                   MsgBoxResult.Yes Then
                    ' AcessosArz is touched only after the Armazem delete reports True. Its rows
                    ' are matched on the storage code as transformed by Funções.Encriptar, with
                    ' that result then passed through FixString.
                    If Funções.BDDelete("DELETE FROM Armazem WHERE CodArmaze = '" & Funções.FixString(.SelectedItems(0).Text) & "'") = True Then
                        Funções.BDDelete("DELETE FROM AcessosArz WHERE CodRotAcs = '" & Funções.FixString(Funções.Encriptar(.SelectedItems(0).Text)) & "'")
                        Dim I As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(I)
                        If Not .Items.Count = 0 Then
                            If .Items.Count <= I Then I = .Items.Count - 1
                            .Items(I).Selected = True
                            .Items(I).Focused = True
                        End If
                        ' The status line shows the remaining item count followed by the F1941
                        ' text, or is blanked when the list is empty.
                        StatusLabel.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F1941"))
                    End If
                End If
            End If
            ' Focus returns to the list on every path: when a check blocked the delete, when the
            ' user answered No, or when BDDelete returned False.
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected row using a numeric key converted by CInt from the first column's text.
    ''' Text that is not numeric raises an exception before any query runs. A single check against
    ''' CarCencusto blocks the delete with a plain warning box; no rows are listed.
    ''' </summary>
    Public Sub ExcluirCaracteristica()
        Dim Existe As Boolean = False
        With LVParam
            ' UltCarCen is compared as a number, so the converted key is concatenated without
            ' quotes or FixString.
            Using e As DataSet = Funções.BDSelect("SELECT CodCenCst FROM CarCencusto WHERE UltCarCen = " & CInt(.SelectedItems(0).Text))
                If Not e.Tables.Count = 0 Then
                    If Not e.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F2386"), vbExclamation, Funções.LoadString("F0020"))
                        Existe = True
                    End If
                End If
                e.Clear()
            End Using
            If Existe = False Then
                If MsgBox(Funções.LoadString("F2387") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & "?",
                   MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) =
                   MsgBoxResult.Yes Then
                    ' The delete targets FTCencusto with the same numeric key. The list and status
                    ' updates below run only when BDDelete returns True.
                    If Funções.BDDelete("DELETE FROM FTCencusto WHERE UltCarCen = " & CInt(.SelectedItems(0).Text)) = True Then
                        Dim I As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(I)
                        If Not .Items.Count = 0 Then
                            If .Items.Count <= I Then I = .Items.Count - 1
                            .Items(I).Selected = True
                            .Items(I).Focused = True
                        End If
                        ' The selection is handled as in ExcluirArmazem; here the count is
                        ' followed by the F0623 text.
                        StatusLabel.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F0623"))
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected Causas record after four checks run in order. The Calibra and
    ''' PedidosMan checks show their rows in ApagarRegisto dialogs. The Fmea and Fmea02 checks only
    ''' show a warning box, because no rows are handed over. The first check that finds anything
    ''' prevents the confirmation prompt.
    ''' </summary>
    Public Sub ExcluirCausa()
        Dim Existe As Boolean = False
        With LVParam
            ' The text from ApagarRegistoCalibra() is narrowed with an AND on Calibra.CodCausa_.
            Using e As DataSet = Funções.BDSelect(ApagarRegistoCalibra() &
                                                  "AND Calibra.CodCausa_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                If Not e.Tables.Count = 0 Then
                    If Not e.Tables(0).Rows.Count = 0 Then
                        Dim X As New ApagarRegisto With {.Tag = "Calibra"}
                        X.LBErro.Text = Funções.LoadString("F1678") & Environment.NewLine & Environment.NewLine &
                                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                        X.DS = e
                        X.ShowDialog()
                        Existe = True
                    End If
                End If
                e.Clear()
            End Using
            If Existe = False Then
                ' The PedidosMan query is narrowed on PTs.CodCausa_. Its results appear under Tag
                ' "Pedidos" with message F1679.
                Using e As DataSet = Funções.BDSelect(ApagarRegistoPedidosMan() &
                                                      "AND PTs.CodCausa_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "Pedidos"}
                            X.LBErro.Text = Funções.LoadString("F1679") & Environment.NewLine & Environment.NewLine &
                                            .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            If Existe = False Then
                ' Only the presence of a row matters, so just the key column is selected.
                Using e As DataSet = Funções.BDSelect("SELECT CodCausa_ FROM Fmea WHERE CodCausa_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            MsgBox(Funções.LoadString("F2886"), vbExclamation, Funções.LoadString("F0020"))
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            If Existe = False Then
                ' Fmea02 is checked separately from Fmea and has its own message, F2881.
                Using e As DataSet = Funções.BDSelect("SELECT CodCausa_ FROM Fmea02 WHERE CodCausa_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            MsgBox(Funções.LoadString("F2881"), vbExclamation, Funções.LoadString("F0020"))
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            If Existe = False Then
                If MsgBox(Funções.LoadString("F1629") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
                   MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) =
                   MsgBoxResult.Yes Then
                    ' A successful delete is followed by the same removal and neighbour selection
                    ' as in ExcluirArmazem; the count label uses F1622.
                    If Funções.BDDelete("DELETE FROM Causas WHERE CodCausa_ = '" & Funções.FixString(.SelectedItems(0).Text) & "'") = True Then
                        Dim I As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(I)
                        If Not .Items.Count = 0 Then
                            If .Items.Count <= I Then I = .Items.Count - 1
                            .Items(I).Selected = True
                            .Items(I).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F1622"))
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected CondPag record after two checks run in order. The first looks for
    ''' orders whose ReqEnc.CodCndPag matches, the second for Fornecedores rows with the same
    ''' CodCndPag. A hit in either is listed in ApagarRegisto and ends the method without a prompt.
    ''' </summary>
    Public Sub ExcluirCondPagamento()
        Dim StrSQL As String = String.Empty
        Dim Existe As Boolean = False
        With LVParam
            ' The order query from ApagarRegistoEncomendas() is reused here and extended with an
            ' AND on ReqEnc.CodCndPag.
            Using e As DataSet = Funções.BDSelect(ApagarRegistoEncomendas() & "AND ReqEnc.CodCndPag = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                If Not e.Tables.Count = 0 Then
                    If Not e.Tables(0).Rows.Count = 0 Then
                        Dim X As New ApagarRegisto With {.Tag = "Encomendas"}
                        X.LBErro.Text = Funções.LoadString("F2837") & Environment.NewLine & Environment.NewLine &
                                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                        X.DS = e
                        X.ShowDialog()
                        Existe = True
                    End If
                End If
                e.Clear()
            End Using
            If Existe = False Then
                ' The appended condition names CodCndPag without a table prefix. It only works if
                ' that column name is unambiguous in the query returned by
                ' ApagarRegistoFornecedores().
                Using e As DataSet = Funções.BDSelect(ApagarRegistoFornecedores() & "AND CodCndPag = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                    If Not e.Tables.Count = 0 Then
                        If Not e.Tables(0).Rows.Count = 0 Then
                            Dim X As New ApagarRegisto With {.Tag = "Fornecedor"}
                            X.LBErro.Text = Funções.LoadString("F2838") & Environment.NewLine & Environment.NewLine &
                                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            X.DS = e
                            X.ShowDialog()
                            Existe = True
                        End If
                    End If
                    e.Clear()
                End Using
            End If
            If Existe = False Then
                If MsgBox(Funções.LoadString("F2682") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
                          MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) =
                   MsgBoxResult.Yes Then
                    ' Removal from the list and the F2661 count label follow only when BDDelete
                    ' reports True.
                    If Funções.BDDelete("DELETE FROM CondPag WHERE CodCndPag = '" & Funções.FixString(.SelectedItems(0).Text) & "'") = True Then
                        Dim I As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(I)
                        If Not .Items.Count = 0 Then
                            If .Items.Count <= I Then I = .Items.Count - 1
                            .Items(I).Selected = True
                            .Items(I).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F2661"))
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected Familia record. Its single dependency is Objectos rows whose CodFmlObj
    ''' equals the selected code.
    ''' </summary>
    Public Sub ExcluirFamilia()
        Dim Existe As Boolean = False
        With LVParam
            Using e As DataSet = Funções.BDSelect(ApagarRegistoObjectos() & "AND Objectos.CodFmlObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
                If Not e.Tables.Count = 0 Then
                    If Not e.Tables(0).Rows.Count = 0 Then
                        Dim X As New ApagarRegisto With {.Tag = "Objectos"}
                        ' The message key depends on Principal.Produto: "AWW" or "AWWE" give
                        ' F1540, and any other value gives F0375. The list is the same in both
                        ' cases.
                        X.LBErro.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1540", "F0375")) & Environment.NewLine & Environment.NewLine &
                                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                        X.DS = e
                        X.ShowDialog()
                        Existe = True
                    End If
                End If
                e.Clear()
            End Using
            If Existe = False Then
                ' As in the other methods, No is the default button. Nothing is deleted unless Yes
                ' is chosen.
                If MsgBox(Funções.LoadString("F0338") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
                   MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) =
                   MsgBoxResult.Yes Then
                    ' The item is removed and a neighbour selected as in ExcluirArmazem; the count
                    ' label uses F0225.
                    If Funções.BDDelete("DELETE FROM Familia WHERE CodFmlObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'") = True Then
                        Dim I As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(I)
                        If Not .Items.Count = 0 Then
                            If .Items.Count <= I Then I = .Items.Count - 1
                            .Items(I).Selected = True
                            .Items(I).Focused = True
                        End If
                        StatusLabel.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F0225"))
                    End If
                End If
            End If
            ' Focus returns to the list whether the delete happened, was declined, or was blocked
            ' by Objectos rows.
            .Select()
            .Focus()
        End With
    End Sub

End Class
