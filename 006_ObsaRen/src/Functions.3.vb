' Keeps stored document totals in step with their detail rows and sends updates to the database.
' The two recalculation routines read a header row or sum detail rows from Cadap or Movimentos,
' fill a Param array and pass it to the parameterized BDActualizar. That overload builds an UPDATE
' with one placeholder per Param and converts each value according to its DbType. Both
' BDActualizar overloads pick OleDb or SqlClient from Config.MotorBD, add an N prefix to quoted
' literals for SQL Server, show an Erro dialog and return False when execution fails. The
' class-level Produto is shared by every routine here, and DS is shared by the entry routine.
Imports ObsaRen.Parametros

Partial Public Class Functions

#Region "Subs"

    ''' <summary>
    ''' Actualiza o Valor do Doc. de Custo
    ''' </summary>
    Public Sub ActualizarValorDocumentoCusto(ByVal CodIntDocCusto As String)
        ' Becomes True only when FixGastos is stored and false. In that case the six value columns
        ' are replaced by the sums of the document's Cadap rows instead of being written back
        ' unchanged.
        Dim DesactivaCalculoValores As Boolean = False
        Dim SQL As String = String.Empty
        Dim Stado As String = String.Empty
        ' Nine elements, indexes 0 to 8, one for each column written to Gastos at the end.
        Dim Parametro(8) As Param
        Dim ExistePem As Boolean = False
        Dim VlrGastos, VlrGastosLoc As Double
        Dim VliGastos, VliGastosLoc As Double
        Dim IvaGastos, IvaGastosLoc As Double
        Dim VlrGastosP, VlrGastosPLoc As Double
        Dim ValIva, ValIvaLoc As Double
        Dim ValTotProc, ValTotProcLoc As Double

        VlrGastos = 0
        VlrGastosLoc = 0
        VliGastos = 0
        VliGastosLoc = 0
        IvaGastos = 0
        IvaGastosLoc = 0

        VlrGastosP = 0
        VlrGastosPLoc = 0
        ValIva = 0
        ValIvaLoc = 0
        ValTotProc = 0
        ValTotProcLoc = 0

        ' --->
        ' --> Se está activo para não calcular o valor do Doc. de Custo
        ' --->
        SQL = "SELECT FixGastos, VlrGastos, VlrGastosLoc, VliGastos, VliGastosLoc, IvaGastos, IvaGastosLoc FROM Gastos WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'"
        ' Reads the document's stored values. If no row is found, every value stays 0 and the flag
        ' stays False.
        Using Gasto As DataSet = BDSelect(SQL)

            If Gasto.Tables.Count <> 0 Then
                If Gasto.Tables(0).Rows.Count <> 0 Then
                    ' The Catch is empty, so a conversion failure keeps the values read before it
                    ' and leaves the rest at 0.
                    Try
                        With Gasto.Tables(0).Rows(0)

                            ' A null FixGastos is treated like True, which leaves the stored
                            ' values in force.
                            If Not .IsNull("FixGastos") Then
                                If CBool(.Item("FixGastos")) = False Then
                                    DesactivaCalculoValores = True
                                End If
                            End If

                            VlrGastos = If(.IsNull("VlrGastos") = False, .Item("VlrGastos"), 0)
                            VlrGastosLoc = If(.IsNull("VlrGastosLoc") = False, .Item("VlrGastosLoc"), 0)
                            VliGastos = If(.IsNull("VliGastos") = False, .Item("VliGastos"), 0)
                            VliGastosLoc = If(.IsNull("VliGastosLoc") = False, .Item("VliGastosLoc"), 0)
                            IvaGastos = If(.IsNull("IvaGastos") = False, .Item("IvaGastos"), 0)
                            IvaGastosLoc = If(.IsNull("IvaGastosLoc") = False, .Item("IvaGastosLoc"), 0)

                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If

            Gasto.Clear()
        End Using

        ' --->
        ' --> Dados para o calculo do Doc. de Custo no caso dele não se encontrar Activo
        ' --->
        SQL = "SELECT SUM(ValAptReg) AS Valor, SUM(ValAptRegLoc) AS ValorLoc, SUM(ValAptReg * (CodTaxIva / 100)) AS ValorIVA, SUM(ValAptRegLoc * (CodTaxIva / 100)) AS ValorIVALoc, SUM(ValAptReg + (ValAptReg * (CodTaxIva / 100))) AS ValorTotal, SUM(ValAptRegLoc + (ValAptRegLoc * (CodTaxIva / 100))) AS ValorTotalLoc, COUNT(UltAptReg) AS Total FROM Cadap WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'"
        ' The query uses aggregates with no GROUP BY, so it returns one row even when the document
        ' has no Cadap rows. In that case the SUMs come back NULL and are read as 0, and COUNT is
        ' 0. ValorIVA is the net amount times CodTaxIva / 100, and ValorTotal is the net amount
        ' plus that VAT.
        Using Apontamento As DataSet = BDSelect(SQL)

            If Apontamento.Tables.Count <> 0 Then
                If Apontamento.Tables(0).Rows.Count <> 0 Then
                    Try
                        With Apontamento.Tables(0).Rows(0)

                            ValTotProc = If(.IsNull("Valor") = False, .Item("Valor"), 0)
                            ValTotProcLoc = If(.IsNull("ValorLoc") = False, .Item("ValorLoc"), 0)
                            ValIva = If(.IsNull("ValorIVA") = False, .Item("ValorIVA"), 0)
                            ValIvaLoc = If(.IsNull("ValorIVALoc") = False, .Item("ValorIVALoc"), 0)
                            VlrGastosP = If(.IsNull("ValorTotal") = False, .Item("ValorTotal"), 0)
                            VlrGastosPLoc = If(.IsNull("ValorTotalLoc") = False, .Item("ValorTotalLoc"), 0)

                            ' ExistePem is set only when at least one Cadap row has a non-null
                            ' UltAptReg. This decides whether the status can be anything other
                            ' than "N".
                            If .IsNull("Total") = False Then
                                If .Item("Total") <> 0 Then
                                    ExistePem = True
                                End If
                            End If

                        End With
                    Catch ex As Exception
                        ' On a read failure every sum is reset and ExistePem is cleared, so the
                        ' document ends with status "N" and zero ImpGastos.
                        ValTotProc = 0
                        ValTotProcLoc = 0
                        ValIva = 0
                        ValIvaLoc = 0
                        VlrGastosP = 0
                        VlrGastosPLoc = 0
                        ExistePem = False
                    End Try
                End If
            End If

            Apontamento.Clear()
        End Using

        ' The status compares the net appointment sum with the stored VlrGastos, using exact
        ' Double equality. For example, with VlrGastos 500, a sum of 500 gives "I", 650 gives "S"
        ' and 400 gives "P". When the flag is set the status is always "I", and without
        ' appointments it is "N".
        If ExistePem Then
            If DesactivaCalculoValores Then
                Stado = "I"
            Else
                If ValTotProc = VlrGastos Then
                    Stado = "I"
                ElseIf ValTotProc > VlrGastos Then
                    Stado = "S"
                Else
                    Stado = "P"
                End If
            End If
        Else
            Stado = "N"
        End If

        ' The six value columns are written back with their own stored values unless the flag is
        ' set. When it is set, VlrGastos gets the net sum, VliGastos gets the VAT sum and
        ' IvaGastos gets the gross total, with the same pattern for the Loc columns.
        Parametro(0).Campo = "VlrGastos"
        Parametro(0).Tipo = DbType.Double
        If DesactivaCalculoValores Then
            Parametro(0).Valor = ValTotProc
        Else
            Parametro(0).Valor = VlrGastos
        End If

        Parametro(1).Campo = "VlrGastosLoc"
        Parametro(1).Tipo = DbType.Double
        If DesactivaCalculoValores Then
            Parametro(1).Valor = ValTotProcLoc
        Else
            Parametro(1).Valor = VlrGastosLoc
        End If

        Parametro(2).Campo = "VliGastos"
        Parametro(2).Tipo = DbType.Double
        If DesactivaCalculoValores Then
            Parametro(2).Valor = ValIva
        Else
            Parametro(2).Valor = VliGastos
        End If

        Parametro(3).Campo = "VliGastosLoc"
        Parametro(3).Tipo = DbType.Double
        If DesactivaCalculoValores Then
            Parametro(3).Valor = ValIvaLoc
        Else
            Parametro(3).Valor = VliGastosLoc
        End If

        Parametro(4).Campo = "IvaGastos"
        Parametro(4).Tipo = DbType.Double
        If DesactivaCalculoValores Then
            Parametro(4).Valor = VlrGastosP
        Else
            Parametro(4).Valor = IvaGastos
        End If

        Parametro(5).Campo = "IvaGastosLoc"
        Parametro(5).Tipo = DbType.Double
        If DesactivaCalculoValores Then
            Parametro(5).Valor = VlrGastosPLoc
        Else
            Parametro(5).Valor = IvaGastosLoc
        End If

        ' ImpGastos and ImpGastosLoc always receive the appointment sums, whatever the flag says.
        Parametro(6).Campo = "ImpGastos"
        Parametro(6).Tipo = DbType.Double
        Parametro(6).Valor = ValTotProc

        Parametro(7).Campo = "ImpGastosLoc"
        Parametro(7).Tipo = DbType.Double
        Parametro(7).Valor = ValTotProcLoc

        Parametro(8).Campo = "StaDocCst"
        Parametro(8).Tipo = DbType.String
        Parametro(8).Valor = Stado

        ' Only the row of this document is updated. A failure here shows the error dialog and is
        ' not reported to the caller, because the Boolean result is discarded.
        BDActualizar("Gastos", Parametro, "CodGastos = '" & FixString(CodIntDocCusto) & "'")
    End Sub

    ''' <summary>
    ''' Sums the movement values of one entry and stores them on the entry row. When the entry has
    ''' no movements the SUMs are NULL, so all three totals are written as 0.
    ''' </summary>
    Public Sub ActualizarValorDocumentoEntrada(ByVal CodIntEntrada As Integer)
        Dim SQL As String = String.Empty
        Dim Parametro(2) As Param
        Dim ValorM, ValorIva, ValorI As Double

        ValorM = 0
        ValorIva = 0
        ValorI = 0

        SQL = "SELECT SUM(ValMovMto) AS TotValMov, SUM(ValIvaMov) AS TotValIva, SUM(ValVliMov) AS TotValVli FROM Movimentos WHERE UltEntrda = " & CodIntEntrada
        DS = BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                ' The Catch is empty, so a failed conversion keeps the totals read so far and
                ' leaves the rest at 0.
                Try
                    With DS.Tables(0).Rows(0)

                        ValorM = If(.IsNull("TotValMov") = False, .Item("TotValMov"), 0)
                        ValorIva = If(.IsNull("TotValIva") = False, .Item("TotValIva"), 0)
                        ValorI = If(.IsNull("TotValVli") = False, .Item("TotValVli"), 0)

                    End With
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        Parametro(0).Campo = "VlrEntrda"
        Parametro(0).Tipo = DbType.Double
        Parametro(0).Valor = ValorM
        Parametro(1).Campo = "IvaEntrda"
        Parametro(1).Tipo = DbType.Double
        Parametro(1).Valor = ValorIva
        Parametro(2).Campo = "VliEntrda"
        Parametro(2).Tipo = DbType.Double
        Parametro(2).Valor = ValorI

        ' The integer code is concatenated directly into the condition, so the same UltEntrda
        ' selects both the movements and the entry.
        BDActualizar("Entradas", Parametro, "UltEntrda = " & CodIntEntrada)
    End Sub

    Public Sub ApagarLoginPosto(ByVal Funcionario As Funcionario)
        ' The delete is skipped for the code CYBEREN and for an empty code. Otherwise it removes
        ' only the record matching this employee, this computer name, the current Produto and the
        ' current Windows user.
        If Funcionario.CodFuncionario <> "CYBEREN" And Funcionario.CodFuncionario <> "" Then
            BDDelete("DELETE FROM LogPostos WHERE CodFunCnr = '" & FixString(Funcionario.CodFuncionario) & "' AND LogPCName = '" & FixString(My.Computer.Name) & "' AND PrdIDName = '" & FixString(Produto) & "' AND LogURName = '" & FixString(My.User.Name) & "'")
        End If
    End Sub

#End Region

#Region "Base de Dados"

    ''' <summary>
    ''' Executa um comando SQL na Base de Dados (UPDATE, DELELET, INSERT, EXEC, ...)
    ''' </summary>
    ''' <param name="Command">Commando SQL</param>
    ''' <returns>True se executar com sucesso, senão Falso</returns>
    Public Function BDActualizar(ByVal Command As String) As Boolean
        ' Runs a complete SQL text with no parameters. Its result tells the caller whether
        ' execution succeeded.
        Dim ProviderName As String = String.Empty
        Dim con As IDbConnection = Nothing
        Dim cmd As IDbCommand
        Dim da As IDbDataAdapter = Nothing
        Dim Config As New Properties With {.Produto = Produto}
        ' Matches one single-quoted literal, including doubled quotes inside it, so that
        ' 'D''Ávila' is matched as a single literal.
        Dim RegEx As New Text.RegularExpressions.Regex("('([^']|'')*')")

        ' When MotorBD is neither "JET" nor "SQL", ProviderName stays empty and GetFactory throws
        ' outside the Try. The exception then reaches the caller instead of the error dialog.
        If Config.MotorBD = "JET" Then
            ProviderName = "System.Data.OleDb"
        ElseIf Config.MotorBD = "SQL" Then
            ProviderName = "System.Data.SqlClient"
        End If

        Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory(ProviderName)
        con = factory.CreateConnection
        con.ConnectionString = Config.Conexão
        cmd = factory.CreateCommand
        cmd.CommandType = CommandType.Text
        If Config.MotorBD = "JET" Then
            cmd.CommandText = Command
        ElseIf Config.MotorBD = "SQL" Then
            ' For SQL Server each literal is sent as Unicode, so WHERE Nome = 'João' becomes WHERE
            ' Nome = N'João'.
            cmd.CommandText = RegEx.Replace(Command, Function(M As Text.RegularExpressions.Match) "N" + M.Groups(0).Value)
        End If
        cmd.Connection = con

        da = factory.CreateDataAdapter
        da.UpdateCommand = cmd

        Try
            con.Open()
            da.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' On failure GUIDRegisto is cleared and the message is shown in a modal Erro window
            ' before False is returned. The Finally closes the connection on both the success and
            ' failure paths.
            Config.GUIDRegisto = ""
            With New Erro With {.Produto = Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
            Return False
        Finally
            con.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Executa uma operação de actualização na Base de Dados
    ''' </summary>
    ''' <param name="Tabela">Nome da Tabela a ser actualizada na BD.</param>
    ''' <returns>True se executar com sucesso, senão Falso</returns>
    Public Function BDActualizar(ByVal Tabela As String, ByVal Parametro As Param(), ByVal Condicao As String) As Boolean
        ' Builds a parameterized UPDATE from the Param array. Campo gives both the column and the
        ' placeholder name, Tipo picks the conversion and Valor is the value. Condicao is appended
        ' as raw text.
        Dim ProviderName As String = String.Empty
        Dim factory As Common.DbProviderFactory
        Dim con As IDbConnection = Nothing
        Dim command As IDbCommand
        Dim sql As String = String.Empty
        Dim da As IDbDataAdapter = Nothing
        Dim i As Integer
        Dim _Parametro As Common.DbParameter = Nothing
        Dim Config As New Properties With {.Produto = Produto}
        Dim RegEx As New System.Text.RegularExpressions.Regex("('([^']|'')*')")

        If Config.MotorBD = "JET" Then
            ProviderName = "System.Data.OleDb"
        ElseIf Config.MotorBD = "SQL" Then
            ProviderName = "System.Data.SqlClient"
        End If

        factory = Common.DbProviderFactories.GetFactory(ProviderName)
        con = factory.CreateConnection
        con.ConnectionString = Config.Conexão
        command = factory.CreateCommand

        ' --> Comando de Update
        sql = "UPDATE " & Tabela & " SET "
        ' For three Params the result is "UPDATE Entradas SET VlrEntrda = @VlrEntrda, IvaEntrda =
        ' @IvaEntrda, VliEntrda = @VliEntrda ". The trailing space separates the SET list from the
        ' WHERE that follows.
        For i = 0 To Parametro.Length - 1
            ' --> Campo
            sql &= Parametro(i).Campo & " = @" & Parametro(i).Campo & If(i <> Parametro.Length - 1, ", ", " ")
        Next
        ' --> Condição
        If String.IsNullOrEmpty(Condicao) = False Then
            ' Without a condition no WHERE is added, so every row of the table is updated.
            If Config.MotorBD = "JET" Then
                sql &= "WHERE " & Condicao
            ElseIf Config.MotorBD = "SQL" Then
                ' The N prefix is applied only to the literals inside the condition, because the
                ' SET values travel as parameters.
                sql &= "WHERE " & RegEx.Replace(Condicao, Function(M As Text.RegularExpressions.Match) "N" + M.Groups(0).Value)
            End If
        End If

        ' --> Comando de Update
        command.CommandType = CommandType.Text
        command.CommandText = sql
        command.Connection = con

        ' --> Parâmetros
        For i = 0 To Parametro.Length - 1
            _Parametro = command.CreateParameter
            _Parametro.ParameterName = "@" & Parametro(i).Campo
            _Parametro.DbType = Parametro(i).Tipo

            ' A Double is written as null when it is DBNull, empty or not numeric. Zero converts
            ' to the text "0", which is not empty, so it is stored as 0.
            If Parametro(i).Tipo = DbType.Double Then
                If IsDBNull(Parametro(i).Valor) OrElse String.IsNullOrEmpty(Parametro(i).Valor) Then
                    _Parametro.Value = DBNull.Value
                ElseIf IsNumeric(Parametro(i).Valor) Then
                    _Parametro.Value = CDbl(Parametro(i).Valor)
                Else
                    _Parametro.Value = DBNull.Value
                End If
            ElseIf Parametro(i).Tipo = DbType.Boolean Then
                ' Any non-empty value goes through CBool, so for example 1 or "True" both become
                ' True.
                If IsDBNull(Parametro(i).Valor) OrElse String.IsNullOrEmpty(Parametro(i).Valor) Then
                    _Parametro.Value = DBNull.Value
                Else
                    _Parametro.Value = CBool(Parametro(i).Valor)
                End If
            ElseIf Parametro(i).Tipo = DbType.DateTime Then
                ' The default DateTime value of midnight on 1/1/0001 is treated as "no date" and
                ' stored as null. Earlier dates are raised to each engine's floor, so 15/3/1700
                ' sent to SQL Server becomes 1/1/1753. Values that fail to convert become null.
                If IsDBNull(Parametro(i).Valor) OrElse String.IsNullOrEmpty(Parametro(i).Valor) OrElse Parametro(i).Valor Is Nothing Then
                    _Parametro.Value = DBNull.Value
                ElseIf IsDate(Parametro(i).Valor) Then
                    Try
                        If Not CDate(Parametro(i).Valor) = #12:00:00 AM# Then
                            If Config.MotorBD = "JET" Then
                                _Parametro.Value = If(DateTime.Parse(Parametro(i).Valor) < #1/1/0100#, #1/1/0100#, DateTime.Parse(Parametro(i).Valor))
                            ElseIf Config.MotorBD = "SQL" Then
                                _Parametro.Value = If(Convert.ToDateTime(Parametro(i).Valor) < #1/1/1753#, #1/1/1753#, Convert.ToDateTime(Parametro(i).Valor))
                            End If
                        Else
                            _Parametro.Value = DBNull.Value
                        End If
                    Catch ex As Exception
                        _Parametro.Value = DBNull.Value
                    End Try
                Else
                    _Parametro.Value = DBNull.Value
                End If
            ElseIf Parametro(i).Tipo = DbType.String Then
                ' DBNull stays null, while Nothing or an empty value is stored as an empty string.
                ' Other text is trimmed, so " P " is stored as "P".
                If IsDBNull(Parametro(i).Valor) Then
                    _Parametro.Value = DBNull.Value
                ElseIf String.IsNullOrEmpty(Parametro(i).Valor) Then
                    _Parametro.Value = ""
                Else
                    _Parametro.Value = Parametro(i).Valor.ToString.Trim
                End If
            End If

            command.Parameters.Add(_Parametro)
        Next

        da = factory.CreateDataAdapter
        da.UpdateCommand = command

        ' Error handling matches the text-command overload: the connection is always closed, and a
        ' failure shows the dialog and returns False.
        Try
            con.Open()
            da.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            Config.GUIDRegisto = ""
            With New Erro With {.Produto = Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
            Return False
        Finally
            con.Close()
        End Try

        Return True
    End Function

#End Region

End Class
