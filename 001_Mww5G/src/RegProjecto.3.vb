' Menu, list and navigation handlers for the project form, which act on the work orders shown in
' LVOT and on the project currently loaded. Issuing and closing work orders build an IN list from
' each selected item's Tag, read or check rows of Calibra and TarefasOts, then write new status
' fields one order at a time with Funções.BDActualizar. After each successful write the order is
' logged through Trabalhos and its list row is updated. The project state is then re-evaluated and
' Aplicar is enabled, which marks the form as having unsaved changes. The navigation handlers move
' Reg through Projectos.ListView, and they ask to save first while Aplicar is enabled.
Imports ObsaRen

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

#Region "MENU IMPRIMIR OTS"

    Private Sub EmitirMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EmitirMenuItem.Click
        ' Parar is reused: it first holds the quoted list of order codes and then the whole SELECT
        ' text.
        Dim Parar As String = String.Empty, OTs As New DataSet, Cont As Integer = 0
        Dim Rows() As DataRow, Campos(7) As Functions.Param, RegOTT As OTTempos
        Dim Aviso As String = String.Empty

        'Validar acesso ao botão
        If VerificarAcesso("MAN006") AndAlso VerificarOTSBloqueadas() Then

            'Validar estado das OT
            Aviso = Funções.LoadString("F4001") & Environment.NewLine & Environment.NewLine
            ' The confirmation lists at most 11 orders, because Cont runs from 0 to 10. For
            ' example, with 15 selected orders it shows the first 11 and then appends "15"
            ' followed by the F3016 text.
            For Each Item As ListViewItem In LVOT.SelectedItems
                If Cont <= 10 Then
                    Aviso = Aviso & " - " & Item.SubItems(1).Text & Environment.NewLine
                End If
                Cont += 1
            Next
            If Cont > 10 Then
                Aviso = Aviso & Environment.NewLine & LVOT.SelectedItems.Count & " " & Funções.LoadString("F3016")
            End If
            If MsgBox(Aviso, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                'Vai buscar as tarefas de execução
                RegOTT = Propriedades.OTTempos

                'Emitir data de inicio
                For Each Item As ListViewItem In LVOT.SelectedItems
                    ' Builds a comma-separated list of quoted codes, for example 'A', 'B', with
                    ' each Tag passed through Funções.FixString before it goes into the SQL.
                    Parar = Parar & If(Parar = "", "'", ", '") & Funções.FixString(CStr(Item.Tag)) & "'"
                Next
                If Parar <> "" Then
                    ' The creation date and criticality of every selected order are read in one
                    ' query, so the loop below can filter in memory instead of querying once per
                    ' order.
                    Parar = "SELECT CodOrdClb, DatProClb, CriOrdClb FROM Calibra WHERE CodOrdClb IN (" & Parar & ")"
                    OTs = Funções.BDSelect(Parar)
                End If

                'Actualizar estado
                For Each Item As ListViewItem In LVOT.SelectedItems
                    'Informação extra
                    If OTs.Tables.Count Then
                        ' This is an in-memory DataTable.Select filter on the code of the current
                        ' order. Rows holds its match, if any.
                        Rows = OTs.Tables(0).Select("CodOrdClb = '" & Funções.FixString(CStr(Item.Tag)) & "'")
                    Else
                        ' When Rows is Nothing, Rows.Length throws inside the Try blocks below.
                        ' The exception is swallowed, so the start date and the limit date stay
                        ' empty for that order.
                        Rows = Nothing
                    End If

                    ' The same Campos array is reused for every order, but all eight entries are
                    ' reassigned on each pass, so no value carries over from the previous order.
                    Campos(0).Campo = "StaOrdClb"
                    Campos(0).Tipo = DbType.String
                    Campos(0).Valor = "EM"

                    Campos(1).Campo = "DatEmiClb"
                    Campos(1).Tipo = DbType.DateTime
                    Campos(1).Valor = Now

                    Campos(2).Campo = "DatIniClb"
                    Campos(2).Tipo = DbType.DateTime
                    Campos(2).Valor = ""
                    ' When OTParam.DataEmissao is 0, the start date is copied from the order's
                    ' DatProClb, or is empty if that is null. Any other setting stamps the current
                    ' time.
                    If OTParam.DataEmissao = 0 Then
                        Try
                            If Rows.Length Then
                                Campos(2).Valor = If(Rows(0).IsNull("DatProClb"), "", Rows(0).Item("DatProClb"))
                            End If
                        Catch ex As Exception
                        End Try
                    Else
                        Campos(2).Valor = Now
                    End If

                    Campos(3).Campo = "DatLimExe"
                    Campos(3).Tipo = DbType.DateTime
                    Campos(3).Valor = ""
                    'Prioridades
                    Try
                        If Rows.Length Then
                            ' CriOrdClb 0, 1, 2 and 3 choose the Critico, Prioritario, Urgente and
                            ' Normal hour offsets of OTTempos. For example, a start of 10:00 with
                            ' CriOrdClb = 1 and Prioritario = 24 gives a limit of 10:00 the next
                            ' day. A zero offset, a non-date start or any other CriOrdClb value
                            ' leaves the limit empty.
                            If Not Rows(0).IsNull("CriOrdClb") AndAlso Rows(0).Item("CriOrdClb") = 0 Then
                                If CDbl(RegOTT.Critico) <> 0 And IsDate(Campos(2).Valor) Then
                                    Campos(3).Valor = CDate(Campos(2).Valor).AddHours(RegOTT.Critico)
                                End If
                            ElseIf Not Rows(0).IsNull("CriOrdClb") AndAlso Rows(0).Item("CriOrdClb") = 1 Then
                                If CDbl(RegOTT.Prioritario) <> 0 And IsDate(Campos(2).Valor) Then
                                    Campos(3).Valor = CDate(Campos(2).Valor).AddHours(RegOTT.Prioritario)
                                End If
                            ElseIf Not Rows(0).IsNull("CriOrdClb") AndAlso Rows(0).Item("CriOrdClb") = 2 Then
                                If CDbl(RegOTT.Urgente) <> 0 And IsDate(Campos(2).Valor) Then
                                    Campos(3).Valor = CDate(Campos(2).Valor).AddHours(RegOTT.Urgente)
                                End If
                            ElseIf Not Rows(0).IsNull("CriOrdClb") AndAlso Rows(0).Item("CriOrdClb") = 3 Then
                                If CDbl(RegOTT.Normal) <> 0 And IsDate(Campos(2).Valor) Then
                                    Campos(3).Valor = CDate(Campos(2).Valor).AddHours(RegOTT.Normal)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    Campos(4).Campo = "CodEmiFun"
                    Campos(4).Tipo = DbType.String
                    Campos(4).Valor = Principal.Utilizador.CodFuncionario

                    Campos(5).Campo = "DatEmiFun"
                    Campos(5).Tipo = DbType.DateTime
                    Campos(5).Valor = Now

                    Campos(6).Campo = "CodUpdFun"
                    Campos(6).Tipo = DbType.String
                    Campos(6).Valor = Principal.Utilizador.CodFuncionario

                    Campos(7).Campo = "DatUpdFun"
                    Campos(7).Tipo = DbType.DateTime
                    Campos(7).Valor = Now

                    ' Only the row whose CodOrdClb matches this item is updated. If the update
                    ' fails, no log entry is written, the execution dates are not refreshed and
                    ' the list row is left unchanged.
                    If Funções.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funções.FixString(CStr(Item.Tag)) & "'", Principal.Utilizador) Then
                        Trabalhos.LogOT(CStr(Item.Tag), Now, "EM", Principal.Utilizador.CodFuncionario)
                        'Actualizar datas de execução
                        Trabalhos.ActualizarOTDatasExecucao(CStr(Item.Tag))
                        ' Image index 3 and the F0418 text mark the item as issued in the list, so
                        ' the user does not need to reload.
                        Item.SubItems(3).Text = Funções.LoadString("F0418")
                        Item.ImageIndex = 3
                    End If
                Next
                ' Project-level state is re-evaluated only once, after all selected orders have
                ' been processed.
                OTs.Clear()

                VerificarEstadoProjectoOT()
                VerificarEstadoProjecto()
                Aplicar.Enabled = True
            End If
        End If

        ' Focus returns to the order list on every path, including when access is refused or the
        ' user answers No.
        LVOT.Select()
        LVOT.Focus()
    End Sub

