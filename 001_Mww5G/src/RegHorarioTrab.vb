' Edits a weekly work schedule: for each of seven days it keeps whether the day is worked, the
' work and break start and end times, the worked and break hours and a break flag, along with the
' employees assigned to the schedule. Load fills seven Horario entries in Dias from the system
' default period, then the form's Tag picks the mode: open mode reads the record selected in
' Principal.SelHorariosTrab.LVParam, and include mode starts a new code. Edits go from the text
' boxes into the Dias entry of the day selected in CLBDias. The Alterar flag silences the change
' handlers while code writes the controls itself. Saving validates the visible fields, writes one
' HorarioTrab row with eight columns per day, relinks the employees' CodHorTrb and refreshes the
' main list.
Imports ObsaRen

Public Class RegHorarioTrab

    ''' <summary>
    ''' One day of the schedule. Dias holds seven of these in the same order as the CLBDias entries
    ''' and as the day column prefixes the save routines write, so index 0 maps to the Seg columns
    ''' and index 6 to the Dom columns.
    ''' </summary>
    Public Class Horario

        ''' <summary>
        ''' Mirrors this day's check state in CLBDias. CLBDias_ItemCheck writes it during editing,
        ''' and LerHorarioTrabalho fills it from the day's HorTrb column when a record is read.
        ''' </summary>
        Public Property Activo As Boolean
        Public Property HoraInicioParagem As Date
        Public Property HoraInicioTrab As Date
        Public Property HoraFimParagem As Date
        Public Property HoraFimTrab As Date
        ''' <summary>
        ''' Mirrors CBTempoParagem for this day. Unchecking the day in CLBDias forces it back to
        ''' False, because an inactive day keeps no break flag.
        ''' </summary>
        Public Property Paragem As Boolean
        ''' <summary>
        ''' Break length in hours, for example 1.5 for a 13:00 to 14:30 break. CalcularTempoParagem
        ''' recomputes it from the break times, or the user types it into TempoParagem directly.
        ''' </summary>
        Public Property TempoParagem As Double
        ''' <summary>
        ''' Worked hours for the day after the break overlap is deducted. For example, 09:00 to
        ''' 18:00 with a 13:00 to 14:00 break gives 9 - 1 = 8.
        ''' </summary>
        Public Property TempoTrabalho As Double

    End Class

    ''' <summary>
    ''' Guard flag. While it is False, the text, check and focus handlers neither enable Aplicar nor
    ''' recompute times. Code that fills controls itself (day selection, reading a record, the
    ''' Calcular routines) therefore sets it False first and back to True afterwards. If it were
    ''' left False, later user edits would not mark the record as changed.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Sorter shared by LVFuncionarios. Column clicks change its SortColumn and Order, and the
    ''' routines that refill the employee list reapply it, so the user's last sort survives a
    ''' reload.
    ''' </summary>
    Dim CSFuncionarios As New ListViewSorter
    ''' <summary>
    ''' Helper used for localized captions, database reads and writes, access checks and string
    ''' escaping, bound to the product taken from Principal. One instance serves every method of the
    ''' form.
    ''' </summary>
    Dim Funcoes As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Supplies the system default work period, which Load copies into Horarios once.
    ''' </summary>
    Dim Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index, in Principal.SelHorariosTrab.LVParam, of the schedule being shown. The
    ''' navigation handlers move it, and GravarHorarioTrabalho updates the list item at this index.
    ''' It stays 0 in include mode.
    ''' </summary>
    Dim Reg As Integer
    ''' <summary>
    ''' Count of items in Principal.SelHorariosTrab.LVParam when the record was opened, so the last
    ''' valid Reg is TotalReg - 1.
    ''' </summary>
    Dim TotalReg As Integer

    ' horarios da semana
    Dim Dias As New List(Of Horario)

    ' funcionarios afectos ao horario
    Dim Funcionarios As New List(Of String)

    ' horarios propiedades sistema
    Dim Horarios As Functions.PeriodoTrabalho


    ''' <summary>
    ''' Sets the captions, builds the default days and the employee columns, applies permissions and
    ''' then branches on Tag. The order matters: Dias must hold seven entries before
    ''' CLBDias.SelectedIndex is set, because the selection handler reads Dias at that index at
    ''' once. Aplicar is disabled last so that change events raised while the controls were being
    ''' filled do not leave it enabled.
    ''' </summary>
    Private Sub RegHorarioTrab_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim TmpTrab As TimeSpan = TimeSpan.Zero
        Dim TmpParagem As TimeSpan = TimeSpan.Zero

        ' ler control
        With Funcoes

            ' Every caption comes from Funcoes.LoadString by key. The start and end labels of the
            ' work group and the break group share the same keys.
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            TBHorario.Text = .LoadString("F4488")
            LBInicioTrab.Text = .LoadString("F0123") & ":"
            LBFimTrab.Text = .LoadString("F0124") & ":"
            LBTempoTrabalho.Text = .LoadString("F3552") & ":"
            LBInicioParagem.Text = .LoadString("F0123") & ":"
            LBFimParagem.Text = .LoadString("F0124") & ":"
            LBTempoParagem.Text = .LoadString("F4489") & ":"
            CBTempoParagem.Text = .LoadString("F5258")
            TBFuncionarios.Text = .LoadString("F0239")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CMIncluir.Text = .LoadString("F0047")
            CMExcluir.Text = .LoadString("F0089")

        End With

        ' ver propriedades de horarios
        Horarios = Propriedades.HorárioTrabalho

        ' determinar tempo de trabalho
        TmpTrab = Horarios.FimTrabalho - Horarios.InicioTrabalho

        ' determinar tempo de paragem
        TmpParagem = Horarios.FimAlmoço - Horarios.InicioAlmoço

        ' criar horarios
        Dias.Add(New Horario With {.Activo = True, _
                                   .HoraInicioTrab = Horarios.InicioTrabalho, _
                                   .HoraFimTrab = Horarios.FimTrabalho, _
                                   .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                                    .HoraInicioParagem = Horarios.InicioAlmoço, _
                                    .HoraFimParagem = Horarios.FimAlmoço, _
                                    .TempoParagem = TmpParagem.TotalHours, _
                                    .Paragem = False})


        Dias.Add(New Horario With {.Activo = True, _
                           .HoraInicioTrab = Horarios.InicioTrabalho, _
                           .HoraFimTrab = Horarios.FimTrabalho, _
                           .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                            .HoraInicioParagem = Horarios.InicioAlmoço, _
                            .HoraFimParagem = Horarios.FimAlmoço, _
                            .TempoParagem = TmpParagem.TotalHours, _
                            .Paragem = False})

        Dias.Add(New Horario With {.Activo = True, _
                          .HoraInicioTrab = Horarios.InicioTrabalho, _
                          .HoraFimTrab = Horarios.FimTrabalho, _
                          .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                           .HoraInicioParagem = Horarios.InicioAlmoço, _
                           .HoraFimParagem = Horarios.FimAlmoço, _
                           .TempoParagem = TmpParagem.TotalHours, _
                           .Paragem = False})

        Dias.Add(New Horario With {.Activo = True, _
                         .HoraInicioTrab = Horarios.InicioTrabalho, _
                         .HoraFimTrab = Horarios.FimTrabalho, _
                         .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                          .HoraInicioParagem = Horarios.InicioAlmoço, _
                          .HoraFimParagem = Horarios.FimAlmoço, _
                          .TempoParagem = TmpParagem.TotalHours, _
                          .Paragem = False})

        Dias.Add(New Horario With {.Activo = True, _
                         .HoraInicioTrab = Horarios.InicioTrabalho, _
                         .HoraFimTrab = Horarios.FimTrabalho, _
                         .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                          .HoraInicioParagem = Horarios.InicioAlmoço, _
                          .HoraFimParagem = Horarios.FimAlmoço, _
                          .TempoParagem = TmpParagem.TotalHours, _
                          .Paragem = False})

        ' Indexes 5 and 6 start inactive, matching the two unchecked CLBDias entries added below.
        ' All seven days start with the same default times, and the default worked hours subtract
        ' the whole default break: a 9-hour span with a 1-hour break gives 8.
        Dias.Add(New Horario With {.Activo = False, _
                         .HoraInicioTrab = Horarios.InicioTrabalho, _
                         .HoraFimTrab = Horarios.FimTrabalho, _
                         .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                          .HoraInicioParagem = Horarios.InicioAlmoço, _
                          .HoraFimParagem = Horarios.FimAlmoço, _
                          .TempoParagem = TmpParagem.TotalHours, _
                          .Paragem = False})

        Dias.Add(New Horario With {.Activo = False, _
                         .HoraInicioTrab = Horarios.InicioTrabalho, _
                         .HoraFimTrab = Horarios.FimTrabalho, _
                         .TempoTrabalho = TmpTrab.TotalHours - TmpParagem.TotalHours, _
                          .HoraInicioParagem = Horarios.InicioAlmoço, _
                          .HoraFimParagem = Horarios.FimAlmoço, _
                          .TempoParagem = TmpParagem.TotalHours, _
                          .Paragem = False})

        ' Entries are added in Dias order, the first five checked and the last two unchecked, so
        ' each list index addresses the same Horario in every handler.
        With CLBDias
            .Items.Add(Funcoes.LoadString("F1860"), CheckState.Checked)
            .Items.Add(Funcoes.LoadString("F1861"), CheckState.Checked)
            .Items.Add(Funcoes.LoadString("F1862"), CheckState.Checked)
            .Items.Add(Funcoes.LoadString("F1863"), CheckState.Checked)
            .Items.Add(Funcoes.LoadString("F1864"), CheckState.Checked)
            .Items.Add(Funcoes.LoadString("F1865"))
            .Items.Add(Funcoes.LoadString("F1859"))
            ' Selecting index 0 raises SelectedIndexChanged, which copies Dias(0) into the time
            ' fields. Without a selection, the day handlers that index Dias at SelectedIndex would
            ' have no valid day to use.
            .SelectedIndex = 0
        End With

        ' definir propriedades ListView de funcionarios
        With LVFuncionarios
            ' ListView.Clear removes the columns as well as the items, so all three columns are
            ' rebuilt here.
            .Clear()
            With .Columns
                .Add(Funcoes.LoadString("F0181"), 80, HorizontalAlignment.Left)
                .Add(Funcoes.LoadString("F0298"), 180, HorizontalAlignment.Left)
                .Add(Funcoes.LoadString("F0273"), 180, HorizontalAlignment.Left)
            End With
            ' The sorter starts on column 1, the name subitem, ascending, with Data and Numeric
            ' off. It is attached and applied once so that later Sort calls reuse it.
            CSFuncionarios.Data = False
            CSFuncionarios.Numeric = False
            CSFuncionarios.SortColumn = 1
            CSFuncionarios.Order = SortOrder.Ascending
            .ListViewItemSorter = CSFuncionarios
            .Sort()
        End With

        ' tooltip comandos
        ToolTip.SetToolTip(Incluir, Funcoes.LoadString("F0047"))
        ToolTip.SetToolTip(Excluir, Funcoes.LoadString("F0089"))

        ' Sem parametrizacao permissao
        If Principal.SelHorariosTrab.Parametrização = False Then
            ' Without the Parametrização permission on the selection form, the buttons and the
            ' context-menu items that add or remove employees are disabled. The schedule fields
            ' themselves stay editable.
            Incluir.Enabled = False
            Excluir.Enabled = False
            CMIncluir.Enabled = False
            CMExcluir.Enabled = False
        End If

        ' Abrir horarios de trabalho
        If Tag = "AbrirHorTrab" Then
            ' Open mode. AbrirHorarioTrabalho reads SelectedItems(0) of the main list, so an item
            ' must be selected there before this form loads.
            Text = Funcoes.LoadString("F4490")
            ' -----------------
            ' Abrir horario
            ' -----------------
            AbrirHorarioTrabalho()
        End If

        ' incluir horario trabalho
        If Tag = "IncluirHorTrab" Then
            ' Include mode hides the record navigation and the counter. Reg and TotalReg stay 0,
            ' and Codigo stays editable so a new code can be typed.
            Text = Funcoes.LoadString("F4491")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
        End If

        ' butão aplicar inactivo
        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Applies the changes without closing the form, and both modes pass the WIZ111 access check
    ''' first. In open mode the record is updated; in include mode it is inserted and the form is
    ''' reset for another schedule.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        If Tag = "AbrirHorTrab" Then

            ' A denied access check leaves Aplicar enabled, so the edits stay pending.
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then

                ' ----------------------
                ' Gravar horario trabalho 
                ' ----------------------
                If GravarHorarioTrabalho() Then
                    Aplicar.Enabled = False
                End If

            End If
        End If

        ' incluir horario trabalho
        If Tag = "IncluirHorTrab" Then

            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then

                If IncluirHorarioTrabalho() Then

                    ' Alterar is turned off while the fields are cleared so that the Codigo and
                    ' Descricao TextChanged handler does not re-enable Aplicar. Dias is not reset,
                    ' so the next schedule starts from the day settings just inserted.
                    Alterar = False
                    Codigo.Text = ""
                    Descricao.Text = ""
                    LVFuncionarios.Items.Clear()
                    Funcoes.RedimListView(LVFuncionarios)
                    Funcionarios.Clear()
                    Aplicar.Enabled = False
                    Alterar = True

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Stores the break flag on the selected day, so a day must be selected in CLBDias. The handler
    ''' also runs when code assigns Checked, as the day-selection and ItemCheck handlers do.
    ''' </summary>
    Private Sub CBTempoParagem_CheckedChanged(sender As Object, e As EventArgs) Handles CBTempoParagem.CheckedChanged

        If Alterar Then
            ' Butao Aplicar
            Aplicar.Enabled = True
        End If
        Dias(CLBDias.SelectedIndex).Paragem = CBTempoParagem.Checked

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so e.NewValue is the state about to take
    ''' effect. It also fires for the SetItemChecked calls in LerHorarioTrabalho, while Alterar is
    ''' False.
    ''' </summary>
    Private Sub CLBDias_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CLBDias.ItemCheck

        If Alterar Then
            ' Butao Aplicar
            Aplicar.Enabled = True
        End If
        ' CheckState converts to Boolean: Unchecked (0) gives False, while Checked (1) and
        ' Indeterminate (2) give True.
        Dias(e.Index).Activo = e.NewValue
        ' An unchecked day loses its break flag. If it is the selected day, the check box is
        ' cleared too, which raises CBTempoParagem_CheckedChanged and writes False again.
        If e.NewValue = CheckState.Unchecked Then
            Dias(e.Index).Paragem = False
            If CLBDias.SelectedIndex = e.Index Then
                CBTempoParagem.Checked = False
            End If
        End If
        ' Only the selected day is reflected in the break check box, which is usable only while
        ' that day is active.
        If CLBDias.SelectedIndex = e.Index Then
            CBTempoParagem.Enabled = e.NewValue
        End If

    End Sub

    ''' <summary>
    ''' Copies the chosen day's values into the time fields. Alterar is False meanwhile, so the
    ''' TextChanged handlers neither rewrite FimTrab or FimParagem nor enable Aplicar because of
    ''' these writes.
    ''' </summary>
    Private Sub CLBDias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CLBDias.SelectedIndexChanged

        ' selected INDEX 
        If CLBDias.SelectedIndex <> -1 Then

            Alterar = False
            ' HH:mm keeps only the time of day, so the today's-date values held in Dias display as
            ' plain times.
            InicioTrab.Text = Dias(CLBDias.SelectedIndex).HoraInicioTrab.ToString("HH:mm")
            FimTrab.Text = Dias(CLBDias.SelectedIndex).HoraFimTrab.ToString("HH:mm")
            TempoTrabalho.Text = Dias(CLBDias.SelectedIndex).TempoTrabalho.ToDecimal
            InicioParagem.Text = Dias(CLBDias.SelectedIndex).HoraInicioParagem.ToString("HH:mm")
            FimParagem.Text = Dias(CLBDias.SelectedIndex).HoraFimParagem.ToString("HH:mm")
            TempoParagem.Text = Dias(CLBDias.SelectedIndex).TempoParagem.ToDecimal
            CBTempoParagem.Checked = Dias(CLBDias.SelectedIndex).Paragem
            ' The break check box follows the day's Activo flag. CLBDias_ItemCheck keeps it in
            ' step when the selected day is checked or unchecked later.
            CBTempoParagem.Enabled = Dias(CLBDias.SelectedIndex).Activo
            Alterar = True

        End If

    End Sub

    Private Sub CMFuncionarios_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMFuncionarios.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' NoRato is Static, so it keeps its value between calls and is True only while this nested
        ' Show runs. The menu is placed at the pointer's screen position.
        CMFuncionarios.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a typed value replace the code or the description in
    ''' one go.
    ''' </summary>
    Private Sub Codigo_GotFocus(sender As Object, e As EventArgs) Handles Codigo.GotFocus, Descricao.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub Codigo_TextChanged(sender As Object, e As EventArgs) Handles Codigo.TextChanged, Descricao.TextChanged

        ' detectar edição
        If Alterar Then Aplicar.Enabled = True

    End Sub

    ''' <summary>
    ''' Shared by the context-menu item and the button, so both paths go through the same
    ''' confirmation and removal.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles CMExcluir.Click, Excluir.Click

        ExcluirFuncionario()

    End Sub

    ''' <summary>
    ''' Shared by the context-menu item and the button. Both open the same multi-select employee
    ''' dialog.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles CMIncluir.Click, Incluir.Click

        IncluirFuncionario()

    End Sub

    ''' <summary>
    ''' Leaving either break time recomputes the break length, which then recomputes the worked
    ''' hours. Typing alone only enables Aplicar, so the calculations wait until the field loses
    ''' focus.
    ''' </summary>
    Private Sub InicioParagem_LostFocus(sender As Object, e As EventArgs) Handles FimParagem.LostFocus, InicioParagem.LostFocus

        If Alterar Then
            ' alterar tempo paragem
            CalcularTempoParagem()
        End If

    End Sub

    ''' <summary>
    ''' Any edit of the four time fields only marks the record as changed. The derived hours are
    ''' recomputed on LostFocus.
    ''' </summary>
    Private Sub InicioParagem_TextChanged(sender As Object, e As EventArgs) Handles FimParagem.TextChanged, InicioParagem.TextChanged, FimTrab.TextChanged, InicioTrab.TextChanged
        If Alterar Then
            ' Butao Aplicar
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving a work time recomputes the worked hours, using the current break deduction.
    ''' </summary>
    Private Sub InicioTrab_LostFocus(sender As Object, e As EventArgs) Handles FimTrab.LostFocus, InicioTrab.LostFocus
        If Alterar Then
            CalcularTempoTrabalho()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the column already sorted reverses the order, and clicking another column sorts it
    ''' ascending. For example, with names ascending, a click on the name column gives descending,
    ''' and a later click on column 0 sorts codes ascending.
    ''' </summary>
    Private Sub LVFuncionarios_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVFuncionarios.ColumnClick

        ' sort columns list view
        If e.Column = CSFuncionarios.SortColumn Then
            ' IIf evaluates both arms and returns Object, which is why the result is cast back to
            ' SortOrder.
            CSFuncionarios.Order = CType(IIf(CSFuncionarios.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending), SortOrder)
        Else
            CSFuncionarios.SortColumn = e.Column
            CSFuncionarios.Order = SortOrder.Ascending
        End If

        LVFuncionarios.ListViewItemSorter = CSFuncionarios
        LVFuncionarios.Sort()

    End Sub

    ''' <summary>
    ''' Moves to the first schedule in the main list and offers to save pending edits first. The
    ''' other three navigation handlers follow the same steps with a different target index.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        Dim MoveOK As Boolean = True

        ' Reg converts to Boolean, which is True for any non-zero value, so on the first record
        ' (0) the button only beeps.
        If Reg Then

            ' botão aplicar activo
            If Aplicar.Enabled Then
                ' vbOKCancel (1) plus vbAbortRetryIgnore (2) gives 3, the Yes/No/Cancel button
                ' style. That is why the answers handled are Cancel, No and Yes; vbQuestion only
                ' adds the icon.
                Select Case MsgBox(Funcoes.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funcoes.LoadString("F0020"))
                    Case vbCancel : MoveOK = False
                    ' No discards the pending edits: Aplicar is disabled, and LerHorarioTrabalho
                    ' then reads the target record over Dias.
                    Case vbNo : MoveOK = True : Me.Aplicar.Enabled = False
                    ' Yes saves first. If the access check is denied or GravarHorarioTrabalho
                    ' returns False, which includes failed validation, MoveOK stays False and the
                    ' form stays on the current record.
                    Case vbYes
                        MoveOK = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then
                            If GravarHorarioTrabalho() Then
                                MoveOK = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            ' mostrar registo
            If MoveOK Then
                ' primeiro registo
                Reg = 0
                ' mostrar primeiro registo
                With Principal.SelHorariosTrab.LVParam.Items(Reg)
                    ' Selecting the item keeps the main list in step with the form. Its text, the
                    ' schedule code, goes into Codigo.Tag, which LerHorarioTrabalho uses as the
                    ' key.
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Codigo.Tag = .Text
                End With
                ' Reads the target record into Dias and the fields. The counter is then shown
                ' one-based: Reg 0 with 5 items gives "1 / 5", since + binds tighter than &.
                LerHorarioTrabalho()
                ' actualizar registo
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moves to the last schedule. When Reg is already TotalReg - 1, the button only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        Dim MoveOK As Boolean = True

        ' Compares against the count captured on open, so items added to the main list afterwards
        ' are not reachable from here.
        If Reg <> (TotalReg - 1) Then

            ' botão aplicar activo
            If Aplicar.Enabled Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funcoes.LoadString("F0020"))
                    Case vbCancel : MoveOK = False
                    Case vbNo : MoveOK = True : Me.Aplicar.Enabled = False
                    Case vbYes
                        MoveOK = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then
                            If GravarHorarioTrabalho() Then
                                MoveOK = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            ' mostrar registo
            If MoveOK Then
                ' último registo
                Reg = TotalReg - 1
                ' mostrar último registo
                With Principal.SelHorariosTrab.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Codigo.Tag = .Text
                End With
                LerHorarioTrabalho()
                ' actualizar registo
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moves one record forward. The same last-record check stops it at TotalReg - 1, so Reg + 1
    ''' stays within the count captured on open.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        Dim MoveOK As Boolean = True

        If Reg <> (TotalReg - 1) Then

            ' botão aplicar activo
            If Aplicar.Enabled Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funcoes.LoadString("F0020"))
                    Case vbCancel : MoveOK = False
                    Case vbNo : MoveOK = True : Me.Aplicar.Enabled = False
                    Case vbYes
                        MoveOK = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then
                            If GravarHorarioTrabalho() Then
                                MoveOK = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            ' mostrar registo
            If MoveOK Then
                ' registo seguinte
                Reg = Reg + 1
                ' mostrar registo seguinte
                With Principal.SelHorariosTrab.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Codigo.Tag = .Text
                End With
                LerHorarioTrabalho()
                ' actualizar registo
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moves one record back. Like MoveFirst, it beeps when Reg is 0, so Reg - 1 never goes below
    ''' 0.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        Dim MoveOK As Boolean = True

        If Reg Then

            ' botão aplicar activo
            If Aplicar.Enabled Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funcoes.LoadString("F0020"))
                    Case vbCancel : MoveOK = False
                    Case vbNo : MoveOK = True : Me.Aplicar.Enabled = False
                    Case vbYes
                        MoveOK = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then
                            If GravarHorarioTrabalho() Then
                                MoveOK = True
                                Aplicar.Enabled = False
                            End If
                        End If
                End Select
            End If

            ' mostrar registo anterior
            If MoveOK Then
                ' registo anterior
                Reg = Reg - 1
                ' mostrar registo anterior
                With Principal.SelHorariosTrab.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Codigo.Tag = .Text
                End With
                LerHorarioTrabalho()
                ' actualizar registo
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moving focus to OK first raises LostFocus on the field being edited. That handler pushes the
    ''' value into Dias and recomputes the derived fields before anything is saved.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' para registo dados no descritivo
        OK.Focus()

        ' Abre horarios de trabalho
        If Tag = "AbrirHorTrab" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then
                ' With nothing pending, DialogResult is set to OK without any write. With pending
                ' edits, it is set only when the update succeeds, so a failed validation keeps the
                ' form open.
                If Aplicar.Enabled Then
                    If GravarHorarioTrabalho() Then
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' In include mode OK attempts the insert whenever the access check passes, even with no
        ' edits. A failed validation or insert leaves DialogResult unset.
        If Tag = "IncluirHorTrab" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ111", True) Then
                ' ----------------------
                ' Incluir horario trabalho
                ' ----------------------
                If IncluirHorarioTrabalho() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a typed number replace the hours in one go.
    ''' </summary>
    Private Sub TempoParagem_GotFocus(sender As Object, e As EventArgs) Handles TempoTrabalho.GotFocus, TempoParagem.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' Each typed character is passed to Funcoes.ValidarNumero as a string, and its return value
    ''' replaces the key. That helper therefore decides what reaches TempoTrabalho and TempoParagem.
    ''' </summary>
    Private Sub TempoParagem_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TempoTrabalho.KeyPress, TempoParagem.KeyPress

        e.KeyChar = Funcoes.ValidarNumero(CStr(e.KeyChar))

    End Sub

    ''' <summary>
    ''' Leaving the break hours reformats the text, stores it on the selected day and recomputes the
    ''' worked hours. Text that is not numeric is left as typed, and nothing is stored.
    ''' </summary>
    Private Sub TempoParagem_LostFocus(sender As Object, e As EventArgs) Handles TempoParagem.LostFocus

        If IsNumeric(TempoParagem.Text) Then

            ' Rewriting Text raises TempoParagem_TextChanged. When Alterar is True, that handler
            ' moves FimParagem to InicioParagem plus these hours.
            TempoParagem.Text = CDbl(TempoParagem.Text).ToDecimal

            ' guardar no horario
            If CLBDias.SelectedIndex <> -1 Then
                Dias(CLBDias.SelectedIndex).TempoParagem = CDbl(TempoParagem.Text)
            End If

            ' alterar tempo trabalho
            CalcularTempoTrabalho()

        End If

    End Sub

    ''' <summary>
    ''' Typing break hours moves the break end. For example, InicioParagem 13:00 with 1.5 hours
    ''' gives FimParagem 14:30, and 23:00 plus 2 hours gives 01:00, since only the time of day is
    ''' shown.
    ''' </summary>
    Private Sub TempoParagem_TextChanged(sender As Object, e As EventArgs) Handles TempoParagem.TextChanged

        If Alterar Then

            ' Butao Aplicar
            Aplicar.Enabled = True

            Dim IsNumber As Boolean = IsNumeric(TempoParagem.Text)
            ' Today's date is put in front so that a bare time such as 13:00 is parsed as a time
            ' of day.
            Dim IsDateIni As Boolean = IsDate(Now.Date & " " & InicioParagem.Text)
            Dim DataFim As Date

            If IsNumber And IsDateIni Then
                ' Calcular hora fim tempo paragem
                DataFim = Now
                DataFim = CDate(DataFim.Date & " " & InicioParagem.Text)
                ' AddHours takes fractional hours, so 0.25 adds 15 minutes.
                DataFim = DataFim.AddHours(CDbl(TempoParagem.Text))
                FimParagem.Text = DataFim.ToString("HH:mm")
                ' guardar no horario
                If CLBDias.SelectedIndex <> -1 Then
                    Dias(CLBDias.SelectedIndex).TempoParagem = CDbl(TempoParagem.Text)
                    ' The end time is built as HH:mm text and converted back into the Date
                    ' property when assigned. CalcularTempoTrabalho then redoes the worked hours
                    ' with the new break.
                    Dias(CLBDias.SelectedIndex).HoraFimParagem = CDate((Now.Date & " " & InicioParagem.Text)).AddHours(CDbl(TempoParagem.Text)).ToString("HH:mm")
                End If
                ' alterar tempo trabalho
                CalcularTempoTrabalho()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rewriting Text raises TempoTrabalho_TextChanged. With Alterar True, that handler recomputes
    ''' FimTrab from these hours before they are stored on the selected day.
    ''' </summary>
    Private Sub TempoTrabalho_LostFocus(sender As Object, e As EventArgs) Handles TempoTrabalho.LostFocus

        If IsNumeric(TempoTrabalho.Text) Then

            TempoTrabalho.Text = CDbl(TempoTrabalho.Text).ToDecimal

            ' guardar no horario
            If CLBDias.SelectedIndex <> -1 Then
                Dias(CLBDias.SelectedIndex).TempoTrabalho = CDbl(TempoTrabalho.Text)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Typing worked hours moves the work end: FimTrab = InicioTrab + worked hours + break hours.
    ''' For example, 09:00 + 8 + 1 gives 18:00, and 22:00 + 8 + 1 gives 07:00 because only the time
    ''' of day is kept.
    ''' </summary>
    Private Sub TempoTrabalho_TextChanged(sender As Object, e As EventArgs) Handles TempoTrabalho.TextChanged

        If Alterar Then

            ' aplicar button enabled
            Aplicar.Enabled = True

            Dim IsNumber As Boolean = IsNumeric(TempoTrabalho.Text)
            ' The start time must parse after today's date is put in front; otherwise FimTrab
            ' keeps its text and nothing is stored.
            Dim IsDateIni As Boolean = IsDate(Now.Date & " " & InicioTrab.Text)
            Dim DataFim As Date

            If IsNumber And IsDateIni Then
                ' Calcular hora fim tempo trabalho
                DataFim = Now
                DataFim = CDate(DataFim.Date & " " & InicioTrab.Text)
                DataFim = DataFim.AddHours(CDbl(TempoTrabalho.Text))
                ' The break hours are added whenever TempoParagem is numeric, whatever the state
                ' of CBTempoParagem; a non-numeric break adds 0.
                DataFim = DataFim.AddHours(If(IsNumeric(TempoParagem.Text), CDbl(TempoParagem.Text), 0))
                FimTrab.Text = DataFim.ToString("HH:mm")
                ' guardar no horario
                If CLBDias.SelectedIndex <> -1 Then
                    Dias(CLBDias.SelectedIndex).TempoTrabalho = CDbl(TempoTrabalho.Text)
                    ' Like the break end, HoraFimTrab receives HH:mm text that is converted back
                    ' into a Date.
                    Dias(CLBDias.SelectedIndex).HoraFimTrab = DataFim.ToString("HH:mm")
                End If

            End If

        End If

    End Sub

    ' ---------------------------------
    ' Abrir Horario Trabalho
    ' ---------------------------------
    Sub AbrirHorarioTrabalho()

        ' In open mode the code is the key of the update filter, so it is made read-only.
        Codigo.ReadOnly = True

        ' Captures the position and the count from the main list. The code of the selected item
        ' goes into Codigo.Tag before LerHorarioTrabalho, which reads by that tag.
        With Principal.SelHorariosTrab.LVParam

            ' registo
            Reg = .SelectedItems(0).Index
            ' total de registos
            TotalReg = .Items.Count
            ' codigo
            ' tag contem codigo registo
            Codigo.Tag = .SelectedItems(0).Text

        End With

        ' mostrar registo
        Registo.Text = Reg + 1 & " / " & TotalReg

        ' -----------------------
        ' Ler Horario trabalho
        ' ----------------------- 
        LerHorarioTrabalho()

    End Sub

    ' ---------------------------------------------
    ' Calcular tempo paragem
    ' ---------------------------------------------
    Sub CalcularTempoParagem()

        ' Derives the break length from the break start and end; if either does not parse, nothing
        ' changes. An end earlier than the start is taken as the next day: 23:30 to 00:30 gives 1
        ' hour, 13:00 to 14:00 gives 1 hour, and equal times give 0.
        Dim IsDateIni As Boolean = IsDate(Now.Date & " " & InicioParagem.Text)
        Dim IsDateFim As Boolean = IsDate(Now.Date & " " & FimParagem.Text)
        Dim DataFim As Date
        Dim Tempo As TimeSpan

        ' Alterar is cleared while TempoParagem is rewritten so that TempoParagem_TextChanged does
        ' not move FimParagem again from the rounded hours. The flag is restored before
        ' CalcularTempoTrabalho, which manages it itself.
        If IsDateIni And IsDateFim Then

            ' não alterar tempo paragem
            Alterar = False

            ' data fim paragem
            DataFim = CDate(Now.Date.AddDays(If(CDate((DateTime.Now.Date & " " & InicioParagem.Text)) <= CDate((DateTime.Now.Date & " " & FimParagem.Text)), 0, 1)) & " " & FimParagem.Text)
            ' tempo de paragem
            Tempo = DataFim - CDate(Now.Date & " " & InicioParagem.Text)

            ' mostrar
            TempoParagem.Text = Tempo.TotalHours.ToDecimal

            ' Both stored times use today's date, even when the end was moved to the next day to
            ' compute the length.
            If CLBDias.SelectedIndex <> -1 Then
                ' hora inicio paragem
                Dias(CLBDias.SelectedIndex).HoraInicioParagem = CDate(Now.Date & " " & InicioParagem.Text)
                ' hora fim paragem
                Dias(CLBDias.SelectedIndex).HoraFimParagem = CDate(Now.Date & " " & FimParagem.Text)
                ' tempo paragem
                Dias(CLBDias.SelectedIndex).TempoParagem = CDbl(TempoParagem.Text)
            End If

            ' alterar tempo paragem
            Alterar = True

            'calcular tempo trabalho
            CalcularTempoTrabalho()

        End If

    End Sub

    ' ---------------------------------------------
    ' Calcular tempo de trabalho
    ' ---------------------------------------------
    Sub CalcularTempoTrabalho()

        ' horas iniciais trabalho
        Dim IsDateIniTrab As Boolean = IsDate(Now.Date & " " & InicioTrab.Text)
        ' Derives the worked hours as the work span minus the part of the break span that overlaps
        ' it. The result goes to TempoTrabalho, and the times are stored on the selected day.
        ' Nothing happens unless both work times parse, and the deduction depends only on the
        ' times, not on CBTempoParagem.
        Dim IsDateFimTrab As Boolean = IsDate(Now.Date & " " & FimTrab.Text)
        Dim DataFim As Date

        ' horas tempo paragem
        Dim IsDateIniPrg As Boolean
        Dim IsDateFimPrg As Boolean
        Dim Trabalho As TimeSpan
        ' Stays zero when the break times do not parse or the spans do not overlap. It also stays
        ' zero when the work span stays within one day while the break span passes midnight, since
        ' none of the branches below takes that combination.
        Dim Paragem As TimeSpan = TimeSpan.Zero

        ' Work span with wraparound: an end earlier than the start is taken as the next day. So
        ' 22:00 to 06:00 gives 8 hours, 09:00 to 18:00 gives 9, and equal times give 0.
        If IsDateIniTrab And IsDateFimTrab Then

            ' não alterar horario trabalho
            Alterar = False
            ' data fim trabalho
            DataFim = CDate(Now.Date.AddDays(If(CDate((DateTime.Now.Date & " " & InicioTrab.Text)) <= CDate((DateTime.Now.Date & " " & FimTrab.Text)), 0, 1)) & " " & FimTrab.Text)
            ' tempo trabalho
            Trabalho = DataFim - CDate(Now.Date & " " & InicioTrab.Text)

            ' horas iniciais descanso
            IsDateIniPrg = IsDate(Now.Date & " " & InicioParagem.Text)
            ' Overlap cases for work W and break B. Both within one day: if they touch, overlap =
            ' min(B end, W end) - max(B start, W start); W 09:00-18:00 with B 17:30-18:30 gives
            ' 0.5, leaving 8.5. W wraps, B does not: if B ends after W starts, count from the
            ' later start to B's end (W 22:00-06:00, B 23:00-23:30 gives 0.5); else if B starts
            ' before W ends, count to the earlier end (B 02:00-02:30 gives 0.5). Both wrap: the
            ' earlier end tomorrow minus the later start (B 23:30-00:30 gives 1).
            IsDateFimPrg = IsDate(Now.Date & " " & FimParagem.Text)

            ' hora entre horas início/fim trabalho e início/fim paragem
            If (IsDateIniPrg And IsDateFimPrg) Then

                ' Calcular - trabalho e paragem no mesmo dia
                If CDate(Now.Date & " " & InicioTrab.Text) <= CDate(Now.Date & " " & FimTrab.Text) And _
                   CDate(Now.Date & " " & InicioParagem.Text) <= CDate(Now.Date & " " & FimParagem.Text) Then

                    'Calcular - Descontar tempo hoje almoço
                    If CDate(Now.Date & " " & InicioParagem.Text) <= CDate(Now.Date & " " & FimTrab.Text) And _
                       CDate(Now.Date & " " & FimParagem.Text) >= CDate(Now.Date & " " & InicioTrab.Text) Then

                        ' tempo paragem
                        Paragem = CDate(Now.Date & " " & If(CDate(Now.Date & " " & FimParagem.Text) <= CDate(Now.Date & " " & FimTrab.Text), FimParagem.Text, FimTrab.Text)) - _
                                  CDate(Now.Date & " " & If(CDate(Now.Date & " " & InicioParagem.Text) >= CDate(Now.Date & " " & InicioTrab.Text), InicioParagem.Text, InicioTrab.Text))

                    End If

                ElseIf CDate(Now.Date & " " & InicioTrab.Text) >= CDate(Now.Date & " " & FimTrab.Text) And _
                      CDate(Now.Date & " " & InicioParagem.Text) <= CDate(Now.Date & " " & FimParagem.Text) Then

                    ' Calcular - Descontar tempo hoje almoço
                    If CDate(Now.Date & " " & FimParagem.Text) >= CDate(Now.Date & " " & InicioTrab.Text) Then

                        ' tempo paragem
                        Paragem = CDate(Now.Date & " " & FimParagem.Text) - _
                                  CDate(Now.Date & " " & If(CDate(Now.Date & " " & InicioParagem.Text) >= CDate(Now.Date & " " & InicioTrab.Text), InicioParagem.Text, InicioTrab.Text))

                    ElseIf CDate(Now.Date & " " & InicioParagem.Text) <= CDate(Now.Date & " " & FimTrab.Text) Then

                        ' tempo paragem
                        Paragem = CDate(Now.Date & " " & If(CDate(Now.Date & " " & FimParagem.Text) <= CDate(Now.Date & " " & FimTrab.Text), FimParagem.Text, FimTrab.Text)) - CDate(Now.Date & " " & InicioParagem.Text)

                    End If

                ElseIf CDate(Now.Date & " " & InicioTrab.Text) >= CDate(Now.Date & " " & FimTrab.Text) And _
                       CDate(Now.Date & " " & InicioParagem.Text) >= CDate(Now.Date & " " & FimParagem.Text) Then

                    ' tempo paragem
                    Paragem = CDate(Now.Date.AddDays(1) & " " & If(CDate(Now.Date & " " & FimParagem.Text) <= CDate(Now.Date & " " & FimTrab.Text), FimParagem.Text, FimTrab.Text)) - _
                              CDate(Now.Date & " " & If(CDate(Now.Date & " " & InicioParagem.Text) >= CDate(Now.Date & " " & InicioTrab.Text), InicioParagem.Text, InicioTrab.Text))

                End If

            End If

            ' calcular tempo trabalho descontado tempo paragem
            TempoTrabalho.Text = (Trabalho.TotalHours - Paragem.TotalHours).ToDecimal
            ' guardar no horario
            If CLBDias.SelectedIndex <> -1 Then
                ' hora inicio trabalho
                Dias(CLBDias.SelectedIndex).HoraInicioTrab = CDate(Now.Date & " " & InicioTrab.Text)
                ' hora fim trabalho
                Dias(CLBDias.SelectedIndex).HoraFimTrab = CDate(Now.Date & " " & FimTrab.Text)
                ' tempo trabalho
                Dias(CLBDias.SelectedIndex).TempoTrabalho = CDbl(TempoTrabalho.Text)
            End If
            ' alterar horario trabalho
            Alterar = True
        End If

    End Sub

    ' -----------------------------
    ' Excluir funcionario
    ' -----------------------------
    Sub ExcluirFuncionario()

        ' This local Reg hides the form's Reg, so removing an employee does not move the schedule
        ' navigation.
        Dim Reg As Integer = -1

        With LVFuncionarios
            ' Count converts to Boolean, so any selection passes. Only the first selected employee
            ' is removed per click, after a Yes/No prompt whose default is No.
            If .SelectedItems.Count Then

                ' excluir funcionario
                If MsgBox(Funcoes.LoadString("F4492") & Environment.NewLine & _
                        Environment.NewLine & _
                        "- " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text, MsgBoxStyle.Question + vbYesNo + vbDefaultButton2, _
                       Funcoes.LoadString("F0020")) = vbYes Then

                    ' The code is also taken out of Funcionarios so that the list
                    ' GravarFuncionarios saves matches the view. List.Remove drops only the first
                    ' equal entry.
                    Funcionarios.Remove(.SelectedItems(0).Text)
                    ' registo
                    Reg = .SelectedItems(0).Index

                    If Reg <> -1 Then
                        ' excluir funcionario
                        .Items.RemoveAt(Reg)
                        ' existirem mais registos
                        If .Items.Count Then
                            ' último registo
                            If .Items.Count <= Reg Then
                                ' After the removal the same index points to the next item, and if
                                ' the last item was removed the selection falls back one. For
                                ' example, with 3 items, removing index 2 leaves 2 items and
                                ' selects index 1.
                                Reg = .Items.Count - 1
                            End If
                            ' mostrar novo registo
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                        End If
                    End If
                    ' Aplicar
                    Me.Aplicar.Enabled = True

                End If

            Else
                ' mostrar mensagem p/ seleccionar funcionarios
                MsgBox(Funcoes.LoadString("F0366"), vbInformation, Funcoes.LoadString("F0020"))
            End If

            ' focar
            .Select()
            ' Focus returns to the list on every path, including after the no-selection message.
            .Focus()

        End With

    End Sub

    ' -----------------------------
    ' Gravar Funcionarios
    ' -----------------------------
    Sub GravarFuncionarios()

        ' Rewrites which employees point to this schedule. In open mode it first blanks CodHorTrb
        ' for every employee currently linked to the code, within the login filter. It then sets
        ' CodHorTrb to the code for each entry of Funcionarios, so removed employees end up
        ' unlinked and added ones linked. Both save routines call it only after their HorarioTrab
        ' write succeeded.
        Dim Funcionario As String = String.Empty
        ' One reused field entry: CodHorTrb is written as an empty string first, then as the
        ' schedule code.
        Dim Campos(0) As Functions.Param

        ' editar
        '  horario trabalho
        Campos(0).Campo = "CodHorTrb"
        Campos(0).Tipo = DbType.String

        ' actualiza
        If Tag = "AbrirHorTrab" Then
            ' The text of FiltroLogin.FiltroLoginFuncionarios is appended right after the code
            ' condition, so it joins the WHERE clause directly.
            Campos(0).Valor = ""
            ' actualizar
            Funcoes.BDActualizar("Funcionario", Campos, "CodHorTrb = '" & Funcoes.FixString(Me.Codigo.Text) & "' " & FiltroLogin.FiltroLoginFuncionarios())
        End If

        ' actualizar funcionarios deste horario
        If Me.LVFuncionarios.Items.Count <> 0 Then
            ' data base
            For Each Funcionário As String In Funcionarios
                ' Builds a quoted, comma-separated list for the IN clause; for example, codes A
                ' and B give 'A', 'B'. Each code goes through Funcoes.FixString before it is
                ' quoted.
                Funcionario &= If(Funcionario = String.Empty, "'", ", '") & Funcoes.FixString(Funcionário) & "'"
            Next
            ' Runs only when LVFuncionarios has items. The include, remove and read routines fill
            ' and empty LVFuncionarios and Funcionarios together.
            Campos(0).Valor = Me.Codigo.Text
            Funcoes.BDActualizar("Funcionario", Campos, "CodFunCnr IN (" & Funcionario & ")")
        End If

    End Sub

    ' -----------------------
    ' Gravar Horario trabalho
    ' -----------------------
    Function GravarHorarioTrabalho() As Boolean

        ' Updates the HorarioTrab row keyed by Codigo.Text once ValidarDados passes, then relinks
        ' the employees and refreshes the description in the main list at Reg. It returns False on
        ' invalid data or when BDActualizar reports failure, and in both cases the employees and
        ' the list are left as they were.
        Dim Campos(56) As Functions.Param
        Dim Resultado As Boolean
        Dim Filtro As String

        ' Campos has 57 slots (0 to 56): the description plus eight columns for each of seven
        ' days. Day d starts at 1 + 8 × d, so Sunday (d = 6) fills 49 to 56. The code is not among
        ' them because it serves as the filter.
        If ValidarDados() Then

            ' Alterar
            ' descrição 
            Campos(0).Campo = "DscHorTrb"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = Descricao.Text
            ' segunda
            Campos(1).Campo = "SegHorTrb"
            Campos(1).Tipo = DbType.Boolean
            Campos(1).Valor = Dias(0).Activo
            Campos(2).Campo = "SegIniTrb"
            Campos(2).Tipo = DbType.DateTime
            Campos(2).Valor = Dias(0).HoraInicioTrab
            Campos(3).Campo = "SegFimTrb"
            Campos(3).Tipo = DbType.DateTime
            Campos(3).Valor = Dias(0).HoraFimTrab
            Campos(4).Campo = "SegTotTrb"
            Campos(4).Tipo = DbType.Double
            Campos(4).Valor = Dias(0).TempoTrabalho
            Campos(5).Campo = "SegIniAlm"
            Campos(5).Tipo = DbType.DateTime
            Campos(5).Valor = Dias(0).HoraInicioParagem
            Campos(6).Campo = "SegFimAlm"
            Campos(6).Tipo = DbType.DateTime
            Campos(6).Valor = Dias(0).HoraFimParagem
            Campos(7).Campo = "SegAlmTrb"
            Campos(7).Tipo = DbType.Double
            Campos(7).Valor = Dias(0).TempoParagem
            Campos(8).Campo = "SegAlmFlg"
            Campos(8).Tipo = DbType.Boolean
            Campos(8).Valor = Dias(0).Paragem
            ' terça
            Campos(9).Campo = "TerHorTrb"
            Campos(9).Tipo = DbType.Boolean
            Campos(9).Valor = Dias(1).Activo
            Campos(10).Campo = "TerIniTrb"
            Campos(10).Tipo = DbType.DateTime
            Campos(10).Valor = Dias(1).HoraInicioTrab
            Campos(11).Campo = "TerFimTrb"
            Campos(11).Tipo = DbType.DateTime
            Campos(11).Valor = Dias(1).HoraFimTrab
            Campos(12).Campo = "TerTotTrb"
            Campos(12).Tipo = DbType.Double
            Campos(12).Valor = Dias(1).TempoTrabalho
            Campos(13).Campo = "TerIniAlm"
            Campos(13).Tipo = DbType.DateTime
            Campos(13).Valor = Dias(1).HoraInicioParagem
            Campos(14).Campo = "TerFimAlm"
            Campos(14).Tipo = DbType.DateTime
            Campos(14).Valor = Dias(1).HoraFimParagem
            Campos(15).Campo = "TerAlmTrb"
            Campos(15).Tipo = DbType.Double
            Campos(15).Valor = Dias(1).TempoParagem
            Campos(16).Campo = "TerAlmFlg"
            Campos(16).Tipo = DbType.Boolean
            Campos(16).Valor = Dias(1).Paragem
            ' quarta
            Campos(17).Campo = "QuaHorTrb"
            Campos(17).Tipo = DbType.Boolean
            Campos(17).Valor = Dias(2).Activo
            Campos(18).Campo = "QuaIniTrb"
            Campos(18).Tipo = DbType.DateTime
            Campos(18).Valor = Dias(2).HoraInicioTrab
            Campos(19).Campo = "QuaFimTrb"
            Campos(19).Tipo = DbType.DateTime
            Campos(19).Valor = Dias(2).HoraFimTrab
            Campos(20).Campo = "QuaTotTrb"
            Campos(20).Tipo = DbType.Double
            Campos(20).Valor = Dias(2).TempoTrabalho
            Campos(21).Campo = "QuaIniAlm"
            Campos(21).Tipo = DbType.DateTime
            Campos(21).Valor = Dias(2).HoraInicioParagem
            Campos(22).Campo = "QuaFimAlm"
            Campos(22).Tipo = DbType.DateTime
            Campos(22).Valor = Dias(2).HoraFimParagem
            Campos(23).Campo = "QuaAlmTrb"
            Campos(23).Tipo = DbType.Double
            Campos(23).Valor = Dias(2).TempoParagem
            Campos(24).Campo = "QuaAlmFlg"
            Campos(24).Tipo = DbType.Boolean
            Campos(24).Valor = Dias(2).Paragem
            ' quinta
            Campos(25).Campo = "QuiHorTrb"
            Campos(25).Tipo = DbType.Boolean
            Campos(25).Valor = Dias(3).Activo
            Campos(26).Campo = "QuiIniTrb"
            Campos(26).Tipo = DbType.DateTime
            Campos(26).Valor = Dias(3).HoraInicioTrab
            Campos(27).Campo = "QuiFimTrb"
            Campos(27).Tipo = DbType.DateTime
            Campos(27).Valor = Dias(3).HoraFimTrab
            Campos(28).Campo = "QuiTotTrb"
            Campos(28).Tipo = DbType.Double
            Campos(28).Valor = Dias(3).TempoTrabalho
            Campos(29).Campo = "QuiIniAlm"
            Campos(29).Tipo = DbType.DateTime
            Campos(29).Valor = Dias(3).HoraInicioParagem
            Campos(30).Campo = "QuiFimAlm"
            Campos(30).Tipo = DbType.DateTime
            Campos(30).Valor = Dias(3).HoraFimParagem
            Campos(31).Campo = "QuiAlmTrb"
            Campos(31).Tipo = DbType.Double
            Campos(31).Valor = Dias(3).TempoParagem
            Campos(32).Campo = "QuiAlmFlg"
            Campos(32).Tipo = DbType.Boolean
            Campos(32).Valor = Dias(3).Paragem
            ' sexta
            Campos(33).Campo = "SexHorTrb"
            Campos(33).Tipo = DbType.Boolean
            Campos(33).Valor = Dias(4).Activo
            Campos(34).Campo = "SexIniTrb"
            Campos(34).Tipo = DbType.DateTime
            Campos(34).Valor = Dias(4).HoraInicioTrab
            Campos(35).Campo = "SexFimTrb"
            Campos(35).Tipo = DbType.DateTime
            Campos(35).Valor = Dias(4).HoraFimTrab
            Campos(36).Campo = "SexTotTrb"
            Campos(36).Tipo = DbType.Double
            Campos(36).Valor = Dias(4).TempoTrabalho
            Campos(37).Campo = "SexIniAlm"
            Campos(37).Tipo = DbType.DateTime
            Campos(37).Valor = Dias(4).HoraInicioParagem
            Campos(38).Campo = "SexFimAlm"
            Campos(38).Tipo = DbType.DateTime
            Campos(38).Valor = Dias(4).HoraFimParagem
            Campos(39).Campo = "SexAlmTrb"
            Campos(39).Tipo = DbType.Double
            Campos(39).Valor = Dias(4).TempoParagem
            Campos(40).Campo = "SexAlmFlg"
            Campos(40).Tipo = DbType.Boolean
            Campos(40).Valor = Dias(4).Paragem
            ' sabado
            Campos(41).Campo = "SabHorTrb"
            Campos(41).Tipo = DbType.Boolean
            Campos(41).Valor = Dias(5).Activo
            Campos(42).Campo = "SabIniTrb"
            Campos(42).Tipo = DbType.DateTime
            Campos(42).Valor = Dias(5).HoraInicioTrab
            Campos(43).Campo = "SabFimTrb"
            Campos(43).Tipo = DbType.DateTime
            Campos(43).Valor = Dias(5).HoraFimTrab
            Campos(44).Campo = "SabTotTrb"
            Campos(44).Tipo = DbType.Double
            Campos(44).Valor = Dias(5).TempoTrabalho
            Campos(45).Campo = "SabIniAlm"
            Campos(45).Tipo = DbType.DateTime
            Campos(45).Valor = Dias(5).HoraInicioParagem
            Campos(46).Campo = "SabFimAlm"
            Campos(46).Tipo = DbType.DateTime
            Campos(46).Valor = Dias(5).HoraFimParagem
            Campos(47).Campo = "SabAlmTrb"
            Campos(47).Tipo = DbType.Double
            Campos(47).Valor = Dias(5).TempoParagem
            Campos(48).Campo = "SabAlmFlg"
            Campos(48).Tipo = DbType.Boolean
            Campos(48).Valor = Dias(5).Paragem
            ' domingo
            Campos(49).Campo = "DomHorTrb"
            Campos(49).Tipo = DbType.Boolean
            Campos(49).Valor = Dias(6).Activo
            Campos(50).Campo = "DomIniTrb"
            Campos(50).Tipo = DbType.DateTime
            Campos(50).Valor = Dias(6).HoraInicioTrab
            Campos(51).Campo = "DomFimTrb"
            Campos(51).Tipo = DbType.DateTime
            Campos(51).Valor = Dias(6).HoraFimTrab
            Campos(52).Campo = "DomTotTrb"
            Campos(52).Tipo = DbType.Double
            Campos(52).Valor = Dias(6).TempoTrabalho
            Campos(53).Campo = "DomIniAlm"
            Campos(53).Tipo = DbType.DateTime
            Campos(53).Valor = Dias(6).HoraInicioParagem
            Campos(54).Campo = "DomFimAlm"
            Campos(54).Tipo = DbType.DateTime
            Campos(54).Valor = Dias(6).HoraFimParagem
            Campos(55).Campo = "DomAlmTrb"
            Campos(55).Tipo = DbType.Double
            Campos(55).Valor = Dias(6).TempoParagem
            Campos(56).Campo = "DomAlmFlg"
            Campos(56).Tipo = DbType.Boolean
            Campos(56).Valor = Dias(6).Paragem

            ' actualiza
            Filtro = "CodHorTrb = '" & Funcoes.FixString(Me.Codigo.Text) & "'"
            ' The filter uses Codigo.Text, which is read-only in open mode and so still holds the
            ' code loaded from Codigo.Tag.
            Resultado = Funcoes.BDActualizar("HorarioTrab", Campos, Filtro)

            ' actualizar?
            If Resultado Then

                Dim Lista As ListViewItem

                ' actualizar tabela funcionarios
                GravarFuncionarios()

                ' The item at Reg is the one opened or navigated to. Only its description subitem
                ' changes, and it is reselected and scrolled into view.
                With Principal.SelHorariosTrab.LVParam

                    ' registo actual
                    Lista = .Items(Reg)
                    With Lista

                        ' alterar descrição - coluna 1
                        .SubItems(1).Text = Descricao.Text.Trim

                        ' Actualizar
                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()

                    End With

                End With

                ' retorno positivo
                GravarHorarioTrabalho = True

            Else
                ' função falhada
                GravarHorarioTrabalho = False
            End If

        Else
            ' dados inválidos
            GravarHorarioTrabalho = False
        End If

    End Function

    ' -----------------------------
    ' Incluir funcionario
    ' -----------------------------
    Sub IncluirFuncionario()

        ' Lets the user pick employees in the shared Principal.SelFuncionarios dialog and skips
        ' codes already in Funcionarios. The remaining codes are read from the database with their
        ' specialty and appended to both LVFuncionarios and Funcionarios.
        Dim Filtros As String = String.Empty
        ' Rows are collected here and added with a single AddRange call after the loop.
        Dim Incluir As New List(Of ListViewItem)
        Dim Especialidade As String = String.Empty

        ' seleccionar funcionarios
        With Principal.SelFuncionarios

            ' definir parâmetros para selecção de funcionarios
            .MultiFuncionarios = True

            ' seleccionar
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' incluir
                For Each FuncionárioSel As ListViewItem In .LVParam.SelectedItems
                    ' ignorar se já existir
                    If Funcionarios.IndexOf(FuncionárioSel.Text) = -1 Then
                        ' data base
                        Filtros &= If(Filtros = String.Empty, "'", ", '") & Funcoes.FixString(FuncionárioSel.Text) & "'"
                    End If
                Next

                ' Nothing new was chosen, either because nothing was selected or because every
                ' code is already listed. The view and Aplicar are left as they are, and since
                ' this exit comes before BeginUpdate, no EndUpdate is owed.
                If Filtros = "" Then Exit Sub

                ' BeginUpdate and EndUpdate bracket the fill. Errors inside the row loop are
                ' caught and reported, so EndUpdate is still reached after them.
                With Me.LVFuncionarios

                    ' evitar repaint
                    .BeginUpdate()

                    ' adicionar funcionario(s)
                    Filtros = "SELECT Funcionario.CodFunCnr, Funcionario.NomFunCnr, Funcionario.CodEspCld, Especialidade.DscEspCld" & _
                                      " FROM (Funcionario LEFT JOIN Especialidade ON Funcionario.CodEspCld = Especialidade.CodEspCld)" & _
                                      " WHERE Funcionario.CodFunCnr IN (" & Filtros & ")"

                    ' fazer para cada funcionário
                    Using BD As DataSet = Me.Funcoes.BDSelect(Filtros)
                        ' objetos incluidos
                        If BD.Tables.Count Then
                            ' Filtros now holds the full SELECT, whose IN clause reuses the quoted
                            ' codes built above. Rows with a null or empty code are skipped.
                            Try
                                For Each Registo As DataRow In BD.Tables(0).Rows
                                    'rotina dados
                                    If Not Registo.IsNull("CodFunCnr") AndAlso Registo("CodFunCnr") <> "" Then
                                        ' novo
                                        Dim Novo As New ListViewItem With {.Text = CStr(Registo("CodFunCnr"))}
                                        ' nome
                                        Novo.SubItems.Add(If(Not Registo.IsNull("NomFunCnr") AndAlso Registo("NomFunCnr") <> "", Registo("NomFunCnr"), ""))
                                        ' especialidade
                                        Especialidade = ""
                                        ' The specialty text is the specialty code, followed by "
                                        ' - " and the description when one is present; code 07
                                        ' with description Welding shows "07 - Welding". Without a
                                        ' code it stays empty.
                                        If Not Registo.IsNull("CodEspCld") AndAlso Registo("CodEspCld") <> "" Then
                                            ' codigo especialidade
                                            Especialidade = Registo("CodEspCld")
                                            ' descrição especilidade
                                            If Not Registo.IsNull("DscEspCld") AndAlso Registo("DscEspCld") <> "" Then
                                                Especialidade &= " - " & Registo("DscEspCld")
                                            End If
                                        End If
                                        Novo.SubItems.Add(Especialidade)
                                        ' incluir lista
                                        Incluir.Add(Novo)
                                        ' actualizar lista funcionarios
                                        Funcionarios.Add(Registo("CodFunCnr"))
                                    End If
                                Next
                                ' AddRange runs only after the loop completes, so if a row throws,
                                ' none of the gathered rows reach the view.
                                .Items.AddRange(Incluir.ToArray)

                            Catch ExceçãoIncluirFuncionario As Exception
                                ' erro
                                With New ObsaRen.Erro
                                    ' Errors are shown with their message in the ObsaRen.Erro
                                    ' dialog and do not propagate further.
                                    .Produto = Principal.Produto
                                    .CodErro.Text = ExceçãoIncluirFuncionario.Message
                                    .ShowDialog()
                                End With
                            End Try
                        End If
                        ' The data set is cleared before Using disposes of it.
                        BD.Clear()
                    End Using

                    ' Ordenar Listview funcionarios
                    .Sort()
                    ' repaint
                    .EndUpdate()
                    ' redimensionar
                    Funcoes.RedimListView(Me.LVFuncionarios)

                    ' eliminar array
                    Incluir.Clear()

                    ' Aplicar
                    Me.Aplicar.Enabled = True
                End With
            End If

        End With

    End Sub

    ' -----------------------
    ' Incluir Horario trabalho
    ' -----------------------
    Function IncluirHorarioTrabalho() As Boolean

        ' Inserts a new HorarioTrab row, links the employees and adds the code and description to
        ' the main list. Campos has 58 slots: code, description and eight columns per day, so day
        ' d starts at 2 + 8 × d and Sunday fills 50 to 57. It returns False on invalid data or a
        ' failed insert.
        Dim Campos(57) As Functions.Param
        Dim Resultado As Boolean

        ' In include mode ValidarDados also rejects a code that already exists in HorarioTrab.
        If ValidarDados() Then

            ' inserir
            ' codigo horario
            Campos(0).Campo = "CodHorTrb"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = Codigo.Text
            ' descrição 
            Campos(1).Campo = "DscHorTrb"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = Descricao.Text
            ' segunda
            Campos(2).Campo = "SegHorTrb"
            Campos(2).Tipo = DbType.Boolean
            Campos(2).Valor = Dias(0).Activo
            Campos(3).Campo = "SegIniTrb"
            Campos(3).Tipo = DbType.DateTime
            Campos(3).Valor = Dias(0).HoraInicioTrab
            Campos(4).Campo = "SegFimTrb"
            Campos(4).Tipo = DbType.DateTime
            Campos(4).Valor = Dias(0).HoraFimTrab
            Campos(5).Campo = "SegTotTrb"
            Campos(5).Tipo = DbType.Double
            Campos(5).Valor = Dias(0).TempoTrabalho
            Campos(6).Campo = "SegIniAlm"
            Campos(6).Tipo = DbType.DateTime
            Campos(6).Valor = Dias(0).HoraInicioParagem
            Campos(7).Campo = "SegFimAlm"
            Campos(7).Tipo = DbType.DateTime
            Campos(7).Valor = Dias(0).HoraFimParagem
            Campos(8).Campo = "SegAlmTrb"
            Campos(8).Tipo = DbType.Double
            Campos(8).Valor = Dias(0).TempoParagem
            Campos(9).Campo = "SegAlmFlg"
            Campos(9).Tipo = DbType.Boolean
            Campos(9).Valor = Dias(0).Paragem
            ' terça
            Campos(10).Campo = "TerHorTrb"
            Campos(10).Tipo = DbType.Boolean
            Campos(10).Valor = Dias(1).Activo
            Campos(11).Campo = "TerIniTrb"
            Campos(11).Tipo = DbType.DateTime
            Campos(11).Valor = Dias(1).HoraInicioTrab
            Campos(12).Campo = "TerFimTrb"
            Campos(12).Tipo = DbType.DateTime
            Campos(12).Valor = Dias(1).HoraFimTrab
            Campos(13).Campo = "TerTotTrb"
            Campos(13).Tipo = DbType.Double
            Campos(13).Valor = Dias(1).TempoTrabalho
            Campos(14).Campo = "TerIniAlm"
            Campos(14).Tipo = DbType.DateTime
            Campos(14).Valor = Dias(1).HoraInicioParagem
            Campos(15).Campo = "TerFimAlm"
            Campos(15).Tipo = DbType.DateTime
            Campos(15).Valor = Dias(1).HoraFimParagem
            Campos(16).Campo = "TerAlmTrb"
            Campos(16).Tipo = DbType.Double
            Campos(16).Valor = Dias(1).TempoParagem
            Campos(17).Campo = "TerAlmFlg"
            Campos(17).Tipo = DbType.Boolean
            Campos(17).Valor = Dias(1).Paragem
            ' quarta
            Campos(18).Campo = "QuaHorTrb"
            Campos(18).Tipo = DbType.Boolean
            Campos(18).Valor = Dias(2).Activo
            Campos(19).Campo = "QuaIniTrb"
            Campos(19).Tipo = DbType.DateTime
            Campos(19).Valor = Dias(2).HoraInicioTrab
            Campos(20).Campo = "QuaFimTrb"
            Campos(20).Tipo = DbType.DateTime
            Campos(20).Valor = Dias(2).HoraFimTrab
            Campos(21).Campo = "QuaTotTrb"
            Campos(21).Tipo = DbType.Double
            Campos(21).Valor = Dias(2).TempoTrabalho
            Campos(22).Campo = "QuaIniAlm"
            Campos(22).Tipo = DbType.DateTime
            Campos(22).Valor = Dias(2).HoraInicioParagem
            Campos(23).Campo = "QuaFimAlm"
            Campos(23).Tipo = DbType.DateTime
            Campos(23).Valor = Dias(2).HoraFimParagem
            Campos(24).Campo = "QuaAlmTrb"
            Campos(24).Tipo = DbType.Double
            Campos(24).Valor = Dias(2).TempoParagem
            Campos(25).Campo = "QuaAlmFlg"
            Campos(25).Tipo = DbType.Boolean
            Campos(25).Valor = Dias(2).Paragem
            ' quinta
            Campos(26).Campo = "QuiHorTrb"
            Campos(26).Tipo = DbType.Boolean
            Campos(26).Valor = Dias(3).Activo
            Campos(27).Campo = "QuiIniTrb"
            Campos(27).Tipo = DbType.DateTime
            Campos(27).Valor = Dias(3).HoraInicioTrab
            Campos(28).Campo = "QuiFimTrb"
            Campos(28).Tipo = DbType.DateTime
            Campos(28).Valor = Dias(3).HoraFimTrab
            Campos(29).Campo = "QuiTotTrb"
            Campos(29).Tipo = DbType.Double
            Campos(29).Valor = Dias(3).TempoTrabalho
            Campos(30).Campo = "QuiIniAlm"
            Campos(30).Tipo = DbType.DateTime
            Campos(30).Valor = Dias(3).HoraInicioParagem
            Campos(31).Campo = "QuiFimAlm"
            Campos(31).Tipo = DbType.DateTime
            Campos(31).Valor = Dias(3).HoraFimParagem
            Campos(32).Campo = "QuiAlmTrb"
            Campos(32).Tipo = DbType.Double
            Campos(32).Valor = Dias(3).TempoParagem
            Campos(33).Campo = "QuiAlmFlg"
            Campos(33).Tipo = DbType.Boolean
            Campos(33).Valor = Dias(3).Paragem
            ' sexta
            Campos(34).Campo = "SexHorTrb"
            Campos(34).Tipo = DbType.Boolean
            Campos(34).Valor = Dias(4).Activo
            Campos(35).Campo = "SexIniTrb"
            Campos(35).Tipo = DbType.DateTime
            Campos(35).Valor = Dias(4).HoraInicioTrab
            Campos(36).Campo = "SexFimTrb"
            Campos(36).Tipo = DbType.DateTime
            Campos(36).Valor = Dias(4).HoraFimTrab
            Campos(37).Campo = "SexTotTrb"
            Campos(37).Tipo = DbType.Double
            Campos(37).Valor = Dias(4).TempoTrabalho
            Campos(38).Campo = "SexIniAlm"
            Campos(38).Tipo = DbType.DateTime
            Campos(38).Valor = Dias(4).HoraInicioParagem
            Campos(39).Campo = "SexFimAlm"
            Campos(39).Tipo = DbType.DateTime
            Campos(39).Valor = Dias(4).HoraFimParagem
            Campos(40).Campo = "SexAlmTrb"
            Campos(40).Tipo = DbType.Double
            Campos(40).Valor = Dias(4).TempoParagem
            Campos(41).Campo = "SexAlmFlg"
            Campos(41).Tipo = DbType.Boolean
            Campos(41).Valor = Dias(4).Paragem
            ' sabado
            Campos(42).Campo = "SabHorTrb"
            Campos(42).Tipo = DbType.Boolean
            Campos(42).Valor = Dias(5).Activo
            Campos(43).Campo = "SabIniTrb"
            Campos(43).Tipo = DbType.DateTime
            Campos(43).Valor = Dias(5).HoraInicioTrab
            Campos(44).Campo = "SabFimTrb"
            Campos(44).Tipo = DbType.DateTime
            Campos(44).Valor = Dias(5).HoraFimTrab
            Campos(45).Campo = "SabTotTrb"
            Campos(45).Tipo = DbType.Double
            Campos(45).Valor = Dias(5).TempoTrabalho
            Campos(46).Campo = "SabIniAlm"
            Campos(46).Tipo = DbType.DateTime
            Campos(46).Valor = Dias(5).HoraInicioParagem
            Campos(47).Campo = "SabFimAlm"
            Campos(47).Tipo = DbType.DateTime
            Campos(47).Valor = Dias(5).HoraFimParagem
            Campos(48).Campo = "SabAlmTrb"
            Campos(48).Tipo = DbType.Double
            Campos(48).Valor = Dias(5).TempoParagem
            Campos(49).Campo = "SabAlmFlg"
            Campos(49).Tipo = DbType.Boolean
            Campos(49).Valor = Dias(5).Paragem
            ' domingo
            Campos(50).Campo = "DomHorTrb"
            Campos(50).Tipo = DbType.Boolean
            Campos(50).Valor = Dias(6).Activo
            Campos(51).Campo = "DomIniTrb"
            Campos(51).Tipo = DbType.DateTime
            Campos(51).Valor = Dias(6).HoraInicioTrab
            Campos(52).Campo = "DomFimTrb"
            Campos(52).Tipo = DbType.DateTime
            Campos(52).Valor = Dias(6).HoraFimTrab
            Campos(53).Campo = "DomTotTrb"
            Campos(53).Tipo = DbType.Double
            Campos(53).Valor = Dias(6).TempoTrabalho
            Campos(54).Campo = "DomIniAlm"
            Campos(54).Tipo = DbType.DateTime
            Campos(54).Valor = Dias(6).HoraInicioParagem
            Campos(55).Campo = "DomFimAlm"
            Campos(55).Tipo = DbType.DateTime
            Campos(55).Valor = Dias(6).HoraFimParagem
            Campos(56).Campo = "DomAlmTrb"
            Campos(56).Tipo = DbType.Double
            Campos(56).Valor = Dias(6).TempoParagem
            Campos(57).Campo = "DomAlmFlg"
            Campos(57).Tipo = DbType.Boolean
            Campos(57).Valor = Dias(6).Paragem

            ' inserir
            Resultado = Funcoes.BDInserir("HorarioTrab", Campos)

            ' actualizar?
            If Resultado Then

                ' GravarFuncionarios runs only after a successful insert. In include mode it skips
                ' the clearing step and links each listed employee to the new code.
                Dim Lista As ListViewItem

                ' actualizar tabela funcionarios
                GravarFuncionarios()

                With Principal.SelHorariosTrab.LVParam

                    ' The main list receives the trimmed code and description.
                    ' ListViewItemCollection.Add returns the item it added, which is then selected
                    ' and scrolled into view.
                    Lista = New ListViewItem With {.Text = Codigo.Text.Trim}
                    Lista.SubItems.Add(Descricao.Text.Trim)
                    ' adicionar
                    Lista = .Items.Add(Lista)
                    If Lista IsNot Nothing Then
                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                    End If

                End With

                ' retorno positivo
                IncluirHorarioTrabalho = True

            Else
                ' função falhada
                IncluirHorarioTrabalho = False
            End If

        Else
            ' dados inválidos
            IncluirHorarioTrabalho = False
        End If

    End Function

    ' -----------------------------
    ' Ler funcionarios
    ' -----------------------------
    Sub Lerfuncionarios()

        ' Reloads the employees linked to Codigo.Text, within the login filter, into
        ' LVFuncionarios and Funcionarios. It must run once Codigo.Text holds the schedule code;
        ' LerHorarioTrabalho sets that code before calling it.
        Dim Filtros As String = String.Empty
        Dim Incluir As New List(Of ListViewItem)
        Dim Especialidade As String = String.Empty

        ' limpar funcionarios
        Me.LVFuncionarios.Items.Clear()
        ' The view and the code list are emptied together so they stay in step. The sorter is
        ' detached during the bulk add so that items are not re-sorted one by one.
        Funcionarios.Clear()

        ' Listview não ordenado
        Me.LVFuncionarios.ListViewItemSorter = Nothing
        ' evitar repaint
        LVFuncionarios.BeginUpdate()

        ' seleccionar funcionarios deste horario - login
        Filtros = "SELECT Funcionario.CodFunCnr, Funcionario.NomFunCnr, Funcionario.CodEspCld, Especialidade.DscEspCld" & _
                          " FROM (Funcionario LEFT JOIN Especialidade ON Funcionario.CodEspCld = Especialidade.CodEspCld)" & _
                          " WHERE Funcionario.CodHorTrb = '" & Funcoes.FixString(Codigo.Text) & "' " & FiltroLogin.FiltroLoginFuncionarios()

        ' fazer para cada funcionario
        Using BD As DataSet = Funcoes.BDSelect(Filtros)

            ' objetos incluidos
            If BD.Tables.Count Then
                Try
                    ' Rows with a null code are skipped. Unlike IncluirFuncionario, a row with an
                    ' empty code is still listed here.
                    For Each Registo As DataRow In BD.Tables(0).Rows
                        'rotina dados
                        If Not Registo.IsNull("CodFunCnr") Then
                            ' novo
                            Dim Novo As New ListViewItem With {.Text = CStr(Registo("CodFunCnr"))}
                            ' nome
                            Novo.SubItems.Add(If(Not Registo.IsNull("NomFunCnr") AndAlso Registo("NomFunCnr") <> "", Registo("NomFunCnr"), ""))
                            ' especialidade
                            Especialidade = ""
                            If Not Registo.IsNull("CodEspCld") AndAlso Registo("CodEspCld") <> "" Then
                                ' codigo especialidade
                                Especialidade = Registo("CodEspCld")
                                ' descrição especilidade
                                If Not Registo.IsNull("DscEspCld") AndAlso Registo("DscEspCld") <> "" Then
                                    Especialidade &= " - " & Registo("DscEspCld")
                                End If
                            End If
                            Novo.SubItems.Add(Especialidade)
                            ' incluir lista
                            Incluir.Add(Novo)
                            ' actualizar lista Funcionarios
                            Funcionarios.Add(Registo("CodFunCnr"))
                        End If
                    Next
                    Me.LVFuncionarios.Items.AddRange(Incluir.ToArray)

                Catch ExceçãoIncluirFuncionario As Exception
                    ' erro
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ExceçãoIncluirFuncionario.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            BD.Clear()
        End Using

        ' reordenar
        Me.LVFuncionarios.ListViewItemSorter = CSFuncionarios
        ' The sorter set in Load is reattached and applied once, keeping the user's last sort
        ' column and order.
        Me.LVFuncionarios.Sort()
        ' repaint
        Me.LVFuncionarios.EndUpdate()
        ' redimenzionar
        Funcoes.RedimListView(Me.LVFuncionarios)

        ' eliminar array
        Incluir.Clear()

    End Sub

    ' ---------------------------------------------
    ' Ler Horario trabalho
    ' ---------------------------------------------
    Sub LerHorarioTrabalho()

        ' Reads the schedule whose code is in Codigo.Tag into Dias, checks the day boxes, shows
        ' the selected day and reloads the employees. Alterar is False throughout, so none of this
        ' marks the record as changed. Null columns fall back to the defaults in Horarios, and
        ' Activo and Paragem fall back to False. If no row matches, Dias and Codigo.Text keep
        ' their previous values.
        Dim Filtro As String = String.Empty
        Dim Hora As New Date
        ' tempo por dia
        Dim TmpParagem As TimeSpan = TimeSpan.Zero
        ' Default hours for null columns are the work span minus the break span; for example,
        ' 09:00-18:00 with 13:00-14:00 gives 9 - 1 = 8.
        Dim TempoTrab As TimeSpan = TimeSpan.Zero

        ' não alterar horario trabalho
        Alterar = False

        ' tempo trabalho
        TempoTrab = Horarios.FimTrabalho - Horarios.InicioTrabalho
        ' tempo paragem
        TmpParagem = Horarios.FimAlmoço - Horarios.InicioAlmoço

        ' registo trabalho
        Filtro = "SELECT DscHorTrb, SegHorTrb, SegIniTrb, SegFimTrb, SegTotTrb, SegIniAlm, SegFimAlm, SegAlmTrb, SegAlmFlg, TerHorTrb, " & _
                 "TerIniTrb, TerFimTrb, TerTotTrb, TerIniAlm, TerFimAlm, TerAlmTrb, TerAlmFlg, QuaHorTrb, QuaIniTrb, QuaFimTrb, " & _
                 "QuaTotTrb, QuaIniAlm, QuaFimAlm, QuaAlmTrb, QuaAlmFlg, QuiHorTrb, QuiIniTrb, QuiFimTrb, " & _
                 "QuiTotTrb, QuiIniAlm, QuiFimAlm, QuiAlmTrb, QuiAlmFlg, SexHorTrb, SexIniTrb, SexFimTrb, SexTotTrb, SexIniAlm, " & _
                 "SexFimAlm, SexAlmTrb, SexAlmFlg, SabHorTrb, SabIniTrb, SabFimTrb, SabTotTrb, SabIniAlm, SabFimAlm, SabAlmTrb, " & _
                 "SabAlmFlg, DomHorTrb, DomIniTrb, DomFimTrb, DomTotTrb, DomIniAlm, DomFimAlm, DomAlmTrb, DomAlmFlg " & _
                 "FROM HorarioTrab WHERE CodHorTrb = '" & Funcoes.FixString(CStr(Codigo.Tag)) & "'"

        ' ler registo
        Using BD As DataSet = Funcoes.BDSelect(Filtro)
            If BD.Tables.Count Then
                If BD.Tables(0).Rows.Count Then
                    ' ler registo
                    With BD.Tables(0).Rows(0)

                        ' A conversion error stops the remaining columns from loading and is
                        ' reported in the ObsaRen.Erro dialog. Days not yet reached keep their
                        ' earlier values.
                        Try
                            ' codigo horario
                            Codigo.Text = CStr(Codigo.Tag)
                            ' descrição 
                            Descricao.Text = If(Not .IsNull("DscHorTrb"), .Item("DscHorTrb"), "")
                            ' segunda
                            Dias(0).Activo = If(Not .IsNull("SegHorTrb"), .Item("SegHorTrb"), False)
                            ' SetItemChecked raises CLBDias_ItemCheck when the state changes.
                            ' Because Paragem is read after this call, a reset of the break flag
                            ' by that handler is overwritten by the stored value.
                            CLBDias.SetItemChecked(0, Dias(0).Activo)
                            Hora = If(Not .IsNull("SegIniTrb"), .Item("SegIniTrb"), Horarios.InicioTrabalho)
                            ' Each time keeps only its hour and minute and is placed on today's
                            ' date with zero seconds. That matches how the Calcular routines build
                            ' dates when they parse the text fields.
                            Dias(0).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("SegFimTrb"), .Item("SegFimTrb"), Horarios.FimTrabalho)
                            Dias(0).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            ' Stored worked and break hours are taken as saved, not recomputed
                            ' from the times.
                            Dias(0).TempoTrabalho = If(Not .IsNull("SegTotTrb"), .Item("SegTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("SegIniAlm"), .Item("SegIniAlm"), Horarios.InicioAlmoço)
                            Dias(0).HoraInicioParagem = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("SegFimAlm"), .Item("SegFimAlm"), Horarios.FimAlmoço)
                            Dias(0).HoraFimParagem = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(0).TempoParagem = If(Not .IsNull("SegAlmTrb"), .Item("SegAlmTrb"), TmpParagem.TotalHours)
                            Dias(0).Paragem = If(Not .IsNull("SegAlmFlg"), .Item("SegAlmFlg"), False)

                            ' terça
                            Dias(1).Activo = If(Not .IsNull("TerHorTrb"), .Item("TerHorTrb"), False)
                            CLBDias.SetItemChecked(1, Dias(1).Activo)
                            Hora = If(Not .IsNull("TerIniTrb"), .Item("TerIniTrb"), Horarios.InicioTrabalho)
                            Dias(1).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("TerFimTrb"), .Item("TerFimTrb"), Horarios.FimTrabalho)
                            Dias(1).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(1).TempoTrabalho = If(Not .IsNull("TerTotTrb"), .Item("TerTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("TerIniAlm"), .Item("TerIniAlm"), Horarios.InicioAlmoço)
                            Dias(1).HoraInicioParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("TerFimAlm"), .Item("TerFimAlm"), Horarios.FimAlmoço)
                            Dias(1).HoraFimParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(1).TempoParagem = If(Not .IsNull("TerAlmTrb"), .Item("TerAlmTrb"), TmpParagem.TotalHours)
                            Dias(1).Paragem = If(Not .IsNull("TerAlmFlg"), .Item("TerAlmFlg"), False)

                            ' quarta
                            Dias(2).Activo = If(Not .IsNull("QuaHorTrb"), .Item("QuaHorTrb"), False)
                            CLBDias.SetItemChecked(2, Dias(2).Activo)
                            Hora = If(Not .IsNull("QuaIniTrb"), .Item("QuaIniTrb"), Horarios.InicioTrabalho)
                            Dias(2).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("QuaFimTrb"), .Item("QuaFimTrb"), Horarios.FimTrabalho)
                            Dias(2).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(2).TempoTrabalho = If(Not .IsNull("QuaTotTrb"), .Item("QuaTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("QuaIniAlm"), .Item("QuaIniAlm"), Horarios.InicioAlmoço)
                            Dias(2).HoraInicioParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("QuaFimAlm"), .Item("QuaFimAlm"), Horarios.FimAlmoço)
                            Dias(2).HoraFimParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(2).TempoParagem = If(Not .IsNull("QuaAlmTrb"), .Item("QuaAlmTrb"), TmpParagem.TotalHours)
                            Dias(2).Paragem = If(Not .IsNull("QuaAlmFlg"), .Item("QuaAlmFlg"), False)

                            ' quinta
                            Dias(3).Activo = If(Not .IsNull("QuiHorTrb"), .Item("QuiHorTrb"), False)
                            CLBDias.SetItemChecked(3, Dias(3).Activo)
                            Hora = If(Not .IsNull("QuiIniTrb"), .Item("QuiIniTrb"), Horarios.InicioTrabalho)
                            Dias(3).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("QuiFimTrb"), .Item("QuiFimTrb"), Horarios.FimTrabalho)
                            Dias(3).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(3).TempoTrabalho = If(Not .IsNull("QuiTotTrb"), .Item("QuiTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("QuiIniAlm"), .Item("QuiIniAlm"), Horarios.InicioAlmoço)
                            Dias(3).HoraInicioParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("QuiFimAlm"), .Item("QuiFimAlm"), Horarios.FimAlmoço)
                            Dias(3).HoraFimParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(3).TempoParagem = If(Not .IsNull("QuiAlmTrb"), .Item("QuiAlmTrb"), TmpParagem.TotalHours)
                            Dias(3).Paragem = If(Not .IsNull("QuiAlmFlg"), .Item("QuiAlmFlg"), False)

                            ' sexta
                            Dias(4).Activo = If(Not .IsNull("SexHorTrb"), .Item("SexHorTrb"), False)
                            CLBDias.SetItemChecked(4, Dias(4).Activo)
                            Hora = If(Not .IsNull("SexIniTrb"), .Item("SexIniTrb"), Horarios.InicioTrabalho)
                            Dias(4).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("SexFimTrb"), .Item("SexFimTrb"), Horarios.FimTrabalho)
                            Dias(4).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(4).TempoTrabalho = If(Not .IsNull("SexTotTrb"), .Item("SexTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("SexIniAlm"), .Item("SexIniAlm"), Horarios.InicioAlmoço)
                            Dias(4).HoraInicioParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("SexFimAlm"), .Item("SexFimAlm"), Horarios.FimAlmoço)
                            Dias(4).HoraFimParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(4).TempoParagem = If(Not .IsNull("SexAlmTrb"), .Item("SexAlmTrb"), TmpParagem.TotalHours)
                            Dias(4).Paragem = If(Not .IsNull("SexAlmFlg"), .Item("SexAlmFlg"), False)

                            ' sabado
                            Dias(5).Activo = If(Not .IsNull("SabHorTrb"), .Item("SabHorTrb"), False)
                            CLBDias.SetItemChecked(5, Dias(5).Activo)
                            Hora = If(Not .IsNull("SabIniTrb"), .Item("SabIniTrb"), Horarios.InicioTrabalho)
                            Dias(5).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("SabFimTrb"), .Item("SabFimTrb"), Horarios.FimTrabalho)
                            Dias(5).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(5).TempoTrabalho = If(Not .IsNull("SabTotTrb"), .Item("SabTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("SabIniAlm"), .Item("SabIniAlm"), Horarios.InicioAlmoço)
                            Dias(5).HoraInicioParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("SabFimAlm"), .Item("SabFimAlm"), Horarios.FimAlmoço)
                            Dias(5).HoraFimParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(5).TempoParagem = If(Not .IsNull("SabAlmTrb"), .Item("SabAlmTrb"), TmpParagem.TotalHours)
                            Dias(5).Paragem = If(Not .IsNull("SabAlmFlg"), .Item("SabAlmFlg"), False)

                            ' domingo
                            Dias(6).Activo = If(Not .IsNull("DomHorTrb"), .Item("DomHorTrb"), False)
                            CLBDias.SetItemChecked(6, Dias(6).Activo)
                            Hora = If(Not .IsNull("DomIniTrb"), .Item("DomIniTrb"), Horarios.InicioTrabalho)
                            Dias(6).HoraInicioTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("DomFimTrb"), .Item("DomFimTrb"), Horarios.FimTrabalho)
                            Dias(6).HoraFimTrab = New DateTime(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(6).TempoTrabalho = If(Not .IsNull("DomTotTrb"), .Item("DomTotTrb"), TempoTrab.TotalHours - TmpParagem.TotalHours)
                            Hora = If(Not .IsNull("DomIniAlm"), .Item("DomIniAlm"), Horarios.InicioAlmoço)
                            Dias(6).HoraInicioParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Hora = If(Not .IsNull("DomFimAlm"), .Item("DomFimAlm"), Horarios.FimAlmoço)
                            Dias(6).HoraFimParagem = New Date(Now.Year, Now.Month, Now.Day, Hora.Hour, Hora.Minute, 0)
                            Dias(6).TempoParagem = If(Not .IsNull("DomAlmTrb"), .Item("DomAlmTrb"), TmpParagem.TotalHours)
                            Dias(6).Paragem = If(Not .IsNull("DomAlmFlg"), .Item("DomAlmFlg"), False)

                        Catch ExceptionHorTrabAbrir As Exception
                            ' erro
                            With New ObsaRen.Erro
                                .Produto = Principal.Produto
                                .CodErro.Text = ExceptionHorTrabAbrir.Message
                                .ShowDialog()
                            End With
                        End Try

                    End With
                End If
            End If
            BD.Clear()
        End Using

        ' Refreshes the fields for the selected day. Alterar is still False, so the TextChanged
        ' handlers recompute nothing.
        If CLBDias.SelectedIndex <> -1 Then

            InicioTrab.Text = Dias(CLBDias.SelectedIndex).HoraInicioTrab.ToString("HH:mm")
            FimTrab.Text = Dias(CLBDias.SelectedIndex).HoraFimTrab.ToString("HH:mm")
            TempoTrabalho.Text = Dias(CLBDias.SelectedIndex).TempoTrabalho.ToDecimal
            InicioParagem.Text = Dias(CLBDias.SelectedIndex).HoraInicioParagem.ToString("HH:mm")
            FimParagem.Text = Dias(CLBDias.SelectedIndex).HoraFimParagem.ToString("HH:mm")
            TempoParagem.Text = Dias(CLBDias.SelectedIndex).TempoParagem.ToDecimal
            CBTempoParagem.Checked = Dias(CLBDias.SelectedIndex).Paragem

        End If

        ' Lerfuncionarios filters by Codigo.Text, which the read above sets from Codigo.Tag when
        ' the row exists.
        Lerfuncionarios()

        ' alterar horario trabalho
        Alterar = True

    End Sub

    ' --------------------------------------
    ' Validar dados
    ' --------------------------------------
    Function ValidarDados() As Boolean

        ' filtro
        Dim Filtros As String = String.Empty

        ' validações
        If String.IsNullOrWhiteSpace(Codigo.Text) Then
            ' dados inválidos
            MsgBox(Funcoes.LoadString("F4493"), vbInformation, Funcoes.LoadString("F0020"))
            ' ValidarDados checks the fields in a fixed order and stops at the first failure: it
            ' shows the message, focuses the control and returns False. A blank or whitespace code
            ' fails first.
            Codigo.Focus()
            ValidarDados = False
            Exit Function

        Else

            ' adicionar novo?
            If Tag = "IncluirHorTrab" Then

                ' Existe
                Filtros = "SELECT CodHorTrb FROM HorarioTrab WHERE CodHorTrb = '" & Funcoes.FixString(Codigo.Text) & "'"
                ' The duplicate lookup runs in include mode only, and any row with the same code
                ' rejects it. In open mode the code is read-only, so no lookup is made.
                Using BD As DataSet = Me.Funcoes.BDSelect(Filtros)
                    If BD.Tables.Count Then
                        If BD.Tables(0).Rows.Count Then
                            MsgBox(Funcoes.LoadString("F4494"), vbInformation, Funcoes.LoadString("F0020"))
                            Me.Codigo.Focus()
                            BD.Clear()
                            ValidarDados = False
                            Exit Function
                        End If
                    End If
                    BD.Clear()
                End Using

            End If

        End If

        ' Only the text boxes are validated, and they show the day selected in CLBDias. The other
        ' days' values in Dias are saved as they stand.
        If String.IsNullOrWhiteSpace(Descricao.Text) Then
            ' dados inválidos
            MsgBox(Funcoes.LoadString("F4495"), vbInformation, Funcoes.LoadString("F0020"))
            Descricao.Focus()
            ValidarDados = False
            Exit Function

        ElseIf String.IsNullOrWhiteSpace(InicioTrab.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora inicio trabalho inválido
            Application.DoEvents()
            ' Each time field must be non-blank and must parse as a time when today's date is put
            ' in front. Application.DoEvents handles pending window messages before the modal
            ' message box opens.
            MsgBox(Funcoes.LoadString("F1505"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            InicioTrab.Focus()
            ValidarDados = False
            Exit Function

        ElseIf Not IsDate(Now.Date & " " & InicioTrab.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora inicio trabalho inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1506"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            InicioTrab.Focus()
            ValidarDados = False
            Exit Function

        ElseIf String.IsNullOrWhiteSpace(FimTrab.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora fim trabalho inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1505"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            FimTrab.Focus()
            ValidarDados = False
            Exit Function

        ElseIf Not IsDate(Now.Date & " " & FimTrab.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora fim trabalho inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1506"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            FimTrab.Focus()
            ValidarDados = False
            Exit Function

        ElseIf String.IsNullOrWhiteSpace(TempoTrabalho.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Tempo trabalho inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1507"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            TempoTrabalho.Focus()
            ValidarDados = False
            Exit Function

        ElseIf Not IsNumeric(TempoTrabalho.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' tempo trabalho inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0957"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TempoTrabalho.Focus()
            ValidarDados = False
            Exit Function

        ElseIf CDbl(TempoTrabalho.Text) < 0 Or CDbl(TempoTrabalho.Text) > 24 Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' tempo trabalho inválido
            Application.DoEvents()
            ' Worked hours must be numeric and between 0 and 24 inclusive: 24 passes, while 24.5
            ' and -1 fail.
            MsgBox(Funcoes.LoadString("F0957"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TempoTrabalho.Focus()
            ValidarDados = False
            Exit Function


        ElseIf String.IsNullOrWhiteSpace(InicioParagem.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora inicio paragem inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1505"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            InicioParagem.Focus()
            ValidarDados = False
            Exit Function

        ElseIf Not IsDate(Now.Date & " " & InicioParagem.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora inicio paragem inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1506"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            InicioParagem.Focus()
            ValidarDados = False
            Exit Function

        ElseIf String.IsNullOrWhiteSpace(FimParagem.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora fim paragem inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1505"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            FimParagem.Focus()
            ValidarDados = False
            Exit Function

        ElseIf Not IsDate(Now.Date & " " & FimParagem.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Hora fim paragem inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1506"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            FimParagem.Focus()
            ValidarDados = False
            Exit Function

        ElseIf String.IsNullOrWhiteSpace(TempoParagem.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' Tempo paragem inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1507"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            TempoParagem.Focus()
            ValidarDados = False
            Exit Function

        ElseIf Not IsNumeric(TempoParagem.Text) Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' tempo paragem inválido
            Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0957"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TempoParagem.Focus()
            ValidarDados = False
            Exit Function

        ElseIf CDbl(TempoParagem.Text) < 0 Or CDbl(TempoParagem.Text) > 24 Then
            ' tab selected Index 0
            TB1.SelectedIndex = 0
            ' tempo paragem inválido
            Application.DoEvents()
            ' The same 0 to 24 range applies to the break hours. The function returns True only
            ' after every check has passed.
            MsgBox(Funcoes.LoadString("F0957"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            TempoParagem.Focus()
            ValidarDados = False
            Exit Function

        End If

        ' dados válidos
        ValidarDados = True

    End Function

End Class
