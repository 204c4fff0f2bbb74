' Fills the LVAlteracoes list view with the field-level detail rows of one audit log entry,
' selected by CodRegisto, for either object types or work types. Each method builds a query, reads
' rows through Funcoes.BDSelect and turns each row into a ListViewItem. The first column holds a
' raw field name and the second a label built from Funcoes.LoadString resources, followed by old
' and new values. Items are collected in a list and added with one AddRange between BeginUpdate
' and EndUpdate, and Funcoes.RedimListView then sizes the columns. Neither method clears
' LVAlteracoes first, so each call appends to whatever the list already holds.
Imports System.Data.OleDb
Imports System.ComponentModel

Partial Public Class RegAlteracoesLista
    Inherits System.Windows.Forms.Form

#Region "Funções Auxiliares"
    ''' <summary>
    ''' Loads the detail rows for an object-type audit entry. A row is shown only if it matches one
    ''' of two shapes: a numbered characteristic field, or a named object-type field.
    ''' </summary>
    Public Sub CarregarDetalhesTiposObjectos()
        Dim SqlString As String = String.Empty
        Dim LVItemresultados As New List(Of ListViewItem)
        Dim LVItem As ListViewItem
        ' Marks whether the current row matched a branch. Rows that match neither branch are built
        ' but discarded.
        Dim ToShow As Boolean = False
        Dim DscCampo As String = String.Empty

        ' Suspends repainting while items are added. The matching EndUpdate runs at the end even
        ' when a row throws, because the exception is caught inside.
        LVAlteracoes.BeginUpdate()

        ' CodRegisto is concatenated into the SQL text as it stands. It must already hold a value
        ' that is valid at that position in the statement.
        SqlString = "SELECT CodCampo, DscCampo, CodTipReg, ValorAnt, ValorNovo FROM LogAuditTipObjetoDet WHERE UltAptLog = " & CodRegisto

        Using DstResult As DataSet = Funcoes.BDSelect(SqlString)
            ' When the result has no tables, nothing is added, but the column resize and EndUpdate
            ' below still run.
            If DstResult.Tables.Count <> 0 Then
                Try
                    For Each srResults As DataRow In DstResult.Tables.Item(0).Rows
                        LVItem = New ListViewItem
                        ' Reset for every row so that a match on the previous row does not carry
                        ' over.
                        ToShow = False
                        ' First shape: DscCampo has text and CodCampo is numeric. For example,
                        ' CodCampo 7 with DscCampo "DscCarTipES" gives the item text "DscCarTipES"
                        ' and the label F0636 text + " 07 - " + F5015 text.
                        If Not srResults.IsNull("DscCampo") AndAlso srResults("DscCampo") <> "" AndAlso
                            Not srResults.IsNull("CodCampo") AndAlso IsNumeric(srResults("CodCampo")) Then

                            LVItem.Text = CStr(srResults("DscCampo"))
                            ' Formatting with "00" pads single digits to two places, so 3 becomes
                            ' "03" and 12 stays "12".
                            DscCampo = Funcoes.LoadString("F0636") & " " & CInt(srResults("CodCampo")).ToString("00")
                            ' The checks are independent Ifs, and the compared names are all
                            ' distinct, so at most one suffix is appended. A DscCampo matching
                            ' none of them keeps only the numbered label.
                            If srResults("DscCampo") = "DscCarTip" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5011")
                            If srResults("DscCampo") = "DscCarTipBA" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5320")
                            If srResults("DscCampo") = "DscCarTipBR" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5012")
                            If srResults("DscCampo") = "DscCarTipCN" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5213")
                            If srResults("DscCampo") = "DscCarTipCZ" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5013")
                            If srResults("DscCampo") = "DscCarTipDE" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5214")
                            If srResults("DscCampo") = "DscCarTipEN" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5014")
                            If srResults("DscCampo") = "DscCarTipES" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5015")
                            If srResults("DscCampo") = "DscCarTipFR" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5016")
                            If srResults("DscCampo") = "DscCarTipHR" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5321")
                            If srResults("DscCampo") = "DscCarTipHU" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5322")
                            If srResults("DscCampo") = "DscCarTipIT" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5017")
                            If srResults("DscCampo") = "DscCarTipNL" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5215")
                            If srResults("DscCampo") = "DscCarTipNO" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5018")
                            If srResults("DscCampo") = "DscCarTipPL" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5019")
                            If srResults("DscCampo") = "DscCarTipRO" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5020")
                            If srResults("DscCampo") = "DscCarTipRU" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5021")
                            If srResults("DscCampo") = "DscCarTipSA" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5216")
                            If srResults("DscCampo") = "DscCarTipSR" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5323")
                            If srResults("DscCampo") = "DscCarTipTH" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5022")
                            If srResults("DscCampo") = "DscCarTipVN" Then DscCampo = DscCampo & " - " & Funcoes.LoadString("F5023")
                            LVItem.SubItems.Add(DscCampo)
                            ToShow = True
                        ElseIf Not srResults.IsNull("CodCampo") AndAlso srResults("CodCampo") <> "" Then
                            LVItem.Text = CStr(srResults("CodCampo"))
                            ' When CodCampo matches none of the names listed here, no label
                            ' sub-item is added. Any values added below then start in the second
                            ' column.
                            If srResults("CodCampo") = "CodTipObj" Then LVItem.SubItems.Add(Funcoes.LoadString("F0181"))
                            If srResults("CodCampo") = "DscTipObj" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5011"))
                            If srResults("CodCampo") = "DscTipObjBA" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5320"))
                            If srResults("CodCampo") = "DscTipObjBR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5012"))
                            If srResults("CodCampo") = "DscTipObjCN" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5213"))
                            If srResults("CodCampo") = "DscTipObjCZ" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5013"))
                            If srResults("CodCampo") = "DscTipObjDE" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5214"))
                            If srResults("CodCampo") = "DscTipObjEN" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5014"))
                            If srResults("CodCampo") = "DscTipObjES" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5015"))
                            If srResults("CodCampo") = "DscTipObjFR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5016"))
                            If srResults("CodCampo") = "DscTipObjHR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5321"))
                            If srResults("CodCampo") = "DscTipObjHU" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5322"))
                            If srResults("CodCampo") = "DscTipObjIT" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5017"))
                            If srResults("CodCampo") = "DscTipObjNL" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5215"))
                            If srResults("CodCampo") = "DscTipObjNO" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5018"))
                            If srResults("CodCampo") = "DscTipObjPL" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5019"))
                            If srResults("CodCampo") = "DscTipObjRO" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5020"))
                            If srResults("CodCampo") = "DscTipObjRU" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5021"))
                            If srResults("CodCampo") = "DscTipObjSA" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5216"))
                            If srResults("CodCampo") = "DscTipObjSR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5323"))
                            If srResults("CodCampo") = "DscTipObjTH" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5022"))
                            If srResults("CodCampo") = "DscTipObjVN" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5023"))
                            ToShow = True
                        End If
                        ' Old and new values are added only for CodTipReg "T". Rows of any other
                        ' type show only the name and label, and null values show as empty text.
                        If Not srResults.IsNull("CodTipReg") AndAlso srResults("CodTipReg") = "T" Then
                            LVItem.SubItems.Add(If(Not srResults.IsNull("ValorAnt"), srResults("ValorAnt"), ""))
                            LVItem.SubItems.Add(If(Not srResults.IsNull("ValorNovo"), srResults("ValorNovo"), ""))
                        End If
                        ' Items from rows that matched neither shape are dropped here.
                        If ToShow Then LVItemresultados.Add(LVItem)
                    Next
                    ' The items are added in a single call after the loop. If any row throws, this
                    ' call is skipped, so none of the rows appear.
                    LVAlteracoes.Items.AddRange(LVItemresultados.ToArray)
                Catch ex As Exception
                    ' Any exception while building rows is reported in a modal error dialog
                    ' showing only its message, after which the method continues to the resize.
                    Dim oErroFrm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    oErroFrm.CodErro.Text = ex.Message
                    oErroFrm.ShowDialog()
                End Try
            End If
            ' Empties the DataSet before the Using block disposes it.
            DstResult.Clear()
        End Using
        ' The columns are sized while updates are still suspended, so the list repaints only once
        ' with its final widths.
        Funcoes.RedimListView(LVAlteracoes)
        LVAlteracoes.EndUpdate()
    End Sub

    ''' <summary>
    ''' Loads the detail rows for a work-type audit entry. Every row with a non-empty CodCampo is
    ''' shown. Unlike the object-type method, there is no numbered characteristic branch and no
    ''' DscCampo column.
    ''' </summary>
    Public Sub CarregarDetalhesTiposTrabalho()
        Dim SqlString As String = String.Empty
        Dim LVItemresultados As New List(Of ListViewItem)
        Dim LVItem As ListViewItem

        LVAlteracoes.BeginUpdate()

        ' As in the object-type query, CodRegisto goes into the SQL text unchanged.
        SqlString = "SELECT CodCampo, CodTipReg, ValorAnt, ValorNovo FROM LogAuditTipTrabalhoDet WHERE UltAptLog = " & CodRegisto

        Using DstResult As DataSet = Funcoes.BDSelect(SqlString)
            If DstResult.Tables.Count <> 0 Then
                Try
                    For Each srResults As DataRow In DstResult.Tables.Item(0).Rows
                        ' Rows with a null or empty CodCampo are skipped entirely. Each remaining
                        ' row produces exactly one item.
                        If Not srResults.IsNull("CodCampo") AndAlso srResults("CodCampo") <> "" Then
                            LVItem = New ListViewItem
                            LVItem.Text = CStr(srResults("CodCampo"))
                            ' CodTipMan and CodTipTrb share the same F0181 label.
                            If srResults("CodCampo") = "CodTipMan" Then LVItem.SubItems.Add(Funcoes.LoadString("F0181"))
                            If srResults("CodCampo") = "CodTipTrb" Then LVItem.SubItems.Add(Funcoes.LoadString("F0181"))
                            ' Each suffixed DscTipTrb name maps to its own resource string,
                            ' appended after F0137 text and a dash. An unlisted name gets no label
                            ' sub-item.
                            If srResults("CodCampo") = "DscTipTrb" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5011"))
                            If srResults("CodCampo") = "DscTipTrbBA" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5320"))
                            If srResults("CodCampo") = "DscTipTrbBR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5012"))
                            If srResults("CodCampo") = "DscTipTrbCN" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5213"))
                            If srResults("CodCampo") = "DscTipTrbCZ" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5013"))
                            If srResults("CodCampo") = "DscTipTrbDE" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5214"))
                            If srResults("CodCampo") = "DscTipTrbEN" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5014"))
                            If srResults("CodCampo") = "DscTipTrbES" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5015"))
                            If srResults("CodCampo") = "DscTipTrbFR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5016"))
                            If srResults("CodCampo") = "DscTipTrbHR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5321"))
                            If srResults("CodCampo") = "DscTipTrbHU" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5322"))
                            If srResults("CodCampo") = "DscTipTrbIT" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5017"))
                            If srResults("CodCampo") = "DscTipTrbNL" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5215"))
                            If srResults("CodCampo") = "DscTipTrbNO" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5018"))
                            If srResults("CodCampo") = "DscTipTrbPL" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5019"))
                            If srResults("CodCampo") = "DscTipTrbRO" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5020"))
                            If srResults("CodCampo") = "DscTipTrbRU" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5021"))
                            If srResults("CodCampo") = "DscTipTrbSA" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5216"))
                            If srResults("CodCampo") = "DscTipTrbSR" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5323"))
                            If srResults("CodCampo") = "DscTipTrbTH" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5022"))
                            If srResults("CodCampo") = "DscTipTrbVN" Then LVItem.SubItems.Add(Funcoes.LoadString("F0137") & " - " & Funcoes.LoadString("F5023"))
                            ' The two flag fields get their own labels. Their values are normally
                            ' stored as type "B" and handled by the boolean branch below.
                            If srResults("CodCampo") = "FlgPlando" Then LVItem.SubItems.Add(Funcoes.LoadString("F0303"))
                            If srResults("CodCampo") = "FlgSistem" Then LVItem.SubItems.Add(Funcoes.LoadString("F0304"))
                            ' Type "T" shows the stored old and new text, with null shown as
                            ' empty.
                            If Not srResults.IsNull("CodTipReg") AndAlso srResults("CodTipReg") = "T" Then
                                LVItem.SubItems.Add(If(Not srResults.IsNull("ValorAnt"), srResults("ValorAnt"), ""))
                                LVItem.SubItems.Add(If(Not srResults.IsNull("ValorNovo"), srResults("ValorNovo"), ""))
                            ElseIf Not srResults.IsNull("CodTipReg") AndAlso srResults("CodTipReg") = "B" Then
                                LVItem.SubItems.Add(If(Not srResults.IsNull("ValorAnt") AndAlso (srResults("ValorAnt") = "1" OrElse srResults("ValorAnt") = "0"), CBool(srResults("ValorAnt")).ToString, "False"))
                                LVItem.SubItems.Add(If(Not srResults.IsNull("ValorNovo") AndAlso (srResults("ValorNovo") = "1" OrElse srResults("ValorNovo") = "0"), CBool(srResults("ValorNovo")).ToString, "False"))
                            End If
                            ' Added for every row that passed the CodCampo check, whatever its
                            ' CodTipReg. Rows of other types show only the name and label.
                            LVItemresultados.Add(LVItem)
                        End If
                    Next
                    ' The items are added in one batch. An exception in any row leaves the list
                    ' without this entry's rows.
                    LVAlteracoes.Items.AddRange(LVItemresultados.ToArray)
                Catch ex As Exception
                    ' Errors are reported the same way as in the object-type loader, in a modal
                    ' dialog tied to Principal.Produto.
                    Dim oErroFrm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    oErroFrm.CodErro.Text = ex.Message
                    oErroFrm.ShowDialog()
                End Try
            End If
            DstResult.Clear()
        End Using
        ' The resize and EndUpdate run whether or not the query returned a table or a row failed.
        Funcoes.RedimListView(LVAlteracoes)
        LVAlteracoes.EndUpdate()
    End Sub
#End Region

End Class
