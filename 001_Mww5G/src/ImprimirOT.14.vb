' Each routine loads a Crystal Reports document by name, narrows its record selection according to
' which of the OpUm, OpSel or OpTodos options is checked, adjusts its sort fields, and fills its
' formula fields with localized captions and filter text. The finished document is then shown in
' an ImpRel viewer dialog, sent to the printer, or both, depending on ParaEcrã and ParaImpressora.
' Any exception is reported through an ObsaRen.Erro dialog, and the document is closed and
' disposed in Finally on every path. The two cost routines share the "OTOT6" template and differ
' only in title, second sort field and grouping field. The label routine uses "EtqOt" and takes
' its first sort field from OrdImprimir.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.PowerPacks
Imports ObsaRen.Functions
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the cost report grouped by CodOrdClb, with title F0973 plus F1817, and sorted within
    ''' groups by the last aptitude date of PrevisaoPlan.
    ''' </summary>
    Sub ImprimirOTCustos()
        ' Holds the readable filter text later placed in res_filtroimp; it stays empty if none of
        ' the three options is checked, so the report then prints an empty filter line.
        Dim Condição2 As String = String.Empty
        Dim Imprimir As New ImpRel

        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' CarregarRelatorio fills Relatório from the named template; work continues only if the
        ' document is still set afterwards.
        Call CarregarRelatorio("OTOT6", Relatório)

        If Relatório IsNot Nothing Then
            Try
                With Relatório
                    With .DataDefinition
                        If OpUm.Checked Then
                            ' The clause starts with AND, so it is appended to the selection
                            ' formula already in the template; the code from OpUm.Tag goes through
                            ' FixString before being quoted, e.g. Tag OT01 adds AND
                            ' {Calibra.CodOrdClb} = 'OT01'.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                            ' When the form itself is tagged "Pedidos", the caption shows the
                            ' general filter text instead of the single-code description.
                            If Tag = "Pedidos" Then
                                Condição2 = Funções.FixString(Filtro)
                                ' Each CR closes the Crystal string literal, adds Chr(10) and
                                ' reopens it, and the LF line drops the other half of a CRLF pair,
                                ' so "A" CRLF "B" becomes 'A' + Chr(10) + 'B' once res_filtroimp
                                ' wraps it in quotes.
                                Condição2 = Replace(Condição2, vbCr, "' + Chr(10) + '")
                                Condição2 = Replace(Condição2, vbLf, "")
                            Else
                                Condição2 = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' The clause from FiltroOTSeleccionadas is appended as it is, with no
                            ' AND added here.
                            .RecordSelectionFormula += FiltroOTSeleccionadas()
                            Condição2 = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' Condição is likewise appended unchanged to the template's formula.
                            .RecordSelectionFormula += Condição
                            Condição2 = Funções.FixString(Filtro)
                            Condição2 = Replace(Condição2, vbCr, "' + Chr(10) + '")
                            Condição2 = Replace(Condição2, vbLf, "")
                        End If

                        ' Only the second sort field is replaced, leaving the template's first one
                        ' intact; the count check avoids an out-of-range index on a template with
                        ' fewer than two sort fields.
                        If .SortFields.Count >= 2 Then
                            .SortFields.Item(1).Field = Relatório.Database.Tables.Item("PrevisaoPlan").Fields.Item("UltAptPrv")
                            .SortFields.Item(1).SortDirection = SortDirection.AscendingOrder
                        End If
                    End With
                    ' Formula fields are matched by name; template formulas with other names keep
                    ' their text. Every value is wrapped in single quotes so Crystal reads it as a
                    ' string literal.
                    For Each FormulaField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FormulaField.Name
                            Case "res_tit"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1817") & "'"
                            Case "ExiRodEmp"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FormulaField.Text = "'" & Condição2 & "'"
                            Case "res_texto"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_grupo"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'" '"Ordem de Trabalho"
                            Case "grupo1"
                                ' The grouping column is passed as text; this value and the
                                ' res_grupo caption are what distinguish this layout from the
                                ' per-rubric one, which passes CodConta_.
                                FormulaField.Text = "'CodOrdClb'"
                            Case "res_ot"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'" '"Ordem de Trabalho"
                            Case "res_item"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0102") & "'" '"Item"
                            Case "res_rub"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0054") & "'" '"Rubrica"
                            Case "res_custo"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0128") & "'" '"Total Custo"
                            Case "res_subtotal"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0142") & ":'" '"Sub-Total"
                            Case "res_total"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0100") & ":'" '"Total"
                            Case "res_ntk"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'" '"Nr.Mobilização"
                        End Select
                    Next
                End With

                ' Viewer and printer are checked separately, so with both ticked the report is
                ' shown modally first and printed after the dialog closes; with neither ticked
                ' nothing is output.
                If ParaEcrã.Checked Then
                    With Imprimir
                        .CRViewer.ReportSource = Relatório
                        ' The window title uses LoadString, while the captions inside the report
                        ' use LoadImpString.
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1817") '"Ordens de Trabalho - Controlo de Custos"
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                ' The exception is not rethrown; its message is shown tagged with the current
                ' product and the routine ends.
                Dim E As New ObsaRen.Erro
                E.Produto = Principal.Produto
                E.CodErro.Text = ex.Message
                E.ShowDialog()
            Finally
                ' Runs after the modal viewer has closed or after an error, so the document is
                ' released on every path.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same template, filters and captions as ImprimirOTCustos, but titled with F1818, grouped on
    ''' CodConta_ with the rubric caption, and sorted within groups by CodOrdClb.
    ''' </summary>
    Sub ImprimirOTCustosRubrica()
        Dim Condição2 As String = String.Empty
        Dim Imprimir As New ImpRel

        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("OTOT6", Relatório)

        If Relatório IsNot Nothing Then
            Try
                With Relatório
                    With .DataDefinition
                        If OpUm.Checked Then
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                            If Tag = "Pedidos" Then
                                Condição2 = Funções.FixString(Filtro)
                                Condição2 = Replace(Condição2, vbCr, "' + Chr(10) + '")
                                Condição2 = Replace(Condição2, vbLf, "")
                            Else
                                Condição2 = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            .RecordSelectionFormula += FiltroOTSeleccionadas()
                            Condição2 = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            .RecordSelectionFormula += Condição
                            Condição2 = Funções.FixString(Filtro)
                            Condição2 = Replace(Condição2, vbCr, "' + Chr(10) + '")
                            Condição2 = Replace(Condição2, vbLf, "")
                        End If

                        If .SortFields.Count >= 2 Then
                            ' Within each rubric group, rows are ordered by work order code
                            ' instead of by date.
                            .SortFields.Item(1).Field = Relatório.Database.Tables.Item("PrevisaoPlan").Fields.Item("CodOrdClb")
                            .SortFields.Item(1).SortDirection = SortDirection.AscendingOrder
                        End If
                    End With
                    For Each FormulaField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FormulaField.Name
                            Case "res_tit"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1818") & "'"

                            Case "ExiRodEmp"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FormulaField.Text = "'" & Condição2 & "'"
                            Case "res_texto"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_grupo"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0054") & "'" '"Rubrica"
                            Case "grupo1"
                                ' Grouping on CodConta_ is what turns the shared template into the
                                ' per-rubric layout.
                                FormulaField.Text = "'CodConta_'"
                            Case "res_ot"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'" '"Ordem de Trabalho"
                            Case "res_item"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0102") & "'" '"Item"
                            Case "res_rub"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0054") & "'" '"Rubrica"
                            Case "res_custo"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0128") & "'" '"Total Custo"
                            Case "res_subtotal"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0142") & ":'" '"Sub-Total"
                            Case "res_total"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0100") & ":'" '"Total"
                            Case "res_ntk"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'" '"Nr.Mobilização"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With Imprimir
                        .CRViewer.ReportSource = Relatório
                        ' The window title mirrors the res_tit formula, using LoadString instead
                        ' of LoadImpString.
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1818")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                Dim E As New ObsaRen.Erro
                E.Produto = Principal.Produto
                E.CodErro.Text = ex.Message
                E.ShowDialog()
            Finally
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Prints work order labels from "EtqOt". The selection is narrowed the same way as in the cost
    ''' reports, but no filter description is built, and the first sort field follows the user's
    ''' OrdImprimir choice.
    ''' </summary>
    Sub ImprimirOTEtiqueta()
        Dim Imprimir As New ImpRel

        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call CarregarRelatorio("EtqOt", Relatório)
        If Relatório IsNot Nothing Then
            Try
                With Relatório
                    With .DataDefinition
                        If OpUm.Checked Then
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        ElseIf OpSel.Checked Then
                            .RecordSelectionFormula += FiltroOTSeleccionadas()
                        ElseIf OpTodos.Checked Then
                            .RecordSelectionFormula += Condição
                        End If
                        ' Four Campo values sort by a template formula instead of a database
                        ' column; if that formula is not found, the template's own sort field
                        ' stays in place, but the direction below is still applied.
                        If .SortFields.Count >= 1 Then
                            If OrdImprimir.Campo = "DataProg" Then
                                Dim FormulasOrdem = From X As FormulaFieldDefinition In .FormulaFields _
                                    Where X.Name = "dataprog" _
                                    Select X

                                Dim FormulaOrdem As FormulaFieldDefinition
                                FormulaOrdem = FormulasOrdem.FirstOrDefault
                                If FormulaOrdem IsNot Nothing Then
                                    .SortFields.Item(0).Field = FormulaOrdem
                                End If
                            ElseIf OrdImprimir.Campo = "Entidade" Then
                                Dim FormulasOrdem = From X As FormulaFieldDefinition In .FormulaFields _
                               Where X.Name = "entidade" _
                               Select X

                                Dim FormulaOrdem As FormulaFieldDefinition
                                FormulaOrdem = FormulasOrdem.FirstOrDefault
                                If FormulaOrdem IsNot Nothing Then
                                    .SortFields.Item(0).Field = FormulaOrdem
                                End If
                            ElseIf OrdImprimir.Campo = "Interventor" Then
                                Dim FormulasOrdem = From X As FormulaFieldDefinition In .FormulaFields _
                                Where X.Name = "interventor" _
                                Select X

                                Dim FormulaOrdem As FormulaFieldDefinition
                                FormulaOrdem = FormulasOrdem.FirstOrDefault
                                If FormulaOrdem IsNot Nothing Then
                                    .SortFields.Item(0).Field = FormulaOrdem
                                End If
                            ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                                ' The DscOrdClb choice maps to the formula named DscOT, not to a
                                ' formula named after the column.
                                Dim FormulasOrdem = From X As FormulaFieldDefinition In .FormulaFields _
                               Where X.Name = "DscOT" _
                               Select X

                                Dim FormulaOrdem As FormulaFieldDefinition
                                FormulaOrdem = FormulasOrdem.FirstOrDefault
                                If FormulaOrdem IsNot Nothing Then
                                    .SortFields.Item(0).Field = FormulaOrdem
                                End If
                            Else
                                ' Any other Campo is taken as a column of the table named by
                                ' OrdImprimir.Tabela.
                                .SortFields.Item(0).Field = Relatório.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If

                            ' The direction is set in every branch, including when no matching
                            ' formula was found.
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With
                    ' Only captions and the language code are filled; the labels have no title,
                    ' filter or company formulas.
                    For Each FormulaField As FormulaFieldDefinition In Relatório.DataDefinition.FormulaFields
                        Select Case FormulaField.Name
                            Case "idioma"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_real"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0996") & ":'" '"Produzido"
                            Case "res_prox"
                                FormulaField.Text = "'" & Funções.LoadImpString("F1804") & ":'" '"Prox.Aptidão"
                            Case "res_fornec"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0013") & ":'" '"Cliente"
                            Case "res_func"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0273") & ":'" '"Interventor"
                            Case "res_resp"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0908") & ":'" '"Responsável"
                            Case "res_objecto"
                                ' Products AWW and AWWE get caption F0617 for the object label;
                                ' every other product gets F0051.
                                FormulaField.Text = "'" & If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", Funções.LoadImpString("F0617"), Funções.LoadImpString("F0051")) & ":'" '"Equipamento" Instalação
                        End Select
                    Next

                    If ParaEcrã.Checked Then
                        With Imprimir
                            .CRViewer.ReportSource = Relatório
                            ' Labels open at 100 percent zoom rather than the viewer's default.
                            .CRViewer.Zoom(100)
                            .Text = Funções.LoadString("F1803") '"Etiquetas de Ordem de Trabalho"
                            .ShowDialog()
                        End With
                    End If

                    If ParaImpressora.Checked Then
                        Call ImprimirRelatório(Relatório)
                    End If
                End With
            Catch ex As Exception
                Dim E As New ObsaRen.Erro
                E.Produto = Principal.Produto
                E.CodErro.Text = ex.Message
                E.ShowDialog()
            Finally
                ' The viewer form is also disposed here, after ShowDialog has returned or after an
                ' error.
                Imprimir.Dispose()
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
    End Sub

End Class
