' Builds and outputs the work-order labour report, in three variants that load the same
' "OTRelTrab" Crystal Reports template and group its rows by client, by object or by system. Each
' method goes through the same steps. It appends selection conditions chosen by the OpUm, OpSel or
' OpTodos radio button and builds a filter description. It then fills the template's text formula
' fields with quoted literals, and sends the report to the ImpRel viewer, the printer, or both.
' All three read shared form state (Filtro, Condição, Descritivo, Me.Tag) and close the report and
' viewer in Finally.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports ObsaRen.Constants
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Impressão Rel Trab."
    ''' <summary>
    ''' Client variant: keeps only records whose FlgTipEnt is 'E' and that have a non-empty
    ''' CodCliNte, and groups by CodCliNte.
    ''' </summary>
    Public Sub ImprimirRelTrabCliente()

        ' Text shown in the report's filter line; it stays empty when no option button is checked,
        ' so res_filtroimp then prints ''.
        Dim String_filtro As String = String.Empty
        ' The report is loaded before the Try, so a failure inside the loading call is not caught
        ' by the handler below.
        Dim Må As New ImpRel, Rpt As New ReportDocument : Main.CarregarRelatorio("OTRelTrab", Rpt)
        ' Leaves without output when the loading step leaves Rpt as Nothing.
        If Rpt Is Nothing Then Exit Sub
        Try
            With Rpt
                With .DataDefinition
                    ' Exactly one scope branch runs; with none checked, the loaded selection
                    ' formula is used unchanged.
                    If OpUm.Checked Then
                        ' The appended text starts with AND, so it extends the condition already
                        ' held in the loaded formula. OpUm.Tag supplies the single order code that
                        ' is compared with CodOrdClb.
                        .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND ({Calibra.FlgTipEnt} = 'E') AND (Not IsNull({Calibra.CodCliNte})) AND ({Calibra.CodCliNte} <> '') "
                        ' When the form was opened with Tag "Pedidos", the filter text comes from
                        ' Filtro rather than from the single-order caption.
                        If Me.Tag = "Pedidos" Then
                            String_filtro = Funções.FixString(Filtro)
                            ' The filter text is later wrapped in single quotes as a Crystal
                            ' string literal. Each CR closes the literal, adds Chr(10) and reopens
                            ' it, so "A" CR LF "B" becomes 'A' + Chr(10) + 'B'.
                            String_filtro = Replace(String_filtro, vbCr, "' + Chr(10) + '")
                            ' Dropping LF after the CR replacement turns each CRLF pair into one
                            ' Chr(10); a lone LF is removed without a line break.
                            String_filtro = Replace(String_filtro, vbLf, "")
                        Else
                            ' Label text followed by the caption of the single-order option.
                            String_filtro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        ' FiltroOTSeleccionadas() is concatenated directly before "AND", so its
                        ' result must end in a way that lets the extra conditions follow it.
                        .RecordSelectionFormula &= FiltroOTSeleccionadas() & "AND ({Calibra.FlgTipEnt} = 'E') AND (Not IsNull({Calibra.CodCliNte})) AND ({Calibra.CodCliNte} <> '') "
                        String_filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' The all-orders scope appends Condição, then the same client conditions
                        ' used for the other scopes.
                        .RecordSelectionFormula &= Condição & "AND ({Calibra.FlgTipEnt} = 'E') AND (Not IsNull({Calibra.CodCliNte})) AND ({Calibra.CodCliNte} <> '') "

                        String_filtro = Funções.FixString(Filtro)
                        String_filtro = Replace(String_filtro, vbCr, "' + Chr(10) + '")
                        String_filtro = Replace(String_filtro, vbLf, "")
                    End If
                End With
                ' Fills each formula field by name with a quoted string literal; Continue For
                ' skips the remaining name checks once one matches, and fields with other names
                ' keep their template text.
                For Each Elemento As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Elemento.Name = "res_tit" Then
                        ' Formula text must be a valid Crystal expression, so every value is
                        ' wrapped in single quotes.
                        Elemento.Text = "'" & Funções.LoadImpString("F3048") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "ExiRodEmp" Then
                        Elemento.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_filtro" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_filtroimp" Then
                        ' String_filtro was already built as the inside of a literal, including
                        ' the ' + Chr(10) + ' joins, so only the outer quotes are added here.
                        Elemento.Text = "'" & String_filtro & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_texto" Then
                        ' Unlike res_filtro, this caption and the subtotal and total captions end
                        ' with a colon inside the quotes.
                        Elemento.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_textoimp" Then
                        ' Descritivo is shared form state set outside this method; it becomes the
                        ' free-text line of the report.
                        Elemento.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "idioma" Then
                        ' The language value is converted to text and passed as a string literal
                        ' like the captions.
                        Elemento.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_grupo" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0053") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "grupo1" Then
                        ' grupo1 receives the grouping column name as text; this value, the
                        ' selection conditions and the titles are what set the three variants
                        ' apart on one template.
                        Elemento.Text = "'CodCliNte'"
                        Continue For
                    End If
                    If Elemento.Name = "res_ot" Then
                        ' Column heading joined from three text keys with " / ". The middle key is
                        ' F0617 when Principal.Produto is "AWW" or "AWWE", and F0051 otherwise.
                        Elemento.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_mobhh" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_maoobra" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_artigo" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_outro" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_tot" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_subtotal" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_total" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_ntk" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        Continue For
                    End If
                Next
            End With
            ' Screen and printer checks are independent: with both checked the viewer is shown
            ' modally first and printing starts after it closes; with neither, nothing is output.
            If ParaEcrã.Checked Then
                With Må
                    .CRViewer.ReportSource = Rpt
                    ' The viewer caption uses LoadString with the same key that gave the report
                    ' title through LoadImpString.
                    .Text = Funções.LoadString("F3048")
                    .ShowDialog()
                End With
            End If
            ' Printing is passed to Main.ImprimirRelatório using the same configured document.
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Rpt)
            End If
        Catch ex As Exception
            ' Any failure while building or outputting the report is shown in a modal error dialog
            ' that carries the exception message and the current product.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' In a single-line If, both statements after Then run only when Rpt is not Nothing, so
            ' Close is always followed by Dispose.
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            ' The viewer form is disposed whether or not it was shown.
            Må.Dispose()
        End Try
    End Sub
