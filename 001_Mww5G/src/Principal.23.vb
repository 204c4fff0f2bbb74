' Fills the dashboard's materials area with two views of stock value for the warehouse selected in
' CBDashboardArmazem. One view is a list of the highest-valued articles ending in a total row, and
' the other is a chart series of stock value per class. The Utilizador flags decide which views
' are shown, how the table layout splits between them, and which queries run. Both views send a
' SQL string to Funções.BDSelect, read the first table of the returned DataSet, and show any
' exception raised while filling in an ObsaRen.Erro dialog.
Imports WindowsControl
Imports System.Windows.Forms.DataVisualization.Charting
Imports ObsaRen.Functions

Partial Class Principal
    Inherits System.Windows.Forms.Form

#Region "Parametros"

#End Region

#Region "Dashboard Materiais"

    ''' <summary>
    ''' Reads the warehouse through Armazens(CBDashboardArmazem.SelectedIndex), so the combo's items
    ''' must stay in the same order as Armazens.
    ''' </summary>
    Public Sub CarregarDashboardMateriais()

        Dim Sql As String = String.Empty
        Dim Idioma As Integer = Propriedades.Idioma
        Dim LineaItem As ListViewItem = New ListViewItem
        Dim ListaItems As List(Of ListViewItem) = New List(Of ListViewItem)
        ' The list first uses this to sum its rows, and the chart resets it to 0 and reuses it for
        ' its percentage base.
        Dim ValStockTotal As Double = 0

        ' With both flags off the whole panel is hidden. Otherwise column 0 gets width 50 when the
        ' table is on and 0 when it is off.
        If Utilizador.DashboardTabela03 = True Or Utilizador.DashboardGrafico06 = True Then
            Me.TBLLVDashboardMateriais.Visible = True
            Me.LBLVDashboardMateriaisValStock.Visible = Utilizador.DashboardTabela03
            Me.LVDashboardMateriaisValStock.Visible = Utilizador.DashboardTabela03
            Me.TBLLVDashboardMateriais.ColumnStyles(0).Width = If(Utilizador.DashboardTabela03 = True, 50, 0)

            Me.ChartMateriais.Visible = Utilizador.DashboardGrafico06

            ' When only the table is shown, its label and list span 3 columns so they fill the
            ' space the chart would use. Otherwise they span 1.
            Me.TBLLVDashboardMateriais.SetColumnSpan(Me.LBLVDashboardMateriaisValStock, If(Utilizador.DashboardTabela03 = True And Utilizador.DashboardGrafico06 = False, 3, 1))
            Me.TBLLVDashboardMateriais.SetColumnSpan(Me.LVDashboardMateriaisValStock, If(Utilizador.DashboardTabela03 = True And Utilizador.DashboardGrafico06 = False, 3, 1))
        Else
            Me.TBLLVDashboardMateriais.Visible = False
        End If

        ' The list is cleared before the warehouse check, so an empty warehouse code leaves it
        ' empty rather than showing the previous warehouse's rows.
        Me.LVDashboardMateriaisValStock.Items.Clear()
        Funções.RedimListView(Me.LVDashboardMateriaisValStock)

        ' The chart is reset here for the same reason, which leaves it blank when the code is
        ' empty or the chart flag is off.
        With Me.ChartMateriais
            .Titles.Clear()
            .Titles.Add(Funções.LoadString("F4176"))
            .Titles.Item(0).Font = New Drawing.Font("Segoe UI", 9, FontStyle.Bold)
            .Series("Classe").Points.Clear()
        End With

        ' DoEvents lets the wait cursor paint before the blocking queries run.
        Me.Cursor = Cursors.WaitCursor : Application.DoEvents()

        ' A null or empty warehouse code skips both queries.
        If Not String.IsNullOrEmpty(Armazens(Me.CBDashboardArmazem.SelectedIndex).CodArmazem) Then
            If Utilizador.DashboardTabela03 = True Then
                ' Repainting is suspended while rows are built. Exceptions are caught inside, so
                ' EndUpdate below is still reached after a filling error.
                Me.LVDashboardMateriaisValStock.BeginUpdate()

                'Monta a Query
                Sql = "SELECT TOP 15 Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Artigos.SldExsArt * Artigos.CstMedArt AS ValStock" & " FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) WHERE CodArmaze = '" & Funções.FixString(Armazens(Me.CBDashboardArmazem.SelectedIndex).CodArmazem) & "' ORDER BY Artigos.SldExsArt * Artigos.CstMedArt DESC"
                ' The query returns at most 15 articles, ordered by stock balance times average
                ' cost, highest first.
                Using DSQuery As DataSet = Funções.BDSelect(Sql)
                    If DSQuery.Tables.Count <> 0 Then
                        Try
                            For Each Registo As DataRow In DSQuery.Tables(0).Rows
                                LineaItem = New ListViewItem() With {.Text = Registo("CodArtigo")}
                                LineaItem.SubItems.Add(DscParam.DscMestreArtigos(Registo, Idioma, False))
                                ' A null ValStock shows 0.00 and adds nothing to the total. For
                                ' example, rows of 1200.5 and 300 give a total of 1,500.50.
                                If Registo.IsNull("ValStock") = False Then
                                    LineaItem.SubItems.Add(CDbl(Registo("ValStock")).ToString("#,##0.00"))
                                    ValStockTotal += CDbl(Registo("ValStock"))
                                Else
                                    LineaItem.SubItems.Add(CDbl(0).ToString("#,##0.00"))
                                End If
                                ListaItems.Add(LineaItem)
                            Next
                            ' The spacer row and total row are added only when at least one
                            ' article came back. An empty result adds no rows at all.
                            If ListaItems.Count <> 0 Then
                                LineaItem = New ListViewItem() With {.Text = ""}
                                LineaItem.SubItems.Add("")
                                LineaItem.SubItems.Add("")
                                ListaItems.Add(LineaItem)
                                LineaItem = New ListViewItem() With {.Text = Funções.LoadString("F0100")}
                                LineaItem.SubItems.Add("")
                                LineaItem.SubItems.Add(ValStockTotal.ToString("#,##0.00"))
                                ListaItems.Add(LineaItem)
                            End If
                            ' All rows go in with a single AddRange instead of one Add per row.
                            Me.LVDashboardMateriaisValStock.Items.AddRange(ListaItems.ToArray)
                        Catch ex As Exception
                            Dim MsgErro As New ObsaRen.Erro
                            MsgErro.Produto = Produto
                            MsgErro.CodErro.Text = ex.Message
                            MsgErro.ShowDialog()
                        End Try
                    End If
                    ' The DataSet's data is cleared before the Using block disposes it.
                    DSQuery.Clear()
                End Using

                Me.LVDashboardMateriaisValStock.EndUpdate()
                ' RedimListView runs again now that the list holds rows.
                Funções.RedimListView(Me.LVDashboardMateriaisValStock)
            End If

            If Utilizador.DashboardGrafico06 = True Then
                With Me.ChartMateriais
                    .Titles.Clear()
                    .Titles.Add(Funções.LoadString("F4176"))
                    .Titles.Item(0).Font = New Drawing.Font("Segoe UI", 9, FontStyle.Bold)
                    .Series("Classe").Points.Clear()
                    ' Sets the series' CollectedLegendText custom property from a loaded string.
                    .Series("Classe")("CollectedLegendText") = Funções.LoadString("F0674")
                End With

                'Monta a Query
                If Propriedades.MotorBD = "JET" Then
                    ' JET uses IIF with IS NULL, and SQL Server uses ISNULL, so that a class whose
                    ' sum is null yields 0. The outer select replaces ARQ01 with T in the
                    ' description expression because those columns come from the derived table T.
                    Sql = "SELECT T.CodClasse, " & Replace(DscParam.DscNormaMatClasse(Idioma), "ARQ01", "T") & ", IIF(SUM(T.SldExsArt * T.CstMedArt) IS NULL , 0, SUM(T.SldExsArt * T.CstMedArt)) AS ValStock FROM (SELECT MestreArtigos.CodClasse, " & DscParam.DscNormaMatClasse(Idioma) & ", Artigos.SldExsArt, Artigos.CstMedArt FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ01 ON MestreArtigos.CodClasse = ARQ01.CodClasse) WHERE CodArmaze = '" & Funções.FixString(Armazens(Me.CBDashboardArmazem.SelectedIndex).CodArmazem) & "') AS T GROUP BY T.CodClasse, " & Replace(DscParam.DscNormaMatClasse(Idioma), "ARQ01", "T")
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Sql = "SELECT T.CodClasse, " & Replace(DscParam.DscNormaMatClasse(Idioma), "ARQ01", "T") & ", ISNULL(SUM(T.SldExsArt * T.CstMedArt), 0) AS ValStock FROM (SELECT MestreArtigos.CodClasse, " & DscParam.DscNormaMatClasse(Idioma) & ", Artigos.SldExsArt, Artigos.CstMedArt FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ01 ON MestreArtigos.CodClasse = ARQ01.CodClasse) WHERE CodArmaze = '" & Funções.FixString(Armazens(Me.CBDashboardArmazem.SelectedIndex).CodArmazem) & "') AS T GROUP BY T.CodClasse, " & Replace(DscParam.DscNormaMatClasse(Idioma), "ARQ01", "T")
                End If

                Using DSQuery As DataSet = Funções.BDSelect(Sql)
                    If DSQuery.Tables.Count <> 0 Then
                        Try
                            'Preenche o grafico
                            ValStockTotal = 0
                            ' The first pass sums every class, so the second pass can label each
                            ' point with its share of the whole.
                            For Each Registo As DataRow In DSQuery.Tables(0).Rows
                                ValStockTotal += CDbl(Registo("ValStock"))
                            Next
                            For Each Registo As DataRow In DSQuery.Tables(0).Rows
                                ' Each point is added with its row index as a placeholder value
                                ' and then looked up by that same index. This works because the
                                ' points were cleared beforehand, so point positions match row
                                ' positions.
                                Me.ChartMateriais.Series("Classe").Points.Add(New Double() {DSQuery.Tables(0).Rows.IndexOf(Registo)})
                                With Me.ChartMateriais.Series("Classe").Points(DSQuery.Tables(0).Rows.IndexOf(Registo))
                                    .SetValueY(CDbl(Registo("ValStock")))
                                    ' The percent format multiplies by 100, so a class of 750 out
                                    ' of a total of 1000 shows "75.00 %". If the total is 0, every
                                    ' point is labelled "100.00 %".
                                    If ValStockTotal <> 0 Then
                                        .Label = (CDbl(Registo("ValStock")) / ValStockTotal).ToString("#,##0.00 %")
                                    Else
                                        .Label = CDbl(1).ToString("#,##0.00 %")
                                    End If
                                    ' The custom legend text, made of the code, the description
                                    ' and the value in brackets, is set only for a non-null,
                                    ' non-empty CodClasse. Other points keep the chart's default
                                    ' legend.
                                    If Registo.IsNull("CodClasse") = False AndAlso Registo("CodClasse") <> "" Then
                                        .LegendText = Registo("CodClasse") & DscParam.DscNormaMatClasse(Registo, Idioma, True) & " (" & CDbl(Registo("ValStock")).ToString("#,##0.00") & ")"
                                    End If
                                End With
                            Next
                        Catch ex As Exception
                            Dim MsgErro As New ObsaRen.Erro
                            MsgErro.Produto = Produto
                            MsgErro.CodErro.Text = ex.Message
                            MsgErro.ShowDialog()
                        End Try
                    End If
                    DSQuery.Clear()
                End Using

            End If

        End If

        ' The cursor is restored only if no exception escaped the Try blocks above.
        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
