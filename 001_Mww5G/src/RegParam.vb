' Edits one row of the UnidadeVal table: a year, a reference unit, twelve monthly values, a total
' formula and two flags, tied to a system, object, cost centre or client entity. The form's Tag
' string picks the mode. Tags starting "Abrir" edit the row selected in RegParametros.ListView and
' save with BDActualizar. Tags starting "Incluir" insert a new row with BDInserir and append it to
' that list. Tags ending "Auto" lock every input and read the values from the list row instead of
' the database. The Alterar flag mutes change handlers while code fills fields, and an enabled
' Aplicar button marks unsaved edits.
Imports MWW5G.Principal
Imports ObsaRen

Public Class RegParam

    ''' <summary>
    ''' When False, the TextChanged, LostFocus, CheckedChanged and SelectedIndexChanged handlers
    ''' neither enable Aplicar nor recalculate the total. The read methods and the post-insert reset
    ''' set it False around programmatic fills so those fills do not count as user edits.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Supplies captions through LoadString, keystroke filters, lookups and all database calls in
    ''' this form, tagged with the product from Principal.
    ''' </summary>
    Private Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index of the current row in RegParametros.ListView; TotalReg below is that list's
    ''' item count. Both are set by AbrirParametro, and the navigation buttons keep Reg within 0 to
    ''' TotalReg - 1.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Cache of the last loaded object; CarregarObjecto reloads it only when its code differs from
    ''' CodEntidade.Tag.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Cache of the last loaded reference unit; its Texto is what CodUndRef shows and what the save
    ''' methods write into the list row's first column.
    ''' </summary>
    Private RegUndReferencia As ObsaRen.Functions.UndReferência
    ''' <summary>
    ''' Value written to the FlgTipInd column and to the Checked state of a newly inserted list row.
    ''' It starts True, is read back from FlgTipInd (null reads as True) and is reset to True after
    ''' each insert.
    ''' </summary>
    Private ImpParam As Boolean = True
    ''' <summary>
    ''' UltUndRef key of the record being edited, or -1 for a record not yet inserted. ValidarDados
    ''' excludes this key from its duplicate search, so a new record is compared with every stored
    ''' row whose key is not -1.
    ''' </summary>
    Private Parametro As Integer = -1

    ''' <summary>
    ''' Order matters here: captions first, then VerificarTipoParametro locks fields for Auto tags,
    ''' then the branch matching the Tag loads or blanks the record. Every field assignment in
    ''' between fires change handlers with Alterar True, which is why Aplicar is disabled again at
    ''' the end.
    ''' </summary>
    Private Sub RegParam_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Funções              ' Control's caption
            ' The entity caption depends on Principal.Produto; the same two-way choice recurs for
            ' object captions and for the messages in ValidarDados.
            Entidade.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            LBAno.Text = .LoadString("F0556") & ":"
            UndRef.Text = .LoadString("F1234")
            GBValoresAnuais.Text = .LoadString("F1233")
            LBJan.Text = .LoadString("F1208") & ":"
            LBFev.Text = .LoadString("F1209") & ":"
            LBMar.Text = .LoadString("F1210") & ":"
            LBAbr.Text = .LoadString("F1211") & ":"
            LBMai.Text = .LoadString("F1212") & ":"
            LBJun.Text = .LoadString("F1213") & ":"
            LBJul.Text = .LoadString("F1214") & ":"
            LBAgo.Text = .LoadString("F1215") & ":"
            LBSet.Text = .LoadString("F1216") & ":"
            LBOut.Text = .LoadString("F1217") & ":"
            LBNov.Text = .LoadString("F1218") & ":"
            LBDez.Text = .LoadString("F1219") & ":"
            CBValoresFixos.Text = .LoadString("F1403")
            LBFTotal.Text = .LoadString("F1404") & ":"
            LBTotal.Text = .LoadString("F0100") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Item order is significant: the selected index is saved as FmlUndRef, and
        ' CalcularValorTotal treats index 0 as the plain sum and index 1 as the sum divided by 12.
        With CBFTotal
            .Items.Clear()
            .Items.Add(Funções.LoadString("F1405"))
            .Items.Add(Funções.LoadString("F1406"))
            ' Selecting an index fires CBFTotal_SelectedIndexChanged, which enables Aplicar and
            ' recalculates the total; empty month boxes count as zero there.
            .SelectedIndex = 0
        End With

        ' Runs before any branch loads data, so in Auto modes the fields are already read-only
        ' when they are filled.
        VerificarTipoParametro()

        ' Each entity branch sets the title from the Auto or Manual suffix, fixes the entity
        ' caption, blocks the entity picker and loads the selected list row through
        ' AbrirParametro. AbrirParametro needs a selected item in RegParametros.ListView or
        ' SelectedItems(0) fails.
        If Me.Tag.ToString.StartsWith("AbrirCentroCusto") Then
            If Me.Tag = "AbrirCentroCustoAuto" Then
                Me.Text = Funções.LoadString("F1375")
            ElseIf Me.Tag = "AbrirCentroCustoManual" Then
                Me.Text = Funções.LoadString("F1376")
            End If
            ' In this mode the entity code box is disabled, whereas the other modes keep it
            ' enabled but read-only with a white background.
            Entidade.Text = Funções.LoadString("F0052")
            Entidade.Enabled = False
            CodEntidade.Enabled = False
            AbrirParametro()
        End If

        If Me.Tag.ToString.StartsWith("AbrirCliente") Then
            If Me.Tag = "AbrirClienteAuto" Then
                Me.Text = Funções.LoadString("F1375")
            ElseIf Me.Tag = "AbrirClienteManual" Then
                Me.Text = Funções.LoadString("F1376")
            End If
            Entidade.Text = Funções.LoadString("F0053")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            AbrirParametro()
        End If

        If Me.Tag.ToString.StartsWith("AbrirSistema") Then
            If Me.Tag = "AbrirSistemaAuto" Then
                Me.Text = Funções.LoadString("F1375")
            ElseIf Me.Tag = "AbrirSistemaManual" Then
                Me.Text = Funções.LoadString("F1376")
            End If
            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            AbrirParametro()
        End If


        ' Unlike the other open modes, the object picker stays enabled here unless
        ' VerificarTipoParametro locked it for an Auto tag. Any object tag other than the Auto one
        ' gets the second title.
        If Me.Tag.ToString.StartsWith("AbrirObjecto") Then
            If Me.Tag = "AbrirObjectoAuto" Then
                Me.Text = Funções.LoadString("F1375")
            Else
                Me.Text = Funções.LoadString("F1376")
            End If
            Entidade.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            ' Loads RegObjecto from whatever CodEntidade.Tag holds when the form loads, so the
            ' entity code must be set before Load. Neither AbrirParametro nor LerParametroManual
            ' sets it, yet the save methods write it back.
            CarregarObjecto()
            AbrirParametro()
        End If

        ' The two type modes exist only as Auto tags and have no matching entity branch in the
        ' save or validation code.
        If Me.Tag = "AbrirTiposManutAuto" Then
            Me.Text = Funções.LoadString("F1375")
            Entidade.Text = Funções.LoadString("F2893")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            AbrirParametro()
        End If

        If Me.Tag = "AbrirTiposTrabalhoAuto" Then
            Me.Text = Funções.LoadString("F1375")
            Entidade.Text = Funções.LoadString("F1296")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            AbrirParametro()
        End If

        ' Insert modes hide navigation because the new record is not in the list yet, and they
        ' zero the months and total. Ano keeps its design-time text here; only the object insert
        ' mode prefills the current year.
        If Me.Tag = "IncluirCentroCusto" Then
            Me.Text = Funções.LoadString("F1407")
            Entidade.Text = Funções.LoadString("F0052")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Janeiro.Text = 0.ToDecimal
            Fevereiro.Text = 0.ToDecimal
            Março.Text = 0.ToDecimal
            Abril.Text = 0.ToDecimal
            Maio.Text = 0.ToDecimal
            Junho.Text = 0.ToDecimal
            Julho.Text = 0.ToDecimal
            Agosto.Text = 0.ToDecimal
            Setembro.Text = 0.ToDecimal
            Outubro.Text = 0.ToDecimal
            Novembro.Text = 0.ToDecimal
            Dezembro.Text = 0.ToDecimal
            Total.Text = 0.ToDecimal
        End If

        If Me.Tag = "IncluirCliente" Then
            Me.Text = Funções.LoadString("F1407")
            Entidade.Text = Funções.LoadString("F0053")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Janeiro.Text = 0.ToDecimal
            Fevereiro.Text = 0.ToDecimal
            Março.Text = 0.ToDecimal
            Abril.Text = 0.ToDecimal
            Maio.Text = 0.ToDecimal
            Junho.Text = 0.ToDecimal
            Julho.Text = 0.ToDecimal
            Agosto.Text = 0.ToDecimal
            Setembro.Text = 0.ToDecimal
            Outubro.Text = 0.ToDecimal
            Novembro.Text = 0.ToDecimal
            Dezembro.Text = 0.ToDecimal
            Total.Text = 0.ToDecimal
        End If

        If Me.Tag = "IncluirSistema" Then
            Me.Text = Funções.LoadString("F1407")
            Entidade.Text = Funções.LoadString("F0528")
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Janeiro.Text = 0.ToDecimal
            Fevereiro.Text = 0.ToDecimal
            Março.Text = 0.ToDecimal
            Abril.Text = 0.ToDecimal
            Maio.Text = 0.ToDecimal
            Junho.Text = 0.ToDecimal
            Julho.Text = 0.ToDecimal
            Agosto.Text = 0.ToDecimal
            Setembro.Text = 0.ToDecimal
            Outubro.Text = 0.ToDecimal
            Novembro.Text = 0.ToDecimal
            Dezembro.Text = 0.ToDecimal
            Total.Text = 0.ToDecimal
        End If


        If Me.Tag = "IncluirObjecto" Then
            Me.Text = Funções.LoadString("F1407")
            Entidade.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' Now.Year is converted implicitly to the text of the year box.
            Ano.Text = Now.Year
            Janeiro.Text = 0.ToDecimal
            Fevereiro.Text = 0.ToDecimal
            Março.Text = 0.ToDecimal
            Abril.Text = 0.ToDecimal
            Maio.Text = 0.ToDecimal
            Junho.Text = 0.ToDecimal
            Julho.Text = 0.ToDecimal
            Agosto.Text = 0.ToDecimal
            Setembro.Text = 0.ToDecimal
            Outubro.Text = 0.ToDecimal
            Novembro.Text = 0.ToDecimal
            Dezembro.Text = 0.ToDecimal
            Total.Text = 0.ToDecimal
        End If

        ' Undoes the Aplicar enabling caused by the field assignments above, so a freshly opened
        ' form starts with no pending changes.
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets the first keystroke replace the whole value.
    ''' </summary>
    Private Sub Ano_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        Ano.GotFocus, Janeiro.GotFocus, Fevereiro.GotFocus, Março.GotFocus, Abril.GotFocus, Maio.GotFocus, Junho.GotFocus, Julho.GotFocus, Agosto.GotFocus, Setembro.GotFocus, Outubro.GotFocus, Novembro.GotFocus, Dezembro.GotFocus

        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub Ano_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ano.KeyPress
        ' ValidarNumeroInteiro returns the character to keep for the year box. The month boxes use
        ' ValidarNumero instead, which handles non-integer input.
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub Janeiro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        Janeiro.KeyPress, Fevereiro.KeyPress, Março.KeyPress, Abril.KeyPress, Maio.KeyPress, Junho.KeyPress, Julho.KeyPress, Agosto.KeyPress, Setembro.KeyPress, Outubro.KeyPress, Novembro.KeyPress, Dezembro.KeyPress

        ' Each keystroke is replaced by the character ValidarNumero returns.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub Janeiro_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        Janeiro.LostFocus, Fevereiro.LostFocus, Março.LostFocus, Abril.LostFocus, Maio.LostFocus, Junho.LostFocus, Julho.LostFocus, Agosto.LostFocus, Setembro.LostFocus, Outubro.LostFocus, Novembro.LostFocus, Dezembro.LostFocus

        ' Normalises a month box when it loses focus: text that IsNumeric rejects becomes 0, and
        ' anything else is reformatted through CDbl and ToDecimal.
        With DirectCast(sender, TextBox)

            ' Rewriting Text fires Janeiro_TextChanged. With CBValoresFixos checked, the
            ' normalised value is therefore also copied to all twelve months before the total is
            ' recomputed.
            .Text = (CDbl(If(IsNumeric(.Text), .Text, 0))).ToDecimal
            ' The total is recalculated on leaving a box, not on each keystroke.
            If Alterar Then CalcularValorTotal()
        End With

    End Sub

    Private Sub Ano_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ano.TextChanged
        ' A change to the year only marks the record dirty; the year does not affect the total.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Janeiro_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        Janeiro.TextChanged, Fevereiro.TextChanged, Março.TextChanged, Abril.TextChanged, Maio.TextChanged, Junho.TextChanged, Julho.TextChanged, Agosto.TextChanged, Setembro.TextChanged, Outubro.TextChanged, Novembro.TextChanged, Dezembro.TextChanged

        ' While Alterar is True, any month edit enables Aplicar. With fixed values checked, the
        ' edited box's text is also copied to all twelve months, itself included. The total here
        ' is left for LostFocus to update.
        If Alterar Then
            Aplicar.Enabled = True

            ' Fixed values mean every month holds the same figure, so the edited box becomes the
            ' source for the other eleven.
            If CBValoresFixos.Checked Then
                With DirectCast(sender, TextBox)
                    Janeiro.Text = .Text
                    Fevereiro.Text = .Text
                    Março.Text = .Text
                    Abril.Text = .Text
                    Maio.Text = .Text
                    Junho.Text = .Text
                    Julho.Text = .Text
                    Agosto.Text = .Text
                    Setembro.Text = .Text
                    Outubro.Text = .Text
                    Novembro.Text = .Text
                    Dezembro.Text = .Text
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ticking the box copies January into the other eleven months, so January is the reference
    ''' value. Clearing it leaves the months as they are.
    ''' </summary>
    Private Sub CBValoresFixos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBValoresFixos.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True

            ' Example: with January at 10, all months become 10; the total then shows 120 with
            ' formula index 0, or 10 with index 1.
            If CBValoresFixos.Checked Then
                Fevereiro.Text = Janeiro.Text
                Março.Text = Janeiro.Text
                Abril.Text = Janeiro.Text
                Maio.Text = Janeiro.Text
                Junho.Text = Janeiro.Text
                Julho.Text = Janeiro.Text
                Agosto.Text = Janeiro.Text
                Setembro.Text = Janeiro.Text
                Outubro.Text = Janeiro.Text
                Novembro.Text = Janeiro.Text
                Dezembro.Text = Janeiro.Text
            End If

            ' Recalculated in both directions, because ticking the box may have changed eleven
            ' months.
            CalcularValorTotal()
        End If
    End Sub

    ''' <summary>
    ''' Changing between sum and monthly average only changes the total; the monthly values stay as
    ''' they are.
    ''' </summary>
    Private Sub CBFTotal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBFTotal.SelectedIndexChanged
        If Alterar Then
            Aplicar.Enabled = True

            CalcularValorTotal()
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border around the total control.
    ''' </summary>
    Private Sub Total_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Total.Paint
        ' Width and height are reduced by one so the right and bottom edges of the rectangle fall
        ' inside the control's client area.
        Dim rect As New Rectangle(0, 0, Total.Width - 1, Total.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)
    End Sub

    ''' <summary>
    ''' All four navigation handlers share one pattern: beep at the list boundary, otherwise offer
    ''' to save pending changes, then select the target list row and load it. This one targets row
    ''' 0.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Continua As Boolean = True

        ' Already on the first row: nothing moves and the handler only beeps.
        If Reg <> 0 Then
            ' An enabled Aplicar means unsaved edits, so the user is asked before the current
            ' values are replaced.
            If Aplicar.Enabled Then
                ' The prompt's title and text come from LoadString; the button values returned are
                ' tested below.
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))

                ' Cancel keeps the form on the current record with its edits.
                If Resposta = MsgBoxResult.Cancel Then
                    Continua = False
                Else
                    ' No discards the edits: Aplicar is disabled and navigation proceeds.
                    If Resposta = MsgBoxResult.No Then
                        Continua = True
                        Aplicar.Enabled = False
                    End If

                    ' Yes saves first. The move happens only when the WIZ601 access check and
                    ' GravarParametroManual both succeed; otherwise the form stays on the record.
                    If Resposta = MsgBoxResult.Yes Then
                        Continua = False

                        If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                            If GravarParametroManual() Then
                                Continua = True
                                Aplicar.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            ' Moving is allowed at this point, either because nothing was pending or because it
            ' was saved or discarded.
            If Continua Then
                Reg = 0

                ' The list row must be selected, because LerParametroAutomatico reads
                ' SelectedItems(0), and the manual path reads the record key from the row's Tag.
                With RegParametros.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    ' Auto tags read values from the list row itself; other tags fetch the full
                    ' record from the database by key.
                    If Me.Tag.ToString.EndsWith("Auto") Then
                        LerParametroAutomatico()
                    Else
                        ' The list row's Tag holds the UltUndRef key, placed there by the caller
                        ' or by IncluirParametroManual.
                        Parametro = CInt(.Items(Reg).Tag)
                        LerParametroManual()
                    End If
                End With

                ' Shows a one-based position, e.g. Reg 0 of 5 rows gives "1 / 5".
                Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same save-or-discard prompt as MoveFirst_Click, but it jumps to the last row, TotalReg - 1.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Continua As Boolean = True

        ' Already on the last row: the handler only beeps.
        If Reg <> (TotalReg - 1) Then
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))

                If Resposta = MsgBoxResult.Cancel Then
                    Continua = False
                Else
                    If Resposta = MsgBoxResult.No Then
                        Continua = True
                        Aplicar.Enabled = False
                    End If

                    If Resposta = MsgBoxResult.Yes Then
                        Continua = False

                        If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                            If GravarParametroManual() Then
                                Continua = True
                                Aplicar.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            If Continua Then
                ' With 5 rows, Reg becomes 4 and the counter shows "5 / 5".
                Reg = (TotalReg - 1)

                With RegParametros.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    If Me.Tag.ToString.EndsWith("Auto") Then
                        LerParametroAutomatico()
                    Else
                        Parametro = CInt(.Items(Reg).Tag)
                        LerParametroManual()
                    End If
                End With

                Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same prompt as MoveFirst_Click, advancing one row.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Continua As Boolean = True

        ' The last row is the upper bound, so Reg + 1 never exceeds TotalReg - 1.
        If Reg <> (TotalReg - 1) Then
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))

                If Resposta = MsgBoxResult.Cancel Then
                    Continua = False
                Else
                    If Resposta = MsgBoxResult.No Then
                        Continua = True
                        Aplicar.Enabled = False
                    End If

                    If Resposta = MsgBoxResult.Yes Then
                        Continua = False

                        If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                            If GravarParametroManual() Then
                                Continua = True
                                Aplicar.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            If Continua Then
                ' Example: from Reg 1 of 5 rows, Reg becomes 2 and the counter shows "3 / 5".
                Reg += 1

                With RegParametros.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    If Me.Tag.ToString.EndsWith("Auto") Then
                        LerParametroAutomatico()
                    Else
                        Parametro = CInt(.Items(Reg).Tag)
                        LerParametroManual()
                    End If
                End With

                Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same prompt as MoveFirst_Click, stepping back one row.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Continua As Boolean = True

        ' Row 0 is the lower bound, so Reg - 1 never goes negative.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))

                If Resposta = MsgBoxResult.Cancel Then
                    Continua = False
                Else
                    If Resposta = MsgBoxResult.No Then
                        Continua = True
                        Aplicar.Enabled = False
                    End If

                    If Resposta = MsgBoxResult.Yes Then
                        Continua = False

                        If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                            If GravarParametroManual() Then
                                Continua = True
                                Aplicar.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            If Continua Then
                ' Example: from Reg 2, Reg becomes 1 and the counter shows "2 / 5".
                Reg -= 1

                With RegParametros.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    If Me.Tag.ToString.EndsWith("Auto") Then
                        LerParametroAutomatico()
                    Else
                        Parametro = CInt(.Items(Reg).Tag)
                        LerParametroManual()
                    End If
                End With

                Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Applies changes without closing. Open modes update the record in place. Insert modes insert
    ''' a record and then clear the unit and values so another record can be entered for the same
    ''' entity and year.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' Both branches require the WIZ601 access check before writing.
        If Me.Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                If GravarParametroManual() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        ' After a successful insert, the form is reset for the next entry. Ano and the entity are
        ' kept.
        If Me.Tag.ToString.StartsWith("Incluir") Then
            If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                If IncluirParametroManual() Then
                    ' Muted so that the resets below neither enable Aplicar nor copy values
                    ' through fixed-values mode.
                    Alterar = False
                    ' Back to "no record": the next ValidarDados duplicate search excludes
                    ' nothing, and IncluirParametroManual allocates a fresh key.
                    Parametro = -1
                    ' An empty Tag differs from the cached unit code, so CarregarUnidadeReferencia
                    ' reloads RegUndReferencia with an empty code and clears the unit display.
                    CodUndRef.Tag = ""
                    ' Also resets the group box caption, which shows the unit in parentheses only
                    ' when one is loaded.
                    CarregarUnidadeReferencia()
                    Janeiro.Text = 0.ToDecimal
                    Fevereiro.Text = 0.ToDecimal
                    Março.Text = 0.ToDecimal
                    Abril.Text = 0.ToDecimal
                    Maio.Text = 0.ToDecimal
                    Junho.Text = 0.ToDecimal
                    Julho.Text = 0.ToDecimal
                    Agosto.Text = 0.ToDecimal
                    Setembro.Text = 0.ToDecimal
                    Outubro.Text = 0.ToDecimal
                    Novembro.Text = 0.ToDecimal
                    Dezembro.Text = 0.ToDecimal
                    ' Total.Tag holds the unrounded total saved as TotUndRef, so it is reset along
                    ' with the displayed text.
                    Total.Tag = 0
                    Total.Text = 0.ToDecimal
                    ' The next record starts with FlgTipInd True again.
                    ImpParam = True
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes with DialogResult.OK only after a successful write. A failed access check, failed
    ''' validation or failed database call keeps the dialog open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                ' In open modes, OK writes only when Aplicar shows pending edits; otherwise it
                ' closes without touching the database.
                If Aplicar.Enabled Then
                    If GravarParametroManual() Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' In insert modes, OK inserts the current fields whatever the state of Aplicar.
        If Me.Tag.ToString.StartsWith("Incluir") Then
            If Funções.VerificarAcesso(Utilizador, "WIZ601", True) Then
                If IncluirParametroManual() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CodEntidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEntidade.KeyDown
        ' F4 in the entity code box opens the object picker.
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    Private Sub CodUndRef_KeyDown(sender As Object, e As KeyEventArgs) Handles CodUndRef.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarUnidadeReferencia()
    End Sub

    ''' <summary>
    ''' The entity caption acts as a button: it opens the object picker, then focus returns to the
    ''' code box.
    ''' </summary>
    Private Sub Entidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Entidade.Click
        SeleccionarObjecto()
        CodEntidade.Focus()
    End Sub

    Private Sub UndRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndRef.Click
        SeleccionarUnidadeReferencia()
        CodUndRef.Focus()
    End Sub

    ''' <summary>
    ''' Shared handler for both code boxes, so typing replaces the whole displayed text.
    ''' </summary>
    Private Sub CodEntidade_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        CodUndRef.GotFocus, CodEntidade.GotFocus

        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Turns typed text into an object code and loads it. Only the "IncluirObjecto" tag ends with
    ''' "Objecto"; the open tags end with Auto or Manual.
    ''' </summary>
    Private Sub CodEntidade_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEntidade.LostFocus

        ' EndsWith, not StartsWith, so the open-object modes never reach this lookup.
        If Me.Tag.ToString.EndsWith("Objecto") Then
            ' An empty box clears the code. CarregarObjecto then reloads with an empty code.
            If CodEntidade.Text = "" Then
                CodEntidade.Tag = ""
            Else
                ' If the text still begins with the stored code, the code is kept. Example: Tag
                ' "A1" with text "A1 - PUMP" stays "A1". If the text no longer starts with it, the
                ' whole typed text becomes the new code.
                If CodEntidade.Tag <> "" Then
                    If CodEntidade.Text.StartsWith(CStr(CodEntidade.Tag)) = False Then
                        CodEntidade.Tag = CodEntidade.Text
                    End If
                Else
                    CodEntidade.Tag = CodEntidade.Text
                End If
            End If

            ' Redisplays the box from RegObjecto: upper-case text, and grey when the object is
            ' inactive.
            CarregarObjecto()
        End If

    End Sub

    ''' <summary>
    ''' Shared by both code boxes. It marks the record dirty and drops the stored code as soon as
    ''' the text stops starting with it. Example: Tag "U01" with text edited from "U01 - KG" to "U0"
    ''' clears the Tag. The LostFocus handler then treats the typed text as the new code.
    ''' </summary>
    Private Sub CodEntidade_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodUndRef.TextChanged, CodEntidade.TextChanged

        If Alterar Then
            Aplicar.Enabled = True

            With DirectCast(sender, TextBox)
                ' The IsNot Nothing test avoids converting a missing Tag; CStr of the Tag then
                ' gives the prefix to compare.
                If (.Tag IsNot Nothing) AndAlso .Text.StartsWith(CStr(.Tag)) = False Then .Tag = ""
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same code-from-text rule as CodEntidade_LostFocus, applied to the reference unit. It runs in
    ''' manual and insert modes; in Auto modes the box is read-only.
    ''' </summary>
    Private Sub CodUndRef_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodUndRef.LostFocus

        ' Auto tags are excluded because their unit comes from the list row and cannot be edited.
        If Me.Tag.ToString.EndsWith("Manual") Or Me.Tag.ToString.StartsWith("Incluir") Then
            If CodUndRef.Text = "" Then
                CodUndRef.Tag = ""
            Else
                If CodUndRef.Tag <> "" Then
                    If CodUndRef.Text.StartsWith(CStr(CodUndRef.Tag)) = False Then
                        CodUndRef.Tag = CodUndRef.Text
                    End If
                Else
                    CodUndRef.Tag = CodUndRef.Text
                End If
            End If

            CarregarUnidadeReferencia()
        End If
    End Sub

    ''' <summary>
    ''' Entry point for open modes. It takes the current position from the list's selected item, so
    ''' one item must be selected before the call. It then loads that record from the row or from
    ''' the database.
    ''' </summary>
    Public Sub AbrirParametro()
        With RegParametros.ListView
            ' Index of the first selected item; with no selection SelectedItems(0) throws.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)

            If Me.Tag.ToString.EndsWith("Auto") Then
                LerParametroAutomatico()
            Else
                ' The selected row's Tag holds the UltUndRef key that LerParametroManual queries
                ' by.
                Parametro = CInt(.SelectedItems(0).Tag)
                LerParametroManual()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sums the twelve month boxes, counting any text that IsNumeric rejects as zero, then applies
    ''' the formula chosen in CBFTotal. Example: months of 10 each give 120 for index 0 or 10 for
    ''' index 1.
    ''' </summary>
    Public Sub CalcularValorTotal()
        Dim Valor As Double = 0

        ' Each term converts the box text only when it is numeric, so a blank box adds 0 instead
        ' of failing.
        Valor += If(IsNumeric(Janeiro.Text), Janeiro.Text, 0)
        Valor += If(IsNumeric(Fevereiro.Text), Fevereiro.Text, 0)
        Valor += If(IsNumeric(Março.Text), Março.Text, 0)
        Valor += If(IsNumeric(Abril.Text), Abril.Text, 0)
        Valor += If(IsNumeric(Maio.Text), Maio.Text, 0)
        Valor += If(IsNumeric(Junho.Text), Junho.Text, 0)
        Valor += If(IsNumeric(Julho.Text), Julho.Text, 0)
        Valor += If(IsNumeric(Agosto.Text), Agosto.Text, 0)
        Valor += If(IsNumeric(Setembro.Text), Setembro.Text, 0)
        Valor += If(IsNumeric(Outubro.Text), Outubro.Text, 0)
        Valor += If(IsNumeric(Novembro.Text), Novembro.Text, 0)
        Valor += If(IsNumeric(Dezembro.Text), Dezembro.Text, 0)

        ' Total.Tag keeps the unrounded Double that the save methods write to TotUndRef;
        ' Total.Text shows it through ToDecimal.
        If CBFTotal.SelectedIndex = 0 Then
            Total.Tag = Valor
            Total.Text = Valor.ToDecimal
        Else
            ' Any index other than 0 or 1, such as -1 with nothing selected, leaves the previous
            ' total in place.
            If CBFTotal.SelectedIndex = 1 Then
                Total.Tag = Valor / 12
                Total.Text = (Valor / 12).ToDecimal
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves CodEntidade.Tag into RegObjecto and refreshes the entity box from it. The lookup
    ''' happens only when the cache is empty or holds a different code, so repeated calls with the
    ''' same code cost no database work.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            ' With an empty cached code, the lookup runs every time, even when the Tag is also
            ' empty.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CStr(CodEntidade.Tag) Then
                .CodObjecto = CStr(CodEntidade.Tag)

                ' The loading overload depends on LoginEntidade: its "CenCusto" tag passes "I"
                ' plus its code, "Cliente" passes "E" plus its code. Any other tag, or an empty
                ' code, loads by Utilizador.
                If (LoginEntidade.Tag = "CenCusto") And (LoginEntidade.CodeText <> "") Then
                    Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
                Else
                    If (LoginEntidade.Tag = "Cliente") And (LoginEntidade.CodeText <> "") Then
                        Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
                    Else
                        Funções.CarregarObjecto(RegObjecto, Utilizador)
                    End If
                End If
            End If

            ' Writing the code back into Tag before Text keeps CodEntidade_TextChanged from
            ' clearing it: the new text is built from the same object and is expected to start
            ' with its code.
            CodEntidade.Tag = .CodObjecto
            CodEntidade.Text = .Texto.ToUpper()
            ' Inactive objects are shown in grey. ValidarDados rejects them in object modes.
            CodEntidade.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Resolves CodUndRef.Tag into RegUndReferencia, reloading only when the cached unit code is
    ''' empty or different. It then shows the unit and puts its measure in the values group box
    ''' caption.
    ''' </summary>
    Public Sub CarregarUnidadeReferencia()

        With RegUndReferencia
            ' Same cache rule as CarregarObjecto: an empty cached code always triggers a reload.
            If String.IsNullOrEmpty(.CodUnidade) OrElse .CodUnidade <> CStr(CodUndRef.Tag) Then
                .CodUnidade = CStr(CodUndRef.Tag)
                Funções.CarregarUnidadeReferência(RegUndReferencia)
            End If

            CodUndRef.Tag = .CodUnidade
            CodUndRef.Text = .Texto.ToUpper()
            ' Example: with Unidade "kg", the caption becomes the F1233 text followed by " (kg)".
            ' With an empty Unidade, the plain caption is shown.
            GBValoresAnuais.Text = Funções.LoadString("F1233") & (If(.Unidade <> "", " (" & .Unidade & ")", ""))
        End With

    End Sub

    ''' <summary>
    ''' Validates, writes all 24 columns of the record keyed by Parametro, and on success copies the
    ''' displayed values into the current list row. It returns False when validation or the update
    ''' fails, leaving the list untouched.
    ''' </summary>
    Public Function GravarParametroManual() As Boolean
        ' An upper bound of 23 gives 24 elements, indexes 0 to 23, one per column written.
        Dim Param(23) As ObsaRen.Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "UltUndRef" : Param(0).Tipo = DbType.Double : Param(0).Valor = Parametro
            Param(1).Campo = "CodTipUnd" : Param(1).Tipo = DbType.String
            ' The type letter follows the open mode. For systems it is "P" when no entity code is
            ' set, otherwise "S". Objects use "O", cost centres "C" and clients "E". ValidarDados
            ' uses the same letters in its duplicate search.
            If Me.Tag.ToString.StartsWith("AbrirSistema") Then Param(1).Valor = If(CodEntidade.Tag = "", "P", "S")
            If Me.Tag.ToString.StartsWith("AbrirObjecto") Then Param(1).Valor = "O"
            If Me.Tag.ToString.StartsWith("AbrirCentroCusto") Then Param(1).Valor = "C"
            If Me.Tag.ToString.StartsWith("AbrirCliente") Then Param(1).Valor = "E"

            ' Only the entity column matching the mode receives CodEntidade.Tag; the other three
            ' are written as empty strings.
            Param(2).Campo = "CodSistem" : Param(2).Tipo = DbType.String : Param(2).Valor = If(Me.Tag.ToString.StartsWith("AbrirSistema"), CodEntidade.Tag, "")
            Param(3).Campo = "CodObjeto" : Param(3).Tipo = DbType.String : Param(3).Valor = If(Me.Tag.ToString.StartsWith("AbrirObjecto"), CodEntidade.Tag, "")
            Param(4).Campo = "CodCenCst" : Param(4).Tipo = DbType.String : Param(4).Valor = If(Me.Tag.ToString.StartsWith("AbrirCentroCusto"), CodEntidade.Tag, "")
            Param(5).Campo = "CodCliNte" : Param(5).Tipo = DbType.String : Param(5).Valor = If(Me.Tag.ToString.StartsWith("AbrirCliente"), CodEntidade.Tag, "")
            ' Ano.Text has already passed the IsNumeric check in ValidarDados.
            Param(6).Campo = "AnoUndRef" : Param(6).Tipo = DbType.Double : Param(6).Valor = Ano.Text
            ' The stored unit is the resolved code in the Tag, not the displayed "code -
            ' description" text.
            Param(7).Campo = "CodUndRef" : Param(7).Tipo = DbType.String : Param(7).Valor = CodUndRef.Tag
            Param(8).Campo = "FixUndRef" : Param(8).Tipo = DbType.Boolean : Param(8).Valor = CBValoresFixos.Checked
            Param(9).Campo = "FmlUndRef" : Param(9).Tipo = DbType.Double : Param(9).Valor = CBFTotal.SelectedIndex
            Param(10).Campo = "JanUndRef" : Param(10).Tipo = DbType.Double : Param(10).Valor = Janeiro.Text
            Param(11).Campo = "FevUndRef" : Param(11).Tipo = DbType.Double : Param(11).Valor = Fevereiro.Text
            Param(12).Campo = "MarUndRef" : Param(12).Tipo = DbType.Double : Param(12).Valor = Março.Text
            Param(13).Campo = "AbrUndRef" : Param(13).Tipo = DbType.Double : Param(13).Valor = Abril.Text
            Param(14).Campo = "MaiUndRef" : Param(14).Tipo = DbType.Double : Param(14).Valor = Maio.Text
            Param(15).Campo = "JunUndRef" : Param(15).Tipo = DbType.Double : Param(15).Valor = Junho.Text
            Param(16).Campo = "JulUndRef" : Param(16).Tipo = DbType.Double : Param(16).Valor = Julho.Text
            Param(17).Campo = "AgoUndRef" : Param(17).Tipo = DbType.Double : Param(17).Valor = Agosto.Text
            Param(18).Campo = "SetUndRef" : Param(18).Tipo = DbType.Double : Param(18).Valor = Setembro.Text
            Param(19).Campo = "OutUndRef" : Param(19).Tipo = DbType.Double : Param(19).Valor = Outubro.Text
            Param(20).Campo = "NovUndRef" : Param(20).Tipo = DbType.Double : Param(20).Valor = Novembro.Text
            Param(21).Campo = "DezUndRef" : Param(21).Tipo = DbType.Double : Param(21).Valor = Dezembro.Text
            ' The total comes from Total.Tag, the unrounded value from CalcularValorTotal or the
            ' database, not from the formatted text.
            Param(22).Campo = "TotUndRef" : Param(22).Tipo = DbType.Double : Param(22).Valor = Total.Tag
            Param(23).Campo = "FlgTipInd" : Param(23).Tipo = DbType.Boolean : Param(23).Valor = ImpParam

            ' The update is keyed only by UltUndRef = Parametro.
            If Funções.BDActualizar("UnidadeVal", Param, "UltUndRef = " & Parametro) Then
                GravarParametroManual = True

                ' The row at Reg is refreshed. Sub-items 1 to 12 are the months and 13 is the
                ' total, the same layout LerParametroAutomatico reads back.
                With RegParametros.ListView.Items(Reg)
                    .Text = RegUndReferencia.Texto
                    .SubItems(1).Text = CDbl(Janeiro.Text).ToDecimal
                    .SubItems(2).Text = CDbl(Fevereiro.Text).ToDecimal
                    .SubItems(3).Text = CDbl(Março.Text).ToDecimal
                    .SubItems(4).Text = CDbl(Abril.Text).ToDecimal
                    .SubItems(5).Text = CDbl(Maio.Text).ToDecimal
                    .SubItems(6).Text = CDbl(Junho.Text).ToDecimal
                    .SubItems(7).Text = CDbl(Julho.Text).ToDecimal
                    .SubItems(8).Text = CDbl(Agosto.Text).ToDecimal
                    .SubItems(9).Text = CDbl(Setembro.Text).ToDecimal
                    .SubItems(10).Text = CDbl(Outubro.Text).ToDecimal
                    .SubItems(11).Text = CDbl(Novembro.Text).ToDecimal
                    .SubItems(12).Text = CDbl(Dezembro.Text).ToDecimal
                    .SubItems(13).Text = CDbl(Total.Text).ToDecimal
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            Else
                GravarParametroManual = False
            End If
        Else
            GravarParametroManual = False
        End If
    End Function

    ''' <summary>
    ''' Validates, allocates a new key, inserts the record and appends a matching row to
    ''' RegParametros.ListView. It returns False when validation or the insert fails.
    ''' </summary>
    Public Function IncluirParametroManual() As Boolean
        Dim Param(23) As ObsaRen.Functions.Param

        If ValidarDados() Then
            ' The key is taken after validation, so the duplicate search ran with the previous
            ' Parametro, -1 for a new entry. The new key is both the stored UltUndRef and the new
            ' row's Tag.
            Parametro = Funções.CalcularCódigoUnidadeReferencia
            Param(0).Campo = "UltUndRef" : Param(0).Tipo = DbType.Double : Param(0).Valor = Parametro
            Param(1).Campo = "CodTipUnd" : Param(1).Tipo = DbType.String
            ' Same type letters as GravarParametroManual, chosen by the "Incluir" prefix.
            If Me.Tag.ToString.StartsWith("IncluirSistema") Then Param(1).Valor = If(CodEntidade.Tag = "", "P", "S")
            If Me.Tag.ToString.StartsWith("IncluirObjecto") Then Param(1).Valor = "O"
            If Me.Tag.ToString.StartsWith("IncluirCentroCusto") Then Param(1).Valor = "C"
            If Me.Tag.ToString.StartsWith("IncluirCliente") Then Param(1).Valor = "E"

            Param(2).Campo = "CodSistem" : Param(2).Tipo = DbType.String : Param(2).Valor = If(Me.Tag.ToString.StartsWith("IncluirSistema"), CodEntidade.Tag, "")
            Param(3).Campo = "CodObjeto" : Param(3).Tipo = DbType.String : Param(3).Valor = If(Me.Tag.ToString.StartsWith("IncluirObjecto"), CodEntidade.Tag, "")
            Param(4).Campo = "CodCenCst" : Param(4).Tipo = DbType.String : Param(4).Valor = If(Me.Tag.ToString.StartsWith("IncluirCentroCusto"), CodEntidade.Tag, "")
            Param(5).Campo = "CodCliNte" : Param(5).Tipo = DbType.String : Param(5).Valor = If(Me.Tag.ToString.StartsWith("IncluirCliente"), CodEntidade.Tag, "")
            Param(6).Campo = "AnoUndRef" : Param(6).Tipo = DbType.Double : Param(6).Valor = Ano.Text
            Param(7).Campo = "CodUndRef" : Param(7).Tipo = DbType.String : Param(7).Valor = CodUndRef.Tag
            Param(8).Campo = "FixUndRef" : Param(8).Tipo = DbType.Boolean : Param(8).Valor = CBValoresFixos.Checked
            Param(9).Campo = "FmlUndRef" : Param(9).Tipo = DbType.Double : Param(9).Valor = CBFTotal.SelectedIndex
            Param(10).Campo = "JanUndRef" : Param(10).Tipo = DbType.Double : Param(10).Valor = Janeiro.Text
            Param(11).Campo = "FevUndRef" : Param(11).Tipo = DbType.Double : Param(11).Valor = Fevereiro.Text
            Param(12).Campo = "MarUndRef" : Param(12).Tipo = DbType.Double : Param(12).Valor = Março.Text
            Param(13).Campo = "AbrUndRef" : Param(13).Tipo = DbType.Double : Param(13).Valor = Abril.Text
            Param(14).Campo = "MaiUndRef" : Param(14).Tipo = DbType.Double : Param(14).Valor = Maio.Text
            Param(15).Campo = "JunUndRef" : Param(15).Tipo = DbType.Double : Param(15).Valor = Junho.Text
            Param(16).Campo = "JulUndRef" : Param(16).Tipo = DbType.Double : Param(16).Valor = Julho.Text
            Param(17).Campo = "AgoUndRef" : Param(17).Tipo = DbType.Double : Param(17).Valor = Agosto.Text
            Param(18).Campo = "SetUndRef" : Param(18).Tipo = DbType.Double : Param(18).Valor = Setembro.Text
            Param(19).Campo = "OutUndRef" : Param(19).Tipo = DbType.Double : Param(19).Valor = Outubro.Text
            Param(20).Campo = "NovUndRef" : Param(20).Tipo = DbType.Double : Param(20).Valor = Novembro.Text
            Param(21).Campo = "DezUndRef" : Param(21).Tipo = DbType.Double : Param(21).Valor = Dezembro.Text
            Param(22).Campo = "TotUndRef" : Param(22).Tipo = DbType.Double : Param(22).Valor = Total.Tag
            Param(23).Campo = "FlgTipInd" : Param(23).Tipo = DbType.Boolean : Param(23).Valor = ImpParam

            If Funções.BDInserir("UnidadeVal", Param) Then
                ' The row's Tag carries the new key, so manual navigation can reload this record
                ' later through CInt(Tag).
                Dim NovoParametro As New ListViewItem With {.Tag = Parametro, .Text = RegUndReferencia.Texto}

                NovoParametro.SubItems.Add(CDbl(Janeiro.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Fevereiro.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Março.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Abril.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Maio.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Junho.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Julho.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Agosto.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Setembro.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Outubro.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Novembro.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Dezembro.Text).ToDecimal)
                NovoParametro.SubItems.Add(CDbl(Total.Text).ToDecimal)
                ' The row's check mark mirrors the FlgTipInd value just inserted.
                NovoParametro.Checked = ImpParam

                ' Items.Add returns the item held by the list, and the selection and scrolling
                ' below are applied to that item.
                NovoParametro = RegParametros.ListView.Items.Add(NovoParametro)
                With NovoParametro
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                IncluirParametroManual = True
            Else
                IncluirParametroManual = False
            End If
        Else
            IncluirParametroManual = False
        End If
    End Function

    ''' <summary>
    ''' Fills the month boxes, the total and the unit text from the selected list row instead of the
    ''' database. It is used by Auto tags, whose fields are read-only. Ano, the fixed-values box and
    ''' the formula are not changed.
    ''' </summary>
    Public Sub LerParametroAutomatico()

        ' Muted so the fills below do not enable Aplicar or copy values in fixed-values mode.
        Alterar = False

        With RegParametros.ListView.SelectedItems(0)
            ' The row text is the unit's display text; CodUndRef.Tag is not updated here.
            CodUndRef.Text = .Text
            Janeiro.Text = CDbl(.SubItems(1).Text).ToDecimal
            Fevereiro.Text = CDbl(.SubItems(2).Text).ToDecimal
            Março.Text = CDbl(.SubItems(3).Text).ToDecimal
            Abril.Text = CDbl(.SubItems(4).Text).ToDecimal
            Maio.Text = CDbl(.SubItems(5).Text).ToDecimal
            Junho.Text = CDbl(.SubItems(6).Text).ToDecimal
            Julho.Text = CDbl(.SubItems(7).Text).ToDecimal
            Agosto.Text = CDbl(.SubItems(8).Text).ToDecimal
            Setembro.Text = CDbl(.SubItems(9).Text).ToDecimal
            Outubro.Text = CDbl(.SubItems(10).Text).ToDecimal
            Novembro.Text = CDbl(.SubItems(11).Text).ToDecimal
            Dezembro.Text = CDbl(.SubItems(12).Text).ToDecimal
            ' CDbl requires each sub-item text to be numeric; a non-numeric cell raises an error
            ' here.
            Total.Text = CDbl(.SubItems(13).Text).ToDecimal
        End With

        ' Handlers are re-armed only after every field is filled.
        Alterar = True
    End Sub

    ''' <summary>
    ''' Loads the record keyed by Parametro into the form. Null columns fall back to "" for text, 0
    ''' for numbers, False for the fixed-values box and True for FlgTipInd. If no row matches, the
    ''' fields keep their previous values.
    ''' </summary>
    Public Sub LerParametroManual()
        Dim SQL As String = String.Empty

        Alterar = False

        ' The LEFT JOIN still returns the value row when its unit has no UnidadeRef entry;
        ' DscUndRef is then null and the description falls back to "".
        SQL = "SELECT UnidadeVal.AnoUndRef, " & _
                     "UnidadeVal.CodUndRef, " & _
                     "UnidadeRef.DscUndRef, " & _
                     "UnidadeVal.FixUndRef, " & _
                     "UnidadeVal.FmlUndRef, " & _
                     "UnidadeVal.JanUndRef, " & _
                     "UnidadeVal.FevUndRef, " & _
                     "UnidadeVal.MarUndRef, " & _
                     "UnidadeVal.AbrUndRef, " & _
                     "UnidadeVal.MaiUndRef, " & _
                     "UnidadeVal.JunUndRef, " & _
                     "UnidadeVal.JulUndRef, " & _
                     "UnidadeVal.AgoUndRef, " & _
                     "UnidadeVal.SetUndRef, " & _
                     "UnidadeVal.OutUndRef, " & _
                     "UnidadeVal.NovUndRef, " & _
                     "UnidadeVal.DezUndRef, " & _
                     "UnidadeVal.TotUndRef, " & _
                     "UnidadeVal.FlgTipInd " & _
              "FROM (UnidadeVal " & _
                  "LEFT JOIN UnidadeRef ON UnidadeVal.CodUndRef = UnidadeRef.CodUndRef) " & _
              "WHERE UnidadeVal.UltUndRef = " & Parametro

        ' This local DataSet named Registo hides the form's Registo counter control inside the
        ' Using block.
        Using Registo As DataSet = Funções.BDSelect(SQL)
            If (Registo.Tables.Count <> 0) AndAlso (Registo.Tables(0).Rows.Count <> 0) Then
                Try
                    With Registo.Tables(0).Rows(0)
                        Ano.Text = CStr(If(Not .IsNull("AnoUndRef"), .Item("AnoUndRef"), ""))
                        ' The unit is loaded straight into the cache, so a later
                        ' CarregarUnidadeReferencia with the same code skips the database.
                        RegUndReferencia.CodUnidade = CStr(If(Not .IsNull("CodUndRef"), .Item("CodUndRef"), ""))
                        RegUndReferencia.DscUnidade = CStr(If(Not .IsNull("DscUndRef"), .Item("DscUndRef"), ""))
                        ' Display text is "code - description" only when both are present.
                        ' Example: "KG" and "Kilogram" give "KG - Kilogram", while "KG" with no
                        ' description gives "KG".
                        RegUndReferencia.Texto = RegUndReferencia.CodUnidade & (If((RegUndReferencia.CodUnidade <> "") And (RegUndReferencia.DscUnidade <> ""), " - " & RegUndReferencia.DscUnidade, ""))
                        ' The Tag is set first so the text assignment that follows keeps it; the
                        ' text starts with this code.
                        CodUndRef.Tag = RegUndReferencia.CodUnidade
                        CodUndRef.Text = RegUndReferencia.Texto.ToUpper
                        ' Alterar is False, so checking this box here does not copy January over
                        ' the loaded months.
                        CBValoresFixos.Checked = CBool(If(Not .IsNull("FixUndRef"), .Item("FixUndRef"), False))
                        Janeiro.Text = CDbl(If(Not .IsNull("JanUndRef"), .Item("JanUndRef"), 0)).ToDecimal
                        Fevereiro.Text = CDbl(If(Not .IsNull("FevUndRef"), .Item("FevUndRef"), 0)).ToDecimal
                        Março.Text = CDbl(If(Not .IsNull("MarUndRef"), .Item("MarUndRef"), 0)).ToDecimal
                        Abril.Text = CDbl(If(Not .IsNull("AbrUndRef"), .Item("AbrUndRef"), 0)).ToDecimal
                        Maio.Text = CDbl(If(Not .IsNull("MaiUndRef"), .Item("MaiUndRef"), 0)).ToDecimal
                        Junho.Text = CDbl(If(Not .IsNull("JunUndRef"), .Item("JunUndRef"), 0)).ToDecimal
                        Julho.Text = CDbl(If(Not .IsNull("JulUndRef"), .Item("JulUndRef"), 0)).ToDecimal
                        Agosto.Text = CDbl(If(Not .IsNull("AgoUndRef"), .Item("AgoUndRef"), 0)).ToDecimal
                        Setembro.Text = CDbl(If(Not .IsNull("SetUndRef"), .Item("SetUndRef"), 0)).ToDecimal
                        Outubro.Text = CDbl(If(Not .IsNull("OutUndRef"), .Item("OutUndRef"), 0)).ToDecimal
                        Novembro.Text = CDbl(If(Not .IsNull("NovUndRef"), .Item("NovUndRef"), 0)).ToDecimal
                        Dezembro.Text = CDbl(If(Not .IsNull("DezUndRef"), .Item("DezUndRef"), 0)).ToDecimal
                        ' Only 0 or 1 is a valid CBFTotal index; null or any other stored value
                        ' selects 0, the plain sum.
                        CBFTotal.SelectedIndex = CInt(If((Not .IsNull("FmlUndRef")) AndAlso ((.Item("FmlUndRef") = 0) OrElse (.Item("FmlUndRef") = 1)), .Item("FmlUndRef"), 0))
                        ' The raw stored total goes into Tag so that saving again writes it back
                        ' unchanged.
                        Total.Tag = If(Not .IsNull("TotUndRef"), .Item("TotUndRef"), 0)
                        Total.Text = CDbl(If(Not .IsNull("TotUndRef"), .Item("TotUndRef"), 0)).ToDecimal
                        ' A null FlgTipInd reads as True, matching the initial value of ImpParam.
                        ImpParam = CBool(If(Not .IsNull("FlgTipInd"), .Item("FlgTipInd"), True))
                    End With
                Catch SQLExc As Exception
                    ' Conversion failures while reading the row are shown in an ObsaRen.Erro
                    ' dialog with the exception message; the method then continues.
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = SQLExc.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            ' Re-enabling happens after the Using block, whether or not a row was found or an
            ' error was shown.
            Registo.Clear()
        End Using

        Alterar = True
    End Sub

    ''' <summary>
    ''' Opens the shared object picker in single-selection mode. On OK, the first selected item's
    ''' text becomes the entity code, which CarregarObjecto then resolves.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            ' The picker is a shared instance on Principal, so this setting is applied before each
            ' use.
            .MultiObjectos = False

            If .ShowDialog() = DialogResult.OK Then
                ' The item text is taken as the object code itself.
                CodEntidade.Tag = .LVParam.SelectedItems(0).Text

                CarregarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared reference-unit picker with Parametrização False. On OK, the first selected
    ''' item's text becomes the unit code, which CarregarUnidadeReferencia resolves.
    ''' </summary>
    Public Sub SeleccionarUnidadeReferencia()
        With Principal.SelUndidadesReferência
            .Parametrização = False

            If .ShowDialog = DialogResult.OK Then
                ' Setting the Tag changes the code, so CarregarUnidadeReferencia reloads the
                ' cache.
                CodUndRef.Tag = .LVParam.SelectedItems(0).Text
                CarregarUnidadeReferencia()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks run in this order: entity (object modes only), year, unit, duplicate record, then the
    ''' months January to December. The first failure shows a message, focuses the offending field
    ''' and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim SQL As String = String.Empty

        ' Contains matches both the open and insert object tags.
        If Me.Tag.ToString.Contains("Objecto") Then
            ' "<-->" counts as no object, the same as an empty box.
            If (CodEntidade.Text.Trim() = "") Or (CodEntidade.Text.Trim() = "<-->") Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodEntidade.Focus()
                Return False
            ElseIf (CodEntidade.Enabled) AndAlso (CodEntidade.Tag <> "") AndAlso (Not RegObjecto.Activo) Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodEntidade.Focus()
                Return False
            End If
        End If

        ' The year must be present and numeric; it is later concatenated directly into the
        ' duplicate query.
        With Ano
            If .Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1387"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                .Focus()
                Return False
            ElseIf Not IsNumeric(.Text) Then
                MsgBox(Funções.LoadString("F1408"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                .Focus()
                Return False
            End If
        End With

        ' A unit is required: the resolved code in the Tag must be non-empty, and "<-->" in the
        ' box also counts as missing.
        If (CodUndRef.Tag = "") Or (CodUndRef.Text = "<-->") Then
            MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodUndRef.Focus()
            Return False
        Else
            ' Builds the entity filter for the duplicate search with the same type letters the
            ' save methods write. Modes matching none of the four entity names get no filter at
            ' all.
            If Me.Tag.ToString.Contains("Sistema") Then
                If CodEntidade.Tag = "" Then
                    SQL = "AND CodTipUnd = 'P' "
                Else
                    SQL = "AND CodTipUnd = 'S' AND CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' "
                End If
            Else
                If Me.Tag.ToString.Contains("Objecto") Then
                    SQL = "AND CodTipUnd = 'O' AND CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "' "
                Else
                    If Me.Tag.ToString.Contains("CentroCusto") Then
                        SQL = "AND CodTipUnd = 'C' AND CodCenCst = '" & Funções.FixString(CodEntidade.Tag) & "' "
                    Else
                        If Me.Tag.ToString.Contains("Cliente") Then
                            SQL = "AND CodTipUnd = 'E' AND CodCliNte = '" & Funções.FixString(CodEntidade.Tag) & "' "
                        End If
                    End If
                End If
            End If

            ' Searches for another record with the same year, unit, entity type and entity code.
            ' Example: editing key 57 finds any other row for that year, unit and entity, but
            ' never row 57 itself, so saving an unchanged record passes.
            SQL = "SELECT UltUndRef FROM UnidadeVal " & _
                  "WHERE UltUndRef <> " & Parametro & " " & _
                  "AND AnoUndRef = " & Ano.Text & " " & _
                  "AND CodUndRef = '" & Funções.FixString(CodUndRef.Tag) & "'" & _
                  SQL

            ' As in LerParametroManual, this DataSet variable hides the Registo control within the
            ' block.
            Using Registo As DataSet = Funções.BDSelect(SQL)
                If (Registo.Tables.Count <> 0) AndAlso (Registo.Tables(0).Rows.Count <> 0) Then
                    MsgBox(Funções.LoadString("F1266"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodUndRef.Focus()
                    Registo.Clear()

                    Return False
                End If
                Registo.Clear()
            End Using
        End If

        ' Each month box must be non-empty and numeric; an empty box gets the informational
        ' message and a non-numeric one the warning.
        If Janeiro.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Janeiro.Focus()
            Return False
        Else
            If Not IsNumeric(Janeiro.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Janeiro.Focus()
                Return False
            End If
        End If

        If Fevereiro.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Fevereiro.Focus()
            Return False
        Else
            If Not IsNumeric(Fevereiro.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Fevereiro.Focus()
                Return False
            End If
        End If

        If Março.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Março.Focus()
            Return False
        Else
            If Not IsNumeric(Março.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Março.Focus()
                Return False
            End If
        End If

        If Abril.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Abril.Focus()
            Return False
        Else
            If Not IsNumeric(Abril.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Abril.Focus()
                Return False
            End If
        End If


        If Maio.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Maio.Focus()
            Return False
        Else
            If Not IsNumeric(Maio.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Maio.Focus()
                Return False
            End If
        End If

        If Junho.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Junho.Focus()
            Return False
        Else
            If Not IsNumeric(Junho.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Junho.Focus()
                Return False
            End If
        End If

        If Julho.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Julho.Focus()
            Return False
        Else
            If Not IsNumeric(Julho.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Julho.Focus()
                Return False
            End If
        End If

        If Agosto.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Agosto.Focus()
            Return False
        Else
            If Not IsNumeric(Agosto.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Agosto.Focus()
                Return False
            End If
        End If

        If Setembro.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Setembro.Focus()
            Return False
        Else
            If Not IsNumeric(Setembro.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Setembro.Focus()
                Return False
            End If
        End If

        If Outubro.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Outubro.Focus()
            Return False
        Else
            If Not IsNumeric(Outubro.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Outubro.Focus()
                Return False
            End If
        End If

        If Novembro.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Novembro.Focus()
            Return False
        Else
            If Not IsNumeric(Novembro.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Novembro.Focus()
                Return False
            End If
        End If

        If Dezembro.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1237"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Dezembro.Focus()
            Return False
        Else
            If Not IsNumeric(Dezembro.Text) Then
                MsgBox(Funções.LoadString("F1238"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Dezembro.Focus()
                Return False
            End If
        End If

        ' Reached only when every check above passed.
        Return True

    End Function

    ''' <summary>
    ''' For Auto tags, makes every input read-only or disabled and disables OK, so the form only
    ''' displays values; navigation and Cancelar stay usable. Other tags are left as designed.
    ''' </summary>
    Public Sub VerificarTipoParametro()

        ' A white background keeps read-only boxes looking like normal fields instead of the
        ' greyed read-only style.
        If Me.Tag.ToString.EndsWith("Auto") Then
            Entidade.Enabled = False
            CodEntidade.ReadOnly = True
            CodEntidade.BackColor = Color.White
            Ano.ReadOnly = True
            Ano.BackColor = Color.White
            UndRef.Enabled = False
            CodUndRef.ReadOnly = True
            CodUndRef.BackColor = Color.White
            Janeiro.ReadOnly = True
            Janeiro.BackColor = Color.White
            Fevereiro.ReadOnly = True
            Fevereiro.BackColor = Color.White
            Março.ReadOnly = True
            Março.BackColor = Color.White
            Abril.ReadOnly = True
            Abril.BackColor = Color.White
            Maio.ReadOnly = True
            Maio.BackColor = Color.White
            Junho.ReadOnly = True
            Junho.BackColor = Color.White
            Julho.ReadOnly = True
            Julho.BackColor = Color.White
            Agosto.ReadOnly = True
            Agosto.BackColor = Color.White
            Setembro.ReadOnly = True
            Setembro.BackColor = Color.White
            Outubro.ReadOnly = True
            Outubro.BackColor = Color.White
            Novembro.ReadOnly = True
            Novembro.BackColor = Color.White
            Dezembro.ReadOnly = True
            Dezembro.BackColor = Color.White
            CBValoresFixos.Enabled = False
            CBFTotal.Enabled = False
            ' With OK disabled, Auto modes have no button that closes with a save.
            OK.Enabled = False
        End If

    End Sub

End Class
