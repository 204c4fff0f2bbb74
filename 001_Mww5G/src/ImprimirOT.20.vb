' Two routines on the ImprimirOT form each load a Crystal Reports document through
' Main.CarregarRelatorio and extend its record selection formula according to which option button
' is checked (OpUm, OpSel or OpTodos). They then fill the report's caption formula fields with
' localised strings and show the report in an ImpRel viewer, send it to the printer, or both. Both
' routines rely on form state set elsewhere: OpUm.Tag, the form's Tag, Filtro, Condição,
' Descritivo and the ParaEcrã/ParaImpressora checkboxes. Errors are reported in an ObsaRen.Erro
' dialog, and the document is always closed and disposed in a Finally block.
Imports ObsaRen
Imports GalteTra
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ' VARIAVEL QUE GUARDA A INSTANCIA DA CLASSE COM AS FUNÇÕES DE CONTROLO

    ' VARIÁVEIS

#Region "Imprimir Relatórios"

#Region "Imprimir OTTelegráfica"
    ''' <summary>
    ''' Builds the work-order report "OTOT2" in a fixed order: filter, then an optional override of
    ''' the first sort field from OrdImprimir, then captions for the main report and its "tarefas"
    ''' and "caract" subreports, then output.
    ''' </summary>
    Public Sub ImprimirOTTelegráfica()
        ' DECLARAÇÃO DAS VARIAVEIS
        Dim Obs As String = String.Empty
        ' The viewer form is created even when only printing is requested; it is shown only if
        ' ParaEcrã is checked.
        Dim Relatório As ImpRel = New ImpRel
        Dim RelOT As ReportDocument = New ReportDocument

        ' Carrega o relatório
        Main.CarregarRelatorio("OTOT2", RelOT)

        ' When the loaded document is Nothing, nothing runs, including the Finally cleanup below.
        If Not RelOT Is Nothing Then
            ' Preenche o cabeçalho
            Try
                With RelOT
                    Dim DtDef As DataDefinition = .DataDefinition
                    If OpUm.Checked Then
                        ' The clause starts with "AND", so the report's own selection formula must
                        ' already hold a condition for the result to stay valid. For example,
                        ' OpUm.Tag "123" appends "AND {Calibra.CodOrdClb} = '123' ".
                        DtDef.RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        ' When the form's Tag is "Pedidos", the printed filter description comes
                        ' from Filtro rather than from the single order's label.
                        If Tag = "Pedidos" Then ' Nesta situação poderá receber por exemplo uma string da seguinte maneira: "DtDef.RecordSelectionFormula = {Calibra.CodTipOT} = ''A''"
                            Obs = Funções.FixString(Filtro)
                            ' Obs is later placed inside a single-quoted Crystal string literal,
                            ' so each CR closes the literal, adds Chr(10) and reopens it, and each
                            ' LF is then removed. For example, "A" CR LF "B" becomes "A' + Chr(10)
                            ' + 'B", which prints as two lines.
                            Obs = Replace(Obs, Chr(13), "' + Chr(10) + '")
                            Obs = Replace(Obs, Chr(10), "")
                        Else
                            ' Text for a single order: the F0060 caption followed by the option's
                            ' own text.
                            Obs = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        ' The text returned by FiltroOTSeleccionadas is appended exactly as
                        ' returned, with no separator or operator added here.
                        DtDef.RecordSelectionFormula &= FiltroOTSeleccionadas()
                        Obs = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição is appended as it stands, and Filtro gets the same line-break
                        ' conversion as in the Pedidos case.
                        DtDef.RecordSelectionFormula += Condição
                        Obs = Funções.FixString(Filtro)
                        Obs = Replace(Obs, Chr(13), "' + Chr(10) + '")
                        Obs = Replace(Obs, Chr(10), "")
                    End If

                    ' ALTERAR A ORDEM DE IMPRESSÃO DO RELATÓRIO
                    If DtDef.SortFields.Count >= 1 Then
                        ' These four sort choices map to report formula fields named dataprog,
                        ' colentidade, interventor and DscOT. If the formula is not found, the
                        ' design-time sort field is kept, but its direction is still changed
                        ' below.
                        If OrdImprimir.Campo = "DataProg" Then
                            Dim FormulaOrdem As FormulaFieldDefinition = (From X As FormulaFieldDefinition In DtDef.FormulaFields Where X.Name = "dataprog").FirstOrDefault
                            If Not FormulaOrdem Is Nothing Then
                                DtDef.SortFields.Item(0).Field = FormulaOrdem
                            End If
                        ElseIf OrdImprimir.Campo = "Entidade" Then
                            Dim FormulaOrdem As FormulaFieldDefinition = (From X As FormulaFieldDefinition In DtDef.FormulaFields Where X.Name = "colentidade").FirstOrDefault
                            If Not FormulaOrdem Is Nothing Then
                                DtDef.SortFields.Item(0).Field = FormulaOrdem
                            End If
                        ElseIf OrdImprimir.Campo = "Interventor" Then
                            Dim FormulaOrdem As FormulaFieldDefinition = (From X As FormulaFieldDefinition In DtDef.FormulaFields Where X.Name = "interventor").FirstOrDefault
                            If Not FormulaOrdem Is Nothing Then
                                DtDef.SortFields.Item(0).Field = FormulaOrdem
                            End If
                        ElseIf OrdImprimir.Campo = "DscOrdClb" Then
                            Dim FormulaOrdem As FormulaFieldDefinition = (From X As FormulaFieldDefinition In DtDef.FormulaFields Where X.Name = "DscOT").FirstOrDefault
                            If Not FormulaOrdem Is Nothing Then
                                DtDef.SortFields.Item(0).Field = FormulaOrdem
                            End If
                        Else
                            ' Any other choice sorts on a database field, looked up by table name
                            ' OrdImprimir.Tabela and field name OrdImprimir.Campo.
                            DtDef.SortFields.Item(0).Field = RelOT.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        ' The direction is applied in every branch, including when no matching
                        ' formula was found.
                        DtDef.SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                    End If
                End With

                With RelOT
                    ' Each caption is wrapped in single quotes so Crystal reads it as a string
                    ' constant. Formula fields that are not named here keep their design-time
                    ' text.
                    For Each Campo As FormulaFieldDefinition In RelOT.DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            ' The title joins two captions with ": ", in the same way as the
                            ' viewer title further down.
                            Campo.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1810") & "'"

                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            ' Obs has already been through FixString and the line-break
                            ' conversion, so it is inserted without further processing.
                            Campo.Text = "'" & Obs & "'"

                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf Campo.Name = "res_dataprog" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0417") & ":'"
                        ElseIf Campo.Name = "res_datainicio" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                        ElseIf Campo.Name = "res_datafim" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                        ElseIf Campo.Name = "res_reg" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1825") & ":'"

                        ElseIf Campo.Name = "res_tarefas" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0936") & ":'"
                        ElseIf Campo.Name = "res_obs" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0134") & "'"

                        ElseIf Campo.Name = "res_oelab" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1824") & ":'"
                        ElseIf Campo.Name = "res_oaprv" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1669") & ":'"

                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Subreports have their own formula fields, so idioma and the captions must be
                    ' set again for each one. Subreports other than "tarefas" and "caract" are
                    ' left as designed.
                    For Each Sub_Relatório As ReportDocument In .Subreports
                        If Sub_Relatório.Name = "tarefas" Then
                            For Each Campo As FormulaFieldDefinition In Sub_Relatório.DataDefinition.FormulaFields
                                If Campo.Name = "idioma" Then
                                    Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                ElseIf Campo.Name = "res_prep" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F2529") & "'"
                                ElseIf Campo.Name = "res_prev" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F4460") & "'"
                                ElseIf Campo.Name = "res_manut" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F4461") & "'"
                                ElseIf Campo.Name = "res_final" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F4462") & "'"
                                ElseIf Campo.Name = "res_num" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                                ElseIf Campo.Name = "res_tarefa" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                                ElseIf Campo.Name = "res_result" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                                ElseIf Campo.Name = "res_sembiblio" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F2538") & "'"
                                End If
                            Next
                        ElseIf Sub_Relatório.Name = "caract" Then
                            For Each Campo As FormulaFieldDefinition In Sub_Relatório.DataDefinition.FormulaFields
                                If Campo.Name = "res_caracteristicas" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F0623") & " - " & Funções.LoadImpString("F0141") & "'"
                                ElseIf Campo.Name = "res_caract" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F2382") & "'"
                                ElseIf Campo.Name = "res_dsc" Then
                                    Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                ElseIf Campo.Name = "idioma" Then
                                    Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        End If
                    Next
                End With

                ' Põe o relatório no ecrã
                If ParaEcrã.Checked Then
                    With Relatório
                        ' ShowDialog blocks until the viewer is closed, so when both outputs are
                        ' checked, printing starts only after the user closes the preview.
                        .CRViewer.ReportSource = RelOT
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1810")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ' Printing is independent of the preview; a report with both options checked
                    ' is shown and then printed.
                    Main.ImprimirRelatório(RelOT)
                End If
            Catch ex As Exception
                ' Any exception from filtering, sorting, captions, preview or printing ends the
                ' routine here, with only the exception message shown; nothing is rethrown.
                Dim Erro As New ObsaRen.Erro
                With Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs after the modal viewer has closed, so the document is released only once
                ' nothing displays it.
                If RelOT IsNot Nothing Then RelOT.Close() : RelOT.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir PréFactITemCentroCusto"
    ''' <summary>
    ''' Builds the "OTProjFact" report with the same load, filter, caption and output pipeline, but
    ''' without a sort override. Every filter branch also restricts records to FlgTipEnt = 'I' with
    ''' a non-null, non-empty CodCenCst.
    ''' </summary>
    Public Sub ImprimirProjFacturaCentCusto()
        ' DECLARAÇÃO DAS VARIAVEIS
        Dim Obs As String = String.Empty
        ' As in the first routine, the viewer is created up front but used only for on-screen
        ' output.
        Dim Relatório As ImpRel = New ImpRel
        Dim OTEstado As ReportDocument = New ReportDocument

        ' Carrega o relatório
        Main.CarregarRelatorio("OTProjFact", OTEstado)

        ' When the loaded document is Nothing, the whole routine is skipped, including cleanup.
        If Not OTEstado Is Nothing Then
            ' Preenche o cabeçalho
            Try
                With OTEstado
                    Dim DtDef As DataDefinition = .DataDefinition
                    If OpUm.Checked Then
                        ' For OpUm.Tag "123", the appended text is "AND {Calibra.CodOrdClb} =
                        ' '123' AND ({Calibra.FlgTipEnt} = 'I') AND (Not
                        ' IsNull({Calibra.CodCenCst})) AND ({Calibra.CodCenCst} <> '') ".
                        DtDef.RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND ({Calibra.FlgTipEnt} = 'I') AND (Not IsNull({Calibra.CodCenCst})) AND ({Calibra.CodCenCst} <> '') "
                        If Tag = "Pedidos" Then ' Nesta situação poderá receber por exemplo uma string da seguinte maneira: "DtDef.RecordSelectionFormula = {Calibra.CodTipOT} = ''A''"
                            Obs = Funções.FixString(Filtro)
                            Obs = Replace(Obs, Chr(13), "' + Chr(10) + '")
                            Obs = Replace(Obs, Chr(10), "")
                        Else
                            Obs = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        ' The cost-centre clause follows the text of FiltroOTSeleccionadas
                        ' directly, with no space inserted between them.
                        DtDef.RecordSelectionFormula &= FiltroOTSeleccionadas() & "AND ({Calibra.FlgTipEnt} = 'I') AND (Not IsNull({Calibra.CodCenCst})) AND ({Calibra.CodCenCst} <> '') "
                        Obs = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Here Condição comes first and the same cost-centre restriction follows,
                        ' so all three branches select the same subset of entities.
                        DtDef.RecordSelectionFormula += Condição & "AND ({Calibra.FlgTipEnt} = 'I') AND (Not IsNull({Calibra.CodCenCst})) AND ({Calibra.CodCenCst} <> '') "
                        Obs = Funções.FixString(Filtro)
                        Obs = Replace(Obs, Chr(13), "' + Chr(10) + '")
                        Obs = Replace(Obs, Chr(10), "")
                    End If
                End With

                With OTEstado
                    ' Actualiza o rodapé
                    For Each Campo As FormulaFieldDefinition In OTEstado.DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F3847") & "'"

                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & Obs & "'"

                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf Campo.Name = "res_grupo" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf Campo.Name = "grupo1" Then
                            ' grupo1 receives the literal text CodCenCst, not a translated
                            ' caption, so it is not passed through LoadImpString.
                            Campo.Text = "'CodCenCst'"

                        ElseIf Campo.Name = "res_ot" Then
                            ' The middle caption depends on the product: "AWW" or "AWWE" uses
                            ' F0617, and every other product uses F0051. For example, product
                            ' "AWWE" gives the captions F0050 / F0617 / F0124 joined by " / ".
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                        ElseIf Campo.Name = "res_realiz" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0996") & "'"
                        ElseIf Campo.Name = "res_fact" Then
                            Campo.Text = "'" & Funções.LoadImpString("F3849") & "'"
                        ElseIf Campo.Name = "res_margem" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2229") & "'"
                        ElseIf Campo.Name = "res_subtotal" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' Põe o relatório no ecrã
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = OTEstado
                        ' The viewer title uses LoadString, while captions inside the report use
                        ' LoadImpString.
                        .Text = Funções.LoadString("F3847")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(OTEstado)
                End If
            Catch ex As Exception
                ' Errors are handled in the same way as in the first routine: only ex.Message is
                ' shown in the Erro dialog, for the current product.
                Dim Erro As New ObsaRen.Erro
                With Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The document is closed and disposed whether output succeeded or failed, after
                ' any preview has been closed.
                If OTEstado IsNot Nothing Then OTEstado.Close() : OTEstado.Dispose()
            End Try
        End If

    End Sub
#End Region

#End Region

End Class
