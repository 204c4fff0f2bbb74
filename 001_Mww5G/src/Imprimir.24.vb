Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "MetodosImpLocaliz"

    ''' <summary>
    ''' Prints the object location list to the screen, the printer or both, as the two radio buttons
    ''' choose.
    ''' </summary>
    Public Sub ImprimirLocalizacoes()

        'Abrir form que irá mostrar o relatório
        Dim Visualizador As New ImpRel

        'Declarar variáveis
        Dim MyReportDocument As ReportDocument
        Dim x As CrystalDecisions.CrystalReports.Engine.ReportDocument


        'Criar uma nova instância do Cystal Reports
        MyReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Load do nome do relatório a abrir
        Main.CarregarRelatorio("LocaisObj", MyReportDocument)

        'Verificar se o relatório foi definido
        If Not MyReportDocument Is Nothing Then

            Try

                'Indicar qual o ficheiro que contém as fórmulas
                x = MyReportDocument

                'Enviar os parâmetros de impressão
                With x.DataDefinition.FormulaFields

                    'Texto de cabeçalho
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F4089") & "'"

                    'Texto de rodapé
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ' The colon sits inside the quotes, so it prints as part of the label.
                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                    .Item("res_cod").Text = "'" & Funções.LoadImpString("F4089") & "'"
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

                'Definição dos destinos de impressão
                Dim Ecrã As Boolean = ParaEcrã.Checked

                'Ecrã
                If Ecrã Then
                    'Load no form
                    With Visualizador
                        .CRViewer.ReportSource = MyReportDocument
                        .Text = Funções.LoadString("F4089")
                        ' ShowDialog blocks until the viewer is closed, so when both destinations
                        ' are checked, printing starts only after the preview closes.
                        .ShowDialog()
                    End With
                End If

                ' The printer choice is read only after the preview has closed.
                Dim Impresso As Boolean = ParaImpressora.Checked

                'Impressora
                If Impresso Then
                    Main.ImprimirRelatório(MyReportDocument)
                End If

            Catch ex As Exception

                ' Any failure while setting formulas, previewing or printing ends up here. The
                ' message is shown, the steps after the failing one are skipped, and the exception
                ' is not rethrown.
                Dim Msg As New Erro
                Msg.Produto = Principal.Produto
                Msg.CodErro.Text = ex.Message
                Msg.ShowDialog()
            Finally
                Visualizador.Dispose()
                If MyReportDocument IsNot Nothing Then MyReportDocument.Close() : MyReportDocument.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "MetodosMapaORCAMENTADO"
    ''' <summary>
    ''' Prints the budgeted cost map from COrc3, limited by Condição, with Filtro shown as text on
    ''' the report.
    ''' </summary>
    Public Sub ImprimirMapaGeralOrcamentado()

        ' Holds the converted filter text. It is separate from the Condição field, whose name
        ' differs only by the accent.
        Dim Condicao As String = String.Empty

        'Abrir form que irá mostrar o relatório
        Dim Visualizador As New ImpRel

        'Declarar variáveis
        Dim MyReportDocument As ReportDocument

        'Criar uma nova instância do Cystal Reports
        MyReportDocument = New ReportDocument

        'Load do nome do relatório a abrir
        Main.CarregarRelatorio("COrc3", MyReportDocument)

        'Verificar se o relatório foi definido
        If Not MyReportDocument Is Nothing Then
            Try

                'Definição da condição Where principal
                MyReportDocument.DataDefinition.RecordSelectionFormula = MyReportDocument.DataDefinition.RecordSelectionFormula & Condição & "AND (IsNull({ResOrca.FlgOrcImp}) OR {ResOrca.FlgOrcImp} = False) "

                'Definição dos restantes campos
                For Each Campo As FormulaFieldDefinition In MyReportDocument.DataDefinition.FormulaFields

                    ' Formulas the report does not define are never reached, and formulas not
                    ' listed here keep the report's own text, so the layout may leave out any of
                    ' these names.
                    Select Case Campo.Name

                        'Texto de cabeçalho
                        Case "res_tit"
                            Campo.Text = "'" & Funções.LoadImpString("F2502") & " - " & Funções.LoadImpString("F2621") & "'"

                        'Texto de rodapé
                        Case "ExiRodEmp"
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        'Filtro
                        Case "res_filtro"
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"

                            'Converter as mudanças de linha do filtro
                            Condicao = Funções.FixString(Filtro)
                            ' A carriage return becomes the text ' + Chr(10) + ', which closes the
                            ' current string literal, adds a line feed and reopens the literal, so
                            ' the filter keeps its line breaks inside the quoted formula. Example:
                            ' A, CR, LF, B ends up as 'A' + Chr(10) + 'B'.
                            Condicao = Replace(Condicao, Chr(13), "' + Chr(10) + '")
                            ' This drops the line feeds left over from CR/LF pairs; the Chr(10)
                            ' inserted above is plain text, not the character, so it survives. A
                            ' lone line feed with no carriage return is dropped too, which joins
                            ' its two lines.
                            Condicao = Replace(Condicao, Chr(10), "")

                            'Imprimir o filtro definido
                            Campo.Text = "'" & Condicao & "'"

                        'Tabela com topicos do filtro
                        Case "res_texto"
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        Case "res_textoimp"
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        Case "idioma"
                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        Case "grupo"
                            ' Together with the title, this value is all that sets this map apart
                            ' from the status map, which loads the same COrc3 report.
                            Campo.Text = "'orcamentado'"

                        Case "res_ntk"
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

                'Definição dos destinos de impressão
                Dim Ecrã As Boolean = ParaEcrã.Checked

                'Ecrã
                If Ecrã Then
                    With Visualizador

                        'Load do relatório
                        .CRViewer.ReportSource = MyReportDocument

                        'Titulo do form
                        .Text = Funções.LoadString("F2502") & " - " & Funções.LoadString("F2621")

                        'Fazer load do form
                        .ShowDialog()
                    End With
                End If

                Dim Impresso As Boolean = ParaImpressora.Checked

                'Impressora
                If Impresso Then
                    Main.ImprimirRelatório(MyReportDocument)
                End If

            Catch ex As Exception
                Dim Msg As New Erro
                Msg.Produto = Principal.Produto
                Msg.CodErro.Text = ex.Message
                Msg.ShowDialog()
            Finally
                If MyReportDocument IsNot Nothing Then MyReportDocument.Close() : MyReportDocument.Dispose()
            End Try
        End If

    End Sub

