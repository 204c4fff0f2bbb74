' Partial form code with two printing routines that share the form's option buttons (OpUm, OpSel,
' OpTodos) and its Tag. The Tag names the calling list (Parque, HistOT, Pedidos or Trabalhos),
' which decides where selected codes are read from and which filter is used.
' ImprimirDocumentosRealizados queries LinksOts for stored document paths and checks that at least
' one of those files exists. It then sends every existing file to the printer chosen in a
' PrintDialog. ImprimirListDetalhadaCenCusto loads the Crystal report OT2, narrows its records for
' the same three options, fills its label formulas, and then shows it, prints it or both.
Imports ObsaRen
Imports System.ComponentModel

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Constantes de Funções"

#End Region

#Region "Constantes de Classes"

#End Region

#Region "Dim's Globais"
#End Region

    ''' <summary>
    ''' Prints the documents linked in LinksOts for one code, the selected rows or the whole
    ''' filtered list. If no listed file exists on disk, it only shows an information message.
    ''' </summary>
    Public Sub ImprimirDocumentosRealizados()
        ' Must start empty, because the OpSel branch appends its clause to this value before the
        ' base SELECT is put in front of it.
        Dim query As String = String.Empty
        Dim ExistemDocumentos As Boolean = False
        Dim ds As New DataSet
        Dim n As Integer = 0

        ' Single-code case: the code comes from OpUm.Tag, and the flags are matched in either
        ' upper or lower case.
        If OpUm.Checked Then
            query = "SELECT NomDocMto FROM LinksOts WHERE (CodTipDoc = 'R' OR CodTipDoc = 'r') AND (FlgImpDef = 'S' OR FlgImpDef = 's') AND CodOrdClb = '" & Funções.FixString(CType(OpUm.Tag, String)) & "'"
        ElseIf OpSel.Checked Then
            ' Builds a clause from the selected rows. For codes A and B it gives "AND (CodOrdClb =
            ' 'A' OR CodOrdClb = 'B' ) ". The last item is found by comparing its index with Count
            ' - 1, so it gets no trailing OR.
            If Tag = "Parque" Then
                query = query & "AND ("
                For Each item As ListViewItem In OT.ListView.SelectedItems
                    If Not OT.ListView.SelectedItems.IndexOf(item) = (OT.ListView.SelectedItems.Count - 1) Then
                        ' The code is read from the second column (SubItems(1)) of each selected
                        ' row.
                        query = query & "CodOrdClb = '" & Funções.FixString(item.SubItems(1).Text) & "' OR "
                    Else
                        query = query & "CodOrdClb = '" & Funções.FixString(item.SubItems(1).Text) & "' "
                    End If
                Next
                query = query & ") "

            ElseIf Tag = "HistOT" Then
                query = query & "AND ("
                ' Same clause shape as the Parque case, with the codes read from the second column
                ' of the HistOT list.
                For Each item As ListViewItem In HistOT.ListView.SelectedItems
                    If Not HistOT.ListView.SelectedItems.IndexOf(item) = (HistOT.ListView.SelectedItems.Count - 1) Then
                        query = query & "CodOrdClb = '" & Funções.FixString(item.SubItems(1).Text) & "' OR "
                    Else
                        query = query & "CodOrdClb = '" & Funções.FixString(item.SubItems(1).Text) & "' "
                    End If
                Next
                query = query & ") "

            ElseIf Tag = "Pedidos" Then
                query = query & "AND ("
                For Each item As ListViewItem In EstadoPedido.LVOT1.SelectedItems
                    If Not EstadoPedido.LVOT1.SelectedItems.IndexOf(item) = (EstadoPedido.LVOT1.SelectedItems.Count - 1) Then
                        ' In this list the code is the item's own text, which is the first column.
                        query = query & "CodOrdClb = '" & Funções.FixString(item.Text) & "' OR "
                    Else
                        query = query & "CodOrdClb = '" & Funções.FixString(item.Text) & "' "
                    End If
                Next
                query = query & ") "

            ElseIf Tag = "Trabalhos" Then
                query = query & "AND ("
                ' The selected objects are cast to PrincipalOTObjListView and their Codigo is
                ' used. The separator depends on whether the text still ends with "AND (": the
                ' first code gets no OR, and every later code is prefixed with "OR ".
                For Each Item As ObsaRen.PrincipalOTObjListView In Principal.ListViewObj.SelectedObjects.Cast(Of ObsaRen.PrincipalOTObjListView)()
                    If query.EndsWith("AND (") Then
                        query = query & "CodOrdClb = '" & Funções.FixString(Item.Codigo) & "' "
                    Else
                        query = query & "OR CodOrdClb = '" & Funções.FixString(Item.Codigo) & "' "
                    End If
                Next
                query = query & ") "
            End If
            ' The fixed base is put in front of the accumulated clause. The clause begins with
            ' AND, so it only fits after this WHERE.
            query = "SELECT NomDocMto FROM LinksOts WHERE (CodTipDoc = 'R' OR CodTipDoc = 'r') AND (FlgImpDef = 'S' OR FlgImpDef = 's') " & query

        ElseIf OpTodos.Checked Then
            ' All-records case: the LEFT JOINs make Calibra and its related tables available to
            ' the appended CondObjectos text. Forneced is joined twice, once through CodCliNte and
            ' once through CodForNcd as Forneced_1. A linked entity must have CodTipEnt 'C' or 'F'
            ' respectively, unless its code is null or empty.
            If Tag = "Parque" Then
                query = "SELECT LinksOts.NomDocMto FROM ((((((((LinksOts LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                        "WHERE LinksOts.CodTipDoc = 'R' AND LinksOts.FlgImpDef = 'S' AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " & CondObjectos

            ElseIf Tag = "HistOT" Then
                ' Same joins and conditions as the Parque case.
                query = "SELECT LinksOts.NomDocMto FROM ((((((((LinksOts LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                         "WHERE LinksOts.CodTipDoc = 'R' AND LinksOts.FlgImpDef = 'S' AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " & CondObjectos

            ElseIf Tag = "Pedidos" Then
                ' Only Calibra is joined here, so CondObjectos is the only added filter.
                query = "SELECT LinksOts.NomDocMto FROM (LinksOts LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) " &
                        "WHERE LinksOts.CodTipDoc = 'R' AND LinksOts.FlgImpDef = 'S' " & CondObjectos

            ElseIf Tag = "Trabalhos" Then
                ' Adds a join to WebOt and takes its trailing condition from Principal.CondAbrirOT
                ' instead of CondObjectos.
                query = "SELECT LinksOts.NomDocMto FROM (((((((((LinksOts LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) " &
                        "WHERE LinksOts.CodTipDoc = 'R' AND LinksOts.FlgImpDef = 'S' AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " & Principal.CondAbrirOT
            End If
        End If

        ds = Funções.BDSelect(query)

        ' Tables.Count is converted to Boolean, so any nonzero count continues.
        If ds.Tables.Count Then
            Try
                ' First pass only decides whether the print dialog is worth showing. It stops at
                ' the first path that exists on disk.
                For Each dr As DataRow In ds.Tables(0).Rows
                    If Not dr.IsNull("NomDocMto") Then
                        If IO.File.Exists(dr.Item("NomDocMto")) Then
                            ExistemDocumentos = True
                            Exit For
                        End If
                    End If
                Next

                If ExistemDocumentos Then
                    ' The dialog offers only printer choice and copy count; page ranges, selection
                    ' and print-to-file are disabled.
                    Dim pdlg As New PrintDialog With {
                            .AllowPrintToFile = False,
                            .AllowCurrentPage = False,
                            .AllowSelection = False,
                            .AllowSomePages = False
                        }

                    'Mostrar a impressao
                    If pdlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Second pass prints every row whose path exists. Rows with null or
                        ' missing files are skipped.
                        For Each dr As DataRow In ds.Tables(0).Rows
                            If Not dr.IsNull("NomDocMto") Then
                                If IO.File.Exists(dr.Item("NomDocMto")) Then
                                    ' Starts one shell print job per copy. With Copies = 3, n runs
                                    ' 0, 1, 2 and each file is started three times.
                                    For n = 0 To pdlg.PrinterSettings.Copies - 1 Step 1
                                        Using pdoc As New Process()
                                            ' The Verb property only works through shell
                                            ' execution, so the application associated with the
                                            ' file type carries out "PrintTo".
                                            pdoc.StartInfo.UseShellExecute = True
                                            pdoc.StartInfo.CreateNoWindow = True

                                            pdoc.StartInfo.FileName = dr.Item("NomDocMto")
                                            pdoc.StartInfo.Verb = "PrintTo"
                                            ' The printer name is wrapped in double quotes so that
                                            ' a name containing spaces reaches the handler as one
                                            ' argument.
                                            pdoc.StartInfo.Arguments = """" & pdlg.PrinterSettings.PrinterName & """"
                                            pdoc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                                            Try
                                                pdoc.Start()
                                            Catch exImp As Exception
                                                MsgBox(dr.Item("NomDocMto") & vbCrLf & exImp.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ' Exit For leaves only the copies loop for this
                                                ' file; the remaining rows are still tried.
                                                Exit For
                                            End Try
                                        End Using
                                    Next
                                End If
                            End If
                        Next dr
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        ' Runs whether or not printing took place.
        ds.Clear()

        ' Shown only when no listed file existed, or when the query returned no table. Cancelling
        ' the print dialog shows nothing, because a file was already found.
        If Not ExistemDocumentos Then
            MsgBox(Funções.LoadString("F2276"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Shows or prints the OT2 report for the chosen records. It fills its text formulas with
    ''' localized labels, then always closes and disposes the report.
    ''' </summary>
    Public Sub ImprimirListDetalhadaCenCusto()
        Dim Filtro As String = String.Empty
        Dim rel As New ImpRel
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' CarregarRelatorio fills rpt; the check below guards against it being Nothing afterwards.
        Main.CarregarRelatorio("OT2", rpt)

        If Not rpt Is Nothing Then
            Try
                With rpt
                    If OpUm.Checked Then
                        ' The fragment starts with AND, so it relies on a selection formula
                        ' already present in the loaded report.
                        .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        If Tag = "Pedidos" Then
                            ' For the Pedidos list, the printed filter text is the form's own
                            ' Filtro rather than the OpUm caption.
                            Filtro = Funções.FixString(Me.Filtro)
                            ' Turns line breaks into Crystal string concatenation. "A" CR LF "B"
                            ' becomes "A' + Chr(10) + '" LF "B", and then the LF is dropped. Once
                            ' quoted below, this gives 'A' + Chr(10) + 'B'.
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '", Compare:=CompareMethod.Binary)
                            Filtro = Replace(Filtro, Chr(10), "", Compare:=CompareMethod.Binary)
                        Else
                            Filtro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If

                    ElseIf OpSel.Checked Then
                        ' The clause for the selected rows comes from FiltroOTSeleccionadas.
                        .RecordSelectionFormula &= FiltroOTSeleccionadas()
                        Filtro = Funções.FixString(OpSel.Text)

                    ElseIf OpTodos.Checked Then
                        ' Applies the form's Condição to the report, with the same line-break
                        ' handling for the filter text.
                        .RecordSelectionFormula &= Condição
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '", Compare:=CompareMethod.Binary)
                        Filtro = Replace(Filtro, Chr(10), "", Compare:=CompareMethod.Binary)
                    End If

                    ' Sorting is changed only when the report has at least two sort fields and an
                    ' "ordem" formula. Otherwise the report keeps its built-in order.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Checks first, because indexing FormulaFields("ordem") directly would
                        ' fail when the formula is absent.
                        If .DataDefinition.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                            ' For any field other than CodCenCst, "ordem" is pointed at the chosen
                            ' field and the direction goes on the second sort field. For
                            ' CodCenCst, only the first sort field's direction is set.
                            If Not OrdImprimir.Campo = "CodCenCst" Then
                                Select Case OrdImprimir.Campo
                                    ' These three choices map to formulas already defined in the
                                    ' report, not to table fields.
                                    Case "DataProg"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                    Case "Entidade"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                    Case "Interventor"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                    Case Else
                                        ' Any other field becomes a field reference. Tabela
                                        ' "Calibra" with Campo "CodObjeto" gives
                                        ' {Calibra.CodObjeto}.
                                        .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                End Select
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Else
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            End If
                        End If
                    End If

                    ' Each formula is matched by its exact name, and formulas not listed keep
                    ' their text. Every value is wrapped in single quotes so that Crystal reads it
                    ' as a string literal.
                    For Each campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If campo.Name = "res_tit" Then
                            campo.Text = "'" & Funções.LoadImpString("F0944") & "'"
                        ElseIf campo.Name = "ExiRodEmp" Then
                            campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf campo.Name = "res_filtro" Then
                            campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf campo.Name = "res_filtroimp" Then
                            campo.Text = "'" & Filtro & "'"
                        ElseIf campo.Name = "res_texto" Then
                            campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf campo.Name = "res_textoimp" Then
                            campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf campo.Name = "idioma" Then
                            campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf campo.Name = "res_grupo" Then
                            campo.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf campo.Name = "grupo1" Then
                            ' The grouping value is fixed to CodCenCst whatever sort order was
                            ' chosen.
                            campo.Text = "'CodCenCst'"
                        ElseIf campo.Name = "res_semcencusto" Then
                            campo.Text = "'" & Funções.LoadImpString("F4183") & "'"
                        ElseIf campo.Name = "res_ot" Then
                            campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf campo.Name = "res_entidade" Then
                            campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf campo.Name = "res_interventor" Then
                            campo.Text = "'" & Funções.LoadImpString("F0755") & "'"
                        ElseIf campo.Name = "res_estado" Then
                            campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf campo.Name = "res_programada" Then
                            campo.Text = "'" & Funções.LoadImpString("F0417") & "'"
                        ElseIf campo.Name = "res_emcurso" Then
                            campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                        ElseIf campo.Name = "res_executada" Then
                            campo.Text = "'" & Funções.LoadImpString("F4019") & "'"
                        ElseIf campo.Name = "res_aprovada" Then
                            campo.Text = "'" & Funções.LoadImpString("F4020") & "'"
                        ElseIf campo.Name = "res_terminada" Then
                            campo.Text = "'" & Funções.LoadImpString("F0419") & "'"
                        ElseIf campo.Name = "res_naorealizada" Then
                            campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                        ElseIf campo.Name = "res_encerrada" Then
                            campo.Text = "'" & Funções.LoadImpString("F2943") & "'"
                        ElseIf campo.Name = "res_dataprog" Then
                            campo.Text = "'" & Funções.LoadImpString("F0945") & "'"
                        ElseIf campo.Name = "res_datainicio" Then
                            campo.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        ElseIf campo.Name = "res_datafim" Then
                            campo.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        ElseIf campo.Name = "res_subtotal" Then
                            campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf campo.Name = "res_total" Then
                            campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf campo.Name = "res_ntk" Then
                            campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' Both outputs can be checked. The modal preview runs first, and printing follows
                ' once it is closed.
                If ParaEcrã.Checked Then
                    With rel
                        .CRViewer.ReportSource = rpt
                        .Text = Funções.LoadString("F0944")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(rpt)
                End If
            Catch ex As Exception
                ' Any failure while building or outputting the report is shown in the ObsaRen
                ' error form with the exception message.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs after success or error, releasing the report once the preview has closed
                ' and printing has been handed off.
                If rpt IsNot Nothing Then rpt.Close() : rpt.Dispose()
            End Try
        End If
    End Sub
End Class
