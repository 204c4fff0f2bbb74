' Computes and shows, for the codes listed in Principal.ListViewObj, how much labour (H rows) or
' material (M rows) is planned against how much is available within a chosen date range.
' CalcularCargaTrab queries the database in a fixed order. It fills LPrevPlan with per-specialty
' or per-article totals and LOTS with the per-OT lines behind them. CarregarListView then renders
' whichever kind the option buttons select, without querying again. Selecting a row in LVCargaTrab
' draws a planned-versus-available chart and lists its OT lines in LVOT, and changing a date marks
' the cached lists stale until Calcular runs again.
Imports ObsaRen

Public Class CargaTrab

    ''' <summary>
    ''' Only LVCargaTrab is given this sorter, in the Load handler; LVOT keeps its rows in the order
    ''' they were added.
    ''' </summary>
    Private CSCargaTrab As New ListViewSorter
    Private Funcoes As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Per-OT breakdown rows, one per combination of CodTipReg, specialty or article, and OT code;
    ''' rebuilt by CalcularCargaTrab and filtered by the selection handler.
    ''' </summary>
    Private LOTS As New List(Of OT)
    ''' <summary>
    ''' Aggregated planned and available totals, one per specialty (H) or article (M); rebuilt by
    ''' CalcularCargaTrab and read by CarregarListView and the chart.
    ''' </summary>
    Private LPrevPlan As New List(Of PrevPlan)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        With ImageList

            ' Images are added in order, so ImageIndex 0 to 3 on the list items matches these
            ' keys; CarregarListView uses 0 to 2 as load levels, while OT rows use 0 to 3.
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTLaranja)

        End With

    End Sub

    Private Sub CargaTrab_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funcoes
            Text = .LoadString("F5001") 'Carga Trabalhos

            OpMaoObra.Text = .LoadString("F0044") 'Mão de Obra
            ' Places the second option 20 pixels to the right of the first after its text is
            ' localized, so the two don't overlap whatever width the translated text takes.
            OpMateriais.Location = New Point(OpMaoObra.Location.X + OpMaoObra.Width + 20, OpMateriais.Location.Y)
            OpMateriais.Text = .LoadString("F0576") 'Materiais

            LBPeriodo.Text = .LoadString("F0297") & ":" 'Período:
            ' Right-aligns the label 4 pixels before DataInicio, again because its width depends
            ' on the loaded text.
            LBPeriodo.Location = New Point(DataInicio.Location.X - LBPeriodo.Width - 4, LBPeriodo.Location.Y)
            LBDataInicio.Text = .LoadString("F0006") & ":" 'De:
            LBDataFim.Text = .LoadString("F0007") & ":" 'A:

            Calcular.Text = .LoadString("F0989") 'Calcular
            ActualizarListagem.Text = .LoadString("F3158") 'Actualizar Listagem
            Fechar.Text = .LoadString("F0004") 'Fechar

        End With

        'Atualiza as Datas
        DataInicio.DateValue = Principal.FiltroTrabalhos.ProgramadaDe.DateValue
        ' Both ends come from Principal.FiltroTrabalhos, so the first calculation uses the same
        ' range as that filter.
        DataFim.DateValue = Principal.FiltroTrabalhos.ProgramadaA.DateValue

        With LVCargaTrab
            ' Clear removes columns as well as items, so the columns below are rebuilt each time
            ' the form loads.
            .Clear()

            'Adiciona as colunas
            .Columns.Add(Funcoes.LoadString("F0273"), 220, HorizontalAlignment.Left)
            ' Columns 1 and 2 receive the planned and available totals written by
            ' CarregarListView; the header of column 0 is replaced there depending on the chosen
            ' option.
            .Columns.Add(Funcoes.LoadString("F0303"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funcoes.LoadString("F1293"), 90, HorizontalAlignment.Right)

            'Define quais as colunas de ordenação
            CSCargaTrab.Data = False
            CSCargaTrab.Numeric = False
            CSCargaTrab.SortColumn = 0 'Coluna 0
            CSCargaTrab.Order = SortOrder.Ascending

            'Define a ordenação
            .ListViewItemSorter = CSCargaTrab

        End With

        With LVOT
            .Clear()
            ' Subitem 1 gets the OT's DataProg and subitem 2 its Planeado amount; the header of
            ' column 2 is swapped by CarregarListView between the labour and material texts.
            .Columns.Add(Funcoes.LoadString("F0973"), 220, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0417"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funcoes.LoadString("F0286"), 90, HorizontalAlignment.Right)
        End With

        ' Validation runs silently here, with no message boxes; with valid dates the form opens
        ' already calculated, otherwise Actualizar stays disabled until Calcular succeeds.
        If ValidarDados(False) Then
            CalcularCargaTrab()
        Else
            ActualizarListagem.Enabled = False
        End If

    End Sub

    Private Sub ActualizarListagem_Click(sender As Object, e As EventArgs) Handles ActualizarListagem.Click

        ' Closing with OK requires a selected row; setting DialogResult on a modally shown form
        ' closes it with that result.
        If LVCargaTrab.SelectedItems.Count <> 0 Then

            DialogResult = Windows.Forms.DialogResult.OK

        Else

            ' Without a selection the message depends on the active option; if neither option is
            ' checked nothing happens.
            If OpMaoObra.Checked Then
                MsgBox(Funcoes.LoadString("F0313"), CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020"))
            ElseIf OpMateriais.Checked Then
                MsgBox(Funcoes.LoadString("F0427"), CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020"))
            End If

        End If

    End Sub

    Private Sub Calcular_Click(sender As Object, e As EventArgs) Handles Calcular.Click

        ' Here validation shows its messages, because the user asked for the calculation
        ' explicitly.
        If ValidarDados(True) Then
            CalcularCargaTrab()
        End If

    End Sub

    Private Sub DataInicio_DateValueChanged() Handles DataInicio.DateValueChanged, DataFim.DateValueChanged

        ' Any date change leaves LPrevPlan and LOTS stale, so Actualizar is blocked until Calcular
        ' rebuilds them; CalcularCargaTrab reverses both flags at its end.
        Calcular.Enabled = True
        ActualizarListagem.Enabled = False

    End Sub

    Private Sub LVCargaTrab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVCargaTrab.SelectedIndexChanged

        Dim LVIs As New List(Of ListViewItem)

        ' Chart and OT list are cleared first, so deselecting leaves both empty; Count is used as
        ' a Boolean, where nonzero means a row is selected.
        LimparGrafico()
        LVOT.Items.Clear()

        If LVCargaTrab.SelectedItems.Count Then

            Dim PPs As PrevPlan = Nothing

            If OpMaoObra.Checked Then

                ' The row's Tag holds the specialty code (labour) or article code (materials), as
                ' set in CarregarListView, and is matched against the same field in LPrevPlan.
                PPs = LPrevPlan.FirstOrDefault(Function(X) X.CodTipReg = "H" And X.CodEspCld = LVCargaTrab.SelectedItems(0).Tag)

            ElseIf OpMateriais.Checked Then

                PPs = LPrevPlan.FirstOrDefault(Function(X) X.CodTipReg = "M" And X.CodArtigo = LVCargaTrab.SelectedItems(0).Tag)

            End If

            With ChartCargaTrab

                'Define Titulo do Gráfico
                .Titles.Add(LVCargaTrab.SelectedItems(0).Text)
                ' Each selection gets one title and two single-point series; LimparGrafico must
                ' have run first or titles and series would accumulate.
                .Titles(0).Font = New Font("Segoe UI", 9, FontStyle.Bold)

                'Cria as Series
                .Series.Add("Planeado")
                ' When no aggregate matches the tag, both bars are drawn at zero.
                .Series("Planeado").Points.AddY(If(PPs IsNot Nothing, PPs.Planeado, CDbl(0)))
                .Series("Planeado").LegendText = Funcoes.LoadString("F0303")

                .Series.Add("Disponivel")
                .Series("Disponivel").Points.AddY(If(PPs IsNot Nothing, PPs.Disponivel, CDbl(0)))
                .Series("Disponivel").LegendText = Funcoes.LoadString("F1293")

                ' Rescales the axes to the new values, since each selection replaces the plotted
                ' points.
                .ChartAreas("ChartArea1").RecalculateAxesScale()

            End With

            If OpMaoObra.Checked Then

                ' Filtering LOTS by type and specialty lists exactly the OT lines that were summed
                ' into the selected row's planned total.
                For Each OT As OT In From X As OT In LOTS Where X.CodTipReg = "H" And X.CodEspCld = LVCargaTrab.SelectedItems(0).Tag

                    ' Imagem is the 0 to 3 index mapped in CalcularCargaTrab from the image of the
                    ' OT in the main list.
                    Dim LVI As New ListViewItem With {.Tag = OT.CodOT, .Text = OT.DscOT, .ImageIndex = OT.Imagem}

                    With LVI.SubItems
                        ' A Date left as Nothing equals Date.MinValue, which is how an OT without
                        ' DatProClb ends up with an empty cell.
                        .Add(If(OT.DataProg <> Nothing, OT.DataProg.ToShortDateString, ""))
                        .Add(OT.Planeado)
                    End With

                    LVIs.Add(LVI)

                Next

            ElseIf OpMateriais.Checked Then

                ' Same listing for materials, filtered by article code instead of specialty.
                For Each OT As OT In From X As OT In LOTS Where X.CodTipReg = "M" And X.CodArtigo = LVCargaTrab.SelectedItems(0).Tag

                    Dim LVI As New ListViewItem With {.Tag = OT.CodOT, .Text = OT.DscOT, .ImageIndex = OT.Imagem}

                    With LVI.SubItems
                        .Add(If(OT.DataProg <> Nothing, OT.DataProg.ToShortDateString, ""))
                        .Add(OT.Planeado)
                    End With

                    LVIs.Add(LVI)

                Next

            End If

            LVOT.Items.AddRange(LVIs.ToArray)
            ' Items are added in one AddRange before RedimListView adjusts the list.
            Funcoes.RedimListView(LVOT)

        End If

    End Sub

    Private Sub OpMaoObra_CheckedChanged(sender As Object, e As EventArgs) Handles OpMaoObra.CheckedChanged, OpMateriais.CheckedChanged

        ' Handles both option buttons, so switching only re-renders from the cached lists and does
        ' not touch the database.
        CarregarListView()

    End Sub

    ''' <summary>
    ''' Runs five queries in a fixed order: planned labour, labour availability, planned materials,
    ''' material availability, then the OT lines. Each availability query is built from the codes
    ''' the preceding planned query put into LPrevPlan, so this order must be kept. An exception
    ''' inside a row loop ends that query's loop, and the later steps still run.
    ''' </summary>
    Sub CalcularCargaTrab()

        Dim SQL As String = String.Empty
        Dim Parte1 As String = String.Empty
        Dim Parte2 As String = String.Empty
        Dim OTs As String = String.Empty
        Dim Dia As Date = Nothing

        ' Both lists are emptied first, so a recalculation never mixes in results from a previous
        ' date range.
        LPrevPlan.Clear()
        LOTS.Clear()

        For Each LVI As PrincipalOTObjListView In Principal.ListViewObj.Objects.Cast(Of PrincipalOTObjListView)
            ' Builds a quoted SQL list from every code in the main list, doubling single quotes;
            ' the codes A1 and O'B give 'A1', 'O''B'.
            OTs &= If(OTs = "", "'", ", '") & Replace(LVI.Codigo, "'", "''") & "'"
        Next

        ' With no codes in the main list, the planned and OT queries are skipped, LPrevPlan stays
        ' empty and both lists end up blank.
        If OTs <> "" Then

            'Mão de Obra Planeada
            SQL = "SELECT PrevisaoPlan.CodEspCld, Especialidade.DscEspCld, SUM(PrevisaoPlan.NroHorPrv) AS Total" &
                  " FROM ((PrevisaoPlan LEFT JOIN Calibra ON PrevisaoPlan.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Especialidade ON PrevisaoPlan.CodEspCld = Especialidade.CodEspCld)" &
                  " WHERE PrevisaoPlan.CodTipReg = 'H'" &
                  " AND Calibra.StaOrdClb = 'PR'" &
                  " AND Calibra.CodOrdClb IN (" & OTs & ")" &
                  " AND Calibra.DatProClb >= " & Funcoes.FData(DataInicio.DateValue) &
                  " AND Calibra.DatProClb <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) &
                  " GROUP BY PrevisaoPlan.CodEspCld, Especialidade.DscEspCld" &
                  " ORDER BY PrevisaoPlan.CodEspCld, Especialidade.DscEspCld"

            ' Tables.Count is used as a Boolean; a DataSet with no table skips the row loop.
            Using DS As DataSet = Funcoes.BDSelect(SQL)

                If DS.Tables.Count Then

                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            ' Rows without a specialty are dropped, since the specialty code is
                            ' the key for later lookups and for the row Tag.
                            If Not DR.IsNull("CodEspCld") AndAlso DR("CodEspCld") <> "" Then

                                Dim Add As New PrevPlan With {.CodTipReg = "H", .CodEspCld = DR("CodEspCld")}
                                Add.DscEspCld = If(Not DR.IsNull("DscEspCld") AndAlso DR("DscEspCld") <> "", DR("DscEspCld"), "")
                                ' Total is the SUM of NroHorPrv; a NULL sum becomes 0.
                                Add.Planeado = Convert.ToDecimal(If(Not DR.IsNull("Total"), DR("Total"), 0))

                                LPrevPlan.Add(Add)

                            End If

                        Next

                    Catch ex As Exception
                    End Try

                End If

                DS.Clear()

            End Using

        End If

        ' Only labour entries contribute; there is one per specialty, because the query grouped by
        ' it.
        For Each PP As PrevPlan In From X As PrevPlan In LPrevPlan Where X.CodTipReg = "H"
            Parte1 &= If(Parte1 = "", "'", ", '") & Replace(PP.CodEspCld, "'", "''") & "'"
        Next

        ' With no planned labour the availability query is skipped and every Disponivel stays at
        ' its default 0.
        If Parte1 <> "" Then

            'Calcula Mao de Obra Disponivel
            SQL = "SELECT Funcionario.CodEspCld, COUNT(Funcionario.CodFunCnr) AS Total, HorarioTrab.SegHorTrb, HorarioTrab.SegTotTrb, HorarioTrab.TerHorTrb, HorarioTrab.TerTotTrb, HorarioTrab.QuaHorTrb, HorarioTrab.QuaTotTrb, HorarioTrab.QuiHorTrb," &
                  " HorarioTrab.QuiTotTrb, HorarioTrab.SexHorTrb, HorarioTrab.SexTotTrb, HorarioTrab.SabHorTrb, HorarioTrab.SabTotTrb, HorarioTrab.DomHorTrb, HorarioTrab.DomTotTrb" &
                  " FROM Funcionario LEFT JOIN HorarioTrab ON Funcionario.CodHorTrb = HorarioTrab.CodHorTrb" &
                  " WHERE Funcionario.CodEspCld IN (" & Parte1 & ")" &
                  " GROUP BY Funcionario.CodEspCld, HorarioTrab.SegHorTrb, HorarioTrab.SegTotTrb, HorarioTrab.TerHorTrb, HorarioTrab.TerTotTrb, HorarioTrab.QuaHorTrb, HorarioTrab.QuaTotTrb, HorarioTrab.QuiHorTrb," &
                  " HorarioTrab.QuiTotTrb, HorarioTrab.SexHorTrb, HorarioTrab.SexTotTrb, HorarioTrab.SabHorTrb, HorarioTrab.SabTotTrb, HorarioTrab.DomHorTrb, HorarioTrab.DomTotTrb" &
                  " ORDER BY Funcionario.CodEspCld"

            ' The query returns one row per specialty and distinct schedule, with Total as the
            ' employee count on that schedule; several rows for one specialty all add into the
            ' same Disponivel.
            Using DS As DataSet = Funcoes.BDSelect(SQL)

                If DS.Tables.Count Then

                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            If Not DR.IsNull("CodEspCld") AndAlso DR("CodEspCld") <> "" Then

                                Dim PrevPlan As PrevPlan = LPrevPlan.FirstOrDefault(Function(X) X.CodEspCld = DR("CodEspCld"))

                                If PrevPlan IsNot Nothing Then

                                    ' Walks every day from DataInicio to DataFim inclusive and
                                    ' adds employee count times that weekday's hours when the
                                    ' weekday flag is true; three employees with 8 hours Monday to
                                    ' Friday and weekends off, over one full week, give 3 × 8 × 5
                                    ' = 120.
                                    Dia = DataInicio.DateValue

                                    While Dia <= DataFim.DateValue

                                        If Dia.DayOfWeek = DayOfWeek.Monday Then

                                            ' The weekday flag is read as a Boolean and the hours
                                            ' as a Double; a NULL flag, count or hours leaves that
                                            ' day out.
                                            If Not DR.IsNull("SegHorTrb") AndAlso DR("SegHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("SegTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("SegTotTrb"))
                                            End If

                                        ElseIf Dia.DayOfWeek = DayOfWeek.Tuesday Then

                                            If Not DR.IsNull("TerHorTrb") AndAlso DR("TerHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("TerTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("TerTotTrb"))
                                            End If

                                        ElseIf Dia.DayOfWeek = DayOfWeek.Wednesday Then

                                            If Not DR.IsNull("QuaHorTrb") AndAlso DR("QuaHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("QuaTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("QuaTotTrb"))
                                            End If

                                        ElseIf Dia.DayOfWeek = DayOfWeek.Thursday Then

                                            If Not DR.IsNull("QuiHorTrb") AndAlso DR("QuiHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("QuiTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("QuiTotTrb"))
                                            End If

                                        ElseIf Dia.DayOfWeek = DayOfWeek.Friday Then

                                            If Not DR.IsNull("SexHorTrb") AndAlso DR("SexHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("SexTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("SexTotTrb"))
                                            End If

                                        ElseIf Dia.DayOfWeek = DayOfWeek.Saturday Then

                                            If Not DR.IsNull("SabHorTrb") AndAlso DR("SabHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("SabTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("SabTotTrb"))
                                            End If

                                        ElseIf Dia.DayOfWeek = DayOfWeek.Sunday Then

                                            If Not DR.IsNull("DomHorTrb") AndAlso DR("DomHorTrb") AndAlso Not DR.IsNull("Total") AndAlso Not DR.IsNull("DomTotTrb") Then
                                                PrevPlan.Disponivel += CInt(DR("Total")) * CDbl(DR("DomTotTrb"))
                                            End If

                                        End If

                                        ' Stepping by one day ends the loop after DataFim; a start
                                        ' after the end adds nothing, and ValidarDados rejects
                                        ' that case beforehand.
                                        Dia = Dia.AddDays(1)

                                    End While

                                End If

                            End If

                        Next

                    Catch ex As Exception
                    End Try

                End If

                DS.Clear()

            End Using

        End If

        If OTs <> "" Then

            'Materias Planeados
            SQL = "SELECT PrevisaoPlan.CodArtigo, MestreArtigos.DscArtigo, SUM(PrevisaoPlan.QtdArtigo) AS Total" &
                  " FROM ((PrevisaoPlan LEFT JOIN Calibra ON PrevisaoPlan.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo)" &
                  " WHERE PrevisaoPlan.CodTipReg = 'M'" &
                  " AND Calibra.StaOrdClb = 'PR'" &
                  " AND Calibra.CodOrdClb IN (" & OTs & ")" &
                  " AND Calibra.DatProClb >= " & Funcoes.FData(DataInicio.DateValue) &
                  " AND Calibra.DatProClb <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) &
                  " GROUP BY PrevisaoPlan.CodArtigo, MestreArtigos.DscArtigo" &
                  " ORDER BY PrevisaoPlan.CodArtigo, MestreArtigos.DscArtigo"

            Using DS As DataSet = Funcoes.BDSelect(SQL)

                If DS.Tables.Count Then

                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            If Not DR.IsNull("CodArtigo") AndAlso DR("CodArtigo") <> "" Then

                                Dim Add As New PrevPlan With {.CodTipReg = "M", .CodArtigo = DR("CodArtigo")}
                                Add.DscArtigo = If(Not DR.IsNull("DscArtigo") AndAlso DR("DscArtigo") <> "", DR("DscArtigo"), "")
                                ' Total is the SUM of QtdArtigo; a NULL sum becomes 0.
                                Add.Planeado = CDbl(If(Not DR.IsNull("Total"), DR("Total"), 0))

                                LPrevPlan.Add(Add)

                            End If

                        Next

                    Catch ex As Exception
                    End Try

                End If

                DS.Clear()

            End Using

        End If

        'Calcula Materiais Disponiveis
        For Each PP As PrevPlan In From X As PrevPlan In LPrevPlan Where X.CodTipReg = "M"
            ' Same quoted-list building as for labour, now from the article codes just added to
            ' LPrevPlan.
            Parte2 &= If(Parte2 = "", "'", ", '") & Replace(PP.CodArtigo, "'", "''") & "'"
        Next

        If Parte2 <> "" Then

            ' Grouping by CodArtigo yields at most one row per article, so Disponivel is assigned
            ' rather than accumulated; articles absent from Artigos keep 0.
            SQL = "SELECT CodArtigo, SUM(SldExsArt) AS Total" &
                  " FROM Artigos" &
                  " WHERE CodArtigo IN (" & Parte2 & ")" &
                  " GROUP BY CodArtigo" &
                  " ORDER BY CodArtigo"

            Using DS As DataSet = Funcoes.BDSelect(SQL)

                If DS.Tables.Count Then

                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            If Not DR.IsNull("CodArtigo") AndAlso DR("CodArtigo") <> "" Then

                                Dim PrevPlan As PrevPlan = LPrevPlan.FirstOrDefault(Function(X) X.CodArtigo = DR("CodArtigo"))

                                If PrevPlan IsNot Nothing Then
                                    PrevPlan.Disponivel = CDbl(If(Not DR.IsNull("Total"), DR("Total"), 0))
                                End If

                            End If

                        Next

                    Catch ex As Exception
                    End Try

                End If

                DS.Clear()

            End Using

        End If

        'Obtem as Ordens de Trabalho Aceites
        If OTs <> "" Then

            ' Fetches the individual lines behind both totals with the same status, code and date
            ' filters as the planned queries, so the OT breakdown matches the rows the aggregates
            ' counted.
            SQL = "SELECT PrevisaoPlan.CodTipReg, PrevisaoPlan.CodEspCld, PrevisaoPlan.NroHorPrv, PrevisaoPlan.CodArtigo, PrevisaoPlan.QtdArtigo, Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.DatProClb" &
                      " FROM (PrevisaoPlan LEFT JOIN Calibra ON PrevisaoPlan.CodOrdClb = Calibra.CodOrdClb)" &
                      " WHERE (PrevisaoPlan.CodTipReg = 'H' OR PrevisaoPlan.CodTipReg = 'M')" &
                      " AND Calibra.StaOrdClb = 'PR'" &
                      " AND Calibra.CodOrdClb IN (" & OTs & ")" &
                      " AND Calibra.DatProClb >= " & Funcoes.FData(DataInicio.DateValue) &
                      " AND Calibra.DatProClb <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "

            Using DS As DataSet = Funcoes.BDSelect(SQL)

                If DS.Tables.Count Then

                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            ' The type code is compared upper-cased here, while the query filters
                            ' on 'H' and 'M' as written.
                            If Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg").ToString.ToUpper = "H" Then 'Mao de Obra

                                If Not DR.IsNull("CodEspCld") AndAlso DR("CodEspCld") <> "" AndAlso Not DR.IsNull("CodOrdClb") AndAlso DR("CodOrdClb") <> "" Then

                                    ' Lines with the same type, specialty and OT merge into one
                                    ' entry; two lines of 2 and 3 hours give a Planeado of 5.
                                    Dim OT As OT = LOTS.FirstOrDefault(Function(X) X.CodTipReg = "H" And X.CodEspCld = DR("CodEspCld") And X.CodOT = DR("CodOrdClb"))

                                    If OT Is Nothing Then

                                        OT = New OT With {.CodTipReg = "H", .CodEspCld = DR("CodEspCld"), .CodOT = DR("CodOrdClb")}
                                        OT.DscOT = OT.CodOT & If(Not DR.IsNull("DscOrdClb") AndAlso DR("DscOrdClb") <> "", " - " & DR("DscOrdClb"), "")
                                        OT.DataProg = If(Not DR.IsNull("DatProClb"), DR("DatProClb"), Nothing)

                                        ' Copies the OT's status icon from the main list: 12, 13,
                                        ' 14 and 46 map to indices 0, 1, 2 and 3 of this form's
                                        ' ImageList; any other value, or no matching entry, leaves
                                        ' Imagem at 0.
                                        Dim LVI As PrincipalOTObjListView = Principal.ListViewObj.Objects.Cast(Of PrincipalOTObjListView).FirstOrDefault(Function(X) X.Codigo = DR("CodOrdClb"))
                                        If LVI IsNot Nothing Then
                                            If LVI.Imagem = 12 Then
                                                OT.Imagem = 0
                                            ElseIf LVI.Imagem = 13 Then
                                                OT.Imagem = 1
                                            ElseIf LVI.Imagem = 14 Then
                                                OT.Imagem = 2
                                            ElseIf LVI.Imagem = 46 Then
                                                OT.Imagem = 3
                                            End If
                                        End If

                                        LOTS.Add(OT)

                                    End If

                                    ' Runs for both new and existing entries, so the amount
                                    ' accumulates after the entry is created.
                                    OT.Planeado += If(Not DR.IsNull("NroHorPrv"), DR("NroHorPrv"), 0)

                                End If

                            ElseIf Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg").ToString.ToUpper = "M" Then 'Materiais

                                If Not DR.IsNull("CodArtigo") AndAlso DR("CodArtigo") <> "" AndAlso Not DR.IsNull("CodOrdClb") AndAlso DR("CodOrdClb") <> "" Then

                                    ' Materials merge the same way, keyed by article instead of
                                    ' specialty.
                                    Dim OT As OT = LOTS.FirstOrDefault(Function(X) X.CodTipReg = "M" And X.CodArtigo = DR("CodArtigo") And X.CodOT = DR("CodOrdClb"))

                                    If OT Is Nothing Then

                                        OT = New OT With {.CodTipReg = "M", .CodArtigo = DR("CodArtigo"), .CodOT = DR("CodOrdClb")}
                                        OT.DscOT = OT.CodOT & If(Not DR.IsNull("DscOrdClb") AndAlso DR("DscOrdClb") <> "", " - " & DR("DscOrdClb"), "")
                                        OT.DataProg = If(Not DR.IsNull("DatProClb"), DR("DatProClb"), Nothing)

                                        Dim LVI As PrincipalOTObjListView = Principal.ListViewObj.Objects.Cast(Of PrincipalOTObjListView).FirstOrDefault(Function(X) X.Codigo = DR("CodOrdClb"))
                                        If LVI IsNot Nothing Then
                                            If LVI.Imagem = 12 Then
                                                OT.Imagem = 0
                                            ElseIf LVI.Imagem = 13 Then
                                                OT.Imagem = 1
                                            ElseIf LVI.Imagem = 14 Then
                                                OT.Imagem = 2
                                            ElseIf LVI.Imagem = 46 Then
                                                OT.Imagem = 3
                                            End If
                                        End If

                                        LOTS.Add(OT)

                                    End If

                                    ' QtdArtigo accumulates in the same way as NroHorPrv above.
                                    OT.Planeado += If(Not DR.IsNull("QtdArtigo"), DR("QtdArtigo"), 0)

                                End If

                            End If

                        Next

                    Catch ex As Exception
                    End Try

                End If

                DS.Clear()

            End Using

        End If

        ' Renders the new data, then disables Calcular and enables Actualizar; the date handler
        ' reverses both when a date changes.
        CarregarListView()
        Calcular.Enabled = False
        ActualizarListagem.Enabled = True

    End Sub

    Sub CarregarListView()

        Dim LVIs As New List(Of ListViewItem)

        ' Clearing the chart and OT list too keeps them from showing a row that is no longer in
        ' LVCargaTrab.
        LVCargaTrab.Items.Clear()
        LVOT.Items.Clear()
        LimparGrafico()

        If OpMaoObra.Checked Then

            ' Headers are set per option, so the same two ListViews serve both labour and
            ' materials.
            LVCargaTrab.Columns.Item(0).Text = Funcoes.LoadString("F0273") 'Especialidade
            LVOT.Columns.Item(2).Text = Funcoes.LoadString("F0286") 'Disponível

            For Each PP As PrevPlan In From X As PrevPlan In LPrevPlan Where X.CodTipReg = "H"

                ' Tag keeps the bare code used by the selection handler; Text adds the description
                ' when there is one.
                Dim LVI As New ListViewItem With {.Tag = PP.CodEspCld, .Text = PP.CodEspCld & If(PP.DscEspCld <> "", " - " & PP.DscEspCld, "")}
                LVI.SubItems.Add(PP.Planeado.ToDecimal)
                LVI.SubItems.Add(PP.Disponivel.ToDecimal)

                ' Icon by load: a plan up to 80% of what is available gives index 0, over 80% and
                ' up to 100% gives 1, and above that gives 2. With Disponivel 40, Planeado 30 (≤
                ' 32) gives 0, 35 gives 1 and 45 gives 2. With nothing available, zero planned
                ' gives 0 and any positive plan gives 2.
                If PP.Planeado <= PP.Disponivel * 0.8 Then
                    LVI.ImageIndex = 0
                ElseIf PP.Planeado > PP.Disponivel * 0.8 And PP.Planeado <= PP.Disponivel Then
                    LVI.ImageIndex = 1
                Else
                    LVI.ImageIndex = 2
                End If

                LVIs.Add(LVI)

            Next

        ElseIf OpMateriais.Checked Then

            LVCargaTrab.Columns.Item(0).Text = Funcoes.LoadString("F0045") 'Material
            LVOT.Columns.Item(2).Text = Funcoes.LoadString("F0117") 'Disponível

            For Each PP As PrevPlan In From X As PrevPlan In LPrevPlan Where X.CodTipReg = "M"

                Dim LVI As New ListViewItem With {.Tag = PP.CodArtigo, .Text = PP.CodArtigo & If(PP.DscArtigo <> "", " - " & PP.DscArtigo, "")}
                ' Material amounts are added as the raw Double values, not through ToDecimal as
                ' for labour.
                LVI.SubItems.Add(PP.Planeado)
                LVI.SubItems.Add(PP.Disponivel)

                ' Same 80% and 100% thresholds as for labour.
                If PP.Planeado <= PP.Disponivel * 0.8 Then
                    LVI.ImageIndex = 0
                ElseIf PP.Planeado > PP.Disponivel * 0.8 And PP.Planeado <= PP.Disponivel Then
                    LVI.ImageIndex = 1
                Else
                    LVI.ImageIndex = 2
                End If

                LVIs.Add(LVI)

            Next

        End If

        LVCargaTrab.Items.AddRange(LVIs.ToArray)
        Funcoes.RedimListView(LVCargaTrab)

    End Sub

    ''' <summary>
    ''' Removes titles and series; the selection handler relies on this before adding its
    ''' fixed-named series again.
    ''' </summary>
    Sub LimparGrafico()

        With ChartCargaTrab
            .Titles.Clear()
            .Series.Clear()
        End With

    End Sub

    ''' <summary>
    ''' Checks in order: empty start, start not a date, empty end, end not a date, start after end;
    ''' the first failure returns False. Mostrar only controls the message box, so focus still moves
    ''' to the failing field during the silent check at load.
    ''' </summary>
    Function ValidarDados(ByVal Mostrar As Boolean) As Boolean

        If String.IsNullOrEmpty(DataInicio.DateValue) Then
            If Mostrar = True Then
                MsgBox(Funcoes.LoadString("F5003"), CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020")) '"Campo Data de Inicio Inválido Definido."
            End If
            DataInicio.Focus()
            Return False

        ElseIf IsDate(DataInicio.DateValue) = False Then
            If Mostrar = True Then
                MsgBox(Funcoes.LoadString("F0019"), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020")) 'Não é uma data válida!
            End If
            DataInicio.SelectAll()
            DataInicio.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(DataFim.DateValue) Then
            If Mostrar = True Then
                MsgBox(Funcoes.LoadString("F5004"), CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020")) '"Campo Data de Fim Inválido Definido."
            End If
            DataFim.Focus()
            Return False

        ElseIf IsDate(DataFim.DateValue) = False Then
            If Mostrar = True Then
                MsgBox(Funcoes.LoadString("F0021"), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020")) 'Não é uma data válida!
            End If
            DataFim.SelectAll()
            DataFim.Focus()
            Return False

        ElseIf CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            If Mostrar = True Then
                MsgBox(Funcoes.LoadString("F0022"), CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), Funcoes.LoadString("F0020")) 'A data de Inicio é maior que a data de Fim.
            End If
            DataFim.SelectAll()
            DataFim.Focus()
            Return False

        Else
            Return True
        End If

    End Function

#Region "Estrutura Dados"

    ''' <summary>
    ''' One breakdown line for LVOT: CodTipReg tells whether CodEspCld (H) or CodArtigo (M) is
    ''' filled, Planeado sums hours or quantities across merged lines, and Imagem is an ImageList
    ''' index from 0 to 3.
    ''' </summary>
    Public Class OT

        Public Property CodTipReg As String
        Public Property CodEspCld As String
        Public Property CodArtigo As String
        Public Property Planeado As Double
        Public Property CodOT As String
        Public Property DscOT As String
        Public Property DataProg As Date
        Public Property Imagem As Integer

    End Class

    ''' <summary>
    ''' One aggregate row: for H, Planeado sums NroHorPrv and Disponivel sums employee count times
    ''' schedule day totals; for M, Planeado sums QtdArtigo and Disponivel is the SldExsArt sum.
    ''' </summary>
    Public Class PrevPlan

        Public Property CodTipReg As String
        Public Property CodEspCld As String
        Public Property CodArtigo As String
        Public Property DscEspCld As String
        Public Property DscArtigo As String
        Public Property Planeado As Double
        Public Property Disponivel As Double

    End Class

#End Region

End Class
