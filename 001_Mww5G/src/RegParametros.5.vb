' Methods of the parameter registration form that open the RegParam dialog, load a client or
' object into the CodEntidade field, and turn a stored import setting into the ImpParamAuto
' analysis flags. The form's own Tag chooses the mode string handed to the dialog, while
' CodEntidade carries the entity code in its Tag and the upper-cased description in its Text, and
' both are copied into the dialog. The two loaders keep the last record in RegCliente or
' RegObjecto and reload only when the code changes, then call VerificarParametro unless NObjectos
' is set. The import loader resets every flag, reads and decrypts ImpTipInd, applies each
' comma-separated token in order and finishes with VerificarMenuAnalises.
Imports ObsaRen
Imports GalteTra
Imports WindowsControl
Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens RegParam modally in an automatic mode chosen from this form's Tag. If no branch
    ''' matches, RegParam.Tag is left as the new dialog sets it. Afterwards the dialog is disposed
    ''' and focus goes back to the parameter list.
    ''' </summary>
    Sub AbrirParamAutomatico()
        Dim RegParam As New RegParam
        ' Each pair covers a plain mode and its "Ind" variant, and both map to the same dialog
        ' mode.
        If Me.Tag = "CentrosCusto" Or Me.Tag = "CentrosCustoInd" Then
            RegParam.Tag = "AbrirCentroCustoAuto"
        ElseIf Me.Tag = "Clientes" Or Me.Tag = "ClientesInd" Then
            ' ClientesPrincipal gets the same automatic client mode as Clientes, so the dialog
            ' cannot tell them apart here.
            RegParam.Tag = "AbrirClienteAuto"
        ElseIf Me.Tag = "ClientesPrincipal" Then
            RegParam.Tag = "AbrirClienteAuto"
        ElseIf Me.Tag = "Objectos" Or Me.Tag = "ObjectosInd" Then
            RegParam.Tag = "AbrirObjectoAuto"
        ElseIf Me.Tag = "Sistemas" Or Me.Tag = "SistemasInd" Then
            RegParam.Tag = "AbrirSistemaAuto"
        ElseIf Me.Tag = "TiposManut" Or Me.Tag = "TiposManutInd" Then
            RegParam.Tag = "AbrirTiposManutAuto"
        ElseIf Me.Tag = "TiposTrabalho" Or Me.Tag = "TiposTrabalhoInd" Then
            RegParam.Tag = "AbrirTiposTrabalhoAuto"
        End If
        ' Both code and description are copied so the dialog opens on the entity shown in this
        ' form. The Tag must already hold the code, as CarregarCliente and CarregarObjecto set it.
        RegParam.CodEntidade.Tag = CodEntidade.Tag
        RegParam.CodEntidade.Text = CodEntidade.Text
        ' Only the automatic path passes the selected year. AbrirParamManual never sets Ano.
        RegParam.Ano.Text = CBAno.Text
        ' ShowDialog blocks until the user closes the dialog, so Dispose runs only after the
        ' dialog is finished.
        RegParam.ShowDialog()
        RegParam.Dispose()
        RegParam = Nothing
        LVParametros.Select()
        LVParametros.Focus()
    End Sub
    ''' <summary>
    ''' Same pattern as AbrirParamAutomatico, but without the year. There are no branches for
    ''' TiposManut or TiposTrabalho, so for those Tags the dialog keeps its default Tag.
    ''' </summary>
    Sub AbrirParamManual()
        Dim RegParam As New RegParam
        If Me.Tag = "CentrosCusto" Or Me.Tag = "CentrosCustoInd" Then
            RegParam.Tag = "AbrirCentroCustoManual"
        ElseIf Me.Tag = "Clientes" Or Me.Tag = "ClientesInd" Then
            RegParam.Tag = "AbrirClienteManual"
        ElseIf Me.Tag = "ClientesPrincipal" Then
            RegParam.Tag = "AbrirCliemteManual"
        ElseIf Me.Tag = "Objectos" Or Me.Tag = "ObjectosInd" Then
            RegParam.Tag = "AbrirObjectoManual"
        ElseIf Me.Tag = "Sistemas" Or Me.Tag = "SistemasInd" Then
            RegParam.Tag = "AbrirSistemaManual"
        End If
        RegParam.CodEntidade.Tag = CodEntidade.Tag
        RegParam.CodEntidade.Text = CodEntidade.Text
        RegParam.ShowDialog()
        RegParam.Dispose()
        RegParam = Nothing
        LVParametros.Select()
        LVParametros.Focus()
    End Sub
    ''' <summary>
    ''' Shows a client in CodEntidade and caches its record in RegCliente. Example: two calls in a
    ''' row with the same code load the record once. A call with a different code replaces the
    ''' cached record.
    ''' </summary>
    Sub CarregarCliente(ByVal Cliente As String)
        With RegCliente
            ' Reloads when nothing is cached yet or when the cached code differs from the
            ' requested one.
            If String.IsNullOrEmpty(.CodCliente) OrElse .CodCliente <> Cliente Then
                .CodCliente = Cliente
                ' A non-empty login entity code narrows the lookup to that entity. Otherwise the
                ' lookup is done for the current user.
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
            End If
            ' Runs whether or not a reload happened, so the field is always refreshed from the
            ' cached record.
            CodEntidade.Tag = .CodCliente
            CodEntidade.Text = .Texto.ToUpper
            ' Clients are always drawn in the normal text colour. CarregarObjecto greys out
            ' inactive objects instead.
            CodEntidade.ForeColor = SystemColors.WindowText
            ' With NObjectos set, the field is filled but VerificarParametro is not called.
            If NObjectos = False Then
                VerificarParametro()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the ImpParamAuto analysis flags from the ImpTipInd column returned by Command. Only
    ''' the first row is read.
    ''' </summary>
    Sub CarregarImpParamAutomatico(ByVal Command As String)
        Dim Continuar As Boolean = True
        Dim RegString As String = String.Empty
        Dim ImpString As String = String.Empty
        With ImpParamAuto
            ' Starting state: Analise is 6 and every flag is off. A setting made only of names
            ' therefore turns on exactly the flags it lists.
            .Analise = 6
            .E_CM = False
            .E_CMP = False
            .E_CMCD = False
            .E_CMC = False
            .E_CPI = False
            .E_CLM = False
            .E_CSE = False
            .T_NOT = False
            .T_NOTP = False
            .T_NOTCD = False
            .T_NAV = False
            .T_NOTR = False
            .T_NOTRP = False
            .T_NOTRN = False
            .T_NOTRC = False
            .T_NPT = False
            .T_NPA = False
            .T_NPR = False
            .T_RF = False
            .T_TRQ = False
            .T_TF = False
            .T_TIA = False
            .T_TIM = False
            .T_TDE = False
            .T_PDI = False
            .T_TDM = False
            .T_TDMT = False
            .T_TDR = False
            .T_TDRT = False
            .O_HHT = False
            .O_HHMP = False
            .O_HHMN = False
            .O_HHMC = False
            Using DS As DataSet = Funções.BDSelect(Command)
                ' With no table or no rows, ImpString stays as it was initialised and the row is
                ' not read.
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A null ImpTipInd becomes "0". That value skips decryption and later acts
                        ' as the numeric token 0.
                        ImpString = If(DS.Tables(0).Rows(0).IsNull("ImpTipInd"), "0", DS.Tables(0).Rows(0).Item("ImpTipInd"))
                    Catch ex As Exception
                        ' Any failure while reading the value is treated the same as a null. The 0
                        ' is converted to the string "0".
                        ImpString = 0
                    End Try
                End If
                DS.Clear()
            End Using

            ' Only a real stored value is decrypted. Example: a null column gives "0", which is
            ' parsed as one numeric token and selects case 0, turning every flag on.
            If ImpString <> "0" Then
                ImpString = Funções.Desencriptar(ImpString)
            End If

            If ImpString <> "" Then
                ' Each pass cuts off the text before the first comma as the current token and
                ' keeps the rest. When no comma is left, the remaining text is the last token and
                ' the loop ends.
                While Continuar
                    If ImpString.IndexOf(",") <> -1 Then
                        RegString = ImpString.Substring(0, ImpString.IndexOf(","))
                        ImpString = ImpString.Substring(ImpString.IndexOf(",") + 1)
                    Else
                        RegString = ImpString
                        Continuar = False
                    End If
                    With ImpParamAuto
                        ' A numeric token changes Analise, and the new value stays for all later
                        ' tokens. Example: "2,TRQ" selects preset 2 on the first token. On the
                        ' second token Analise is still 2, so the preset is applied again and TRQ
                        ' has no effect. Names only count while Analise is 6.
                        If IsNumeric(RegString) Then
                            .Analise = RegString
                            ' Numbers outside 0 to 6 fall back to 0. Example: "9" or "-1" turns
                            ' every flag on.
                            If .Analise < 0 Or .Analise > 6 Then
                                .Analise = 0
                            End If
                        End If
                        ' Cases 0 to 5 are presets that overwrite every flag, so a later preset
                        ' cancels anything set before it. Case 6 adds one flag per named token.
                        ' Example: "6,CM,TDM-T" runs case 6 three times. The token "6" matches no
                        ' name, then E_CM and T_TDMT are set.
                        Select Case .Analise
                            ' Preset 0: every E_, T_ and O_ flag on.
                            Case 0
                                .E_CM = True
                                .E_CMP = True
                                .E_CMCD = True
                                .E_CMC = True
                                .E_CPI = True
                                .E_CLM = True
                                .E_CSE = True
                                .T_NOT = True
                                .T_NOTP = True
                                .T_NOTCD = True
                                .T_NAV = True
                                .T_NOTR = True
                                .T_NOTRP = True
                                .T_NOTRN = True
                                .T_NOTRC = True
                                .T_NPT = True
                                .T_NPA = True
                                .T_NPR = True
                                .T_RF = True
                                .T_TRQ = True
                                .T_TF = True
                                .T_TIA = True
                                .T_TIM = True
                                .T_TDE = True
                                .T_PDI = True
                                .T_TDM = True
                                .T_TDMT = True
                                .T_TDR = True
                                .T_TDRT = True
                                .O_HHT = True
                                .O_HHMP = True
                                .O_HHMN = True
                                .O_HHMC = True
                            ' Preset 1: every flag off, the same as the starting state.
                            Case 1
                                .E_CM = False
                                .E_CMP = False
                                .E_CMCD = False
                                .E_CMC = False
                                .E_CPI = False
                                .E_CLM = False
                                .E_CSE = False
                                .T_NOT = False
                                .T_NOTP = False
                                .T_NOTCD = False
                                .T_NAV = False
                                .T_NOTR = False
                                .T_NOTRP = False
                                .T_NOTRN = False
                                .T_NOTRC = False
                                .T_NPT = False
                                .T_NPA = False
                                .T_NPR = False
                                .T_RF = False
                                .T_TRQ = False
                                .T_TF = False
                                .T_TIA = False
                                .T_TIM = False
                                .T_TDE = False
                                .T_PDI = False
                                .T_TDM = False
                                .T_TDMT = False
                                .T_TDR = False
                                .T_TDRT = False
                                .O_HHT = False
                                .O_HHMP = False
                                .O_HHMN = False
                                .O_HHMC = False
                            ' Preset 2: only the E_ group is on.
                            Case 2
                                .E_CM = True
                                .E_CMP = True
                                .E_CMCD = True
                                .E_CMC = True
                                .E_CPI = True
                                .E_CLM = True
                                .E_CSE = True
                                .T_NOT = False
                                .T_NOTP = False
                                .T_NOTCD = False
                                .T_NAV = False
                                .T_NOTR = False
                                .T_NOTRP = False
                                .T_NOTRN = False
                                .T_NOTRC = False
                                .T_NPT = False
                                .T_NPA = False
                                .T_NPR = False
                                .T_RF = False
                                .T_TRQ = False
                                .T_TF = False
                                .T_TIA = False
                                .T_TIM = False
                                .T_TDE = False
                                .T_PDI = False
                                .T_TDM = False
                                .T_TDMT = False
                                .T_TDR = False
                                .T_TDRT = False
                                .O_HHT = False
                                .O_HHMP = False
                                .O_HHMN = False
                                .O_HHMC = False
                            ' Preset 3: only the four O_ flags are on.
                            Case 3
                                .E_CM = False
                                .E_CMP = False
                                .E_CMCD = False
                                .E_CMC = False
                                .E_CPI = False
                                .E_CLM = False
                                .E_CSE = False
                                .T_NOT = False
                                .T_NOTP = False
                                .T_NOTCD = False
                                .T_NAV = False
                                .T_NOTR = False
                                .T_NOTRP = False
                                .T_NOTRN = False
                                .T_NOTRC = False
                                .T_NPT = False
                                .T_NPA = False
                                .T_NPR = False
                                .T_RF = False
                                .T_TRQ = False
                                .T_TF = False
                                .T_TIA = False
                                .T_TIM = False
                                .T_TDE = False
                                .T_PDI = False
                                .T_TDM = False
                                .T_TDMT = False
                                .T_TDR = False
                                .T_TDRT = False
                                .O_HHT = True
                                .O_HHMP = True
                                .O_HHMN = True
                                .O_HHMC = True
                            ' Preset 4: only the T_ flags from T_TRQ to T_TDRT are on.
                            Case 4
                                .E_CM = False
                                .E_CMP = False
                                .E_CMCD = False
                                .E_CMC = False
                                .E_CPI = False
                                .E_CLM = False
                                .E_CSE = False
                                .T_NOT = False
                                .T_NOTP = False
                                .T_NOTCD = False
                                .T_NAV = False
                                .T_NOTR = False
                                .T_NOTRP = False
                                .T_NOTRN = False
                                .T_NOTRC = False
                                .T_NPT = False
                                .T_NPA = False
                                .T_NPR = False
                                .T_RF = False
                                .T_TRQ = True
                                .T_TF = True
                                .T_TIA = True
                                .T_TIM = True
                                .T_TDE = True
                                .T_PDI = True
                                .T_TDM = True
                                .T_TDMT = True
                                .T_TDR = True
                                .T_TDRT = True
                                .O_HHT = False
                                .O_HHMP = False
                                .O_HHMN = False
                                .O_HHMC = False
                            ' Preset 5: only the T_ flags from T_NOT to T_NPR are on. T_RF is on
                            ' only in preset 0 and by name.
                            Case 5
                                .E_CM = False
                                .E_CMP = False
                                .E_CMCD = False
                                .E_CMC = False
                                .E_CPI = False
                                .E_CLM = False
                                .E_CSE = False
                                .T_NOT = True
                                .T_NOTP = True
                                .T_NOTCD = True
                                .T_NAV = True
                                .T_NOTR = True
                                .T_NOTRP = True
                                .T_NOTRN = True
                                .T_NOTRC = True
                                .T_NPT = True
                                .T_NPA = True
                                .T_NPR = True
                                .T_RF = False
                                .T_TRQ = False
                                .T_TF = False
                                .T_TIA = False
                                .T_TIM = False
                                .T_TDE = False
                                .T_PDI = False
                                .T_TDM = False
                                .T_TDMT = False
                                .T_TDR = False
                                .T_TDRT = False
                                .O_HHT = False
                                .O_HHMP = False
                                .O_HHMN = False
                                .O_HHMC = False
                            ' Tokens are matched without regard to case. Unknown names and numeric
                            ' tokens match nothing, and flags already set stay on. The hyphenated
                            ' names "TDM-T" and "TDR-T" map to T_TDMT and T_TDRT.
                            Case 6
                                Select Case RegString.ToUpper
                                    Case "CM"
                                        .E_CM = True
                                    Case "CMP"
                                        .E_CMP = True
                                    Case "CMCD"
                                        .E_CMCD = True
                                    Case "CMC"
                                        .E_CMC = True
                                    Case "CPI"
                                        .E_CPI = True
                                    Case "CLM"
                                        .E_CLM = True
                                    Case "CSE"
                                        .E_CSE = True
                                    Case "NOT"
                                        .T_NOT = True
                                    Case "NOTP"
                                        .T_NOTP = True
                                    Case "NOTCD"
                                        .T_NOTCD = True
                                    Case "NAV"
                                        .T_NAV = True
                                    Case "NOTR"
                                        .T_NOTR = True
                                    Case "NOTRP"
                                        .T_NOTRP = True
                                    Case "NOTRN"
                                        .T_NOTRN = True
                                    Case "NOTRC"
                                        .T_NOTRC = True
                                    Case "NPT"
                                        .T_NPT = True
                                    Case "NPA"
                                        .T_NPA = True
                                    Case "NPR"
                                        .T_NPR = True
                                    Case "RF"
                                        .T_RF = True
                                    Case "TRQ"
                                        .T_TRQ = True
                                    Case "TF"
                                        .T_TF = True
                                    Case "TIA"
                                        .T_TIA = True
                                    Case "TIM"
                                        .T_TIM = True
                                    Case "TDE"
                                        .T_TDE = True
                                    Case "PDI"
                                        .T_PDI = True
                                    Case "TDM"
                                        .T_TDM = True
                                    Case "TDM-T"
                                        .T_TDMT = True
                                    Case "TDR"
                                        .T_TDR = True
                                    Case "TDR-T"
                                        .T_TDRT = True
                                    Case "HHT"
                                        .O_HHT = True
                                    Case "HHMP"
                                        .O_HHMP = True
                                    Case "HHMN"
                                        .O_HHMN = True
                                    Case "HHMC"
                                        .O_HHMC = True
                                End Select
                        End Select
                    End With
                End While
            End If
            ' Called once, after all tokens are applied, including when nothing was read.
            VerificarMenuAnalises()
        End With
    End Sub
    ''' <summary>
    ''' Object counterpart of CarregarCliente, caching the record in RegObjecto and reloading only
    ''' when the code is empty or different.
    ''' </summary>
    Sub CarregarObjecto(ByVal Objecto As String)
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> Objecto Then
                .CodObjecto = Objecto
                ' The login entity's Tag picks the scope. "CenCusto" passes "I" and "Cliente"
                ' passes "E", each with the login code. With no code, or any other Tag, the lookup
                ' is done for the current user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            ' Refreshed on every call from the cached record, even when nothing was reloaded.
            CodEntidade.Tag = .CodObjecto
            CodEntidade.Text = .Texto.ToUpper
            ' Inactive objects are shown in grey and active ones in the normal text colour.
            CodEntidade.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' Same rule as for clients: with NObjectos set, the field is filled but parameters are
            ' not checked.
            If Not NObjectos Then
                VerificarParametro()
            End If
        End With
    End Sub
End Class
