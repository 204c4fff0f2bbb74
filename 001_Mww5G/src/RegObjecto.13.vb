' Form logic for an object record: it colours the warranty and contract expiry fields, sets the
' header picture and status text for the inactive, unavailable and in-maintenance states, switches
' the warranty and maintenance-contract sections on and off, and spreads changes to the object's
' assignment fields. The toggle methods share one pattern: while a section is off, each control's
' Tag holds its value, so unchecking stashes and clears the value and rechecking restores it.
' VerificarHistoricoUtilizacao compares the form with the LogObjOrigem snapshot and can let the
' user confirm the change in a history dialog. It then writes the new system and cost-centre or
' client codes to this object's pending calibration orders and to the objects linked by CodObjLng,
' and it may offer to recode open orders.
Imports ObsaRen.Functions
Imports WindowsControl

Partial Public Class RegObjecto
    Inherits Form

#Region "Métodos"

    ''' <summary>
    ''' Colours the warranty date and counter green while the warranty is still current. Either test
    ''' below can clear the flag, and a field that is not a valid date or number is skipped, so when
    ''' both are blank the pair stays green.
    ''' </summary>
    Public Sub VerificarDataGarantia()

        ' Starts True, so only a failed test returns the fields to the default text colour.
        Dim validorDataGarantia = True

        If IsDate(DataGarantia.DateValue) Then
            ' Now.Date is midnight today, so a warranty ending today is not earlier and still
            ' counts as current; one that ended yesterday clears the flag.
            If CDate(DataGarantia.DateValue) < Now.Date Then 'Horas/min/seg a zero 21/11/2008
                validorDataGarantia = False
            End If
        End If

        ' Counter test, for example: a warranty limit of 5000 against a last reading of 5200 gives
        ' 5000 < 5200 and clears the flag; equal values keep it.
        If IsNumeric(RegGarantia.Text) AndAlso IsNumeric(UltRegisto.Text) Then
            If CDbl(RegGarantia.Text) < CDbl(UltRegisto.Text) Then
                validorDataGarantia = False
            End If
        End If

        ' One flag drives both controls, so they always share a colour.
        DataGarantia.ForeColor = If(validorDataGarantia, Color.Green, SystemColors.ControlText)
        RegGarantia.ForeColor = If(validorDataGarantia, Color.Green, SystemColors.ControlText)

    End Sub

    Public Sub VerificarDataManutenção()

        ' Green only when the validity date is strictly after today; a contract that expires today
        ' shows the default colour, unlike the warranty test, which keeps today green.
        DataValidadeContrato.ForeColor = If(IsDate(DataValidadeContrato.DateValue) AndAlso CDate(DataValidadeContrato.DateValue).Date > Now.Date, Color.Green, SystemColors.ControlText)

    End Sub

    ''' <summary>
    ''' Sets the header picture and status label from the inactive check box and, when the object is
    ''' active, from the ObjectoInd and ObjectoManut flags, which gives four active variants plus
    ''' one inactive one. It enables the status date only for inactive objects and uses the date's
    ''' Tag to keep the value while the field is hidden.
    ''' </summary>
    Public Sub VerificarEstadoObjecto()

        If CBEstadoObjecto.Checked Then 'Inactivo
            PBObjecto.Image = My.Resources.ObjectoInactivo32
            LBIndisponibilidade.Text = LoadString("F0703").ToUpper 'Inactivo
            ' The bold brown caption marks the inactive state; the Else branch resets the font to
            ' regular and the colour to default, so each call leaves the caption matching the
            ' state.
            LBDataEstadoObjecto.Font = New Font(LBDataEstadoObjecto.Font.Name, LBDataEstadoObjecto.Font.Size, FontStyle.Bold)
            LBDataEstadoObjecto.ForeColor = Color.Brown
            DataEstadoObjecto.Enabled = True
            ' Restores the date stashed in Tag when the object was last set active; with nothing
            ' stashed, it proposes today's date in Propriedades.DateFormat.
            DataEstadoObjecto.DateValue = CStr(If(Not String.IsNullOrEmpty(CStr(DataEstadoObjecto.Tag)), DataEstadoObjecto.Tag, Now.ToString(Propriedades.DateFormat)))
        Else '---------------------- Activo --------------------
            ' Unavailability and maintenance are independent: when both are set, the label shows
            ' two lines, with the unavailable text above the maintenance text.
            If ObjectoInd Then 'Indisponível
                If ObjectoManut Then '----- Indisponível + Manutenção -----
                    PBObjecto.Image = My.Resources.ObjectoIndispManut32
                    LBIndisponibilidade.Text = LoadString("F1256").ToUpper & System.Environment.NewLine & LoadString("F4111").ToUpper 'Indisponível + Em Manutenção
                Else '----- Indisponível -----
                    PBObjecto.Image = My.Resources.ObjectoIndisp32
                    LBIndisponibilidade.Text = LoadString("F1256").ToUpper 'Indisponível
                End If
            Else
                If ObjectoManut Then '----- Manutenção -----
                    PBObjecto.Image = My.Resources.ObjectoManut32
                    LBIndisponibilidade.Text = LoadString("F1293").ToUpper & System.Environment.NewLine & LoadString("F4111").ToUpper 'Disponível + Em Manutenção
                Else '----- Objecto -----
                    PBObjecto.Image = My.Resources.Objecto32
                    LBIndisponibilidade.Text = LoadString("F1293").ToUpper 'Disponível
                End If
            End If
            LBDataEstadoObjecto.Font = New Font(LBDataEstadoObjecto.Font.Name, LBDataEstadoObjecto.Font.Size, FontStyle.Regular)
            LBDataEstadoObjecto.ForeColor = SystemColors.ControlText
            DataEstadoObjecto.Enabled = False
            ' Tag must take the date before the field is cleared; swapping these two lines would
            ' stash an empty string and lose the date. A second call while the object is still
            ' active would overwrite the stash with the already blank value.
            DataEstadoObjecto.Tag = DataEstadoObjecto.DateValue
            DataEstadoObjecto.DateValue = ""
        End If

    End Sub

    ''' <summary>
    ''' Switches the warranty section on or off from CBGarantia. Each control keeps its value in its
    ''' own Tag while the section is off, so the method expects one call per change of the check
    ''' box: a repeated unchecked call would copy the blank values over the stash.
    ''' </summary>
    Public Sub VerificarGarantia()

        With DataGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                .DateValue = CStr(.Tag)
            Else
                .Enabled = False
                .Tag = .DateValue
                .DateValue = ""
            End If
        End With

        With RegGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                .Text = CStr(.Tag)
            Else
                .Enabled = False
                .Tag = .Text
                .Text = ""
            End If
        End With

        ' When the section is turned on with no supplier stashed, the object's own supplier code
        ' from CodFornecedor.Tag is used, and CarregarFornecedorGarantia then loads it into the
        ' fields.
        FornecedorGarantia.Enabled = CBGarantia.Checked
        With CodFornecedorGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                If String.IsNullOrEmpty(CStr(.Tag)) Then 'Caso tenha sido alterado o fornecedor do objecto, o tag do fornecedor de garantia vai ficar com valor.
                    .Tag = CodFornecedor.Tag
                End If
                CarregarFornecedorGarantia()
            Else
                .Enabled = False
                ' The text is cleared, but the stash comes from RegFornecedorGarantia rather than
                ' from the box, so the supplier code survives even though the box shows nothing.
                .Text = "" : .Tag = RegFornecedorGarantia.CodFornecedor
            End If
        End With

        With ObsGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                .Text = CStr(.Tag)
            Else
                .Enabled = False
                .Tag = .Text
                .Text = ""
            End If
        End With

    End Sub

    ''' <summary>
    ''' A form Tag starting with "Abrir" means an existing object is being edited; it is compared
    ''' field by field with LogObjOrigem. Any other Tag means a new object, which always counts as
    ''' changed. The method builds a history text, may run RegHistUtilizacao so the user can confirm
    ''' and adjust it, then pushes system and cost-centre or client codes to pending orders and
    ''' linked objects, and finally offers to recode open orders. Both dialogs are created up front
    ''' and disposed at the end whether or not they are shown.
    ''' </summary>
    Public Sub VerificarHistoricoUtilizacao()

        Dim strCodFmlObjEmpOrigem = String.Empty
        Dim strSql = String.Empty
        Dim strHistorico = String.Empty

        Dim AlterouAlgum = False

        Dim frmRecodificarOTS = New RecodificarOTS
        Dim frmHistUtilizacao = New RegHistUtilizacao
        ' Four parameters, indexes 0 to 3: system code, entity type, cost-centre code and client
        ' code; they are filled only when something changed.
        Dim parCalibra(3) As Param

        Dim AlteradoPai = False
        Dim AlteradoCenCusto = False
        Dim AlteradoLocal = False
        Dim AlteradoResponsavel = False
        Dim AlteradoEstado = False
        Dim AlteradoDataEstado = False
        Dim AlteradoFamilia = False

        Dim AlteradoCodSistem = False

        If Tag.ToString.StartsWith("Abrir") Then

            If LogObjOrigem.CodPaiObj <> CodPai.Tag Then AlteradoPai = True
            If LogObjOrigem.CodSistem <> CodSistema.Tag Then AlteradoCodSistem = True

            ' The cost-centre comparison depends on the origin. CenCusto.Tag "CenCusto" pairs with
            ' FlgTipEnt "I" and compares CodCenCst; "Cliente" pairs with "E" and compares
            ' CodCliNte. If the saved type differs from the current one, the origin itself has
            ' switched, and that counts as a change without comparing codes.
            If CenCusto.Tag = "CenCusto" And LogObjOrigem.FlgTipEnt = "I" Then
                If LogObjOrigem.CodCenCst <> CodCenCusto.Tag Then AlteradoCenCusto = True
            ElseIf CenCusto.Tag = "CenCusto" And LogObjOrigem.FlgTipEnt <> "I" Then 'Origem "Cliente"
                AlteradoCenCusto = True
            ElseIf CenCusto.Tag = "Cliente" And LogObjOrigem.FlgTipEnt = "E" Then 'Origem "Convite"
                If LogObjOrigem.CodCliNte <> CodCenCusto.Tag Then AlteradoCenCusto = True
            ElseIf CenCusto.Tag = "Cliente" And LogObjOrigem.FlgTipEnt <> "E" Then 'Origem "CenCusto"
                AlteradoCenCusto = True
            End If

            If LogObjOrigem.CodLocObj <> CodLocal.Tag Then AlteradoLocal = True
            If LogObjOrigem.CodFunCnr <> CodResponsável.Tag Then AlteradoResponsavel = True
            If LogObjOrigem.CodFmlObj <> CodFamilia.Tag Then AlteradoFamilia = True

            ' FlgActivo True means active, while a checked box means inactive, so the box is
            ' negated before comparing.
            If LogObjOrigem.FlgActivo <> Not CBEstadoObjecto.Checked Then AlteradoEstado = True
            ' Only a valid date is compared; an active object has a blank date field, so a date
            ' change is not detected for it.
            If IsDate(DataEstadoObjecto.DateValue) AndAlso LogObjOrigem.DatActivo <> CDate(DataEstadoObjecto.DateValue) Then AlteradoDataEstado = True

            If AlteradoPai Or AlteradoCodSistem Or AlteradoCenCusto Or AlteradoLocal Or AlteradoResponsavel Or AlteradoFamilia Or AlteradoEstado Or AlteradoDataEstado Then

                ' A label gets a comma only when an earlier flag is set. For example, if only
                ' Local and Estado changed, the text is: the F2282 text, ": ", the Local text, ",
                ' ", the Estado text, then a full stop.
                strHistorico = LoadString("F2282") & ": "

                If AlteradoPai Then strHistorico += LoadString("F2853") 'Obj. Pai
                If AlteradoCodSistem Then strHistorico += If(AlteradoPai, ", ", "") & LoadString("F0528") 'Sistema
                If AlteradoCenCusto Then strHistorico += If(AlteradoPai Or AlteradoCodSistem, ", ", "") & LoadString("F0105") 'Cen. Custo
                If AlteradoLocal Then strHistorico += If(AlteradoPai Or AlteradoCodSistem Or AlteradoCenCusto, ", ", "") & LoadString("F4092") 'Local
                If AlteradoResponsavel Then strHistorico += If(AlteradoPai Or AlteradoCodSistem Or AlteradoCenCusto Or AlteradoLocal, ", ", "") & LoadString("F0300") 'Responsável
                If AlteradoFamilia Then strHistorico += If(AlteradoPai Or AlteradoCodSistem Or AlteradoCenCusto Or AlteradoLocal Or AlteradoResponsavel, ", ", "") & LoadString("F0162") 'Família
                If AlteradoEstado Then strHistorico += If(AlteradoPai Or AlteradoCodSistem Or AlteradoCenCusto Or AlteradoLocal Or AlteradoResponsavel Or AlteradoFamilia, ", ", "") & LoadString("F4048") 'Estado
                If AlteradoDataEstado Then strHistorico += If(AlteradoPai Or AlteradoCodSistem Or AlteradoCenCusto Or AlteradoLocal Or AlteradoResponsavel Or AlteradoFamilia Or AlteradoEstado, ", ", "") & LoadString("F4050") 'Dat. Estado

                strHistorico += "."
                AlterouAlgum = True

            End If

        Else
            ' A new object skips every comparison, so all Alterado flags stay False; only
            ' AlterouAlgum is set, which keeps the later recoding step from running for new
            ' objects.
            strHistorico = LoadString("F2283") 'Novo objecto
            AlterouAlgum = True
        End If

        ' Opens only when the history option is checked. The dialog receives the current codes as
        ' Tags, plus the origin snapshot and the text built above.
        If CBHistUtilizacao.Checked And AlterouAlgum Then

            With frmHistUtilizacao

                .Tag = If(Tag.ToString.StartsWith("Abrir"), "IncluirHistUtilizacaoObjAbrir", "IncluirHistUtilizacaoObjIncluir")
                .CodObjecto.Tag = CodObjecto.Text
                .CBEstadoObjecto.Checked = CBEstadoObjecto.Checked
                .DataEstadoObjecto.Tag = DataEstadoObjecto.DateValue
                .Alteracoes.Text = strHistorico
                .CodPai.Tag = CodPai.Tag
                .CodSistema.Tag = CodSistema.Tag
                .CodCenCusto.Tag = CodCenCusto.Tag
                .CodLocal.Tag = CodLocal.Tag
                .CodOperador.Tag = CodResponsável.Tag
                .CodFamilia.Tag = CodFamilia.Tag
                .Ferramenta = CBFerramenta.Checked
                .ObjOrigem = LogObjOrigem

                ' On OK, the dialog's codes replace the form's, and each is reloaded through its
                ' Carregar method so the displayed descriptions match. Cancel leaves the form
                ' unchanged, but the updates below still run with the form's values.
                If .ShowDialog() = DialogResult.OK Then
                    CodPai.Tag = .CodPai.Tag : CarregarObjectoPai()
                    CodSistema.Tag = .CodSistema.Tag : CarregarSistema()

                    ' VerificarOrigem runs after CenCusto.Tag is taken from the dialog and before
                    ' the branch on it; the code then goes into RegCentroCusto or RegCliente,
                    ' depending on the chosen origin.
                    CenCusto.Tag = .CenCusto.Tag : VerificarOrigem() 'Convite / cencusto
                    If CenCusto.Tag = "CenCusto" Then
                        RegCentroCusto.CodCenCusto = CStr(.CodCenCusto.Tag)
                        CarregarCentroCusto()
                    ElseIf CenCusto.Tag = "Cliente" Then
                        RegCliente.CodCliente = CStr(.CodCenCusto.Tag)
                        CarregarCliente()
                    End If

                    CodLocal.Tag = .CodLocal.Tag : CarregarLocalizacao()
                    CodResponsável.Tag = .CodOperador.Tag : CarregarResponsável()
                    CodFamilia.Tag = .CodFamilia.Tag : CarregarFamilia()
                End If

            End With

        End If

        If AlterouAlgum Then

            ' Cost centre and client are exclusive. With origin "CenCusto", the type is "I",
            ' CodCenCst gets the code and CodCliNte is blank. With "Cliente", the type is "E" and
            ' the code goes to CodCliNte instead.
            parCalibra(0).Campo = "CodSistem"
            parCalibra(0).Tipo = DbType.String
            parCalibra(0).Valor = CodSistema.Tag
            parCalibra(1).Campo = "FlgTipEnt"
            parCalibra(1).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                parCalibra(1).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                parCalibra(1).Valor = "E"
            End If
            parCalibra(2).Campo = "CodCenCst"
            parCalibra(2).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                parCalibra(2).Valor = CodCenCusto.Tag
            ElseIf CenCusto.Tag = "Cliente" Then
                parCalibra(2).Valor = ""
            End If
            parCalibra(3).Campo = "CodCliNte"
            parCalibra(3).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                parCalibra(3).Valor = ""
            ElseIf CenCusto.Tag = "Cliente" Then
                parCalibra(3).Valor = CodCenCusto.Tag
            End If

            ' Only this object's calibration orders with status PR are updated here.
            BDActualizar("Calibra", parCalibra, "CodObjeto = '" + FixString(CodObjecto.Text) + "' AND StaOrdClb = 'PR'")

        End If

        If AlterouAlgum Or AlteradoEstado Then

            ' Reads CodObjLng from the record whose CodEstObj equals CodObjecto01. A missing row,
            ' a null column or a read error leaves the value empty, which skips the linked-object
            ' step.
            strSql = "SELECT CodObjLng FROM Objectos WHERE CodEstObj = '" + FixString(CodObjecto01.Text) + "'"

            Using dsCodObj = BDSelect(strSql)
                If dsCodObj.Tables.Count <> 0 AndAlso dsCodObj.Tables(0).Rows.Count <> 0 Then
                    Try
                        With dsCodObj.Tables(0).Rows(0)
                            strCodFmlObjEmpOrigem = CStr(If(Not .IsNull("CodObjLng"), .Item("CodobjLng"), ""))
                        End With
                    Catch ex As Exception

                    End Try
                End If
                dsCodObj.Clear()
            End Using

            If Not String.IsNullOrEmpty(strCodFmlObjEmpOrigem) Then

                ' Linked objects are the rows whose CodObjLng matches the LIKE pattern built by
                ' ValidarTextoPesquisa from the found value plus a dot.
                strSql = "SELECT CodObjeto, IndObjeto FROM Objectos " &
                        "WHERE CodObjLng LIKE '" + FixString(ValidarTextoPesquisa(strCodFmlObjEmpOrigem & ".")) + "'"

                Using dsCodObj = BDSelect(strSql)
                    If dsCodObj.Tables.Count <> 0 Then
                        ' An exception skips only the failing child; the last error is shown once the loop
                        ' ends.
                        Dim ErroFilho As String = String.Empty
                        For Each dr As DataRow In dsCodObj.Tables(0).Rows
                            Try
                                ' Rows with a null or empty CodObjeto are skipped.
                                If Not dr.IsNull("CodObjeto") AndAlso dr.Item("CodObjeto") <> "" Then

                                    ' Each linked object gets the same four parameters in its own
                                    ' record, in its PR calibration orders and in its Cadap rows
                                    ' of register type F.
                                    If AlterouAlgum Then

                                        'ACTUALIZAR OBJECTO
                                        BDActualizar("Objectos", parCalibra, "CodObjeto = '" & FixString(CStr(dr.Item("CodObjeto"))) & "'", Principal.Utilizador)
                                        'ACTUALIZAR ORDENS DE CALIBRAÇÃO
                                        BDActualizar("Calibra", parCalibra, "CodObjeto = '" + FixString(CStr(dr.Item("CodObjeto"))) + "' AND StaOrdClb = 'PR'")
                                        'ACTUALIZAR PLANOS MANUTENÇÃO
                                        BDActualizar("Cadap", parCalibra, "CodTipReg = 'F' AND CodObjeto = '" + FixString(CStr(dr.Item("CodObjeto"))) + "'")

                                    End If

                                    ' The state is written as a pair: FlgActivo is the negation of
                                    ' the inactive box, and DatActivo is the status date when the
                                    ' object is inactive and an empty string when it is active.
                                    If AlteradoEstado Or AlteradoDataEstado Then

                                        Dim parObjecto(1) As Param

                                        parObjecto(0).Campo = "FlgActivo"
                                        parObjecto(0).Tipo = DbType.Boolean
                                        parObjecto(0).Valor = If(CBEstadoObjecto.Checked, False, True)
                                        parObjecto(1).Campo = "DatActivo"
                                        parObjecto(1).Tipo = DbType.DateTime
                                        parObjecto(1).Valor = If(CBEstadoObjecto.Checked, DataEstadoObjecto.DateValue, "")

                                        ' The lists and the tree are recoloured only when the
                                        ' database update reports success.
                                        If BDActualizar("Objectos", parObjecto, "CodObjeto = '" + FixString(CStr(dr.Item("CodObjeto"))) + "'", Principal.Utilizador) Then

                                            'Seleccionar Grid
                                            For Each Item As ListViewItem In Principal.SelObjectos.LVParam.Items
                                                ' Exit For stops at the first item whose text equals
                                                ' the code, so at most one entry per list is
                                                ' changed. Image 11 means inactive, 10 means
                                                ' IndObjeto is true, and 9 covers everything else;
                                                ' only inactive items get grey text.
                                                If Item.Text = dr.Item("CodObjeto") Then
                                                    If CBEstadoObjecto.Checked Then 'Inactivo
                                                        Item.ForeColor = Color.Gray
                                                        Item.ImageIndex = 11 'Objecto Inactivo
                                                    Else 'Activo
                                                        If Not dr.IsNull("IndObjeto") AndAlso CBool(dr.Item("IndObjeto")) Then
                                                            Item.ForeColor = SystemColors.WindowText
                                                            Item.ImageIndex = 10 'Objecto Indisponível
                                                        Else 'Jovem
                                                            Item.ForeColor = SystemColors.WindowText
                                                            Item.ImageIndex = 9 'Objecto Disponível
                                                        End If
                                                    End If
                                                    Exit For
                                                End If
                                            Next

                                            'Seleccionar Grid Preview
                                            For Each Item As ListViewItem In Principal.ListView.Items
                                                ' The preview list follows the same rules as the
                                                ' grid above.
                                                If Item.Text = dr.Item("CodObjeto") Then
                                                    If CBEstadoObjecto.Checked Then 'Inactivo
                                                        Item.ForeColor = Color.Gray
                                                        Item.ImageIndex = 11 'Objecto Inactivo
                                                    Else 'Activo
                                                        If Not dr.IsNull("IndObjeto") AndAlso CBool(dr.Item("IndObjeto")) Then
                                                            Item.ForeColor = SystemColors.WindowText
                                                            Item.ImageIndex = 10 'Objecto Indisponível
                                                        Else 'Jovem
                                                            Item.ForeColor = SystemColors.WindowText
                                                            Item.ImageIndex = 9 'Objecto Disponível
                                                        End If
                                                    End If
                                                    Exit For
                                                End If
                                            Next

                                            'Seleccionar Nó
                                            If Principal.ModoVisualizacaoObjectos = "Arvore" AndAlso
                                           Principal.TVObj.SelectedNode IsNot Nothing Then

                                                ' In tree mode, SeleccionarNode starts from the
                                                ' selected node and receives the code, the inactive
                                                ' flag and the IndObjeto flag; nothing is done when
                                                ' no node is selected.
                                                If Not dr.IsNull("IndObjeto") AndAlso CBool(dr.Item("IndObjeto")) Then
                                                    SeleccionarNode(Principal.TVObj.SelectedNode, CStr(dr.Item("CodObjeto")), CBEstadoObjecto.Checked, True)
                                                Else 'Jovem
                                                    SeleccionarNode(Principal.TVObj.SelectedNode, CStr(dr.Item("CodObjeto")), CBEstadoObjecto.Checked, False)
                                                End If

                                            End If

                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                ErroFilho = ex.Message
                            End Try
                        Next
                        If ErroFilho <> "" Then MsgBox(ErroFilho, MsgBoxStyle.Exclamation)
                    End If
                    dsCodObj.Clear()
                End Using
            End If
        End If

        ' Recoding is offered only when the system or cost centre changed and
        ' Propriedades.OTPrefixo is set; both flags can be set only while editing, so new objects
        ' never reach this step.
        If (AlteradoCodSistem Or AlteradoCenCusto) And Propriedades.OTPrefixo Then 'Perguntar OTS

            ' Selects this object's orders with status PR or EM, earliest planned date first. A
            ' row is kept only if its client code is empty or belongs to an entity of type C, and
            ' its supplier code is empty or belongs to one of type F. Cost-centre descriptions
            ' come in every language column.
            strSql = "SELECT Calibra.CodOrdClb," &
                                " Calibra.DscOrdClb," &
                                " Calibra.FlgTipEnt," &
                                " Calibra.CodObjeto," &
                                " Objectos.DscObjeto," &
                                " Calibra.CodCenCst," &
                                " Cencusto.DscCenCstBR," &
                                " Cencusto.DscCenCstCN," &
                                " Cencusto.DscCenCstCZ," &
                                " Cencusto.DscCenCstDE," &
                                " Cencusto.DscCenCstEN," &
                                " Cencusto.DscCenCstES," &
                                " Cencusto.DscCenCstFR," &
                                " Cencusto.DscCenCstIT," &
                                " Cencusto.DscCenCstNL," &
                                " Cencusto.DscCenCstNO," &
                                " Cencusto.DscCenCstPL," &
                                " Cencusto.DscCenCst," &   'Corresponde a DscCenCstPT 
                                " Cencusto.DscCenCstRO," &
                                " Cencusto.DscCenCstRU," &
                                " Cencusto.DscCenCstSA," &
                                " Cencusto.DscCenCstTH," &
                                " Cencusto.DscCenCstVN," &
                                " Calibra.CodCliNte," &
                                " Forneced.NomFtsFcd As NomeCliente," &
                                " Calibra.FlgIntExt," &
                                " Calibra.CodEspCld," &
                                " Especialidade.DscEspCld," &
                                " Calibra.CodForNcd," &
                                " Forneced_1.NomFtsFcd As NomeFornecedor," &
                                " Calibra.CodFunCnr," &
                                " Funcionario.NomFunCnr," &
                                " Calibra.StaOrdClb," &
                                " TipTrabalho.FlgPlando," &
                                " TipTrabalho.FlgSistem," &
                                " Calibra.DatUltClb," &
                                " Calibra.PrdOrdClb," &
                                " Calibra.NroPrdClb," &
                                " Calibra.NroPrdReg," &
                                " Objectos.ObjFunDia," &
                                " Calibra.DatProClb," &
                                " Calibra.RegProClb," &
                                " Calibra.DatIniClb," &
                                " Calibra.DatFimClb," &
                                " Calibra.DatLimExe," &
                                " Calibra.CodTipTrb" &
                                " FROM (((((((Calibra" &
                                " LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto)" &
                                " LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst)" &
                                " LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd)" &
                                " LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld)" &
                                " LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd)" &
                                " LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr)" &
                                " LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb)" &
                                " WHERE Calibra.CodObjeto = '" + FixString(CodObjecto.Text) + "'" &
                                " AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM')" &
                                " AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))" &
                                " AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F'))" &
                                " ORDER BY Calibra.DatProClb"

            Using dsdadosots = BDSelect(strSql)

                If dsdadosots.Tables.Count <> 0 AndAlso dsdadosots.Tables(0).Rows.Count <> 0 Then

                    With frmRecodificarOTS
                        ' The dialog gets the whole result set; the label's Tag holds the trimmed
                        ' object code, and its text joins the code and description with a dash.
                        .DS = dsdadosots
                        With .LBObjecto
                            .Tag = CodObjecto.Text.Trim
                            .Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim
                        End With
                        .ShowDialog()
                    End With

                End If
                dsdadosots.Clear()

            End Using

        End If

        ' Both forms are built at the start even when neither is shown, so both are disposed here
        ' whenever the method runs to its end.
        frmHistUtilizacao.Dispose()
        frmRecodificarOTS.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the same toggle pattern as VerificarGarantia for the maintenance contract: the start
    ''' date, validity date, supplier and notes follow CBContrato, and each stashes its value in Tag
    ''' while the section is off.
    ''' </summary>
    Public Sub VerificarManutenção()

        With DataContrato
            If CBContrato.Checked Then
                .Enabled = True : .DateValue = CStr(.Tag)
            Else
                .Enabled = False : .Tag = .DateValue : .DateValue = ""
            End If
        End With

        With DataValidadeContrato
            If CBContrato.Checked Then
                .Enabled = True : .DateValue = CStr(.Tag)
            Else
                .Enabled = False : .Tag = .DateValue : .DateValue = ""
            End If
        End With

        FornecedorManutenção.Enabled = CBContrato.Checked
        With CodFornecedorManutenção
            If CBContrato.Checked Then
                .Enabled = True
                ' With no supplier stashed, the maintenance supplier falls back to the object's
                ' own supplier code before CarregarFornecedorManutenção loads it.
                If String.IsNullOrEmpty(CStr(.Tag)) Then 'Caso tenha sido alterado o fornecedor do objecto, o tag do fornecedor de manutenção vai ficar com valor.
                    .Tag = CodFornecedor.Tag
                End If
                CarregarFornecedorManutenção()
            Else
                .Enabled = False
                ' The box is cleared, but the code stashed comes from RegFornecedorManutenção, so
                ' it survives while the section is off.
                .Text = "" : .Tag = RegFornecedorManutenção.CodFornecedor
            End If
        End With

        With ObsManutenção
            If CBContrato.Checked Then
                .Enabled = True : .Text = CStr(.Tag)
            Else
                .Enabled = False : .Tag = .Text : .Text = ""
            End If
        End With

    End Sub

#End Region

End Class
