' Three methods of the print form build simple list reports with Crystal Reports. Each one loads a
' named layout through Main.CarregarRelatorio, adds the form's Condição to the record selection
' formula and applies the OrdImprimir sort to the layout's first sort field. It then fills the
' layout's formula fields with localized captions, the company name, the filter text and
' Descritivo. The finished report is shown in an ImpRel viewer, sent to Main.ImprimirRelatório, or
' both, depending on the ParaEcra and ParaImpressora check boxes. Errors are reported in an Erro
' dialog, and the report is closed and disposed in the Finally block.
Imports PluginAcessos.InterfacesPlugin
Imports ObsaRen
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports WinCtrl


Partial Public Class ImprimirReg
	Inherits System.Windows.Forms.Form


#Region "Listagens"

    'Simples
    Public Sub ImprimirListSimplesInventario()
        ' rs receives the filter text after it has been rewritten as the body of a Crystal string
        ' literal.
        Dim rs As String = String.Empty
        Dim visu As New ImpRel
        Dim report As New ReportDocument

        ' The name "Invent1" picks the inventory layout that CarregarRelatorio loads into report.
        Main.CarregarRelatorio("Invent1", report)

        If Not report Is Nothing Then
            Try
                With report
                    ' The layout's formula and Condição are joined as raw text with no separator,
                    ' so Condição must carry its own joining operator when the layout already has
                    ' a formula.
                    .RecordSelectionFormula += Condição
                    ' Only the first sort field is overridden. A layout with no sort fields
                    ' ignores the order chosen in OrdImprimir.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' A table or field name from OrdImprimir that the report's database lacks
                        ' raises an exception, which lands in the Catch below.
                        .DataDefinition.SortFields.Item(0).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                    End If
                    rs = Funções.FixString(Filtro)
                    ' Each carriage return closes the literal, adds a line feed and reopens the
                    ' literal. For example, "A" CR LF "B" becomes A' + Chr(10) + 'B, so
                    ' res_filtroimp later reads 'A' + Chr(10) + 'B' and prints on two lines.
                    rs = Replace(rs, vbCr, "' + Chr(10) + '")
                    ' Line feeds are removed after the carriage returns are handled, so a CR LF
                    ' pair yields only one break.
                    rs = Replace(rs, vbLf, "")
                    Dim Frm As FormulaFieldDefinition
                    ' Formula fields are matched by exact name. A field not named here keeps the
                    ' text stored in the layout. Every assigned value is wrapped in single quotes
                    ' so that Crystal reads it as a string literal.
                    For Each Frm In .DataDefinition.FormulaFields
                        If Frm.Name = "res_tit" Then
                            Frm.Text = "'" + Funções.LoadImpString("F2079") + "'"
                        ElseIf Frm.Name = "ExiRodEmp" Then
                            Frm.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Frm.Name = "res_filtro" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Frm.Name = "res_filtroimp" Then
                            Frm.Text = "'" + rs + "'"
                        ElseIf Frm.Name = "res_texto" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0083") + ":" + "'"
                        ElseIf Frm.Name = "res_textoimp" Then
                            Frm.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Frm.Name = "res_data" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf Frm.Name = "res_cod" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0181") + "'"
                        ElseIf Frm.Name = "res_dsc" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Frm.Name = "res_relz" Then
                            ' The " %" suffix sits inside the quotes, so it becomes part of the
                            ' caption text.
                            Frm.Text = "'" + Funções.LoadImpString("F0996") + " %'"
                        ElseIf Frm.Name = "res_ntk" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With

                'Output to screen?
                If ParaEcra.Checked = True Then
                    Dim visualizador As ImpRel = visu
                    visualizador.CRViewer.ReportSource = report
                    visualizador.Text = Funções.LoadString("F2079")
                    ' ShowDialog blocks, so when both outputs are chosen, printing starts only
                    ' after the viewer is closed.
                    visualizador.ShowDialog()
                End If
                'Output to printer?
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(report)
                End If
            Catch exc As Exception
                ' Only the exception message reaches the user. The method then continues through
                ' Finally and returns normally.
                Dim MsgErr = New Erro With {
                        .Produto = Principal.Produto
                    }
                MsgErr.CodErro.Text = exc.Message
                MsgErr.ShowDialog()
            Finally
                ' The colon puts Close and Dispose in the same single-line If, so neither runs
                ' when report is Nothing.
                If report IsNot Nothing Then report.Close() : report.Dispose()
            End Try
        End If
        ' The viewer form is disposed at the end whether it was shown or not.
        visu.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same steps as the inventory listing with layout "RegA1". It also fills language,
    ''' currency and per-column captions, and it handles the "Entidade" sort differently.
    ''' </summary>
    Public Sub ImprimirListSimplesRegAbastecimento()
        Dim rs As String = String.Empty
        Dim visu As New ImpRel
        Dim report As New ReportDocument

        Main.CarregarRelatorio("RegA1", report)

        If Not report Is Nothing Then
            Try
                With report
                    .RecordSelectionFormula += Condição
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' When the chosen field is "Entidade", the layout keeps its own first sort
                        ' field and only the direction from OrdImprimir is applied.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields.Item(0).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                    End If
                    rs = Funções.FixString(Filtro)
                    rs = Replace(rs, vbCr, "' + Chr(10) + '")
                    rs = Replace(rs, vbLf, "")
                    Dim Frm As FormulaFieldDefinition
                    For Each Frm In .DataDefinition.FormulaFields
                        If Frm.Name = "res_tit" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0751") + "'"
                        ElseIf Frm.Name = "ExiRodEmp" Then
                            Frm.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Frm.Name = "res_filtro" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Frm.Name = "res_filtroimp" Then
                            Frm.Text = "'" + rs + "'"
                        ElseIf Frm.Name = "res_texto" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0083") + ":" + "'"
                        ElseIf Frm.Name = "res_textoimp" Then
                            Frm.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Frm.Name = "idioma" Then
                            ' Propriedades.Idioma is converted to text and passed as a literal, so
                            ' the layout can branch on the language value.
                            Frm.Text = "'" + Funções.FixString(CStr(Propriedades.Idioma)) + "'"
                        ElseIf Frm.Name = "moeda" Then
                            ' "Local" is chosen only when MoedaLocal is non-empty and differs from
                            ' MoedaGlobal. For example, local "EUR" with global "USD" gives
                            ' "Local", while an empty local currency, or one equal to the global
                            ' currency, gives "Global".
                            Frm.Text = "'" + If(Not (Principal.MoedaLocal = "" OrElse Principal.MoedaLocal = Principal.MoedaGlobal), "Local", "Global") + "'"
                        ElseIf Frm.Name = "res_refdoc" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0136") + "'"
                        ElseIf Frm.Name = "res_item" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Frm.Name = "res_reg" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0112") + "'"
                        ElseIf Frm.Name = "res_valor" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0103") + "'"
                        ElseIf Frm.Name = "res_data" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf Frm.Name = "res_objecto" Then
                            ' Products "AWW" and "AWWE" use caption F0617 for the object column,
                            ' and every other product uses F0051.
                            Frm.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Frm.Name = "res_cencusto" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf Frm.Name = "res_rubrica" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf Frm.Name = "res_quant" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0117") + "'"
                        ElseIf Frm.Name = "res_total" Then
                            ' The colon is placed inside the literal, so the totals label ends in
                            ' ":".
                            Frm.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf Frm.Name = "res_ntk" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With

                'Output to screen?
                If ParaEcra.Checked = True Then
                    Dim visualizador As ImpRel = visu
                    With visualizador
                        .CRViewer.ReportSource = report
                        ' The viewer caption uses the same code, F0751, as the res_tit title
                        ' above.
                        .Text = Funções.LoadString("F0751")
                        .ShowDialog()
                    End With
                End If
                'Output to printer?
                If ParaImpressora.Checked = True Then
                    ' Printing uses the report as prepared above, including the appended selection
                    ' formula and the sort.
                    Main.ImprimirRelatório(report)
                End If
            Catch exc As Exception
                Dim MsgErr = New Erro With {
                            .Produto = Principal.Produto
                        }
                MsgErr.CodErro.Text = exc.Message
                MsgErr.ShowDialog()
            Finally
                ' Disposing here releases the report even when the viewer or the printer threw an
                ' exception.
                If report IsNot Nothing Then report.Close() : report.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The caller passes the layout name, so one method serves every layout that shares these
    ''' formula field names. The title comes from F0752.
    ''' </summary>
    Public Sub ImprimirListSimplesRegArtigo(ByVal ReportName As String)
        Dim rs As String = String.Empty
        Dim visu As New ImpRel
        Dim report As New ReportDocument

        Main.CarregarRelatorio(ReportName, report)

        If Not report Is Nothing Then
            Try
                With report
                    .RecordSelectionFormula += Condição
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' As in the refuelling listing, an "Entidade" order keeps the layout's own
                        ' sort field and applies only the direction.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields.Item(0).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' The filter text gets the same line-break rewrite as in the other two
                    ' listings before it is quoted into res_filtroimp.
                    rs = Funções.FixString(Filtro)
                    rs = Replace(rs, vbCr, "' + Chr(10) + '")
                    rs = Replace(rs, vbLf, "")
                    Dim Frm As FormulaFieldDefinition
                    For Each Frm In .DataDefinition.FormulaFields
                        If Frm.Name = "res_tit" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0752") + "'"
                        ElseIf Frm.Name = "ExiRodEmp" Then
                            Frm.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Frm.Name = "res_filtro" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Frm.Name = "res_filtroimp" Then
                            Frm.Text = "'" + rs + "'"
                        ElseIf Frm.Name = "res_texto" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0083") + ":" + "'"
                        ElseIf Frm.Name = "res_textoimp" Then
                            Frm.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Frm.Name = "idioma" Then
                            Frm.Text = "'" + Funções.FixString(CStr(Propriedades.Idioma)) + "'"
                        ElseIf Frm.Name = "moeda" Then
                            ' Same rule as the refuelling listing: "Local" only when a local
                            ' currency is set and differs from the global one.
                            Frm.Text = "'" + If(Not (Principal.MoedaLocal = "" OrElse Principal.MoedaLocal = Principal.MoedaGlobal), "Local", "Global") + "'"
                        ElseIf Frm.Name = "res_refdoc" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0136") + "'"
                        ElseIf Frm.Name = "res_item" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Frm.Name = "res_valor" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0103") + "'"
                        ElseIf Frm.Name = "res_data" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf Frm.Name = "res_ot" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf Frm.Name = "res_objecto" Then
                            ' The product test decides between F0617 and F0051 exactly as in the
                            ' refuelling listing.
                            Frm.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Frm.Name = "res_cencusto" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf Frm.Name = "res_rubrica" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf Frm.Name = "res_quant" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0117") + "'"
                        ElseIf Frm.Name = "res_total" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf Frm.Name = "res_ntk" Then
                            Frm.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With

                'Output to screen?
                If ParaEcra.Checked = True Then
                    Dim visualizador As ImpRel = visu
                    With visualizador
                        .CRViewer.ReportSource = report
                        ' The viewer caption and res_tit share code F0752, so the window title
                        ' matches the printed title.
                        .Text = Funções.LoadString("F0752")
                        .ShowDialog()
                    End With
                End If
                'Output to printer?
                If ParaImpressora.Checked = True Then
                    ' Printing is skipped when the printer box is unchecked. Screen output, if
                    ' chosen, has already finished by this point.
                    Main.ImprimirRelatório(report)
                End If
            Catch exc As Exception
                Dim MsgErr = New Erro With {
                            .Produto = Principal.Produto
                        }
                MsgErr.CodErro.Text = exc.Message
                ' The error dialog is modal, so the Finally cleanup waits until the user closes
                ' it.
                MsgErr.ShowDialog()
            Finally
                If report IsNot Nothing Then report.Close() : report.Dispose()
            End Try
        End If
    End Sub

#End Region

End Class
