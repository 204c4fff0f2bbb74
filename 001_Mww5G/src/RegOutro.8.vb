' Loads one Cadap row, picked by CodReg and left-joined to Gastos for its active flag, into the
' controls of this cost-record form, and lets the user pick a cost centre or client for it.
' LerItemCusto, LerRegisto and LerRegistoOT share the same pattern: build the query, fill the
' fields under Alterar = False, call the matching Carregar routine after each code is put in a
' Tag, then call LerDocumentos and set Alterar back to True. The three differ only in which groups
' of columns they read, and LerRegistoOT skips VerificarBotões. The two Repetir routines reuse
' LerRegisto to copy an existing item and then reset CodReg to -1 so the form holds a new record.
' The two Seleccionar routines use shared pickers on Principal and write the chosen code into
' CodCenCusto.Tag, the same field the load routines fill from either the cost centre or the client
' column.
Imports GalteTra.Database
Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

#Region " Dados Internos "

#End Region ' Dados Internos

#Region " Dados Públicos "

#End Region ' Dados Públicos

#Region " Controlos "

#End Region ' Controlos

#Region " Fios "

    ''' <summary>
    ''' Fills the item fields of an existing record without touching the cost document header (type,
    ''' reference, supplier, CodGastos), so the header keeps whatever the form already holds.
    ''' </summary>
    Public Sub LerItemCusto()

        Dim StrSql As String = ""
        ' Alterar stays False for the whole load, including the Carregar calls, and is set back
        ' only at the very end, after VerificarBotões and LerDocumentos; a caught exception still
        ' reaches that end.
        Alterar = False
        ' CodReg is joined into the text as a number; the LEFT JOIN keeps the Cadap row even when
        ' no Gastos row matches, and FlgActivo then comes back null.
        StrSql = "SELECT Cadap.UltRqcEnc, Cadap.UltCodSrv, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.DatAptReg, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.ValIvaRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ FROM (Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) WHERE Cadap.UltAptReg = " & CodReg
        Using DtSt As DataSet = Funções.BDSelect(StrSql)
            ' With no table or no row, no field is changed, but the button check, document load
            ' and Alterar reset after the Using block still run.
            If DtSt.Tables.Count <> 0 AndAlso DtSt.Tables(0).Rows.Count <> 0 Then
                Try
                    With DtSt.Tables(0).Rows(0)
                        ' -1 marks an item with no UltRqcEnc link; the code, cost and total fields
                        ' below are locked or unlocked from this value.
                        CodIntEncomenda = If(Not .IsNull("UltRqcEnc"), CInt(.Item("UltRqcEnc")), -1)
                        CodRegistoBD = If(Not .IsNull("UltCodSrv"), CInt(.Item("UltCodSrv")), -1)
                        ' The Tag keeps the database key (-1 when null) and the Text keeps the
                        ' visible code; the two are read from different columns.
                        CodRegisto.Tag = CodRegistoBD
                        CodRegisto.Text = If(Not .IsNull("CodAptReg"), CStr(.Item("CodAptReg")), "")
                        DscRegisto.Text = If(Not .IsNull("DscAptReg"), CStr(.Item("DscAptReg")), "")
                        ' Linked items always get a locked code; unlinked ones are unlocked only
                        ' when RegOutroItemAuto is False, and when it is True the Enabled state is
                        ' left as it was.
                        If CodIntEncomenda <> -1 Then
                            CodRegisto.Enabled = False
                        Else
                            If Propriedades.RegOutroItemAuto = False Then
                                CodRegisto.Enabled = True
                            End If
                        End If
                        ' The date is passed as a string in Propriedades.DateFormat, or as an
                        ' empty string when the column is null.
                        Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        ' The local-currency columns are used only when a local currency is set
                        ' and differs from the global one; with an empty local currency, or one
                        ' equal to the global one, the base columns are used.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            ' The Tag keeps the raw column value (0 when null) and the Text shows
                            ' it through ToDecimal, so later code can read the unformatted amount
                            ' from the Tag.
                            Custo.Tag = If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)
                            Custo.Text = CDbl(Custo.Tag).ToDecimal
                        Else
                            Custo.Tag = If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)
                            Custo.Text = CDbl(Custo.Tag).ToDecimal
                        End If
                        ' Uses And, so both sides are always evaluated; e.g. CodIntEncomenda 12
                        ' with EncomendaAlterarCusto False disables the cost, while
                        ' CodIntEncomenda -1 leaves it enabled whatever the setting.
                        If CodIntEncomenda <> -1 And Propriedades.EncomendaAlterarCusto = False Then
                            Custo.Enabled = False
                        Else
                            Custo.Enabled = True
                        End If
                        If .IsNull("CodTaxIva") = False Then
                            ' The rate is matched by its ToDecimal text against the list entries;
                            ' a rate missing from the list is still shown by writing it as free
                            ' text instead of selecting an entry.
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If
                        ' Same currency rule as the cost above, applied to the VAT-inclusive
                        ' total.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoTotal.Tag = If(Not .IsNull("ValIvaRegLoc"), .Item("ValIvaRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(Not .IsNull("ValIvaReg"), .Item("ValIvaReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If
                        If CodIntEncomenda <> -1 And Propriedades.EncomendaAlterarCusto = False Then
                            CustoTotal.Enabled = False
                        Else
                            CustoTotal.Enabled = True
                        End If
                        ' The OT code must be in the Tag before CarregarOT runs, and
                        ' RegOT1.EstadoOT is read only after that call, so the lock flag reflects
                        ' the OT just loaded.
                        CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                        CarregarOT()
                        If RegOT1.EstadoOT = "HI" Then
                            RegBloqueado = True
                        Else
                            RegBloqueado = False
                        End If
                        ' Null gives an empty code, which CarregarObjecto then receives as is.
                        CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        CarregarObjecto()
                        ' FlgTipEnt is compared after ToUpper, so "e" and "E" both mean client;
                        ' "I", null or any other value falls back to cost centre.
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CType(CenCusto, Control).Tag = "CenCusto"
                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CType(CenCusto, Control).Tag = "Cliente"
                        Else
                            CType(CenCusto, Control).Tag = "CenCusto"
                        End If
                        ' VerificarOrigem runs after the CenCusto Tag is set and before the entity
                        ' code is loaded, so it sees the mode that was just chosen.
                        VerificarOrigem()
                        ' CodCenCusto holds either a cost-centre code or a client code; the
                        ' CenCusto Tag decides which column fills it and which Carregar routine
                        ' reads it.
                        If CType(CenCusto, Control).Tag = "CenCusto" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        ElseIf CType(CenCusto, Control).Tag = "Cliente" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                            CarregarCliente()
                        End If
                        ' The rubric code comes from CodConta_; null gives an empty Tag before
                        ' CarregarRubrica.
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observações.Text = If(Not .IsNull("ObsAptReg"), CStr(.Item("ObsAptReg")), "")
                        ' Archived is the inverse of the Gastos active flag; a null flag, as when
                        ' no Gastos row matched, counts as not archived.
                        If .IsNull("FlgActivo") = False Then
                            DocCustoArquivado = Not CBool(.Item("FlgActivo"))
                        Else
                            DocCustoArquivado = False
                        End If
                        RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), CStr(.Item("CodMoeda_")), "")
                        ' A null rate falls back to 1, while the currency code falls back to an
                        ' empty string.
                        If .IsNull("VlrMoeda_") = False Then
                            RegMoeda.Valor = CDbl(.Item("VlrMoeda_"))
                        Else
                            RegMoeda.Valor = 1
                        End If
                    End With
                Catch ex As Exception
                    ' Any exception while filling shows its message in the error dialog; fields
                    ' set before the failure keep their new values and the rest keep their
                    ' previous ones.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' The DataSet rows are cleared before the Using block disposes it.
            DtSt.Clear()
        End Using
        ' Runs after the Using block, so it is reached whether or not a row was found.
        VerificarBotões()
        LerDocumentos()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Reads the same fields as LerItemCusto plus the cost document header and CodSistema; it is
    ''' also the loader the Repetir routines use to copy an item.
    ''' </summary>
    Public Sub LerRegisto()

        Dim StrSql As String = ""
        Alterar = False
        StrSql = "SELECT Cadap.UltRqcEnc, Cadap.CodGastos, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.UltCodSrv, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.DatAptReg, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.ValIvaRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodSistem, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ FROM (Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) WHERE Cadap.UltAptReg = " & CodReg
        Using DtSt As DataSet = Funções.BDSelect(StrSql)
            If DtSt.Tables.Count <> 0 AndAlso DtSt.Tables(0).Rows.Count <> 0 Then
                Try
                    With DtSt.Tables(0).Rows(0)
                        ' When the form Tag is "RepetirDocItemCusto", the header and
                        ' CodIntEncomenda are not overwritten, so the current document stays in
                        ' place and the existing CodIntEncomenda drives the locks below.
                        If Me.Tag <> "RepetirDocItemCusto" Then
                            CodIntEncomenda = If(Not .IsNull("UltRqcEnc"), CInt(.Item("UltRqcEnc")), -1)
                            CodIntDocCustoBD = If(Not .IsNull("CodGastos"), CStr(.Item("CodGastos")), "")
                            ' The working document code starts equal to the value read from the
                            ' database, so a later difference between the two shows a change.
                            CodIntDocCusto = CodIntDocCustoBD
                            ' Each code goes into its Tag before its Carregar routine runs.
                            CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                            CarregarTipoDocumento()
                            RefDocumento.Text = If(Not .IsNull("CodRefere"), CStr(.Item("CodRefere")), "")
                            CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                            CarregarFornecedor()
                            ' Runs after the type and supplier are loaded but before
                            ' CodDocumentoCusto is set from CodDocCst.
                            VerificarDocumentoCusto()
                            CodDocumentoCusto = If(Not .IsNull("CodDocCst"), CStr(.Item("CodDocCst")), "")
                        End If
                        CodRegistoBD = If(Not .IsNull("UltCodSrv"), CInt(.Item("UltCodSrv")), -1)
                        CodRegisto.Tag = CodRegistoBD
                        CodRegisto.Text = If(Not .IsNull("CodAptReg"), CStr(.Item("CodAptReg")), "")
                        DscRegisto.Text = If(Not .IsNull("DscAptReg"), CStr(.Item("DscAptReg")), "")
                        ' Same rule as in LerItemCusto: a linked item locks the code, otherwise
                        ' RegOutroItemAuto decides.
                        If CodIntEncomenda <> -1 Then
                            CodRegisto.Enabled = False
                        Else
                            If Propriedades.RegOutroItemAuto = False Then
                                CodRegisto.Enabled = True
                            End If
                        End If
                        Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Custo.Tag = If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)
                            Custo.Text = CDbl(Custo.Tag).ToDecimal
                        Else
                            Custo.Tag = If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)
                            Custo.Text = CDbl(Custo.Tag).ToDecimal
                        End If
                        ' Same And rule as in LerItemCusto: cost is editable unless linked with
                        ' EncomendaAlterarCusto False.
                        If CodIntEncomenda <> -1 And Propriedades.EncomendaAlterarCusto = False Then
                            Custo.Enabled = False
                        Else
                            Custo.Enabled = True
                        End If
                        If .IsNull("CodTaxIva") = False Then
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoTotal.Tag = If(Not .IsNull("ValIvaRegLoc"), .Item("ValIvaRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(Not .IsNull("ValIvaReg"), .Item("ValIvaReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If
                        If CodIntEncomenda <> -1 And Propriedades.EncomendaAlterarCusto = False Then
                            CustoTotal.Enabled = False
                        Else
                            CustoTotal.Enabled = True
                        End If
                        CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                        CarregarOT()
                        ' The OT state is read after CarregarOT, so "HI" on the loaded OT blocks
                        ' the record.
                        If RegOT1.EstadoOT = "HI" Then
                            RegBloqueado = True
                        Else
                            RegBloqueado = False
                        End If
                        CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        CarregarObjecto()
                        ' CodSistema is read only by this loader; null gives an empty string.
                        CodSistema = If(Not .IsNull("CodSistem"), CStr(.Item("CodSistem")), "")
                        ' "I", null or unknown means cost centre; "E" in any case means client.
                        If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CType(CenCusto, Control).Tag = "CenCusto"
                        ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CType(CenCusto, Control).Tag = "Cliente"
                        Else
                            CType(CenCusto, Control).Tag = "CenCusto"
                        End If
                        VerificarOrigem()
                        ' Chooses between CodCenCst and CodCliNte from the Tag set just above and
                        ' the result of VerificarOrigem.
                        If CType(CenCusto, Control).Tag = "CenCusto" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        ElseIf CType(CenCusto, Control).Tag = "Cliente" Then
                            CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                            CarregarCliente()
                        End If
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observações.Text = If(Not .IsNull("ObsAptReg"), CStr(.Item("ObsAptReg")), "")
                        ' No matching Gastos row leaves FlgActivo null, which counts as not
                        ' archived.
                        If .IsNull("FlgActivo") = False Then
                            DocCustoArquivado = Not CBool(.Item("FlgActivo"))
                        Else
                            DocCustoArquivado = False
                        End If
                        RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), CStr(.Item("CodMoeda_")), "")
                        If .IsNull("VlrMoeda_") = False Then
                            RegMoeda.Valor = CDbl(.Item("VlrMoeda_"))
                        Else
                            RegMoeda.Valor = 1
                        End If
                    End With
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DtSt.Clear()
        End Using
        VerificarBotões()
        LerDocumentos()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Always loads the header, but skips the OT, object, system and cost centre or client fields,
    ''' and does not call VerificarBotões; those fields keep their current values.
    ''' </summary>
    Public Sub LerRegistoOT()

        Dim StrSql As String = ""
        Alterar = False
        StrSql = "SELECT Cadap.UltRqcEnc, Cadap.CodGastos, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.UltCodSrv, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.DatAptReg, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.ValIvaRegLoc, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ FROM (Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) WHERE Cadap.UltAptReg = " & CodReg
        Using DtSt As DataSet = Funções.BDSelect(StrSql)
            If DtSt.Tables.Count <> 0 AndAlso DtSt.Tables(0).Rows.Count <> 0 Then
                Try
                    With DtSt.Tables(0).Rows(0)
                        CodIntEncomenda = If(Not .IsNull("UltRqcEnc"), CInt(.Item("UltRqcEnc")), -1)
                        CodIntDocCustoBD = If(Not .IsNull("CodGastos"), CStr(.Item("CodGastos")), "")
                        CodIntDocCusto = CodIntDocCustoBD
                        CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(Not .IsNull("CodRefere"), CStr(.Item("CodRefere")), "")
                        CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                        CarregarFornecedor()
                        ' As in LerRegisto, runs after type and supplier and before
                        ' CodDocumentoCusto is set.
                        VerificarDocumentoCusto()
                        CodDocumentoCusto = If(Not .IsNull("CodDocCst"), CStr(.Item("CodDocCst")), "")
                        CodRegistoBD = If(Not .IsNull("UltCodSrv"), CInt(.Item("UltCodSrv")), -1)
                        CodRegisto.Tag = CodRegistoBD
                        CodRegisto.Text = If(Not .IsNull("CodAptReg"), CStr(.Item("CodAptReg")), "")
                        DscRegisto.Text = If(Not .IsNull("DscAptReg"), CStr(.Item("DscAptReg")), "")
                        ' The same lock rules as the other loaders apply to the code, cost and
                        ' total.
                        If CodIntEncomenda <> -1 Then
                            CodRegisto.Enabled = False
                        Else
                            If Propriedades.RegOutroItemAuto = False Then
                                CodRegisto.Enabled = True
                            End If
                        End If
                        Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            Custo.Tag = If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)
                            Custo.Text = CDbl(Custo.Tag).ToDecimal
                        Else
                            Custo.Tag = If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)
                            Custo.Text = CDbl(Custo.Tag).ToDecimal
                        End If
                        If CodIntEncomenda <> -1 And Propriedades.EncomendaAlterarCusto = False Then
                            Custo.Enabled = False
                        Else
                            Custo.Enabled = True
                        End If
                        If .IsNull("CodTaxIva") = False Then
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            CustoTotal.Tag = If(Not .IsNull("ValIvaRegLoc"), .Item("ValIvaRegLoc"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        Else
                            CustoTotal.Tag = If(Not .IsNull("ValIvaReg"), .Item("ValIvaReg"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                        End If
                        If CodIntEncomenda <> -1 And Propriedades.EncomendaAlterarCusto = False Then
                            CustoTotal.Enabled = False
                        Else
                            CustoTotal.Enabled = True
                        End If
                        ' The rubric is the only classification field this loader sets.
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observações.Text = If(Not .IsNull("ObsAptReg"), CStr(.Item("ObsAptReg")), "")
                        If .IsNull("FlgActivo") = False Then
                            DocCustoArquivado = Not CBool(.Item("FlgActivo"))
                        Else
                            DocCustoArquivado = False
                        End If
                        RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), CStr(.Item("CodMoeda_")), "")
                        If .IsNull("VlrMoeda_") = False Then
                            RegMoeda.Valor = CDbl(.Item("VlrMoeda_"))
                        Else
                            RegMoeda.Valor = 1
                        End If
                    End With
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DtSt.Clear()
        End Using
        ' Only LerDocumentos follows here, with no button check, before Alterar is set back to
        ' True.
        LerDocumentos()
        Alterar = True
    End Sub

#End Region ' Fios

#Region " Rotinas Públicas "

    ''' <summary>
    ''' Procedimento de reposição dos dados do item anterior.
    ''' </summary>
    ''' <remarks>Só é chamada quando repetir se adicionar novo registo.</remarks>
    Public Sub RepetirDocItemCusto()

        ' Drops the first character of the selected item's Tag and parses the rest, so a tag whose
        ' remainder is 57 loads record 57; this needs at least one selected item in RegDocCusto.
        CodReg = CInt(RegDocCusto.ListView.SelectedItems.Item(0).Tag.ToString.Substring(1))
        ' LerRegisto reads the form Tag, so when it equals "RepetirDocItemCusto" the copy keeps
        ' the current document header.
        LerRegisto()
        ' Setting CodReg to -1 after loading keeps the copied values but detaches them from the
        ' source record; CalcularCodRegisto then produces a fresh code.
        CodReg = -1
        CalcularCodRegisto()
        ' Aplicar starts disabled for the new copy.
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Procedimento de reposição dos dados do item anterior.
    ''' </summary>
    ''' <remarks>Só é chamada quando repetir se adicionar novo registo.</remarks>
    Public Sub RepetirItemCusto()

        ' Same as RepetirDocItemCusto, but the source item comes from the main list in Principal.
        CodReg = CInt(Principal.ListView.SelectedItems.Item(0).Tag.ToString.Substring(1))
        ' The form Tag still controls whether LerRegisto overwrites the document header.
        LerRegisto()
        CodReg = -1
        CalcularCodRegisto()
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Opens the shared cost-centre picker for a single selection, preset to the current code when
    ''' one exists, and on OK stores the selected tree node's Tag and reloads the centre.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CStr(CodCenCusto.Tag)
            .ShowDialog()
            ' DoEvents runs once after the modal dialog closes and before its DialogResult is
            ' checked.
            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' On OK the picker needs a selected node, since its Tag becomes the new code.
                CodCenCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared client picker for a single selection, preset through Item to the current
    ''' code, and on OK takes the Text of its first selected item.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            ' CodCenCusto.Tag is the same field used for cost centres, so the preset is whatever
            ' code it currently holds.
            If CodCenCusto.Tag <> "" Then .Item = CStr(CodCenCusto.Tag)
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' On OK the picker's list needs at least one selected item; its Text becomes the
                ' client code.
                CodCenCusto.Tag = CType(.LVParam, ListView).SelectedItems.Item(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

#End Region ' Rotinas Públicas

End Class
