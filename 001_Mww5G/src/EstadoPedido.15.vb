' Implements the actions of a request form on its linked work items and coded lookup fields.
' NovaOT opens a RegOT dialog prefilled from this form, then reloads the request state if
' RegAlterado comes back True. SeleccionarOT adds an existing item chosen in a picker to LVOT,
' moves the matching Calibra row's DatPedido to the earliest request date found, and recomputes
' Estado.Tag from the tags in LVOT. Both can end in RejeitarPedido, which offers to reject the
' request when no row in LVOT has a Tag other than "NR". The Seleccionar* lookups share one
' pattern: configure a picker held by Principal, show it, and on OK store the chosen code in a
' control's Tag, calling the matching Carregar* loader only when the code changed.
Imports ObsaRen
Imports GalteTra
Imports GalteTra.DataSQLServer
Imports WindowsControl

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Public Sub NovaOT()
        Dim NewOT As New RegOT With {.Tag = "IncluirOTPedido"}

        ' Availability is refreshed and RegAlterado is cleared before the dialog opens, so a True
        ' value seen after it closes was set after this point; the reload below depends on that.
        ActualizarIndisponibilidade()
        RegAlterado = False

        With NewOT.LinkPedido
            .NroPedido = NroPedido.Text
            .TitPedido = TituloPedido.Text
            ' The date and time boxes are joined into one string; when that string is not a valid
            ' date the link gets Nothing instead of failing in CDate.
            .DatPedido = If(IsDate(DataPedido.Text & " " & HoraPedido.Text), CDate(DataPedido.Text & " " & HoraPedido.Text), Nothing)
            ' A non-numeric or empty RegTotal.Tag is passed as -1.
            .RegPedido = If(IsNumeric(RegTotal.Tag), RegTotal.Tag, -1)
            .EstPedido = Estado.Tag
            .GrauUrgencia = GrauUrgencia.Tag
            .Interventor = Interventor
            .Orcamento = CBOrcamento.Checked
            .RegPedido = If(IsNumeric(RegTotal.Tag), RegTotal.Tag, -1)
            ' TDM falls back to 0 when its text does not parse as a number.
            .TDM = If(IsNumeric(TDM.Text), CDbl(TDM.Text), 0)
            ' When CBOrcamento is checked, the description is taken from Tarefas rather than
            ' DscPedido.
            .DscPedido = If(CBOrcamento.Checked, Tarefas.Text, DscPedido.Text)
            .FunPedido = Funcionario.Text
        End With

        ' The codes this form keeps in the Tag of its lookup fields are copied into the same
        ' fields of the dialog, so the new item starts with this request's classification.
        NewOT.CBUrgencia.Tag = GrauUrgencia.Tag
        NewOT.CodObjecto.Tag = CodObjecto.Tag
        NewOT.CodSistema.Tag = CodSistema.Tag
        NewOT.CenCusto.Tag = CenCusto.Tag
        NewOT.CodCenCusto.Tag = CodCenCusto.Tag
        NewOT.Interno.Checked = OPInterno.Checked
        NewOT.Externo.Checked = OPExterno.Checked
        NewOT.CodEspecialidade.Tag = CodEspecialidade.Tag
        NewOT.CodSintoma.Tag = CodSintoma.Tag
        NewOT.CodCausa.Tag = CodCausa.Tag
        NewOT.CodOrgao.Tag = CodOrgao.Tag

        ' ShowDialog is modal, so everything below runs only after the dialog closes; a form shown
        ' this way is not disposed on close, hence the explicit Dispose.
        NewOT.ShowDialog()
        NewOT.Dispose()

        If RegAlterado Then
            ' The request is reread and its state rechecked before the conclusion date is shown,
            ' since the dialog may have changed both.
            LerPedidoEstado()
            VerificarEstadoPedido()

            ' Reaching state "T" stamps DatAtnPedido with the current time.
            If Estado.Tag = "T" Then DatAtnPedido = Now

            ' An unset Date equals Nothing (its default value), in which case both conclusion
            ' boxes are cleared instead of showing the default date.
            DataConclusao.Text = If(DataConcluPedido <> Nothing, DataConcluPedido.ToString(Propriedades.DateFormat), "")
            HoraConclusao.Text = If(DataConcluPedido <> Nothing, DataConcluPedido.ToString("HH:mm"), "")

            ' The new item may leave every row tagged "NR", so rejection is offered here.
            RejeitarPedido()

            Aplicar.Enabled = True
        End If

        LVOT.Select()
        LVOT.Focus()
    End Sub

    Public Sub RejeitarPedido()
        ' A request already in state "N" is never offered for rejection again.
        If Estado.Tag <> "N" Then
            ' FirstOrDefault returns Nothing when every row is tagged "NR" and also when LVOT is
            ' empty, so an empty list reaches the prompt too.
            If LVOT.Items.Cast(Of ListViewItem).
                    FirstOrDefault(Function(X) X.Tag <> "NR") Is Nothing Then
                If Funções.VerificarAcesso(Utilizador, "MAN004", False) Then
                    ' DefaultButton2 makes No the default answer, so pressing Enter leaves the
                    ' request unchanged.
                    Select Case MsgBox(Funções.LoadString("F4208"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                        Case MsgBoxResult.Yes
                            ' Rejection sets state "N" and fills the conclusion date and time with
                            ' the current moment before the state is rechecked.
                            Estado.Tag = "N"
                            DataConclusao.Text = Now.ToString(Propriedades.DateFormat)
                            HoraConclusao.Text = Now.ToString("HH:mm")

                            VerificarEstadoPedido()

                            ' The approver label is retitled and the current user recorded in
                            ' AprovadoPor, with the code in Tag and the display text in Text.
                            LBAprovadoPor.Text = Funções.LoadString("F2468") & ":"

                            AprovadoPor.Tag = Utilizador.CodFuncionario
                            AprovadoPor.Text = Utilizador.Texto

                            DatRejPedido = Now

                            Aplicar.Enabled = True

                        Case Else
                            ' Nada...
                    End Select
                Else
                    ' Falta de acesso
                End If
            End If
        End If
    End Sub

    Public Sub ResponderMensagemPedido()
        ' Count is used as a Boolean here; any nonzero count opens the reply dialog.
        If LVMensagens.SelectedItems.Count Then
            Dim AddEvento As New MensagemPedido With {
                    .Tag = "ResponderMensagemPedMan",
                    .CodPedido = CodPedido
                }

            AddEvento.ShowDialog()
        Else
            ' With no message selected, only an information box is shown.
            MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        LVMensagens.Select()
        LVMensagens.Focus()
    End Sub

    Public Sub SeleccionarCausa()
        With Principal.SelCausas
            .Parametrização = False

            ' The picker is filtered by the object type of RegObjecto, so an object must be loaded
            ' before a cause can be chosen.
            .TipoObjecto = RegObjecto.CodTipoObjecto

            ' The current code is preselected only when one is set.
            If CodCausa.Tag <> "" Then .Item = CodCausa.Tag

            If .ShowDialog = DialogResult.OK Then
                ' On OK the first selected row is taken as the choice; CarregarCausa runs only
                ' when it differs from the stored code, so confirming the same cause keeps what is
                ' loaded.
                If CodCausa.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodCausa.Tag = .LVParam.SelectedItems(0).Text
                    CarregarCausa()
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarCentroCusto()
        ' Tree picker: preselection goes through Nível1 and the choice is read from the selected
        ' node's Tag rather than a list row.
        With Principal.SelCentrosCusto
            .Filtro = True

            .MultiCentrosCusto = False

            .Parametrização = False

            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag

            If .ShowDialog = DialogResult.OK Then
                If CodCenCusto.Tag <> .TVParam.SelectedNode.Tag Then
                    CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                    CarregarCentroCusto()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' List picker whose chosen code is kept in CodCenCusto.Tag before CarregarCliente runs.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True

            .MultiCliente = False

            .Parametrização = False

            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag

            If .ShowDialog = DialogResult.OK Then
                If CodCenCusto.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodCenCusto.Tag = .LVParam.SelectedItems(0).Text
                    CarregarCliente()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Tree picker in the same pattern as the cost centre selection.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            .Parametrização = False

            If CodEspecialidade.Tag <> "" Then .Nível1 = CodEspecialidade.Tag

            If .ShowDialog = DialogResult.OK Then
                If CodEspecialidade.Tag <> .TVParam.SelectedNode.Tag Then
                    CodEspecialidade.Tag = .TVParam.SelectedNode.Tag
                    CarregarEspecialidade()
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarFMP()
        ' The FMP picker receives the current object's code, text and operating unit from
        ' RegObjecto.
        With Principal.SelFMP
            .CodObjecto.Tag = CodObjecto.Tag
            .CodObjecto.Text = CodObjecto.Text

            .CódigoObjecto = CodObjecto.Tag
            .UnidadeObjecto = RegObjecto.UndFuncionamento

            If .ShowDialog = DialogResult.OK Then
                ' The "MAN005" access check runs only after the picker closes with OK, so a user
                ' without access can browse the list but the choice is not stored.
                If Funções.VerificarAcesso(Utilizador, "MAN005", True) Then
                    If CodFMP.Tag <> .LVParam.SelectedItems(0).Text Then
                        CodFMP.Tag = .LVParam.SelectedItems(0).Text
                        CarregarFMP()
                    End If
                Else
                    ' Falta de Acesso
                End If
            End If
        End With
    End Sub
    Public Sub SeleccionarFornecedor()
        ' List picker; the chosen code is kept in CodEspecialidade.Tag before CarregarFornecedor
        ' runs.
        With Principal.SelFornecedor
            .MultiFornecedor = False

            .Parametrização = False

            If CodEspecialidade.Tag <> "" Then .Item = CodEspecialidade.Tag

            If .ShowDialog = DialogResult.OK Then
                If CodEspecialidade.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodEspecialidade.Tag = .LVParam.SelectedItems(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarObjecto()
        ' No code is preselected here; only a changed choice reloads the object.
        With Principal.SelObjectos
            .MultiObjectos = False

            If .ShowDialog = DialogResult.OK Then
                If CodObjecto.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                    CarregarObjecto()
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarOrgao()
        ' Filtered by object type like the cause picker, but without preselecting the current
        ' code.
        With Principal.SelOrgãos
            .Parametrização = False

            .TipoObjecto = RegObjecto.CodTipoObjecto

            If .ShowDialog = DialogResult.OK Then
                If CodOrgao.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodOrgao.Tag = .LVParam.SelectedItems(0).Text
                    CarregarOrgao()
                End If
            End If
        End With
    End Sub
    Public Sub SeleccionarOT()
        ' DataRef starts at Date.MaxValue so any real date found is earlier; if it is still
        ' MaxValue after both queries, the Calibra update is skipped.
        Dim SQL$ = String.Empty, DataRef As Date = Date.MaxValue
        Dim Item As ListViewItem = Nothing
        Dim DadosAut(0) As Functions.Param

        ActualizarIndisponibilidade()

        With Principal.SelTiposTrabalho
            .MultiOTS = False

            If .ShowDialog = DialogResult.OK Then
                If Funções.VerificarUtilizadorOT(Utilizador, .LVParam.SelectedItems(0).Text, True) Then
                    ' The item is added only when no row in LVOT has a Tag equal to the picked
                    ' code.
                    Item = LVOT.Items.Cast(Of ListViewItem).
                            FirstOrDefault(Function(X) X.Tag = .LVParam.SelectedItems(0).Text)

                    If Item Is Nothing Then
                        ' A picked row tagged "HI" is refused with message F2949 instead of being
                        ' added.
                        If .LVParam.SelectedItems(0).Tag <> "HI" Then
                            If Trabalhos.VerificarCalibraPTS(.LVParam.SelectedItems(0).Text, CodPedido) Then
                                ListaOTSel.Add(.LVParam.SelectedItems(0).Text)

                                ' The picker row is cloned, so the new row keeps its text,
                                ' subitems and Tag while the picker keeps its own row.
                                Item = .LVParam.SelectedItems(0).Clone

                                ' The clone is restyled by its Tag; for "PR" the image index drops
                                ' by 12, so 20 becomes 8; for "EM" index 32 becomes 5 and 15
                                ' becomes 3, others stay; an empty Tag gets -1, which shows no
                                ' image.
                                Select Case .LVParam.SelectedItems(0).Tag
                                    Case "PR"
                                        Item.ForeColor = SystemColors.WindowText
                                        Item.ImageIndex -= 12
                                    Case "EM"
                                        Item.ForeColor = SystemColors.WindowText
                                        If .LVParam.SelectedItems(0).ImageIndex = 32 Then
                                            Item.ImageIndex = 5
                                        ElseIf .LVParam.SelectedItems(0).ImageIndex = 15 Then
                                            Item.ImageIndex = 3
                                        End If
                                    Case "TM"
                                        Item.ForeColor = SystemColors.WindowText
                                        Item.ImageIndex = 4
                                    Case "HI"
                                        Item.ForeColor = Color.Gray
                                        Item.ImageIndex = 9
                                    Case "NR"
                                        Item.ForeColor = SystemColors.WindowText
                                        Item.ImageIndex = 8
                                    Case ""
                                        Item.ForeColor = SystemColors.WindowText
                                        Item.ImageIndex = -1
                                End Select

                                LVOT.Items.Add(Item)

                                ' Dez 2022 alteração da Data do Pedido a pedido do Cliente para que as 
                                ' Convocatórias siga por ordem cronológica.
                                Item = LVOT.Items.Cast(Of ListViewItem).
                                        FirstOrDefault(Function(X) X.Tag = .LVParam.SelectedItems(0).Text)


                                ' Only the first row of this query is read; its DatPedTrb replaces
                                ' DataRef when it is earlier, and a value that CDate cannot
                                ' convert leaves DataRef unchanged.
                                SQL = "SELECT DatPedTrb FROM PTs WHERE CodOrdClb = '" & Funções.FixString(.LVParam.SelectedItems(0).Text) & "'"

                                Using Registos As DataSet = Funções.BDSelect(SQL)
                                    If Registos.Tables.Count <> 0 AndAlso
                                            Registos.Tables(0).Rows.Count Then
                                        Try
                                            If Not Registos.Tables(0).Rows(0).IsNull("DatPedTrb") AndAlso
                                                CDate(Registos.Tables(0).Rows(0).Item("DatPedTrb")) < DataRef Then
                                                DataRef = Registos.Tables(0).Rows(0).Item("DatPedTrb")
                                            End If
                                        Catch ex As Exception
                                            ' Ok
                                        End Try
                                    End If

                                    Registos.Clear()
                                End Using

                                ' Every row of this join is checked, so DataRef ends as the
                                ' earliest date across both queries; if the first gives one date
                                ' and a row here an earlier one, the earlier one is written.
                                SQL = "SELECT PTs.DatPedTrb FROM (PTs LEFT JOIN CalibraPTs ON PTs.NroPedTrb = CalibraPTs.NroPedTrb) " &
                                            "WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(.LVParam.SelectedItems(0).Text) & "'"

                                Using Registos As DataSet = Funções.BDSelect(SQL)
                                    If Registos.Tables.Count <> 0 AndAlso
                                            Registos.Tables(0).Rows.Count Then
                                        Try
                                            For Each Reg As DataRow In Registos.Tables(0).Rows
                                                If Not Reg.IsNull("DatPedTrb") AndAlso
                                                    CDate(Reg.Item("DatPedTrb")) < DataRef Then
                                                    DataRef = Reg.Item("DatPedTrb")
                                                End If
                                            Next
                                        Catch ex As Exception
                                            ' Ok
                                        End Try
                                    End If

                                    Registos.Clear()
                                End Using

                                ' The single parameter sets DatPedido on the Calibra row whose
                                ' CodOrdClb is the picked code, using the value from FixString in
                                ' the filter.
                                If DataRef <> Date.MaxValue Then
                                    DadosAut(0).Campo = "DatPedido"
                                    DadosAut(0).Tipo = DbType.DateTime
                                    DadosAut(0).Valor = DataRef

                                    Funções.BDActualizar("Calibra", DadosAut, "CodOrdClb = '" & Funções.FixString(.LVParam.SelectedItems(0).Text) & "'")
                                End If

                                ' Rejection is offered only while the request is in state "A", "E"
                                ' or "T".
                                If (Estado.Tag = "A") Or (Estado.Tag = "E") Or (Estado.Tag = "T") Then
                                    RejeitarPedido()
                                End If

                                Aplicar.Enabled = True
                            End If
                        Else
                            MsgBox(Funções.LoadString("F2949"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If
                    End If

                    ' Item can be Nothing when the lookups found no row, so selecting and
                    ' scrolling are guarded.
                    If Not Item Is Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                    End If

                    ' State is rebuilt from all rows: "E" if any row's Tag, compared in upper
                    ' case, is neither "TM" nor "HI", otherwise "T", which includes an empty list;
                    ' this runs after any approved pick, even when nothing was added.
                    Estado.Tag = If(LVOT.Items.Cast(Of ListViewItem).
                                        FirstOrDefault(Function(X) X.Tag.ToString.ToUpper <> "TM" And X.Tag.ToString.ToUpper <> "HI") IsNot Nothing, "E", "T")

                    VerificarEstadoPedido()

                    ' Entering "E" is logged for the request with the current user; reaching "T"
                    ' stamps DatAtnPedido and computes DataConcluPedido.
                    If Estado.Tag = "E" Then
                        Trabalhos.LogPT(CodPedido, Now, "E", Utilizador.CodFuncionario)

                    ElseIf Estado.Tag = "T" Then
                        DatAtnPedido = Now
                        DataConcluPedido = CalcularDataConclusao()
                    End If

                    ' The conclusion boxes are cleared when DataConcluPedido is still the default
                    ' date.
                    DataConclusao.Text = If(DataConcluPedido <> Nothing, DataConcluPedido.ToString(Propriedades.DateFormat), "")
                    HoraConclusao.Text = If(DataConcluPedido <> Nothing, DataConcluPedido.ToString("HH:mm"), "")
                End If
            End If
        End With

        LVOT.Select()
        LVOT.Focus()
    End Sub

    Public Sub SeleccionarSintoma()
        ' Same flow as the cause picker, filtered by the object's type and preselecting the
        ' current symptom.
        With Principal.SelSintomas
            .Parametrização = False

            .TipoObjecto = RegObjecto.CodTipoObjecto


            If CodSintoma.Tag <> "" Then .Item = CodSintoma.Tag

            If .ShowDialog = DialogResult.OK Then
                If CodSintoma.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodSintoma.Tag = .LVParam.SelectedItems(0).Text
                    CarregarSintoma()
                End If
            End If
        End With
    End Sub

    Public Sub SeleccionarSistema()
        ' Tree picker; preselects through Nível1 and reads the chosen code from the selected
        ' node's Tag.
        With Principal.SelSistemas
            .Filtro = True

            .MultiSistemas = False

            .Parametrização = False

            If CodSistema.Tag <> "" Then .Nível1 = CodSistema.Tag

            If .ShowDialog = DialogResult.OK Then
                If CodSistema.Tag <> .TVParam.SelectedNode.Tag Then
                    CodSistema.Tag = .TVParam.SelectedNode.Tag
                    CarregarSistema()
                End If
            End If
        End With
    End Sub
End Class
