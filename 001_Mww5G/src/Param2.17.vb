' Deletes the person selected in the LVParam list, but only when nothing else in the database
' still refers to that person's code. A chain of checks runs in a fixed order, and each check is
' guarded by the Eliminar flag. The first check that finds a reference sets the flag and skips
' every later check. That check either shows a message or opens an ApagarRegisto dialog listing
' the blocking rows. Only if no check finds anything does the user confirm, after which the
' Funcionario row and its dependent rows are deleted and the list reselects a neighbour. The
' form's Tag, "Pessoal" or "Utilizadores", decides which localized message keys are used
' throughout.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports GalteTra.Database
Imports WindowsControl

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs at least one selected item in LVParam, because SelectedItems(0) is read from the very
    ''' first check onwards. The selected item's Text is the person's code, and SubItems(1) supplies
    ''' the second part of every "code - name" caption. Every query embeds the code through
    ''' FixString rather than as a parameter, so any new check should follow the same pattern.
    ''' </summary>
    Public Sub ExcluirFuncionário()
        ' Reused by every check that builds its own statement. Each check assigns it afresh before
        ' passing it to BDSelect, either directly or wrapped in an IN subquery.
        Dim Sql As String = String.Empty

        With LVParam
            ' Acts as a stop flag. It becomes True as soon as any check finds a blocking
            ' reference, and every later block tests it before doing any work. So at most one
            ' message or dialog is shown per call, and the final delete only runs while it is
            ' still False.
            Dim Eliminar As Boolean = False

            ' Blocks deleting the code of the person currently logged in, held in
            ' Utilizador.CodFuncionario. This is the only check that needs no query.
            If Utilizador.CodFuncionario = .SelectedItems(0).Text Then
                If Me.Tag = "Pessoal" Then
                    ' If Tag is neither "Pessoal" nor "Utilizadores", no message appears, but the
                    ' deletion is still blocked because the flag is set below regardless.
                    MsgBox(LoadString("F1613"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                ElseIf Me.Tag = "Utilizadores" Then
                    MsgBox(LoadString("F1614"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                End If
                Eliminar = True
            End If

            If Eliminar = False Then
                ' Runs only for the products AWW, IWW and MWW. It looks for a LogPostos row
                ' holding this code for the current product. A hit shows the same message as the
                ' self check instead of a listing dialog.
                If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                    Sql = "SELECT CodFunCnr " &
                          "FROM LogPostos " &
                          "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "' " &
                          "AND PrdIDName = '" & FixString(Produto) & "'"
                    ' The same shape repeats in every check. BDSelect returns a DataSet, and only
                    ' a first table that has rows counts as a hit. An empty result or a DataSet
                    ' with no tables lets the chain continue.
                    Using BD As DataSet = BDSelect(Sql)
                        If BD.Tables.Count <> 0 Then
                            If BD.Tables(0).Rows.Count <> 0 Then
                                If Me.Tag = "Pessoal" Then
                                    MsgBox(LoadString("F1613"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                ElseIf Me.Tag = "Utilizadores" Then
                                    MsgBox(LoadString("F1614"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                End If
                                Eliminar = True
                            End If
                        End If
                        ' Cleared and then disposed by the Using block. This is safe for the
                        ' dialogs below only because ShowDialog has already returned by the time
                        ' this line runs.
                        BD.Clear()
                    End Using
                End If
            End If

            If Eliminar = False Then
                ' Finds notes in NotasFunc written under this code. The LEFT JOIN to Funcionario
                ' adds the name, speciality and user columns shown in the dialog, and still
                ' returns the note even when no matching Funcionario row exists.
                Sql = "SELECT NotasFunc.CodFunCnr, " &
                             "Funcionario.NomFunCnr, " &
                             "Funcionario.CodEspCld, " &
                             "Funcionario.Op4SnhUsr " &
                             "FROM (NotasFunc " &
                             "LEFT JOIN Funcionario ON NotasFunc.CodFunCnr = Funcionario.CodFunCnr) " &
                             "WHERE NotasFunc.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'"
                Using BD As DataSet = BDSelect(Sql)
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            ' ApagarRegisto receives its category through Tag, its caption through
                            ' LBErro and its rows through DS. Tag ("Funcionario" here) is
                            ' presumably what tells it how to present F.DS.
                            Dim F As New ApagarRegisto
                            F.Tag = "Funcionario"
                            If Me.Tag = "Pessoal" Then
                                ' The caption is a localized header, a blank line, then "code -
                                ' name" taken from the list item. If the form Tag matches neither
                                ' branch, LBErro keeps its default text.
                                F.LBErro.Text = LoadString("F4344") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F4345") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            ' The dialog is modal, so it reads F.DS before BD is cleared and
                            ' disposed at the end of the Using block. Showing it modelessly would
                            ' hand the dialog an emptied DataSet.
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            If Eliminar = False Then
                'FORNECEDOR
                Using BD As DataSet = BDSelect(ApagarRegistoFornecedores() & "AND UltCodEnt IN (SELECT UltCodEnt FROM NotasForneced WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "')")
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Fornecedor"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F4340") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F4341") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            If Eliminar = False Then
                'CLIENTE
                Using BD As DataSet = BDSelect(ApagarRegistoClientes() & "AND UltCodEnt IN (SELECT UltCodEnt FROM NotasForneced WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "')")
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Cliente"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F4342") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F4343") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ' Only contracts carrying a NotasContrato note by this person are listed.
            If Eliminar = False Then
                'CONTRATOS
                Sql = "SELECT Contratos.UltCodCon, " &
                             "Contratos.CodContra, " &
                             "Contratos.NomContra, " &
                             "Contratos.CodTipEnt, " &
                             "Contratos.CodCenCst, " &
                             DscCentroCusto(Idioma) & ", " &
                             "Contratos.CodCliNte, " &
                             "ForCliente.NomFtsFcd As NomCliente, " &
                             "Contratos.CodForNcd, " &
                             "ForFornecedor.NomFtsFcd As NomFornecedor, " &
                             "Contratos.DatIniCon, " &
                             "Contratos.DatFimCon, " &
                             "Contratos.FlgContra " &
                             "FROM (((Contratos LEFT JOIN Cencusto On Contratos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced As ForCliente On Contratos.CodCliNte = ForCliente.CodForncd) LEFT JOIN Forneced As ForFornecedor On Contratos.CodForNcd = ForFornecedor.CodForncd) " &
                             "WHERE (Contratos.CodCliNte Is NULL Or Contratos.CodCliNte = '' OR (Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) " &
                             "AND (Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR (Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) " &
                             "AND Contratos.UltCodCon IN (SELECT UltCodCon FROM NotasContrato WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "')"
                ' Any matching contract opens the dialog with Tag "Contratos" and stops the chain.
                Using BD As DataSet = BDSelect(Sql)
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Contratos"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F4410") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F4411") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' The appended text here begins with "WHERE", so the SQL from ApagarRegistoCadap must
            ' end before any WHERE clause. This differs from the helpers whose fragments start
            ' with "AND".
            If Eliminar = False Then
                'CADAP
                Using BD As DataSet = BDSelect(ApagarRegistoCadap() & "WHERE Cadap.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                    'Registo em ficha de obra
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Cadap"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F0376") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F0377") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ' The first of five Calibra checks. All of them reuse ApagarRegistoCalibra and the
            ' dialog Tag "Calibra" and differ only in how the order codes are found. This one
            ' matches orders whose own CodFunCnr is this person.
            If Eliminar = False Then
                'CALIBRA EXPORTAÇÃO
                Using BD As DataSet = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                    'Registo em ficha de obra
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F0378") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F0379") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ' Matches orders where this person is listed in CalibraFunc. The inner SELECT is not
            ' run alone; it becomes the IN subquery appended below.
            If Eliminar = False Then
                'CALIBRA
                Sql = "SELECT CodOrdClb " &
                      "FROM CalibraFunc " &
                      "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'"
                ' The subquery result feeds straight into "Calibra.CodOrdClb IN (...)", so a
                ' single query checks every linked order at once.
                Using BD As DataSet = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & Sql & ")")
                    'Registo em ficha de obra
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F0378") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F0379") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' Matches orders that have FerrOT rows under this person's code. GROUP BY only removes
            ' duplicate order codes from the subquery.
            If Eliminar = False Then
                'CALIBRA
                Sql = "SELECT CodOrdClb " &
                      "FROM FerrOT " &
                      "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "' " &
                      "GROUP BY CodOrdClb"
                Using BD As DataSet = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & Sql & ")")
                    'Registo em ficha de obra
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            If Me.Tag = "Pessoal" Then
                                ' This check and the NotasCalibra check use their own message
                                ' keys. The remaining Calibra checks share the pair used by the
                                ' first one.
                                F.LBErro.Text = LoadString("F4233") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F4234") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' Matches orders that carry a NotasCalibra note by this person.
            If Eliminar = False Then
                'CALIBRA
                Sql = "SELECT CodOrdClb " &
                      "FROM NotasCalibra " &
                      "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "' " &
                      "GROUP BY CodOrdClb"
                Using BD As DataSet = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & Sql & ")")
                    'Registo em ficha de obra
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F5324") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F5325") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' Matches orders that have a PTs row assigned to this person.
            If Eliminar = False Then
                'CALIBRA IMPORTAÇÃO
                Using BD As DataSet = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (SELECT CodOrdClb FROM PTs WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "')")
                    'Registo em PT
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F0378") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F0379") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' The maintenance-request check runs ApagarRegistoPedidosMan filtered on
            ' PTs.CodFunCnr. The next block reuses the same base query but finds requests through
            ' MensagensPTs messages instead.
            If Eliminar = False Then
                'PEDIDO MANUTENÇÃO
                Using BD As DataSet = BDSelect(ApagarRegistoPedidosMan() & "AND PTs.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                    'Registo em PT
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Pedidos"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F2286") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F2287") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            'VERIFICA SE EXISTE EDITOR PT COM ESTE FUNCIONARIO
            If Eliminar = False Then
                ' Collects the NroPedTrb of every request where this person wrote a message. The
                ' outer query then lists those requests with the same "Pedidos" dialog and keys as
                ' the direct check.
                Sql = "SELECT NroPedTrb " &
                      "FROM MensagensPTs " &
                      "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "' " &
                      "GROUP BY NroPedTrb"
                Using BD As DataSet = BDSelect(ApagarRegistoPedidosMan() & "AND PTs.NroPedTrb IN (" & Sql & ")")
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Pedidos"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F2286") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F2287") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' The material-request check filters ApagarRegistoPedidosMat on the requester code in
            ' Req_Saida.
            If Eliminar = False Then
                'PEDIDO MATERIAL
                Using BD As DataSet = BDSelect(ApagarRegistoPedidosMat() & "AND Req_Saida.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosMat"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F3263") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F3264") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            If Eliminar = False Then
                'PEDIDO MATERIAL
                Sql = "SELECT UltReqInt " &
                      "FROM MensagensReqSaida " &
                      "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "' " &
                      "GROUP BY UltReqInt "
                Using BD As DataSet = BDSelect(ApagarRegistoPedidosMat() & "AND Req_Saida.UltReqInt IN (" & Sql & ")")
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosMat"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F3263") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F3264") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            If Eliminar = False Then
                ' Purchase requests with a NotasReqCompra note by this person. As with Cadap, the
                ' appended text starts with "WHERE", so ApagarRegistoPedidosCmp must not already
                ' include one.
                Sql = "SELECT UltReqCmp " &
                      "FROM NotasReqCompra " &
                      "WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "' " &
                      "GROUP BY UltReqCmp"
                Using BD As DataSet = BDSelect(ApagarRegistoPedidosCmp() & "WHERE ReqCompra.UltReqCmp IN (" & Sql & ")")
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosCmp"
                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F5326") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F5327") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = BD
                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If
                    BD.Clear()
                End Using
            End If

            ' The objects this person created, checked through Objectos.CodFunCnr.
            If Eliminar = False Then
                'OBJECTO
                Using BD As DataSet = BDSelect(ApagarRegistoObjectos() & "AND Objectos.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                    'Verifica se o funcionário criou objectos
                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto

                            F.Tag = "Objectos"

                            If Me.Tag = "Pessoal" Then
                                ' The message key depends on the product as well as on the form
                                ' Tag. AWW and AWWE use one pair of keys and every other product
                                ' uses another, so four keys are possible in this check and in the
                                ' notes check below.
                                F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1541", "F0380")) & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1542", "F0381")) & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If

                            F.DS = BD

                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ' Objects carrying a NotasObjectos note by this person.
            If Eliminar = False Then
                'OBJECTO
                Using BD As DataSet = BDSelect(ApagarRegistoObjectos() & "AND Objectos.CodObjeto IN (SELECT CodObjeto FROM NotasObjectos WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "')")

                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto

                            F.Tag = "Objectos"

                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4338", "F4336")) & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4339", "F4337")) & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If

                            F.DS = BD

                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ' Warehouse entries recorded under this person's code that have no supplier or whose
            ' joined Forneced row has CodTipEnt 'F'.
            If Eliminar = False Then
                ''ENTRADA ARMAZEM
                Sql = "SELECT Entradas.UltEntrda, " &
                              "Entradas.CodEntrda, " &
                              "Entradas.CodTipMov, " &
                              "Entradas.DocEntrda, " &
                              "Entradas.DatEntrda, " &
                              "Entradas.CodForNcd, " &
                              "Forneced.NomFtsFcd, " &
                              "Entradas.DscEntrda, " &
                              "Entradas.VlrEntrda, " &
                              "Entradas.FlgCnsLid " &
                              "FROM (Entradas LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " &
                              "WHERE (Entradas.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "') AND (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F'))"
                ' Matches entries this person recorded. An entry counts only when its supplier
                ' code is NULL or empty, or when the joined Forneced row has type 'F'. So an entry
                ' whose CodForNcd points at a Forneced row of another type does not block the
                ' deletion.
                Using BD As DataSet = BDSelect(Sql)

                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto

                            F.Tag = "EntradasArmazem"

                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F3905") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F3906") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If

                            F.DS = BD

                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            If Eliminar = False Then
                ''TRANSFERENCIA ARMAZEM
                Sql = "SELECT Transferencias.UltTrfcia, " &
                              "Transferencias.CodTrfcia, " &
                              "Transferencias.CodTipMov, " &
                              "Transferencias.DocTrfcia, " &
                              "Transferencias.DatTrfcia, " &
                              "Transferencias.CodArz02_, " &
                              "Armazem.DscArmaze, " &
                              "Transferencias.CodFunCnr, " &
                              "Funcionario.NomFunCnr, " &
                              "Transferencias.DscTrfcia, " &
                              "Transferencias.FlgCnsLid " &
                              "FROM ((Transferencias LEFT JOIN Funcionario ON Transferencias.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                              "WHERE Transferencias.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'"
                ' The transfer query joins Funcionario and Armazem only to fill in the name and
                ' destination description for the dialog. The filter itself is just
                ' Transferencias.CodFunCnr.
                Using BD As DataSet = BDSelect(Sql)
                    'Verifica se o funcionário tem transferências de armazém

                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto

                            F.Tag = "TransferenciasArmazem"

                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F2148") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F2149") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If

                            F.DS = BD

                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ' The article-movement query is written once per database engine, chosen by
            ' Propriedades.MotorBD.
            If Eliminar = False Then
                ''MOVIMENTOS ARTIGO
                If Propriedades.MotorBD = "JET" Then
                    ' The Jet form wraps every LEFT JOIN in its own parentheses, as Access SQL
                    ' requires. It joins Forneced twice: once for the entry supplier, and once as
                    ' Forneced_1 for the Cadap client. This lets each condition test its own type,
                    ' 'F' for the supplier and 'C' for the client.
                    Sql = "SELECT Movimentos.UltMovMto, " &
                          "Movimentos.CodMovMto, " &
                          "Movimentos.DatMovMto, " &
                          "MestreArtigos.UndArtigo, " &
                          "Movimentos.QtdMovMto, " &
                          "Movimentos.QtdTotArt, " &
                          "Entradas.CodEntrda, " &
                          "Entradas.DscEntrda, " &
                          "Entradas.CodForNcd, " &
                          "Forneced.NomFtsFcd, " &
                          "Forneced_1.NomFtsFcd, " &
                          "Cadap.CodOrdClb, " &
                          "Calibra.DscOrdClb, " &
                          "Cadap.CodObjeto, " &
                          "Objectos.DscObjeto, " &
                          "Cadap.FlgTipEnt, " &
                          "Cadap.CodCenCst, " &
                          "Cencusto.DscCenCst, " &
                          "Cadap.CodCliNte, " &
                          "Inventario.CodInvTar, " &
                          "Inventario.DscInvTar, " &
                          "Transferencias.CodTrfcia, " &
                          "Transferencias.DscTrfcia, " &
                          "Transferencias.CodArz02_, " &
                          "Armazem.DscArmaze " &
                          "FROM (((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                          "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                          "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) " &
                          "AND Movimentos.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The SQL Server form joins Forneced once, matching either the entry supplier
                    ' or the Cadap client. Both type tests in the WHERE clause therefore read the
                    ' same joined row, and a movement can return more than one row when both codes
                    ' match. This form also omits the client-name column that the Jet form
                    ' selects.
                    Sql = "SELECT Movimentos.UltMovMto, " &
                          "Movimentos.CodMovMto, " &
                          "Movimentos.DatMovMto, " &
                          "MestreArtigos.UndArtigo, " &
                          "Movimentos.QtdMovMto, " &
                          "Movimentos.QtdTotArt, " &
                          "Entradas.CodEntrda, " &
                          "Entradas.DscEntrda, " &
                          "Entradas.CodForNcd, " &
                          "Forneced.NomFtsFcd, " &
                          "Cadap.CodOrdClb, " &
                          "Calibra.DscOrdClb, " &
                          "Cadap.CodObjeto, " &
                          "Objectos.DscObjeto, " &
                          "Cadap.FlgTipEnt, " &
                          "Cadap.CodCenCst, " &
                          "Cencusto.DscCenCst, " &
                          "Cadap.CodCliNte, " &
                          "Inventario.CodInvTar, " &
                          "Inventario.DscInvTar, " &
                          "Transferencias.CodTrfcia, " &
                          "Transferencias.DscTrfcia, " &
                          "Transferencias.CodArz02_, " &
                          "Armazem.DscArmaze " &
                          "FROM ((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                          "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                          "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                          "AND Movimentos.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'"
                End If

                ' Any movement whose CodFunCnr is this person and that passes the supplier and
                ' client filters opens the "MovimentosArtigo" dialog.
                Using BD As DataSet = BDSelect(Sql)
                    ' Verifica se o funcionário criou movimentos em artigo

                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto

                            F.Tag = "MovimentosArtigo"


                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F2153") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F2154") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If

                            F.DS = BD

                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            ''ENCOMENDAS
            If Eliminar = False Then
                ' The last blocking check covers orders through ReqEnc.CodFunCnr, appended as an
                ' "AND" clause to ApagarRegistoEncomendas.
                Using BD As DataSet = BDSelect(ApagarRegistoEncomendas() & "AND ReqEnc.CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")

                    If BD.Tables.Count <> 0 Then
                        If BD.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto

                            F.Tag = "Encomendas"

                            If Me.Tag = "Pessoal" Then
                                F.LBErro.Text = LoadString("F2841") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            ElseIf Me.Tag = "Utilizadores" Then
                                F.LBErro.Text = LoadString("F2842") & Environment.NewLine & Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If

                            F.DS = BD

                            Call F.ShowDialog()
                            Eliminar = True
                        End If
                    End If

                    BD.Clear()
                End Using
            End If

            'OK
            If Eliminar = False Then
                ' Left at its default value when the form Tag matches neither branch. That value
                ' is not Yes, so nothing gets deleted in that case.
                Dim Resp As MsgBoxResult

                If Me.Tag = "Pessoal" Then
                    ' DefaultButton2 makes "No" the default choice, so pressing Enter does not
                    ' delete.
                    Resp = MsgBox(LoadString("F0382") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, LoadString("F0020"))
                ElseIf Me.Tag = "Utilizadores" Then
                    Resp = MsgBox(LoadString("F0383") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, LoadString("F0020"))
                End If

                If Resp = MsgBoxResult.Yes Then
                    ' The Funcionario row is removed first, with Utilizador passed along.
                    ' Dependent tables are purged only when that delete reports success, so a
                    ' failed main delete leaves everything untouched.
                    If BDDelete("DELETE FROM Funcionario WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'", Utilizador) Then
                        ' The result of each dependent delete is ignored. A failure in one of them
                        ' still lets the rest and the list update run.
                        BDDelete("DELETE FROM NotasFunc WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM CencustoFunc WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM ClienteFunc WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM SistemasFunc WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM ARQ01Func WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM ARQ02Func WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM ARQ03Func WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        ' The three access tables key the person by CodUser__ instead of
                        ' CodFunCnr, but they hold the same code.
                        BDDelete("DELETE FROM Acessos WHERE CodUser__ = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM AcessosArz WHERE CodUser__ = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM AcessosTiposOT WHERE CodUser__ = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM FuncHist WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM CadapPonto WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM CadapResPonto WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")

                        ' Parameter rows and their items are cleared after the history and
                        ' time-record tables. No step here depends on that order.
                        BDDelete("DELETE FROM FuncParam WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")
                        BDDelete("DELETE FROM FuncParamItems WHERE CodFunCnr = '" & FixString(.SelectedItems(0).Text) & "'")

                        ' The index is captured before removal so that a neighbour can be selected
                        ' afterwards.
                        Dim Index As Integer = .SelectedItems(0).Index

                        .Items.RemoveAt(Index)

                        ' When the list is now empty, the status text is blanked instead of
                        ' showing a count of zero.
                        If .Items.Count <> 0 Then
                            If Me.Tag = "Pessoal" Then
                                ' The status bar shows the new item count followed by a localized
                                ' suffix that depends on the form Tag.
                                StatusLabel.Text = .Items.Count & " " & LoadString("F0239")
                            ElseIf Me.Tag = "Utilizadores" Then
                                StatusLabel.Text = .Items.Count & " " & LoadString("F0250")
                            End If

                            ' Keeps the same position but clamps it to the new end of the list.
                            ' For example, removing index 4 from 5 items leaves 4, so Index 4
                            ' becomes 3 and the new last item is selected. Removing index 1 from 5
                            ' instead selects the item that moved up into position 1.
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        Else
                            StatusLabel.Text = ""
                        End If
                    End If
                End If
            End If

            ' Runs on every path, whether blocked, declined or deleted, so keyboard focus always
            ' returns to the list.
            .Select()
            .Focus()
        End With

    End Sub

End Class
