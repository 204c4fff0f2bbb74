' Inserts a row through the two-argument BDInserir overload and, when the product is one of the
' audited ones and change logging is on, also writes an audit row describing that insert. After
' the main insert succeeds, the key of the new record is picked from the parameter list according
' to the table, and the same parameters are turned back into readable INSERT text. That text goes
' into the audit table tied to the source table, together with the user's code, machine name,
' Windows user, timestamp and a version number. Most branches then refresh a Shared Reg* field
' through CalcularCódigoLogAudit, so the order is main insert, then audit insert, then refresh.
Imports CrystalDecisions.Shared
Imports System.Globalization
Imports System.Data.OleDb
Imports System.Transactions
Imports System.Data.Entity
Imports WinCtrl
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms
Imports System.DirectoryServices.AccountManagement

Partial Public Class Functions

#Region "Propriedades Públicas"

#End Region

#Region "Registos de Auditoria"

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Returns True when the row is inserted and either no audit applies or the audit insert
    ''' succeeds. If the audit insert fails it returns False, even though the row in Tabela was
    ''' already written by the first call.
    ''' </summary>
    Public Function BDInserir(ByVal Tabela As String,
                              ByVal Parametro() As Functions.Param,
                              ByVal Utilizador As Parametros.Funcionario) As Boolean

        ' Holds the text key of the new record for every table except Biblioteca and Fichas,
        ' whatever the table; for Objectos it holds CodObjeto, for Sistemas CodSistem, and so on.
        Dim CodFunCnr As String = String.Empty
        ' Numeric key, used only by Biblioteca (UltPlnMan) and Fichas (UltAptFic); it stays 0 when
        ' that field is missing from Parametro.
        Dim CampoCodigoTabela As Double = 0
        ' Receives the INSERT statement rebuilt from Parametro; it is only stored as the audit
        ' description in DscOpecao and is never run here.
        Dim sDados As String = String.Empty

        ' A fresh Properties object seeded with this instance's product; its MotorBD value later
        ' chooses the date range used for the audit text.
        Dim Produto = New Properties() With {
            .Produto = Me.Produto}
        With Produto.RegAlteracoes

            ' The two-argument overload does the real insert with the caller's parameters;
            ' everything below runs only after it reports success.
            If Me.BDInserir(Tabela, Parametro) Then

                ' Auditing runs only for products AWW, IWW and MWW and only when .RegAlteracoes is set.
                ' Otherwise a successful insert returns True at once.
                If ((Me.Produto = "AWW") Or (Me.Produto = "IWW") Or (Me.Produto = "MWW")) AndAlso .RegAlteracoes Then

                    ' Each table maps to exactly one key field in Parametro; a table not listed
                    ' here leaves both keys empty and later falls through to the final Return True
                    ' with no audit row.
                    If Tabela = "Biblioteca" Then

                        ' Param values are filled field by field without New, so they are value
                        ' types; FirstOrDefault therefore returns a default Param when no field
                        ' matches, and the Equals(Nothing) test detects that case.
                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "UltPlnMan")
                        ' Valor is converted implicitly to Double, so a missing field gives 0 and
                        ' a present one such as 12 gives 12.
                        CampoCodigoTabela = If(Not Campo.Equals(Nothing), Campo.Valor, 0)

                    ElseIf Tabela = "Fichas" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "UltAptFic")
                        CampoCodigoTabela = If(Not Campo.Equals(Nothing), Campo.Valor, 0)

                    ElseIf Tabela = "Funcionario" Then

                        ' For Funcionario the key is kept as text and later written to the audit
                        ' column CodUser, not to CodFunCnr, which holds the acting user.
                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodFunCnr")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "Objectos" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodObjeto")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "Calibra" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodOrdClb")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "ParamLeitura" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodPonto_")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "Sistemas" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodSistem")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "TipManut" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodTipMan")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "TipObjeto" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodTipObj")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    ElseIf Tabela = "TipTrabalho" Then

                        Dim Campo = Parametro.FirstOrDefault(Function(X) X.Campo = "CodTipTrb")
                        CodFunCnr = If(Not Campo.Equals(Nothing), Campo.Valor, "")

                    End If

                    ' The column list is written in the same order as Parametro, so the later
                    ' VALUES list lines up position for position with it.
                    sDados = "INSERT INTO " & Tabela & " ("

                    For Each arg In Parametro

                        sDados = sDados & arg.Campo

                        'Os campos do insert são separados por vírgulas
                        If Array.IndexOf(Parametro, arg) <> Parametro.Length - 1 Then

                            ' TrimEnd with an empty array strips trailing white space before the
                            ' separator; here it only matters for the value loop, where each value
                            ' ends with a space.
                            sDados = sDados.TrimEnd(New Char() {}) & ", "

                        End If

                    Next

                    ' Each value below is emitted with a trailing space that the separator step or
                    ' the closing parenthesis trims away.
                    sDados = sDados & ") VALUES ("

                    For Each arg In Parametro

                        ' A Param whose Tipo is not Double, Boolean, DateTime or String adds no
                        ' value text; only a separator is appended.
                        If arg.Tipo = DbType.Double Then

                            ' CDbl reads the value in the current culture and writes it back in
                            ' invariant form, so "3,5" under a Portuguese locale becomes 3.5 in
                            ' the text.
                            If IsNumeric(arg.Valor) Then

                                sDados = sDados & CDbl(arg.Valor).ToString(CultureInfo.InvariantCulture) & " "

                            Else

                                sDados = sDados & "NULL "

                            End If

                        ElseIf arg.Tipo = DbType.Boolean Then

                            ' Empty or DBNull becomes NULL; anything else goes through CBool and
                            ' is written as 1 or 0, so "True" gives 1.
                            If IsDBNull(arg.Valor) OrElse String.IsNullOrEmpty(arg.Valor) Then

                                sDados = sDados & "NULL "

                            Else

                                sDados = sDados & Convert.ToInt32(CBool(arg.Valor)) & " "

                            End If

                        ElseIf arg.Tipo = DbType.DateTime Then

                            ' The date branch writes NULL for DBNull, empty or Nothing, and for
                            ' any value that IsDate rejects.
                            If IsDBNull(arg.Valor) OrElse String.IsNullOrEmpty(arg.Valor) OrElse arg.Valor Is Nothing Then

                                sDados = sDados & "NULL "

                            ElseIf IsDate(arg.Valor) Then

                                Try

                                    ' In Visual Basic, Nothing as a Date is 1 January 0001 at
                                    ' midnight, so a value equal to that minimum date is written
                                    ' as NULL.
                                    If CDate(arg.Valor) <> Nothing Then

                                        ' Dates are clamped to the lowest date the engine accepts:
                                        ' before year 100 for JET and before 1 January 1753 for
                                        ' SQL. For example, 1 January 1700 under SQL is written as
                                        ' 1 January 1753. FData formats the result. For any other
                                        ' MotorBD value, no value text is added.
                                        If (Produto.MotorBD = "JET") Then

                                            ' DateTime.Parse reads the string form of the value,
                                            ' while the SQL branch uses Convert.ToDateTime; both
                                            ' follow the current culture.
                                            If DateTime.Parse(CStr(arg.Valor)) < New Date(100, 1, 1) Then

                                                sDados = sDados & FData(CStr(New Date(100, 1, 1))) & " "

                                            Else

                                                sDados = sDados & FData(CStr(DateTime.Parse(CStr(arg.Valor)))) & " "

                                            End If

                                        ElseIf (Produto.MotorBD = "SQL") Then

                                            If Convert.ToDateTime(arg.Valor) < New Date(1753, 1, 1) Then

                                                sDados = sDados & FData(CStr(New Date(1753, 1, 1))) & " "

                                            Else

                                                sDados = sDados & FData(CStr(Convert.ToDateTime(arg.Valor))) & " "

                                            End If

                                        End If

                                    Else

                                        sDados = sDados & "NULL "

                                    End If

                                Catch ex As Exception

                                    ' A value that passes IsDate but then fails to convert or
                                    ' parse is written as NULL instead of stopping the audit.
                                    sDados = sDados & "NULL "

                                End Try

                            Else

                                sDados = sDados & "NULL "

                            End If

                        ElseIf arg.Tipo = DbType.String Then

                            ' DBNull gives NULL, but an empty string gives '', so the audit text
                            ' keeps the difference between the two.
                            If IsDBNull(arg.Valor) Then

                                sDados = sDados & "NULL "

                            ElseIf String.IsNullOrEmpty(arg.Valor) Then

                                sDados = sDados & "'' "

                            Else

                                ' The text is trimmed and wrapped in single quotes; for example, "
                                ' Bomba 1 " becomes 'Bomba 1'.
                                sDados = sDados & "'" & arg.Valor.ToString().Trim() & "' "

                            End If

                        End If

                        'Os valores do insert são separados por vírgulas
                        If Array.IndexOf(Parametro, arg) <> Parametro.Length - 1 Then

                            ' Array.IndexOf compares by value, so the comma is skipped only for
                            ' the element that matches the last position.
                            sDados = sDados.TrimEnd(New Char() {}) & ", "

                        End If

                    Next

                    ' Removes the trailing space of the last value before closing the list, giving
                    ' for example "INSERT INTO Fichas (A, B) VALUES (1, 'x')".
                    sDados = sDados.TrimEnd(New Char() {}) & ")"

                    ' Each branch builds a fixed-size Param array for its audit table; arrays are
                    ' declared with the upper bound, so arg(8) holds nine entries.
                    If Tabela = "Biblioteca" Then

                        Dim arg(8) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        ' "I" marks the audit row as coming from an insert.
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "UltPlnMan"
                        arg(2).Tipo = DbType.Double
                        ' The Biblioteca audit row stores the numeric key in its own UltPlnMan
                        ' column, so a missing key is recorded as 0.
                        arg(2).Valor = CampoCodigoTabela

                        arg(3).Campo = "CodFunCnr"
                        arg(3).Tipo = DbType.String
                        ' CodFunCnr in the audit row is the acting user passed in, not the key of
                        ' the new record.
                        arg(3).Valor = Utilizador.CodFuncionario

                        arg(4).Campo = "LogPCName"
                        arg(4).Tipo = DbType.String
                        ' My.Computer.Name and My.User.Name record the machine and the Windows
                        ' account that ran the insert.
                        arg(4).Valor = My.Computer.Name

                        arg(5).Campo = "LogURName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.User.Name

                        arg(6).Campo = "LogData"
                        arg(6).Tipo = DbType.DateTime
                        arg(6).Valor = Now

                        arg(7).Campo = "LogVersao"
                        arg(7).Tipo = DbType.Double
                        ' CalcularCodigoLogAuditVer receives the source table and record key, so
                        ' each record gets its own version sequence in the audit.
                        arg(7).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CampoCodigoTabela)

                        arg(8).Campo = "ObsOpecao"
                        arg(8).Tipo = DbType.String
                        arg(8).Valor = ""

                        ' The audit row is inserted through the same two-argument overload, so the
                        ' same value handling applies to it.
                        If Not Me.BDInserir("LogAuditBiblioteca", arg) Then Return False

                        ' The Shared field is refreshed only after the audit insert succeeds, so
                        ' it reflects the row just written.
                        Functions.RegLogAuditBiblioteca = Me.CalcularCódigoLogAudit("LogAuditBiblioteca")

                        Return True

                    ElseIf (Tabela = "Fichas") Then

                        Dim arg(8) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "UltAptFic"
                        arg(2).Tipo = DbType.Double
                        arg(2).Valor = CampoCodigoTabela

                        arg(3).Campo = "CodFunCnr"
                        arg(3).Tipo = DbType.String
                        arg(3).Valor = Utilizador.CodFuncionario

                        arg(4).Campo = "LogPCName"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = My.Computer.Name

                        arg(5).Campo = "LogURName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.User.Name

                        arg(6).Campo = "LogData"
                        arg(6).Tipo = DbType.DateTime
                        arg(6).Valor = Now

                        arg(7).Campo = "LogVersao"
                        arg(7).Tipo = DbType.Double
                        arg(7).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CampoCodigoTabela)

                        arg(8).Campo = "ObsOpecao"
                        arg(8).Tipo = DbType.String
                        arg(8).Valor = ""

                        If Not Me.BDInserir("LogAuditFichas", arg) Then Return False

                        Functions.RegLogAuditFichas = Me.CalcularCódigoLogAudit("LogAuditFichas")

                        Return True

                    ElseIf (Tabela = "Funcionario") Then

                        Dim arg(8) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "CodUser"
                        arg(2).Tipo = DbType.String
                        ' Funcionario's key goes into CodUser, matching the column chosen when the
                        ' key was read.
                        arg(2).Valor = CodFunCnr

                        arg(3).Campo = "CodFunCnr"
                        arg(3).Tipo = DbType.String
                        arg(3).Valor = Utilizador.CodFuncionario

                        arg(4).Campo = "LogPCName"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = My.Computer.Name

                        arg(5).Campo = "LogURName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.User.Name

                        arg(6).Campo = "LogData"
                        arg(6).Tipo = DbType.DateTime
                        arg(6).Valor = Now

                        arg(7).Campo = "LogVersao"
                        arg(7).Tipo = DbType.Double
                        ' The version lookup receives the text key here, whereas Biblioteca and
                        ' Fichas pass the numeric one.
                        arg(7).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CodFunCnr)

                        arg(8).Campo = "ObsOpecao"
                        arg(8).Tipo = DbType.String
                        arg(8).Valor = ""

                        If Not Me.BDInserir("LogAuditFuncionario", arg) Then Return False

                        Functions.RegLogAuditFuncionario = Me.CalcularCódigoLogAudit("LogAuditFuncionario")

                        Return True

                    ElseIf ((Tabela = "Objectos") Or (Tabela = "Calibra")) Then

                        ' Objectos and Calibra share the audit table LogAudit; CodTabela says
                        ' which source table the row came from.
                        Dim arg(9) As Functions.Param

                        arg(0).Campo = "CodTabela"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = Tabela

                        arg(1).Campo = "CodOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = "I"

                        arg(2).Campo = "DscOpecao"
                        arg(2).Tipo = DbType.String
                        arg(2).Valor = sDados

                        arg(3).Campo = "CodObjeto"
                        arg(3).Tipo = DbType.String
                        ' Only the column that matches the source table receives the key; the
                        ' other one is written as ''. For example, Calibra with key "C7" stores
                        ' CodObjeto '' and CodOrdClb 'C7'.
                        arg(3).Valor = If(Tabela = "Objectos", CodFunCnr, "")

                        arg(4).Campo = "CodOrdClb"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = If(Tabela = "Calibra", CodFunCnr, "")

                        arg(5).Campo = "CodFunCnr"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = Utilizador.CodFuncionario

                        arg(6).Campo = "LogPCName"
                        arg(6).Tipo = DbType.String
                        arg(6).Valor = My.Computer.Name

                        arg(7).Campo = "LogURName"
                        arg(7).Tipo = DbType.String
                        arg(7).Valor = My.User.Name

                        arg(8).Campo = "LogData"
                        arg(8).Tipo = DbType.DateTime
                        arg(8).Valor = Now

                        arg(9).Campo = "LogVersao"
                        arg(9).Tipo = DbType.Double
                        arg(9).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CodFunCnr)

                        ' This branch has no ObsOpecao entry and refreshes no Shared Reg* field
                        ' after the insert.
                        If Not Me.BDInserir("LogAudit", arg) Then Return False

                        ' Success here depends only on the audit insert, since the main insert
                        ' already succeeded.
                        Return True

                    ElseIf Tabela = "ParamLeitura" Then

                        ' ParamLeitura, Sistemas and TipObjeto each use eight entries, with no
                        ' ObsOpecao column.
                        Dim arg(7) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "CodPonto_"
                        arg(2).Tipo = DbType.String
                        arg(2).Valor = CodFunCnr

                        arg(3).Campo = "CodFunCnr"
                        arg(3).Tipo = DbType.String
                        arg(3).Valor = Utilizador.CodFuncionario

                        arg(4).Campo = "LogPCName"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = My.Computer.Name

                        arg(5).Campo = "LogURName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.User.Name

                        arg(6).Campo = "LogData"
                        arg(6).Tipo = DbType.DateTime
                        arg(6).Valor = Now

                        arg(7).Campo = "LogVersao"
                        arg(7).Tipo = DbType.Double
                        arg(7).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CodFunCnr)

                        If Not Me.BDInserir("LogAuditParamLeitura", arg) Then Return False

                        Functions.RegLogAuditParamLeitura = Me.CalcularCódigoLogAudit("LogAuditParamLeitura")

                        Return True

                    ElseIf (Tabela = "Sistemas") Then

                        Dim arg(7) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "CodSistem"
                        arg(2).Tipo = DbType.String
                        arg(2).Valor = CodFunCnr

                        arg(3).Campo = "CodFunCnr"
                        arg(3).Tipo = DbType.String
                        arg(3).Valor = Utilizador.CodFuncionario

                        arg(4).Campo = "LogPCName"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = My.Computer.Name

                        arg(5).Campo = "LogURName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.User.Name

                        arg(6).Campo = "LogData"
                        arg(6).Tipo = DbType.DateTime
                        arg(6).Valor = Now

                        arg(7).Campo = "LogVersao"
                        arg(7).Tipo = DbType.Double
                        arg(7).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CodFunCnr)

                        If Not Me.BDInserir("LogAuditSistemas", arg) Then Return False

                        Functions.RegLogAuditSistemas = Me.CalcularCódigoLogAudit("LogAuditSistemas")

                        Return True

                    ElseIf Tabela = "TipObjeto" Then

                        Dim arg(7) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "CodTipObj"
                        arg(2).Tipo = DbType.String
                        arg(2).Valor = CodFunCnr

                        arg(3).Campo = "CodFunCnr"
                        arg(3).Tipo = DbType.String
                        arg(3).Valor = Utilizador.CodFuncionario

                        arg(4).Campo = "LogPCName"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = My.Computer.Name

                        arg(5).Campo = "LogURName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.User.Name

                        arg(6).Campo = "LogData"
                        arg(6).Tipo = DbType.DateTime
                        arg(6).Valor = Now

                        arg(7).Campo = "LogVersao"
                        arg(7).Tipo = DbType.Double
                        arg(7).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CodFunCnr)

                        If Not Me.BDInserir("LogAuditTipObjeto", arg) Then Return False

                        Functions.RegLogAuditTipObjecto = Me.CalcularCódigoLogAudit("LogAuditTipObjeto")

                        Return True

                    ElseIf (Tabela = "TipManut") Or (Tabela = "TipTrabalho") Then

                        ' TipManut and TipTrabalho share the audit table LogAuditTipTrabalho,
                        ' which has a column for each kind of key.
                        Dim arg(8) As Functions.Param

                        arg(0).Campo = "CodOpecao"
                        arg(0).Tipo = DbType.String
                        arg(0).Valor = "I"

                        arg(1).Campo = "DscOpecao"
                        arg(1).Tipo = DbType.String
                        arg(1).Valor = sDados

                        arg(2).Campo = "CodTipMan"
                        arg(2).Tipo = DbType.String
                        ' Only the column for the actual source table gets the key; for TipManut
                        ' with key "M01", CodTipMan is 'M01' and CodTipTrb is ''.
                        arg(2).Valor = If(Tabela = "TipManut", CodFunCnr, "")

                        arg(3).Campo = "CodTipTrb"
                        arg(3).Tipo = DbType.String
                        arg(3).Valor = If(Tabela = "TipTrabalho", CodFunCnr, "")

                        arg(4).Campo = "CodFunCnr"
                        arg(4).Tipo = DbType.String
                        arg(4).Valor = Utilizador.CodFuncionario

                        arg(5).Campo = "LogPCName"
                        arg(5).Tipo = DbType.String
                        arg(5).Valor = My.Computer.Name

                        arg(6).Campo = "LogURName"
                        arg(6).Tipo = DbType.String
                        arg(6).Valor = My.User.Name

                        arg(7).Campo = "LogData"
                        arg(7).Tipo = DbType.DateTime
                        arg(7).Valor = Now

                        arg(8).Campo = "LogVersao"
                        arg(8).Tipo = DbType.Double
                        arg(8).Valor = Me.CalcularCodigoLogAuditVer(Tabela, CodFunCnr)

                        If Not Me.BDInserir("LogAuditTipTrabalho", arg) Then Return False

                        ' Both TipManut and TipTrabalho refresh RegLogAuditTipTrabalho, because
                        ' they write to the same audit table.
                        Functions.RegLogAuditTipTrabalho = Me.CalcularCódigoLogAudit("LogAuditTipTrabalho")

                        Return True

                    End If

                    ' Reached when auditing is on but Tabela matches none of the branches above;
                    ' the insert counts as successful and no audit row is written.
                    Return True

                Else

                    ' Auditing is off for this product or by RegAlteracoes, so the success of the
                    ' main insert alone decides the result.
                    Return True

                End If

            End If

        End With

        ' This is reached when the first insert fails.
        Return False

    End Function

#End Region

End Class
