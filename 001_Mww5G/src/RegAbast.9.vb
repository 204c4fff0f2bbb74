' Saves one cost item of a fuel or supply record from the form's controls into the Cadap table and
' reflects it in the document's list of records. The flow is fixed: validate, compute a new
' register code, insert the row, optionally record a warehouse exit, then save documents,
' recalculate the object's operating regime and times, and add a list item. The register code from
' CalcularCódigoRegisto is shared by the inserted row, the compensating delete and the list item's
' tag, so it must be computed before the insert. The function returns False as soon as validation,
' the insert or the warehouse exit fails.
#Region "Bibliotecas Externas"
Imports ObsaRen
Imports GalteTra
Imports WindowsControl
#End Region

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    Public Function IncluirDocItemCusto() As Boolean

        ' Holds 33 parameters, indices 0 to 32, and every slot is filled below, so adding a column
        ' means enlarging this bound too.
        Dim SQLParam(32) As Functions.Param

        'Confirmar se os dados a inserir estão válidos
        If Not ValidarDados() Then Return False

        'Calcular o código do registo
        CodReg = Funções.CalcularCódigoRegisto()

        'Inserir os dados na tabela Cadap
        SQLParam(0).Campo = "CodGastos" : SQLParam(0).Tipo = DbType.String : SQLParam(0).Valor = CodIntDocCusto
        SQLParam(1).Campo = "CodTipReg" : SQLParam(1).Tipo = DbType.String : SQLParam(1).Valor = "A"
        SQLParam(2).Campo = "FlgArmaze" : SQLParam(2).Tipo = DbType.Boolean : SQLParam(2).Valor = OPSaidaArmazem.Checked
        SQLParam(3).Campo = "CodObjeto" : SQLParam(3).Tipo = DbType.String : SQLParam(3).Valor = CodObjecto.Tag
        SQLParam(4).Campo = "CodSistem" : SQLParam(4).Tipo = DbType.String : SQLParam(4).Valor = RegObjecto.CodSistema
        SQLParam(5).Campo = "CodFunCnr" : SQLParam(5).Tipo = DbType.String : SQLParam(5).Valor = CodOperador.Tag
        SQLParam(6).Campo = "CodEspCld" : SQLParam(6).Tipo = DbType.String : SQLParam(6).Valor = RegFuncionario.CodEspecialidade
        SQLParam(7).Campo = "CodArtigo" : SQLParam(7).Tipo = DbType.String : SQLParam(7).Valor = CodArtigo.Tag
        ' Date and time come from separate controls and are joined as text, then passed as a
        ' DateTime, so the time text must be parseable together with the date value.
        SQLParam(8).Campo = "DatAptReg" : SQLParam(8).Tipo = DbType.DateTime : SQLParam(8).Valor = String.Concat(Data.DateValue, " ", Hora.Text)
        SQLParam(9).Campo = "ObjRegAtu" : SQLParam(9).Tipo = DbType.Double : SQLParam(9).Valor = RegTotal.Tag
        SQLParam(10).Campo = "ObjRegPar" : SQLParam(10).Tipo = DbType.Double : SQLParam(10).Valor = RegParcial.Tag
        SQLParam(11).Campo = "QtdArtigo" : SQLParam(11).Tipo = DbType.Double : SQLParam(11).Valor = Quantidade.Tag
        ' Each monetary amount is stored twice, converted from the record's currency RegMoeda into
        ' the global currency here and into the local currency on the next line.
        SQLParam(12).Campo = "CstArtigo" : SQLParam(12).Tipo = DbType.Double : SQLParam(12).Valor = ConverterMoedaGlobal(CDbl(CustoUnitario.Tag), RegMoeda)
        SQLParam(13).Campo = "CstArtigoLoc" : SQLParam(13).Tipo = DbType.Double : SQLParam(13).Valor = ConverterMoedaLocal(CDbl(CustoUnitario.Tag), RegMoeda)
        ' The line value is quantity times unit cost before conversion. For example, 4 units at
        ' 2.5 give 10.
        SQLParam(14).Campo = "ValAptReg" : SQLParam(14).Tipo = DbType.Double : SQLParam(14).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        SQLParam(15).Campo = "ValAptRegLoc" : SQLParam(15).Tipo = DbType.Double : SQLParam(15).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        SQLParam(16).Campo = "CodTaxIva" : SQLParam(16).Tipo = DbType.Double : SQLParam(16).Valor = TXIVA.Text
        SQLParam(17).Campo = "ValIvaReg" : SQLParam(17).Tipo = DbType.Double : SQLParam(17).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
        SQLParam(18).Campo = "ValIvaRegLoc" : SQLParam(18).Tipo = DbType.Double : SQLParam(18).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)
        ' The VAT amount applies the rate in TXIVA as a percentage. For example, 4 × 2.5 × 23 /
        ' 100 gives 2.3.
        SQLParam(19).Campo = "ValVliReg" : SQLParam(19).Tipo = DbType.Double : SQLParam(19).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
        SQLParam(20).Campo = "ValVliRegLoc" : SQLParam(20).Tipo = DbType.Double : SQLParam(20).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
        ' CenCusto.Tag selects the target. "Cliente" gives E, the client's cost centre and the
        ' client code. "CenCusto" gives I, the chosen cost centre and an empty client. Any other
        ' tag gives I, the client's cost centre and an empty client.
        SQLParam(21).Campo = "FlgTipEnt" : SQLParam(21).Tipo = DbType.String : SQLParam(21).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
        SQLParam(22).Campo = "CodCenCst" : SQLParam(22).Tipo = DbType.String : SQLParam(22).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
        SQLParam(23).Campo = "CodCliNte" : SQLParam(23).Tipo = DbType.String : SQLParam(23).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
        SQLParam(24).Campo = "CodConta_" : SQLParam(24).Tipo = DbType.String : SQLParam(24).Valor = CodRubrica.Tag
        SQLParam(25).Campo = "ObsAptReg" : SQLParam(25).Tipo = DbType.String : SQLParam(25).Valor = Observações.Text
        ' The register code is stored as UltAptReg so this exact row can be found again by the
        ' rollback delete below.
        SQLParam(26).Campo = "UltAptReg" : SQLParam(26).Tipo = DbType.Double : SQLParam(26).Valor = CodReg
        SQLParam(27).Campo = "ObjRegIni" : SQLParam(27).Tipo = DbType.Double : SQLParam(27).Valor = RegAntInicial
        SQLParam(28).Campo = "ObjRegCon" : SQLParam(28).Tipo = DbType.Double : SQLParam(28).Valor = RegAntContador
        SQLParam(29).Campo = "CodMoeda_" : SQLParam(29).Tipo = DbType.String : SQLParam(29).Valor = RegMoeda.CodMoeda
        SQLParam(30).Campo = "VlrMoeda_" : SQLParam(30).Tipo = DbType.Double : SQLParam(30).Valor = RegMoeda.Valor
        SQLParam(31).Campo = "CodRegFun" : SQLParam(31).Tipo = DbType.String : SQLParam(31).Valor = Utilizador.CodFuncionario
        SQLParam(32).Campo = "DatRegFun" : SQLParam(32).Tipo = DbType.DateTime : SQLParam(32).Valor = Now
        If Not Funções.BDInserir("Cadap", SQLParam) Then Return False

        'registar a saída caso a opção saída por armazém esteja activa
        If OPSaidaArmazem.Checked AndAlso Not IncluirSaidaArmazem() Then
            ' Removes the row just inserted, so no Cadap row remains flagged as a warehouse exit
            ' without its matching exit record.
            Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & CodReg)
            Return False
        End If

        'Gravar os dados do documento
        GravarDocumentos()

        'calcular regime de funcionamento anteriores
        If RegObjecto.DatObjecto.Year <= CDate(Data.DateValue).Year - 1 Then Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year - 1, True, Nothing)

        'calcular regime de funcionamento do ano  
        Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year, True, Nothing)

        'calcular regime de funcionamento futuro
        If Now.Year >= CDate(Data.DateValue).Year + 1 Then Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year + 1, True, Nothing)

        'Calcular os tempos de funcionamento
        CalcularTemposFuncionamento()

        'Actualizar o item na listview de Registos
        Dim ItmX As New ListViewItem()
        ' The tag joins the record type "A", the same value written to CodTipReg, with the
        ' register code, which identifies the item later.
        ItmX.Tag = "A" & CodReg
        ItmX.Text = CDbl(RegTotal.Text).ToString("#,##0") & " - " & CodArtigo.Text & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "") & " - " & CDbl(Quantidade.Tag).ToDecimal
        With ItmX
            ' Subitem 1 shows the formatted line value, while its Tag keeps the unformatted
            ' product for numeric use.
            .SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
            .SubItems(1).Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)
            .SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            .SubItems.Add("")
            ' Empty or null tags are shown as empty text rather than left unset.
            .SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            .SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            .SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            ' Items saved as warehouse exits are drawn in grey with image 6, and other items use
            ' the normal text colour with image 5.
            .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
            .ImageIndex = If(OPSaidaArmazem.Checked, 6, 5)

            ' Add returns the item actually added, and it is only selected and scrolled into view
            ' when that result is not Nothing.
            ItmX = RegDocCusto.ListView.Items.Add(ItmX)
            If Not ItmX Is Nothing Then
                ItmX.Selected = True
                ItmX.Focused = True
                ItmX.EnsureVisible()
            End If
        End With
        ' Marks the cost document as changed so its caller knows the list differs from what was
        ' loaded.
        RegDocCusto.RegAlterado = True

        ' Reloads the VAT rate choices into TXIVA after the save, ready for the next entry.
        Funções.CarregarIVACadap(TXIVA)

        Return True

    End Function

End Class