#End Region

#Region "Impressão Rel Trab. Objecto"
    ''' <summary>
    ''' Object variant: same flow as the client variant, but without the FlgTipEnt filter; it
    ''' requires a non-empty CodObjeto and groups by it.
    ''' </summary>
    Public Sub ImprimirRelTrabObjecto()
        Dim String_filtro As String = String.Empty
        Dim Må As New ImpRel, Rpt As New ReportDocument : Main.CarregarRelatorio("OTRelTrab", Rpt)
        If Rpt Is Nothing Then Exit Sub
        Try
            With Rpt
                With .DataDefinition
                    If OpUm.Checked Then
                        ' Only the CodObjeto conditions follow the order match; the FlgTipEnt =
                        ' 'E' restriction of the client report is absent here.
                        .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND (Not IsNull({Calibra.CodObjeto})) AND ({Calibra.CodObjeto} <> '') "
                        If Me.Tag = "Pedidos" Then
                            String_filtro = Funções.FixString(Filtro)
                            String_filtro = Replace(String_filtro, vbCr, "' + Chr(10) + '")
                            String_filtro = Replace(String_filtro, vbLf, "")
                        Else
                            String_filtro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula &= FiltroOTSeleccionadas() & "AND (Not IsNull({Calibra.CodObjeto})) AND ({Calibra.CodObjeto} <> '') "
                        String_filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição must already form a condition that the appended AND can extend.
                        .RecordSelectionFormula &= Condição & "AND (Not IsNull({Calibra.CodObjeto})) AND ({Calibra.CodObjeto} <> '') "
                        String_filtro = Funções.FixString(Filtro)
                        String_filtro = Replace(String_filtro, vbCr, "' + Chr(10) + '")
                        String_filtro = Replace(String_filtro, vbLf, "")
                    End If
                End With
                For Each Elemento As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Elemento.Name = "res_tit" Then
                        ' The title key depends on the product: F3050 for "AWW" or "AWWE", F3049
                        ' otherwise. The viewer caption below repeats the same choice.
                        Elemento.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3050", "F3049")) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "ExiRodEmp" Then
                        Elemento.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_filtro" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_filtroimp" Then
                        Elemento.Text = "'" & String_filtro & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_texto" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_textoimp" Then
                        Elemento.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "idioma" Then
                        Elemento.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_grupo" Then
                        ' The group caption uses the same product-dependent key as the middle part
                        ' of res_ot.
                        Elemento.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "grupo1" Then
                        ' Grouping column name passed to the template for this variant.
                        Elemento.Text = "'CodObjeto'"
                        Continue For
                    End If
                    If Elemento.Name = "res_ot" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_mobhh" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_maoobra" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_artigo" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_outro" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_tot" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_subtotal" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_total" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_ntk" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        Continue For
                    End If
                Next
            End With

            If ParaEcrã.Checked Then
                With Må
                    .CRViewer.ReportSource = Rpt
                    ' Must keep the same product test as res_tit, or the window caption and the
                    ' report title would differ.
                    .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3050", "F3049"))
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Rpt)
            End If
        Catch ex As Exception
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Same cleanup order as the client variant: close, then dispose the report, then the
            ' viewer.
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            Må.Dispose()
        End Try
    End Sub
