' Builds and outputs four Crystal Reports listings from this print form. Each one loads a named
' report template through Main.CarregarRelatorio, applies the form's selection condition and,
' where the template allows, the chosen sort column. It then fills the report's formula fields
' with localized captions and the filter and description text. Finally it shows the report in an
' ImpRel viewer and/or passes it to ImprimirRelatório, depending on the ParaEcrã and
' ParaImpressora check boxes. The methods read the form's shared Condição, Filtro, Descritivo,
' OrdImprimir and Tag state, so that state has to be set before a method is called. Exceptions are
' reported in an ObsaRen.Erro dialog, and a Finally block closes and disposes the report document.
Imports GalteTra.Database
Imports ObsaRen.Properties
Imports ObsaRen.Functions
Imports Mww5G.Main
Imports CrystalDecisions.CrystalReports.Engine
Imports GalteTra


Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "=================================================== Imprimir Stck Armazéns ================================================"
    ''' <summary>
    ''' Prints the "StkArmaze" listing, using both the filter caption and the user-chosen sort
    ''' column.
    ''' </summary>
    Public Sub ImprimirStockArmazens()

        ' Receives the filter text once it has been escaped for use inside a single-quoted formula
        ' literal.
        Dim CampoFitro As String = String.Empty

        'instanciar a class para fazer o report para o ecran
        Dim ImpEcran As New ImpRel

        ' The document is filled by CarregarRelatorio from the named template; if it comes back as
        ' Nothing, the method does nothing at all.
        Dim Reporte As New ReportDocument
        Main.CarregarRelatorio("StkArmaze", Reporte)

        If Not Reporte Is Nothing Then

            Try
                ' Condição is appended to the template's existing selection formula rather than
                ' replacing it. When the template formula is not empty, a non-empty Condição must
                ' carry its own leading operator, or the combined formula is invalid.
                With Reporte
                    'definir a seleção de dados
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    ' Only the first sort field is overridden; a template with no sort fields
                    ' ignores OrdImprimir. A table or field name not found in the report throws
                    ' here, and the Catch below handles it.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Reporte.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'texto para filtro na impressão
                    CampoFitro = Funções.FixString(Filtro)
                    ' A carriage return in the filter ends the literal, appends Chr(10) and
                    ' reopens it. For example, "A" CR LF "B" becomes "A' + Chr(10) + 'B", and
                    ' after quoting the formula yields two lines, A and B.
                    CampoFitro = Replace(CampoFitro, vbCr, "' + Chr(10) + '")
                    ' Line feeds left over after the CR replacement are dropped, so a CR LF pair
                    ' produces a single Chr(10) rather than a stray character.
                    CampoFitro = Replace(CampoFitro, vbLf, "")

                    ' Each value is wrapped in single quotes so Crystal treats it as a string
                    ' literal. Formula fields whose names are not listed keep the text they have
                    ' in the template.
                    For Each FF As FormulaFieldDefinition In Reporte.DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit"
                                FF.Text = "'" & Funções.LoadImpString("F1973") & "'"
                            Case "ExiRodEmp"
                                ' Free text such as the company name and description goes through
                                ' FixString before quoting, while captions from LoadImpString are
                                ' quoted exactly as returned.
                                FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                FF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FF.Text = "'" & CampoFitro & "'"
                            Case "res_texto"
                                ' The colon is placed inside the quotes, so it becomes part of the
                                ' caption the report displays.
                                FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FF.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "res_cod"
                                FF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc"
                                FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_loc"
                                FF.Text = "'" & Funções.LoadImpString("F2018") & "'"
                            Case "res_exist"
                                FF.Text = "'" & Funções.LoadImpString("F1951") & "'"
                            Case "res_cstmed"
                                FF.Text = "'" & Funções.LoadImpString("F1959") & "'"
                            Case "res_total"
                                FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk"
                                FF.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    Next

                    'fazer o report para ecran
                    If ParaEcrã.Checked Then
                        ' ShowDialog is modal, so when both boxes are checked the printer step
                        ' only runs after the viewer window is closed. Both outputs share the same
                        ' document.
                        With ImpEcran
                            .CRViewer.ReportSource = Reporte
                            ' The viewer's window title uses LoadString, while captions inside the
                            ' report use LoadImpString.
                            .Text = Funções.LoadString("F1973")
                            .ShowDialog()
                        End With
                    End If

                    'fazer o report para a impressora
                    If ParaImpressora.Checked Then
                        ' Printing happens before the Finally block closes the document, so
                        ' ImprimirRelatório must finish with it before returning.
                        ImprimirRelatório(Reporte)
                    End If

                End With

            Catch ex As Exception
                ' Any failure while configuring, showing or printing the report ends up here. Only
                ' the exception message is shown, tagged with the current product.
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' In a single-line If, the statement after the colon also belongs to the Then
                ' part, so Close and Dispose run together. This happens after output or after an
                ' error.
                If Reporte IsNot Nothing Then Reporte.Close() : Reporte.Dispose()
            End Try

        End If

    End Sub
#End Region

