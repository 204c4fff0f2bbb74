' Fills a Crystal Reports document from a named template and sends it to the screen, the printer
' or both. The template is loaded through Main.CarregarRelatorio. The form's own state then shapes
' the report: Condição and OrdImprimir set the record selection and sorting, and Filtro,
' Descritivo, Produto, MoedaLocal and MoedaGlobal set the formula texts. These values must
' therefore be set before the call. Output goes through the modal ImpRel viewer and then
' Main.ImprimirRelatório. Any exception is shown in an ObsaRen.Erro form, and the report is closed
' and disposed on every path through the Try block.
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.PowerPacks


Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Imprimir Ficha Registo Artigo"
    ''' <summary>
    ''' Loads the named template, applies the caller's condition and sort order, and fills the label
    ''' formulas. It then shows the report, prints it, or both, depending on the output choice.
    ''' </summary>
    Public Sub ImprimirFichaRegArtigo(ByVal ReportName As String)
        ' Objectivo   : Imprimir Ficha de Registo Artigo

        Dim ImpString As String = String.Empty
        ' The viewer form is created before the report is loaded, but it is only used when
        ' ParaEcra is checked. It is disposed at the end of the method in every case, even when
        ' nothing was shown.
        Dim rpt As New ImpRel ' ficha de registo artigo

        ' CarregarRelatorio receives this instance and loads the template named by ReportName into
        ' it. All later settings act on that loaded report.
        Dim myReport As New ReportDocument
        Main.CarregarRelatorio(ReportName, myReport)
        ' When the reference is Nothing, the report is neither shown nor printed, and only the
        ' viewer form is disposed.
        If Not myReport Is Nothing Then
            Try
                'The first thing to do is change the query statement for the main report.
                Dim di As FormulaFieldDefinition
                ' The selection formula, the sort and the formula texts are all set before either
                ' output runs. The screen and the printer therefore get the same report.
                With myReport

                    ' Condição is appended to the template's own selection formula with nothing in
                    ' between, so it must bring its own leading operator. An empty value leaves
                    ' the template formula unchanged.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    ' Only the first sort field is changed, and only when the template defines
                    ' one.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' For "Entidade" the template's own sort field is kept, but the direction
                        ' below is still applied.
                        If OrdImprimir.Campo = "Entidade" Then
                            'nada
                        Else
                            'ordenar
                            .DataDefinition _
                                .SortFields(0).Field _
                                = myReport.Database.Tables(OrdImprimir.Tabela). _
                                    Fields(OrdImprimir.Campo)
                        End If
                        ' OrdImprimir.Ordem is assigned directly as the SortDirection, so it must
                        ' hold a value the report engine accepts for that property.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem

                    End If

                    ' FixString runs before the replacements, so the quote marks inserted below
                    ' are not passed through it.
                    ImpString = Funções.FixString(Filtro)
                    ' This turns a line break into a break inside the formula. Take "A" CR LF "B":
                    ' it becomes A' + Chr(10) + ' LF B here, then A' + Chr(10) + 'B after the next
                    ' line. Quoted at res_filtroimp, this gives the formula 'A' + Chr(10) + 'B'.
                    ImpString = Replace(ImpString, Chr(13), "' + Chr(10) + '")
                    ' The next line removes every line feed, including those left from CR LF
                    ' pairs. A line ended by a lone LF is therefore joined to the next line with
                    ' no break.
                    ImpString = Replace(ImpString, Chr(10), "")

                    '2.10.2005
                    For Each di In .DataDefinition.FormulaFields
                        ' Each formula field gets a Crystal string literal in single quotes. A
                        ' colon, where wanted, goes inside the quotes. Formula names not listed
                        ' here keep the text from the template.
                        If di.Name = "res_tit" Then
                            ' The texts returned by LoadImpString are placed between the quotes as
                            ' they come, without passing through FixString.
                            di.Text = "'" & Funções.LoadImpString("F0726") & "'"
                        ElseIf di.Name = "ExiRodEmp" Then
                            ' Free text from outside the label lookup is passed through FixString
                            ' before quoting. The same is done for Descritivo and Idioma below.
                            di.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf di.Name = "res_filtro" Then
                            di.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf di.Name = "res_filtroimp" Then
                            ' ImpString already carries its own closing and reopening quotes from
                            ' the replacements above. Wrapping it here completes a valid
                            ' concatenation.
                            di.Text = "'" & ImpString & "'"

                        ElseIf di.Name = "res_texto" Then
                            di.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf di.Name = "res_textoimp" Then
                            di.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf di.Name = "idioma" Then
                            di.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf di.Name = "moeda" Then
                            '2.10.2005
                            di.Text = "'" & If((MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal), "Local", "Global") & "'"

                        ElseIf di.Name = "res_a" Then
                            di.Text = "'" & Funções.LoadImpString("F0109") & "'"
                        ElseIf di.Name = "res_h" Then
                            di.Text = "'" & Funções.LoadImpString("F0110") & "'"
                        ElseIf di.Name = "res_m" Then
                            di.Text = "'" & Funções.LoadImpString("F0111") & "'"
                        ElseIf di.Name = "res_o" Then
                            ' res_o and res_registo use the same lookup code and the same form,
                            ' with no colon. Some other pairs differ only by the trailing colon,
                            ' such as res_artigo and res_art, res_outros and res_item, and
                            ' res_dscgastos and res_dsc.
                            di.Text = "'" & Funções.LoadImpString("F0112") & "'" 'Entidade:
                        ElseIf di.Name = "res_doccst" Then
                            di.Text = "'" & Funções.LoadImpString("F0041") & "'"

                        ElseIf di.Name = "res_coddoccst" Then
                            di.Text = "'" & Funções.LoadImpString("F0113") & ":'" 'Número
                        ElseIf di.Name = "res_dscgastos" Then
                            di.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                        ElseIf di.Name = "res_forncd" Then
                            di.Text = "'" & Funções.LoadImpString("F0013") & ":'"

                        ElseIf di.Name = "res_abastecimento" Then
                            di.Text = "'" & Funções.LoadImpString("F0043") & "'"
                        ElseIf di.Name = "res_objecto" Then
                            ' The AWW and AWWE products use a different label for this field, and
                            ' also for res_condutor below.
                            di.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf di.Name = "res_condutor" Then
                            ' As with res_objecto, the product check only chooses between two
                            ' lookup codes. Every other product gets the second code.
                            di.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300")) & ":'"
                        ElseIf di.Name = "res_combus" Then
                            di.Text = "'" & Funções.LoadImpString("F0116") & ":'"
                        ElseIf di.Name = "res_data" Then
                            di.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                        ElseIf di.Name = "res_registo" Then
                            di.Text = "'" & Funções.LoadImpString("F0112") & "'"
                        ElseIf di.Name = "res_quantidade" Then
                            di.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf di.Name = "res_cstartigo" Then
                            di.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                        ElseIf di.Name = "res_valor" Then
                            di.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                        ElseIf di.Name = "res_txiva" Then
                            di.Text = "'" & Funções.LoadImpString("F0138") & ":'"
                        ElseIf di.Name = "res_valoriva" Then
                            di.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                        ElseIf di.Name = "res_valortotal" Then
                            di.Text = "'" & Funções.LoadImpString("F0120") & ":'"
                        ElseIf di.Name = "res_apldirecta" Then
                            di.Text = "'" & Funções.LoadImpString("F1982") & "'"
                        ElseIf di.Name = "res_saidaarmazem" Then
                            di.Text = "'" & Funções.LoadImpString("F1983") & "'"

                        ElseIf di.Name = "res_func" Then
                            di.Text = "'" & Funções.LoadImpString("F2006") & ":'"
                        ElseIf di.Name = "res_armaze" Then
                            di.Text = "'" & Funções.LoadImpString("F1943") & ":'"
                        ElseIf di.Name = "res_artigo" Then
                            ' The next line uses the same code, so a template can hold both a bare
                            ' and a colon-ended form of one label.
                            di.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf di.Name = "res_art" Then
                            di.Text = "'" & Funções.LoadImpString("F0045") & ":'"
                        ElseIf di.Name = "res_maobra" Then
                            di.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf di.Name = "res_funcionario" Then
                            di.Text = "'" & Funções.LoadImpString("F0122") & ":'"
                        ElseIf di.Name = "res_hini" Then
                            di.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                        ElseIf di.Name = "res_hfim" Then
                            di.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                        ElseIf di.Name = "res_mob" Then
                            di.Text = "'" & Funções.LoadImpString("F0125") & ":'"
                        ElseIf di.Name = "res_factor" Then
                            di.Text = "'" & Funções.LoadImpString("F0126") & ":'"
                        ElseIf di.Name = "res_custoHH" Then
                            di.Text = "'" & Funções.LoadImpString("F0127") & ":'"
                        ElseIf di.Name = "res_custo" Then
                            di.Text = "'" & Funções.LoadImpString("F0128") & ":'"
                        ElseIf di.Name = "res_outros" Then
                            di.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf di.Name = "res_item" Then
                            di.Text = "'" & Funções.LoadImpString("F0102") & ":'"
                        ElseIf di.Name = "res_dsc" Then
                            di.Text = "'" & Funções.LoadImpString("F0137") & ":'"

                        ElseIf di.Name = "res_ot" Then
                            di.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                        ElseIf di.Name = "res_input" Then
                            di.Text = "'" & Funções.LoadImpString("F0049") & "'"
                        ElseIf di.Name = "res_cencusto" Then
                            di.Text = "'" & Funções.LoadImpString("F0052") & ":'"
                        ElseIf di.Name = "res_cliente" Then
                            di.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                        ElseIf di.Name = "res_rubrica" Then
                            di.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                        ElseIf di.Name = "res_obs" Then
                            di.Text = "'" & Funções.LoadImpString("F0134") & "'" ' Observações
                        ElseIf di.Name = "res_ntk" Then
                            di.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If

                    Next

                End With

                ' ParaEcra and ParaImpressora are tested on their own. If neither is checked, the
                ' report is still prepared, then simply closed and disposed.
                If ParaEcra.Checked = True Then


                    ' Only this output path uses the viewer. Its title comes from LoadString
                    ' rather than LoadImpString, though it uses the same code as res_tit.
                    With rpt
                        .CRViewer.ReportSource = myReport
                        .Text = Funções.LoadString("F0726")
                        ' ShowDialog blocks until the viewer is closed. Because of this, the
                        ' Finally block cannot release the report while it is still on screen.
                        .ShowDialog()
                    End With


                End If

                ' This is checked apart from ParaEcra. The viewer is modal, so any printing here
                ' waits until it is closed.
                If ParaImpressora.Checked = True Then
                    ' Printing uses the same report instance the viewer showed, with the same
                    ' selection, sort and formula texts.
                    Main.ImprimirRelatório(myReport)
                End If

            Catch ex As Exception
                ' Any exception is caught here, whether it comes from setting the sort field, the
                ' formula texts, the viewer or printing. Its message is shown in the error form,
                ' and execution then continues to Finally.
                Dim F As New ObsaRen.Erro
                F.Produto = Produto
                F.CodErro.Text = ex.Message
                ' The error form is modal, so the report is closed only after the user dismisses
                ' the message.
                F.ShowDialog()
            Finally
                ' Both statements after Then belong to the single-line If. Close runs before
                ' Dispose, after any viewing and printing have finished.
                If myReport IsNot Nothing Then myReport.Close() : myReport.Dispose()
            End Try

        End If
        ' This runs outside the Try block. It is reached whether or not the report was loaded,
        ' shown or printed.
        rpt.Dispose()

    End Sub

#End Region

End Class
