' Saves a simple indicator record and its per-area monthly values, refreshes the matching row in
' the main window's indicator list, and can print the record after saving it. IncluirInd first
' inserts an empty Analises row keyed by a new CodRegisto. GravarIndicador then validates the
' form, updates that row, and calls GravarItensAplicados to rewrite the AnalisesInd rows. The
' ItensAplicadosGravados field carries the outcome of that rewrite back as the save result.
' Form.Tag selects the indicator family (E, O, P, T) and the mode: Abrir/Calcular edits the
' selected list row, Incluir adds a row or edits the one already added. Each ImprimirInd* method
' checks access, saves, and opens a print dialog only when the save succeeded.
Option Strict Off
Option Explicit On
Imports ObsaRen
Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Outcome of the last GravarItensAplicados run. It is set True before the inserts and cleared
    ''' by any failed insert, and GravarIndicador returns it as its own result.
    ''' </summary>
    Private ItensAplicadosGravados As Boolean

    ''' <summary>
    ''' Returns True only when validation, the Analises update and every AnalisesInd insert all
    ''' succeed; on any success path it also updates the main window's list for the family given by
    ''' Tag.
    ''' </summary>
    Public Function GravarIndicador() As Boolean

        Dim vParam(8) As Functions.Param

        If ValidarDados() = True Then

            vParam(0).Campo = "CodTipInd" 'Tipo de Indicador
            vParam(0).Tipo = DbType.String

            ' The family comes from the Tag suffix. For example, Tag "AbrirIndE" with
            ' CodTipoIndicador "e" stores "E", while any other CodTipoIndicador stores "ES". The P
            ' family always stores "PS".
            If Me.Tag.ToString.EndsWith("IndE") Then
                vParam(0).Valor = If(CodTipoIndicador.ToUpper = "E", "E", "ES")
            ElseIf Me.Tag.ToString.EndsWith("IndO") Then
                vParam(0).Valor = If(CodTipoIndicador.ToUpper = "O", "O", "OS")
            ElseIf Me.Tag.ToString.EndsWith("IndP") Then
                vParam(0).Valor = "PS"
            ElseIf Me.Tag.ToString.EndsWith("IndT") Then
                vParam(0).Valor = If(CodTipoIndicador.ToUpper = "T", "T", "TS")
            End If

            vParam(1).Campo = "CodAnlInd" 'Código
            vParam(1).Tipo = DbType.String
            vParam(1).Valor = CodIndicador.Text

            vParam(2).Campo = "DscAnlInd" 'Descrição
            vParam(2).Tipo = DbType.String
            vParam(2).Valor = DscIndicador.Text

            vParam(3).Campo = "PrdAnlInd" 'Tipo de período
            vParam(3).Tipo = DbType.Double
            ' The combo's position is stored rather than its text, so the order of the CBPeriodo
            ' items is part of the stored meaning; GravarItensAplicados relies on the same
            ' indices.
            vParam(3).Valor = CBPeriodo.SelectedIndex

            vParam(4).Campo = "DatAnlInd" 'Períodos de análise
            vParam(4).Tipo = DbType.DateTime
            vParam(4).Valor = DataPeriodoAnalise

            vParam(5).Campo = "FrmAnlInd" 'Fórmula
            vParam(5).Tipo = DbType.String
            ' The formula kept in Formula.Tag, not the text shown, is converted with IdiomaFormula
            ' before storing.
            vParam(5).Valor = Indicadores.ConverterFormulaIndSimples(Formula.Tag, IdiomaFormula)

            vParam(6).Campo = "LngAnlInd" 'Tipo de cálculos
            vParam(6).Tipo = DbType.Double
            ' Always stored as 2 by this form.
            vParam(6).Valor = 2
            vParam(7).Campo = "VlrAnlInd" 'Resultado Final em
            vParam(7).Tipo = DbType.Double
            ' Index 0 stores both total and mean, 1 only the total, 2 only the mean, as
            ' GravarItensAplicados shows.
            vParam(7).Valor = CBResultado.SelectedIndex
            vParam(8).Campo = "DesAnlInd" 'Apresentar resultados em
            vParam(8).Tipo = DbType.Double
            vParam(8).Valor = CBAplica.SelectedIndex

            ' The update only touches the row whose UltAnlInd equals CodRegisto, so that row must
            ' already exist, for example from IncluirInd. If the update returns False, nothing
            ' below runs and the function keeps Boolean's default of False.
            If Funções.BDActualizar("Analises", vParam, "UltAnlInd = " & CodRegisto) = True Then

                ' The per-area rows are written before the list is refreshed; their outcome is
                ' only read at the end through ItensAplicadosGravados.
                GravarItensAplicados()

                ' In open or calculate mode the row being edited is the list's first selected
                ' item, so a selection must exist. Only the code, description and period columns
                ' are rewritten.
                If Me.Tag = "AbrirIndE" Or Me.Tag = "CalcularIndE" Then
                    With Principal.IndicadorE.LVAnalise.SelectedItems(0)
                        .Text = CodIndicador.Text.Trim
                        .SubItems(1).Text = DscIndicador.Text.Trim
                        ' Period index 0 shows a loaded label plus the year from Ano, and indices
                        ' 1 and 2 show fixed labels. Any other index leaves the column's text as
                        ' it was.
                        If CBPeriodo.SelectedIndex = 0 Then
                            .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                        ElseIf CBPeriodo.SelectedIndex = 1 Then
                            .SubItems(2).Text = Funções.LoadString("F1903")
                        ElseIf CBPeriodo.SelectedIndex = 2 Then
                            .SubItems(2).Text = Funções.LoadString("F1904")
                        End If
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' Same refresh as the E block, applied to the O family's list.
                If Me.Tag = "AbrirIndO" Or Me.Tag = "CalcularIndO" Then
                    With Principal.IndicadorO.LVAnalise.SelectedItems(0)
                        .Text = CodIndicador.Text.Trim
                        .SubItems(1).Text = DscIndicador.Text.Trim
                        If CBPeriodo.SelectedIndex = 0 Then
                            .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                        ElseIf CBPeriodo.SelectedIndex = 1 Then
                            .SubItems(2).Text = Funções.LoadString("F1903")
                        ElseIf CBPeriodo.SelectedIndex = 2 Then
                            .SubItems(2).Text = Funções.LoadString("F1904")
                        End If
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' Same refresh, applied to the P family's list.
                If Me.Tag = "AbrirIndP" Or Me.Tag = "CalcularIndP" Then
                    With Principal.IndicadorP.LVAnalise.SelectedItems(0)
                        .Text = CodIndicador.Text.Trim
                        .SubItems(1).Text = DscIndicador.Text.Trim
                        If CBPeriodo.SelectedIndex = 0 Then
                            .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                        ElseIf CBPeriodo.SelectedIndex = 1 Then
                            .SubItems(2).Text = Funções.LoadString("F1903")
                        ElseIf CBPeriodo.SelectedIndex = 2 Then
                            .SubItems(2).Text = Funções.LoadString("F1904")
                        End If
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' Same refresh, applied to the T family's list.
                If Me.Tag = "AbrirIndT" Or Me.Tag = "CalcularIndT" Then
                    With Principal.IndicadorT.LVAnalise.SelectedItems(0)
                        .Text = CodIndicador.Text.Trim
                        .SubItems(1).Text = DscIndicador.Text.Trim
                        If CBPeriodo.SelectedIndex = 0 Then
                            .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                        ElseIf CBPeriodo.SelectedIndex = 1 Then
                            .SubItems(2).Text = Funções.LoadString("F1903")
                        ElseIf CBPeriodo.SelectedIndex = 2 Then
                            .SubItems(2).Text = Funções.LoadString("F1904")
                        End If
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' In include mode the first save adds a new list row. When IncluirIndicador is
                ' already True, the currently selected row is rewritten instead, and only if one
                ' is selected.
                If Me.Tag = "IncluirIndE" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorE.LVAnalise.SelectedItems.Count <> 0 Then
                            With Principal.IndicadorE.LVAnalise.SelectedItems(0)
                                .Text = CodIndicador.Text.Trim
                                .SubItems(1).Text = DscIndicador.Text.Trim
                                If CBPeriodo.SelectedIndex = 0 Then
                                    .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                                ElseIf CBPeriodo.SelectedIndex = 1 Then
                                    .SubItems(2).Text = Funções.LoadString("F1903")
                                ElseIf CBPeriodo.SelectedIndex = 2 Then
                                    .SubItems(2).Text = Funções.LoadString("F1904")
                                End If
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                            End With
                        End If
                    Else
                        ' The new row's Tag holds CodRegisto, linking it to the Analises record.
                        ' Its subitems are added in column order: description, then period.
                        Dim vNovoItem As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With vNovoItem
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim)
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903"))
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904"))
                            End If
                        End With
                        ' Items.Add returns the item it added, which is then selected and scrolled
                        ' into view.
                        vNovoItem = Principal.IndicadorE.LVAnalise.Items.Add(vNovoItem)
                        If vNovoItem IsNot Nothing Then
                            vNovoItem.Selected = True
                            vNovoItem.Focused = True
                            vNovoItem.EnsureVisible()
                        End If
                    End If
                    ' A non-empty CodIndicador.Tag marks that this indicator has been added to the
                    ' list. The ImprimirInd* methods read it to set IncluirIndicador, so a save
                    ' before printing edits the existing row instead of adding a second one.
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If

                ' Same include logic, against the O family's list.
                If Me.Tag = "IncluirIndO" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorO.LVAnalise.SelectedItems.Count <> 0 Then
                            With Principal.IndicadorO.LVAnalise.SelectedItems(0)
                                .Text = CodIndicador.Text.Trim
                                .SubItems(1).Text = DscIndicador.Text.Trim
                                If CBPeriodo.SelectedIndex = 0 Then
                                    .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                                ElseIf CBPeriodo.SelectedIndex = 1 Then
                                    .SubItems(2).Text = Funções.LoadString("F1903")
                                ElseIf CBPeriodo.SelectedIndex = 2 Then
                                    .SubItems(2).Text = Funções.LoadString("F1904")
                                End If
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                            End With
                        End If
                    Else
                        Dim vNovoItem As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With vNovoItem
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim)
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903"))
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904"))
                            End If
                        End With
                        vNovoItem = Principal.IndicadorO.LVAnalise.Items.Add(vNovoItem)
                        If vNovoItem IsNot Nothing Then
                            vNovoItem.Selected = True
                            vNovoItem.Focused = True
                            vNovoItem.EnsureVisible()
                        End If
                    End If
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If

                ' Same include logic, against the P family's list.
                If Me.Tag = "IncluirIndP" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorP.LVAnalise.SelectedItems.Count <> 0 Then
                            With Principal.IndicadorP.LVAnalise.SelectedItems(0)
                                .Text = CodIndicador.Text.Trim
                                .SubItems(1).Text = DscIndicador.Text.Trim
                                If CBPeriodo.SelectedIndex = 0 Then
                                    .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                                ElseIf CBPeriodo.SelectedIndex = 1 Then
                                    .SubItems(2).Text = Funções.LoadString("F1903")
                                ElseIf CBPeriodo.SelectedIndex = 2 Then
                                    .SubItems(2).Text = Funções.LoadString("F1904")
                                End If
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                            End With
                        End If
                    Else
                        Dim vNovoItem As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With vNovoItem
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim)
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903"))
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904"))
                            End If
                        End With
                        vNovoItem = Principal.IndicadorP.LVAnalise.Items.Add(vNovoItem)
                        If vNovoItem IsNot Nothing Then
                            vNovoItem.Selected = True
                            vNovoItem.Focused = True
                            vNovoItem.EnsureVisible()
                        End If
                    End If
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If

                ' Same include logic, against the T family's list.
                If Me.Tag = "IncluirIndT" Then
                    If IncluirIndicador = True Then
                        If Principal.IndicadorT.LVAnalise.SelectedItems.Count <> 0 Then
                            With Principal.IndicadorT.LVAnalise.SelectedItems(0)
                                .Text = CodIndicador.Text.Trim
                                .SubItems(1).Text = DscIndicador.Text.Trim
                                If CBPeriodo.SelectedIndex = 0 Then
                                    .SubItems(2).Text = Funções.LoadString("F0556") & ": " & Ano.Text.Trim
                                ElseIf CBPeriodo.SelectedIndex = 1 Then
                                    .SubItems(2).Text = Funções.LoadString("F1903")
                                ElseIf CBPeriodo.SelectedIndex = 2 Then
                                    .SubItems(2).Text = Funções.LoadString("F1904")
                                End If
                                .Selected = True
                                .Focused = True
                                .EnsureVisible()
                            End With
                        End If
                    Else
                        Dim vNovoItem As New ListViewItem With {.Tag = CodRegisto, .Text = CodIndicador.Text.Trim}
                        With vNovoItem
                            .SubItems.Add(DscIndicador.Text.Trim)
                            If CBPeriodo.SelectedIndex = 0 Then
                                .SubItems.Add(Funções.LoadString("F0556") & ": " & Ano.Text.Trim)
                            ElseIf CBPeriodo.SelectedIndex = 1 Then
                                .SubItems.Add(Funções.LoadString("F1903"))
                            ElseIf CBPeriodo.SelectedIndex = 2 Then
                                .SubItems.Add(Funções.LoadString("F1904"))
                            End If
                        End With
                        vNovoItem = Principal.IndicadorT.LVAnalise.Items.Add(vNovoItem)
                        If vNovoItem IsNot Nothing Then
                            vNovoItem.Selected = True
                            vNovoItem.Focused = True
                            vNovoItem.EnsureVisible()
                        End If
                    End If
                    CodIndicador.Tag = CodIndicador.Text.Trim
                End If

                ' Reached only when both validation and the database update succeeded. Success also
                ' requires every monthly row to have been saved.
                GravarIndicador = ItensAplicadosGravados
            End If
        Else
            ' Validation failed, so nothing is written and the list is untouched.
            GravarIndicador = False
        End If

    End Function

    ''' <summary>
    ''' Replaces every AnalisesInd row of CodRegisto with one row per data line of LVIndicador.
    ''' Monthly, total and mean values are taken from the subitems' Tag values rather than their
    ''' displayed text.
    ''' </summary>
    Public Sub GravarItensAplicados()

        Dim vParam(15) As Functions.Param

        ' Starts optimistic; any failed insert below turns it False, and the loop still tries the
        ' remaining rows.
        ItensAplicadosGravados = True
        ' All existing rows for this record are removed first, so rows for areas no longer listed
        ' disappear and re-saving does not duplicate rows. The delete's result is not checked.
        Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)

        For Each vItem As ListViewItem In LVIndicador.Items
            ' Summary lines tagged TOTAL or MEDIA and any bold line are display-only and are not
            ' stored. The row's Tag must not be Nothing, since ToString is called on it for every
            ' row.
            If vItem.Tag.ToString <> "TOTAL" And vItem.Tag.ToString <> "MEDIA" And Not vItem.Font.Style = FontStyle.Bold Then
                vParam(0).Campo = "UltAnlInd" 'Ultima análise
                vParam(0).Tipo = DbType.Double
                vParam(0).Valor = CodRegisto
                vParam(1).Campo = "CodEntInd" 'Código da área de análise
                vParam(1).Tipo = DbType.String
                ' The area code is the list row's Tag.
                vParam(1).Valor = vItem.Tag
                vParam(2).Campo = "JanAnlInd" 'Janeiro
                vParam(2).Tipo = DbType.Double
                ' The same 16 parameters are refilled for each row, so no value carries over from
                ' the previous area.
                vParam(2).Valor = vItem.SubItems(1).Tag
                vParam(3).Campo = "FevAnlInd" 'Fevereiro
                vParam(3).Tipo = DbType.Double
                vParam(3).Valor = vItem.SubItems(2).Tag
                vParam(4).Campo = "MarAnlInd" 'Março
                vParam(4).Tipo = DbType.Double
                vParam(4).Valor = vItem.SubItems(3).Tag
                vParam(5).Campo = "AbrAnlInd" 'Abril
                vParam(5).Tipo = DbType.Double
                vParam(5).Valor = vItem.SubItems(4).Tag
                vParam(6).Campo = "MaiAnlInd" 'Maio
                vParam(6).Tipo = DbType.Double
                vParam(6).Valor = vItem.SubItems(5).Tag
                vParam(7).Campo = "JunAnlInd" 'Junho
                vParam(7).Tipo = DbType.Double
                ' June to December are read only for period indices 0 and 1, where subitems 1 to
                ' 12 are the months. For index 2, an empty string is passed for these months.
                vParam(7).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(6).Tag, "")
                vParam(8).Campo = "JulAnlInd" 'Julho
                vParam(8).Tipo = DbType.Double
                vParam(8).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(7).Tag, "")
                vParam(9).Campo = "AgoAnlInd" 'Agosto
                vParam(9).Tipo = DbType.Double
                vParam(9).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(8).Tag, "")
                vParam(10).Campo = "SetAnlInd" 'Setembro
                vParam(10).Tipo = DbType.Double
                vParam(10).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(9).Tag, "")
                vParam(11).Campo = "OutAnlInd" 'Outubro
                vParam(11).Tipo = DbType.Double
                vParam(11).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(10).Tag, "")
                vParam(12).Campo = "NovAnlInd" 'Novembro
                vParam(12).Tipo = DbType.Double
                vParam(12).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(11).Tag, "")
                vParam(13).Campo = "DezAnlInd" 'Dezembro
                vParam(13).Tipo = DbType.Double
                vParam(13).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(12).Tag, "")
                vParam(14).Campo = "TotAnlInd" 'Total Acumulado
                vParam(14).Tipo = DbType.Double
                ' The total column follows the months. With period 0 or 1 it is subitem 13; with
                ' period 2 it is subitem 6. It is only stored when CBResultado is 0 or 1.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                    vParam(14).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, vItem.SubItems(13).Tag, vItem.SubItems(6).Tag)
                Else
                    vParam(14).Valor = ""
                End If
                vParam(15).Campo = "MedAnlInd" 'Média Acumulada
                vParam(15).Tipo = DbType.Double
                ' The mean column sits right after the total when the total is shown. With period
                ' 1 and CBResultado 0 it is subitem 14; with CBResultado 2 it is 13. With period 2
                ' the same cases give 7 and 6.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                    If CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1 Then
                        vParam(15).Valor = If(CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1, vItem.SubItems(14).Tag, vItem.SubItems(13).Tag)
                    Else
                        vParam(15).Valor = If(CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1, vItem.SubItems(7).Tag, vItem.SubItems(6).Tag)
                    End If
                Else
                    vParam(15).Valor = ""
                End If

                ' One row per area. A failed insert is recorded in ItensAplicadosGravados.
                If Funções.BDInserir("AnalisesInd", vParam) = False Then ItensAplicadosGravados = False

            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints the current E indicator, after saving it, through the economic print form.
    ''' </summary>
    Public Sub ImprimirIndE()
        ' Without access to ANE001, nothing is saved or printed.
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) = False Then Exit Sub

        ' After a first include save, CodIndicador.Tag is set, so this save rewrites the already
        ' added list row.
        If Me.Tag = "IncluirIndE" And CodIndicador.Tag <> "" Then IncluirIndicador = True

        ' Printing happens only when the full save, including every AnalisesInd row, returned
        ' True.
        If GravarIndicador() = True Then
            With Principal.ImpIndEconómico
                .Tag = "IndEIndividual"
                ' The print form receives the record key in Opcao1.Tag and a "code - description"
                ' caption; ShowDialog blocks until it closes.
                .Opcao1.Tag = CodRegisto
                .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same save-then-print flow for the O family, guarded by access code ANE003.
    ''' </summary>
    Public Sub ImprimirIndO()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) = False Then Exit Sub

        If Me.Tag = "IncluirIndO" And CodIndicador.Tag <> "" Then IncluirIndicador = True

        If GravarIndicador() = True Then
            With Principal.ImpIndOrganizacional
                .Tag = "IndOIndividual"
                .Opcao1.Tag = CodRegisto
                .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same save-then-print flow for the P family, guarded by access code ANE004.
    ''' </summary>
    Public Sub ImprimirIndP()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) = False Then Exit Sub

        If Me.Tag = "IncluirIndP" And CodIndicador.Tag <> "" Then IncluirIndicador = True

        If GravarIndicador() = True Then
            With Principal.ImpIndPersonalizado
                .Tag = "IndPIndividual"
                .Opcao1.Tag = CodRegisto
                .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same save-then-print flow for the T family, guarded by access code ANE002.
    ''' </summary>
    Public Sub ImprimirIndT()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) = False Then Exit Sub

        If Me.Tag = "IncluirIndT" And CodIndicador.Tag <> "" Then IncluirIndicador = True

        If GravarIndicador() = True Then
            With Principal.ImpIndTécnico
                .Tag = "IndTIndividual"
                .Opcao1.Tag = CodRegisto
                .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Creates the Analises row that GravarIndicador later updates by UltAnlInd. Returns whether
    ''' the insert succeeded.
    ''' </summary>
    Public Function IncluirInd() As Boolean

        Dim vParam(0) As Functions.Param

        ' CodRegisto takes the new key before the insert, so it keeps that value even when the
        ' insert fails.
        CodRegisto = Funções.CalcularCódigoAnalise()

        vParam(0).Campo = "UltAnlInd"
        vParam(0).Tipo = DbType.Double
        vParam(0).Valor = CodRegisto

        ' Only the key column is written here; every other field is filled by the later update in
        ' GravarIndicador.
        If Funções.BDInserir("Analises", vParam) = True Then
            IncluirInd = True
        Else
            IncluirInd = False
        End If

    End Function

End Class
