' Holds the work-order form's actions that write to the database: recording a closing meter
' reading for the order's object, moving the order to the issued or closed state, and removing
' linked requests, planned documents, tools, labour, materials, other costs, recorded documents
' and recorded tools. Most removals follow one path: require a selected row, refuse grey rows
' where checked, confirm with the user, delete the database row keyed by the item's Tag, drop the
' list item and select a neighbour. Each action changes form state shared with the rest of the
' class: EstadoOT.Tag, Accao and the Aplicar button. Aplicar is enabled only when Alterar is set,
' except in EmitirOT.
#Region "Imports"

Imports GalteTra
Imports ObsaRen.Document
Imports ObsaRen.Functions
Imports ObsaRen.Parque
Imports WinCtrl
Imports WinCtrl.IFichas
Imports WindowsControl.Funcoes

#End Region 'Imports

Partial Public Class RegOT
    Inherits Form

#Region "Regista Funcionamento"

    ''' <summary>
    ''' Builds a RegFunc from the closing date, time and readings and passes it to
    ''' Parque.CriarRegFunc. It returns early when the order has no object, when the partial reading
    ''' is blank, or when an identical reading is already stored.
    ''' </summary>
    Public Sub CriarRegFuncionamento()
        Dim Sql As String = String.Empty
        Dim RF As New ObsaRen.Parque.RegFunc
        Dim Existe As Boolean = False


        If FichaOT.CodObjecto = "" Then Exit Sub

        If RegFimParcial.Text = "" Then Exit Sub

        ' Looks for an existing operating reading (CodTipReg 'F') for the same object at the exact
        ' closing date and time, built from DataFim plus HoraFim.
        Sql = "SELECT ObjRegAtu FROM Cadap " &
            "WHERE CodTipReg = 'F' " &
            "AND CodObjeto = '" & FixString(FichaOT.CodObjecto) & "' " &
            "AND DatAptReg = " & FData(DataFim.DateValue & " " & HoraFim.Text)

        Using ds = BDSelect(Sql)

            If Not ds.Tables.Count = 0 Then
                If Not ds.Tables(0).Rows.Count = 0 Then
                    If Not ds.Tables(0).Rows(0).IsNull("ObjRegAtu") Then
                        ' Only the first returned row is compared. A reading counts as a duplicate
                        ' only when its stored total equals RegFimTot.RegTotal. A row at the same
                        ' time with a different total does not stop a new reading from being
                        ' created.
                        If Convert.ToDecimal(ds.Tables(0).Rows(0)("ObjRegAtu")) = Convert.ToDecimal(RegFimTot.RegTotal) Then
                            Existe = True
                        End If
                    End If
                End If
            End If

            ds.Clear()
        End Using

        If Existe = True Then Exit Sub

        ' When the responsible field is not a drop-down list, a user with code "CYBEREN" records
        ' no reading.
        If CBResponsavel.DropDownStyle <> ComboBoxStyle.DropDownList _
        And Principal.Utilizador.CodFuncionario = "CYBEREN" Then Exit Sub

        RF.DataReg = DataFim.DateValue & " " & HoraFim.Text

        ' The combo's index is one ahead of ListaResp, so the item at SelectedIndex 3 maps to
        ' ListaResp(2). When the combo is not a drop-down list, the logged-in user's employee and
        ' specialty are used instead.
        RF.CodFuncionario = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList,
                        ListaResp(CBResponsavel.SelectedIndex - 1).CodFuncionario,
                        Principal.Utilizador.CodFuncionario)

        RF.CodEspecialidade = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList,
                        ListaResp(CBResponsavel.SelectedIndex - 1).CodEspecialidade,
                        Principal.Utilizador.CodEspecialidade)

        ' A whole-number value is stored as Integer. For example, "120" gives
        ' CInt 120 = 120.0, so the value is stored as an integer. "120.4" gives CInt 120 <> 120.4,
        ' so the decimal is kept. The total is tested on its own value. Non-numeric text throws here.
        RF.RegTotal = If(CInt(RegFimTot.RegTotal) = RegFimTot.RegTotal,
                                CInt(RegFimTot.RegTotal),
                                RegFimTot.RegTotal)

        ' The whole-number test is made on the text typed in RegFimParcial, while the value stored
        ' comes from RegFimTot.RegParcial. For example, text "35" passes CInt 35 = CDbl 35.0, so
        ' the partial reading is stored as an Integer.
        RF.RegParcial = If(CInt(RegFimParcial.Text) = CDbl(RegFimParcial.Text),
                                CInt(RegFimTot.RegParcial),
                                RegFimTot.RegParcial)

        RF.RegObjInicial = RegFimTot.RegInicial

        RF.RegObjContador = RegFimTot.RegContador

        'Caso esteja seleccionado um Cliente é preciso mudar o TipoEntidade
        Select Case CenCusto.Tag
            ' Any other tag value leaves TipoEntidade as it was when RF was created.
            Case "CenCusto"
                RF.TipoEntidade = "I"
            Case "Cliente"
                RF.TipoEntidade = "E"
        End Select

        RF.CodObjecto = FichaOT.CodObjecto
        RF.CodSistema = CodSistema.Tag
        ' Only the field that matches the tag is filled. The other is stored as an empty string,
        ' so a reading never carries both a cost centre and a client.
        RF.CodCenCusto = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
        RF.CodCliente = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

        Parque.CriarRegFunc(RF, "")

    End Sub

#End Region ' Regista Funcionamento

#Region "Emitir/Encerrar OT"

    ''' <summary>
    ''' Issuing happens only when CalcularDataProgramada returns True. Otherwise the form is left
    ''' untouched.
    ''' </summary>
    Public Sub EmitirOT()
        If CalcularDataProgramada() Then
            ' The state tag and the issue date and time are set before VerificarEstadoOT and the
            ' date calculations run. DataEmitida keeps only the date in Propriedades.DateFormat,
            ' HoraEmitida keeps hours and minutes, and DataFunEmitir keeps the full current
            ' moment.
            EstadoOT.Tag = "EM"
            EstadoOT.Text = LoadString("F0418")
            DataEmitida.DateValue = Date.Now.Date.ToString(Propriedades.DateFormat)
            HoraEmitida.Text = Date.Now.ToString("HH:mm")
            DataFunEmitir = Date.Now
            VerificarEstadoOT()
            Accao = "Emitir"
            CalcularDatasExecucao()
            CalcularDataLimite()
            TB1.SelectedIndex = 1
            ' Preparation notes can be edited only while a preparation is selected in
            ' LVPreparacoes.
            ObsPreparacoes.ReadOnly = If(LVPreparacoes.SelectedItems.Count <> 0, False, True)
            ' Unlike closing, issuing enables Aplicar without checking Alterar.
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Closing is refused while any employee still has a TempMO row for this order. Otherwise it
    ''' may need confirmation through the AlertasOT dialog, depending on Propriedades.OTEncerrar.
    ''' After that, it sets the closed state and the closing date and time.
    ''' </summary>
    Public Sub EncerrarOT()

        Dim Sql As String

        Dim NewInfo As New AlertasOT
        NewInfo.Tag = "EncerrarOT"
        Dim AlertasOTST As Boolean = False

        'Todos os Funcionários alocados a esta OT têm de ser desalocados para que a OT possa ser Encerrada

        Sql = "SELECT Funcionario.CodFunCnr, Funcionario.NomFunCnr, Funcionario.CodEspCld, Funcionario.Op4SnhUsr " & _
              "FROM (Funcionario LEFT JOIN TempMO ON Funcionario.CodFunCnr = TempMO.CodFunCnr) WHERE TempMO.CodOrdClb = '" & FixString(CodOT.Tag) & "'"

        Dim DRes As MsgBoxResult

        Using DS = BDSelect(Sql)

            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then

                    Dim FrmEliminar As New ApagarRegisto
                    FrmEliminar.Tag = "Funcionario"
                    FrmEliminar.LBErro.Text = LoadString("F4142")
                    ' The dialog receives the list of allocated employees. Whatever happens in it,
                    ' closing stops afterwards, and the user must run EncerrarOT again.
                    FrmEliminar.DS = DS

                    FrmEliminar.ShowDialog()
                    FrmEliminar.Dispose()
                    AlertasOTST = True

                End If
            End If

            DS.Clear()
        End Using

        If AlertasOTST Then
            ' NewInfo is disposed on both exit paths, since it is created before the employee
            ' check.
            NewInfo.Dispose()
            Exit Sub
        End If

        ' DRes is used only as a yes/no flag. When OTEncerrar is off, the order closes without
        ' showing the alerts dialog.
        If Propriedades.OTEncerrar Then

            If NewInfo.ShowDialog = DialogResult.OK Then
                DRes = MsgBoxResult.Yes
            Else
                DRes = MsgBoxResult.No
            End If

        Else
            DRes = MsgBoxResult.Yes
        End If

        If DRes = MsgBoxResult.Yes Then
            EstadoOT.Tag = "HI"
            EstadoOT.Text = LoadString("F2943")
            VerificarEstadoOT()
            Accao = "Encerrar"
            TB1.SelectedIndex = 1 'Separador Estado OT - Passa para o Separador Estado OT - 2021-11-24
            ' As with issuing, the displayed date and time are formatted strings, while
            ' DataFunEncerrar keeps the full current moment.
            DataEncerramento.DateValue = Date.Now.Date.ToString(Propriedades.DateFormat)
            HoraEncerramento.Text = Date.Now.ToString("HH:mm")
            DataFunEncerrar = Date.Now
            If Alterar Then
                Aplicar.Enabled = True
            End If
        End If 'End If DRes ...

        NewInfo.Dispose()

    End Sub

