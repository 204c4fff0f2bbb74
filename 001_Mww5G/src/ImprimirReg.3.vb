' Prints reports for several kinds of register (inventories, supply records, article movements,
' hours, other costs, warehouse exits and transfers) from one dialog. OK_Click reads the form's
' Tag to pick the register family, then uses the four option buttons and the CBGrupo3/CBGrupo4
' combo indexes to choose the print routine and the report name it receives. Descritivo is cleared
' whenever the option changes and is filled by Texto_Click; report routines such as
' ImprimirArtigosInventario copy it into a report formula. CarregarHoras writes grouped hour
' totals into RelCadapHH under a new code that the caller's report can read.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Classes Formulário"

#Region " Windows Form Properties & Designer Generated Code "

    ''' <summary>
    ''' Each option is tested with its own If, not ElseIf, so the tests carry on after the first
    ''' match. A Tag that matches none of the families prints nothing, and the dialog stays open
    ''' unless FecharRelatorios is set.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' The wait cursor and the disabled OK button hold while the report runs, which stops a
        ' second click from starting another print; both are restored after the last branch.
        Me.Cursor = Cursors.WaitCursor
        OK.Enabled = False

        ' Inventários
        If Tag = "Inventarios" Then
            ' For inventories, option 3 prints the article lines of the inventory and option 4
            ' prints the inventory report; neither of them uses a combo.
            If Opcao1.Checked Then ImprimirFichaInventario()
            If Opcao2.Checked Then ImprimirListSimplesInventario()
            If Opcao3.Checked Then ImprimirArtigosInventario()
            If Opcao4.Checked Then ImprimirRelInventario()
        End If

        ' Registos de Abastecimento
        If Tag = "RegAbastecimento" Then
            If Opcao1.Checked Then ImprimirFichaRegAbastecimento()
            If Opcao2.Checked Then ImprimirListSimplesRegAbastecimento()
            ' In this family option 3 goes straight to the consumption report and does not use
            ' CBGrupo3.
            If Opcao3.Checked Then ImprimirRelConsumos()
            If Opcao4.Checked Then
                ' The combo index picks the grouping of the detailed list, so the Case order must
                ' match the order of the combo items. An index outside the listed cases, such as
                ' -1 when nothing is selected, prints nothing.
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegAbastecimentoDocCusto()
                    Case 1 : ImprimirListDetRegAbastecimentoOperador()
                    Case 2 : ImprimirListDetRegAbastecimentoRubrica()
                    Case 3 : ImprimirListDetRegAbastecimentoObjecto()
                    Case 4 : ImprimirListDetRegAbastecimentoCenCusto()
                    Case 5 : ImprimirListDetRegAbastecimentoCliente()
                End Select
            End If
        End If

        ' Registos de Movimentos de Artigos
        If Tag = "RegArtigo" Then
            ' The article routines are shared with the original-movements family and are told
            ' apart only by the report name. "RegMF", "RegM1" and "RegM2" here correspond to
            ' "RegOrgF", "RegOrg1" and "RegOrg2" below. This family has no option 3 branch.
            If Opcao1.Checked Then ImprimirFichaRegArtigo("RegMF")
            If Opcao2.Checked Then ImprimirListSimplesRegArtigo("RegM1")
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegArtigoDocCusto("RegM2")
                    Case 1 : ImprimirListDetRegArtigoArtigo("RegM2")
                    Case 2 : ImprimirListDetRegArtigoRubrica("RegM2")
                    Case 3 : ImprimirListDetRegArtigoOT("RegM2")
                    Case 4 : ImprimirListDetRegArtigoObjecto("RegM2")
                    Case 5 : ImprimirListDetRegArtigoCenCusto("RegM2")
                    Case 6 : ImprimirListDetRegArtigoCliente("RegM2")
                End Select
            End If
        End If

        ' Registos de Movimentos Originais de Artigos
        If Tag = "RegMOrg" Then
            If Opcao1.Checked Then ImprimirFichaRegArtigo("RegOrgF")
            If Opcao2.Checked Then ImprimirListSimplesRegArtigo("RegOrg1")
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegArtigoDocCusto("RegOrg2")
                    ' This combo has an extra Fornecedor entry at index 1, which moves every later
                    ' grouping up by one. For example, Artigo is index 2 here but index 1 for
                    ' RegArtigo.
                    Case 1 : ImprimirListDetRegArtigoFornecedor("RegOrg2")
                    Case 2 : ImprimirListDetRegArtigoArtigo("RegOrg2")
                    Case 3 : ImprimirListDetRegArtigoRubrica("RegOrg2")
                    Case 4 : ImprimirListDetRegArtigoOT("RegOrg2")
                    Case 5 : ImprimirListDetRegArtigoObjecto("RegOrg2")
                    Case 6 : ImprimirListDetRegArtigoCenCusto("RegOrg2")
                    Case 7 : ImprimirListDetRegArtigoCliente("RegOrg2")
                End Select
            End If
        End If

        ' Registos de Horas
        If Tag = "RegHH" Then
            If Opcao1.Checked Then ImprimirFichaRegHH("RegHF")
            If Opcao2.Checked Then ImprimirListSimplesRegHH("RegH1")
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegHHDocCusto("RegH2")
                    Case 1 : ImprimirListDetRegHHFuncionario("RegH2")
                    ' The per-employee-per-day list takes no report name, so it prints the same
                    ' report for both hour families.
                    Case 2 : ImprimirListDetRegHHFuncionarioDia()
                    Case 3 : ImprimirListDetRegHHRubrica("RegH2")
                    Case 4 : ImprimirListDetRegHHOT("RegH2")
                    Case 5 : ImprimirListDetRegHHTipoTrabalho("RegH2")
                    Case 6 : ImprimirListDetRegHHObjecto("RegH2")
                    Case 7 : ImprimirListDetRegHHCenCusto("RegH2")
                    Case 8 : ImprimirListDetRegHHCliente("RegH2")
                End Select
            End If
        End If

        ' Registos Originais de Horas
        If Tag = "RegHOrg" Then
            If Opcao1.Checked Then ImprimirFichaRegHH("RegOrgF")
            If Opcao2.Checked Then ImprimirListSimplesRegHH("RegOrg1")
            ' Only the original-hours family uses CBGrupo3. Its index chooses one of five hour
            ' summaries.
            If Opcao3.Checked Then
                Select Case CBGrupo3.SelectedIndex
                    Case 0 : ImprimirHorasFuncionario()
                    Case 1 : ImprimirHorasOT()
                    Case 2 : ImprimirHorasObjecto()
                    Case 3 : ImprimirHorasCentroCusto()
                    Case 4 : ImprimirHorasCliente()
                End Select
            End If
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegHHDocCusto("RegOrg2")
                    ' Fornecedor is inserted at index 1, so Funcionario is index 2 here but index
                    ' 1 in RegHH, and the daily list moves from index 2 to index 3.
                    Case 1 : ImprimirListDetRegHHFornecedor("RegOrg2")
                    Case 2 : ImprimirListDetRegHHFuncionario("RegOrg2")
                    Case 3 : ImprimirListDetRegHHFuncionarioDia()
                    Case 4 : ImprimirListDetRegHHRubrica("RegOrg2")
                    Case 5 : ImprimirListDetRegHHOT("RegOrg2")
                    Case 6 : ImprimirListDetRegHHTipoTrabalho("RegOrg2")
                    Case 7 : ImprimirListDetRegHHObjecto("RegOrg2")
                    Case 8 : ImprimirListDetRegHHCenCusto("RegOrg2")
                    Case 9 : ImprimirListDetRegHHCliente("RegOrg2")
                End Select
            End If
        End If

        ' Registos de Outros Custos
        If Tag = "RegOutros" Then
            If Opcao1.Checked Then ImprimirFichaRegOutros("RegOF")
            If Opcao2.Checked Then ImprimirListSimplesRegOutros("RegO1")
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegOutroDocCusto("RegO2")
                    Case 1 : ImprimirListDetRegOutroRubrica("RegO2")
                    Case 2 : ImprimirListDetRegOutroOT("RegO2")
                    Case 3 : ImprimirListDetRegOutroObjecto("RegO2")
                    Case 4 : ImprimirListDetRegOutroCenCusto("RegO2")
                    Case 5 : ImprimirListDetRegOutroCliente("RegO2")
                End Select
            End If
        End If

        ' Registos Originais de Outros Custos
        If Tag = "RegOOrg" Then
            If Opcao1.Checked Then ImprimirFichaRegOutros("RegOrgF")
            If Opcao2.Checked Then ImprimirListSimplesRegOutros("RegOrg1")
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetRegOutroDocCusto("RegOrg2")
                    ' As with the other original registers, Fornecedor at index 1 moves the other
                    ' groupings up by one compared with RegOutros.
                    Case 1 : ImprimirListDetRegOutroFornecedor("RegOrg2")
                    Case 2 : ImprimirListDetRegOutroRubrica("RegOrg2")
                    Case 3 : ImprimirListDetRegOutroOT("RegOrg2")
                    Case 4 : ImprimirListDetRegOutroObjecto("RegOrg2")
                    Case 5 : ImprimirListDetRegOutroCenCusto("RegOrg2")
                    Case 6 : ImprimirListDetRegOutroCliente("RegOrg2")
                End Select
            End If
        End If

        ' Saídas para Abastecimento do Armazém
        If Tag = "SaidasArmazemAbastecimento" Then
            ' The warehouse-exit and transfer routines take no report name, because each family
            ' has its own set of methods.
            If Opcao1.Checked Then ImprimirFichaSaidaArmazemAbastecimento()
            If Opcao2.Checked Then ImprimirListSimplesSaidasArmazemAbastecimento()
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetSaidasArmazemAbastecimentoDocCusto()
                    Case 1 : ImprimirListDetSaidasArmazemAbastecimentoFuncionario()
                    Case 2 : ImprimirListDetSaidasArmazemAbastecimentoArtigo()
                    Case 3 : ImprimirListDetSaidasArmazemAbastecimentoObjecto()
                    Case 4 : ImprimirListDetSaidasArmazemAbastecimentoEntidade()
                    Case 5 : ImprimirListDetSaidasArmazemAbastecimentoRubrica()
                End Select
            End If
        End If

        ' Saídas para Movimentos de Artigos
        If Tag = "SaidasArmazemArtigo" Then
            If Opcao1.Checked Then ImprimirFichaSaidaArmazemArtigo()
            If Opcao2.Checked Then ImprimirListSimplesSaidasArmazemArtigo()
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    Case 0 : ImprimirListDetSaidasArmazemArtigoDocCusto()
                    Case 1 : ImprimirListDetSaidasArmazemArtigoFuncionario()
                    Case 2 : ImprimirListDetSaidasArmazemArtigoArtigo()
                    Case 3 : ImprimirListDetSaidasArmazemArtigoOT()
                    Case 4 : ImprimirListDetSaidasArmazemArtigoObjecto()
                    Case 5 : ImprimirListDetSaidasArmazemArtigoEntidade()
                    Case 6 : ImprimirListDetSaidasArmazemArtigoRubrica()
                End Select
            End If
        End If

        ' Transferências entre Armazéns
        If Tag = "TransferenciasArmazem" Then
            If Opcao1.Checked Then ImprimirFichaTransferenciaArmazem()
            If Opcao2.Checked Then ImprimirListSimplesTransferenciasArmazem()
            If Opcao4.Checked Then
                Select Case CBGrupo4.SelectedIndex
                    ' Transfers offer only two groupings, so any combo index other than 0 or 1
                    ' prints nothing.
                    Case 0 : ImprimirListDetTransferenciasArmazemArmazem()
                    Case 1 : ImprimirListDetTransferenciasArmazemFuncionario()
                End Select
            End If
        End If

        OK.Enabled = True
        Me.Cursor = Cursors.Default

        ' When FecharRelatorios is set, giving DialogResult a value closes a dialog that was shown
        ' with ShowDialog, so the form closes after printing instead of waiting for the next
        ' request.
        If Propriedades.FecharRelatorios Then DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' This handler serves all four options. Clearing Descritivo on any change stops text typed for
    ''' one report type from being printed on another.
    ''' </summary>
    Private Sub Opção1_CheckedChanged(sender As Object, e As EventArgs) Handles Opcao1.CheckedChanged,
        Opcao2.CheckedChanged, Opcao3.CheckedChanged, Opcao4.CheckedChanged

        ' **************************************************************************************************
        ' APAGAR INFORMAÇÃO ANTERIOR
        ' **************************************************************************************************

        Descritivo = ""

    End Sub

    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click

        ' **************************************************************************************************
        ' INSERIR DESCRITIVO
        ' **************************************************************************************************

        Dim Msg As String = String.Empty

        ' The prompt is built from the caption of the first checked option. For the grouped
        ' options it also includes the combo text, so the user can see which report the text is
        ' for.
        If Opcao1.Checked Then
            Msg = Opcao1.Text
        ElseIf Opcao2.Checked Then
            Msg = Opcao2.Text
        ElseIf Opcao3.Checked Then
            ' The CBGrupo3 text is added only when that combo is visible, because option 3 is not
            ' grouped in every family.
            Msg = Opcao3.Text + If(CBGrupo3.Visible, " " + CBGrupo3.Text, "")
        ElseIf Opcao4.Checked Then
            Msg = Opcao4.Text + " " + CBGrupo4.Text
        End If

        ' InputBox returns an empty string when the user cancels, so cancelling also clears any
        ' earlier text. The title uses the same string code F0083 that the reports use as the
        ' label for this text.
        Descritivo = InputBox(Msg, Funções.LoadString("F0083"))

    End Sub

