' Shows registration reminders for demo licences and rebuilds the filters used to list purchase
' requests, both as members of the main form. VerificarExpressRegistoVersoes measures the gap
' between the licence end date and the licensing end date and picks one of four day bands. For
' that band it shows a message and opens a registration link, then records a flag under the
' current user's registry key. VerificarPedidosCompra pauses PedCompra's timer and resets its
' state. It then builds a database condition and a matching report-formula condition from the
' logged-in entity, the user's assigned entities and systems, and the view mode, and restarts the
' timer. Both methods read shared state from Licenciamento, Utilizador, LoginEntidade and
' Propriedades instead of taking parameters.
Option Explicit On

Imports Microsoft.Win32
Imports GalteTra
Imports ObsaRen
Imports WinCtrl
Imports WinCtrl.WinControls
Imports WinCtrl.WinControls.WinTextBox

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each band's reminder appears at most once per user, because the band's flag is written after
    ''' the check whatever the user did. Only one band runs per call, since the ranges are tested in
    ''' an ElseIf chain.
    ''' </summary>
    Public Sub VerificarExpressRegistoVersoes()
        ' Cleared only when the current band's registry flag already holds 1; it is never set
        ' back, which is enough because only one band branch runs.
        Dim Continuar As Boolean = True
        ' Stays 0 when the difference exceeds 365 days, so the message then reports zero days.
        Dim RestamDias As Integer = 0
        Dim Difference As TimeSpan
        Dim MsgVazio As String = String.Empty

        ' Trim and ToUpper make the prefix test ignore surrounding spaces and letter case in the
        ' stored key; any other key skips the whole check and leaves the registry untouched.
        If Licenciamento.ChaveLicenciamento.Trim.ToUpper.StartsWith("SCMGDEMO") Then
            ' Opened writable because each band branch writes its flag back; the key is closed at
            ' the end of this block.
            Dim RegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, True)

            ' Subtracting two dates yields a TimeSpan; only the date part of DataFimLicenciamento
            ' is used, so its time of day does not change the count.
            Difference = PrdLicenciado.DataLicFim - DataFimLicenciamento.Date
            If 365.0 - Difference.TotalDays >= 0.0 Then
                ' Example: a difference of 200 days gives 365 - 200 = 165 remaining days; the
                ' Double result is rounded to Integer on assignment.
                RestamDias = 365 - Difference.TotalDays
            End If

            ' Only these three product codes build a message; for any other code MsgVazio stays
            ' empty and the dialog shows just the second text.
            Select Case Produto
                Case "AWWE" : MsgVazio = Funções.LoadString("F3814") & " " & RestamDias & " " & Funções.LoadString("F3836").ToLower & "."
                Case "IWWE" : MsgVazio = Funções.LoadString("F3815") & " " & RestamDias & " " & Funções.LoadString("F3836").ToLower & "."
                Case "MWWE" : MsgVazio = Funções.LoadString("F3816") & " " & RestamDias & " " & Funções.LoadString("F3836").ToLower & "."
            End Select


            ' Bands are tested from the largest difference down. For example, 200 days lands here
            ' and uses flag ini_reg1 with the three-month link, while 100 days falls through to
            ' the next branch.
            If Difference.TotalDays >= 186.0 And Difference.TotalDays <= 275.0 Then
                'Registado nos últimos 3 Meses
                If RegKey.GetValue("ini_reg1") IsNot Nothing Then If RegKey.GetValue("ini_reg1") = 1 Then Continuar = False
                ' A missing value, or any value other than 1, leaves Continuar True, so the
                ' message appears the first time this band is reached.
                If Continuar Then
                    ' SystemModal keeps the box above other windows; the call blocks until the
                    ' user closes it, and only then is the link opened.
                    MsgBox(MsgVazio & Environment.NewLine & Environment.NewLine & Funções.LoadString("F3817"), MsgBoxStyle.SystemModal, Funções.LoadString("F0020"))
                    ' A failure to open the link is swallowed, so the flag below is still written
                    ' and the key still gets closed.
                    Try
                        Process.Start(Propriedades.LinkRegisto3Meses)
                    Catch ex As Exception

                    End Try
                End If
                ' Written whether or not the message was shown, marking this band as handled for
                ' this user.
                RegKey.SetValue("ini_reg1", 1)
            ElseIf Difference.TotalDays >= 96.0 And Difference.TotalDays <= 185.0 Then
                'Registado nos últimos 6 Meses
                If RegKey.GetValue("ini_reg2") IsNot Nothing Then If RegKey.GetValue("ini_reg2") = 1 Then Continuar = False
                ' Same pattern as the first band, keyed by ini_reg2 and its own link.
                If Continuar Then
                    MsgBox(MsgVazio & Environment.NewLine & Environment.NewLine & Funções.LoadString("F3817"), MsgBoxStyle.SystemModal, Funções.LoadString("F0020"))
                    Try
                        Process.Start(Propriedades.LinkRegisto6Meses)
                    Catch ex As Exception

                    End Try
                End If
                RegKey.SetValue("ini_reg2", 1)
            ElseIf Difference.TotalDays > 6.0 And Difference.TotalDays <= 95.0 Then
                'Registado nos últimos 9 Meses
                If RegKey.GetValue("ini_reg3") IsNot Nothing Then If RegKey.GetValue("ini_reg3") = 1 Then Continuar = False
                ' Same pattern, keyed by ini_reg3 and the nine-month link.
                If Continuar Then
                    MsgBox(MsgVazio & Environment.NewLine & Environment.NewLine & Funções.LoadString("F3817"), MsgBoxStyle.SystemModal, Funções.LoadString("F0020"))
                    Try
                        Process.Start(Propriedades.LinkRegisto9Meses)
                    Catch ex As Exception

                    End Try
                End If
                RegKey.SetValue("ini_reg3", 1)
            ElseIf Difference.TotalDays >= 0.0 And Difference.TotalDays <= 5.0 Then
                'Registado nos últimos 12 Meses
                If RegKey.GetValue("ini_reg4") IsNot Nothing Then If RegKey.GetValue("ini_reg4") = 1 Then Continuar = False
                ' Last band, for differences from 0 to 5 days, flagged with ini_reg4.
                If Continuar Then
                    MsgBox(MsgVazio & Environment.NewLine & Environment.NewLine & Funções.LoadString("F3817"), MsgBoxStyle.SystemModal, Funções.LoadString("F0020"))
                    Try
                        Process.Start(Propriedades.LinkRegisto12Meses)
                    Catch ex As Exception

                    End Try
                End If
                RegKey.SetValue("ini_reg4", 1)
            End If
            ' Reached after any band or none, so the key is released even when no flag was
            ' written.
            RegKey.Close()
        End If
    End Sub
    ''' <summary>
    ''' Both condition strings are rebuilt from scratch on each call. The SQL one uses table.column
    ''' names with IS NULL, while the print one uses {Table.Field} with IsNull, so any change to a
    ''' filter has to be made in both.
    ''' </summary>
    Public Sub VerificarPedidosCompra()
        ' Collects the WHERE clause for the Objectos subquery that is appended to
        ' CondLoginEntidade at the end.
        Dim Condição As String = String.Empty

        With PedCompra
            ' The timer is stopped before the state is reset and restarted only as the last step,
            ' so no tick falls between the partly built strings.
            .TPedidos.Stop()
            .LimparFiltro()
            .CarregamentoPedidos = "Principal"
            .VerificarCondPedidos(False)

            ' Both conditions start empty and everything below is appended with &=, so without
            ' this reset the filters from earlier calls would pile up.
            .CondLoginEntidade = ""
            .CondImpLoginEntidade = ""
            ' The new-request collection is emptied and the first-time flag raised on every call,
            ' not only the first.
            .CarregarNovosPedidos = True
            .NovosPedidos.Clear()

            .PrimeiraVez = True

            ' An explicit login entity takes priority over the user's assigned entities. Example:
            ' Tag 'CenCusto' with code '01' keeps lines of type 'I' whose cost centre equals '01',
            ' matches the pattern built from '01.', or is null or blank.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                .CondLoginEntidade = "AND ItReqCompra.FlgTipEnt = 'I' AND " & _
                                        "(ItReqCompra.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR " & _
                                         "ItReqCompra.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "' OR " & _
                                         "ItReqCompra.CodCenCst IS NULL OR ItReqCompra.CodCenCst = '') "
                ' Same rule in report-formula form, using ToChildTreePrint in place of ToChildTree
                ' for the pattern.
                .CondImpLoginEntidade = "AND {ItReqCompra.FlgTipEnt} = 'I' AND " & _
                                        "({ItReqCompra.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR " & _
                                         "{ItReqCompra.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "' OR " & _
                                         "IsNull({ItReqCompra.CodCenCst}) OR {ItReqCompra.CodCenCst} = '') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                ' A client selection has no child pattern, only an exact match plus null or blank
                ' codes.
                .CondLoginEntidade = "AND ItReqCompra.FlgTipEnt = 'E' AND " & _
                                        "(ItReqCompra.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR " & _
                                         "ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '') "
                .CondImpLoginEntidade = "AND {ItReqCompra.FlgTipEnt} = 'E' AND " & _
                                        "({ItReqCompra.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR " & _
                                         "IsNull({ItReqCompra.CodCliNte}) OR {ItReqCompra.CodCliNte} = '') "
            ElseIf Utilizador.NroEntidades <> 0 Then
                ' Type 'I' limits to the user's cost centres, 'E' to the user's clients and 'A' to
                ' either; any other type adds no entity filter.
                If Utilizador.TipoEntidade = "I" Then
                    ' In the SQL form, membership comes from a subquery on CencustoFunc keyed by
                    ' the employee code.
                    .CondLoginEntidade = "AND ItReqCompra.FlgTipEnt = 'I' AND " & _
                                        "(ItReqCompra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                         "ItReqCompra.CodCenCst IS NULL OR ItReqCompra.CodCenCst = '') "
                    ' Instead of a subquery, the print form compares the joined CencustoFunc row's
                    ' employee code, and only for lines with a non-blank cost centre.
                    .CondImpLoginEntidade = "AND {ItReqCompra.FlgTipEnt} = 'I' AND " & _
                                            "((Not IsNull({ItReqCompra.CodCenCst}) AND {ItReqCompra.CodCenCst} <> '' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                            "IsNull({ItReqCompra.CodCenCst}) OR {ItReqCompra.CodCenCst} = '') "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    ' Client membership reads CodForNcd from ClienteFunc and compares it with the
                    ' line's CodCliNte.
                    .CondLoginEntidade = "AND ItReqCompra.FlgTipEnt = 'E' AND " & _
                                        "(ItReqCompra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                         "ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '') "
                    .CondImpLoginEntidade = "AND {ItReqCompra.FlgTipEnt} = 'E' AND " & _
                                            "((Not IsNull({ItReqCompra.CodCliNte}) AND {ItReqCompra.CodCliNte} <> '' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                            "IsNull({ItReqCompra.CodCliNte}) OR {ItReqCompra.CodCliNte} = '') "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    ' Type 'A' drops the FlgTipEnt test and ORs the cost-centre and client
                    ' conditions, so a line passes if either side matches or is blank.
                    .CondLoginEntidade = "AND (ItReqCompra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                         "ItReqCompra.CodCenCst IS NULL OR ItReqCompra.CodCenCst = '' OR " & _
                                         "ItReqCompra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                         "ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '') "
                    .CondImpLoginEntidade = "AND ((" & _
                                            "(Not IsNull({ItReqCompra.CodCenCst}) AND {ItReqCompra.CodCenCst} <> '' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                            "IsNull({ItReqCompra.CodCenCst}) OR {ItReqCompra.CodCenCst} = '') OR (" & _
                                            "(Not IsNull({ItReqCompra.CodCliNte}) AND {ItReqCompra.CodCliNte} <> '' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                            "IsNull({ItReqCompra.CodCliNte}) OR {ItReqCompra.CodCliNte} = '')) "
                End If
            End If
            ' The systems filter does not depend on the entity branches; it is appended whenever
            ' the user has assigned systems.
            If Utilizador.NroSistemas <> 0 Then
                .CondLoginEntidade &= "AND (ItReqCompra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                         "ItReqCompra.CodSistem IS NULL OR ItReqCompra.CodSistem = '') "
                .CondImpLoginEntidade &= "AND ((Not IsNull({ItReqCompra.CodSistem}) AND {ItReqCompra.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                         "IsNull({ItReqCompra.CodSistem}) OR {ItReqCompra.CodSistem} = '') "
            End If

            ' Condição is started here according to the view mode; the boolean literals differ by
            ' engine, True for JET and 1 for SQL.
            If ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE Objectos.FlgActivo = True AND " & _
                                "Objectos.ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE Objectos.FlgActivo = 1 AND " & _
                                "Objectos.ObjEime__ = 1 "
                End If
                ' Opens a parenthesis that stays open through the object filters below and is
                ' closed by the final OR clause.
                .CondImpLoginEntidade &= "AND (" & _
                                         "(Not IsNull({ItReqCompra.CodObjeto}) AND {ItReqCompra.CodObjeto} <> '' AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True) "
            ElseIf ModoVisualizacao = "Parque" Then
                ' 'Parque' checks only the active flag, without ObjEime__ or ObjFrota_.
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE Objectos.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE Objectos.FlgActivo = 1 "
                End If
                .CondImpLoginEntidade &= "AND (" & _
                                         "(Not IsNull({ItReqCompra.CodObjeto}) AND {ItReqCompra.CodObjeto} <> '' AND {Objectos.FlgActivo} = True) "
            ElseIf ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Condição = "WHERE Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
                End If
                .CondImpLoginEntidade &= "AND (" & _
                                         "(Not IsNull({ItReqCompra.CodObjeto}) AND {ItReqCompra.CodObjeto} <> '' AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True) "
            End If

            ' The same entity rules are applied to the objects themselves, but without the
            ' null-or-blank alternatives, so an object has to match the selection.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Condição &= "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR " & _
                                                              "Objectos.CodCenCSt LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "

                .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR " & _
                                                                                                     "{Objectos.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Condição &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "

                .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            ElseIf Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then
                    Condição &= "AND Objectos.FlgTipEnt = 'I' AND Objectos.CodCenCst IN " & _
                                 "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    ' The object part uses the _1 table names, separate from the CencustoFunc name
                    ' used for the request line, so the two tests point at distinct table
                    ' references in the report.
                    .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'I' AND " & _
                                            "{CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    Condição &= "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte IN " & _
                                 "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    .CondImpLoginEntidade &= "AND {Objectos.FlgTipEnt} = 'E' AND " & _
                                            "{ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    ' Type 'A' keeps objects whose cost centre or client belongs to the user.
                    Condição &= "AND (Objectos.CodCenCst IN " & _
                                     "(SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR " & _
                                 "Objectos.CodCliNte IN " & _
                                     "(SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                    .CondImpLoginEntidade &= "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR " & _
                                            "{ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If
            End If
            If Utilizador.NroSistemas <> 0 Then
                ' Objects must belong to one of the user's systems; unlike the request-line
                ' filter, blank system codes are not accepted here.
                Condição &= "AND Objectos.CodSistem IN " & _
                             "(SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                .CondImpLoginEntidade &= "AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            End If
            ' Wraps Condição into a subquery: a request line passes if its object meets the object
            ' filter or if it has no object at all.
            .CondLoginEntidade &= "AND (ItReqCompra.CodObjeto IN " & _
                                        "(SELECT Objectos.CodObjeto " & _
                                        "FROM Objectos " & Condição & ") OR " & _
                                     "ItReqCompra.CodObjeto IS NULL OR " & _
                                     "ItReqCompra.CodObjeto ='') "
            ' Adds the no-object alternative and the closing parenthesis that pairs with the one
            ' opened in the view-mode block.
            .CondImpLoginEntidade &= "OR IsNull({ItReqCompra.CodObjeto}) OR {ItReqCompra.CodObjeto} = '') "

            ' Restarted only after both conditions are complete.
            .TPedidos.Start()
        End With
    End Sub
End Class