#End Region

#Region "MENU FINALIZAR OTS"

    Private Sub EncerrarMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EncerrarMenuItem.Click
        Dim Campos(5) As Functions.Param, Aviso As String = String.Empty, Cont As Integer = 0
        Dim Encerrar As Boolean = True, MsgResult As MsgBoxResult
        ' Dt is created before the access check and disposed at the end of the method, and the
        ' method has no early exit, so it is released on every path.
        Dim Parar As String = String.Empty, Dt As New AlertasOT With {.Tag = "EncerrarOT"}

        'Validar acesso ao botão
        If VerificarAcesso("MAN011") AndAlso VerificarOTSBloqueadas() Then

            'Obter as ordens de trabalho
            For Each Item As ListViewItem In LVOT.SelectedItems
                ' The same quoted code list is first passed as an extra filter to the
                ' previous-task check and is then embedded in the pending-task query.
                Parar = Parar & If(Parar = "", "'", ", '") & Funções.FixString(CStr(Item.Tag)) & "'"
            Next

            'Validar tarefas anteriores
            If VerificarOTSTarefasPreviasFinais("AND TarefasOts.CodOrdClb IN (" & Parar & ") ") Then

                ' The two database engines differ only in how the false flag is written: False for
                ' JET and 0 for SQL.
                If (Propriedades.MotorBD = "JET") Then
                    Parar = "WHERE CodOrdClb IN (SELECT CodOrdClb FROM TarefasOts " _
                          & "WHERE CodOrdClb IN (" & Parar & ") AND RlzPlnMan = False GROUP BY CodOrdClb) "
                ElseIf (Propriedades.MotorBD = "SQL") Then
                    Parar = "WHERE CodOrdClb IN (SELECT CodOrdClb FROM TarefasOts " _
                          & "WHERE CodOrdClb IN (" & Parar & ") AND RlzPlnMan = 0 GROUP BY CodOrdClb) "
                End If
                ' Lists the selected orders that still have at least one TarefasOts row with
                ' RlzPlnMan not set, so the user can be warned before they are closed.
                Parar = "SELECT CodOrdClb, DscOrdClb FROM Calibra " & Parar & "ORDER BY CodOrdClb"
                Using Reg As DataSet = Funções.BDSelect(Parar)
                    If Reg.Tables.Count AndAlso Reg.Tables(0).Rows.Count Then
                        Aviso = Funções.LoadString("F2657") & Environment.NewLine & Environment.NewLine
                        Try
                            For Each DR As DataRow In Reg.Tables(0).Rows
                                ' As when issuing, at most 11 orders are listed. Past 10, the
                                ' total row count is appended before the closing question.
                                If Cont <= 10 Then
                                    If Not DR.IsNull("CodOrdClb") AndAlso DR.Item("CodOrdClb") <> "" Then
                                        Aviso = Aviso & " - " & DR.Item("CodOrdClb")
                                        If Not DR.IsNull("DscOrdClb") AndAlso DR.Item("DscOrdClb") <> "" Then
                                            Aviso = Aviso & " - " & DR.Item("DscOrdClb")
                                        End If
                                        Aviso = Aviso & Environment.NewLine
                                    End If
                                End If
                                Cont += 1
                            Next
                            If Cont > 10 Then
                                Aviso = Aviso & Environment.NewLine & Reg.Tables(0).Rows.Count & " " & Funções.LoadString("F0432") & ". " & Funções.LoadString("F1065")
                            Else
                                Aviso = Aviso & Environment.NewLine & Funções.LoadString("F1065")
                            End If
                            ' DefaultButton2 makes No the default answer. Answering No cancels the
                            ' close for every selected order, not only for the orders listed.
                            If MsgBox(Aviso, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                                Encerrar = False
                                Exit Try
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    Reg.Clear()
                End Using
                If Encerrar Then
                    'Perguntar se pretende finalizar as ordens de trabalho
                    If Propriedades.OTEncerrar Then
                        MsgResult = If(Dt.ShowDialog() = Windows.Forms.DialogResult.OK, MsgBoxResult.Yes, MsgBoxResult.No)
                    Else
                        MsgResult = MsgBoxResult.Yes
                    End If
                    If MsgResult = MsgBoxResult.Yes Then
                        'Actualizar estado
                        For Each Item As ListViewItem In LVOT.SelectedItems
                            Campos(0).Campo = "StaOrdClb"
                            Campos(0).Tipo = DbType.String
                            Campos(0).Valor = "HI"

                            Campos(1).Campo = "DatEncClb"
                            Campos(1).Tipo = DbType.DateTime
                            Campos(1).Valor = Now

                            Campos(2).Campo = "CodEncFun"
                            Campos(2).Tipo = DbType.String
                            Campos(2).Valor = Principal.Utilizador.CodFuncionario

                            Campos(3).Campo = "DatEncFun"
                            Campos(3).Tipo = DbType.DateTime
                            Campos(3).Valor = Now

                            Campos(4).Campo = "CodUpdFun"
                            Campos(4).Tipo = DbType.String
                            Campos(4).Valor = Principal.Utilizador.CodFuncionario

                            Campos(5).Campo = "DatUpdFun"
                            Campos(5).Tipo = DbType.DateTime
                            Campos(5).Valor = Now

                            ' Each order gets status HI, the closing date and the current user.
                            ' Unlike issuing, closing does not refresh the execution dates.
                            If Funções.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funções.FixString(CStr(Item.Tag)) & "'", Principal.Utilizador) Then
                                Trabalhos.LogOT(CStr(Item.Tag), Now, "HI", Principal.Utilizador.CodFuncionario)

                                ' A gray colour and image index 7 mark the order as closed in the
                                ' list.
                                Item.SubItems(3).Text = Funções.LoadString("F2943")
                                Item.ForeColor = Color.Gray
                                Item.ImageIndex = 7
                            End If
                        Next

                        VerificarEstadoProjectoOT()
                        VerificarEstadoProjecto()
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End If

        Dt.Dispose()

        LVOT.Select()
        LVOT.Focus()
    End Sub

