' Drives a dialog for entering or browsing time records with a per-weekday schedule, and the
' form's Tag chooses the mode. The two Abrir modes browse existing records in Tempos.ListView and
' save edits with GravarTempo, while the two Incluir modes hide navigation and create records with
' IncluirTempo. The Objectos variants check access code PAR011 and the Sistemas variants WIZ108
' before any write. Aplicar.Enabled doubles as the pending-changes flag: change handlers enable it
' only while Alterar is True, and successful saves or discards disable it. Weekday start, end and
' hour boxes are reconciled on lost focus, and each such handler ends by recomputing the daily
' average through CalcularTempoMédioDiário.
Imports GalteTra
Imports GalteTra.DbGlobal
Imports GalteTra.GlobalData

Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Localizes every caption through Funções.LoadString, then applies the mode chosen by Tag.
    ''' Abrir modes lock the entity selector and load the current record with AbrirTempo. Incluir
    ''' modes hide the record navigator and, when CodEntidade.Tag already holds a code, load that
    ''' entity before CarregarHorário fills the schedule.
    ''' </summary>
    Private Sub RegTempos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funções
            LBData.Text = .LoadString("F0104") & ":"
            GBValDiarios.Text = .LoadString("F1493")
            LBSeg.Text = .LoadString("F1494") & ":"
            LBTer.Text = .LoadString("F1495") & ":"
            LBQua.Text = .LoadString("F1496") & ":"
            LBQui.Text = .LoadString("F1497") & ":"
            LBSex.Text = .LoadString("F1498") & ":"
            LBSab.Text = .LoadString("F1499") & ":"
            LBDom.Text = .LoadString("F1500") & ":"
            LBInicio.Text = .LoadString("F0123") & ":"
            LBFim.Text = .LoadString("F0124") & ":"
            CBValoresFixos.Text = .LoadString("F1510")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Products "AWW" and "AWWE" use a different caption for the entity button than other
        ' products.
        If Tag = "AbrirObjectosReq" Then
            Text = Funções.LoadString("F1249")
            If Produto = "AWW" Or Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617")
            Else
                Entidade.Text = Funções.LoadString("F0051")
            End If
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            CBTempo.Text = Funções.LoadString("F1501")
            LBTempo.Text = Funções.LoadString("F1502") & ":"
            LBTempoDia.Text = Funções.LoadString("F1503") & ":"
            AbrirTempo()
        End If
        If Tag = "AbrirSistemasReq" Then
            Text = Funções.LoadString("F1249")
            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            CBTempo.Text = Funções.LoadString("F1501")
            LBTempo.Text = Funções.LoadString("F1502") & ":"
            LBTempoDia.Text = Funções.LoadString("F1503") & ":"
            AbrirTempo()
        End If

        ' IncluirObjectosReq is the only mode here that leaves Entidade and CodEntidade enabled,
        ' so the user can choose the object.
        If Tag = "IncluirObjectosReq" Then
            Text = Funções.LoadString("F1504")
            If Produto = "AWW" Or Produto = "AWWE" Then
                Entidade.Text = Funções.LoadString("F0617")
            Else
                Entidade.Text = Funções.LoadString("F0051")
            End If
            CBTempo.Text = Funções.LoadString("F1501")
            LBTempo.Text = Funções.LoadString("F1502") & ":"
            LBTempoDia.Text = Funções.LoadString("F1503") & ":"
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' CodEntidade.Tag carries the entity code set before the form loads; an empty tag
            ' means no entity is chosen yet, so nothing is loaded.
            If CodEntidade.Tag <> "" Then
                CarregarObjecto()
            End If
            CarregarHorário()
        End If
        If Tag = "IncluirSistemasReq" Then
            Text = Funções.LoadString("F1504")
            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            CBTempo.Text = Funções.LoadString("F1501")
            LBTempo.Text = Funções.LoadString("F1502") & ":"
            LBTempoDia.Text = Funções.LoadString("F1503") & ":"
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If CodEntidade.Tag <> "" Then
                CarregarSistema()
            End If
            CarregarHorário()
        End If
        ' Loading fills controls and can raise change handlers; disabling Aplicar last makes the
        ' form open with no pending changes.
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies changes without ending the dialog. Each mode first checks its access code, and the
    ''' Boolean returned by GravarTempo or IncluirTempo decides whether the pending-change state is
    ''' cleared.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        Me.Cursor = Cursors.WaitCursor
        If Tag = "AbrirObjectosReq" Then
            If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                If GravarTempo() Then Aplicar.Enabled = False
            End If
        End If
        If Tag = "AbrirSistemasReq" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                If GravarTempo() Then Aplicar.Enabled = False
            End If
        End If

        If Tag = "IncluirObjectosReq" Then
            If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                If IncluirTempo() Then
                    ' After a successful insert the form is reset for the next entry. Alterar is
                    ' False during the reset so the change handlers it triggers do not re-enable
                    ' Aplicar, then True again; CodTempo -1 marks that no stored record is shown.
                    Alterar = False
                    CodTempo = -1
                    Data.DateValue = Now.Date.ToString(DateFormat)
                    CBTempo.Checked = False
                    CarregarHorário()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Tag = "IncluirSistemasReq" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                If IncluirTempo() Then
                    Alterar = False
                    CodTempo = -1
                    Data.DateValue = Now.Date.ToString(DateFormat)
                    CBTempo.Checked = False
                    CarregarHorário()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Discards the loaded data by clearing both datasets and sets DialogResult to OK, which ends
    ''' the dialog when it is shown modally.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        DS.Clear()
        DSTempo.Clear()
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Checking CBTempo zeroes the total Tempo and disables the weekday values group; unchecking
    ''' re-enables the group and recomputes Tempo from the weekday values.
    ''' </summary>
    Private Sub CBTempo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTempo.CheckedChanged
        If Alterar Then Aplicar.Enabled = True

        If CBTempo.Checked Then
            GBValDiarios.Enabled = False
            ' Going through MyExtensions.ToDecimal gives the zero the same formatting as the
            ' computed hour values.
            Tempo.Text = MyExtensions.ToDecimal(0.0)
        Else
            GBValDiarios.Enabled = True
            CalcularTempoMédioDiário()
        End If
    End Sub

    ''' <summary>
    ''' When checked, copies Monday's start, end and hours into every other weekday. Nothing is
    ''' copied or recomputed while Alterar is False, so programmatic loads that toggle the box leave
    ''' the weekdays untouched.
    ''' </summary>
    Private Sub CBValoresFixos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBValoresFixos.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True

            If CBValoresFixos.Checked Then

                TerInicio.Text = SegInicio.Text
                TerFim.Text = SegFim.Text
                TerTempo.Text = SegTempo.Text

                QuaInicio.Text = SegInicio.Text
                QuaFim.Text = SegFim.Text
                QuaTempo.Text = SegTempo.Text

                QuiInicio.Text = SegInicio.Text
                QuiFim.Text = SegFim.Text
                QuiTempo.Text = SegTempo.Text

                SexInicio.Text = SegInicio.Text
                SexFim.Text = SegFim.Text
                SexTempo.Text = SegTempo.Text

                SabInicio.Text = SegInicio.Text
                SabFim.Text = SegFim.Text
                SabTempo.Text = SegTempo.Text

                DomInicio.Text = SegInicio.Text
                DomFim.Text = SegFim.Text
                DomTempo.Text = SegTempo.Text
            End If

            CalcularTempoMédioDiário()
        End If
    End Sub

    Private Sub CodEntidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEntidade.GotFocus
        CodEntidade.SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the entity picker, the same as clicking Entidade.
    ''' </summary>
    Private Sub CodEntidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEntidade.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' CodEntidade.Tag keeps the code the current text was built from. It is cleared when the box
    ''' is empty, replaced by the text when the text no longer starts with it, and kept otherwise.
    ''' Example: Tag "AB" with text "ABC" keeps "AB", while text "X" sets Tag to "X". The entity is
    ''' then reloaded through CarregarObjecto.
    ''' </summary>
    Private Sub CodEntidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEntidade.LostFocus
        If CodEntidade.Text = "" Then
            CodEntidade.Tag = ""
        Else
            If CodEntidade.Tag <> "" Then
                If Not CodEntidade.Text.StartsWith(CodEntidade.Tag) Then CodEntidade.Tag = CodEntidade.Text
            Else
                CodEntidade.Tag = CodEntidade.Text
            End If
        End If

        CarregarObjecto()
    End Sub

    ''' <summary>
    ''' Any edit made while Alterar is True marks pending changes. If the text stops starting with
    ''' the stored Tag, the tag is dropped so a stale code is not reused; CodEntidade_LostFocus
    ''' rebuilds it later.
    ''' </summary>
    Private Sub CodEntidade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEntidade.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            Dim Obj As TextBox = CType(sender, TextBox)
            If Not String.IsNullOrEmpty(Obj.Tag) Then
                If Not Obj.Text.StartsWith(Obj.Tag) Then Obj.Tag = ""
            End If
        End If
    End Sub

    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Focus goes back to CodEntidade after the picker, so leaving the box afterwards runs
    ''' CodEntidade_LostFocus and loads the chosen entity.
    ''' </summary>
    Private Sub Entidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Entidade.Click
        SeleccionarObjecto()
        CodEntidade.Focus()
    End Sub

    ''' <summary>
    ''' Reg is the zero-based index of the shown row in Tempos.ListView, and TotalReg is the row
    ''' count. The four Move handlers differ only in the target index and in the boundary test that
    ''' leads to Beep instead of a move.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Continua As Boolean = True
        If Reg <> 0 Then 'Se esta não é o primeiro registo
            If Aplicar.Enabled Then
                ' MsgBoxStyle.OkCancel (1) Or AbortRetryIgnore (2) gives 3, the YesNoCancel style,
                ' which is why the answers are tested as Yes, No and Cancel. Cancel stays on the
                ' record, No discards pending changes and moves, and Yes moves only if the save
                ' succeeds.
                Dim Msg As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Cancel Then
                    Continua = False
                ElseIf Msg = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continua = True
                ElseIf Msg = MsgBoxResult.Yes Then
                    ' Continua starts False here, so a refused access check or a failed
                    ' GravarTempo keeps the user on the current record. With a Tag outside the two
                    ' Abrir modes, no save branch matches and no move happens.
                    Continua = False
                    If Tag = "AbrirObjectosReq" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistemasReq" Then
                        If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    End If
                End If
            End If
            If Continua Then
                Reg = 0
                With Tempos.ListView
                    ' Selecting and focusing the row keeps the list in step with the form;
                    ' EnsureVisible scrolls the row into view.
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    ' Each ListView item's Tag holds the record key, and LerTempo reads the record
                    ' identified by CodTempo into the form.
                    CodTempo = CType(.Items(Reg).Tag, Integer)
                    LerTempo()
                End With

                ' Shown one-based: with Reg 0 and TotalReg 5, the label reads "1 / 5".
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Continua As Boolean = True
        ' The last row is TotalReg - 1. With 5 rows, Reg 4 is the last row and pressing again only
        ' beeps.
        If Reg <> TotalReg - 1 Then 'Se esta não é o último registo
            If Aplicar.Enabled Then
                Dim Msg As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Cancel Then
                    Continua = False
                ElseIf Msg = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continua = True
                ElseIf Msg = MsgBoxResult.Yes Then
                    Continua = False
                    If Tag = "AbrirObjectosReq" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistemasReq" Then
                        If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    End If
                End If
            End If
            If Continua Then
                Reg = TotalReg - 1
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    CodTempo = CType(.Items(Reg).Tag, Integer)
                    LerTempo()
                End With
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Continua As Boolean = True
        ' Same flow as MoveFirst, advancing one row: from Reg 2 of 5, the label becomes "4 / 5".
        If Reg <> TotalReg - 1 Then 'Se esta não é o último registo
            If Aplicar.Enabled Then
                Dim Msg As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Cancel Then
                    Continua = False
                ElseIf Msg = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continua = True
                ElseIf Msg = MsgBoxResult.Yes Then
                    Continua = False
                    If Tag = "AbrirObjectosReq" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistemasReq" Then
                        If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    End If
                End If
            End If
            If Continua Then
                Reg = Reg + 1
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    CodTempo = CType(.Items(Reg).Tag, Integer)
                    LerTempo()
                End With
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, stepping back one row; at Reg 0 it only beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Continua As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim Msg As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Msg = MsgBoxResult.Cancel Then
                    Continua = False
                ElseIf Msg = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continua = True
                ElseIf Msg = MsgBoxResult.Yes Then
                    Continua = False
                    If Tag = "AbrirObjectosReq" Then
                        If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    ElseIf Tag = "AbrirSistemasReq" Then
                        If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                            If GravarTempo() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                    End If
                End If
            End If
            If Continua Then
                Reg = Reg - 1
                With Tempos.ListView
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    CodTempo = CType(.Items(Reg).Tag, Integer)
                    LerTempo()
                End With
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Focusing OK first makes the active editor lose focus, so its LostFocus handler (hour and
    ''' end-time recalculation) runs before the save. Disabling OK and calling DoEvents processes
    ''' those events and blocks a second click while the save runs.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        OK.Focus()
        OK.Enabled = False
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        If Tag = "AbrirObjectosReq" Then
            If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                ' In Abrir modes a save is attempted only when Aplicar shows pending changes;
                ' otherwise the dialog ends without writing. A failed GravarTempo leaves the
                ' dialog open.
                If Aplicar.Enabled Then
                    If GravarTempo() Then
                        DS.Clear()
                        DSTempo.Clear()
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DSTempo.Clear()
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Tag = "AbrirSistemasReq" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                If Aplicar.Enabled Then
                    If GravarTempo() Then
                        DS.Clear()
                        DSTempo.Clear()
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DS.Clear()
                    DSTempo.Clear()
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' Incluir modes always insert, since a new record has nothing stored yet.
        If Tag = "IncluirObjectosReq" Then
            If Funções.VerificarAcesso(Utilizador, "PAR011", True) Then
                If IncluirTempo() Then
                    DS.Clear()
                    DSTempo.Clear()
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirSistemasReq" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ108", True) Then
                If IncluirTempo() Then
                    DS.Clear()
                    DSTempo.Clear()
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        ' Reached on every path, so after a refused access check or a failed write the button and
        ' cursor are restored and the user can retry.
        OK.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by all seven weekday hour boxes, so typing replaces the whole value.
    ''' </summary>
    Private Sub SegTempo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DomTempo.GotFocus, SabTempo.GotFocus, SexTempo.GotFocus, QuiTempo.GotFocus, QuaTempo.GotFocus, TerTempo.GotFocus, SegTempo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub SegTempo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DomTempo.KeyPress, SabTempo.KeyPress, SexTempo.KeyPress, QuiTempo.KeyPress, QuaTempo.KeyPress, TerTempo.KeyPress, SegTempo.KeyPress
        ' Funções.ValidarNumero returns the character to keep; assigning it back to KeyChar
        ' decides what reaches the box.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Derives Monday's hours from its start and end times, both anchored to today's date. When the
    ''' end is earlier than the start, the shift crosses midnight and the end moves to tomorrow:
    ''' 22:00 to 06:00 gives 8 hours.
    ''' </summary>
    Private Sub SegInicio_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SegInicio.LostFocus, SegFim.LostFocus
        Dim TempoDiário As New TimeSpan
        If IsDate(Now.Date & " " & SegInicio.Text) And IsDate(Now.Date & " " & SegFim.Text) Then
            If CDate(Now.Date & " " & SegInicio.Text) <= CDate(Now.Date & " " & SegFim.Text) Then
                TempoDiário = (CDate(Now.Date & " " & SegFim.Text) - CDate(Now.Date & " " & SegInicio.Text))
            Else
                TempoDiário = (CDate(Now.Date.AddDays(1) & " " & SegFim.Text) - CDate(Now.Date & " " & SegInicio.Text))
            End If

            ' A Double used in an If is True when nonzero. Equal start and end times give zero,
            ' which can mean either no time or a full day. An existing 0 or 24 is therefore kept,
            ' and any other value is reset to 0.
            If TempoDiário.TotalHours Then
                SegTempo.Text = MyExtensions.ToDecimal(TempoDiário.TotalHours)
            Else
                If IsNumeric(SegTempo.Text) Then
                    If SegTempo.Text <> 0 And SegTempo.Text <> 24 Then SegTempo.Text = MyExtensions.ToDecimal(0.0)
                Else
                    SegTempo.Text = MyExtensions.ToDecimal(0.0)
                End If
            End If
        End If
        ' Runs even when either time fails to parse, so the average always reflects the current
        ' boxes.
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Normalizes Monday's hours, treating non-numeric text as 0. When the value lies in 0..24 and
    ''' the start parses, the end time becomes start plus hours. Example: start 08:00 with 8.5 hours
    ''' gives end 16:30. A value of 24 gives an end equal to the start, which SegInicio_LostFocus
    ''' keeps as 24 on a later pass.
    ''' </summary>
    Private Sub SegTempo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SegTempo.LostFocus
        If IsNumeric(SegTempo.Text) Then
            SegTempo.Text = MyExtensions.ToDecimal(CDbl(SegTempo.Text))
        Else
            SegTempo.Text = MyExtensions.ToDecimal(0.0)
        End If

        If CDbl(SegTempo.Text) >= 0 And CDbl(SegTempo.Text) <= 24 Then
            If SegInicio.Text <> "" Then
                If IsDate(Now.Date & " " & SegInicio.Text) Then
                    SegFim.Text = CDate(Now.Date & " " & SegInicio.Text).AddHours(SegTempo.Text).ToString("HH:mm")
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub

    ''' <summary>
    ''' Tuesday counterpart of SegInicio_LostFocus, with the same overnight handling and the same
    ''' 0-or-24 rule for equal start and end times.
    ''' </summary>
    Private Sub TerInicio_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TerInicio.LostFocus, TerFim.LostFocus
        Dim TempoDiário As New TimeSpan
        If IsDate(Now.Date & " " & TerInicio.Text) And IsDate(Now.Date & " " & TerFim.Text) Then
            If CDate(Now.Date & " " & TerInicio.Text) <= CDate(Now.Date & " " & TerFim.Text) Then
                TempoDiário = (CDate(Now.Date & " " & TerFim.Text) - CDate(Now.Date & " " & TerInicio.Text))
            Else
                TempoDiário = (CDate(Now.Date.AddDays(1) & " " & TerFim.Text) - CDate(Now.Date & " " & TerInicio.Text))
            End If

            If TempoDiário.TotalHours Then
                TerTempo.Text = MyExtensions.ToDecimal(TempoDiário.TotalHours)
            Else
                If IsNumeric(TerTempo.Text) Then
                    If TerTempo.Text <> 0 And TerTempo.Text <> 24 Then TerTempo.Text = MyExtensions.ToDecimal(0.0)
                Else
                    TerTempo.Text = MyExtensions.ToDecimal(0.0)
                End If
            End If
        End If
        CalcularTempoMédioDiário()
    End Sub
End Class
