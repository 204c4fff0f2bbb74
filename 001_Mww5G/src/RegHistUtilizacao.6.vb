' Records and reloads entries of an object's usage history on a Windows form.
' IncluirHistUtilizacao validates the form and writes one row to the MoviObj table from the form's
' controls and lookup holders. After that it refreshes the object's record, may log a meter
' reading through IncluirRegistoFuncionamento, and in the plain history mode appends a matching
' row to the HistUtilizacao list. LerHistUtilizacao works the other way: it takes the list row at
' index Reg, reads that MoviObj row back by object code and date-time, and refills the same
' controls, holders and ObjOrigem. The list item's Text and Tag written on insert are exactly the
' object code and date-time that the read uses as its key.
Imports ObsaRen
Imports ObsaRen.Parque
Imports ObsaRen.Consumos
Imports ObsaRen.Requisições
Imports ObsaRen.Globais
Imports GalteTra.Variaveis
Imports System.Data
Imports ObjectListView

Partial Public Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when validation passes and the insert into MoviObj succeeds. The record
    ''' refresh, the meter log and the list row all run only after a successful insert, so a failed
    ''' insert leaves the list and the reading log untouched. The form's Tag selects the mode:
    ''' exactly "IncluirHistUtilizacao", or any value starting with "IncluirHistUtilizacaoObj".
    ''' </summary>
    Function IncluirHistUtilizacao() As Boolean

        ' Declared with upper bound 25, so it holds 26 parameters, indices 0 to 25, one per
        ' MoviObj column written below; adding a column means raising the bound.
        Dim nParam(25) As ObsaRen.Functions.Param

        If ValidarDados() Then
            nParam(0).Campo = "CodObjeto" : nParam(0).Tipo = DbType.String : nParam(0).Valor = CodObjecto.Tag
            ' The date text and the Hora text are joined with one space and passed as the DateTime
            ' value. The same joined string is used again in the meter-log checks, the list row
            ' and IncluirRegistoFuncionamento.
            nParam(1).Campo = "DatMovMto" : nParam(1).Tipo = DbType.DateTime : nParam(1).Valor = Data.DateValue & " " & Hora.Text
            nParam(2).Campo = "ObjRegAtu" : nParam(2).Tipo = DbType.Double : nParam(2).Valor = RegFunc.Text
            nParam(3).Campo = "ObjRegIni" : nParam(3).Tipo = DbType.Double : nParam(3).Valor = ContadorAntigo.Text
            nParam(4).Campo = "ObjRegCon" : nParam(4).Tipo = DbType.Double : nParam(4).Valor = ContadorNovo.Text
            ' The stored flag is the inverse of the check box, so a checked box saves FlgActivo as
            ' False. LerHistUtilizacao applies the same inversion when reading and treats a null
            ' flag as active.
            nParam(5).Campo = "FlgActivo" : nParam(5).Tipo = DbType.Boolean : nParam(5).Valor = Not CBEstadoObjecto.Checked
            nParam(6).Campo = "DatActivo" : nParam(6).Tipo = DbType.DateTime : nParam(6).Valor = DataEstadoObjecto.DateValue
            nParam(7).Campo = "ObsMovMto" : nParam(7).Tipo = DbType.String : nParam(7).Valor = Alteracoes.Text
            nParam(8).Campo = "CodPaiObj" : nParam(8).Tipo = DbType.String : nParam(8).Valor = RegObjectoPai.CodObjecto
            nParam(9).Campo = "DscPaiObj" : nParam(9).Tipo = DbType.String : nParam(9).Valor = RegObjectoPai.DscObjecto
            nParam(10).Campo = "CodSistem" : nParam(10).Tipo = DbType.String : nParam(10).Valor = RegSistema.CodSistema
            nParam(11).Campo = "DscSistem" : nParam(11).Tipo = DbType.String : nParam(11).Valor = RegSistema.DscSistema
            ' The entity type is "I" when CenCusto.Tag is "CenCusto" and "E" when it is "Cliente";
            ' for any other Tag no Valor is assigned here.
            nParam(12).Campo = "FlgTipEnt" : nParam(12).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                nParam(12).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                nParam(12).Valor = "E"
            End If
            ' The cost-centre and client columns are mutually exclusive: the pair that does not
            ' match CenCusto.Tag is saved as empty strings, so a row holds either a cost centre or
            ' a client.
            nParam(13).Campo = "CodCenCst" : nParam(13).Tipo = DbType.String : nParam(13).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            nParam(14).Campo = "DscCenCst" : nParam(14).Tipo = DbType.String : nParam(14).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.DscCenCusto, "")
            nParam(15).Campo = "CodCliNte" : nParam(15).Tipo = DbType.String : nParam(15).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            nParam(16).Campo = "NomFtsFcd" : nParam(16).Tipo = DbType.String : nParam(16).Valor = If(CenCusto.Tag = "Cliente", RegCliente.DscCliente, "")
            nParam(17).Campo = "CodLocObj" : nParam(17).Tipo = DbType.String : nParam(17).Valor = RegLocalizacao.CodLocalizacao
            nParam(18).Campo = "DscLocObj" : nParam(18).Tipo = DbType.String : nParam(18).Valor = RegLocalizacao.DscLocalizacao
            nParam(19).Campo = "CodFunCnr" : nParam(19).Tipo = DbType.String : nParam(19).Valor = RegFuncionario.CodFuncionario
            nParam(20).Campo = "NomFunCnr" : nParam(20).Tipo = DbType.String : nParam(20).Valor = RegFuncionario.NomFuncionario
            nParam(21).Campo = "CodFmlObj" : nParam(21).Tipo = DbType.String : nParam(21).Valor = RegFamilia.CodFamilia
            nParam(22).Campo = "DscFmlObj" : nParam(22).Tipo = DbType.String : nParam(22).Valor = RegFamilia.DscFamilia
            ' The user code comes from the Utilizador control's Tag, which LerHistUtilizacao fills
            ' from the stored CodUser__.
            nParam(23).Campo = "CodUser__" : nParam(23).Tipo = DbType.String : nParam(23).Valor = Utilizador.Tag
            ' Rows written in any mode whose Tag starts with "IncluirHistUtilizacaoObj" get
            ' FlgUser__ = False. When such a row is read back, LerHistUtilizacao sets RegBloqueado
            ' to True, as it also does for a null flag.
            nParam(24).Campo = "FlgUser__" : nParam(24).Tipo = DbType.Boolean : nParam(24).Valor = If(Tag.ToString.StartsWith("IncluirHistUtilizacaoObj"), False, True)
            nParam(25).Campo = "ObsUser__" : nParam(25).Tipo = DbType.String : nParam(25).Valor = Observacoes.Text
            If BDInserir("MoviObj", nParam) Then
                ActualizarFichaObjecto()
                If Tag = "IncluirHistUtilizacao" Then
                    ' A meter reading is logged only if the date and time parse, a reading was
                    ' typed, and the logged-in user's code is not "CYBEREN". The plain And
                    ' evaluates every test.
                    If IsDate(Data.DateValue & " " & Hora.Text) And RegFunc.Text <> "" And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then IncluirRegistoFuncionamento()
                Else
                    ' In the object-driven modes the reading is logged under the same date,
                    ' reading and user tests, plus one more: CodOperador.Tag must hold no operator
                    ' code. The AndAlso skips the whole group when the Tag prefix does not match.
                    If Tag.ToString.StartsWith("IncluirHistUtilizacaoObj") AndAlso (IsDate(Data.DateValue & " " & Hora.Text) And RegFunc.Text <> "" And String.IsNullOrEmpty(CodOperador.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN") Then IncluirRegistoFuncionamento()
                End If
                ' Only the plain mode adds a list row; the object-driven modes leave
                ' HistUtilizacao.ListView unchanged.
                If Tag = "IncluirHistUtilizacao" Then
                    Dim lsiNovo As New ListViewItem
                    ' Tag holds the parsed DateTime and Text holds the object code.
                    ' LerHistUtilizacao reads exactly these two values from the selected item to
                    ' build its WHERE clause, so they must keep this form.
                    lsiNovo.Tag = Date.Parse(Data.DateValue & " " & Hora.Text)
                    lsiNovo.Text = CodObjecto.Tag
                    ' Columns are added in a fixed order: date-time, parent, system, cost centre
                    ' or client, location, operator, family, state text, reading and unit. The
                    ' cost-centre or client column is added only when CenCusto.Tag is one of the
                    ' two known values.
                    lsiNovo.SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(DateFormat & " HH:mm"))
                    lsiNovo.SubItems.Add(RegObjectoPai.Texto)
                    lsiNovo.SubItems.Add(RegSistema.Texto)
                    If CenCusto.Tag = "CenCusto" Then
                        lsiNovo.SubItems.Add(RegCentroCusto.Texto)
                    ElseIf CenCusto.Tag = "Cliente" Then
                        lsiNovo.SubItems.Add(RegCliente.Texto)
                    End If
                    lsiNovo.SubItems.Add(RegLocalizacao.Texto)
                    lsiNovo.SubItems.Add(RegFuncionario.Texto)
                    lsiNovo.SubItems.Add(RegFamilia.Texto)
                    ' The state text is resource F0703 when the check box is set, which is saved
                    ' as FlgActivo False, and F0954 otherwise.
                    lsiNovo.SubItems.Add(LoadString(If(CBEstadoObjecto.Checked, "F0703", "F0954")))
                    ' A non-numeric reading shows as an empty cell rather than failing the
                    ' conversion.
                    lsiNovo.SubItems.Add(If(IsNumeric(RegFunc.Text), FormatarNumero(CDbl(RegFunc.Text)), ""))
                    lsiNovo.SubItems.Add(RegObjecto.UndFuncionamento)
                    ' Items.Add returns the item placed in the list; when it is not Nothing, the
                    ' new row is selected, focused and scrolled into view.
                    lsiNovo = HistUtilizacao.ListView.Items.Add(lsiNovo)
                    If Not (lsiNovo Is Nothing) Then
                        lsiNovo.Selected = True
                        lsiNovo.Focused = True
                        lsiNovo.EnsureVisible()
                    End If
                End If
                Return True
            End If
        End If

        ' Reached when validation fails or BDInserir returns False.
        Return False

    End Function

    ''' <summary>
    ''' Builds a meter reading from the form and passes it to CriarRegFunc. The reading is credited
    ''' to the logged-in user from Principal, not to the operator chosen on the form. Its parcial
    ''' value is the total minus the old counter plus the new counter: a total of 1500 with an old
    ''' counter of 1200 and a new counter of 50 gives 1500 - 1200 + 50 = 350. Callers run it only
    ''' when the date-time parses and the reading text is not empty.
    ''' </summary>
    Sub IncluirRegistoFuncionamento()

        Dim nRegFunc As New ObsaRen.Parque.RegFunc

        nRegFunc.DataReg = CDate(Data.DateValue & " " & Hora.Text)
        nRegFunc.CodFuncionario = Principal.Utilizador.CodFuncionario
        nRegFunc.CodEspecialidade = Principal.Utilizador.CodEspecialidade
        nRegFunc.RegTotal = CDbl(RegFunc.Text)
        ' Counter fields that are empty or not numeric count as 0, so with no counter change
        ' RegParcial equals RegTotal.
        nRegFunc.RegObjInicial = If(IsNumeric(ContadorAntigo.Text), CDbl(ContadorAntigo.Text), 0)
        nRegFunc.RegObjContador = If(IsNumeric(ContadorNovo.Text), CDbl(ContadorNovo.Text), 0)
        nRegFunc.RegParcial = nRegFunc.RegTotal - nRegFunc.RegObjInicial + nRegFunc.RegObjContador
        ' Uses the same I/E mapping as the MoviObj insert; with any other CenCusto.Tag the entity
        ' type is left unset.
        If CenCusto.Tag = "CenCusto" Then
            nRegFunc.TipoEntidade = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            nRegFunc.TipoEntidade = "E"
        End If
        nRegFunc.CodObjecto = CodObjecto.Tag
        ' The system code comes from the CodSistema control's Tag here, while the MoviObj insert
        ' uses RegSistema.CodSistema; LerHistUtilizacao sets both to the same stored code.
        nRegFunc.CodSistema = CodSistema.Tag
        nRegFunc.CodCenCusto = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
        nRegFunc.CodCliente = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

        CriarRegFunc(nRegFunc, "")

    End Sub

    ''' <summary>
    ''' Loads the MoviObj row for the list item at index Reg into the form. Alterar stays False for
    ''' the whole load and becomes True only after VerificarControlos runs at the end. This also
    ''' happens when the item lacks a code or a date Tag and nothing is read.
    ''' </summary>
    Sub LerHistUtilizacao() ' Ler Histórico de utilização

        Dim sSql As String = String.Empty

        Alterar = False

        ' Both the object code (the item's Text) and the date-time (the item's Tag) must be
        ' present; these are the values IncluirHistUtilizacao writes to the list item.
        If Not String.IsNullOrEmpty(HistUtilizacao.ListView.Items(Reg).Text) And IsDate(HistUtilizacao.ListView.Items(Reg).Tag) Then
            ' The LEFT JOIN keeps entries whose CodUser__ has no Funcionario row; NomUser is then
            ' null and the user shows as the bare code. The code is escaped with FixString and the
            ' date-time is formatted by FData for the literal comparison.
            sSql = "SELECT MoviObj.CodObjeto, MoviObj.DatMovMto, MoviObj.ObjRegAtu, MoviObj.ObjRegIni, MoviObj.ObjRegCon, MoviObj.FlgActivo, MoviObj.DatActivo, MoviObj.CodUser__, Funcionario.NomFunCnr AS NomUser, MoviObj.ObsMovMto, MoviObj.CodPaiObj, MoviObj.DscPaiObj, MoviObj.CodSistem, MoviObj.DscSistem, MoviObj.FlgTipEnt, MoviObj.CodCenCst, MoviObj.DscCenCst, MoviObj.CodCliNte, MoviObj.NomFtsFcd, MoviObj.CodLocObj, MoviObj.DscLocObj, MoviObj.CodFunCnr, MoviObj.NomFunCnr, MoviObj.CodFmlObj, MoviObj.DscFmlObj, MoviObj.FlgUser__, MoviObj.ObsUser__" & _
                  " FROM (MoviObj LEFT JOIN Funcionario ON MoviObj.CodUser__ = Funcionario.CodFunCnr)" & _
                  " WHERE MoviObj.CodObjeto = '" & FixString(HistUtilizacao.ListView.Items(Reg).Text) & "'" & _
                  " AND MoviObj.DatMovMto = " & FData(HistUtilizacao.ListView.Items(Reg).Tag)
            ' If the query returns no table or no row, the form fields keep whatever they held
            ' before this call.
            Using dsHistUtilizacao As DataSet = BDSelect(sSql)
                If dsHistUtilizacao.Tables.Count <> 0 Then
                    If dsHistUtilizacao.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' Only the first returned row is used.
                            With dsHistUtilizacao.Tables(0).Rows(0)
                                ' CodObjecto.Tag is set just before CarregarObjecto runs, and
                                ' every other field of the row is applied after that call.
                                CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                CarregarObjecto() ' Carregar dados do objecto
                                ' DatMovMto is split back into the date control (DateFormat) and
                                ' the time text (HH:mm), so seconds are not shown.
                                Data.DateValue = If(Not .IsNull("DatMovMto"), CDate(.Item("DatMovMto")).ToString(DateFormat), "")
                                Hora.Text = If(Not .IsNull("DatMovMto"), CDate(.Item("DatMovMto")).ToString("HH:mm"), "")
                                RegFunc.Text = If(Not .IsNull("ObjRegAtu"), FormatarNumero(CDbl(.Item("ObjRegAtu"))), "")
                                ContadorAntigo.Text = If(Not .IsNull("ObjRegIni"), FormatarNumero(CDbl(.Item("ObjRegIni"))), "")
                                ContadorNovo.Text = If(Not .IsNull("ObjRegCon"), FormatarNumero(CDbl(.Item("ObjRegCon"))), "")
                                ' The check box is set only for a stored False flag; ObjOrigem
                                ' keeps the active state as read, with null counting as active.
                                CBEstadoObjecto.Checked = Not .IsNull("FlgActivo") AndAlso Not CBool(.Item("FlgActivo"))
                                ObjOrigem.FlgActivo = .IsNull("FlgActivo") OrElse CBool(.Item("FlgActivo"))
                                ' Runs after the check box is set, so it works on the loaded
                                ' state.
                                VerificarEstadoObjecto() ' Verificar estado do objecto
                                DataEstadoObjecto.DateValue = If(Not .IsNull("DatActivo"), CDate(.Item("DatActivo")).ToString(DateFormat), "")
                                ObjOrigem.DatActivo = If(Not .IsNull("DatActivo"), CDate(.Item("DatActivo")), Nothing)
                                ' Each lookup group below is first cleared, then filled only when
                                ' the stored code is neither null nor empty, so values from a
                                ' previously shown entry cannot remain. The description is
                                ' appended only when it is present too: code P1 with description
                                ' Pump gives "P1 - Pump", and P1 alone stays "P1".
                                Utilizador.Tag = ""
                                Utilizador.Text = ""
                                If Not .IsNull("CodUser__") AndAlso .Item("CodUser__") <> "" Then
                                    Utilizador.Tag = .Item("CodUser__")
                                    Utilizador.Text = .Item("CodUser__") & If(Not .IsNull("NomUser") AndAlso .Item("NomUser") <> "", " - " & .Item("NomUser"), "")
                                End If
                                Alteracoes.Text = If(Not .IsNull("ObsMovMto"), .Item("ObsMovMto"), "")
                                CodPai.Tag = ""
                                CodPai.Text = ""
                                RegObjectoPai.CodObjecto = ""
                                RegObjectoPai.DscObjecto = ""
                                RegObjectoPai.Texto = ""
                                ObjOrigem.CodPaiObj = ""
                                If Not .IsNull("CodPaiObj") AndAlso .Item("CodPaiObj") <> "" Then
                                    CodPai.Tag = .Item("CodPaiObj")
                                    CodPai.Text = .Item("CodPaiObj")
                                    RegObjectoPai.CodObjecto = .Item("CodPaiObj")
                                    ObjOrigem.CodPaiObj = .Item("CodPaiObj")
                                    If Not .IsNull("DscPaiObj") AndAlso .Item("DscPaiObj") <> "" Then
                                        RegObjectoPai.DscObjecto = .Item("DscPaiObj")
                                        RegObjectoPai.Texto = RegObjectoPai.CodObjecto & " - " & RegObjectoPai.DscObjecto
                                        CodPai.Text += " - " & .Item("DscPaiObj")
                                    End If
                                End If
                                ' The system and cost-centre or client controls are enabled only
                                ' when the entry has no parent object.
                                Sistema.Enabled = CodPai.Tag = ""
                                CodSistema.Enabled = CodPai.Tag = ""
                                CenCusto.Enabled = CodPai.Tag = ""
                                CodCenCusto.Enabled = CodPai.Tag = ""
                                CodSistema.Tag = ""
                                CodSistema.Text = ""
                                RegSistema.CodSistema = ""
                                RegSistema.DscSistema = ""
                                RegSistema.Texto = ""
                                ObjOrigem.CodSistem = ""
                                If Not .IsNull("CodSistem") AndAlso .Item("CodSistem") <> "" Then
                                    CodSistema.Tag = .Item("CodSistem")
                                    CodSistema.Text = .Item("CodSistem")
                                    RegSistema.CodSistema = .Item("CodSistem")
                                    ObjOrigem.CodSistem = .Item("CodSistem")
                                    If Not .IsNull("DscSistem") AndAlso .Item("DscSistem") <> "" Then
                                        RegSistema.DscSistema = .Item("DscSistem")
                                        RegSistema.Texto = RegSistema.CodSistema & " - " & RegSistema.DscSistema
                                        CodSistema.Text += " - " & .Item("DscSistem")
                                    End If
                                End If
                                CodCenCusto.Tag = ""
                                CodCenCusto.Text = ""
                                RegCentroCusto.CodCenCusto = ""
                                RegCentroCusto.DscCenCusto = ""
                                RegCentroCusto.Texto = ""
                                RegCliente.CodCliente = ""
                                RegCliente.DscCliente = ""
                                RegCliente.Texto = ""
                                ObjOrigem.FlgTipEnt = "I"
                                ObjOrigem.CodCenCst = ""
                                ObjOrigem.CodCliNte = ""
                                If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                    CenCusto.Tag = "CenCusto"
                                    VerificarOrigem()
                                    ObjOrigem.FlgTipEnt = "I"
                                    If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                        CodCenCusto.Tag = .Item("CodCenCst")
                                        CodCenCusto.Text = .Item("CodCenCst")
                                        RegCentroCusto.CodCenCusto = .Item("CodCenCst")
                                        ObjOrigem.CodCenCst = .Item("CodCenCst")
                                        If Not .IsNull("DscCenCst") AndAlso .Item("DscCenCst") <> "" Then
                                            RegCentroCusto.DscCenCusto = .Item("DscCenCst")
                                            RegCentroCusto.Texto = RegCentroCusto.CodCenCusto & " - " & RegCentroCusto.DscCenCusto
                                            CodCenCusto.Text += " - " & .Item("DscCenCst")
                                        End If
                                    End If
                                ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    ' For clients, the code and name go into the same CodCenCusto
                                    ' control used for cost centres, while the values are kept in
                                    ' RegCliente and ObjOrigem.CodCliNte.
                                    CenCusto.Tag = "Cliente"
                                    VerificarOrigem()
                                    ObjOrigem.FlgTipEnt = "E"
                                    If Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" Then
                                        CodCenCusto.Tag = .Item("CodCliNte")
                                        CodCenCusto.Text = .Item("CodCliNte")
                                        RegCliente.CodCliente = .Item("CodCliNte")
                                        ObjOrigem.CodCliNte = .Item("CodCliNte")
                                        If Not .IsNull("NomFtsFcd") AndAlso .Item("NomFtsFcd") <> "" Then
                                            RegCliente.DscCliente = .Item("NomFtsFcd")
                                            RegCliente.Texto = RegCliente.CodCliente & " - " & RegCliente.DscCliente
                                            CodCenCusto.Text += " - " & .Item("NomFtsFcd")
                                        End If
                                    End If
                                End If
                                CodLocal.Tag = ""
                                CodLocal.Text = ""
                                RegLocalizacao.CodLocalizacao = ""
                                RegLocalizacao.DscLocalizacao = ""
                                RegLocalizacao.Texto = ""
                                ObjOrigem.CodLocObj = ""
                                If Not .IsNull("CodLocObj") AndAlso .Item("CodLocObj") <> "" Then
                                    CodLocal.Tag = .Item("CodLocObj")
                                    CodLocal.Text = .Item("CodLocObj")
                                    RegLocalizacao.CodLocalizacao = .Item("CodLocObj")
                                    ObjOrigem.CodLocObj = .Item("CodLocObj")
                                    If Not .IsNull("DscLocObj") AndAlso .Item("DscLocObj") <> "" Then
                                        RegLocalizacao.DscLocalizacao = .Item("DscLocObj")
                                        RegLocalizacao.Texto = RegLocalizacao.CodLocalizacao & " - " & .Item("DscLocObj")
                                        CodLocal.Text += " - " & .Item("DscLocObj")
                                    End If
                                End If
                                ' The operator lookup fills CodOperador.Tag, which
                                ' IncluirHistUtilizacao tests in the object-driven modes before it
                                ' logs a reading.
                                CodOperador.Tag = ""
                                CodOperador.Text = ""
                                RegFuncionario.CodFuncionario = ""
                                RegFuncionario.NomFuncionario = ""
                                RegFuncionario.Texto = ""
                                ObjOrigem.CodFunCnr = ""
                                If Not .IsNull("CodFunCnr") AndAlso .Item("CodFunCnr") <> "" Then
                                    CodOperador.Tag = .Item("CodFunCnr")
                                    CodOperador.Text = .Item("CodFunCnr")
                                    RegFuncionario.CodFuncionario = .Item("CodFunCnr")
                                    ObjOrigem.CodFunCnr = .Item("CodFunCnr")
                                    If Not .IsNull("NomFunCnr") AndAlso .Item("NomFunCnr") <> "" Then
                                        RegFuncionario.NomFuncionario = .Item("NomFunCnr")
                                        RegFuncionario.Texto = RegFuncionario.CodFuncionario & " - " & RegFuncionario.NomFuncionario
                                        CodOperador.Text += " - " & .Item("NomFunCnr")
                                    End If
                                End If
                                CodFamilia.Tag = ""
                                CodFamilia.Text = ""
                                RegFamilia.CodFamilia = ""
                                RegFamilia.DscFamilia = ""
                                RegFamilia.Texto = ""
                                ObjOrigem.CodFmlObj = ""
                                If Not .IsNull("CodFmlObj") AndAlso .Item("CodFmlObj") <> "" Then
                                    CodFamilia.Tag = .Item("CodFmlObj")
                                    CodFamilia.Text = .Item("CodFmlObj")
                                    RegFamilia.CodFamilia = .Item("CodFmlObj")
                                    ObjOrigem.CodFmlObj = .Item("CodFmlObj")
                                    If Not .IsNull("DscFmlObj") AndAlso .Item("DscFmlObj") <> "" Then
                                        RegFamilia.DscFamilia = .Item("DscFmlObj")
                                        RegFamilia.Texto = RegFamilia.CodFamilia & " - " & RegFamilia.DscFamilia
                                        CodFamilia.Text += " - " & .Item("DscFmlObj")
                                    End If
                                End If
                                Observacoes.Text = If(Not .IsNull("ObsUser__"), .Item("ObsUser__"), "")
                                ' The entry is blocked when FlgUser__ is null or False, which is
                                ' how rows written in the "IncluirHistUtilizacaoObj" modes come
                                ' back.
                                RegBloqueado = .IsNull("FlgUser__") OrElse Not CBool(.Item("FlgUser__"))
                            End With
                        Catch ex As Exception
                            ' Any error while applying the row is shown in the Erro dialog with
                            ' its message. Fields filled before the failure keep their new values.
                            With New Erro
                                .Produto = Principal.Produto
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End If
                End If
                ' Empties the DataSet's tables before the Using block disposes it.
                dsHistUtilizacao.Clear()
            End Using
        End If

        ' Runs whether or not a row was loaded.
        VerificarControlos() ' Verificar controlos

        Alterar = True

    End Sub

End Class