#End Region

#Region "MetodosMapaSituacao"
    ''' <summary>
    ''' Prints the status cost map from COrc3, limited by Condição, with Filtro shown as text on the
    ''' report.
    ''' </summary>
    Public Sub ImprimirMapaGeralSituacao()
        Dim Condicao As String = String.Empty

        'Abrir form que irá mostrar o relatório
        Dim Visualizador As New ImpRel

        'Declarar variáveis
        Dim MyReportDocument As ReportDocument

        'Criar uma nova instância do Cystal Reports
        MyReportDocument = New ReportDocument

        'Load do nome do relatório a abrir
        Main.CarregarRelatorio("COrc3", MyReportDocument)

        'Verificar se o relatório foi definido
        If Not MyReportDocument Is Nothing Then
            Try

                'Definição da condição Where principal
                MyReportDocument.DataDefinition.RecordSelectionFormula = MyReportDocument.DataDefinition.RecordSelectionFormula & Condição & "AND (IsNull({ResOrca.FlgOrcImp}) OR {ResOrca.FlgOrcImp} = False) "


                'Definição dos restantes campos
                For Each Campo As FormulaFieldDefinition In MyReportDocument.DataDefinition.FormulaFields

                    Select Case Campo.Name

                        'Texto de cabeçalho
                        Case "res_tit"
                            Campo.Text = "'" & Funções.LoadImpString("F2502") & " - " & Funções.LoadImpString("F3001") & "'"

                        'Texto de rodapé
                        Case "ExiRodEmp"
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        'Filtro
                        Case "res_filtro"
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"

                            'Converter as mudanças de linha do filtro
                            Condicao = Funções.FixString(Filtro)
                            Condicao = Replace(Condicao, Chr(13), "' + Chr(10) + '")
                            Condicao = Replace(Condicao, Chr(10), "")

                            'Imprimir o filtro definido
                            Campo.Text = "'" & Condicao & "'"

                        'Tabela com topicos do filtro
                        Case "res_texto"
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        Case "res_textoimp"
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        Case "idioma"
                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        Case "grupo"
                            ' Together with the title, this value is all that sets this map apart
                            ' from the budgeted map, which loads the same COrc3 report.
                            Campo.Text = "'situacao'"

                        Case "res_ntk"
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

                'Definição dos destinos de impressão
                Dim Ecrã As Boolean = ParaEcrã.Checked

                'Ecrã
                If Ecrã Then
                    With Visualizador

                        'Load do relatório
                        .CRViewer.ReportSource = MyReportDocument

                        'Titulo do form
                        .Text = Funções.LoadString("F2502") & " - " & Funções.LoadString("F3001")

                        'Fazer load do form
                        .ShowDialog()
                    End With
                End If

                Dim Impresso As Boolean = ParaImpressora.Checked

                'Impressora
                If Impresso Then
                    Main.ImprimirRelatório(MyReportDocument)
                End If

            Catch ex As Exception
                Dim Msg As New Erro
                Msg.Produto = Principal.Produto
                Msg.CodErro.Text = ex.Message
                Msg.ShowDialog()
            Finally
                If MyReportDocument IsNot Nothing Then MyReportDocument.Close() : MyReportDocument.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "MetodosImpMoedas"
    ''' <summary>
    ''' Prints the currency list, sorted by OrdImprimir.
    ''' </summary>
    Public Sub ImprimirMoedas()


        'Abrir form que irá mostrar o relatório
        Dim Visualizador As New ImpRel

        'Declarar variáveis
        Dim MyReportDocument As ReportDocument
        Dim x As CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Criar uma nova instância do Cystal Reports
        MyReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Load do nome do relatório a abrir
        Main.CarregarRelatorio("Moedas", MyReportDocument)

        'Verificar se o relatório foi definido
        If Not MyReportDocument Is Nothing Then
            Try

                'Definição de sort order
                x = MyReportDocument
                With x.DataDefinition
                    ' The report must already have at least one sort field, and OrdImprimir.Tabela
                    ' and Campo must name a table and a field of its database.
                    .SortFields(0).Field = MyReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(0).SortDirection = OrdImprimir.Ordem
                End With

                'Enviar os parâmetros de impressão
                With x.DataDefinition.FormulaFields

                    'Texto de cabeçalho
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F3434") & "'"

                    'Texto de rodapé
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                    .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"
                    .Item("res_dsc").Text = "'" & Funções.LoadImpString("F0137") & "'"
                    .Item("res_cambio").Text = "'" & Funções.LoadImpString("F3435") & "'"
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                End With

                'Definição dos destinos de impressão
                Dim Ecrã As Boolean = ParaEcrã.Checked

                'Ecrã
                If Ecrã Then
                    'Load no form
                    With Visualizador
                        .CRViewer.ReportSource = MyReportDocument
                        .Text = Funções.LoadString("F3434")
                        .ShowDialog()
                    End With
                End If

                Dim Impresso As Boolean = ParaImpressora.Checked

                'Impressora
                If Impresso Then
                    Main.ImprimirRelatório(MyReportDocument)
                End If

            Catch ex As Exception
                Dim Msg As New Erro
                Msg.Produto = Principal.Produto
                Msg.CodErro.Text = ex.Message
                Msg.ShowDialog()
            Finally
                If MyReportDocument IsNot Nothing Then MyReportDocument.Close() : MyReportDocument.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "MetodosImpMotivosRepro"
    ''' <summary>
    ''' Prints the rescheduling reasons list, sorted by OrdImprimir.
    ''' </summary>
    Public Sub ImprimirMotivosRepro()

        'Abrir form que irá mostrar o relatório
        Dim Visualizador As New ImpRel

        'Declarar variáveis
        Dim MyReportDocument As ReportDocument
        Dim x As CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Criar uma nova instância do Cystal Reports
        MyReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Load do nome do relatório a abrir
        Main.CarregarRelatorio("Repro", MyReportDocument)

        'Verificar se o relatório foi definido
        If Not MyReportDocument Is Nothing Then
            Try

                'Definição de sort order
                x = MyReportDocument
                With x.DataDefinition
                    ' The report must already have at least one sort field, and OrdImprimir.Tabela
                    ' and Campo must name a table and a field of its database.
                    .SortFields(0).Field = MyReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(0).SortDirection = OrdImprimir.Ordem
                End With

                'Enviar os parâmetros de impressão
                With x.DataDefinition.FormulaFields

                    'Texto de cabeçalho
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F2329") & "'"

                    'Texto de rodapé
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                    .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"
                    .Item("res_dsc").Text = "'" & Funções.LoadImpString("F0137") & "'"
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                End With

                'Definição dos destinos de impressão
                Dim Ecrã As Boolean = ParaEcrã.Checked

                'Ecrã
                If Ecrã Then
                    'Load no form
                    With Visualizador
                        .CRViewer.ReportSource = MyReportDocument
                        .Text = Funções.LoadString("F2329")
                        .ShowDialog()
                    End With
                End If

                Dim Impresso As Boolean = ParaImpressora.Checked

                'Impressora
                If Impresso Then
                    Main.ImprimirRelatório(MyReportDocument)
                End If

            Catch ex As Exception
                Dim Msg As New Erro
                Msg.Produto = Principal.Produto
                Msg.CodErro.Text = ex.Message
                Msg.ShowDialog()
            Finally
                If MyReportDocument IsNot Nothing Then MyReportDocument.Close() : MyReportDocument.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "MetodosImpMotivosTrabPendente"
    ''' <summary>
    ''' Prints the pending-work reasons list. The sort from OrdImprimir is applied only if the
    ''' report has a sort field.
    ''' </summary>
    Public Sub ImprimirMotivosTrabalhoPendente()

        'Abrir form que irá mostrar o relatório
        Dim Visualizador As New ImpRel

        'Declarar variáveis
        Dim MyReportDocument As ReportDocument

        'Criar uma nova instância do Cystal Reports
        MyReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Load do nome do relatório a abrir
        Main.CarregarRelatorio("TrabPendente", MyReportDocument)

        'Verificar se o relatório foi definido
        If Not MyReportDocument Is Nothing Then
            Try

                With MyReportDocument

                    'Definição de sort order
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = MyReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Preencher FórmulasOrd impresso
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Formulas the report does not define are never reached, so this report
                        ' may leave out any of these names.
                        Select Case Campo.Name

                            'Texto de cabeçalho
                            Case "res_tit"
                                Campo.Text = "'" & Funções.LoadImpString("F2330") & "'"

                            'Texto de rodapé
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "res_cod"
                                Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"

                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    Next
                End With

                'Definição dos destinos de impressão
                Dim Ecrã As Boolean = ParaEcrã.Checked

                'Ecrã
                If Ecrã Then
                    'Load no form
                    With Visualizador
                        .CRViewer.ReportSource = MyReportDocument
                        .Text = Funções.LoadString("F2330")
                        .ShowDialog()
                    End With
                End If

                Dim Impresso As Boolean = ParaImpressora.Checked

                'Impressora
                If Impresso Then
                    Main.ImprimirRelatório(MyReportDocument)
                End If

            Catch ex As Exception
                Dim Msg As New Erro
                Msg.Produto = Principal.Produto
                Msg.CodErro.Text = ex.Message
                Msg.ShowDialog()
            Finally
                If MyReportDocument IsNot Nothing Then MyReportDocument.Close() : MyReportDocument.Dispose()
            End Try

        End If

    End Sub

#End Region


End Class