#End Region

#End Region

#Region "Relatórios"

#Region " Funções Auxiliares "

    ''' <summary>
    ''' Sums TotMaobra for hour records (CodTipReg 'H'), grouped by the column named in Campo and by
    ''' CodFactor. It inserts one RelCadapHH row per group, stamped with a new code in UltRegTrb,
    ''' and returns that code. Campo is placed as-is into the SQL and is also used as the RelCadapHH
    ''' column name, so it must exist under the same name in both tables.
    ''' </summary>
    Public Function CarregarHoras(Campo As String) As Integer

        ' **************************************************************************************************
        ' CARREGAR HORAS
        ' **************************************************************************************************

        Dim CodReg As Integer = Funções.CalcularCódigoRelHoras()
        Dim SQLs As String = String.Empty
        Dim FlgTipEnt As String = String.Empty
        ' A VB array declared with upper bound 3 has four elements, 0 to 3. The same array is
        ' reused for every row, and all four entries are overwritten each time before the insert.
        Dim Param(3) As ObsaRen.Functions.Param

        ' Obter flag do tipo de entidade
        If Campo = "CodCenCst" Then
            FlgTipEnt = "AND Cadap.FlgTipEnt = 'I' "
        ElseIf Campo = "CodCliNte" Then
            FlgTipEnt = "AND Cadap.FlgTipEnt = 'E' "
        End If

        ' Instruções SQL
        If NRegistos <> "" Then
            SQLs = "SELECT Cadap." + Campo + ", Cadap.CodFactor, SUM(Cadap.TotMaobra) AS Total " _
                + "FROM Cadap WHERE " _
                + "Cadap.UltAptReg IN (SELECT " + NRegistos + " Cadap.UltAptReg FROM " _
                + "((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " _
                + "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                + "WHERE Cadap.CodTipReg = 'H' " + FlgTipEnt + "AND " _
                + "(NOT Cadap." + Campo + " IS NULL AND Cadap." + Campo + " <> '') " + CondiçãoReg _
                + "ORDER BY Cadap.DatAptReg DESC) " _
                + "GROUP BY Cadap." + Campo + ", Cadap.CodFactor ORDER BY Cadap." + Campo + ", Cadap.CodFactor"
        Else
            SQLs = "SELECT Cadap." + Campo + ", Cadap.CodFactor, SUM(Cadap.TotMaobra) AS Total " _
                + "FROM ((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " _
                + "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                + "WHERE Cadap.CodTipReg = 'H' " + FlgTipEnt + "AND " _
                + "(NOT Cadap." + Campo + " IS NULL AND Cadap." + Campo + " <> '') " + CondiçãoReg _
                + "GROUP BY Cadap." + Campo + ", Cadap.CodFactor ORDER BY Cadap." + Campo + ", Cadap.CodFactor"
        End If

        ' Carregar Cadaps
        Using Rst As DataSet = Funções.BDSelect(SQLs)
            ' When no table comes back, nothing is inserted, but the code is still recorded and
            ' returned, so the report runs against an empty set.
            If Rst.Tables.Count <> 0 Then
                ' Any exception ends the loop and is discarded. Groups inserted before the failure
                ' stay in RelCadapHH under the returned code.
                Try
                    For Each Reg As DataRow In Rst.Tables(0).Rows
                        ' Reg(Campo) is an Object, so comparing it with "" uses late-bound string
                        ' comparison. The null test comes first because AndAlso skips the
                        ' comparison when it fails.
                        If Not Reg.IsNull(Campo) AndAlso Reg(Campo) <> "" Then
                            Param(0).Campo = "UltRegTrb"
                            Param(0).Tipo = DbType.Double
                            Param(0).Valor = CodReg
                            Param(1).Campo = Campo
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = Reg(Campo)
                            Param(2).Campo = "CodFactor"
                            Param(2).Tipo = DbType.Double
                            ' A null factor or total is stored as 0. For example, group "C01" with
                            ' factor 2 and rows of 3.5 and 4 hours is inserted as NroHorRel 7.5.
                            Param(2).Valor = If(Not Reg.IsNull("CodFactor"), Reg("CodFactor"), 0)
                            Param(3).Campo = "NroHorRel"
                            Param(3).Tipo = DbType.Double
                            Param(3).Valor = If(Not Reg.IsNull("Total"), Reg("Total"), 0)
                            Funções.BDInserir("RelCadapHH", Param)
                        End If
                    Next
                Catch ex As Exception
                    ' NADA
                End Try
            End If
            Rst.Clear()
        End Using

        ' The code is added to Relatorios whether or not any row was inserted.
        Relatorios.Add(CodReg)

        Return CodReg

    End Function