#End Region

#Region "MENU EXCLUIR OTS"

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        'Verificar acesso ao botão
        If VerificarAcesso("MAN017") = False Then Exit Sub

        ' An empty selection is reported and stops here, so the removal routines are only called
        ' with at least one selected item.
        If LVOT.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ' The removal routine is chosen by project type. A type other than these three does
        ' nothing.
        If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
            ExcluirOTCriar()
        ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then
            ExcluirOTGerir()
        ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT Then
            ExcluirOTAgrupar()
        End If
    End Sub

#End Region

#Region "MENU TEXTBOX"

    Private Sub HoraProgramado_TextChanged(sender As Object, e As EventArgs) Handles HoraProgramado.TextChanged
        ' While Alterar is False, text changes neither enable Aplicar nor recalculate order
        ' states.
        If Alterar = False Then Exit Sub
        Aplicar.Enabled = True
        ' Only the scheduled time affects the order states. The start and end time handlers below
        ' only mark the form as changed.
        ActualizarEstadosOT()
    End Sub

    Private Sub HoraFim_TextChanged(sender As Object, e As EventArgs) Handles HoraFim.TextChanged, HoraInicio.TextChanged
        If Alterar = False Then Exit Sub
        Aplicar.Enabled = True
    End Sub

#End Region

#Region "MENU INCLUIR"

    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click
        ' The context menu is placed from the form's screen position plus the button's position,
        ' with fixed offsets.
        Dim Pos_X As Integer = Me.Location.X + Incluir.Location.X + 30
        Dim Pos_Y As Integer = Me.Location.Y + Incluir.Location.Y + 73

        CMIncluir.Show(Pos_X, Pos_Y)
    End Sub

    Private Sub IncluirOT_Click(sender As Object, e As EventArgs) Handles IncluirOT.Click, IncluirMenuItem.Click
        If VerificarAcesso("MAN017") = False Then Exit Sub

        ' Creating orders needs the extra MAN024 access and valid form data. Managing orders needs
        ' only valid data. Grouping orders needs neither check.
        If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
            If VerificarAcesso("MAN024") AndAlso ValidarDados() Then
                SeleccionarOTCriar()
            End If
        ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then
            If ValidarDados() Then
                SeleccionarOTGerir()
            End If
        ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT Then
            SeleccionarOTAgrupar()
        End If
    End Sub

    Private Sub IncluirRegArtigo_Click(sender As Object, e As EventArgs) Handles IncluirRegArtigo.Click, RegArtigoMenuItem.Click
        'Verificar acesso ao botão
        If VerificarAcesso("MAN017") = False Then Exit Sub

        IncluirRegistoArtigo()
    End Sub

    Private Sub IncluirRegMaoObra_Click(sender As Object, e As EventArgs) Handles IncluirRegMaoObra.Click, RegMaoObraMenuItem.Click
        'Verificar acesso ao botão
        If VerificarAcesso("MAN017") = False Then Exit Sub

        IncluirRegistoMaoObra()
    End Sub

    Private Sub IncluirRegOutros_Click(sender As Object, e As EventArgs) Handles IncluirRegOutros.Click, RegOutrosMenuItem.Click
        'Verificar acesso ao botão
        If VerificarAcesso("MAN017") = False Then Exit Sub

        IncluirRegistoOutro()
    End Sub

