' Wires the controls of the labour-cost record form. The code boxes for employee, object, work
' order and rubric copy their text into Tag when they lose focus and then reload the linked data,
' and F4 keys and clickable labels open pickers. The hours, factor, cost and time boxes recompute
' one another. Most handlers act only while Alterar is true, and an edit enables Aplicar unless
' RegBloqueado or DocCustoArquivado is set. Numeric boxes keep their value in Tag and their
' formatted display in Text. The First, Last and Next buttons treat an enabled Aplicar as unsaved
' edits, offer to save, check the user against the target item, then move Reg within the list of
' the opening form chosen by this form's Tag and load that record.
Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the typed code into Tag. An empty box clears Tag, text that still starts with the
    ''' current Tag keeps it, and any other text becomes the new Tag. For example, with Tag "10",
    ''' typing "105" leaves Tag "10", while typing "20" sets Tag "20". CarregarFuncionario then runs
    ''' on every focus loss, whether or not Tag changed.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFuncionario.LostFocus
        'confirma alterações
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        Else
            If CodFuncionario.Tag <> "" Then
                If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then
                    CodFuncionario.Tag = CodFuncionario.Text
                End If
            Else
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        End If
        CarregarFuncionario()
    End Sub

    ''' <summary>
    ''' F4 opens the object picker, and every other key passes through untouched.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        'selecciona objecto
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Uses the same Tag rule as CodFuncionario_LostFocus, followed by CarregarObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        'confirma alterações
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        'selecciona ot
        If e.KeyCode = Keys.F4 Then SeleccionarOT()
    End Sub

    ''' <summary>
    ''' Uses the same Tag rule as the other code boxes, followed by CarregarOT.
    ''' </summary>
    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
        'confirma alterações
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else
            If CodOT.Tag <> "" Then
                If Not CodOT.Text.StartsWith(CodOT.Tag) Then
                    CodOT.Tag = CodOT.Text
                End If
            Else
                CodOT.Tag = CodOT.Text
            End If
        End If
        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        'selecciona rubrica
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        ' Typing a dot clears Tag, so on leaving the box the LostFocus handler takes the whole
        ' text as the new Tag instead of keeping a previous prefix. For example, Tag "12" with
        ' text "12.3" would otherwise keep "12".
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Uses the same Tag rule as the other code boxes, then calls CarregarRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        'confirma alterações
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                    CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()
    End Sub

    ''' <summary>
    ''' F4 calls SeleccionarMoedaCustoHH, the same routine a left click on the LBMoedaHH label uses.
    ''' </summary>
    Private Sub CustoHH_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoHH.KeyDown
        'selecciona Moeda
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoHH()
    End Sub

    ''' <summary>
    ''' Shared by the three numeric boxes. Each typed character is replaced by whatever
    ''' Funções.ValidarNumero returns for it, so the character filter is defined there.
    ''' </summary>
    Private Sub CustoHH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CustoHH.KeyPress, CustoTotal.KeyPress, MobHH.KeyPress
        'chama filtro
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub CustoHH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus, CustoHH.LostFocus, MobHH.LostFocus
        ' Shared by the three numeric boxes. An empty box sets Tag to 0, and the text is then
        ' rebuilt from Tag through ToDecimal, so the display comes from the stored value.
        ' Non-numeric text has already set Tag to 0 in each box's TextChanged handler when Alterar
        ' is true, so it is redisplayed as zero.
        With CType(sender, TextBox)
            'assegura o separador
            If .Text = "" Then .Tag = 0
            ' Writing Text raises TextChanged again, and for CustoHH that handler has no focus
            ' check, so the cost is recalculated once more.
            .Text = CDbl(.Tag).ToDecimal
        End With
    End Sub

    Private Sub CustoHH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoHH.TextChanged
        ' There is no Focused check here, so text written by code also copies into Tag and reruns
        ' CalcularCusto. Examples are the back-calculated value from CustoTotal_TextChanged and
        ' the reformatting on LostFocus.
        If Alterar Then
            'activa o botao aplicar
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            'calcula valor total
            CustoHH.Tag = If(IsNumeric(CustoHH.Text), CustoHH.Text, 0)
            ' Runs after Tag has been set from the text, with 0 used when the text is not numeric,
            ' such as an empty box.
            CalcularCusto()
        End If
    End Sub

    Private Sub CustoTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoTotal.KeyDown
        'selecciona Moeda
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoTotal()
    End Sub

    Private Sub CustoTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.TextChanged
        ' Only edits typed while CustoTotal has focus are turned back into an hourly cost. Text
        ' that code writes into CustoTotal while focus is elsewhere is ignored here.
        If Alterar And CustoTotal.Focused Then
            'activa o botao aplicar
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            'calcula valor total
            CustoTotal.Tag = If(IsNumeric(CustoTotal.Text), CustoTotal.Text, 0)
            ' Derives the hourly cost back from the total: CustoHH = CustoTotal / (MobHH * (1 +
            ' Factor / 100)). Example: a total of 150 with 10 hours and factor 50 gives 150 / (10
            ' * 1.5) = 10. With MobHH 0 or Factor -100 the divisor is zero, and the hourly cost
            ' is then set to 0.
            CustoHH.Tag = If(IsNumeric(CustoTotal.Tag) And IsNumeric(MobHH.Tag) And IsNumeric(Factor.Text) AndAlso CDbl(MobHH.Tag) * (1 + Factor.Text / 100) <> 0, CDbl(CustoTotal.Tag) / (CDbl(MobHH.Tag) * (1 + Factor.Text / 100)), 0)
            ' Writing the result into CustoHH.Text raises CustoHH_TextChanged, which stores the
            ' value in CustoHH.Tag again and calls CalcularCusto.
            CustoHH.Text = CType(CustoHH.Tag, Double).ToDecimal
        End If
    End Sub

    ''' <summary>
    ''' Visual Basic lets this handler omit the event's parameters. A date change marks the record
    ''' as edited and reruns CalcularMobilidade.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then
            'activa o botao aplicar
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            'calcula mobilidade
            CalcularMobilidade()
        End If
    End Sub

    Private Sub DocCusto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocCusto.Click
        'selecciona documento
        SeleccionarDocumentoCusto()
        ' After the picker, focus returns to the code box when CodDocCusto.Tag is still empty, and
        ' otherwise moves on to the document reference box.
        If CodDocCusto.Tag = "" Then
            CodDocCusto.Focus()
        Else
            RefDocumento.Focus()
        End If
    End Sub

    ''' <summary>
    ''' These free-text fields only mark the record as edited, and none of them feeds a calculation.
    ''' </summary>
    Private Sub DscDocCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscDocCusto.TextChanged, Observações.TextChanged, Ref01.TextChanged, Ref02.TextChanged, RefDocumento.TextChanged
        If Alterar Then
            'activa o botao aplicar
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Serves both the toolbar button and the menu item. ExcluirRegistoDocumento runs only when
    ''' VerificarAcesso returns True.
    ''' </summary>
    Private Sub ExcluirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirDocumento.Click, ExcluirDocumentoMenuItem.Click
        'verifica permissões
        If VerificarAcesso() Then
            'exclui o registo(s)
            ExcluirRegistoDocumento()
        End If
    End Sub

    Private Sub Factor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Factor.KeyPress
        'chama filtro
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub Factor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Factor.LostFocus
        'assegura o separador
        If Factor.Text = "" Then Factor.SelectedIndex = 0
    End Sub

    Private Sub Factor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Factor.TextChanged
        ' There is no Focused check, so a factor set by code, such as the first-entry fallback on
        ' LostFocus, also triggers a recalculation.
        If Alterar Then
            'activa o botao aplicar
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            'calcula valor total
            CalcularCusto()
        End If
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        'selecciona fornecedor
        SeleccionarFornecedor()
        ' Focus is returned to the supplier code box after the picker closes.
        CodFornecedor.Focus()
    End Sub

    Private Sub Funcionario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        'selecciona funcionario
        SeleccionarFuncionario()
        ' Focus returns to the employee code box, so the next focus change runs
        ' CodFuncionario_LostFocus, which copies the code into Tag and reloads the employee.
        CodFuncionario.Focus()
    End Sub

    ''' <summary>
    ''' Leaving either time box recomputes mobility without enabling Aplicar, which only the
    ''' TextChanged handler below does.
    ''' </summary>
    Private Sub HoraFim_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HoraFim.LostFocus, HoraInicio.LostFocus
        If Alterar Then
            'calcula mobilidade
            CalcularMobilidade()
        End If
    End Sub

    Private Sub HoraFim_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HoraFim.TextChanged, HoraInicio.TextChanged
        With CType(sender, TextBox)
            ' Acts only while the box has focus, so HoraFim text written by MobHH_TextChanged does
            ' not start another mobility calculation.
            If Alterar And .Focused Then
                'calcula mobilidade
                If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
                CalcularMobilidade()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Like the delete handler, this is shared by the button and the menu item and runs only when
    ''' VerificarAcesso returns True.
    ''' </summary>
    Private Sub IncluirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirDocumento.Click, IncluirDocumentoMenuItem.Click
        'verifica permissões
        If VerificarAcesso() Then
            'inclui o registo
            IncluirRegistoDocumento()
        End If
    End Sub

    Private Sub LBMoedaHH_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMoedaHH.MouseClick
        ' The currency label acts as a button only while its cost box is enabled, and only for the
        ' left mouse button.
        If CustoHH.Enabled And e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarMoedaCustoHH()
    End Sub

    Private Sub LBMoedaHH_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaHH.MouseEnter
        ' Gives hover feedback on the clickable label: the form's cursor becomes a hand and the
        ' label background turns grey, and MouseLeave undoes both.
        If CustoHH.Enabled Then
            Cursor = Cursors.Hand
            LBMoedaHH.BackColor = Color.Gainsboro
        End If
    End Sub

    Private Sub LBMoedaHH_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaHH.MouseLeave
        If CustoHH.Enabled Then
            Cursor = Cursors.Default
            LBMoedaHH.BackColor = Color.Transparent
        End If
    End Sub

    Private Sub LBMoedaHH_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBMoedaTotal.Paint, LBMoedaHH.Paint, EstadoOT.Paint
        ' Draws a one-pixel CadetBlue border on both currency labels and on EstadoOT. Width and
        ' height are reduced by one because DrawRectangle's outline reaches x + width and y +
        ' height. A 100 by 20 control therefore gets a 99 by 19 rectangle that stays inside the
        ' control.
        Dim mRect As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, mRect)
    End Sub

    Private Sub LBMoedaTotal_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMoedaTotal.MouseClick
        If CustoTotal.Enabled And e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarMoedaCustoTotal()
    End Sub

    Private Sub LBMoedaTotal_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseEnter
        If CustoTotal.Enabled Then
            Cursor = Cursors.Hand
            LBMoedaTotal.BackColor = Color.Gainsboro
        End If
    End Sub

    Private Sub LBMoedaTotal_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseLeave
        If CustoTotal.Enabled Then
            Cursor = Cursors.Default
            LBMoedaTotal.BackColor = Color.Transparent
        End If
    End Sub

    Private Sub LVDocumentos_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
        ' Clicking the current sort column flips between ascending and descending, and clicking
        ' another column sorts it ascending. For example, two clicks on column 2 give ascending
        ' then descending, and a click on column 3 then returns to ascending. The sorter is
        ' assigned before Sort so that the new column and order are used.
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
    End Sub

    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.DoubleClick
        ' A double click with nothing selected opens nothing.
        If LVDocumentos.SelectedItems.Count = 0 Then Exit Sub
        'abre o registo documento 
        AbrirRegistoDocumento()
    End Sub

    ''' <summary>
    ''' Works out the end time as the start time plus the typed hours plus any stop period set in
    ''' RegFuncionario for that weekday, then recalculates the cost. For example, start 08:00 and 4
    ''' hours on a Monday, with the Monday stop enabled and CalcularTempoParagem returning one hour,
    ''' gives 13:00. If the hours are not numeric or the date and start time do not form a valid
    ''' date, Tag becomes 0 and the end time is cleared.
    ''' </summary>
    Private Sub MobHH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MobHH.TextChanged
        ' Both locals are replaced before use, and TempoParagem stays zero when the weekday has no
        ' stop enabled.
        Dim DatahoraInicioMob As DateTime = #12:00:00 AM#
        Dim TempoParagem As TimeSpan = TimeSpan.Zero
        If Alterar And MobHH.Focused Then
            'activa o botao aplicar
            If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            'verifica se os campos estão preenchidos
            If IsNumeric(MobHH.Text) And IsDate(Data.DateValue & " " & HoraInicio.Text) Then
                'calcula mobilidade
                MobHH.Tag = MobHH.Text
                'calcula hora final
                DatahoraInicioMob = CDate(Data.DateValue & " " & HoraInicio.Text)
                ' DayOfWeek value 0 is Sunday. Only the branch for the date's weekday can apply,
                ' and only when that day's stop flag is set on the employee record. For instance,
                ' a Saturday with ParagemSab false adds nothing.
                If (CType(CDate(Data.DateValue), Date).DayOfWeek = 0) AndAlso (RegFuncionario.ParagemDom = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemDomIni, RegFuncionario.ParagemDomFim)
                ElseIf (CType(CDate(Data.DateValue), Date).DayOfWeek = DayOfWeek.Monday) AndAlso (RegFuncionario.ParagemSeg = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemSegIni, RegFuncionario.ParagemSegFim)
                ElseIf (CType(CDate(Data.DateValue), Date).DayOfWeek = DayOfWeek.Tuesday) AndAlso (RegFuncionario.ParagemTer = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemTerIni, RegFuncionario.ParagemTerFim)
                ElseIf (CType(CDate(Data.DateValue), Date).DayOfWeek = DayOfWeek.Wednesday) AndAlso (RegFuncionario.ParagemQua = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemQuaIni, RegFuncionario.ParagemQuaFim)
                ElseIf (CType(CDate(Data.DateValue), Date).DayOfWeek = DayOfWeek.Thursday) AndAlso (RegFuncionario.ParagemQui = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemQuiIni, RegFuncionario.ParagemQuiFim)
                ElseIf (CType(CDate(Data.DateValue), Date).DayOfWeek = DayOfWeek.Friday) AndAlso (RegFuncionario.ParagemSex = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemSexIni, RegFuncionario.ParagemSexFim)
                ElseIf (CType(CDate(Data.DateValue), Date).DayOfWeek = DayOfWeek.Saturday) AndAlso (RegFuncionario.ParagemSab = True) Then
                    TempoParagem = CalcularTempoParagem(DatahoraInicioMob, RegFuncionario.ParagemSabIni, RegFuncionario.ParagemSabFim)
                End If
                ' Only hours and minutes are shown, so a result past midnight wraps: 22:00 plus 4
                ' hours displays 02:00.
                HoraFim.Text = DatahoraInicioMob.AddHours(CDbl(MobHH.Text) + TempoParagem.TotalHours).ToString("HH:mm")
                'calcula valor total
                CalcularCusto()
            Else
                MobHH.Tag = 0
                HoraFim.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves to the first row. An enabled Aplicar means unsaved edits. Cancel stays on the current
    ''' record, No disables Aplicar and moves on, and Yes moves only when VerificarAcesso passes and
    ''' GravarRegisto succeeds.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim contnuar As Boolean = True
        'se não é o primeiro registo
        If Reg <> 0 Then
            'verifica se o registo actual foi alterado
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    contnuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    'ignora as alterações
                    Aplicar.Enabled = False
                    contnuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' Starts as False so that a refused permission or a failed save keeps the
                    ' current record on screen.
                    contnuar = False
                    'altera o registo
                    'verifica permissões
                    If Tag = "AbrirRegisto" AndAlso VerificarAcesso() Then
                        'altera o registo
                        If GravarRegisto() Then
                            Aplicar.Enabled = False
                            contnuar = True
                        End If
                    End If
                    If Tag = "AbrirRegistoOT" AndAlso VerificarAcesso() Then
                        'altera o registo
                        If GravarRegisto() Then
                            Aplicar.Enabled = False
                            contnuar = True
                        End If
                    End If
                End If
            End If
            'continua para o primeiro registo
            If contnuar Then
                ' The target row's Tag must also pass VerificarUtilizadorItemCusto for the current
                ' user. Otherwise the form stays where it is.
                If Tag = "AbrirRegisto" AndAlso Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegMaoObra.ListView.Items(0).Tag), True) Then
                    contnuar = False
                End If
                If Tag = "AbrirRegistoOT" AndAlso Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegOT.LV2.Items(0).Tag), True) Then
                    contnuar = False
                End If
            End If
            If contnuar Then
                Dim Item As ListViewItem
                ' Reg is set first, then the matching row in the opening list is selected, focused
                ' and scrolled into view so the list follows the form. CodReg must hold the row's
                ' Tag before LerRegisto or LerRegistoOT reads the record.
                Reg = 0
                If Tag = "AbrirRegisto" Then
                    Item = RegMaoObra.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    CodReg = CInt(Item.Tag)
                    LerRegisto()
                End If
                If Tag = "AbrirRegistoOT" Then
                    Item = RegOT.LV2.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    CodReg = CInt(Item.Tag)
                    LerRegistoOT()
                End If
                ' The counter is one-based, so Reg 0 of 5 rows shows "1 / 5".
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                ' OK stays disabled while the record is blocked or its cost document is archived.
                OK.Enabled = If(RegBloqueado Or DocCustoArquivado, False, True)
            End If
        Else
            ' Already on the first record.
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same save prompt and access check as MoveFirst_Click, but targets the last row,
    ''' at index TotalReg - 1.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim contnuar As Boolean = True
        'se não é o ultimo registo
        If Reg <> TotalReg - 1 Then
            'verifica se o registo actual foi alterado
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    contnuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    'ignora as alterações
                    Aplicar.Enabled = False
                    contnuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    contnuar = False
                    'altera o registo
                    'verifica permissões
                    If Tag = "AbrirRegisto" AndAlso VerificarAcesso() Then
                        'altera o registo
                        If GravarRegisto() Then
                            Aplicar.Enabled = False
                            contnuar = True
                        End If
                    End If
                    If Tag = "AbrirRegistoOT" AndAlso VerificarAcesso() Then
                        'altera o registo
                        If GravarRegisto() Then
                            Aplicar.Enabled = False
                            contnuar = True
                        End If
                    End If
                End If
            End If
            'continua para o ultimo registo
            If contnuar Then
                If Tag = "AbrirRegisto" AndAlso Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegMaoObra.ListView.Items(TotalReg - 1).Tag), True) Then
                    contnuar = False
                End If
                If Tag = "AbrirRegistoOT" AndAlso Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegOT.LV2.Items(TotalReg - 1).Tag), True) Then
                    contnuar = False
                End If
            End If
            If contnuar Then
                Dim Item As ListViewItem
                ' With 5 rows, Reg becomes 4 and the counter reads "5 / 5".
                Reg = TotalReg - 1
                If Tag = "AbrirRegisto" Then
                    Item = RegMaoObra.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    CodReg = CInt(Item.Tag)
                    LerRegisto()
                End If
                If Tag = "AbrirRegistoOT" Then
                    Item = RegOT.LV2.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    CodReg = CInt(Item.Tag)
                    LerRegistoOT()
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                OK.Enabled = If(RegBloqueado Or DocCustoArquivado, False, True)
            End If
        Else
            ' Already on the last record.
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence as MoveFirst_Click, targeting the row after the current one. The
    ''' guard keeps Reg + 1 inside the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim contnuar As Boolean = True
        'se não é o ultimo registo
        If Reg <> TotalReg - 1 Then
            'verifica se o registo actual foi alterado
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    contnuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    'ignora as alterações
                    Aplicar.Enabled = False
                    contnuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    contnuar = False
                    'altera o registo
                    'verifica permissões
                    If Tag = "AbrirRegisto" AndAlso VerificarAcesso() Then
                        'altera o registo
                        If GravarRegisto() Then
                            Aplicar.Enabled = False
                            contnuar = True
                        End If
                    End If
                    If Tag = "AbrirRegistoOT" AndAlso VerificarAcesso() Then
                        'altera o registo
                        If GravarRegisto() Then
                            Aplicar.Enabled = False
                            contnuar = True
                        End If
                    End If
                End If
            End If
            'continua para o próximo registo
            If contnuar Then
                ' The next row is checked before Reg changes, so a denied item leaves the form
                ' where it was.
                If Tag = "AbrirRegisto" AndAlso Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegMaoObra.ListView.Items(Reg + 1).Tag), True) Then
                    contnuar = False
                End If
                If Tag = "AbrirRegistoOT" AndAlso Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(RegOT.LV2.Items(Reg + 1).Tag), True) Then
                    contnuar = False
                End If
            End If
            If contnuar Then
                Dim Item As ListViewItem
                ' For example, Reg 2 of 5 becomes 3 and the counter reads "4 / 5".
                Reg = Reg + 1
                If Tag = "AbrirRegisto" Then
                    Item = RegMaoObra.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    CodReg = CInt(Item.Tag)
                    LerRegisto()
                End If
                If Tag = "AbrirRegistoOT" Then
                    Item = RegOT.LV2.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    CodReg = CInt(Item.Tag)
                    LerRegistoOT()
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                OK.Enabled = If(RegBloqueado Or DocCustoArquivado, False, True)
            End If
        Else
            ' Already on the last record, so there is no next one.
            Beep()
        End If
    End Sub

End Class
