' Builds the OTOT4 Crystal report of materials in two layouts and sends it to a viewer dialog, a
' printer or both. Each method loads the template through Main.CarregarRelatorio and appends a
' record selection chosen by the OpUm, OpSel or OpTodos option. It then changes the second sort
' field and fills the named formula fields with localised labels and filter text. The form's Tag,
' Filtro, Condição and Descritivo values feed the selection and the printed text. Errors go to an
' ObsaRen.Erro dialog, and the Finally block closes the report and disposes the viewer form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Text.RegularExpressions

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Classes"
#End Region

#Region "Variáveis Privadas"
#End Region

#Region "Variaveis Publicas"
#End Region

#Region "Funções"
    ''' <summary>
    ''' Groups the report by order code (grupo1 = 'CodOrdClb') and sorts within it by article. The
    ''' title uses key F1813.
    ''' </summary>
    Public Sub ImprimirOTMateriais()
        Dim textoFiltro As String = String.Empty
        ' The viewer form is created before the Try so that Finally can dispose it even when the
        ' report is only printed or an exception occurs.
        Dim ImpForm2 As New ImpRel : Dim myreport As New ReportDocument
        Main.CarregarRelatorio("OTOT4", myreport)

        If (Not myreport Is Nothing) Then
            Try
                With myreport
                    With .DataDefinition

                        ' At most one branch runs. If no option is checked, nothing is appended
                        ' and textoFiltro stays empty, so res_filtroimp prints an empty string.
                        If OpUm.Checked Then
                            ' The clause is appended with a leading AND, so it relies on the
                            ' report's stored selection formula being non-empty. The order code
                            ' from OpUm.Tag goes through FixString into single quotes.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                            ' When the form's Tag is "Pedidos", the printed filter text comes from
                            ' Filtro instead of the single option's caption.
                            If Me.Tag = "Pedidos" Then
                                textoFiltro = Funções.FixString(Filtro)
                                ' Turns line breaks into Crystal string concatenation. For
                                ' example, Filtro "A<CR><LF>B" becomes "A' + Chr(10) + 'B", which
                                ' the quotes added at res_filtroimp turn into 'A' + Chr(10) + 'B'.
                                ' A lone LF is removed without producing a break.
                                textoFiltro = Replace(textoFiltro, vbCr, "' + Chr(10) + '")
                                textoFiltro = Replace(textoFiltro, vbLf, "")
                            Else
                                textoFiltro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' The result of FiltroOTSeleccionadas is appended unchanged, so it
                            ' must already be valid formula text that fits after the stored
                            ' selection.
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                            textoFiltro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' Each case-insensitive match of {Calibra.CodOrdClb} = '...' in
                            ' Condição is wrapped with an extra material-type test. For example,
                            ' "AND {Calibra.CodOrdClb} = 'X1'" becomes "AND  ({Calibra.CodOrdClb}
                            ' = 'X1' AND {PrevisaoPlan.CodTipReg} = 'M')". The lazy .+? stops at
                            ' the first closing quote. If nothing matches, Condição is appended as
                            ' it is. Only this branch adds the 'M' test.
                            Dim str As String = Me.Condição
                            Dim rgxCalibra As New Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                            Dim newStr As String = rgxCalibra.Replace(str, Function(Match) " (" + Match.Groups(1).Value + " AND {PrevisaoPlan.CodTipReg} = 'M')")
                            .RecordSelectionFormula &= newStr
                            textoFiltro = Funções.FixString(Filtro)
                            textoFiltro = Replace(textoFiltro, vbCr, "' + Chr(10) + '")
                            textoFiltro = Replace(textoFiltro, vbLf, "")
                        End If

                        ' SortFields is zero-based, so index 1 is the second sort field. The guard
                        ' avoids an index error on templates with fewer than two sort fields, and
                        ' the first sort field is left as stored.
                        If .SortFields.Count >= 2 Then
                            .SortFields(1).Field = myreport.Database.Tables("PrevisaoPlan").Fields("CodArtigo")
                            .SortFields(1).SortDirection = SortDirection.AscendingOrder
                        End If

                    End With

                    ' Fields are matched by exact name. Template fields not listed keep their
                    ' stored formulas, and listed names missing from the template are simply never
                    ' set. Each value is wrapped in single quotes so that it becomes a Crystal
                    ' string literal.
                    For Each var As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case var.Name

                            Case "res_tit"
                                var.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1813") & "'"

                            Case "ExiRodEmp"
                                ' Free text from outside the resource tables goes through
                                ' FixString before being quoted. Resource labels are quoted as
                                ' loaded.
                                var.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                var.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                ' textoFiltro is not escaped again here, because every branch
                                ' above already passed it through FixString or built it from a
                                ' resource label.
                                var.Text = "'" & textoFiltro & "'"

                            Case "res_texto"
                                var.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                var.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                var.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                            Case "res_grupo"
                                var.Text = "'" & Funções.LoadImpString("F0050") & "'"

                            Case "grupo1"
                                ' Sets the field name as a literal string. The article variant
                                ' sets 'CodArtigo' here and labels the group F0045 instead of
                                ' F0050.
                                var.Text = "'CodOrdClb'"

                            Case "res_ot"
                                var.Text = "'" & Funções.LoadImpString("F0050") & "'"

                            Case "res_artigo"
                                var.Text = "'" & Funções.LoadImpString("F0045") & "'"

                            Case "res_rub"
                                var.Text = "'" & Funções.LoadImpString("F0054") & "'"

                            Case "res_quant"
                                var.Text = "'" & Funções.LoadImpString("F0117") & "'"

                            Case "res_und"
                                var.Text = "'" & Funções.LoadImpString("F0166") & "'"

                            Case "res_custo"
                                var.Text = "'" & Funções.LoadImpString("F0128") & "'"

                            Case "res_subtotal"
                                var.Text = "'" & Funções.LoadImpString("F0142") & ":'"

                            Case "res_total"
                                var.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk"
                                var.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next

                End With

                ' The two checkboxes are tested independently. With both checked, the dialog is
                ' shown first and printing starts after it closes. With neither checked, nothing
                ' is output, but the cleanup still runs.
                If ParaEcrã.Checked = True Then
                    With ImpForm2
                        .CRViewer.ReportSource = myreport
                        ' The window caption uses LoadString, while the formula fields use
                        ' LoadImpString, with the same keys as res_tit.
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1813")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(myreport)
                End If

            Catch ex As Exception
                ' Any failure during loading, filtering or output ends here. Only the message text
                ' is shown, and the exception is not rethrown.
                With New ObsaRen.Erro()
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' In this single-line If, both Close and Dispose run only when myreport is not
                ' Nothing.
                If myreport IsNot Nothing Then myreport.Close() : myreport.Dispose()
                ImpForm2.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ImprimirOTMateriais but groups by article (grupo1 = 'CodArtigo', label F0045), sorts
    ''' the second field by order code and uses title key F1814. The selection and filter text are
    ''' built the same way.
    ''' </summary>
    Public Sub ImprimirOTMateriaisArtigo()

        Dim textoFiltro As String = String.Empty

        Dim ImpForm2 As New ImpRel : Dim myreport As New ReportDocument
        Main.CarregarRelatorio("OTOT4", myreport)

        If (Not myreport Is Nothing) Then
            Try

                With myreport
                    With .DataDefinition
                        If OpUm.Checked Then

                            ' Like the first method, this appends a clause with a leading AND, so
                            ' the template's stored selection formula must be non-empty.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "

                            If Me.Tag = "Pedidos" Then
                                textoFiltro = Funções.FixString(Filtro)
                                textoFiltro = Replace(textoFiltro, vbCr, "' + Chr(10) + '")
                                textoFiltro = Replace(textoFiltro, vbLf, "")
                            Else
                                textoFiltro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If

                        ElseIf OpSel.Checked Then

                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                            textoFiltro = Funções.FixString(OpSel.Text)

                        ElseIf OpTodos.Checked Then

                            Dim str As String = Me.Condição
                            Dim rgxCalibra As New Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                            ' Same rewrite as the first method: only OpTodos adds the
                            ' {PrevisaoPlan.CodTipReg} = 'M' test to each order-code clause.
                            Dim newStr As String = rgxCalibra.Replace(str, Function(Match) " (" + Match.Groups(1).Value + " AND {PrevisaoPlan.CodTipReg} = 'M')")

                            .RecordSelectionFormula &= newStr
                            textoFiltro = Funções.FixString(Filtro)
                            textoFiltro = Replace(textoFiltro, vbCr, "' + Chr(10) + '")
                            textoFiltro = Replace(textoFiltro, vbLf, "")
                        End If

                        If .SortFields.Count >= 2 Then
                            ' Sorts the second field by PrevisaoPlan.CodOrdClb, where the first
                            ' method uses CodArtigo.
                            .SortFields(1).Field = myreport.Database.Tables("PrevisaoPlan").Fields("CodOrdClb")
                            .SortFields(1).SortDirection = SortDirection.AscendingOrder
                        End If

                    End With

                    For Each var As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case var.Name

                            Case "res_tit"
                                ' F1814 replaces F1813, and the viewer caption below uses the same
                                ' pair of keys.
                                var.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1814") & "'"

                            Case "ExiRodEmp"
                                var.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                var.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                var.Text = "'" & textoFiltro & "'"

                            Case "res_texto"
                                var.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                var.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                var.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                            Case "res_grupo"
                                var.Text = "'" & Funções.LoadImpString("F0045") & "'"

                            Case "grupo1"
                                ' The group label and group field must change together. Otherwise
                                ' the header would name one field while the report groups by
                                ' another.
                                var.Text = "'CodArtigo'"

                            Case "res_ot"
                                var.Text = "'" & Funções.LoadImpString("F0050") & "'"

                            Case "res_artigo"
                                var.Text = "'" & Funções.LoadImpString("F0045") & "'"

                            Case "res_rub"
                                var.Text = "'" & Funções.LoadImpString("F0054") & "'"

                            Case "res_quant"
                                var.Text = "'" & Funções.LoadImpString("F0117") & "'"

                            Case "res_und"
                                var.Text = "'" & Funções.LoadImpString("F0166") & "'"

                            Case "res_custo"
                                var.Text = "'" & Funções.LoadImpString("F0128") & "'"

                            Case "res_subtotal"
                                var.Text = "'" & Funções.LoadImpString("F0142") & ":'"

                            Case "res_total"
                                var.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk"
                                var.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next

                End With

                ' The output choice works as in the first method: screen and printer are
                ' independent, and both may run.
                If ParaEcrã.Checked = True Then
                    With ImpForm2
                        .CRViewer.ReportSource = myreport
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1814")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(myreport)
                End If

            Catch ex As Exception
                With New ObsaRen.Erro()
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Cleanup matches the first method, so the report and the viewer form are released
                ' whether the output succeeded or failed.
                If myreport IsNot Nothing Then myreport.Close() : myreport.Dispose()
                ImpForm2.Dispose()
            End Try
        End If
    End Sub
#End Region

End Class
