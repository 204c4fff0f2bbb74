' Deletes the cost document selected in the main list view once the user's access rights and the
' document's linked records allow it. Permission codes are checked first, then counts are queried
' from Cadap and related tables, and only then is the confirmation dialog shown. The dialog's
' checkbox chooses between two paths. One detaches the registers from the document and removes
' only the Gastos row. The other removes the registers and every table keyed by the document,
' refreshes the affected order receipts and queues indicator recalculation. On success the list
' view entry is removed and the selection moves to a neighbouring row.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports bd = GalteTra.GalteTra
Imports Functions = ObsaRen.Functions
Imports Parametros = ObsaRen.Parametros

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Variáveis"

#End Region

#Region "Documento de custo"
    ''' <summary>
    ''' Works only on the first selected item, whose Tag holds the CodGastos key used in every query
    ''' and delete below. All SQL is built by concatenation with the key passed through
    ''' Funções.FixString. Errors while reading counts are caught and ignored, so the affected flag
    ''' keeps its prior value.
    ''' </summary>
    Public Sub ExcluirDocumentoCusto()
        Dim Perm As New List(Of ObsaRen.Functions.Acesso)
        ' Starts as True, which blocks deletion. The permission checks must set it to False for
        ' the confirmation dialog to appear, and any later check can set it back to True.
        Dim PodeExcluir As Boolean = True
        Dim TemRegistoObras As Boolean = False
        Dim TemRegistoRecepcao As Boolean = False
        Dim DocCusto As String = String.Empty
        Dim SQL As String = String.Empty
        Dim RdsDCusto As New DataSet
        Dim FExcluirDC As New Mww5G.ExcluirDocCusto
        Dim indice As Integer = 0
        Dim Excluido As Boolean = False
        Dim InputIndicador As New ObsaRen.InputIndicador
        ' Four column assignments used only on the detach path, each column blanked to an empty
        ' string.
        Dim Param(3) As ObsaRen.Functions.Param
        Dim Resultado As Boolean = False
        Dim JaExistePosto As Boolean = False
        ' Distinct order receipt keys read from GastosEnc before deletion, so the receipts can be
        ' refreshed after their links are gone.
        Dim UltRqcEnc As New List(Of Integer)
        ' Set once any register with a calibration order has been queued for indicator
        ' recalculation. It decides whether the background worker is started.
        Dim ExcluidoOkIndicador As Boolean = False

        With LVPrincipal
            If .SelectedItems.Count <> 0 Then
                DocCusto = .SelectedItems(0).Tag
                ' All six codes start as False. VerificarAcessos is expected to fill in ResAcesso
                ' for each, and the lookups below assume every code is still in the list.
                Perm.Add(New ObsaRen.Functions.Acesso With {.CodAcesso = "CST004", .ResAcesso = False})
                Perm.Add(New ObsaRen.Functions.Acesso With {.CodAcesso = "CST006", .ResAcesso = False})
                Perm.Add(New ObsaRen.Functions.Acesso With {.CodAcesso = "CST008", .ResAcesso = False})
                Perm.Add(New ObsaRen.Functions.Acesso With {.CodAcesso = "CST003", .ResAcesso = False})
                Perm.Add(New ObsaRen.Functions.Acesso With {.CodAcesso = "PAR007", .ResAcesso = False})
                Perm.Add(New ObsaRen.Functions.Acesso With {.CodAcesso = "PAR009", .ResAcesso = False})

                ' Resultado False sends control to the renewal prompt at the end, skipping all
                ' deletion logic.
                Funções.VerificarAcessos(Utilizador, Perm, Resultado)

                If Resultado Then
                    ' Holding both CST004 and CST006 clears the block with no further record
                    ' checks.
                    If Perm.FirstOrDefault(Function(X) X.CodAcesso = "CST004").ResAcesso AndAlso Perm.FirstOrDefault(Function(X) X.CodAcesso = "CST006").ResAcesso Then
                        PodeExcluir = False
                    ElseIf Perm.FirstOrDefault(Function(X) X.CodAcesso = "CST008").ResAcesso AndAlso Perm.FirstOrDefault(Function(X) X.CodAcesso = "CST003").ResAcesso Then
                        ' Holding CST008 and CST003 also clears the block, but only if no other
                        ' employee has registered against this document. A user holding neither
                        ' pair keeps PodeExcluir True and gets message F1114.
                        PodeExcluir = False
                        ' Counts Cadap rows on this document whose CodRegFun is filled and differs
                        ' from the current user's code. For example, a total of 2 blocks deletion
                        ' and marks JaExistePosto so the specific F4194 message is shown.
                        SQL = "SELECT COUNT(UltAptReg) AS Total " & _
                              "FROM Cadap WHERE CodGastos = '" & Funções.FixString(DocCusto) & "' AND (NOT CodRegFun IS NULL AND CodRegFun <> '' AND CodRegFun <> '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        RdsDCusto = Funções.BDSelect(SQL)

                        If RdsDCusto.Tables.Count <> 0 Then
                            If RdsDCusto.Tables(0).Rows.Count <> 0 Then
                                Try
                                    ' If the Total value cannot be read or converted, the
                                    ' exception is swallowed and PodeExcluir stays False, so
                                    ' deletion is still offered.
                                    If RdsDCusto.Tables(0).Rows(0).IsNull("Total") = False Then
                                        If CInt(RdsDCusto.Tables(0).Rows(0)("Total")) <> 0 Then
                                            PodeExcluir = True
                                            JaExistePosto = True
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                        RdsDCusto.Clear()
                    End If
                    If Not PodeExcluir Then
                        ' Runs only when the user lacks PAR007 or PAR009. A user holding both
                        ' skips this extra check.
                        If Perm.FirstOrDefault(Function(X) X.CodAcesso = "PAR007").ResAcesso = False Or Perm.FirstOrDefault(Function(X) X.CodAcesso = "PAR009").ResAcesso = False Then 'verificar se existem objectos técnicos com manutenção sem plano de manutenção
                            ' The boolean literal differs by database engine: JET accepts False,
                            ' while SQL Server needs 0.
                            If Propriedades.MotorBD = "JET" Then
                                SQL = "WHERE CodGastos = '" & Funções.FixString(DocCusto) & "' AND (FlgArmaze IS NULL OR FlgArmaze = False) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                SQL = "WHERE CodGastos = '" & Funções.FixString(DocCusto) & "' AND (FlgArmaze IS NULL OR FlgArmaze = 0) "
                            End If
                            ' Groups the non-stored registers of this document by type, limited to
                            ' types A and M. Each type yields at most one row with its count.
                            SQL = "SELECT CodTipReg, COUNT(UltAptReg) AS Total " & _
                                  "FROM Cadap " & SQL & _
                                  "AND CodTipReg IN ('A', 'M') " & _
                                  "GROUP BY CodTipReg"
                            RdsDCusto = Funções.BDSelect(SQL)

                            If RdsDCusto.Tables.Count <> 0 Then
                                Try
                                    ' A nonzero count of type A blocks only users without PAR007,
                                    ' and type M only users without PAR009. For example, a user
                                    ' lacking just PAR009, with rows A=3 and M=0, is not blocked.
                                    For Each rowAP As DataRow In RdsDCusto.Tables(0).Rows
                                        If rowAP("CodTipReg").ToString.ToUpper = "A" Then
                                            If Perm.FirstOrDefault(Function(X) X.CodAcesso = "PAR007").ResAcesso = False Then
                                                If rowAP.IsNull("Total") = False Then
                                                    If CInt(rowAP("Total")) <> 0 Then
                                                        PodeExcluir = True
                                                    End If
                                                End If
                                            End If
                                        ElseIf rowAP("CodTipReg").ToString.ToUpper = "M" Then
                                            If Perm.FirstOrDefault(Function(X) X.CodAcesso = "PAR009").ResAcesso = False Then
                                                If rowAP.IsNull("Total") = False Then
                                                    If CInt(rowAP("Total")) <> 0 Then
                                                        PodeExcluir = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If

                            RdsDCusto.Clear()

                        End If

                    End If
                    If Not PodeExcluir Then
                        ' The confirmation text joins a resource string, the item text and the
                        ' fourth column (SubItems index 3), then appends a question mark.
                        FExcluirDC.Texto.Text = Funções.LoadString("F1092") & " " & _
                        .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(3).Text & " ?"
                        ' The dialog receives the key so it can work with the same document.
                        FExcluirDC.CodGastos = DocCusto
                        FExcluirDC.ShowDialog()

                        If FExcluirDC.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            ' Unchecked takes the lighter path: registers are kept but detached
                            ' from the document, and only the Gastos row is removed.
                            If Not FExcluirDC.CBCusto.Checked Then
                                Param(0).Campo = "CodGastos" : Param(0).Tipo = DbType.String : Param(0).Valor = ""
                                Param(1).Campo = "CodDocCst" : Param(1).Tipo = DbType.String : Param(1).Valor = ""
                                Param(2).Campo = "CodTipMov" : Param(2).Tipo = DbType.String : Param(2).Valor = ""
                                Param(3).Campo = "CodRefere" : Param(3).Tipo = DbType.String : Param(3).Valor = ""

                                ' Excluido is set only when both the update and the delete report
                                ' success. If the update fails, the Gastos row is not deleted.
                                If Funções.BDActualizar("Cadap", Param, "CodGastos = '" & Funções.FixString(DocCusto) & "'") Then
                                    If Funções.BDDelete("DELETE FROM Gastos WHERE CodGastos = '" & Funções.FixString(DocCusto) & "'") Then
                                        Excluido = True
                                    End If
                                End If

                            Else
                                ' The full-delete path first refuses documents with stored
                                ' registers (FlgArmaze true), using the same engine-specific
                                ' literal as above.
                                If Propriedades.MotorBD = "JET" Then
                                    SQL = "WHERE CodGastos = '" & Funções.FixString(DocCusto) & "' AND FlgArmaze = True"
                                ElseIf Propriedades.MotorBD = "SQL" Then
                                    SQL = "WHERE CodGastos = '" & Funções.FixString(DocCusto) & "' AND FlgArmaze = 1"
                                End If
                                ' A nonzero count sets TemRegistoRecepcao, which takes priority
                                ' over the calibration check in the messages below.
                                SQL = "SELECT COUNT(UltAptReg) AS Total " & _
                                                               "FROM Cadap " & SQL

                                RdsDCusto = Funções.BDSelect(SQL)


                                If RdsDCusto.Tables.Count <> 0 Then
                                    If RdsDCusto.Tables(0).Rows.Count <> 0 Then
                                        Try
                                            If RdsDCusto.Tables(0).Rows(0).IsNull("Total") = False Then
                                                If CInt(RdsDCusto.Tables(0).Rows(0)("Total")) <> 0 Then
                                                    TemRegistoRecepcao = True
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                                RdsDCusto.Clear()
                                'COMENÁRIO PARA BLOQUEAR A EXCLUSÃO DO GASTO
                                SQL = "SELECT COUNT(Cadap.UltAptReg) AS Total" & _
                                            " FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb)" & _
                                            " WHERE Cadap.CodGastos = '" & Funções.FixString(DocCusto) & "'" & _
                                            " AND Calibra.StaOrdClb = 'HI'"
                                ' Counts registers whose calibration order has status HI. The
                                ' WHERE filter on Calibra drops registers with no matching Calibra
                                ' row, so only joined rows are counted.
                                RdsDCusto = Funções.BDSelect(SQL)
                                If RdsDCusto.Tables.Count <> 0 Then
                                    If RdsDCusto.Tables(0).Rows.Count <> 0 Then
                                        Try
                                            If RdsDCusto.Tables(0).Rows(0).IsNull("Total") = False Then
                                                If CInt(RdsDCusto.Tables(0).Rows(0)("Total")) <> 0 Then
                                                    TemRegistoObras = True
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If

                                RdsDCusto.Clear()
                                ' Either blocking condition shows its message and leaves Excluido
                                ' False, so the list view stays unchanged.
                                If TemRegistoRecepcao Then
                                    MsgBox(Funções.LoadString("F2163"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf TemRegistoObras Then
                                    MsgBox(Funções.LoadString("F4292"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    ' Duplicates are skipped via IndexOf, so each receipt is
                                    ' refreshed once after deletion even if several GastosEnc rows
                                    ' share it.
                                    SQL = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(DocCusto) & "'"
                                    RdsDCusto = Funções.BDSelect(SQL)

                                    If RdsDCusto.Tables.Count <> 0 Then
                                        If RdsDCusto.Tables(0).Rows.Count <> 0 Then
                                            Try
                                                For Each RowEncRecepRqc As DataRow In RdsDCusto.Tables(0).Rows
                                                    If RowEncRecepRqc.IsNull("UltRqcEnc") = False Then
                                                        If UltRqcEnc.IndexOf(RowEncRecepRqc.Item("UltRqcEnc")) = -1 Then
                                                            UltRqcEnc.Add(RowEncRecepRqc.Item("UltRqcEnc"))
                                                        End If
                                                    End If
                                                Next
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If

                                    RdsDCusto.Clear()
                                    ' Must run before the Cadap delete, because the indicator
                                    ' inputs are built from these rows. Ordering by DatAptReg
                                    ' queues them in date order.
                                    SQL = "SELECT DatAptReg, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Cadap WHERE CodGastos = '" & Funções.FixString(DocCusto) & "' ORDER BY DatAptReg "
                                    RdsDCusto = Funções.BDSelect(SQL)
                                    If RdsDCusto.Tables.Count <> 0 Then
                                        Try
                                            For Each rowregp As DataRow In RdsDCusto.Tables(0).Rows
                                                ' Only registers with a non-empty CodOrdClb produce
                                                ' an indicator input. The rest are deleted without
                                                ' one.
                                                If rowregp.IsNull("CodOrdClb") = False Then
                                                    If rowregp.Item("CodOrdClb") <> "" Then
                                                        InputIndicador = New ObsaRen.InputIndicador
                                                        ' A missing date falls back to the current year, and
                                                        ' other missing columns fall back to an empty
                                                        ' string.
                                                        InputIndicador.Ano = If(rowregp.IsNull("DatAptReg") = False, CDate(rowregp.Item("DatAptReg")).Year, Now.Year)
                                                        InputIndicador.CodObjeto = If(rowregp.IsNull("CodObjeto") = False, rowregp.Item("CodObjeto"), "")
                                                        InputIndicador.CodSistema = If(rowregp.IsNull("CodSistem") = False, rowregp.Item("CodSistem"), "")
                                                        InputIndicador.FlgTipEntidade = If(rowregp.IsNull("FlgTipEnt") = False, rowregp.Item("FlgTipEnt"), "")
                                                        If InputIndicador.FlgTipEntidade = "I" Then
                                                            InputIndicador.CodEntidade = If(rowregp.IsNull("CodCenCst") = False, rowregp.Item("CodCenCst"), "")
                                                        ElseIf InputIndicador.FlgTipEntidade = "E" Then
                                                            InputIndicador.CodEntidade = If(rowregp.IsNull("CodCliNte") = False, rowregp.Item("CodCliNte"), "")
                                                        Else
                                                            InputIndicador.CodEntidade = If(rowregp.IsNull("CodCenCst") = False, rowregp.Item("CodCenCst"), "")
                                                        End If
                                                        ' Inputs are appended to the shared list on
                                                        ' FAguardarIndicadores, which its background worker
                                                        ' consumes.
                                                        FAguardarIndicadores.InputIndCustos.Add(InputIndicador)
                                                        ExcluidoOkIndicador = True
                                                    End If
                                                End If
                                            Next
                                        Catch ex As Exception
                                        End Try
                                    End If

                                    RdsDCusto.Clear()
                                    ' Dependent deletes run only if the Cadap delete succeeds.
                                    ' Their own results are ignored, and Excluido is set either
                                    ' way.
                                    If Funções.BDDelete("DELETE FROM Cadap WHERE CodGastos = '" & Funções.FixString(DocCusto) & "'") Then
                                        Funções.BDDelete("DELETE FROM Gastos WHERE CodGastos = '" & Funções.FixString(DocCusto) & "'")
                                        Funções.BDDelete("DELETE FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(DocCusto) & "'")
                                        Funções.BDDelete("DELETE FROM LinksGastos WHERE CodGastos = '" & Funções.FixString(DocCusto) & "'")
                                        ' Each collected receipt is refreshed twice, through
                                        ' Encomendas and then Main, now that its GastosEnc links
                                        ' are gone.
                                        For Each CodUltRqcEnc As Integer In UltRqcEnc
                                            Encomendas.ActualizarRecepcaoEncomenda(CodUltRqcEnc, Utilizador.CodFuncionario)
                                            Call Main.ActualizarEncomenda(CodUltRqcEnc)
                                        Next
                                        ' The worker is started only if it is idle. If it is
                                        ' already running, the new inputs just stay in the shared
                                        ' list.
                                        If (ExcluidoOkIndicador) Then
                                            If FAguardarIndicadores.BWIndCustos.IsBusy = False Then
                                                FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                            End If
                                        End If

                                        Excluido = True
                                    End If
                                End If
                            End If

                            ' Both dialog paths converge here. Main.ExcluirDocCusto is called with
                            ' the key before the list view row is removed.
                            If Excluido Then
                                Call Main.ExcluirDocCusto(DocCusto)
                                ' The index is taken before removal so the row now at that
                                ' position can be selected next.
                                indice = .SelectedItems(0).Index
                                .Items.RemoveAt(indice)
                                If .Items.Count <> 0 Then
                                    StatusItem.Text = CStr(.Items.Count) & " " & Funções.LoadString("F0421")
                                    ' Clamps the selection when the last row was deleted. For
                                    ' example, with 5 items, deleting index 4 leaves 4 items and
                                    ' selects index 3. Deleting index 1 keeps index 1, which is
                                    ' the row that followed it.
                                    If .Items.Count <= indice Then
                                        indice = .Items.Count - 1
                                    End If
                                    .Items(indice).Selected = True
                                    .Items(indice).Focused = True
                                    .Items(indice).EnsureVisible()
                                Else
                                    StatusItem.Text = ""
                                End If
                            End If
                        End If
                    ElseIf JaExistePosto Then
                        ' Shown when another employee's registers blocked the deletion under the
                        ' CST008/CST003 rights.
                        MsgBox(Funções.LoadString("F4194"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Else
                        ' Shown for every other block: missing rights, or A/M registers the user's
                        ' PAR rights do not cover.
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Else
                    ' Reached when VerificarAcessos reports failure. Answering yes opens the
                    ' renewal form with the current product and user.
                    Dim DesejaRenovarPosto = MsgBox(Funções.LoadString("F5089"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    If DesejaRenovarPosto = vbYes Then
                        Dim RenovarFormPosto As New ObsaRen.RenovarPosto
                        RenovarFormPosto.Produto = Produto
                        RenovarFormPosto.Funcionario = Utilizador
                        RenovarFormPosto.ShowDialog()
                    End If
                End If
            Else
                ' Shown when nothing is selected in the list view.
                MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the list view on every path, including cancelled and blocked ones.
            .Select()
            .Focus()
        End With
        ' The dialog is created at entry, so it is disposed here even when it was never shown.
        FExcluirDC.Dispose()
    End Sub

#End Region

End Class
