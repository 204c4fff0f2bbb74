' Runs the contract form's notes, objects and work-order tabs, its record navigation, and the
' loading, deleting and totalling of the current contract. Aplicar.Enabled serves as the
' unsaved-changes flag: child dialogs enable it when they return OK, and the Move handlers and
' OK_Click check it before they move or save through GravarContrato. Reg, TotalReg and
' CodIntContrato hold the position in Contratos.ListView and the key of the loaded contract, and
' AbrirContrato must seed them before any Move handler indexes the list. RegOT and
' RegContratoRecursos report changes through the shared RegAlteradoOT flag. The form clears that
' flag before showing them and reads it afterwards to decide whether to recalculate totals.
Imports ObsaRen

Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

#Region "Nota"

    ''' <summary>
    ''' Opens the note dialog in include mode. Nothing is saved here: an OK result only enables
    ''' Aplicar, so navigation and OK_Click will later prompt for the pending change or save it.
    ''' </summary>
    Private Sub IncluirNota_Click(sender As Object, e As EventArgs) Handles IncluirNota.Click, IncluirNotaMenuItem.Click
        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) Then
            Dim RegN = New RegNota() With
            {
                .Tag = "IncluirContrato"
            }
            RegN.ShowDialog()
            If RegN.DialogResult = DialogResult.OK Then Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The button's current image doubles as the toggle state. ImgExpand means the detail panel is
    ''' collapsed, so this click expands it and moves focus to DscNota. Otherwise the panel
    ''' collapses and focus goes back to the list. The list is resized in both branches because the
    ''' split changes its visible area.
    ''' </summary>
    Private Sub NotaVer_Click(sender As Object, e As EventArgs) Handles NotaVer.Click, VerNotaMenuItem.Click
        If NotaVer.Image Is ImgExpand Then
            NotaVer.Image = ImgCollapse
            SCNotas.Panel2Collapsed = False
            VerNotaMenuItem.Text = Funcoes.LoadString("F4327")
            ToolTip.SetToolTip(NotaVer, Funcoes.LoadString("F4327"))
            DscNota.Focus()
        Else
            NotaVer.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            VerNotaMenuItem.Text = Funcoes.LoadString("F4326")
            ToolTip.SetToolTip(NotaVer, Funcoes.LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()
        End If
        Funcoes.RedimListView(LVNotas)
    End Sub

    Private Sub LVNotas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVNotas.ColumnClick
        ' Clicking the column already sorted flips the order, and a new column always starts
        ' ascending. Order is held as an Integer, hence the CInt casts. The sorter is reassigned
        ' before Sort so the new settings take effect.
        If e.Column = CSNotas.SortColumn Then
            CSNotas.Order = If(CSNotas.Order = SortOrder.Ascending, CInt(SortOrder.Descending), CInt(SortOrder.Ascending))
        Else
            CSNotas.SortColumn = e.Column
            CSNotas.Order = SortOrder.Ascending
        End If
        LVNotas.ListViewItemSorter = CSNotas
        LVNotas.Sort()
    End Sub

    Private Sub LVNotas_DoubleClick(sender As Object, e As EventArgs) Handles LVNotas.DoubleClick
        If LVNotas.SelectedItems.Count = 0 Then Exit Sub
        AbrirContratoNota()
    End Sub

    Private Sub LVNotas_GotFocus(sender As Object, e As EventArgs) Handles LVNotas.GotFocus
        ' Records the list as the last focused control in the notes tab, so
        ' TBContrato_SelectedIndexChanged can restore focus to it when the tab is shown again.
        TBNotas.Tag = LVNotas.Name
    End Sub

    Private Sub LVNotas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVNotas.SelectedIndexChanged
        If LVNotas.SelectedItems.Count = 0 Then
            DscNota.Text = ""
            DscNota.ReadOnly = True
        Else
            ' Each list item's Tag carries the note's CodIntNota. If no note in Notas matches,
            ' DscNota keeps its previous text and ReadOnly state.
            Dim Nota As Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
            If Nota IsNot Nothing Then
                DscNota.Text = Nota.TxtNota
                DscNota.ReadOnly = False
            End If
        End If
    End Sub

#End Region

#Region "Objectos"

    Private Sub LVObjectos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVObjectos.ColumnClick
        ' Same toggle rule as the notes list: the same column flips the order, and a new column
        ' sorts ascending.
        If e.Column = CSObjectos.SortColumn Then
            CSObjectos.Order = If(CSObjectos.Order = SortOrder.Ascending, CInt(SortOrder.Descending), CInt(SortOrder.Ascending))
        Else
            CSObjectos.SortColumn = e.Column
            CSObjectos.Order = SortOrder.Ascending
        End If
        LVObjectos.ListViewItemSorter = CSObjectos
        LVObjectos.Sort()
    End Sub

    Private Sub IncluirObjecto_Click(sender As Object, e As EventArgs) Handles IncluirObjecto.Click
        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) Then IncluirContratoObjecto()
    End Sub