#End Region 'Emitir/Encerrar OT

#Region "Excluir"

#Region "Pedidos"

    ''' <summary>
    ''' Removes the selected work request from this order. Requests whose status is "H" are refused.
    ''' The focus always returns to LVPedidos through the Sair label.
    ''' </summary>
    Public Sub ExcluirPedidos()

        Dim Sql As String = String.Empty
        Dim Existe As Boolean = False


        With LVPedidos

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F1674"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            Sql = "SELECT StaPedTrb FROM PTs WHERE NroPedTrb = '" & FixString(.SelectedItems(0).Text) & "'"

            Using DS = BDSelect(Sql)

                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Try
                            If Not DS.Tables(0).Rows(0).IsNull("StaPedTrb") Then
                                ' The status is compared in upper case, so "h" and "H" both block
                                ' removal. Any error while reading the row is ignored and leaves
                                ' Existe False, so the removal goes ahead.
                                If DS.Tables(0).Rows(0)("StaPedTrb").ToString.ToUpper = "H" Then
                                    Existe = True
                                    MsgBox(LoadString("F2240"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If

                DS.Clear()
            End Using

            If Existe Then GoTo Sair

            If MsgBox(LoadString("F1676") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(2).Text & " " & LoadString("F0964") & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then

                GoTo Sair
            End If

            ' Only the link between this order and the request is deleted from CalibraPTs. The
            ' request row in PTs stays.
            Sql = "DELETE FROM CalibraPTs WHERE CodOrdClb = '" & FixString(CodOT.Tag) & _
                "' AND NroPedTrb = '" & FixString(.SelectedItems(0).Text) & "'"

            If Not BDDelete(Sql) Then GoTo Sair

            ' The request is updated only after the link row has been deleted. If BDDelete fails,
            ' the method jumps to Sair before this call.
            Trabalhos.ActualizarPedidosMan(New List(Of String) From {.SelectedItems(0).Text}, Principal.Utilizador)

            Dim IndexSelected As Integer = .SelectedItems(0).Index
            ' After removal, the same position is selected again, or the last item if the removed
            ' one was at the end. For example, removing index 4 from 5 items leaves 4 items, and 4
            ' <= 4, so index 3 is selected.
            .Items.RemoveAt(IndexSelected)
            If Not .Items.Count = 0 Then
                If .Items.Count <= IndexSelected Then
                    IndexSelected = .Items.Count - 1
                End If
                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            ' The request date is recalculated from the remaining requests after the list item is
            ' gone.
            ActualizarDataPedido()
            If Alterar Then Aplicar.Enabled = True


        End With

Sair:

        LVPedidos.Select()
        LVPedidos.Focus()

    End Sub

#End Region 'Pedidos

#Region "PrvDocumentos - Documento de Previsao para Calculo de Custo"

    ''' <summary>
    ''' Removes a planned document. The selected item's Tag must match a UltAptDoc in Documentos, or
    ''' nothing is deleted.
    ''' </summary>
    Public Sub ExcluirPrvDocumento()

        Dim Doc As New ObsaRen.URLDoc
        With LVPDocumentos

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            ' Grey items cannot be removed. The same check appears in each planned-cost removal
            ' below.
            If .SelectedItems(0).ForeColor = Color.Gray Then
                MsgBox(LoadString("F2571"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                GoTo Sair
            End If

            Doc = Documentos.FirstOrDefault(Function(d) d.UltAptDoc = .SelectedItems(0).Tag)

            If Doc Is Nothing Then GoTo Sair

            ' URLDocMto chooses between two confirmation texts.
            Dim msg = LoadString(If(Doc.URLDocMto, "F5226", "F0668"))

            If MsgBox(msg & " " & .SelectedItems(0).SubItems(2).Text & " " & LoadString("F0964") & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                GoTo Sair
            End If

            ' The document link row is deleted by its UltAptDoc. Both the list item and the
            ' Documentos entry are then removed, so the in-memory collection stays in step with
            ' the list.
            If Not BDDelete("DELETE FROM LinksOts WHERE UltAptDoc = " & Doc.UltAptDoc) Then GoTo Sair

            Dim IndexSelected As Integer = .SelectedItems(0).Index
            .Items.RemoveAt(.SelectedItems(0).Index)

            If Not .Items.Count = 0 Then
                If .Items.Count <= IndexSelected Then
                    IndexSelected = .Items.Count - 1
                End If
                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            Documentos.Remove(Doc)

            If Alterar Then
                Aplicar.Enabled = True
            End If

        End With

Sair:

        LVPDocumentos.Select()
        LVPDocumentos.Focus()

    End Sub

#End Region 'PrvDocumentos - Documento de Previsao para Calculo de Custo

#Region "PrvFerramentas"

    ''' <summary>
    ''' Removes a planned tool from FerrOT by the UltAptPrv held in the item's Tag, then reselects a
    ''' neighbouring item.
    ''' </summary>
    Public Sub ExcluirPrvFerramenta()

        With LVPFerramentas

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F4220"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            If .SelectedItems(0).ForeColor = Color.Gray Then
                MsgBox(LoadString("F2570"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                GoTo Sair
            End If

            If MsgBox(LoadString("F4222") & " " & .SelectedItems(0).SubItems(1).Text & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                GoTo Sair
            End If

            If Not BDDelete("DELETE FROM FerrOT WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then GoTo Sair

            Dim IndexSelected As Integer = .SelectedItems(0).Index
            .Items.RemoveAt(IndexSelected)
            If Not .Items.Count = 0 Then
                ' This test is the same as Count <= IndexSelected in the other removal methods.
                If IndexSelected >= .Items.Count Then

                    IndexSelected = .Items.Count - 1

                End If
                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            If Alterar Then
                Aplicar.Enabled = True
            End If

        End With

Sair:

        LVPFerramentas.Select()
        LVPFerramentas.Focus()

    End Sub

#End Region 'PrvFerramentas

#Region "PrvMaoObra"

    ''' <summary>
    ''' Removes a planned labour row from PrevisaoPlan. The labour cost is recalculated only after a
    ''' successful delete.
    ''' </summary>
    Public Sub ExcluirPrvMaoObra()

        With LVPMaoObra

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F0679"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            If .SelectedItems(0).ForeColor = Color.Gray Then
                MsgBox(LoadString("F2570"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                GoTo Sair
            End If

            If MsgBox(LoadString("F0684") & " " & .SelectedItems(0).SubItems(1).Text & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                GoTo Sair
            End If

            If Not BDDelete("DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then GoTo Sair

            Dim IndexSelected As Integer = .SelectedItems(0).Index
            .Items.RemoveAt(IndexSelected)
            If Not .Items.Count = 0 Then
                If .Items.Count <= IndexSelected Then
                    IndexSelected = .Items.Count - 1
                End If
                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            ' The cost is recalculated after the list item is removed, so the deleted row is no
            ' longer counted.
            CalcularCustoPrvMaoObra()

            If Alterar Then Aplicar.Enabled = True

        End With

Sair:

        LVPMaoObra.Select()
        LVPMaoObra.Focus()

    End Sub

#End Region 'PrvMaoObra

#Region "PrvMateriais"

    ''' <summary>
    ''' Removes a planned material row. When the user has a materials norm, the article must belong
    ''' to a class, family and sub-family pair listed in UtilizadorNormaMateriais.
    ''' </summary>
    Public Sub ExcluirPrvMaterial()

        Dim Sql As String
        Dim PodeEliminar As Boolean = True

        With LVPMateriais

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F0683"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            If .SelectedItems(0).ForeColor = Color.Gray Then
                MsgBox(LoadString("F2570"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                GoTo Sair
            End If

            ' A norm number of 0 skips the check, so any material may be removed.
            If Principal.Utilizador.NroNormaMateriais <> 0 Then
                Sql = "SELECT MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml " &
                    "FROM PrevisaoPlan LEFT JOIN MestreArtigos " &
                    "ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo " &
                    "WHERE PrevisaoPlan.UltAptPrv = " & .SelectedItems(0).Tag
                Using DSNorma = BDSelect(Sql)

                    If Not DSNorma.Tables.Count = 0 Then
                        If Not DSNorma.Tables(0).Rows.Count = 0 Then
                            Try
                                Dim DRNorma As DataRow = DSNorma.Tables(0).Rows(0)
                                ' The check applies only when class, family and sub-family are all
                                ' filled. If any is null or empty, the row is missing, or reading
                                ' it throws, PodeEliminar stays True and removal is allowed.
                                If Not DRNorma.IsNull("CodClasse") AndAlso DRNorma("CodClasse") <> "" AndAlso
                                Not DRNorma.IsNull("CodFamLia") AndAlso DRNorma("CodFamLia") <> "" AndAlso
                                Not DRNorma.IsNull("CodSubFml") AndAlso DRNorma("CodSubFml") <> "" Then
                                    Dim MA = UtilizadorNormaMateriais.FirstOrDefault(Function(i) CBool(i.CodFamilia = DRNorma("CodFamLia") AndAlso
                                                                                               i.CodClasse = DRNorma("CodClasse") AndAlso
                                                                                               i.CodSubFamilia = DRNorma("CodSubFml")))
                                    If MA Is Nothing Then
                                        PodeEliminar = False
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    DSNorma.Clear()
                End Using
            End If

            If PodeEliminar Then
                If MsgBox(LoadString("F0682") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " ?", _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                    GoTo Sair
                End If

                If Not BDDelete("DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then

                    GoTo Sair

                End If

                Dim IndexSelected As Integer = .SelectedItems(0).Index

                .Items.RemoveAt(IndexSelected)

                If Not .Items.Count = 0 Then

                    If .Items.Count <= IndexSelected Then

                        IndexSelected = .Items.Count - 1

                    End If

                    .Items(IndexSelected).Selected = True
                    .Items(IndexSelected).Focused = True
                End If

                CalcularCustoPrvMateriais()

                If Alterar Then
                    Aplicar.Enabled = True
                End If

            Else
                ' Shown only when the article's classification matches no entry in the user's
                ' norm. Nothing is deleted in that case.
                MsgBox(LoadString("F1114"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            End If 'If PodeEliminar ...

        End With

Sair:

        LVPMateriais.Select()
        LVPMateriais.Focus()

    End Sub

#End Region 'PrvMateriais

#Region "PrvOutros"

    ''' <summary>
    ''' Removes a planned other-cost row from PrevisaoPlan, then recalculates the other-costs total.
    ''' </summary>
    Public Sub ExcluirPrvOutros()

        With LVPOutros

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F0680"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            If .SelectedItems(0).ForeColor = Color.Gray Then
                MsgBox(LoadString("F2570"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                GoTo Sair
            End If

            ' The confirmation shows columns 1 and 3 of the item, not columns 1 and 2 as in the
            ' materials removal.
            If MsgBox(LoadString("F0685") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(3).Text & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                GoTo Sair
            End If

            If Not BDDelete("DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then GoTo Sair

            Dim IndexSelected As Integer = .SelectedItems(0).Index

            .Items.RemoveAt(IndexSelected)

            If Not .Items.Count = 0 Then

                If .Items.Count <= IndexSelected Then

                    IndexSelected = .Items.Count - 1

                End If

                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            CalcularCustoPrvOutros()

            If Alterar Then

                Aplicar.Enabled = True
            End If

        End With
Sair:

        LVPOutros.Select()
        LVPOutros.Focus()

    End Sub

#End Region 'PrvOutros

#Region "Registo de Documentos de Intervenção"

    ''' <summary>
    ''' Removes a recorded intervention document. Unlike ExcluirPrvDocumento, there is no grey-item
    ''' check, and only the list and the LinksOts row are changed, not Documentos.
    ''' </summary>
    Public Sub ExcluirRegDocumento()

        With LVRDocumentos

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            If MsgBox(LoadString("F0668") & " " & .SelectedItems(0).Text & " " & LoadString("F0964") & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                GoTo Sair
            End If

            ' The item's Tag is used directly as the UltAptDoc key.
            If Not BDDelete("DELETE FROM LinksOts WHERE UltAptDoc = " & .SelectedItems(0).Tag) Then GoTo Sair

            Dim IndexSelected As Integer = .SelectedItems(0).Index
            .Items.RemoveAt(IndexSelected)

            If Not .Items.Count = 0 Then
                If .Items.Count <= IndexSelected Then
                    IndexSelected = .Items.Count - 1
                End If
                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            If Alterar Then
                Aplicar.Enabled = True
            End If

        End With

Sair:

        LVRDocumentos.Select()
        LVRDocumentos.Focus()

    End Sub

#End Region 'Registo de Documentos de Intervenção

#Region "Registo de Ferramentas"

    ''' <summary>
    ''' Removes a recorded tool from FerrOT by the UltAptPrv in the item's Tag. Unlike the
    ''' planned-tool removal, grey items are not refused.
    ''' </summary>
    Public Sub ExcluirRegFerramenta()

        With LVRFerramentas

            If .SelectedItems.Count = 0 Then
                MsgBox(LoadString("F4225"), MsgBoxStyle.Information, LoadString("F0020"))
                GoTo Sair
            End If

            ' The confirmation uses column 2 of the item, while the planned-tool removal uses
            ' column 1.
            If MsgBox(LoadString("F4228") & " " & .SelectedItems(0).SubItems(2).Text & " ?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                GoTo Sair
            End If

            If Not BDDelete("DELETE FROM FerrOT WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then GoTo Sair

            Dim IndexSelected As Integer = .SelectedItems(0).Index
            .Items.RemoveAt(IndexSelected)
            If Not .Items.Count = 0 Then
                If .Items.Count <= IndexSelected Then
                    IndexSelected = .Items.Count - 1
                End If
                .Items(IndexSelected).Selected = True
                .Items(IndexSelected).Focused = True
            End If

            If Alterar Then
                Aplicar.Enabled = True
            End If

        End With

Sair:

        LVRFerramentas.Select()
        LVRFerramentas.Focus()
    End Sub

#End Region 'Registo de Ferramentas

#End Region 'Excluir

End Class