#End Region

    ''' <summary>
    ''' Loads the "Invent2" report, adds the current selection condition and sort order, and fills
    ''' the label formulas of the main report and of its "Artigos" subreport with localised text. It
    ''' then shows the report in a viewer and/or sends it to the printer.
    ''' </summary>
    Public Sub ImprimirArtigosInventario()

        ' **************************************************************************************************
        ' IMPRIME ARTIGOS DE INVENTÁRIO
        ' **************************************************************************************************

        Dim StrFiltro As String = String.Empty
        Dim Form As New ImpRel
        Dim Rpt As New ReportDocument
        ' CarregarRelatorio loads the report definition into the ReportDocument created just
        ' above.
        Main.CarregarRelatorio("Invent2", Rpt)

        ' Everything that follows needs a loaded report. Without one, nothing is shown or printed,
        ' and only the viewer form is disposed.
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    ' Condição is appended to the report's existing selection formula, so it has
                    ' to be formula text that can continue that expression.
                    .RecordSelectionFormula += Condição

                    ' Only the first sort field is replaced, using the table, field and direction
                    ' from OrdImprimir. A report with no sort fields keeps none.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    StrFiltro = Funções.FixString(Filtro)
                    ' Each CR becomes the Crystal concatenation "' + Chr(10) + '", and the LF that
                    ' follows is then removed. So "A", CR, LF, "B" becomes the formula 'A' +
                    ' Chr(10) + 'B', a single line break inside the quoted literal.
                    StrFiltro = Replace(StrFiltro, Chr(13), "' + Chr(10) + '")
                    StrFiltro = Replace(StrFiltro, Chr(10), "")

                    ' Each known formula name gets a literal Crystal string wrapped in single
                    ' quotes. Formulas not listed here keep the text stored in the report.
                    For Each Report As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Report.Name = "res_tit" Then
                            Report.Text = "'" + Funções.LoadImpString("F2077") + "'"
                        ElseIf Report.Name = "ExiRodEmp" Then
                            Report.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Report.Name = "res_filtro" Then
                            Report.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Report.Name = "res_filtroimp" Then
                            Report.Text = "'" + StrFiltro + "'"
                        ElseIf Report.Name = "res_texto" Then
                            Report.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Report.Name = "res_textoimp" Then
                            Report.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Report.Name = "res_armaze" Then
                            Report.Text = "'" + Funções.LoadImpString("F1943") + ":'"
                        ElseIf Report.Name = "res_data" Then
                            Report.Text = "'" + Funções.LoadImpString("F0104") + ":'"
                        ElseIf Report.Name = "res_relz" Then
                            ' This label adds " %:" to the loaded text, because the field shows a
                            ' percentage.
                            Report.Text = "'" + Funções.LoadImpString("F0996") + " %:'"
                        ElseIf Report.Name = "res_ntk" Then
                            Report.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                    ' Only the subreport named "Artigos" is customised. Unlike the main report,
                    ' its sort is changed only when OrdImprimir1 supplies both a table and a
                    ' field.
                    For Each Report1 As ReportDocument In .Subreports
                        If Report1.Name = "Artigos" Then

                            If Report1.DataDefinition.SortFields.Count >= 1 AndAlso Not String.IsNullOrEmpty(OrdImprimir1.Tabela) _
                                AndAlso Not String.IsNullOrEmpty(OrdImprimir1.Campo) Then
                                Report1.DataDefinition.SortFields(0).Field = Report1.Database.Tables(OrdImprimir1.Tabela).Fields(OrdImprimir1.Campo)
                                Report1.DataDefinition.SortFields(0).SortDirection = OrdImprimir1.Ordem
                            End If

                            For Each Report2 As FormulaFieldDefinition In Report1.DataDefinition.FormulaFields
                                If Report2.Name = "res_cod" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F0045") + "'"
                                ElseIf Report2.Name = "res_dsc" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F3373") + "'"
                                ElseIf Report2.Name = "res_local" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F2018") + "'"
                                ElseIf Report2.Name = "res_cont" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F0192") + "'"
                                ElseIf Report2.Name = "res_und" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F0166") + "'"
                                ElseIf Report2.Name = "res_cst" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F0118") + "'"
                                ElseIf Report2.Name = "res_elab" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F1824") + "'"
                                ElseIf Report2.Name = "res_data" Then
                                    Report2.Text = "'" + Funções.LoadImpString("F0104") + "'"
                                ElseIf Report2.Name = "idioma" Then
                                    ' The language setting is converted to text and passed as a
                                    ' quoted literal, like the other labels.
                                    Report2.Text = "'" + Funções.FixString(CStr(Propriedades.Idioma)) + "'"
                                End If
                            Next
                        End If
                    Next

                End With

                ' Screen and printer are checked independently. When both are chosen, the modal
                ' viewer is shown first and the report is printed after it closes.
                If ParaEcra.Checked Then
                    With Form
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F2077")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then Main.ImprimirRelatório(Rpt)
            Catch ex As Exception
                ' Any error while customising, showing or printing the report is shown in the
                ' ObsaRen error dialog with its message, and the cleanup below still runs.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If

        ' The viewer form is disposed in every case. The report is closed before it is disposed,
        ' which releases the loaded report document.
        Form.Dispose()
        If Not Rpt Is Nothing Then
            Rpt.Close()
            Rpt.Dispose()
        End If

    End Sub

#End Region

End Class
