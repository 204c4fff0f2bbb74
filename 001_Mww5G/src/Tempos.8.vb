' Adds, deletes, selects and prints time records (operating time, required time and
' unavailability) for the object or system chosen on this form. Each Incluir method opens a
' registration dialog seeded from CodEntidade, then refreshes the status count and focus of
' LVTempos. Each Excluir method confirms the deletion and reads the selected row by its key in the
' list item's Tag. It then updates related rows and deletes dependent rows by record type, and
' only then deletes the row itself and removes it from the list. VerificarAbrir picks the view
' from the form's Tag, and the Imprimir methods pass the current condition, filter and order to
' the print form.
Imports WindowsControl

Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

#Region "Declarações Gerais"

#End Region

#Region "Funções Nested"

#End Region

#Region "Procedimentos Nested"

#Region "Objecto"
#Region "Tempo Funcionamento"
    ''' <summary>
    ''' Opens the operating-time dialog to add a record for the current object, then refreshes this
    ''' form's status line from LVTempos.
    ''' </summary>
    Public Sub IncluirTempoFuncionamentoObjecto()
        Dim ofTempoFunc As New RegTempoFunc
        ' The dialog gets its mode as a Tag string, and this form's CodEntidade key (Tag) and
        ' caption (Text) are copied into the dialog's own CodEntidade control before it opens.
        ofTempoFunc.Tag = "IncluirObjectosFunc"
        '======================================================================
        ofTempoFunc.CodEntidade.Tag = CodEntidade.Tag
        ofTempoFunc.CodEntidade.Text = CodEntidade.Text
        ofTempoFunc.ShowDialog()
        ' ShowDialog blocks until the dialog closes; DoEvents then lets pending window messages
        ' run before the list count is read.
        Application.DoEvents()
        ' NObjectos is set to True after every include dialog, whatever the dialog's result;
        ' SeleccionarObjecto is the place that resets it to False.
        NObjectos = True

        With LVTempos
            ' The count is read only after the modal dialog has returned, and an empty list clears
            ' the label instead of showing "0".
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")         '«Tempo(s) de Funcionamento»
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected operating-time record after confirmation, first updating and deleting
    ''' the rows tied to it according to its CodTipReg ("P", "S" or "O", in either case). The row
    ''' itself is deleted last, and only if every earlier step succeeded.
    ''' </summary>
    Public Sub ExcluirTempoFuncionamento()
        Dim I As Integer = -1
        Dim StrModelo As String = String.Empty
        Dim StrSistema As String = String.Empty
        Dim Str As String = String.Empty
        Dim StrObjectos As String = String.Empty
        Dim Ind As Integer
        ' One parameter naming the DatUltTfc date column, reused for every BDActualizar call below
        ' on Options, Sistemas and Objectos.
        Dim campos(0) As ObsaRen.Functions.Param
        Dim Apagar As Boolean = False
        Dim StrTemp As String = String.Empty

        With LVTempos
            If .SelectedItems.Count <> 0 Then
                ' Only the first selected item is acted on; DefaultButton2 makes "No" the default
                ' answer, so pressing Enter does not delete.
                If MsgBox(Funções.LoadString("F1471") & " " & .SelectedItems(0).Text & " " & Funções.LoadString("F0362").ToLower & " " & .SelectedItems(0).SubItems(1).Text & " ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Cursor = Cursors.WaitCursor
                    ' The list item's Tag holds the UltAptTmp key of the record, which is
                    ' concatenated straight into the SQL text.
                    Str = "SELECT UltPaiTmp, CodTipReg, CodSistem, CodObjeto FROM TempoFunc WHERE UltAptTmp = " & .SelectedItems(0).Tag
                    DS = Funções.BDSelect(Str)
                    ' If no row comes back, control falls to Fim with Apagar still False, so
                    ' nothing is deleted.
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' With a null CodTipReg no related rows are touched, but Apagar still
                            ' becomes True and the record itself is deleted.
                            If Not DS.Tables(0).Rows(0).IsNull("CodTipReg") Then
                                campos(0).Campo = "DatUltTfc"
                                campos(0).Tipo = DbType.DateTime
                                campos(0).Valor = ""

                                ' Type "P" is a parent record: the Options date is updated with no
                                ' condition, then every system and object whose TempoFunc row has
                                ' this record as UltPaiTmp.
                                If DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper = "P" Then
                                    Funções.BDActualizar("Options", campos, "")
                                    StrSistema = "SELECT CodSistem FROM TempoFunc WHERE (CodTipReg = 'S' OR CodTipReg = 's') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                    StrSistema = "CodSistem IN (" & StrSistema & ")"
                                    Funções.BDActualizar("Sistemas", campos, StrSistema)
                                    StrObjectos = "SELECT CodObjeto FROM TempoFunc WHERE (CodTipReg = 'O' OR CodTipReg = 'o') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                    StrObjectos = "CodObjeto IN (" & StrObjectos & ")"
                                    Funções.BDActualizar("Objectos", campos, StrObjectos)
                                    ' The child rows are deleted only after the two updates,
                                    ' because those updates select their targets from these same
                                    ' child rows.
                                    Str = "DELETE FROM TempoFunc WHERE UltPaiTmp = " & .SelectedItems(0).Tag
                                    ' A failed delete jumps to Fim with Apagar False, leaving the
                                    ' selected record in place.
                                    If Not Funções.BDDelete(Str) Then GoTo Fim
                                End If

                                ' Type "S": the system's own Sistemas row is updated first, then
                                ' its subsystems and objects under the same parent are handled.
                                If DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper = "S" AndAlso Not DS.Tables(0).Rows(0).IsNull("CodSistem") Then
                                    StrModelo = DS.Tables(0).Rows(0).Item("CodSistem")
                                    StrSistema = "CodSistem = '" & Funções.FixString(StrModelo) & "'"
                                    Funções.BDActualizar("Sistemas", campos, StrSistema)
                                    If Not DS.Tables(0).Rows(0).IsNull("UltPaiTmp") Then
                                        I = DS.Tables(0).Rows(0).Item("UltPaiTmp")
                                        If I = -1 Then GoTo SairNivel

                                        ' The search pattern is built from the system code plus a
                                        ' dot, so for CodSistem "A1" the LIKE matches use
                                        ' ValidarTextoPesquisa("A1.").
                                        StrTemp = Funções.ValidarTextoPesquisa(StrModelo & ".")

                                        ' Only sibling system rows under the same parent whose
                                        ' code matches the pattern are updated and then deleted.
                                        StrSistema = "SELECT CodSistem FROM TempoFunc WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'S' OR CodTipReg = 's') AND CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        StrSistema = "CodSistem IN (" & StrSistema & ")"
                                        Funções.BDActualizar("Sistemas", campos, StrSistema)
                                        Str = "DELETE FROM TempoFunc WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'S' OR CodTipReg = 's') AND CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        If Not Funções.BDDelete(Str) Then GoTo Fim

                                        ' Objects are matched in two levels: the inner query finds
                                        ' objects whose system is this system or matches the
                                        ' pattern, and the outer one keeps only those with an "O"
                                        ' row under the same parent.
                                        StrObjectos = "SELECT CodObjeto FROM Objectos WHERE CodSistem = '" & Funções.FixString(StrModelo) & "' OR CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        StrObjectos = "SELECT CodObjeto FROM TempoFunc WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'O' OR CodTipReg = 'o') AND CodObjeto IN (" & StrObjectos & ")"
                                        StrObjectos = "CodObjeto IN (" & StrObjectos & ")"
                                        Funções.BDActualizar("Objectos", campos, StrObjectos)
                                        ' The same object set is rebuilt for the delete because
                                        ' Str was overwritten; the updates run before the delete
                                        ' for the same reason as above.
                                        Str = "SELECT CodObjeto FROM Objectos WHERE CodSistem = '" & Funções.FixString(StrModelo) & "' OR CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        Str = "DELETE FROM TempoFunc WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'O' OR CodTipReg = 'o') AND CodObjeto IN (" & Str & ")"
                                        If Funções.BDDelete(Str) = False Then GoTo Fim
                                    Else
                                        ' With no UltPaiTmp the system record is treated like a
                                        ' parent: its direct child systems and objects are updated
                                        ' and deleted, as in the "P" case.
                                        StrSistema = "SELECT CodSistem FROM TempoFunc WHERE (CodTipReg = 'S' OR CodTipReg = 's') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                        StrSistema = "CodSistem IN (" & StrSistema & ")"
                                        Funções.BDActualizar("Sistemas", campos, StrSistema)
                                        StrObjectos = "SELECT CodObjeto FROM TempoFunc WHERE (CodTipReg = 'O' OR CodTipReg = 'o') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                        StrObjectos = "CodObjeto IN (" & StrObjectos & ")"
                                        Funções.BDActualizar("Objectos", campos, StrObjectos)
                                        Str = "DELETE FROM TempoFunc WHERE UltPaiTmp = " & .SelectedItems(0).Tag
                                        If Not Funções.BDDelete(Str) Then GoTo Fim
                                    End If
                                End If
' Reached normally or from the I = -1 jump; CodTipReg is a single value, so only one of the three
' type branches does any work.
SairNivel:

                                ' Type "O" has no children, so only the object's own Objectos row
                                ' is updated.
                                If DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper = "O" AndAlso Not DS.Tables(0).Rows(0).IsNull("CodObjeto") Then
                                    StrObjectos = DS.Tables(0).Rows(0).Item("CodObjeto")
                                    StrObjectos = "CodObjeto = '" & Funções.FixString(StrObjectos) & "'"
                                    Funções.BDActualizar("Objectos", campos, StrObjectos)
                                End If
                            End If

                            Apagar = True
                        Catch ex As Exception
                            ' Any exception from the updates or deletes is shown to the user, and
                            ' the record is kept because Apagar stays False.
                            Apagar = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, Funções.LoadString("F0020"))
                        End Try
                    End If
' Every path joins here, including the early jumps out of the Try block after a failed delete.
Fim:                DS.Clear()

                    If Apagar Then
                        ' The selected record is deleted only now, after its dependent rows are
                        ' gone.
                        Str = "DELETE FROM TempoFunc WHERE UltAptTmp = " & .SelectedItems(0).Tag
                        If Funções.BDDelete(Str) Then
                            ' After a successful delete the background time calculation is started
                            ' unless a run is already in progress, because a busy BackgroundWorker
                            ' cannot be restarted.
                            If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                                Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                            End If
                            ' The index is taken before removal so the selection can stay at the
                            ' same position in the list.
                            Ind = .SelectedItems(0).Index
                            .Items.RemoveAt(Ind)
                            If .Items.Count <> 0 Then
                                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")  '«Tempo(s) de Funcionamento»
                                ' Clamps to the new last item: deleting index 2 of 3 items leaves
                                ' a count of 2, so Ind becomes 1; deleting index 0 keeps Ind 0,
                                ' which now holds the next item.
                                If .Items.Count <= Ind Then Ind = .Items.Count - 1
                                .Items(Ind).Selected = True
                                .Items(Ind).Focused = True
                            Else
                                StatusLabel.Text = ""
                            End If
                        End If
                    End If

                    ' The wait cursor is reset whether or not anything was deleted.
                    Cursor = Cursors.Default
                End If
            End If
            ' Focus goes back to the list even when nothing was selected or the user answered
            ' "No".
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#Region "Tempo Requerido"
    ''' <summary>
    ''' Same flow as IncluirTempoFuncionamentoObjecto, but it opens the required-time dialog in its
    ''' object mode.
    ''' </summary>
    Public Sub IncluirTempoRequeridoObjecto()
        Dim ofTempoReq As New RegTempoReq
        ofTempoReq.Tag = "IncluirObjectosReq"
        '======================================================================
        ofTempoReq.CodEntidade.Tag = CodEntidade.Tag
        ofTempoReq.CodEntidade.Text = CodEntidade.Text
        ofTempoReq.ShowDialog()
        Application.DoEvents()
        NObjectos = True
        With LVTempos
            If .Items.Count <> 0 Then
                ' The label reuses the same F1451 text key as the operating-time views.
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")         '«Tempo(s) de Funcionamento»
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Mirrors ExcluirTempoFuncionamento on the TempoReq table, with the same type branches,
    ''' update-before-delete order and jumps to Fim on failure.
    ''' </summary>
    Public Sub ExcluirTempoRequerido()
        Dim I As Integer = -1
        Dim StrModelo As String = String.Empty
        Dim StrSistema As String = String.Empty
        Dim Str As String = String.Empty
        Dim StrObjectos As String = String.Empty
        Dim Ind As Integer
        ' Two parameters: every update here touches both the DatUltTrq and DatUltTfc date columns,
        ' not just the required-time one.
        Dim campos(1) As ObsaRen.Functions.Param
        Dim Apagar As Boolean = False
        Dim StrTemp As String = String.Empty

        With LVTempos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F1471") & " " & .SelectedItems(0).Text & " " & Funções.LoadString("F0362").ToLower & " " & .SelectedItems(0).SubItems(1).Text & " ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Cursor = Cursors.WaitCursor
                    ' The key comes from the selected item's Tag, as in the operating-time delete,
                    ' but it is looked up in TempoReq.
                    Str = "SELECT UltPaiTmp, CodTipReg, CodSistem, CodObjeto FROM TempoReq WHERE UltAptTmp = " & .SelectedItems(0).Tag
                    DS = Funções.BDSelect(Str)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            If Not DS.Tables(0).Rows(0).IsNull("CodTipReg") Then
                                campos(0).Campo = "DatUltTrq"
                                campos(0).Tipo = DbType.DateTime
                                campos(0).Valor = ""
                                campos(1).Campo = "DatUltTfc"
                                campos(1).Tipo = DbType.DateTime
                                campos(1).Valor = ""
                                If DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper = "P" Then
                                    Funções.BDActualizar("Options", campos, "")
                                    StrSistema = "SELECT CodSistem FROM TempoReq WHERE (CodTipReg = 'S' OR CodTipReg = 's') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                    StrSistema = "CodSistem IN (" & StrSistema & ")"
                                    Funções.BDActualizar("Sistemas", campos, StrSistema)
                                    StrObjectos = "SELECT CodObjeto FROM TempoReq WHERE (CodTipReg = 'O' OR CodTipReg = 'o') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                    StrObjectos = "CodObjeto IN (" & StrObjectos & ")"
                                    Funções.BDActualizar("Objectos", campos, StrObjectos)
                                    Str = "DELETE FROM TempoReq WHERE UltPaiTmp = " & .SelectedItems(0).Tag
                                    If Not Funções.BDDelete(Str) Then GoTo Fim
                                End If

                                ' The "S" cascade runs the same pattern match as the
                                ' operating-time version, against TempoReq rows under the same
                                ' parent.
                                If DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper = "S" AndAlso Not DS.Tables(0).Rows(0).IsNull("CodSistem") Then
                                    StrModelo = DS.Tables(0).Rows(0).Item("CodSistem")
                                    StrSistema = "CodSistem = '" & Funções.FixString(StrModelo) & "'"
                                    Funções.BDActualizar("Sistemas", campos, StrSistema)
                                    If Not DS.Tables(0).Rows(0).IsNull("UltPaiTmp") Then
                                        I = DS.Tables(0).Rows(0).Item("UltPaiTmp")
                                        ' A parent key of -1 skips the sibling and object cascade;
                                        ' the system's own row has already been updated.
                                        If I = -1 Then GoTo SairNivel
                                        StrTemp = Funções.ValidarTextoPesquisa(StrModelo & ".")
                                        StrSistema = "SELECT CodSistem FROM TempoReq WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'S' OR CodTipReg = 's') AND CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        StrSistema = "CodSistem IN (" & StrSistema & ")"
                                        Funções.BDActualizar("Sistemas", campos, StrSistema)
                                        Str = "DELETE FROM TempoReq WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'S' OR CodTipReg = 's') AND CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        If Not Funções.BDDelete(Str) Then GoTo Fim
                                        StrObjectos = "SELECT CodObjeto FROM Objectos WHERE CodSistem = '" & Funções.FixString(StrModelo) & "' OR CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        ' Objects are kept only when they have an "O" row in
                                        ' TempoReq under the same parent, not in TempoFunc.
                                        StrObjectos = "SELECT CodObjeto FROM TempoReq WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'O' OR CodTipReg = 'o') AND CodObjeto IN (" & StrObjectos & ")"
                                        StrObjectos = "CodObjeto IN (" & StrObjectos & ")"
                                        Funções.BDActualizar("Objectos", campos, StrObjectos)
                                        Str = "SELECT CodObjeto FROM Objectos WHERE CodSistem = '" & Funções.FixString(StrModelo) & "' OR CodSistem LIKE '" & Funções.FixString(StrTemp) & "'"
                                        Str = "DELETE FROM TempoReq WHERE UltPaiTmp = " & I & " AND (CodTipReg = 'O' OR CodTipReg = 'o') AND CodObjeto IN (" & Str & ")"
                                        If Funções.BDDelete(Str) = False Then GoTo Fim
                                    Else
                                        StrSistema = "SELECT CodSistem FROM TempoReq WHERE (CodTipReg = 'S' OR CodTipReg = 's') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                        StrSistema = "CodSistem IN (" & StrSistema & ")"
                                        Funções.BDActualizar("Sistemas", campos, StrSistema)
                                        StrObjectos = "SELECT CodObjeto FROM TempoReq WHERE (CodTipReg = 'O' OR CodTipReg = 'o') AND UltPaiTmp = " & .SelectedItems(0).Tag
                                        StrObjectos = "CodObjeto IN (" & StrObjectos & ")"
                                        Funções.BDActualizar("Objectos", campos, StrObjectos)
                                        Str = "DELETE FROM TempoReq WHERE UltPaiTmp = " & .SelectedItems(0).Tag
                                        If Not Funções.BDDelete(Str) Then GoTo Fim
                                    End If
                                End If
SairNivel:

                                If DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper = "O" AndAlso Not DS.Tables(0).Rows(0).IsNull("CodObjeto") Then
                                    StrObjectos = DS.Tables(0).Rows(0).Item("CodObjeto")
                                    StrObjectos = "CodObjeto = '" & Funções.FixString(StrObjectos) & "'"
                                    Funções.BDActualizar("Objectos", campos, StrObjectos)
                                End If
                            End If
                            ' Reached only if no step threw an exception and no failed delete
                            ' jumped to Fim.
                            Apagar = True
                        Catch ex As Exception
                            Apagar = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, Funções.LoadString("F0020"))
                        End Try
                    End If
' As in the operating-time delete, an empty lookup or a failed cascade arrives here with Apagar
' False.
Fim:                DS.Clear()

                    If Apagar Then
                        ' The required-time record is removed last, and the same background
                        ' calculation is then started if it is idle.
                        Str = "DELETE FROM TempoReq WHERE UltAptTmp = " & .SelectedItems(0).Tag
                        If Funções.BDDelete(Str) Then
                            If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                                Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                            End If
                            Ind = .SelectedItems(0).Index
                            .Items.RemoveAt(Ind)
                            If .Items.Count <> 0 Then
                                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")  '«Tempo(s) de Funcionamento»
                                ' Same clamp as the operating-time delete, so the selection moves
                                ' to the previous item only when the last one was removed.
                                If .Items.Count <= Ind Then Ind = .Items.Count - 1
                                .Items(Ind).Selected = True
                                .Items(Ind).Focused = True
                            Else
                                StatusLabel.Text = ""
                            End If
                        End If
                    End If

                    Cursor = Cursors.Default
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#Region "Indisponibilidade"
    ''' <summary>
    ''' Opens the unavailability dialog for the current object and refreshes the occurrence count
    ''' afterwards.
    ''' </summary>
    Public Sub IncluirIndisponibilidadeObjecto()
        Dim ofIndisp As New RegIndisponibilidade
        ofIndisp.Tag = "IncluirObjecto"
        '==================================
        ofIndisp.RegObjecto.CodObjecto = CodEntidade.Tag
        ofIndisp.ShowDialog()
        Application.DoEvents()
        NObjectos = True
        With LVTempos
            If .Items.Count <> 0 Then
                ' Unavailability views count their rows with the F0951 text key rather than F1451.
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0951")         '«ocorrência(s)»
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#End Region

#Region "Sistema"
#Region "Tempo Funcionamento"
    ''' <summary>
    ''' Same as the object version, but the dialog gets the system mode through its Tag, with this
    ''' form's entity key and caption.
    ''' </summary>
    Public Sub IncluirTempoFuncionamentoSistema()
        Dim ofTempoFunc As New RegTempoFunc
        ofTempoFunc.Tag = "IncluirSistemasFunc"
        '======================================================================
        ofTempoFunc.CodEntidade.Tag = CodEntidade.Tag
        ofTempoFunc.CodEntidade.Text = CodEntidade.Text
        ofTempoFunc.ShowDialog()
        Application.DoEvents()
        NObjectos = True

        With LVTempos
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")         '«Tempo(s) de Funcionamento»
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With

    End Sub
#End Region
#Region "Tempo Requerido"
    ''' <summary>
    ''' Opens the required-time dialog in system mode and then updates the count and focus in the
    ''' same way.
    ''' </summary>
    Public Sub IncluirTempoRequeridoSistema()
        Dim ofTempoReq As New RegTempoReq
        ofTempoReq.Tag = "IncluirSistemasReq"
        '======================================================================
        ofTempoReq.CodEntidade.Tag = CodEntidade.Tag
        ofTempoReq.CodEntidade.Text = CodEntidade.Text
        ofTempoReq.ShowDialog()
        Application.DoEvents()
        NObjectos = True
        With LVTempos
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451")         '«Tempo(s) de Funcionamento»
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#Region "Indisponibilidade"
    ''' <summary>
    ''' The system key is passed through RegSistema.CodSistema, the system counterpart of the
    ''' object-mode unavailability dialog.
    ''' </summary>
    Public Sub IncluirIndisponibilidadeSistema()
        Dim ofIndisp As New RegIndisponibilidade
        ofIndisp.Tag = "IncluirSistema"
        '==========================
        ofIndisp.RegSistema.CodSistema = CodEntidade.Tag
        ofIndisp.ShowDialog()
        Application.DoEvents()
        NObjectos = True
        With LVTempos
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0951")         '«ocorrência(s)»
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Lets the user pick one object from the shared selection dialog and loads it into this form.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            ' The selection is forced to single choice before the dialog opens, so the first
            ' selected item is the only one.
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()
            ' DialogResult is read from the form after it closes, so cancelling leaves the current
            ' object and NObjectos unchanged.
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                NObjectos = False
                ' NObjectos is cleared before the new object is loaded, and VerificarObjecto runs
                ' only after CarregarObjecto has filled the form.
                CarregarObjecto(.LVParam.SelectedItems(0).Text)
                VerificarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the view that matches the form's Tag; an unmatched Tag opens nothing.
    ''' </summary>
    Public Sub VerificarAbrir()
        If Me.Tag = "ObjectosFunc" Then AbrirTempoFuncionamentoObjecto()
        If Me.Tag = "ObjectosReq" Then AbrirTempoRequeridoObjecto()
        ' Two Tag values, "ObjectosInd" and "RegObjectoInd", both lead to the object
        ' unavailability view.
        If Me.Tag = "ObjectosInd" Or Me.Tag = "RegObjectoInd" Then AbrirIndisponibilidadeObjecto()
        If Me.Tag = "SistemasFunc" Then AbrirTempoFuncionamentoSistema()
        If Me.Tag = "SistemasReq" Then AbrirTempoRequeridoSistema()
        If Me.Tag = "SistemasInd" Then AbrirIndisponibilidadeSistema()
    End Sub