#End Region

#Region "OTs"

    Private Sub LVOT_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOT.ColumnClick
        ' Columns 4 and 5 compare as numbers; these are the cost columns that
        ' CalcularCustosContrato sums. Columns 0 to 3 compare as text. Any other column index
        ' leaves Data and Numeric as the previous click set them.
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
        End Select
        If e.Column = CSOT.SortColumn Then
            CSOT.Order = If(CSOT.Order = SortOrder.Ascending, CInt(SortOrder.Descending), CInt(SortOrder.Ascending))
        Else
            CSOT.SortColumn = e.Column
            CSOT.Order = SortOrder.Ascending
        End If
        LVOT.ListViewItemSorter = CSOT
        LVOT.Sort()
    End Sub

    Private Sub LVOT_DoubleClick(sender As Object, e As EventArgs) Handles LVOT.DoubleClick
        If LVOT.SelectedItems.Count = 0 Then Exit Sub
        AbrirContratoOT()
    End Sub

    Private Sub IncluirOT_Click(sender As Object, e As EventArgs) Handles IncluirOT.Click
        ' Adding a work order needs both permissions. The AndAlso skips the second check if the
        ' first fails.
        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso Funcoes.VerificarAcesso(Utilizador, "MAN024", True) Then IncluirContratoOT()
    End Sub

    Private Sub RecursosOT_Click(sender As Object, e As EventArgs) Handles RecursosOT.Click, Recursos.Click
        If LVOT.SelectedItems.Count = 0 Then
            MsgBox(Funcoes.LoadString("F0756"), vbInformation, Funcoes.LoadString("F0020"))
            Exit Sub
        End If
        ' The flag is cleared first so that only changes made inside this dialog trigger the hours
        ' recalculation afterwards.
        RegAlteradoOT = False
        Dim RegRec = New RegContratoRecursos()
        RegRec.ShowDialog()
        If RegAlteradoOT Then
            CalcularHorasContrato()
        End If
    End Sub
#End Region

