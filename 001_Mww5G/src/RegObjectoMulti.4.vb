' Loads the objects selected in the main list view into this multi-edit form. One joined query
' reads their rows, and each row becomes a MultiObj for the form plus a LogObjectos copy of the
' loaded values. The form is then filled only where every loaded object agrees. For each field the
' distinct values across Objectos are counted: a count of one sets the control's Tag or text and
' calls the matching Carregar loader, while check boxes become indeterminate when the values
' differ. Alterar is held False for the whole load and set True only at the end.
Imports ObsaRen

Partial Public Class RegObjectoMulti
    Inherits Form

    ''' <summary>
    ''' Reads the selection from Principal.ListView, so it must run after items are selected there.
    ''' It appends to Objectos and LogObjOrigem without clearing them, so entries from an earlier
    ''' call would still count in the agreement checks below.
    ''' </summary>
    Public Sub AbrirObjectos()

        Dim Objecto As String = String.Empty
        Alterar = False

        ' Builds the quoted list for the SQL IN clause from the text of each selected item,
        ' passing each through FixString first. For items A1 and B2 the result is 'A1', 'B2'; the
        ' separator is added only once Objecto is no longer empty.
        For Each Item In Principal.ListView.SelectedItems
            Objecto &= If(Objecto = "", "", ", ") & "'" & FixString(CType(Item, ListViewItem).Text) & "'"
        Next

        ' Reused for every field below: string codes, check flags and dates, each holding the
        ' distinct values found across Objectos.
        Dim L_CodObjecto As IEnumerable(Of String)
        Dim L_EstadoObjecto As IEnumerable(Of Boolean)
        Dim L_DataEstado As IEnumerable(Of Date)

        ' Left joins bring in each description: the parent object through a self join on Objectos
        ' as Obj1, plus the system, cost centre, client name from Forneced, operator, family and
        ' location. A missing lookup row therefore gives null text instead of dropping the object.
        ' The final condition keeps objects with no client, or with a client whose Forneced row
        ' has CodTipEnt 'C'. An object whose client code matches no Forneced row, or one with
        ' another type, is not returned.
        Dim Sql As String = "SELECT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.CodPaiObj, Obj1.DscObjeto AS DscPaiObj, Objectos.CodObjLng, Objectos.CodSistem, Sistemas.DscSistem, Objectos.FlgTipEnt, Objectos.CodCenCst, Cencusto.DscCenCst, Objectos.CodCliNte, Forneced.NomFtsFcd, Objectos.CodLocObj, LocaisObj.DscLocObj, Objectos.CodFunCnr, Funcionario.NomFunCnr, Objectos.CodFmlObj, Familia.DscFmlObj, Objectos.FlgActivo, Objectos.DatActivo, " &
            "Objectos.IndObjeto, Objectos.FlgManute, Objectos.FlgMovObj, " &
            "Objectos.FlgGartia, Objectos.DatGartia, Objectos.RegGartia, Objectos.CodGartia, Objectos.ObsGartia, " &
            "Objectos.FlgContto, Objectos.DatIniCon, Objectos.DatContto, Objectos.CodContto, Objectos.ObsContto, " &
            "Objectos.ObjRegCon, Objectos.ObjRegIni, Objectos.ObjRegAtu " &
            "FROM (((((((Objectos LEFT JOIN Objectos AS Obj1 ON Objectos.CodPaiObj = Obj1.CodObjeto) LEFT JOIN Sistemas ON Objectos.CodSistem = Sistemas.CodSistem) LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForncd) LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Familia ON Objectos.CodFmlObj = Familia.CodFmlObj) LEFT JOIN LocaisObj ON Objectos.CodLocObj = LocaisObj.CodLocObj) " &
            "WHERE Objectos.CodObjeto IN (" & Objecto & ") AND (Objectos.CodCliNte IS NULL OR Objectos.CodCliNte = '' OR (Objectos.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))"

        Using DtSet As DataSet = BDSelect(Sql)
            ' A table count above zero is taken as True. With no table the loop is skipped, and
            ' the form is filled from whatever Objectos already holds.
            If DtSet.Tables.Count Then
                Try
                    For Each Registo As DataRow In DtSet.Tables(0).Rows
                        ' Rows with a null or empty code are skipped, so they add nothing to
                        ' either list.
                        If Not Registo.IsNull("CodObjeto") AndAlso Registo.Item("CodObjeto") <> "" Then
                            ' Form-side record with the property names the controls below read.
                            ' Each null column becomes a default: empty text, False, zero or
                            ' CDate(Nothing).
                            Dim MultiObjecto As New MultiObj With {
                                .CodObjeto = Registo.Item("CodObjeto")
                            }

                            ' Parallel record named after the database columns, holding the same
                            ' loaded values but no description fields.
                            Dim LogObjecto As New LogObjectos With {
                                .CodObjeto = Registo.Item("CodObjeto")
                            }

                            ' dados gerais
                            MultiObjecto.DscObjeto = If(Not Registo.IsNull("DscObjeto"), Registo.Item("DscObjeto"), "")
                            LogObjecto.DscObjeto = If(Not Registo.IsNull("DscObjeto"), Registo.Item("DscObjeto"), "")

                            MultiObjecto.CodPai = If(Not Registo.IsNull("CodPaiObj"), Registo.Item("CodPaiObj"), "")
                            LogObjecto.CodPaiObj = If(Not Registo.IsNull("CodPaiObj"), Registo.Item("CodPaiObj"), "")

                            MultiObjecto.DscPai = If(Not Registo.IsNull("DscPaiObj"), Registo.Item("DscPaiObj"), "")

                            MultiObjecto.CodObjetoLongo = If(Not Registo.IsNull("CodObjLng"), Registo.Item("CodObjLng"), "")
                            LogObjecto.CodObjLng = If(Not Registo.IsNull("CodObjLng"), Registo.Item("CodObjLng"), "")

                            MultiObjecto.CodSistema = If(Not Registo.IsNull("CodSistem"), Registo.Item("CodSistem"), "")
                            LogObjecto.CodSistem = If(Not Registo.IsNull("CodSistem"), Registo.Item("CodSistem"), "")

                            MultiObjecto.DscSistema = If(Not Registo.IsNull("DscSistem"), Registo.Item("DscSistem"), "")

                            ' A null entity type defaults to "I", which then keeps the cost centre
                            ' and blanks the client.
                            MultiObjecto.TipoEntidade = If(Not Registo.IsNull("FlgTipEnt"), Registo.Item("FlgTipEnt"), "I")
                            LogObjecto.FlgTipEnt = If(Not Registo.IsNull("FlgTipEnt"), Registo.Item("FlgTipEnt"), "I")

                            ' Only one of cost centre or client is kept per object. "I" keeps the
                            ' cost centre, "E" keeps the client and its name from Forneced, and
                            ' any other value blanks both, in both records.
                            If MultiObjecto.TipoEntidade = "I" Then
                                ' centro de custo
                                MultiObjecto.CodCenCusto = If(Not Registo.IsNull("CodCenCst"), Registo.Item("CodCenCst"), "")
                                LogObjecto.CodCenCst = If(Not Registo.IsNull("CodCenCst"), Registo.Item("CodCenCst"), "")

                                MultiObjecto.DscCenCusto = If(Not Registo.IsNull("DscCenCst"), Registo.Item("DscCenCst"), "")

                                ' cliente
                                MultiObjecto.CodCliente = ""
                                LogObjecto.CodCliNte = ""

                                MultiObjecto.DscCliente = ""

                            ElseIf MultiObjecto.TipoEntidade = "E" Then
                                ' centro de custo
                                MultiObjecto.CodCenCusto = ""
                                LogObjecto.CodCenCst = ""

                                MultiObjecto.DscCenCusto = ""

                                ' cliente
                                MultiObjecto.CodCliente = If(Not Registo.IsNull("CodCliNte"), Registo.Item("CodCliNte"), "")
                                LogObjecto.CodCliNte = If(Not Registo.IsNull("CodCliNte"), Registo.Item("CodCliNte"), "")

                                MultiObjecto.DscCliente = If(Not Registo.IsNull("NomFtsFcd"), Registo.Item("NomFtsFcd"), "")

                            Else

                                ' centro de custo
                                MultiObjecto.CodCenCusto = ""
                                LogObjecto.CodCenCst = ""

                                MultiObjecto.DscCenCusto = ""


                                ' cliente
                                MultiObjecto.CodCliente = ""
                                LogObjecto.CodCliNte = ""

                                MultiObjecto.DscCliente = ""


                            End If

                            ' localizacao
                            MultiObjecto.CodLocalizacao = If(Not Registo.IsNull("CodLocObj"), Registo.Item("CodLocObj"), "")
                            LogObjecto.CodLocObj = If(Not Registo.IsNull("CodLocObj"), Registo.Item("CodLocObj"), "")

                            MultiObjecto.DscLocalizacao = If(Not Registo.IsNull("DscLocObj"), Registo.Item("DscLocObj"), "")

                            ' operador
                            MultiObjecto.CodOperador = If(Not Registo.IsNull("CodFunCnr"), Registo.Item("CodFunCnr"), "")
                            LogObjecto.CodFunCnr = If(Not Registo.IsNull("CodFunCnr"), Registo.Item("CodFunCnr"), "")

                            MultiObjecto.DscOperador = If(Not Registo.IsNull("NomFunCnr"), Registo.Item("NomFunCnr"), "")

                            ' familia
                            MultiObjecto.CodFamilia = If(Not Registo.IsNull("CodFmlObj"), Registo.Item("CodFmlObj"), "")
                            LogObjecto.CodFmlObj = If(Not Registo.IsNull("CodFmlObj"), Registo.Item("CodFmlObj"), "")

                            MultiObjecto.DscFamilia = If(Not Registo.IsNull("DscFmlObj"), Registo.Item("DscFmlObj"), "")

                            ' estado activo
                            MultiObjecto.FlgInactivo = If(Not Registo.IsNull("FlgActivo"), Not CBool(Registo.Item("FlgActivo")), False)
                            ' The form stores the inverse flag: a row with FlgActivo True gives
                            ' FlgInactivo False. A null FlgActivo is read as active in both
                            ' records (False here, True in the log).
                            LogObjecto.FlgActivo = If(Not Registo.IsNull("FlgActivo"), CBool(Registo.Item("FlgActivo")), True)

                            ' CDate(Nothing) is the default Date value and serves as the no-date
                            ' marker; the date checks further down skip it.
                            MultiObjecto.DataInactivo = If(Not Registo.IsNull("DatActivo"), Registo.Item("DatActivo"), CDate(Nothing))
                            LogObjecto.DatActivo = If(Not Registo.IsNull("DatActivo"), Registo.Item("DatActivo"), CDate(Nothing))

                            MultiObjecto.Indisponivel = If(Not Registo.IsNull("IndObjeto"), Registo.Item("IndObjeto"), False)
                            LogObjecto.IndObjeto = If(Not Registo.IsNull("IndObjeto"), Registo.Item("IndObjeto"), False)

                            MultiObjecto.FlgManutencao = If(Not Registo.IsNull("FlgManute"), Registo.Item("FlgManute"), False)
                            LogObjecto.FlgManute = If(Not Registo.IsNull("FlgManute"), Registo.Item("FlgManute"), False)

                            ' Unlike the other flags, a null FlgMovObj defaults to True in both
                            ' records.
                            MultiObjecto.HistUtilizacao = If(Not Registo.IsNull("FlgMovObj"), Registo.Item("FlgMovObj"), True)
                            LogObjecto.FlgMovObj = If(Not Registo.IsNull("FlgMovObj"), Registo.Item("FlgMovObj"), True)

                            ' estado activo (garantia)
                            MultiObjecto.FlgGarantia = If(Not Registo.IsNull("FlgGartia"), Registo.Item("FlgGartia"), False)
                            LogObjecto.FlgGartia = If(Not Registo.IsNull("FlgGartia"), Registo.Item("FlgGartia"), False)

                            MultiObjecto.DataGarantia = If(Not Registo.IsNull("DatGartia"), Registo.Item("DatGartia"), CDate(Nothing))
                            LogObjecto.DatGartia = If(Not Registo.IsNull("DatGartia"), Registo.Item("DatGartia"), CDate(Nothing))

                            MultiObjecto.RegGarantia = If(Not Registo.IsNull("RegGartia"), Registo.Item("RegGartia"), "")
                            ' The RegGartia defaults differ: empty text in the form record, zero
                            ' in the log record. The empty text later fails IsNumeric, which
                            ' leaves RegGarantia.Text unchanged.
                            LogObjecto.RegGartia = If(Not Registo.IsNull("RegGartia"), Registo.Item("RegGartia"), 0)

                            MultiObjecto.CodFornecedorGarantia = If(Not Registo.IsNull("CodGartia"), Registo.Item("CodGartia"), "")
                            LogObjecto.CodGartia = If(Not Registo.IsNull("CodGartia"), Registo.Item("CodGartia"), "")

                            MultiObjecto.ObsGarantia = If(Not Registo.IsNull("ObsGartia"), Registo.Item("ObsGartia"), "")
                            LogObjecto.ObsGartia = If(Not Registo.IsNull("ObsGartia"), Registo.Item("ObsGartia"), "")

                            ' estado activo (contrato)
                            MultiObjecto.FlgContrato = If(Not Registo.IsNull("FlgContto"), Registo.Item("FlgContto"), False)
                            LogObjecto.FlgContto = If(Not Registo.IsNull("FlgContto"), Registo.Item("FlgContto"), False)

                            MultiObjecto.DataContrato = If(Not Registo.IsNull("DatIniCon"), Registo.Item("DatIniCon"), CDate(Nothing))
                            LogObjecto.DatIniCon = If(Not Registo.IsNull("DatIniCon"), Registo.Item("DatIniCon"), CDate(Nothing))

                            MultiObjecto.DataContratoValidade = If(Not Registo.IsNull("DatContto"), Registo.Item("DatContto"), CDate(Nothing))
                            LogObjecto.DatContto = If(Not Registo.IsNull("DatContto"), Registo.Item("DatContto"), CDate(Nothing))

                            MultiObjecto.CodFornecedorContrato = If(Not Registo.IsNull("CodContto"), Registo.Item("CodContto"), "")
                            LogObjecto.CodContto = If(Not Registo.IsNull("CodContto"), Registo.Item("CodContto"), "")

                            MultiObjecto.ObsContrato = If(Not Registo.IsNull("ObsContto"), Registo.Item("ObsContto"), "")
                            LogObjecto.ObsContto = If(Not Registo.IsNull("ObsContto"), Registo.Item("ObsContto"), "")

                            ' Counter readings default to zero when null, in both records.
                            MultiObjecto.RegContador = If(Not Registo.IsNull("ObjRegCon"), Registo.Item("ObjRegCon"), 0)
                            LogObjecto.ObjRegCon = If(Not Registo.IsNull("ObjRegCon"), Registo.Item("ObjRegCon"), 0)

                            MultiObjecto.RegInicial = If(Not Registo.IsNull("ObjRegIni"), Registo.Item("ObjRegIni"), 0)
                            LogObjecto.ObjRegIni = If(Not Registo.IsNull("ObjRegIni"), Registo.Item("ObjRegIni"), 0)

                            MultiObjecto.RegTotal = If(Not Registo.IsNull("ObjRegAtu"), Registo.Item("ObjRegAtu"), 0)
                            LogObjecto.ObjRegAtu = If(Not Registo.IsNull("ObjRegAtu"), Registo.Item("ObjRegAtu"), 0)

                            ' Both adds happen together, so the n-th entries of Objectos and
                            ' LogObjOrigem describe the same object.
                            Objectos.Add(MultiObjecto)
                            LogObjOrigem.Add(LogObjecto)

                        End If

                    Next
                Catch Except As Exception
                    ' Any failure while mapping a row shows its message in an Erro dialog and ends
                    ' the loop. Rows already added stay in the lists, and the rest of the method
                    ' still fills the form from them.
                    Dim ErrObj As New Erro
                    With ErrObj
                        .Produto = Principal.Produto
                        .CodErro.Text = Except.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' Empties the data set's tables before the Using block disposes of it.
            DtSet.Clear()
        End Using

        ' vamos ver se existem pais para o objecto
        L_CodObjecto = (From X In Objectos Select X.CodPai).Distinct
        ' Agreement rule used from here on: with CodPai values "P1", "P1", "P1" the distinct count
        ' is 1 and the parent is loaded. With "P1", "P2" the count is 2 and the control is left as
        ' it was. An empty code shared by all objects also counts as one value, so the loader is
        ' then called with an empty Tag.
        If L_CodObjecto.Count = 1 Then
            ' The Tag is set before the loader is called because the code the loader needs is
            ' passed through the Tag.
            CodPai.Tag = L_CodObjecto(0)
            CarregarObjectoPai()
        End If

        ' sistema
        L_CodObjecto = (From X In Objectos Select X.CodSistema).Distinct
        If L_CodObjecto.Count = 1 Then
            CodSistema.Tag = L_CodObjecto(0)
            CarregarSistema()
        End If


        ' cliente/centro de custo
        L_CodObjecto = (From X In Objectos Select X.TipoEntidade).Distinct
        ' CenCusto.Tag selects which lookup follows and is set only when all objects share "I" or
        ' "E". VerificarOrigem runs whenever the type agrees, even for a shared value that is
        ' neither.
        If L_CodObjecto.Count = 1 Then
            If L_CodObjecto(0) = "I" Then
                CenCusto.Tag = "CenCusto"
            ElseIf L_CodObjecto(0) = "E" Then
                CenCusto.Tag = "Cliente"
            End If
            VerificarOrigem()
        End If

        ' With mixed types the Tag keeps whatever value it held before this call, and that value
        ' decides the branch.
        If CenCusto.Tag = "CenCusto" Then
            L_CodObjecto = (From X In Objectos Select X.CodCenCusto).Distinct
            If L_CodObjecto.Count = 1 Then
                CodCenCusto.Tag = L_CodObjecto(0)
                CarregarCentroCusto()
            End If
        ElseIf CenCusto.Tag = "Cliente" Then
            L_CodObjecto = (From X In Objectos Select X.CodCliente).Distinct
            If L_CodObjecto.Count = 1 Then
                ' The client code goes into the same CodCenCusto control that holds a cost centre
                ' code; CarregarCliente, not CarregarCentroCusto, is called for it.
                CodCenCusto.Tag = L_CodObjecto(0)
                CarregarCliente()
            End If
        End If

        ' localizacao
        L_CodObjecto = (From X In Objectos Select X.CodLocalizacao).Distinct
        If L_CodObjecto.Count = 1 Then
            CodLocal.Tag = L_CodObjecto(0)
            CarregarLocalizacao()
        End If

        ' operador
        L_CodObjecto = (From X In Objectos Select X.CodOperador).Distinct
        If L_CodObjecto.Count = 1 Then
            CodOperador.Tag = L_CodObjecto(0)
            CarregarOperador()
        End If

        ' familia
        L_CodObjecto = (From X In Objectos Select X.CodFamilia).Distinct
        If L_CodObjecto.Count = 1 Then
            CodFamilia.Tag = L_CodObjecto(0)
            CarregarFamilia()
        End If

        ' estado de inactividade do objecto
        L_EstadoObjecto = (From X In Objectos Select X.FlgInactivo).Distinct
        ' All True gives Checked, all False gives Unchecked, and a mix gives Indeterminate. The
        ' inactivity date is editable only when every object is inactive.
        If L_EstadoObjecto.Count = 1 Then
            CBEstadoObjecto.CheckState = If(L_EstadoObjecto(0), CheckState.Checked, CheckState.Unchecked)
            DataEstadoObjecto.Enabled = L_EstadoObjecto(0)
        Else
            CBEstadoObjecto.CheckState = CheckState.Indeterminate
            DataEstadoObjecto.Enabled = False
        End If

        ' data de inactividade
        L_DataEstado = (From X In Objectos Select X.DataInactivo).Distinct
        ' A date is shown only when all objects share it and it is not the no-date marker. For two
        ' objects with different dates, or when none has a date, DataEstadoObjecto keeps its
        ' current value.
        If L_DataEstado.Count = 1 AndAlso L_DataEstado(0) <> CDate(Nothing) Then
            DataEstadoObjecto.DateValue = L_DataEstado(0).ToString(Propriedades.DateFormat)
        End If
        ' Set whether or not a date was shown.
        DataEstadoObjecto.BackColor = Color.LightGray

        ' controlo se o obj está em GARANTIA
        L_EstadoObjecto = (From X In Objectos Select X.FlgGarantia).Distinct
        If L_EstadoObjecto.Count = 1 Then
            CBGarantia.CheckState = If(L_EstadoObjecto(0), CheckState.Checked, CheckState.Unchecked)
        Else
            CBGarantia.CheckState = CheckState.Indeterminate
        End If

        ' Each dependent warranty control is enabled only for Checked, so an Indeterminate box
        ' from mixed objects disables them just as Unchecked does.
        DataGarantia.Enabled = (CBGarantia.CheckState = CheckState.Checked)
        RegGarantia.Enabled = (CBGarantia.CheckState = CheckState.Checked)
        FornecedorGarantia.Enabled = (CBGarantia.CheckState = CheckState.Checked)
        CodFornecedorGarantia.Enabled = (CBGarantia.CheckState = CheckState.Checked)
        LimparFornecedorGarantia.Enabled = (CBGarantia.CheckState = CheckState.Checked)
        ObsGarantia.Enabled = (CBGarantia.CheckState = CheckState.Checked)

        ' data de garantia
        L_DataEstado = (From X In Objectos Select X.DataGarantia).Distinct
        If L_DataEstado.Count = 1 AndAlso L_DataEstado(0) <> CDate(Nothing) Then
            DataGarantia.DateValue = L_DataEstado(0).ToString(Propriedades.DateFormat)
        End If
        DataGarantia.BackColor = Color.LightGray

        ' registo de garantia
        L_CodObjecto = (From X In Objectos Select X.RegGarantia).Distinct
        ' Only a shared numeric value is shown: "1500" on every object is converted to Double and
        ' passed to FormatarNumero. An empty value or a mix leaves the text as it was.
        If L_CodObjecto.Count = 1 AndAlso IsNumeric(L_CodObjecto(0)) Then RegGarantia.Text = FormatarNumero(CDbl(L_CodObjecto(0)))

        ' fornecedor de garantia
        L_CodObjecto = (From X In Objectos Select X.CodFornecedorGarantia).Distinct
        If L_CodObjecto.Count = 1 Then
            CodFornecedorGarantia.Tag = L_CodObjecto(0)
            CarregarFornecedorGarantia()
        End If

        ' observacoes da garantia
        L_CodObjecto = (From X In Objectos Select X.ObsGarantia).Distinct
        ' Observations are copied only when identical on every object, including when all are
        ' empty.
        If L_CodObjecto.Count = 1 Then
            ObsGarantia.Text = L_CodObjecto(0)
        End If

        ' controlo se o obj está em CONTRATO
        L_EstadoObjecto = (From X In Objectos Select X.FlgContrato).Distinct
        ' The contract box follows the same three-state rule as the warranty box.
        If L_EstadoObjecto.Count = 1 Then
            CBContrato.CheckState = If(L_EstadoObjecto(0), CheckState.Checked, CheckState.Unchecked)
        Else
            CBContrato.CheckState = CheckState.Indeterminate
        End If

        ' Contract fields are editable only when every object is under contract, as with the
        ' warranty block.
        DataContrato.Enabled = (CBContrato.CheckState = CheckState.Checked)
        DataContratoValidade.Enabled = (CBContrato.CheckState = CheckState.Checked)
        FornecedorContrato.Enabled = (CBContrato.CheckState = CheckState.Checked)
        CodFornecedorContrato.Enabled = (CBContrato.CheckState = CheckState.Checked)
        LimparFornecedorContrato.Enabled = (CBContrato.CheckState = CheckState.Checked)
        ObsContrato.Enabled = (CBContrato.CheckState = CheckState.Checked)

        ' data de contrato
        L_DataEstado = (From X In Objectos Select X.DataContrato).Distinct
        If L_DataEstado.Count = 1 AndAlso L_DataEstado(0) <> CDate(Nothing) Then
            DataContrato.DateValue = L_DataEstado(0).ToString(Propriedades.DateFormat)
        End If
        DataContrato.BackColor = Color.LightGray

        ' data de validade do contrato
        L_DataEstado = (From X In Objectos Select X.DataContratoValidade).Distinct
        If L_DataEstado.Count = 1 AndAlso L_DataEstado(0) <> CDate(Nothing) Then
            DataContratoValidade.DateValue = L_DataEstado(0).ToString(Propriedades.DateFormat)
        End If
        DataContratoValidade.BackColor = Color.LightGray

        ' fornecedor de contrato
        L_CodObjecto = (From X In Objectos Select X.CodFornecedorContrato).Distinct
        If L_CodObjecto.Count = 1 Then
            CodFornecedorContrato.Tag = L_CodObjecto(0)
            CarregarFornecedorContrato()
        End If

        ' observacoes contrato
        L_CodObjecto = (From X In Objectos Select X.ObsContrato).Distinct
        If L_CodObjecto.Count = 1 Then
            ObsContrato.Text = L_CodObjecto(0)
        End If

        ' Set last, after every loader has run and every control has been filled.
        Alterar = True

    End Sub

End Class
