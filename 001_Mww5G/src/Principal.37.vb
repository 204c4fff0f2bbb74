' Deletes the object selected on the Principal form, from either the list view (LVPrincipal) or
' the tree view (TVObjectos) depending on ModoVisualizacaoObjectos; both branches run the same
' sequence. A chain of dependency queries runs first: descendants by hierarchical code, direct
' children, TempoFunc references, orders, consumers, stock and purchase requests, installed Cadap
' records and calendars. The first query that returns rows shows them in a modal ApagarRegisto
' dialog and sets EhPai, which skips every later check and the deletion. A Cadap row flagged as
' occupying storage sets AptArmazeObjecto instead; that only produces a warning, but it still
' prevents the delete. With no blocker, the user confirms, some products must also pass an
' ApagarPosto authorisation dialog, and then the Objectos row and its dependent rows are deleted
' before the view selection and status count are refreshed.
Imports MwwFunctions
Imports MwwResourcesFunctions
Imports ObsaRen
Imports WindowsControl
Imports Mww5G.Main

Partial Public Class Principal
    Inherits Form

#Region "Código"


    ''' <summary>
    ''' Takes no arguments and reads the selection straight from the active control. The result is
    ''' never returned: it is shown through dialogs, database deletes and changes to the view. Each
    ''' check below reuses the shared locals declared here, so the order of the blocks matters.
    ''' </summary>
    Public Sub ExcluirObjecto()

        ' Holds the position of the removed item or node, captured before removal, so that a
        ' neighbouring entry can be selected afterwards.
        Dim MyIndex As Integer
        ' One DataSet is reused by every query. It is reassigned by each BDSelect and emptied with
        ' Clear after each check.
        Dim DS As DataSet = New DataSet
        ' Reused for both SQL text and the confirmation message text, so its content at any point
        ' depends on which block ran last.
        Dim ST As String = String.Empty
        ' Used only in the tree branch, to hold a subquery that feeds two DELETE statements and a
        ' second subquery for AnalisesInd.
        Dim STAux As String = String.Empty
        ' Hierarchical code of the selected object. It stays empty when no row is found, when the
        ' column is null, or when reading it throws, and in any of those cases the descendant
        ' check below is skipped.
        Dim CodObjLng As String = String.Empty
        ' The authorisation dialog is created up front, but it is only shown for the AWW, IWW and
        ' MWW products, after the user has answered Yes.
        Dim ACT As New ObsaRen.ApagarPosto
        ' Set by the storage check. It is kept apart from EhPai because it leads to a plain
        ' warning rather than the listing dialog, and it wins over EhPai in the final decision.
        Dim AptArmazeObjecto As Boolean = False
        ' Despite its name, this is a general "deletion blocked" flag. Any dependency check that
        ' finds rows sets it to True, and later it is reused to hold the outcome of the
        ' authorisation dialog.
        Dim EhPai As Boolean = False

        ' Only the values "Lista" and "Arvore" are handled; any other value of
        ' ModoVisualizacaoObjectos makes the method do nothing at all.
        If ModoVisualizacaoObjectos = "Lista" Then
            ' List branch: the first selected item's Text is the object code used in every query,
            ' and SubItems(1) is appended to messages after " - ".
            With LVPrincipal
                ' With nothing selected, control goes to the ElseIf at the end of this block,
                ' which shows an information message instead.
                If .SelectedItems.Count <> 0 Then

                    ' Reads the hierarchical code of the selected object. Each object code
                    ' embedded in SQL in this method passes through FixString first.
                    ST = "SELECT CodObjLng FROM Objectos " &
                         "WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                    DS = BDSelect(ST)
                    ' BDSelect may return a DataSet with no tables, so both the table count and
                    ' the row count are tested before Rows(0) is read.
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null column becomes an empty string. The empty Catch means any
                            ' read error also leaves CodObjLng empty rather than stopping the
                            ' method.
                            CodObjLng = If(Not DS.Tables(0).Rows(0).IsNull("CodObjLng"), DS.Tables(0).Rows(0).Item("CodObjLng"), "")
                        Catch ex As Exception

                        End Try
                    End If
                    ' Empties the rows before the variable is reused for the next query.
                    DS.Clear()

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA É UM CODIGO PAI (AO VERIFICAR TODOS OS SEUS FILHOS)

                    If CodObjLng <> "" Then
                        ' Descendant check. ApagarRegistoObjectos supplies a base SELECT that
                        ' already has a WHERE clause, so the suffix starts with AND. A dot is
                        ' appended before ToChildTree builds the LIKE pattern, so a code "01.02"
                        ' is turned into a pattern from "01.02.", a prefix that "01.020" does not
                        ' share.
                        DS = BDSelect(ApagarRegistoObjectos() & "AND Objectos.CodObjLng LIKE '" & FixString(CodObjLng & ".").ToChildTree & "'")
                        ' Any matching row means the object has descendants, and it must not be
                        ' deleted.
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            ' The Tag tells the ApagarRegisto dialog which kind of rows it is
                            ' being given. Each check below sets its own value, such as
                            ' "TempoFunc", "Encomendas" or "Cadap".
                            F.Tag = "Objectos"
                            ' The message resource key depends on the product: AWW and AWWE use
                            ' one key and every other product the other. The key text is followed
                            ' by the object code and the second column text.
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2866", "F2867")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            ' Shown modally, so execution resumes only once the dialog closes. Its
                            ' DialogResult is not read, so the delete stays blocked however the
                            ' dialog is closed.
                            F.ShowDialog()
                            ' Marks the delete as blocked, which skips every following check
                            ' guarded by EhPai = False.
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM FILHOS DIRECTOS (DAQUI PARA BAIXO)

                    If EhPai = False Then
                        ' Direct children check, matching CodConObj against the selected code.
                        ' Unlike the descendant check it does not depend on CodObjLng, so it also
                        ' covers objects without a hierarchical code.
                        DS = BDSelect(ApagarRegistoObjectos() &
                                   "AND Objectos.CodConObj = '" & FixString(.SelectedItems(0).Text) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Objectos"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2866", "F2867")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM ALGUMA APARELHAGEM (DAQUI PARA BAIXO)

                    If EhPai = False Then
                        ' Looks for TempoFunc rows whose CodObjRef points at this object. The
                        ' selected columns are what the dialog receives under the "TempoFunc" tag.
                        ST = "SELECT CodTipReg, CodObjeto, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp FROM TempoFunc " &
                             "WHERE CodObjRef = '" & FixString(.SelectedItems(0).Text) & "'"

                        DS = BDSelect(ST)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "TempoFunc"
                            ' Same product split as elsewhere, written as an explicit If block
                            ' rather than an inline If; the two resource keys differ from the
                            ' other checks.
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                F.LBErro.Text = LoadString("F1526") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            Else
                                F.LBErro.Text = LoadString("F1458") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            End If
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM ENCOMENDAS ASSOCIADAS

                    If EhPai = False Then
                        ' The subquery lists the order numbers on ReqEncItem lines for this
                        ' object. It is embedded in an IN clause added to the
                        ' ApagarRegistoEncomendas base query.
                        ST = "SELECT UltRqcEnc FROM ReqEncItem " &
                             "WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                        ' The suffix starts with AND, so the base query must already contain a
                        ' WHERE clause.
                        DS = BDSelect(ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & ST & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Encomendas"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2849", "F2850")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM CONSUMIDORES ASSOCIADOS 

                    If EhPai = False Then
                        ' Same pattern as the orders check, but it reads ReqEncItemConsul; it
                        ' reuses the "Encomendas" tag and the same resource keys.
                        ST = "SELECT UltRqcEnc FROM ReqEncItemConsul " &
                             "WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                        DS = BDSelect(ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & ST & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Encomendas"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2849", "F2850")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM UMA REQUISICAO INTERNA TRANSFERIDA DO STOCK

                    If EhPai = False Then
                        ' Checks Req_Saida rows that reference this object through the
                        ' ApagarRegistoPedidosMat base query.
                        DS = BDSelect(ApagarRegistoPedidosMat() &
                              "AND Req_Saida.CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosMat"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3267", "F3268")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM ALGUMA REQUISICAO INTERNA

                    If EhPai = False Then
                        ' Here the suffix begins with WHERE rather than AND, so the
                        ' ApagarRegistoPedidosCmp base query carries no WHERE clause of its own.
                        ' This must be kept in step if that base query changes.
                        DS = BDSelect(ApagarRegistoPedidosCmp() & "WHERE ItReqCompra.CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosCmp"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3364", "F3365")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM APARELHAGENS INSTALADAS

                    If EhPai = False Then
                        ' Only Cadap rows with CodTipReg A, H, M, O or U block the delete. Rows
                        ' with CodTipReg 'F' are not checked here; they are removed later as
                        ' history.
                        ST = ApagarRegistoCadap() &
                             "WHERE Cadap.CodObjeto = '" & FixString(.SelectedItems(0).Text) & "' " &
                             "AND CodTipReg IN ('A', 'H', 'M', 'O', 'U')"

                        DS = BDSelect(ST)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Cadap"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4238", "F4237")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE EXISTE ALGUMA APARELHAGEMA OCUPAR UM ESPAÇO DE ARMAZENAMENTO 

                    If EhPai = False Then
                        ' The boolean literal differs by database engine: True for JET and 1 for
                        ' SQL. Only these two values of MotorBD build a query here.
                        If Propriedades.MotorBD = "JET" Then
                            ST = "SELECT UltAptReg FROM Cadap WHERE FlgArmaze = True AND " &
                                 "CodObjeto = '" & FixString(.SelectedItems(0).Text) & "' "
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            ST = "SELECT UltAptReg FROM Cadap WHERE FlgArmaze = 1 AND " &
                                 "CodObjeto = '" & FixString(.SelectedItems(0).Text) & "' "
                        End If

                        ' A match only raises AptArmazeObjecto. No dialog is shown and EhPai is
                        ' untouched, so the calendar checks below still run.
                        DS = BDSelect(ST)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            AptArmazeObjecto = True
                        End If

                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM CALENDÁRIOS

                    If EhPai = False Then
                        ' Calendar check on Calibra rows that reference the object directly.
                        DS = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4015", "F4014")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM CALENDÁRIOS - TAREFAS DE FERRAMENTAS

                    If EhPai = False Then
                        ' The subquery collects the distinct CodOrdClb values of FerrOT rows for
                        ' this object, which link the object to calendars through tool tasks.
                        ST = "SELECT CodOrdClb FROM FerrOT " &
                             "WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'" &
                             "GROUP BY CodOrdClb"

                        ' Matches those CodOrdClb values against Calibra through the
                        ' ApagarRegistoCalibra base query. The resource keys differ from the
                        ' direct calendar check.
                        DS = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & ST & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4236", "F4235")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'NÃO PERMITE EXCLUIR OBJECTOS QUE OCUPEM UM ESPAÇO DE ARMAZENAMENTO

                    If AptArmazeObjecto = True Then
                        ' The storage warning takes precedence. Even if nothing else blocked, the
                        ' object is not deleted, and if a listing dialog was already shown, this
                        ' warning is skipped only because EhPai stops the storage check from
                        ' running.
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            MsgBox(LoadString("F2159"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Else
                            MsgBox(LoadString("F2158"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        End If
                    Else
                        ' Reached only when nothing occupies storage; EhPai = False here means
                        ' none of the dependency checks found rows.
                        If EhPai = False Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                ' Builds the confirmation text from resource strings, with the key
                                ' set chosen by product. It ends with the object code, the second
                                ' column text and " ?".
                                ST = LoadString("F1527") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1528") & Environment.NewLine & Environment.NewLine &
                                     "- " & LoadString("F0219") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1100") & ";" & Environment.NewLine &
                                     "- " & LoadString("F0226") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1101") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1529") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?"
                            Else
                                ST = LoadString("F1098") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1099") & Environment.NewLine & Environment.NewLine &
                                     "- " & LoadString("F0219") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1100") & ";" & Environment.NewLine &
                                     "- " & LoadString("F0226") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1101") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1102") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?"
                            End If

                            ' DefaultButton2 makes No the default button, so pressing Enter
                            ' cancels the deletion.
                            If MsgBox(ST, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, LoadString("F0020")) = MsgBoxResult.Yes Then
                                ' The "E" product variants skip authorisation. Any product value
                                ' not named in either test also leaves EhPai False, so the delete
                                ' proceeds without the dialog too.
                                If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
                                    EhPai = False
                                ElseIf Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                                    ' Blocks the delete again until the authorisation dialog
                                    ' returns OK.
                                    EhPai = True
                                    If Produto = "AWW" Then
                                        ' The Tag selects the dialog's mode: "ExcluirViatura" for
                                        ' AWW and "ExcluirObjecto" for IWW and MWW.
                                        ACT.Tag = "ExcluirViatura"
                                    Else
                                        ACT.Tag = "ExcluirObjecto"
                                    End If

                                    ACT.Produto = Produto
                                    ' Passes the current user's code to the authorisation dialog.
                                    ACT.Utilizador.Text = Utilizador.CodFuncionario
                                    ACT.ShowDialog()

                                    ' Only OK releases the block. Cancelling or closing the dialog
                                    ' leaves EhPai True, so nothing is deleted and no further
                                    ' message appears.
                                    If ACT.DialogResult = DialogResult.OK Then
                                        EhPai = False
                                    End If
                                End If
                                If EhPai = False Then

                                    ' Shows a wait cursor during the series of deletes; it is set
                                    ' back to the default after the If below, whether or not the
                                    ' main delete succeeded.
                                    Cursor = Cursors.WaitCursor

                                    ' The main Objectos delete is the only call that passes
                                    ' Utilizador. The dependent tables are cleaned up only when it
                                    ' returns True; if it fails, nothing else is touched and the
                                    ' view is left as is.
                                    If BDDelete("DELETE FROM Objectos WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'", Utilizador) = True Then

                                        ' Main.ExcluirObjecto runs with the same code before any
                                        ' dependent table is cleaned up.
                                        Main.ExcluirObjecto(.SelectedItems(0).Text)

                                        'EXCLUIR NOTAS DO OBJECTO
                                        BDDelete("DELETE FROM NotasObjectos WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR AUX PEÇAXDOCUMENTAÇÂO
                                        BDDelete("DELETE FROM Auxpeca WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")
                                        ST = BDDelete("DELETE FROM DocsAuto WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR INDISPONIBILIDADES 
                                        ST = "DELETE FROM Indisponibilidades WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                                        BDDelete(ST)
                                        ST = "DELETE FROM IndisponibilidadesTRQ WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"

                                        BDDelete(ST)

                                        'EXCLUIR FICHA
                                        ST = "SELECT UltAptFic FROM Fichas WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                                        ' The nested SELECT finds this object's Fichas rows by
                                        ' UltAptFic. TarefasFicha must therefore be emptied before
                                        ' Fichas itself is deleted further down, or those rows
                                        ' could no longer be found.
                                        ST = "DELETE FROM TarefasFicha WHERE UltAptFic IN (" & ST & ")"
                                        BDDelete(ST)
                                        ' PrevisaoFicha and PontosFicha are keyed by CodObjeto
                                        ' directly, so their position relative to the Fichas
                                        ' delete does not matter.
                                        BDDelete("DELETE FROM PrevisaoFicha WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")
                                        BDDelete("DELETE FROM PontosFicha WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR FICHA [ FERRAMENTAS ]
                                        ST = "SELECT UltAptFic FROM Fichas WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                                        ' The same Fichas subquery is rebuilt for FerrFicha. It
                                        ' also has to run before the Fichas delete below.
                                        ST = "DELETE FROM FerrFicha WHERE UltAptFic IN (" & ST & ")"
                                        BDDelete(ST)

                                        'EXCLUIR LINKS FICHAS
                                        ST = "DELETE FROM LinksFichas WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'"
                                        BDDelete(ST)

                                        'EXCLUIR FICHA
                                        BDDelete("DELETE FROM Fichas WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR HISTÓRICO
                                        BDDelete("DELETE FROM Cadap WHERE CodTipReg = 'F' AND CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR CONTADOR
                                        BDDelete("DELETE FROM GestEngContador WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR INDICADORES
                                        BDDelete("DELETE FROM Indicadores WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        ' Only AnalisesInd rows whose analysis has DesAnlInd = 2
                                        ' and whose CodEntInd equals the object code are removed;
                                        ' rows of other analyses are kept.
                                        ST = "SELECT UltAnlInd FROM Analises WHERE DesAnlInd = 2"
                                        ST = "DELETE FROM AnalisesInd WHERE UltAnlInd IN (" & ST & ") AND CodEntInd = '" & FixString(.SelectedItems(0).Text) & "'"
                                        BDDelete(ST)

                                        'EXCLUIR APARELHAGEM
                                        BDDelete("DELETE FROM TempoFunc WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR TEMPOS DE TRABALHO
                                        BDDelete("DELETE FROM TempoReq WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR O REFERENCIAL ENERGÉTICO
                                        BDDelete("DELETE FROM UnidadeVal WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR AS MOVIMENTAÇÕES DO OBJECTO 
                                        BDDelete("DELETE FROM MoviObj WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR AS LEITURAS DO CONTADOR DO OBJECTO
                                        BDDelete("DELETE FROM Leituras WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR OS PONTOS DE LEITURA DO OBJECTO 
                                        BDDelete("DELETE FROM PontosObj WHERE CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        'EXCLUIR OBJECTOS GUIAS
                                        BDDelete("DELETE FROM GuiasTransporteItems WHERE CodTipEnt = 'O' AND CodObjeto = '" & FixString(.SelectedItems(0).Text) & "'")

                                        ' The index is captured before removal because the
                                        ' selected item no longer exists afterwards.
                                        MyIndex = .SelectedItems(0).Index
                                        ' Updates the list in place instead of reloading it from
                                        ' the database.
                                        .Items.RemoveAt(MyIndex)

                                        ' The status text shows the remaining item count with a
                                        ' product-specific label, or becomes empty when the list
                                        ' is empty.
                                        If .Items.Count <> 0 Then
                                            If Produto = "AWW" Or Produto = "AWWE" Then
                                                StatusItem.Text = .Items.Count & " " & LoadString("F1520")
                                            Else
                                                StatusItem.Text = .Items.Count & " " & LoadString("F0196")
                                            End If

                                            ' Keeps the selection at the same position, or at the
                                            ' last item when the removed item was last. Example:
                                            ' with 5 items, deleting index 4 leaves 4 items, so
                                            ' MyIndex 4 is moved to 3; deleting index 2 selects
                                            ' the item that moved up into index 2.
                                            If .Items.Count <= MyIndex Then MyIndex = .Items.Count - 1
                                            .Items(MyIndex).Selected = True
                                            .Items(MyIndex).Focused = True
                                            .Items(MyIndex).EnsureVisible()
                                        Else
                                            StatusItem.Text = ""
                                        End If
                                    End If
                                    ' Restores the cursor after the delete attempt, whatever
                                    ' BDDelete returned.
                                    Cursor = Cursors.Default
                                End If
                            End If
                        End If
                    End If
                ElseIf Produto = "AWW" Or Produto = "AWWE" Then
                    ' No selection: an information message with a product-specific text.
                    MsgBox(LoadString("F1524"), MsgBoxStyle.Information, LoadString("F0020"))
                Else
                    MsgBox(LoadString("F0193"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                ' Returns focus to the list view on every path through this branch.
                .Select() : .Focus()
            End With

        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            ' Tree branch: the node Tag holds the object code (converted with CStr), and only the
            ' node Text is shown in messages.
            With TVObjectos
                ' Level 0 is the root node, which cannot be deleted; selecting it, or nothing,
                ' falls through to the information message at the end.
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

                    ' Same hierarchical code lookup as the list branch, keyed by the node Tag.
                    ST = "SELECT CodObjLng FROM Objectos " &
                         "WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                    DS = BDSelect(ST)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null value or a read error leaves CodObjLng empty, which skips the
                            ' descendant check.
                            CodObjLng = If(Not DS.Tables(0).Rows(0).IsNull("CodObjLng"), DS.Tables(0).Rows(0).Item("CodObjLng"), "")
                        Catch ex As Exception

                        End Try
                    End If
                    DS.Clear()

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA É UM CODIGO PAI (AO VERIFICAR TODOS OS SEUS FILHOS)

                    If CodObjLng <> "" Then
                        ' Descendant check: the code plus a trailing dot is passed through
                        ' ToChildTree to build the LIKE pattern.
                        DS = BDSelect(ApagarRegistoObjectos() & "AND Objectos.CodObjLng LIKE '" & FixString(CodObjLng & ".").ToChildTree & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Objectos"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2866", "F2867")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM FILHOS DIRECTOS (DAQUI PARA BAIXO)

                    If EhPai = False Then
                        ' Direct children check through CodConObj. It runs even when CodObjLng is
                        ' empty.
                        DS = BDSelect(ApagarRegistoObjectos() &
                                   "AND Objectos.CodConObj = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Objectos"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2866", "F2867")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM ALGUMA APARELHAGEM (DAQUI PARA BAIXO)

                    If EhPai = False Then
                        ' TempoFunc rows whose CodObjRef references this object block the delete.
                        ST = "SELECT CodTipReg, CodObjeto, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp FROM TempoFunc " &
                             "WHERE CodObjRef = '" & FixString(CStr(.SelectedNode.Tag)) & "'"

                        DS = BDSelect(ST)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "TempoFunc"
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                F.LBErro.Text = LoadString("F1526") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            Else
                                F.LBErro.Text = LoadString("F1458") & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            End If
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM ENCOMENDAS ASSOCIADAS

                    If EhPai = False Then
                        ' Orders whose ReqEncItem lines reference the object.
                        ST = "SELECT UltRqcEnc FROM ReqEncItem " &
                             "WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                        DS = BDSelect(ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & ST & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Encomendas"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2849", "F2850")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM CONSUMIDORES ASSOCIADOS 

                    If EhPai = False Then
                        ' Orders whose ReqEncItemConsul lines reference the object; the tag and
                        ' messages are the same as for orders.
                        ST = "SELECT UltRqcEnc FROM ReqEncItemConsul " &
                             "WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                        DS = BDSelect(ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & ST & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Encomendas"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2849", "F2850")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM UMA REQUISICAO INTERNA TRANSFERIDA DO STOCK

                    If EhPai = False Then
                        ' Req_Saida rows for the object, through the ApagarRegistoPedidosMat base
                        ' query.
                        DS = BDSelect(ApagarRegistoPedidosMat() &
                              "AND Req_Saida.CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosMat"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3267", "F3268")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM ALGUMA REQUISICAO INTERNA

                    If EhPai = False Then
                        ' The suffix starts with WHERE, matching a base query without its own
                        ' WHERE clause.
                        DS = BDSelect(ApagarRegistoPedidosCmp() & "WHERE ItReqCompra.CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "PedidosCmp"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3364", "F3365")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM APARELHAGENS INSTALADAS

                    If EhPai = False Then
                        ' Installed Cadap records of types A, H, M, O and U block the delete; 'F'
                        ' rows are deleted later instead.
                        DS = BDSelect(ApagarRegistoCadap() &
                                      "WHERE Cadap.CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "' " &
                                      "AND CodTipReg IN ('A', 'H', 'M', 'O', 'U')")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Cadap"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4238", "F4237")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE EXISTE ALGUMA APARELHAGEMA OCUPAR UM ESPAÇO DE ARMAZENAMENTO 

                    If EhPai = False Then
                        ' The boolean literal depends on the engine; only JET and SQL are handled.
                        If Propriedades.MotorBD = "JET" Then
                            ST = "SELECT UltAptReg FROM Cadap WHERE FlgArmaze = True AND " &
                                 "CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            ST = "SELECT UltAptReg FROM Cadap WHERE FlgArmaze = 1 AND " &
                                 "CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                        End If

                        DS = BDSelect(ST)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            ' Only raises the storage flag; the calendar checks still follow.
                            AptArmazeObjecto = True
                        End If

                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM CALENDÁRIOS

                    If EhPai = False Then
                        ' Calendars that reference the object directly.
                        DS = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4015", "F4014")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'VERIFICAR SE O OBJECTO EM CAUSA TEM CALENDÁRIOS - TAREFAS DE FERRAMENTAS

                    If EhPai = False Then
                        ' Distinct CodOrdClb values from FerrOT link the object to calendars
                        ' through tool tasks.
                        ST = "SELECT CodOrdClb FROM FerrOT " &
                             "WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'" &
                             "GROUP BY CodOrdClb"

                        DS = BDSelect(ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & ST & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim F As New ApagarRegisto
                            F.Tag = "Calibra"
                            F.LBErro.Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4236", "F4235")) & Environment.NewLine & Environment.NewLine & .SelectedNode.Text
                            F.DS = DS
                            F.ShowDialog()
                            EhPai = True
                        End If
                        DS.Clear()
                    End If

                    '########################################################################################
                    '########################################################################################
                    'NÃO PERMITE EXCLUIR OBJECTOS QUE OCUPEM UM ESPAÇO DE ARMAZENAMENTO

                    If AptArmazeObjecto = True Then
                        ' The storage warning overrides everything else; nothing is deleted.
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            MsgBox(LoadString("F2159"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        Else
                            MsgBox(LoadString("F2158"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        End If
                    Else
                        ' Reached only when no storage is occupied; nothing found by the checks
                        ' means the user is asked to confirm.
                        If EhPai = False Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                ' The confirmation text ends with the node Text alone instead of
                                ' code and column text.
                                ST = LoadString("F1527") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1528") & Environment.NewLine & Environment.NewLine &
                                     "- " & LoadString("F0219") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1100") & ";" & Environment.NewLine &
                                     "- " & LoadString("F0226") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1101") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1529") & " " & .SelectedNode.Text & " ?"
                            Else
                                ST = LoadString("F1098") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1099") & Environment.NewLine & Environment.NewLine &
                                     "- " & LoadString("F0219") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1100") & ";" & Environment.NewLine &
                                     "- " & LoadString("F0226") & ";" & Environment.NewLine &
                                     "- " & LoadString("F1101") & Environment.NewLine & Environment.NewLine &
                                     LoadString("F1102") & " " & .SelectedNode.Text & " ?"
                            End If

                            ' No is the default button, so pressing Enter cancels.
                            If MsgBox(ST, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, LoadString("F0020")) = MsgBoxResult.Yes Then
                                ' "E" variants, and any product not named in either test, skip
                                ' authorisation.
                                If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
                                    EhPai = False
                                ElseIf Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                                    ' Blocked until the authorisation dialog returns OK.
                                    EhPai = True
                                    If Produto = "AWW" Then
                                        ACT.Tag = "ExcluirViatura"
                                    Else
                                        ACT.Tag = "ExcluirObjecto"
                                    End If

                                    ACT.Produto = Produto
                                    ACT.Utilizador.Text = Utilizador.CodFuncionario
                                    ACT.ShowDialog()

                                    ' Anything other than OK leaves the delete blocked without
                                    ' further notice.
                                    If ACT.DialogResult = DialogResult.OK Then
                                        EhPai = False
                                    End If
                                End If
                                If EhPai = False Then

                                    Cursor = Cursors.WaitCursor

                                    ' Dependent rows are deleted only if the main Objectos delete
                                    ' returns True.
                                    If BDDelete("DELETE FROM Objectos WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'", Utilizador) = True Then

                                        ' Runs with the node's code before the dependent tables
                                        ' are cleaned up.
                                        Main.ExcluirObjecto(CStr(.SelectedNode.Tag))

                                        'EXCLUIR NOTAS DO OBJECTO
                                        BDDelete("DELETE FROM NotasObjectos WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR AUX PEÇAXDOCUMENTAÇÂO
                                        BDDelete("DELETE FROM Auxpeca WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                                        BDDelete("DELETE FROM DocsAuto WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR INDISPONIBILIDADES 
                                        BDDelete("DELETE FROM Indisponibilidades WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                                        BDDelete("DELETE FROM IndisponibilidadesTRQ WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR FICHA
                                        STAux = "SELECT UltAptFic FROM Fichas WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                                        ' STAux keeps the Fichas subquery so that both
                                        ' TarefasFicha and FerrFicha can use it before Fichas is
                                        ' deleted.
                                        ST = "DELETE FROM TarefasFicha WHERE UltAptFic IN (" & STAux & ")"
                                        BDDelete(ST)
                                        BDDelete("DELETE FROM PrevisaoFicha WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR FICHA [ FERRAMENTAS ]
                                        BDDelete("DELETE FROM FerrFicha WHERE UltAptFic IN (" & STAux & ")")

                                        ' Fichas is removed only after both deletes that locate
                                        ' rows through it have run.
                                        BDDelete("DELETE FROM Fichas WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR LINKS FICHAS
                                        BDDelete("DELETE FROM LinksFichas WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")
                                        ' PontosFicha is keyed by CodObjeto, so deleting it after
                                        ' Fichas still finds its rows.
                                        BDDelete("DELETE FROM PontosFicha WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR HISTÓRICO
                                        BDDelete("DELETE FROM Cadap WHERE CodTipReg = 'F' AND CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR CONTADOR
                                        BDDelete("DELETE FROM GestEngContador WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR INDICADORES
                                        BDDelete("DELETE FROM Indicadores WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        ' STAux is reused here for the analyses subquery; only
                                        ' analyses with DesAnlInd = 2 are affected.
                                        STAux = "SELECT UltAnlInd FROM Analises WHERE DesAnlInd = 2"
                                        ST = "DELETE FROM AnalisesInd WHERE UltAnlInd IN (" & STAux & ") AND CodEntInd = '" & FixString(CStr(.SelectedNode.Tag)) & "'"
                                        BDDelete(ST)

                                        'EXCLUIR APARELHAGEM
                                        BDDelete("DELETE FROM TempoFunc WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR TEMPOS DE TRABALHO
                                        BDDelete("DELETE FROM TempoReq WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR O REFERENCIAL ENERGÉTICO
                                        BDDelete("DELETE FROM UnidadeVal WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR AS MOVIMENTAÇÕES DO OBJECTO 
                                        BDDelete("DELETE FROM MoviObj WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR AS LEITURAS DO CONTADOR DO OBJECTO
                                        BDDelete("DELETE FROM Leituras WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR OS PONTOS DE LEITURA DO OBJECTO 
                                        BDDelete("DELETE FROM PontosObj WHERE CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        'EXCLUIR OBJECTOS GUIAS
                                        BDDelete("DELETE FROM GuiasTransporteItems WHERE CodTipEnt = 'O' AND CodObjeto = '" & FixString(CStr(.SelectedNode.Tag)) & "'")

                                        ' Index within the parent's Nodes collection, captured
                                        ' before the node is removed.
                                        MyIndex = .SelectedNode.Index
                                        Dim NoPai As New TreeNode
                                        ' The parent is read before Remove because a detached node
                                        ' no longer has one. Since level 0 was excluded, the
                                        ' parent exists.
                                        NoPai = .SelectedNode.Parent
                                        ' Removes the node from the tree without reloading from
                                        ' the database.
                                        .SelectedNode.Remove()

                                        ' Picks the node to select next. Example: with 3 siblings,
                                        ' removing index 2 leaves 2, so 2 <= 2 selects index 1;
                                        ' removing index 1 leaves 2 and selects the former next
                                        ' sibling, now at index 1; removing index 0 selects the
                                        ' new first child, or the parent if no children remain.
                                        If MyIndex <> 0 Then
                                            If NoPai.GetNodeCount(False) <= MyIndex Then
                                                .SelectedNode = NoPai.Nodes(MyIndex - 1)
                                            Else
                                                .SelectedNode = NoPai.Nodes(MyIndex)
                                            End If
                                        ElseIf NoPai.GetNodeCount(False) <> 0 Then
                                            .SelectedNode = NoPai.Nodes(0)
                                        Else
                                            .SelectedNode = NoPai
                                        End If
                                        ' Scrolls and expands as needed so that the new selection
                                        ' is on screen.
                                        .SelectedNode.EnsureVisible()

                                        ' The count covers only the root's direct children, not
                                        ' every node in the tree.
                                        If TVObjectos.Nodes(0).Nodes.Count <> 0 Then
                                            If Produto = "AWW" Or Produto = "AWWE" Then
                                                StatusItem.Text = TVObjectos.Nodes(0).Nodes.Count & " " & LoadString("F1520")
                                            Else
                                                StatusItem.Text = TVObjectos.Nodes(0).Nodes.Count & " " & LoadString("F0196")
                                            End If
                                        Else
                                            StatusItem.Text = ""
                                        End If
                                    End If
                                    ' Restores the cursor after the delete attempt.
                                    Cursor = Cursors.Default
                                End If
                            End If
                        End If
                    End If
                ElseIf Produto = "AWW" Or Produto = "AWWE" Then
                    ' Nothing selected, or the root selected: an information message with
                    ' product-specific text.
                    MsgBox(LoadString("F1524"), MsgBoxStyle.Information, LoadString("F0020"))
                Else
                    MsgBox(LoadString("F0193"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                ' Returns focus to the tree on every path through this branch.
                .Select() : .Focus()
            End With
        End If

    End Sub

#End Region

End Class
