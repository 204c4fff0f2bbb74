' A dialog that edits downtime entries for an object, a system or the single top-level P entity,
' and mirrors each entry onto every ancestor of that entity. The form's Tag, set by the caller,
' chooses the mode: the Abrir modes browse saved entries listed in Tempos.ListView, the Incluir
' modes build a new one, and OT mode reads from and copies back to ListaIndisponibilidades. Grid
' row 0 is the main entry and the following rows are its ancestors: parent objects, then systems,
' then one P row. Each row's Tag is a type letter followed by a saved code when there is one. The
' loaders fill the grid, CellEndEdit keeps start, end and hours consistent, ValidarDados gates
' every save, and the save routines write to the database and then call
' VerificarIndisponibilidadeEntidade to refresh entity flags and tree and list icons.
Imports ObsaRen

Public Class RegIndisponibilidade
    ''' <summary>
    ''' While False, CellValueChanged does not enable Aplicar. Code sets it False while it fills the
    ''' grid, so only edits made by the user count as unsaved changes.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Each helper object gets the same Principal.Produto, so strings, rights and lookups follow
    ''' the product that is running.
    ''' </summary>
    Private Funcoes As New Functions With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Parque As New Parque With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index of the shown entry within Tempos.ListView. The Move handlers keep it
    ''' between 0 and TotalReg - 1, and TotalReg is read only once, in AbrirIndisponibilidade.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' UltAptInd of the loaded main entry, or -1 while a new entry is built. ValidarDados excludes
    ''' this code in its conflict queries for rows that have no saved code of their own.
    ''' </summary>
    Private CodIndisponibilidade As Integer = -1
    ''' <summary>
    ''' Language index read from Propriedades in Load. LerIndisponibilidade uses it to choose which
    ''' Sistemas description column to show.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' CodTipInd of the loaded entry. GravarIndisponibilidade writes it back and uses it to choose
    ''' the type label in Tempos. It falls back to "O" when the column is null.
    ''' </summary>
    Private TipoIndisponibilidade As String = "O"
    ''' <summary>
    ''' With Tag "OT", the value "EM" locks the end-date and hours columns, both at column level in
    ''' Load and when a row's active flag is toggled.
    ''' </summary>
    Public EstadoOT As String
    ''' <summary>
    ''' Used as a cursor for the object-ancestor walk. LerIndisponibilidade and
    ''' NovaIndisponibilidade overwrite CodObjecto with each parent in turn, so after loading it
    ''' describes the topmost object reached, not the entry's own object.
    ''' </summary>
    Public RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Used as a cursor for the system-chain walk. For IncluirSistema the caller's CodSistema is
    ''' the starting point, and the walks here and in VerificarIndisponibilidadeEntidade overwrite
    ''' it as they move upward.
    ''' </summary>
    Public RegSistema As New Parametros.Sistema
    ''' <summary>
    ''' Read only in OT mode, where it chooses between two window titles.
    ''' </summary>
    Public TipoTrabalho As Boolean
    ''' <summary>
    ''' In OT mode, the downtime entries of the order (RegOT) that opens the dialog.
    ''' </summary>
    Public ListaIndisponibilidades As List(Of Indisponibilidade)
    ''' <summary>
    ''' One picker shared by every date cell. CellEnter moves it over the start or end cell being
    ''' edited, CellLeave hides it, and LostFocus copies its value into the current cell.
    ''' </summary>
    Private WithEvents DTP As New DateTimePicker

    ''' <summary>
    ''' Columns are built in code, and every handler addresses them by index, so their order must
    ''' stay fixed: 0 active flag, 1 entity, 2 start, 3 end, 4 hours.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        With DGIndisponibilidade
            .ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.75, FontStyle.Regular)
            .DefaultCellStyle.Font = New Font("Segoe UI", 9.75, FontStyle.Regular)
            Dim ColunaActivo As New DataGridViewCheckBoxColumn
            ColunaActivo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ColunaActivo.Width = 95
            ColunaActivo.Name = "FlgActivo"
            .Columns.Add(ColunaActivo)
            Dim Coluna As New DataGridViewTextBoxColumn
            Coluna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Coluna.Width = 190
            Coluna.Name = "Entidade"
            ' The entity column is never edited. The identity of the row's entity is kept in
            ' Cells(1).Tag, and the visible text is only a label.
            Coluna.ReadOnly = True
            .Columns.Add(Coluna)
            Coluna = New DataGridViewTextBoxColumn
            Coluna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Coluna.Width = 150
            Coluna.Name = "DatIniInd"
            .Columns.Add(Coluna)
            Coluna = New DataGridViewTextBoxColumn
            Coluna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Coluna.Width = 150
            Coluna.Name = "DatFimInd"
            .Columns.Add(Coluna)
            Coluna = New DataGridViewTextBoxColumn
            Coluna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' N2 only formats what is displayed. The handlers decide what is actually stored in
            ' the cell.
            Coluna.DefaultCellStyle.Format = "N2"
            Coluna.Width = 80
            Coluna.Name = "ValTmpInd"
            .Columns.Add(Coluna)
        End With
        'DTP
        DTP.Font = New Font("Segoe UI", 9.0, FontStyle.Regular)
        DTP.Format = DateTimePickerFormat.Custom
        ' The format is the current culture's short date pattern followed by its short time
        ' pattern. Every date cell stores text in this format, and IsDate and CDate parse with the
        ' same culture, so the text converts back to the same date.
        DTP.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        DTP.Visible = False
        ' Hosting the picker inside the grid's Controls makes its Location relative to the grid,
        ' which matches the rectangle that GetCellDisplayRectangle returns in CellEnter.
        DGIndisponibilidade.Controls.Add(DTP)
    End Sub

    ''' <summary>
    ''' Each If block handles one Tag value. Only one should match, because the caller sets Tag
    ''' before the form is shown.
    ''' </summary>
    Private Sub RegIndisponibilidade_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Idioma = Propriedades.Idioma
        With Funcoes
            DGIndisponibilidade.Columns(0).HeaderText = .LoadString("F1256")
            DGIndisponibilidade.Columns(1).HeaderText = .LoadString("F0105")
            DGIndisponibilidade.Columns(2).HeaderText = .LoadString("F0006")
            DGIndisponibilidade.Columns(3).HeaderText = .LoadString("F0007")
            ' Locking these columns at column level matters because CellEnter checks the column's
            ' ReadOnly, so the picker never opens over them in this state.
            DGIndisponibilidade.Columns(3).ReadOnly = If(Tag = "OT" And EstadoOT = "EM", True, False)
            DGIndisponibilidade.Columns(4).HeaderText = .LoadString("F0955")
            DGIndisponibilidade.Columns(4).ReadOnly = If(Tag = "OT" And EstadoOT = "EM", True, False)
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        ' The Abrir modes show the entry selected in Tempos.ListView and keep the navigation
        ' buttons visible. The title string depends on the product.
        If Tag = "AbrirObjecto" Then
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Text = Funcoes.LoadString("F1552")
            Else
                Text = Funcoes.LoadString("F1261")
            End If
            AbrirIndisponibilidade()
        End If
        If Tag = "AbrirSistema" Then
            Text = Funcoes.LoadString("F1262")
            AbrirIndisponibilidade()
        End If
        If Tag = "IncluirObjecto" Then
            If (Principal.Produto = "AWW" Or Principal.Produto = "AWWE") Then
                Text = Funcoes.LoadString("F1551")
            Else
                Text = Funcoes.LoadString("F1472")
            End If
            ' The Incluir modes hide navigation and the record counter, because only the entry
            ' being created is shown.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            NovaIndisponibilidade()
        End If
        If Tag = "IncluirSistema" Then
            Text = Funcoes.LoadString("F1473")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            NovaIndisponibilidade()
        End If
        If Tag = "OT" Then
            Text = If(TipoTrabalho, Funcoes.LoadString("F0952"), Funcoes.LoadString("F0953"))
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' Aplicar is hidden in OT mode, so OK and Cancel move to fixed x positions to close
            ' the gap it leaves.
            Aplicar.Visible = False
            Cancelar.Location = New Point(645, Cancelar.Location.Y)
            OK.Location = New Point(564, OK.Location.Y)
            LerIndisponibilidadeOT()
        End If
        ' Cleared last, so the dialog opens with nothing pending, whatever value changes the
        ' loaders raised.
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves without closing. Object modes require the right "PAR013" and system modes require
    ''' "WIZ110". If the right is refused or the save fails, Aplicar stays enabled and the edits
    ''' remain pending.
    ''' </summary>
    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        If Tag = "AbrirObjecto" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                If GravarIndisponibilidade() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If
        If Tag = "AbrirSistema" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                If GravarIndisponibilidade() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If
        If Tag = "IncluirObjecto" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                If IncluirIndisponibilidade() Then
                    ' After a successful insert the grid is rebuilt for another new entry. Alterar
                    ' is off during the rebuild so it does not re-enable Aplicar.
                    ' CodIndisponibilidade returns to -1, so the next validation checks for
                    ' conflicts with the entry just inserted instead of excluding it.
                    Alterar = False
                    CodIndisponibilidade = -1
                    NovaIndisponibilidade()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Tag = "IncluirSistema" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                If IncluirIndisponibilidade() Then
                    Alterar = False
                    CodIndisponibilidade = -1
                    NovaIndisponibilidade()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only closes. Nothing is saved, and in OT mode ListaIndisponibilidades is left as it was.
    ''' </summary>
    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Keeps each row's time cells consistent. Toggling the active flag or editing the start or end
    ''' recomputes the hours, and editing the hours recomputes the end.
    ''' </summary>
    Private Sub DGIndisponibilidade_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGIndisponibilidade.CellEndEdit
        Dim Tempo As New TimeSpan(0)
        If e.ColumnIndex = 0 Then
            ' Cells(0).Tag holds the last checkbox value seen, so read-only states change only on
            ' a real toggle. Active rows get an editable end and hours unless Tag is OT with
            ' EstadoOT "EM". Inactive rows lock both cells.
            If DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Tag <> DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Value Then
                DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Tag = DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Value
                DGIndisponibilidade.Rows(e.RowIndex).Cells(3).ReadOnly = If(DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Value, If(Tag = "OT" And EstadoOT = "EM", True, False), True)
                DGIndisponibilidade.Rows(e.RowIndex).Cells(4).ReadOnly = If(DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Value, If(Tag = "OT" And EstadoOT = "EM", True, False), True)
            End If
        ElseIf e.ColumnIndex = 2 Then
            With DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' The start cell always takes the picker's value, because CellEnter forces the
                ' picker checked for this column. The error text is set only if the result does
                ' not parse as a date.
                .Value = DTP.Value.ToString(DTP.CustomFormat)
            End With
            DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = If(Not IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), Funcoes.LoadString("F0956"), "")
        ElseIf e.ColumnIndex = 3 Then
            With DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' Unchecking the picker's box while editing the end cell empties it, which leaves
                ' the entry open-ended.
                .Value = If(DTP.Checked, DTP.Value.ToString(DTP.CustomFormat), "")
            End With
            DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = If(DTP.Checked And Not IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), Funcoes.LoadString("F0956"), "")
        ElseIf e.ColumnIndex = 4 Then
            DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
            If IsNumeric(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                ' Numeric hours are normalised through ToDecimal. Text that is not numeric is
                ' flagged only when an end date exists, because empty hours are valid for an open
                ' entry.
                DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = CDbl(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToDecimal
            ElseIf DGIndisponibilidade.Rows(e.RowIndex).Cells(3).Value <> "" Then
                DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = Funcoes.LoadString("F0957")
            End If
        End If
        If e.ColumnIndex = 0 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
            ' Hours are cleared first, so an open entry, or a row whose dates do not parse, shows
            ' empty hours after this block.
            DGIndisponibilidade.Rows(e.RowIndex).Cells(4).Value = ""
            If IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(2).Value) AndAlso DGIndisponibilidade.Rows(e.RowIndex).Cells(3).Value <> "" AndAlso IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(3).Value) Then
                ' Example: an active row with start 10:00 and end 13:30 on the same day gets 3.5
                ' hours. An inactive row, or an end that is not after the start, gets 0.
                If DGIndisponibilidade.Rows(e.RowIndex).Cells(0).Value AndAlso CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(2).Value) < CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(3).Value) Then
                    Tempo = CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(3).Value) - CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(2).Value)
                    DGIndisponibilidade.Rows(e.RowIndex).Cells(4).Value = Tempo.TotalHours.ToDecimal
                Else
                    DGIndisponibilidade.Rows(e.RowIndex).Cells(4).Value = CDbl(0).ToDecimal
                End If
            End If
        ElseIf e.ColumnIndex = 4 Then
            ' Editing the hours moves the end date. Example: start 08:00 plus 2.5 gives an end of
            ' 10:30, written with the picker's format. AddHours throws if the result leaves the
            ' DateTime range, and the Catch then sets the end equal to the start.
            If IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(2).Value) AndAlso IsNumeric(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                Try
                    With DGIndisponibilidade.Rows(e.RowIndex).Cells(3)
                        .Value = CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(2).Value).AddHours((DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)).ToString(DTP.CustomFormat)
                    End With
                Catch ex As Exception
                    With DGIndisponibilidade.Rows(e.RowIndex).Cells(3)
                        .Value = CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(2).Value).ToString(DTP.CustomFormat)
                    End With
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the column's ReadOnly is checked here, not the cell's. Column 4 just enters text
    ''' editing at once.
    ''' </summary>
    Private Sub DGIndisponibilidade_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGIndisponibilidade.CellEnter
        If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
            If Not DGIndisponibilidade.Columns(e.ColumnIndex).ReadOnly Then
                DGIndisponibilidade.BeginEdit(True)
                ' The start column has no checkbox and is always checked. The end column's
                ' checkbox shows whether the cell holds a date, so an empty end opens unchecked.
                DTP.ShowCheckBox = If(e.ColumnIndex = 2, False, True)
                If e.ColumnIndex = 2 Then
                    DTP.Checked = True
                ElseIf e.ColumnIndex = 3 Then
                    DTP.Checked = If(IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), True, False)
                End If
                If IsDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    DTP.Value = CDate(DGIndisponibilidade.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                Else
                    ' An empty or unparsable cell opens the picker at the current time.
                    DTP.Value = Now
                End If
                ' Passing True clips the rectangle to the cell's visible part, so the picker
                ' covers exactly what the user sees of the cell.
                Dim rect As Rectangle = DGIndisponibilidade.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                DTP.Location = New Point(rect.X, rect.Y)
                DTP.Size = New Size(rect.Width, rect.Height)
                DTP.Visible = True
                DTP.Select()
                DTP.Focus()
            End If
        ElseIf e.ColumnIndex = 4 Then
            If Not DGIndisponibilidade.Columns(e.ColumnIndex).ReadOnly Then
                DGIndisponibilidade.BeginEdit(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving a date cell hides the picker. The value has already been copied into the cell by
    ''' LostFocus or CellEndEdit.
    ''' </summary>
    Private Sub DGIndisponibilidade_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGIndisponibilidade.CellLeave
        If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
            If Not DGIndisponibilidade.Columns(e.ColumnIndex).ReadOnly Then
                DTP.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any change to a cell value enables Aplicar, unless a loader has Alterar switched off.
    ''' </summary>
    Private Sub DGIndisponibilidade_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGIndisponibilidade.CellValueChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handled is always set, so the grid's default comparison never runs. A pair that does not
    ''' parse, and every pair in column 0, keeps SortResult at 0 and counts as equal.
    ''' </summary>
    Private Sub DGIndisponibilidade_SortCompare(ByVal sender As Object, ByVal e As DataGridViewSortCompareEventArgs) Handles DGIndisponibilidade.SortCompare
        If e.Column.Index = 1 Then
            e.SortResult = String.Compare(e.CellValue1, e.CellValue2)
        ElseIf e.Column.Index = 2 Or e.Column.Index = 3 Then
            If IsDate(e.CellValue1) And IsDate(e.CellValue2) Then
                e.SortResult = Date.Compare(CDate(e.CellValue1), CDate(e.CellValue2))
            End If
        ElseIf e.Column.Index = 4 Then
            If IsNumeric(e.CellValue1) And IsNumeric(e.CellValue2) Then
                e.SortResult = Decimal.Compare(CDec(e.CellValue1), CDec(e.CellValue2))
            End If
        End If
        e.Handled = True
    End Sub

    Private Sub DGIndisponibilidade_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles DGIndisponibilidade.Paint
        ' The rectangle is one pixel smaller than the control in each direction, so the right and
        ' bottom edges of the border stay inside the painted area.
        Dim R As Rectangle = New Rectangle(0, 0, DGIndisponibilidade.Width - 1, DGIndisponibilidade.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, R)
    End Sub

    ''' <summary>
    ''' Writes the picker's value into the current cell whenever the box is checked. An unchecked
    ''' box leaves the cell alone, and the end-column branch of CellEndEdit empties it instead.
    ''' </summary>
    Private Sub DTP_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DTP.LostFocus
        If DGIndisponibilidade.CurrentCell IsNot Nothing AndAlso DTP.Checked Then
            DGIndisponibilidade.Rows(DGIndisponibilidade.CurrentCell.RowIndex).Cells(DGIndisponibilidade.CurrentCell.ColumnIndex).Value = DTP.Value.ToString(DTP.CustomFormat)
        End If
    End Sub

    ''' <summary>
    ''' All four Move handlers follow the same steps: beep at the boundary; if changes are pending,
    ''' ask Yes, No or Cancel; then load the target entry from Tempos.ListView and update the
    ''' counter.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As System.Object, e As System.EventArgs) Handles MoveFirst.Click
        Dim Resposta As MsgBoxResult
        Dim Mover As Boolean = True
        ' Already on the first entry: nothing moves.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' Cancel stays put. No discards the changes. Yes saves, and the move happens only
                ' if the save succeeds.
                Resposta = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf Resposta = MsgBoxResult.No Then
                    ' No only clears Aplicar. The edits disappear because LerIndisponibilidade
                    ' below clears and rebuilds the grid.
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    ' Mover is reset to False, so a refused right or a failed save keeps the user
                    ' on the current entry with the edits intact.
                    If Tag = "AbrirObjecto" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistema" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    End If
                End If
            End If
            If Mover Then
                ' Each ListView item's Tag holds its entry's UltAptInd. Selecting and focusing the
                ' item keeps the list in step with the entry shown in the dialog.
                Reg = 0
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIndisponibilidade = .Items.Item(Reg).Tag
                    LerIndisponibilidade()
                End With
                ' The counter is one-based: Reg 0 of 5 entries shows "1 / 5".
                Registo.Text = CInt(Reg + 1) & " / " & CInt(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(sender As System.Object, e As System.EventArgs) Handles MoveLast.Click
        Dim Resposta As MsgBoxResult
        Dim Mover As Boolean = True
        ' The last index is TotalReg - 1. With 5 items, pressing this button while Reg is 4 only
        ' beeps.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjecto" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistema" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    End If
                End If
            End If
            If Mover Then
                ' Jumps straight to the last index. With 5 items Reg becomes 4 and the counter
                ' reads "5 / 5".
                Reg = TotalReg - 1
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIndisponibilidade = .Items.Item(Reg).Tag
                    LerIndisponibilidade()
                End With
                Registo.Text = CInt(Reg + 1) & " / " & CInt(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(sender As System.Object, e As System.EventArgs) Handles MoveNext.Click
        Dim Resposta As MsgBoxResult
        Dim Mover As Boolean = True
        ' The bound check ensures Reg + 1 stays a valid index. Example: Reg 2 of 5 becomes 3, and
        ' the counter reads "4 / 5".
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjecto" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistema" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    End If
                End If
            End If
            If Mover Then
                Reg += 1
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIndisponibilidade = .Items.Item(Reg).Tag
                    LerIndisponibilidade()
                End With
                Registo.Text = CInt(Reg + 1) & " / " & CInt(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(sender As System.Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim Resposta As MsgBoxResult
        Dim Mover As Boolean = True
        ' At index 0 there is no earlier entry, so the handler beeps. Otherwise Reg is decremented
        ' below.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    If Tag = "AbrirObjecto" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistema" Then
                        Mover = False
                        If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                            If GravarIndisponibilidade() Then
                                Aplicar.Enabled = False
                                Mover = True
                            End If
                        End If
                    End If
                End If
            End If
            If Mover Then
                Reg -= 1
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                    CodIndisponibilidade = .Items.Item(Reg).Tag
                    LerIndisponibilidade()
                End With
                Registo.Text = CInt(Reg + 1) & " / " & CInt(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' In the Abrir modes OK saves only when something is pending, and otherwise just closes. A
    ''' refused right or a failed save keeps the dialog open. The Incluir modes always run the
    ''' insert.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        If Tag = "AbrirObjecto" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                If Aplicar.Enabled Then
                    If GravarIndisponibilidade() Then
                        DialogResult = DialogResult.OK
                    End If
                Else
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AbrirSistema" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                If Aplicar.Enabled Then
                    If GravarIndisponibilidade() Then
                        DialogResult = DialogResult.OK
                    End If
                Else
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirObjecto" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                If IncluirIndisponibilidade() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirSistema" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                If IncluirIndisponibilidade() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "OT" Then
            ' Work-order mode only writes back into the order's ListaIndisponibilidades; nothing is
            ' written to the database here.
            If GravarIndisponibilidadeOT() Then
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires a selected item in Tempos.ListView, because SelectedItems.Item(0) has nothing to
    ''' return otherwise. The item's position gives Reg and its Tag gives the code to load.
    ''' </summary>
    Public Sub AbrirIndisponibilidade()
        With Tempos.ListView
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = CInt(Reg + 1).ToString & " / " & CInt(TotalReg).ToString
            CodIndisponibilidade = .SelectedItems.Item(0).Tag
            LerIndisponibilidade()
        End With
    End Sub

    ''' <summary>
    ''' Writes every active or already saved grid row. Row 0 becomes the parent of all the others.
    ''' Afterwards the method refreshes the Tempos item, queues indicator recalculation and
    ''' refreshes entity flags. It returns False on a validation failure or the first database
    ''' failure.
    ''' </summary>
    Public Function GravarIndisponibilidade() As Boolean
        Dim Temp As Integer = -1
        Dim Param(10) As Functions.Param
        Dim ParamActualizar(0) As Functions.Param
        If ValidarDados() Then
            If DGIndisponibilidade.Rows.Count <> 0 Then
                ' Row 0's code is taken from its Tag after the type letter, so "S123" gives 123,
                ' and every other row records it as UltPaiInd. If row 0 has no saved code, Temp
                ' stays -1.
                If DGIndisponibilidade.Rows(0).Tag.ToString.Length >= 2 Then
                    If IsNumeric(DGIndisponibilidade.Rows(0).Tag.ToString.Substring(1)) Then
                        Temp = CInt(DGIndisponibilidade.Rows(0).Tag.ToString.Substring(1))
                    End If
                End If
                For Each Row As DataGridViewRow In DGIndisponibilidade.Rows
                    ' Rows are written when active or when they already have a saved code. A saved
                    ' entry that was switched off is therefore updated with FlgIndAct False.
                    ' Inactive rows without a code are skipped.
                    If Row.Cells(0).Value Or Row.Tag.ToString.Length >= 2 Then
                        Param(0).Campo = "UltAptInd"
                        Param(0).Tipo = DbType.Double
                        ' A saved code comes from the Tag, so "O88" gives 88. A bare "O" leaves an
                        ' empty string after the letter, which is not numeric, so
                        ' CalcularCódigoIndisponibilidade supplies a new code.
                        Param(0).Valor = If(IsNumeric(Row.Tag.ToString.Substring(1)), CInt(Row.Tag.ToString.Substring(1)), Funcoes.CalcularCódigoIndisponibilidade)
                        Param(1).Campo = "UltPaiInd"
                        Param(1).Tipo = DbType.Double
                        ' Row 0 is the root and gets -1. Every other row points at row 0's code.
                        Param(1).Valor = If(Row.Index = 0, -1, Temp)
                        Param(2).Campo = "CodTipReg"
                        Param(2).Tipo = DbType.String
                        Param(2).Valor = Row.Tag.ToString.Substring(0, 1)
                        Param(3).Campo = "CodTipInd"
                        Param(3).Tipo = DbType.String
                        Param(3).Valor = TipoIndisponibilidade
                        Param(4).Campo = "FlgIndAct"
                        Param(4).Tipo = DbType.Boolean
                        Param(4).Valor = Row.Cells(0).Value
                        Param(5).Campo = "CodObjeto"
                        Param(5).Tipo = DbType.String
                        ' Only one of the two entity columns is filled, chosen by the type letter.
                        ' A P row leaves both empty.
                        Param(5).Valor = If(Row.Tag.ToString.StartsWith("O"), Row.Cells(1).Tag, "")
                        Param(6).Campo = "CodSistem"
                        Param(6).Tipo = DbType.String
                        Param(6).Valor = If(Row.Tag.ToString.StartsWith("S"), Row.Cells(1).Tag, "")
                        Param(7).Campo = "DatIniInd"
                        Param(7).Tipo = DbType.DateTime
                        Param(7).Valor = Row.Cells(2).Value
                        Param(8).Campo = "DatFimInd"
                        Param(8).Tipo = DbType.DateTime
                        Param(8).Valor = Row.Cells(3).Value
                        Param(9).Campo = "ValTmpInd"
                        Param(9).Tipo = DbType.Double
                        Param(9).Valor = Row.Cells(4).Value
                        Param(10).Campo = "FlgIndTrq"
                        Param(10).Tipo = DbType.Boolean
                        Param(10).Valor = True
                        ' A saved code means an update keyed on UltAptInd, otherwise an insert. A
                        ' failure returns at once: rows already written stay written, and the
                        ' refresh, queue and flag steps below are skipped.
                        If IsNumeric(Row.Tag.ToString.Substring(1)) Then
                            If Not Funcoes.BDActualizar("Indisponibilidades", Param, "UltAptInd = " & CInt(Row.Tag.ToString.Substring(1))) Then
                                Return False
                            End If
                        Else
                            If Not Funcoes.BDInserir("Indisponibilidades", Param) Then
                                Return False
                            End If
                        End If
                        'Actualizar DatUltTfc
                        ParamActualizar(0).Campo = "DatUltTfc"
                        ParamActualizar(0).Tipo = DbType.DateTime
                        ' DatUltTfc is written with an empty value on the entity's own record:
                        ' Options with no condition, or Sistemas or Objectos by code. The results
                        ' of these calls are not checked.
                        ParamActualizar(0).Valor = ""
                        If Row.Tag.ToString.StartsWith("P") Then
                            Funcoes.BDActualizar("Options", ParamActualizar, "")
                        ElseIf Row.Tag.ToString.StartsWith("S") Then
                            Funcoes.BDActualizar("Sistemas", ParamActualizar, "CodSistem = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'")
                        ElseIf Row.Tag.ToString.StartsWith("O") Then
                            Funcoes.BDActualizar("Objectos", ParamActualizar, "CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'")
                        End If
                        ' Only row 0 refreshes the Tempos item at Reg. Its text, type label, dates
                        ' and hours are rebuilt from the grid.
                        If Row.Index = 0 Then
                            With Tempos.ListView
                                .Items.Item(Reg).Text = Row.Cells(1).Value
                                If TipoIndisponibilidade.ToUpper = "O" Then
                                    .Items.Item(Reg).SubItems(1).Text = Funcoes.LoadString("F1337")
                                ElseIf TipoIndisponibilidade.ToUpper = "I" Then
                                    .Items.Item(Reg).SubItems(1).Text = Funcoes.LoadString("F1339")
                                End If
                                .Items.Item(Reg).SubItems(2).Text = If(IsDate(Row.Cells(2).Value), CDate(Row.Cells(2).Value).ToString(DTP.CustomFormat), "")
                                .Items.Item(Reg).SubItems(3).Text = If(IsDate(Row.Cells(3).Value), CDate(Row.Cells(3).Value).ToString(DTP.CustomFormat), "")
                                .Items.Item(Reg).SubItems(4).Text = If(IsNumeric(Row.Cells(4).Value), CDbl(Row.Cells(4).Value).ToDecimal, CDbl(0).ToDecimal)
                                .Items.Item(Reg).Selected = True
                                .Items.Item(Reg).Focused = True
                                .Items.Item(Reg).EnsureVisible()
                            End With
                        End If
                        'Atribuir Tags e Objectos aos dados dos indicadores dos inputs dos indicadores
                        Trabalhos.CalcularIndisponibilidade(CInt(Param(0).Valor))
                        Dim tmpInputs As New InputIndicador
                        With tmpInputs
                            .Ano = CDate(Row.Cells(2).Value).Year
                            .CodObjeto = If(Row.Tag.ToString.StartsWith("O"), Row.Cells(1).Tag, "")
                            .CodSistema = If(Row.Tag.ToString.StartsWith("S"), Row.Cells(1).Tag, "")
                        End With
                        Principal.FAguardarIndicadores.InputIndIndisponibilidades.Add(tmpInputs)
                    End If
                Next
                'Inputs estão preenchidos, iniciar background worker
                If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then
                    Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
                End If
                ' Entity flags are refreshed only after all rows are written, because the refresh
                ' queries the stored entries.
                VerificarIndisponibilidadeEntidade()
            End If
            ' Also returns True when the grid is empty and nothing was written.
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Each grid row is matched to the first list entry with the same type letter and entity code.
    ''' Rows with no match are ignored, so the list never grows here.
    ''' </summary>
    Public Function GravarIndisponibilidadeOT() As Boolean
        If ValidarDados() Then
            For Each Row As DataGridViewRow In DGIndisponibilidade.Rows
                Dim O As Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(X) X.CodTipEntidade = Row.Tag And X.CodEntidade = Row.Cells(1).Tag)
                If O IsNot Nothing Then
                    O.Activa = Row.Cells(0).Value
                    O.DataInicio = Row.Cells(2).Value
                    ' An end that is not a date is stored as Nothing, which for a Date is its
                    ' minimum value. LerIndisponibilidadeOT shows that value as an empty end.
                    O.DataFim = If(IsDate(Row.Cells(3).Value), Row.Cells(3).Value, Nothing)
                    O.Tempo = If(IsNumeric(Row.Cells(4).Value), Row.Cells(4).Value, 0)
                End If
            Next
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts only the active rows, each with a fresh code, and adds row 0 to Tempos. It returns
    ''' True after validation even if some inserts fail.
    ''' </summary>
    Public Function IncluirIndisponibilidade() As Boolean
        Dim NewCode As Integer = 0
        Dim Code As Integer = -1
        Dim ParamInserir(10) As Functions.Param
        Dim ParamActualizar(0) As Functions.Param
        If ValidarDados() Then
            For Each Row As DataGridViewRow In DGIndisponibilidade.Rows
                If Row.Cells(0).Value Then
                    NewCode = Funcoes.CalcularCódigoIndisponibilidade
                    ' Row 0's new code becomes the parent of every later row. If row 0 is
                    ' inactive, Code stays -1 and the other rows are inserted as roots.
                    If Row.Index = 0 Then Code = NewCode
                    ParamInserir(0).Campo = "UltAptInd"
                    ParamInserir(0).Tipo = DbType.Double
                    ParamInserir(0).Valor = NewCode
                    ParamInserir(1).Campo = "UltPaiInd"
                    ParamInserir(1).Tipo = DbType.Double
                    ParamInserir(1).Valor = If(Row.Index = 0, -1, Code)
                    ParamInserir(2).Campo = "CodTipInd"
                    ParamInserir(2).Tipo = DbType.String
                    ' The type is fixed to "O" here, whereas GravarIndisponibilidade writes back
                    ' TipoIndisponibilidade.
                    ParamInserir(2).Valor = "O"
                    ParamInserir(3).Campo = "CodTipReg"
                    ParamInserir(3).Tipo = DbType.String
                    ParamInserir(3).Valor = Row.Tag.ToString.Substring(0, 1)
                    ParamInserir(4).Campo = "FlgIndAct"
                    ParamInserir(4).Tipo = DbType.Boolean
                    ParamInserir(4).Valor = Row.Cells(0).Value
                    ParamInserir(5).Campo = "CodObjeto"
                    ParamInserir(5).Tipo = DbType.String
                    ParamInserir(5).Valor = If(Row.Tag.ToString.StartsWith("O"), Row.Cells(1).Tag, "")
                    ParamInserir(6).Campo = "CodSistem"
                    ParamInserir(6).Tipo = DbType.String
                    ParamInserir(6).Valor = If(Row.Tag.ToString.StartsWith("S"), Row.Cells(1).Tag, "")
                    ParamInserir(7).Campo = "DatIniInd"
                    ParamInserir(7).Tipo = DbType.DateTime
                    ParamInserir(7).Valor = Row.Cells(2).Value
                    ParamInserir(8).Campo = "DatFimInd"
                    ParamInserir(8).Tipo = DbType.DateTime
                    ParamInserir(8).Valor = Row.Cells(3).Value
                    ParamInserir(9).Campo = "ValTmpInd"
                    ParamInserir(9).Tipo = DbType.Double
                    ParamInserir(9).Valor = Row.Cells(4).Value
                    ParamInserir(10).Campo = "FlgIndTrq"
                    ParamInserir(10).Tipo = DbType.Boolean
                    ParamInserir(10).Valor = True
                    ' A failed insert skips only that row's follow-up steps. The loop continues
                    ' with the next row.
                    If Funcoes.BDInserir("Indisponibilidades", ParamInserir) Then
                        'Actualizar DatUltTfc
                        ParamActualizar(0).Campo = "DatUltTfc"
                        ParamActualizar(0).Tipo = DbType.DateTime
                        ParamActualizar(0).Valor = ""
                        If Row.Tag.ToString.StartsWith("P") Then
                            Funcoes.BDActualizar("Options", ParamActualizar, "")
                        ElseIf Row.Tag.ToString.StartsWith("S") Then
                            Funcoes.BDActualizar("Sistemas", ParamActualizar, "CodSistem = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'")
                        ElseIf Row.Tag.ToString.StartsWith("O") Then
                            Funcoes.BDActualizar("Objectos", ParamActualizar, "CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'")
                        End If
                        If Row.Index = 0 Then
                            ' The new Tempos item carries the new code as its Tag, like the saved
                            ' items, and gets one more subitem than GravarIndisponibilidade
                            ' updates.
                            Dim LVItem As New ListViewItem With {.Tag = NewCode, .Text = Row.Cells(1).Value}
                            LVItem.SubItems.Add(Funcoes.LoadString("F1337"))
                            LVItem.SubItems.Add(CDate(Row.Cells(2).Value).ToString(DTP.CustomFormat))
                            LVItem.SubItems.Add(If(IsDate(Row.Cells(3).Value), CDate(Row.Cells(3).Value).ToString(DTP.CustomFormat), ""))
                            LVItem.SubItems.Add(If(IsNumeric(Row.Cells(4).Value), CDbl(Row.Cells(4).Value).ToDecimal, CDbl(0).ToDecimal))
                            LVItem.SubItems.Add(Funcoes.LoadString("F1469"))
                            LVItem = Tempos.ListView.Items.Add(LVItem)
                            If LVItem IsNot Nothing Then
                                LVItem.Selected = True
                                LVItem.Focused = True
                                LVItem.EnsureVisible()
                            End If
                            ' CondImprimir gathers a selection formula over the inserted entries.
                            ' With codes 57 and then 58 it becomes "{Indisponibilidades.UltAptInd}
                            ' = 57 OR {Indisponibilidades.UltAptInd} = 58". FiltroTempo gets one
                            ' readable line per entry, with two spaces as separator on the first
                            ' line and " - " on later ones.
                            If Tempos.CondImprimir = "" Then
                                Tempos.CondImprimir = "{Indisponibilidades.UltAptInd} = " & NewCode
                                Tempos.FiltroTempo = Funcoes.LoadString("F0990") & ": " & LVItem.Text & "  " & LVItem.SubItems.Item(1).Text
                            Else
                                Tempos.CondImprimir &= " OR {Indisponibilidades.UltAptInd} = " & NewCode
                                Tempos.FiltroTempo &= Environment.NewLine & Funcoes.LoadString("F0990") & ": " & LVItem.Text & " - " & LVItem.SubItems.Item(1).Text
                            End If
                        End If
                        Trabalhos.CalcularIndisponibilidade(CInt(NewCode))
                        'Atribuir Tags e Objectos aos dados dos indicadores dos inputs dos indicadores
                        Dim tmpInputs As New InputIndicador
                        With tmpInputs
                            .Ano = CDate(Row.Cells(2).Value).Year
                            .CodObjeto = If(Row.Tag.ToString.StartsWith("O"), Row.Cells(1).Tag, "")
                            .CodSistema = If(Row.Tag.ToString.StartsWith("S"), Row.Cells(1).Tag, "")
                        End With
                        Principal.FAguardarIndicadores.InputIndIndisponibilidades.Add(tmpInputs)
                    End If
                End If
            Next
            'Inputs estão preenchidos, iniciar background worker
            If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then
                Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
            End If
            ' The flag refresh runs even when no row was inserted, because every row of the grid
            ' is rechecked.
            VerificarIndisponibilidadeEntidade()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the grid for CodIndisponibilidade: row 0 from the entry itself, then ancestor rows,
    ''' then the child entries laid over those ancestor rows.
    ''' </summary>
    Public Sub LerIndisponibilidade()
        Dim Continua As Boolean = True
        Dim Sql As String = String.Empty
        ' Suppresses Aplicar until the final line turns it back on.
        Alterar = False
        DGIndisponibilidade.Rows.Clear()
        'Obter dados da indisponibilidade
        Sql = "SELECT Indisponibilidades.CodTipReg, Indisponibilidades.CodTipInd, Indisponibilidades.FlgIndAct, Indisponibilidades.CodObjeto, " &
            "Objectos.DscObjeto, Objectos.CodPaiObj, Objectos.CodSistem AS ObjSistem, Indisponibilidades.CodSistem, Sistemas.DscSistemBR, Sistemas.DscSistemCZ, Sistemas.DscSistemEN, Sistemas.DscSistemES, Sistemas.DscSistemFR, " &
            "Sistemas.DscSistemIT, Sistemas.DscSistemNO, Sistemas.DscSistemPL, Sistemas.DscSistem, Sistemas.DscSistemRO, Sistemas.DscSistemRU, " &
            "Sistemas.DscSistemVN, Sistemas.CodGraGrp, Indisponibilidades.DatIniInd, Indisponibilidades.DatFimInd, Indisponibilidades.ValTmpInd " &
            "FROM ((Indisponibilidades LEFT JOIN Objectos ON Indisponibilidades.CodObjeto = Objectos.CodObjeto) " &
            "LEFT JOIN Sistemas ON Indisponibilidades.CodSistem = Sistemas.CodSistem) " &
            "WHERE Indisponibilidades.UltAptInd = " & CodIndisponibilidade
        Using DS As DataSet = Funcoes.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        Dim R As DataRow = DS.Tables(0).Rows(0)
                        If Not R.IsNull("CodTipReg") Then
                            ' Row 0 is added only for the types O, S and P. Any other type leaves
                            ' the grid empty, and the ancestor section below is then skipped.
                            If R.Item("CodTipReg").ToString.ToUpper = "O" OrElse R.Item("CodTipReg").ToString.ToUpper = "S" OrElse R.Item("CodTipReg").ToString.ToUpper = "P" Then
                                ' The Tag joins the type letter and the code, so type O with code
                                ' 123 gives "O123". The save routines split it back at the first
                                ' character.
                                Dim Row As New DataGridViewRow With {.Tag = DS.Tables(0).Rows(0).Item("CodTipReg").ToString.ToUpper & CodIndisponibilidade}
                                Row.CreateCells(DGIndisponibilidade)
                                TipoIndisponibilidade = If(R.IsNull("CodTipInd"), "O", R.Item("CodTipInd").ToString.ToUpper)
                                ' The checkbox's Tag copies its value, so the first real toggle
                                ' can be detected in CellEndEdit.
                                Row.Cells(0).Tag = If(R.IsNull("FlgIndAct"), False, R.Item("FlgIndAct"))
                                Row.Cells(0).Value = Row.Cells(0).Tag
                                If R.Item("CodTipReg").ToString.ToUpper = "O" Then
                                    Row.Cells(1).Tag = If(R.IsNull("CodObjeto"), "", R.Item("CodObjeto"))
                                    Row.Cells(1).Value = If(R.IsNull("CodObjeto"), "", R.Item("CodObjeto"))
                                    If Not R.IsNull("DscObjeto") AndAlso R.Item("DscObjeto") <> "" Then
                                        Row.Cells(1).Value &= " - " & R.Item("DscObjeto")
                                    End If
                                    ' RegObjecto is seeded with the entry's object, its parent and
                                    ' its system, as the starting point for the ancestor walk
                                    ' below.
                                    RegObjecto.CodObjecto = If(R.IsNull("CodObjeto"), "", R.Item("CodObjeto"))
                                    RegObjecto.CodObjectoPai = If(R.IsNull("CodPaiObj"), "", R.Item("CodPaiObj"))
                                    RegObjecto.CodSistema = If(R.IsNull("ObjSistem"), "", R.Item("ObjSistem"))
                                ElseIf R.Item("CodTipReg").ToString.ToUpper = "S" Then
                                    Row.Cells(1).Tag = If(R.IsNull("CodSistem"), "", R.Item("CodSistem"))
                                    Row.Cells(1).Value = If(R.IsNull("CodSistem"), "", R.Item("CodSistem"))
                                    ' Idioma selects a language column. When that column is null
                                    ' or empty, DscSistem is used instead. Idioma 2, and any value
                                    ' not listed, uses DscSistem only.
                                    If Idioma = 0 Then
                                        If Not R.IsNull("DscSistemEN") AndAlso R.Item("DscSistemEN") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemEN")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 1 Then
                                        If Not R.IsNull("DscSistemES") AndAlso R.Item("DscSistemES") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemES")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 2 Then
                                        If Not R.IsNull("DscSistem") AndAlso R.Item("DscSistem") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 3 Then
                                        If Not R.IsNull("DscSistemRO") AndAlso R.Item("DscSistemRO") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemRO")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 4 Then
                                        If Not R.IsNull("DscSistemFR") AndAlso R.Item("DscSistemFR") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemFR")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 5 Then
                                        If Not R.IsNull("DscSistemBR") AndAlso R.Item("DscSistemBR") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemBR")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 6 Then
                                        If Not R.IsNull("DscSistemRU") AndAlso R.Item("DscSistemRU") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemRU")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 7 Then
                                        If Not R.IsNull("DscSistemVN") AndAlso R.Item("DscSistemVN") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemVN")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 8 Then
                                        If Not R.IsNull("DscSistemIT") AndAlso R.Item("DscSistemIT") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemIT")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 9 Then
                                        If Not R.IsNull("DscSistemCZ") AndAlso R.Item("DscSistemCZ") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemCZ")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 10 Then
                                        If Not R.IsNull("DscSistemPL") AndAlso R.Item("DscSistemPL") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemPL")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    ElseIf Idioma = 11 Then
                                        If Not R.IsNull("DscSistemNO") AndAlso R.Item("DscSistemNO") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistemNO")
                                        ElseIf Not R.IsNull("DscSistem") Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    Else
                                        If Not R.IsNull("DscSistem") AndAlso R.Item("DscSistem") <> "" Then
                                            Row.Cells(1).Value &= " - " & R.Item("DscSistem")
                                        End If
                                    End If
                                    ' CodGraGrp is used as the parent system. The system chain
                                    ' starts there, because row 0 already represents this system.
                                    RegSistema.CodSistemaPai = If(R.IsNull("CodGraGrp"), "", R.Item("CodGraGrp"))
                                Else
                                    ' A P row has no entity code and shows a fixed label.
                                    Row.Cells(1).Tag = ""
                                    Row.Cells(1).Value = Funcoes.LoadString("F1454")
                                End If
                                Row.Cells(2).Value = If(R.IsNull("DatIniInd"), "", CDate(R.Item("DatIniInd")).ToString(DTP.CustomFormat))
                                Row.Cells(3).Value = If(R.IsNull("DatFimInd"), "", CDate(R.Item("DatFimInd")).ToString(DTP.CustomFormat))
                                ' Hours can be edited only when the entry is active. They show
                                ' empty when there is no end date, and otherwise ValTmpInd, or 0
                                ' when that is null.
                                Row.Cells(4).ReadOnly = Not Row.Cells(0).Value
                                Row.Cells(4).Value = If(Row.Cells(3).Value = "", "", If(R.IsNull("ValTmpInd"), 0, R.Item("ValTmpInd")))
                                DGIndisponibilidade.Rows.Add(Row)
                            End If
                        End If
                    Catch ex As Exception
                        Dim erro As New Erro With {.Produto = Principal.Produto}
                        erro.CodErro.Text = ex.Message
                        erro.ShowDialog()
                    End Try
                End If
            End If
            DS.Clear()
        End Using
        If DGIndisponibilidade.Rows.Count <> 0 Then
            If DGIndisponibilidade.Rows(0).Tag.ToString.StartsWith("O") Then
                ' Adds one inactive row per parent object until the parent code is empty. Each
                ' parent is loaded under the login context: a cost-centre or client login with a
                ' code passes "I" or "E" and that code; otherwise the current user is passed.
                Do Until RegObjecto.CodObjectoPai = ""
                    RegObjecto.CodObjecto = RegObjecto.CodObjectoPai
                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                    ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                    Else
                        Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                    End If
                    Dim Row As New DataGridViewRow
                    Row.CreateCells(DGIndisponibilidade)
                    ' Ancestor rows start with the bare type letter and row 0's dates. The child
                    ' query below adds a code and stored values when a saved entry exists for the
                    ' row.
                    Row.Tag = "O"
                    Row.Cells(0).Tag = False
                    Row.Cells(0).Value = False
                    Row.Cells(1).Tag = RegObjecto.CodObjecto
                    Row.Cells(1).Value = RegObjecto.Texto
                    Row.Cells(2).Value = DGIndisponibilidade.Rows(0).Cells(2).Value
                    Row.Cells(3).Value = DGIndisponibilidade.Rows(0).Cells(3).Value
                    Row.Cells(4).ReadOnly = True
                    Row.Cells(4).Value = If(Row.Cells(3).Value = "", "", CDbl(0).ToDecimal)
                    DGIndisponibilidade.Rows.Add(Row)
                Loop
                ' The system chain starts at the system of the topmost object reached by the walk.
                RegSistema.CodSistema = RegObjecto.CodSistema
            ElseIf DGIndisponibilidade.Rows(0).Tag.ToString.StartsWith("S") Then
                RegSistema.CodSistema = RegSistema.CodSistemaPai
            ElseIf DGIndisponibilidade.Rows(0).Tag.ToString.StartsWith("P") Then
                ' A P entry has no ancestors, so the system walk is skipped.
                Continua = False
            End If
            ' Each pass loads RegSistema and adds a row, then moves to the parent. Example with S2
            ' under S1: rows S2 and S1 are added, then loading an empty code ends the loop with
            ' the P row, so the chain ends with exactly one P row.
            Do While Continua
                Parametros.CarregarSistema(RegSistema)
                If RegSistema.CodSistema = "" Then Continua = False
                'Começar com sistemas, subsistemas etc e acabar com Principal
                Dim Row As New DataGridViewRow
                Row.CreateCells(DGIndisponibilidade)
                Row.Cells(0).Tag = False
                Row.Cells(0).Value = False
                Row.Tag = If(RegSistema.CodSistema <> "", "S", "P")
                Row.Cells(1).Tag = If(RegSistema.CodSistema <> "", RegSistema.CodSistema, "")
                Row.Cells(1).Value = If(RegSistema.CodSistema <> "", RegSistema.Texto, Funcoes.LoadString("F1454"))
                Row.Cells(2).Value = DGIndisponibilidade.Rows(0).Cells(2).Value
                Row.Cells(3).Value = DGIndisponibilidade.Rows(0).Cells(3).Value
                Row.Cells(4).ReadOnly = True
                Row.Cells(4).Value = If(Row.Cells(3).Value = "", "", CDbl(0).ToDecimal)
                DGIndisponibilidade.Rows.Add(Row)
                RegSistema.CodSistema = RegSistema.CodSistemaPai
            Loop
            'Obter indisponibilidades que estejam contidas na indisponibilidade seleccionada
            Sql = "SELECT UltAptInd, CodTipReg, FlgIndAct, CodObjeto, CodSistem, " &
                "DatIniInd, DatFimInd, ValTmpInd FROM Indisponibilidades WHERE UltPaiInd = " & CodIndisponibilidade
            Using DS As DataSet = Funcoes.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each R As DataRow In DS.Tables(0).Rows
                            Dim Row As DataGridViewRow = Nothing
                            If Not R.IsNull("CodTipReg") AndAlso R.Item("CodTipReg").ToString.ToUpper = "O" Then
                                If Not R.IsNull("CodObjeto") AndAlso R.Item("CodObjeto") <> "" Then
                                    ' Matching uses the bare type letter, so a row that has
                                    ' already received a code no longer matches. Each row takes at
                                    ' most one child, and children with no matching row are
                                    ' ignored.
                                    Row = DGIndisponibilidade.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(X) X.Tag = "O" And X.Cells(1).Tag = R.Item("CodObjeto"))
                                End If
                            ElseIf Not R.IsNull("CodTipReg") AndAlso R.Item("CodTipReg").ToString.ToUpper = "S" Then
                                If Not R.IsNull("CodSistem") AndAlso R.Item("CodSistem") <> "" Then
                                    Row = DGIndisponibilidade.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(X) X.Tag = "S" And X.Cells(1).Tag = R.Item("CodSistem"))
                                End If
                            ElseIf Not R.IsNull("CodTipReg") AndAlso R.Item("CodTipReg").ToString.ToUpper = "P" Then
                                Row = DGIndisponibilidade.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(X) X.Tag = "P")
                            End If
                            If Row IsNot Nothing Then
                                If Not R.IsNull("UltAptInd") Then
                                    ' Appending the child's code, as in "O" becoming "O88", makes
                                    ' the next save update that record instead of inserting a new
                                    ' one.
                                    Row.Tag &= R.Item("UltAptInd")
                                End If
                                If Not R.IsNull("FlgIndAct") Then
                                    Row.Cells(0).Tag = R.Item("FlgIndAct")
                                    Row.Cells(0).Value = R.Item("FlgIndAct")
                                End If
                                If Not R.IsNull("DatIniInd") Then
                                    Row.Cells(2).Value = CDate(R.Item("DatIniInd")).ToString(DTP.CustomFormat)
                                End If
                                If Not R.IsNull("DatFimInd") Then
                                    Row.Cells(3).Value = CDate(R.Item("DatFimInd")).ToString(DTP.CustomFormat)
                                End If
                                ' An active child makes the hours editable and shows ValTmpInd
                                ' when present. An inactive child locks the hours.
                                If Row.Cells(0).Value Then
                                    Row.Cells(4).ReadOnly = False
                                    If Not R.IsNull("ValTmpInd") Then
                                        Row.Cells(4).Value = R.Item("ValTmpInd")
                                    End If
                                Else
                                    Row.Cells(4).ReadOnly = True
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim erro As New Erro With {.Produto = Principal.Produto}
                        erro.CodErro.Text = ex.Message
                        erro.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using
        End If
        ' The grid is resized to its new contents before Alterar is turned back on.
        Funcoes.RedimDataGridView(DGIndisponibilidade)
        Alterar = True
    End Sub

    ''' <summary>
    ''' Builds one row per list entry. Row.Tag is exactly CodTipEntidade, with no code, which is
    ''' what GravarIndisponibilidadeOT matches on. Cells(0).Tag is not set.
    ''' </summary>
    Public Sub LerIndisponibilidadeOT()
        DGIndisponibilidade.Rows.Clear()
        'Obter dados da indisponibilidade
        For Each O As Indisponibilidade In ListaIndisponibilidades
            Dim Row As New DataGridViewRow
            Row.CreateCells(DGIndisponibilidade)
            Row.Tag = O.CodTipEntidade
            Row.Cells(0).Value = O.Activa
            Row.Cells(1).Tag = O.CodEntidade
            Row.Cells(1).Value = O.Texto
            Row.Cells(2).Value = O.DataInicio.ToString(DTP.CustomFormat)
            ' A DataFim equal to Nothing, the Date minimum, means no end and shows as an empty
            ' cell.
            Row.Cells(3).Value = If(O.DataFim <> Nothing, O.DataFim.ToString(DTP.CustomFormat), "")
            ' An active entry with end on or after start gets hours: 08:00 to 09:45 gives 1.75. An
            ' active entry without an end has the minimum date, which fails the test, so its hours
            ' stay empty. An inactive entry with an end gets 0.
            If O.Activa And O.DataFim >= O.DataInicio Then
                Dim Dif As TimeSpan = O.DataFim - O.DataInicio
                Row.Cells(4).Value = Dif.TotalHours.ToDecimal
            ElseIf Not O.Activa And O.DataFim <> Nothing Then
                Row.Cells(4).Value = CDbl(0).ToDecimal
            End If
            Row.Cells(4).ReadOnly = If(O.Activa, False, True)
            DGIndisponibilidade.Rows.Add(Row)
        Next
    End Sub

    ''' <summary>
    ''' Builds the grid for a new entry. The caller must already have set RegObjecto.CodObjecto or
    ''' RegSistema.CodSistema, because that value is loaded as row 0.
    ''' </summary>
    Public Sub NovaIndisponibilidade()
        Dim Continua As Boolean = True
        Dim Row As DataGridViewRow
        DGIndisponibilidade.Rows.Clear()
        If Tag = "IncluirObjecto" Then
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            Row = New DataGridViewRow
            Row.CreateCells(DGIndisponibilidade)
            Row.Tag = "O"
            Row.Cells(0).Tag = True
            Row.Cells(0).Value = True
            Row.Cells(1).Tag = RegObjecto.CodObjecto
            Row.Cells(1).Value = RegObjecto.Texto
            ' Row 0 starts active with the current time as start. The end and hours start empty,
            ' as an open entry.
            Row.Cells(2).Value = Now.ToString(DTP.CustomFormat)
            Row.Cells(3).Value = ""
            Row.Cells(4).Value = ""
            DGIndisponibilidade.Rows.Add(Row)
            'Continuar com os pais / avós
            Do Until RegObjecto.CodObjectoPai = ""
                RegObjecto.CodObjecto = RegObjecto.CodObjectoPai
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
                Row = New DataGridViewRow
                Row.CreateCells(DGIndisponibilidade)
                Row.Tag = "O"
                Row.Cells(0).Tag = False
                Row.Cells(0).Value = False
                Row.Cells(1).Tag = RegObjecto.CodObjecto
                Row.Cells(1).Value = RegObjecto.Texto
                Row.Cells(2).Value = Now.ToString(DTP.CustomFormat)
                Row.Cells(3).Value = ""
                Row.Cells(4).Value = ""
                DGIndisponibilidade.Rows.Add(Row)
            Loop
            ' The system chain starts at the system of the topmost object loaded.
            RegSistema.CodSistema = RegObjecto.CodSistema
        End If
        If Tag = "IncluirSistema" Then
            Parametros.CarregarSistema(RegSistema)
            Row = New DataGridViewRow
            Row.CreateCells(DGIndisponibilidade)
            ' An empty system code after loading turns row 0 into the P row.
            Row.Tag = If(RegSistema.CodSistema <> "", "S", "P")
            Row.Cells(0).Tag = True
            Row.Cells(0).Value = True
            Row.Cells(1).Tag = RegSistema.CodSistema
            Row.Cells(1).Value = If(RegSistema.CodSistema <> "", RegSistema.Texto, Funcoes.LoadString("F1454"))
            Row.Cells(2).Value = Now.ToString(DTP.CustomFormat)
            Row.Cells(3).Value = ""
            Row.Cells(4).Value = ""
            DGIndisponibilidade.Rows.Add(Row)
            RegSistema.CodSistema = RegSistema.CodSistemaPai
        End If
        ' The chain is walked only when a system remains to start from. An object without a
        ' system, or a system without a parent, therefore gets no further rows and no P row.
        If RegSistema.CodSistema <> "" Then
            Do While Continua
                Parametros.CarregarSistema(RegSistema)
                If RegSistema.CodSistema = "" Then Continua = False
                Row = New DataGridViewRow
                Row.CreateCells(DGIndisponibilidade)
                Row.Cells(0).Tag = False
                Row.Cells(0).Value = False
                Row.Tag = If(RegSistema.CodSistema <> "", "S", "P")
                Row.Cells(1).Tag = If(RegSistema.CodSistema <> "", RegSistema.CodSistema, "")
                Row.Cells(1).Value = If(RegSistema.CodSistema <> "", RegSistema.Texto, Funcoes.LoadString("F1454"))
                Row.Cells(2).Value = Now.ToString(DTP.CustomFormat)
                Row.Cells(3).Value = ""
                ' Hours are locked on the inactive system rows and the P row added here.
                Row.Cells(4).ReadOnly = True
                Row.Cells(4).Value = ""
                DGIndisponibilidade.Rows.Add(Row)
                RegSistema.CodSistema = RegSistema.CodSistemaPai
            Loop
        End If
        Funcoes.RedimDataGridView(DGIndisponibilidade)
    End Sub

    ''' <summary>
    ''' Checks rows in grid order. The first failure shows its message, selects the offending cell,
    ''' scrolls to it if hidden, focuses the grid and returns False, so the order of the checks
    ''' decides which message appears.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Condicion As String = String.Empty
        For Each Row As DataGridViewRow In DGIndisponibilidade.Rows
            ' A start cell that is Nothing gets the information message. A start that does not
            ' parse, or lies after Now, gets the warnings that follow.
            If Row.Cells(2).Value Is Nothing Then
                MsgBox(Funcoes.LoadString("F1263"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(2)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf Not IsDate(Row.Cells(2).Value) Then
                MsgBox(Funcoes.LoadString("F0956"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(2)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf CDate(Row.Cells(2).Value) > Now Then
                MsgBox(Funcoes.LoadString("F1260"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(2)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf Tag = "OT" AndAlso (Row.Cells(3).Value Is Nothing And Not Row.Cells(3).ReadOnly) Then
                MsgBox(Funcoes.LoadString("F1263"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(3)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf Not String.IsNullOrEmpty(Row.Cells(3).Value) AndAlso Not IsDate(Row.Cells(3).Value) Then
                MsgBox(Funcoes.LoadString("F0956"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(3)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf IsDate(Row.Cells(2).Value) AndAlso IsDate(Row.Cells(3).Value) AndAlso CDate(Row.Cells(3).Value) < CDate(Row.Cells(2).Value) Then
                MsgBox(Funcoes.LoadString("F0956"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(3)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf IsDate(Row.Cells(3).Value) AndAlso CDate(Row.Cells(3).Value) > Now Then
                MsgBox(Funcoes.LoadString("F1260"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(3)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf Not String.IsNullOrEmpty(Row.Cells(4).Value) AndAlso Not IsNumeric(Row.Cells(4).Value) Then
                MsgBox(Funcoes.LoadString("F0957"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DGIndisponibilidade.CurrentCell = Row.Cells(4)
                DGIndisponibilidade.CurrentCell.Selected = True
                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                DGIndisponibilidade.Focus()
                Return False
            ElseIf Tag <> "OT" AndAlso CBool(Row.Cells(0).Value) Then
                If Not IsDate(Row.Cells(3).Value) Then
                    If Row.Tag.ToString.StartsWith("O") Then
                        Condicion = "AND CodTipReg = 'O' AND CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "' "
                    ElseIf Row.Tag.ToString.StartsWith("S") Then
                        Condicion = "AND CodTipReg = 'S' AND CodSistem = '" & Funcoes.FixString(Row.Cells(1).Tag) & "' "
                    ElseIf Row.Tag.ToString.StartsWith("P") Then
                        Condicion = "AND CodTipReg = 'P' "
                    End If
                    ' The boolean literal depends on the database engine: True for JET and 1 for
                    ' SQL. Any other engine leaves the WHERE prefix off.
                    If Propriedades.MotorBD = "JET" Then
                        Condicion = "WHERE FlgIndAct = True " & Condicion
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicion = "WHERE FlgIndAct = 1 " & Condicion
                    End If
                    ' For an open entry, the save is refused when another active entry of the same
                    ' entity starts at or after this start. The row's own saved code is excluded,
                    ' or CodIndisponibilidade for an unsaved row.
                    Condicion = "SELECT TOP 1 UltAptInd FROM " &
                    "Indisponibilidades " & Condicion & "AND CodTipInd = 'O' " &
                    "AND UltAptInd <> " & If(IsNumeric(Row.Tag.ToString.Substring(1)), CInt(Row.Tag.ToString.Substring(1)), CodIndisponibilidade) & " " &
                    "AND DatIniInd >= " & Funcoes.FData(Row.Cells(2).Value) & " " &
                    "ORDER BY DatIniInd DESC"
                    Using DS As DataSet = Funcoes.BDSelect(Condicion)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Try
                                MsgBox(Funcoes.LoadString("F1474"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                DGIndisponibilidade.CurrentCell = Row.Cells(2)
                                DGIndisponibilidade.CurrentCell.Selected = True
                                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                                DGIndisponibilidade.Focus()
                                DS.Clear()
                                Return False
                            Catch ex As Exception

                            End Try
                        End If
                        DS.Clear()
                    End Using
                Else
                    If Row.Tag.ToString.StartsWith("O") Then
                        Condicion = "AND CodTipReg = 'O' AND CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "' "
                    ElseIf Row.Tag.ToString.StartsWith("S") Then
                        Condicion = "AND CodTipReg = 'S' AND CodSistem = '" & Funcoes.FixString(Row.Cells(1).Tag) & "' "
                    ElseIf Row.Tag.ToString.StartsWith("P") Then
                        Condicion = "AND CodTipReg = 'P' "
                    End If
                    If Propriedades.MotorBD = "JET" Then
                        Condicion = "WHERE FlgIndAct = True " & Condicion
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condicion = "WHERE FlgIndAct = 1 " & Condicion
                    End If
                    ' For a closed entry, the save is refused when an open active entry of the
                    ' same entity started at or before this start, again excluding the row's own
                    ' code.
                    Condicion = "SELECT TOP 1 UltAptInd FROM Indisponibilidades " & Condicion & "AND CodTipInd = 'O' " &
                                    "AND UltAptInd <> " & If(IsNumeric(Row.Tag.ToString.Substring(1)), CInt(Row.Tag.ToString.Substring(1)), CodIndisponibilidade) & " AND DatIniInd <= " & Funcoes.FData(Row.Cells(2).Value) & " " &
                                    "AND DatFimInd IS NULL ORDER BY DatIniInd DESC"
                    Using DS As DataSet = Funcoes.BDSelect(Condicion)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Try
                                If Row.Tag.ToString.StartsWith("O") Then
                                    ' The message depends on the entity type, and for objects also
                                    ' on the product.
                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        MsgBox(Funcoes.LoadString("F1762"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                    Else
                                        MsgBox(Funcoes.LoadString("F1475"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                    End If
                                ElseIf Row.Tag.ToString.StartsWith("S") Then
                                    MsgBox(Funcoes.LoadString("F1476"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                ElseIf Row.Tag.ToString.StartsWith("P") Then
                                    MsgBox(Funcoes.LoadString("F1477"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                                End If
                                DGIndisponibilidade.CurrentCell = Row.Cells(2)
                                DGIndisponibilidade.CurrentCell.Selected = True
                                If Not DGIndisponibilidade.CurrentCell.Visible Then DGIndisponibilidade.FirstDisplayedCell = DGIndisponibilidade.CurrentCell
                                DGIndisponibilidade.Focus()
                                DS.Clear()
                                Return False
                            Catch ex As Exception

                            End Try
                        End If
                        DS.Clear()
                    End Using
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' For every grid row, whether active or not, it recomputes whether the entity still has an
    ''' active open entry, stores that flag on the entity's record, and updates the matching icons
    ''' in the main and selection views.
    ''' </summary>
    Public Sub VerificarIndisponibilidadeEntidade()
        Dim Condicion As String = String.Empty
        Dim IndObjecto As Boolean = False
        Dim LVItem As New ListViewItem
        Dim Manute As Boolean = False
        Dim LSubSistemas As New List(Of String)
        Dim SubTVNode As New TreeNode
        For Each Row As DataGridViewRow In DGIndisponibilidade.Rows
            IndObjecto = False
            If Row.Tag.ToString.StartsWith("O") Then
                Condicion = "AND CodTipReg = 'O' AND CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "' "
            ElseIf Row.Tag.ToString.StartsWith("S") Then
                Condicion = "AND CodTipReg = 'S' AND CodSistem = '" & Funcoes.FixString(Row.Cells(1).Tag) & "' "
            ElseIf Row.Tag.ToString.StartsWith("P") Then
                Condicion = "AND CodTipReg = 'P' "
            End If
            If Propriedades.MotorBD = "JET" Then
                Condicion = "WHERE FlgIndAct = True " & Condicion
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicion = "WHERE FlgIndAct = 1 " & Condicion
            End If
            ' No CodTipInd filter is used here, unlike ValidarDados, so an open entry of any type
            ' sets the flag.
            Condicion = "SELECT TOP 1 UltAptInd FROM Indisponibilidades " & Condicion & "AND DatFimInd IS NULL ORDER BY DatIniInd DESC"
            Using DS As DataSet = Funcoes.BDSelect(Condicion)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        IndObjecto = True
                    End If
                End If
                DS.Clear()
            End Using
            If Row.Tag.ToString.StartsWith("O") Then
                Dim ParamActualizar(2) As Functions.Param
                ParamActualizar(0).Campo = "IndObjeto"
                ParamActualizar(0).Tipo = DbType.Boolean
                ParamActualizar(0).Valor = IndObjecto
                ParamActualizar(1).Campo = "CodUpdFun"
                ParamActualizar(1).Tipo = DbType.String
                ' Records who changed the object and when. One reserved employee code is stored as
                ' empty.
                ParamActualizar(1).Valor = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
                ParamActualizar(2).Campo = "DatUpdFun"
                ParamActualizar(2).Tipo = DbType.DateTime
                ParamActualizar(2).Valor = Now
                ' Icons change only when the flag update succeeded. FlgManute is read afterwards
                ' to choose among four icons.
                If Funcoes.BDActualizar("Objectos", ParamActualizar, "CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'") Then
                    Manute = False
                    'Verificar se o Objecto tem Manutenção
                    Condicion = "SELECT FlgManute FROM Objectos WHERE CodObjeto = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'"
                    Using DS As DataSet = Funcoes.BDSelect(Condicion)
                        If DS.Tables.Count <> 0 Then
                            If DS.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If Not DS.Tables(0).Rows(0).IsNull("FlgManute") Then
                                        Manute = DS.Tables(0).Rows(0).Item("FlgManute")
                                    End If
                                Catch ex As Exception
                                    Manute = False
                                End Try
                            End If
                        End If
                        DS.Clear()
                    End Using
                    'Principal - ListView
                    LVItem = Principal.ListView.FindItemWithText(Row.Cells(1).Tag)
                    If LVItem IsNot Nothing Then
                        ' The open flag and FlgManute together choose one of four image indexes.
                        ' The tree below uses the same mapping.
                        If IndObjecto Then
                            If Manute Then
                                LVItem.ImageIndex = 45
                            Else
                                LVItem.ImageIndex = 10
                            End If
                        Else
                            If Manute Then
                                LVItem.ImageIndex = 44
                            Else
                                LVItem.ImageIndex = 9
                            End If
                        End If
                    End If
                    'Principal - Treeview
                    SubTVNode = Parque.LocalizarPaiObjeto(Principal.TVObj.Nodes(0), Row.Cells(1).Tag)
                    If SubTVNode IsNot Nothing Then
                        If IndObjecto Then
                            If Manute Then
                                SubTVNode.ImageIndex = 45
                                SubTVNode.SelectedImageIndex = 45
                            Else
                                SubTVNode.ImageIndex = 10
                                SubTVNode.SelectedImageIndex = 10
                            End If
                        Else
                            If Manute Then
                                SubTVNode.ImageIndex = 44
                                SubTVNode.SelectedImageIndex = 44
                            Else
                                SubTVNode.ImageIndex = 9
                                SubTVNode.SelectedImageIndex = 9
                            End If
                        End If
                    End If
                    'SelObjectos
                    LVItem = CType(Principal.SelObjectos.LVParam, ListView).FindItemWithText(Row.Cells(1).Tag)
                    If LVItem IsNot Nothing Then
                        If IndObjecto Then
                            If Manute Then
                                LVItem.ImageIndex = 46
                            Else
                                LVItem.ImageIndex = 10
                            End If
                        Else
                            If Manute Then
                                LVItem.ImageIndex = 45
                            Else
                                LVItem.ImageIndex = 9
                            End If
                        End If
                    End If
                End If
            ElseIf Row.Tag.ToString.StartsWith("S") Then
                Dim ParamActualizar(0) As Functions.Param
                ParamActualizar(0).Campo = "IndSistem"
                ParamActualizar(0).Tipo = DbType.Boolean
                ParamActualizar(0).Valor = IndObjecto
                ' Only the Sistemas flag is stored here. The tree updates below apply only when
                ' the update succeeds.
                If Funcoes.BDActualizar("Sistemas", ParamActualizar, "CodSistem = '" & Funcoes.FixString(Row.Cells(1).Tag) & "'") Then
                    If Principal.SelSistemas.Visible Then
                        SubTVNode = CType(Principal.SelSistemas.TVParam, TreeView).SelectedNode
                        If SubTVNode IsNot Nothing Then
                            ' Climbs from the selected node until its Tag equals the system code
                            ' or the root is reached. If no node matches, the root node receives
                            ' the icon.
                            Do Until SubTVNode.Tag = Row.Cells(1).Tag Or SubTVNode.Level = 0
                                SubTVNode = SubTVNode.Parent
                            Loop
                            'SelSistemas
                            If IndObjecto Then
                                If SubTVNode.IsExpanded Then
                                    SubTVNode.ImageIndex = 8
                                    SubTVNode.SelectedImageIndex = 8
                                Else
                                    SubTVNode.ImageIndex = 6
                                    SubTVNode.SelectedImageIndex = 6
                                End If
                            Else
                                If SubTVNode.IsExpanded Then
                                    SubTVNode.ImageIndex = 7
                                    SubTVNode.SelectedImageIndex = 7
                                Else
                                    SubTVNode.ImageIndex = 5
                                    SubTVNode.SelectedImageIndex = 5
                                End If
                            End If
                        End If
                    End If
                    'Principal
                    If Principal.ModoVisualizacaoObjectosTV = "Sistemas" Then
                        LSubSistemas.Clear()
                        SubTVNode = Nothing
                        ' RegSistema is reused as the cursor, so after this call it holds the
                        ' topmost system of the chain.
                        RegSistema.CodSistema = Row.Cells(1).Tag
                        Parametros.CarregarSistema(RegSistema)
                        LSubSistemas.Add(RegSistema.CodSistema)
                        Do Until RegSistema.CodSistemaPai = ""
                            RegSistema.CodSistema = RegSistema.CodSistemaPai
                            Parametros.CarregarSistema(RegSistema)
                            LSubSistemas.Add(RegSistema.CodSistema)
                        Loop
                        ' Reversed so the path starts at the top. Example: S3 under S2 under S1 is
                        ' collected as S3, S2, S1 and becomes S1, S2, S3, descended from Nodes(0).
                        LSubSistemas.Reverse()
                        If LSubSistemas.Count <> 0 Then
                            Try
                                SubTVNode = Principal.TreeView.Nodes(0)
                                For Each S As String In LSubSistemas
                                    Dim SubS As String = S
                                    ' First throws when a level has no node with that Tag. The
                                    ' Catch leaves SubTVNode as Nothing, so no icon changes.
                                    SubTVNode = SubTVNode.Nodes.OfType(Of TreeNode).First(Function(X) X.Tag = SubS)
                                Next
                            Catch ex As Exception
                                SubTVNode = Nothing
                            End Try
                        End If
                        If SubTVNode IsNot Nothing Then
                            If IndObjecto Then
                                If SubTVNode.IsExpanded Then
                                    SubTVNode.ImageIndex = 8
                                    SubTVNode.SelectedImageIndex = 8
                                Else
                                    SubTVNode.ImageIndex = 6
                                    SubTVNode.SelectedImageIndex = 6
                                End If
                            Else
                                If SubTVNode.IsExpanded Then
                                    SubTVNode.ImageIndex = 7
                                    SubTVNode.SelectedImageIndex = 7
                                Else
                                    SubTVNode.ImageIndex = 5
                                    SubTVNode.SelectedImageIndex = 5
                                End If
                            End If
                        End If
                        LSubSistemas.Clear()
                    End If
                End If
            ElseIf Row.Tag.ToString.StartsWith("P") Then
                Dim ParamActualizar(0) As Functions.Param
                ParamActualizar(0).Campo = "IndEmpres"
                ParamActualizar(0).Tipo = DbType.Boolean
                ParamActualizar(0).Valor = IndObjecto
                ' Options holds a single record and is updated with an empty condition. Its flag
                ' stands for the P entity.
                If Funcoes.BDActualizar("Options", ParamActualizar, "") Then
                    If Principal.SelSistemas.Visible Then
                        ' The root node of each systems tree represents the P entity, so only
                        ' Nodes(0) changes image.
                        SubTVNode = CType(Principal.SelSistemas.TVParam, TreeView).Nodes(0)
                        If IndObjecto Then
                            SubTVNode.ImageIndex = 27
                            SubTVNode.SelectedImageIndex = 27
                        Else
                            SubTVNode.ImageIndex = 0
                            SubTVNode.SelectedImageIndex = 0
                        End If
                    End If
                    If Principal.ModoVisualizacaoObjectosTV = "Sistemas" Then
                        SubTVNode = Principal.TreeView.Nodes(0)
                        If IndObjecto Then
                            SubTVNode.ImageIndex = 27
                            SubTVNode.SelectedImageIndex = 27
                        Else
                            SubTVNode.ImageIndex = 0
                            SubTVNode.SelectedImageIndex = 0
                        End If
                    End If
                End If
            End If
        Next
    End Sub

End Class
