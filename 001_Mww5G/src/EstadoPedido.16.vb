' Validates the entries of the EstadoPedido form before they are used, and refreshes how the
' CodCenCusto box is shown. ValidarDados runs its checks in a fixed order and stops at the first
' failure. Most failures select tab 0 of TBEstadoPedido and tab 1 of TBPed, show a localized
' message, focus the offending control and return False. It reads state kept on the form
' (ParamPedido, RegObjecto, RegCentroCusto, RegFMP) and refills RegFuncionario before using it.
' ValidarDadosOrçamento applies numeric checks to the fields under TBOrc. VerificarEntidade fills
' CodCenCusto from RegCentroCusto or RegCliente according to CenCusto.Tag, and ValidarDados later
' reads that Tag.
Imports System.Data.OleDb
Imports GalteTra.CoreDatabaseEngine
Imports System.Data.SqlClient
Imports System.Data
Imports GalteTra

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every check passes. Because the method returns at the first failure,
    ''' the user sees one message per call, and the order of the blocks decides which problem is
    ''' reported first.
    ''' </summary>
    Function ValidarDados() As Boolean

        ' Starts empty and is later reused to build the SQL text for the Indisponibilidades query.
        Dim str As String = String.Empty

        ' `And` does not short-circuit, so both operands are always evaluated. The specialty is
        ' required only when the parameter asks for it and the control is enabled. The internal
        ' and external options use the same test but show different messages.
        If ParamPedido.SolicitanteObrigatorio And CodEspecialidade.Enabled Then
            If OPInterno.Checked Then
                ' The "<-->" placeholder counts as empty, the same as a blank or whitespace-only
                ' entry.
                If String.IsNullOrEmpty(CodEspecialidade.Text.Trim) Or CodEspecialidade.Text.Trim = "<-->" Then
                    ' The outer tab is selected before the inner one, with DoEvents after each, so
                    ' the field being reported is on screen before the modal MsgBox blocks the UI.
                    TBEstadoPedido.SelectedIndex = 0
                    Application.DoEvents()
                    TBPed.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(Funções.LoadString($"F0313"), MsgBoxStyle.Information, Funções.LoadString($"F0020"))
                    CodEspecialidade.Focus()
                    Return False
                End If
            ElseIf OPExterno.Checked Then
                If String.IsNullOrEmpty(CodEspecialidade.Text.Trim) Or CodEspecialidade.Text.Trim = "<-->" Then
                    TBEstadoPedido.SelectedIndex = 0
                    Application.DoEvents()
                    TBPed.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    CodEspecialidade.Focus()
                    Return False
                End If
            End If
        End If

        ' ParamPedido.CampoObrigatorio decides which field is mandatory: 0 makes CodObjecto
        ' required here, while 1 makes CodSistema required further down. The message text depends
        ' on whether Produto is "AWW".
        If CodObjecto.Enabled And ParamPedido.CampoObrigatorio = 0 AndAlso (String.IsNullOrEmpty(CodObjecto.Text.Trim()) Or CodObjecto.Text.Trim() = "<-->") Then
            TBEstadoPedido.SelectedIndex = 0
            Application.DoEvents()
            TBPed.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(If(Produto = "AWW", Funções.LoadString($"F1524"), Funções.LoadString($"F0193")), MsgBoxStyle.Information, Funções.LoadString($"F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CStr(CodObjecto.Tag)) And Not RegObjecto.Activo Then
            TBEstadoPedido.SelectedIndex = 0
            Application.DoEvents()
            TBPed.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(If(Produto = "AWW", Funções.LoadString($"F3141"), Funções.LoadString($"F3140")), MsgBoxStyle.Exclamation, Funções.LoadString($"F0020"))
            CodObjecto.Focus()
            Return False
        ElseIf CodObjecto.Enabled And Not String.IsNullOrEmpty(CStr(CodObjecto.Tag)) AndAlso CDate(DataPedido.Text & " " & HoraPedido.Text) < RegObjecto.DatObjecto Then
            Dim txtaux As String = Funções.LoadString(If(Produto = "AWW", $"F3626", $"F3627")) & " " & Environment.NewLine & RegObjecto.CodObjecto & " - (" & RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ")." : MsgBox(txtaux, MsgBoxStyle.Exclamation, Funções.LoadString($"F0020")) : CodObjecto.Focus() : Return False
        End If

        ' A blank RegParcial is skipped. A filled value must be numeric and not negative: "12.5"
        ' passes, while "abc" and "-3" both fail with F0780.
        If (RegParcial.Enabled And Not String.IsNullOrEmpty(RegParcial.Text.Trim)) Then
            If Not IsNumeric(RegParcial.Text) Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RegParcial.Focus()
                Return False
            ElseIf CDbl(RegParcial.Text) < 0 Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RegParcial.Focus()
                Return False
            End If
        End If

        ' This block is guarded by IsDate, so it runs only when the combined date and time parse.
        ' VerificarRegFuncionamento returns an empty string when RegTotal is acceptable and a
        ' message otherwise. The extra SQL condition leaves out rows whose NroPedTrb equals this
        ' CodPedido.
        If (RegParcial.Enabled And Not String.IsNullOrEmpty(RegTotal.Text) And IsDate(DataPedido.Text & " " & HoraPedido.Text)) Then
            Dim TxtAux As String = VerificarRegFuncionamento(RegObjecto, CDate(DataPedido.Text & " " & HoraPedido.Text), CDbl(RegTotal.Text), "AND (NroPedTrb IS NULL OR NroPedTrb = '' OR NroPedTrb <> '" & FixString(CodPedido) & "') ")
            If TxtAux <> "" Then
                TBEstadoPedido.SelectedIndex = 0 : Application.DoEvents()
                TBPed.SelectedIndex = 1 : Application.DoEvents()
                MsgBox(TxtAux, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                RegParcial.Focus() : Return False
            ElseIf RegObjecto.DatRegInicial <> CDate(Nothing) And IsDate(DataPedido.Text & " " & HoraPedido.Text) Then
                ' Rejects a total above the initial reading at or before its date. With
                ' DatRegInicial 10 Jan and RegInicial 500, a request dated 5 Jan with RegTotal 600
                ' fails, and one with 400 passes.
                If CDate(DataPedido.Text & " " & HoraPedido.Text) <= RegObjecto.DatRegInicial And CDbl(RegTotal.Text) > RegObjecto.RegInicial Then
                    TBEstadoPedido.SelectedIndex = 0
                    Application.DoEvents()
                    TBPed.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F2466") & " " & RegObjecto.RegInicial & ".", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    RegParcial.Focus()
                    Return False
                End If
            End If
        End If

        ' When the CBObjectoIndisponivel option is ticked, the request is rejected if the item
        ' already has an open entry in Indisponibilidades.
        If CBObjectoIndisponivel.Enabled And CBObjectoIndisponivel.Checked Then
            ' The boolean literal differs by engine: True for JET and 1 for SQL.
            If MotorBD = "JET" Then str = "WHERE FlgIndAct = True AND CodTipInd = 'O' " Else If MotorBD = "SQL" Then str = "WHERE FlgIndAct = 1 AND CodTipInd = 'O' "
            ' Looks for a row that started at or before the request moment, has no end date
            ' (DatFimInd IS NULL) and has UltAptInd different from CodIndisp. Only whether a row
            ' exists matters, so TOP 1 is enough.
            str = "SELECT TOP 1 UltAptInd FROM Indisponibilidades " & str & "AND CodTipReg = 'O' AND CodObjeto = '" & FixString(CodObjecto.Tag) &
                                          "' AND DatIniInd <= " & FData(CDate(DataPedido.Text & " " & HoraPedido.Text)) & " AND DatFimInd IS NULL AND UltAptInd <> " & CodIndisp & " ORDER BY DatIniInd DESC"
            Using DSTabApont As DataSet = BDSelect(str)
                If DSTabApont.Tables.Count <> 0 AndAlso DSTabApont.Tables(0).Rows.Count <> 0 Then
                    TBEstadoPedido.SelectedIndex = 0
                    Application.DoEvents()
                    TBPed.SelectedIndex = 1
                    Application.DoEvents()
                    MsgBox(Funções.LoadString(If(Produto = "AWW", $"F1762", $"F1475")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodObjecto.Focus()
                    ' The DataSet is cleared on both paths before the Using block disposes of it.
                    DSTabApont.Clear()
                    Return False
                End If
                DSTabApont.Clear()
            End Using
        End If

        ' This is the counterpart of the CodObjecto check above and applies when CampoObrigatorio
        ' is 1.
        If CodSistema.Enabled And ParamPedido.CampoObrigatorio = 1 Then
            If String.IsNullOrEmpty(CodSistema.Text.Trim()) Or CodSistema.Text.Trim() = "<-->" Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString($"F0312"), MsgBoxStyle.Information, Funções.LoadString($"F0020"))
                CodSistema.Focus()
                Return False
            End If
        End If

        ' This check ignores Enabled, so CodCenCusto is always required. If CenCusto.Tag is
        ' neither "CenCusto" nor "Cliente", no message is shown but the method still returns
        ' False.
        If (CodCenCusto.Text.Trim = String.Empty) Or (CodCenCusto.Text.Trim = "") Or (CodCenCusto.Text.Trim = "<-->") Then
            TBEstadoPedido.SelectedIndex = 0 : Application.DoEvents()
            TBPed.SelectedIndex = 1 : Application.DoEvents()
            If CenCusto.Tag = "CenCusto" Then
                MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ElseIf CenCusto.Tag = "Cliente" Then
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            CodCenCusto.Focus()
            Return False
        End If

        ' The inactive check applies only in "CenCusto" mode and only after an entry has been
        ' picked (non-empty Tag).
        If CodCenCusto.Enabled = True AndAlso CenCusto.Tag = "CenCusto" Then
            If Not String.IsNullOrEmpty(CStr(CodCenCusto.Tag)) AndAlso RegCentroCusto.Inactivo Then
                TBEstadoPedido.SelectedIndex = 0 : Application.DoEvents()
                TBPed.SelectedIndex = 1 : Application.DoEvents()
                MsgBox(Funções.LoadString("F5066"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If
        End If

        ' RegFuncionario is refilled from the code held in Funcionario.Tag, so the consistency
        ' checks below use the entry currently chosen on the form.
        RegFuncionario.CodFuncionario = CStr(Funcionario.Tag)
        CarregarFuncionario(RegFuncionario, "", "")

        ' Matches the kind of entity in CodCenCusto against RegFuncionario.TipoEntidade. For "I",
        ' the chosen CodCenCusto.Tag must start with RegFuncionario.CodCentroCusto: "01" accepts
        ' "0102" but rejects "0201". For "E", it must start with CodCliente. Choosing the other
        ' mode is rejected outright. These failures neither switch tabs nor move focus.
        If CenCusto.Tag = "CenCusto" Then
            If RegFuncionario.TipoEntidade = "I" And RegFuncionario.CodCentroCusto <> "" Then
                If Not CodCenCusto.Tag.ToString.StartsWith(RegFuncionario.CodCentroCusto) Then
                    MsgBox(Funções.LoadString("F2225") & " (" & RegFuncionario.CodCentroCusto & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                End If
            ElseIf RegFuncionario.TipoEntidade = "E" And RegFuncionario.CodCliente <> "" Then
                MsgBox(Funções.LoadString("F2226") & " (" & RegFuncionario.CodCliente & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
            End If
        ElseIf CenCusto.Tag = "Cliente" Then
            If RegFuncionario.TipoEntidade = "I" And RegFuncionario.CodCentroCusto <> "" Then
                MsgBox(Funções.LoadString("F2227") & " (" & RegFuncionario.CodCentroCusto & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
            ElseIf RegFuncionario.TipoEntidade = "E" And RegFuncionario.CodCliente <> "" Then
                If Not CodCenCusto.Tag.ToString.StartsWith(RegFuncionario.CodCliente) Then
                    MsgBox(Funções.LoadString("F2228") & " (" & RegFuncionario.CodCliente & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Return False
                End If
            End If
        End If

        ' The first user-defined field may be shown as either a combo box or a text box. The combo
        ' box is checked first, and the text box is checked only when the combo box is not
        ' visible.
        If ParamPedido.CodUtilizador01Obrigatorio And CBCodUtilizador01.Visible = True Then
            If CBCodUtilizador01.Enabled = True And CBCodUtilizador01.Text.Trim = "" Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                ' Remove drops the label's last character, so "Ref:" is listed as "Ref" under the
                ' message.
                MsgBox(Funções.LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodUtilizador01.Text.Remove(LBCodUtilizador01.Text.Length - 1), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CBCodUtilizador01.Focus()
                Return False
            End If
        ElseIf ParamPedido.CodUtilizador01Obrigatorio And TBCodUtilizador01.Visible = True Then
            If TBCodUtilizador01.Enabled = True And TBCodUtilizador01.Text.Trim = "" Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodUtilizador01.Text.Remove(LBCodUtilizador01.Text.Length - 1), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TBCodUtilizador01.Focus()
                Return False
            End If
        End If

        ' Same rule as the first user-defined field, applied to the second one.
        If ParamPedido.CodUtilizador02Obrigatorio And CBCodUtilizador02.Visible = True Then
            If CBCodUtilizador02.Enabled = True And CBCodUtilizador02.Text.Trim = "" Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodUtilizador02.Text.Remove(LBCodUtilizador02.Text.Length - 1), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CBCodUtilizador02.Focus()
                Return False
            End If
        ElseIf ParamPedido.CodUtilizador02Obrigatorio And TBCodUtilizador02.Visible = True Then
            If TBCodUtilizador02.Enabled = True And TBCodUtilizador02.Text.Trim = "" Then
                TBEstadoPedido.SelectedIndex = 0
                Application.DoEvents()
                TBPed.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3958") & Environment.NewLine & Environment.NewLine & " - " & LBCodUtilizador02.Text.Remove(LBCodUtilizador02.Text.Length - 1), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TBCodUtilizador02.Focus()
                Return False
            End If
        End If

        ' When CBOrcamento is ticked, RegFMP must be active and VerificarMargens must succeed.
        ' Only tab 0 is selected for the RegFMP failure, and nothing here switches tabs when
        ' VerificarMargens fails.
        If CBOrcamento.Checked Then
            If Not RegFMP.Activo Then
                TBEstadoPedido.SelectedIndex = 0 : Application.DoEvents()
                MsgBox(Funções.LoadString("F4483"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CodFMP.Focus()
                Return False
            End If
            If Not VerificarMargens() Then
                Return False
            End If
        End If

        ' Reached only when no earlier check has returned False.
        Return True

    End Function

    ''' <summary>
    ''' Checks that all twelve budget fields pass IsNumeric, which treats a blank entry as not
    ''' numeric. Failures select tab 1 of TBEstadoPedido and a TBOrc sub-tab: 1 for the MaoObra
    ''' fields, 2 for the Artigos fields and 3 for the Outros fields. All margin fields share
    ''' message F2231 and all total-price fields share F2237. The first failing field in this order
    ''' is the one reported.
    ''' </summary>
    Function ValidarDadosOrçamento() As Boolean

        If Not IsNumeric(MargemMaoObra.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemMaoObra.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoMaoObra.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2234"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoMaoObra.Focus()
            Return False
        ElseIf Not IsNumeric(MargemTotalMaoObra.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemTotalMaoObra.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoTotalMaoObra.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2237"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoTotalMaoObra.Focus()
            Return False
        ElseIf Not IsNumeric(MargemArtigos.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemArtigos.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoArtigos.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2235"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoArtigos.Focus()
            Return False
        ElseIf Not IsNumeric(MargemTotalArtigos.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemTotalArtigos.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoTotalArtigos.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2237"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoTotalArtigos.Focus()
            Return False
        ElseIf Not IsNumeric(MargemOutros.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemOutros.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoOutros.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2236"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoOutros.Focus()
            Return False
        ElseIf Not IsNumeric(MargemTotalOutros.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            MargemTotalOutros.Focus()
            Return False
        ElseIf Not IsNumeric(PrecoTotalOutros.Text) Then
            TBEstadoPedido.SelectedIndex = 1
            Application.DoEvents()
            TBOrc.SelectedIndex = 3
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2237"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrecoTotalOutros.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' CodCenCusto.Tag receives the selected code and CodCenCusto.Text receives the upper-cased
    ''' text, so RegCentroCusto or RegCliente must already be loaded for the current mode. A null or
    ''' empty source value becomes an empty string. If CenCusto.Tag matches neither mode, nothing is
    ''' changed.
    ''' </summary>
    Sub VerificarEntidade()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' Grey text marks an inactive entry, which is the same condition ValidarDados rejects
            ' in "CenCusto" mode.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            ' Input length is limited per mode: 20 characters in "CenCusto" mode and 10 in
            ' "Cliente" mode.
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            ' Entries in "Cliente" mode are always drawn in the normal colour, since no inactive
            ' state is read here.
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If

    End Sub
End Class
