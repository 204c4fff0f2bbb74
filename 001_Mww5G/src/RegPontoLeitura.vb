' Edits, adds or copies a reading point: an object code paired with a reading parameter, carrying
' minimum and maximum reference values and two alarm thresholds, stored as a row of table
' PontosObj. The form's Tag selects the mode ("AbrirPontoLeitura", "IncluirPontoLeitura" or
' "RepetirPontoLeitura"), and Load, Aplicar, OK and ValidarDados each branch on it. The starting
' record and the browsing range come from the ListView PontosLeitura.LV1, and each successful save
' is written back into that list with PontosLeitura.RegAlterado set. In both code boxes, Tag holds
' the chosen code while Text shows the description that CarregarObjecto or CarregarParamLeitura
' resolves from it. The Alterar flag keeps fields filled by code from counting as user edits.
Imports System.Data

Imports GalteTra
Imports ObsaRen

Public Class RegPontoLeitura
    ''' <summary>
    ''' While False, the TextChanged handlers leave Aplicar alone. LerPontoLeitura and the reset
    ''' after an insert clear it while they fill fields, so loading or resetting does not look like
    ''' a pending change.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' These helpers are built with the current product, which also decides several of the message
    ''' keys chosen below.
    ''' </summary>
    Private Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Key (object code, parameter code) of the record as stored in PontosObj, used in the WHERE
    ''' clauses of the update and the reads. After the user picks another object or parameter, it
    ''' differs from CodObjecto.Tag/CodParametro.Tag until a save succeeds.
    ''' </summary>
    Private CodReg As String = String.Empty, CodParamLeitura As String = String.Empty
    ''' <summary>
    ''' Reg is the zero-based index of the current row in PontosLeitura.LV1 and TotalReg is that
    ''' list's item count. Registo shows Reg + 1 over TotalReg, so Reg 2 in a list of 5 displays "3
    ''' / 5".
    ''' </summary>
    Private Reg As Integer = 0, TotalReg As Integer = 0
    ''' <summary>
    ''' Cached object record. CarregarObjecto reloads it only when its code differs from
    ''' CodObjecto.Tag, and ValidarDados reads its Activo flag.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Cached parameter record. Its Texto and UndParamLeitura are copied into list rows on save and
    ''' into the limit labels.
    ''' </summary>
    Private RegParamLeitura As New ObsaRen.Parametros.ParamLeitura


    Private Sub RegPontoLeitura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funções
            ' The object caption uses a different string key for products "AWW" and "AWWE".
            Objecto.Text = .LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Parametro.Text = .LoadString("F1234")
            LBMinimo.Text = .LoadString("F2406") & ":"
            LBAlarmeMinimo.Text = .LoadString("F5096") & ":"
            LBMaximo.Text = .LoadString("F2407") & ":"
            LBAlarmeMaximo.Text = .LoadString("F5097") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Edit mode: the object is fixed, but the parameter stays editable unless LerPontoLeitura
        ' finds readings for the point. Aplicar starts disabled so that only later edits enable
        ' it.
        If Me.Tag = "AbrirPontoLeitura" Then
            Me.Text = Funções.LoadString("F2416") ' Editar Ponto Leitura
            AbrirPontoLeitura()
            Objecto.Enabled = False
            CodObjecto.Enabled = False
            Aplicar.Enabled = False
        End If

        ' Insert mode: navigation is hidden because the new record is not yet a row of the list.
        ' CarregarObjecto fills the object box from whatever code CodObjecto.Tag currently holds.
        If Me.Tag = "IncluirPontoLeitura" Then
            Me.Text = Funções.LoadString("F2417") ' Incluir Ponto Leitura
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            CarregarObjecto()
            ' Zero rendered with a thousands separator and three decimals, e.g. "0.000", using the
            ' current culture's separators.
            Minimo.Text = 0R.ToString("#,##0.000")
            Maximo.Text = 0R.ToString("#,##0.000")
            AlarmeMinimo.Text = 0R.ToString("#,##0.000")
            AlarmeMaximo.Text = 0R.ToString("#,##0.000")
            Aplicar.Enabled = False
        End If

        ' Repeat mode loads the selected point as a template, then re-enables the parameter even
        ' if LerPontoLeitura disabled it for existing readings. Saving goes through
        ' IncluirPontoLeitura, so a new row is inserted rather than the template being updated.
        If Me.Tag = "RepetirPontoLeitura" Then
            Me.Text = Funções.LoadString("F2624") ' Repetir Ponto Leitura
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            AbrirPontoLeitura()
            Parametro.Enabled = True
            CodParametro.Enabled = True
            Aplicar.Enabled = False
        End If
    End Sub

    Private Sub AlarmeMinimo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Minimo.GotFocus, _
                                                                                                   Maximo.GotFocus, _
                                                                                                   AlarmeMinimo.GotFocus, _
                                                                                                   AlarmeMaximo.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub AlarmeMinimo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Minimo.KeyPress, _
                                                                                                                        Maximo.KeyPress, _
                                                                                                                        AlarmeMinimo.KeyPress, _
                                                                                                                        AlarmeMaximo.KeyPress
        ' Each typed character is replaced by whatever Funções.ValidarNumeroNegativo returns for
        ' it.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    Private Sub AlarmeMinimo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Minimo.LostFocus, _
                                                                                                    Maximo.LostFocus, _
                                                                                                    AlarmeMinimo.LostFocus, _
                                                                                                    AlarmeMaximo.LostFocus
        ' On leaving a limit box, empty text becomes 0.000 and numeric text is reformatted, e.g.
        ' "1234.5" becomes "1,234.500" under an English culture. Non-numeric text is left as typed
        ' so ValidarDados can report it. The reformat raises TextChanged, so it can enable
        ' Aplicar.
        Dim Tb As TextBox = sender
        If Tb.Text = "" Then
            Tb.Text = 0R.ToString("#,##0.000")
        ElseIf IsNumeric(Tb.Text) Then
            Tb.Text = CDbl(Tb.Text).ToString("#,##0.000")
        End If
    End Sub

    Private Sub AlarmeMinimo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Minimo.TextChanged, _
                                                                                                       Maximo.TextChanged, _
                                                                                                       AlarmeMinimo.TextChanged, _
                                                                                                       AlarmeMaximo.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Aplicar saves without closing the form. Every mode first requires access right "PAR014" for
    ''' the current user.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirPontoLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If GravarPontoLeitura() Then Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "IncluirPontoLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                ' After a successful insert the form is reset for the next point on the same
                ' object. Alterar is cleared so the reset does not re-enable Aplicar. Emptying
                ' CodParametro.Tag makes CarregarParamLeitura reload, because the cached code then
                ' differs.
                If IncluirPontoLeitura() Then
                    Alterar = False
                    CodParametro.Tag = ""
                    CarregarParamLeitura()
                    Minimo.Text = 0R.ToString("#,##0.000")
                    Maximo.Text = 0R.ToString("#,##0.000")
                    AlarmeMinimo.Text = 0R.ToString("#,##0.000")
                    AlarmeMaximo.Text = 0R.ToString("#,##0.000")
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        If Me.Tag = "RepetirPontoLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                ' In repeat mode the fields stay as they are after inserting, so pressing again
                ' with no change is stopped by the duplicate check in ValidarDados.
                If IncluirPontoLeitura() Then Aplicar.Enabled = False
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, _
                                                                                                 CodParametro.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        ' F4 opens the object picker.
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Tag holds the resolved code and Text shows its description. If Text still begins with the
    ''' current Tag, e.g. Tag "OBJ1" with Text starting "OBJ1", the code is kept; any other text
    ''' becomes the new code, e.g. "OBJ2" sets Tag to "OBJ2". CarregarObjecto then reloads the
    ''' record and rewrites Text.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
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

    Private Sub CodObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged, _
                                                                                                           CodParametro.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CodParametro_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodParametro.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarParamLeitura()
    End Sub

    ''' <summary>
    ''' Same code/description rule as for the object box, applied to the parameter.
    ''' </summary>
    Private Sub CodParametro_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodParametro.LostFocus
        If CodParametro.Text = "" Then
            CodParametro.Tag = ""
        Else
            If CodParametro.Tag <> "" Then
                If Not CodParametro.Text.StartsWith(CodParametro.Tag) Then
                    CodParametro.Tag = CodParametro.Text
                End If
            Else
                CodParametro.Tag = CodParametro.Text
            End If
        End If
        CarregarParamLeitura()
    End Sub

    ''' <summary>
    ''' The four Move handlers share one pattern. At the boundary they only beep. With Aplicar
    ''' enabled (unsaved edits) they ask Yes/No/Cancel: No discards, Cancel stays, and Yes moves
    ''' only if access is granted and the save succeeds.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Continuar As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Continuar = False
                    Case MsgBoxResult.No : Aplicar.Enabled = False : Continuar = True
                    Case MsgBoxResult.Yes : Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            ' In this single-line If, both statements after Then run only when
                            ' GravarPontoLeitura returns True, so a failed save leaves Continuar
                            ' False.
                            If GravarPontoLeitura() Then Aplicar.Enabled = False : Continuar = True
                        End If
                End Select
            End If

            If Continuar Then
                Reg = 0
                ' Selects the matching list row so the list follows the form, and takes the new
                ' key from the row: Text is the object code and Tag is the parameter code.
                With PontosLeitura.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Text
                    CodParamLeitura = .Tag
                    LerPontoLeitura()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Continuar As Boolean = True

        ' The last row is index TotalReg - 1; the form is already on it when Reg equals that
        ' value.
        If Reg <> (TotalReg - 1) Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Continuar = False
                    Case MsgBoxResult.No : Aplicar.Enabled = False : Continuar = True
                    Case MsgBoxResult.Yes : Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarPontoLeitura() Then Aplicar.Enabled = False : Continuar = True
                        End If
                End Select
            End If
            If Continuar Then
                Reg = (TotalReg - 1)
                With PontosLeitura.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Text
                    CodParamLeitura = .Tag
                    LerPontoLeitura()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Continuar As Boolean = True

        ' Moves one row forward, unless already at index TotalReg - 1.
        If Reg <> (TotalReg - 1) Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Continuar = False
                    Case MsgBoxResult.No : Aplicar.Enabled = False : Continuar = True
                    Case MsgBoxResult.Yes : Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarPontoLeitura() Then Aplicar.Enabled = False : Continuar = True
                        End If
                End Select
            End If
            If Continuar Then
                Reg += 1
                With PontosLeitura.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Text
                    CodParamLeitura = .Tag
                    LerPontoLeitura()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = True

        ' Moves one row back, unless already at index 0.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel : Continuar = False
                    Case MsgBoxResult.No : Aplicar.Enabled = False : Continuar = True
                    Case MsgBoxResult.Yes : Continuar = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                            If GravarPontoLeitura() Then Aplicar.Enabled = False : Continuar = True
                        End If
                End Select
            End If
            If Continuar Then
                Reg -= 1
                With PontosLeitura.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    CodReg = .Text
                    CodParamLeitura = .Tag
                    LerPontoLeitura()
                End With
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' After the picker closes, focus goes to the code box so that leaving it later runs the
    ''' LostFocus resolution.
    ''' </summary>
    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Taking focus first makes the LostFocus handler of the box being edited run before
        ' validation, so numbers are reformatted and codes resolved. The dialog stays open if
        ' access is refused or the save fails.
        OK.Focus()
        If Me.Tag = "AbrirPontoLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                ' In edit mode with no pending change the form closes without touching the
                ' database.
                If Aplicar.Enabled Then
                    If GravarPontoLeitura() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirPontoLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If IncluirPontoLeitura() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "RepetirPontoLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR014", True) Then
                If IncluirPontoLeitura() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub Parametro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Parametro.Click
        SeleccionarParamLeitura()
        CodParametro.Focus()
    End Sub

    ''' <summary>
    ''' Needs at least one selected item in PontosLeitura.LV1, and reads the position, count and key
    ''' from the first one.
    ''' </summary>
    Sub AbrirPontoLeitura()
        With PontosLeitura.LV1
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Text
            CodParamLeitura = .SelectedItems(0).Tag

            LerPontoLeitura()
        End With
    End Sub

    ''' <summary>
    ''' Reloads only when the cached code is empty or differs from CodObjecto.Tag. When the login
    ''' entity is a cost centre or a client with a code, the load uses mode "I" or "E" with that
    ''' code; otherwise it loads by user.
    ''' </summary>
    Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            ' Tag is reset from the record, so the code CarregarObjecto settled on becomes the one
            ' saved. Inactive objects are shown in gray.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Follows the same reload-on-change rule as CarregarObjecto, without an entity filter. Each
    ''' limit label gets the unit appended, e.g. unit "bar" gives "&lt;label&gt; (bar):", and with
    ''' no unit only ":" is appended.
    ''' </summary>
    Sub CarregarParamLeitura()
        With RegParamLeitura
            If String.IsNullOrEmpty(.CodParamLeitura) OrElse .CodParamLeitura <> CodParametro.Tag Then
                .CodParamLeitura = CodParametro.Tag

                Parametros.CarregarParamLeitura(RegParamLeitura)
            End If
            CodParametro.Tag = .CodParamLeitura
            CodParametro.Text = .Texto.ToUpper
            LBMinimo.Text = Funções.LoadString("F2406") & If(.UndParamLeitura <> "", " (" & .UndParamLeitura & "):", ":")
            LBAlarmeMinimo.Text = Funções.LoadString("F5096") & If(.UndParamLeitura <> "", " (" & .UndParamLeitura & "):", ":")
            LBMaximo.Text = Funções.LoadString("F2407") & If(.UndParamLeitura <> "", " (" & .UndParamLeitura & "):", ":")
            LBAlarmeMaximo.Text = Funções.LoadString("F5097") & If(.UndParamLeitura <> "", " (" & .UndParamLeitura & "):", ":")
        End With
    End Sub

    ''' <summary>
    ''' Updates the row found by the stored key (CodReg, CodParamLeitura), so the parameter code
    ''' itself can change in the same update. Param(5) gives six fields; the numeric ones are passed
    ''' as text tagged DbType.Double.
    ''' </summary>
    Function GravarPontoLeitura() As Boolean
        Dim Param(5) As ObsaRen.Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "CodObjeto" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Tag
            Param(1).Campo = "CodPonto_" : Param(1).Tipo = DbType.String : Param(1).Valor = CodParametro.Tag
            Param(2).Campo = "RefMinPto" : Param(2).Tipo = DbType.Double : Param(2).Valor = Minimo.Text
            Param(3).Campo = "RefMaxPto" : Param(3).Tipo = DbType.Double : Param(3).Valor = Maximo.Text
            Param(4).Campo = "RefAlm01_" : Param(4).Tipo = DbType.Double : Param(4).Valor = AlarmeMinimo.Text
            Param(5).Campo = "RefAlm02_" : Param(5).Tipo = DbType.Double : Param(5).Valor = AlarmeMaximo.Text

            If Funções.BDActualizar("PontosObj", Param, "CodObjeto = '" & Funções.FixString(CodReg) & "'" & " AND " &
                                                         "CodPonto_ = '" & Funções.FixString(CodParamLeitura) & "'") Then
                ' The list row is updated in place. Only subitems 1 to 4 are set, so the alarm
                ' values do not appear in the list.
                With PontosLeitura.LV1.Items(Reg)
                    .Tag = CodParametro.Tag
                    .Text = CodObjecto.Tag
                    .SubItems(1).Text = RegParamLeitura.Texto
                    .SubItems(2).Text = RegParamLeitura.UndParamLeitura
                    .SubItems(3).Text = CDbl(Minimo.Text).ToString("#,##0.000")
                    .SubItems(4).Text = CDbl(Maximo.Text).ToString("#,##0.000")
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                ' Moves the stored key to the new codes so that later saves and reads address the
                ' renamed row.
                CodReg = CodObjecto.Tag
                CodParamLeitura = CodParametro.Tag
                PontosLeitura.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts seven fields, with FlgPonto_ set to True, and then appends a matching row to the
    ''' list as checked with image 0. Reg and TotalReg are not changed.
    ''' </summary>
    Function IncluirPontoLeitura() As Boolean
        Dim Param(6) As ObsaRen.Functions.Param

        If ValidarDados() Then
            Param(0).Campo = "CodObjeto" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Tag
            Param(1).Campo = "CodPonto_" : Param(1).Tipo = DbType.String : Param(1).Valor = CodParametro.Tag
            Param(2).Campo = "RefMinPto" : Param(2).Tipo = DbType.Double : Param(2).Valor = Minimo.Text
            Param(3).Campo = "RefMaxPto" : Param(3).Tipo = DbType.Double : Param(3).Valor = Maximo.Text
            Param(4).Campo = "RefAlm01_" : Param(4).Tipo = DbType.Double : Param(4).Valor = AlarmeMinimo.Text
            Param(5).Campo = "RefAlm02_" : Param(5).Tipo = DbType.Double : Param(5).Valor = AlarmeMaximo.Text
            Param(6).Campo = "FlgPonto_" : Param(6).Tipo = DbType.Boolean : Param(6).Valor = True
            If Funções.BDInserir("PontosObj", Param) Then
                Dim LV As New ListViewItem With {.Tag = CodParametro.Tag, _
                                                 .Text = CodObjecto.Tag}
                LV.SubItems.Add(RegParamLeitura.Texto)
                LV.SubItems.Add(RegParamLeitura.UndParamLeitura)
                LV.SubItems.Add(CDbl(Minimo.Text).ToString("#,##0.000"))
                LV.SubItems.Add(CDbl(Maximo.Text).ToString("#,##0.000"))
                LV.Checked = True
                LV.ImageIndex = 0
                ' Items.Add returns the item that was added, which is then selected and scrolled
                ' into view.
                LV = PontosLeitura.LV1.Items.Add(LV)
                If Not LV Is Nothing Then
                    LV.Selected = True
                    LV.Focused = True
                    LV.EnsureVisible()
                End If
                PontosLeitura.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads the four limits of the point keyed by CodReg/CodParamLeitura, then checks Leituras for
    ''' any row with the same key. If one exists, the parameter cannot be changed. Alterar stays
    ''' False throughout so the filling does not enable Aplicar.
    ''' </summary>
    Sub LerPontoLeitura()
        Dim Sql As String = String.Empty
        Dim ExisteMov As Boolean = False

        Alterar = False

        'Pontos Leitura
        Sql = "SELECT RefMinPto, " &
                     "RefAlm01_, " &
                     "RefMaxPto, " &
                     "RefAlm02_ " &
        "FROM PontosObj " &
        "WHERE CodObjeto = '" & Funções.FixString(CodReg) & "'" & " AND " &
              "CodPonto_ = '" & Funções.FixString(CodParamLeitura) & "'"
        Using Ds = Funções.BDSelect(Sql)
            ' When no row is found, the fields keep their previous contents.
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            ' Each Tag is set before its Carregar call because those methods
                            ' resolve the record from Tag.
                            CodObjecto.Tag = CodReg
                            CarregarObjecto()
                            CodParametro.Tag = CodParamLeitura
                            CarregarParamLeitura()
                            ' A null column shows as zero, e.g. a null RefMinPto displays "0.000".
                            Minimo.Text = CDbl(If(Not .IsNull("RefMinPto"), .Item("RefMinPto"), 0)).ToString("#,##0.000")
                            AlarmeMinimo.Text = CDbl(If(Not .IsNull("RefAlm01_"), .Item("RefAlm01_"), 0)).ToString("#,##0.000")
                            AlarmeMaximo.Text = CDbl(If(Not .IsNull("RefAlm02_"), .Item("RefAlm02_"), 0)).ToString("#,##0.000")
                            Maximo.Text = CDbl(If(Not .IsNull("RefMaxPto"), .Item("RefMaxPto"), 0)).ToString("#,##0.000")
                        End With
                    Catch ex As Exception
                        ' A failure while filling is shown in the error dialog, and the fields
                        ' filled before it keep their new values.
                        With New ObsaRen.Erro() With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If

            Ds.Clear()
        End Using

        'Movimentos
        Sql = "SELECT TOP 1 UltPonto_ " &
        "FROM Leituras " &
        "WHERE CodObjeto = '" & Funções.FixString(CodReg) & "'" & " AND " &
              "CodPonto_ = '" & Funções.FixString(CodParamLeitura) & "'"
        ' TOP 1 because only whether any reading exists matters.
        Using Ds = Funções.BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then ExisteMov = True
            End If

            Ds.Clear()
        End Using

        Parametro.Enabled = Not ExisteMov
        CodParametro.Enabled = Not ExisteMov

        Alterar = True
    End Sub

    ''' <summary>
    ''' The picker is limited to a single object, and the code is taken from the Text of its first
    ''' selected list item.
    ''' </summary>
    Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    Sub SeleccionarParamLeitura()
        With Principal.SelParamLeitura
            .Parametrização = False
            ' Preselects the current parameter in the picker when one is set.
            If CodParametro.Tag <> "" Then .Item = CodParametro.Tag
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                CodParametro.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarParamLeitura()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failure shows its message, focuses the field and returns
    ''' False. The limits must satisfy Minimo &lt;= AlarmeMinimo &lt;= AlarmeMaximo &lt;= Maximo:
    ''' 10, 12, 18, 20 passes, while an alarm minimum of 8 with a minimum of 10 fails at F5100.
    ''' </summary>
    Function ValidarDados() As Boolean
        Dim Sql As String = String.Empty 'Instrução de SQL

        ' "<-->" counts as no selection, the same as empty text.
        If CodObjecto.Text.Trim = String.Empty Or CodObjecto.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), vbInformation, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And Not RegObjecto.Activo Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3141", "F3140")), vbInformation, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodParametro.Text.Trim = String.Empty Or CodParametro.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F2397"), vbInformation, Funções.LoadString("F0020"))
            CodParametro.Focus()
            Return False
        ElseIf Not IsNumeric(Minimo.Text) Then
            MsgBox(Funções.LoadString("F2418"), vbExclamation, Funções.LoadString("F0020"))
            Minimo.Focus()
            Return False
        ElseIf Not IsNumeric(AlarmeMinimo.Text) Then
            MsgBox(Funções.LoadString("F5098"), vbExclamation, Funções.LoadString("F0020"))
            AlarmeMinimo.Focus()
            Return False
        ElseIf CDbl(AlarmeMinimo.Text) < CDbl(Minimo.Text) Then
            MsgBox(Funções.LoadString("F5100"), vbExclamation, Funções.LoadString("F0020"))
            AlarmeMinimo.Focus()
            Return False
        ElseIf Not IsNumeric(AlarmeMaximo.Text) Then
            MsgBox(Funções.LoadString("F5099"), vbExclamation, Funções.LoadString("F0020"))
            AlarmeMaximo.Focus()
            Return False
        ElseIf CDbl(AlarmeMaximo.Text) < CDbl(AlarmeMinimo.Text) Then
            MsgBox(Funções.LoadString("F5102"), vbExclamation, Funções.LoadString("F0020"))
            AlarmeMaximo.Focus()
            Return False
        ElseIf Not IsNumeric(Maximo.Text) Then
            MsgBox(Funções.LoadString("F2419"), vbExclamation, Funções.LoadString("F0020"))
            Maximo.Focus()
            Return False
        ElseIf CDbl(Minimo.Text) > CDbl(Maximo.Text) Then
            MsgBox(Funções.LoadString("F2420"), vbExclamation, Funções.LoadString("F0020"))
            Maximo.Focus()
            Return False
        ElseIf CDbl(AlarmeMaximo.Text) > CDbl(Maximo.Text) Then
            MsgBox(Funções.LoadString("F5101"), vbExclamation, Funções.LoadString("F0020"))
            AlarmeMaximo.Focus()
            Return False
        Else   'Verificar se registo já existe
            'Abrir Ponto de Leitura
            If Me.Tag = "AbrirPontoLeitura" AndAlso CodParametro.Tag <> CodParamLeitura Then
                'Pontos Leitura
                Sql = "SELECT CodPonto_ " &
                "FROM PontosObj " &
                "WHERE CodObjeto = '" & Funções.FixString(CodReg) & "'" & " AND " &
                      "CodPonto_ = '" & Funções.FixString(CodParametro.Tag) & "'"
                ' In edit mode the duplicate check runs only when the parameter changed, and it
                ' looks for the new parameter under the stored object CodReg, which the disabled
                ' object box cannot change.
                Using Ds = Funções.BDSelect(Sql)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2424", "F2425")), vbInformation, Funções.LoadString("F0020"))
                            CodParametro.Focus()
                            Ds.Clear()
                            Return False
                        End If
                    End If
                    Ds.Clear()
                End Using
            End If

            'Incluir/Repetir Ponto de Leitura
            If Me.Tag = "IncluirPontoLeitura" Or Me.Tag = "RepetirPontoLeitura" Then
                'Pontos Leitura
                Sql = "SELECT CodPonto_ " &
                "FROM PontosObj " &
                "WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'" & " AND " &
                      "CodPonto_ = '" & Funções.FixString(CodParametro.Tag) & "'"
                ' Insert and repeat reject a pair (object, parameter) that already exists in
                ' PontosObj.
                Using Ds = Funções.BDSelect(Sql)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2424", "F2425")), vbInformation, Funções.LoadString("F0020"))
                            CodParametro.Focus()
                            Ds.Clear()
                            Return False
                        End If
                    End If
                    Ds.Clear()
                End Using
            End If
        End If
        ' Reached only when every check passed and no duplicate row was found.
        Return True
    End Function

End Class
