' Applies one set of edits from the multi-object form to every object in Objectos and saves each
' one. For each object, a field comes from the form when its control is marked as applied (its
' BackColor equals SystemColors.Window); otherwise the object keeps its own value. These values
' fill both the Objectos update parameters and a LogObjectos snapshot used for the audit
' comparison. After a successful update, the object's PR calibration rows get the same system and
' entity values. A MoviObj movement row is written when usage history is on and something changed,
' and the matching list rows are refreshed. ValidarDados must pass first, and descendants are
' saved only after the loop.
Imports ObsaRen

Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False without touching the database when ValidarDados rejects the form, and True
    ''' otherwise. The True result does not depend on whether the individual updates or inserts
    ''' inside the loop succeeded.
    ''' </summary>
    Public Function GravarObjectos() As Boolean

        'Função que grava os objectos em BD

        Dim StrObsMovObj As String = String.Empty
        ' Reused for two lookups per object: the row in the selection list, then the row in the
        ' main window list. The New instance is replaced by the first lookup before it is ever
        ' used.
        Dim LVWItem As New ListViewItem
        ' VB array bounds are inclusive, so this holds 22 parameters (0 to 21), ParamSub holds 4
        ' and ParamMov holds 26. Campo and Tipo for ParamObj and ParamSub are set once before the
        ' loop, and only Valor is rewritten for each object.
        Dim ParamObj As Functions.Param() = New Functions.Param(21) {}
        Dim ParamSub As Functions.Param() = New Functions.Param(3) {}
        Dim ParamMov As Functions.Param() = New Functions.Param(25) {}
        ' Has two jobs while the movement note is built. It decides whether a ", " separator goes
        ' before the next label, and it records afterwards whether any tracked field changed at
        ' all.
        Dim FlgFrsVrg As Boolean = False

        ' Everything below, including the descendant save, runs only when validation succeeds.
        If ValidarDados() Then

            'Parâmetros a alterar no objecto
            ParamObj(0).Campo = "CodPaiObj" : ParamObj(0).Tipo = DbType.String
            ParamObj(1).Campo = "CodSistem" : ParamObj(1).Tipo = DbType.String
            ParamObj(2).Campo = "FlgTipEnt" : ParamObj(2).Tipo = DbType.String
            ParamObj(3).Campo = "CodCenCst" : ParamObj(3).Tipo = DbType.String
            ParamObj(4).Campo = "CodCliNte" : ParamObj(4).Tipo = DbType.String
            ParamObj(5).Campo = "CodLocObj" : ParamObj(5).Tipo = DbType.String
            ParamObj(6).Campo = "CodFunCnr" : ParamObj(6).Tipo = DbType.String
            ParamObj(7).Campo = "CodFmlObj" : ParamObj(7).Tipo = DbType.String
            ParamObj(8).Campo = "FlgActivo" : ParamObj(8).Tipo = DbType.Boolean
            ParamObj(9).Campo = "DatActivo" : ParamObj(9).Tipo = DbType.DateTime
            ParamObj(10).Campo = "FlgGartia" : ParamObj(10).Tipo = DbType.Boolean
            ParamObj(11).Campo = "DatGartia" : ParamObj(11).Tipo = DbType.DateTime
            ParamObj(12).Campo = "RegGartia" : ParamObj(12).Tipo = DbType.Double
            ParamObj(13).Campo = "CodGartia" : ParamObj(13).Tipo = DbType.String
            ParamObj(14).Campo = "ObsGartia" : ParamObj(14).Tipo = DbType.String
            ParamObj(15).Campo = "FlgContto" : ParamObj(15).Tipo = DbType.Boolean
            ParamObj(16).Campo = "DatIniCon" : ParamObj(16).Tipo = DbType.DateTime
            ParamObj(17).Campo = "DatContto" : ParamObj(17).Tipo = DbType.DateTime
            ParamObj(18).Campo = "CodContto" : ParamObj(18).Tipo = DbType.String
            ParamObj(19).Campo = "ObsContto" : ParamObj(19).Tipo = DbType.String
            ' When the current user's code is the literal CYBEREN, an empty string is stored as
            ' the updating user instead. The same rule is applied to CodUser__ in the movement
            ' row.
            ParamObj(20).Campo = "CodUpdFun" : ParamObj(20).Tipo = DbType.String : _
            ParamObj(20).Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")
            ' Only the field name and type are set here. The value is filled with Now for each
            ' object just before its update, so every object gets its own timestamp.
            ParamObj(21).Campo = "DatUpdFun" : ParamObj(21).Tipo = DbType.DateTime

            'Parâmetros a alterar nas calibrações do objecto.
            ParamSub(0).Campo = "CodSistem" : ParamSub(0).Tipo = DbType.String
            ' These four columns are copied onto the object's calibration rows. They must be
            ' derived the same way as ParamObj(1) to (4) so the calibrations stay consistent with
            ' the object.
            ParamSub(1).Campo = "FlgTipEnt" : ParamSub(1).Tipo = DbType.String
            ParamSub(2).Campo = "CodCenCst" : ParamSub(2).Tipo = DbType.String
            ParamSub(3).Campo = "CodCliNte" : ParamSub(3).Tipo = DbType.String

            ' Each MultiObj carries the object's current stored values, including descriptions,
            ' counters and status flags. These serve as the fallback for every field the form does
            ' not apply.
            For Each ObjectoATratar As MultiObj In Objectos

                ' This is the object's state before the edit, matched on CodObjeto. It is Nothing
                ' when no entry exists, and then the audit comparison is skipped.
                Dim LogObjOri As LogObjectos = (From MoviObj In LogObjOrigem Where MoviObj.CodObjeto = ObjectoATratar.CodObjeto).FirstOrDefault

                ' Built in parallel with ParamObj so the audit comparison sees exactly what is
                ' written. Usage history and the current counter total are taken from the object
                ' unchanged.
                Dim MoviObjectoDepois As New LogObjectos With {.CodObjeto = ObjectoATratar.CodObjeto, _
                                                               .FlgMovObj = ObjectoATratar.HistUtilizacao, _
                                                               .ObjRegAtu = ObjectoATratar.RegTotal}

                ' Every field below follows this pattern: form value when the control's BackColor
                ' is SystemColors.Window, object value otherwise. For codes the form value is the
                ' control's Tag, not its Text.
                ParamObj(0).Valor = If(Me.CodPai.BackColor = SystemColors.Window, Me.CodPai.Tag, ObjectoATratar.CodPai)
                MoviObjectoDepois.CodPaiObj = If(Me.CodPai.BackColor = SystemColors.Window, Me.CodPai.Tag, ObjectoATratar.CodPai)

                ParamObj(1).Valor = If(Me.CodSistema.BackColor = SystemColors.Window, Me.CodSistema.Tag, ObjectoATratar.CodSistema)
                MoviObjectoDepois.CodSistem = If(Me.CodSistema.BackColor = SystemColors.Window, Me.CodSistema.Tag, ObjectoATratar.CodSistema)

                ' The entity type follows CenCusto.Tag: "CenCusto" gives "I" and "Cliente" gives
                ' "E". For example, with Tag "Cliente" and CodCenCusto.Tag "C01", the type is "E",
                ' the cost centre is "" and the client is "C01".
                If Me.CodCenCusto.BackColor = SystemColors.Window Then
                    If Me.CenCusto.Tag = "CenCusto" Then
                        ParamObj(2).Valor = "I"
                        MoviObjectoDepois.FlgTipEnt = "I"
                    ElseIf Me.CenCusto.Tag = "Cliente" Then
                        ParamObj(2).Valor = "E"
                        MoviObjectoDepois.FlgTipEnt = "E"
                    End If
                Else
                    ParamObj(2).Valor = ObjectoATratar.TipoEntidade
                    MoviObjectoDepois.FlgTipEnt = ObjectoATratar.TipoEntidade
                End If

                ' The cost centre and client columns exclude each other when the form applies
                ' them. The code goes into the column that matches the entity type, and the other
                ' column is blanked.
                If Me.CodCenCusto.BackColor = SystemColors.Window Then
                    If Me.CenCusto.Tag = "CenCusto" Then
                        ParamObj(3).Valor = Me.CodCenCusto.Tag
                        MoviObjectoDepois.CodCenCst = Me.CodCenCusto.Tag
                    ElseIf Me.CenCusto.Tag = "Cliente" Then
                        ParamObj(3).Valor = ""
                        MoviObjectoDepois.CodCenCst = ""
                    End If
                Else
                    ParamObj(3).Valor = ObjectoATratar.CodCenCusto
                    MoviObjectoDepois.CodCenCst = ObjectoATratar.CodCenCusto
                End If
                ' This is the mirror of the cost-centre block. A client code is written only under
                ' the "Cliente" tag, and the "CenCusto" tag blanks the client.
                If Me.CodCenCusto.BackColor = SystemColors.Window Then
                    If Me.CenCusto.Tag = "CenCusto" Then
                        ParamObj(4).Valor = ""
                        MoviObjectoDepois.CodCliNte = ""
                    ElseIf Me.CenCusto.Tag = "Cliente" Then
                        ParamObj(4).Valor = Me.CodCenCusto.Tag
                        MoviObjectoDepois.CodCliNte = Me.CodCenCusto.Tag
                    End If
                Else
                    ParamObj(4).Valor = ObjectoATratar.CodCliente
                    MoviObjectoDepois.CodCliNte = ObjectoATratar.CodCliente
                End If

                ParamObj(5).Valor = If(Me.CodLocal.BackColor = SystemColors.Window, Me.CodLocal.Tag, ObjectoATratar.CodLocalizacao)
                MoviObjectoDepois.CodLocObj = If(Me.CodLocal.BackColor = SystemColors.Window, Me.CodLocal.Tag, ObjectoATratar.CodLocalizacao)

                ParamObj(6).Valor = If(Me.CodOperador.BackColor = SystemColors.Window, Me.CodOperador.Tag, ObjectoATratar.CodOperador)
                MoviObjectoDepois.CodFunCnr = If(Me.CodOperador.BackColor = SystemColors.Window, Me.CodOperador.Tag, ObjectoATratar.CodOperador)

                ParamObj(7).Valor = If(Me.CodFamilia.BackColor = SystemColors.Window, Me.CodFamilia.Tag, ObjectoATratar.CodFamilia)
                MoviObjectoDepois.CodFmlObj = If(Me.CodFamilia.BackColor = SystemColors.Window, Me.CodFamilia.Tag, ObjectoATratar.CodFamilia)

                ' The status box has three states. Checked marks the object inactive, with the
                ' form date when that date field is applied, else the object's stored date.
                ' Indeterminate keeps the object's own flag and date. Unchecked reactivates it and
                ' clears the date.
                If CBEstadoObjecto.CheckState = CheckState.Checked Then
                    ParamObj(8).Valor = False
                    MoviObjectoDepois.FlgActivo = False
                    ' DataEstadoObjecto is read through DateValue here and for the other dates,
                    ' while text fields use Text.
                    ParamObj(9).Valor = If(Me.DataEstadoObjecto.BackColor = SystemColors.Window, Me.DataEstadoObjecto.DateValue, ObjectoATratar.DataInactivo)
                    MoviObjectoDepois.DatActivo = If(Me.DataEstadoObjecto.BackColor = SystemColors.Window, Me.DataEstadoObjecto.DateValue, ObjectoATratar.DataInactivo)
                ElseIf CBEstadoObjecto.CheckState = CheckState.Indeterminate Then
                    ParamObj(8).Valor = Not ObjectoATratar.FlgInactivo
                    MoviObjectoDepois.FlgActivo = Not ObjectoATratar.FlgInactivo
                    ParamObj(9).Valor = ObjectoATratar.DataInactivo
                    MoviObjectoDepois.DatActivo = ObjectoATratar.DataInactivo
                ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                    ParamObj(8).Valor = True
                    MoviObjectoDepois.FlgActivo = True
                    ' The database parameter gets an empty string while the audit snapshot gets
                    ' Nothing, so the two are not set to the same value here.
                    ParamObj(9).Valor = ""
                    MoviObjectoDepois.DatActivo = Nothing
                End If

                ' This checkbox follows the same three-state rule as the contract box. Checked
                ' forces True, Unchecked forces False, and Indeterminate keeps each object's own
                ' guarantee flag.
                If Me.CBGarantia.CheckState = CheckState.Checked Then
                    ParamObj(10).Valor = True
                    MoviObjectoDepois.FlgGartia = True
                ElseIf Me.CBGarantia.CheckState = CheckState.Indeterminate Then
                    ParamObj(10).Valor = ObjectoATratar.FlgGarantia
                    MoviObjectoDepois.FlgGartia = ObjectoATratar.FlgGarantia
                ElseIf Me.CBGarantia.CheckState = CheckState.Unchecked Then
                    ParamObj(10).Valor = False
                    MoviObjectoDepois.FlgGartia = False
                End If

                ' The guarantee date is applied separately from the guarantee checkbox. Ticking or
                ' unticking the box does not by itself change the stored date.
                ParamObj(11).Valor = If(Me.DataGarantia.BackColor = SystemColors.Window, Me.DataGarantia.DateValue, ObjectoATratar.DataGarantia)
                MoviObjectoDepois.DatGartia = If(Me.DataGarantia.BackColor = SystemColors.Window, Me.DataGarantia.DateValue, ObjectoATratar.DataGarantia)

                ParamObj(12).Valor = If(Me.RegGarantia.BackColor = SystemColors.Window, Me.RegGarantia.Text, ObjectoATratar.RegGarantia)
                ' The snapshot turns an empty stored guarantee value into 0 before it is compared.
                ' The database parameter above passes the stored value as it is.
                MoviObjectoDepois.RegGartia = If(Me.RegGarantia.BackColor = SystemColors.Window, Me.RegGarantia.Text, If(ObjectoATratar.RegGarantia <> "", ObjectoATratar.RegGarantia, 0))

                ParamObj(13).Valor = If(Me.CodFornecedorGarantia.BackColor = SystemColors.Window, Me.CodFornecedorGarantia.Tag, ObjectoATratar.CodFornecedorGarantia)
                MoviObjectoDepois.CodGartia = If(Me.CodFornecedorGarantia.BackColor = SystemColors.Window, Me.CodFornecedorGarantia.Tag, ObjectoATratar.CodFornecedorGarantia)

                ParamObj(14).Valor = If(Me.ObsGarantia.BackColor = SystemColors.Window, Me.ObsGarantia.Text, ObjectoATratar.ObsGarantia)
                MoviObjectoDepois.ObsGartia = If(Me.ObsGarantia.BackColor = SystemColors.Window, Me.ObsGarantia.Text, ObjectoATratar.ObsGarantia)

                ' Contract flag: Checked gives True, Unchecked gives False, and Indeterminate
                ' keeps the object's value.
                If Me.CBContrato.CheckState = CheckState.Checked Then
                    ParamObj(15).Valor = True
                    MoviObjectoDepois.FlgContto = True
                ElseIf Me.CBContrato.CheckState = CheckState.Indeterminate Then
                    ParamObj(15).Valor = ObjectoATratar.FlgContrato
                    MoviObjectoDepois.FlgContto = ObjectoATratar.FlgContrato
                ElseIf Me.CBContrato.CheckState = CheckState.Unchecked Then
                    ParamObj(15).Valor = False
                    MoviObjectoDepois.FlgContto = False
                End If

                ' The contract start date and the expiry date below are applied independently,
                ' each by its own control's colour.
                ParamObj(16).Valor = If(Me.DataContrato.BackColor = SystemColors.Window, Me.DataContrato.DateValue, ObjectoATratar.DataContrato)
                MoviObjectoDepois.DatIniCon = If(Me.DataContrato.BackColor = SystemColors.Window, Me.DataContrato.DateValue, ObjectoATratar.DataContrato)

                ParamObj(17).Valor = If(Me.DataContratoValidade.BackColor = SystemColors.Window, Me.DataContratoValidade.DateValue, ObjectoATratar.DataContratoValidade)
                MoviObjectoDepois.DatContto = If(Me.DataContratoValidade.BackColor = SystemColors.Window, Me.DataContratoValidade.DateValue, ObjectoATratar.DataContratoValidade)

                ParamObj(18).Valor = If(Me.CodFornecedorContrato.BackColor = SystemColors.Window, Me.CodFornecedorContrato.Tag, ObjectoATratar.CodFornecedorContrato)
                MoviObjectoDepois.CodContto = If(Me.CodFornecedorContrato.BackColor = SystemColors.Window, Me.CodFornecedorContrato.Tag, ObjectoATratar.CodFornecedorContrato)

                ParamObj(19).Valor = If(Me.ObsContrato.BackColor = SystemColors.Window, Me.ObsContrato.Text, ObjectoATratar.ObsContrato)
                MoviObjectoDepois.ObsContto = If(Me.ObsContrato.BackColor = SystemColors.Window, Me.ObsContrato.Text, ObjectoATratar.ObsContrato)

                ' Set per object, so objects saved in one run can carry slightly different update
                ' times.
                ParamObj(21).Valor = Now

                ' The filter matches the single object by CodObjeto. Its key is passed through
                ' FixString before it is quoted. The audit entry, calibration update, movement row
                ' and list refresh all happen only when this update returns True.
                If BDActualizar("Objectos", ParamObj, "CodObjeto = '" & FixString(ObjectoATratar.CodObjeto) & "'", Utilizador) Then

                    'Registo de alterações
                    If Me.RegAlteracoes.RegAlteracoes Then If Not (LogObjOri Is Nothing) Then LogAudit.CompararObjectos(LogObjOri, MoviObjectoDepois)

                    ' These values are derived with the same rules as ParamObj(1) to (4), but they
                    ' are computed again rather than copied from ParamObj.
                    ParamSub(0).Valor = If(CodSistema.BackColor = SystemColors.Window, CodSistema.Tag, ObjectoATratar.CodSistema)

                    If Me.CodCenCusto.BackColor = SystemColors.Window Then
                        If Me.CenCusto.Tag = "CenCusto" Then
                            ParamSub(1).Valor = "I"
                        ElseIf Me.CenCusto.Tag = "Cliente" Then
                            ParamSub(1).Valor = "E"
                        End If
                    Else
                        ParamSub(1).Valor = ObjectoATratar.TipoEntidade
                    End If
                    If Me.CodCenCusto.BackColor = SystemColors.Window Then
                        If Me.CenCusto.Tag = "CenCusto" Then
                            ParamSub(2).Valor = Me.CodCenCusto.Tag
                        ElseIf Me.CenCusto.Tag = "Cliente" Then
                            ParamSub(2).Valor = ""
                        End If
                    Else
                        ParamSub(2).Valor = ObjectoATratar.CodCenCusto
                    End If
                    If Me.CodCenCusto.BackColor = SystemColors.Window Then
                        If Me.CenCusto.Tag = "CenCusto" Then
                            ParamSub(3).Valor = ""
                        ElseIf Me.CenCusto.Tag = "Cliente" Then
                            ParamSub(3).Valor = Me.CodCenCusto.Tag
                        End If
                    Else
                        ParamSub(3).Valor = ObjectoATratar.CodCliente
                    End If

                    ' Only calibration rows of this object whose StaOrdClb is 'PR' are changed.
                    ' The loop carries on whatever this call returns.
                    BDActualizar("Calibra", ParamSub, "CodObjeto = '" & FixString(ObjectoATratar.CodObjeto) & "' AND StaOrdClb = 'PR'")

                    ' Runs only when the parent field was applied, and only after the object's own
                    ' update has been saved.
                    If Me.CodPai.BackColor = SystemColors.Window Then Parque.VerificarPaiObjecto(ObjectoATratar.CodObjeto)

                    ' A movement row is considered only for objects with usage history on. The
                    ' note starts with the F2282 resource text and a colon, and a resource label
                    ' is appended for each tracked field that really changed.
                    If ObjectoATratar.HistUtilizacao Then
                        FlgFrsVrg = False
                        StrObsMovObj = Funções.LoadString("F2282") & ": "

                        ' A field counts as changed only when it is applied and its Tag differs
                        ' from the object's value. For example, if the parent and the location
                        ' both change, the note becomes the F2282 text, ": ", the F2853 label, ",
                        ' ", the F4092 label and a final ".".
                        If Me.CodPai.BackColor = SystemColors.Window And Me.CodPai.Tag <> ObjectoATratar.CodPai Then StrObsMovObj &= Funções.LoadString("F2853") : FlgFrsVrg = True
                        If Me.CodSistema.BackColor = SystemColors.Window And Me.CodSistema.Tag <> ObjectoATratar.CodSistema Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString("F0528") : FlgFrsVrg = True
                        If Me.CodCenCusto.BackColor = SystemColors.Window And ((Me.CenCusto.Tag = "CenCusto" And ObjectoATratar.TipoEntidade <> "I") Or (Me.CenCusto.Tag = "Cliente" And ObjectoATratar.TipoEntidade <> "E") Or (Me.CenCusto.Tag = "CenCusto" And Me.CodCenCusto.Tag <> ObjectoATratar.CodCenCusto) Or (Me.CenCusto.Tag = "Cliente" And Me.CodCenCusto.Tag <> ObjectoATratar.CodCliente)) Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString("F0105") : FlgFrsVrg = True
                        If Me.CodLocal.BackColor = SystemColors.Window And Me.CodLocal.Tag <> ObjectoATratar.CodLocalizacao Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString("F4092") : FlgFrsVrg = True
                        If Me.CodOperador.BackColor = SystemColors.Window And Me.CodOperador.Tag <> ObjectoATratar.CodOperador Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString("F0300") : FlgFrsVrg = True
                        If Me.CodFamilia.BackColor = SystemColors.Window And Me.CodFamilia.Tag <> ObjectoATratar.CodFamilia Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString("F0162") : FlgFrsVrg = True
                        ' Only real status transitions add a label: Checked on an active object or
                        ' Unchecked on an inactive one. Indeterminate never adds one. When Produto
                        ' is AWW or AWWE, a different resource key is used.
                        If CBEstadoObjecto.CheckState = CheckState.Checked And Not ObjectoATratar.FlgInactivo Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4049", "F4048")) : FlgFrsVrg = True
                        If CBEstadoObjecto.CheckState = CheckState.Unchecked And ObjectoATratar.FlgInactivo Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4049", "F4048")) : FlgFrsVrg = True
                        ' The date label is added only when the form date parses and differs from
                        ' the object's DataInactivo, compared with CDate on both sides.
                        If Me.DataEstadoObjecto.BackColor = SystemColors.Window And IsDate(Me.DataEstadoObjecto.DateValue) Then If CDate(Me.DataEstadoObjecto.DateValue) <> CDate(ObjectoATratar.DataInactivo) Then StrObsMovObj &= If(FlgFrsVrg, ", ", "") & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4051", "F4050")) : FlgFrsVrg = True

                        ' The full stop is appended even when nothing changed. The note is then
                        ' discarded, because FlgFrsVrg stays False.
                        StrObsMovObj &= "."

                        ' FlgFrsVrg is True only if at least one label above was appended, so
                        ' unchanged objects get no movement row.
                        If FlgFrsVrg Then

                            ' The movement row records the state after the edit. For each changed
                            ' field, the code and description come from the form's lookup records
                            ' (RegObjPai, RegSistema and so on). For unchanged fields they come
                            ' from the object's stored code and description.
                            ParamMov(0).Campo = "CodObjeto" : ParamMov(0).Tipo = DbType.String : ParamMov(0).Valor = ObjectoATratar.CodObjeto
                            ParamMov(1).Campo = "DatMovMto" : ParamMov(1).Tipo = DbType.DateTime : ParamMov(1).Valor = Now
                            ParamMov(2).Campo = "ObsMovMto" : ParamMov(2).Tipo = DbType.String : ParamMov(2).Valor = StrObsMovObj

                            ParamMov(3).Campo = "CodPaiObj" : ParamMov(3).Tipo = DbType.String : _
                            ParamMov(3).Valor = If(Me.CodPai.BackColor = SystemColors.Window And Me.CodPai.Tag <> ObjectoATratar.CodPai, Me.RegObjPai.CodObjecto, ObjectoATratar.CodPai)
                            ParamMov(4).Campo = "DscPaiObj" : ParamMov(4).Tipo = DbType.String : _
                            ParamMov(4).Valor = If(Me.CodPai.BackColor = SystemColors.Window And Me.CodPai.Tag <> ObjectoATratar.CodPai, Me.RegObjPai.DscObjecto, ObjectoATratar.DscPai)
                            ParamMov(5).Campo = "CodSistem" : ParamMov(5).Tipo = DbType.String : _
                            ParamMov(5).Valor = If(Me.CodSistema.BackColor = SystemColors.Window And Me.CodSistema.Tag <> ObjectoATratar.CodSistema, Me.RegSistema.CodSistema, ObjectoATratar.CodSistema)
                            ParamMov(6).Campo = "DscSistem" : ParamMov(6).Tipo = DbType.String : _
                            ParamMov(6).Valor = If(Me.CodSistema.BackColor = SystemColors.Window And Me.CodSistema.Tag <> ObjectoATratar.CodSistema, Me.RegSistema.DscSistema, ObjectoATratar.DscSistema)
                            ' The new entity type is written only when it switched; otherwise the
                            ' object's existing type is kept. A tag other than "CenCusto" or
                            ' "Cliente" would give Nothing, but the outer condition already
                            ' requires one of the two.
                            ParamMov(7).Campo = "FlgTipEnt" : ParamMov(7).Tipo = DbType.String : _
                            ParamMov(7).Valor = If(Me.CodCenCusto.BackColor = SystemColors.Window And ((Me.CenCusto.Tag = "CenCusto" And ObjectoATratar.TipoEntidade <> "I") Or (Me.CenCusto.Tag = "Cliente" And ObjectoATratar.TipoEntidade <> "E")), If(Me.CenCusto.Tag = "CenCusto", "I", If(Me.CenCusto.Tag = "Cliente", "E", Nothing)), ObjectoATratar.TipoEntidade)
                            ' Cost centre and client are checked separately against the tag.
                            ' Switching to a client leaves the object's old cost-centre code and
                            ' description in this row.
                            ParamMov(8).Campo = "CodCenCst" : ParamMov(8).Tipo = DbType.String : _
                            ParamMov(8).Valor = If(Me.CodCenCusto.BackColor = SystemColors.Window And Me.CenCusto.Tag = "CenCusto" And Me.CodCenCusto.Tag <> ObjectoATratar.CodCenCusto, Me.RegCentroCusto.CodCenCusto, ObjectoATratar.CodCenCusto)
                            ParamMov(9).Campo = "DscCenCst" : ParamMov(9).Tipo = DbType.String : _
                            ParamMov(9).Valor = If(Me.CodCenCusto.BackColor = SystemColors.Window And Me.CenCusto.Tag = "CenCusto" And Me.CodCenCusto.Tag <> ObjectoATratar.CodCenCusto, Me.RegCentroCusto.DscCenCusto, ObjectoATratar.DscCenCusto)
                            ParamMov(10).Campo = "CodCliNte" : ParamMov(10).Tipo = DbType.String : _
                            ParamMov(10).Valor = If(Me.CodCenCusto.BackColor = SystemColors.Window And Me.CenCusto.Tag = "Cliente" And Me.CodCenCusto.Tag <> ObjectoATratar.CodCliente, Me.RegCliente.CodCliente, ObjectoATratar.CodCliente)
                            ParamMov(11).Campo = "NomFtsFcd" : ParamMov(11).Tipo = DbType.String : _
                            ParamMov(11).Valor = If(Me.CodCenCusto.BackColor = SystemColors.Window And Me.CenCusto.Tag = "Cliente" And Me.CodCenCusto.Tag <> ObjectoATratar.CodCliente, Me.RegCliente.DscCliente, ObjectoATratar.DscCliente)
                            ParamMov(12).Campo = "CodLocObj" : ParamMov(12).Tipo = DbType.String : _
                            ParamMov(12).Valor = If(Me.CodLocal.BackColor = SystemColors.Window And Me.CodLocal.Tag <> ObjectoATratar.CodLocalizacao, Me.RegLocalizacao.CodLocalizacao, ObjectoATratar.CodLocalizacao)
                            ParamMov(13).Campo = "DscLocObj" : ParamMov(13).Tipo = DbType.String : _
                            ParamMov(13).Valor = If(Me.CodLocal.BackColor = SystemColors.Window And Me.CodLocal.Tag <> ObjectoATratar.CodLocalizacao, Me.RegLocalizacao.DscLocalizacao, ObjectoATratar.DscLocalizacao)
                            ParamMov(14).Campo = "CodFunCnr" : ParamMov(14).Tipo = DbType.String : _
                            ParamMov(14).Valor = If(Me.CodOperador.BackColor = SystemColors.Window And Me.CodOperador.Tag <> ObjectoATratar.CodOperador, Me.RegFuncionario.CodFuncionario, ObjectoATratar.CodOperador)
                            ParamMov(15).Campo = "NomFunCnr" : ParamMov(15).Tipo = DbType.String : _
                            ParamMov(15).Valor = If(Me.CodOperador.BackColor = SystemColors.Window And Me.CodOperador.Tag <> ObjectoATratar.CodOperador, Me.RegFuncionario.NomFuncionario, ObjectoATratar.DscOperador)
                            ParamMov(16).Campo = "CodFmlOBj" : ParamMov(16).Tipo = DbType.String : _
                            ParamMov(16).Valor = If(Me.CodFamilia.BackColor = SystemColors.Window And Me.CodFamilia.Tag <> ObjectoATratar.CodFamilia, Me.RegFamilia.CodFamilia, ObjectoATratar.CodFamilia)
                            ParamMov(17).Campo = "DscFmlOBj" : ParamMov(17).Tipo = DbType.String : _
                            ParamMov(17).Valor = If(Me.CodFamilia.BackColor = SystemColors.Window And Me.CodFamilia.Tag <> ObjectoATratar.CodFamilia, Me.RegFamilia.DscFamilia, ObjectoATratar.DscFamilia)
                            ' This repeats the transition logic of the note. Checked on an active
                            ' object gives False, Unchecked on an inactive object gives True, and
                            ' every other case gives Not FlgInactivo. For example, Indeterminate
                            ' on an inactive object gives False.
                            ParamMov(18).Campo = "FlgActivo" : ParamMov(18).Tipo = DbType.Boolean : _
                            ParamMov(18).Valor = If(CBEstadoObjecto.CheckState = CheckState.Checked And Not ObjectoATratar.FlgInactivo, False, If(CBEstadoObjecto.CheckState = CheckState.Unchecked And ObjectoATratar.FlgInactivo, True, Not ObjectoATratar.FlgInactivo))
                            ' The form date is used when that field is applied, parses and differs
                            ' from the object's date. Otherwise the object's date is used, or an empty
                            ' string when that is Nothing.
                            ParamMov(19).Campo = "DatActivo" : ParamMov(19).Tipo = DbType.DateTime : _
                            ParamMov(19).Valor = If(Me.DataEstadoObjecto.BackColor = SystemColors.Window AndAlso IsDate(Me.DataEstadoObjecto.DateValue) AndAlso CDate(Me.DataEstadoObjecto.DateValue) <> ObjectoATratar.DataInactivo, Me.DataEstadoObjecto.DateValue, If(ObjectoATratar.DataInactivo <> Nothing, ObjectoATratar.DataInactivo, ""))
                            ' The counter readings are copied from the object as they are; the
                            ' form does not edit them.
                            ParamMov(20).Campo = "ObjRegCon" : ParamMov(20).Tipo = DbType.Double : _
                            ParamMov(20).Valor = ObjectoATratar.RegContador
                            ParamMov(21).Campo = "ObjRegIni" : ParamMov(21).Tipo = DbType.Double : _
                            ParamMov(21).Valor = ObjectoATratar.RegInicial
                            ParamMov(22).Campo = "ObjRegAtu" : ParamMov(22).Tipo = DbType.Double : _
                            ParamMov(22).Valor = ObjectoATratar.RegTotal
                            ParamMov(23).Campo = "CodUser__" : ParamMov(23).Tipo = DbType.String : _
                            ParamMov(23).Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")
                            ' The row is stored with FlgUser__ False, and the form's observations
                            ' text goes to ObsUser__.
                            ParamMov(24).Campo = "FlgUser__" : ParamMov(24).Tipo = DbType.Boolean : _
                            ParamMov(24).Valor = False
                            ParamMov(25).Campo = "ObsUser__" : ParamMov(25).Tipo = DbType.String : _
                            ParamMov(25).Valor = Me.Observacoes.Text

                            ' The result of the insert is not checked, so a failed insert does not
                            ' stop the loop or change the return value.
                            BDInserir("MoviObj", ParamMov)

                        End If

                    End If

                    ' Rows are matched by ListViewItem.Name equal to the object code. LVParam is
                    ' cast to ListView, so it must hold a ListView at this point.
                    LVWItem = (From ListObjeto As ListViewItem In DirectCast(SelObjectos.LVParam, ListView).Items Where ListObjeto.Name = ObjectoATratar.CodObjeto).FirstOrDefault

                    If Not LVWItem Is Nothing Then
                        ' Column 2 shows the chosen operator's text, or stays blank when the
                        ' applied operator Tag is empty.
                        If Me.CodOperador.BackColor = SystemColors.Window Then LVWItem.SubItems(2).Text = If(Me.CodOperador.Tag <> "", Me.RegFuncionario.Texto, "")
                        ' Column 3 shows the cost-centre text under the "CenCusto" tag and the
                        ' client text otherwise.
                        If Me.CodCenCusto.BackColor = SystemColors.Window Then LVWItem.SubItems(3).Text = If(Me.CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)

                        ' Checked shows the row in gray with image 11. Indeterminate keeps the
                        ' object's own status. Unchecked shows it as active, with an image chosen
                        ' from Indisponivel and FlgManutencao.
                        If CBEstadoObjecto.CheckState = CheckState.Checked Then
                            LVWItem.ForeColor = Color.Gray
                            LVWItem.ImageIndex = 11
                        ElseIf CBEstadoObjecto.CheckState = CheckState.Indeterminate Then
                            If ObjectoATratar.FlgInactivo Then
                                LVWItem.ForeColor = Color.Gray
                                LVWItem.ImageIndex = 11
                            Else
                                If Not ObjectoATratar.Indisponivel Then
                                    If ObjectoATratar.FlgManutencao Then
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 45
                                    Else
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 9
                                    End If
                                Else
                                    If ObjectoATratar.FlgManutencao Then
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 46
                                    Else
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 10
                                    End If
                                End If
                            End If
                        ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                            If Not ObjectoATratar.Indisponivel Then
                                If ObjectoATratar.FlgManutencao Then
                                    LVWItem.ForeColor = SystemColors.WindowText
                                    LVWItem.ImageIndex = 45
                                Else
                                    LVWItem.ForeColor = SystemColors.WindowText
                                    LVWItem.ImageIndex = 9
                                End If
                            Else
                                If ObjectoATratar.FlgManutencao Then
                                    LVWItem.ForeColor = SystemColors.WindowText
                                    LVWItem.ImageIndex = 46
                                Else
                                    LVWItem.ForeColor = SystemColors.WindowText
                                    LVWItem.ImageIndex = 10
                                End If
                            End If
                        End If
                    End If

                    ' The main window's list is refreshed only when that window is in "Lista"
                    ' mode.
                    If Principal.ModoVisualizacaoObjectos = "Lista" Then
                        LVWItem = (From ListObjeto As ListViewItem In Principal.ListView.Items Where ListObjeto.Name = ObjectoATratar.CodObjeto).FirstOrDefault
                        If Not LVWItem Is Nothing Then
                            If Me.CodOperador.BackColor = SystemColors.Window Then LVWItem.SubItems(2).Text = If(Me.CodOperador.Tag <> "", Me.RegFuncionario.Texto, "")
                            If Me.CodCenCusto.BackColor = SystemColors.Window Then LVWItem.SubItems(3).Text = If(Me.CenCusto.Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)

                            If CBEstadoObjecto.CheckState = CheckState.Checked Then
                                LVWItem.ForeColor = Color.Gray
                                LVWItem.ImageIndex = 11
                            ElseIf CBEstadoObjecto.CheckState = CheckState.Indeterminate Then
                                If ObjectoATratar.FlgInactivo Then
                                    LVWItem.ForeColor = Color.Gray
                                    LVWItem.ImageIndex = 11
                                Else
                                    If Not ObjectoATratar.Indisponivel Then
                                        If ObjectoATratar.FlgManutencao Then
                                            LVWItem.ForeColor = SystemColors.WindowText
                                            ' In this list the maintenance images are 44 and 45,
                                            ' while the selection list uses 45 and 46. The two
                                            ' blocks are not interchangeable when image indexes
                                            ' change.
                                            LVWItem.ImageIndex = 44
                                        Else
                                            LVWItem.ForeColor = SystemColors.WindowText
                                            LVWItem.ImageIndex = 9
                                        End If
                                    Else
                                        If ObjectoATratar.FlgManutencao Then
                                            LVWItem.ForeColor = SystemColors.WindowText
                                            LVWItem.ImageIndex = 45
                                        Else
                                            LVWItem.ForeColor = SystemColors.WindowText
                                            LVWItem.ImageIndex = 10
                                        End If
                                    End If
                                End If
                            ElseIf CBEstadoObjecto.CheckState = CheckState.Unchecked Then
                                If Not ObjectoATratar.Indisponivel Then
                                    If ObjectoATratar.FlgManutencao Then
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 44
                                    Else
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 9
                                    End If
                                Else
                                    If ObjectoATratar.FlgManutencao Then
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 45
                                    Else
                                        LVWItem.ForeColor = SystemColors.WindowText
                                        LVWItem.ImageIndex = 10
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If

            Next

            'Gravar os objectos de janela filha (descendentes se assim for selecionado.
            GravarObjectosDescendentes()
            ' Returned after the loop and the descendant save, even when some object updates
            ' returned False.
            Return True
        Else
            Return False
        End If

    End Function
End Class
