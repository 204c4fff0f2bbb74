' Deletes the class, family, specialty or location selected in the TVParam tree, after a chain of
' database checks that refuse the delete while dependent rows exist. Each method takes its key
' from the selected node's Tag (for a family, its parent's Tag as well) and runs its checks one at
' a time through Funções.BDSelect. The first check that returns rows stops the chain, either with
' a message box or by handing the rows to an ApagarRegisto dialog. A local Boolean, Apagar,
' carries that outcome from check to check. Only after a Yes on the confirmation and a True from
' Funções.BDDelete is the node removed, a neighbour selected and its icon reset.
Imports ObsaRen

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the class keyed by the selected node's Tag. Any ARQ02 row with that CodClasse blocks
    ''' it, and so do rows from the MestreArtigos query. Otherwise, after confirmation, the ARQ01
    ''' row is deleted and then the matching ARQ03Func, ARQ02Func and ARQ01Func rows.
    ''' </summary>
    Public Sub ExcluirClasse()
        ' Excluir uma Classe
        '-------------------
        'Série de validações antes de apagar a Classe
        '----------------------------------------------
        Dim Apagar As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        ' Lets the form repaint so the wait cursor shows before the synchronous queries below hold
        ' up the message loop.
        Application.DoEvents()

        With TVParam
            '-----------------------------------------------

            Using DS = Funções.BDSelect("SELECT CodFamLia FROM ARQ02 WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                '----------------------------------------------
                If Not DS.Tables.Count = 0 Then
                    ' Both counts are tested, so a result with no table and a table with no rows
                    ' both mean there are no dependents.
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        ' Any family row in ARQ02 under this class blocks the delete; only a
                        ' message is shown, with no list of the rows.
                        MsgBox(Funções.LoadString("F0328"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        .Focus()
                        DS.Clear()
                        Me.Cursor = Cursors.Default
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End Using
            '-----------------------------------------------

            If Not Apagar Then
                '----------------------------------------------
                Using DS = Funções.BDSelect(Main.ApagarRegistoMestreArtigos() & "WHERE MestreArtigos.CodClasse = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                    '----------------------------------------------
                    If Not DS.Tables.Count = 0 Then
                        If Not DS.Tables(0).Rows.Count = 0 Then
                            ' The matching rows go to an ApagarRegisto dialog. Its Tag names the
                            ' set they come from and the label ends with the node text, so the
                            ' user sees what still uses the class.
                            Dim Registo As New ApagarRegisto
                            Registo.Tag = "MestreArtigos"
                            Registo.LBErro.Text = Funções.LoadString("F0329") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            Registo.DS = DS
                            ' ShowDialog is modal, so control returns only after the dialog
                            ' closes, and the flag is set whatever the user did in it.
                            Registo.ShowDialog()
                            .Focus()
                            DS.Clear()
                            Me.Cursor = Cursors.Default
                            Apagar = True
                        End If
                    End If
                    DS.Clear()
                End Using
                '------------------------------------------------
            End If

            ' The wait cursor is dropped before the confirmation so the prompt does not appear
            ' under it.
            Me.Cursor = Cursors.Default
            '---------------------------------------------------------------------------------
            If Not Apagar Then
                ' DefaultButton2 makes No the default button, so pressing Enter leaves the class
                ' in place.
                If MsgBox(Funções.LoadString("F0330") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The Func tables are cleared only when this first delete reports success;
                    ' their own results are not checked.
                    If Funções.BDDelete("DELETE FROM ARQ01 WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Tag) & "'") Then
                        Funções.BDDelete("DELETE FROM ARQ03Func WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                        Funções.BDDelete("DELETE FROM ARQ02Func WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                        Funções.BDDelete("DELETE FROM ARQ01Func WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                        Dim indice As Integer
                        Dim nodepai As TreeNode
                        ' Index and parent are read before Remove, because a removed node no
                        ' longer sits in the tree to give them.
                        indice = .SelectedNode.Index
                        nodepai = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        'Selecionar Node Irmão, Seguinte ou o Último
                        If indice <> 0 Then
                            ' Selects the node that took the removed one's place, or the new last
                            ' sibling if the removed one was last. Example: with four siblings,
                            ' removing index 1 leaves a count of 3, which is greater than 1, so
                            ' Nodes(1) is chosen. Removing index 3 leaves 3, which is not greater
                            ' than 3, so Nodes(2) is chosen.
                            .SelectedNode = nodepai.Nodes(indice - If(CBool(nodepai.GetNodeCount(False) > indice), 0, 1))
                        Else
                            ' The removed node was first: select the new first sibling, or the
                            ' parent if no siblings are left.
                            If nodepai.GetNodeCount(False) <> 0 Then
                                .SelectedNode = nodepai.Nodes(0)
                            Else
                                .SelectedNode = nodepai
                            End If
                        End If
                        'Mudança de Ficheiro Imagens
                        If .SelectedNode.Level <> 0 Then
                            ' Icon 7 is used only when the node has children and is expanded,
                            ' otherwise 5, for both the normal and the selected image. Nodes at
                            ' level 0 keep their icon.
                            .SelectedNode.ImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                            .SelectedNode.SelectedImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the specialty keyed by the selected node's Tag after up to ten checks in a fixed
    ''' order. The first check that finds rows shows them or a message, and ends the chain. Only the
    ''' Especialidade row itself is deleted here.
    ''' </summary>
    Public Sub ExcluirEspecialidade()
        'Exluir uma especialidade
        '-------------------------
        'Série de validades antes de Apagar a espec
        '------------------------------------------
        Dim Comando As String = String.Empty
        Dim indice As Integer = 0
        Dim Apagar As Boolean = False

        Me.Cursor = Cursors.WaitCursor

        With TVParam
            ' Another Especialidade row whose CodDepto_ equals this key blocks the delete, so
            ' entries under a specialty have to be removed before it.
            Comando = "SELECT CodEspCld FROM Especialidade WHERE CodDepto_ = '" & Funções.FixString(.SelectedNode.Tag) & "'"
            ' DS is not declared in this method, so each query's result replaces the previous one
            ' in that same member rather than in a local.
            DS = Funções.BDSelect(Comando)
            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then
                    MsgBox(Funções.LoadString("F0333"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Apagar = True
                End If
            End If
            DS.Clear()

            '------------------------------------
            If Not Apagar Then
                ' This prefix is joined with a WHERE clause, while the Calibra and PedidosMan
                ' prefixes below are joined with AND. One kind of prefix can't replace the other
                ' without also changing the joining word.
                Comando = Main.ApagarRegistoCadap() & "WHERE Cadap.CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Cadap"
                        Registo.LBErro.Text = Funções.LoadString("F0331") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        ' As in every dialog check, the flag is set once the modal dialog closes,
                        ' so the user only ever sees the first blocking set.
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If
            '-------------------------------------

            If Not Apagar Then
                Comando = Main.ApagarRegistoCalibra() & "AND Calibra.CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "'" 'Calibra só tem Centro Custo
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Calibra"
                        Registo.LBErro.Text = Funções.LoadString("F0332") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If
            '-------------------------------------
            'JuntarParaMostrarPedidosManutRegistados
            '---------------------------------------
            If Not Apagar Then
                Comando = Main.ApagarRegistoPedidosMan() & "AND PTs.CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "' "
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Pedidos"
                        Registo.LBErro.Text = Funções.LoadString("F2292") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If
            '------------------------------------------------

            If Not Apagar Then
                ' Employees assigned to this specialty are read straight from Funcionario and
                ' listed.
                Comando = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr FROM Funcionario WHERE CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Funcionario"
                        Registo.LBErro.Text = Funções.LoadString("F0334") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If
            '---------------------------------

            If Not Apagar Then
                ' The inner query lists NroPedTrb values from PrevisaoPTs for this specialty, with
                ' GROUP BY dropping duplicates. The next line wraps it as an IN subquery, so the
                ' PedidosMan query returns the full requests that plan work for it.
                Comando = "SELECT NroPedTrb FROM PrevisaoPTs WHERE CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "' GROUP BY NroPedTrb" 'Fica lista com Ptos
                Comando = Main.ApagarRegistoPedidosMan() & "AND PTs.NroPedTrb IN (" & Comando & ")"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Pedidos"
                        Registo.LBErro.Text = Funções.LoadString("F2292") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If

            '------------------------------------
            If Not Apagar Then
                ' Same two-step pattern: CodOrdClb values planned in PrevisaoPlan for this
                ' specialty select the Calibra orders shown in the dialog.
                Comando = "SELECT CodOrdClb FROM PrevisaoPlan WHERE CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "' GROUP BY CodOrdClb" 'Fica lista com Ordens
                Comando = Main.ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & Comando & ")"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Calibra"
                        Registo.LBErro.Text = Funções.LoadString("F0331") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If

            '-------------------------------------
            If Not Apagar Then
                ' UltAptFic values from PrevisaoFicha select the Fichas rows, with cost and period
                ' columns, that are shown to the user.
                Comando = "SELECT UltAptFic FROM PrevisaoFicha WHERE CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "' GROUP BY UltAptFic"
                Comando = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic FROM Fichas WHERE UltAptFic IN (" & Comando & ")"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "Fichas"
                        Registo.LBErro.Text = Funções.LoadString("F0331") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If

            '-------------------------------------
            If Not Apagar Then
                ' PrevisaoFmea rows block the delete with a message only, as the first check does.
                Comando = "SELECT CodEspCld FROM PrevisaoFmea WHERE CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F2889"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If
            '----------------------------------------
            If Not Apagar Then
                ' UltPlnMan values from PrevisaoBiblio select Biblioteca entries. The LEFT JOIN
                ' keeps a Biblioteca row even when its CodTipObj has no TipObjeto match, with
                ' DscTipObj then null.
                Comando = "SELECT UltPlnMan FROM PrevisaoBiblio WHERE CodEspCld = '" & Funções.FixString(.SelectedNode.Tag) & "' GROUP BY UltPlnMan"
                Comando = "SELECT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj FROM (Biblioteca LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) WHERE Biblioteca.UltPlnMan IN (" & Comando & ")"
                DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Dim Registo As New ApagarRegisto
                        Registo.Tag = "BiblioPlanManut"
                        Registo.LBErro.Text = Funções.LoadString("F2593") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                        Registo.DS = DS
                        Registo.ShowDialog()
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End If

            '----------------------------------------------------------------------------------
            Me.Cursor = Cursors.Default
            If Not Apagar Then
                If MsgBox(Funções.LoadString("F0335") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Tree changes follow only when this single delete reports success.
                    If Funções.BDDelete("DELETE FROM Especialidade WHERE CodEspCld = '" & Funções.FixString(TVParam.SelectedNode.Tag) & "'") Then
                        indice = .SelectedNode.Index
                        Dim nodepai As New TreeNode
                        nodepai = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        'Selecionar Node Irmão Seguinte ou o último
                        If indice <> 0 Then
                            ' Same neighbour rule as in the other methods, written as an explicit
                            ' If. When the remaining count is at most the old index, the removed
                            ' node was last and the one before it is chosen. Example: with two
                            ' siblings, removing index 1 leaves a count of 1, so Nodes(0) is
                            ' chosen.
                            If nodepai.GetNodeCount(False) <= indice Then
                                .SelectedNode = nodepai.Nodes(indice - 1)
                            Else
                                .SelectedNode = nodepai.Nodes(indice)
                            End If
                        Else
                            If nodepai.GetNodeCount(False) <> 0 Then
                                .SelectedNode = nodepai.Nodes(0)
                            Else
                                .SelectedNode = nodepai
                            End If
                        End If
                        'Mudança de Ficheiro Imagens
                        If .SelectedNode.Level <> 0 Then
                            .SelectedNode.ImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                            .SelectedNode.SelectedImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
        ' Reset again after the With block so the cursor is normal on every path out of the
        ' method.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the family identified by the pair of its parent's Tag, used as CodClasse, and its
    ''' own Tag, used as CodFamLia. Every query and delete below filters on both, so a family with
    ''' the same CodFamLia under another class is untouched.
    ''' </summary>
    Public Sub ExcluirFamilia()
        ' Excluir uma Família
        ' --------------------
        Dim Comando As String = String.Empty
        Dim Apagar As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        '----------------------------------------------
        With TVParam
            'Verificação
            Comando = "SELECT CodFamLia FROM ARQ03 WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Parent.Tag) & "' AND CodFamLia ='" & Funções.FixString(.SelectedNode.Tag) & "'"
            ' Any ARQ03 row with this class and family pair blocks the delete with a message.
            Using DS = Funções.BDSelect(Comando)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F0336"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        .Select()
                        .Focus()
                        DS.Clear()
                        Me.Cursor = Cursors.Default
                        Apagar = True
                    End If
                End If
                DS.Clear()
            End Using
            '-------------------------------------------------

            If Not Apagar Then
                '------------------------------------------------------
                Comando = Main.ApagarRegistoMestreArtigos() & "WHERE MestreArtigos.CodClasse = '" & Funções.FixString(.SelectedNode.Parent.Tag) & "' AND MestreArtigos.CodFamLia ='" & Funções.FixString(.SelectedNode.Tag) & "'"
                ' MestreArtigos rows that use the pair are listed in an ApagarRegisto dialog,
                ' which also blocks the delete.
                Using DS = Funções.BDSelect(Comando)
                    If Not DS.Tables.Count = 0 Then
                        If Not DS.Tables(0).Rows.Count = 0 Then
                            Dim Registo As New ApagarRegisto
                            Registo.Tag = "MestreArtigos"
                            Registo.LBErro.Text = Funções.LoadString("F0337") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            Registo.DS = DS
                            Registo.ShowDialog()
                            .Select()
                            .Focus()
                            DS.Clear()
                            Me.Cursor = Cursors.Default
                            Apagar = True
                        End If
                    End If
                    DS.Clear()
                End Using
                '-------------------------------------------------------
            End If
            Me.Cursor = Cursors.Default

            '---------------------------------------------
            If Not Apagar Then
                If MsgBox(Funções.LoadString("F0338") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The family row is in ARQ02. The ARQ03Func and ARQ02Func rows for the pair
                    ' are removed only after that delete succeeds, and ARQ01Func is not touched
                    ' here.
                    If Funções.BDDelete("DELETE FROM ARQ02 WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Parent.Tag) & "' AND CodFamLia = '" & Funções.FixString(.SelectedNode.Tag) & "'") Then
                        Funções.BDDelete("DELETE FROM ARQ03Func WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Parent.Tag) & "' AND CodFamLia = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                        Funções.BDDelete("DELETE FROM ARQ02Func WHERE CodClasse = '" & Funções.FixString(.SelectedNode.Parent.Tag) & "' AND CodFamLia = '" & Funções.FixString(.SelectedNode.Tag) & "'")
                        Dim indice As Integer = 0
                        indice = .SelectedNode.Index
                        Dim nodepai As TreeNode
                        nodepai = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        'Selecionar Node Irmão, Seguinte ou o Último
                        If indice <> 0 Then
                            ' Same neighbour selection as in ExcluirClasse. When the last family
                            ' goes, the class node itself is selected, and it gets icon 5 since it
                            ' no longer has children.
                            .SelectedNode = nodepai.Nodes(indice - If(CBool(nodepai.GetNodeCount(False) > indice), 0, 1))
                        Else
                            If nodepai.GetNodeCount(False) <> 0 Then
                                .SelectedNode = nodepai.Nodes(0)
                            Else
                                .SelectedNode = nodepai
                            End If
                        End If
                        'Mudança de Ficheiro Imagens
                        If .SelectedNode.Level <> 0 Then
                            .SelectedNode.ImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                            .SelectedNode.SelectedImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                        End If
                    End If
                End If
            End If
            '----------------------------------------------------
            .Select()
            .Focus()
        End With
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the location keyed by the selected node's Tag. It refuses while the location is the
    ''' login location in certain view modes, while other locations name it as parent, or while
    ''' objects are placed in it.
    ''' </summary>
    Public Sub ExcluirLocalizacao()
        Dim Comando As String = String.Empty
        Dim Apagar As Boolean = False
        Me.Cursor = Cursors.WaitCursor

        With TVParam

            '----------------------------------------
            If Principal.ModoVisualizacaoObjectosTV = "Sistemas" Or Principal.ModoVisualizacaoObjectosTV = "CenCusto" Or Principal.ModoVisualizacaoObjectosTV = "Clientes" Then
                ' In the Sistemas, CenCusto and Clientes view modes, the location matching
                ' Principal.LoginLocalizacao.CodeText cannot be deleted; in other modes this check
                ' is skipped.
                If Principal.LoginLocalizacao.CodeText = .SelectedNode.Tag Then
                    MsgBox(Funções.LoadString("F4103"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Apagar = True
                End If
            End If
            If Not Apagar Then
                ' Child locations carry this key in CodPaiLoc, and any one of them blocks the
                ' delete, so a branch has to be emptied from the leaves up.
                Comando = "SELECT CodLocObj FROM LocaisObj WHERE CodPaiLoc = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                Using DS = Funções.BDSelect(Comando)
                    If Not DS.Tables.Count = 0 Then
                        If Not DS.Tables(0).Rows.Count = 0 Then
                            MsgBox(Funções.LoadString("F4104"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Apagar = True
                        End If
                    End If
                    DS.Clear()
                End Using
            End If
            If Not Apagar Then
                ' Objects in this location are listed. The message key depends on
                ' Principal.Produto: F4106 for AWW or AWWE, F4105 otherwise.
                Comando = Main.ApagarRegistoObjectos() & "AND Objectos.CodLocObj = '" & Funções.FixString(.SelectedNode.Tag) & "'"
                Using DS = Funções.BDSelect(Comando)
                    If Not DS.Tables.Count = 0 Then
                        If Not DS.Tables(0).Rows.Count = 0 Then
                            Dim Registo As New ApagarRegisto
                            Registo.Tag = "Objectos"
                            Registo.LBErro.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4106", "F4105")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            Registo.DS = DS
                            Registo.ShowDialog()
                            Apagar = True
                        End If
                    End If
                    DS.Clear()
                End Using
            End If

            Me.Cursor = Cursors.Default
            '----------------------------------------------
            If Not Apagar Then
                If MsgBox(Funções.LoadString("F4107") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Only the LocaisObj row is deleted, and tree changes follow only when that
                    ' succeeds.
                    If Funções.BDDelete("DELETE FROM LocaisObj WHERE CodLocObj = '" & Funções.FixString(.SelectedNode.Tag) & "'") Then
                        Dim indice As Integer
                        indice = .SelectedNode.Index
                        Dim nodepai As New TreeNode
                        nodepai = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        'Selecionar Node Irmão Seguinte ou o último
                        If indice <> 0 Then
                            ' Same neighbour rule. When the last child location goes, the parent
                            ' is selected and, unless it is a root node, its icon falls back to 5
                            ' because it has no children left.
                            .SelectedNode = nodepai.Nodes(indice - If(CBool(nodepai.GetNodeCount(False) > indice), 0, 1))
                        Else
                            If nodepai.GetNodeCount(False) <> 0 Then
                                .SelectedNode = nodepai.Nodes(0)
                            Else
                                .SelectedNode = nodepai
                            End If
                        End If
                        'Mudança de Ficheiro Imagens
                        If .SelectedNode.Level <> 0 Then
                            .SelectedNode.ImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                            .SelectedNode.SelectedImageIndex = If(CBool(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded), 7, 5)
                        End If
                    End If
                End If
            End If
            ' Select and then Focus hand keyboard focus back to the tree after the dialogs,
            ' whether or not anything was deleted.
            .Select()
            .Focus()
        End With
        Me.Cursor = Cursors.Default
    End Sub

End Class
