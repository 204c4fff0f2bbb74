' Loads the lookup fields of a labour-cost record (employee, object, work order, rubric, cost
' document type) into the form, and saves the record with its attached documents. Each Carregar
' method copies the code held in a control's Tag into a registry structure and has Parametros or
' Funções fill it. Then it writes the resulting code back to Tag and the upper-cased text to Text.
' Loading a work order chains into loading its object, and both set the cost centre or client.
' GravarDocItemCusto validates the form, updates the Cadap row for CodReg, syncs linked documents,
' refreshes the parent list row and queues a cost-indicator recalculation on a background worker.
Imports GalteTra
Imports ObsaRen

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the employee from CodFuncionario.Tag. The hourly cost is reset only when the
    ''' employee actually changed, so reloading the same employee keeps a hand-edited CustoHH.
    ''' </summary>
    Public Sub CarregarFuncionario()
        Dim Diferentes As Boolean = False
        With RegFuncionario
            ' This comparison must run before the Tag is copied into the record below, otherwise
            ' the change could never be detected.
            If .CodFuncionario <> CodFuncionario.Tag Then
                Diferentes = True
            End If
            .CodFuncionario = CodFuncionario.Tag

            ' The lookup is scoped to the logged-in cost centre ("I") or client ("E") only when
            ' LoginEntidade has a non-empty code; in every other case it is scoped by the current
            ' user.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If

            ' Tag and Text are refreshed from the record after the lookup, so the control shows
            ' whatever code and text the lookup left in RegFuncionario.
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper

            ' The employee's default cost document is applied only in the three inclusion modes,
            ' with the cost-type property on, the licence check passing and a non-empty
            ' CodDocCusto.
            If (Me.Tag = "IncluirItemCusto" Or Me.Tag = "IncluirRegisto" Or Me.Tag = "IncluirRegistoOT") AndAlso Propriedades.TipoCusto AndAlso Licenciamento.VerificarCORC(Principal.Utilizador, False) AndAlso .CodDocCusto <> "" Then
                CodIntDocCusto = .CodDocCusto
                CarregarDocumentoCusto()
            End If

            ' também mudar para cinzento entre entidades, no caso dos produtos MWW, IWW e AWW
            CodFuncionario.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)

            If Diferentes Then
                ' Takes the employee's hourly cost as the new rate; CalcularMobilidade then
                ' derives the dependent totals from it.
                CustoHH.Text = .CustoHH.ToDecimal
                CalcularMobilidade()
            End If
            If .CodRubrica <> "" Then
                ' CarregarRubrica reads CodRubrica.Tag, so the Tag must be set before the call; an
                ' employee without a default rubric leaves the current one untouched.
                CodRubrica.Tag = .CodRubrica : CarregarRubrica()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reloads the object and takes its entity, system and cost centre or client into the form.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CodObjecto.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' "I" switches the origin to cost centre and "E" to client, calling VerificarOrigem
            ' only when the origin Tag really changes. Any other TipoEntidade leaves the origin
            ' and entity code as they were.
            Select Case .TipoEntidade
                Case "I"
                    If Me.CenCusto.Tag <> "CenCusto" Then
                        Me.CenCusto.Tag = "CenCusto" : VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCenCusto
                    CarregarCentroCusto()
                Case "E"
                    If Me.CenCusto.Tag <> "Cliente" Then
                        Me.CenCusto.Tag = "Cliente" : VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()
            End Select
            CodSistema = .CodSistema
            ' In edit mode the button state is re-evaluated after the imputation changed.
            If Alterar Then VerificarBotões()
        End With
    End Sub

    ''' <summary>
    ''' Reloads the work order, shows its state and cascades into its object and entity.
    ''' </summary>
    Public Sub CarregarOT()
        With RegOT1
            .CodOT = CodOT.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT1, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT1, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarOT(RegOT1, Principal.Utilizador)
            End If

            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper

            ' Known state codes map to localised captions; any other code clears the caption.
            Select Case .EstadoOT
                Case "PR" : Me.EstadoOT.Text = Funções.LoadString("F0417") ' Está em processo de preparação.
                Case "EM" : Me.EstadoOT.Text = Funções.LoadString("F0418") ' Está em Execução.
                Case "TM" : Me.EstadoOT.Text = Funções.LoadString("F0419") ' Está Terminada.
                Case "HI" : Me.EstadoOT.Text = Funções.LoadString("F2943") ' Está hibernada.
                Case "NR" : Me.EstadoOT.Text = Funções.LoadString("F2349") ' Está como não rentável.
                Case Else : Me.EstadoOT.Text = ""
            End Select

            ' The object is loaded first, and its own entity handling runs inside CarregarObjecto;
            ' the work order's entity is applied afterwards, so it wins when the two differ.
            CodObjecto.Tag = .CodObjecto : CarregarObjecto()
            Select Case .TipoEntidade
                Case "I"
                    If Me.CenCusto.Tag <> "CenCusto" Then
                        Me.CenCusto.Tag = "CenCusto" : VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCenCusto
                    CarregarCentroCusto()
                Case "E"
                    If Me.CenCusto.Tag <> "Cliente" Then
                        Me.CenCusto.Tag = "Cliente" : VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()
            End Select
            ' Overwrites the system set by CarregarObjecto with the work order's system.
            CodSistema = .CodSistema
            If Alterar Then VerificarBotões()
        End With
    End Sub

    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica, True)

            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Reloads the cost document type and relabels the two reference fields.
    ''' </summary>
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            .CodTipoDocumento = CodDocCusto.Tag
            Parametros.CarregarTipoDocumento(RegTipoDocumento)

            CodDocCusto.Tag = .CodTipoDocumento
            ' When the record text is the "<-->" marker, the marker is shown; otherwise the
            ' document type code is shown.
            CodDocCusto.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)
            ' Uses the type's custom caption when it has one, otherwise the default resource
            ' caption; a colon is appended either way.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":") ' Referência:
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":") ' Responsable:
            If Alterar Then VerificarDocumentoCusto()
        End With
    End Sub

    ''' <summary>
    ''' Locks the work order, object and entity inputs, then reloads whichever entity the CenCusto
    ''' Tag selects; a Tag that is neither leaves both unloaded.
    ''' </summary>
    Public Sub DesactivarImputação()
        OT.Enabled = False : CodOT.Enabled = False
        Objecto.Enabled = False : CodObjecto.Enabled = False
        CenCusto.Enabled = False : CodCenCusto.Enabled = False
        If CenCusto.Tag = "CenCusto" Then
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            CarregarCliente()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected document from the list only. The database row is deleted later by
    ''' GravarDocumentos, which compares the list with Documentos.
    ''' </summary>
    Public Sub ExcluirRegistoDocumento()
        Dim Index As Integer = 0
        With LVDocumentos
            ' Count is used as a Boolean, so any selection counts as true.
            If .SelectedItems.Count Then
                ' DefaultButton2 makes "No" the default answer to the confirmation.
                If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).Text & " ?", _
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Index = .SelectedItems(0).Index
                    .Items.RemoveAt(Index)
                    If .Items.Count Then
                        ' Keeps the selection at the same position, or at the new last item.
                        ' Example: with three items, removing index 2 leaves two, 2 <= 2, so index
                        ' 1 is selected.
                        If .Items.Count <= Index Then Index = .Items.Count - 1
                        .Items.Item(Index).Selected = True
                        .Items.Item(Index).Focused = True
                    End If
                    Funções.RedimListView(LVDocumentos)
                    ' Enables Aplicar so the pending removal can be saved.
                    Aplicar.Enabled = True
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' seleccione um Documento na lista
            End If
            .Select() : .Focus()
        End With
    End Sub

    Public Function GravarDocItemCusto() As Boolean
        ' A VB array bound of 30 gives 31 entries, indexes 0 to 30, one per Cadap column below.
        Dim Param(30) As ObsaRen.Functions.Param
        If ValidarDados() Then
            Param(0).Campo = "CodGastos" : Param(0).Tipo = DbType.String : Param(0).Valor = CodIntDocCusto
            Param(1).Campo = "CodFunCnr" : Param(1).Tipo = DbType.String : Param(1).Valor = CodFuncionario.Tag
            Param(2).Campo = "CodEspCld" : Param(2).Tipo = DbType.String : Param(2).Valor = RegFuncionario.CodEspecialidade
            Param(3).Campo = "DatAptReg" : Param(3).Tipo = DbType.DateTime : Param(3).Valor = Data.DateValue
            ' Start and end are split into hour and minute by parsing the date plus the time text;
            ' for example "14:35" yields Hour 14 and Minute 35.
            Param(4).Campo = "HorIniMab" : Param(4).Tipo = DbType.Double : Param(4).Valor = CDate(Data.DateValue & " " & HoraInicio.Text).Hour
            Param(5).Campo = "MinIniMab" : Param(5).Tipo = DbType.Double : Param(5).Valor = CDate(Data.DateValue & " " & HoraInicio.Text).Minute
            Param(6).Campo = "HorFimMab" : Param(6).Tipo = DbType.Double : Param(6).Valor = CDate(Data.DateValue & " " & HoraFim.Text).Hour
            Param(7).Campo = "MinFimMab" : Param(7).Tipo = DbType.Double : Param(7).Valor = CDate(Data.DateValue & " " & HoraFim.Text).Minute
            Param(8).Campo = "CodFactor" : Param(8).Tipo = DbType.Double : Param(8).Valor = Factor.Text ' MobIndex
            Param(9).Campo = "TotMaobra" : Param(9).Tipo = DbType.Double : Param(9).Valor = MobHH.Tag  ' MobHH
            ' Each amount is stored twice, converted to the global currency and to the local
            ' currency through RegMoeda; the currency code and rate go in entries 27 and 28.
            Param(10).Campo = "CstMaobra" : Param(10).Tipo = DbType.Double : Param(10).Valor = ConverterMoedaGlobal(CustoHH.Tag, RegMoeda)       ' CustoHH
            Param(11).Campo = "CstMaobraLoc" : Param(11).Tipo = DbType.Double : Param(11).Valor = ConverterMoedaLocal(CustoHH.Tag, RegMoeda)   ' CustoHH
            Param(12).Campo = "ValAptReg" : Param(12).Tipo = DbType.Double : Param(12).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda) ' CustoTotal
            Param(13).Campo = "ValAptRegLoc" : Param(13).Tipo = DbType.Double : Param(13).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda) ' CustoTotal
            Param(14).Campo = "CodTaxIva" : Param(14).Tipo = DbType.Double : Param(14).Valor = 0
            Param(15).Campo = "ValIvaReg" : Param(15).Tipo = DbType.Double : Param(15).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda) ' CustoTotal
            Param(16).Campo = "ValIvaRegLoc" : Param(16).Tipo = DbType.Double : Param(16).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda) ' CustoTotal
            Param(17).Campo = "ValVliReg" : Param(17).Tipo = DbType.Double : Param(17).Valor = 0
            Param(18).Campo = "ValVliRegLoc" : Param(18).Tipo = DbType.Double : Param(18).Valor = 0
            Param(19).Campo = "FlgTipEnt" : Param(19).Tipo = DbType.String
            ' The entity flag is "E" only for a client; a cost centre or an unset origin gives
            ' "I".
            If CenCusto.Tag = "CenCusto" Then
                Param(19).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(19).Valor = "E"
            Else : Param(19).Valor = "I"
            End If
            Param(20).Campo = "CodOrdClb" : Param(20).Tipo = DbType.String : Param(20).Valor = CodOT.Tag
            Param(21).Campo = "CodObjeto" : Param(21).Tipo = DbType.String : Param(21).Valor = CodObjecto.Tag
            Param(22).Campo = "CodSistem" : Param(22).Tipo = DbType.String : Param(22).Valor = CodSistema
            ' For a client the cost centre column takes the client's own cost centre, and the
            ' client column is filled only in that case.
            Param(23).Campo = "CodCenCst" : Param(23).Tipo = DbType.String : Param(23).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            Param(24).Campo = "CodCliNte" : Param(24).Tipo = DbType.String : Param(24).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Param(25).Campo = "CodConta_" : Param(25).Tipo = DbType.String : Param(25).Valor = CodRubrica.Tag
            Param(26).Campo = "ObsAptReg" : Param(26).Tipo = DbType.String : Param(26).Valor = Observações.Text
            Param(27).Campo = "CodMoeda_" : Param(27).Tipo = DbType.String : Param(27).Valor = RegMoeda.CodMoeda                         ' Código da Moeda
            Param(28).Campo = "VlrMoeda_" : Param(28).Tipo = DbType.Double : Param(28).Valor = RegMoeda.Valor                             ' Valor da moeda
            Param(29).Campo = "CodUpdFun" : Param(29).Tipo = DbType.String : Param(29).Valor = Principal.Utilizador.CodFuncionario       ' CodUpdFun
            Param(30).Campo = "DatUpdFun" : Param(30).Tipo = DbType.DateTime : Param(30).Valor = Now                                     ' DatUpdFun
            ' Updates the existing Cadap row identified by CodReg. Every follow-up step runs only
            ' when the update succeeds, otherwise the function returns False.
            If Funções.BDActualizar("Cadap", Param, "UltAptReg = " & CodReg) Then
                ' gravar os documentos
                GravarDocumentos()
                ' Work-order dates, times and totals are recalculated only when a work order is
                ' assigned.
                If Not String.IsNullOrEmpty(CodOT.Tag) Then
                    Trabalhos.ActualizarOTDatasExecucao(CodOT.Tag)
                    Trabalhos.CalcularOTTempos(CodOT.Tag)
                    ActualizarOrdemTrabalho(CodOT.Tag)
                End If
                Funções.CarregarFactoresCadap(Factor)
                ActualizarValorItemCusto(CodReg)
                ' Rewrites the selected row of the parent cost list, so a selected item must exist
                ' there. The factor is formatted with "##0", so 125.4 shows as 125.
                With RegDocCusto.ListView.SelectedItems(0)
                    .Text = RegFuncionario.Texto & " - " & CDbl(MobHH.Tag).ToDecimal & " - " & CDbl(Factor.Text).ToString("##0")
                    .SubItems(1).Tag = CDbl(CustoTotal.Tag) : .SubItems(1).Text = CDbl(CustoTotal.Tag).ToDecimal
                    .SubItems(2).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                    .SubItems(3).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
                    .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                    .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                    .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                    .ImageIndex = 3 : .Selected = True : .Focused = True : .EnsureVisible()
                End With
                ' Marks the parent record as changed so it knows to save.
                RegDocCusto.RegAlterado = True
                ' Builds the indicator key from year, object, system and entity, using the same
                ' "I"/"E" rule as the saved flag.
                Dim Indicador As InputIndicador = New InputIndicador With {.Ano = CDate(Data.DateValue).Year, .CodObjeto = CodObjecto.Tag, .CodSistema = CodSistema}
                If CenCusto.Tag = "CenCusto" Then
                    Indicador.FlgTipEntidade = "I" : Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                ElseIf CenCusto.Tag = "Cliente" Then
                    Indicador.FlgTipEntidade = "E" : Indicador.CodEntidade = RegCliente.CodCliente
                Else
                    Indicador.FlgTipEntidade = "I" : Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                End If
                Principal.FAguardarIndicadores.InputIndCustos.Add(Indicador)
                ' The indicator is queued in a shared list; the worker is started only when idle,
                ' otherwise the item is simply left in the list.
                If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Syncs the LinksCadap rows with the document list. Items whose Tag is -1 are new and get
    ''' inserted. Every other item carries an existing link id in its Tag.
    ''' </summary>
    Public Sub GravarDocumentos()
        Dim Erros As String = String.Empty, Param(1) As ObsaRen.Functions.Param
        For Each Reg As ListViewItem In LVDocumentos.Items
            If Reg.Tag = -1 Then ' Caso seja um Documento novo, marcado na lista
                Param(0).Campo = "UltAptReg" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
                Param(1).Campo = "NomDocMto" : Param(1).Tipo = DbType.String : Param(1).Valor = Reg.Text
                Funções.BDInserir("LinksCadap", Param)
            End If
        Next
        ' Remover Documentos que foram removidos da lista de documentos
        For Each Reg As Integer In Documentos
            ' Any id loaded into Documentos that no longer appears as an item Tag was removed by
            ' the user and is collected for deletion.
            If LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Rg As ListViewItem) Rg.Tag = Reg) Is Nothing Then
                ' Builds a comma-separated id list, with no leading comma for the first id.
                ' Example: Documentos 5, 7, 9 with items tagged 5 and 9 gives "7".
                Erros &= If(String.IsNullOrEmpty(Erros), Reg, ", " & CStr(Reg))
            End If
        Next
        If Not String.IsNullOrEmpty(Erros) Then
            ' All removed links are deleted in one statement; nothing is deleted when no id was
            ' collected.
            Funções.BDDelete("DELETE FROM LinksCadap WHERE UltAptDoc IN (" & Erros & ")")
        End If
    End Sub

End Class
