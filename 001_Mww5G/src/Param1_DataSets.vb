' Deletes the account selected in the TVParam tree, but only when nothing else references it. The
' reference checks run in a fixed order: child accounts, Cadap, employees, work requests,
' calibrations, fichas, FMEA, library plans, budgets, stock movements, orders, and material and
' purchase requests. The first check that finds rows sets FlgErr, which skips every later check
' and the delete. Most checks show a modal ApagarRegisto dialog listing the blocking rows; the
' child-account and FMEA checks show only a message box. When nothing blocks, the user confirms,
' Funções.BDDelete removes the row, and the tree node is removed with the selection moved to a
' neighbour or the parent.
Imports ObsaRen
Imports WindowsControl

Partial Public Class Param1
    Inherits Form

    ''' <summary>
    ''' Expects TVParam to have a selected node whose Tag holds the account code, since every query
    ''' below filters on that Tag after passing it through Funções.FixString.
    ''' </summary>
    Public Sub ExcluirRubrica()
        Dim StrSql As String = String.Empty
        ' FlgErr is the single gate for the whole method: once True, no later block runs and the
        ' confirmation prompt is never shown.
        Dim FlgErr As Boolean = False


        ' The wait cursor covers the reference queries and any dialogs they open; it is set back
        ' to default before the confirmation prompt.
        Cursor = Cursors.WaitCursor

        With TVParam
            '------------------------------------------------------------------------------------------------------
            StrSql = "SELECT CodConta_ FROM Conta " &
                "WHERE CodConPai = '" & Funções.FixString(.SelectedNode.Tag) & "'"

            Using DsConta As DataSet = Funções.BDSelect(StrSql)
                ' Rows.Count is used directly as a condition, so any nonzero count counts as a
                ' match. Tables.Count is tested first in case the select returns a DataSet with no
                ' table.
                If DsConta.Tables.Count <> 0 AndAlso DsConta.Tables(0).Rows.Count Then
                    MsgBox(Funções.LoadString("F0340"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    FlgErr = True

                End If
                DsConta.Clear()

            End Using
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' The appended text starts with WHERE, so Main.ApagarRegistoCadap has to be a base
                ' query without its own WHERE clause.
                Using DsCdp As DataSet = Funções.BDSelect(Main.ApagarRegistoCadap & "WHERE Cadap.CodConta_ = '" &
                                                           Funções.FixString(.SelectedNode.Tag) & "'")

                    If DsCdp.Tables.Count <> 0 AndAlso DsCdp.Tables(0).Rows.Count Then
                        ' Tag tells the dialog what kind of record DS holds. The label shows the
                        ' message, a blank line, then the node text. ShowDialog is modal, so the
                        ' method continues only after the dialog closes, and FlgErr still prevents
                        ' the delete.
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Cadap", .DS = DsCdp}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F0339") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsCdp.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Employees are matched directly on their CodConta_; the four selected columns are
                ' what the dialog receives in DS.
                StrSql = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr FROM Funcionario " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                Using DsFuncionario As DataSet = Funções.BDSelect(StrSql)

                    If DsFuncionario.Tables.Count <> 0 AndAlso DsFuncionario.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Funcionario", .DS = DsFuncionario}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F0341") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsFuncionario.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Work requests are found indirectly: the grouped PrevisaoPTs query yields each
                ' NroPedTrb once and becomes an IN subquery. Because the appended text begins with
                ' AND, Main.ApagarRegistoPedidosMan must already end in a WHERE condition.
                StrSql = "SELECT NroPedTrb FROM PrevisaoPTs " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "' " &
                    "GROUP BY NroPedTrb"

                Using DsPT As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMan & "AND PTs.NroPedTrb IN (" & StrSql & ")")

                    If DsPT.Tables.Count <> 0 AndAlso DsPT.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Pedidos", .DS = DsPT}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F2600") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsPT.Clear()
                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Same pattern as the work requests, using distinct calibration order codes from
                ' PrevisaoPlan filtered into Main.ApagarRegistoCalibra.
                StrSql = "SELECT CodOrdClb FROM PrevisaoPlan " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "' " &
                    "GROUP BY CodOrdClb"

                Using DsOrdClb As DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.CodOrdClb IN (" & StrSql & ")")

                    If DsOrdClb.Tables.Count <> 0 AndAlso DsOrdClb.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Calibra", .DS = DsOrdClb}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F0339") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsOrdClb.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' This query is not run on its own; the next statement wraps it as the IN
                ' subquery.
                StrSql = "SELECT UltAptFic FROM PrevisaoFicha " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "' " &
                    "GROUP BY UltAptFic"

                ' StrSql is reused inside its own replacement, so fichas are matched when their
                ' UltAptFic appears in PrevisaoFicha for this account.
                StrSql = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic " &
                    "FROM Fichas WHERE UltAptFic IN (" & StrSql & ")"

                Using DsFichaT As DataSet = Funções.BDSelect(StrSql)

                    If DsFichaT.Tables.Count <> 0 AndAlso DsFichaT.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Fichas", .DS = DsFichaT}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F0339") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsFichaT.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then
                ' FMEA references only produce a message box; unlike most checks, no list of
                ' blocking rows is shown.
                StrSql = "SELECT CodConta_ FROM PrevisaoFmea WHERE CodConta_ = '" &
                          Funções.FixString(.SelectedNode.Tag) & "'"

                Using DsFMEA As DataSet = Funções.BDSelect(StrSql)
                    If DsFMEA.Tables.Count <> 0 AndAlso DsFMEA.Tables(0).Rows.Count Then
                        MsgBox(Funções.LoadString("F2890"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        FlgErr = True
                    End If
                    DsFMEA.Clear()
                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then
                ' As with the fichas, this grouped query becomes the IN subquery of the statement
                ' built next.
                StrSql = "SELECT UltPlnMan FROM PrevisaoBiblio " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "' " &
                    "GROUP BY UltPlnMan"

                ' The LEFT JOIN keeps library plans whose CodTipObj has no TipObjeto row; those
                ' rows carry a null DscTipObj.
                StrSql = "SELECT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj FROM " &
                    "(Biblioteca LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) WHERE Biblioteca.UltPlnMan IN (" & StrSql & ")"

                Using DsBiblio As DataSet = Funções.BDSelect(StrSql)

                    If DsBiblio.Tables.Count <> 0 AndAlso DsBiblio.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "BiblioPlanManut", .DS = DsBiblio}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F2599") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsBiblio.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Budgets are reached through RelOrcCen: any Orca whose UltOrcMto is linked to
                ' this account blocks the delete.
                StrSql = "SELECT CodOrcMto, DscOrcMto, TotOrcMto, FlgOrcEnc FROM Orca WHERE UltOrcMto IN (" &
                    "SELECT UltOrcMto FROM RelOrcCen WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "' " &
                    "GROUP BY UltOrcMto)"

                Using DsRelOrc As DataSet = Funções.BDSelect(StrSql)

                    If DsRelOrc.Tables.Count <> 0 AndAlso DsRelOrc.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "OrcManut", .DS = DsRelOrc}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F2501") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsRelOrc.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' The two texts differ in how names come from Forneced. JET joins it twice, the
                ' second copy aliased Forneced_1 for Cadap.CodCliNte. The SQL text joins it once,
                ' matching either the entry supplier or the Cadap client. In both, a movement is
                ' kept only if its entry has no supplier or one of type F, and its Cadap has no
                ' client or one of type C. The cost-centre description column comes from
                ' DscParam.DscCentroCusto for the current Idioma.
                If Propriedades.MotorBD = "JET" Then
                    StrSql = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze FROM (((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) AND Movimentos.CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    StrSql = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Cadap.CodCliNte, Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze FROM ((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND Movimentos.CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                End If

                ' Only the movements of this account are listed, filtered on Movimentos.CodConta_
                ' at the end of the text built above.
                Using DsMvtos As DataSet = Funções.BDSelect(StrSql)

                    If DsMvtos.Tables.Count <> 0 AndAlso DsMvtos.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "MovimentosArtigo", .DS = DsMvtos}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F2155") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsMvtos.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Orders are checked twice with the same base query and message, first through
                ' ReqEncItem and then through ReqEncItemConsul. The base query takes an AND
                ' suffix, so it already ends in a condition.
                StrSql = "SELECT UltRqcEnc FROM ReqEncItem " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'"

                Using DsReqEnc As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & StrSql & ")")

                    If DsReqEnc.Tables.Count <> 0 AndAlso DsReqEnc.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Encomendas", .DS = DsReqEnc}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F2845") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsReqEnc.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' This check runs only when ReqEncItem found no order for the account; otherwise
                ' FlgErr is already True.
                StrSql = "SELECT UltRqcEnc FROM ReqEncItemConsul " &
                    "WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'"

                Using DsReqEnc As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & StrSql & ")")

                    If DsReqEnc.Tables.Count <> 0 AndAlso DsReqEnc.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "Encomendas", .DS = DsReqEnc}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F2845") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsReqEnc.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Material requests are filtered by Req_Saida.CodConta_, appended with AND onto
                ' Main.ApagarRegistoPedidosMat.
                Using DsReqMat As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMat & "AND Req_Saida.CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'")

                    If DsReqMat.Tables.Count <> 0 AndAlso DsReqMat.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "PedidosMat", .DS = DsReqMat}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F3270") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsReqMat.Clear()

                End Using
            End If
            '------------------------------------------------------------------------------------------------------
            If FlgErr = False Then

                ' Purchase requests are filtered at item level. The WHERE suffix means
                ' Main.ApagarRegistoPedidosCmp carries no WHERE clause of its own.
                Using DsReqCmp As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosCmp & "WHERE ItReqCompra.CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'")

                    If DsReqCmp.Tables.Count <> 0 AndAlso DsReqCmp.Tables(0).Rows.Count Then
                        Dim ApagarRegisto As New ApagarRegisto With {.Tag = "PedidosCmp", .DS = DsReqCmp}
                        ApagarRegisto.LBErro.Text = Funções.LoadString("F3360") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        FlgErr = True
                        ApagarRegisto.ShowDialog()
                    End If
                    DsReqCmp.Clear()

                End Using
            End If

            '------------------------------------------------------------------------------------------------------
            Cursor = Cursors.Default

            ' DefaultButton2 makes No the preselected answer, so pressing Enter does not delete.
            If FlgErr = False Then
                '------------------------------------------------------------------------------------------------------
                Dim MsgResult As MsgBoxResult = MsgBox(Funções.LoadString("F0342") & " " & .SelectedNode.Text & "?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Funções.LoadString("F0020"))

                If MsgResult = MsgBoxResult.Yes Then

                    ' The tree is changed only when BDDelete returns True; on False the node and
                    ' selection stay as they were.
                    If Funções.BDDelete("DELETE FROM Conta WHERE CodConta_ = '" & Funções.FixString(.SelectedNode.Tag) & "'") = True Then
                        ' The index and parent are captured before Remove, because the detached
                        ' node no longer reports its old position or parent.
                        Dim Idnode As Integer = .SelectedNode.Index
                        Dim NdPai As TreeNode = .SelectedNode.Parent
                        .SelectedNode.Remove()

                        If Idnode <> 0 Then
                            ' Selects the sibling that now fills the removed slot, or the previous
                            ' one if the removed node was last. Example: removing index 2 leaves 4
                            ' siblings, 4 > 2, so Nodes(2) is chosen; leaving 2 siblings, 2 is not
                            ' > 2, so Nodes(1) is chosen.
                            .SelectedNode = NdPai.Nodes(Idnode - If(NdPai.GetNodeCount(False) > Idnode, 0, 1))
                        Else
                            ' When the first child was removed, the new first child is selected;
                            ' when no siblings remain, the parent is selected.
                            .SelectedNode = If(NdPai.GetNodeCount(False) <> 0, NdPai.Nodes(0), NdPai)
                        End If
                        ' Level is used as a condition, so a level-0 node keeps its icons and only
                        ' nested nodes are updated.
                        If .SelectedNode.Level Then
                            ' GetNodeCount And IsExpanded mixes an Integer with a Boolean, where
                            ' True becomes -1. For example, 3 And -1 = 3, which is true, while any
                            ' count And False = 0. So index 7 is used only for an expanded node
                            ' with children, and 5 otherwise.
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) And .SelectedNode.IsExpanded, 7, 5)
                        End If
                    End If
                End If
            End If

            ' Focus returns to the tree whether or not anything was deleted, so keyboard
            ' navigation continues from the new selection.
            .Select()
            .Focus()
        End With

        ' Resets the cursor again after the tree update, leaving it at default on every path
        ' through the method.
        Cursor = Cursors.Default
    End Sub
End Class
