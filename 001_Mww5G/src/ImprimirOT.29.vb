Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The short report ("Relatório" list entry 2, F1820) on the OTRel2 layout: dates, reading,
    ''' tasks and remarks of each order, for one order, the selected ones or the whole filter.
    ''' </summary>
    Public Sub ImprimirRelTelegráfico()
        ImprimirRelatorio("OTRel2", "", Funções.LoadString("F1821") & ": " & Funções.LoadString("F1820"), New Dictionary(Of String, String) From {
            {"res_tit", Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1820")},
            {"res_dataprog", Funções.LoadImpString("F0417") & ":"}, {"res_datainicio", Funções.LoadImpString("F0123") & ":"},
            {"res_datafim", Funções.LoadImpString("F0124") & ":"}, {"res_reg", Funções.LoadImpString("F1825") & ":"},
            {"res_tarefas", Funções.LoadImpString("F0936") & ":"}, {"res_obs", Funções.LoadImpString("F0134")},
            {"res_oelab", Funções.LoadImpString("F1824") & ":"}, {"res_oaprv", Funções.LoadImpString("F1669") & ":"}})
    End Sub

    ''' <summary>
    ''' The labour report grouped by cost centre, as ImprimirRelTrabCliente is by client: only orders
    ''' of an internal entity (FlgTipEnt 'I') with a cost centre.
    ''' </summary>
    Public Sub ImprimirRelTrabCenCusto()
        ImprimirRelatorio("OTRelTrab", "AND ({Calibra.FlgTipEnt} = 'I') AND (Not IsNull({Calibra.CodCenCst})) AND ({Calibra.CodCenCst} <> '') ", Funções.LoadString("F3048"), New Dictionary(Of String, String) From {
            {"res_tit", Funções.LoadImpString("F3048")},
            {"res_grupo", Funções.LoadImpString("F0052")}, {"grupo1", "CodCenCst"},
            {"res_ot", Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124")},
            {"res_mobhh", Funções.LoadImpString("F0125")}, {"res_maoobra", Funções.LoadImpString("F0044")},
            {"res_artigo", Funções.LoadImpString("F0431")}, {"res_outro", Funções.LoadImpString("F0674")},
            {"res_tot", Funções.LoadImpString("F0100")}, {"res_subtotal", Funções.LoadImpString("F0142") & ":"},
            {"res_total", Funções.LoadImpString("F0100") & ":"}})
    End Sub

    ''' <summary>
    ''' Loads a report, selects the orders as the other reports of this window do (one order, the
    ''' selected ones, or the window's condition) plus Condicao, fills the common formula fields and
    ''' the given ones (as Crystal string literals), and shows or prints it.
    ''' </summary>
    Private Sub ImprimirRelatorio(ByVal Nome As String, ByVal Condicao As String, ByVal Titulo As String, ByVal Formulas As Dictionary(Of String, String))
        Dim Rpt As New ReportDocument
        Main.CarregarRelatorio(Nome, Rpt)
        If Rpt Is Nothing Then Exit Sub
        Try
            Dim FiltroImp As String = Funções.FixString(Filtro).Replace(vbCr, "' + Chr(10) + '").Replace(vbLf, "")
            With Rpt.DataDefinition
                If OpUm.Checked Then
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' " & Condicao
                    If Me.Tag <> "Pedidos" Then FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpSel.Checked Then
                    .RecordSelectionFormula &= FiltroOTSeleccionadas() & Condicao
                    FiltroImp = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula &= Condição & Condicao
                End If
            End With
            Formulas("ExiRodEmp") = Funções.FixString(Propriedades.NomeEmpresa)
            Formulas("res_filtro") = Funções.LoadImpString("F0085")
            Formulas("res_filtroimp") = FiltroImp
            Formulas("res_texto") = Funções.LoadImpString("F0083") & ":"
            Formulas("res_textoimp") = Funções.FixString(Descritivo)
            Formulas("idioma") = Funções.FixString(CStr(Propriedades.Idioma))
            Formulas("res_ntk") = Funções.LoadImpString("F0020")
            For Each Campo As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                If Formulas.ContainsKey(Campo.Name) Then Campo.Text = "'" & Formulas(Campo.Name) & "'"
            Next
            If ParaEcrã.Checked Then
                With New ImpRel
                    .CRViewer.ReportSource = Rpt
                    .Text = Titulo
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then Main.ImprimirRelatório(Rpt)
        Catch ex As Exception
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
        End Try
    End Sub

End Class
