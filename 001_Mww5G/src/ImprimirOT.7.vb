' Builds and outputs a detailed work-order listing from the "OT2" Crystal report in two variants,
' one grouped by client and one grouped by order state. Each method loads the report through
' Main.CarregarRelatorio and narrows its record selection according to which of the OpUm, OpSel or
' OpTodos options is checked. It then adjusts the "ordem" sort formula and the sort directions
' from OrdImprimir, and fills the report's label formulas with localized text. The filled report
' is shown in an ImpRel viewer, sent to Main.ImprimirRelatório, or both, depending on ParaEcrã and
' ParaImpressora. Both methods read form state shared across the partial class (Filtro, Condição,
' Descritivo, OrdImprimir) and release the report in a Finally block whatever the outcome.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the listing grouped by client: grupo1 is set to 'CodCliNte', and sorting by the
    ''' client field only flips the group's direction instead of rewriting "ordem".
    ''' </summary>
    Public Sub ImprimirListDetalhadaCliente()
        ' Filtros collects the readable description of the active filter; it stays empty when none
        ' of the three options is checked, and res_filtroimp then prints as ''.
        Dim Filtros As String = String.Empty
        Dim Rel As New ImpRel()
        Dim oRpt As ReportDocument = New ReportDocument()
        ' The report object is filled by Main.CarregarRelatorio under the name "OT2"; all later
        ' steps run only if oRpt is not Nothing afterwards.
        Call Main.CarregarRelatorio("OT2", oRpt)
        If oRpt Is Nothing = False Then
            Try
                '============================================================
                With oRpt
                    If OpUm.Checked = True Then
                        ' The appended text starts with AND, so the report's own selection formula
                        ' must already hold a condition. OpUm.Tag must carry the order code.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' ")
                        ' For a single order opened from the "Pedidos" context, the printed filter
                        ' is the Filtro text; otherwise it is a loaded label followed by the OpUm
                        ' caption.
                        If Me.Tag = "Pedidos" Then
                            Filtros = Funções.FixString(Filtro)
                            ' Filtros ends up inside a single-quoted formula literal, so each
                            ' carriage return becomes a quote break with a Crystal line feed: "A"
                            ' + CR + LF + "B" becomes A' + Chr(10) + 'B, which res_filtroimp later
                            ' wraps as 'A' + Chr(10) + 'B'.
                            Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                            ' Line feeds are then dropped because the CR already produced the
                            ' break; a lone LF without a preceding CR therefore vanishes and joins
                            ' its two lines.
                            Filtros = Replace(Filtros, vbLf, "", 1, -1, CompareMethod.Binary)
                        Else
                            Filtros = Funções.LoadImpString("F0060") + " " + Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked = True Then
                        ' The text from FiltroOTSeleccionadas is appended as-is with no separator,
                        ' so any AND it needs must be part of the returned string; the same holds
                        ' for Condição below.
                        .RecordSelectionFormula = .RecordSelectionFormula + Me.FiltroOTSeleccionadas()
                        Filtros = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condição
                        Filtros = Funções.FixString(Filtro)
                        ' This is the same line-break conversion as in the Pedidos branch, applied
                        ' to the Filtro text.
                        Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                        Filtros = Replace(Filtros, vbLf, "", 1, -1, CompareMethod.Binary)
                    End If

                    ' Sort adjustments need at least two sort fields, because index 1 is written
                    ' below, and a formula named "ordem"; reports lacking either keep their saved
                    ' sorting.
                    If .DataDefinition.SortFields.Count >= 2 Then

                        If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "ordem") IsNot Nothing Then
                            If OrdImprimir.Campo <> "CodCliNte" Then 'Se for cliente não faz nada
                                ' Three choices map to named report formulas; any other field
                                ' becomes a direct field reference, e.g. Tabela "Calibra" and
                                ' Campo "CodOrdClb" give {Calibra.CodOrdClb}.
                                Select Case OrdImprimir.Campo
                                    Case "DataProg"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                    Case "Entidade"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                    Case "Interventor"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                    Case Else
                                        .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                End Select
                                ' Only the second sort field's direction is changed here; the
                                ' first keeps its saved direction.
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Else
                                ' Sorting by the grouping field only sets the first sort field's
                                ' direction, leaving "ordem" and the second sort field as saved.
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            End If
                        End If
                    End If

                    ' Each formula is matched by name and overwritten with a quoted string
                    ' literal; formulas with other names keep their saved text, and names the
                    ' report lacks are simply never matched.
                    For Each myFormula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If myFormula.Name = "res_tit" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0946") + "'"
                        ElseIf myFormula.Name = "ExiRodEmp" Then
                            myFormula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf myFormula.Name = "res_filtro" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf myFormula.Name = "res_filtroimp" Then
                            ' Filtros is inserted without a further FixString call, so the quote
                            ' breaks built above stay intact and the filter prints over several
                            ' lines.
                            myFormula.Text = "'" + Filtros + "'"
                        ElseIf myFormula.Name = "res_texto" Then
                            ' Some labels carry a trailing colon inside the literal, as here and
                            ' for the subtotal and total captions.
                            myFormula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf myFormula.Name = "res_textoimp" Then
                            myFormula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf myFormula.Name = "idioma" Then
                            myFormula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"

                        ElseIf myFormula.Name = "res_grupo" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0053") + "'"
                        ElseIf myFormula.Name = "grupo1" Then
                            ' grupo1 receives the field name as text, matching the CodCliNte case
                            ' that the sort block treats as the grouping field.
                            myFormula.Text = "'CodCliNte'"
                        ElseIf myFormula.Name = "res_semcliente" Then
                            ' res_semcliente is set only in this client-grouped variant.
                            myFormula.Text = "'" + Funções.LoadImpString("F4184") + "'"
                        ElseIf myFormula.Name = "res_ot" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf myFormula.Name = "res_entidade" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf myFormula.Name = "res_interventor" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0755") + "'"
                        ElseIf myFormula.Name = "res_estado" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0095") + "'"
                        ElseIf myFormula.Name = "res_programada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0417") + "'"
                        ElseIf myFormula.Name = "res_emcurso" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0418") + "'"
                        ElseIf myFormula.Name = "res_executada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F4019") + "'"
                        ElseIf myFormula.Name = "res_aprovada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F4020") + "'"
                        ElseIf myFormula.Name = "res_terminada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0419") + "'"
                        ElseIf myFormula.Name = "res_naorealizada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F2349") + "'"
                        ElseIf myFormula.Name = "res_encerrada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F2943") + "'"

                        ElseIf myFormula.Name = "res_dataprog" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0945") + "'"
                        ElseIf myFormula.Name = "res_datainicio" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0123") + "'"
                        ElseIf myFormula.Name = "res_datafim" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0124") + "'"
                        ElseIf myFormula.Name = "res_subtotal" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf myFormula.Name = "res_total" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf myFormula.Name = "res_ntk" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '=========================================================
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = oRpt
                        ' The window title uses LoadString with the same key that res_tit gets
                        ' through LoadImpString.
                        .Text = Funções.LoadString("F0946")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(oRpt)
                End If
            Catch ex As Exception
                ' Any exception from the formula edits, the viewer or printing is shown in an Erro
                ' form with its message and is not rethrown, so the caller sees a normal return.
                Dim frmErro = New Erro With {.Produto = Principal.Produto}
                frmErro.CodErro.Text = ex.Message
                frmErro.ShowDialog()
            Finally
                ' This runs after the modal viewer has returned, so the report is closed and
                ' disposed only once viewing and printing are finished, including after an error.
                If oRpt IsNot Nothing Then oRpt.Close() : oRpt.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints the same OT2 listing grouped by order state; it differs from
    ''' ImprimirListDetalhadaCliente only in the title key, the group label, the StaOrdClb sort
    ''' case, grupo1 set to 'StaOrdClb' and the absence of res_semcliente.
    ''' </summary>
    Public Sub ImprimirListDetalhadaEstadoOT()
        Dim Filtros As String = String.Empty
        Dim Rel As New ImpRel()
        Dim oRpt As ReportDocument = New ReportDocument()
        ' Loads the same "OT2" report definition as the client variant; grouping is changed only
        ' through the formulas set below.
        Call Main.CarregarRelatorio("OT2", oRpt)
        If oRpt Is Nothing = False Then
            Try
                '============================================================
                With oRpt
                    If OpUm.Checked = True Then
                        ' As in the client variant, the appended condition begins with AND and
                        ' relies on a condition already present in the report's selection formula.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' ")
                        If Me.Tag = "Pedidos" Then
                            Filtros = Funções.FixString(Filtro)
                            ' Carriage returns become ' + Chr(10) + ' quote breaks and line feeds
                            ' are removed, so the filter text stays a multi-line literal once
                            ' quoted.
                            Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                            Filtros = Replace(Filtros, vbLf, "", 1, -1, CompareMethod.Binary)
                        Else
                            Filtros = Funções.LoadImpString("F0060") + " " + Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Me.FiltroOTSeleccionadas()
                        Filtros = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        ' Condição is appended directly with no separator, like the text from
                        ' FiltroOTSeleccionadas above.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condição
                        Filtros = Funções.FixString(Filtro)
                        Filtros = Replace(Filtros, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                        Filtros = Replace(Filtros, vbLf, "", 1, -1, CompareMethod.Binary)
                    End If

                    ' These are the same guards as in the client variant: at least two sort fields
                    ' and an "ordem" formula must exist.
                    If .DataDefinition.SortFields.Count >= 2 Then

                        If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "ordem") IsNot Nothing Then
                            ' When the field is StaOrdClb, only the first sort field's direction
                            ' changes and "ordem" keeps its saved text.
                            If OrdImprimir.Campo <> "StaOrdClb" Then
                                Select Case OrdImprimir.Campo
                                    Case "DataProg"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                    Case "Entidade"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                    Case "Interventor"
                                        .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                    Case Else
                                        ' Fields without a named report formula are referenced as
                                        ' {Tabela.Campo}.
                                        .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                End Select
                                ' Only the second sort field's direction follows OrdImprimir.Ordem
                                ' when "ordem" has been rewritten.
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Else
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            End If
                        End If
                    End If

                    ' This is the same name-by-name fill as in the client variant; res_semcliente
                    ' is not set here.
                    For Each myFormula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If myFormula.Name = "res_tit" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F5308") + "'"
                        ElseIf myFormula.Name = "ExiRodEmp" Then
                            myFormula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf myFormula.Name = "res_filtro" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf myFormula.Name = "res_filtroimp" Then
                            myFormula.Text = "'" + Filtros + "'"
                        ElseIf myFormula.Name = "res_texto" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf myFormula.Name = "res_textoimp" Then
                            myFormula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf myFormula.Name = "idioma" Then
                            myFormula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"

                        ElseIf myFormula.Name = "res_grupo" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0416") + "'"
                        ElseIf myFormula.Name = "grupo1" Then
                            ' The state field name is passed as text, matching the StaOrdClb case
                            ' in the sort block.
                            myFormula.Text = "'StaOrdClb'"
                        ElseIf myFormula.Name = "res_ot" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf myFormula.Name = "res_entidade" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf myFormula.Name = "res_interventor" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0755") + "'"
                        ElseIf myFormula.Name = "res_estado" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0095") + "'"
                        ElseIf myFormula.Name = "res_programada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0417") + "'"
                        ElseIf myFormula.Name = "res_emcurso" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0418") + "'"
                        ElseIf myFormula.Name = "res_executada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F4019") + "'"
                        ElseIf myFormula.Name = "res_aprovada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F4020") + "'"
                        ElseIf myFormula.Name = "res_terminada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0419") + "'"
                        ElseIf myFormula.Name = "res_naorealizada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F2349") + "'"
                        ElseIf myFormula.Name = "res_encerrada" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F2943") + "'"

                        ElseIf myFormula.Name = "res_dataprog" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0945") + "'"
                        ElseIf myFormula.Name = "res_datainicio" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0123") + "'"
                        ElseIf myFormula.Name = "res_datafim" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0124") + "'"
                        ElseIf myFormula.Name = "res_subtotal" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf myFormula.Name = "res_total" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf myFormula.Name = "res_ntk" Then
                            myFormula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '=========================================================
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = oRpt
                        ' The viewer title uses the same key as res_tit above, through LoadString.
                        .Text = Funções.LoadString("F5308")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(oRpt)
                End If
            Catch ex As Exception
                ' Errors are reported the same way as in the client variant and are not rethrown.
                Dim frmErro = New Erro With {.Produto = Principal.Produto}
                frmErro.CodErro.Text = ex.Message
                frmErro.ShowDialog()
            Finally
                ' Closes and disposes the report on every path through the Try block, after any
                ' modal viewer has closed.
                If oRpt IsNot Nothing Then oRpt.Close() : oRpt.Dispose()
            End Try
        End If
    End Sub
End Class