#End Region

#Region "NESTED"
    ''' <summary>
    ''' Each print method differs only in the report Tag it gives the print form; the current
    ''' condition, filter and order are copied in before the form opens.
    ''' </summary>
    Public Sub ImprimirIndisponibilidadeObjecto()
        Dim O As New Imprimir
        '==========================================================
        O.Tag = "ObjectoInd"
        ' CondImprimir, FiltroTempo and OrdemImprimir are read when the method runs, so the report
        ' uses whatever the form holds at that moment.
        O.Condição = CondImprimir
        O.Filtro = FiltroTempo
        O.OrdImprimir = OrdemImprimir
        O.ShowDialog()
    End Sub

    Public Sub ImprimirIndisponibilidadeSistema()
        Dim O As New Imprimir
        '==========================================================
        O.Tag = "SistemaInd"
        O.Condição = CondImprimir
        O.Filtro = FiltroTempo
        O.OrdImprimir = OrdemImprimir
        O.ShowDialog()
    End Sub

    Public Sub ImprimirTempoFuncionamentoObjecto()
        Dim O As New Imprimir
        '==========================================================
        O.Tag = "ObjectoFunc"
        O.Condição = CondImprimir
        O.Filtro = FiltroTempo
        O.OrdImprimir = OrdemImprimir
        O.ShowDialog()
    End Sub

    Public Sub ImprimirTempoFuncionamentoSistema()
        Dim O As New Imprimir
        '==========================================================
        O.Tag = "SistemaFunc"
        O.Condição = CondImprimir
        O.Filtro = FiltroTempo
        O.OrdImprimir = OrdemImprimir
        O.ShowDialog()
    End Sub

    Public Sub ImprimirTempoRequeridoObjecto()
        Dim O As New Imprimir
        '==========================================================
        O.Tag = "ObjectoReq"
        O.Condição = CondImprimir
        O.Filtro = FiltroTempo
        O.OrdImprimir = OrdemImprimir
        O.ShowDialog()
    End Sub

    Public Sub ImprimirTempoRequeridoSistema()
        Dim O As New Imprimir
        '==========================================================
        O.Tag = "SistemaReq"
        O.Condição = CondImprimir
        O.Filtro = FiltroTempo
        O.OrdImprimir = OrdemImprimir
        O.ShowDialog()
    End Sub
#End Region

End Class
