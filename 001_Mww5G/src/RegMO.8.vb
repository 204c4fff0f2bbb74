' Records a labour-hours cost line against a cost document. The method validates the form, builds
' a 33-entry parameter array and inserts it into table "Cadap". Only after a successful insert
' does it save the documents, refresh any linked work order, reload the factors and append a
' matching row to RegDocCusto's list view. When a work order is set, it also queues a cost
' indicator for background processing. CodReg is assigned once and shared by the stored row
' (UltAptReg) and the list item's tag, which links the two.
Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    Public Function IncluirDocItemCusto() As Boolean

        ' The bound 32 gives 33 slots (0 to 32), and each one is filled below, so adding a column
        ' means raising this bound too.
        Dim Campos(32) As ObsaRen.Functions.Param

        If ValidarDados() Then
            ' This is computed only after validation passes, so a rejected form never consumes a
            ' registration code.
            CodReg = Funções.CalcularCódigoRegisto
            Campos(0).Campo = "CodGastos" : Campos(0).Tipo = DbType.String : Campos(0).Valor = CodIntDocCusto
            ' "H" is the record type, and the same letter prefixes the list item tag built later
            ' from CodReg.
            Campos(1).Campo = "CodTipReg" : Campos(1).Tipo = DbType.String : Campos(1).Valor = "H" 'HH
            Campos(2).Campo = "CodFunCnr" : Campos(2).Tipo = DbType.String : Campos(2).Valor = CodFuncionario.Tag
            Campos(3).Campo = "CodEspCld" : Campos(3).Tipo = DbType.String : Campos(3).Valor = RegFuncionario.CodEspecialidade
            Campos(4).Campo = "DatAptReg" : Campos(4).Tipo = DbType.DateTime : Campos(4).Valor = Data.DateValue
            ' The date and time text are joined so that CDate can parse them, then split into hour
            ' and minute; for example, "08:30" stores 8 and 30. Text that CDate cannot parse
            ' raises an exception before anything is inserted.
            Campos(5).Campo = "HorIniMab" : Campos(5).Tipo = DbType.Double : Campos(5).Valor = CDate(Data.DateValue & " " & HoraInicio.Text).Hour
            Campos(6).Campo = "MinIniMab" : Campos(6).Tipo = DbType.Double : Campos(6).Valor = CDate(Data.DateValue & " " & HoraInicio.Text).Minute
            Campos(7).Campo = "HorFimMab" : Campos(7).Tipo = DbType.Double : Campos(7).Valor = CDate(Data.DateValue & " " & HoraFim.Text).Hour
            Campos(8).Campo = "MinFimMab" : Campos(8).Tipo = DbType.Double : Campos(8).Valor = CDate(Data.DateValue & " " & HoraFim.Text).Minute
            Campos(9).Campo = "CodFactor" : Campos(9).Tipo = DbType.Double : Campos(9).Valor = Factor.Text
            Campos(10).Campo = "TotMaobra" : Campos(10).Tipo = DbType.Double : Campos(10).Valor = MobHH.Tag
            ' Each amount is stored twice from the same Tag value, once converted to the global
            ' currency and once to the local currency, both via RegMoeda.
            Campos(11).Campo = "CstMaobra" : Campos(11).Tipo = DbType.Double : Campos(11).Valor = ConverterMoedaGlobal(CustoHH.Tag, RegMoeda)
            Campos(12).Campo = "CstMaobraLoc" : Campos(12).Tipo = DbType.Double : Campos(12).Valor = ConverterMoedaLocal(CustoHH.Tag, RegMoeda)
            Campos(13).Campo = "ValAptReg" : Campos(13).Tipo = DbType.Double : Campos(13).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
            Campos(14).Campo = "ValAptRegLoc" : Campos(14).Tipo = DbType.Double : Campos(14).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
            Campos(15).Campo = "CodTaxIva" : Campos(15).Tipo = DbType.Double : Campos(15).Valor = 0
            Campos(16).Campo = "ValIvaReg" : Campos(16).Tipo = DbType.Double : Campos(16).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
            Campos(17).Campo = "ValIvaRegLoc" : Campos(17).Tipo = DbType.Double : Campos(17).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
            Campos(18).Campo = "ValVliReg" : Campos(18).Tipo = DbType.Double : Campos(18).Valor = 0
            Campos(19).Campo = "ValVliRegLoc" : Campos(19).Tipo = DbType.Double : Campos(19).Valor = 0
            Campos(20).Campo = "FlgTipEnt" : Campos(20).Tipo = DbType.String
            ' The flag is "E" only when the tag is exactly "Cliente"; "CenCusto" and any other
            ' value, including empty, give "I".
            If CenCusto.Tag = "CenCusto" Then
                Campos(20).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Campos(20).Valor = "E"
            Else
                Campos(20).Valor = "I"
            End If
            Campos(21).Campo = "CodOrdClb" : Campos(21).Tipo = DbType.String : Campos(21).Valor = CodOT.Tag
            Campos(22).Campo = "CodObjeto" : Campos(22).Tipo = DbType.String : Campos(22).Valor = CodObjecto.Tag
            Campos(23).Campo = "CodSistem" : Campos(23).Tipo = DbType.String : Campos(23).Valor = CodSistema
            ' The cost centre comes from RegCentroCusto only for the "CenCusto" tag; any other tag
            ' takes the client's cost centre. The client code stays empty unless the tag is
            ' "Cliente".
            Campos(24).Campo = "CodCenCst" : Campos(24).Tipo = DbType.String : Campos(24).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            Campos(25).Campo = "CodCliNte" : Campos(25).Tipo = DbType.String : Campos(25).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Campos(26).Campo = "CodConta_" : Campos(26).Tipo = DbType.String : Campos(26).Valor = CodRubrica.Tag
            Campos(27).Campo = "ObsAptReg" : Campos(27).Tipo = DbType.String : Campos(27).Valor = Observações.Text
            Campos(28).Campo = "UltAptReg" : Campos(28).Tipo = DbType.Double : Campos(28).Valor = CodReg
            Campos(29).Campo = "CodMoeda_" : Campos(29).Tipo = DbType.String : Campos(29).Valor = RegMoeda.CodMoeda
            Campos(30).Campo = "VlrMoeda_" : Campos(30).Tipo = DbType.Double : Campos(30).Valor = RegMoeda.Valor
            Campos(31).Campo = "CodRegFun" : Campos(31).Tipo = DbType.String : Campos(31).Valor = Utilizador.CodFuncionario
            Campos(32).Campo = "DatRegFun" : Campos(32).Tipo = DbType.DateTime : Campos(32).Valor = Now


            ' Every follow-up step depends on this insert succeeding; a failed insert falls
            ' through to Return False.
            If Funções.BDInserir("Cadap", Campos) Then
                'Documentos
                GravarDocumentos()

                'Actualizar Datas Ordem Trabalho
                If Not String.IsNullOrEmpty(CodOT.Tag) Then
                    ' The execution dates are updated first, then the times are recalculated, then
                    ' this form's work order view is refreshed.
                    Trabalhos.ActualizarOTDatasExecucao(CodOT.Tag)
                    Trabalhos.CalcularOTTempos(CodOT.Tag)
                    ActualizarOrdemTrabalho(CodOT.Tag)
                End If

                Call Funções.CarregarFactoresCadap(Factor)

                Dim it As New ListViewItem
                it.Tag = "H" & CodReg
                ' The factor is formatted with "##0", which shows no decimals, so 125.4 displays
                ' as "125".
                it.Text = RegFuncionario.Texto & " - " & CDbl(MobHH.Tag).ToDecimal() & " - " & CDbl(Factor.Text).ToString("##0")

                With it
                    .SubItems.Add(CDbl(CustoTotal.Tag).ToDecimal())
                    ' The text holds the formatted cost, while the Tag keeps the raw Double so
                    ' that totals can be summed without parsing display text.
                    .SubItems(1).Tag = CDbl(CustoTotal.Tag)
                    .SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                    .SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
                    .SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
                    .SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
                    .SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))

                    ' Image 3 sits alongside the "H" tag prefix used for labour-hour items.
                    .ImageIndex = 3

                    ' The return value of Items.Add is kept so that the selection and scrolling
                    ' act on the item actually in the list.
                    it = RegDocCusto.ListView.Items.Add(it)

                    If Not (it Is Nothing) Then
                        it.Selected = True
                        it.Focused = True
                        it.EnsureVisible()
                    End If

                    ' This flags the owning cost document as modified.
                    RegDocCusto.RegAlterado = True


                    'Adicionar Indicador
                    If Not String.IsNullOrEmpty(CodOT.Tag) Then
                        Dim Indicador As New ObsaRen.InputIndicador
                        ' The indicator year comes from the entry date rather than today's date.
                        Indicador.Ano = CDate(Data.DateValue).Year
                        Indicador.CodObjeto = CodObjecto.Tag
                        Indicador.CodSistema = CodSistema
                        If CenCusto.Tag = "CenCusto" Then
                            Indicador.FlgTipEntidade = "I"
                            Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                        ElseIf CenCusto.Tag = "Cliente" Then
                            Indicador.FlgTipEntidade = "E"
                            Indicador.CodEntidade = RegCliente.CodCliente
                        Else
                            Indicador.FlgTipEntidade = "I"
                            Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                        End If

                        ' The indicator is appended to a shared list, and the worker is started
                        ' only when it is idle, so two runs are never launched at once.
                        FAguardarIndicadores.InputIndCustos.Add(Indicador)
                        If Not FAguardarIndicadores.BWIndCustos.IsBusy Then
                            FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                        End If
                    End If

                    ' True is returned only on this path, after the insert and all the list and
                    ' indicator updates.
                    Return True

                End With

            End If
        End If

        ' This is reached when validation fails or the insert reports failure.
        Return False

    End Function

End Class
