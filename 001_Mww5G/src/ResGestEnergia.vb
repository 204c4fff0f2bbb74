' Displays one record of the GestEnergia table, selected by CodRegisto, as a header and four
' month-by-month grids, and writes a derived value per reference unit back to GestEngDivisor.
' Loading always runs three steps in a fixed order: CalcularConsumosMensais, then
' CarregarIndicadores, then CalcularIEE. The middle step fills LVConsumos, LVKgep and LVCustos
' from the record's GestEngContador rows and leaves column sums in Custo and Kgep. CalcularIEE
' then divides those Kgep sums by each unit's values. Every query reuses the DS field and clears
' it afterwards. In Listagem mode, Reg and TotalReg track a position in Analise1.ListView, and the
' Tag of each item there supplies CodRegisto to the navigation buttons.
Imports ObsaRen

Public Class ResGestEnergia
    ''' <summary>
    ''' Holds the result of the latest Funções.BDSelect. Each query method replaces it and clears it
    ''' when done. CarregarConsumos, CarregarKgep and CarregarCustos read its first table directly,
    ''' so they only find data while CarregarIndicadores is between its select and its clear.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Helper for strings, database access and lookups. Its Produto is set from Principal.Produto
    ''' at the start of the Load handler, before any LoadString or database call goes through it.
    ''' </summary>
    Private Funções As New Functions
    Private Propriedades As New Properties
    ''' <summary>
    ''' Zero-based index of the current item in Analise1.ListView. AbrirAnálise sets it from the
    ''' selected item, and the four navigation handlers move it while keeping it between 0 and
    ''' TotalReg - 1.
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Item count of Analise1.ListView, taken once in AbrirAnálise. Navigation bounds come from
    ''' this snapshot, not from the live list.
    ''' </summary>
    Private TotalReg As Integer = 0

    ''' <summary>
    ''' Parameter block passed to Funções.CalcularConsumoMensalObjecto. Ano and CodAnálise are set
    ''' once per record by LerAnálise or CarregarAnálise. CodObjecto, Custo and Kgep are then
    ''' overwritten for each counter row.
    ''' </summary>
    Private AnlEnergética As Functions.AnlEnergética
    ''' <summary>
    ''' Thirteen slots, indices 0 to 12. Slots 0 to 11 hold the column sums of the Jan to Dez cost
    ''' columns over all rows, and slot 12 holds the sum of TotObjCst. CarregarIndicadores zeroes
    ''' them, and CarregarCustos accumulates them for its bold totals row.
    ''' </summary>
    Private Custo(12) As Double
    ''' <summary>
    ''' Same thirteen-slot layout for the Kgp columns. CarregarIndicadores zeroes the slots and
    ''' CarregarKgep fills them. Slots 0 to 11 are then the numerators CalcularIEE divides for every
    ''' reference unit.
    ''' </summary>
    Private Kgep(12) As Double
    Private IEE(12) As Double
    ''' <summary>
    ''' Sort settings handed to the print form: table GestEnergia, field CodAnlEng, ascending. They
    ''' are set once in the Load handler.
    ''' </summary>
    Private OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Reused for every grid row. CodObjecto is set from the row, Funções.CarregarObjecto is
    ''' called, and RegObjecto.Texto becomes the row's label.
    ''' </summary>
    Private RegObjecto As Functions.Objecto

    ''' <summary>
    ''' Key of the record shown. Every query filters by UltAnlEng equal to this value, and the print
    ''' form receives it through Opcao1.Tag. In Análise mode the caller sets it before loading. In
    ''' Listagem mode it comes from the Tag of a list item.
    ''' </summary>
    Public CodRegisto As Integer

    ''' <summary>
    ''' Sets captions, builds the grid columns, and then loads data according to Tag. The columns
    ''' must exist before any loader adds items, which is why the column setup comes before the Tag
    ''' branches.
    ''' </summary>
    Private Sub ResGestEnergia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Pressing Esc clicks Fechar, which clears DS and closes the form with Cancel.
        CancelButton = Fechar
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Captions come from Funções.LoadString by key, and labels get a trailing colon. TBKgep
        ' reuses the TBConsumos caption and adds a second string in parentheses.
        With Funções
            Text = .LoadString("F1240")
            LBCodAnálise.Text = .LoadString("F0181") & ":"
            LBDscAnálise.Text = .LoadString("F0137") & ":"
            LBAno.Text = .LoadString("F0556") & ":"
            LBFC.Text = .LoadString("F1129") & ":"
            TBConsumos.Text = .LoadString("F1207")
            TBKgep.Text = .LoadString("F1207") & " (" & .LoadString("F1143") & ")"
            TBCustos.Text = .LoadString("F0577")
            TBIEE.Text = .LoadString("F1239")
            Imprimir.Text = .LoadString("F0074")
            Fechar.Text = .LoadString("F0004")
        End With

        ' ListView.Clear removes both items and columns, so reloading never duplicates headers.
        ' Each grid gets 14 columns: a 70-pixel left-aligned label, twelve 60-pixel right-aligned
        ' values and a 65-pixel total. These match the label plus 13 subitems that every loader
        ' adds per row.
        With LVConsumos
            .Clear()
            .Columns.Add(Funções.LoadString("F0051"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1208"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1209"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1210"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1211"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1212"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1213"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1214"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1215"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1216"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1217"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1218"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1219"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 65, HorizontalAlignment.Right)
        End With

        ' Same 14-column layout as LVConsumos, so the totals row built by CarregarKgep lines up
        ' with Kgep(0) to Kgep(12).
        With LVKgep
            .Clear()
            .Columns.Add(Funções.LoadString("F0051"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1208"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1209"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1210"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1211"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1212"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1213"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1214"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1215"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1216"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1217"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1218"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1219"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 65, HorizontalAlignment.Right)
        End With

        ' Same layout again, so the Custo totals row aligns under the object rows built by
        ' CarregarCustos.
        With LVCustos
            .Clear()
            .Columns.Add(Funções.LoadString("F0051"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1208"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1209"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1210"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1211"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1212"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1213"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1214"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1215"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1216"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1217"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1218"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1219"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 65, HorizontalAlignment.Right)
        End With

        ' The label column uses a different header key because CalcularIEE fills these rows with
        ' reference units rather than objects. The 13 value columns show the odd FiItem slots 1 to
        ' 25.
        With LVIEE
            .Clear()
            .Columns.Add(Funções.LoadString("F0860"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1208"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1209"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1210"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1211"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1212"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1213"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1214"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1215"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1216"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1217"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1218"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1219"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 65, HorizontalAlignment.Right)
        End With

        ' Passed unchanged to the print form by Imprimir_Click, using the Crystal Reports
        ' sort-direction enumeration.
        With OrdemImprimir
            .Tabela = "GestEnergia"
            .Campo = "CodAnlEng"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ' In Análise mode the navigation controls are hidden, and CarregarAnálise runs without
        ' reading the GestEnergia header. The caller must therefore already have set CodRegisto,
        ' Ano.Text and FC.Tag, and CalcularIEE converts FC.Tag with CDbl.
        If Tag = "Análise" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarAnálise()
        End If
        ' Listagem mode reads the header from the database through AbrirAnálise, which needs an
        ' item selected in Analise1.ListView. The two checks are separate Ifs, so any other Tag
        ' leaves every grid empty.
        If Tag = "Listagem" Then
            AbrirAnálise()
        End If

    End Sub
 
    ''' <summary>
    ''' Draws a CadetBlue frame around the four header display controls each time one of them
    ''' paints.
    ''' </summary>
    Private Sub CodAnálise_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CodAnálise.Paint, DscAnálise.Paint, Ano.Paint, FC.Paint
        ' Width and height are reduced by one because a one-pixel pen on a full-size rectangle
        ' puts the right and bottom edges just outside the visible area. sender is used
        ' late-bound, so this works for any of the four controls.
        Dim Ret As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Ret)
    End Sub

    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fechar.Click
        ' Empties the shared DataSet before the form closes.
        DS.Clear()
        ' Setting DialogResult closes a form shown with ShowDialog and returns Cancel to its
        ' caller.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click
        ' Reuses the ImprimirAnálises instance held by Principal rather than creating one. The
        ' values set here therefore replace those from any earlier print call.
        Dim impAnálises As ImprimirAnálises = Principal.ImpGestEnergia

        impAnálises.Tag = "AnáliseEnergética"
        ' The print form gets the record key in Opcao1.Tag and a caption of code and description.
        ' For example, code 12 and description Main give "12 - Main".
        impAnálises.Opcao1.Tag = CodRegisto
        impAnálises.Opcao1.Text = CodAnálise.Text & " - " & DscAnálise.Text
        impAnálises.OrdImprimir = OrdemImprimir

        ' ShowDialog blocks until the print form closes. DoEvents then processes pending window
        ' messages, such as repaints of this form.
        impAnálises.ShowDialog()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Already at index 0, it only beeps. Otherwise it reloads the record and selects, focuses and
    ''' scrolls to the matching list item, so the list follows the form.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        If Not Reg = 0 Then
            Reg = 0
            With Analise1.ListView
                ' Each item's Tag holds the record key. CodRegisto must be updated before
                ' LerAnálise runs, because every query in that chain reads it.
                CodRegisto = .Items(Reg).Tag
                LerAnálise()

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            ' The counter is one-based: Reg 0 with TotalReg 5 shows "1 / 5".
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' With TotalReg 5, Reg becomes 4 and the counter shows "5 / 5". If already at 4, it only
    ''' beeps.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Not Reg = TotalReg - 1 Then
            Reg = TotalReg - 1
            With Analise1.ListView
                CodRegisto = .Items(Reg).Tag
                LerAnálise()

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The guard compares against TotalReg - 1, so from Reg 3 of 5 it moves to 4 ("5 / 5"). A
    ''' further click beeps instead of indexing past the end.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Not Reg = TotalReg - 1 Then
            Reg += 1
            With Analise1.ListView
                CodRegisto = .Items(Reg).Tag
                LerAnálise()

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' From Reg 2 it moves to 1 and shows "2 / TotalReg". At index 0 it beeps instead of going
    ''' negative.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        If Not Reg = 0 Then
            Reg -= 1
            With Analise1.ListView
                CodRegisto = .Items(Reg).Tag
                LerAnálise()

                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
            End With
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Starts navigation from the item selected in Analise1.ListView: its index becomes Reg, the
    ''' item count becomes TotalReg, and its Tag becomes CodRegisto. LerAnálise then loads
    ''' everything. SelectedItems(0) requires at least one selected item.
    ''' </summary>
    Public Sub AbrirAnálise()

        With Analise1.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            CodRegisto = .SelectedItems(0).Tag
            LerAnálise()

        End With
        Registo.Text = CStr(Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' For every GestEngContador row linked to the current record, copies CodObjeto, CstUntEng and
    ''' FacCovEng into AnlEnergética's CodObjecto, Custo and Kgep. It then passes the block to
    ''' Funções.CalcularConsumoMensalObjecto. It runs before CarregarIndicadores reads the same
    ''' table.
    ''' </summary>
    Public Sub CalcularConsumosMensais()
        Dim Sql As String = String.Empty
        Dim z As Integer = 0

        Sql = "SELECT CodObjeto, CstUntEng, FacCovEng " &
              "FROM GestEngContador " &
              "WHERE UltAnlEng = " & CodRegisto
        DS = Funções.BDSelect(Sql)

        ' An empty DataSet and an empty table both skip the loop. DS is still cleared below.
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then

                Try
                    With DS.Tables(0)
                        For z = 0 To .Rows.Count - 1
                            With .Rows(z)
                                ' Null columns become an empty string or 0, so AnlEnergética never
                                ' receives DBNull. IIf evaluates both branches, which is harmless
                                ' here because reading a null column returns DBNull rather than
                                ' failing.
                                AnlEnergética.CodObjecto = IIf(Not IsDBNull(.Item("CodObjeto")), .Item("CodObjeto"), "")
                                AnlEnergética.Custo = IIf(Not IsDBNull(.Item("CstUntEng")), .Item("CstUntEng"), 0)
                                AnlEnergética.Kgep = IIf(Not IsDBNull(.Item("FacCovEng")), .Item("FacCovEng"), 0)

                            End With
                            Funções.CalcularConsumoMensalObjecto(AnlEnergética)
                        Next
                    End With
                Catch Ex As Exception
                    ' An exception stops the remaining rows and shows its message in the Erro
                    ' dialog. The caller then continues with CarregarIndicadores.
                    Dim escreverErro As New Erro
                    escreverErro.Produto = Principal.Produto
                    escreverErro.CodErro.Text = Ex.Message
                    escreverErro.ShowDialog()
                End Try

            End If
        End If
        ' Clears the rows of the DataSet just returned, so later readers of DS never see this
        ' result.
        DS.Clear()

    End Sub

    ''' <summary>
    ''' For each reference unit linked to the record in GestEngDivisor, loads its twelve values and
    ''' total for the year in Ano.Text and divides the Kgep sums by them, scaled by FC.Tag. It
    ''' writes the unit values and results back to that row and adds one LVIEE row. It must follow
    ''' CarregarIndicadores, or Kgep holds an earlier record's sums.
    ''' </summary>
    Public Sub CalcularIEE()
        Dim Sql As String = String.Empty
        Dim SqlUpdate As String = String.Empty
        Dim i As Integer = 0
        Dim UndReferência As New Functions.UndReferência
        Dim IEEAcumulado As Double = 0
        Dim TempInd As Double = 0
        Dim FCAcumulado As Double = 0
        ' Twenty-six parameters, indices 0 to 25. Even slots carry a unit value to an UndRef
        ' column, and odd slots carry the computed value to the matching IeeDiv column. Slots 24
        ' and 25 hold the totals. All 26 are reassigned for every unit, so nothing carries over
        ' between rows.
        Dim FiItem(25) As Functions.Param

        ' Cleared first, so a record without units, or a failed query, leaves LVIEE empty instead
        ' of showing the previous record's rows.
        LVIEE.Items.Clear()

        Sql = "SELECT CodUndRef " &
              "FROM GestEngDivisor " &
              "WHERE UltAnlEng = " & CodRegisto
        DS = Funções.BDSelect(Sql)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then

                Try
                    ' Year and entity type stay fixed for all units. Only CodUnidade changes per
                    ' row before CarregarUnidadeReferência is called, and Texto, Janeiro to
                    ' Dezembro, Total and FCTotal are read from UndReferência afterwards.
                    With UndReferência
                        .Ano = Ano.Text
                        .TipoEntidade = "P"
                    End With
                    With DS.Tables(0)
                        For i = 0 To .Rows.Count - 1
                            With .Rows(i)
                                ' Rows with a null CodUndRef are skipped entirely, with no LVIEE
                                ' row and no update.
                                If Not .IsNull("CodUndRef") Then
                                    UndReferência.CodUnidade = .Item("CodUndRef")
                                    Funções.CarregarUnidadeReferência(UndReferência)

                                    With UndReferência
                                        Dim LvIIEE As New ListViewItem
                                        LvIIEE.Text = .Texto

                                        FiItem(0).Campo = "JanUndRef"
                                        FiItem(0).Tipo = DbType.Double
                                        FiItem(0).Valor = .Janeiro
                                        TempInd = .Janeiro
                                        ' These are plain assignments, not +=, so both running
                                        ' sums restart for each unit. FCAcumulado collects the
                                        ' twelve unit values and IEEAcumulado the twelve Kgep
                                        ' sums. The pair is used only for the total when FCTotal
                                        ' is not 1.
                                        FCAcumulado = TempInd

                                        FiItem(1).Campo = "JanIeeDiv"
                                        FiItem(1).Tipo = DbType.Double
                                        If TempInd <> 0 Then
                                            ' January is Kgep(0) / unit value * factor. For
                                            ' example, Kgep(0) 120 with Janeiro 60 and FC.Tag 1.5
                                            ' gives 3.00. A zero unit value yields 0 instead of a
                                            ' division. January never chains to an earlier month,
                                            ' whatever FCTotal is.
                                            FiItem(1).Valor = Kgep(0) / TempInd * CDbl(FC.Tag)
                                        Else
                                            FiItem(1).Valor = 0
                                        End If
                                        ' IEEAcumulado takes every month's Kgep, including months
                                        ' whose unit value is zero and so added nothing to
                                        ' FCAcumulado.
                                        IEEAcumulado = Kgep(0)
                                        ' "##0.00" shows two decimals, so 3 becomes "3.00". The
                                        ' unrounded double stays in FiItem and is what gets
                                        ' written to the database.
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(1).Valor), "##0.00"))

                                        FiItem(2).Campo = "FevUndRef"
                                        FiItem(2).Tipo = DbType.Double
                                        FiItem(2).Valor = .Fevereiro
                                        TempInd = .Fevereiro
                                        FCAcumulado += TempInd

                                        FiItem(3).Campo = "FevIeeDiv"
                                        FiItem(3).Tipo = DbType.Double
                                        ' FCTotal = 1 makes the values cumulative: each month adds
                                        ' its own quotient to the previous stored value.
                                        ' Continuing the example, Kgep(1) 90 over Fevereiro 45 at
                                        ' factor 1.5 adds 3.00, giving 6.00. With Fevereiro 0 the
                                        ' value stays 3.00. Any other FCTotal computes each month
                                        ' alone, and a zero unit value gives 0.
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(3).Valor = CDbl(FiItem(1).Valor) + Kgep(1) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(3).Valor = FiItem(1).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(3).Valor = Kgep(1) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(3).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(1)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(3).Valor), "##0.00"))

                                        ' March through December repeat the February pattern. Each
                                        ' month chains to the previous odd slot (FiItem(3) for
                                        ' March, FiItem(5) for April, and so on) and divides Kgep
                                        ' at the month's zero-based index.
                                        FiItem(4).Campo = "MarUndRef"
                                        FiItem(4).Tipo = DbType.Double
                                        FiItem(4).Valor = .Março
                                        TempInd = .Março
                                        FCAcumulado += TempInd

                                        FiItem(5).Campo = "MarIeeDiv"
                                        FiItem(5).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(5).Valor = CDbl(FiItem(3).Valor) + Kgep(2) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(5).Valor = FiItem(3).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(5).Valor = Kgep(2) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(5).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(2)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(5).Valor), "##0.00"))

                                        FiItem(6).Campo = "AbrUndRef"
                                        FiItem(6).Tipo = DbType.Double
                                        FiItem(6).Valor = .Abril
                                        TempInd = .Abril
                                        FCAcumulado += TempInd

                                        FiItem(7).Campo = "AbrIeeDiv"
                                        FiItem(7).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(7).Valor = CDbl(FiItem(5).Valor) + Kgep(3) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(7).Valor = FiItem(5).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(7).Valor = Kgep(3) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(7).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(3)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(7).Valor), "##0.00"))

                                        FiItem(8).Campo = "MaiUndRef"
                                        FiItem(8).Tipo = DbType.Double
                                        FiItem(8).Valor = .Maio
                                        TempInd = .Maio
                                        FCAcumulado += TempInd

                                        FiItem(9).Campo = "MaiIeeDiv"
                                        FiItem(9).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(9).Valor = CDbl(FiItem(7).Valor) + Kgep(4) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(9).Valor = FiItem(7).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(9).Valor = Kgep(4) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(9).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(4)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(9).Valor), "##0.00"))

                                        FiItem(10).Campo = "JunUndRef"
                                        FiItem(10).Tipo = DbType.Double
                                        FiItem(10).Valor = .Junho
                                        TempInd = .Junho
                                        FCAcumulado += TempInd

                                        FiItem(11).Campo = "JunIeeDiv"
                                        FiItem(11).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(11).Valor = CDbl(FiItem(9).Valor) + Kgep(5) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(11).Valor = FiItem(9).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(11).Valor = Kgep(5) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(11).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(5)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(11).Valor), "##0.00"))

                                        FiItem(12).Campo = "JulUndRef"
                                        FiItem(12).Tipo = DbType.Double
                                        FiItem(12).Valor = .Julho
                                        TempInd = .Julho
                                        FCAcumulado += TempInd

                                        FiItem(13).Campo = "JulIeeDiv"
                                        FiItem(13).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(13).Valor = CDbl(FiItem(11).Valor) + Kgep(6) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(13).Valor = FiItem(11).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(13).Valor = Kgep(6) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(13).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(6)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(13).Valor), "##0.00"))

                                        FiItem(14).Campo = "AgoUndRef"
                                        FiItem(14).Tipo = DbType.Double
                                        FiItem(14).Valor = .Agosto
                                        TempInd = .Agosto
                                        FCAcumulado += TempInd

                                        FiItem(15).Campo = "AgoIeeDiv"
                                        FiItem(15).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(15).Valor = CDbl(FiItem(13).Valor) + Kgep(7) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(15).Valor = FiItem(13).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(15).Valor = Kgep(7) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(15).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(7)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(15).Valor), "##0.00"))

                                        FiItem(16).Campo = "SetUndRef"
                                        FiItem(16).Tipo = DbType.Double
                                        FiItem(16).Valor = .Setembro
                                        TempInd = .Setembro
                                        FCAcumulado += TempInd

                                        FiItem(17).Campo = "SetIeeDiv"
                                        FiItem(17).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(17).Valor = CDbl(FiItem(15).Valor) + Kgep(8) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(17).Valor = FiItem(15).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(17).Valor = Kgep(8) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(17).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(8)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(17).Valor), "##0.00"))

                                        FiItem(18).Campo = "OutUndRef"
                                        FiItem(18).Tipo = DbType.Double
                                        FiItem(18).Valor = .Outubro
                                        TempInd = .Outubro
                                        FCAcumulado += TempInd

                                        FiItem(19).Campo = "OutIeeDiv"
                                        FiItem(19).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(19).Valor = CDbl(FiItem(17).Valor) + Kgep(9) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(19).Valor = FiItem(17).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(19).Valor = Kgep(9) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(19).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(9)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(19).Valor), "##0.00"))

                                        FiItem(20).Campo = "NovUndRef"
                                        FiItem(20).Tipo = DbType.Double
                                        FiItem(20).Valor = .Novembro
                                        TempInd = .Novembro
                                        FCAcumulado += TempInd

                                        FiItem(21).Campo = "NovIeeDiv"
                                        FiItem(21).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                FiItem(21).Valor = CDbl(FiItem(19).Valor) + Kgep(10) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(21).Valor = FiItem(19).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(21).Valor = Kgep(10) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(21).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(10)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(21).Valor), "##0.00"))

                                        FiItem(22).Campo = "DezUndRef"
                                        FiItem(22).Tipo = DbType.Double
                                        FiItem(22).Valor = .Dezembro
                                        TempInd = .Dezembro
                                        FCAcumulado += TempInd

                                        FiItem(23).Campo = "DezIeeDiv"
                                        FiItem(23).Tipo = DbType.Double
                                        If .FCTotal = 1 Then
                                            If TempInd <> 0 Then
                                                ' This cumulative December value also becomes the
                                                ' total further down when FCTotal is 1.
                                                FiItem(23).Valor = CDbl(FiItem(21).Valor) + Kgep(11) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(23).Valor = FiItem(21).Valor
                                            End If
                                        Else
                                            If TempInd <> 0 Then
                                                FiItem(23).Valor = Kgep(11) / TempInd * CDbl(FC.Tag)
                                            Else
                                                FiItem(23).Valor = 0
                                            End If
                                        End If

                                        IEEAcumulado += Kgep(11)
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(23).Valor), "##0.00"))

                                        ' The unit's own Total is stored unchanged. It is never
                                        ' compared with FCAcumulado, which is summed here from the
                                        ' twelve values.
                                        FiItem(24).Campo = "TotUndRef"
                                        FiItem(24).Tipo = DbType.Double
                                        FiItem(24).Valor = .Total

                                        FiItem(25).Campo = "TotIeeDiv"
                                        FiItem(25).Tipo = DbType.Double
                                        ' With FCTotal = 1 the total is December's running value.
                                        ' Otherwise it is IEEAcumulado / FCAcumulado times the
                                        ' factor. For example, kgep 100 and 80 over unit values 50
                                        ' and 40 with a factor of 1 gives 180 / 90 = 2.00. If all
                                        ' twelve unit values are zero, the total is 0.
                                        If .FCTotal = 1 Then
                                            FiItem(25).Valor = FiItem(23).Valor
                                        Else
                                            If FCAcumulado <> 0 Then
                                                ' The factor is applied once to the ratio of the
                                                ' sums, not to each month, so months with large unit
                                                ' values weigh more than in a plain average of the
                                                ' monthly values.
                                                FiItem(25).Valor = IEEAcumulado / FCAcumulado * CDbl(FC.Tag)
                                            Else
                                                FiItem(25).Valor = 0
                                            End If
                                        End If
                                        LvIIEE.SubItems.Add(Format(CDbl(FiItem(25).Valor), "##0.00"))

                                        ' Targets the single divisor row of this record and unit.
                                        ' Single quotes in the unit code are doubled so the
                                        ' literal stays intact; for example, A'1 becomes A''1.
                                        SqlUpdate = "UltAnlEng = " & CodRegisto & " AND CodUndRef = '" & Replace(.CodUnidade, "'", "''") & "'"
                                        ' Writes all 26 columns for that row through
                                        ' Funções.BDActualizar before the row is shown, so LVIEE
                                        ' lists exactly what was just stored.
                                        Funções.BDActualizar("GestEngDivisor", FiItem, SqlUpdate)

                                        LVIEE.Items.Add(LvIIEE)
                                    End With
                                End If
                            End With
                        Next
                    End With
                Catch Ex As Exception
                    ' An exception stops the remaining units. Rows added earlier stay in LVIEE,
                    ' and their updates have already been issued.
                    Dim escreverErro As New Erro
                    escreverErro.Produto = Principal.Produto
                    escreverErro.CodErro.Text = Ex.Message
                    escreverErro.ShowDialog()
                End Try

            End If
        End If

        DS.Clear()

    End Sub

    ''' <summary>
    ''' Runs the three loading steps for the current CodRegisto without reading the GestEnergia
    ''' header. Ano.Text must already hold a year, because unlike LerAnálise this method does not
    ''' map an empty year to 0.
    ''' </summary>
    Public Sub CarregarAnálise()

        With AnlEnergética
            .Ano = Ano.Text
            .CodAnálise = CodRegisto
        End With

        ' Order matters: CarregarIndicadores zeroes and refills Kgep, which CalcularIEE then
        ' divides.
        CalcularConsumosMensais()
        CarregarIndicadores()
        CalcularIEE()
    End Sub

    ''' <summary>
    ''' Builds one LVConsumos row per GestEngContador row in DS.Tables(0), with the thirteen
    ''' consumption columns in "#,##0" format and no totals row. CarregarIndicadores calls it only
    ''' after checking that DS holds at least one row.
    ''' </summary>
    Public Sub CarregarConsumos()
        Dim n As Integer = 0
        Dim Qtd As Double

        LVConsumos.Items.Clear()

        Try
            With DS.Tables(0)
                For n = 0 To .Rows.Count - 1
                    With .Rows(n)
                        Dim LvIConsumo As New ListViewItem

                        RegObjecto.CodObjecto = IIf(Not IsDBNull(.Item("CodObjeto")), .Item("CodObjeto"), "")
                        ' The label lookup depends on the logged-in entity. Tag "CenCusto" passes
                        ' "I" and "Cliente" passes "E", each with the entity's code; with no code,
                        ' both arguments are empty. With a code but any other Tag, no lookup runs
                        ' and RegObjecto.Texto keeps the previous row's text.
                        If Not Principal.LoginEntidade.CodeText = "" Then
                            If Principal.LoginEntidade.Tag = "CenCusto" Then Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                            If Principal.LoginEntidade.Tag = "Cliente" Then Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                        Else
                            Funções.CarregarObjecto(RegObjecto, "", "")
                        End If

                        LvIConsumo.Text = RegObjecto.Texto

                        ' Null cells show as 0. "#,##0" rounds to whole numbers with group
                        ' separators, so 1234.6 shows as 1,235 in a culture that groups with
                        ' commas.
                        Qtd = IIf(Not IsDBNull(.Item("JanObjCns")), .Item("JanObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("FevObjCns")), .Item("FevObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("MarObjCns")), .Item("MarObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("AbrObjCns")), .Item("AbrObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("MaiObjCns")), .Item("MaiObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("JunObjCns")), .Item("JunObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("JulObjCns")), .Item("JulObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("AgoObjCns")), .Item("AgoObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("SetObjCns")), .Item("SetObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("OutObjCns")), .Item("OutObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("NovObjCns")), .Item("NovObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("DezObjCns")), .Item("DezObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        Qtd = IIf(Not IsDBNull(.Item("TotObjCns")), .Item("TotObjCns"), 0)
                        LvIConsumo.SubItems.Add(Format(Qtd, "#,##0"))

                        ' Rows keep the order of DS.Tables(0), which the select does not sort.
                        LVConsumos.Items.Add(LvIConsumo)
                    End With
                Next
            End With
        Catch Ex As Exception
            ' A failing row stops the loop, and rows already added remain in the grid.
            Dim escreverErro As New Erro
            escreverErro.Produto = Principal.Produto
            escreverErro.CodErro.Text = Ex.Message
            escreverErro.ShowDialog()
        End Try
        ' Runs after the Try whether or not every row loaded.
        Funções.RedimListView(LVConsumos)

    End Sub

    ''' <summary>
    ''' Same row layout as CarregarConsumos but with two decimals, and each cost is also added into
    ''' Custo at the column's index. After the object rows it adds a blank spacer row and a bold
    ''' totals row.
    ''' </summary>
    Public Sub CarregarCustos()
        Dim n As Integer = 0
        Dim Qtd As Double
        Dim LvICusto As ListViewItem

        LVCustos.Items.Clear()

        Try
            With DS.Tables(0)
                For n = 0 To .Rows.Count - 1
                    With .Rows(n)
                        LvICusto = New ListViewItem

                        RegObjecto.CodObjecto = IIf(Not IsDBNull(.Item("CodObjeto")), .Item("CodObjeto"), "")
                        If Not Principal.LoginEntidade.CodeText = "" Then
                            If Principal.LoginEntidade.Tag = "CenCusto" Then Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                            If Principal.LoginEntidade.Tag = "Cliente" Then Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                        Else
                            Funções.CarregarObjecto(RegObjecto, "", "")
                        End If

                        LvICusto.Text = RegObjecto.Texto

                        Qtd = IIf(Not IsDBNull(.Item("JanObjCst")), .Item("JanObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        ' Custo must be zero on entry, which CarregarIndicadores ensures. Calling
                        ' this method again on its own would add to the earlier sums.
                        Custo(0) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("FevObjCst")), .Item("FevObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(1) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("MarObjCst")), .Item("MarObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(2) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("AbrObjCst")), .Item("AbrObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(3) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("MaiObjCst")), .Item("MaiObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(4) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("JunObjCst")), .Item("JunObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(5) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("JulObjCst")), .Item("JulObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(6) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("AgoObjCst")), .Item("AgoObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(7) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("SetObjCst")), .Item("SetObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(8) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("OutObjCst")), .Item("OutObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(9) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("NovObjCst")), .Item("NovObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(10) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("DezObjCst")), .Item("DezObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(11) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("TotObjCst")), .Item("TotObjCst"), 0)
                        LvICusto.SubItems.Add(Format(Qtd, "#,##0.00"))
                        Custo(12) += Qtd

                        LVCustos.Items.Add(LvICusto)
                    End With
                Next
            End With
            ' Spacer row: the text plus 13 empty subitems fills all 14 columns.
            LvICusto = New ListViewItem
            LvICusto.Text = ""
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LvICusto.SubItems.Add("")
            LVCustos.Items.Add(LvICusto)


            ' Totals row: the label is the F0100 string in upper case with a colon. The values are
            ' the Custo sums; for example, two objects costing 10.50 and 4.25 in Janeiro give
            ' 14.75 in that column. Custo(12) is the sum of TotObjCst, not of the twelve sums.
            LvICusto = New ListViewItem
            LvICusto.Font = New System.Drawing.Font(LVCustos.Font, FontStyle.Bold)
            LvICusto.Text = Funções.LoadString("F0100").ToUpper & ":"
            LvICusto.SubItems.Add(Format(Custo(0), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(1), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(2), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(3), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(4), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(5), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(6), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(7), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(8), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(9), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(10), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(11), "#,##0.00"))
            LvICusto.SubItems.Add(Format(Custo(12), "#,##0.00"))
            LVCustos.Items.Add(LvICusto)

        Catch Ex As Exception
            Dim escreverErro As New Erro
            escreverErro.Produto = Principal.Produto
            escreverErro.CodErro.Text = Ex.Message
            escreverErro.ShowDialog()
        End Try
        Funções.RedimListView(LVCustos)

    End Sub

    ''' <summary>
    ''' Resets the three object grids and the Custo and Kgep sums. It then selects every
    ''' consumption, cost and Kgp column of the record's GestEngContador rows into DS, and fills all
    ''' three grids from that one result before clearing it.
    ''' </summary>
    Public Sub CarregarIndicadores()
        Dim Sql As String = String.Empty
        Dim n As Integer = 0

        LVConsumos.Items.Clear()
        LVKgep.Items.Clear()
        LVCustos.Items.Clear()

        ' Slots 0 to 12 are zeroed even when the select returns no rows. CalcularIEE then divides
        ' zeros, so every value it computes is 0.
        For n = 0 To 12
            Custo(n) = 0
            Kgep(n) = 0
        Next

        Sql = "SELECT CodObjeto, JanObjCns, JanObjCst, JanObjKgp, FevObjCns, FevObjCst, FevObjKgp, MarObjCns, MarObjCst, MarObjKgp, " &
              "AbrObjCns, AbrObjCst, AbrObjKgp, MaiObjCns, MaiObjCst, MaiObjKgp, JunObjCns, JunObjCst, JunObjKgp, JulObjCns, JulObjCst, JulObjKgp, " &
              "AgoObjCns, AgoObjCst, AgoObjKgp, SetObjCns, SetObjCst, SetObjKgp, OutObjCns, OutObjCst, OutObjKgp, NovObjCns, NovObjCst, NovObjKgp, " &
              "DezObjCns, DezObjCst, DezObjKgp, TotObjCns, TotObjCst, TotObjKgp " &
              "FROM GestEngContador " &
              "WHERE UltAnlEng = " & CodRegisto
        DS = Funções.BDSelect(Sql)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then
                ' The three loaders read DS.Tables(0) directly, so they must run here, after the
                ' row check and before DS.Clear. CarregarKgep must finish before CalcularIEE reads
                ' Kgep.
                CarregarConsumos()
                CarregarKgep()
                CarregarCustos()
            End If
        End If

        DS.Clear()

    End Sub

    ''' <summary>
    ''' Mirrors CarregarCustos for the Kgp columns, with whole-number formatting, sums into Kgep,
    ''' and the same spacer and bold totals rows. These sums are what CalcularIEE divides for every
    ''' reference unit of the record.
    ''' </summary>
    Public Sub CarregarKgep()
        Dim n As Integer = 0
        Dim Qtd As Double
        Dim LvIKgep As ListViewItem

        LVKgep.Items.Clear()

        Try
            With DS.Tables(0)
                For n = 0 To .Rows.Count - 1
                    With .Rows(n)
                        LvIKgep = New ListViewItem

                        RegObjecto.CodObjecto = IIf(Not IsDBNull(.Item("CodObjeto")), .Item("CodObjeto"), "")
                        If Not Principal.LoginEntidade.CodeText = "" Then
                            If Principal.LoginEntidade.Tag = "CenCusto" Then Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                            If Principal.LoginEntidade.Tag = "Cliente" Then Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                        Else
                            Funções.CarregarObjecto(RegObjecto, "", "")
                        End If

                        LvIKgep.Text = RegObjecto.Texto

                        Qtd = IIf(Not IsDBNull(.Item("JanObjKgp")), .Item("JanObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        ' For example, rows with JanObjKgp 70 and 50 leave Kgep(0) at 120.
                        ' CalcularIEE then divides that by each unit's Janeiro value.
                        Kgep(0) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("FevObjKgp")), .Item("FevObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(1) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("MarObjKgp")), .Item("MarObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(2) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("AbrObjKgp")), .Item("AbrObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(3) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("MaiObjKgp")), .Item("MaiObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(4) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("JunObjKgp")), .Item("JunObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(5) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("JulObjKgp")), .Item("JulObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(6) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("AgoObjKgp")), .Item("AgoObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(7) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("SetObjKgp")), .Item("SetObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(8) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("OutObjKgp")), .Item("OutObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(9) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("NovObjKgp")), .Item("NovObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(10) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("DezObjKgp")), .Item("DezObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        Kgep(11) += Qtd

                        Qtd = IIf(Not IsDBNull(.Item("TotObjKgp")), .Item("TotObjKgp"), 0)
                        LvIKgep.SubItems.Add(Format(Qtd, "#,##0"))
                        ' Kgep(12) sums TotObjKgp and appears only in the totals row. CalcularIEE
                        ' builds its own total from slots 0 to 11.
                        Kgep(12) += Qtd

                        LVKgep.Items.Add(LvIKgep)
                    End With
                Next
            End With
            ' Blank spacer row of 14 empty cells separating the object rows from the totals.
            LvIKgep = New ListViewItem
            LvIKgep.Text = ""
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LvIKgep.SubItems.Add("")
            LVKgep.Items.Add(LvIKgep)

            LvIKgep = New ListViewItem
            LvIKgep.Font = New System.Drawing.Font(LVCustos.Font, FontStyle.Bold)
            LvIKgep.Text = Funções.LoadString("F0100").ToUpper & ":"
            LvIKgep.SubItems.Add(Format(Kgep(0), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(1), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(2), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(3), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(4), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(5), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(6), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(7), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(8), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(9), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(10), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(11), "#,##0"))
            LvIKgep.SubItems.Add(Format(Kgep(12), "#,##0"))
            LVKgep.Items.Add(LvIKgep)

        Catch Ex As Exception
            Dim escreverErro As New Erro
            escreverErro.Produto = Principal.Produto
            escreverErro.CodErro.Text = Ex.Message
            escreverErro.ShowDialog()
        End Try
        ' Runs after the Try whether or not every row loaded.
        Funções.RedimListView(LVKgep)

    End Sub

    ''' <summary>
    ''' Loads the header fields of record CodRegisto from GestEnergia, then recomputes and redraws
    ''' every grid for it. AbrirAnálise and all four navigation handlers go through here. The wait
    ''' cursor stays on for the whole run.
    ''' </summary>
    Public Sub LerAnálise()
        Dim Sql As String = String.Empty

        Cursor = Cursors.WaitCursor

        Sql = "SELECT CodAnlEng, DscAnlEng, AnoAnlEng, FacGblCor " &
              "FROM GestEnergia " &
              "WHERE UltAnlEng = " & CodRegisto
        DS = Funções.BDSelect(Sql)
        If Not DS.Tables.Count = 0 Then
            ' With no matching row, the header controls keep the previously shown record's values,
            ' while the steps below still run for the new CodRegisto.
            If Not DS.Tables(0).Rows.Count = 0 Then

                Try
                    With DS.Tables(0).Rows(0)
                        CodAnálise.Text = IIf(Not IsDBNull(.Item("CodAnlEng")), .Item("CodAnlEng"), "")
                        DscAnálise.Text = IIf(Not IsDBNull(.Item("DscAnlEng")), .Item("DscAnlEng"), "")
                        Ano.Text = IIf(Not IsDBNull(.Item("AnoAnlEng")), .Item("AnoAnlEng"), "")
                        ' FC.Tag keeps the raw factor, or 0 when null, for the CDbl calls in
                        ' CalcularIEE. FC.Text shows it with two decimals, so 1.5 appears as
                        ' "1.50".
                        FC.Tag = IIf(Not IsDBNull(.Item("FacGblCor")), .Item("FacGBlCor"), 0)
                        FC.Text = Format(CDbl(FC.Tag), "#0.00")
                    End With
                Catch Ex As Exception
                    Dim escreverErro As New Erro
                    escreverErro.Produto = Principal.Produto
                    escreverErro.CodErro.Text = Ex.Message
                    escreverErro.ShowDialog()
                End Try

            End If
        End If
        ' Cleared before the three steps below, each of which replaces DS with its own select.
        DS.Clear()

        With AnlEnergética
            ' An empty year becomes 0 in AnlEnergética.Ano rather than an empty string.
            If Not Ano.Text = "" Then
                .Ano = Ano.Text
            Else
                .Ano = 0
            End If
            .CodAnálise = CodRegisto
        End With

        ' Same order as in CarregarAnálise, and for the same reason: Kgep must be refilled before
        ' CalcularIEE.
        CalcularConsumosMensais()
        CarregarIndicadores()
        CalcularIEE()

        Cursor = Cursors.Default
    End Sub

End Class