#End Region

#Region "Impressão Rel Trab. Sistema"
    ''' <summary>
    ''' System variant: requires a non-empty CodSistem and groups by it, with no FlgTipEnt filter.
    ''' </summary>
    Public Sub ImprimirRelTrabSistema()
        Dim String_filtro As String = String.Empty
        Dim Må As New ImpRel, Rpt As New ReportDocument : Main.CarregarRelatorio("OTRelTrab", Rpt)
        If Rpt Is Nothing Then Exit Sub
        Try
            With Rpt
                With .DataDefinition
                    If OpUm.Checked Then
                        ' The single-order branch pairs the order-code match with the CodSistem
                        ' presence checks.
                        .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND (Not IsNull({Calibra.CodSistem})) AND ({Calibra.CodSistem} <> '') "
                        If Me.Tag = "Pedidos" Then
                            String_filtro = Funções.FixString(Filtro)
                            String_filtro = Replace(String_filtro, vbCr, "' + Chr(10) + '")
                            String_filtro = Replace(String_filtro, vbLf, "")
                        Else
                            String_filtro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula &= FiltroOTSeleccionadas() & "AND (Not IsNull({Calibra.CodSistem})) AND ({Calibra.CodSistem} <> '') "
                        String_filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' The all-orders scope uses Condição followed by the system presence
                        ' checks.
                        .RecordSelectionFormula &= Condição & "AND (Not IsNull({Calibra.CodSistem})) AND ({Calibra.CodSistem} <> '') "

                        String_filtro = Funções.FixString(Filtro)
                        ' Same CR-to-Chr(10) conversion as the other variants, so a multi-line
                        ' filter prints on separate lines.
                        String_filtro = Replace(String_filtro, vbCr, "' + Chr(10) + '")
                        String_filtro = Replace(String_filtro, vbLf, "")
                    End If
                End With
                For Each Elemento As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Elemento.Name = "res_tit" Then
                        ' Fixed title key for this variant, used again for the viewer caption.
                        Elemento.Text = "'" & Funções.LoadImpString("F3051") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "ExiRodEmp" Then
                        Elemento.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_filtro" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_filtroimp" Then
                        Elemento.Text = "'" & String_filtro & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_texto" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_textoimp" Then
                        Elemento.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "idioma" Then
                        Elemento.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_grupo" Then
                        ' The group caption here is a fixed key, not the product-dependent one
                        ' used by the object variant.
                        Elemento.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "grupo1" Then
                        ' Grouping column name passed to the template for this variant.
                        Elemento.Text = "'CodSistem'"
                        Continue For
                    End If
                    If Elemento.Name = "res_ot" Then
                        ' The res_ot heading is built the same way in all three variants.
                        Elemento.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_mobhh" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_maoobra" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_artigo" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_outro" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_tot" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Continue For
                    End If
                    If Elemento.Name = "res_subtotal" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_total" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        Continue For
                    End If
                    If Elemento.Name = "res_ntk" Then
                        Elemento.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        Continue For
                    End If

                Next
            End With

            ' Screen output comes first, then printing if also selected.
            If ParaEcrã.Checked Then
                With Må
                    .CRViewer.ReportSource = Rpt
                    .Text = Funções.LoadString("F3051")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Rpt)
            End If
        Catch ex As Exception
            ' Errors are reported in the same way as in the other variants, and then cleanup still
            ' runs.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Releases the report engine's document before disposing the viewer form.
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            Må.Dispose()
        End Try
    End Sub
#End Region

End Class
