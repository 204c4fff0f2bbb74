' Deletes the record behind the node selected in the TVParam tree: a system, an article
' sub-family, a maintenance type or a work type. Each routine runs a chain of lookups for rows
' that still use the node's code, and stops at the first lookup that finds any. It then shows
' either a plain warning or the ApagarRegisto dialog listing the rows in the way. A local
' FlgRegistoRelacEncontrado flag carries that result from step to step, so later queries are
' skipped once a reference is found. Only when nothing refers to the code does the routine ask the
' user to confirm, delete the rows, remove the tree node and select a nearby node.
Imports ObsaRen
Imports GalteTra
Imports WindowsControl

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

#Region "Procedimentos / Funções"
    ''' <summary>
    ''' Checks for references in a fixed order: the login guard, systems grouped under this one,
    ''' active staff, Cadap, Calibra, PedidosMan, Calibra through Indisponibilidades, Objectos,
    ''' orders through ReqEncItem and ReqEncItemConsul, PedidosMat, PedidosCmp, and finally the
    ''' FlgArmaze scan. Each step runs only while the flag is still False, so the user sees at most
    ''' one warning or dialog.
    ''' </summary>
    Public Sub ExcluirSistema()
        Dim Criterio As String = String.Empty
        ' Set when any Cadap row of the system has FlgArmaze true. It is checked before the
        ' confirmation prompt and blocks deletion with its own message.
        Dim FlgArmaze As Boolean = False
        Dim FlgRegistoRelacEncontrado As Boolean = False

        ' The wait cursor stays on through all the lookup dialogs. It is reset before the
        ' confirmation prompt and again at the end, so that every path leaves the default cursor.
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        With TVParam
            ' In the CenCusto, Clientes and Localizacoes views, the node whose Tag equals
            ' LoginSistema.CodeText cannot be deleted. The comparison is made against Tag, which
            ' is an Object, not against the node text.
            If (ModoVisualizacaoObjectosTV = "CenCusto" Or ModoVisualizacaoObjectosTV = "Clientes" Or ModoVisualizacaoObjectosTV = "Localizacoes") AndAlso LoginSistema.CodeText = .SelectedNode.Tag Then
                MsgBox(Funções.LoadString("F4108"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                FlgRegistoRelacEncontrado = True
            End If

            If Not FlgRegistoRelacEncontrado Then
                ' Sistemas rows whose CodGraGrp is this code are grouped under the system. Any
                ' such row blocks deletion with a simple message instead of a list.
                Using DS1 As System.Data.DataSet = Funções.BDSelect("SELECT CodSistem FROM Sistemas WHERE CodGraGrp = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS1.Tables.Count <> 0) AndAlso (DS1.Tables(0).Rows.Count <> 0) Then
                        MsgBox(Funções.LoadString("F0346"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS1.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                ' Builds the active-staff filter in the syntax of the database engine: True for
                ' JET, 1 for SQL. For any other MotorBD value Criterio stays empty, so the
                ' subquery then matches inactive staff as well.
                If Propriedades.MotorBD = "JET" Then
                    Criterio = "AND FlgActivo = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Criterio = "AND FlgActivo = 1"
                End If

                ' Criterio is reused here. The filter built above goes inside the SistemasFunc
                ' subquery, so it applies to the staff-link rows and not to Funcionario.
                Criterio = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr FROM Funcionario WHERE CodFunCnr IN (SELECT CodFunCnr FROM SistemasFunc WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "' " & Criterio & ")"
                Using DS2 As System.Data.DataSet = Funções.BDSelect(Criterio)
                    If (DS2.Tables.Count <> 0) AndAlso (DS2.Tables(0).Rows.Count <> 0) Then
                        ' The dialog is given the table name through Tag, the message and the rows
                        ' found. ShowDialog is modal, so the DataSet is disposed by Using only
                        ' after the user closes the dialog.
                        With New ApagarRegisto
                            .Tag = "Funcionario"
                            .LBErro.Text = Funções.LoadString("F2323") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS2
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS2.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                ' The clause appended to the Cadap prefix starts with WHERE. The Calibra,
                ' PedidosMan, Objectos, Encomendas and PedidosMat clauses below start with AND, so
                ' those prefixes must already end inside a WHERE clause. Keep this pairing if a
                ' prefix changes.
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoCadap & "WHERE Cadap.CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Cadap"
                            .LBErro.Text = Funções.LoadString("F0343") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Calibra"
                            .LBErro.Text = Funções.LoadString("F0344") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMan & "AND PTs.CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Pedidos"
                            .LBErro.Text = Funções.LoadString("F2289") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                ' Second Calibra check: calibrations reached through the CodOrdClb values of this
                ' system's Indisponibilidades rows. Null and empty codes are left out, so blank
                ' calibration codes in Calibra are not matched.
                Criterio = "SELECT CodOrdClb FROM Indisponibilidades WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "' AND CodOrdClb IS NOT NULL AND CodOrdClb <> ''"
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.CodOrdClb IN (" & Criterio & ")")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Calibra"
                            .LBErro.Text = Funções.LoadString("F0344") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoObjectos() & "AND Objectos.CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Objectos"
                            ' The message key depends on Produto. For AWW or AWWE it is F1539, for
                            ' any other product F0345.
                            .LBErro.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1539", "F0345")) & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using

            End If

            If Not FlgRegistoRelacEncontrado Then
                ' Orders are checked twice with the same dialog: here through ReqEncItem, and in
                ' the next block through ReqEncItemConsul. In both, the item table's UltRqcEnc
                ' values select the ReqEnc rows.
                Criterio = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & Criterio & ")")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Encomendas"
                            .LBErro.Text = Funções.LoadString("F2846") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                Criterio = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & Criterio & ")")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Encomendas"
                            .LBErro.Text = Funções.LoadString("F2846") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMat() & "AND Req_Saida.CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "PedidosMat"
                            .LBErro.Text = Funções.LoadString("F3271") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosCmp() & "WHERE ItReqCompra.CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "PedidosCmp"
                            .LBErro.Text = Funções.LoadString("F3361") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            If Not FlgRegistoRelacEncontrado Then
                ' A row with a null FlgArmaze is skipped, and a single true value is enough. A
                ' conversion error ends the loop in the empty Catch, and FlgArmaze keeps whatever
                ' value it had reached by then.
                Using DS As System.Data.DataSet = Funções.BDSelect("SELECT FlgArmaze FROM Cadap WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        Try
                            For Each DRow As DataRow In DS.Tables.Item(0).Rows
                                If Not DRow.IsNull("FlgArmaze") Then
                                    If CBool(DRow.Item("FlgArmaze")) Then FlgArmaze = True
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                    DS.Clear()
                End Using

            End If

            Cursor = System.Windows.Forms.Cursors.Default

            ' The FlgArmaze message takes precedence over the prompt. The prompt uses
            ' DefaultButton2, so pressing Enter answers No and nothing is deleted.
            If FlgArmaze Then
                MsgBox(Funções.LoadString("F2160"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ElseIf Not FlgRegistoRelacEncontrado Then
                If MsgBox(Funções.LoadString("F0347") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Only the Sistemas delete is given Utilizador, and its result decides
                    ' everything that follows. The dependent tables are cleared only after it
                    ' succeeds, and their own results are ignored.
                    If Funções.BDDelete("DELETE FROM Sistemas WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'", Utilizador) Then
                        Funções.BDDelete("DELETE FROM SistemasFunc WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                        Funções.BDDelete("DELETE FROM Indisponibilidades WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                        Funções.BDDelete("DELETE FROM IndisponibilidadesTRQ WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                        Funções.BDDelete("DELETE FROM Indicadores WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                        Funções.BDDelete("DELETE FROM TempoFunc WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                        Funções.BDDelete("DELETE FROM TempoReq WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                        Funções.BDDelete("DELETE FROM UnidadeVal WHERE CodSistem = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")

                        ' The index and parent are read before Remove, because the removed node
                        ' leaves the tree. Example: of 4 children, removing index 3 leaves 3,
                        ' which is not greater than 3, so index 2 is selected. Removing index 1
                        ' leaves 3, which is greater than 1, so the former next sibling at index 1
                        ' is selected.
                        Dim intNodeIndex As Integer = .SelectedNode.Index
                        Dim intParentNode As TreeNode = .SelectedNode.Parent

                        .SelectedNode.Remove()

                        If intNodeIndex <> 0 Then
                            .SelectedNode = intParentNode.Nodes(intNodeIndex - If(intParentNode.GetNodeCount(False) > intNodeIndex, 0, 1))
                        Else
                            ' After removing the first child, the new first child is selected, or
                            ' the parent itself if no children remain.
                            .SelectedNode = If(intParentNode.GetNodeCount(False) <> 0, intParentNode.Nodes(0), intParentNode)
                        End If

                        ' Or evaluates both sides here. When the newly selected non-root node has
                        ' no children or is collapsed, image 7 is swapped for 5 and image 8 for 6.
                        ' Any other image index is left as it is.
                        If (.SelectedNode.Level <> 0) AndAlso (.SelectedNode.GetNodeCount(False) = 0 Or Not .SelectedNode.IsExpanded) Then
                            If .SelectedNode.ImageIndex = 7 Then
                                .SelectedNode.ImageIndex = 5
                                .SelectedNode.SelectedImageIndex = 5
                            ElseIf .SelectedNode.ImageIndex = 8 Then
                                .SelectedNode.ImageIndex = 6
                                .SelectedNode.SelectedImageIndex = 6
                            End If
                        End If
                    End If
                End If
            End If
            ' Focus returns to the tree on every path, whether the routine was blocked, cancelled
            ' or finished.
            .Select()
            .Focus()
        End With

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The sub-family is identified by three codes: the grandparent node's Tag as CodClasse, the
    ''' parent's Tag as CodFamLia and the node's own Tag as CodSubFml. The selected node must
    ''' therefore sit at least two levels deep. MestreArtigos is the only table checked for
    ''' references.
    ''' </summary>
    Public Sub ExcluirSubFamilia()
        Dim SQL As String = String.Empty
        Dim FlgRegistoRelacEncontrado As Boolean = False

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        With TVParam
            ' The same three-code filter is repeated in both deletes below. All three have to
            ' match so that only this sub-family's rows are touched.
            Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoMestreArtigos() & "WHERE MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.SelectedNode.Parent.Parent.Tag)) & "' AND MestreArtigos.CodFamLia = '" & Funções.FixString(CStr(.SelectedNode.Parent.Tag)) & "' AND MestreArtigos.CodSubFml = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                    With New ApagarRegisto
                        .Tag = "MestreArtigos"
                        .LBErro.Text = Funções.LoadString("F0348") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                        .DS = DS
                        .ShowDialog()
                    End With
                    ' When articles are found, the dialog is shown and the flag skips the prompt,
                    ' so nothing is deleted.
                    FlgRegistoRelacEncontrado = True
                End If
                DS.Clear()
            End Using

            Cursor = System.Windows.Forms.Cursors.Default

            If Not FlgRegistoRelacEncontrado Then
                If MsgBox(Funções.LoadString("F0349") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    SQL = "DELETE FROM ARQ03 WHERE CodClasse = '" & Funções.FixString(CStr(.SelectedNode.Parent.Parent.Tag)) & "' AND CodFamLia = '" & Funções.FixString(CStr(.SelectedNode.Parent.Tag)) & "' AND CodSubFml = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                    ' BDDelete is called here without Utilizador, unlike the system delete.
                    ' ARQ03Func is cleared only when the ARQ03 delete returns True.
                    If Funções.BDDelete(SQL) Then
                        SQL = "DELETE FROM ARQ03Func WHERE CodClasse = '" & Funções.FixString(CStr(.SelectedNode.Parent.Parent.Tag)) & "' AND CodFamLia = '" & Funções.FixString(CStr(.SelectedNode.Parent.Tag)) & "' AND CodSubFml = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                        Funções.BDDelete(SQL)

                        ' The node is reselected as in ExcluirSistema: the same index when it
                        ' still exists, otherwise the previous one, or for index 0 the first
                        ' remaining child or else the parent.
                        Dim intNodeIndex As Integer = .SelectedNode.Index
                        Dim intParentNode As TreeNode = .SelectedNode.Parent

                        .SelectedNode.Remove()

                        If intNodeIndex <> 0 Then
                            .SelectedNode = intParentNode.Nodes(intNodeIndex - If(intParentNode.GetNodeCount(False) > intNodeIndex, 0, 1))
                        Else
                            .SelectedNode = If(intParentNode.GetNodeCount(False) <> 0, intParentNode.Nodes(0), intParentNode)
                        End If

                        If .SelectedNode.Level <> 0 Then
                            ' The icon is reset on every non-root selection: 7 when the node has
                            ' children and is expanded, otherwise 5. Example: a parent left with
                            ' no children gets 5 even if it was expanded. And is not
                            ' short-circuiting, so both tests always run.
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Any TipTrabalho row under this maintenance type blocks deletion with a plain warning. No
    ''' list of rows is shown.
    ''' </summary>
    Public Sub ExcluirTipoManutencao()
        Dim FlgRegistoRelacEncontrado As Boolean = False

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        With TVParam
            ' Finding any TipTrabalho row with this CodTipMan is enough. The only column read is
            ' CodTipTrb, and only the count of rows matters here.
            Using DS As System.Data.DataSet = Funções.BDSelect("SELECT CodTipTrb FROM TipTrabalho WHERE CodTipMan = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                    MsgBox(Funções.LoadString("F0350"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    FlgRegistoRelacEncontrado = True
                End If
                DS.Clear()
            End Using

            Cursor = System.Windows.Forms.Cursors.Default

            If Not FlgRegistoRelacEncontrado Then
                If MsgBox(Funções.LoadString("F0351") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' TipManut is the only table deleted, and it is given Utilizador. The tree
                    ' changes only when this call returns True.
                    If Funções.BDDelete("DELETE FROM TipManut WHERE CodTipMan = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'", Utilizador) Then
                        Dim intNodeIndex As Integer = .SelectedNode.Index
                        Dim intParentNode As TreeNode = .SelectedNode.Parent

                        .SelectedNode.Remove()

                        If intNodeIndex <> 0 Then
                            .SelectedNode = intParentNode.Nodes(intNodeIndex - If(intParentNode.GetNodeCount(False) > intNodeIndex, 0, 1))
                        Else
                            .SelectedNode = If(intParentNode.GetNodeCount(False) <> 0, intParentNode.Nodes(0), intParentNode)
                        End If

                        ' The same icon rule as in ExcluirSubFamilia: a non-root selection gets 7
                        ' if it is expanded with children, otherwise 5.
                        If .SelectedNode.Level <> 0 Then
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks calibrations first, then Fichas. The Fichas step runs only when no calibration uses
    ''' this work type, so the user gets at most one dialog.
    ''' </summary>
    Public Sub ExcluirTipoTrabalho()
        Dim Criterio As String = String.Empty
        Dim FlgRegistoRelacEncontrado As Boolean = False

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        With TVParam
            Using DS As System.Data.DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.CodTipTrb = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'")
                If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                    With New ApagarRegisto
                        .Tag = "Calibra"
                        .LBErro.Text = Funções.LoadString("F0352") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                        .DS = DS
                        .ShowDialog()
                    End With
                    FlgRegistoRelacEncontrado = True
                End If
                DS.Clear()
            End Using

            If Not FlgRegistoRelacEncontrado Then
                ' The columns chosen here are what the ApagarRegisto dialog receives for the
                ' Fichas case. The rows are selected only by CodTipTrb.
                Criterio = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic FROM Fichas WHERE CodTipTrb = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'"
                Using DS As System.Data.DataSet = Funções.BDSelect(Criterio)
                    If (DS.Tables.Count <> 0) AndAlso (DS.Tables(0).Rows.Count <> 0) Then
                        With New ApagarRegisto
                            .Tag = "Fichas"
                            .LBErro.Text = Funções.LoadString("F0353") & Environment.NewLine & Environment.NewLine & TVParam.SelectedNode.Text
                            .DS = DS
                            .ShowDialog()
                        End With
                        FlgRegistoRelacEncontrado = True
                    End If
                    DS.Clear()
                End Using
            End If

            ' The default cursor is restored before the prompt, because the user waits on the
            ' question and not on the database.
            Cursor = System.Windows.Forms.Cursors.Default

            If Not FlgRegistoRelacEncontrado Then
                If MsgBox(Funções.LoadString("F0354") & " " & .SelectedNode.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Only TipTrabalho is deleted, with Utilizador passed. Rows in other tables
                    ' that use the code are not removed here.
                    If Funções.BDDelete("DELETE FROM TipTrabalho WHERE CodTipTrb = '" & Funções.FixString(CStr(.SelectedNode.Tag)) & "'", Utilizador) Then

                        Dim intNodeIndex As Integer = .SelectedNode.Index
                        Dim intParentNode As TreeNode = .SelectedNode.Parent

                        .SelectedNode.Remove()

                        ' Reselection follows the rule above. Example: removing the only child at
                        ' index 0 leaves the count at 0, so the parent node is selected.
                        If intNodeIndex <> 0 Then
                            .SelectedNode = intParentNode.Nodes(intNodeIndex - If(intParentNode.GetNodeCount(False) > intNodeIndex, 0, 1))
                        Else
                            .SelectedNode = If(intParentNode.GetNodeCount(False) <> 0, intParentNode.Nodes(0), intParentNode)
                        End If

                        If .SelectedNode.Level <> 0 Then
                            ' Both ImageIndex and SelectedImageIndex get the same value, so the
                            ' icon does not change when the node is selected.
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                        End If
                    End If
                End If
            End If
            ' The tree is selected and focused again, so keyboard navigation continues from the
            ' new selection.
            .Select()
            .Focus()
        End With

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

#End Region

#Region " COMPONENTS DESIGN "
#End Region

End Class
