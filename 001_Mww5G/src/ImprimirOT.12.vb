' Builds and outputs a Crystal Reports listing of work orders. ImprimirListSimplesOT loads the
' "OT1" report, extends its record selection according to whichever option button is checked, and
' may redirect the "ordem" formula and the second sort field's direction. It then fills the label
' formulas with localized strings and the filter text. Depending on two check boxes, the report is
' shown in a viewer dialog, printed, or both. Errors are shown in an error dialog, and the report
' is closed and disposed once the Try block ends.
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    Public Sub ImprimirListSimplesOT()
        Dim Sts As String = String.Empty
        Dim Imprimir As New ImpRel
        Dim Rep As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("OT1", Rep)
        ' Returns before the Try when no report object is available after loading, so the Finally
        ' block never runs for it.
        If Rep Is Nothing Then Exit Sub
        Try
            With Rep
                If OpUm.Checked = True Then
                    ' The leading AND lets this clause extend the selection formula the loaded
                    ' report already carries.
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    If Me.Tag = "Pedidos" Then
                        Sts = Funções.FixString(Filtro)
                        ' Turns each carriage return into a Crystal string concatenation and then
                        ' drops stray line feeds. For example, "A<CR><LF>B" becomes "A' + Chr(10)
                        ' + 'B", which, once quoted at res_filtroimp, forms a Crystal expression
                        ' with a line break.
                        Sts = Replace(Sts, Chr(13), "' + Chr(10) + '")
                        Sts = Replace(Sts, Chr(10), "")
                    Else
                        Sts = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    Sts = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula &= Condição
                    Sts = Funções.FixString(Filtro)
                    Sts = Replace(Sts, Chr(13), "' + Chr(10) + '")
                    Sts = Replace(Sts, Chr(10), "")
                End If
                ' Index 1 is the second sort field, so at least two are required, plus a formula
                ' named "ordem" for the sort to follow.
                If Rep.DataDefinition.SortFields.Count >= 2 AndAlso _
                   Rep.DataDefinition.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).
                    FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                    Select Case OrdImprimir.Campo
                        ' These three fields sort through existing report formulas instead of a
                        ' plain table column.
                        Case "DataProg" : Rep.DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                        Case "Entidade" : Rep.DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                        Case "Interventor" : Rep.DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                        ' Builds a direct field reference. For example, Tabela "Calibra" and Campo
                        ' "CodOrdClb" give {Calibra.CodOrdClb}.
                        Case Else : Rep.DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                    End Select
                    Rep.DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                End If
                ' Each matched label formula becomes a single-quoted Crystal string literal.
                ' Formulas whose names are not listed keep the text they have in the report.
                For Each Reg As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                    Select Case Reg.Name
                        Case "res_tit" : Reg.Text = "'" & Funções.LoadImpString("F0950") & "'"
                        Case "ExiRodEmp" : Reg.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro" : Reg.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ' Sts was prepared by whichever option branch ran above. If no option is
                        ' checked, it stays empty.
                        Case "res_filtroimp" : Reg.Text = "'" & Sts & "'"
                        Case "res_texto" : Reg.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Case "res_textoimp" : Reg.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "res_ot" : Reg.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        Case "res_entidade" : Reg.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        Case "res_interventor" : Reg.Text = "'" & Funções.LoadImpString("F0755") & "'"
                        Case "res_programada" : Reg.Text = "'" & Funções.LoadImpString("F0417") & "'"
                        Case "res_emcurso" : Reg.Text = "'" & Funções.LoadImpString("F0418") & "'"
                        Case "res_executada" : Reg.Text = "'" & Funções.LoadImpString("F5293") & "'"
                        Case "res_aprovada" : Reg.Text = "'" & Funções.LoadImpString("F5294") & "'"
                        Case "res_terminada" : Reg.Text = "'" & Funções.LoadImpString("F0419") & "'"
                        Case "res_encerrada" : Reg.Text = "'" & Funções.LoadImpString("F2943") & "'"
                        Case "res_naorealizada" : Reg.Text = "'" & Funções.LoadImpString("F2349") & "'"
                        Case "res_dataprog" : Reg.Text = "'" & Funções.LoadImpString("F0945") & "'"
                        Case "res_datainicio" : Reg.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        Case "res_datafim" : Reg.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        Case "res_total" : Reg.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        Case "res_ntk" : Reg.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next
            End With
            ' The two checks are independent, so the report can be viewed and then printed in the
            ' same call.
            If ParaEcrã.Checked = True Then
                With Imprimir
                    .CRViewer.ReportSource = Rep
                    .Text = Funções.LoadString("F0950")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked = True Then
                ImprimirRelatório(Rep)
            End If
        Catch Ex As Exception
            Dim Er As New ObsaRen.Erro With {.Produto = Produto}
            Er.CodErro.Text = Ex.Message
            Er.ShowDialog()
        Finally
            ' Runs after output or after an error, releasing the report's resources.
            If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
        End Try
    End Sub

End Class
