' Loads two parts of the RegFMP form from the database for the record identified by CodFicha: its
' tool list and the object it refers to. CarregarFerramentas reads FerrFicha joined with its tasks
' and object types, then fills LVFerramentas in one batch. CarregarObjecto reloads RegObjecto from
' the code held in CodObjecto.Tag and refreshes the object field, its label and the related
' commands. When editing and the object type has changed, it removes every library task ("B") tied
' to the old type and all rows that depend on it, first from the list views and then from the
' database. SQL text is built per engine in Propriedades.MotorBD, because Jet and SQL Server
' differ in boolean literals and in multi-table DELETE syntax.
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

#Region "Fields"

#End Region

#Region "MetodosNovos"

    ''' <summary>
    ''' Rebuilds LVFerramentas from scratch with the tools of the current record, sorted by
    ''' CSFerramentas, with the first loaded item selected.
    ''' </summary>
    Public Sub CarregarFerramentas()

        ' strSQL first holds only the engine-specific task filter, then is overwritten with the
        ' full query that ends with that filter.
        Dim strSQL As String = String.Empty

        Dim LItens As New List(Of ListViewItem)

        LVFerramentas.Items.Clear()
        ' The sorter is detached so the list is not re-sorted while items are cleared and added;
        ' it is reattached and applied once at the end.
        LVFerramentas.ListViewItemSorter = Nothing
        LVFerramentas.BeginUpdate()

        ' The filter keeps tools with no task, or whose task has FlgActivo set; Jet compares
        ' against True, SQL Server against 1. For any other engine value the string stays empty
        ' and no task filter is appended.
        If Propriedades.MotorBD = "JET" Then
            strSQL = "AND (TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = True))"
        ElseIf Propriedades.MotorBD = "SQL" Then
            strSQL = "AND (TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = 1))"

        End If

        ' The left joins keep tools that have no matching task or object type. The description
        ' column is chosen by DscParam.DscTipObjecto(Idioma), so the current language decides
        ' which column is read.
        strSQL = "SELECT FerrFicha.UltAptPrv, TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.CodPlnPrp, TarefasFicha.FlgPlnMan, FerrFicha.CodTipObj, " + DscParam.DscTipObjecto(Idioma) +
           ", FerrFicha.QtdFermta FROM ((FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf AND FerrFicha.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN TipObjeto ON " +
           "FerrFicha.CodTipObj = TipObjeto.CodTipObj) WHERE FerrFicha.UltAptFic = " + CodFicha.ToString + " " + strSQL

        Using ds As DataSet = Funções.BDSelect(strSQL)
            ' Tables.Count is converted to Boolean, so a result with zero tables skips the loop.
            If ds.Tables.Count Then
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' The Tag carries UltAptPrv, or "" when null; CarregarObjecto later
                        ' matches tools by this Tag when it removes them.
                        Dim LItem As New ListViewItem With {.Tag = If(Not dr.IsNull("UltAptPrv"), dr.Item("UltAptPrv"), "")}
                        ' CodTipPrp is upper-cased, so "b" and "B" both count as a library task.
                        ' For example, CodTipPrp "b", CodPlnMan "PM1" and FlgPlnMan True give text
                        ' "PM1" in gray.
                        If Not dr.IsNull("CodTipPrp") AndAlso dr("CodTipPrp").ToString.ToUpper = "B" Then
                            LItem.Text = If(Not dr.IsNull("CodPlnMan"), dr.Item("CodPlnMan"), "")
                            LItem.ForeColor = If(Not dr.IsNull("FlgPlnMan") AndAlso dr.Item("FlgPlnMan"), Color.Gray, SystemColors.WindowText)
                        ElseIf Not dr.IsNull("CodTipPrp") AndAlso dr("CodTipPrp").ToString.ToUpper = "P" Then
                            ' A "P" task shows CodPlnPrp in the normal colour and ignores
                            ' FlgPlnMan.
                            LItem.Text = If(Not dr.IsNull("CodPlnPrp"), dr.Item("CodPlnPrp"), "")
                            LItem.ForeColor = SystemColors.WindowText
                        Else
                            ' A tool with no task, or with any other task type, gets an empty
                            ' first column.
                            LItem.Text = ""
                            LItem.ForeColor = SystemColors.WindowText
                        End If
                        ' The type column is the object type code followed directly by its
                        ' description from DscParam. A null or empty code leaves the column empty,
                        ' and no description is looked up.
                        LItem.SubItems.Add(If(Not dr.IsNull("CodTipObj") AndAlso dr.Item("CodTipObj") <> "", dr.Item("CodTipObj") & DscParam.DscTipObjecto(dr, Idioma, True), ""))
                        ' A null quantity becomes 0, and the value goes through CDbl before
                        ' ToDecimal.
                        LItem.SubItems.Add(CDbl(If(Not dr.IsNull("QtdFermta"), dr.Item("QtdFermta"), 0)).ToDecimal())
                        LItens.Add(LItem)
                    Next

                    ' Items are added only after the whole loop, so an exception on any row leaves
                    ' the list empty instead of partly filled.
                    LVFerramentas.Items.AddRange(LItens.ToArray)
                Catch ex As Exception
                    ' The exception message is shown in the Erro dialog, and the method then
                    ' continues and still ends the update.
                    Dim FormErr As New Erro With {.Produto = Principal.Produto}
                    FormErr.CodErro.Text = ex.Message
                    FormErr.ShowDialog()
                End Try
            End If
            ' The rows are cleared before the Using block disposes the DataSet.
            ds.Clear()
        End Using

        LItens.Clear()

        With LVFerramentas
            ' Selection is set before Sort, so the selected item is the first row returned by the
            ' query, which need not be the first row shown after sorting.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' The sorter is restored and applied once. EndUpdate comes last, so the list redraws
            ' once with the final order.
            .ListViewItemSorter = CSFerramentas
            .Sort()
            .EndUpdate()
        End With

        ' Column sizing runs after EndUpdate, once all items are present.
        Funções.RedimListView(LVFerramentas)

    End Sub

    ''' <summary>
    ''' Reloads RegObjecto from the code in CodObjecto.Tag, within the login entity's scope, and
    ''' updates the dependent controls. In edit mode it also clears data that no longer fits a
    ''' changed object type.
    ''' </summary>
    Public Sub CarregarObjecto()

        Dim strSQL As String = String.Empty
        ' Set when the record's object code itself changes in edit mode; it triggers
        ' ApagarPontosLeitura at the end.
        Dim ApagarPontosLeit As Boolean = False
        ' Holds the object type from before the reload; it is compared with the new type and used
        ' as the filter in every purge query.
        Dim ApagarPontosLeitValue As String = String.Empty

        With RegObjecto

            ' The old type must be captured here, because the reload below overwrites
            ' CodTipoObjecto.
            ApagarPontosLeitValue = .CodTipoObjecto

            ' The record's current code is compared with the newly chosen Tag before the
            ' assignment below makes them equal.
            If .CodObjecto <> CodObjecto.Tag And Alterar Then
                ApagarPontosLeit = True
            End If

            .CodObjecto = CStr(CodObjecto.Tag)

            ' A cost-centre login loads with scope "I" and a client login with scope "E", each
            ' using the entity code. An empty entity code falls through to the user-based load.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            ' The values written back come from RegObjecto after loading, so the field shows the
            ' loaded code and upper-cased text, and is grayed when the object is inactive.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' The label is resource F0198 plus the unit in parentheses. For example, unit "h"
            ' gives "<text> (h):", and an empty unit gives "<text>:".
            LBRegistos.Text = Funções.LoadString("F0198") + If(.UndFuncionamento <> "", " (" + .UndFuncionamento + "):", ":")

            ' Without an object, the commands that add library preparations and reading points are
            ' disabled. The generic Incluir/Excluir menu items are touched only while tab index 5
            ' is active.
            If .CodObjecto = "" Then

                IncluirPrepBiblio.Enabled = False
                IncluirPrepBiblioMenuItem.Enabled = False
                IncluirPontoLeitura.Enabled = False
                ExcluirPontoLeitura.Enabled = False

                If TB1.SelectedIndex = 5 Then
                    IncluirMenuItem.Enabled = False
                    ExcluirMenuItem.Enabled = False
                End If

            Else

                IncluirPrepBiblio.Enabled = True
                IncluirPrepBiblioMenuItem.Enabled = True
                IncluirPontoLeitura.Enabled = True
                ExcluirPontoLeitura.Enabled = True

                If TB1.SelectedIndex = 5 Then
                    IncluirMenuItem.Enabled = True
                    ExcluirMenuItem.Enabled = True
                End If

            End If

        End With

        If Alterar Then

            ' CalcularCodFMP runs on every edit-mode load, even when the object type is unchanged.
            CalcularCodFMP()

            ' The purge runs only when there was a previous type and it differs from the new one.
            ' For example, old "A" to new "B" purges, old "" to new "B" does not, and "A" to "A"
            ' does not.
            If ApagarPontosLeitValue <> "" And ApagarPontosLeitValue <> RegObjecto.CodTipoObjecto Then

                ' Selects the ids of this record's library tasks whose library entry belongs to
                ' the old object type.
                strSQL = "SELECT TarefasFicha.UltAptTrf FROM TarefasFicha LEFT JOIN " +
                         "Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan WHERE " +
                         "TarefasFicha.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND " +
                         "TarefasFicha.UltAptFic = " + CodFicha.ToString
                Using ds As DataSet = Funções.BDSelect(strSQL)
                    If ds.Tables.Count Then
                        ' Exceptions in this loop are discarded; the database deletes below still
                        ' run.
                        Try
                            For Each dr As DataRow In ds.Tables(0).Rows

                                If Not dr.IsNull("UltAptTrf") Then

                                    ' Only the first item whose Tag equals the task id is removed
                                    ' from LVPreparacoes, and likewise from LVDocumentos.
                                    Dim prep = (From preps As ListViewItem In LVPreparacoes.Items Where preps.Tag = dr.Item("UltAptTrf")).FirstOrDefault

                                    If prep IsNot Nothing Then
                                        LVPreparacoes.Items.Remove(prep)
                                    End If

                                    Dim doc = (From preps As ListViewItem In LVDocumentos.Items Where preps.Tag = dr.Item("UltAptTrf")).FirstOrDefault

                                    If doc IsNot Nothing Then
                                        LVDocumentos.Items.Remove(doc)
                                    End If

                                End If

                            Next
                        Catch ex As Exception

                        End Try
                    End If
                    ds.Clear()
                End Using

                ' Selects the forecast rows hanging off those same tasks; CodTipReg decides which
                ' list holds each row's item.
                strSQL = "SELECT PrevisaoFicha.UltAptPrv, PrevisaoFicha.CodTipReg FROM ((PrevisaoFicha LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = " +
                             "TarefasFicha.UltAptTrf AND PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON " +
                             "TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE TarefasFicha.CodTipPrp = 'B' AND " +
                             "Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND PrevisaoFicha.UltAptFic = " + CodFicha.ToString
                Using ds As DataSet = Funções.BDSelect(strSQL)
                    If ds.Tables.Count Then
                        Try
                            For Each dr As DataRow In ds.Tables(0).Rows

                                If Not dr.IsNull("UltAptPrv") And Not dr.IsNull("CodTipReg") Then

                                    ' "H" rows are removed from LVMaoObra, "M" rows from LVArtigos
                                    ' and "O" rows from LVOutros; other codes are ignored. Both
                                    ' sides go through CStr, so matching is by string.
                                    If dr("CodTipReg").ToString.ToUpper = "H" Then
                                        Dim MaoObra = (From pontos As ListViewItem In LVMaoObra.Items Where CStr(pontos.Tag) = CStr(dr.Item("UltAptPrv"))).FirstOrDefault

                                        If MaoObra IsNot Nothing Then
                                            LVMaoObra.Items.Remove(MaoObra)
                                        End If

                                    ElseIf dr("CodTipReg").ToString.ToUpper = "M" Then
                                        Dim Artigo = (From pontos As ListViewItem In LVArtigos.Items Where CStr(pontos.Tag) = CStr(dr.Item("UltAptPrv"))).FirstOrDefault

                                        If Artigo IsNot Nothing Then
                                            LVArtigos.Items.Remove(Artigo)
                                        End If

                                    ElseIf dr("CodTipReg").ToString.ToUpper = "O" Then
                                        Dim Outros = (From pontos As ListViewItem In LVOutros.Items Where CStr(pontos.Tag) = CStr(dr.Item("UltAptPrv"))).FirstOrDefault

                                        If Outros IsNot Nothing Then
                                            LVOutros.Items.Remove(Outros)
                                        End If

                                    End If

                                End If

                            Next
                        Catch ex As Exception

                        End Try
                    End If
                    ds.Clear()
                End Using

                ' Jet deletes through an alias with DELETE T.*, while SQL Server uses DELETE table
                ' FROM joins. Because the WHERE tests columns of the joined tables, only rows with
                ' a matching task and library entry are deleted.
                If Propriedades.MotorBD = "JET" Then
                    strSQL = "DELETE T.* FROM ((PrevisaoFicha AS T LEFT JOIN TarefasFicha ON T.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "T.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                             "TarefasFicha.CodTipPrp = 'B' AND " +
                             "Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND T.UltAptFic = " + CodFicha.ToString
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "DELETE PrevisaoFicha FROM ((PrevisaoFicha LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                             "TarefasFicha.CodTipPrp = 'B' AND " +
                             "Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND PrevisaoFicha.UltAptFic = " + CodFicha.ToString
                End If

                Funções.BDDelete(strSQL)

                ' Costs are recalculated only after the forecast rows are gone from both the lists
                ' and the database.
                CalcularCustoMaoObra()
                CalcularCustoArtigos()
                CalcularCustoOutros()

                ' Tools follow the same pattern: find their list items by UltAptPrv, then delete
                ' the rows.
                strSQL = "SELECT FerrFicha.UltAptPrv FROM ((FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "FerrFicha.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                             "TarefasFicha.CodTipPrp = 'B' AND " +
                             "Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND TarefasFicha.UltAptFic = " + CodFicha.ToString
                Using ds As DataSet = Funções.BDSelect(strSQL)
                    If ds.Tables.Count Then
                        Try
                            For Each dr As DataRow In ds.Tables(0).Rows

                                If Not dr.IsNull("UltAptPrv") Then

                                    Dim Ferramentas = (From pontos As ListViewItem In LVFerramentas.Items Where CStr(pontos.Tag) = CStr(dr.Item("UltAptPrv"))).FirstOrDefault

                                    If Ferramentas IsNot Nothing Then
                                        LVFerramentas.Items.Remove(Ferramentas)
                                    End If

                                End If

                            Next
                        Catch ex As Exception
                            ' Unlike the other purge loops, errors here are reported in the Erro
                            ' dialog.
                            Dim FormErr As New Erro With {.Produto = Principal.Produto}
                            FormErr.CodErro.Text = ex.Message
                            FormErr.ShowDialog()
                        End Try
                    End If
                    ds.Clear()
                End Using

                If Propriedades.MotorBD = "JET" Then
                    strSQL = "DELETE T.* FROM ((FerrFicha AS T LEFT JOIN TarefasFicha ON T.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "T.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                             "TarefasFicha.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND T.UltAptFic = " + CodFicha.ToString
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "DELETE FerrFicha FROM ((FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                            "FerrFicha.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                            "TarefasFicha.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND FerrFicha.UltAptFic = " + CodFicha.ToString
                End If

                Funções.BDDelete(strSQL)

                'Documentos

                strSQL = "SELECT LinksFichas.UltAptDoc FROM ((LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "LinksFichas.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " +
                             "WHERE TarefasFicha.CodTipPrp = 'B' AND " +
                             "Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND TarefasFicha.UltAptFic = " + CodFicha.ToString
                ' Document links are removed from LVDocumentos and from the Documentos collection,
                ' matched by UltAptDoc.
                Using ds As DataSet = Funções.BDSelect(strSQL)
                    If ds.Tables.Count Then
                        Try
                            For Each dr As DataRow In ds.Tables(0).Rows

                                If Not dr.IsNull("UltAptDoc") Then

                                    Dim doc = (From lvDoc As ListViewItem In LVDocumentos.Items Where lvDoc.Tag = dr.Item("UltAptDoc")).FirstOrDefault

                                    If doc IsNot Nothing Then
                                        LVDocumentos.Items.Remove(doc)
                                    End If

                                    Dim lDoc = (From docs As URLDoc In Documentos Where docs.UltAptDoc = dr.Item("UltAptDoc")).FirstOrDefault

                                    If lDoc IsNot Nothing Then
                                        Documentos.Remove(lDoc)
                                    End If

                                End If

                            Next
                        Catch ex As Exception

                        End Try
                    End If
                    ds.Clear()
                End Using

                ' The link rows are deleted only after the SELECT above has used them to find the
                ' in-memory entries.
                If Propriedades.MotorBD = "JET" Then
                    strSQL = "DELETE T.* FROM ((LinksFichas AS T LEFT JOIN TarefasFicha ON T.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "T.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                             "TarefasFicha.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND T.UltAptFic = " + CodFicha.ToString
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "DELETE LinksFichas FROM ((LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND " +
                             "LinksFichas.UltAptFic = TarefasFicha.UltAptFic) LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) WHERE " +
                             "TarefasFicha.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND " +
                             "LinksFichas.UltAptFic = " + CodFicha.ToString
                End If

                Funções.BDDelete(strSQL)

                ' The tasks are deleted last because every earlier query finds its rows by joining
                ' through TarefasFicha. Deleting the tasks first would leave those joins with
                ' nothing to match, and the forecasts, tools and links would stay behind.
                If Propriedades.MotorBD = "JET" Then
                    strSQL = "DELETE T.* FROM TarefasFicha AS T LEFT JOIN " +
                         "Biblioteca ON T.CodPlnMan = Biblioteca.CodPlnMan WHERE " +
                         "T.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND " +
                         "T.UltAptFic = " + CodFicha.ToString
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "DELETE TarefasFicha FROM TarefasFicha LEFT JOIN " +
                         "Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan WHERE " +
                         "TarefasFicha.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" + Funções.FixString(ApagarPontosLeitValue) + "' AND " +
                         "TarefasFicha.UltAptFic = " + CodFicha.ToString
                End If

                Funções.BDDelete(strSQL)

            End If

            ' Reading points are cleared after the purge, and only when the object itself changed,
            ' not just its type.
            If ApagarPontosLeit Then
                ApagarPontosLeitura()
            End If

        End If

    End Sub

#End Region

End Class
