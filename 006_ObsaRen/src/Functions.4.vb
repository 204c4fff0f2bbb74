' Carries out database updates and deletes and, for updates, writes an audit trail. BDActualizar
' may first ask for a change reason through the RegAlteracoesMot dialog. It then hands the real
' update to the three-argument BDActualizar. Only after that succeeds does it rebuild a readable
' UPDATE statement from the same parameters and insert it, with the record key, user and machine,
' into a per-table audit table through BDInserir. The RegLogAudit… fields keep what
' CalcularCódigoLogAudit returns for the log table just written, and BDDelete runs raw DELETE text
' on the JET (OleDb) or SQL (SqlClient) engine chosen by Properties.MotorBD.
Imports System.Data.Common
Imports System.Text.RegularExpressions

Partial Public Class Functions

    ''' <summary>
    ''' Returns True when the update ran and any required audit row was written. Returns False when
    ''' the reason dialog is not confirmed, the update fails or the audit insert fails. Condicao
    ''' must be exactly one key prefix followed by the key value, because it is both the WHERE
    ''' clause and the source of the logged key.
    ''' </summary>
    Public Function BDActualizar(ByVal Tabela As String, ByVal Parametro() As Param, ByVal Condicao As String,
                                 ByVal Utilizador As Parametros.Funcionario) As Boolean
        ' Text key taken from Condicao for the tables whose key is a quoted code. It stays empty
        ' for the other tables.
        Dim CodTabela As String = String.Empty
        ' Numeric key taken from Condicao for Biblioteca and Fichas. It stays 0 otherwise.
        Dim UltPlnMan As Double = 0
        ' The reason dialog is created on every call but shown only for three tables. Using
        ' disposes it on every exit, including the early Returns. Its Motivo text is read when the
        ' audit row is built, so it must live until then.
        Using F As New RegAlteracoesMot With {.Produto = Produto}
        ' Holds the rebuilt UPDATE text saved as the audit description. It is never executed here.
        Dim Condicão As String = String.Empty
        Dim Propriedades As New Properties With {.Produto = Produto}
        Dim RegAlteracoes As RegAlteracoes = Propriedades.RegAlteracoes
        Dim AUDITAção As Boolean = False
        ' Only Biblioteca, Fichas and Funcionario ask for a reason, and only when MotAlteracoes is
        ' on. Closing the dialog with anything but OK skips the update and returns False.
        If (Tabela = "Biblioteca" Or Tabela = "Fichas" Or Tabela = "Funcionario") AndAlso RegAlteracoes.MotAlteracoes Then
            If F.ShowDialog = DialogResult.OK Then
                AUDITAção = True
            End If
        Else
            ' Every other table, and those three when no reason is required, go straight to the
            ' update.
            AUDITAção = True
        End If
        If AUDITAção Then
            ' The three-argument overload performs the actual update. Auditing follows only if it
            ' reports success.
            If BDActualizar(Tabela, Parametro, Condicao) Then
                ' Audit rows are written only for products AWW, IWW and MWW, and only when change
                ' recording is on.
                If (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") AndAlso RegAlteracoes.RegAlteracoes Then
                    If Tabela = "Biblioteca" Then
                        ' Strips the prefix and converts what remains to a number. For example,
                        ' "UltPlnMan = 42" leaves "42", which becomes 42. Any other text in the
                        ' condition must still convert.
                        UltPlnMan = Condicao.Replace("UltPlnMan = ", "")
                    ElseIf Tabela = "Fichas" Then
                        ' Fichas is keyed by UltAptFic, but the number is kept in the same
                        ' UltPlnMan variable and later written to the UltAptFic log column.
                        UltPlnMan = Condicao.Replace("UltAptFic = ", "")
                    ElseIf Tabela = "Objectos" Then
                        ' Removes the prefix, then every apostrophe. For example, "CodObjeto =
                        ' 'B-07'" becomes "B-07'" and then "B-07". The same pattern is used for
                        ' each quoted-code table below.
                        CodTabela = Condicao.Replace("CodObjeto = '", "").Replace("'", "")
                    ElseIf Tabela = "Calibra" Then
                        CodTabela = Condicao.Replace("CodOrdClb = '", "").Replace("'", "")
                    ElseIf Tabela = "Funcionario" Then
                        CodTabela = Condicao.Replace("CodFunCnr = '", "").Replace("'", "")
                    ElseIf Tabela = "ParamLeitura" Then
                        CodTabela = Condicao.Replace("CodPonto_ = '", "").Replace("'", "")
                    ElseIf Tabela = "Sistemas" Then
                        CodTabela = Condicao.Replace("CodSistem = '", "").Replace("'", "")
                    ElseIf Tabela = "TipManut" Then
                        CodTabela = Condicao.Replace("CodTipMan = '", "").Replace("'", "")
                    ElseIf Tabela = "TipObjeto" Then
                        CodTabela = Condicao.Replace("CodTipObj = '", "").Replace("'", "")
                    ElseIf Tabela = "TipTrabalho" Then
                        CodTabela = Condicao.Replace("CodTipTrb = '", "").Replace("'", "")
                    End If
                    ' Builds "UPDATE table SET …" from the parameters so the log shows the values
                    ' that were written. Parameters of any DbType not handled below add no text.
                    Condicão = "UPDATE " & Tabela & " SET "
                    For Each param In Parametro
                        If param.Tipo = DbType.Double Then
                            If IsNumeric(param.Valor) Then
                                ' Formats with the invariant culture so 3.5 is logged as "3.5" and
                                ' not "3,5" on a comma-decimal system. Non-numeric values are
                                ' logged as NULL.
                                Condicão &= param.Campo & " = " & CType(param.Valor, Double).ToString(Globalization.CultureInfo.InvariantCulture) & " "
                            Else
                                Condicão &= param.Campo & " = NULL "
                            End If
                        ElseIf param.Tipo = DbType.Boolean Then
                            ' DBNull and empty values become NULL. Anything else is converted to
                            ' Boolean first.
                            If (IsDBNull(param.Valor) OrElse String.IsNullOrEmpty(param.Valor)) Then
                                Condicão &= param.Campo & " = NULL "
                            Else
                                ' Convert.ToInt32 turns True into 1 and False into 0, so an entry
                                ' reads like "Activo = 1".
                                Condicão &= param.Campo & " = " & Convert.ToInt32(CType(param.Valor,
                                                                                        Boolean)) & " "
                            End If
                        ElseIf param.Tipo = DbType.DateTime Then
                            ' DBNull, empty text, Nothing and text that is not a date all end up
                            ' as NULL.
                            If IsDBNull(param.Valor) Then
                                Condicão &= param.Campo & " = NULL "
                            Else
                                If String.IsNullOrEmpty(param.Valor) Or param.Valor Is Nothing Then
                                    Condicão &= param.Campo & " = NULL "
                                Else
                                    If IsDate(param.Valor) Then
                                        Try
                                            ' Nothing for a Date is 1/1/0001 00:00, so that
                                            ' default date is logged as NULL rather than as a
                                            ' date.
                                            If CDate(param.Valor) <> Nothing Then
                                                ' When MotorBD is neither JET nor SQL, no assignment
                                                ' is added for this field. The separator below is
                                                ' still appended.
                                                If Propriedades.MotorBD = "JET" Then
                                                    ' JET (Access) dates begin in year 100, so earlier
                                                    ' values are logged as 1/1/0100.
                                                    If Date.Parse(param.Valor) < #1/1/0100# Then
                                                        Condicão &= param.Campo & " = " & _
                                                                    FData(#1/1/0100#) & " "
                                                    Else
                                                        Condicão &= param.Campo & " = " & _
                                                                    FData(Date.Parse(param.Valor)) & " "
                                                    End If
                                                ElseIf Propriedades.MotorBD = "SQL" Then
                                                    ' The SQL Server datetime type begins at 1/1/1753,
                                                    ' so earlier values are logged as that date.
                                                    If Convert.ToDateTime(param.Valor) < #1/1/1753# Then
                                                        Condicão &= param.Campo & " = " & _
                                                                    FData(#1/1/1753#) & " "
                                                    Else
                                                        Condicão &= param.Campo & " = " & _
                                                                    FData(Convert.ToDateTime(param.Valor)) & " "
                                                    End If
                                                End If
                                            Else
                                                Condicão &= param.Campo & " = NULL "
                                            End If
                                        Catch ex As Exception
                                            ' Any conversion failure here logs the field as NULL
                                            ' instead of stopping the audit.
                                            Condicão &= param.Campo & " = NULL "
                                        End Try
                                    Else
                                        Condicão &= param.Campo & " = NULL "
                                    End If
                                End If
                            End If
                        ElseIf param.Tipo = DbType.String Then
                            ' DBNull gives NULL, while an empty string is kept as an empty
                            ' literal, so the log tells the two apart.
                            If IsDBNull(param.Valor) Then
                                Condicão &= param.Campo & " = NULL "
                            ElseIf String.IsNullOrEmpty(param.Valor) Then
                                Condicão &= param.Campo & " = '' "
                            Else
                                Condicão &= param.Campo & " = '" & param.Valor.ToString.Trim & "' "
                            End If
                        End If
                        ' Array.IndexOf finds the current parameter's position. Every parameter
                        ' but the last has its trailing space trimmed and ", " added, so A = 1 and
                        ' B = 'x' give "SET A = 1, B = 'x' ". The last keeps its space, which
                        ' separates it from WHERE.
                        If Array.IndexOf(Parametro, param) = Parametro.Length - 1 Then
                        Else
                            Condicão = Condicão.TrimEnd() & ", "
                        End If
                    Next
                    ' With an empty condition, the description ends after the last assignment.
                    If Not String.IsNullOrEmpty(Condicao) Then
                        Condicão &= "WHERE " & Condicao
                    End If
                    ' Each audited table has its own log table. Only Biblioteca, Fichas and
                    ' Funcionario record the reason in ObsOpecao, taken from the dialog when
                    ' MotAlteracoes is on.
                    If Tabela = "Biblioteca" Then
                        ' Operation code "U" marks an update. LogVersao is computed by
                        ' CalcularCodigoLogAuditVer from the table name and the numeric key.
                        If BDInserir("LogAuditBiblioteca",
                                     {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "UltPlnMan", .Tipo = DbType.Double,
                                                      .Valor = UltPlnMan},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela,
                                                                                         UltPlnMan)},
                                      New Param With {.Campo = "ObsOpecao", .Tipo = DbType.String,
                                                      .Valor = If(RegAlteracoes.MotAlteracoes,
                                                                  F.Motivo.Text, "")}}) Then
                            ' Keeps the code computed for the log table in the matching field.
                            ' When the insert fails, control reaches Return False even though the
                            ' update has already run.
                            RegLogAuditBiblioteca = CalcularCódigoLogAudit("LogAuditBiblioteca")
                            Return True
                        End If
                    ElseIf Tabela = "Fichas" Then
                        ' Same row layout as Biblioteca, except the numeric key goes into the
                        ' UltAptFic column.
                        If BDInserir("LogAuditFichas",
                                     {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "UltAptFic", .Tipo = DbType.Double,
                                                      .Valor = UltPlnMan},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela,
                                                                                         UltPlnMan)},
                                      New Param With {.Campo = "ObsOpecao", .Tipo = DbType.String,
                                                      .Valor = If(RegAlteracoes.MotAlteracoes,
                                                                  F.Motivo.Text, "")}}) Then
                            RegLogAuditFichas = CalcularCódigoLogAudit("LogAuditFichas")
                            Return True
                        End If
                    ElseIf Tabela = "Funcionario" Then
                        ' The Funcionario code taken from the condition is logged in the CodUser
                        ' column, separately from CodFunCnr, which holds the acting user.
                        If BDInserir("LogAuditFuncionario",
                                     {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "CodUser", .Tipo = DbType.String,
                                                      .Valor = CodTabela},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela, CodTabela)},
                                      New Param With {.Campo = "ObsOpecao", .Tipo = DbType.String,
                                                      .Valor = If(RegAlteracoes.MotAlteracoes,
                                                                  F.Motivo.Text, "")}}) Then
                            RegLogAuditFuncionario = CalcularCódigoLogAudit("LogAuditFuncionario")
                            Return True
                        End If
                    ElseIf Tabela = "Objectos" Or Tabela = "Calibra" Then
                        ' Objectos and Calibra share LogAudit. CodTabela names the source table.
                        ' The key fills only the column for that table and the other gets an empty
                        ' string. No reason is recorded.
                        If BDInserir("LogAudit",
                                     {New Param With {.Campo = "CodTabela", .Tipo = DbType.String,
                                                      .Valor = Tabela},
                                      New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "CodObjeto", .Tipo = DbType.String,
                                                      .Valor = If(Tabela = "Objectos", CodTabela, "")},
                                      New Param With {.Campo = "CodOrdClb", .Tipo = DbType.String,
                                                      .Valor = If(Tabela = "Calibra", CodTabela, "")},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela,
                                                                                         CodTabela)}}) Then
                            RegLogAudit = CalcularCódigoLogAudit("LogAudit")
                            Return True
                        End If
                    ElseIf Tabela = "ParamLeitura" Then
                        ' ParamLeitura keys are logged in CodPonto_.
                        If BDInserir("LogAuditParamLeitura",
                                     {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "CodPonto_", .Tipo = DbType.String,
                                                      .Valor = CodTabela},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela,
                                                                                         CodTabela)}}) Then
                            RegLogAuditParamLeitura = CalcularCódigoLogAudit("LogAuditParamLeitura")
                            Return True
                        End If
                    ElseIf Tabela = "Sistemas" Then
                        ' Sistemas keys are logged in CodSistem.
                        If BDInserir("LogAuditSistemas",
                                     {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "CodSistem", .Tipo = DbType.String,
                                                      .Valor = CodTabela},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela, CodTabela)}}) Then
                            RegLogAuditSistemas = CalcularCódigoLogAudit("LogAuditSistemas")
                            Return True
                        End If
                    ElseIf Tabela = "TipObjeto" Then
                        ' TipObjeto keys are logged in CodTipObj, and the result goes to the field
                        ' spelled RegLogAuditTipObjecto.
                        If BDInserir("LogAuditTipObjeto",
                                     {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                                      New Param With {.Campo = "DscOpecao", .Tipo = DbType.String,
                                                      .Valor = Condicão},
                                      New Param With {.Campo = "CodTipObj", .Tipo = DbType.String,
                                                      .Valor = CodTabela},
                                      New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                                      .Valor = Utilizador.CodFuncionario},
                                      New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                                      .Valor = My.Computer.Name},
                                      New Param With {.Campo = "LogURName", .Tipo = DbType.String,
                                                      .Valor = My.User.Name},
                                      New Param With {.Campo = "LogData", .Tipo = DbType.DateTime,
                                                      .Valor = Now},
                                      New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                                      .Valor = CalcularCodigoLogAuditVer(Tabela, CodTabela)}}) _
                        Then
                            RegLogAuditTipObjecto = CalcularCódigoLogAudit("LogAuditTipObjeto")
                            Return True
                        End If
                    ElseIf Tabela = "TipManut" Or Tabela = "TipTrabalho" Then
                        ' TipManut and TipTrabalho share LogAuditTipTrabalho. The key goes into
                        ' CodTipMan or CodTipTrb depending on the table, and the other column gets
                        ' an empty string.
                        If BDInserir("LogAuditTipTrabalho",
                            {New Param With {.Campo = "CodOpecao", .Tipo = DbType.String, .Valor = "U"},
                             New Param With {.Campo = "DscOpecao", .Tipo = DbType.String, .Valor = Condicão},
                             New Param With {.Campo = "CodTipMan", .Tipo = DbType.String,
                                             .Valor = If(Tabela = "TipManut", CodTabela, "")},
                             New Param With {.Campo = "CodTipTrb", .Tipo = DbType.String,
                                             .Valor = If(Tabela = "TipTrabalho", CodTabela, "")},
                             New Param With {.Campo = "CodFunCnr", .Tipo = DbType.String,
                                             .Valor = Utilizador.CodFuncionario},
                             New Param With {.Campo = "LogPCName", .Tipo = DbType.String,
                                             .Valor = My.Computer.Name},
                             New Param With {.Campo = "LogURName", .Tipo = DbType.String, .Valor = My.User.Name},
                             New Param With {.Campo = "LogData", .Tipo = DbType.DateTime, .Valor = Now},
                             New Param With {.Campo = "LogVersao", .Tipo = DbType.Double,
                                             .Valor = CalcularCodigoLogAuditVer(Tabela, CodTabela)}}) Then
                            RegLogAuditTipTrabalho = CalcularCódigoLogAudit("LogAuditTipTrabalho")
                            Return True
                        End If
                    Else
                        ' The update succeeded, but this table has no log table, so True is
                        ' returned without an audit row.
                        Return True
                    End If
                Else
                    ' The update succeeded, and this product or setting needs no audit row.
                    Return True
                End If
            End If
        End If
        ' Reached when the reason dialog is cancelled, the update fails, or the audit insert
        ' fails.
        Return False
        End Using
    End Function

    ''' <summary>
    ''' Runs the given DELETE text as is. Returns True when it runs without an exception, however
    ''' many rows it removes, and False after showing the error.
    ''' </summary>
    Public Function BDDelete(ByVal Command As String) As Boolean
        Dim Provider As String = String.Empty
        Dim dbCon As IDbConnection = Nothing
        Dim Properties As New Properties With {.Produto = Produto}
        Dim cmd As IDbCommand
        Dim da As IDbDataAdapter = Nothing
        ' Matches a whole single-quoted literal, including doubled quotes, so 'O''Neil' is one
        ' match and not two.
        Dim InputLiteral As Regex = New Regex("('([^']|'')*')")
        ' Picks the provider's invariant name from the engine setting. OleDb serves JET and
        ' SqlClient serves SQL Server.
        If Properties.MotorBD = "JET" Then
            Provider = "System.Data.OleDb"
        ElseIf Properties.MotorBD = "SQL" Then
            Provider = "System.Data.SqlClient"
        End If
        ' GetFactory runs before the Try, so a failure to resolve the provider reaches the caller
        ' instead of the error dialog.
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(Provider)
        dbCon = factory.CreateConnection
        ' The connection string comes from the same Properties instance that chose the engine, so
        ' both refer to one database.
        dbCon.ConnectionString = Properties.Conexão
        cmd = factory.CreateCommand
        cmd.CommandType = CommandType.Text
        If Properties.MotorBD = "JET" Then
            cmd.CommandText = Command
        ElseIf Properties.MotorBD = "SQL" Then
            ' Prefixes every literal with N so SQL Server reads it as Unicode. For example, "WHERE
            ' C = 'Ação'" becomes "WHERE C = N'Ação'", which keeps accented characters intact.
            cmd.CommandText = InputLiteral.Replace(Command, Function(M As Match) "N" & M.Groups(0).Value)
        End If
        cmd.Connection = dbCon
        da = factory.CreateDataAdapter
        ' The adapter only holds the command. It is executed directly with ExecuteNonQuery, and no
        ' DataSet is involved.
        da.DeleteCommand = cmd
        Try
            dbCon.Open()
            da.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' On any failure from opening the connection or executing the command, GUIDRegisto is
            ' cleared, the message is shown in a modal Erro dialog that is then disposed, and
            ' False is returned.
            Properties.GUIDRegisto = ""
            With New Erro() With {.Produto = Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
                .Dispose()
            End With
            Return False
        Finally
            ' The Finally block also runs after the Return in Catch, so the connection is closed
            ' on both success and failure.
            dbCon.Close()
        End Try
        Return True
    End Function

End Class