#Region "================================================= SubFamilias ================================================================="
    ''' <summary>
    ''' Prints the "SubFamilias" listing; it sets no sort order and no filter caption.
    ''' </summary>
    Public Sub ImprimirSubFamilias()
        'instanciar a class para fazer o report para o ecran
        Dim ImpEcran As New ImpRel

        Dim Reporte As New ReportDocument
        Main.CarregarRelatorio("SubFamilias", Reporte)

        If Reporte IsNot Nothing Then

            Try
                ' Here the selection formula is replaced, not appended, and an empty Condição
                ' clears the template's formula. The function field is renamed to the table used
                ' in this report, e.g. "{ARQFunc.CodFunCnr} = 5" becomes "{ARQ03Func.CodFunCnr} =
                ' 5".
                With Reporte

                    'definir a seleção de dados
                    .RecordSelectionFormula = If(Condição = "", "", Replace(Condição, "{ARQFunc.CodFunCnr}", "{ARQ03Func.CodFunCnr}"))

                    For Each FF As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit"
                                FF.Text = "'" & Funções.LoadImpString("F0302") & "'"
                            Case "ExiRodEmp"
                                FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto"
                                FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                ' The language setting is passed as a quoted string so the
                                ' report's own formulas can branch on it.
                                FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "res_cod"
                                FF.Text = "'" & Funções.LoadImpString("F0181") & "'" 'Código
                            Case "res_dsc"
                                FF.Text = "'" & Funções.LoadImpString("F0137") & "'" 'Descrição
                            Case "res_ntk"
                                FF.Text = "'" & Funções.LoadImpString("F0020") & "'" 'Ntk

                        End Select
                    Next

                    'fazer o report para ecran
                    If ParaEcrã.Checked Then
                        With ImpEcran
                            .CRViewer.ReportSource = Reporte
                            .Text = Funções.LoadString("F0302")
                            .ShowDialog()
                        End With
                    End If

                    'fazer o report para a impressora
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Reporte)
                    End If

                End With

            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                If Reporte IsNot Nothing Then Reporte.Close() : Reporte.Dispose()
            End Try

        End If

    End Sub
#End Region

#Region "======================================================== Tarefas Pendentes ===================================================="
    ''' <summary>
    ''' Prints the "TrfPendentes" listing, where the user's sort choice may only change the third
    ''' sort level.
    ''' </summary>
    Public Sub ImprimirTarefasPendentes()
        Dim CampoFitro As String = String.Empty

        'instanciar a class para fazer o report para o ecran
        Dim ImpEcran As New ImpRel

        Dim Reporte As New ReportDocument
        Main.CarregarRelatorio("TrfPendentes", Reporte)

        If Reporte IsNot Nothing Then

            Try
                ' As in ImprimirStockArmazens, Condição is appended to the template's formula, so
                ' it must supply its own connector.
                With Reporte
                    'definir a seleção de dados
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    ' The first two sort fields in the template are left as designed. The third is
                    ' overridden only when it exists and the chosen column is neither CodObjeto
                    ' nor Data. Choosing either of those keeps the template's third sort field.
                    ' And evaluates all three conditions, but none of them has side effects.
                    If .DataDefinition.SortFields.Count >= 3 And
                        OrdImprimir.Campo <> "CodObjeto" And
                        OrdImprimir.Campo <> "Data" Then

                        .DataDefinition.SortFields(2).Field = Reporte.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(2).SortDirection = OrdImprimir.Ordem

                    End If

                    'texto para filtro na impressão
                    CampoFitro = Funções.FixString(Filtro)
                    ' Same escaping as in ImprimirStockArmazens: CR becomes a formula line break
                    ' and LF is removed.
                    CampoFitro = Replace(CampoFitro, vbCr, "' + Chr(10) + '")
                    CampoFitro = Replace(CampoFitro, vbLf, "")

                    For Each FF As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit"
                                FF.Text = "'" & Funções.LoadImpString("F2540") & "'"
                            Case "ExiRodEmp"
                                FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                FF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FF.Text = "'" & CampoFitro & "'"
                            Case "res_texto"
                                FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "res_ot"
                                FF.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_biblio"
                                FF.Text = "'" & Funções.LoadImpString("F1934") & "'"
                            Case "res_estado"
                                FF.Text = "'" & Funções.LoadImpString("F0095") & "'"
                            Case "res_naorel"
                                FF.Text = "'" & Funções.LoadImpString("F2349") & "'"
                            Case "res_naook"
                                ' Two captions are joined with " - " into one literal, e.g. 'X -
                                ' Y'.
                                FF.Text = "'" & Funções.LoadImpString("F2539") & " - " & Funções.LoadImpString("F4438") & "'"
                            Case "res_data"
                                FF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_tarefa"
                                FF.Text = "'" & Funções.LoadImpString("F0284") & ":'"
                            Case "res_obs"
                                FF.Text = "'" & Funções.LoadImpString("F0134") & ":'"

                            Case "res_data"
                                FF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            ' The earlier "res_data" case always matches first, so the second one
                            ' never runs.
                            Case "res_ntk"
                                FF.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    Next

                    'fazer o report para ecran
                    If ParaEcrã.Checked Then
                        With ImpEcran
                            .CRViewer.ReportSource = Reporte
                            ' The window title uses the same key as res_tit, so the report and the
                            ' window show matching titles.
                            .Text = Funções.LoadString("F2540")
                            .ShowDialog()
                        End With
                    End If

                    'fazer o report para a impressora
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Reporte)
                    End If

                End With

            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                If Reporte IsNot Nothing Then Reporte.Close() : Reporte.Dispose()
            End Try

        End If

    End Sub
#End Region
#Region "========================================================== Tempo de Funcionamento ============================================="
    ''' <summary>
    ''' Prints the "Tempo2" report. The form's Tag selects either the per-object or the system-wide
    ''' title and entity captions.
    ''' </summary>
    Public Sub ImprimirTempoFuncionamento()
        Dim CampoFitro As String = String.Empty


        'instanciar a class para fazer o report para o ecran
        Dim ImpEcran As New ImpRel

        Dim Reporte As New ReportDocument
        Main.CarregarRelatorio("Tempo2", Reporte)

        If Reporte IsNot Nothing Then

            Try
                ' Condição becomes the whole selection formula, discarding any formula saved in
                ' the template. An empty Condição therefore selects every record.
                With Reporte
                    'definir a seleção de dados

                    .RecordSelectionFormula = Condição

                    ' Same single-level sort override as ImprimirStockArmazens; a missing table or
                    ' field throws and is caught below.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Reporte.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'texto para filtro na impressão
                    CampoFitro = Funções.FixString(Filtro)
                    CampoFitro = Replace(CampoFitro, vbCr, "' + Chr(10) + '")
                    CampoFitro = Replace(CampoFitro, vbLf, "")

                    For Each FF As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit"
                                ' Only the Tags "ObjectoFunc" and "SistemaFunc" are handled; with
                                ' any other Tag, res_tit and res_entidade keep their template
                                ' text.
                                If Me.Tag = "ObjectoFunc" Then
                                    ' The products "AWW" and "AWWE" use a different caption key
                                    ' from every other product for the second half of the title.
                                    FF.Text = "'" & Funções.LoadImpString("F1465") & " - " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'" 'Relatório de _x_ Analítico
                                ElseIf Me.Tag = "SistemaFunc" Then
                                    FF.Text = "'" & Funções.LoadImpString("F1465") & " - " & Funções.LoadImpString("F0528") & "'" 'tempos de Funcionamento do Sistema

                                End If
                            Case "res_entidade"
                                If Me.Tag = "ObjectoFunc" Then
                                    ' Uses the same product test as the title, so the entity
                                    ' heading matches the report's subject.
                                    FF.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'" 'Máquina
                                ElseIf Me.Tag = "SistemaFunc" Then
                                    FF.Text = "'" & Funções.LoadImpString("F0236") & "'" 'Tarefas

                                End If
                            Case "ExiRodEmp"
                                FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                FF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FF.Text = "'" & CampoFitro & "'"
                            Case "res_texto"
                                FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "res_organizacao"
                                FF.Text = "'" & Funções.LoadImpString("F1454") & "'" 'Dados da Organização
                            Case "res_data"
                                FF.Text = "'" & Funções.LoadImpString("F0104") & "'" 'Data
                            Case "res_tempo"
                                FF.Text = "'" & Funções.LoadImpString("F1453") & "'" 'Tempo total
                            Case "res_trq"
                                FF.Text = "'" & Funções.LoadImpString("F1456") & "'" 'Tempo trabalhado s/quebras
                            Case "res_tim"
                                FF.Text = "'" & Funções.LoadImpString("F1337") & "'" 'Tributos Indirectos Monetários
                            Case "res_rf"
                                FF.Text = "'" & Funções.LoadImpString("F1449") & "'" 'Rentabilidade Financeira
                            Case "res_ntk"
                                FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next

                    'fazer o report para ecran
                    If ParaEcrã.Checked Then
                        With ImpEcran
                            .CRViewer.ReportSource = Reporte
                            ' This repeats the Tag and product choice made for res_tit, so the
                            ' window title agrees with the report. With any other Tag, the viewer
                            ' keeps its default title.
                            If Me.Tag = "ObjectoFunc" Then
                                .Text = Funções.LoadString("F1465") & " - " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) 'Relatório de _x_ Analítico
                            ElseIf Me.Tag = "SistemaFunc" Then
                                .Text = Funções.LoadString("F1465") & " - " & Funções.LoadString("F0528") 'Tempos de Funcionamento do Sistema
                            End If
                            .ShowDialog()
                        End With
                    End If

                    'fazer o report para a impressora
                    If ParaImpressora.Checked Then
                        ' The printer output does not depend on the Tag, so an unexpected Tag
                        ' still prints, just with the template's captions.
                        ImprimirRelatório(Reporte)
                    End If

                End With

            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message

                ' The dialog is shown after the Finally block's report cleanup is queued, but
                ' Finally itself only runs once this modal dialog is closed.
                Erro.ShowDialog()
            Finally
                If Reporte IsNot Nothing Then Reporte.Close() : Reporte.Dispose()
            End Try
        End If

    End Sub
#End Region

End Class
