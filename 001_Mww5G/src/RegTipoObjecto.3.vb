' Drives the object-type editor form: stepping through the records listed in the selector window,
' settling pending edits before each move, removing causes, symptoms and organs from their lists,
' and rewriting the multilingual characteristic rows. Opening and navigation keep the form fields
' Reg (zero-based position) and TotalReg in step with the selector list LVParam, and every
' successful move reloads the record through LerTipoObjecto. The Aplicar button doubles as the
' pending-changes flag: deletions and organ edits enable it, and leaving a record or pressing OK
' while it is enabled leads to GravarTipoObjecto after a WIZ201 access check. Organ removal
' differs in that it deletes from the database at once, after refusing when dependent rows exist.
Imports ObsaRen

Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves to the first record of the selector list, or only beeps when Reg is already 0. All
    ''' four Move handlers share this pattern.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As System.Object, e As System.EventArgs) Handles MoveFirst.Click

        ' Sair starts True so that a form without pending edits moves straight away; the prompt
        ' below can only veto or allow the move.
        Dim Sair As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' OkCancel (1) plus AbortRetryIgnore (2) add up to the YesNoCancel value (3), so
                ' the prompt shows Yes, No and Cancel. Cancel stays on the record, No discards the
                ' edits by disabling Aplicar, and Yes tries to save first.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Sair = False
                    Case MsgBoxResult.No : Sair = True : Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        ' On Yes the move goes ahead only when access is granted and
                        ' GravarTipoObjecto returns True. A refused check or a failed save keeps
                        ' the user on the current record with the edits still pending.
                        Sair = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                            If GravarTipoObjecto() Then
                                Sair = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Sair Then
                ' Nothing assigned to an Integer gives 0, the first list index.
                Reg = Nothing
                ' Selecting, focusing and scrolling to the matching row keeps the selector window
                ' in step with the editor. The row's text becomes the code that LerTipoObjecto
                ' loads.
                With Principal.SelTiposObjectos.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodTipoObjecto = .Text
                End With
                LerTipoObjecto()
                ' Reg is zero-based, so the counter shows it plus one; for example, Reg 0 with 12
                ' records reads "1 / 12".
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, but the target is the last index, TotalReg - 1. It beeps when
    ''' already there.
    ''' </summary>
    Private Sub MoveLast_Click(sender As System.Object, e As System.EventArgs) Handles MoveLast.Click

        Dim Sair As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Sair = False
                    Case MsgBoxResult.No : Sair = True : Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Sair = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                            If GravarTipoObjecto() Then
                                Sair = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Sair Then
                Reg = TotalReg - 1
                With Principal.SelTiposObjectos.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodTipoObjecto = .Text
                End With
                LerTipoObjecto()
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same flow, advancing one row. The guard against TotalReg - 1 keeps Reg + 1 inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(sender As System.Object, e As System.EventArgs) Handles MoveNext.Click

        Dim Sair As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Sair = False
                    Case MsgBoxResult.No : Sair = True : Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Sair = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                            If GravarTipoObjecto() Then
                                Sair = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Sair Then
                Reg += 1
                With Principal.SelTiposObjectos.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodTipoObjecto = .Text
                End With
                LerTipoObjecto()
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same flow, stepping back one row. The guard against 0 keeps Reg - 1 from going negative.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As System.Object, e As System.EventArgs) Handles MovePrevious.Click

        Dim Sair As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Sair = False
                    Case MsgBoxResult.No : Sair = True : Aplicar.Enabled = False
                    Case MsgBoxResult.Yes
                        Sair = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                            If GravarTipoObjecto() Then
                                Sair = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If
            If Sair Then
                Reg -= 1
                With Principal.SelTiposObjectos.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodTipoObjecto = .Text
                End With
                LerTipoObjecto()
                Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' When the organ list has focus, OK opens the selected organ instead of closing the dialog.
    ''' Otherwise the form's Tag chooses between saving an existing record and inserting a new one.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click

        If LVOrgaos.Focused Then
            ' The count converts to Boolean, so any selection counts as True and an empty one does
            ' nothing.
            If LVOrgaos.SelectedItems.Count Then AbrirTipoObjectoOrgao()
        Else
            ' Moving focus onto the button first makes the control being edited lose focus, so its
            ' Leave and Validating handling runs before the values are saved.
            OK.Focus()
            ' For an existing record a save is attempted only when edits are pending; without them
            ' OK just closes with DialogResult.OK. If access is refused, the dialog stays open in
            ' every mode.
            If Tag = "AlterarTipoObjecto" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                    If Aplicar.Enabled Then
                        If GravarTipoObjecto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                    Else
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
            ' Both inclusion modes go through IncluirTipoObjecto, and the dialog closes only when
            ' it returns True.
            If Tag = "IncluirTipoObjecto" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                    If IncluirTipoObjecto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
            If Tag = "RepetirTipoObjecto" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
                    If IncluirTipoObjecto() Then DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    Private Sub TB1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TB1.SelectedIndexChanged

        ' The Abrir button is shown only on the third tab, index 2.
        Abrir.Visible = (TB1.SelectedIndex = 2)

    End Sub

    ''' <summary>
    ''' Opens the record currently selected in the selector list and sets the Reg and TotalReg
    ''' values the Move handlers depend on. A selection must exist there, because SelectedItems(0)
    ''' throws on an empty selection.
    ''' </summary>
    Public Sub AbrirTipoObjecto()

        ' Codigo.Text identifies the record's rows in the database (GravarCaracteristicas deletes
        ' by it), so it is locked while an existing record is edited.
        Codigo.ReadOnly = True

        With Principal.SelTiposObjectos.LVParam
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodTipoObjecto = .SelectedItems(0).Text
        End With

        Registo.Text = (Reg + 1).ToString & " / " & TotalReg.ToString

        LerTipoObjecto()

    End Sub

    ''' <summary>
    ''' Opens the selected organ in a modal Reg1 dialog. The organ is found in DscOrgaos by matching
    ''' CodCaract against the list row's Tag.
    ''' </summary>
    Public Sub AbrirTipoObjectoOrgao()

        ' AndAlso short-circuits, so SelectedItems(0) is read only when a row is selected. A row
        ' without a matching DscOrgaos entry gets the same message as no selection.
        If LVOrgaos.SelectedItems.Count AndAlso DscOrgaos.FirstOrDefault(Function(X) X.CodCaract = LVOrgaos.SelectedItems(0).Tag) IsNot Nothing Then

            With New Reg1 With {.Tag = "AlterarOrgão"}
                .DscOrgao.Add(DscOrgaos.FirstOrDefault(Function(X) X.CodCaract = LVOrgaos.SelectedItems(0).Tag))
                .ShowDialog()
            End With

            ' RegAlterado is read after the dialog closes as the sign that something changed. It
            ' is cleared so a later dialog starts fresh, and the change is recorded as pending by
            ' enabling Aplicar.
            If RegAlterado Then
                Aplicar.Enabled = True
                RegAlterado = False
            End If

        Else

            MsgBox(Funções.LoadString("F1641"), vbInformation, Funções.LoadString("F0020"))

        End If

        ' Focus returns to the organ list in every branch, so keyboard work can continue there.
        LVOrgaos.Select()
        LVOrgaos.Focus()

    End Sub

    ''' <summary>
    ''' Resets DscCaracteristicas to exactly 40 blank entries with CodCaract 0 to 39.
    ''' GravarCaracteristicas stores them as CodCarTip 1 to 40.
    ''' </summary>
    Public Sub CarregarCaracteristicas()

        Dim x As Integer

        DscCaracteristicas.Clear()
        For x = 0 To 39
            DscCaracteristicas.Add(New DscTipoObjecto With {.CodCaract = x})
        Next

    End Sub

    ''' <summary>
    ''' Removes the selected cause after a confirmation whose default button is No (DefaultButton2).
    ''' The list row is removed only if Causas.Remove reports success. Nothing is written to the
    ''' database here; enabling Aplicar marks the change as pending.
    ''' </summary>
    Public Sub ExcluirTipoObjectoCausa()

        With LVCausas
            If .SelectedItems.Count Then
                If MsgBox(Funções.LoadString("F1629") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    If Causas.Remove(.SelectedItems(0).Text) Then
                        ' This local Reg shadows the form's navigation field, so the record
                        ' position used by the Move handlers stays untouched.
                        Dim Reg As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Reg)
                        If .Items.Count Then
                            ' Keeps a selection at the same position, or on the new last row when
                            ' the last row was removed. For example, removing index 2 of 3 leaves
                            ' 2 rows and selects index 1, while removing index 0 selects the row
                            ' that moved up into index 0.
                            If .Items.Count <= Reg Then Reg = .Items.Count - 1
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F1623"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Deletes the selected organ. Organs with CodCaract of 0 or more are first checked against
    ''' dependent data, in order. The first dependency found shows its own dialog or message and
    ''' blocks the deletion, and MostrarMensagem skips the remaining checks.
    ''' </summary>
    Public Sub ExcluirTipoObjectoOrgao()

        Dim CodOrgao As String = String.Empty
        Dim RegDscOrgao As New DscTipoObjecto
        Dim Reg As Integer = -1
        Dim MostrarMensagem As Boolean = False

        With LVOrgaos
            If .SelectedItems.Count Then

                ' When no DscOrgaos entry matches the row's Tag, RegDscOrgao becomes Nothing and
                ' the method ends without a message or any change.
                RegDscOrgao = DscOrgaos.FirstOrDefault(Function(X) X.CodCaract = .SelectedItems(0).Tag)

                If RegDscOrgao IsNot Nothing Then

                    ' Entries with a negative CodCaract skip every dependency check and the
                    ' database delete. They are only removed from the in-memory list and the list
                    ' view.
                    If RegDscOrgao.CodCaract >= 0 Then

                        ' Calibra rows that reference the organ are listed in an ApagarRegisto
                        ' dialog. The condition is appended starting with AND, so the base query
                        ' text must already end in an open WHERE clause followed by whitespace.
                        Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.UltAptOrg = " & CStr(.SelectedItems(0).Tag))
                            If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                                With New ApagarRegisto With {.Tag = "Calibra"}
                                    .LBErro.Text = Funções.LoadString("F1682") & Environment.NewLine & Environment.NewLine & LVOrgaos.SelectedItems(0).Text
                                    .DS = DS
                                    .ShowDialog()
                                End With
                                MostrarMensagem = True
                            End If
                            DS.Clear()
                        End Using

                        If Not MostrarMensagem Then
                            ' Second check: request rows whose PTs.UltAptOrg points at the organ,
                            ' listed the same way.
                            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMan & "AND PTs.UltAptOrg = " & CStr(.SelectedItems(0).Tag))
                                If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                                    With New ApagarRegisto With {.Tag = "Pedidos"}
                                        .LBErro.Text = Funções.LoadString("F1683") & Environment.NewLine & Environment.NewLine & LVOrgaos.SelectedItems(0).Text
                                        .DS = DS
                                        .ShowDialog()
                                    End With
                                    MostrarMensagem = True
                                End If
                                DS.Clear()
                            End Using
                        End If

                        If Not MostrarMensagem Then
                            ' Third check: article masters whose CodArtigo appears in Auxpeca with
                            ' this organ. This fragment brings its own WHERE, unlike the two
                            ' before it.
                            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoMestreArtigos & "WHERE MestreArtigos.CodArtigo IN (SELECT CodArtigo FROM Auxpeca WHERE UltAptOrg = " & CStr(.SelectedItems(0).Tag) & ")")
                                If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                                    With New ApagarRegisto With {.Tag = "MestreArtigos"}
                                        .LBErro.Text = Funções.LoadString("F2210") & Environment.NewLine & Environment.NewLine & LVOrgaos.SelectedItems(0).Text
                                        .DS = DS
                                        .ShowDialog()
                                    End With
                                    MostrarMensagem = True
                                End If
                                DS.Clear()
                            End Using
                        End If

                        If Not MostrarMensagem Then
                            ' The three FMEA tables only produce a warning message, with no
                            ' listing dialog. Fmea01 and Fmea02 share the text key F2879.
                            Using DS As DataSet = Funções.BDSelect("SELECT UltAptOrg FROM Fmea WHERE UltAptOrg = " & CStr(.SelectedItems(0).Tag))
                                If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                                    MsgBox(Funções.LoadString("F2884"), vbExclamation, Funções.LoadString("F0020"))
                                    MostrarMensagem = True
                                End If
                                DS.Clear()
                            End Using
                        End If

                        If Not MostrarMensagem Then
                            Using DS As DataSet = Funções.BDSelect("SELECT UltAptOrg FROM Fmea01 WHERE UltAptOrg = " & CStr(.SelectedItems(0).Tag))
                                If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                                    MsgBox(Funções.LoadString("F2879"), vbExclamation, Funções.LoadString("F0020"))
                                    MostrarMensagem = True
                                End If
                                DS.Clear()
                            End Using
                        End If

                        If Not MostrarMensagem Then
                            Using DS As DataSet = Funções.BDSelect("SELECT UltAptOrg FROM Fmea02 WHERE UltAptOrg = " & CStr(.SelectedItems(0).Tag))
                                If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                                    MsgBox(Funções.LoadString("F2879"), vbExclamation, Funções.LoadString("F0020"))
                                    MostrarMensagem = True
                                End If
                                DS.Clear()
                            End Using
                        End If

                    End If

                    If Not MostrarMensagem Then

                        ' The confirmation defaults to No. For a stored organ the Orgaos row is
                        ' deleted right away, and Reg stays -1 if BDDelete fails, which leaves
                        ' both the list and DscOrgaos unchanged.
                        If MsgBox(Funções.LoadString("F1644") & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then

                            If RegDscOrgao.CodCaract >= 0 Then
                                If Funções.BDDelete("DELETE FROM Orgaos WHERE UltAptOrg = " & CStr(.SelectedItems(0).Tag)) Then Reg = .SelectedItems(0).Index
                            Else
                                Reg = .SelectedItems(0).Index
                            End If

                            ' DscOrgaos and the list view are updated only after a successful
                            ' delete (or for an unsaved entry). The neighbouring row is then
                            ' selected, as in the cause deletion.
                            If Reg <> -1 Then
                                DscOrgaos.Remove(RegDscOrgao)
                                .Items.RemoveAt(Reg)
                                If .Items.Count Then
                                    If .Items.Count <= Reg Then Reg = .Items.Count - 1
                                    .Items(Reg).Selected = True
                                    .Items(Reg).Focused = True
                                End If
                                Aplicar.Enabled = True
                            End If

                        End If

                    End If

                End If

            Else

                MsgBox(Funções.LoadString("F1641"), vbInformation, Funções.LoadString("F0020"))

            End If
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Same flow as ExcluirTipoObjectoCausa, using LVSintomas and the Sintomas collection.
    ''' </summary>
    Public Sub ExcluirTipoObjectoSintoma()

        With LVSintomas
            If .SelectedItems.Count Then
                If MsgBox(Funções.LoadString("F1637") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    If Sintomas.Remove(.SelectedItems(0).Text) Then
                        Dim Reg As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Reg)
                        If .Items.Count Then
                            If .Items.Count <= Reg Then Reg = .Items.Count - 1
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F1631"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Rewrites the characteristics of the current type. All TipObjetoCaract rows for Codigo.Text
    ''' are deleted, and only if that delete reports success are the DscCaracteristicas entries
    ''' inserted again.
    ''' </summary>
    Public Sub GravarCaracteristicas()

        If Funções.BDDelete("DELETE FROM TipObjetoCaract WHERE CodTipObj = '" & Funções.FixString(Codigo.Text) & "'") Then

            ' The insert strategy depends on the database engine: JET gets one parameterised
            ' insert per entry, and SQL gets a single multi-row statement.
            Select Case Propriedades.MotorBD
                Case "JET"
                    ' There are 23 parameters, indices 0 to 22: the type code, the characteristic
                    ' number and 21 description columns. The array is built once; only the values
                    ' at indices 1 to 22 change per entry, so the code in index 0 is shared by
                    ' every row.
                    Dim Parametros(22) As Functions.Param
                    Parametros(0).Campo = "CodTipObj" : Parametros(0).Tipo = DbType.String : Parametros(0).Valor = Codigo.Text
                    ' CodCarTip receives CodCaract + 1, so entry 0 is stored as characteristic 1.
                    Parametros(1).Campo = "CodCarTip" : Parametros(1).Tipo = DbType.Double
                    Parametros(2).Campo = "DscCarTipBA" : Parametros(2).Tipo = DbType.String
                    Parametros(3).Campo = "DscCarTipBR" : Parametros(3).Tipo = DbType.String
                    Parametros(4).Campo = "DscCarTipCN" : Parametros(4).Tipo = DbType.String
                    Parametros(5).Campo = "DscCarTipCZ" : Parametros(5).Tipo = DbType.String
                    Parametros(6).Campo = "DscCarTipDE" : Parametros(6).Tipo = DbType.String
                    Parametros(7).Campo = "DscCarTipEN" : Parametros(7).Tipo = DbType.String
                    Parametros(8).Campo = "DscCarTipES" : Parametros(8).Tipo = DbType.String
                    Parametros(9).Campo = "DscCarTipFR" : Parametros(9).Tipo = DbType.String
                    Parametros(10).Campo = "DscCarTipHR" : Parametros(10).Tipo = DbType.String
                    Parametros(11).Campo = "DscCarTipHU" : Parametros(11).Tipo = DbType.String
                    Parametros(12).Campo = "DscCarTipIT" : Parametros(12).Tipo = DbType.String
                    Parametros(13).Campo = "DscCarTipNL" : Parametros(13).Tipo = DbType.String
                    Parametros(14).Campo = "DscCarTipNO" : Parametros(14).Tipo = DbType.String
                    Parametros(15).Campo = "DscCarTipPL" : Parametros(15).Tipo = DbType.String
                    ' The unsuffixed DscCarTip column receives the Portuguese text DescricaoPT, so
                    ' this mapping and the value assignments below must stay aligned index by
                    ' index.
                    Parametros(16).Campo = "DscCarTip" : Parametros(16).Tipo = DbType.String
                    Parametros(17).Campo = "DscCarTipRO" : Parametros(17).Tipo = DbType.String
                    Parametros(18).Campo = "DscCarTipRU" : Parametros(18).Tipo = DbType.String
                    Parametros(19).Campo = "DscCarTipSA" : Parametros(19).Tipo = DbType.String
                    Parametros(20).Campo = "DscCarTipSR" : Parametros(20).Tipo = DbType.String
                    Parametros(21).Campo = "DscCarTipTH" : Parametros(21).Tipo = DbType.String
                    Parametros(22).Campo = "DscCarTipVN" : Parametros(22).Tipo = DbType.String
                    ' The wait cursor covers the row-by-row inserts and is restored after the
                    ' loop.
                    Cursor = Cursors.WaitCursor
                    For Each RegDescricao In DscCaracteristicas
                        With RegDescricao
                            Parametros(1).Valor = .CodCaract + 1
                            Parametros(2).Valor = .DescricaoBA
                            Parametros(3).Valor = .DescricaoBR
                            Parametros(4).Valor = .DescricaoCN
                            Parametros(5).Valor = .DescricaoCZ
                            Parametros(6).Valor = .DescricaoDE
                            Parametros(7).Valor = .DescricaoEN
                            Parametros(8).Valor = .DescricaoES
                            Parametros(9).Valor = .DescricaoFR
                            Parametros(10).Valor = .DescricaoHR
                            Parametros(11).Valor = .DescricaoHU
                            Parametros(12).Valor = .DescricaoIT
                            Parametros(13).Valor = .DescricaoNL
                            Parametros(14).Valor = .DescricaoNO
                            Parametros(15).Valor = .DescricaoPL
                            Parametros(16).Valor = .DescricaoPT
                            Parametros(17).Valor = .DescricaoRO
                            Parametros(18).Valor = .DescricaoRU
                            Parametros(19).Valor = .DescricaoSA
                            Parametros(20).Valor = .DescricaoSR
                            Parametros(21).Valor = .DescricaoTH
                            Parametros(22).Valor = .DescricaoVN
                            Funções.BDInserir("TipObjetoCaract", Parametros)
                        End With
                    Next
                    Cursor = Cursors.Default
                Case "SQL"
                    ' Builds one value tuple per entry: the first is prefixed "VALUES (N'" and
                    ' each later one ", (N'". The N prefix marks Unicode literals for SQL Server,
                    ' each text passes through FixString before being quoted, and CodCaract + 1
                    ' goes in as a plain number.
                    Dim SQLValues As String = ""
                    For Each RegDescricao In DscCaracteristicas
                        With RegDescricao
                            SQLValues &= If(SQLValues = "", "VALUES (N'", ", (N'") & Funções.FixString(Codigo.Text) & "', " & CStr(.CodCaract + 1) & ", N'" & Funções.FixString(.DescricaoBA) & "', N'" &
                                            Funções.FixString(.DescricaoBR) & "', N'" &
                                            Funções.FixString(.DescricaoCN) & "', N'" &
                                            Funções.FixString(.DescricaoCZ) & "', N'" &
                                            Funções.FixString(.DescricaoDE) & "', N'" &
                                            Funções.FixString(.DescricaoEN) & "', N'" &
                                            Funções.FixString(.DescricaoES) & "', N'" &
                                            Funções.FixString(.DescricaoFR) & "', N'" &
                                            Funções.FixString(.DescricaoHR) & "', N'" &
                                            Funções.FixString(.DescricaoHU) & "', N'" &
                                            Funções.FixString(.DescricaoIT) & "', N'" &
                                            Funções.FixString(.DescricaoNL) & "', N'" &
                                            Funções.FixString(.DescricaoNO) & "', N'" &
                                            Funções.FixString(.DescricaoPL) & "', N'" &
                                            Funções.FixString(.DescricaoPT) & "', N'" &
                                            Funções.FixString(.DescricaoRO) & "', N'" &
                                            Funções.FixString(.DescricaoRU) & "', N'" &
                                            Funções.FixString(.DescricaoSA) & "', N'" &
                                            Funções.FixString(.DescricaoSR) & "', N'" &
                                            Funções.FixString(.DescricaoTH) & "', N'" &
                                            Funções.FixString(.DescricaoVN) & "')"
                        End With
                    Next
                    ' The column list is prepended once the loop ends, and its order must match
                    ' each tuple, including DscCarTip taking the PT text between PL and RO. With
                    ' the 40 entries from CarregarCaracteristicas, this is one INSERT of 40 rows,
                    ' within SQL Server's limit of 1000 rows per VALUES list.
                    SQLValues = "INSERT INTO TipObjetoCaract (CodTipObj, CodCarTip, DscCarTipBA, DscCarTipBR, DscCarTipCN, DscCarTipCZ, DscCarTipDE, DscCarTipEN, DscCarTipES, DscCarTipFR, DscCarTipHR, DscCarTipHU, DscCarTipIT, DscCarTipNL, DscCarTipNO, DscCarTipPL, DscCarTip, DscCarTipRO, DscCarTipRU, DscCarTipSA, DscCarTipSR, DscCarTipTH, DscCarTipVN) " & SQLValues
                    Funções.BDInserir(SQLValues)
            End Select

        End If

    End Sub

End Class
