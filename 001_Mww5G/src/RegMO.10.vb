' Loads one cost record, identified by CodReg, from the Cadap table joined to Gastos and shows its
' fields in the form's controls, then lists the documents linked to it in LVDocumentos. LerRegisto
' fills the cost-document header fields and the item fields, while LerItemCusto fills only the
' item fields. Both set Alterar to False while loading and back to True at the end, after
' VerificarBotões and LerDocumentos have run. Each looked-up code is stored in a control's Tag and
' then passed to the matching Carregar routine.
Imports ObsaRen

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    'Objetos públicos deste registo

    'Variáveis deste registo

    Public Sub LerDocumentos()
        ' Rebuilds Documentos and the LVDocumentos items from LinksCadap rows whose UltAptReg
        ' equals CodReg. Each accepted row adds to both, so the two stay parallel.
        Dim SQL As String = String.Empty
        Dim Lista As New List(Of ListViewItem)

        ' Both are cleared first so repeated calls, such as one per LerRegisto, do not pile up
        ' entries from earlier reads.
        Documentos.Clear()
        LVDocumentos.Items.Clear()
        ' The sorter is detached while items are added and reattached near the end, so sorting
        ' happens once after loading.
        LVDocumentos.ListViewItemSorter = Nothing
        ' Repainting is suspended until the EndUpdate that follows Sort below.
        LVDocumentos.BeginUpdate()

        SQL = "SELECT UltAptDoc, NomDocMto FROM LinksCadap WHERE UltAptReg = " & CodReg

        Using Dados As DataSet = Funções.BDSelect(SQL)
            ' If the query returns no table, no items are added, but the list is still reset,
            ' sorted and resized below.
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each Registo As DataRow In Dados.Tables(0).Rows
                        ' Rows whose NomDocMto is null or empty are skipped in both collections.
                        ' For example, rows named "A", "" and null yield one item.
                        If Not Registo.IsNull("NomDocMto") Then
                            If Registo("NomDocMto") <> "" Then
                                Documentos.Add(Registo("UltAptDoc"))
                                ' Tag keeps the UltAptDoc code so a list item can be mapped back
                                ' to its document, while Text shows the name.
                                Lista.Add(New ListViewItem With {.Tag = Registo("UltAptDoc"), .Text = Registo("NomDocMto")})
                            End If
                        End If
                    Next
                    ' Items are added in one call after the loop, so if a row throws, none of the
                    ' collected items reach the list. Documentos keeps the codes added before the
                    ' failure.
                    LVDocumentos.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    ' The exception message is shown in the Erro dialog and not rethrown, so the
                    ' list setup below still runs.
                    Dim FormErro As New Erro With {.Produto = Principal.Produto} : FormErro.CodErro.Text = ex.Message : FormErro.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using

        Lista.Clear()

        With LVDocumentos
            ' The first item is selected only when the list has at least one. This happens before
            ' sorting, so the selected item is the first one from the query, not necessarily the
            ' first one shown after Sort.
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If

            .ListViewItemSorter = CSDocumentos
            .Sort() : .EndUpdate()
        End With
        ' Runs after EndUpdate, so it works on the final, sorted set of items.
        Funções.RedimListView(LVDocumentos)

    End Sub
    ''' <summary>
    ''' Reloads only the item fields of the Cadap row for CodReg: worker, date, times, labour,
    ''' factor, costs, order, object, system, cost centre or client, account, notes and currency.
    ''' The header fields that LerRegisto also reads are left untouched.
    ''' </summary>
    Public Sub LerItemCusto()
        Dim SQL As String = String.Empty

        ' Alterar stays False for the whole load and is set to True only as the last step.
        Alterar = False

        ' The LEFT JOIN keeps the Cadap row even when CodGastos has no match in Gastos. In that
        ' case FlgActivo comes back null.
        SQL = "SELECT " &
                  "Cadap.CodFunCnr, " &
                  "Cadap.DatAptReg, " &
                  "Cadap.HorIniMab, " &
                  "Cadap.MinIniMab, " &
                  "Cadap.HorFimMab, " &
                  "Cadap.MinFimMab, " &
                  "Cadap.TotMaobra, " &
                  "Cadap.CodFactor, " &
                  "Cadap.CstMaobra, " &
                  "Cadap.CstMaobraLoc, " &
                  "Cadap.ValAptReg, " &
                  "Cadap.ValAptRegLoc, " &
                  "Cadap.FlgTipEnt, " &
                  "Cadap.CodOrdClb, " &
                  "Cadap.CodObjeto, " &
                  "Cadap.CodSistem, " &
                  "Cadap.CodCenCst, " &
                  "Cadap.CodCliNte, " &
                  "Cadap.CodConta_, " &
                  "Cadap.ObsAptReg, " &
                  "Gastos.FlgActivo, " &
                  "Cadap.CodMoeda_, " &
                  "Cadap.VlrMoeda_ " &
              "FROM (Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " &
              "WHERE Cadap.UltAptReg = " & CodReg

        Using DsItemCusto As DataSet = Funções.BDSelect(SQL)
            ' Only the first row is used. With no table or no rows, the controls keep their
            ' previous values, but VerificarBotões, LerDocumentos and the Alterar reset still run.
            If DsItemCusto.Tables.Count <> 0 AndAlso DsItemCusto.Tables(0).Rows.Count <> 0 Then
                Try
                    With DsItemCusto.Tables(0).Rows(0)
                        ' The code goes into the Tag before the Carregar call on the same line, so
                        ' the loader runs with the new code. A null value becomes an empty string.
                        CodFuncionario.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "") : CarregarFuncionario()
                        ' A null date gives DateValue an empty string. Otherwise the date is
                        ' formatted with Propriedades.DateFormat.
                        Data.DateValue = If(.IsNull("DatAptReg"), "", CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat))

                        ' The current date is prepended only so CDate can parse the time, and just
                        ' HH:mm is kept. For example, hour 8 with a null minute uses ":00" and
                        ' shows 08:00. A null hour leaves the box empty.
                        HoraInicio.Text = ""
                        If Not .IsNull("HorIniMab") Then
                            If Not .IsNull("MinIniMab") Then
                                HoraInicio.Text = (CDate(Now.Date & " " & .Item("HorIniMab") & ":" & .Item("MinIniMab"))).ToString("HH:mm")
                            Else
                                HoraInicio.Text = (CDate(Now.Date & " " & .Item("HorIniMab") & ":00")).ToString("HH:mm")
                            End If
                        End If

                        ' The end time follows the same rules as the start time.
                        HoraFim.Text = ""
                        If Not .IsNull("HorFimMab") Then
                            If Not .IsNull("MinFimMab") Then
                                HoraFim.Text = (CDate(Now.Date & " " & .Item("HorFimMab") & ":" & .Item("MinFimMab"))).ToString("HH:mm")
                            Else
                                HoraFim.Text = (CDate(Now.Date & " " & .Item("HorFimMab") & ":00")).ToString("HH:mm")
                            End If
                        End If

                        ' A stored TotMaobra is shown as it is. Only a null value is recalculated
                        ' by CalcularMobilidade, which runs after both times have been filled
                        ' above.
                        If Not .IsNull("TotMaobra") Then
                            MobHH.Tag = .Item("TotMaobra")
                            ' The raw value stays in Tag, and Text holds its ToDecimal rendering.
                            MobHH.Text = CDbl(MobHH.Tag).ToDecimal
                        Else
                            CalcularMobilidade()
                        End If

                        ' If CodFactor is null or not among Factor's items, FindStringExact
                        ' returns -1 and index 0 is selected instead.
                        Factor.SelectedIndex = If(Not .IsNull("CodFactor") AndAlso Factor.FindStringExact(.Item("CodFactor")) <> -1, Factor.FindStringExact(.Item("CodFactor")), 0)

                        ' When a local currency is set and differs from the global one, the
                        ' local-currency column is shown. Otherwise the base column is shown. A
                        ' null value becomes 0.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoHH.Tag = If(Not .IsNull("CstMaobraLoc"), .Item("CstMaobraLoc"), 0)
                            CustoHH.Text = CDbl(CustoHH.Tag).ToDecimal
                        Else
                            CustoHH.Tag = If(Not .IsNull("CstMaobra"), .Item("CstMaobra"), 0)
                            CustoHH.Text = CDbl(CustoHH.Tag).ToDecimal
                        End If

                        ' The total cost uses the same currency rule as the hourly cost.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoTotal.Tag = If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If

                        CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "") : CarregarOT()
                        ' RegBloqueado becomes 1 only when the order loaded by CarregarOT on the
                        ' line before has state "HI".
                        RegBloqueado = If(RegOT1.EstadoOT = "HI", 1, 0)

                        CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "") : CarregarObjecto()
                        ' CodSistema is only stored here; unlike its neighbours, it has no loader
                        ' call.
                        CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")

                        ' FlgTipEnt is upper-cased before comparing, so "e" or "E" selects
                        ' Cliente. "i", "I", null or any other value selects CenCusto.
                        If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                        ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If
                        ' VerificarOrigem runs after the entity kind is set and before the entity
                        ' code is loaded.
                        VerificarOrigem()
                        ' Only one of CodCenCst or CodCliNte is read into the shared CodCenCusto
                        ' control, chosen by the Tag just set. The other column is ignored.
                        If CenCusto.Tag = "CenCusto" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "") : CarregarCentroCusto()
                        ElseIf CenCusto.Tag = "Cliente" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "") : CarregarCliente()
                        End If

                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "") : CarregarRubrica()

                        Observações.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")
                        ' The flag is inverted, so an active Gastos row means not archived. A null
                        ' flag, such as when the LEFT JOIN found no Gastos row, also counts as not
                        ' archived.
                        DocCustoArquivado = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)
                        RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                        ' A missing rate defaults to 1.0 while the currency code becomes empty.
                        RegMoeda.Valor = If(Not .IsNull("VlrMoeda_"), CDbl(.Item("VlrMoeda_")), 1.0#)
                    End With
                Catch ex As Exception
                    ' The error is shown and not rethrown, so a failure mid-row leaves the earlier
                    ' controls holding this record's values and the later ones their old values.
                    Dim FormErro As New Erro With {.Produto = Principal.Produto} : FormErro.CodErro.Text = ex.Message : FormErro.ShowDialog()
                End Try
            End If
            DsItemCusto.Clear()
        End Using

        ' The buttons are checked only after every field is set, then the linked documents are
        ' reloaded, and only then is Alterar restored.
        VerificarBotões()
        LerDocumentos()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Reads the same Cadap row as LerItemCusto plus the header columns CodGastos, CodTipMov,
    ''' CodRefere, CodForNcd and CodDocCst. From CodFunCnr onward, it fills the controls by the same
    ''' rules.
    ''' </summary>
    Public Sub LerRegisto()
        Dim SQL As String = String.Empty

        ' As in LerItemCusto, Alterar stays False until the last line.
        Alterar = False

        SQL = "SELECT " &
                  "Cadap.CodGastos, " &
                  "Cadap.CodTipMov, " &
                  "Cadap.CodRefere, " &
                  "Cadap.CodForNcd, " &
                  "Cadap.CodDocCst, " &
                  "Cadap.CodFunCnr, " &
                  "Cadap.DatAptReg, " &
                  "Cadap.HorIniMab, " &
                  "Cadap.MinIniMab, " &
                  "Cadap.HorFimMab, " &
                  "Cadap.MinFimMab, " &
                  "Cadap.TotMaobra, " &
                  "Cadap.CodFactor, " &
                  "Cadap.CstMaobra, " &
                  "Cadap.CstMaobraLoc, " &
                  "Cadap.ValAptReg, " &
                  "Cadap.ValAptRegLoc, " &
                  "Cadap.FlgTipEnt, " &
                  "Cadap.CodOrdClb, " &
                  "Cadap.CodObjeto, " &
                  "Cadap.CodSistem, " &
                  "Cadap.CodCenCst, " &
                  "Cadap.CodCliNte, " &
                  "Cadap.CodConta_, " &
                  "Cadap.ObsAptReg, " &
                  "Gastos.FlgActivo, " &
                  "Cadap.CodMoeda_, " &
                  "Cadap.VlrMoeda_ " &
              "FROM (Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " &
              "WHERE Cadap.UltAptReg = " & CodReg

        Using DsItemCusto As DataSet = Funções.BDSelect(SQL)
            If DsItemCusto.Tables.Count <> 0 AndAlso DsItemCusto.Tables(0).Rows.Count <> 0 Then
                Try
                    With DsItemCusto.Tables(0).Rows(0)
                        ' CodIntDocCustoBD keeps the value read from the database, and
                        ' CodIntDocCusto starts equal to it. Both are empty strings when CodGastos
                        ' is null.
                        CodIntDocCustoBD = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                        CodIntDocCusto = CodIntDocCustoBD
                        ' The document type, reference and supplier are loaded before
                        ' VerificarDocumentoCusto, which runs before CodDocumentoCusto is assigned
                        ' on the line after it.
                        CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "") : CarregarTipoDocumento()
                        RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")
                        CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "") : CarregarFornecedor()
                        VerificarDocumentoCusto()
                        CodDocumentoCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")
                        CodFuncionario.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "") : CarregarFuncionario()
                        ' From here on, null dates, times, labour, factor, currency and entity
                        ' columns are handled exactly as in LerItemCusto.
                        Data.DateValue = If(.IsNull("DatAptReg"), "", CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat))
                        HoraInicio.Text = ""
                        If Not .IsNull("HorIniMab") Then
                            If Not .IsNull("MinIniMab") Then
                                HoraInicio.Text = (CDate(Now.Date & " " & .Item("HorIniMab") & ":" & .Item("MinIniMab"))).ToString("HH:mm")
                            Else
                                HoraInicio.Text = (CDate(Now.Date & " " & .Item("HorIniMab") & ":00")).ToString("HH:mm")
                            End If
                        End If
                        HoraFim.Text = ""
                        If Not .IsNull("HorFimMab") Then
                            If Not .IsNull("MinFimMab") Then
                                HoraFim.Text = (CDate(Now.Date & " " & .Item("HorFimMab") & ":" & .Item("MinFimMab"))).ToString("HH:mm")
                            Else
                                HoraFim.Text = (CDate(Now.Date & " " & .Item("HorFimMab") & ":00")).ToString("HH:mm")
                            End If
                        End If
                        If Not .IsNull("TotMaobra") Then
                            MobHH.Tag = .Item("TotMaobra")
                            MobHH.Text = CDbl(MobHH.Tag).ToDecimal
                        Else
                            CalcularMobilidade()
                        End If
                        Factor.SelectedIndex = If(Not .IsNull("CodFactor") AndAlso Factor.FindStringExact(.Item("CodFactor")) <> -1, Factor.FindStringExact(.Item("CodFactor")), 0)
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoHH.Tag = If(Not .IsNull("CstMaobraLoc"), .Item("CstMaobraLoc"), 0)
                            CustoHH.Text = CDbl(CustoHH.Tag).ToDecimal
                        Else
                            CustoHH.Tag = If(Not .IsNull("CstMaobra"), .Item("CstMaobra"), 0)
                            CustoHH.Text = CDbl(CustoHH.Tag).ToDecimal
                        End If
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoTotal.Tag = If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If
                        CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "") : CarregarOT()
                        ' RegBloqueado again depends on the order that CarregarOT loaded just
                        ' before.
                        RegBloqueado = If(RegOT1.EstadoOT = "HI", 1, 0)
                        CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "") : CarregarObjecto()
                        CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                        If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                        ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                        Else
                            CenCusto.Tag = "CenCusto"
                        End If
                        VerificarOrigem()
                        If CenCusto.Tag = "CenCusto" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "") : CarregarCentroCusto()
                        ElseIf CenCusto.Tag = "Cliente" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "") : CarregarCliente()
                        End If
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "") : CarregarRubrica()
                        Observações.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")
                        ' As in LerItemCusto, a null FlgActivo counts as not archived.
                        DocCustoArquivado = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)
                        RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                        RegMoeda.Valor = If(Not .IsNull("VlrMoeda_"), CDbl(.Item("VlrMoeda_")), 1.0#)
                    End With
                Catch ex As Exception
                    ' The error is shown without rethrowing, so the header fields may be filled
                    ' while later item fields keep their old values.
                    Dim FormErro As New Erro With {.Produto = Principal.Produto} : FormErro.CodErro.Text = ex.Message : FormErro.ShowDialog()
                End Try
            End If
            DsItemCusto.Clear()
        End Using

        ' The same closing order as in LerItemCusto follows: check buttons, reload the linked
        ' documents, then restore Alterar.
        VerificarBotões()
        LerDocumentos()
        Alterar = True
    End Sub
End Class