#Region "Navegação"

    ''' <summary>
    ''' All four Move handlers follow one pattern. At the boundary they only beep. With unsaved
    ''' changes the user is asked first: Cancel stays on the record, No discards the changes by
    ''' disabling Aplicar and moves, and Yes moves only if access is granted and GravarContrato
    ''' succeeds. After a move, the item at Reg is selected and scrolled into view, and Registo
    ''' shows a 1-based position, e.g. Reg 0 of 12 items reads "1 / 12". CodIntContrato is taken
    ''' from the item's Tag before LerContrato reloads the form.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Mover As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim Opcao = MsgBox(Funcoes.LoadString("F0091"), vbYesNoCancel + vbQuestion, Funcoes.LoadString("F0020"))
                Select Case Opcao
                    Case vbCancel
                        Mover = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Mover = True
                    Case vbYes
                        Mover = False
                        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso GravarContrato() Then
                            Mover = True
                            Aplicar.Enabled = False
                        End If
                End Select
            End If
            If Mover Then
                Reg = 0
                With Contratos.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CodIntContrato = .Tag
                    LerContrato()
                End With
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Mover As Boolean = True
        ' Jumps to index TotalReg - 1. With 12 items that is index 11, shown as "12 / 12".
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim Opcao = MsgBox(Funcoes.LoadString("F0091"), vbYesNoCancel + vbQuestion, Funcoes.LoadString("F0020"))
                Select Case Opcao
                    Case vbCancel
                        Mover = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Mover = True
                    Case vbYes
                        Mover = False
                        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso GravarContrato() Then
                            Mover = True
                            Aplicar.Enabled = False
                        End If
                End Select
            End If
            If Mover Then
                Reg = TotalReg - 1
                With Contratos.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CodIntContrato = .Tag
                    LerContrato()
                End With
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Mover As Boolean = True
        ' The guard stops the move at the last index, so Reg + 1 never passes the end of the list.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim Opcao = MsgBox(Funcoes.LoadString("F0091"), vbYesNoCancel + vbQuestion, Funcoes.LoadString("F0020"))
                Select Case Opcao
                    Case vbCancel
                        Mover = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Mover = True
                    Case vbYes
                        Mover = False
                        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso GravarContrato() Then
                            Mover = True
                            Aplicar.Enabled = False
                        End If
                End Select
            End If
            If Mover Then
                Reg += 1
                With Contratos.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CodIntContrato = .Tag
                    LerContrato()
                End With
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Mover As Boolean = True
        ' The guard stops the move at index 0, so Reg - 1 never goes negative.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim Opcao = MsgBox(Funcoes.LoadString("F0091"), vbYesNoCancel + vbQuestion, Funcoes.LoadString("F0020"))
                Select Case Opcao
                    Case vbCancel
                        Mover = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Mover = True
                    Case vbYes
                        Mover = False
                        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso GravarContrato() Then
                            Mover = True
                            Aplicar.Enabled = False
                        End If
                End Select
            End If
            If Mover Then
                Reg -= 1
                With Contratos.ListView.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CodIntContrato = .Tag
                    LerContrato()
                End With
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' When the work-order list has focus and a selection, OK opens that order instead of
        ' closing the form.
        If LVOT.Focused And LVOT.SelectedItems.Count <> 0 Then
            AbrirContratoOT()
            Exit Sub
        End If
        OK.Focus()
        ' Me.Tag picks the mode. In open mode the form saves only when Aplicar shows pending
        ' changes, and otherwise closes with OK at once. In include and repeat modes it always
        ' saves or repeats the contract first. A False result leaves the dialog open.
        If Me.Tag = "AbrirContrato" AndAlso Funcoes.VerificarAcesso(Utilizador, "CST009", True) Then
            If Aplicar.Enabled Then
                If GravarContrato() Then DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.OK
            End If
        End If
        If Me.Tag = "IncluirContrato" AndAlso Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso GravarContrato() Then
            DialogResult = DialogResult.OK
        End If
        If Me.Tag = "RepetirContrato" AndAlso Funcoes.VerificarAcesso(Utilizador, "CST009", True) AndAlso RepetirContrato() Then
            DialogResult = DialogResult.OK
        End If
    End Sub

#End Region

#Region "LABELS"
    Private Sub NroDias_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NroDiasPrv.KeyPress, NroHorasPrv.KeyPress, NroEventosPrv.KeyPress
        ' Each typed character is replaced by whatever ValidarNumero returns for it.
        e.KeyChar = Funcoes.ValidarNumero(CStr(e.KeyChar))
    End Sub

    Private Sub NroDias_LostFocus(sender As Object, e As EventArgs) Handles NroDiasPrv.LostFocus, NroHorasPrv.LostFocus, NroEventosPrv.LostFocus
        Dim LabelDias = CType(sender, TextBox)
        ' Only text that parses as a number is reformatted; anything else stays as typed.
        If IsNumeric(LabelDias.Text) Then LabelDias.Text = CDbl(LabelDias.Text).ToDecimal
    End Sub

    Private Sub TBContrato_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBContrato.SelectedIndexChanged
        ' Tab 1 (objects) hides the Abrir, Sep1 and Recursos toolbar items, and tab 2 (work
        ' orders) shows them. Tab 3 (notes) restores focus to whichever control TBNotas.Tag
        ' recorded, defaulting to the list. Tab 0 leaves the toolbar as it was.
        If TBContrato.SelectedIndex = 1 Then
            Abrir.Visible = False
            Sep1.Visible = False
            Recursos.Visible = False
            LVObjectos.Select()
            LVObjectos.Focus()
        ElseIf TBContrato.SelectedIndex = 2 Then
            Abrir.Visible = True
            Sep1.Visible = True
            Recursos.Visible = True
            LVOT.Select()
            LVOT.Focus()
        ElseIf TBContrato.SelectedIndex = 3 Then
            If TBNotas.Tag = LVNotas.Name Then
                LVNotas.Select()
                LVNotas.Focus()
            ElseIf TBNotas.Tag = DscNota.Name Then
                DscNota.Focus()
                DscNota.Select()
            Else
                LVNotas.Select()
                LVNotas.Focus()
            End If
        End If
    End Sub

#End Region

#Region "Subs/Functions"

    ''' <summary>
    ''' Seeds the navigation state from the caller's list and needs at least one selected item,
    ''' since SelectedItems(0) is read. Selecting the fifth of 20 items gives Reg 4 and "5 / 20".
    ''' </summary>
    Public Sub AbrirContrato()
        Dim View = Contratos.ListView
        Reg = View.SelectedItems(0).Index
        TotalReg = View.Items.Count
        Registo.Text = Reg + 1 & " / " & TotalReg
        CodIntContrato = View.SelectedItems(0).Tag
        LerContrato()
    End Sub

    Public Sub AbrirContratoNota()
        If Funcoes.VerificarAcesso(Utilizador, "CST009", True) Then
            Dim RegN = New RegNota() With {.Tag = "AbrirContrato"}
            RegN.ShowDialog()
            If RegN.DialogResult = DialogResult.OK Then Aplicar.Enabled = True
        End If
    End Sub

    Public Sub AbrirContratoOT()
        ' The current data must pass ValidarDados before a work order can open. The local Reg here
        ' hides the form's Reg field within this method. Costs are recalculated only if the dialog
        ' set RegAlteradoOT.
        If Not ValidarDados() Then Exit Sub
        RegAlteradoOT = False
        Dim Reg = New RegOT() With {.Tag = "AbrirOTContrato"}
        Reg.ShowDialog()
        If RegAlteradoOT Then CalcularCustosContrato()
        LVOT.Select()
        LVOT.Focus()
    End Sub

    ''' <summary>
    ''' Returns False only when the user declines. With Aplicar enabled, a Yes removes the
    ''' contract's ContratosObj rows (if any objects are listed) and its work orders through
    ''' Main.ExcluirOTS before the contract row. With Aplicar disabled, the contract row is deleted
    ''' with no prompt and without those dependent deletions.
    ''' </summary>
    Public Function ApagarContrato() As Boolean
        If Aplicar.Enabled Then
            Dim Opcao = MsgBox(Funcoes.LoadString("F1299"), vbYesNo + vbDefaultButton2 + vbQuestion, Funcoes.LoadString("F0020"))
            If Opcao = vbYes Then
                If LVObjectos.Items.Count <> 0 Then Funcoes.BDDelete("DELETE FROM ContratosObj WHERE UltCodCon = " & CodIntContrato)
                If OTS.Count <> 0 Then
                    Main.ExcluirOTS(OTS, True)
                    OTS.Clear()
                End If
            Else
                Return False
            End If
        End If
        Funcoes.BDDelete("DELETE FROM Contratos WHERE UltCodCon = " & CodIntContrato)
        Return True
    End Function

    ''' <summary>
    ''' Adds up column 4 (materials) and column 5 (total) over every work-order row, counting
    ''' non-numeric cells as 0. Rows holding "12" and "" in column 5 total 12. Each sum is written
    ''' to both its realised field and its cost field.
    ''' </summary>
    Public Sub CalcularCustosContrato()
        Dim OTCstTotalRlz As Double = 0
        Dim OTCstMateriaisRlz As Double = 0
        For Each Item As ListViewItem In LVOT.Items
            OTCstMateriaisRlz += If(IsNumeric(Item.SubItems(4).Text), CDbl(Item.SubItems(4).Text), 0)
            OTCstTotalRlz += If(IsNumeric(Item.SubItems(5).Text), CDbl(Item.SubItems(5).Text), 0)
        Next
        CstMateriaisRlz.Text = OTCstMateriaisRlz.ToDecimal
        CustoMateriais.Text = OTCstMateriaisRlz.ToDecimal
        CstTotalRlz.Text = OTCstTotalRlz.ToDecimal
        CustoTotal.Text = OTCstTotalRlz.ToDecimal
    End Sub

    Public Sub CalcularHorasContrato()
        Dim sSQL As String = String.Empty
        Dim OTNroHoras As Double = 0
        Dim OTNroDias As Double = 0
        Dim OTNroEventos As Double = 0

        ' An aggregate with no matching Calibra rows still returns one row of NULLs, which the
        ' IsNull checks turn into 0.
        sSQL = "SELECT SUM(NroHorCon) AS TotHoras, SUM(NroDiaCon) AS TotDias, SUM(NroEvtCon) AS TotEventos " &
                   "FROM Calibra " &
                   "WHERE UltCodCon = " & CodIntContrato
        Using DataSet As DataSet = Funcoes.BDSelect(sSQL)
            If DataSet.Tables.Count <> 0 AndAlso DataSet.Tables(0).Rows.Count <> 0 Then
                ' If reading the row fails, the totals already read keep their values and the rest
                ' stay 0.
                Try
                    With DataSet.Tables(0).Rows(0)
                        OTNroHoras = If(Not .IsNull("TotHoras"), .Item("TotHoras"), 0)
                        OTNroDias = If(Not .IsNull("TotDias"), .Item("TotDias"), 0)
                        OTNroEventos = If(Not .IsNull("TotEventos"), .Item("TotEventos"), 0)
                    End With
                Catch ex As Exception
                End Try
            End If
            DataSet.Clear()
        End Using

        NroHorasRlz.Text = OTNroHoras.ToDecimal
        NroDiasRlz.Text = OTNroDias.ToDecimal
        NroEventosRlz.Text = OTNroEventos.ToDecimal

    End Sub

    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            ' The cached record is reloaded only when it is empty or holds a code different from
            ' CodEntidade.Tag. The lookup uses LoginEntidade.CodeText when it is set, and
            ' Utilizador otherwise. Inactive cost centres are shown in grey.
            If .CodCenCusto = "" OrElse .CodCenCusto <> CodEntidade.Tag.ToString Then
                .CodCenCusto = CStr(CodEntidade.Tag)
                If LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
                End If
            End If
            CodEntidade.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodEntidade.Tag = .CodCenCusto
            CodEntidade.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarCliente()
        With RegCliente
            ' Same caching rule as CarregarCentroCusto, but the client is always shown in the
            ' normal text colour.
            If .CodCliente = "" OrElse .CodCliente <> CodEntidade.Tag.ToString Then
                .CodCliente = CStr(CodEntidade.Tag)
                If LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarCliente(RegCliente, LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarCliente(RegCliente, Utilizador)
                End If
            End If
            CodEntidade.ForeColor = SystemColors.WindowText
            CodEntidade.Tag = .CodCliente
            CodEntidade.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarFornecedor()
        With RegFornecedor
            ' Same caching rule, with no login-dependent lookup. The supplier is loaded from its
            ' code alone.
            If .CodFornecedor = "" OrElse .CodFornecedor <> CodEntidade.Tag.ToString Then
                .CodFornecedor = CStr(CodEntidade.Tag)
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If
            CodEntidade.ForeColor = SystemColors.WindowText
            CodEntidade.Tag = .CodFornecedor
            CodEntidade.Text = .Texto.ToUpper
        End With
    End Sub

#End Region

End Class
