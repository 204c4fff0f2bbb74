''' <summary>
''' Edits one cost line of an order, either an existing row picked in RegEncomenda.LV5 or a new one,
''' and stores it in the ReqEncCustos table keyed by CodIntEncomenda and the item number. The form's
''' Tag picks the mode at load: "AbrirEncCusto" reads the selected row and allows stepping through
''' the list, while "IncluirEncCusto" hides navigation and numbers the new item after the last one.
''' A cost can be typed as an amount or as a percentage of the subtotal; each edit recomputes the
''' other field, and FlgCusto records which one was typed. Saves pass the licence and access checks,
''' write to the database, update the matching list row and set RegEncomenda.RegAlterado. Alterar
''' gates the change handlers so that filling fields from code does not mark the form as edited.
''' </summary>
Public Class RegEncCusto
    ''' <summary>
    ''' While False, the change handlers leave Aplicar alone; LerEncCusto and the reset after an
    ''' insert set it False while they fill the fields.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' One result set is reused by every query, and it is cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    Dim Funções As New ObsaRen.Functions
    Dim Licenciamento As New ObsaRen.License
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Zero-based index in RegEncomenda.LV5 of the row on screen; with TotalReg it bounds the
    ''' navigation buttons and feeds the "n / total" caption.
    ''' </summary>
    Dim Reg As Int32 = 0
    Dim TotalReg As Int32 = 0
    ''' <summary>
    ''' Item number of the row being edited, used in every WHERE clause; -1 when the list row's
    ''' first column is not numeric.
    ''' </summary>
    Dim CodEncCusto As Int32 = -1
    ''' <summary>
    ''' Saved as FlgRqcCst: True after the amount was typed, False after the percentage was typed; a
    ''' null read from the database counts as True.
    ''' </summary>
    Dim FlgCusto As Boolean = True
    ''' <summary>
    ''' Must be set before the form loads; every read, update and insert is limited to this order.
    ''' </summary>
    Public CodIntEncomenda As Int32
    ''' <summary>
    ''' When True the edit handlers never enable Aplicar, and OK is disabled when an existing row is
    ''' opened.
    ''' </summary>
    Public RegBloqueado As Boolean
  
    ''' <summary>
    ''' Sets the localized captions, then loads the description suggestions and the subtotal before
    ''' the mode branch, because both modes use SubTotal.Tag for the percentage arithmetic.
    ''' </summary>
    Private Sub RegEncCusto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AcceptButton = OK
        Me.CancelButton = Cancelar
        Funções.Produto = Principal.Produto
        Licenciamento.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Me.Text = .LoadString("F2747")
            LBDscCusto.Text = .LoadString("F0137") & ":"
            LBSubTotArtigo.Text = .LoadString("F2709") & ":"
            LBSubTotOutros.Text = .LoadString("F2710") & ":"
            LBSubTotal.Text = .LoadString("F2732") & ":"
            LBVlrCusto.Text = .LoadString("F0128") & ":"
            LBPctCusto.Text = .LoadString("F0128") & " (%):"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        CarregarDscCusto()
        CalcularSubTotal()

        ' An existing row opens with Aplicar off, so it only lights up after an edit.
        If Me.Tag = "AbrirEncCusto" Then
            AbrirEncCusto()
            If Me.RegBloqueado = True Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirEncCusto" Then
            Me.Text = Funções.LoadString("F2748")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' The new item number is one past the current row count, padded to two digits: with 4
            ' rows it becomes "05".
            Item.Text = (RegEncomenda.LV5.Items.Count + 1).ToString("00")
            ' Tags hold the raw numbers used in calculations and saves; Text holds the formatted
            ' display.
            VlrCusto.Tag = 0
            VlrCusto.Text = CDbl(0).ToString("#,##0.00")
            PctCusto.Tag = 0
            PctCusto.Text = CDbl(0).ToString("#,##0.00")
            Aplicar.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Saves without closing. In open mode it updates the current row. In include mode it inserts
    ''' and then clears the fields for another entry, so several costs can be added in one session.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirEncCusto" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                    If GravarEncCusto() Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If Me.Tag = "IncluirEncCusto" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                    If IncluirEncCusto() Then
                        ' Alterar is held False during the reset so the cleared description does
                        ' not enable Aplicar again.
                        Alterar = False
                        ' The list already holds the new row here, so the count gives the next
                        ' free number.
                        Item.Text = (RegEncomenda.LV5.Items.Count + 1).ToString("00")
                        DscCusto.Text = ""
                        VlrCusto.Tag = 0
                        VlrCusto.Text = CDbl(0).ToString("#,##0.00")
                        PctCusto.Tag = 0
                        PctCusto.Text = CDbl(0).ToString("#,##0.00")
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes without saving; rows already saved with Aplicar stay saved.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DS.Clear()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub DscCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscCusto.TextChanged
        If Alterar And RegBloqueado = False Then
            Aplicar.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Shared by four read-only display boxes. The rectangle is one pixel smaller than the control
    ''' so that the right and bottom edges are drawn inside it.
    ''' </summary>
    Private Sub Item_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Item.Paint, SubTotal.Paint, SubTotOutros.Paint, SubTotArtigos.Paint
        Dim r As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, r)
    End Sub
    ''' <summary>
    ''' All four navigation handlers follow the same steps: beep and stop at the boundary, offer to
    ''' save pending edits, move Reg, select that row in the list and reload the form from the
    ''' database.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim RSP As MsgBoxResult,
            LV As ListView,
            Lvitem As ListViewItem
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                ' OkCancel plus AbortRetryIgnore adds up to the YesNoCancel style, so the answers
                ' are Yes, No or Cancel. Cancel stays on the row and No drops the edits and moves.
                ' Yes saves and moves, staying only if the save fails; if the licence or access
                ' check refuses, it moves without saving.
                RSP = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                Select Case RSP
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes
                        If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                                If Not GravarEncCusto() Then Exit Sub
                            End If
                        End If
                End Select
                Aplicar.Enabled = False
            End If
            Reg = 0
            LV = RegEncomenda.LV5
            Lvitem = LV.Items.Item(Reg)
            Lvitem.Selected = True
            Lvitem.Focused = True
            Lvitem.EnsureVisible()
            ' The first column holds the item number; a non-numeric value becomes -1 before the
            ' reload.
            If IsNumeric(Lvitem.Text) Then
                CodEncCusto = CInt(Lvitem.Text)
            Else
                CodEncCusto = -1
            End If
            LerEncCusto()
            ' The caption is one-based: Reg 2 with 7 rows shows "3 / 7".
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim RSP As MsgBoxResult,
            LV As ListView,
            Lvitem As ListViewItem
        ' The last row index is TotalReg - 1, so with 7 rows it is 6.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                RSP = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                Select Case RSP
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes
                        If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                                If Not GravarEncCusto() Then Exit Sub
                            End If
                        End If
                End Select
                Aplicar.Enabled = False
            End If
            Reg = TotalReg - 1
            LV = RegEncomenda.LV5
            Lvitem = LV.Items.Item(Reg)
            Lvitem.Selected = True
            Lvitem.Focused = True
            Lvitem.EnsureVisible()
            If IsNumeric(Lvitem.Text) Then
                CodEncCusto = CInt(Lvitem.Text)
            Else
                CodEncCusto = -1
            End If
            LerEncCusto()
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim RSP As MsgBoxResult,
            LV As ListView,
            Lvitem As ListViewItem
        ' Uses the same boundary as MoveLast, so Reg + 1 never goes past the last row.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                RSP = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                Select Case RSP
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes
                        If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                                If Not GravarEncCusto() Then Exit Sub
                            End If
                        End If
                End Select
                Aplicar.Enabled = False
            End If
            Reg += 1
            LV = RegEncomenda.LV5
            Lvitem = LV.Items.Item(Reg)
            Lvitem.Selected = True
            Lvitem.Focused = True
            Lvitem.EnsureVisible()
            If IsNumeric(Lvitem.Text) Then
                CodEncCusto = CInt(Lvitem.Text)
            Else
                CodEncCusto = -1
            End If
            LerEncCusto()
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim RSP As MsgBoxResult,
            LV As ListView,
            Lvitem As ListViewItem
        ' Reg 0 is the first row, so stepping back is refused there.
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                RSP = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                Select Case RSP
                    Case MsgBoxResult.Cancel : Exit Sub
                    Case MsgBoxResult.Yes
                        If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                                If Not GravarEncCusto() Then Exit Sub
                            End If
                        End If
                End Select
                Aplicar.Enabled = False
            End If
            Reg -= 1
            LV = RegEncomenda.LV5
            Lvitem = LV.Items.Item(Reg)
            Lvitem.Selected = True
            Lvitem.Focused = True
            Lvitem.EnsureVisible()
            If IsNumeric(Lvitem.Text) Then
                CodEncCusto = CInt(Lvitem.Text)
            Else
                CodEncCusto = -1
            End If
            LerEncCusto()
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' OK is disabled and the wait cursor shown while saving, and both are restored on every exit
    ''' path.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        OK.Focus()
        OK.Enabled = False
        Cursor = Cursors.WaitCursor

        If Me.Tag = "AbrirEncCusto" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                    ' When nothing was edited, OK only closes the form; a failed save keeps it
                    ' open.
                    If Aplicar.Enabled = True Then
                        If Not GravarEncCusto() Then
                            OK.Enabled = True
                            Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
                    DS.Clear()
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirEncCusto" Then
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then
                    ' The dialog closes with OK only after the insert succeeds; otherwise the form
                    ' stays open with the entered values.
                    If IncluirEncCusto() Then
                        DS.Clear()
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                    OK.Enabled = True
                    Cursor = Cursors.Default
                End If
            End If
        End If
        ' Also reached when the licence or access checks fail, which leaves the form open.
        OK.Enabled = True
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Selecting all the text on focus lets a typed number replace the old one.
    ''' </summary>
    Private Sub PctCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PctCusto.GotFocus, VlrCusto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    Private Sub PctCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PctCusto.KeyPress, VlrCusto.KeyPress
        ' Each keystroke is replaced by what ValidarNumeroNegativo returns for it.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub
    Private Sub PctCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PctCusto.LostFocus
        ' An emptied field counts as zero. A non-numeric entry has Tag "" from the change handler,
        ' so it keeps its typed text.
        If PctCusto.Text = "" Then PctCusto.Tag = 0
        If IsNumeric(PctCusto.Tag) Then PctCusto.Text = CDbl(PctCusto.Tag).ToString("#,##0.00")
    End Sub
    Private Sub PctCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PctCusto.TextChanged
        ' Reacts only to typing in this box. The Focused check stops the write to VlrCusto.Text
        ' below from starting the reverse calculation in VlrCusto_TextChanged.
        If Alterar And PctCusto.Focused Then
            If RegBloqueado = False Then
                Aplicar.Enabled = True
            End If
            If IsNumeric(PctCusto.Text) Then PctCusto.Tag = PctCusto.Text Else PctCusto.Tag = ""
            If IsNumeric(SubTotal.Tag) And IsNumeric(PctCusto.Tag) Then
                ' The amount is that percentage of the subtotal: a subtotal of 200 with 12.5 %
                ' gives 25.
                VlrCusto.Tag = CDbl(SubTotal.Tag) * (CDbl(PctCusto.Tag) / 100)
            Else
                VlrCusto.Tag = 0
            End If
            VlrCusto.Text = CDbl(VlrCusto.Tag).ToString("#,##0.00")
            FlgCusto = False
        End If
    End Sub
    Private Sub VlrCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VlrCusto.LostFocus
        ' Same handling as for the percentage box: empty counts as zero and a non-numeric entry
        ' keeps its typed text.
        If VlrCusto.Text = "" Then VlrCusto.Tag = 0
        If IsNumeric(VlrCusto.Tag) Then VlrCusto.Text = CDbl(VlrCusto.Tag).ToString("#,##0.00")
    End Sub
    Private Sub VlrCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VlrCusto.TextChanged
        If Alterar And VlrCusto.Focused Then
            If RegBloqueado = False Then
                Aplicar.Enabled = True
            End If
            If IsNumeric(VlrCusto.Text) Then VlrCusto.Tag = VlrCusto.Text Else VlrCusto.Tag = ""
            ' The zero check on the subtotal avoids a division by zero; with no usable subtotal
            ' the percentage falls back to 0.
            If IsNumeric(SubTotal.Tag) And IsNumeric(VlrCusto.Tag) And CDbl(SubTotal.Tag) <> 0 Then
                ' Equals amount / subtotal × 100: a subtotal of 200 and an amount of 50 give (250
                ' / 200 − 1) × 100 = 25.
                PctCusto.Tag = ((CDbl(SubTotal.Tag) + CDbl(VlrCusto.Tag)) / CDbl(SubTotal.Tag) - 1) * 100
            Else
                PctCusto.Tag = 0
            End If
            PctCusto.Text = CDbl(PctCusto.Tag).ToString("#,##0.00")
            FlgCusto = True
        End If
    End Sub
    ''' <summary>
    ''' Positions the form on the row selected in the list and records the row count for navigation.
    ''' A row must be selected, since SelectedItems(0) is read directly.
    ''' </summary>
    Public Sub AbrirEncCusto()
        Dim LV As ListView = RegEncomenda.LV5
        Reg = LV.SelectedItems.Item(0).Index
        TotalReg = LV.Items.Count
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        If IsNumeric(LV.SelectedItems.Item(0).Text) Then
            CodEncCusto = CInt(LV.SelectedItems.Item(0).Text)
        Else
            CodEncCusto = -1
        End If
        LerEncCusto()
    End Sub
    ''' <summary>
    ''' Adds whichever of the article and other subtotals hold numeric Tags: 150 and 50 give 200. If
    ''' neither does, SubTotal keeps its previous Tag and text.
    ''' </summary>
    Public Sub CalcularSubTotal()
        Dim ValorRet As Double = 0, Flag As Boolean = False
        If IsNumeric(SubTotArtigos.Tag) Then
            ValorRet += CDbl(SubTotArtigos.Tag)
            Flag = True
        End If
        If IsNumeric(SubTotOutros.Tag) Then
            ValorRet += CDbl(SubTotOutros.Tag)
            Flag = True
        End If
        If Flag Then
            SubTotal.Tag = ValorRet
            SubTotal.Text = ValorRet.ToString("#,##0.00")
        End If
    End Sub
    ''' <summary>
    ''' Replaces the description suggestions with every distinct non-empty DscRqcCst in the table,
    ''' sorted. It runs again after each save so that a new description is offered next time.
    ''' </summary>
    Public Sub CarregarDscCusto()
        Dim SQL As String = String.Empty
        Dim tmpCol As New WindowsControl.AutoCompleteEntryCollection
        SQL = "SELECT DscRqcCst FROM ReqEncCustos GROUP BY DscRqcCst ORDER BY DscRqcCst"
        DS = Funções.BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            ' Errors while building the list are swallowed, and the entries gathered before the
            ' failure are kept.
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    If Not DR.IsNull("DscRqcCst") Then
                        If DR.Item("DscRqcCst") <> "" Then
                            tmpCol.Add(New WindowsControl.AutoCompleteEntry(CType(DR.Item("DscRqcCst"), String), New String() {CType(DR.Item("DscRqcCst"), String)}))
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        DS.Clear()
        DscCusto.Items.Clear()
        DscCusto.Items.AddRange(tmpCol)
    End Sub
    ''' <summary>
    ''' Validates, then updates this order's row for the item with the description, both numbers and
    ''' the flag, and copies them into list row Reg. Returns False when validation or the update
    ''' fails, leaving the list untouched.
    ''' </summary>
    Public Function GravarEncCusto() As Boolean
        Dim WherePrinc As String = String.Empty
        Dim CamposUpdate(3) As ObsaRen.Functions.Param
        If ValidarDados() Then
            CamposUpdate(0).Campo = "DscRqcCst"
            CamposUpdate(0).Tipo = DbType.String
            CamposUpdate(0).Valor = DscCusto.Text
            CamposUpdate(1).Campo = "VlrRqcCst"
            CamposUpdate(1).Tipo = DbType.Double
            ' The Tags are saved, not the displayed text, so the stored values are unformatted
            ' numbers.
            CamposUpdate(1).Valor = VlrCusto.Tag
            CamposUpdate(2).Campo = "PctRqcCst"
            CamposUpdate(2).Tipo = DbType.Double
            CamposUpdate(2).Valor = PctCusto.Tag
            CamposUpdate(3).Campo = "FlgRqcCst"
            CamposUpdate(3).Tipo = DbType.Boolean
            CamposUpdate(3).Valor = FlgCusto
            ' Both key values are integers joined straight into the clause.
            WherePrinc = "UltRqcEnc = " & CodIntEncomenda & _
                        " AND ItmRqcCst = " & CodEncCusto
            If Funções.BDActualizar("ReqEncCustos", CamposUpdate, WherePrinc) Then
                ' Reg must still be the index of the row being edited; the navigation handlers
                ' keep it in step with CodEncCusto.
                With RegEncomenda.LV5.Items.Item(Reg)
                    .SubItems.Item(1).Text = DscCusto.Text.Trim
                    .SubItems.Item(2).Text = CDbl(VlrCusto.Tag).ToString("#,##0.00")
                    .SubItems.Item(3).Text = CDbl(PctCusto.Tag).ToString("#,##0.00")
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                RegEncomenda.RegAlterado = True
                CarregarDscCusto()
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Inserts a new row for this order, numbered from Item.Text, then appends the matching list
    ''' row and selects it. Returns False without touching the list when validation or the insert
    ''' fails.
    ''' </summary>
    Public Function IncluirEncCusto() As Boolean
        Dim CamposInsert(5) As ObsaRen.Functions.Param
        If ValidarDados() Then
            CamposInsert(0).Campo = "UltRqcEnc"
            CamposInsert(0).Tipo = DbType.Double
            CamposInsert(0).Valor = CodIntEncomenda
            CamposInsert(1).Campo = "ItmRqcCst"
            CamposInsert(1).Tipo = DbType.Double
            CamposInsert(1).Valor = Item.Text
            CamposInsert(2).Campo = "DscRqcCst"
            CamposInsert(2).Tipo = DbType.String
            CamposInsert(2).Valor = DscCusto.Text
            CamposInsert(3).Campo = "VlrRqcCst"
            CamposInsert(3).Tipo = DbType.Double
            CamposInsert(3).Valor = VlrCusto.Tag
            CamposInsert(4).Campo = "PctRqcCst"
            CamposInsert(4).Tipo = DbType.Double
            CamposInsert(4).Valor = PctCusto.Tag
            CamposInsert(5).Campo = "FlgRqcCst"
            CamposInsert(5).Tipo = DbType.Boolean
            CamposInsert(5).Valor = FlgCusto
            If Funções.BDInserir("ReqEncCustos", CamposInsert) Then
                Dim LVItem As New ListViewItem
                LVItem.Text = CInt(Item.Text).ToString("00")
                LVItem.SubItems.Add(DscCusto.Text.Trim)
                LVItem.SubItems.Add(CDbl(VlrCusto.Tag).ToString("#,##0.00"))
                LVItem.SubItems.Add(CDbl(PctCusto.Tag).ToString("#,##0.00"))
                RegEncomenda.LV5.Items.Add(LVItem)
                ' Looks the row up again by its item text so it can be selected and scrolled into
                ' view.
                LVItem = RegEncomenda.LV5.FindItemWithText(Item.Text)
                LVItem.Selected = True
                LVItem.Focused = True
                LVItem.EnsureVisible()
                RegEncomenda.RegAlterado = True
                CarregarDscCusto()
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Loads this order's row for CodEncCusto into the fields. Item.Text is blanked first so it
    ''' stays empty if no row comes back, and Alterar stays False throughout so the loaded text does
    ''' not count as an edit.
    ''' </summary>
    Public Sub LerEncCusto()
        Dim SQL As String = String.Empty
        Alterar = False
        Item.Text = ""
        SQL = "SELECT DscRqcCst, VlrRqcCst, PctRqcCst, FlgRqcCst FROM ReqEncCustos " & _
              "WHERE UltRqcEnc = " & CodIntEncomenda & " AND ItmRqcCst = " & CodEncCusto
        DS = Funções.BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        Item.Text = CodEncCusto.ToString("00")
                        DscCusto.Text = IIf(Not .IsNull("DscRqcCst"), .Item("DscRqcCst"), "")
                        ' A null amount or percentage loads as 0.
                        VlrCusto.Tag = IIf(Not .IsNull("VlrRqcCst"), .Item("VlrRqcCst"), 0)
                        VlrCusto.Text = CDbl(VlrCusto.Tag).ToString("#,##0.00")
                        PctCusto.Tag = IIf(Not .IsNull("PctRqcCst"), .Item("PctRqcCst"), 0)
                        PctCusto.Text = CDbl(PctCusto.Tag).ToString("#,##0.00")
                        FlgCusto = IIf(Not .IsNull("FlgRqcCst"), .Item("FlgRqcCst"), True)
                    End With
                Catch ex As Exception
                    ' A failure while reading the row is shown in the error dialog and not thrown,
                    ' leaving the fields partly filled.
                    Dim F As New ObsaRen.Erro
                    F.Produto = Principal.Produto
                    F.CodErro.Text = ex.Message
                    F.ShowDialog()
                End Try
            End If
        End If
        DS.Clear()
        Alterar = True
    End Sub
    ''' <summary>
    ''' Checks the description, then the amount, then the percentage, and stops at the first failure
    ''' with a message and focus on that field. It checks the displayed text, whereas saves use the
    ''' Tags.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If DscCusto.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F2750"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscCusto.Focus()
            Return False
        End If
        If Not IsNumeric(VlrCusto.Text) Then
            MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            VlrCusto.Focus()
            Return False
        End If
        ' A numeric text whose value converts to infinity is rejected as well.
        If Double.IsInfinity(CDbl(VlrCusto.Text)) Then
            MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            VlrCusto.Focus()
            Return False
        End If
        If Not IsNumeric(PctCusto.Text) Then
            MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PctCusto.Focus()
            Return False
        End If
        If Double.IsInfinity(CDbl(PctCusto.Text)) Then
            MsgBox(Funções.LoadString("F0897"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PctCusto.Focus()
            Return False
        End If
        Return True
    End Function
End Class
