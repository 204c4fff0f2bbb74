' Saves and calculates a composite indicator for one of four groups (E, O, P, T), chosen by the
' suffix of the form's Tag. Each CalcularInd method checks a permission code, saves through
' GravarIndicador, locks the controls and then runs the year, 12-month or 5-year routine picked by
' CBPeriodo.SelectedIndex. CalcularPeriodoAnalise derives DataPeriodoAnalise from that same index,
' and GravarIndicador stores it. Saving mirrors the record into the LVAnalise list of the matching
' Principal panel and sets CodIndicador.Tag, so later Incluir saves update that row instead of
' adding another. ConverterFormula puts monthly values into formula text.
Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

#Region "Métodos"
    ''' <summary>
    ''' Runs the calculation for group E after checking permission code "ANE001". Nothing is
    ''' calculated unless both the permission check and the save succeed, so the stored definition
    ''' always matches what is being computed.
    ''' </summary>
    Public Sub CalcularIndE()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) = True Then
            ' CodIndicador.Tag becomes non-empty once GravarIndicador has saved under an Incluir
            ' tag. Setting IncluirIndicador here makes the save below edit the list row added by
            ' that first save rather than append a duplicate row.
            If Me.Tag = "IncluirIndE" And CodIndicador.Tag <> "" Then
                IncluirIndicador = True
            End If
            ' The controls are locked only after a successful save. A failed validation or
            ' database update returns before any calculation runs.
            If GravarIndicador() = True Then
                Me.Cursor = Cursors.WaitCursor
                ' Aplicar is disabled here but is not among the controls re-enabled after the
                ' calculation, so it stays disabled once this method finishes.
                Aplicar.Enabled = False
                OK.Enabled = False
                CBPeriodo.Enabled = False
                Ano.Enabled = False
                FormulaEditor.Enabled = False
                Calcular.Enabled = False
                Imprimir.Enabled = False
                ' Index 0 is a single year, 1 the last 12 months and 2 the last 5 years, matching
                ' the labels GravarIndicador writes to the list. Any other index, such as -1 with
                ' nothing selected, runs no calculation, but the controls are still re-enabled.
                Select Case CBPeriodo.SelectedIndex
                    Case 0
                        CalcularIndAno()
                    Case 1
                        CalcularInd12Meses()
                    Case 2
                        CalcularInd5Anos()
                End Select
                ' The controls are restored only after the chosen routine returns. The method has
                ' no Try/Finally, so an exception from the routine leaves them disabled with the
                ' wait cursor still showing.
                CBPeriodo.Enabled = True
                Ano.Enabled = True
                FormulaEditor.Enabled = True
                Calcular.Enabled = True
                Imprimir.Enabled = True
                OK.Enabled = True
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as CalcularIndE for group O, gated by permission code "ANE003" and the
    ''' "IncluirIndO" tag.
    ''' </summary>
    Public Sub CalcularIndO()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) = True Then
            ' Uses the same rule as group E: a non-empty CodIndicador.Tag means an earlier save
            ' has already added the list row.
            If Me.Tag = "IncluirIndO" And CodIndicador.Tag <> "" Then
                IncluirIndicador = True
            End If
            If GravarIndicador() = True Then
                Me.Cursor = Cursors.WaitCursor
                Aplicar.Enabled = False
                OK.Enabled = False
                CBPeriodo.Enabled = False
                Ano.Enabled = False
                FormulaEditor.Enabled = False
                Calcular.Enabled = False
                Imprimir.Enabled = False
                Select Case CBPeriodo.SelectedIndex
                    Case 0
                        CalcularIndAno()
                    Case 1
                        CalcularInd12Meses()
                    Case 2
                        CalcularInd5Anos()
                End Select
                CBPeriodo.Enabled = True
                Ano.Enabled = True
                FormulaEditor.Enabled = True
                Calcular.Enabled = True
                Imprimir.Enabled = True
                OK.Enabled = True
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as CalcularIndE for group P, gated by permission code "ANE004" and the
    ''' "IncluirIndP" tag.
    ''' </summary>
    Public Sub CalcularIndP()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) = True Then
            ' A non-empty CodIndicador.Tag switches the next save from adding a list row to
            ' updating the selected one.
            If Me.Tag = "IncluirIndP" And CodIndicador.Tag <> "" Then
                IncluirIndicador = True
            End If
            If GravarIndicador() = True Then
                Me.Cursor = Cursors.WaitCursor
                Aplicar.Enabled = False
                OK.Enabled = False
                CBPeriodo.Enabled = False
                Ano.Enabled = False
                FormulaEditor.Enabled = False
                Calcular.Enabled = False
                Imprimir.Enabled = False
                Select Case CBPeriodo.SelectedIndex
                    Case 0
                        CalcularIndAno()
                    Case 1
                        CalcularInd12Meses()
                    Case 2
                        CalcularInd5Anos()
                End Select
                CBPeriodo.Enabled = True
                Ano.Enabled = True
                FormulaEditor.Enabled = True
                Calcular.Enabled = True
                Imprimir.Enabled = True
                OK.Enabled = True
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as CalcularIndE for group T, gated by permission code "ANE002" and the
    ''' "IncluirIndT" tag.
    ''' </summary>
    Public Sub CalcularIndT()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) = True Then
            ' As in the other groups, this flag stops a second save from appending another row to
            ' IndicadorT's list.
            If Me.Tag = "IncluirIndT" And CodIndicador.Tag <> "" Then
                IncluirIndicador = True
            End If
            If GravarIndicador() = True Then
                Me.Cursor = Cursors.WaitCursor
                Aplicar.Enabled = False
                OK.Enabled = False
                CBPeriodo.Enabled = False
                Ano.Enabled = False
                FormulaEditor.Enabled = False
                Calcular.Enabled = False
                Imprimir.Enabled = False
                Select Case CBPeriodo.SelectedIndex
                    Case 0
                        CalcularIndAno()
                    Case 1
                        CalcularInd12Meses()
                    Case 2
                        CalcularInd5Anos()
                End Select
                CBPeriodo.Enabled = True
                Ano.Enabled = True
                FormulaEditor.Enabled = True
                Calcular.Enabled = True
                Imprimir.Enabled = True
                OK.Enabled = True
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets DataPeriodoAnalise, the start date that GravarIndicador stores, from the selected
    ''' period. For the rolling periods it also fills the PInicio and PFim labels. With no period
    ''' selected, nothing is changed.
    ''' </summary>
    Public Sub CalcularPeriodoAnalise()
        Select Case CBPeriodo.SelectedIndex
            Case 0
                ' Only the year case reads user input. A numeric year outside 1 to 9999 still
                ' reaches the DateTime constructor, which throws. Non-numeric text clears the
                ' date.
                If IsNumeric(Ano.Text) Then
                    DataPeriodoAnalise = New DateTime(Ano.Text, 1, 1)
                Else
                    DataPeriodoAnalise = Nothing
                End If
            Case 1
                ' The 12-month window ends at the month before the current one. For example, if
                ' run in March of year Y, PInicio shows 03 of Y-1, PFim shows 02 of Y, and the
                ' start date is the 1st of March of Y-1.
                PInicio.Text = Now.Date.AddMonths(-12).ToString("MM-yyyy")
                PFim.Text = Now.Date.AddMonths(-1).ToString("MM-yyyy")
                DataPeriodoAnalise = New DateTime(Now.Date.AddMonths(-12).Year, Now.Date.AddMonths(-12).Month, 1)
            Case 2
                ' The 5-year window covers complete years before the current one. If run in year
                ' Y, PInicio shows Y-5, PFim shows Y-1, and the start date is January 1 of Y-5.
                PInicio.Text = Now.Date.AddYears(-5).ToString("yyyy")
                PFim.Text = Now.Date.AddYears(-1).ToString("yyyy")
                DataPeriodoAnalise = New DateTime(Now.Date.AddYears(-5).Year, 1, 1)
        End Select
    End Sub
    ''' <summary>
    ''' Replaces each parameter token in Texto with the calculated value for month Mes (1 to 12)
    ''' from the matching record in RegIndicadores. Tokens with no matching record become 0.
    ''' Parameters are processed in list order, and every occurrence of a token is replaced.
    ''' </summary>
    Public Function ConverterFormula(ByVal Texto As String, ByVal Parametros As List(Of Parametro), ByVal TipoParam As String, ByVal RegIndicadores As List(Of ObsaRen.RegIndicador), ByVal Mes As Integer) As String
        Dim Res As Double = 0
        Dim TipoEntidade As String = String.Empty
        For Each Param As Parametro In Parametros
            ' Maps Param.Tipo to the entity-type letter stored in the records. The "Sist" with
            ' "All" test must come before the plain "Sist" test, or those parameters would get "S"
            ' instead of "P". An unrecognised Tipo keeps the letter from the previous parameter,
            ' or the empty initial value on the first pass.
            If Param.Tipo = "Obj" Then TipoEntidade = "O" Else If Param.Tipo = "Sist" And Param.Param2 = "All" Then TipoEntidade = "P" Else If Param.Tipo = "Sist" Then TipoEntidade = "S" Else If Param.Tipo = "CCusto" Then TipoEntidade = "C" Else If Param.Tipo = "Cli" Then TipoEntidade = "E" Else If Param.Tipo = "TMan" Then TipoEntidade = "M" Else If Param.Tipo = "TTrab" Then TipoEntidade = "T"
            ' The translated code is written back into Param1. Both the lookup and the token
            ' rebuilt below then use the translated form, so Texto must contain tokens in that
            ' form.
            If TipoParam = "PAuto" Then Param.Param1 = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, Param.Param1)
            ' A record matches on entity type, indicator code and entity code together. Only the
            ' first match is used, so duplicates after the first are ignored.
            If RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2) IsNot Nothing Then
                ' Picks the month column: for example, Mes = 3 reads MarIndCal. If Mes is outside
                ' 1 to 12, no branch runs and Res keeps the value from the previous parameter, or
                ' 0 on the first pass.
                If Mes = 1 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).JanIndCal
                ElseIf Mes = 2 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).FevIndCal
                ElseIf Mes = 3 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).MarIndCal
                ElseIf Mes = 4 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).AbrIndCal
                ElseIf Mes = 5 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).MaiIndCal
                ElseIf Mes = 6 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).JunIndCal
                ElseIf Mes = 7 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).JulIndCal
                ElseIf Mes = 8 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).AgoIndCal
                ElseIf Mes = 9 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).SetIndCal
                ElseIf Mes = 10 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).OutIndCal
                ElseIf Mes = 11 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).NovIndCal
                ElseIf Mes = 12 Then
                    Res = RegIndicadores.FirstOrDefault(Function(Ind) Ind.CodTipEntidade = TipoEntidade And Ind.CodIndicador = Param.Param1 And Ind.CodEntidade = Param.Param2).DezIndCal
                End If
            Else
                ' Without a matching record the token still becomes 0, so the formula text stays
                ' complete and can be evaluated.
                Res = 0
            End If
            ' The token has the shape TipoParam(Param1,Tipo(Param2)). For example, TipoParam
            ' "PAuto", Param1 "X1", Tipo "Obj" and Param2 "A" give "PAuto(X1,Obj(A))". Res is
            ' turned into text by implicit conversion, which follows the current culture's number
            ' format.
            Texto = Texto.Replace(TipoParam & "(" & Param.Param1 & "," & Param.Tipo & "(" & Param.Param2 & "))", Res)
        Next
        Return Texto
    End Function
    ''' <summary>
    ''' Saves the indicator only when ValidarDados passes. After a successful update it stores the
    ''' results, then refreshes or adds the matching entry in the list of the main form. It returns
    ''' False if validation, the database update or the results insert fails.
    ''' </summary>
    Public Function GravarIndicador() As Boolean
        ' Eight column/value pairs, indexes 0 to 7. Elements are filled field by field without
        ' New, which only works because Param is a value type.
        Dim Act(7) As ObsaRen.Functions.Param

        ' When validation fails, control falls through to the final Return False without touching
        ' the database or the lists.
        If ValidarDados() = True Then
            Act(0).Campo = "CodTipInd"
            Act(0).Tipo = DbType.String
            ' The type code comes from the Tag suffix, so "IncluirIndE", "AbrirIndE" and
            ' "CalcularIndE" all store "EC". A Tag with none of the four suffixes leaves this
            ' value unset.
            If Me.Tag.ToString.EndsWith("IndE") Then
                Act(0).Valor = "EC"
            ElseIf Me.Tag.ToString.EndsWith("IndO") Then
                Act(0).Valor = "OC"
            ElseIf Me.Tag.ToString.EndsWith("IndP") Then
                Act(0).Valor = "PC"
            ElseIf Me.Tag.ToString.EndsWith("IndT") Then
                Act(0).Valor = "TC"
            End If
            Act(1).Campo = "CodAnlInd"
            Act(1).Tipo = DbType.String
            Act(1).Valor = CodIndicador.Text
            Act(2).Campo = "DscAnlInd"
            Act(2).Tipo = DbType.String
            Act(2).Valor = DscIndicador.Text
            Act(3).Campo = "PrdAnlInd"
            Act(3).Tipo = DbType.Double
            ' The period is stored as its combo index (0 year, 1 twelve months, 2 five years), the
            ' same index CalcularPeriodoAnalise and the CalcularInd methods switch on.
            Act(3).Valor = CBPeriodo.SelectedIndex
            Act(4).Campo = "DatAnlInd"
            Act(4).Tipo = DbType.DateTime
            ' This is whatever CalcularPeriodoAnalise last computed. If it has not run since the
            ' period or year changed, the stored date will not match the selected period.
            Act(4).Valor = DataPeriodoAnalise
            Act(5).Campo = "FrmAnlInd"
            Act(5).Tipo = DbType.String
            ' The formula kept in Formula.Tag is converted with IdiomaFormula before it is stored.
            Act(5).Valor = Indicadores.ConverterFormulaIndComposto(Formula.Tag, IdiomaFormula)
            Act(6).Campo = "LngAnlInd"
            Act(6).Tipo = DbType.Double
            Act(6).Valor = 2
            Act(7).Campo = "VlrAnlInd"
            Act(7).Tipo = DbType.Double
            ' Like the period, the result choice is saved as its combo index rather than its text.
            Act(7).Valor = CBResultado.SelectedIndex
            ' The record is keyed by CodRegisto for every Tag, including the Incluir ones; the key
            ' is concatenated into the condition text.
            If Funções.BDActualizar("Analises", Act, "UltAnlInd = " & CodRegisto) = True Then
                ' Results are saved before the lists are refreshed. The lists are updated even if
                ' this returns False, and that outcome becomes the method's return value.
                Dim ResultadosGravados As Boolean = GravarResultadosIndicador()
                ' The Abrir and Calcular tags edit the row currently selected in group E's list.
                ' SelectedItems(0) is read without checking Count, so an empty selection throws
                ' here.
                If Me.Tag = "AbrirIndE" Or Me.Tag = "CalcularIndE" Then
                    Dim Item As ListViewItem = Principal.IndicadorE.LVAnalise.SelectedItems(0)
                    Item.Text = CodIndicador.Text.Trim
                    Item.SubItems(1).Text = DscIndicador.Text.Trim
                    ' Column 2 shows the localised year label followed by the typed year, or the
                    ' 12-month or 5-year label. An index outside 0 to 2 leaves the column
                    ' unchanged.
                    If CBPeriodo.SelectedIndex = 0 Then
                        Item.SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                    End If
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    ' Clearing the local reference has no effect on the list item itself.
                    Item = Nothing
                End If
                ' Same refresh as for group E, applied to the selected row of IndicadorO's list.
                If Me.Tag = "AbrirIndO" Or Me.Tag = "CalcularIndO" Then
                    Dim Item As ListViewItem = Principal.IndicadorO.LVAnalise.SelectedItems(0)
                    Item.Text = CodIndicador.Text.Trim
                    Item.SubItems(1).Text = DscIndicador.Text.Trim
                    If CBPeriodo.SelectedIndex = 0 Then
                        Item.SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                    End If
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Item = Nothing
                End If
                ' Same refresh as for group E, applied to the selected row of IndicadorP's list.
                If Me.Tag = "AbrirIndP" Or Me.Tag = "CalcularIndP" Then
                    Dim Item As ListViewItem = Principal.IndicadorP.LVAnalise.SelectedItems(0)
                    Item.Text = CodIndicador.Text.Trim
                    Item.SubItems(1).Text = DscIndicador.Text.Trim
                    If CBPeriodo.SelectedIndex = 0 Then
                        Item.SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                    End If
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Item = Nothing
                End If
                ' Same refresh as for group E, applied to the selected row of IndicadorT's list.
                If Me.Tag = "AbrirIndT" Or Me.Tag = "CalcularIndT" Then
                    Dim Item As ListViewItem = Principal.IndicadorT.LVAnalise.SelectedItems(0)
                    Item.Text = CodIndicador.Text.Trim
                    Item.SubItems(1).Text = DscIndicador.Text.Trim
                    If CBPeriodo.SelectedIndex = 0 Then
                        Item.SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                        Item.SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                    End If
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Item = Nothing
                End If
                ' Incluir mode: the first save adds a new row, and later saves update the selected
                ' row. In this file the CalcularInd methods are what set IncluirIndicador once
                ' CodIndicador.Tag is non-empty.
                If Me.Tag = "IncluirIndE" Then
                    If IncluirIndicador = True Then
                        ' Unlike the Abrir and Calcular branches, this checks the selection first.
                        ' With nothing selected, the update is silently skipped.
                        If Principal.IndicadorE.LVAnalise.SelectedItems.Count <> 0 Then
                            Dim Item As ListViewItem = Principal.IndicadorE.LVAnalise.SelectedItems(0)
                            If Item IsNot Nothing Then
                                With Item
                                    .Text = CodIndicador.Text.Trim
                                    .SubItems(1).Text = DscIndicador.Text.Trim
                                    If CBPeriodo.SelectedIndex = 0 Then
                                        .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                                        .SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                                        .SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                                    End If
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                            End If
                        End If
                    Else
                        ' The new row carries CodRegisto in its Tag. Columns are added in order
                        ' (code, description, period), so SubItems(1) and (2) line up with the
                        ' update branches above.
                        Dim Item As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With Item
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim) 'Ano
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903")) 'Últimos 12 Meses
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904")) 'Últimos 5 Anos
                            End If
                        End With
                        ' Items.Add returns the added item, which is then selected and scrolled
                        ' into view.
                        Item = Principal.IndicadorE.LVAnalise.Items.Add(Item)
                        If Item IsNot Nothing Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()
                        End If
                    End If
                    ' Recording the saved code here is what makes the next CalcularIndE call set
                    ' IncluirIndicador, so the row is added only once.
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If
                ' Same add-or-update logic as for group E, applied to IndicadorO's list.
                If Me.Tag = "IncluirIndO" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorO.LVAnalise.SelectedItems.Count <> 0 Then
                            Dim Item As ListViewItem = Principal.IndicadorO.LVAnalise.SelectedItems(0)
                            If Item IsNot Nothing Then
                                With Item
                                    .Text = CodIndicador.Text.Trim
                                    .SubItems(1).Text = DscIndicador.Text.Trim
                                    If CBPeriodo.SelectedIndex = 0 Then
                                        .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                                        .SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                                        .SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                                    End If
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                            End If
                        End If
                    Else
                        Dim Item As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With Item
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim) 'Ano
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903")) 'Últimos 12 Meses
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904")) 'Últimos 5 Anos
                            End If
                        End With
                        Item = Principal.IndicadorO.LVAnalise.Items.Add(Item)
                        If Item IsNot Nothing Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()
                        End If
                    End If
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If
                ' Same add-or-update logic as for group E, applied to IndicadorP's list.
                If Me.Tag = "IncluirIndP" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorP.LVAnalise.SelectedItems.Count <> 0 Then
                            Dim Item As ListViewItem = Principal.IndicadorP.LVAnalise.SelectedItems(0)
                            If Item IsNot Nothing Then
                                With Item
                                    .Text = CodIndicador.Text.Trim
                                    .SubItems(1).Text = DscIndicador.Text.Trim
                                    If CBPeriodo.SelectedIndex = 0 Then
                                        .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                                        .SubItems(2).Text = Funções.LoadString("F1903") 'Últimos 12 Meses
                                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                                        .SubItems(2).Text = Funções.LoadString("F1904") 'Últimos 5 Anos
                                    End If
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                            End If
                        End If
                    Else
                        Dim Item As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With Item
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim) 'Ano
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903")) 'Últimos 12 Meses
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904")) 'Últimos 5 Anos
                            End If
                        End With
                        Item = Principal.IndicadorP.LVAnalise.Items.Add(Item)
                        If Item IsNot Nothing Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()
                        End If
                    End If
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If
                ' Same add-or-update logic as for group E, applied to IndicadorT's list.
                If Me.Tag = "IncluirIndT" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorT.LVAnalise.SelectedItems.Count <> 0 Then
                            Dim Item As ListViewItem = Principal.IndicadorT.LVAnalise.SelectedItems(0)
                            If Item IsNot Nothing Then
                                With Item
                                    .Text = CodIndicador.Text.Trim
                                    .SubItems(1).Text = DscIndicador.Text.Trim
                                    If CBPeriodo.SelectedIndex = 0 Then
                                        .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim  'Ano
                                    ElseIf CBPeriodo.SelectedIndex = 1 Then
                                        .SubItems(2).Text = Funções.LoadString("F1903") ' Últimos 12 Meses
                                    ElseIf CBPeriodo.SelectedIndex = 2 Then
                                        .SubItems(2).Text = Funções.LoadString("F1904") ' Últimos 5 Anos
                                    End If
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                            End If
                        End If
                    Else
                        Dim Item As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With Item
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim) 'Ano
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903")) 'Últimos 12 Meses
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904")) 'Últimos 5 Anos
                            End If
                        End With
                        Item = Principal.IndicadorT.LVAnalise.Items.Add(Item)
                        If Item IsNot Nothing Then
                            Item.Selected = True
                            Item.Focused = True
                            Item.EnsureVisible()
                        End If
                    End If
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If
                ' Once the database update succeeds, the result depends only on whether the
                ' results were saved. The list changes above are not rolled back if that failed.
                Return ResultadosGravados
            Else
                Return False
            End If
        End If
        ' Reached only when ValidarDados rejects the input.
        Return False
    End Function
#End Region
End Class
