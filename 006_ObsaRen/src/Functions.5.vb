' Runs deletes that may ask the user for a reason and then writes an audit row, and runs inserts
' either from raw SQL or from an array of Param field descriptors. BDDelete(Command, Utilizador)
' may show a reason dialog and runs the delete through the one-argument BDDelete. It then reads
' the deleted key out of the command text and passes a filled Param array to BDInserir, which
' builds a parameterised INSERT. Both BDInserir overloads choose the ADO.NET provider from
' Properties.MotorBD and open a new connection on each call. On failure they show the error in the
' Erro dialog and return False, and they close the connection in every case.
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Permissions
Imports ObsaRen.Parametros

Partial Public Class Functions

    ''' <summary>
    ''' Returns True when the delete succeeds and, where auditing applies, the audit row is written
    ''' too. Returns False when the user cancels the reason dialog, the delete fails or the audit
    ''' insert fails. The delete runs before the audit insert, so a False from the audit step means
    ''' the row is already gone.
    ''' </summary>
    Public Function BDDelete(Command As String, Utilizador As Funcionario) As Boolean
        Dim Codigo As String = String.Empty
        Dim Aux As Double = 0
        ' The reason dialog is created for every call, but only some tables show it. The Using
        ' block keeps it alive until the end, so M.Motivo.Text can still be read after the delete
        ' when the audit parameters are built.
        Using M As New RegAlteracoesMot With {.Produto = Produto}
        ' RegA supplies two flags read below: MotAlteracoes decides whether a reason is asked for
        ' and stored, and RegAlteracoes decides whether an audit row is written at all.
        Dim RegA As RegAlteracoes = New Properties With {.Produto = Produto}.RegAlteracoes
        Dim Cont As Boolean = False
        Dim Tabela As String = String.Empty

        ' Only deletes from Biblioteca, Fichas and Funcionario can prompt for a reason. If the
        ' user closes the dialog with anything other than OK, Cont stays False and the method
        ' falls through to return False without deleting anything.
        If (Command.StartsWith("DELETE FROM Biblioteca") Or Command.StartsWith("DELETE FROM Fichas") Or Command.StartsWith("DELETE FROM Funcionario")) AndAlso RegA.MotAlteracoes Then
            If M.ShowDialog() = DialogResult.OK Then
                Cont = True
            End If
        Else
            Cont = True
        End If

        If Cont Then

            ' The audit row is written only after this one-argument BDDelete returns True. If it
            ' returns False, control goes straight to the final False.
            If BDDelete(Command) Then

                ' Auditing applies only to the product codes AWW, IWW and MWW, and only when
                ' RegAlteracoes is set. For any other product the delete's success is returned as
                ' is, with no log row.
                If (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") AndAlso RegA.RegAlteracoes Then

                    ' The key is everything after the table's fixed WHERE prefix, so the command
                    ' must contain that exact clause, spacing included, as its last part. Anything
                    ' that follows the clause would become part of the key.
                    If Command.StartsWith("DELETE FROM Biblioteca") Then
                        Tabela = "Biblioteca"
                        ' Numeric key example: "DELETE FROM Biblioteca WHERE UltPlnMan = 42"
                        ' leaves "42", which is converted implicitly into the Double Aux as 42.
                        Aux = Command.Substring(Command.IndexOf("WHERE UltPlnMan = ")).Replace("WHERE UltPlnMan = ", "")
                    ElseIf Command.StartsWith("DELETE FROM Fichas") Then
                        Tabela = "Fichas"
                        Aux = Command.Substring(Command.IndexOf("WHERE UltAptFic = ")).Replace("WHERE UltAptFic = ", "")
                    ElseIf Command.StartsWith("DELETE FROM Funcionario") Then
                        Tabela = "Funcionario"
                        ' Text key example: "DELETE FROM Sistemas WHERE CodSistem = 'S01'" leaves
                        ' "'S01'", and removing the quotes gives Codigo = "S01".
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodFunCnr = '")).Replace("WHERE CodFunCnr = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM Objectos") Then
                        Tabela = "Objectos"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodObjeto = '")).Replace("WHERE CodObjeto = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM Calibra") Then
                        Tabela = "Calibra"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodOrdClb = '")).Replace("WHERE CodOrdClb = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM ParamLeitura") Then
                        Tabela = "ParamLeitura"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodPonto_ = '")).Replace("WHERE CodPonto_ = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM Sistemas") Then
                        Tabela = "Sistemas"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodSistem = '")).Replace("WHERE CodSistem = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM TipManut") Then
                        Tabela = "TipManut"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodTipMan = '")).Replace("WHERE CodTipMan = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM TipObjeto") Then
                        Tabela = "TipObjeto"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodTipObj = '")).Replace("WHERE CodTipObj = '", "").Replace("'", "")
                    ElseIf Command.StartsWith("DELETE FROM TipTrabalho") Then
                        Tabela = "TipTrabalho"
                        Codigo = Command.Substring(Command.IndexOf("WHERE CodTipTrb = '")).Replace("WHERE CodTipTrb = '", "").Replace("'", "")
                    End If

                    ' Each table gets its own audit table and column layout. Every layout records
                    ' the operation code "D", the full command text, the key, the acting employee
                    ' code, the machine name, the Windows user name, the current time and a
                    ' LogVersao value.
                    If Tabela = "Biblioteca" Then
                        ' In VB, P(8) declares nine elements, indices 0 to 8, one for each field
                        ' filled below.
                        Dim P(8) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "UltPlnMan" : P(2).Tipo = DbType.Double : P(2).Valor = Aux
                        P(3).Campo = "CodFunCnr" : P(3).Tipo = DbType.String : P(3).Valor = Utilizador.CodFuncionario
                        P(4).Campo = "LogPCName" : P(4).Tipo = DbType.String : P(4).Valor = My.Computer.Name
                        P(5).Campo = "LogURName" : P(5).Tipo = DbType.String : P(5).Valor = My.User.Name
                        P(6).Campo = "LogData" : P(6).Tipo = DbType.DateTime : P(6).Valor = Now
                        ' LogVersao is calculated from the table name and the key text after the
                        ' delete has run. For numeric keys, Aux is turned back into a string with
                        ' CStr first.
                        P(7).Campo = "LogVersao" : P(7).Tipo = DbType.Double : P(7).Valor = CalcularCodigoLogAuditVer(Tabela, CStr(Aux))
                        ' The reason text is stored only when MotAlteracoes is set. For this table
                        ' the dialog has then been shown and confirmed.
                        P(8).Campo = "ObsOpecao" : P(8).Tipo = DbType.String : P(8).Valor = If(RegA.MotAlteracoes, M.Motivo.Text, "")
                        ' A failed audit insert returns False even though the delete has already
                        ' been committed.
                        If Not BDInserir("LogAuditBiblioteca", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "Fichas" Then
                        Dim P(8) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "UltAptFic" : P(2).Tipo = DbType.Double : P(2).Valor = Aux
                        P(3).Campo = "CodFunCnr" : P(3).Tipo = DbType.String : P(3).Valor = Utilizador.CodFuncionario
                        P(4).Campo = "LogPCName" : P(4).Tipo = DbType.String : P(4).Valor = My.Computer.Name
                        P(5).Campo = "LogURName" : P(5).Tipo = DbType.String : P(5).Valor = My.User.Name
                        P(6).Campo = "LogData" : P(6).Tipo = DbType.DateTime : P(6).Valor = Now
                        P(7).Campo = "LogVersao" : P(7).Tipo = DbType.Double : P(7).Valor = CalcularCodigoLogAuditVer(Tabela, CStr(Aux))
                        P(8).Campo = "ObsOpecao" : P(8).Tipo = DbType.String : P(8).Valor = If(RegA.MotAlteracoes, M.Motivo.Text, "")
                        If Not BDInserir("LogAuditFichas", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "Funcionario" Then
                        Dim P(8) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "CodUser" : P(2).Tipo = DbType.String : P(2).Valor = Codigo
                        P(3).Campo = "CodFunCnr" : P(3).Tipo = DbType.String : P(3).Valor = Utilizador.CodFuncionario
                        P(4).Campo = "LogPCName" : P(4).Tipo = DbType.String : P(4).Valor = My.Computer.Name
                        P(5).Campo = "LogURName" : P(5).Tipo = DbType.String : P(5).Valor = My.User.Name
                        P(6).Campo = "LogData" : P(6).Tipo = DbType.DateTime : P(6).Valor = Now
                        P(7).Campo = "LogVersao" : P(7).Tipo = DbType.Double : P(7).Valor = CalcularCodigoLogAuditVer(Tabela, Codigo)
                        P(8).Campo = "ObsOpecao" : P(8).Tipo = DbType.String : P(8).Valor = If(RegA.MotAlteracoes, M.Motivo.Text, "")
                        If Not BDInserir("LogAuditFuncionario", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "Objectos" Or Tabela = "Calibra" Then
                        Dim P(9) As Param
                        P(0).Campo = "CodTabela" : P(0).Tipo = DbType.String : P(0).Valor = Tabela
                        P(1).Campo = "CodOpecao" : P(1).Tipo = DbType.String : P(1).Valor = "D"
                        P(2).Campo = "DscOpecao" : P(2).Tipo = DbType.String : P(2).Valor = Command
                        P(3).Campo = "CodObjeto" : P(3).Tipo = DbType.String : P(3).Valor = If(Tabela = "Objectos", Codigo, "")
                        P(4).Campo = "CodOrdClb" : P(4).Tipo = DbType.String : P(4).Valor = If(Tabela = "Calibra", Codigo, "")
                        P(5).Campo = "CodFunCnr" : P(5).Tipo = DbType.String : P(5).Valor = Utilizador.CodFuncionario
                        P(6).Campo = "LogPCName" : P(6).Tipo = DbType.String : P(6).Valor = My.Computer.Name
                        P(7).Campo = "LogURName" : P(7).Tipo = DbType.String : P(7).Valor = My.User.Name
                        P(8).Campo = "LogData" : P(8).Tipo = DbType.DateTime : P(8).Valor = Now
                        P(9).Campo = "LogVersao" : P(9).Tipo = DbType.Double : P(9).Valor = CalcularCodigoLogAuditVer(Tabela, Codigo)
                        If Not BDInserir("LogAudit", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "ParamLeitura" Then
                        Dim P(7) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "CodPonto_" : P(2).Tipo = DbType.String : P(2).Valor = Codigo
                        P(3).Campo = "CodFunCnr" : P(3).Tipo = DbType.String : P(3).Valor = Utilizador.CodFuncionario
                        P(4).Campo = "LogPCName" : P(4).Tipo = DbType.String : P(4).Valor = My.Computer.Name
                        P(5).Campo = "LogURName" : P(5).Tipo = DbType.String : P(5).Valor = My.User.Name
                        P(6).Campo = "LogData" : P(6).Tipo = DbType.DateTime : P(6).Valor = Now
                        P(7).Campo = "LogVersao" : P(7).Tipo = DbType.Double : P(7).Valor = CalcularCodigoLogAuditVer(Tabela, Codigo)
                        If Not BDInserir("LogAuditParamLeitura", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "Sistemas" Then
                        Dim P(7) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "CodSistem" : P(2).Tipo = DbType.String : P(2).Valor = Codigo
                        P(3).Campo = "CodFunCnr" : P(3).Tipo = DbType.String : P(3).Valor = Utilizador.CodFuncionario
                        P(4).Campo = "LogPCName" : P(4).Tipo = DbType.String : P(4).Valor = My.Computer.Name
                        P(5).Campo = "LogURName" : P(5).Tipo = DbType.String : P(5).Valor = My.User.Name
                        P(6).Campo = "LogData" : P(6).Tipo = DbType.DateTime : P(6).Valor = Now
                        P(7).Campo = "LogVersao" : P(7).Tipo = DbType.Double : P(7).Valor = CalcularCodigoLogAuditVer(Tabela, Codigo)
                        If Not BDInserir("LogAuditSistemas", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "TipObjeto" Then
                        Dim P(7) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "CodTipObj" : P(2).Tipo = DbType.String : P(2).Valor = Codigo
                        P(3).Campo = "CodFunCnr" : P(3).Tipo = DbType.String : P(3).Valor = Utilizador.CodFuncionario
                        P(4).Campo = "LogPCName" : P(4).Tipo = DbType.String : P(4).Valor = My.Computer.Name
                        P(5).Campo = "LogURName" : P(5).Tipo = DbType.String : P(5).Valor = My.User.Name
                        P(6).Campo = "LogData" : P(6).Tipo = DbType.DateTime : P(6).Valor = Now
                        P(7).Campo = "LogVersao" : P(7).Tipo = DbType.Double : P(7).Valor = CalcularCodigoLogAuditVer(Tabela, Codigo)
                        If Not BDInserir("LogAuditTipObjeto", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    ElseIf Tabela = "TipManut" Or Tabela = "TipTrabalho" Then
                        Dim P(8) As Param
                        P(0).Campo = "CodOpecao" : P(0).Tipo = DbType.String : P(0).Valor = "D"
                        P(1).Campo = "DscOpecao" : P(1).Tipo = DbType.String : P(1).Valor = Command
                        P(2).Campo = "CodTipMan" : P(2).Tipo = DbType.String : P(2).Valor = If(Tabela = "TipManut", Codigo, "")
                        P(3).Campo = "CodTipTrb" : P(3).Tipo = DbType.String : P(3).Valor = If(Tabela = "TipTrabalho", Codigo, "")
                        P(4).Campo = "CodFunCnr" : P(4).Tipo = DbType.String : P(4).Valor = Utilizador.CodFuncionario
                        P(5).Campo = "LogPCName" : P(5).Tipo = DbType.String : P(5).Valor = My.Computer.Name
                        P(6).Campo = "LogURName" : P(6).Tipo = DbType.String : P(6).Valor = My.User.Name
                        P(7).Campo = "LogData" : P(7).Tipo = DbType.DateTime : P(7).Valor = Now
                        P(8).Campo = "LogVersao" : P(8).Tipo = DbType.Double : P(8).Valor = CalcularCodigoLogAuditVer(Tabela, Codigo)
                        If Not BDInserir("LogAuditTipTrabalho", P) Then
                            BDDelete = False
                            Exit Function
                        Else
                            Return True
                        End If
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        End If
        ' Reached only when the dialog was cancelled or the one-argument BDDelete returned False.
        BDDelete = False
        End Using
    End Function

    ''' <summary>
    ''' Runs any SQL text as a non-query through the adapter's InsertCommand. The caller must escape
    ''' any values built into the string, because no parameters are used.
    ''' </summary>
    Public Function BDInserir(Command As String) As Boolean
        Dim ProviderName As String = String.Empty
        Dim Factory As DbProviderFactory
        Dim DbC As IDbConnection
        Dim DbCmd As IDbCommand
        Dim DbAdp As IDbDataAdapter
        Dim P As New Properties With {.Produto = Produto}

        ' MotorBD must be "JET" or "SQL". These are the only two values that set a provider name
        ' for DbProviderFactories.GetFactory.
        If P.MotorBD = "JET" Then
            ProviderName = "System.Data.OleDb"
        ElseIf P.MotorBD = "SQL" Then
            ProviderName = "System.Data.SqlClient"
        End If

        Factory = DbProviderFactories.GetFactory(ProviderName)
        DbC = Factory.CreateConnection
        DbC.ConnectionString = P.Conexão

        DbCmd = Factory.CreateCommand
        DbCmd.CommandType = CommandType.Text
        DbCmd.CommandText = Command
        DbCmd.Connection = DbC

        DbAdp = Factory.CreateDataAdapter
        DbAdp.InsertCommand = DbCmd
        ' The connection is opened just before execution and closed in Finally, so it is released
        ' on both success and failure.
        Try
            DbC.Open()
            DbAdp.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' Before the exception message is shown in the modal Erro dialog and False is
            ' returned, GUIDRegisto is cleared on this Properties instance.
            P.GUIDRegisto = ""
            Dim E As New Erro With {.Produto = Produto}
            E.CodErro.Text = ex.Message
            E.ShowDialog()
            Return False
        Finally
            DbC.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds and runs a parameterised INSERT into Tabela. Each Param supplies a column name
    ''' (Campo), a DbType (Tipo) and a raw value (Valor), and the value is normalised for its type
    ''' before binding.
    ''' </summary>
    Public Function BDInserir(Tabela As String, Parametro() As Param) As Boolean
        Dim ProviderName As String = String.Empty
        Dim Factory As DbProviderFactory
        Dim DbC As IDbConnection
        Dim DbCmd As IDbCommand
        Dim Cmd As String = String.Empty
        Dim DbAdp As IDbDataAdapter
        Dim P As Common.DbParameter

        Dim Prp As New Properties With {.Produto = Produto}
        If Prp.MotorBD = "JET" Then
            ProviderName = "System.Data.OleDb"
        ElseIf Prp.MotorBD = "SQL" Then
            ProviderName = "System.Data.SqlClient"
        End If

        Factory = DbProviderFactories.GetFactory(ProviderName)
        DbC = Factory.CreateConnection
        DbC.ConnectionString = Prp.Conexão

        DbCmd = Factory.CreateCommand

        ' Example: for fields CodOpecao and LogData the two loops build "INSERT INTO T (CodOpecao,
        ' LogData) VALUES (@CodOpecao, @LogData)". The last column closes the list and opens
        ' VALUES, and the last placeholder closes the statement.
        Cmd = "INSERT INTO " & Tabela & " ("
        Dim I As Integer = 0
        For I = 0 To Parametro.Length - 1
            Cmd = Cmd & Parametro(I).Campo & If(I <> Parametro.Length - 1, ", ", ") VALUES (")
        Next
        For I = 0 To Parametro.Length - 1
            Cmd = Cmd & "@" & Parametro(I).Campo & If(I <> Parametro.Length - 1, ", ", ")")
        Next

        DbCmd.CommandType = CommandType.Text
        DbCmd.CommandText = Cmd
        DbCmd.Connection = DbC

        ' Parameters are added in the same order as the placeholders. This matters for the OleDb
        ' provider, which binds parameters by position and not by name.
        For I = 0 To Parametro.Length - 1
            P = DbCmd.CreateParameter
            P.ParameterName = "@" & Parametro(I).Campo
            P.DbType = Parametro(I).Tipo
            ' Double values: DBNull, an empty value or text that is not numeric all become DBNull.
            ' Numeric text such as "3.5" is converted with CDbl, which follows the current
            ' culture.
            If Parametro(I).Tipo = DbType.Double Then
                If IsDBNull(Parametro(I).Valor) OrElse String.IsNullOrEmpty(Parametro(I).Valor) Then
                    P.Value = System.DBNull.Value
                ElseIf IsNumeric(Parametro(I).Valor) Then
                    P.Value = CDbl(Parametro(I).Valor)
                Else
                    P.Value = System.DBNull.Value
                End If
            ElseIf Parametro(I).Tipo = DbType.Boolean Then
                If IsDBNull(Parametro(I).Valor) OrElse String.IsNullOrEmpty(Parametro(I).Valor) Then
                    P.Value = System.DBNull.Value
                Else
                    P.Value = CBool(Parametro(I).Valor)
                End If
            ElseIf Parametro(I).Tipo = DbType.DateTime Then
                If IsDBNull(Parametro(I).Valor) Then
                    P.Value = System.DBNull.Value
                ElseIf String.IsNullOrEmpty(Parametro(I).Valor) Or Parametro(I).Valor Is Nothing Then
                    P.Value = System.DBNull.Value
                ElseIf IsDate(Parametro(I).Valor) Then
                    Try
                        ' A value equal to Nothing for a Date, which is DateTime.MinValue, is
                        ' stored as DBNull and is not clamped.
                        If CDate(Parametro(I).Valor) <> Nothing Then
                            If Prp.MotorBD = "JET" Then
                                ' For Jet, dates before 1 January 100 are raised to 1 January 100,
                                ' the earliest date an Access date field accepts.
                                P.Value = If(Date.Compare(Date.Parse(Parametro(I).Valor), New Date(100, 1, 1)) < 0, New Date(100, 1, 1), Date.Parse(Parametro(I).Valor))
                            ElseIf Prp.MotorBD = "SQL" Then
                                ' For SQL Server, dates before 1 January 1753 are raised to that
                                ' date, the lower bound of the datetime type. For example,
                                ' 1600-05-01 is stored as 1753-01-01.
                                P.Value = If(Date.Compare(Convert.ToDateTime(Parametro(I).Valor), New Date(1753, 1, 1)) < 0, New Date(1753, 1, 1), Convert.ToDateTime(Parametro(I).Valor))
                            End If
                        Else
                            P.Value = System.DBNull.Value
                        End If
                    Catch ex As Exception
                        P.Value = System.DBNull.Value
                    End Try
                Else
                    P.Value = System.DBNull.Value
                End If
            ElseIf Parametro(I).Tipo = DbType.String Then
                If IsDBNull(Parametro(I).Valor) Then
                    P.Value = System.DBNull.Value
                ElseIf String.IsNullOrEmpty(Parametro(I).Valor) Then
                    P.Value = ""
                Else
                    P.Value = Parametro(I).Valor.ToString.Trim
                End If
            End If
            DbCmd.Parameters.Add(P)
        Next

        DbAdp = Factory.CreateDataAdapter
        DbAdp.InsertCommand = DbCmd
        ' Same execution and error path as the raw SQL overload: one open and execute, the Erro
        ' dialog and False on any exception, and the connection closed in Finally.
        Try
            DbC.Open()
            DbAdp.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception
            Prp.GUIDRegisto = ""
            Dim E As New Erro With {.Produto = Produto}
            E.CodErro.Text = ex.Message
            E.ShowDialog()
            Return False
        Finally
            DbC.Close()
        End Try
        Return True
    End Function
End Class