#End Region

#Region "LISTVIEWOT"

    Private Sub LVOT_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVOT.ColumnClick
        ' Columns 0 to 3 sort as text and columns 4 to 7 sort as numbers. A click on any other
        ' column keeps the previous Data and Numeric settings of CSOT.
        Select Case e.Column
            Case 0
                CSOT.Data = False
                CSOT.Numeric = False
            Case 1
                CSOT.Data = False
                CSOT.Numeric = False
            Case 2
                CSOT.Data = False
                CSOT.Numeric = False
            Case 3
                CSOT.Data = False
                CSOT.Numeric = False

            Case 4
                CSOT.Data = False
                CSOT.Numeric = True
            Case 5
                CSOT.Data = False
                CSOT.Numeric = True
            Case 6
                CSOT.Data = False
                CSOT.Numeric = True
            Case 7
                CSOT.Data = False
                CSOT.Numeric = True
        End Select

        ' Determinar se o valor clicado coincide com a coluna actual.
        If e.Column = CSOT.SortColumn Then
            CSOT.Order = If(CSOT.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSOT.SortColumn = e.Column
            CSOT.Order = SortOrder.Ascending
        End If

        ' The comparer is assigned again before Sort, so the list uses the settings just changed.
        LVOT.ListViewItemSorter = CSOT

        ' Ordenar
        LVOT.Sort()
    End Sub

    Private Sub LVOT_DoubleClick(sender As Object, e As EventArgs) Handles LVOT.DoubleClick
        If LVOT.SelectedItems.Count = 0 Then Exit Sub
        'Abrir
        AbrirOT()
    End Sub

    Private Sub LVOT_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVOT.ItemSelectionChanged
        ' Selection changes that happen while the list is not focused do not update the select-all
        ' checkbox.
        If LVOT.Focused = False Then Exit Sub

        ' All items selected shows Checked, some selected shows Indeterminate and none selected
        ' shows Unchecked. The F2459 text is used whenever anything is selected, and F2536 when
        ' nothing is.
        If LVOT.SelectedItems.Count <> 0 And LVOT.SelectedItems.Count = LVOT.Items.Count Then
            CBOTSel.CheckState = CheckState.Checked
            CBOTSel.Text = Funções.LoadString("F2459")
        ElseIf LVOT.SelectedItems.Count <> 0 And LVOT.SelectedItems.Count <> LVOT.Items.Count Then
            CBOTSel.CheckState = CheckState.Indeterminate
            CBOTSel.Text = Funções.LoadString("F2459")
        ElseIf LVOT.SelectedItems.Count = 0 Then
            CBOTSel.CheckState = CheckState.Unchecked
            CBOTSel.Text = Funções.LoadString("F2536")
        End If
    End Sub

#End Region

#Region "MOVE NEXT PREVIOUS"

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        Dim Continuar As Boolean = True

        ' Reg is the zero-based position of the current project, and TotalReg is the count. At the
        ' first position the handler only beeps.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            ' The two button flags add up to YesNoCancel, so the answers handled are Yes, No and
            ' Cancel. Yes saves first and moves only if access to MAN017 is granted and
            ' GravarProjecto succeeds. No discards the pending changes.
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso("MAN017") Then
                        If GravarProjecto() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
            End Select
        End If

        If Continuar Then
            Reg = 0
            Cursor = Cursors.WaitCursor

            ' The project list is kept in step and the project is reloaded only when the form was
            ' opened with the AbrirProjecto tag. Otherwise only the counter changes.
            If Me.Tag = "AbrirProjecto" Then
                With Projectos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntProjecto = CInt(.Items(Reg).Tag)
                    LerProjecto()
                End With
            End If

            ' The counter is shown one-based. For example, Reg = 0 with TotalReg = 5 shows 1 / 5.
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        Dim Continuar As Boolean = True

        ' At the last position, Reg = TotalReg - 1, so there is nothing further to move to and the
        ' handler only beeps.
        If Reg = (TotalReg - 1) Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso("MAN017") Then
                        If GravarProjecto() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
            End Select
        End If

        If Continuar Then
            ' Jumps straight to the last index. For example, with TotalReg = 5, Reg becomes 4 and
            ' the counter shows 5 / 5.
            Reg = TotalReg - 1
            Cursor = Cursors.WaitCursor

            If Me.Tag = "AbrirProjecto" Then
                With Projectos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    ' The project key is taken from the Tag of the list item, which LerProjecto
                    ' then uses to load that project.
                    CodIntProjecto = CInt(.Items(Reg).Tag)
                    LerProjecto()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        Dim Continuar As Boolean = True

        ' The same last-position guard as MoveLast keeps Reg + 1 within the items of the project
        ' list.
        If Reg = (TotalReg - 1) Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso("MAN017") Then
                        If GravarProjecto() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
            End Select
        End If

        If Continuar Then
            ' Moves one position forward. For example, from Reg = 2 with TotalReg = 5, Reg becomes
            ' 3 and the counter shows 4 / 5.
            Reg += 1
            Cursor = Cursors.WaitCursor

            If Me.Tag = "AbrirProjecto" Then
                With Projectos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntProjecto = CInt(.Items(Reg).Tag)
                    LerProjecto()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = True

        ' The first-position guard keeps Reg - 1 from going below zero.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso("MAN017") Then
                        If GravarProjecto() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
            End Select
        End If

        If Continuar Then
            ' Moves one position back. The list item at the new index is then selected, focused
            ' and scrolled into view before the project loads.
            Reg -= 1
            Cursor = Cursors.WaitCursor

            If Me.Tag = "AbrirProjecto" Then
                With Projectos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntProjecto = CInt(.Items(Reg).Tag)
                    LerProjecto()
                End With
            End If

            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            Cursor = Cursors.Default
        End If
    End Sub

#End Region

End Class
