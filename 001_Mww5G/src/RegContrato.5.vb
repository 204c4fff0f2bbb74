' Handles closing a contract, removing an object or an order from it, and saving its fields, all
' driven from this contract form. EncerrarContrato refuses to close while any order tied to
' CodIntContrato has status PR or EM. If nothing blocks it, the form either becomes a fresh copy
' for repeating the contract or has its state set to closed. Both removal methods detach linked
' Calibra rows by setting UltCodCon to -1 and zeroing their hours, days and events, prune LVOT to
' match, and enable Aplicar. GravarContrato writes the form back to the Contratos row keyed by
' CodIntContrato and, depending on the form's Tag, updates or adds the matching row in
' Contratos.ListView.
Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

    Public Sub EncerrarContrato()
        Dim sql As String
        Dim contador As Integer = 0
        Dim podeEncerrar As Boolean = True
        Dim resposta As MsgBoxResult
        Dim mensagem As String = String.Empty

        ' Lists the contract's orders that are still in status PR or EM; any such row with a
        ' non-blank code blocks closing.
        sql = "SELECT CodOrdClb, DscOrdClb FROM Calibra WHERE UltCodCon = " & CStr(CodIntContrato) & " AND StaOrdClb IN ('PR', 'EM') ORDER BY CodOrdClb"
        Using ds As DataSet = Funcoes.BDSelect(sql)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' Rows whose code is null or empty are skipped, so they neither block
                        ' closing nor appear in the message.
                        If Not row.IsNull("CodOrdClb") AndAlso row("CodOrdClb") <> "" Then
                            podeEncerrar = False
                            If String.IsNullOrEmpty(mensagem) Then
                                mensagem = Funcoes.LoadString("F4392") & Environment.NewLine & Environment.NewLine
                            End If
                            ' Only the first ten codes are listed, but every further order still
                            ' blocks closing; for example, 14 open orders give a header plus 10
                            ' lines.
                            If contador < 10 Then
                                mensagem &= " - " & row("CodOrdClb") & If(Not row.IsNull("DscOrdClb") AndAlso row("DscOrdClb") <> "", " - " & row("DscOrdClb"), "") & Environment.NewLine
                                contador += 1
                            End If
                        End If
                    Next
                    If Not String.IsNullOrEmpty(mensagem) Then
                        ' Switches to tab index 2 and pumps pending messages so that tab is
                        ' painted before the modal box appears; focus then moves to LVOT, where
                        ' the blocking orders are shown.
                        TBContrato.SelectedIndex = 2
                        Application.DoEvents()
                        MsgBox(mensagem, MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                        LVOT.Select()
                        LVOT.Focus()
                    End If
                Catch ex As Exception
                End Try
            End If
            ' Empties the fetched tables before the Using block disposes the DataSet.
            ds.Clear()
        End Using

        ' The closing question is asked only when the loop found no blocking order.
        If podeEncerrar Then
            resposta = MsgBox(Funcoes.LoadString("F4393"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If resposta = MsgBoxResult.Yes Then
                ' Yes turns the form into a new contract based on this one. Tag "RepetirContrato"
                ' records that mode, the code becomes editable and blank, realized figures reset
                ' to zero, the old end date becomes the new start date and the end date is
                ' cleared. The object, order and note lists are emptied and the edit and
                ' navigation controls are disabled or hidden. Return skips the No branch and
                ' leaves Aplicar untouched.
                Me.Text = Funcoes.LoadString("F4394")
                Me.Tag = "RepetirContrato"
                CodContrato.ReadOnly = False
                CodContrato.Text = ""
                NroHorasRlz.Text = MyExtensions.ToDecimal(0.0)
                NroDiasRlz.Text = MyExtensions.ToDecimal(0.0)
                NroEventosRlz.Text = MyExtensions.ToDecimal(0.0)
                DataInicio.DateValue = DataFim.DateValue
                DataFim.DateValue = ""
                CstMateriaisRlz.Text = MyExtensions.ToDecimal(0.0)
                CstTotalRlz.Text = MyExtensions.ToDecimal(0.0)
                IncluirObjecto.Enabled = False
                ExcluirObjecto.Enabled = False
                LVOT.Items.Clear()
                CustoMateriais.Text = MyExtensions.ToDecimal(0.0)
                CustoTotal.Text = MyExtensions.ToDecimal(0.0)
                IncluirOT.Enabled = False
                ExcluirOT.Enabled = False
                RecursosOT.Enabled = False
                LVNotas.Items.Clear()
                IncluirNota.Enabled = False
                IncluirNotaMenuItem.Enabled = False
                ExcluirNota.Enabled = False
                ExcluirNotaMenuItem.Enabled = False
                Incluir.Enabled = False
                Excluir.Enabled = False
                Recursos.Enabled = False
                MoveFirst.Visible = False
                MoveLast.Visible = False
                MoveNext.Visible = False
                MovePrevious.Visible = False
                Registo.Visible = False
                Encerrar.Visible = False
                MsgBox(Funcoes.LoadString("F4376"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                Me.ActiveControl = CodContrato
                Return
            End If
            ' No only marks the contract closed on the form: Tag 0 is what GravarContrato later
            ' writes as FlgContra. VerificarEstadoContrato refreshes the form for that state, and
            ' nothing is stored until a save.
            If resposta = MsgBoxResult.No Then
                EstadoContrato.Tag = 0
                EstadoContrato.Text = Funcoes.LoadString("F3720")
                VerificarEstadoContrato()
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    Public Sub ExcluirContratoObjecto()
        Dim sql As String = String.Empty
        Dim contador As Integer = 0
        Dim ordens As New List(Of String)
        Dim continuar As Boolean = True
        Dim resposta As MsgBoxResult
        Dim mensagem As String = String.Empty

        ' Works on the first selected item of LVObjectos, so an object must be selected before
        ' this is called.
        With LVObjectos
            ' Finds this contract's open (PR or EM) orders for the selected object.
            sql = "SELECT CodOrdClb, DscOrdClb FROM Calibra WHERE UltCodCon = " & CStr(CodIntContrato) & " AND CodObjeto = '" & Funcoes.FixString(.SelectedItems(0).Text) & "' AND StaOrdClb IN ('PR', 'EM') ORDER BY CodOrdClb"
            Using ds As DataSet = Funcoes.BDSelect(sql)
                If ds.Tables.Count <> 0 Then
                    Try
                        For Each row As DataRow In ds.Tables(0).Rows
                            If Not row.IsNull("CodOrdClb") AndAlso row("CodOrdClb") <> "" Then
                                If String.IsNullOrEmpty(mensagem) Then
                                    ' The header text resource is chosen by the value of
                                    ' Principal.Produto.
                                    mensagem = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4385", "F4386")) & Environment.NewLine & Environment.NewLine
                                End If
                                If contador < 10 Then
                                    mensagem &= " - " & row("CodOrdClb") & If(Not row.IsNull("DscOrdClb") AndAlso row("DscOrdClb") <> "", " - " & row("DscOrdClb"), "") & Environment.NewLine
                                    contador += 1
                                End If
                                ' Every matching code is collected, including those beyond the ten
                                ' shown, because all of them are later removed from LVOT.
                                ordens.Add(CStr(row("CodOrdClb")))
                            End If
                        Next
                        If Not String.IsNullOrEmpty(mensagem) Then
                            ' DefaultButton2 makes No the default; any answer other than Yes
                            ' cancels the whole removal.
                            resposta = MsgBox(mensagem & Environment.NewLine & Funcoes.LoadString("F1065"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020"))
                            If resposta <> MsgBoxResult.Yes Then
                                continuar = False
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            If continuar Then
                ' When orders were found, the user already confirmed above, so no second question
                ' is asked. Otherwise a separate confirmation shows the object's code and its
                ' SubItems(1) text.
                If ordens.Count <> 0 Then
                    resposta = MsgBoxResult.Yes
                Else
                    mensagem = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4387", "F4388")) & Environment.NewLine & Environment.NewLine & " - " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
                    resposta = MsgBox(mensagem, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020"))
                End If
                If resposta = MsgBoxResult.Yes Then
                    ' Removes the link between the object and this contract.
                    sql = "DELETE FROM ContratosObj WHERE UltCodCon = " & CStr(CodIntContrato) & " AND CodObjeto = '" & Funcoes.FixString(.SelectedItems(0).Text) & "'"
                    If Funcoes.BDDelete(sql) Then
                        If ordens.Count <> 0 Then
                            ' Dim params(3) gives four entries, indices 0 to 3. They detach the
                            ' object's open orders from the contract: UltCodCon becomes -1 and the
                            ' contracted hours, days and events become 0. These orders are only
                            ' touched after the ContratosObj delete succeeds.
                            Dim params(3) As ObsaRen.Functions.Param
                            params(0).Campo = "UltCodCon"
                            params(0).Tipo = DbType.Double
                            params(0).Valor = -1
                            params(1).Campo = "NroHorCon"
                            params(1).Tipo = DbType.Double
                            params(1).Valor = 0
                            params(2).Campo = "NroDiaCon"
                            params(2).Tipo = DbType.Double
                            params(2).Valor = 0
                            params(3).Campo = "NroEvtCon"
                            params(3).Tipo = DbType.Double
                            params(3).Valor = 0
                            If Funcoes.BDActualizar("Calibra", params, "UltCodCon = " & CStr(CodIntContrato) & " AND CodObjeto = '" & Funcoes.FixString(.SelectedItems(0).Text) & "' AND StaOrdClb IN ('PR', 'EM')") Then
                                For Each ordem As String In ordens
                                    ' LVOT rows are matched by their Tag holding the order code;
                                    ' codes with no row are ignored.
                                    Dim item As ListViewItem = LVOT.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) CStr(i.Tag) = ordem)
                                    If item IsNot Nothing Then
                                        LVOT.Items.Remove(item)
                                    End If
                                Next
                            End If
                        End If
                        ' After removal, selection goes to the item now at the same index, or to
                        ' the last item if the removed one was last. For example, removing index 4
                        ' of 5 items leaves indices 0 to 3, so index 3 is selected.
                        contador = .SelectedItems(0).Index
                        .Items.RemoveAt(contador)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= contador Then
                                contador = .Items.Count - 1
                            End If
                            .Items(contador).Selected = True
                            .Items(contador).Focused = True
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
            End If
            ' Focus returns to the object list whether or not anything was removed.
            .Select()
            .Focus()
        End With
        ordens.Clear()
    End Sub

    Public Sub ExcluirContratoOT()
        Dim excluido As Boolean = False

        With LVOT
            ' Asks for confirmation using the selected LVOT row's text; the order code itself is
            ' read from that row's Tag.
            If MsgBox(Funcoes.LoadString("F4390") & Environment.NewLine & Environment.NewLine & " - " & .SelectedItems(0).Text, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' If the order code is present in OTS, removal goes through Main.ExcluirOTS with a
                ' one-element list and True. Otherwise the single Calibra row is detached with the
                ' same four field values used in ExcluirContratoObjecto.
                If OTS.FirstOrDefault(Function(ot) ot = CStr(.SelectedItems(0).Tag)) IsNot Nothing Then
                    excluido = Main.ExcluirOTS(New List(Of String)(New String() {CStr(.SelectedItems(0).Tag)}), True)
                Else
                    Dim params(3) As ObsaRen.Functions.Param
                    params(0).Campo = "UltCodCon"
                    params(0).Tipo = DbType.Double
                    params(0).Valor = -1
                    params(1).Campo = "NroHorCon"
                    params(1).Tipo = DbType.Double
                    params(1).Valor = 0
                    params(2).Campo = "NroDiaCon"
                    params(2).Tipo = DbType.Double
                    params(2).Valor = 0
                    params(3).Campo = "NroEvtCon"
                    params(3).Tipo = DbType.Double
                    params(3).Valor = 0
                    If Funcoes.BDActualizar("Calibra", params, "CodOrdClb = '" & Funcoes.FixString(CStr(.SelectedItems(0).Tag)) & "'") Then
                        excluido = True
                    End If
                End If
                ' The row is removed from LVOT and Aplicar enabled only when the chosen path
                ' reported success; selection then moves as in ExcluirContratoObjecto.
                If excluido Then
                    Dim indice As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(indice)
                    If .Items.Count <> 0 Then
                        If .Items.Count <= indice Then
                            indice = .Items.Count - 1
                        End If
                        .Items(indice).Selected = True
                        .Items(indice).Focused = True
                    End If
                    Aplicar.Enabled = True
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Function GravarContrato() As Boolean
        ' When ValidarDados fails, nothing is written and the function returns False.
        If ValidarDados() Then
            ' Dim params(14) gives fifteen entries, one per Contratos column written below.
            Dim params(14) As ObsaRen.Functions.Param
            Dim duracao As TimeSpan = TimeSpan.Zero

            params(0).Campo = "CodContra"
            params(0).Tipo = DbType.String
            params(0).Valor = CodContrato.Text
            params(1).Campo = "NomContra"
            params(1).Tipo = DbType.String
            params(1).Valor = NomContrato.Text
            params(2).Campo = "FlgContra"
            params(2).Tipo = DbType.Boolean
            ' EstadoContrato.Tag is passed as the Boolean flag, so the 0 set when closing is
            ' stored as False.
            params(2).Valor = EstadoContrato.Tag
            params(3).Campo = "DscContra"
            params(3).Tipo = DbType.String
            params(3).Valor = DscContrato.Text
            params(4).Campo = "NroHorCon"
            params(4).Tipo = DbType.Double
            ' The numeric columns receive the text box contents as they are; converting them to
            ' Double is left to BDActualizar.
            params(4).Valor = NroHorasPrv.Text
            params(5).Campo = "NroDiaCon"
            params(5).Tipo = DbType.Double
            params(5).Valor = NroDiasPrv.Text
            params(6).Campo = "NroEvtCon"
            params(6).Tipo = DbType.Double
            params(6).Valor = NroEventosPrv.Text
            params(7).Campo = "CodTipEnt"
            params(7).Tipo = DbType.String
            ' The entity type code is I, E or F for cost centre, client or supplier; any other
            ' Entidade.Tag leaves this value unset.
            If Entidade.Tag = "CenCusto" Then
                params(7).Valor = "I"
            ElseIf Entidade.Tag = "Cliente" Then
                params(7).Valor = "E"
            ElseIf Entidade.Tag = "Fornecedor" Then
                params(7).Valor = "F"
            End If
            params(8).Campo = "CodCenCst"
            params(8).Tipo = DbType.String
            ' Only the code column matching the entity type receives CodEntidade.Tag; the other
            ' two are written as empty strings.
            params(8).Valor = If(Entidade.Tag = "CenCusto", CodEntidade.Tag, "")
            params(9).Campo = "CodCliNte"
            params(9).Tipo = DbType.String
            params(9).Valor = If(Entidade.Tag = "Cliente", CodEntidade.Tag, "")
            params(10).Campo = "CodForNcd"
            params(10).Tipo = DbType.String
            params(10).Valor = If(Entidade.Tag = "Fornecedor", CodEntidade.Tag, "")
            params(11).Campo = "DatIniCon"
            params(11).Tipo = DbType.DateTime
            params(11).Valor = DataInicio.DateValue
            params(12).Campo = "DatFimCon"
            params(12).Tipo = DbType.DateTime
            params(12).Valor = DataFim.DateValue
            params(13).Campo = "CstMatCon"
            params(13).Tipo = DbType.Double
            params(13).Valor = CstMateriaisPrv.Text
            params(14).Campo = "CstTotCon"
            params(14).Tipo = DbType.Double
            params(14).Valor = CstTotalPrv.Text

            If Funcoes.BDActualizar("Contratos", params, "UltCodCon = " & CStr(CodIntContrato)) Then
                ' Notes are saved only when RegAlteradoNotas is set; GravarNotas' result does not
                ' affect the return value.
                If RegAlteradoNotas Then
                    GravarNotas()
                End If

                If Me.Tag = "AbrirContrato" Then
                    ' When opening an existing contract, the list row at index Reg is updated in
                    ' place. Its subitems are 1 name, 2 entity text, 3 end date, the same layout
                    ' built for new rows below.
                    With Contratos.ListView.Items(Reg)
                        .SubItems(1).Text = NomContrato.Text.Trim()
                        If Entidade.Tag = "CenCusto" Then
                            .SubItems(2).Text = RegCentroCusto.Texto
                        ElseIf Entidade.Tag = "Cliente" Then
                            .SubItems(2).Text = RegCliente.Texto
                        ElseIf Entidade.Tag = "Fornecedor" Then
                            .SubItems(2).Text = Me.RegFornecedor.Texto
                        End If
                        .SubItems(3).Text = CDate(DataFim.DateValue).ToShortDateString()
                        ' Open contracts get an icon based on time elapsed. Take a 10-day
                        ' contract: the threshold is start + 9 days, so days 0 to 9 show icon 0,
                        ' day 10 up to the end date shows icon 1, and any day after the end date
                        ' shows icon 2. Closed contracts are greyed with icon 3.
                        If CBool(EstadoContrato.Tag) Then
                            duracao = CDate(DataFim.DateValue) - CDate(DataInicio.DateValue)
                            If Now.Date <= CDate(DataInicio.DateValue).AddDays(duracao.TotalDays * 0.9) Then
                                .ImageIndex = 0
                            ElseIf Now.Date > CDate(DataInicio.DateValue).AddDays(duracao.TotalDays * 0.9) And Now.Date <= CDate(DataFim.DateValue) Then
                                .ImageIndex = 1
                            Else
                                .ImageIndex = 2
                            End If
                        Else
                            .ForeColor = Color.Gray
                            .ImageIndex = 3
                        End If
                    End With
                End If

                If Me.Tag = "IncluirContrato" Then
                    ' The new row's Tag holds CodIntContrato and its text holds the visible code.
                    Dim novoItem As New ListViewItem With {.Tag = CodIntContrato, .Text = CodContrato.Text.Trim()}
                    novoItem.SubItems.Add(NomContrato.Text.Trim())
                    If Entidade.Tag = "CenCusto" Then
                        novoItem.SubItems.Add(RegCentroCusto.Texto)
                    ElseIf Entidade.Tag = "Cliente" Then
                        novoItem.SubItems.Add(RegCliente.Texto)
                    ElseIf Entidade.Tag = "Fornecedor" Then
                        novoItem.SubItems.Add(Me.RegFornecedor.Texto)
                    End If
                    ' The icon rule is the same as in the AbrirContrato branch. The end-date
                    ' subitem is added after this block, so it still lands at index 3.
                    If CBool(EstadoContrato.Tag) Then
                        duracao = CDate(DataFim.DateValue) - CDate(DataInicio.DateValue)
                        If Now.Date <= CDate(DataInicio.DateValue).AddDays(duracao.TotalDays * 0.9) Then
                            novoItem.ImageIndex = 0
                        ElseIf Now.Date > CDate(DataInicio.DateValue).AddDays(duracao.TotalDays * 0.9) And Now.Date <= CDate(DataFim.DateValue) Then
                            novoItem.ImageIndex = 1
                        Else
                            novoItem.ImageIndex = 2
                        End If
                    Else
                        novoItem.ForeColor = Color.Gray
                        novoItem.ImageIndex = 3
                    End If
                    novoItem.SubItems.Add(CDate(DataFim.DateValue).ToShortDateString())
                    ' Items.Add returns the inserted item, which is then selected, focused and
                    ' scrolled into view.
                    novoItem = Contratos.ListView.Items.Add(novoItem)
                    novoItem.Selected = True
                    novoItem.Focused = True
                    novoItem.EnsureVisible()
                    ' Each new contract appends an OR term to Contratos.CondImprimir so its print
                    ' filter also covers this contract. The client and supplier variants also
                    ' require CodTipEnt 'C' on Forneced or 'F' on Forneced_1.
                    If Entidade.Tag = "CenCusto" Then
                        Contratos.CondImprimir = Contratos.CondImprimir & "OR {Contratos.UltCodCon} = " & CStr(CodIntContrato) & " "
                    ElseIf Entidade.Tag = "Cliente" Then
                        Contratos.CondImprimir = Contratos.CondImprimir & "OR ({Contratos.UltCodCon} = " & CStr(CodIntContrato) & " AND {Forneced.CodTipEnt} = 'C') "
                    ElseIf Entidade.Tag = "Fornecedor" Then
                        Contratos.CondImprimir = Contratos.CondImprimir & "OR ({Contratos.UltCodCon} = " & CStr(CodIntContrato) & " AND {Forneced_1.CodTipEnt} = 'F') "
                    End If
                End If

                ' True means the Contratos update succeeded, whatever the form's Tag.
                Return True
            End If
        End If
        ' Reached when validation fails or the Contratos update reports failure.
        Return False
    End Function

End Class
