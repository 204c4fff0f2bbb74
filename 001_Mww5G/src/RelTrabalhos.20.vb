' Prints or previews three variants of one Crystal Reports layout, loaded under the name "RelPed",
' and opens selector dialogs that fill the form's filter fields. Each report method runs the same
' sequence: load the layout through Main.CarregarRelatorio, narrow its record selection to the
' rows tagged with CodIntRelPedidos, fill the formula fields by name, then preview it in an ImpRel
' viewer, print it, or both, as ParaEcrã and ParaImpressora say. The variants differ only in the
' grouping field, the entity caption keys and, for the urgency variant, four extra labels. Each
' selector configures a dialog held on Principal, preselects from a control's current Tag, and on
' OK stores the choice and calls the matching Carregar method.
Imports PluginAcessos
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups by 'PriPedTrb' and fills four urgency labels from Propriedades.PedidosManParam; the
    ''' load, selection, output and cleanup steps match RelPedObjectos and RelPedSistema.
    ''' </summary>
    Public Sub RelPedGrauUrgencia()
        Dim DsEsq As String = String.Empty
        ' The viewer form is created before loading and disposed at the end, whether or not the
        ' preview was shown.
        Dim rRelatório As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim ReportOptions As ObsaRen.PedidosManParam = New ObsaRen.PedidosManParam

        ' The layout is loaded into Relatório, and everything below runs only if Relatório is
        ' still set afterwards.
        Main.CarregarRelatorio("RelPed", Relatório)
        If Relatório IsNot Nothing Then
            Try
                With Relatório
                    ' The added text starts with "AND" and has no leading space, so it joins
                    ' whatever selection formula the loaded layout already holds; with
                    ' CodIntRelPedidos = 57 it adds "AND {RelPTs.UltRegTrb} = 57".
                    .RecordSelectionFormula += "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos

                    ' The urgency labels come from the shared Propriedades.PedidosManParam object,
                    ' which replaces the fresh instance created above.
                    ReportOptions = Propriedades.PedidosManParam

                    ' Fields are matched by name, and any field without a Case keeps the text
                    ' stored in the layout. Each assigned value is wrapped in single quotes so
                    ' that Crystal reads it as a string literal.
                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0928") & "'"
                            Case "ExiRodEmp"
                                ' Values from settings or the form pass through FixString before
                                ' quoting, while LoadImpString captions are quoted as returned.
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                DsEsq = Funções.FixString(FiltroRel)
                                ' A CR becomes literal formula text that closes the literal, adds
                                ' a line feed and reopens it; the next Replace then drops every
                                ' LF, including the one in a CRLF pair. Example: "A"+CRLF+"B"
                                ' becomes 'A' + Chr(10) + 'B'. The Chr(10) inserted here is plain
                                ' text, so the second Replace leaves it alone.
                                DsEsq = Replace(DsEsq, Chr(13), "' + Chr(10) + '")
                                DsEsq = Replace(DsEsq, Chr(10), "")
                                Campo.Text = "'" & DsEsq & "'"
                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' grupo tells the layout which field to group on; this value is
                                ' what chiefly separates the three report methods.
                                Campo.Text = "'PriPedTrb'"
                            Case "res_entidade"
                                Campo.Text = "'" & Funções.LoadImpString("F0928") & "'"
                            Case "res_emerg"
                                ' GrauUrgencia01 to 04 map in order to res_emerg, res_urg,
                                ' res_normal and res_conv.
                                Campo.Text = "'" & Funções.FixString(ReportOptions.GrauUrgencia01) & "'"
                            Case "res_urg"
                                Campo.Text = "'" & Funções.FixString(ReportOptions.GrauUrgencia02) & "'"
                            Case "res_normal"
                                Campo.Text = "'" & Funções.FixString(ReportOptions.GrauUrgencia03) & "'"
                            Case "res_conv"
                                Campo.Text = "'" & Funções.FixString(ReportOptions.GrauUrgencia04) & "'"
                            Case "res_pedpen"
                                Campo.Text = "'" & Funções.LoadImpString("F2252") & "'"
                            Case "res_pedorc"
                                Campo.Text = "'" & Funções.LoadImpString("F2253") & "'"
                            Case "res_pedapr"
                                Campo.Text = "'" & Funções.LoadImpString("F2254") & "'"
                            Case "res_pedrej"
                                Campo.Text = "'" & Funções.LoadImpString("F2255") & "'"
                            Case "res_pedatn"
                                Campo.Text = "'" & Funções.LoadImpString("F1671") & "'"
                            Case "res_pedcon"
                                Campo.Text = "'" & Funções.LoadImpString("F2256") & "'"
                            Case "res_pedhis"
                                Campo.Text = "'" & Funções.LoadImpString("F2257") & "'"
                            Case "res_total"
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0095") & "'"
                            Case "res_graf2"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0928") & "'"
                            Case "grafico"
                                ' The checkbox state reaches the layout as the string 'True' or
                                ' 'False', not as a Boolean.
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                ' ParaEcrã and ParaImpressora are checked independently. With both set, the
                ' preview opens first and printing follows once it closes. With neither set, the
                ' fields are filled but nothing is output.
                If ParaEcrã.Checked Then
                    With rRelatório
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0928")
                        ' The title uses LoadString with the same keys that res_tit passes to
                        ' LoadImpString.
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                ' Any exception from filling fields, previewing or printing is shown in the error
                ' dialog as its message only, and the method then returns normally.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Finally closes and disposes the report on both success and failure. Because
                ' ShowDialog is modal, this happens only after the viewer has been closed.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
        rRelatório.Dispose()
    End Sub

    ''' <summary>
    ''' Groups by 'CodObjeto'. The caption keys depend on Principal.Produto: "AWW" or "AWWE" select
    ''' F1520 and F0617, and any other product selects F0196 and F0051.
    ''' </summary>
    Public Sub RelPedObjectos()
        Dim DsEsq As String = String.Empty
        Dim rRelatório As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Main.CarregarRelatorio("RelPed", Relatório)
        If Relatório IsNot Nothing Then
            Try
                With Relatório
                    .RecordSelectionFormula += "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos
                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                ' The same product test is repeated for res_graf2 and the viewer
                                ' title, so any change to it must be made in all three places to
                                ' keep the captions consistent.
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                DsEsq = Funções.FixString(FiltroRel)
                                DsEsq = Replace(DsEsq, Chr(13), "' + Chr(10) + '")
                                DsEsq = Replace(DsEsq, Chr(10), "")
                                Campo.Text = "'" & DsEsq & "'"
                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                Campo.Text = "'CodObjeto'"
                            Case "res_entidade"
                                ' The entity caption uses its own key pair, F0617 or F0051,
                                ' separate from the pair used in the title.
                                Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_pedpen"
                                Campo.Text = "'" & Funções.LoadImpString("F2252") & "'"
                            Case "res_pedorc"
                                Campo.Text = "'" & Funções.LoadImpString("F2253") & "'"
                            Case "res_pedapr"
                                Campo.Text = "'" & Funções.LoadImpString("F2254") & "'"
                            Case "res_pedrej"
                                Campo.Text = "'" & Funções.LoadImpString("F2255") & "'"
                            Case "res_pedatn"
                                Campo.Text = "'" & Funções.LoadImpString("F1671") & "'"
                            Case "res_pedcon"
                                Campo.Text = "'" & Funções.LoadImpString("F2256") & "'"
                            Case "res_pedhis"
                                Campo.Text = "'" & Funções.LoadImpString("F2257") & "'"
                            Case "res_total"
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0095") & "'"
                            Case "res_graf2"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                            Case "grafico"
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With rRelatório
                        .CRViewer.ReportSource = Relatório
                        ' This title repeats the product-dependent key choice made for res_tit.
                        .Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
        rRelatório.Dispose()
    End Sub

    ''' <summary>
    ''' Groups by 'CodSistem', with F0236 in the title and F0528 for the entity and second-chart
    ''' captions. Otherwise it works the same as RelPedGrauUrgencia without the urgency labels.
    ''' </summary>
    Public Sub RelPedSistema()
        Dim DsEsq As String = String.Empty
        Dim rRelatório As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Main.CarregarRelatorio("RelPed", Relatório)
        If Relatório IsNot Nothing Then
            Try
                With Relatório
                    ' The same selection suffix as the other variants, so all three report on the
                    ' same tagged rows.
                    .RecordSelectionFormula += "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos
                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0236") & "'"
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                DsEsq = Funções.FixString(FiltroRel)
                                DsEsq = Replace(DsEsq, Chr(13), "' + Chr(10) + '")
                                DsEsq = Replace(DsEsq, Chr(10), "")
                                Campo.Text = "'" & DsEsq & "'"
                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                Campo.Text = "'CodSistem'"
                            Case "res_entidade"
                                Campo.Text = "'" & Funções.LoadImpString("F0528") & "'"
                            Case "res_pedpen"
                                Campo.Text = "'" & Funções.LoadImpString("F2252") & "'"
                            Case "res_pedorc"
                                Campo.Text = "'" & Funções.LoadImpString("F2253") & "'"
                            Case "res_pedapr"
                                Campo.Text = "'" & Funções.LoadImpString("F2254") & "'"
                            Case "res_pedrej"
                                Campo.Text = "'" & Funções.LoadImpString("F2255") & "'"
                            Case "res_pedatn"
                                Campo.Text = "'" & Funções.LoadImpString("F1671") & "'"
                            Case "res_pedcon"
                                Campo.Text = "'" & Funções.LoadImpString("F2256") & "'"
                            Case "res_pedhis"
                                Campo.Text = "'" & Funções.LoadImpString("F2257") & "'"
                            Case "res_total"
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0095") & "'"
                            Case "res_graf2"
                                Campo.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0528") & "'"
                            Case "grafico"
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With rRelatório
                        .CRViewer.ReportSource = Relatório
                        ' The title keys must match the ones used for res_tit above, or the window
                        ' and the printed heading will differ.
                        .Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0236")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            End Try
        End If
        rRelatório.Dispose()
    End Sub

    ''' <summary>
    ''' Configures the shared tree dialog for a single, filter-mode choice. On OK it stores the
    ''' selected node's Tag in RegCentroCusto.CodCenCusto and reloads the display through
    ''' CarregarCentroCusto.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            ' The node is preselected only when the control's Tag is non-empty. Otherwise Nível1
            ' keeps whatever value the shared dialog held from an earlier call.
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' On OK this reads SelectedNode.Tag, so a node must be selected when the dialog
                ' returns OK.
                RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses a list dialog instead of a tree and stores the text of the first selected item in
    ''' RegCliente.CodCliente before calling CarregarCliente.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            ' The preselection reads CodCenCusto.Tag, the same control that SeleccionarCentroCusto
            ' checks.
            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' SelectedItems(0) throws if the dialog returns OK with no item selected.
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the chosen node's Tag back into CodEspecialidade.Tag, which is also the preselection
    ''' source the next time this runs. Only Parametrização is reset here; other dialog settings
    ''' stay as earlier callers left them.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            .Parametrização = False
            If CodEspecialidade.Tag <> "" Then .Nível1 = CodEspecialidade.Tag
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CodEspecialidade.Tag = .TVParam.SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Like SeleccionarEspecialidade, but it also clears MultiRubricas and RubApontamento on each
    ''' call before showing the shared rubric dialog, and it stores the result in CodRubrica.Tag.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = False
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub

End Class
